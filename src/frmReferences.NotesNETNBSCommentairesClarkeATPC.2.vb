' Builds one HTML section of commentary for a verse for each reference source, and each Ajouter_
' method saves its section to a file. Each method reads a source text file line by line until it
' finds the entry for the verse key built from passage. It then collects that entry's text and
' rewrites the source's own markup as HTML. It wraps the result in a heading whose image links
' back to '#menu', or puts "Aucune entrée." in its place, and passes it to EnregistreCeDocument.
' Except for the first, the methods also run the text through Scripturize first, and
' TraitementImageNBS turns picture markers into linked images for the NBS notes.
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Text.UTF8Encoding


Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "NET Notes"

    ''' <summary>
    ''' Looks up the NET Bible note line for the verse key in passage, turns its markup into HTML and
    ''' saves it as the page section under the NET Bible heading.
    ''' </summary>
    Private Sub Ajouter_NETNotes(ByVal passage As String)

        Dim origPath As String = ""

        EmplacementDuFichier(387, origPath) '//bible.princeton.edu/files/notesnt/netnotes/????.htm

        ' origPath was filled by the EmplacementDuFichier call above and is opened here without an
        ' existence check, outside the Try below.
        Dim srContenu As StreamReader = New StreamReader(origPath)

        Dim Ligne As String = ""
        ' The trailing space bounds the verse: "Gen 1:1 " does not match a line starting "Gen
        ' 1:10", because the eighth character is a space in the key and "0" in the line.
        Dim mot_find As String = passage & " "
        Dim entrée_trouvée As String = ""
        Dim lien_vers_suivante As String = ""
        Dim texte As String
        Dim pied_de_notes As String
        Dim résultats As String = ""

        Try

            ' Only the first line that starts with the key is kept, so a NET entry is always a
            ' single line of the file.
            While srContenu.Peek <> -1

                Ligne = srContenu.ReadLine

                If Strings.Left(Ligne, mot_find.Length) = mot_find Then
                    entrée_trouvée = Ligne
                    Exit While
                End If

            End While

        Catch ex As Exception

            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace) '// enregistrement dans ~/logErreurs.txt

        End Try

        srContenu.Close()

        ' A matching line that contains no "<" counts as having no entry, so the section ends up
        ' showing "Aucune entrée.".
        If InStr(entrée_trouvée, "<") = 0 Then
            entrée_trouvée = ""
        End If

        Dim recherche_lien_texte1 As String = "<link b="""
        If entrée_trouvée <> "" Then
            ' lien_vers_suivante serves only as a found flag: "x" when there is an entry to
            ' convert and "" when there is none, and it is tested again when the heading is built.
            lien_vers_suivante = "x"
            Try
                If InStr(entrée_trouvée, "@") <> 0 Then
                    ' The entry is cut at its first "@", which drops the "@", the two characters
                    ' before it and everything after it. For "abc xy@z", InStr gives 7 and Mid
                    ' keeps the first 4 characters, "abc ". If "@" is among the first two
                    ' characters, the length is negative, Mid throws, and the Catch skips the rest
                    ' of the conversion.
                    entrée_trouvée = Mid(entrée_trouvée, 1, InStr(entrée_trouvée, "@") - 3)
                End If

                entrée_trouvée = Replace(entrée_trouvée, vbCrLf, vbCrLf & "<br>")
                entrée_trouvée = Trim(entrée_trouvée)
                ' Note numbers are written as "<N12>". This line turns the opener into "<sup><b>"
                ' and the digit rules below close it, giving "<sup><b>12</b></sup>". The digit
                ' rules must run after this one.
                entrée_trouvée = Replace(entrée_trouvée, "<N", "<sup><b>")
                entrée_trouvée = Replace(entrée_trouvée, "0>", "0</b></sup>")
                entrée_trouvée = Replace(entrée_trouvée, "1>", "1</b></sup>")
                entrée_trouvée = Replace(entrée_trouvée, "2>", "2</b></sup>")
                entrée_trouvée = Replace(entrée_trouvée, "3>", "3</b></sup>")
                entrée_trouvée = Replace(entrée_trouvée, "4>", "4</b></sup>")
                entrée_trouvée = Replace(entrée_trouvée, "5>", "5</b></sup>")
                entrée_trouvée = Replace(entrée_trouvée, "6>", "6</b></sup>")
                entrée_trouvée = Replace(entrée_trouvée, "7>", "7</b></sup>")
                entrée_trouvée = Replace(entrée_trouvée, "8>", "8</b></sup>")
                entrée_trouvée = Replace(entrée_trouvée, "9>", "9</b></sup>")
                ' The closing tags do not close the font element. They switch back to the Gentium
                ' font at size 3.
                entrée_trouvée = Replace(entrée_trouvée, "<h>", "<font face = 'Bwhebb' size = '5'>")
                entrée_trouvée = Replace(entrée_trouvée, "</h>", "<font face = 'Gentium' size = '3'>")
                entrée_trouvée = Replace(entrée_trouvée, "<H>", "<font face = 'Bwhebb' size = '5'>")
                entrée_trouvée = Replace(entrée_trouvée, "</H>", "<font face = 'Gentium' size = '3'>")
                entrée_trouvée = Replace(entrée_trouvée, "<g>", "<font face = 'Bwgrkn' size = '3'>")
                entrée_trouvée = Replace(entrée_trouvée, "</g>", "<font face = 'Gentium' size = '3'>")
                entrée_trouvée = Replace(entrée_trouvée, "}", "")
                entrée_trouvée = Replace(entrée_trouvée, "{", "")
                ' "</>" closes the anchors that the link replacement below opens.
                entrée_trouvée = Replace(entrée_trouvée, "</>", "</a>")
                entrée_trouvée = Replace(entrée_trouvée, "@", "")
                '//cherche les Scholia pour créer les liens
                entrée_trouvée = Replace(entrée_trouvée, recherche_lien_texte1, "<a title = ""Consulter ce verset"" href = ""#*NET_")
            Catch ex As Exception
            End Try
        Else
            lien_vers_suivante = ""
        End If

        '//uniquement pour générer un menu d'accès dans le texte
        pied_de_notes = ""
        ' Any exception while building or saving the section is swallowed, and no file is written.
        Try

            EmplacementDuFichier(285, pied_de_notes) '//\Images\haut_net.gif

            Dim net_debut As String = "<a name = 'NETBIBLE'><a href = '#menu'><img alt = 'NET Bible, Notes' src='" & pied_de_notes & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  NET Bible, Notes</font><font face = 'Gentium' size = '3'></b> "
            ' Without a found entry, the converted text is replaced by the fixed message, so the
            ' heading is always saved.
            If lien_vers_suivante = "" Then
                entrée_trouvée = "<br>Aucune entrée."
            End If
            entrée_trouvée = net_debut & "<br><font face= 'Gentium' size = '3'>" & entrée_trouvée & "</b><font color = 'black'>"

            pied_de_notes = ""
            EmplacementDuFichier(388, pied_de_notes) '//\temp\ComScript.txt
            ' Unlike the other sources, the NET text is saved without going through Scripturize.
            EnregistreCeDocument(entrée_trouvée, pied_de_notes)

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "NBS Notes"

    ''' <summary>
    ''' Reads the notes file for the book of passage, collects the lines under the verse header,
    ''' turns figure markers into pictures and saves the HTML section. If that book has no file,
    ''' nothing is saved.
    ''' </summary>
    Private Sub Ajouter_NBSNotes(ByVal passage As String)

        Dim origPath As String = ""
        EmplacementDuFichier(391, origPath) '//\resources\NBS Notes\

        Dim livre_nbs As String = ""
        ' DecodeAbrev is given the first three characters of passage, and what it leaves in
        ' livre_nbs names the book's .txt file.
        DecodeAbrev(livre_nbs, Mid(passage, 1, 3))
        origPath = origPath & "\" & livre_nbs & ".txt"

        ' If the book file is missing, the method ends here. No section is saved, not even "Aucune
        ' entrée.".
        If File.Exists(origPath) = False Then Exit Sub

        Dim srContenu As StreamReader = New StreamReader(origPath)
        Dim Ligne As String = ""
        ' For "Gen 1:1" the key is " 1:1 (NBS_Notes)". The leading space and the suffix keep it
        ' from matching "11:1 (NBS_Notes)" or "1:11 (NBS_Notes)" anywhere in a line.
        Dim mot_recherche As String = Mid(passage, 4, passage.Length) & " (NBS_Notes)"
        Dim mot_trouve As String = ""
        Dim résultats As String = ""
        Dim lien_vers_suivante As String = ""
        Dim pied_de_notes As String
        Try

            While srContenu.Peek <> -1
                Ligne = srContenu.ReadLine
                Ligne = Trim(Ligne)
                If InStr(Ligne, mot_recherche) <> 0 Then

                    ' The entry runs until the next header line with "(NBS_Notes)" or a "¶ " line,
                    ' or until a non-empty line that starts with a digit. None of these stopping
                    ' lines is kept.
                    While srContenu.Peek <> -1
                        Ligne = srContenu.ReadLine
                        If InStr(Ligne, "(NBS_Notes)") <> 0 Or InStr(Ligne, "¶ ") <> 0 Then Exit While
                        If Ligne <> "" Then
                            ' TraitementImageNBS runs before the digit test, so the test sees the
                            ' rewritten line. A line it converts starts with "<br>" only when the
                            ' marker was at its start.
                            TraitementImageNBS(Ligne)
                            If IsNumeric(Mid(Ligne, 1, 1)) Then Exit While
                            résultats = résultats & vbCrLf & Ligne
                        End If
                    End While
                    Exit While
                End If
            End While

        Catch ex As Exception

            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace) '// enregistrement dans ~/logErreurs.txt

        End Try

        srContenu.Close()

        Dim text1 As String = "{==> NBS_Notes """
        Dim text2 As String = """}"

        ' Second pass: the text is split at carriage returns only, each piece goes through
        ' TraitementImageNBS again and the pieces are rejoined. Lines already converted no longer
        ' hold the marker, so the call does nothing for them.
        Dim separateur(0) As Char
        separateur(0) = Chr(13)
        Dim tableImages() As String
        tableImages = résultats.Split(separateur)

        résultats = ""
        For Each Ligne In tableImages
            Ligne = Trim(Ligne)
            If Ligne <> "" Then TraitementImageNBS(Ligne)
            ' Empty pieces are still rejoined, so each one adds a vbCrLf.
            résultats = résultats & vbCrLf & Ligne
        Next

        ' Text of four characters or fewer, such as two bare vbCrLf pairs, counts as no entry.
        If résultats <> "" And résultats.Length > 4 Then
            lien_vers_suivante = "x"
            Try
                résultats = Replace(résultats, vbCrLf, vbCrLf & "<br>")
                résultats = Replace(résultats, "(", "(<font color = 'blue'>")
                résultats = Replace(résultats, ")", "<font color = 'black'>)")
                résultats = Trim(résultats)
                ' A cross-reference such as `{==> NBS_Notes "Gen 1:2"}` becomes "</b> Note de Gen
                ' 1:2</b>".
                résultats = Replace(résultats, text1, "</b> Note de ")
                résultats = Replace(résultats, text2, "</b>")
                ' Each line break already carries a "<br>", so this second pass doubles it to
                ' "<br><br>". The two replacements below reduce the run again.
                résultats = Replace(résultats, vbCrLf, vbCrLf & "<br>")
            Catch ex As Exception
            End Try

        Else
            lien_vers_suivante = ""
        End If

        pied_de_notes = ""
        Try
            ' A single Replace pass turns "<br><br><br>" into "<br><br>", so it runs twice to
            ' bring such runs down to one "<br>".
            résultats = Replace(résultats, "<br><br>", "<br>")
            résultats = Replace(résultats, "<br><br>", "<br>")
            résultats = Replace(résultats, vbCrLf & "<br>" & vbCrLf, "")

            EmplacementDuFichier(389, pied_de_notes) '//\Images\haut_nbs.gif
            Dim nbs_debut As String = "<a name = 'NBSNOTES'><a href = '#menu'><img alt = 'Nouvelle Bible Segond, Notes' src='" & pied_de_notes & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Nouvelle Bible Segond, Notes</font><font face = 'Gentium' size = '3'></b> "
            If lien_vers_suivante = "" Then
                résultats = "<br>Aucune entrée."
            End If
            résultats = nbs_debut & "<br><font face= 'Gentium' size = '3'>" & résultats & "</b><font color = 'black'>"

            Dim tempo As String = ""
            Try
                ' An exception from Scripturize is ignored, and the section is still saved.
                Scripturize(résultats)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(390, tempo)                '//\temp\ComScript.txt
            EnregistreCeDocument(résultats, tempo)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Replaces a "==&gt; figure N" marker in ligne, in place, with a link to picture "iN.jpg" in
    ''' the pics subfolder of the NBS notes folder. For "Texte ==&gt; figure 12", ligne first
    ''' becomes "Texte &lt;br&gt; 12", the file name is "i12.jpg", and "&lt;br&gt; 12" is then
    ''' swapped for the linked image.
    ''' </summary>
    Private Sub TraitementImageNBS(ByRef ligne As String)
        Try
            ' Lines without the marker leave the method unchanged, which makes repeated calls on
            ' the same line harmless.
            If InStr(ligne, "==> figure") = 0 Then Exit Sub
            ' The search includes a trailing space. If "==> figure" is not followed by one, InStr
            ' gives 0, Mid throws, and the Catch leaves ligne unchanged.
            Dim image_concerne As String = Mid(ligne, InStr(ligne, "==> figure "), ligne.Length)
            image_concerne = Replace(image_concerne, "==> figure ", "")
            ligne = Replace(ligne, "==> figure", "<br>")
            image_concerne = "i" & Trim(image_concerne) & ".jpg"
            Dim origPath As String = ""
            EmplacementDuFichier(391, origPath) '//\resources\NBS Notes\
            origPath = origPath & "\pics\" & image_concerne

            Dim image As String = "<a border = '0' href = '" & origPath & "'><img src='" & origPath & "' alt='' height='200' width='150' /> </a>"
            ' Takes the characters from the second one through the dot: "i12.jpg" gives "12.", and
            ' the dot is then removed to get back the bare number.
            image_concerne = Mid(image_concerne, 2, InStr(image_concerne, ".") - 1)
            image_concerne = Replace(image_concerne, ".", "")
            ' Only the number after the marker is replaced by the linked picture.
            ligne = Replace(ligne, "<br> " & image_concerne, "<br> " & image)
            ligne = ligne
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Adam Clarke, Commentary"

    ''' <summary>
    ''' Finds the entry headed by the "@" key for the verse, collects its lines up to the next "@"
    ''' header, colours the markup and saves the HTML section after Scripturize.
    ''' </summary>
    Private Sub Ajouter_CLARKE(ByVal passage As String)

        Dim origPath As String = ""

        EmplacementDuFichier(392, origPath) '//Comm_ADC_EN

        Dim srContenu As StreamReader = New StreamReader(origPath)

        Dim Ligne As String = ""
        Dim Abrev As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        DecodeAbrev(Abrev, Livre)
        LivresFRtoEN(Abrev, Livre)
        ' The search key is "@" followed by the book code as left by DecodeAbrev and LivresFRtoEN,
        ' then the rest of passage from its fourth character.
        Dim mot_find As String = "@" & Livre & Mid(passage, 4, passage.Length)
        Dim entrée_trouvée As String = ""
        Dim lien_vers_suivante As String = ""
        Dim texte As String
        Dim résultats As String = ""

        Try

            While srContenu.Peek <> -1
                Ligne = srContenu.ReadLine
                Ligne = Trim(Ligne)
                ' Besides the prefix match, the character right after the key must not be a digit.
                ' With a key ending "1:1", a header ending "1:10" is rejected because the next
                ' character is "0".
                If Strings.Left(Ligne, mot_find.Length) = mot_find AndAlso Not (Ligne.Length > mot_find.Length AndAlso Char.IsDigit(Ligne(mot_find.Length))) Then

                    ' Lines are gathered until one contains "@", which starts the next entry. That
                    ' line is consumed but not kept, and blank lines are skipped.
                    While srContenu.Peek <> -1
                        Ligne = srContenu.ReadLine
                        If InStr(Ligne, "@") <> 0 Then Exit While
                        Ligne = Trim(Ligne)
                        If Ligne <> "" Then résultats = résultats & vbCrLf & Ligne
                    End While
                    Exit While
                End If
            End While

        Catch ex As Exception

            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace) '// enregistrement dans ~/logErreurs.txt

        End Try

        srContenu.Close()

        If résultats <> "" Then
            lien_vers_suivante = "x"
            Try
                ' Braces mark text shown in green bold. "]" switches the colour back to black.
                résultats = Replace(résultats, "{", "<font color = 'green'><b>")
                résultats = Replace(résultats, "}", "<font color = 'black'></b>")
                résultats = Replace(résultats, "]", "]<font color = 'black'>")
                If InStr(résultats, "@") <> 0 Then
                    résultats = Mid(résultats, 1, InStr(résultats, "@") - 3)
                End If
                résultats = Replace(résultats, vbCrLf, vbCrLf & "<br>")
                résultats = Replace(résultats, "(", "(<font color = 'blue'>")
                résultats = Replace(résultats, ")", "<font color = 'black'>)")
                résultats = Trim(résultats)
                ' Underscores become spaces only after all the markup has been inserted.
                résultats = Replace(résultats, "_", " ")
            Catch ex As Exception
            End Try
        Else
            lien_vers_suivante = ""
        End If

        Dim pied_de_notes As String = ""
        Try

            EmplacementDuFichier(394, pied_de_notes) '//\Images\haut_adc.gif
            ' The anchor name 'ADC' is the jump target for this section in the saved page.
            Dim adc_debut As String = "<a name = 'ADC'><a href = '#menu'><img alt = 'Adam Clarke, Commentary on the Bible' src='" & pied_de_notes & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Adam Clarke, Commentary on the Bible</font><font face = 'Gentium' size = '3'></b> "

            If lien_vers_suivante = "" Then
                résultats = "<br>Aucune entrée."
            End If

            résultats = adc_debut & "<br><font face= 'Gentium' size = '3'>" & résultats & "</b><font color = 'black'>"

            Dim tempo As String = ""
            Try
                Scripturize(résultats)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(393, tempo) '//\temp\ComScript.txt
            EnregistreCeDocument(résultats, tempo)

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Calvin Commentaires"

    ''' <summary>
    ''' Works exactly like Ajouter_CLARKE, with its own source file, heading image, anchor 'CCO' and
    ''' output path.
    ''' </summary>
    Private Sub Ajouter_CALVIN(ByVal passage As String)

        Dim origPath As String = ""

        EmplacementDuFichier(607, origPath) '//Comm_cal_bilingue

        Dim srContenu As StreamReader = New StreamReader(origPath)

        Dim Ligne As String = ""
        Dim Abrev As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        DecodeAbrev(Abrev, Livre)
        LivresFRtoEN(Abrev, Livre)
        ' Same key format as the Clarke file: "@", the book code left by DecodeAbrev and
        ' LivresFRtoEN, then the verse part of passage.
        Dim mot_find As String = "@" & Livre & Mid(passage, 4, passage.Length)
        Dim entrée_trouvée As String = ""
        Dim lien_vers_suivante As String = ""
        Dim texte As String
        Dim résultats As String = ""

        Try

            While srContenu.Peek <> -1
                Ligne = srContenu.ReadLine
                Ligne = Trim(Ligne)
                ' Same verse-boundary test as in Ajouter_CLARKE: a digit right after the key means
                ' a longer verse number, and the line is skipped.
                If Strings.Left(Ligne, mot_find.Length) = mot_find AndAlso Not (Ligne.Length > mot_find.Length AndAlso Char.IsDigit(Ligne(mot_find.Length))) Then

                    While srContenu.Peek <> -1
                        Ligne = srContenu.ReadLine
                        ' The next line holding "@" ends the entry and is discarded.
                        If InStr(Ligne, "@") <> 0 Then Exit While
                        Ligne = Trim(Ligne)
                        If Ligne <> "" Then résultats = résultats & vbCrLf & Ligne
                    End While
                    Exit While
                End If
            End While

        Catch ex As Exception

            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace) '// enregistrement dans ~/logErreurs.txt

        End Try

        srContenu.Close()

        If résultats <> "" Then
            lien_vers_suivante = "x"
            Try
                résultats = Replace(résultats, "{", "<font color = 'green'><b>")
                résultats = Replace(résultats, "}", "<font color = 'black'></b>")
                résultats = Replace(résultats, "]", "]<font color = 'black'>")
                If InStr(résultats, "@") <> 0 Then
                    résultats = Mid(résultats, 1, InStr(résultats, "@") - 3)
                End If
                résultats = Replace(résultats, vbCrLf, vbCrLf & "<br>")
                résultats = Replace(résultats, "(", "(<font color = 'blue'>")
                résultats = Replace(résultats, ")", "<font color = 'black'>)")
                résultats = Trim(résultats)
                résultats = Replace(résultats, "_", " ")
            Catch ex As Exception
            End Try
        Else
            lien_vers_suivante = ""
        End If

        Dim pied_de_notes As String = ""
        Try

            EmplacementDuFichier(608, pied_de_notes) '//\Images\haut_bc.gif
            ' The anchor 'CCO' is this section's jump target.
            Dim calvin_debut As String = "<a name = 'CCO'><a href = '#menu'><img alt = 'Calvin, Commentaires bibliques' src='" & pied_de_notes & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Calvin, Commentaires bibliques</font><font face = 'Gentium' size = '3'></b> "

            If lien_vers_suivante = "" Then
                résultats = "<br>Aucune entrée."
            End If

            résultats = calvin_debut & "<br><font face= 'Gentium' size = '3'>" & résultats & "</b><font color = 'black'>"

            Dim tempo As String = ""
            Try
                Scripturize(résultats)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(609, tempo) '//\temp\ComScript.txt
            EnregistreCeDocument(résultats, tempo)

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region ":: Ajouter :: TPC"

    ''' <summary>
    ''' Finds the line equal to the verse key, collects the lines up to the next verse heading and
    ''' saves them as an HTML section after Scripturize.
    ''' </summary>
    Private Sub Ajouter_TPC(ByVal passage As String)

        Dim origPath As String = ""

        EmplacementDuFichier(395, origPath) '//TPC

        Dim srContenu As StreamReader = New StreamReader(origPath)

        Dim Ligne As String = ""
        ' The fourth character of passage is replaced by "_": "Gen 1:1" becomes "Gen_1:1". The file
        ' line must equal this key exactly once trimmed.
        Dim mot_find As String = Mid(passage, 1, 3) & "_" & Mid(passage, 5, passage.Length)
        Dim entrée_trouvée As String = ""
        Dim lien_vers_suivante As String = ""
        Dim texte As String
        Dim résultats As String = ""
        Try

            While srContenu.Peek <> -1
                Ligne = srContenu.ReadLine
                Ligne = Trim(Ligne)
                ' Unlike the other sources, the key must match the whole trimmed line, so
                ' "Gen_1:1" does not match "Gen_1:10".
                If Ligne = mot_find Then
                    Do While srContenu.Peek <> -1
                        Ligne = srContenu.ReadLine
                        Ligne = Trim(Ligne)
                        ' Any line that ends with a digit and contains ":" is taken as the next
                        ' verse heading and ends the entry. A text line with that shape ends it as
                        ' well.
                        If IsNumeric(Strings.Right(Ligne, 1)) And InStr(Ligne, ":") <> 0 Then
                            Exit Do
                        End If
                        If Ligne <> "" Then résultats = résultats & vbCrLf & Ligne
                    Loop
                    Exit While
                End If
            End While

        Catch ex As Exception

            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace) '// enregistrement dans ~/logErreurs.txt

        End Try

        srContenu.Close()

        If résultats <> "" Then
            lien_vers_suivante = "x"
            Try
                résultats = Replace(résultats, vbCrLf, vbCrLf & "<br>")
                résultats = Replace(résultats, "(", "(<font color = 'blue'>")
                résultats = Replace(résultats, ")", "<font color = 'black'>)")
                résultats = Trim(résultats)
                ' Underscores become spaces, and the same goes for any left in the collected text.
                résultats = Replace(résultats, "_", " ")
            Catch ex As Exception
            End Try
        Else
            lien_vers_suivante = ""
        End If

        Dim pied_de_notes As String = ""
        Try

            EmplacementDuFichier(397, pied_de_notes) '//\Images\haut_tpc.gif
            ' The anchor 'TPC' is this section's jump target.
            Dim tpc_debut As String = "<a name = 'TPC'><a href = '#menu'><img alt = 'The Pulpit Commentary' src='" & pied_de_notes & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  The Pulpit Commentary</font><font face = 'Gentium' size = '3'></b> "

            If lien_vers_suivante = "" Then
                résultats = "<br>Aucune entrée."
            End If

            résultats = tpc_debut & "<br><font face= 'Gentium' size = '3'>" & résultats & "</b><font color = 'black'>"

            Dim tempo As String = ""
            Try
                Scripturize(résultats)
            Catch ex As Exception
            End Try

            ' The output path is filled by EmplacementDuFichier, and the section is written there
            ' even when it holds only "Aucune entrée.".
            EmplacementDuFichier(396, tempo) '//\temp\ComScript.txt
            EnregistreCeDocument(résultats, tempo)

        Catch ex As Exception
        End Try

    End Sub

#End Region
End Class
