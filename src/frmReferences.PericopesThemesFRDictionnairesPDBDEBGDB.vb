' Each Ajouter_* method scans one line-based text database for lines that contain a search word,
' comparing in lower case, and builds an HTML fragment of linked entries with the word in bold. It
' writes that fragment with EnregistreCeDocument to a page location that EmplacementDuFichier
' resolves from a key. When a source has matches, it also adds a clickable PictureBox to the flow
' panel. The box's Name holds the matched text so the hover handlers can show it in txtInfo, and
' the click handlers open the saved page in an MDI child frmWeb through Afficher_PageReferences. A
' page is written even when nothing matched, and then it reads "Aucune entrée.". Definitions come
' from ThemesFR_ParTheme, Definition_PDB, Definition_Westphal and frmDicoGR.Definition_GDB, keyed
' by the matched line or by its first word.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "Ajouter"
    ''' <summary>
    ''' Parcourir une éventuelle péricope dans la base de données (péricopes)
    ''' </summary>
    Private Sub Ajouter_Pericopes(ByVal mot As String)

        Dim empFichier As String = ""
        Dim bib As String = "LSG"


        ' EmplacementDuFichier turns a key such as cheminBase_Pericopes into a path and writes it
        ' into its second argument. Every source here resolves its database, its icon and its
        ' output page this way.
        EmplacementDuFichier(cheminBase_Pericopes, empFichier)

        ' The reader is opened outside any Try, so a missing or unreadable database file throws
        ' out of this method before any page is saved. Errors raised while reading are swallowed
        ' below, and the matches gathered up to that point are kept.
        Dim sr As StreamReader = New StreamReader(empFichier)
        Dim txt As String = ""

        'création d'un objet dynamique Picturebox 
        Dim objetDynamique As PictureBox = Nothing

        Dim emp As String = ""
        EmplacementDuFichier(IcoPericopes, emp)

        Dim MotComplet As String = mot
        ' Matching uses this lower-cased copy against each lower-cased line, while MotComplet
        ' keeps the typed casing for the bolding replacements.
        Dim MotMinimum As String = MotComplet.ToLower
        Dim bibleini As String = ""

        'Récupère les informations de la base de données
        Dim Actuel As String = ""
        Dim homonymies As String = ""
        Dim hom As String = ""

        Try
            Do While sr.Peek <> -1
                txt = sr.ReadLine
                Actuel = txt
                ' Only this source checks for an empty word. In the other Ajouter_* methods
                ' String.Contains("") is true, so an empty word matches every line of their
                ' databases.
                If MotMinimum <> "" AndAlso txt.ToLower.Contains(MotMinimum) Then
                    ' bibleini collects the trimmed matching lines, each preceded by "|". After
                    ' the loop the leading "|" is cut and the others become line breaks, so the
                    ' hover text shows one match per line.
                    bibleini = bibleini & "|" & Trim(txt)

                    ' These two steps keep the title: the first cuts after the first ':' and the
                    ' second cuts after the next space. For example, 'Mt 5:1 Les béatitudes' gives
                    ' '1 Les béatitudes' and then 'Les béatitudes'. With no ':', InStr returns 0,
                    ' Mid starts at position 1, and the first step keeps the whole line.
                    txt = Mid(txt, InStr(txt, ":") + 1)
                    txt = Mid(txt, InStr(txt, " ") + 1, txt.Length)

                    ' Removing the title from the original line leaves the reference part, 'Mt
                    ' 5:1' in the example, which becomes both the tooltip and the link target.
                    Actuel = Replace(Actuel, txt, "")
                    Actuel = Trim(Actuel)

                    ' The word is bolded as typed, then with its first letter upper-cased, then
                    ' with it lower-cased, so typing 'paix' also bolds 'Paix' at the start of a
                    ' title.
                    txt = Replace(txt, MotComplet, "<b>" & MotComplet & "</b>")
                    txt = Replace(txt, Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length), "<b>" & Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length) & "</b>")
                    txt = Replace(txt, Mid(MotComplet, 1, 1).ToLower & Mid(MotComplet, 2, MotComplet.Length), "<b>" & Mid(MotComplet, 1, 1).ToLower & Mid(MotComplet, 2, MotComplet.Length) & "</b>")

                    ' The link target is '#*' + source tag + '_' + reference. With bib = "LSG" the
                    ' example gives '#*LSG_Mt 5:1'.
                    hom = "<a title = 'Consulter " & Actuel & "' href = '#*" & bib & "_" & Actuel & "'>" & Trim(txt) & "</a>"

                    ' Each entry starts with a line break and the ferme.jpg bullet, so the body
                    ' that follows the header begins with '<br>'.
                    homonymies = homonymies & "<br><img src='ferme.jpg' border='0' /> " & hom
                End If
            Loop
        Catch ex As Exception

        End Try

        ' Closing comes after the Try, so the file is released even when a read error ended the
        ' loop early.
        sr.Close()

        ' The icon is added only when at least one line matched. The page is still saved below in
        ' either case.
        If bibleini <> "" Then

            bibleini = Mid(bibleini, 2, bibleini.Length)
            bibleini = Replace(bibleini, "|", vbNewLine)

            objetDynamique = New PictureBox
            With objetDynamique
                .Width = 50
                .Height = 80
                ' Separators in the resolved icon path are mapped to the platform's own, so a path
                ' stored with '\' also loads where '/' is the separator.
                .Image = Drawing.Image.FromFile(emp.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End With

            objetDynamique.Visible = True
            objetDynamique.SizeMode = PictureBoxSizeMode.StretchImage
            ' The Name carries the newline-separated matches, and Visuel_Bible_SurvolSouris reads
            ' it back through sender to fill txtInfo.
            objetDynamique.Name = bibleini
            objetDynamique.Cursor = Cursors.Hand
            flow.Controls.Add(objetDynamique)

            ' Each call to this method adds a new box with its own handlers, so two searches leave
            ' two icons in flow.
            AddHandler objetDynamique.Click, AddressOf Visuel_Bible_Click
            AddHandler objetDynamique.MouseHover, AddressOf Visuel_Bible_SurvolSouris

        End If

        Dim ref As String = ""

        Try
            EmplacementDuFichier(IcoPericopes, ref)

            ' The section header holds the 'pericopes' anchor, an icon linking back to '#menu',
            ' and an opening Gentium font tag that the entries after it sit inside.
            Dim descr As String = "<a name = 'pericopes'><a href = '#menu'><img alt = 'Péricopes' src='" & ref & _
                                 "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " & "Péricopes" & _
                                 "</font><font face = 'Gentium' size = '3'></b> "

            ' With no match the body is replaced by 'Aucune entrée.', so the saved page still has
            ' its header.
            If bibleini = "" Then
                homonymies = "<br>Aucune entrée."
            End If

            homonymies = descr & homonymies

            Dim empOnglet As String = ""
            EmplacementDuFichier(FichierPericopes, empOnglet)
            ' The page is saved under the location resolved from FichierPericopes, the same key
            ' that Visuel_Bible_Click later passes to Afficher_PageReferences.
            EnregistreCeDocument(homonymies, empOnglet)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub Visuel_Bible_SurvolSouris(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' sender is late-bound, so .name resolves at run time to the PictureBox Name set in
            ' Ajouter_Pericopes. The Try absorbs a sender that has no such member.
            Dim mot As String = sender.name.ToString
            txtInfo.Text = "Bible : " & mot
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Visuel_Bible_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Ouvrir la page des péricopes trouvées
        Afficher_PageReferences(FichierPericopes, "Péricopes")
    End Sub
    ''' <summary>
    ''' Ouvre dans une nouvelle fenêtre frmWeb la page qu'un Ajouter_* a enregistrée sous la clé
    ''' onglet, quand on clique sur l'icône de cette source dans flow.
    ''' </summary>
    Private Sub Afficher_PageReferences(ByVal onglet As String, ByVal titre As String)
        Try
            Dim emplacement As String = ""
            ' The key is resolved again here instead of being handed in as a path, so the window
            ' shows whatever was last saved under that key.
            EmplacementDuFichier(onglet, emplacement)
            Dim frmPage As New frmWeb
            frmPage.ctlWeb.Navigate(emplacement)
            ' Each call creates another MDI child of frmMain and then tiles all the children
            ' vertically, so repeated clicks add windows side by side.
            frmPage.MdiParent = frmMain
            Dim imageicon As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
            frmPage.Icon = imageicon
            frmPage.Text = "Références Françaises : " & titre
            frmPage.Show()
            frmMain.LayoutMdi(MdiLayout.TileVertical)
        Catch ex As Exception
            ' Unlike the Ajouter_* methods, which discard their exceptions, this method logs
            ' failures through BP_Log with the message and the stack trace.
            BP_Log("frmReferences.Afficher_PageReferences : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    Private Sub lblFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFermer.Click
        ' Hiding does not dispose the form, so its flow icons and their handlers remain for when
        ' it is shown again.
        Me.Visible = False
    End Sub


    ''' <summary>
    ''' Parcourir un éventuel thème biblique dans la base de données (thèmes FR)
    ''' </summary>
    Private Sub Ajouter_ThemesFR(ByVal mot As String)

        'Parcourt le thème français
        Dim empFichier As String = ""
        EmplacementDuFichier(baseThemesFR, empFichier)

        Dim txt As String = ""

        'création d'un objet dynamique Picturebox 
        Dim objetDynamique As PictureBox = Nothing

        Dim emp As String = ""
        EmplacementDuFichier(Icone_baseThemesBibliques, emp)

        Dim MotComplet As String = mot
        Dim MotMinimum As String = MotComplet.ToLower
        Dim bibleini As String = ""

        'Récupère les informations de la base de données
        Dim Actuel As String = ""
        Dim lien As String = ""
        Dim homonymies As String = ""
        Dim hom As String = ""
        Dim definitionTheme As String = ""

        'Charge le lexique
        Dim lexique As String = ""
        Dim ordrePreference As String = ""

        Dim empFichier1 As String = "", empFichier2 As String = ""

        EmplacementDuFichier(empFichierPreference_Lexique, empFichier1)
        EmplacementDuFichier(cheminLexique, empFichier2)

        Dim sr1 As StreamReader = New StreamReader(empFichier1)
        ordrePreference = sr1.ReadToEnd
        sr1.Close()

        Dim sr2 As StreamReader = New StreamReader(empFichier2)
        lexique = sr2.ReadToEnd
        sr2.Close()

        ' As in Ajouter_Pericopes, the database reader is opened outside the Try, and so are the
        ' two files read just above.
        Dim sr As StreamReader = New StreamReader(empFichier)

        Try
            Do While sr.Peek <> -1
                txt = sr.ReadLine

                lien = txt.ToLower

                If lien.Contains(MotMinimum) Then
                    ' The first word of the line is dropped to keep the displayed title. A line
                    ' without a space keeps all of its text, because InStr returns 0 and Mid then
                    ' starts at position 1.
                    txt = Mid(txt, InStr(txt, " ") + 1, txt.Length)
                    ' Titles are joined with ', ', for example ', Amour, Charité'. Later only the
                    ' first character is cut, so the icon Name keeps a leading space: ' Amour,
                    ' Charité'.
                    bibleini = bibleini & ", " & txt
                    ' The key is the first word of the lower-cased line, so theme keys and link
                    ' targets are always lower case. A matching line with no space uses the whole
                    ' lower-cased line as its key.
                    Actuel = Mid(lien, 1, InStr(lien & " ", " ") - 1)
                    ' Only the typed form and the first-letter-capitalised form are bolded here.
                    ' The dictionary sources below also bold the all-capitals form.
                    txt = Replace(txt, MotComplet, "<b>" & MotComplet & "</b>")
                    txt = Replace(txt, Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length), "<b>" & Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length) & "</b>")

                    'Récupère la définition du thème
                    ThemesFR_ParTheme(Actuel, definitionTheme)
                    ' ThemesFR_ParTheme fills definitionTheme for the key Actuel. The result is
                    ' wrapped in a table whose empty first cell, 10 wide, indents the definition
                    ' under its link.
                    definitionTheme = "<p align = 'justify'><table width='' border='0'>" & _
                        "  <tr>" & _
                        "    <td width='10'>&nbsp;</td>" & _
                        "    <td width=''>" & definitionTheme & "</td>" & _
                        "  </tr></table></p>"

                    'Construit la chaine qui servira à l'onglet d'affichage du thème
                    hom = "<a title = 'Consulter le thème " & Actuel & "' href = '#*ThemesFR_" & Actuel & "'>" & Trim(txt) & "</a>"

                    'alimente l'onglet
                    homonymies = homonymies & "<br><p><img src='ferme.jpg' border='0' /> " & hom & "<br>" & definitionTheme

                    ' Cleared so that the next match's lookup starts from an empty definition.
                    definitionTheme = ""
                End If
            Loop
        Catch ex As Exception

        End Try

        sr.Close()

        ' Unlike the other sources, this list stays on one line, separated by commas, and becomes
        ' the hover text as it is.
        If bibleini <> "" Then

            bibleini = Mid(bibleini, 2, bibleini.Length)

            objetDynamique = New PictureBox
            With objetDynamique
                .Width = 50
                .Height = 80
                .Image = Drawing.Image.FromFile(emp.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End With

            objetDynamique.Visible = True
            objetDynamique.SizeMode = PictureBoxSizeMode.StretchImage
            objetDynamique.Name = bibleini
            objetDynamique.Cursor = Cursors.Hand
            flow.Controls.Add(objetDynamique)

            ' Clicking opens the page saved under Onglet_ThemesBibliques, and hovering shows the
            ' list of titles.
            AddHandler objetDynamique.Click, AddressOf ThemesFR_Bible_Click
            AddHandler objetDynamique.MouseHover, AddressOf ThemesFR_Bible_SurvolSouris

        End If

        Dim ref As String = ""

        Try
            EmplacementDuFichier(Icone_baseThemesBibliques, ref)

            Dim descr As String = "<a name = 'themes'><a href = '#menu'><img alt = 'Thèmes bibliques' src='" & ref & _
                                 "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " & "Thèmes bibliques" & _
                                 "</font><font face = 'Gentium' size = '3'></b> "

            If bibleini = "" Then
                homonymies = "<br>Aucune entrée."
            End If

            homonymies = descr & homonymies

            ' These literal replacements strip exact runs of nested font tags from the assembled
            ' page. Any other spacing or ordering of the same tags is left untouched.
            homonymies = Replace(homonymies, "<p><font color = 'blue'><font color = 'blue'><font color = 'black'><font color = 'black'>", "")
            homonymies = Replace(homonymies, "<p><font color = 'blue'><font color = 'blue'><font color = 'black'><font color = 'black'></td>" & _
                      "  </tr></table></p>", "")

            Dim empOnglet As String = ""
            EmplacementDuFichier(Onglet_ThemesBibliques, empOnglet)
            ' The page is saved under Onglet_ThemesBibliques, which is the key
            ' ThemesFR_Bible_Click opens.
            EnregistreCeDocument(homonymies, empOnglet)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub ThemesFR_Bible_SurvolSouris(ByVal sender As Object, ByVal e As System.EventArgs)
        ' There is no Try here, so a sender without a late-bound name member raises an exception
        ' out of the handler.
        Dim mot As String = sender.name.ToString
        txtInfo.Text = "Thème FR :  " & mot
    End Sub
    Private Sub ThemesFR_Bible_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Ouvrir la page des thèmes bibliques trouvés
        Afficher_PageReferences(Onglet_ThemesBibliques, "Thèmes bibliques")
    End Sub

    ''' <summary>
    ''' Parcourir un éventuel thème biblique dans la base de données (PDB)
    ''' </summary>
    Public Sub Ajouter_PDB(ByVal mot As String)

        Dim empFichier As String = ""
        ' Here the whole matching line, not its first word, is the entry key for the definition
        ' lookup and for the link.
        EmplacementDuFichier(Bible_PDB, empFichier)

        Dim sr As StreamReader = New StreamReader(empFichier)
        Dim txt As String = ""

        'création d'un objet dynamique Picturebox 
        Dim objetDynamique As PictureBox = Nothing

        Dim emp As String = ""
        EmplacementDuFichier(BibleIco_PDB, emp)

        Dim MotComplet As String = mot
        Dim MotMinimum As String = MotComplet.ToLower
        Dim bibleini As String = ""

        'Récupère les informations de la base de données
        Dim Actuel As String = ""
        Dim homonymies As String = ""
        Dim hom As String = ""
        Dim strDefinition As String = ""


        Try
            Do While sr.Peek <> -1
                txt = sr.ReadLine
                ' There is no empty-word check, so an empty mot matches every line of this
                ' database.
                If txt.ToLower.Contains(MotMinimum) Then

                    bibleini = bibleini & "|" & txt

                    Actuel = txt
                    txt = Replace(txt, MotComplet, "<b>" & MotComplet & "</b>")
                    txt = Replace(txt, Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length), "<b>" & Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length) & "</b>")
                    ' A third pass also bolds the word in capitals.
                    txt = Replace(txt, MotComplet.ToUpper, "<b>" & MotComplet.ToUpper & "</b>")

                    ' Apostrophes in the key become &#39; because the href value is delimited by
                    ' single quotes. A raw apostrophe would end the attribute early; for example,
                    ' l'Agneau would leave the target as '#*PDB_l'.
                    hom = "<a title = 'Consulter cette entrée ' href = '#*PDB_" & Replace(Actuel, "'", "&#39;") & "'>" & Trim(txt) & "</a>"

                    ' Definition_PDB fills strDefinition for the whole line. Entries whose
                    ' definition is empty still appear here, followed by an empty indented table.
                    Definition_PDB(Actuel, strDefinition)
                    strDefinition = "<p align = 'justify'><table width='' border='0'>" & _
                        "  <tr>" & _
                        "    <td width='10'>&nbsp;</td>" & _
                        "    <td width=''>" & strDefinition & "</td>" & _
                        "  </tr></table></p>"

                    homonymies = homonymies & "<br><img src='ferme.jpg' border='0' /> " & hom & "<br>" & strDefinition
                    ' Cleared so that the next lookup starts empty.
                    strDefinition = ""
                End If
            Loop
        Catch ex As Exception

        End Try

        sr.Close()

        If bibleini <> "" Then

            ' Only the first "|" is removed, and the rest become line breaks, giving one untrimmed
            ' line per match in the hover text.
            bibleini = Mid(bibleini, 2, bibleini.Length)
            bibleini = Replace(bibleini, "|", vbNewLine)

            objetDynamique = New PictureBox
            With objetDynamique
                .Width = 50
                .Height = 80
                .Image = Drawing.Image.FromFile(emp.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End With

            objetDynamique.Visible = True
            objetDynamique.SizeMode = PictureBoxSizeMode.StretchImage
            objetDynamique.Name = bibleini
            objetDynamique.Cursor = Cursors.Hand
            flow.Controls.Add(objetDynamique)

            AddHandler objetDynamique.Click, AddressOf PDB_Bible_Click
            AddHandler objetDynamique.MouseHover, AddressOf PDB_Bible_SurvolSouris

        End If

        Dim ref As String = ""

        Try
            EmplacementDuFichier(BibleIco_PDB, ref)
            ' This link style applies to this page only: links are black and undecorated, and turn
            ' red on hover. It is placed before the header when the page is saved.
            Dim styleHyperlien As String = "<style>A:link {text-decoration:none; color:black } " & _
                "A:visited {text-decoration:none; color:black } " & _
                "A:hover {text-decoration:none; color:red}" & _
                "</style>"

            Dim descr As String = "<a name = 'PDB'><a href = '#menu'><img alt = 'Petit Dictionnaire Biblique' src='" & ref & _
                                 "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " & "Petit Dictionnaire Biblique" & _
                                 "</font><font face = 'Gentium' size = '3'></b> "

            If bibleini = "" Then
                homonymies = "<br>Aucune entrée."
            End If

            homonymies = descr & homonymies

            Dim empOnglet As String = ""
            EmplacementDuFichier(Onglet_PDB, empOnglet)
            ' The style block goes in front of the header and the entries, so it opens the saved
            ' document.
            EnregistreCeDocument(styleHyperlien & homonymies, empOnglet)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub PDB_Bible_SurvolSouris(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mot As String = sender.name.ToString
        txtInfo.Text = "Petit Dictionnaire Biblique : " & mot
    End Sub
    Private Sub PDB_Bible_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Ouvrir la page du Petit Dictionnaire Biblique
        Afficher_PageReferences(Onglet_PDB, "Petit Dictionnaire Biblique")
    End Sub

    ''' <summary>
    ''' Parcourir un éventuel thème biblique dans la base de données (Bible.DEB)
    ''' </summary>
    Private Sub Ajouter_DEB(ByVal mot As String)

        Dim empFichier As String = ""
        ' The database comes from the key Bible_DBE, and the icon below comes from BibleIco_DEB.
        EmplacementDuFichier(Bible_DBE, empFichier)

        Dim sr As StreamReader = New StreamReader(empFichier)
        Dim txt As String = ""

        'création d'un objet dynamique Picturebox 
        Dim objetDynamique As PictureBox = Nothing

        Dim emp As String = ""
        EmplacementDuFichier(BibleIco_DEB, emp)

        Dim MotComplet As String = mot
        Dim MotMinimum As String = MotComplet.ToLower
        Dim bibleini As String = ""

        'Récupère les informations de la base de données
        Dim Actuel As String = ""
        Dim homonymies As String = ""
        Dim hom As String = ""
        Dim strDefinition As String = ""


        Try
            Do While sr.Peek <> -1
                txt = sr.ReadLine
                If txt.ToLower.Contains(MotMinimum) Then

                    bibleini = bibleini & "|" & txt

                    Actuel = txt
                    txt = Replace(txt, MotComplet, "<b>" & MotComplet & "</b>")
                    txt = Replace(txt, Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length), "<b>" & Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length) & "</b>")
                    txt = Replace(txt, MotComplet.ToUpper, "<b>" & MotComplet.ToUpper & "</b>")

                    ' Definition_Westphal fills strDefinition from the whole matching line, which
                    ' is used as the key.
                    Definition_Westphal(Actuel, strDefinition)

                    ' An entry whose definition comes back empty is left off the page but stays in
                    ' bibleini, so the hover text can still list it.
                    If strDefinition <> "" Then
                        hom = "<a title = 'Consulter cette entrée ' href = '#*DEB_" & Replace(Actuel, "'", "&#39;") & "'>" & Trim(txt) & "</a>"
                        strDefinition = "<p align = 'justify'><table width='' border='0'>" & _
                            "  <tr>" & _
                            "    <td width='10'>&nbsp;</td>" & _
                            "    <td width=''>" & strDefinition & "</td>" & _
                            "  </tr></table></p>"
                        homonymies = homonymies & "<br><img src='ferme.jpg' border='0' /> " & hom & "<br>" & strDefinition
                    End If
                    strDefinition = ""
                End If
            Loop
        Catch ex As Exception

        End Try

        sr.Close()

        ' The test is on homonymies rather than bibleini, so the icon appears only when at least
        ' one match had a definition.
        If homonymies <> "" Then

            bibleini = Mid(bibleini, 2, bibleini.Length)
            bibleini = Replace(bibleini, "|", vbNewLine)

            objetDynamique = New PictureBox
            With objetDynamique
                .Width = 50
                .Height = 80
                .Image = Drawing.Image.FromFile(emp.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End With

            objetDynamique.Visible = True
            objetDynamique.SizeMode = PictureBoxSizeMode.StretchImage
            objetDynamique.Name = bibleini
            objetDynamique.Cursor = Cursors.Hand
            flow.Controls.Add(objetDynamique)

            ' Tag holds this source's page key. Ajouter_GDB wires the same DEB_Bible_Click handler
            ' to its own icon but gives it a different Tag.
            objetDynamique.Tag = Onglet_DEB
            AddHandler objetDynamique.Click, AddressOf DEB_Bible_Click
            AddHandler objetDynamique.MouseHover, AddressOf DEB_Bible_SurvolSouris

        End If

        Dim ref As String = ""

        Try
            EmplacementDuFichier(BibleIco_DEB, ref)

            Dim descr As String = "<a name = 'Westphal'><a href = '#menu'><img alt = 'Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)' src='" & ref & _
                                 "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " & "Westphal, Dictionnaire Encyclopédique de la Bible" & _
                                 "</font><font face = 'Gentium' size = '3'></b> "

            ' 'Aucune entrée.' covers two cases: nothing matched, or every match came back without
            ' a definition.
            If homonymies = "" Then
                homonymies = "<br>Aucune entrée."
            End If

            homonymies = descr & homonymies

            Dim empOnglet As String = ""
            EmplacementDuFichier(Onglet_DEB, empOnglet)
            ' The page is saved under Onglet_DEB, the same key placed in the icon's Tag.
            EnregistreCeDocument(homonymies, empOnglet)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Parcourir un éventuel thème biblique dans la base de données (GDB)
    ''' </summary>
    Private Sub Ajouter_GDB(ByVal mot As String)

        Dim empFichier As String = ""
        ' The database and the icon come from the PetitDic_ExcelsisGrDicBib keys, while the page
        ' is saved under OngletExcelsisGrandDictionnaireBible.
        EmplacementDuFichier(PetitDic_ExcelsisGrDicBib, empFichier)

        Dim sr As StreamReader = New StreamReader(empFichier)
        Dim txt As String = ""

        'création d'un objet dynamique Picturebox 
        Dim objetDynamique As PictureBox = Nothing

        Dim emp As String = ""
        EmplacementDuFichier(IconePetitDic_ExcelsisGrDicBib, emp)

        Dim MotComplet As String = mot
        Dim MotMinimum As String = MotComplet.ToLower
        Dim bibleini As String = ""

        'Récupère les informations de la base de données
        Dim Actuel As String = ""
        Dim homonymies As String = ""
        Dim hom As String = ""
        Dim strDefinition As String = ""


        Try
            Do While sr.Peek <> -1
                txt = sr.ReadLine
                If txt.ToLower.Contains(MotMinimum) Then

                    bibleini = bibleini & "|" & txt

                    Actuel = txt
                    txt = Replace(txt, MotComplet, "<b>" & MotComplet & "</b>")
                    txt = Replace(txt, Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length), "<b>" & Mid(MotComplet, 1, 1).ToUpper & Mid(MotComplet, 2, MotComplet.Length) & "</b>")
                    txt = Replace(txt, MotComplet.ToUpper, "<b>" & MotComplet.ToUpper & "</b>")

                    ' The definition for the whole matching line comes from
                    ' frmDicoGR.Definition_GDB. Matches that return an empty string are left off
                    ' the page.
                    frmDicoGR.Definition_GDB(Actuel, strDefinition)

                    If strDefinition <> "" Then
                        ' The link target is '#*THB/GDB_' followed by the whole line, inserted as
                        ' it is.
                        hom = "<a title = 'Consulter cette entrée ' href = '#*THB/GDB_" & Actuel & "'>" & Trim(txt) & "</a>"
                        strDefinition = "<p align = 'justify'><table width='' border='0'>" & _
                            "  <tr>" & _
                            "    <td width='10'>&nbsp;</td>" & _
                            "    <td width=''>" & strDefinition & "</td>" & _
                            "  </tr></table></p>"
                        homonymies = homonymies & "<br><img src='ferme.jpg' border='0' /> " & hom & "<br>" & strDefinition
                    End If
                    strDefinition = ""
                End If
            Loop
        Catch ex As Exception

        End Try

        sr.Close()

        ' The icon test uses bibleini, so matches without definitions still produce an icon. If
        ' every match lacks a definition, the saved page holds only the header and does not say
        ' 'Aucune entrée.'.
        If bibleini <> "" Then

            bibleini = Mid(bibleini, 2, bibleini.Length)
            bibleini = Replace(bibleini, "|", vbNewLine)

            objetDynamique = New PictureBox
            With objetDynamique
                .Width = 50
                .Height = 80
                .Image = Drawing.Image.FromFile(emp.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End With

            objetDynamique.Visible = True
            objetDynamique.SizeMode = PictureBoxSizeMode.StretchImage
            objetDynamique.Name = bibleini
            objetDynamique.Cursor = Cursors.Hand
            flow.Controls.Add(objetDynamique)

            ' The Tag carries this page's key, while the click handler is the same one used by the
            ' Ajouter_DEB icon.
            objetDynamique.Tag = OngletExcelsisGrandDictionnaireBible
            AddHandler objetDynamique.Click, AddressOf DEB_Bible_Click
            AddHandler objetDynamique.MouseHover, AddressOf GDB_Bible_SurvolSouris

        End If

        Dim ref As String = ""

        Try
            EmplacementDuFichier(IconePetitDic_ExcelsisGrDicBib, ref)

            Dim descr As String = "<a name = 'GDB'><a href = '#menu'><img alt = 'Excelsis, Grand Dictionnaire de la Bible' src='" & ref & _
                                 "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " & "Excelsis, Grand Dictionnaire de la Bible" & _
                                 "</font><font face = 'Gentium' size = '3'></b> "

            ' This fallback applies only when no line matched at all.
            If bibleini = "" Then
                homonymies = "<br>Aucune entrée."
            End If

            homonymies = descr & homonymies

            Dim empOnglet As String = ""
            EmplacementDuFichier(OngletExcelsisGrandDictionnaireBible, empOnglet)
            ' The page is saved under OngletExcelsisGrandDictionnaireBible, the key stored in the
            ' icon's Tag.
            EnregistreCeDocument(homonymies, empOnglet)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub GDB_Bible_SurvolSouris(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Like the other hover handlers, this one shows the icon's Name, here the
        ' newline-separated matching lines.
        Dim mot As String = sender.name.ToString
        txtInfo.Text = "Grand Dictionnaire de la Bible : " & mot
    End Sub

#End Region

End Class
