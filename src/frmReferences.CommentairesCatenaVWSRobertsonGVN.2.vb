' Builds four HTML sections of a references page for one passage: Catena Aurea, Vincent's Word
' Studies, Robertson's Word Pictures and Glaire-Vigouroux notes. Each method takes its own source
' text file and a passage whose first three characters are a book abbreviation and whose remainder
' is chapter:verse. Each scans its file line by line for a marker built from the passage, keeps
' the lines of the first matching entry, and turns them into HTML with chained Replace calls. It
' then prepends an anchor, logo and title, puts "Aucune entrée." in place of an empty result, and
' saves the page through EnregistreCeDocument at a location of its own. The methods use only
' locals, so they can run in any order; the last three also pass the page to Scripturize before
' saving.
Partial Public Class frmReferences
    Inherits Form

#Region "Adding Catena Aurea verses to References page"

    ''' <summary>
    ''' Fills one references section for the verse in passage. The first three characters are taken as
    ''' the book abbreviation and everything from the fourth on as chapter:verse.
    ''' </summary>
    Private Sub Ajouter_Catena(ByVal passage As String)

        Dim EmplacementCatena As String = ""

        ' The whole file found at location 24 is read into memory up front because
        ' VerifSiMonVersetEstDansCeRange receives it for every candidate range. The reader is
        ' opened outside any Try, so a failure to open the file reaches the caller.
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementCatena)
        Dim objReader As New System.IO.StreamReader(EmplacementCatena)
        Dim texteHTMLCatena As String = objReader.ReadToEnd()
        objReader.Close()

        Dim EmplacementCatenaIndexe As String = ""
        Dim versetTrouveDansCatena As Boolean = False

        fctNavigationGenerale.EmplacementDuFichier(654, EmplacementCatenaIndexe)
        Dim objReaderCatenaIndexe As New System.IO.StreamReader(EmplacementCatenaIndexe)
        Dim ligneCatenaIndexe As String = ""
        Dim livreAIndexerCatena As String = ""
        Dim livreAbrégéAIndexerCatena As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(livreAIndexerCatena, livreAbrégéAIndexerCatena)
        Dim verset_A_IndexerCatena As String = livreAbrégéAIndexerCatena & Mid(passage, 4, passage.Length)
        ' Keeps everything up to and including the first colon, so "Jea3:16" with an unchanged
        ' prefix gives "Jea3:". With no colon, InStr returns 0 and the chapter key is empty, so
        ' every line containing "@" becomes a candidate.
        Dim numéroChapitreAIndexerCatena As String = Mid(verset_A_IndexerCatena, 1, InStr(verset_A_IndexerCatena, ":"))
        Dim résultat As String = ""
        Dim textenéophyte As String = ""
        Dim versetIdentifié As String = ""

        Try
            ' Lines starting an index entry carry "@". Only such lines whose text contains "@"
            ' plus the chapter key are tested against the verse.
            Do While objReaderCatenaIndexe.Peek <> -1   'Ensuite, scanner le fichier catena aurea.Txt
                'Si l'indexation contient le numéro de chapitre, l'ajouter au NT
                ligneCatenaIndexe = objReaderCatenaIndexe.ReadLine
                If InStr(ligneCatenaIndexe, "@" & numéroChapitreAIndexerCatena) Then
                    versetIdentifié = Replace(ligneCatenaIndexe, "@", "")
                    ' The range line, stripped of "@", is checked together with the wanted verse.
                    ' The answer comes back in versetTrouveDansCatena, which decides whether the
                    ' lines that follow are collected.
                    frmMain.VerifSiMonVersetEstDansCeRange(versetIdentifié, verset_A_IndexerCatena, texteHTMLCatena, versetTrouveDansCatena)
                    'Aller le chercher dans le fichier d'indexation de Catena Aurea
                    If versetTrouveDansCatena = True Then

                        ' The matched range itself becomes the bold heading of the section.
                        textenéophyte = "<b>" & Replace(ligneCatenaIndexe, "@", "") & "</b>"
                        'A partir de maintenant, c'est là que je commence la boucle.
                        Do
                            ligneCatenaIndexe = objReaderCatenaIndexe.ReadLine
                            ' The next "@" line or the end of the file closes the entry. Exit Try
                            ' skips the rest of the file, so only the first matching range is ever
                            ' collected.
                            If ligneCatenaIndexe Is Nothing OrElse InStr(ligneCatenaIndexe, "@") <> 0 Then

                                Exit Try
                            End If
                            If ligneCatenaIndexe <> "" Then
                                ' Lines opening with "Ver " are shown grey and italic, and are
                                ' kept out of the colon and period colouring below.
                                Dim ligneVer As Boolean = (Mid(ligneCatenaIndexe, 1, 4) = "Ver ")
                                If Mid(ligneCatenaIndexe, 1, 4) = "Ver " Then
                                    ligneCatenaIndexe = "<font color = 'grey'><i>" & ligneCatenaIndexe & "</i><font color = 'black'>"
                                End If
                                ' Text up to and including the first colon is coloured green. The
                                ' period step that follows runs on this rewritten line, so when
                                ' both signs appear, the green prefix reaches the first period.
                                If InStr(ligneCatenaIndexe, ":") <> 0 And Not ligneVer Then
                                    versetIdentifié = "</i><font color = 'green'>" & Mid(ligneCatenaIndexe, 1, InStr(ligneCatenaIndexe, ":")) & "<font color = 'black'>"
                                    ligneCatenaIndexe = versetIdentifié & Mid(ligneCatenaIndexe, InStr(ligneCatenaIndexe, ":") + 1, ligneCatenaIndexe.Length)
                                End If
                                If InStr(ligneCatenaIndexe, ".") <> 0 And Not ligneVer Then
                                    versetIdentifié = "</i><font color = 'green'>" & Mid(ligneCatenaIndexe, 1, InStr(ligneCatenaIndexe, ".")) & "<font black>"
                                    ligneCatenaIndexe = versetIdentifié & Mid(ligneCatenaIndexe, InStr(ligneCatenaIndexe, ".") + 1, ligneCatenaIndexe.Length)
                                End If
                                ' Each kept line is preceded by CRLF, which becomes a visible
                                ' break once "<br>" is added after every CRLF further down.
                                textenéophyte = textenéophyte & vbCrLf & "</i>" & ligneCatenaIndexe
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' Close sits after the Try, so it runs whether the scan ended by Exit Try, by end of file
        ' or by a logged exception.
        objReaderCatenaIndexe.Close() ' Termine l'accès au fichier
        If textenéophyte = "" Then
            résultat = ""
        Else
            ' "x" only flags that some text was found; the page builder tests résultat for
            ' emptiness.
            résultat = "x"
            Try
                ' The order matters: parentheses, semicolons and periods gain font tags here,
                ' before the title is prepended. The logo path and the title markup are therefore
                ' never altered by these replacements.
                textenéophyte = Replace(textenéophyte, "*", "")
                textenéophyte = Replace(textenéophyte, "]", "]<font color = 'black'>")
                If InStr(textenéophyte, "@") <> 0 Then
                    textenéophyte = Mid(textenéophyte, 1, InStr(textenéophyte, "@") - 3)
                End If
                textenéophyte = Replace(textenéophyte, vbCrLf, vbCrLf & "<br>")
                textenéophyte = Replace(textenéophyte, "(", "(<font color = 'blue'>")
                textenéophyte = Replace(textenéophyte, ")", "<font color = 'black'>)")
                textenéophyte = Replace(textenéophyte, ";", ";<font color = 'black'>")
                textenéophyte = Replace(textenéophyte, ".", ".<font color = 'black'>")
                ' Any exception in this block is swallowed, leaving the text as far as it was
                ' transformed.
                textenéophyte = Trim(textenéophyte)
            Catch eCatena As Exception

            End Try
        End If

        Dim EmplacementCatenaLogo As String = ""
        ' Failures while building or saving the page are logged, as read errors are.
        Try
            fctNavigationGenerale.EmplacementDuFichier(653, EmplacementCatenaLogo)
            Dim titreCatena As String = "<a name = 'CAT'>" & "<a href = '#menu'>" & _
             "<img alt = 'Thomas d''Aquin, Catena Aurea' src='" & EmplacementCatenaLogo & _
             "' width='38' height='57' border = '0' /></a>" & _
             "<b><font size = '4'>  Thomas d'Aquin, Catena Aurea" & "</font>" & "<font face = 'Gentium' size = '3'></b> "
            ' An empty résultat still produces a complete section, holding the title and "Aucune
            ' entrée.", so the saved page always exists once this point is reached.
            If résultat = "" Then
                textenéophyte = "<br>" & "Aucune entrée."
            End If
            textenéophyte = titreCatena & "<br>" & "<font face= 'Gentium' size = '3'>" & textenéophyte & "</b>" & "<font color = 'black'>"

            Dim EmplacementWre As String = ""
            fctNavigationGenerale.EmplacementDuFichier(652, EmplacementWre)
            ' The finished section is written to location 652, separate from the source (24) and
            ' logo (653) locations.
            fctNavigationGenerale.EnregistreCeDocument(textenéophyte, EmplacementWre)

        Catch eCatena1 As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Catena : " & eCatena1.Message & vbCrLf & eCatena1.StackTrace)
        End Try

    End Sub

