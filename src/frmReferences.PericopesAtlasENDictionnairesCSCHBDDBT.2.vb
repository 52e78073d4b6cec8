' Builds HTML result pages for a searched word from several reference text files: a pericope list,
' an atlas of photo names and several dictionaries whose entries begin with lines holding "@". The
' Ajouter_ methods get their source and output paths from EmplacementDuFichier by number. They
' scan the source line by line with a StreamReader and gather matching entries into one string.
' They then add tags, a heading image and usually an "Aucune entrée." fallback, and pass the
' result to EnregistreCeDocument. The Definition_ methods scan the same kind of files but return
' the first matching entry's body through a ByRef argument instead of saving a page. Several of
' them pass their text through Scripturize inside a Try of its own, so a failure there does not
' stop the rest.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

    ''' <summary>
    ''' Turns each line of the pericope file that contains the word, ignoring case, into a link. The
    ''' link text is the verse text with the word in bold, and the target is the code and the
    ''' reference. The list is saved as the pericopes section page.
    ''' </summary>
    Private Sub Ajouter_PericopesEN(ByVal mot As String)

        Dim emp As String = ""
        Dim code As String = "LSG"

        EmplacementDuFichier(284, emp)
        ' Only "NET" reaches the link targets, because this assignment replaces the earlier value
        ' before it is used.
        code = "NET"

        ' The reader is created outside any Try, so a missing pericope file throws to the caller.
        Dim pericopes As New StreamReader(emp)
        Dim ligne As String = ""
        Dim emp_ligne As String = ""
        Dim x_pericope As String = ""
        Dim x_liens As String = ""
        Dim mot_bis As String = mot.ToUpper
        Dim minuscule As String = mot.ToLower

        EmplacementDuFichier(144, emp_ligne)

        Dim titre_pericope As String = mot.ToLower

        Dim pericopes_liste As String = ""
        Dim pericope_stock As String = ""

        'Collecter les passages contenant le terme
        Try

            While pericopes.Peek <> -1
                ligne = pericopes.ReadLine

                pericope_stock = ligne

                ' Both sides are lowercased, so matching ignores case. The raw line kept in
                ' pericopes_liste only serves later to tell whether anything matched.
                If ligne.ToLower.Contains(titre_pericope) = True Then
                    pericopes_liste = pericopes_liste & "|" & Trim(ligne)

                    'Pour chaque résultat
                    'Extraction du verset uniquement
                    ligne = Mid(ligne, InStr(ligne, ":", vbBinaryCompare) + 1)
                    ' With "Genesis 1:1 In the beginning", the step above leaves "1 In the
                    ' beginning" and this one leaves "In the beginning". When there is no colon or
                    ' space, InStr gives 0 and Mid starts at 1, so the text is kept whole.
                    ligne = Mid(ligne, InStr(ligne, " ", vbBinaryCompare) + 1, ligne.Length)

                    'Création du nom de la péricope
                    pericope_stock = Replace(pericope_stock, ligne, "", , , vbBinaryCompare)
                    ' Removing the verse text from the original line leaves the reference, such as
                    ' "Genesis 1:1", which is used in both the link title and its target.
                    pericope_stock = Trim(pericope_stock)

                    'Se limiter au terme insensible à la casse pour les minuscules et capitales
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>", , , vbBinaryCompare)
                    ' Only three exact forms are bolded: the word as passed, all capitals and all
                    ' lowercase. For "god", a "God" in the verse is found by the search but stays
                    ' plain.
                    ligne = Replace(ligne, mot_bis, "<b>" & mot_bis & "</b>", , , vbBinaryCompare)
                    ligne = Replace(ligne, minuscule, "<b>" & minuscule & "</b>", , , vbBinaryCompare)

                    'Ajouter le lien 
                    x_pericope = "<a title = 'Consulter " & pericope_stock & "' href = '#*" & code & "_" & pericope_stock & "'>" & Trim(ligne) & "</a>"

                    ' Each link starts on its own line, after the ferme.jpg image.
                    x_liens = x_liens & "<br><img src='ferme.jpg' border='0' /> " & x_pericope

                Else
                    'Aller à la ligne suivante
                End If

            End While

        Catch ex As Exception

        End Try


        ' The reader is closed outside the Try, so it is also closed when reading stopped on an
        ' exception; matches gathered before that are still saved.
        pericopes.Close()

        'Charger les images

        Dim emp1 As String = ""

        Try
            EmplacementDuFichier(285, emp1)

            Dim titre As String = "<a name = 'pericopes'><a href = '#menu'><img alt = 'Péricopes' src='" & emp1 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Péricopes</font><font face = 'Gentium' size = '3'></b> "

            ' With no match, the list becomes "Aucune entrée.", so the page still carries its
            ' heading.
            If pericopes_liste = "" Then
                x_liens = "<br>Aucune entrée."
            End If

            x_liens = titre & x_liens

            Dim emp4 As String = ""
            EmplacementDuFichier(159, emp4)

            'Enregistrer page web
            EnregistreCeDocument(x_liens, emp4)

        Catch ex As Exception

        End Try

    End Sub




    ''' <summary>
    ''' Makes one table cell for each atlas photo whose name line contains the word, ignoring case.
    ''' Each cell comes from an HTML snippet template with its placeholders filled. When the name
    ''' list file does not exist, the method returns without writing a page.
    ''' </summary>
    Private Sub Ajouter_AtlasEN(ByVal mot As String)

        Dim fichier As String = ""

        EmplacementDuFichier(134, fichier)

        If File.Exists(fichier) = True Then
        Else
            Exit Sub
        End If

        'Collecter les passages contenant le terme
        Dim photos As New StreamReader(fichier)

        Dim lignes As String = ""
        Dim terme As String = mot.ToLower

        Dim reponses As String = ""
        Dim chemin_image As String = ""
        Dim photo_courante As String = ""
        Dim x_photos As String = ""
        Dim titre_photo As String = ""
        Dim emp As String = ""
        Dim emp_html As String = ""
        Dim html As String = ""

        EmplacementDuFichier(192, emp)
        EmplacementDuFichier(193, emp_html)

        ' The page header template is read once here, while the per-photo snippet is read again
        ' for each match.
        Dim fichier_html_stream As New StreamReader(emp)
        html = fichier_html_stream.ReadToEnd
        fichier_html_stream.Close()

        Try
            While photos.Peek <> -1

                lignes = photos.ReadLine

                If lignes.ToLower.Contains(terme) = True Then

                    Dim nouveau_stream_photos As New StreamReader(emp_html)
                    Dim photos_fichier As String = nouveau_stream_photos.ReadToEnd
                    nouveau_stream_photos.Close()

                    photo_courante = lignes

                    x_photos = x_photos & "," & photo_courante

                    ' Fetching the folder again restarts chemin_image, so the name and ".jpg" from
                    ' an earlier match are not carried into this one.
                    EmplacementDuFichier(128, chemin_image)
                    ' A name line "Jerusalem" becomes the folder, a backslash and "Jerusalem.jpg".
                    ' The line is used as is, so any spaces around it become part of the file
                    ' name.
                    chemin_image = chemin_image & "\" & lignes & ".jpg"

                    ' Every occurrence of "lien_image" and "titre_image" in the snippet is
                    ' replaced, and case matters.
                    titre_photo = Replace(Replace(photos_fichier, "lien_image", chemin_image, , , vbBinaryCompare), "titre_image", lignes, , , vbBinaryCompare)

                    titre_photo = "<td width=''>" & titre_photo & "</td>"

                    reponses = reponses & " " & titre_photo


                End If
            End While

        Catch ex As Exception

        End Try


        photos.Close()

        ' All cells share a single table row, so the matches sit side by side.
        reponses = "<table width='' border='0'><tr>" & reponses & " </tr></table>"

        'Charger les images
        Dim emp3 As String = ""

        Try
            EmplacementDuFichier(190, emp3)

            Dim titre As String = "<a name = 'atlas'><a href = '#menu'><img alt = 'Atlas' src='" & emp3 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Atlas géographique</font><font face = 'Gentium' size = '3'></b> "
            ' x_photos only serves as a match flag. When it is empty, the empty table built above
            ' is replaced by the fallback text.
            If x_photos = "" Then
                reponses = "<br>Aucune entrée."
            End If
            reponses = html & titre & reponses

            Dim emp4 As String = ""
            EmplacementDuFichier(191, emp4)

            'Enregistrer page web
            EnregistreCeDocument(reponses, emp4)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Collects each Cyclopedia entry whose heading contains "@" followed by the word with only its
    ''' first letter capitalized. The entries are formatted and saved as the CSC section page.
    ''' </summary>
    Public Sub Ajouter_CSC(ByVal mot As String)

        Dim fichier As String = ""

        EmplacementDuFichier(281, fichier)

        ' There is one file per initial letter. "moses" opens the path from entry 281 followed by
        ' "M.bpf". A missing letter file makes the reader below throw outside any Try, so the
        ' caller gets the exception.
        fichier = fichier & Mid(mot, 1, 1).ToUpper & ".bpf"

        'Collecter les passages contenant le terme
        Dim csc As New StreamReader(fichier)

        Dim ligne As String = ""
        ' Mid with a length past the end returns the rest of the word, so "mOSES" gives "@Moses".
        ' The test below is case-sensitive and looks for a substring, so a heading such as
        ' "@Moses, Law of" also matches.
        Dim terme As String = "@" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower

        Dim reponses_en As String = ""

        Dim sous As String = ""
        Dim titre_sub As String = ""
        Dim sub_display As String = ""

        Try
            Dim ligne_en_attente As Boolean = False

            ' The loop goes on while a heading already read by the inner loop waits to be tested,
            ' even after the reader is exhausted.
            While ligne_en_attente OrElse csc.Peek <> -1
                If Not ligne_en_attente Then ligne = csc.ReadLine
                ligne_en_attente = False
                If InStr(ligne, terme, vbBinaryCompare) <> 0 Then
                    ' The heading loses its first character and is uppercased: "@Moses" gives
                    ' "MOSES".
                    titre_sub = Mid(ligne, 2, ligne.Length).ToUpper

                    ' The "@" line that ends the body is kept, so the outer loop tests that line
                    ' against terme.
                    Do
                        ligne = csc.ReadLine
                        ' A body ends at the first line containing "@" anywhere, not only at its
                        ' start, or at the end of the file.
                        If ligne Is Nothing OrElse InStr(ligne, "@", vbBinaryCompare) <> 0 Then Exit Do
                        ' Each body line is stored after a CRLF and a <br>, and that CRLF gains a
                        ' second <br> below.
                        sub_display = sub_display & vbCrLf & "<br>" & ligne
                    Loop
                    ligne_en_attente = ligne IsNot Nothing
                    sous = sous & vbCrLf & "<b>" & titre_sub & "</b>" & "<br>" & sub_display

                    sub_display = ""
                End If
            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        csc.Close()

        If sous <> "" Then

            ' reponses_en is only a flag: "x" means at least one entry was found.
            reponses_en = "x"

            ' Each CRLF gains a <br>, so a heading is preceded by one break and each body line by
            ' two.
            sous = Replace(sous, vbCrLf, vbCrLf & "<br>")
            ' Text in parentheses is shown in blue: "(" opens a blue font and ")" switches back to
            ' black before the bracket.
            sous = Replace(sous, "(", "(<font color = 'blue'>")
            sous = Replace(sous, ")", "<font color = 'black'>)")
            sous = Trim(sous)

            ' Underscores become spaces everywhere, headings included.
            sous = Replace(sous, "_", (" "))

        Else
            reponses_en = ""
        End If

        Dim emp1 As String = ""

        Try
            EmplacementDuFichier(279, emp1)

            Dim titre As String = "<a name = 'CSC'><a href = '#menu'><img alt = 'McClintock & Strong, Cyclopedia' src='" & emp1 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  McClintock & Strong, Cyclopedia</font><font face = 'Gentium' size = '3'></b> "

            If reponses_en = "" Then
                sous = "<br>Aucune entrée."
            End If
            sous = titre & "<br><font face= 'Gentium' size = '3'>" & sous

            Dim emp4 As String = ""

            'SCRIPTURIZE
            Try
                Scripturize(sous)
            Catch ex As Exception

            End Try


            EmplacementDuFichier(280, emp4)

            'Enregistrer page web
            EnregistreCeDocument(sous, emp4)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns through def_csc the formatted body of the first entry, in the letter file
    ''' Ajouter_CSC reads, whose trimmed heading equals "@" and the word, ignoring case. def_csc
    ''' keeps its value when no entry matches.
    ''' </summary>
    Public Sub Definition_CSC(ByVal mot As String, ByRef def_csc As String)

        Dim fichier As String = ""

        EmplacementDuFichier(281, fichier)

        fichier = fichier & Mid(mot, 1, 1).ToUpper & ".bpf"

        'Collecter les passages contenant le terme
        Dim csc As New StreamReader(fichier)

        Dim ligne As String = ""
        Dim terme As String = "@" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower

        Dim sous As String = ""

        Try

            While csc.Peek <> -1
                ligne = csc.ReadLine
                ligne = Trim(ligne)
                ' This compares whole lines, unlike Ajouter_CSC, so "@Moses, Law of" does not
                ' match "moses".
                If ligne.ToLower = "@" & mot.ToLower Then
                    Do

                        ligne = csc.ReadLine

                        ' Exit While also leaves the outer loop, so only the first matching entry
                        ' is returned. Blank body lines are skipped below.
                        If ligne Is Nothing OrElse InStr(ligne, "@", vbBinaryCompare) <> 0 Then Exit While
                        If ligne <> "" Then
                            sous = sous & vbCrLf & ligne
                        End If
                    Loop
                End If

            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        csc.Close()

        If sous <> "" Then

            sous = Replace(sous, vbCrLf, vbCrLf & "<br>")
            sous = Replace(sous, "(", "(<font color = 'blue'>")
            sous = Replace(sous, ")", "<font color = 'black'>)")
            sous = Trim(sous)

            sous = Replace(sous, "_", (" "))

            def_csc = sous

            'SCRIPTURIZE
            Try
                Scripturize(def_csc)
            Catch ex As Exception

            End Try


        End If

    End Sub

    ''' <summary>
    ''' Works like Ajouter_CSC, but reads the single Hastings file and matches headings in any case.
    ''' Body lines carry no &lt;br&gt; of their own, so each gets a single break from the CRLF
    ''' replacement below.
    ''' </summary>
    Public Sub Ajouter_HBD(ByVal mot As String)

        Dim fichier As String = ""

        EmplacementDuFichier(288, fichier)

        Dim hbd As New StreamReader(fichier)

        Dim ligne As String = ""
        Dim terme As String = "@" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower

        Dim reponses_en As String = ""

        Dim sous As String = ""
        Dim titre_sub As String = ""
        Dim sub_display As String = ""

        Try
            Dim ligne_en_attente As Boolean = False
            While ligne_en_attente OrElse hbd.Peek <> -1
                If Not ligne_en_attente Then ligne = hbd.ReadLine
                ligne_en_attente = False
                ' The second test alone already ignores case, so "@moses" in the file matches a
                ' search for "Moses".
                If InStr(ligne, terme, vbBinaryCompare) <> 0 Or InStr(ligne.ToLower, terme.ToLower, vbBinaryCompare) <> 0 Then
                    titre_sub = Mid(ligne, 2, ligne.Length).ToUpper

                    Do
                        ligne = hbd.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@", vbBinaryCompare) <> 0 Then Exit Do
                        sub_display = sub_display & vbCrLf & ligne
                    Loop
                    ligne_en_attente = ligne IsNot Nothing
                    sous = sous & vbCrLf & "<b>" & titre_sub & "</b>" & "<br>" & sub_display

                    sub_display = ""
                End If
            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        hbd.Close()

        If sous <> "" Then

            reponses_en = "x"

            sous = Replace(sous, vbCrLf, vbCrLf & "<br>")
            sous = Replace(sous, "(", "(<font color = 'blue'>")
            sous = Replace(sous, ")", "<font color = 'black'>)")
            sous = Trim(sous)

            sous = Replace(sous, "_", (" "))

        Else
            reponses_en = ""
        End If

        Dim emp1 As String = ""

        Try
            EmplacementDuFichier(287, emp1)

            ' Links get no underline and are black, turning red on hover. The style is put in
            ' front of the page when it is saved.
            Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

            Dim titre As String = "<a name = 'HBD'><a href = '#menu'><img alt = 'Hastings, Dictionary of the Bible' src='" & emp1 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hastings, Dictionary of the Bible</font><font face = 'Gentium' size = '3'></b> "

            If reponses_en = "" Then
                sous = "<br>Aucune entrée."
            End If

            sous = titre & "<br><font face= 'Gentium' size = '3'>" & sous

            Dim emp4 As String = ""

            'SCRIPTURIZE
            Try
                Scripturize(sous)
            Catch ex As Exception

            End Try


            EmplacementDuFichier(286, emp4)

            'Enregistrer page web
            EnregistreCeDocument(style & sous, emp4)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Collects Petit Dictionnaire Biblique entries whose heading line contains the word, ignoring
    ''' case. A line counts as a heading only when the line before it is exactly "@". Each heading
    ''' is shown in blue with its body, and the result is saved as the PDB page.
    ''' </summary>
    Public Sub Ajouter_PDB2(ByVal mot As String)

        Dim fichier As String = ""

        EmplacementDuFichier(177, fichier)

        Dim pdb As New StreamReader(fichier)

        Dim ligne As String = ""
        Dim ligne0 As String = ""
        Dim terme As String = mot

        Dim reponses_en As String = ""

        Dim sous As String = ""
        Dim titre_sub As String = ""
        Dim sub_display As String = ""

        Try

            While pdb.Peek <> -1
                ligne = pdb.ReadLine
                If InStr(ligne, terme, vbBinaryCompare) <> 0 Or _
                InStr(ligne.ToLower, terme.ToLower, vbBinaryCompare) <> 0 Then
                    ' ligne0 holds the previous line, so a body line that happens to contain the
                    ' word is passed over because the line before it is not "@".
                    If ligne0 = "@" Then
                        titre_sub = "<br><font color = 'blue'>" & ligne & "<font color = 'black'>"
                        Do
                            ligne = pdb.ReadLine

                            ' The line that ends the body is consumed here but still becomes
                            ' ligne0 below. When it is a lone "@", the next line read can
                            ' therefore be the next heading.
                            If ligne Is Nothing OrElse InStr(ligne, "@", vbBinaryCompare) <> 0 Then Exit Do
                            If ligne <> "" Then
                                sub_display = sub_display & vbCrLf & ligne
                            End If
                        Loop
                        sous = sous & vbCrLf & "<b>" & titre_sub & "</b>" & "<br>" & sub_display

                        sub_display = ""
                    End If
                End If
                ligne0 = ligne
            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        pdb.Close()

        If sous <> "" Then

            reponses_en = "x"

            sous = Replace(sous, vbCrLf, vbCrLf & "<br>")
            sous = Replace(sous, "(", "(<font color = 'blue'>")
            sous = Replace(sous, ")", "<font color = 'black'>)")
            sous = Trim(sous)

            sous = Replace(sous, "_", (" "))

        Else
            reponses_en = ""
        End If

        'SCRIPTURIZE
        Try
            ' Unlike the other pages, Scripturize runs before the heading is added, and it runs
            ' even when nothing was found.
            Scripturize(sous)
        Catch ex As Exception

        End Try


        Dim emp1 As String = ""

        Try
            EmplacementDuFichier(148, emp1)

            Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"

            Dim titre As String = "<a name = 'PDB'><a href = '#menu'><img alt = 'Petit Dictionnaire Biblique' src='" & emp1 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Petit Dictionnaire Biblique</font><font face = 'Gentium' size = '3'></b> "

            If reponses_en = "" Then
                sous = "<br>Aucune entrée."
            End If
            sous = titre & sous

            Dim emp4 As String = ""
            EmplacementDuFichier(162, emp4)

            'Enregistrer page web
            EnregistreCeDocument(style & sous, emp4)

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Shows the Dictionary of Bible Themes article stored as an HTML file named after the word:
    ''' the path from entry 905 followed by "love.htm" for "love". A missing file is reported in a
    ''' message box, and no page is saved.
    ''' </summary>
    Public Sub Ajouter_DBT(ByVal mot As String)

        Dim fichier As String = ""

        EmplacementDuFichier(905, fichier)
        Dim ligne As String = ""
        Dim sous As String = ""
        fichier = fichier & mot & ".htm"

        Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium'>"

        Try
            If Not IO.File.Exists(fichier) Then

                MessageBox.Show("Thème " & mot & " inexistant : " & vbCrLf & fichier)

                Exit Sub
            End If

            Dim dbt As New StreamReader(fichier)

            ' Reading stops after the first line containing "</html>", and that line is kept.
            While dbt.Peek <> -1
                ligne = dbt.ReadLine
                sous = sous & vbCrLf & ligne
                If InStr(ligne, "</html>", vbBinaryCompare) <> 0 Then
                    Exit While
                End If
            End While

            dbt.Close()
        Catch ex As Exception
        End Try

        If sous <> "" Then
            ' Text before the first "<a name" is dropped, then text before the first "<p class" in
            ' what remains. A cut is skipped when its marker is absent.
            If InStr(sous, "<a name", vbBinaryCompare) <> 0 Then
                sous = Mid(sous, InStr(sous, "<a name", vbBinaryCompare), sous.Length)
            End If
            If InStr(sous, "<p class", vbBinaryCompare) <> 0 Then
                sous = Mid(sous, InStr(sous, "<p class", vbBinaryCompare), sous.Length)
            End If
            ' The article's own "<a href" tags become "<c cref", so they no longer act as links.
            ' Case matters, so "<A HREF" is left unchanged.
            sous = Replace(sous, "<a href", "<c cref", 1, -1, vbBinaryCompare)

        End If

        'SCRIPTURIZE
        Try
            Scripturize(sous)
        Catch ex As Exception

        End Try


        Dim emp1 As String = ""
        EmplacementDuFichier(903, emp1)

        sous = "<a name = 'DBT'><a href = '#menu'><img alt = 'Dictionary of Bible Themes' src='" & emp1 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Dictionary of Bible Themes</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & sous

        ' fichier is reused to hold the output path from entry 904.
        EmplacementDuFichier(904, fichier)

        'Enregistrer page web
        EnregistreCeDocument(style & sous, fichier)

    End Sub

    ''' <summary>
    ''' Returns through def_hbd the body of the first entry whose heading line equals "@" and the word.
    ''' </summary>
    Public Sub Definition_HBD(ByVal mot As String, ByRef def_hbd As String)

        Dim fichier As String = ""

        EmplacementDuFichier(288, fichier)

        Dim hbd As New StreamReader(fichier)

        Dim ligne As String = ""
        Dim terme As String = "@" & mot

        Dim sous As String = ""

        Try
            While hbd.Peek <> -1
                ligne = hbd.ReadLine
                ligne = Trim(ligne)
                ' The trimmed line is compared with "@" and the word, in any case, so a heading
                ' written as "@Word" equals it.
                If ligne.ToLower = terme.ToLower Then
                    Do
                        ligne = hbd.ReadLine
                        ' Body lines are trimmed and blank ones dropped. Exit While ends the whole
                        ' search at the end of the first matching entry.
                        If ligne Is Nothing Then Exit While
                        ligne = Trim(ligne)
                        If InStr(ligne, "@", vbBinaryCompare) <> 0 Then Exit While
                        If ligne <> "" Then
                            sous = sous & vbCrLf & ligne
                        End If
                    Loop

                End If
            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        hbd.Close()

        ' Unlike Definition_CSC, there is no underscore replacement or Scripturize here. def_hbd
        ' keeps its value when nothing was gathered.
        If sous <> "" Then

            sous = Replace(sous, vbCrLf, vbCrLf & "<br>")
            sous = Replace(sous, "(", "(<font color = 'blue'>")
            sous = Replace(sous, ")", "<font color = 'black'>)")
            sous = Trim(sous)

            def_hbd = sous
        End If

    End Sub

    ''' <summary>
    ''' Fills def_fbd from the first entry whose line contains the headword marker.
    ''' </summary>
    Public Sub Definition_FDB(ByVal mot As String, ByRef def_fbd As String)

        Dim fichier As String = ""

        EmplacementDuFichier(294, fichier)

        Dim fdb As New StreamReader(fichier)
        Dim ligne As String = ""
        ' The test below ignores case and looks for a substring, so the marker may sit among other
        ' text. For "moses", the line must contain "[[@headword:moses]]" in any case.
        Dim terme As String = "[[@Headword:" & mot & "]]"
        Dim sous As String = ""

        Try
            While fdb.Peek <> -1
                ligne = fdb.ReadLine
                ligne = Trim(ligne)
                If ligne.ToLower.Contains(terme.ToLower) Then
                    Do
                        ligne = fdb.ReadLine
                        If ligne Is Nothing Then Exit While
                        ligne = Trim(ligne)
                        ' The next entry's marker contains "@", so it ends the body, as does any
                        ' body line that holds "@".
                        If InStr(ligne, "@", vbBinaryCompare) <> 0 Then Exit While
                        If ligne <> "" Then
                            sous = sous & vbCrLf & ligne
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        fdb.Close()

        ' def_fbd keeps its value when no body line was gathered, which includes a matching entry
        ' whose body is empty.
        If sous <> "" Then
            sous = Replace(sous, vbCrLf, vbCrLf & "<br>")
            sous = Replace(sous, "(", "(<font color = 'blue'>")
            sous = Replace(sous, ")", "<font color = 'black'>)")
            sous = Trim(sous)
            def_fbd = sous
        End If

    End Sub

End Class
