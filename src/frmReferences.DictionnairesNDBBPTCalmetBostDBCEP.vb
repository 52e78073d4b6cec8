' Builds, for a searched word, one HTML results page per Bible dictionary and, when something
' matched, a clickable icon in the flow panel. Each Ajouter_* method reads a text index line by
' line, keeps the lines that contain the word regardless of case, bolds the word, and appends a
' link plus, except for EP, the definition text returned by a Definition_* routine. The page is
' written by EnregistreCeDocument to the path that EmplacementDuFichier resolves. The icon's Name
' carries the matched lines for the hover text, and its click opens the saved page through
' Afficher_PageReferences. NDB and BPT icons keep their page key in Tag and share one click
' handler, while the others name their page in their own handler.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Searches the NDB index for mot and writes the NDB results page. An entry is listed only when
    ''' frmDicoGR.Definition_NDB fills its second argument with non-empty text.
    ''' </summary>
    Private Sub Ajouter_NDB(ByVal mot As String)

        Dim emp_all_versets_DEB As String = ""
        ' EmplacementDuFichier fills its second argument with the resolved path. The reader opens
        ' that file at once, outside the Try, so an unreadable index raises here before any
        ' scanning.
        EmplacementDuFichier(NDB_TXT, emp_all_versets_DEB)
        Dim TextFileReader As New System.IO.StreamReader(emp_all_versets_DEB)
        Dim currentline As String = ""
        Dim PictureBox As PictureBox = Nothing
        Dim emp_icone As String = ""
        EmplacementDuFichier(NDB_ICONE_gif, emp_icone)
        ' Both the word and each line are lowercased before Contains, so "abel" also finds "Abel"
        ' and "ABEL".
        Dim LeMot As String = mot.ToLower
        Dim ListeMOTS As String = "", definition As String = ""
        Dim MaChaine As String = "", nomEntree As String = "", texteDefinition As String = ""
        Try
            ' Peek returns -1 at end of stream. Any exception inside the loop ends the scan
            ' silently, and the entries already gathered are kept.
            While TextFileReader.Peek <> -1
                currentline = TextFileReader.ReadLine()
                If currentline.ToLower.Contains(LeMot) = True Then
                    ' Every matching line is recorded here, whether or not a definition is found,
                    ' so the icon below depends on matches, not on listed entries.
                    ListeMOTS = ListeMOTS & "|" & currentline
                    ' The untouched line is kept as the lookup key and link target, because the
                    ' next three lines insert bold tags into currentline.
                    nomEntree = currentline
                    ' Replace is case-sensitive here, so three spellings are bolded. For mot
                    ' "abel" they are "abel", "Abel" (first letter upper plus the rest from
                    ' Mid(mot, 2)) and "ABEL". Mixed forms such as "aBEL" stay plain.
                    currentline = Replace(currentline, mot, "<b>" & mot & "</b>")
                    currentline = Replace(currentline, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    currentline = Replace(currentline, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    frmDicoGR.Definition_NDB(nomEntree, texteDefinition)
                    If texteDefinition <> "" Then
                        ' Apostrophes in the entry name become &#39; so they cannot close the
                        ' single-quoted href early. The link text is the bolded line.
                        definition = "<a title = 'Consulter cette entrée ' href = '#*THB/NDB_" & Replace(nomEntree, "'", "&#39;") & "'>" & Trim(currentline) & "</a>"
                        ' The two-column table indents the definition behind an empty 10-pixel
                        ' first cell.
                        texteDefinition = "<p align = 'justify'><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>" & texteDefinition &
                                        "</td>  </tr></table></p>"
                        MaChaine = MaChaine & "<br><img src='ferme.jpg' border='0' /> " & definition & "<br>" & texteDefinition
                    End If
                    ' Clearing the buffer stops one entry's definition from reappearing under the
                    ' next match if the lookup leaves the argument unchanged.
                    texteDefinition = ""
                End If
            End While
        Catch ex As Exception
        End Try
        TextFileReader.Close()
        If ListeMOTS <> "" Then
            ' Drops the leading "|" and turns the separators into line breaks. For example,
            ' "|Abel|Abel-Mehola" becomes "Abel" CRLF "Abel-Mehola".
            ListeMOTS = Mid(ListeMOTS, 2, ListeMOTS.Length)
            ListeMOTS = Replace(ListeMOTS, "|", vbCrLf)
            PictureBox = New PictureBox
            PictureBox.Width = 50
            PictureBox.Height = 80
            ' Backslashes are swapped for the platform separator, so a Windows-style stored path
            ' still loads elsewhere.
            PictureBox.Image = Image.FromFile(emp_icone.Replace("\"c, IO.Path.DirectorySeparatorChar))
            PictureBox.Visible = True
            PictureBox.SizeMode = PictureBoxSizeMode.StretchImage
            ' Name is used as storage for the matched list, which the hover handler reads back
            ' into txtInfo.
            PictureBox.Name = ListeMOTS
            PictureBox.Cursor = Cursors.Hand
            flow.Controls.Add(PictureBox)
            ' Tag holds the page key that DEB_Bible_Click forwards to Afficher_PageReferences.
            PictureBox.Tag = DEB_NAVIGATION_html
            AddHandler PictureBox.Click, AddressOf DEB_Bible_Click
            AddHandler PictureBox.MouseHover, AddressOf DEB_Bible_SurvolSouris
        End If

        'Ajouter un lien vers la page de destination
        Dim emp_NDB As String = ""
        Try
            EmplacementDuFichier(NDB_ICONE_gif, emp_NDB)
            ' The named anchor lets the page menu jump to this section, and the icon links back to
            ' '#menu'. The Gentium font tag is left open so the entries after it inherit the face.
            Dim bannierhaut As String = "<a name = 'NDB'><a href = '#menu'><img alt = 'Emmaüs, Nouveau Dictionnaire Biblique' src='" & emp_NDB & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Emmaüs, Nouveau Dictionnaire Biblique</font><font face = 'Gentium' size = '3'></b> "

            ' With no match at all, the page is still written, holding just the banner and a "no
            ' entry" line.
            If ListeMOTS = "" Then
                MaChaine = "<br>Aucune entrée."
            End If
            MaChaine = bannierhaut & MaChaine
            Dim EMP_enr As String = ""
            EmplacementDuFichier(DEB_NAVIGATION_html, EMP_enr)
            EnregistreCeDocument(MaChaine, EMP_enr)
        Catch ex As Exception
            ' A failure while building or saving the page is dropped. An icon added above stays in
            ' the panel.
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Same steps as Ajouter_NDB, applied to the BPT index, with the BPT lookup, the BPT_ link
    ''' prefix and the BPT page key.
    ''' </summary>
    Private Sub Ajouter_BPT(ByVal mot As String)

        Dim emp_all_versets_DEB As String = ""
        EmplacementDuFichier(BPT_TXT, emp_all_versets_DEB)
        Dim TextFileReader As New System.IO.StreamReader(emp_all_versets_DEB)
        Dim currentline As String = ""
        Dim PictureBox As PictureBox = Nothing
        Dim emp_icone As String = ""
        EmplacementDuFichier(BPT_ICONE_gif, emp_icone)
        Dim LeMot As String = mot.ToLower
        Dim ListeMOTS As String = "", definition As String = ""
        Dim MaChaine As String = "", nomEntree As String = "", texteDefinition As String = ""
        Try
            While TextFileReader.Peek <> -1
                currentline = TextFileReader.ReadLine()
                ' Lowercased Contains test. For mot "Moïse" only lines containing "moïse" in any
                ' case match, because accents are kept for this index.
                If currentline.ToLower.Contains(LeMot) = True Then
                    ListeMOTS = ListeMOTS & "|" & currentline
                    nomEntree = currentline
                    currentline = Replace(currentline, mot, "<b>" & mot & "</b>")
                    currentline = Replace(currentline, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    currentline = Replace(currentline, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    ' Only a non-empty result from Definition_BPT produces a listed entry. Matches
                    ' without a definition still count toward the icon.
                    frmDicoGR.Definition_BPT(nomEntree, texteDefinition)
                    If texteDefinition <> "" Then
                        definition = "<a title = 'Consulter cette entrée ' href = '#*THB/BPT_" & Replace(nomEntree, "'", "&#39;") & "'>" & Trim(currentline) & "</a>"
                        texteDefinition = "<p align = 'justify'><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>" & texteDefinition &
                                        "</td>  </tr></table></p>"
                        MaChaine = MaChaine & "<br><img src='ferme.jpg' border='0' /> " & definition & "<br>" & texteDefinition
                    End If
                    texteDefinition = ""
                End If
            End While
        Catch ex As Exception
        End Try
        TextFileReader.Close()
        If ListeMOTS <> "" Then
            ListeMOTS = Mid(ListeMOTS, 2, ListeMOTS.Length)
            ListeMOTS = Replace(ListeMOTS, "|", vbCrLf)
            PictureBox = New PictureBox
            PictureBox.Width = 50
            PictureBox.Height = 80
            PictureBox.Image = Image.FromFile(emp_icone.Replace("\"c, IO.Path.DirectorySeparatorChar))
            PictureBox.Visible = True
            PictureBox.SizeMode = PictureBoxSizeMode.StretchImage
            PictureBox.Name = ListeMOTS
            PictureBox.Cursor = Cursors.Hand
            flow.Controls.Add(PictureBox)
            ' The page key in Tag lets the shared DEB_Bible_Click handler open the BPT page.
            PictureBox.Tag = BPT_NAVIGATION_html
            AddHandler PictureBox.Click, AddressOf DEB_Bible_Click
            AddHandler PictureBox.MouseHover, AddressOf DEB_Bible_SurvolSouris
        End If

        'Ajouter un lien vers la page de destination
        Dim emp_NDB As String = ""
        Try
            EmplacementDuFichier(BPT_ICONE_gif, emp_NDB)
            Dim bannierhaut As String = "<a name = 'BPT'><a href = '#menu'><img alt = 'LLB, Dictionnaire Biblique pour Tous' src='" & emp_NDB & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  LLB, Dictionnaire Biblique pour Tous</font><font face = 'Gentium' size = '3'></b> "

            ' An empty ListeMOTS means no line matched, so the page gets the "no entry" text under
            ' the banner.
            If ListeMOTS = "" Then
                MaChaine = "<br>Aucune entrée."
            End If
            MaChaine = bannierhaut & MaChaine
            Dim EMP_enr As String = ""
            EmplacementDuFichier(BPT_NAVIGATION_html, EMP_enr)
            EnregistreCeDocument(MaChaine, EMP_enr)
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Late-bound sender.name reads back the matched list stored in the icon's Name. NDB and BPT
    ''' icons both use this handler, so both show the same label.
    ''' </summary>
    Private Sub DEB_Bible_SurvolSouris(sender As Object, e As EventArgs)
        Dim nomdupv As String = sender.name.ToString
        txtInfo.Text = "Westphal : " & nomdupv
    End Sub
    ''' <summary>
    ''' Les icônes Westphal, GDB, NDB et BPT partagent ce clic : Tag porte la clé de la page que
    ''' leur Ajouter_* a enregistrée.
    ''' </summary>
    Private Sub DEB_Bible_Click(sender As Object, e As EventArgs)
        Afficher_PageReferences(sender.Tag, "Dictionnaires bibliques")
    End Sub
    ''' <summary>
    ''' Follows the same scan as Ajouter_NDB with three differences. The search term is
    ''' accent-stripped, every match is listed with its definition even when that definition is
    ''' empty, and the saved page gets a link style header.
    ''' </summary>
    Private Sub Ajouter_Calmet(ByVal mot As String)

        Dim emp_all_versets_DEB As String = ""
        EmplacementDuFichier(Calmet_TXT, emp_all_versets_DEB)
        Dim TextFileReader As New System.IO.StreamReader(emp_all_versets_DEB)
        Dim currentline As String = ""
        Dim PictureBox As PictureBox = Nothing
        Dim emp_icone As String = ""
        EmplacementDuFichier(Calmet_IMG, emp_icone)
        ' The term is lowercased first, and EnleveAccentsFrancais then rewrites LeMot in place.
        ' Only the Contains test uses this form; the bolding below still uses mot as given.
        Dim LeMot As String = mot.ToLower
        Dim ListeMOTS As String = ""
        Dim MaChaine As String = "", lienEntree As String = "", texteDefinition As String = "", Replace_String As String = ""
        EnleveAccentsFrancais(LeMot) 'Il faut enlever les accents car le texte source de Calmet n'a pas d'accents
        Try
            While TextFileReader.Peek <> -1
                currentline = TextFileReader.ReadLine()
                If currentline.ToLower.Contains(LeMot) = True Then
                    ListeMOTS = ListeMOTS & "|" & currentline
                    Replace_String = currentline
                    currentline = Replace(currentline, mot, "<b>" & mot & "</b>")
                    currentline = Replace(currentline, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    currentline = Replace(currentline, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    ' The link is built before the lookup, from the untouched line saved in
                    ' Replace_String, with apostrophes escaped for the single-quoted href.
                    lienEntree = "<a title = 'Consulter cette entrée ' href = '#*Calmet_" & Replace(Replace_String, "'", "&#39;") & "'>" & Trim(currentline) & "</a>"
                    Definition_Calmet(Replace_String, texteDefinition)
                    ' No emptiness check is made here, so an entry whose lookup returns nothing is
                    ' followed by an empty indented table.
                    texteDefinition = "<p align = 'justify'><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>" & texteDefinition &
                             "</td>  </tr></table></p>"
                    MaChaine = MaChaine & "<br><img src='ferme.jpg' border='0' /> " & lienEntree & "<br>" & texteDefinition
                    texteDefinition = ""
                End If
            End While
        Catch ex As Exception

        End Try
        TextFileReader.Close()
        If ListeMOTS <> "" Then
            ListeMOTS = Mid(ListeMOTS, 2, ListeMOTS.Length)
            ListeMOTS = Replace(ListeMOTS, "|", vbCrLf)
            PictureBox = New PictureBox
            PictureBox.Width = 50
            PictureBox.Height = 80
            PictureBox.Image = Image.FromFile(emp_icone.Replace("\"c, IO.Path.DirectorySeparatorChar))
            PictureBox.Visible = True
            PictureBox.SizeMode = PictureBoxSizeMode.StretchImage
            PictureBox.Name = ListeMOTS
            PictureBox.Cursor = Cursors.Hand
            flow.Controls.Add(PictureBox)
            ' No Tag is set, because Calmet_Click names its page directly.
            AddHandler PictureBox.Click, AddressOf Calmet_Click
            AddHandler PictureBox.MouseHover, AddressOf Calmet_SurvolSouris
        End If

        'Ajouter un lien vers la page de destination
        Try
            Dim emp_Ciruelo As String = ""
            EmplacementDuFichier(Calmet_IMG, emp_Ciruelo)
            Dim bannierhaut As String = "<a name = 'Calmet'><a href = '#menu'><img alt = 'Calmet, Encyclopédie théologique' src='" & emp_Ciruelo & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Calmet, Encyclopédie théologique</font><font face = 'Gentium' size = '3'></b> "
            If ListeMOTS = "" Then
                MaChaine = "<br>Aucune entrée."
            End If
            MaChaine = bannierhaut & MaChaine
            Dim EMP_enr As String = ""
            EmplacementDuFichier(Calmet_html, EMP_enr)
            ' The style removes link underlines, keeps links black, and turns them red on hover.
            ' The trailing Gentium font tag applies to the rest of the page.
            Dim autredeb As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
            EnregistreCeDocument(autredeb & MaChaine, EMP_enr)
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Shows the matched entry names stored in the icon's Name, under the Calmet label.
    ''' </summary>
    Private Sub Calmet_SurvolSouris(sender As Object, e As EventArgs)
        Dim nomdupv As String = sender.name.ToString
        txtInfo.Text = "Calmet : " & nomdupv
    End Sub
    ''' <summary>
    ''' Opens the page that Ajouter_Calmet saved to Calmet_html.
    ''' </summary>
    Private Sub Calmet_Click(sender As Object, e As EventArgs)
        Afficher_PageReferences(Calmet_html, "Calmet, Encyclopédie théologique")
    End Sub
    ''' <summary>
    ''' Same scan as Ajouter_Calmet without accent stripping, so the lowercased Contains test
    ''' compares accents as typed. This method is Public, unlike the other Ajouter_* methods.
    ''' </summary>
    Public Sub Ajouter_Bost(ByVal mot As String)

        Dim emp_all_versets_DEB As String = ""
        EmplacementDuFichier(Bost_TXT, emp_all_versets_DEB)
        Dim TextFileReader As New System.IO.StreamReader(emp_all_versets_DEB)
        Dim currentline As String = ""
        Dim PictureBox As PictureBox = Nothing
        Dim emp_icone As String = ""
        EmplacementDuFichier(Bost_IMG, emp_icone)
        Dim LeMot As String = mot.ToLower
        ' Built before the scan and prefixed only to the saved page, giving the same link styling
        ' as the Calmet page.
        Dim autre_debut As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
        Dim ListeMOTS As String = ""
        Dim MaChaine As String = "", lienEntree As String = "", ModifMOTSii As String = "", texteDefinition As String = ""
        Try
            While TextFileReader.Peek <> -1
                currentline = TextFileReader.ReadLine()
                If currentline.ToLower.Contains(LeMot) = True Then
                    ListeMOTS = ListeMOTS & "|" & currentline
                    ModifMOTSii = currentline
                    currentline = Replace(currentline, mot, "<b>" & mot & "</b>")
                    currentline = Replace(currentline, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    currentline = Replace(currentline, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    ' ModifMOTSii keeps the raw line as both the link key and the Definition_Bost
                    ' argument, because currentline now carries bold tags.
                    lienEntree = "<a title = 'Consulter cette entrée ' href = '#*Bost_" & Replace(ModifMOTSii, "'", "&#39;") & "'>" & Trim(currentline) & "</a>"
                    Definition_Bost(ModifMOTSii, texteDefinition)
                    ' Wrapped unconditionally, so entries without a definition still get an empty
                    ' indented table.
                    texteDefinition = "<p align = 'justify'><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>" & texteDefinition &
                             "</td>  </tr></table></p>"
                    MaChaine = MaChaine & "<br><img src='ferme.jpg' border='0' /> " & lienEntree & "<br>" & texteDefinition
                    texteDefinition = ""
                End If
            End While
        Catch ex As Exception
        End Try
        TextFileReader.Close()
        If ListeMOTS <> "" Then
            ListeMOTS = Mid(ListeMOTS, 2, ListeMOTS.Length)
            ListeMOTS = Replace(ListeMOTS, "|", vbCrLf)
            PictureBox = New PictureBox
            PictureBox.Width = 50
            PictureBox.Height = 80
            PictureBox.Image = Image.FromFile(emp_icone.Replace("\"c, IO.Path.DirectorySeparatorChar))
            PictureBox.Visible = True
            PictureBox.SizeMode = PictureBoxSizeMode.StretchImage
            PictureBox.Name = ListeMOTS
            PictureBox.Cursor = Cursors.Hand
            flow.Controls.Add(PictureBox)
            AddHandler PictureBox.Click, AddressOf Bost_Click
            AddHandler PictureBox.MouseHover, AddressOf Bost_SurvolSouris
        End If

        'On ajoute la bannière
        Try
            Dim emp_Bost As String = ""
            EmplacementDuFichier(Bost_IMG, emp_Bost)
            Dim bannierhaut As String = "<a name = 'Bost'><a href = '#menu'><img alt = 'Bost, Dictionnaire de la Bible' src='" & emp_Bost & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bost, Dictionnaire de la Bible</font><font face = 'Gentium' size = '3'></b> "
            If ListeMOTS = "" Then
                MaChaine = "<br>Aucune entrée."
            End If
            MaChaine = bannierhaut & MaChaine
            Dim EMP_enr As String = ""
            EmplacementDuFichier(Bost_html, EMP_enr)
            ' The saved page begins with the style block and then a justified paragraph that holds
            ' the banner and every entry.
            EnregistreCeDocument(autre_debut & "<p align = 'justify'>" & MaChaine, EMP_enr)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Shows the matched lines from the icon's Name in txtInfo, under the Bost label.
    ''' </summary>
    Private Sub Bost_SurvolSouris(sender As Object, e As EventArgs)
        Dim nomdupv As String = sender.name.ToString
        txtInfo.Text = "Bost : " & nomdupv
    End Sub
    ''' <summary>
    ''' Opens the page that Ajouter_Bost saved to Bost_html.
    ''' </summary>
    Private Sub Bost_Click(sender As Object, e As EventArgs)
        Afficher_PageReferences(Bost_html, "Bost, Dictionnaire de la Bible")
    End Sub
    ''' <summary>
    ''' Same scan as Ajouter_NDB, but every match is listed. The definition from Definition_DBC is
    ''' appended as returned, without the indenting table and without an emptiness check.
    ''' </summary>
    Private Sub Ajouter_DBC(ByVal mot As String)

        Dim emp_all_versets_DEB As String = ""
        EmplacementDuFichier(DBC_TXT, emp_all_versets_DEB)
        Dim TextFileReader As New System.IO.StreamReader(emp_all_versets_DEB)
        Dim currentline As String = ""
        Dim PictureBox As PictureBox = Nothing
        Dim emp_icone As String = ""
        EmplacementDuFichier(DBC_IMG, emp_icone)
        Dim LeMot As String = mot.ToLower
        Dim ListeMOTS As String = "", definition As String = ""
        Dim MaChaine As String = "", nomEntree As String = ""
        Dim texteDefinition As String = ""
        Try
            While TextFileReader.Peek <> -1
                currentline = TextFileReader.ReadLine()
                If currentline.ToLower.Contains(LeMot) = True Then
                    ListeMOTS = ListeMOTS & "|" & currentline
                    nomEntree = currentline
                    currentline = Replace(currentline, mot, "<b>" & mot & "</b>")
                    currentline = Replace(currentline, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    currentline = Replace(currentline, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    definition = "<a title = 'Consulter cette entrée ' href = '#*DBC_" & Replace(nomEntree, "'", "&#39;") & "'>" & Trim(currentline) & "</a>"
                    Definition_DBC(nomEntree, texteDefinition)
                    ' A match with no definition produces the link followed by an empty line
                    ' break.
                    MaChaine = MaChaine & "<br><img src='ferme.jpg' border='0' /> " & definition & "<br>" & texteDefinition
                    texteDefinition = ""
                End If
            End While
        Catch ex As Exception
        End Try
        TextFileReader.Close()
        If ListeMOTS <> "" Then
            ListeMOTS = Mid(ListeMOTS, 2, ListeMOTS.Length)
            ListeMOTS = Replace(ListeMOTS, "|", vbCrLf)
            PictureBox = New PictureBox
            PictureBox.Width = 50
            PictureBox.Height = 80
            PictureBox.Image = Image.FromFile(emp_icone.Replace("\"c, IO.Path.DirectorySeparatorChar))
            PictureBox.Visible = True
            PictureBox.SizeMode = PictureBoxSizeMode.StretchImage
            PictureBox.Name = ListeMOTS
            PictureBox.Cursor = Cursors.Hand
            flow.Controls.Add(PictureBox)
            AddHandler PictureBox.Click, AddressOf DBC_Click
            AddHandler PictureBox.MouseHover, AddressOf DBC_SurvolSouris
        End If

        'Ajouter un lien vers la page de destination
        Try
            Dim emp_DBC As String = ""
            EmplacementDuFichier(DBC_IMG, emp_DBC)
            Dim bannierhaut As String = "<a name = 'DBC'><a href = '#menu'><img alt = 'Dictionnaire Biblique Catholique' src='" & emp_DBC & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Dictionnaire Biblique Catholique</font><font face = 'Gentium' size = '3'></b> "

            If ListeMOTS = "" Then
                MaChaine = "<br>Aucune entrée."
            End If
            MaChaine = bannierhaut & MaChaine
            Dim EMP_enr As String = ""
            EmplacementDuFichier(DBC_html, EMP_enr)
            EnregistreCeDocument(MaChaine, EMP_enr)
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Hover text for DBC icons: the label followed by the matched lines kept in Name.
    ''' </summary>
    Private Sub DBC_SurvolSouris(sender As Object, e As EventArgs)
        Dim nomdupv As String = sender.name.ToString
        txtInfo.Text = "Dictionnaire Biblique Catholique : " & nomdupv
    End Sub
    ''' <summary>
    ''' Opens the page that Ajouter_DBC saved to DBC_html.
    ''' </summary>
    Private Sub DBC_Click(sender As Object, e As EventArgs)
        Afficher_PageReferences(DBC_html, "Dictionnaire Biblique Catholique")
    End Sub
    ''' <summary>
    ''' Lists EP matches as links to an online search rather than to local definitions. Each
    ''' matching line is split into a title before the first colon and a reference after it, and the
    ''' reference becomes the search query.
    ''' </summary>
    Private Sub Ajouter_EP(ByVal mot As String)

        Dim emp_all_versets_DEB As String = ""
        EmplacementDuFichier(EP_TXT, emp_all_versets_DEB)
        Dim TextFileReader As New System.IO.StreamReader(emp_all_versets_DEB)
        Dim currentline As String = ""
        Dim PictureBox As PictureBox = Nothing
        Dim emp_icone As String = ""
        EmplacementDuFichier(EP_IMG, emp_icone)
        Dim LeMot As String = mot.ToLower
        Dim ListeMOTS As String = "", definition As String = ""
        Dim MaChaine As String = "", eto As String = "", dw_ As String = ""
        Try
            While TextFileReader.Peek <> -1
                currentline = TextFileReader.ReadLine()
                If currentline.ToLower.Contains(LeMot) = True Then
                    ListeMOTS = ListeMOTS & "|" & currentline
                    eto = currentline
                    ' The title is the text before the first colon, trimmed. For "Abel : it-1
                    ' 12-13" it is "Abel". A matching line with no colon makes Mid raise, which
                    ' ends the scan and keeps the earlier entries.
                    currentline = Trim(Mid(currentline, 1, InStr(currentline, ":") - 1))
                    currentline = Replace(currentline, mot, "<b>" & mot & "</b>")
                    currentline = Replace(currentline, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    currentline = Replace(currentline, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    ' Starts two characters after the colon to skip ": ". For the example it
                    ' yields "it-1 12-13".
                    dw_ = Mid(eto, InStr(eto, ":") + 2, eto.Length)
                    ' The "it-1" and "it-2" hyphens are hidden first so the cut at the first "-"
                    ' below keeps them intact.
                    dw_ = Replace(dw_, "it-1", "it1")
                    dw_ = Replace(dw_, "it-2", "it2")
                    ' Keeps only the text before the first remaining hyphen. In the example, "it1
                    ' 12-13" becomes "it1 12".
                    If InStr(1, dw_, "-") <> 0 Then dw_ = Mid(dw_, 1, InStr(1, dw_, "-") - 1)
                    ' Restores the hidden hyphens, giving "it-1 12".
                    dw_ = Replace(dw_, "it1", "it-1")
                    dw_ = Replace(dw_, "it2", "it-2")
                    ' Spaces become "+" for the query string, giving "it-1+12".
                    dw_ = Replace(dw_, " ", "+")

                    ' eto is reused to hold the full search address, with the reference appended
                    ' as its q parameter.
                    eto = "http://m.wol.jw.org/fr/wol/pl/r30/lp-f?q=" & dw_

                    definition = "<a title = 'Consulter cette entrée' href = '" & eto & "'>" & Trim(currentline) & "</a>"
                    ' No definition text follows an EP entry; only the link is listed.
                    MaChaine = MaChaine & "<br><img src='ferme.jpg' border='0' /> " & definition
                End If
            End While
        Catch ex As Exception
        End Try
        TextFileReader.Close()

        ' The icon appears only when at least one line matched, and its Name holds the matched
        ' lines, colons and references included.
        If ListeMOTS <> "" Then
            ListeMOTS = Mid(ListeMOTS, 2, ListeMOTS.Length)
            ListeMOTS = Replace(ListeMOTS, "|", vbCrLf)
            PictureBox = New PictureBox
            PictureBox.Width = 50
            PictureBox.Height = 80
            PictureBox.Image = Image.FromFile(emp_icone.Replace("\"c, IO.Path.DirectorySeparatorChar))
            PictureBox.Visible = True
            PictureBox.SizeMode = PictureBoxSizeMode.StretchImage
            PictureBox.Name = ListeMOTS
            PictureBox.Cursor = Cursors.Hand
            flow.Controls.Add(PictureBox)
            AddHandler PictureBox.Click, AddressOf EP_Click
            AddHandler PictureBox.MouseHover, AddressOf EP_SurvolSouris
        End If

        'Ajouter un lien vers la page de destination
        Try
            Dim emp_EP As String = ""
            EmplacementDuFichier(EP_IMG, emp_EP)
            ' The banner anchor lets the page menu reach this section, and the icon links back to
            ' '#menu'.
            Dim bannierhaut As String = "<a name = 'EP'><a href = '#menu'><img alt = 'Etude Perspicace des Ecritures (2 vol.)' src='" & emp_EP & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Etude Perspicace des Ecritures</font><font face = 'Gentium' size = '3'></b> "

            ' With no match, the saved page holds just the banner and the "no entry" line.
            If ListeMOTS = "" Then
                MaChaine = "<br>Aucune entrée."
            End If
            MaChaine = bannierhaut & MaChaine
            Dim EMP_enr As String = ""
            EmplacementDuFichier(EP_html, EMP_enr)
            EnregistreCeDocument(MaChaine, EMP_enr)
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Opens the page that Ajouter_EP saved to EP_html.
    ''' </summary>
    Private Sub EP_Click(sender As Object, e As EventArgs)
        Afficher_PageReferences(EP_html, "Etude Perpicace des Ecritures")
    End Sub

End Class