#End Region

#Region "Adding Vincent verses to References page"

    ''' <summary>
    ''' Fills the Vincent section for the passage, using the same three-character book and
    ''' chapter:verse split as Ajouter_Catena.
    ''' </summary>
    Private Sub Ajouter_VWS(ByVal passage As String)

        Dim EmplacementDUCommentaire As String = ""

        fctNavigationGenerale.EmplacementDuFichier(364, EmplacementDUCommentaire)
        Dim objReader As New System.IO.StreamReader(EmplacementDUCommentaire)
        Dim ligne As String = ""

        Dim livreFR As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(livreFR, Livre)
        ' The decoded book name is converted again by LivresFRtoEN, and the Livre value after that
        ' call is what builds the search key.
        fctNavigationGenerale.LivresFRtoEN(livreFR, Livre)
        Dim recherche As String = "@" & Livre & Mid(passage, 4, passage.Length)
        Dim résultat As String = "" ' Crée une variable qui va contenir le ou les résultats
        Dim texteaffiche As String = ""
        Try
            Do While objReader.Peek <> -1    '  Lit le fichier.
                ligne = objReader.ReadLine
                ligne = Trim(ligne)
                If ligne = recherche Then
                    Do
                        ligne = objReader.ReadLine
                        ' The entry ends at the next "@" line or at end of file. Only the first
                        ' matching entry is used.
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then

                            Exit Try
                        End If
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            ' Every non-empty line opens in bold green. Each period then closes
                            ' the bold and switches to black, so the words before the first period
                            ' appear as a green heading. For "word. sense." the heading is "word".
                            ligne = "<font color = 'green'><b>" & ligne

                            ligne = Replace(ligne, ".", ".</b><font color = 'black'>")

                            texteaffiche = texteaffiche & vbCrLf & ligne
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objReader.Close() ' Termine l'accès au fichier
        If texteaffiche = "" Then
            résultat = ""
        Else
            résultat = "x"
            Try


                texteaffiche = Replace(texteaffiche, "]", "]<font color = 'black'>")
                If InStr(texteaffiche, "@") <> 0 Then
                    texteaffiche = Mid(texteaffiche, 1, InStr(texteaffiche, "@") - 3)
                End If

                ' Every line break gets "<br>" after it so the HTML keeps the file's line
                ' structure.
                texteaffiche = Replace(texteaffiche, vbCrLf, vbCrLf & "<br>")

                texteaffiche = Replace(texteaffiche, "(", "(<font color = 'blue'>")
                texteaffiche = Replace(texteaffiche, ")", "<font color = 'black'>)")

                texteaffiche = Trim(texteaffiche)
                ' Underscores in the source text are shown as spaces.
                texteaffiche = Replace(texteaffiche, "_", " ")
            Catch eVins As Exception

            End Try

        End If

        Dim EmplacementVinsLogo As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(366, EmplacementVinsLogo)
            Dim titreVin As String = "<a name = 'VWS'>" & "<a href = '#menu'>" & _
             "<img alt = 'Vincent, Word Studies in the New Testament' src='" & EmplacementVinsLogo & _
             "' width='38' height='57' border = '0' /></a>" & _
             "<b><font size = '4'>  Vincent, Word Studies in the New Testament" & "</font>" & "<font face = 'Gentium' size = '3'></b> "
            If résultat = "" Then
                texteaffiche = "<br>" & "Aucune entrée."
            End If
            texteaffiche = titreVin & "<br>" & "<font face= 'Gentium' size = '3'>" & texteaffiche & "</b>" & "<font color = 'black'>"

            Dim EmplacementWre As String = ""
            Try
                ' Scripturize gets the finished section before it is saved. Its exceptions are
                ' ignored so that saving still happens.
                Scripturize(texteaffiche)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(365, EmplacementWre)
            ' Saved at location 365; the source is 364 and the logo is 366.
            fctNavigationGenerale.EnregistreCeDocument(texteaffiche, EmplacementWre)

        Catch eVins1 As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_VWS : " & eVins1.Message & vbCrLf & eVins1.StackTrace)
        End Try

    End Sub

