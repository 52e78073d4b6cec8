' Builds, for one search word, the French theme and dictionary sections of the references view.
' Each Ajouter_ method scans a source text file line by line for lines that contain the word,
' ignoring case. For each hit it bolds the word, gets the entry's body from its Definition_ helper
' or ThemesFR_ParTheme, and appends a linked HTML block (Westphal only when that body is
' non-empty). When the scan produced results, the method adds a clickable 50x80 icon to the flow
' panel whose Name carries the hit text, and the paired SurvolSouris handler shows that Name in
' txtInfo on hover. Each method then prepends a titled anchor header, or 'Aucune entrée.' when
' there is nothing to show, and saves the section with EnregistreCeDocument to a path from
' EmplacementDuFichier.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each hit line's first word becomes the theme key, the rest of the line becomes the visible
    ''' link text, and ThemesFR_ParTheme fills in the theme body for that key; the section is saved
    ''' to the path given by EmplacementDuFichier(161).
    ''' </summary>
    Private Sub Ajouter_ThemesFR(ByVal mot As String)

        Dim nomFichierHTML As String = ""
        EmplacementDuFichier(160, nomFichierHTML)

        ' The reader is opened outside the Try, so a missing or unreadable source raises to the
        ' caller before anything is added to the panel.
        Dim fichier As New System.IO.StreamReader(nomFichierHTML)
        Dim ligne As String = ""
        Dim pictureBox1 As Windows.Forms.PictureBox = Nothing
        Dim nomIcone As String = ""
        EmplacementDuFichier(145, nomIcone)

        Dim recherche As String = mot.ToLower
        Dim mot1 As String = ""
        Dim liste As String = ""
        Dim thèmes As String = ""
        Dim thème As String = ""
        Dim html As String = ""
        Dim nomEntreeTemp As String = ""


        Dim fichier3 As String = ""
        Dim fichier4 As String = ""


        EmplacementDuFichier(173, fichier3)
        EmplacementDuFichier(174, fichier4)


        Dim TableOTAnglais As New StreamReader(fichier3)
        TableOTAnglais.ReadToEnd()
        TableOTAnglais.Close()
        Dim TableNTAnglais As New StreamReader(fichier4)
        TableNTAnglais.ReadToEnd()
        TableNTAnglais.Close()

        Try
            ' Peek returns -1 at end of stream, so the loop reads every remaining line; an
            ' exception inside ends the scan early but keeps the blocks already built, and the
            ' reader is still closed after the Try.
            While fichier.Peek <> -1
                ligne = fichier.ReadLine
                mot1 = ligne.ToLower
                ' Matching ignores case because both sides are lowercased, but the bolding below
                ' only finds the word as typed or with a capital first letter: for mot 'dieu', a
                ' line holding 'DIEU' matches yet gets no bold. An empty mot matches every line.
                If mot1.Contains(recherche) Then
                    ' Drops the leading key word: for 'abc def ghi', InStr gives 4 and Mid from 5
                    ' yields 'def ghi'; with no space InStr is 0, Mid starts at 1 and the whole
                    ' line stays.
                    ligne = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
                    ' liste gathers the trimmed display text with a ', ' separator, so two hits
                    ' 'a' and 'b' give ', a, b'; it later becomes the icon's Name.
                    liste = liste & ", " & ligne
                    ' The theme key is the first word of the lowercased line, so "Abc def" gives
                    ' "abc". A matching line with no space uses the whole lowercased line as its
                    ' key.
                    thèmes = Mid(mot1, 1, If(InStr(mot1, " ") > 0, InStr(mot1, " ") - 1, mot1.Length))
                    ' Bolding runs after the key word was stripped, so only the remaining display
                    ' text is marked.
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>")
                    ligne = Replace(ligne, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    ' thème is emptied after each block below, so every call starts with an empty
                    ' output variable.
                    ThemesFR_ParTheme(thèmes, thème)
                    thème = "<p align = 'justify'>" & "<table width='' border='0'>" & _
"  <tr>" & _
"    <td width='10'>&nbsp;</td>" & _
"    <td width=''>" & thème & "</td>" & _
"  </tr>" & _
"</table></p>"
                    ' The href puts the theme key after '#*ThemesFR_', and the tooltip names the
                    ' same key.
                    nomEntreeTemp = "<a title = 'Consulter le thème " & thèmes & "' href = '#*ThemesFR_" & thèmes & "'>" & Trim(ligne) & "</a>"
                    html = html & "<br><p><img src='ferme.jpg' border='0' /> " & nomEntreeTemp & "<br>" & thème
                    thème = ""
                End If
            End While
        Catch ex As Exception
        End Try
        fichier.Close()

        ' Mid from 2 removes only the first comma, so ', a, b' becomes ' a, b' with a leading
        ' space; this comma list is what the hover handler shows.
        If liste <> "" Then
            liste = Mid(liste, 2, liste.Length)
            ' One icon stands for all hits of this call; its Name carries the hit list so the
            ' handlers can read it back from the sender.
            pictureBox1 = New Windows.Forms.PictureBox()
            pictureBox1.Width = 50
            pictureBox1.Height = 80
            ' Bitmap.FromFile runs outside any Try, so a missing icon file raises to the caller
            ' after the source has already been scanned.
            pictureBox1.Image = System.Drawing.Bitmap.FromFile(nomIcone)
            pictureBox1.Visible = True
            pictureBox1.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
            pictureBox1.Name = liste
            pictureBox1.Cursor = Cursors.Hand
            flow.Controls.Add(pictureBox1)
            ' Handlers are attached only when there were hits, so a call without hits adds neither
            ' icon nor handlers.
            AddHandler pictureBox1.Click, AddressOf ThemesFR_Bible_Click
            AddHandler pictureBox1.MouseHover, AddressOf ThemesFR_Bible_SurvolSouris
        End If

        Dim nomFichierHTML2 As String = ""
        Try
            ' Number 145 is also the icon's path above, so the section header shows the same image
            ' as the panel icon.
            EmplacementDuFichier(145, nomFichierHTML2)

            ' The 'themes' anchor lets other links jump to this section, and the header image
            ' links back to '#menu'.
            Dim titreHTML As String = "<a name = 'themes'><a href = '#menu'><img alt = 'Thèmes bibliques' src='" & nomFichierHTML2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Thèmes bibliques</font><font face = 'Gentium' size = '3'></b> "
            ' liste and html fill together, so an empty liste means no blocks and the body becomes
            ' the 'Aucune entrée.' message.
            If liste = "" Then html = "<br>Aucune entrée."
            html = titreHTML & html

            Dim nouveauDoc As String = ""
            EmplacementDuFichier(161, nouveauDoc)
            ' Errors while building or saving the section are caught here and the method returns
            ' without further notice.
            EnregistreCeDocument(html, nouveauDoc)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Name is read late-bound from the sender, the icon made by Ajouter_ThemesFR, so hovering
    ''' shows the comma-joined hit list after a 'Thème FR' prefix.
    ''' </summary>
    Private Sub ThemesFR_Bible_SurvolSouris(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nom As String = (sender.name).ToString
        Me.txtInfo.Text = "Thème FR : " & nom
    End Sub

    ''' <summary>
    ''' Same scan as Ajouter_ThemesFR, but the whole matching line is the entry key: it stays
    ''' unmodified for the link and for Definition_PDB, while ligne becomes the bolded display text,
    ''' with the all-uppercase form bolded too.
    ''' </summary>
    Public Sub Ajouter_PDB(ByVal mot As String)

        Dim nomFichierHTML As String = ""
        EmplacementDuFichier(147, nomFichierHTML)

        Dim fichier As New System.IO.StreamReader(nomFichierHTML)
        Dim ligne As String = ""
        Dim pictureBox1 As Windows.Forms.PictureBox = Nothing
        Dim nomIcone As String = ""
        EmplacementDuFichier(148, nomIcone)

        Dim recherche As String = mot.ToLower
        Dim liste As String = ""
        Dim ref As String = ""
        Dim html As String = ""
        Dim htmlTemp As String = ""
        Dim entree As String = ""

        Try
            While fichier.Peek <> -1
                ligne = fichier.ReadLine
                If ligne.ToLower.Contains(recherche) Then
                    ' '|' separates hits here and is turned into line breaks later: hits 'A' and
                    ' 'B' give '|A|B'.
                    liste = liste & "|" & ligne
                    ' entree keeps the raw line before bolding, because the href and the
                    ' Definition_PDB lookup need the original text, not the marked-up one.
                    entree = ligne
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>")
                    ligne = Replace(ligne, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    ligne = Replace(ligne, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    ' Apostrophes in the key become &#39; so they cannot close the single-quoted
                    ' href: a line "l'arche" yields '#*PDB_l&#39;arche'.
                    ref = "<a title = 'Consulter cette entrée ' href = '#*PDB_" & Replace(entree, "'", "&#39;") & "'>" & Trim(ligne) & "</a>"
                    Definition_PDB(entree, htmlTemp)
                    ' A borderless two-cell table whose 10-pixel first cell indents the definition
                    ' under its link.
                    htmlTemp = "<p align = 'justify'>" & "<table width='' border='0'>" & _
"  <tr>" & _
"    <td width='10'>&nbsp;</td>" & _
"    <td width=''>" & htmlTemp & "</td>" & _
"  </tr>" & _
"</table></p>"
                    html = html & "<br><img src='ferme.jpg' border='0' /> " & ref & "<br>" & htmlTemp
                    ' Emptied so the next Definition_PDB call starts from an empty string.
                    htmlTemp = ""
                End If
            End While
        Catch ex As Exception
        End Try
        fichier.Close()

        If liste <> "" Then
            ' Continuing the example, Mid from 2 turns '|A|B' into 'A|B', and Replace then puts a
            ' line break between 'A' and 'B' for the hover text.
            liste = Mid(liste, 2, liste.Length)
            liste = Replace(liste, "|", vbNewLine)
            pictureBox1 = New Windows.Forms.PictureBox()
            pictureBox1.Width = 50
            pictureBox1.Height = 80
            pictureBox1.Image = System.Drawing.Bitmap.FromFile(nomIcone)
            pictureBox1.Visible = True
            pictureBox1.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
            pictureBox1.Name = liste
            pictureBox1.Cursor = Cursors.Hand
            flow.Controls.Add(pictureBox1)
            AddHandler pictureBox1.Click, AddressOf PDB_Bible_Click
            AddHandler pictureBox1.MouseHover, AddressOf PDB_Bible_SurvolSouris
        End If

        Dim nomFichierHTML2 As String
        nomFichierHTML2 = ""
        Try
            ' Number 148 is the icon's path as well, so header and panel icon share one image.
            EmplacementDuFichier(148, nomFichierHTML2)

            Dim titreHTML As String = "<a name = 'PDB'><a href = '#menu'><img alt = 'Petit Dictionnaire Biblique' src='" & nomFichierHTML2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Petit Dictionnaire Biblique</font><font face = 'Gentium' size = '3'></b> "
            If liste = "" Then html = "<br>Aucune entrée."
            html = titreHTML & html

            Dim nouveauDoc As String = ""
            EmplacementDuFichier(162, nouveauDoc)
            ' This style removes link underlines and turns hovered links red; it is put in front
            ' of the header only when saving.
            Dim entête As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            EnregistreCeDocument(entête & html, nouveauDoc)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows the newline-separated hit list carried in the icon's Name, prefixed with the
    ''' dictionary title.
    ''' </summary>
    Private Sub PDB_Bible_SurvolSouris(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nom As String = (sender.name).ToString
        Me.txtInfo.Text = "Petit Dictionnaire Biblique : " & nom
    End Sub
    ''' <summary>
    ''' Unlike the other dictionaries, a hit yields a block only when Definition_Westphal fills
    ''' htmlTemp; hits without a body still enter liste, so the icon's Name can list lines that have
    ''' no block in the saved section.
    ''' </summary>
    Private Sub Ajouter_DEB(ByVal mot As String)

        Dim nomFichierHTML As String = ""
        EmplacementDuFichier(150, nomFichierHTML)

        Dim fichier As New System.IO.StreamReader(nomFichierHTML)
        Dim ligne As String = ""
        Dim pictureBox1 As Windows.Forms.PictureBox = Nothing
        Dim nomIcone As String = ""
        EmplacementDuFichier(149, nomIcone)

        Dim recherche As String = mot.ToLower
        Dim liste As String = ""
        Dim ref As String = ""
        Dim html As String = ""
        Dim htmlTemp As String = ""
        Dim premiereEntree As String = ""

        Try
            While fichier.Peek <> -1
                ligne = fichier.ReadLine
                If ligne.ToLower.Contains(recherche) Then
                    liste = liste & "|" & ligne
                    ' The raw line is kept for the lookup and the href before ligne is marked up
                    ' with bold tags.
                    premiereEntree = ligne
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>")
                    ligne = Replace(ligne, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    ligne = Replace(ligne, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    Definition_Westphal(premiereEntree, htmlTemp)
                    ' The link is built only inside this test, so an entry without a body leaves
                    ' no link at all.
                    If htmlTemp <> "" Then
                        ref = "<a title = 'Consulter cette entrée ' href = '#*DEB_" & Replace(premiereEntree, "'", "&#39;") & "'>" & Trim(ligne) & "</a>"
                        htmlTemp = "<p align = 'justify'>" & "<table width='' border='0'>" & _
  "  <tr>" & _
  "    <td width='10'>&nbsp;</td>" & _
  "    <td width=''>" & htmlTemp & "</td>" & _
  "  </tr>" & _
  "</table></p>"
                        html = html & "<br><img src='ferme.jpg' border='0' /> " & ref & "<br>" & htmlTemp
                    End If
                    ' Reset after every hit, whether or not a body was found, so the next lookup
                    ' starts empty.
                    htmlTemp = ""
                End If
            End While
        Catch ex As Exception
        End Try
        fichier.Close()

        ' The icon depends on html rather than liste, so it appears only when at least one
        ' definition was found.
        If html <> "" Then
            liste = Mid(liste, 2, liste.Length)
            liste = Replace(liste, "|", vbNewLine)
            pictureBox1 = New Windows.Forms.PictureBox()
            pictureBox1.Width = 50
            pictureBox1.Height = 80
            pictureBox1.Image = System.Drawing.Bitmap.FromFile(nomIcone)
            pictureBox1.Visible = True
            pictureBox1.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
            pictureBox1.Name = liste
            pictureBox1.Cursor = Cursors.Hand
            flow.Controls.Add(pictureBox1)
            AddHandler pictureBox1.Click, AddressOf DEB_Bible_Click
            AddHandler pictureBox1.MouseHover, AddressOf DEB_Bible_SurvolSouris
        End If

        Dim nomFichierHTML2 As String
        nomFichierHTML2 = ""
        Try
            EmplacementDuFichier(149, nomFichierHTML2)

            Dim titreHTML As String = "<a name = 'Westphal'><a href = '#menu'><img alt = 'Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)' src='" & nomFichierHTML2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Westphal, Dictionnaire Encyclopédique de la Bible</font><font face = 'Gentium' size = '3'></b> "
            ' Also keyed on html: if every hit lacked a definition, the section still reads
            ' 'Aucune entrée.'.
            If html = "" Then html = "<br>Aucune entrée."
            html = titreHTML & html

            Dim nouveauDoc As String = ""
            EmplacementDuFichier(163, nouveauDoc)
            EnregistreCeDocument(html, nouveauDoc)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub DEB_Bible_SurvolSouris(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nom As String = (sender.name).ToString
        Me.txtInfo.Text = "Westphal : " & nom
    End Sub
    ''' <summary>
    ''' Same flow as Ajouter_PDB with Definition_Calmet bodies and output path 164, except that the
    ''' search term goes through EnleveAccentsFrancais before the scan.
    ''' </summary>
    Private Sub Ajouter_Calmet(ByVal mot As String)

        Dim nomFichierHTML As String = ""
        EmplacementDuFichier(152, nomFichierHTML)

        Dim fichier As New System.IO.StreamReader(nomFichierHTML)
        Dim ligne As String = ""
        Dim pictureBox1 As Windows.Forms.PictureBox = Nothing
        Dim nomIcone As String = ""
        EmplacementDuFichier(151, nomIcone)

        Dim recherche As String = mot.ToLower
        Dim liste As String = ""
        Dim ref As String = ""
        Dim html As String = ""
        Dim htmlTemp As String = ""
        Dim entree As String = ""

        ' Only recherche, used for matching, goes through EnleveAccentsFrancais; mot stays as
        ' typed, so the bold replacements below still look for the original spelling.
        EnleveAccentsFrancais(recherche)

        Try
            While fichier.Peek <> -1
                ligne = fichier.ReadLine
                If ligne.ToLower.Contains(recherche) Then
                    liste = liste & "|" & ligne
                    entree = ligne
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>")
                    ligne = Replace(ligne, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    ligne = Replace(ligne, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    ' Apostrophes are escaped in the href key, as in the other dictionaries, so it
                    ' survives inside single quotes.
                    ref = "<a title = 'Consulter cette entrée ' href = '#*Calmet_" & Replace(entree, "'", "&#39;") & "'>" & Trim(ligne) & "</a>"
                    Definition_Calmet(entree, htmlTemp)
                    htmlTemp = "<p align = 'justify'>" & "<table width='' border='0'>" & _
  "  <tr>" & _
  "    <td width='10'>&nbsp;</td>" & _
  "    <td width=''>" & htmlTemp & "</td>" & _
  "  </tr>" & _
  "</table></p>"
                    html = html & "<br><img src='ferme.jpg' border='0' /> " & ref & "<br>" & htmlTemp
                    htmlTemp = ""
                End If
            End While
        Catch ex As Exception
        End Try
        fichier.Close()

        ' Same trim and '|' to line-break conversion as in Ajouter_PDB before the list goes into
        ' the icon's Name.
        If liste <> "" Then
            liste = Mid(liste, 2, liste.Length)
            liste = Replace(liste, "|", vbNewLine)
            pictureBox1 = New Windows.Forms.PictureBox()
            pictureBox1.Width = 50
            pictureBox1.Height = 80
            pictureBox1.Image = System.Drawing.Bitmap.FromFile(nomIcone)
            pictureBox1.Visible = True
            pictureBox1.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
            pictureBox1.Name = liste
            pictureBox1.Cursor = Cursors.Hand
            flow.Controls.Add(pictureBox1)
            AddHandler pictureBox1.Click, AddressOf Calmet_Click
            AddHandler pictureBox1.MouseHover, AddressOf Calmet_SurvolSouris
        End If

        Dim nomFichierHTML2 As String = ""
        Try
            EmplacementDuFichier(151, nomFichierHTML2)

            Dim titreHTML As String = "<a name = 'Calmet'><a href = '#menu'><img alt = 'Calmet, Encyclopédie théologique' src='" & nomFichierHTML2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Calmet, Encyclopédie théologique</font><font face = 'Gentium' size = '3'></b> "
            If liste = "" Then html = "<br>Aucune entrée."
            html = titreHTML & html

            Dim nouveauDoc As String = ""
            ' Besides the link style, this header opens a Gentium font before the section header.
            Dim entête As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
            EmplacementDuFichier(164, nouveauDoc)
            EnregistreCeDocument(entête & html, nouveauDoc)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows the Calmet hit list carried in the hovered icon's Name.
    ''' </summary>
    Private Sub Calmet_SurvolSouris(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nom As String = (sender.name).ToString
        Me.txtInfo.Text = "Calmet : " & nom
    End Sub
    ''' <summary>
    ''' Same flow as Ajouter_PDB with Definition_Bost and output path 165; its style and font header
    ''' is built up front and is used only when saving.
    ''' </summary>
    Public Sub Ajouter_Bost(ByVal mot As String)

        Dim nomFichierHTML As String = ""
        EmplacementDuFichier(154, nomFichierHTML)

        Dim fichier As New System.IO.StreamReader(nomFichierHTML)
        Dim ligne As String = ""
        Dim pictureBox1 As Windows.Forms.PictureBox = Nothing
        Dim nomIcone As String = ""
        EmplacementDuFichier(153, nomIcone)

        Dim recherche As String = mot.ToLower
        Dim entête As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
        Dim liste As String = ""
        Dim ref As String = ""
        Dim html As String = ""
        Dim htmlTemp As String = ""
        Dim entréeTemp As String = ""

        Try
            While fichier.Peek <> -1
                ligne = fichier.ReadLine
                If ligne.ToLower.Contains(recherche) Then
                    liste = liste & "|" & ligne
                    ' entréeTemp holds the unmarked line that serves as both href key and lookup
                    ' key.
                    entréeTemp = ligne
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>")
                    ligne = Replace(ligne, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    ligne = Replace(ligne, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    ref = "<a title = 'Consulter cette entrée ' href = '#*Bost_" & Replace(entréeTemp, "'", "&#39;") & "'>" & Trim(ligne) & "</a>"
                    Definition_Bost(entréeTemp, htmlTemp)
                    htmlTemp = "<p align = 'justify'>" & "<table width='' border='0'>" & _
"  <tr>" & _
"    <td width='10'>&nbsp;</td>" & _
"    <td width=''>" & htmlTemp & "</td>" & _
"  </tr>" & _
"</table></p>"
                    html = html & "<br><img src='ferme.jpg' border='0' /> " & ref & "<br>" & htmlTemp
                    htmlTemp = ""
                End If
            End While
        Catch ex As Exception
        End Try
        fichier.Close()

        ' The icon and the hover list appear only when at least one line matched.
        If liste <> "" Then
            liste = Mid(liste, 2, liste.Length)
            liste = Replace(liste, "|", vbNewLine)
            pictureBox1 = New Windows.Forms.PictureBox()
            pictureBox1.Width = 50
            pictureBox1.Height = 80
            pictureBox1.Image = System.Drawing.Bitmap.FromFile(nomIcone)
            pictureBox1.Visible = True
            pictureBox1.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
            pictureBox1.Name = liste
            pictureBox1.Cursor = Cursors.Hand
            flow.Controls.Add(pictureBox1)
            AddHandler pictureBox1.Click, AddressOf Bost_Click
            AddHandler pictureBox1.MouseHover, AddressOf Bost_SurvolSouris
        End If

        Dim nomFichierHTML2 As String = ""
        Try
            EmplacementDuFichier(153, nomFichierHTML2)

            Dim titreHTML As String = "<a name = 'Bost'><a href = '#menu'><img alt = 'Bost, Dictionnaire de la Bible' src='" & nomFichierHTML2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bost, Dictionnaire de la Bible</font><font face = 'Gentium' size = '3'></b> "

            If liste = "" Then html = "<br>Aucune entrée."
            html = titreHTML & html

            Dim nouveauDoc As String = ""
            EmplacementDuFichier(165, nouveauDoc)
            ' Saved order is style and font header, then a justified paragraph opening, then title
            ' and blocks.
            EnregistreCeDocument(entête & "<p align = 'justify'>" & html, nouveauDoc)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows the Bost hit list from the hovered icon's Name.
    ''' </summary>
    Private Sub Bost_SurvolSouris(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nom As String = (sender.name).ToString
        Me.txtInfo.Text = "Bost : " & nom
    End Sub
    ''' <summary>
    ''' Same flow as Ajouter_PDB with Definition_DBC and output path 166, except that bodies are not
    ''' wrapped in the indenting table and no style header is added when saving.
    ''' </summary>
    Private Sub Ajouter_DBC(ByVal mot As String)

        Dim nomFichierHTML As String = ""
        EmplacementDuFichier(156, nomFichierHTML)

        Dim fichier As New System.IO.StreamReader(nomFichierHTML)
        Dim ligne As String = ""
        Dim pictureBox1 As Windows.Forms.PictureBox = Nothing
        Dim nomIcone As String = ""
        EmplacementDuFichier(155, nomIcone)

        Dim recherche As String = mot.ToLower
        Dim liste As String = ""
        Dim entree As String = ""
        Dim ref As String = ""
        Dim html As String = ""
        Dim htmlTemp As String = ""

        Try
            While fichier.Peek <> -1
                ligne = fichier.ReadLine
                If ligne.ToLower.Contains(recherche) Then
                    liste = liste & "|" & ligne
                    entree = ligne
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>")
                    ligne = Replace(ligne, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    ligne = Replace(ligne, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    ref = "<a title = 'Consulter cette entrée ' href = '#*DBC_" & Replace(entree, "'", "&#39;") & "'>" & Trim(ligne) & "</a>"
                    Definition_DBC(entree, htmlTemp)
                    ' No table wrap here: htmlTemp goes into the section exactly as Definition_DBC
                    ' returned it.
                    html = html & "<br><img src='ferme.jpg' border='0' /> " & ref & "<br>" & htmlTemp
                    htmlTemp = ""
                End If
            End While
        Catch ex As Exception
        End Try
        fichier.Close()

        ' As in the other dictionaries, the '|'-joined hits become a newline list for the icon's
        ' Name.
        If liste <> "" Then
            liste = Mid(liste, 2, liste.Length)
            liste = Replace(liste, "|", vbNewLine)
            pictureBox1 = New Windows.Forms.PictureBox()
            pictureBox1.Width = 50
            pictureBox1.Height = 80
            pictureBox1.Image = System.Drawing.Bitmap.FromFile(nomIcone)
            pictureBox1.Visible = True
            pictureBox1.SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
            pictureBox1.Name = liste
            pictureBox1.Cursor = Cursors.Hand
            flow.Controls.Add(pictureBox1)
            AddHandler pictureBox1.Click, AddressOf DBC_Click
            AddHandler pictureBox1.MouseHover, AddressOf DBC_SurvolSouris
        End If

        Dim nomFichierHTML2 As String = ""
        Try
            EmplacementDuFichier(155, nomFichierHTML2)

            Dim titreHTML As String = "<a name = 'DBC'><a href = '#menu'><img alt = 'Dictionnaire Biblique Catholique' src='" & nomFichierHTML2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Dictionnaire Biblique Catholique</font><font face = 'Gentium' size = '3'></b> "
            If liste = "" Then html = "<br>Aucune entrée."
            html = titreHTML & html

            Dim nouveauDoc As String = ""
            EmplacementDuFichier(166, nouveauDoc)
            ' Only the title and blocks are written, with no style block, so links keep the page's
            ' default look.
            EnregistreCeDocument(html, nouveauDoc)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows the newline-joined DBC hit list from the hovered icon's Name.
    ''' </summary>
    Private Sub DBC_SurvolSouris(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim nom As String = (sender.name).ToString
        Me.txtInfo.Text = "Dictionnaire Biblique Catholique : " & nom
    End Sub

End Class
