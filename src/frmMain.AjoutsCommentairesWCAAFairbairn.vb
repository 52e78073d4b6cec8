' Builds an HTML section of commentary entries for one verse reference and saves it as a page.
' There are three near-identical variants, one for each commentary. Each method turns the
' reference into heading match strings and loads the text behind key 24 for
' VerifSiMonVersetEstDansCeRange. It then scans the commentary line by line for a heading equal to
' the reference or a range heading that covers it. The collected text gets font tags and a titled
' logo header anchored back to '#menu', is passed through Scripturize_Threading, and is written
' with EnregistreCeDocument.
Option Strict Off
Option Explicit On
Imports System.Threading.Thread
Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Ajout des paragraphes de commentaires (partie 8)"
    ''' <summary>
    ''' Collects the commentary text for the reference in mot, expected as a three-letter book code,
    ''' a space and chapter:verse. Both inner loops end only by jumping to nePasLireLeTexte, so the
    ''' first exact heading or covering range heading in file order is the only section taken.
    ''' </summary>
    Private Sub Ajouter_WCA_Threading(ByVal mot As String)
        Dim mfi As String = ""
        ' EmplacementDuFichier fills mfi with the path of the commentary file opened further down.
        EmplacementDuFichier(739, mfi)
        Dim ligne As String = ""
        Dim abre As String = ""
        Dim abre2 As String = Mid(mot, 1, 3)
        ' The book code in abre2 is converted through DecodeAbrev and LivresFRtoEN, and the result
        ' is kept as strPourLeMatchDuLivre for the replacements in the range branch.
        DecodeAbrev(abre, abre2)
        Dim strPourLeMatchDuLivre As String = ""
        LivresFRtoEN(abre, abre2)
        strPourLeMatchDuLivre = abre2
        ' Only the three-letter code is swapped and the rest of mot is kept. For mot "Abc 3:16"
        ' and a converted code XYZ this gives "XYZ 3:16 ". The trailing space stops a heading for
        ' 3:160 from matching by prefix.
        Dim strPourLeMatch As String = abre2.ToUpper & Mid(mot, 4, mot.Length) & " "

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        ' Keeps the chapter between the first space and the colon, "3" in the example. A reference
        ' without a colon gives Mid a negative length and raises outside any Try.
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        ' "XYZ 3:" matches every heading in that chapter, including other verses; the range test
        ' filters them.
        Dim strPourLeMatchVerset As String = abre2.ToUpper & " " & mot & ":"
        Dim dansLeFichier As String = ""
        Dim partsSelec As String = ""
        Dim mfiv As String = ""
        EmplacementDuFichier(24, mfiv)
        Dim FileReader As New StreamReader(mfiv)
        ' The whole file behind key 24 is read once and handed to each range test.
        Dim verseme As String = FileReader.ReadToEnd
        FileReader.Close()
        Dim fichier As New StreamReader(mfi)
        Dim estDansLeRange As Boolean = False
        Dim leRangeEN As String = ""
        Dim leRangeFR As String = ""
        Try
            Do While fichier.Peek <> -1
                ligne = fichier.ReadLine
                ligne = Trim(ligne)
                If Strings.Left(ligne, strPourLeMatch.Length) = strPourLeMatch Then
                    ' The bold opened here stays open until PROBLEM: is turned into "</b>" below,
                    ' or until the closing "</b>" added with the header.
                    partsSelec = partsSelec & "<font color = 'blue'><b>" & ligne
                    Do
                        ligne = fichier.ReadLine
                        ' A line holding both " --" and ":" is taken as the next heading. Reaching
                        ' it, or the end of the file, ends the whole scan, not only this section.
                        If ligne Is Nothing OrElse (InStr(ligne, " --") <> 0 And InStr(ligne, ":") <> 0) Then GoTo nePasLireLeTexte
                        ligne = Trim(ligne)
                        If ligne = "" Then
                            'pass
                        Else
                            ' Lines are joined with spaces, so the section becomes one line and
                            ' gets no <br> breaks from these joins.
                            partsSelec = partsSelec & " " & ligne
                        End If
                    Loop
                End If

                If InStr(ligne, strPourLeMatchVerset) <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    leRangeFR = Replace(strPourLeMatch, "@", "")
                    abre2 = ""
                    ' abre2 is cleared and rebuilt from abre alone. That form replaces the
                    ' uppercased converted code in both the heading and the reference, so both
                    ' reach VerifSiMonVersetEstDansCeRange with the same book naming.
                    DecodeAbrev(abre, abre2)
                    ligne = Replace(ligne, strPourLeMatchDuLivre.ToUpper, abre2)
                    leRangeFR = Replace(leRangeFR, strPourLeMatchDuLivre.ToUpper, abre2)
                    Try
                        ' Reversing makes InStr find the last "--". For "ABC 3:1-5 -- Title" the
                        ' Mid starts at the second dash and reverses back to "ABC 3:1-5 -".
                        ' Trimming and dropping the last character then leave "ABC 3:1-5". Without
                        ' any "--", the whole line is kept minus its last character.
                        ligne = StrReverse(ligne)
                        leRangeEN = Mid(ligne, InStr(ligne, "--") + 1, ligne.Length)
                        ligne = StrReverse(ligne)
                        leRangeEN = Trim(StrReverse(leRangeEN))
                        leRangeEN = Trim(Mid(leRangeEN, 1, leRangeEN.Length - 1))
                    Catch ex As Exception
                    End Try

                    ' The heading's range goes in as leRangeEN, and the reference goes in as
                    ' leRangeFR without its matching space. estDansLeRange carries the answer
                    ' back.
                    VerifSiMonVersetEstDansCeRange(leRangeEN, Trim(leRangeFR), verseme, estDansLeRange)
                    If estDansLeRange = True Then
                        partsSelec = partsSelec & "<font color = 'blue'><b>" & ligne
                        Do
                            ligne = fichier.ReadLine
                            If ligne Is Nothing OrElse (InStr(ligne, " --") <> 0 And InStr(ligne, ":") <> 0) Then GoTo nePasLireLeTexte
                            ligne = Trim(ligne)
                            If ligne = "" Then
                                'pass
                            Else
                                partsSelec = partsSelec & " " & ligne
                            End If
                        Loop
                    End If

                End If
            Loop
        Catch ex As Exception
            ' The exception is logged and control falls through to the label, so text gathered
            ' before it is still formatted and saved.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
' Reached by a GoTo after a collected section, or when the file runs out with nothing matched.
nePasLireLeTexte:
        fichier.Close()
        If partsSelec <> "" Then
            dansLeFichier = "x"
            Try
                partsSelec = Replace(partsSelec, "*", "")
                partsSelec = Replace(partsSelec, "]", "]<font color = 'black'>")
                ' Cuts from three characters before the first "@". With "text" & vbNewLine &
                ' "@..." the cut also removes the line break. An "@" in first or second position
                ' makes the length negative, and the Catch then skips all the remaining steps.
                If InStr(partsSelec, "@") <> 0 Then partsSelec = Mid(partsSelec, 1, InStr(partsSelec, "@") - 3)
                partsSelec = Replace(partsSelec, vbNewLine, vbNewLine & "<br>")
                ' Text inside parentheses turns blue, and the colour returns to black at the
                ' closing one.
                partsSelec = Replace(partsSelec, "(", "(<font color = 'blue'>")
                partsSelec = Replace(partsSelec, ")", "<font color = 'black'>)")
                partsSelec = Trim(partsSelec)
                ' The "</b>" closes the bold opened with the heading, so only the text before
                ' PROBLEM: stays bold.
                partsSelec = Replace(partsSelec, "PROBLEM:", "</b><br><br><font color = 'red'>PROBLEM:<font color = 'black'>")
                partsSelec = Replace(partsSelec, "SOLUTION:", "<br><br><font color = 'green'>SOLUTION:<font color = 'black'>")
                partsSelec = Replace(partsSelec, "_", " ")
            Catch ex As Exception

            End Try
        Else
            dansLeFichier = ""
        End If

        Dim cheminLogo As String = ""
        Try
            EmplacementDuFichier(741, cheminLogo)
            Dim enteteCommentaire As String = "<a name = 'WCA'><a href = '#menu'><img alt = 'Geisler & Howe, When Critics Ask' src='" & cheminLogo & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Geisler & Howe, When Critics Ask</font><font face = 'Gentium' size = '3'></b> "
            ' With nothing found, a page is still written, holding the header and "Aucune
            ' entrée.".
            If dansLeFichier = "" Then partsSelec = "<br>Aucune entrée."
            partsSelec = enteteCommentaire & "<br><font face= 'Gentium' size = '3'>" & partsSelec & "</b><font color = 'black'>"
            Dim page As String = ""
            Try
                ' A failure in Scripturize_Threading is ignored, and partsSelec is saved as it
                ' then stands.
                Scripturize_Threading(partsSelec)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(740, page)
            ' The page path comes from key 740, while the logo came from 741 and the source from
            ' 739.
            EnregistreCeDocument(partsSelec, page)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_WCA_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_WCA_Threading, but headings start with "@" and must match whole.
    ''' Collected lines keep their line breaks, and the range test receives the full heading line.
    ''' </summary>
    Private Sub Ajouter_MCL_Threading(ByVal mot As String)
        Dim mfi As String = ""
        EmplacementDuFichier(742, mfi)
        Dim ligne As String = ""
        Dim abre As String = ""
        Dim abre2 As String = Mid(mot, 1, 3)
        DecodeAbrev(abre, abre2)
        Dim strPourLeMatchDuLivre As String = ""
        LivresFRtoEN(abre, abre2)
        strPourLeMatchDuLivre = abre2
        ' No trailing space is needed here, because the trimmed line must equal this string
        ' exactly, case included.
        Dim strPourLeMatch As String = "@" & abre2 & Mid(mot, 4, mot.Length) & ""

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim strPourLeMatchVerset As String = "@" & abre2 & " " & mot & ":"

        Dim dansLeFichier As String = ""
        Dim partsSelec As String = ""
        Dim mfiv As String = ""
        EmplacementDuFichier(24, mfiv)
        Dim FileReader As New StreamReader(mfiv)
        Dim verseme As String = FileReader.ReadToEnd
        FileReader.Close()
        Dim fichier As New StreamReader(mfi)
        Dim estDansLeRange As Boolean = False
        Dim leRange As String = ""
        Try
            Do While fichier.Peek <> -1
                ligne = fichier.ReadLine
                ligne = Trim(ligne)

                If ligne = strPourLeMatch Then
                    Do
                        ligne = fichier.ReadLine
                        ' Any line holding "@" is the next heading and ends the whole scan.
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then GoTo nePasLireLeTexte
                        ' A line ending in a digit and holding a colon ends only this section. The
                        ' outer scan goes on, so a later range heading covering the verse can
                        ' still be added.
                        If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then  'pour bien lire toutes les pages (845)
                            Exit Do
                        End If
                        ligne = Trim(ligne)
                        If ligne = "" Then
                            'pass
                        Else
                            ' Joining with vbNewLine lets the later replacement turn each source
                            ' line into a <br> break.
                            partsSelec = partsSelec & vbNewLine & ligne
                        End If
                    Loop
                End If

                ' Requiring a "-" skips single-verse headings of the chapter, so only range
                ' headings are tested.
                If InStr(ligne, strPourLeMatchVerset) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    leRange = Replace(strPourLeMatch, "@", "")
                    abre2 = ""
                    DecodeAbrev(abre, abre2)
                    ligne = Replace(ligne, strPourLeMatchDuLivre, abre2)
                    leRange = Replace(leRange, strPourLeMatchDuLivre, abre2)
                    ' Unlike the WCA variant, the whole heading line, title included, is passed as
                    ' the range.
                    VerifSiMonVersetEstDansCeRange(ligne, leRange, verseme, estDansLeRange)
                    If estDansLeRange = True Then
                        Do
                            ligne = fichier.ReadLine
                            ' A collected range section ends the scan at the next heading, so at
                            ' most one range section is added.
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then GoTo nePasLireLeTexte
                            ligne = Trim(ligne)
                            If ligne = "" Then
                                'pass
                            Else
                                partsSelec = partsSelec & vbNewLine & ligne
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
nePasLireLeTexte:
        fichier.Close()

        If partsSelec <> "" Then
            dansLeFichier = "x"
            Try
                partsSelec = Replace(partsSelec, "*", "")
                partsSelec = Replace(partsSelec, "]", "]<font color = 'black'>")
                If InStr(partsSelec, "@") <> 0 Then partsSelec = Mid(partsSelec, 1, InStr(partsSelec, "@") - 3)
                partsSelec = Replace(partsSelec, vbNewLine, vbNewLine & "<br>")
                partsSelec = Replace(partsSelec, "(", "(<font color = 'blue'>")
                partsSelec = Replace(partsSelec, ")", "<font color = 'black'>)")
                partsSelec = Trim(partsSelec)
                partsSelec = Replace(partsSelec, "_", " ")
            Catch ex As Exception

            End Try
        Else
            dansLeFichier = ""
        End If

        Dim cheminLogo As String = ""
        Try
            EmplacementDuFichier(744, cheminLogo)
            Dim enteteCommentaire As String = "<a name = 'MCL'><a href = '#menu'><img alt = 'Alexander MacLaren, Expositions Of Holy Scripture' src='" & cheminLogo & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alexander MacLaren, Expositions Of Holy Scripture</font><font face = 'Gentium' size = '3'></b> "
            If dansLeFichier = "" Then partsSelec = "<br>Aucune entrée."
            partsSelec = enteteCommentaire & "<br><font face= 'Gentium' size = '3'>" & partsSelec & "</b><font color = 'black'>"
            Dim page As String = ""
            Try
                Scripturize_Threading(partsSelec)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(743, page)
            EnregistreCeDocument(partsSelec, page)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_MCL_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same parsing as Ajouter_MCL_Threading, but text under the reference's own heading is kept
    ''' apart as an introduction and placed first. The scan also continues past a collected range
    ''' section, so several covering sections can add up.
    ''' </summary>
    Private Sub Ajouter_Fairbairn_Threading(ByVal mot As String)
        Dim mfi As String = ""
        EmplacementDuFichier(750, mfi)
        Dim ligne As String = ""
        Dim abre As String = ""
        Dim abre2 As String = Mid(mot, 1, 3)
        DecodeAbrev(abre, abre2)
        Dim strPourLeMatchDuLivre As String = ""
        LivresFRtoEN(abre, abre2)
        strPourLeMatchDuLivre = abre2
        Dim strPourLeMatch As String = "@" & abre2 & Mid(mot, 4, mot.Length) & ""

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim strPourLeMatchVerset As String = "@" & abre2 & " " & mot & ":"

        Dim dansLeFichier As String = ""
        Dim partsSelec As String = ""
        Dim mfiv As String = ""
        EmplacementDuFichier(24, mfiv)
        Dim FileReader As New StreamReader(mfiv)
        Dim verseme As String = FileReader.ReadToEnd
        FileReader.Close()
        Dim fichier As New StreamReader(mfi)
        Dim estDansLeRange As Boolean = False
        Dim leRange As String = ""
        ' Holds the section under the reference's own heading, kept apart from the range sections
        ' gathered in partsSelec.
        Dim leRangeDeLintroduction As String = ""
        Try
            Do While fichier.Peek <> -1
                ligne = fichier.ReadLine