#End Region

#Region "Adding Robertson verses to References page"

    ''' <summary>
    ''' Fills the Robertson section for the passage from the file at location 367.
    ''' </summary>
    Private Sub Ajouter_RWP(ByVal passage As String)

        Dim EmplacementDUCommentaire As String = ""

        fctNavigationGenerale.EmplacementDuFichier(367, EmplacementDUCommentaire)
        Dim objReader As New System.IO.StreamReader(EmplacementDUCommentaire)
        Dim ligne As String = ""

        Dim livreFR As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(livreFR, Livre)
        ' The key is the decoded book name plus the chapter:verse text plus " (rwp)". For name N,
        ' "Jea3:1" searches "N3:1 (rwp)". A line with "N3:16 (rwp)" does not contain that key,
        ' because the space follows the verse number.
        Dim recherche As String = livreFR & Mid(passage, 4, passage.Length) & " (rwp)"
        Dim résultat As String = "" ' Crée une variable qui va contenir le ou les résultats
        Dim texteaffiche As String = ""
        Try
            Do While objReader.Peek <> -1    '  Lit le fichier.
                ligne = objReader.ReadLine
                ligne = Trim(ligne)
                ' Substring match, so the heading line may carry text around the key. Collection
                ' starts with the line after it.
                If InStr(ligne, recherche) <> 0 Then
                    Do
                        ligne = objReader.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                            Exit Try
                        End If
                        ' Besides "@" and end of file, a line containing " <" also ends the entry.
                        If InStr(ligne, " <") <> 0 Then
                            Exit Try
                        End If
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            texteaffiche = texteaffiche & vbCrLf & ligne
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objReader.Close() ' Termine l'accès au fichier
        If texteaffiche = "" Then
            résultat = ""
        Else
            résultat = "x"
            Try
                ' Curly braces in the source mark bold green headwords: "{" opens the style and
                ' "}" returns to black.
                texteaffiche = Replace(texteaffiche, "{", "<font color = 'green'><b>")
                texteaffiche = Replace(texteaffiche, "}", "<font color = 'black'></b>")
                texteaffiche = Replace(texteaffiche, "]", "]<font color = 'black'>")
                If InStr(texteaffiche, "@") <> 0 Then
                    texteaffiche = Mid(texteaffiche, 1, InStr(texteaffiche, "@") - 3)
                End If
                texteaffiche = Replace(texteaffiche, vbCrLf, vbCrLf & "<br>")

                texteaffiche = Replace(texteaffiche, "(", "(<font color = 'blue'>")
                texteaffiche = Replace(texteaffiche, ")", "<font color = 'black'>)")

                texteaffiche = Trim(texteaffiche)
                texteaffiche = Replace(texteaffiche, "_", " ")
            Catch eRWP As Exception

            End Try
        End If

        Dim EmplacementRWPLogo As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(369, EmplacementRWPLogo)
            Dim titreRWP As String = "<a name = 'RWP'>" & "<a href = '#menu'>" & _
             "<img alt = 'Robertson, Word Pictures in the New Testament' src='" & EmplacementRWPLogo & _
             "' width='38' height='57' border = '0' /></a>" & _
             "<b><font size = '4'>  Robertson, Word Pictures in the New Testament" & "</font>" & "<font face = 'Gentium' size = '3'></b> "
            If résultat = "" Then
                texteaffiche = "<br>" & "Aucune entrée."
            End If
            texteaffiche = titreRWP & "<br>" & "<font face= 'Gentium' size = '3'>" & texteaffiche & "</b>" & "<font color = 'black'>"

            Dim EmplacementWre As String = ""
            Try
                ' Scripturize gets the finished section before it is saved. Its exceptions are
                ' ignored so that saving still happens.
                Scripturize(texteaffiche)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(368, EmplacementWre)
            ' Saved at location 368. Exceptions from building or saving this section are dropped
            ' without logging, unlike the Catena and Vincent sections.
            fctNavigationGenerale.EnregistreCeDocument(texteaffiche, EmplacementWre)

        Catch eRWP1 As Exception

        End Try

    End Sub

#End Region

#Region "Adding Glaire-Vigouroux notes to References page"

    ''' <summary>
    ''' Fills the Glaire-Vigouroux section from the file at location 370. Unlike the other three
    ''' methods, it keeps a single note line.
    ''' </summary>
    Private Sub Ajouter_GVN(ByVal passage As String)

        Dim EmplacementDUCommentaire As String = ""

        fctNavigationGenerale.EmplacementDuFichier(370, EmplacementDUCommentaire)
        Dim objReader As New System.IO.StreamReader(EmplacementDUCommentaire)
        Dim ligne As String = ""

        Dim livreFR As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(livreFR, Livre)
        Dim recherchePartOne As String = "#" & livreFR
        ' The verse key uses a period and a trailing space: "Jea3:16" gives "3.16 ". The space
        ' stops "3.1 " from matching a line that starts "3.16".
        Dim recherchePartTwo As String = Trim(Mid(passage, 4, passage.Length)) & " "
        recherchePartTwo = Replace(recherchePartTwo, ":", ".")

        Dim résultat As String = "" ' Crée une variable qui va contenir le ou les résultats
        Dim texteaffiche As String = ""
        Try
            Do While objReader.Peek <> -1    '  Lit le fichier.
                ligne = objReader.ReadLine
                ligne = Trim(ligne)
                If InStr(ligne, recherchePartOne) <> 0 Then
                    Do
                        ligne = objReader.ReadLine
                        ' Another "#" header or end of file ends the search inside the book
                        ' without a result. Exit Try leaves texteaffiche empty, so the section
                        ' shows "Aucune entrée.".
                        If ligne Is Nothing OrElse InStr(ligne, "#") <> 0 Then

                            Exit Try
                        End If
                    Loop Until Strings.Left(ligne, recherchePartTwo.Length) = recherchePartTwo
                    ' Only the first line that begins with the verse key is taken. Notes that
                    ' continue on later lines are not included.
                    texteaffiche = ligne

                    ' The search stops after the first matching book header, whether or not a note
                    ' was found in it.
                    Exit Try
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        objReader.Close() ' Termine l'accès au fichier
        If texteaffiche = "" Then
            résultat = ""
        Else
            résultat = "x"
            Try
                texteaffiche = Replace(texteaffiche, "{", "<font color = 'green'><b>")
                texteaffiche = Replace(texteaffiche, "}", "<font color = 'black'></b>")
                texteaffiche = Replace(texteaffiche, "]", "]<font color = 'black'>")
                If InStr(texteaffiche, "@") <> 0 Then
                    ' A note line may contain "@". The text is cut before it and the two
                    ' characters just before it are dropped as well: "abc @x" has InStr 5, so it
                    ' keeps the first 2 characters, "ab".
                    texteaffiche = Mid(texteaffiche, 1, InStr(texteaffiche, "@") - 3)
                End If
                texteaffiche = Replace(texteaffiche, vbCrLf, vbCrLf & "<br>")

                texteaffiche = Replace(texteaffiche, "(", "(<font color = 'blue'>")
                texteaffiche = Replace(texteaffiche, ")", "<font color = 'black'>)")

                texteaffiche = Trim(texteaffiche)
                texteaffiche = Replace(texteaffiche, "_", " ")
            Catch eGVN As Exception

            End Try
        End If

        Dim EmplacementGVNLogo As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(372, EmplacementGVNLogo)
            Dim titreGVN As String = "<a name = 'GVN'>" & "<a href = '#menu'>" & _
             "<img alt = 'Glaire-Vigouroux, Notes' src='" & EmplacementGVNLogo & _
             "' width='38' height='57' border = '0' /></a>" & _
             "<b><font size = '4'>  Glaire-Vigouroux, Notes" & "</font>" & "<font face = 'Gentium' size = '3'></b> "
            If résultat = "" Then
                texteaffiche = "<br>" & "Aucune entrée."
            End If
            texteaffiche = titreGVN & "<br>" & "<font face= 'Gentium' size = '3'>" & texteaffiche & "</b>" & "<font color = 'black'>"

            Dim EmplacementWre As String = ""
            Try
                ' Scripturize gets the finished section before it is saved. Its exceptions are
                ' ignored so that saving still happens.
                Scripturize(texteaffiche)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(371, EmplacementWre)
            ' Saved at location 371, with the logo taken from 372. As in the Robertson section,
            ' failures here are dropped without logging.
            fctNavigationGenerale.EnregistreCeDocument(texteaffiche, EmplacementWre)

        Catch eRWP As Exception

        End Try

    End Sub

#End Region

End Class
