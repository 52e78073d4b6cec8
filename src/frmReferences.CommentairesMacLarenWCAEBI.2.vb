' Builds three HTML reference pages for one Bible passage, one per commentary data file:
' MacLaren's Expositions, Geisler & Howe's When Critics Ask and Exell's Biblical Illustrator. Each
' method turns the passage into search keys through DecodeAbrev and LivresFRtoEN, reads the
' Bib_Sans_Numéro text for range checks by frmMain.VerifSiMonVersetEstDansCeRange, and scans its
' data file line by line until it has gathered the body of one entry. The gathered text is marked
' up with font tags and given an anchored heading whose image links back to '#menu'. The page is
' then passed to Scripturize and written by EnregistreCeDocument to a fixed result path for that
' commentary. The methods share no fields, so each can run alone in any order.
Partial Public Class frmReferences
    Inherits Form

#Region "Ajouter dans fichier"

    ''' <summary>
    ''' Ajouter au fichier MCL
    ''' </summary>
    Private Sub Ajouter_MCL(ByVal passage As String)

        ' Builds the MacLaren page for the reference in passage. The scan keeps the body of the first
        ' header that equals the reference or whose range holds it, then saves the page even when
        ' nothing is found.
        Dim strFile As String = ""

        ' EmplacementDuFichier fills strFile with the path of the MacLaren data; the reader opened
        ' next is outside any Try, so a missing file throws out of the method.
        fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.MCL_BiblEtRef_VF, strFile)
        Dim streamFichier As New IO.StreamReader(strFile)
        Dim ligneDuFichier As String = ""
        Dim LivreMot As String = ""

        'trouver la ligne qui correspond au mot
        Dim livreMot2 = Mid(passage, 1, 3)
        ' DecodeAbrev and LivresFRtoEN work on the pair LivreMot and livreMot2; whatever livreMot2
        ' holds after LivresFRtoEN is the book code written in the data file, and it is kept in
        ' LivreMotEN for the replacements further down.
        fctNavigationGenerale.DecodeAbrev(LivreMot, livreMot2)
        Dim LivreMotEN As String = ""
        fctNavigationGenerale.LivresFRtoEN(LivreMot, livreMot2) 'pour remplacer MAC , WCA, etc
        LivreMotEN = livreMot2
        ' This key is compared with whole trimmed lines, so only a header with nothing after the
        ' verse can match it exactly.
        Dim strLigneAlire As String = "@" & livreMot2 & Mid(passage, 4, passage.Length)

        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        ' passage must be a three-character book code, a space, chapter, ":" and verse. For "ABC
        ' 12:4", strLigneAlire becomes "@" & livreMot2 & " 12:4" and strRecherche "@" & livreMot2
        ' & " 12:". Without a ":", the Mid length above is -1 and throws outside any Try.
        Dim strRecherche As String = "@" & livreMot2 & " " & passage & ":"

        'trouver la ligne qui correspond au mot
        Dim temp As String = ""
        Dim strEndResult As String = ""
        Dim strFileVersetSansNumero As String = ""
        ' Bib_Sans_Numéro is read whole before the scan, because every range test below receives
        ' the full text as strText.
        fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.Bib_Sans_Numéro, strFileVersetSansNumero)
        Dim streamVersetSansNumero As New IO.StreamReader(strFileVersetSansNumero)
        Dim strText As String = streamVersetSansNumero.ReadToEnd()
        streamVersetSansNumero.Close()
        Dim boolIsInRange As Boolean = False
        Dim strCurrentRange As String = ""

        ' Errors during the scan are logged, and the method still builds the page from whatever
        ' was gathered before the error.
        Try
            While streamFichier.Peek <> -1

                ligneDuFichier = streamFichier.ReadLine
                ligneDuFichier = Trim(ligneDuFichier)
                ' Exact header found: the loop below gathers its body lines, and the scan ends at
                ' the next line holding "@" or at end of file, so only the first matching entry is
                ' kept.
                If ligneDuFichier = strLigneAlire Then
                    Do 'Pour boucler tant qu'il n'y a pas de @
                        ligneDuFichier = streamFichier.ReadLine
                        If ligneDuFichier Is Nothing OrElse InStr(ligneDuFichier, "@") <> 0 Then
                            Exit While
                        End If
                        ' A line ending in a digit and containing ":" stops the gathering but not
                        ' the scan. That line then reaches the range test, where it cannot match
                        ' because strRecherche starts with "@" and lines holding "@" never get
                        ' this far. The test runs before Trim, so a trailing space keeps such a
                        ' line as body text.
                        If IsNumeric(Right(ligneDuFichier, 1)) And InStr(ligneDuFichier, ":") <> 0 And ligneDuFichier <> "" Then
                            Exit Do
                        End If
                        ligneDuFichier = Trim(ligneDuFichier)

                        If ligneDuFichier <> "" Then strEndResult = strEndResult & vbCrLf & ligneDuFichier

                    Loop
                End If
                'voir si le verset est dans le range
                If InStr(ligneDuFichier, strRecherche) <> 0 And InStr(ligneDuFichier, "-") <> 0 Then
                    ' A header of the same chapter that holds a "-" is taken as a verse range; "@"
                    ' is stripped from it and from the requested reference so that both can be
                    ' compared.
                    ligneDuFichier = Replace(ligneDuFichier, "@", "")
                    strCurrentRange = Replace(strLigneAlire, "@", "")

                    ' livreMot2 is emptied and passed again to DecodeAbrev with LivreMot, and
                    ' whatever it then holds replaces LivreMotEN in both strings. strRecherche was
                    ' built earlier, so this change does not affect the later line tests.
                    livreMot2 = ""
                    fctNavigationGenerale.DecodeAbrev(LivreMot, livreMot2)
                    ligneDuFichier = Replace(ligneDuFichier, LivreMotEN, livreMot2)
                    strCurrentRange = Replace(strCurrentRange, LivreMotEN, livreMot2)
                    frmMain.VerifSiMonVersetEstDansCeRange(ligneDuFichier, strCurrentRange, strText, boolIsInRange)
                    ' boolIsInRange is read right after the call as the answer to whether the
                    ' requested verse lies in this header's range.
                    If boolIsInRange = True Then
                        Do 'Pour boucler tant qu'il n'y a pas de @
                            ' The body of the first in-range entry is gathered up to the next "@"
                            ' line or end of file, and Exit While then ends the scan, so no later
                            ' range is examined.
                            ligneDuFichier = streamFichier.ReadLine
                            If ligneDuFichier Is Nothing OrElse InStr(ligneDuFichier, "@") <> 0 Then
                                Exit While
                            End If
                            ligneDuFichier = Trim(ligneDuFichier)
                            If ligneDuFichier <> "" Then strEndResult = strEndResult & vbCrLf & ligneDuFichier
                        Loop

                    End If
                End If

            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        streamFichier.Close()

        'Transformer et ajouter le résultat au texte html
        If strEndResult <> "" Then
            ' temp records whether any body text was found before formatting; below, it alone
            ' decides whether "Aucune entrée." replaces the body.
            temp = "x"

            Try
                'Récupérer et remettre en forme le verset dans le document html (fichier FullHTML)
                strEndResult = Replace(strEndResult, "*", "")

                ' Text after each "]" switches back to black, and text inside parentheses shows in
                ' blue; each colour lasts until the next font tag.
                strEndResult = Replace(strEndResult, "]", "]<font color = 'black'>")
                If InStr(strEndResult, "@") Then
                    ' Cuts the text before the first "@", dropping it and the two characters ahead
                    ' of it (a vbCrLf when the "@" starts a line). With "ab" & vbCrLf & "@c", "@"
                    ' is at 5 and Mid keeps the first 2 characters, "ab". An "@" in position 1 or
                    ' 2 makes the length negative, so Mid throws and the empty Catch keeps the
                    ' text as far as the formatting got.
                    strEndResult = Mid(strEndResult, 1, InStr(strEndResult, "@") - 3)
                End If
                ' Every gathered line was prefixed with vbCrLf, so each one, the first included,
                ' gets a <br> in front; Trim removes only spaces and leaves that leading line
                ' break in place.
                strEndResult = Replace(strEndResult, vbCrLf, vbCrLf & "<br>")
                strEndResult = Replace(strEndResult, "(", "(<font color = 'blue'>")
                strEndResult = Replace(strEndResult, ")", "<font color = 'black'>)")
                strEndResult = Trim(strEndResult)
                ' Underscores become spaces only after all tags are inserted.
                strEndResult = Replace(strEndResult, "_", " ")


            Catch ex As Exception

            End Try
        Else
            temp = ""
        End If

        Dim strEmplacementHTML As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.Références_img_MCL, strEmplacementHTML)
            ' The heading has an anchor named 'MCL', a link to '#menu' around the image whose path
            ' EmplacementDuFichier returns, and the commentary title in bold.
            Dim strTenPremiersMots As String = "<a name = 'MCL'><a href = '#menu'><img alt = '" & "Alexander MacLaren, Expositions Of Holy Scripture" & "' src='" & strEmplacementHTML & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alexander MacLaren, Expositions Of Holy Scripture</font><font face = 'Gentium' size = '3'></b> "
            If temp = "" Then

                strEndResult = "<br>" & "Aucune entrée."

            End If

            ' The body, or the no-entry notice, follows the heading inside the Gentium font.
            strEndResult = strTenPremiersMots & "<br><font face= 'Gentium' size = '3'>" & strEndResult & "</b><font color = 'black'>"

            Dim strFullHTML As String = ""

            Try
                ' Scripturize gets the finished page before it is saved; any exception it throws
                ' is ignored, so the page is written either way.
                Scripturize(strEndResult)
            Catch ex As Exception

            End Try
            'Enregistrer le contenu dans le document html
            fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.Résultat_recherche_Références_MCL_html, strFullHTML)
            fctNavigationGenerale.EnregistreCeDocument(strEndResult, strFullHTML)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_MCL : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Ajouter au fichier WCA
    ''' </summary>
    Private Sub Ajouter_WCA(ByVal passage As String)

        Dim strFile As String = ""

        ' The When Critics Ask data is read with different keys: its headers carry no "@", book
        ' codes are upper case, and an entry ends at the next header.
        fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.WCA_BiblEtRef_VF, strFile)
        Dim streamFichier As New IO.StreamReader(strFile)
        Dim ligneDuFichier As String = ""
        Dim LivreMot As String = ""

        'trouver la ligne qui correspond au mot
        Dim livreMot2 = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(LivreMot, livreMot2)
        Dim LivreMotEN As String = ""
        fctNavigationGenerale.LivresFRtoEN(LivreMot, livreMot2) 'pour remplacer MAC , WCA, etc
        LivreMotEN = livreMot2
        ' Prefix key made of the upper-case book code, the rest of the passage and a trailing
        ' space. For "ABC 12:4" the key ends with " 12:4 ", so a header for verse 45 of that
        ' chapter differs at the space, and a header with nothing after the verse is shorter than
        ' the key and never matches.
        Dim strLigneAlire As String = livreMot2.ToUpper & Mid(passage, 4, passage.Length) & " "


        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        ' Chapter key for the range test: for "ABC 12:4" it is the upper-case book code & " 12:".
        ' As in the other methods, a passage without ":" makes Mid throw just above.
        Dim strRecherche As String = livreMot2.ToUpper & " " & passage & ":"

        'trouver la ligne qui correspond à mon mot
        Dim temp As String = ""
        Dim strEndResult As String = ""
        Dim strFileVersetSansNumero As String = ""
        fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.Bib_Sans_Numéro, strFileVersetSansNumero)
        Dim streamVersetSansNumero As New IO.StreamReader(strFileVersetSansNumero)
        Dim strText As String = streamVersetSansNumero.ReadToEnd()
        streamVersetSansNumero.Close()
        Dim boolIsInRange As Boolean = False
        Dim strCurrentRange As String = ""
        Dim verset As String = ""

        Try
            While streamFichier.Peek <> -1
                ligneDuFichier = streamFichier.ReadLine
                ligneDuFichier = Trim(ligneDuFichier)
                ' Left compares only as many characters as the key holds, so the header may carry
                ' a title after the reference.
                If Left(ligneDuFichier, strLigneAlire.Length) = strLigneAlire Then
                    ' The header opens the gathered text in bold blue; the </b> inserted before
                    ' PROBLEM: further down ends that bold.
                    strEndResult = strEndResult & "<font color = 'blue'><b>" & ligneDuFichier
                    Do
                        ligneDuFichier = streamFichier.ReadLine
                        ' A line holding both " --" and ":" is taken as the next header. That line
                        ' or end of file ends the whole scan, and this Do has no other way out, so
                        ' only the first matching entry is gathered.
                        If ligneDuFichier Is Nothing OrElse (InStr(ligneDuFichier, " --") <> 0 And InStr(ligneDuFichier, ":") <> 0) Then
                            Exit While
                        End If

                        ligneDuFichier = Trim(ligneDuFichier)

                        ' Body lines are joined with spaces, not vbCrLf, so the later vbCrLf to
                        ' <br> step leaves this text unchanged; paragraph breaks come only from
                        ' PROBLEM: and SOLUTION:.
                        If ligneDuFichier <> "" Then strEndResult = strEndResult & " " & ligneDuFichier
                    Loop
                End If

                ' Any line of the same chapter is tested, with or without a "-". An exact header
                ' never reaches this test, because its loop always leaves the While.
                If InStr(ligneDuFichier, strRecherche) Then
                    ligneDuFichier = Replace(ligneDuFichier, "@", "")
                    strCurrentRange = Replace(strLigneAlire, "@", "")

                    livreMot2 = ""
                    fctNavigationGenerale.DecodeAbrev(LivreMot, livreMot2)
                    ligneDuFichier = Replace(ligneDuFichier, LivreMotEN.ToUpper, livreMot2)
                    strCurrentRange = Replace(strCurrentRange, LivreMotEN.ToUpper, livreMot2)
                    Try
                        ' The verse reference is the text before the last "--". For "XYZ 12:3-5 --
                        ' Title", the reversed line has "--" at 7, and Mid from 8 gives "- 5-3:21
                        ' ZYX". Reversed, trimmed and cut by one character, that gives "XYZ
                        ' 12:3-5". With no "--" at all, the whole line minus its last character is
                        ' used. Errors are swallowed, and verset then keeps its earlier value,
                        ' which is empty on the first pass.
                        ligneDuFichier = StrReverse(ligneDuFichier)
                        verset = Mid(ligneDuFichier, InStr(ligneDuFichier, "--") + 1, ligneDuFichier.Length)
                        ligneDuFichier = StrReverse(ligneDuFichier)

                        verset = Trim(StrReverse(verset))
                        verset = Trim(Mid(verset, 1, verset.Length - 1)) 'pour enlever le -

                    Catch ex As Exception

                    End Try
                    ' strCurrentRange is trimmed here because the prefix key ends with a space.
                    frmMain.VerifSiMonVersetEstDansCeRange(verset, Trim(strCurrentRange), strText, boolIsInRange)

                    If boolIsInRange = True Then

                        ' The header of the in-range entry is added in bold blue, with its book
                        ' code already replaced; its body is then gathered as in the exact-match
                        ' case, and the scan ends.
                        strEndResult = strEndResult & "<font color = 'blue'><b>" & ligneDuFichier

                        Do
                            ligneDuFichier = streamFichier.ReadLine

                            If ligneDuFichier Is Nothing OrElse (InStr(ligneDuFichier, " --") <> 0 And InStr(ligneDuFichier, ":") <> 0) Then
                                Exit While
                            End If

                            ligneDuFichier = Trim(ligneDuFichier)

                            If ligneDuFichier <> "" Then strEndResult = strEndResult & " " & ligneDuFichier
                        Loop

                    End If
                End If

            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        streamFichier.Close()

        'Transformer et ajouter le résultat au texte html
        If strEndResult <> "" Then
            temp = "x"

            Try
                'Récupérer et remettre en forme le verset dans le document html (fichier FullHTML)
                strEndResult = Replace(strEndResult, "*", "")

                strEndResult = Replace(strEndResult, "]", "]<font color = 'black'>")
                If InStr(strEndResult, "@") Then
                    strEndResult = Mid(strEndResult, 1, InStr(strEndResult, "@") - 3)
                End If
                strEndResult = Replace(strEndResult, vbCrLf, vbCrLf & "<br>")
                strEndResult = Replace(strEndResult, "(", "(<font color = 'blue'>")
                strEndResult = Replace(strEndResult, ")", "<font color = 'black'>)")
                strEndResult = Trim(strEndResult)
                ' PROBLEM: closes the header's bold and starts a red label in a new paragraph, and
                ' SOLUTION: gets a green label; the text after each label switches back to black.
                strEndResult = Replace(strEndResult, "PROBLEM:", "</b><br><br><font color = 'red'>PROBLEM:<font color = 'black'>")
                strEndResult = Replace(strEndResult, "SOLUTION:", "<br><br><font color = 'green'>SOLUTION:<font color = 'black'>")
                strEndResult = Replace(strEndResult, "_", " ")



            Catch ex As Exception

            End Try
        Else
            temp = ""
        End If

        Dim strEmplacementHTML As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.Références_img_WCA, strEmplacementHTML)
            ' Same heading layout as the MacLaren page, with the anchor named 'WCA' and this
            ' commentary's image.
            Dim strTenPremiersMots As String = "<a name = 'WCA'><a href = '#menu'><img alt = '" & "Geisler & Howe, When Critics Ask" & "' src='" & strEmplacementHTML & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Geisler & Howe, When Critics Ask</font><font face = 'Gentium' size = '3'></b> "
            If temp = "" Then

                strEndResult = "<br>" & "Aucune entrée."

            End If

            strEndResult = strTenPremiersMots & "<br><font face= 'Gentium' size = '3'>" & strEndResult & "</b><font color = 'black'>"


            Dim strFullHTML As String = ""

            Try
                Scripturize(strEndResult)
            Catch ex As Exception

            End Try
            'Enregistrer le contenu dans le document html
            fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.Résultat_recherche_Références_WCA_html, strFullHTML)
            ' Saved to the When Critics Ask result path, with the no-entry notice when nothing was
            ' gathered.
            fctNavigationGenerale.EnregistreCeDocument(strEndResult, strFullHTML)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_WCA : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Ajouter au fichier EBI
    ''' </summary>
    Private Sub Ajouter_EBI(ByVal passage As String)

        Dim strFile As String = ""

        ' Uses the same search keys and "@" header format as Ajouter_MCL, applied to the Biblical
        ' Illustrator data file.
        fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.EBI_BiblEtRef_VF, strFile)
        Dim streamFichier As New IO.StreamReader(strFile)
        Dim ligneDuFichier As String = ""
        Dim LivreMot As String = ""

        'trouver la ligne qui correspond au mot
        Dim livreMot2 = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(LivreMot, livreMot2)
        Dim LivreMotEN As String = ""
        fctNavigationGenerale.LivresFRtoEN(LivreMot, livreMot2) 'pour remplacer MAC , WCA, etc
        LivreMotEN = livreMot2
        Dim strLigneAlire As String = "@" & livreMot2 & Mid(passage, 4, passage.Length)

        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim strRecherche As String = "@" & livreMot2 & " " & passage & ":"

        'trouver la ligne qui correspond au mot
        Dim temp As String = ""
        Dim strEndResult As String = ""
        Dim strFileVersetSansNumero As String = ""
        fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.Bib_Sans_Numéro, strFileVersetSansNumero)
        Dim streamVersetSansNumero As New IO.StreamReader(strFileVersetSansNumero)
        Dim strText As String = streamVersetSansNumero.ReadToEnd()
        streamVersetSansNumero.Close()
        Dim boolIsInRange As Boolean = False
        Dim strCurrentRange As String = ""

        Try
            While streamFichier.Peek <> -1

                ligneDuFichier = streamFichier.ReadLine
                ligneDuFichier = Trim(ligneDuFichier)
                ' Unlike Ajouter_MCL, this loop does not stop at a line ending in a verse number:
                ' the body of the exact entry runs to the next "@" line or end of file, and the
                ' scan ends there.
                If ligneDuFichier = strLigneAlire Then
                    Do 'Pour boucler tant qu'il n'y a pas de @
                        ligneDuFichier = streamFichier.ReadLine
                        If ligneDuFichier Is Nothing OrElse InStr(ligneDuFichier, "@") <> 0 Then
                            Exit While
                        End If

                        ligneDuFichier = Trim(ligneDuFichier)

                        If ligneDuFichier <> "" Then strEndResult = strEndResult & vbCrLf & ligneDuFichier

                    Loop
                End If
                'voir si le verset est dans le range
                If InStr(ligneDuFichier, strRecherche) <> 0 And InStr(ligneDuFichier, "-") <> 0 Then
                    ligneDuFichier = Replace(ligneDuFichier, "@", "")
                    strCurrentRange = Replace(strLigneAlire, "@", "")

                    livreMot2 = ""
                    fctNavigationGenerale.DecodeAbrev(LivreMot, livreMot2)
                    ligneDuFichier = Replace(ligneDuFichier, LivreMotEN, livreMot2)
                    strCurrentRange = Replace(strCurrentRange, LivreMotEN, livreMot2)
                    frmMain.VerifSiMonVersetEstDansCeRange(ligneDuFichier, strCurrentRange, strText, boolIsInRange)

                    If boolIsInRange = True Then
                        Do 'Pour boucler tant qu'il n'y a pas de @
                            ' Lines are read in pairs. The first of each pair is dropped without
                            ' any test, and only the second is checked for "@" or end of file and
                            ' appended, so one body line out of two is kept.
                            ligneDuFichier = streamFichier.ReadLine 'on saute une ligne
                            ligneDuFichier = streamFichier.ReadLine
                            If ligneDuFichier Is Nothing OrElse InStr(ligneDuFichier, "@") <> 0 Then
                                Exit While
                            End If
                            ligneDuFichier = Trim(ligneDuFichier)

                            If ligneDuFichier <> "" Then strEndResult = strEndResult & vbCrLf & ligneDuFichier
                        Loop

                    End If
                End If

            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        streamFichier.Close()

        'Transformer et ajouter le résultat au texte html
        If strEndResult <> "" Then
            temp = "x"

            Try
                'Récupérer et remettre en forme le verset dans le document html (fichier FullHTML)
                strEndResult = Replace(strEndResult, "*", "")

                strEndResult = Replace(strEndResult, "]", "]<font color = 'black'>")
                If InStr(strEndResult, "@") Then
                    ' Same cut as in Ajouter_MCL: the text stops two characters before the first
                    ' "@".
                    strEndResult = Mid(strEndResult, 1, InStr(strEndResult, "@") - 3)
                End If
                strEndResult = Replace(strEndResult, vbCrLf, vbCrLf & "<br>")
                strEndResult = Replace(strEndResult, "(", "(<font color = 'blue'>")
                strEndResult = Replace(strEndResult, ")", "<font color = 'black'>)")
                strEndResult = Trim(strEndResult)
                strEndResult = Replace(strEndResult, "_", " ")

            Catch ex As Exception

            End Try
        Else
            temp = ""
        End If

        Dim strEmplacementHTML As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.Références_img_EBI, strEmplacementHTML)
            ' The heading is anchored as 'EBI' and carries this commentary's image and title.
            Dim strTenPremiersMots As String = "<a name = 'EBI'><a href = '#menu'><img alt = '" & "Exell, Biblical Illustrator (56 vol.)" & "' src='" & strEmplacementHTML & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Exell, Biblical Illustrator (56 vol.)</font><font face = 'Gentium' size = '3'></b> "
            If temp = "" Then

                strEndResult = "<br>" & "Aucune entrée."

            End If

            strEndResult = strTenPremiersMots & "<br><font face= 'Gentium' size = '3'>" & strEndResult & "</b><font color = 'black'>"


            Dim strFullHTML As String = ""

            Try
                ' As in the other methods, a failure in Scripturize does not stop the save.
                Scripturize(strEndResult)
            Catch ex As Exception

            End Try

            'Enregistrer le contenu dans le document html

            fctNavigationGenerale.EmplacementDuFichier(fctNavigationGenerale.ListeDesElementsBPF.Résultat_recherche_Références_EBI_html, strFullHTML)
            ' Saved to the Biblical Illustrator result path.
            fctNavigationGenerale.EnregistreCeDocument(strEndResult, strFullHTML)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_EBI: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub



#End Region

End Class