' Target of the GoTo further down. Entering here skips ReadLine, so the heading that ended a range
' section is tested like a freshly read line.
verifierLeRange:
                ligne = Trim(ligne)

                ' This also accepts a heading that holds the reference followed by no digit, so a
                ' heading of a longer verse number (1:10 for 1:1) is not taken as the introduction.
                If ligne = strPourLeMatch Or ContientVerset(ligne, strPourLeMatch) Then
                    Do
                        ligne = fichier.ReadLine
                        ' Reaching the next heading after the introduction still stops the whole
                        ' scan; only the digit-and-colon exit below lets scanning continue.
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then GoTo nePasLireLeTexte
                        If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then  'pour bien lire toutes les pages (845)
                            Exit Do
                        End If
                        ligne = Trim(ligne)
                        If ligne = "" Then
                            'pass
                        Else
                            leRangeDeLintroduction = leRangeDeLintroduction & vbNewLine & ligne
                        End If
                    Loop
                End If

                If InStr(ligne, strPourLeMatchVerset) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    leRange = Replace(strPourLeMatch, "@", "")
                    abre2 = ""
                    DecodeAbrev(abre, abre2)
                    ligne = Replace(ligne, strPourLeMatchDuLivre, abre2)
                    leRange = Replace(leRange, strPourLeMatchDuLivre, abre2)
                    VerifSiMonVersetEstDansCeRange(ligne, leRange, verseme, estDansLeRange)
                    If estDansLeRange = True Then
                        Do
                            ligne = fichier.ReadLine
                            ' Going back to the heading tests keeps the scan going and checks the heading that
                            ' ended this section, so every range section covering the verse is collected.
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then GoTo verifierLeRange
                            ligne = Trim(ligne)
                            If ligne = "" Then
                                'pass
                            Else
                                partsSelec = partsSelec & vbNewLine & ligne
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
nePasLireLeTexte:
        fichier.Close()
        ' The introduction goes in front of the range text so that it leads the page.
        If leRangeDeLintroduction <> "" Then
            partsSelec = leRangeDeLintroduction & partsSelec
        End If
        If partsSelec <> "" Then
            dansLeFichier = "x"
            Try
                partsSelec = Replace(partsSelec, "*", "")
                partsSelec = Replace(partsSelec, "]", "]<font color = 'black'>")
                If InStr(partsSelec, "@") <> 0 Then partsSelec = Mid(partsSelec, 1, InStr(partsSelec, "@") - 3)
                partsSelec = Replace(partsSelec, vbNewLine, vbNewLine & "<br>")
                partsSelec = Replace(partsSelec, "(", "(<font color = 'blue'>")
                partsSelec = Replace(partsSelec, ")", "<font color = 'black'>)")
                partsSelec = Trim(partsSelec)
                partsSelec = Replace(partsSelec, "_", " ")
            Catch ex As Exception

            End Try
        Else
            dansLeFichier = ""
        End If

        Dim cheminLogo As String = ""
        Try
            EmplacementDuFichier(752, cheminLogo)
            ' Same header layout, anchored as 'FAC', with logo key 752; the page key is 751.
            Dim enteteCommentaire As String = "<a name = 'FAC'><a href = '#menu'><img alt = 'Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles ' src='" & cheminLogo & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles </font><font face = 'Gentium' size = '3'></b> "
            If dansLeFichier = "" Then partsSelec = "<br>Aucune entrée."
            partsSelec = enteteCommentaire & "<br><font face= 'Gentium' size = '3'>" & partsSelec & "</b><font color = 'black'>"
            Dim page As String = ""
            Try
                Scripturize_Threading(partsSelec)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(751, page)
            EnregistreCeDocument(partsSelec, page)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Fairbairn_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

#End Region
End Class
