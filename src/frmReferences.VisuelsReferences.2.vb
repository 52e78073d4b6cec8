' Runs one word search across many reference sources and merges the results into a single HTML
' page that opens in a new MDI child window. The first phase calls one search routine per source,
' with progress shown in frmMain.Info. The second phase reads back one result file per source,
' with every path resolved through EmplacementDuFichier from chemins. A file counts as a hit
' unless it contains "<br>Aucune entrée"; Ajouter_Pericopes writes that marker when nothing
' matches. The search calls must therefore finish before the reading phase, and the no-hit
' fragments decide which icons appear in the anchor menu.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drives the whole search and then closes this form. Each source search runs synchronously on
    ''' the UI thread, which is why Refresh is called after every status change.
    ''' </summary>
    Sub Ajouter_Visuels_References(ByVal mot As String)

        ' The window title selects the English variant, which takes over the whole search, and
        ' nothing below runs for it.
        If Me.Text = "Recherche de Références Anglaises" Then
            Call Ajouter_Visuels_References_EN(mot)
            Exit Sub
        End If

        ' Shows the home page in the embedded browser and a "searching" title while the long
        ' search runs.
        Dim sAcc As String : sAcc = ""
        Call EmplacementDuFichier(chemins.Accueil, sAcc)
        Me.web.Navigate(sAcc)
        Me.Text = " Recherche en cours..."
        Me.Refresh()

        ' Keeps only the part after the first typographic apostrophe, then after the first
        ' straight one, so an elided article is dropped. Example: "d'aujourd'hui" has no ’, and
        ' the ' at position 2 leaves "aujourd'hui"; only one cut is made per apostrophe type.
        If InStr(mot, "’") <> 0 Then mot = Mid(mot, InStr(mot, "’") + 1, mot.Length)
        If InStr(mot, "'") <> 0 Then mot = Mid(mot, InStr(mot, "'") + 1, mot.Length)

        ' A "!" in the word is a flag, not search text. It is stripped for pericopes and synopsis,
        ' but Ajouter_Atlas still receives it.
        Call Ajouter_Pericopes(Replace(mot, "!", ""))
        frmMain.Info.Text = "Recherche dans : Péricopes"
        frmMain.Refresh()

        Call Ajouter_Synopse(Replace(mot, "!", ""))
        frmMain.Info.Text = "Recherche dans : Synopse"
        frmMain.Refresh()

        ' bAtlas stays False when the atlas file is missing. It also stays False when the word
        ' carried "!", and in that case the atlas search still runs but its results are neither
        ' read nor given a menu icon.
        Dim sAtlas As String : sAtlas = "" : Dim bAtlas As Boolean = False
        Call EmplacementDuFichier(chemins.Atlas, sAtlas)
        If File.Exists(sAtlas) Then
            Call Ajouter_Atlas(mot)
            frmMain.Info.Text = "Recherche dans : Atlas"
            frmMain.Refresh()

            If InStr(mot, "!") <> 0 Then
                bAtlas = False
            Else
                bAtlas = True
            End If

        End If
        ' From here on every source searches the word without the "!" flag.
        mot = Replace(mot, "!", "")

        Dim sVisuels As String : sVisuels = ""
        Call EmplacementDuFichier(chemins.Visuels, sVisuels)
        ' Remembered so the reading phase only reads the visuals result file when the visuals
        ' search actually ran.
        Dim bVisuels As Boolean = File.Exists(sVisuels)

        If bVisuels Then
            Call Ajouter_Visuels(mot)
            frmMain.Info.Text = "Recherche dans : Visuels"
            frmMain.Refresh()
        End If

        Call Ajouter_DExB(mot)
        frmMain.Info.Text = "Recherche dans : Dictionnaire des Expressions Bibliques"
        frmMain.Refresh()

        Call Ajouter_ThemesFR(mot)
        frmMain.Info.Text = "Recherche dans : Thèmes bibliques"
        frmMain.Refresh()

        Call Ajouter_MotsHebreuxGrecs(mot)
        frmMain.Info.Text = "Recherche dans : Strong (mots hébreux et grecs)"
        frmMain.Refresh()

        Call FauneFlore_ParMot(mot)
        frmMain.Info.Text = "Recherche dans : Faune & Flore de la Bible"
        frmMain.Refresh()

        Call Ajouter_PDB(mot)
        frmMain.Info.Text = "Recherche dans : Petit Dictionnaire Biblique"
        frmMain.Refresh()

        Call Ajouter_DEB(mot)
        frmMain.Info.Text = "Recherche dans : Westphal"
        frmMain.Refresh()

        Call Ajouter_Calmet(mot)
        frmMain.Info.Text = "Recherche dans : Calmet"
        frmMain.Refresh()

        Call Ajouter_Bost(mot)
        frmMain.Info.Text = "Recherche dans : Bost"
        frmMain.Refresh()

        Call Ajouter_DBC(mot)
        frmMain.Info.Text = "Recherche dans : Dictionnaire Biblique Catholique"
        frmMain.Refresh()

        Call Ajouter_EP(mot)
        frmMain.Info.Text = "Recherche dans : Etude Perpicace des Ecritures"
        frmMain.Refresh()

        frmMain.Info.Text = "Recherche dans : Bibliothèque"
        frmMain.Refresh()

        ' Fills the library result file, which is re-read and rewritten just below.
        Call Ajouter_Bibli_Serie("#Encyclopédies")

        Dim sLire As String : sLire = ""
        Call EmplacementDuFichier(chemins.Biblio, sLire)

        ' Reads the library result and rewrites it at the same path with a 'BIBLI' anchor, logo
        ' and heading prepended. The reading phase loads this rewritten file again.
        Dim read As New StreamReader(sLire)
        Dim sLecture As String : sLecture = read.ReadToEnd
        read.Close()
        Dim sBibliotheque As String : sBibliotheque = sLecture

        Dim scBibli As String : scBibli = ""
        Call EmplacementDuFichier(chemins.Logo_Bible, scBibli)
        sBibliotheque = "<br> <a name = 'BIBLI'><p align = 'justify'>" & "<a title = 'Bibliothèque'  href = '#'><img src='" & scBibli & "' border='0' width='38' height='57' /></a>" & "  <b>Bibliothèque</b>" & sBibliotheque

        Call EnregistreCeDocument(sBibliotheque, sLire)


        ' sResult collects fragments with hits, and sBarre collects the no-hit fragments used
        ' later to hide menu icons. iNbrRef counts sources with at least one hit; sAncre
        ' accumulates the menu icons and sImage is reused for each logo path.
        Dim sMenu As String : sMenu = ""
        Dim sBarre As String : sBarre = ""
        Dim sResult As String : sResult = ""
        Dim sImage As String : sImage = ""
        Dim sAncre As String : sAncre = ""

        Dim iNbrRef As Integer : iNbrRef = 0

        Dim ssr As String : ssr = ""

        ' Every block below follows the same pattern: read the source's result file whole, then
        ' route it to sResult (counting one reference) or to sBarre, depending on the no-result
        ' marker. Order here is the order of sections on the final page.
        Call EmplacementDuFichier(chemins.Pericopes, sLire)
        Dim reader As New StreamReader(sLire)
        ssr = reader.ReadToEnd
        reader.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.Synopse, sLire)
        Dim reader_sy As New StreamReader(sLire)
        ssr = reader_sy.ReadToEnd
        reader_sy.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        ' Skipped entirely when the atlas is absent or was disabled by "!", so no atlas section or
        ' count appears.
        If bAtlas = True Then
            Call EmplacementDuFichier(chemins.AtlasResultats, sLire)
            Dim reader_at As New StreamReader(sLire)
            ssr = reader_at.ReadToEnd
            reader_at.Close()
            If InStr(ssr, "<br>Aucune entrée") = 0 Then
                sResult = sResult & "<br>" & ssr
                iNbrRef = iNbrRef + 1
            Else
                sBarre = sBarre & ssr
            End If
        End If

        ' Only read when the visuals data file existed, since the visuals search was skipped
        ' otherwise.
        If bVisuels Then
            Call EmplacementDuFichier(chemins.VisuelsResultats, sLire)

            Dim reader_vi As New StreamReader(sLire)
            ssr = reader_vi.ReadToEnd
            reader_vi.Close()
            If InStr(ssr, "<br>Aucune entrée") = 0 Then
                sResult = sResult & "<br>" & ssr
                iNbrRef = iNbrRef + 1
            Else
                sBarre = sBarre & ssr
            End If
        End If

        Call EmplacementDuFichier(chemins.DExB_Resultats, sLire)

        Dim reader_dx As New StreamReader(sLire)
        ssr = reader_dx.ReadToEnd
        reader_dx.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.ThemesResultats, sLire)

        Dim reader_thm As New StreamReader(sLire)
        ssr = reader_thm.ReadToEnd
        reader_thm.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.STR_Resultats, sLire)

        Dim readerSTR As New StreamReader(sLire)
        ssr = readerSTR.ReadToEnd
        readerSTR.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.FaunFlor_Ref, sLire)

        Dim reader_fau As New StreamReader(sLire)
        ssr = reader_fau.ReadToEnd
        reader_fau.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.PDB_Resultats, sLire)

        Dim reader_pdb As New StreamReader(sLire)
        ssr = reader_pdb.ReadToEnd
        reader_pdb.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.WEP_Resultats, sLire)

        Dim reader_westp As New StreamReader(sLire)
        ssr = reader_westp.ReadToEnd
        reader_westp.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.CDT_Resultats, sLire)
        Dim reader_cal As New StreamReader(sLire)
        ssr = reader_cal.ReadToEnd
        reader_cal.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.BOS_Resultats, sLire)
        Dim reader_bos As New StreamReader(sLire)
        ssr = reader_bos.ReadToEnd
        reader_bos.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.DBC_Resultats, sLire)
        Dim reader_dbc As New StreamReader(sLire)
        ssr = reader_dbc.ReadToEnd
        reader_dbc.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        Call EmplacementDuFichier(chemins.EP_Resultats, sLire)
        Dim reader_ep As New StreamReader(sLire)
        ssr = reader_ep.ReadToEnd
        reader_ep.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        ' This reads the library file rewritten earlier with its heading, not the raw output of
        ' Ajouter_Bibli_Serie.
        Call EmplacementDuFichier(chemins.Biblio, sLire)
        Dim readerBibli As New StreamReader(sLire)
        ssr = readerBibli.ReadToEnd
        readerBibli.Close()
        If InStr(ssr, "<br>Aucune entrée") = 0 Then
            sResult = sResult & "<br>" & ssr
            iNbrRef = iNbrRef + 1
        Else
            sBarre = sBarre & ssr
        End If

        ' The menu holds the HTML-encoded search word and an "@" placeholder cell, which is later
        ' replaced by the icon links in sAncre.
        sMenu = "<a name = 'menu'><table width='' border='0'><font face = 'Gentium' size = '6' color = 'blue'>" & System.Net.WebUtility.HtmlEncode(mot) & "</font>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>@</td>  </tr></table>"

        ' An icon is added unless the source's no-result fragment contains its keyword. Example:
        ' with no pericope match, Ajouter_Pericopes writes "<a name = 'pericopes'>…<br>Aucune
        ' entrée.", which lands in sBarre, so "pericope" is found and the icon is left out. A
        ' source with hits never reaches sBarre, so its icon stays.
        If InStr(sBarre, "pericope") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_Pericopes, sImage)
            sAncre = sAncre & " <a title = 'Péricopes' href = '#pericopes'><img src='" & sImage & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(sBarre, "synopse") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_Synopse, sImage)
            sAncre = sAncre & " <a title = 'Synopse' href = '#synopse'><img src='" & sImage & "' border='0' width='38' height='57' /></a>"
        End If

        ' Mirrors the reading phase: no atlas icon when the atlas results were never read.
        If bAtlas = True Then
            If InStr(sBarre, "atlas") = 0 Then
                Call EmplacementDuFichier(chemins.Logo_Bible_Atlas, sImage)
                sAncre = sAncre & " <a title = 'Atlas géographique' href = '#atlas'><img src='" & sImage & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' Re-resolves and re-tests the visuals file here rather than reusing bVisuels; the outcome
        ' is the same unless the file changes during the search.
        Dim scVisuels As String : scVisuels = ""
        Call EmplacementDuFichier(chemins.Visuels, scVisuels)

        If File.Exists(scVisuels) Then
            If InStr(sBarre, "visuels") = 0 Then
                Call EmplacementDuFichier(chemins.Logo_Bible_Visuels, sImage)
                sAncre = sAncre & " <a title = 'Visuels' href = '#visuels'><img src='" & sImage & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(sBarre, "DExB") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_DExB, sImage)
            sAncre = sAncre & " <a title = 'Dictionnaire des Expressions Bibliques' href = '#DExB'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "themes") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_Themes, sImage)
            sAncre = sAncre & " <a title = 'Thèmes bibliques' href = '#themes'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "PDB") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_PDB, sImage)
            sAncre = sAncre & " <a title = 'Petit Dictionnaire Biblique (Pigeon, Reisdorf-Reece, Espic)' href = '#PDB'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "STR") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_MotsHebGrec, sImage)
            sAncre = sAncre & " <a title = 'Mots hébreux et grecs)' href = '#STR'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "Faune") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_Faune, sImage)
            sAncre = sAncre & " <a title = 'Faune et Flore de la Bible' href = '#FAU'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "Westphal") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_Westphal, sImage)
            sAncre = sAncre & " <a title = 'Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)' href = '#Westphal'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "Calmet") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_Calmet, sImage)
            sAncre = sAncre & " <a title = 'Camet/Migne, Encyclopédie théologique' href = '#Calmet'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "Bost") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_Bost, sImage)
            sAncre = sAncre & " <a title = 'Bost, Dictionnaire de la Bible' href = '#Bost'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "Catholique") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_DBC, sImage)
            sAncre = sAncre & " <a title = 'Dictionnaire Biblique Catholique' href = '#DBC'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "Perspicace") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible_EP, sImage)
            sAncre = sAncre & " <a title = 'Etude Perpicace des Ecritures (2 vol.)' href = '#EP'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        If InStr(sBarre, "Bibliothèque") = 0 Then
            Call EmplacementDuFichier(chemins.Logo_Bible, sImage)
            sAncre = sAncre & " <a title = 'Bibliothèque de Bible Parser' href = '#Bibli'><img src='" & sImage & "' border='0' width='38' height='57'/></a>"
        End If

        ' With no hit in any source, the menu carries "Aucun résultat" instead of the reference
        ' count. Example: hits in pericopes and Bost give "2 références."
        If iNbrRef > 0 Then
            sMenu = Replace(sMenu, "@", sAncre) & "<b><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b><font face = 'Gentium' size '3'>" & iNbrRef.ToString & "</b> références.</td>  </tr></table><hr></b>"
        Else
            sMenu = Replace(sMenu, "@", sAncre) & "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If

        ' Normalises the merged fragments. Justify paragraphs are removed first, then repeated
        ' line breaks are collapsed; four breaks become two, then one. Every <img> then gets a
        ' paragraph so each entry starts on its own line, and the last two replaces undo a
        ' paragraph right after an image and doubled paragraphs.
        sResult = Replace(sResult, "<p align = 'justify'>", "")
        sResult = "<style>A:link {text-decoration:none; color:black }A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & "<font face = 'Gentium' size = '3'>" & sResult
        sResult = Replace(sResult, "<br><br><br>", "<br>")
        sResult = Replace(sResult, "<br><br>", "<br>")
        sResult = Replace(sResult, "<img", "<p><img")
        sResult = Replace(sResult, "/> <p>", "/> ")
        sResult = Replace(sResult, "<p><p>", "<p>")
        ' The menu is prepended only after the rewrites, so its icon images are not split into
        ' separate paragraphs by the "<img" replacement.
        sResult = sMenu & sResult

        Dim sSauver As String : sSauver = ""
        Call EmplacementDuFichier(chemins.References_resultats, sSauver)

        ' The empty paragraphs add space below the last section, so following an anchor to a late
        ' section can still bring it to the top of the view.
        Call EnregistreCeDocument(sResult & "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>" &
                                  "<p>&nbsp;</p>", sSauver)

        Me.Text = ""

        ' The merged page opens in a new frmWeb child of frmMain, and all children are then tiled
        ' vertically.
        Dim frmRef As New frmWeb
        frmRef.ctlWeb.Navigate(sSauver)
        frmRef.MdiParent = frmMain

        Dim ics As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        frmRef.Icon = ics
        frmRef.Text = "Recherche de Références : " & mot
        frmRef.Show()
        frmMain.LayoutMdi(MdiLayout.TileVertical)

        ' This form closes and disposes itself once the result window is shown, so callers must
        ' not use it after this method returns.
        Me.txtMot.Text = ""
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Scans the pericope index line by line for the word, case-insensitively. It writes an HTML
    ''' section with one link per matching line to the Pericopes result file, and adds a clickable
    ''' icon to flow when anything matched.
    ''' </summary>
    Private Sub Ajouter_Pericopes(ByVal mot As String)
        Dim sOutil As String : sOutil = ""
        ' Every link built below targets this version, as "#*LSG_" followed by the reference.
        Dim sVersion As String : sVersion = "LSG"
        Call EmplacementDuFichier(chemins.Index_Pericopes, sOutil)

        Dim reader As New StreamReader(sOutil)
        Dim sLecture As String : sLecture = "" : Dim sLectureP As String : sLectureP = ""
        Dim BoutonCourant As PictureBox = Nothing : Dim imagePath As String : imagePath = ""
        Dim sImage As String : sImage = ""
        Call EmplacementDuFichier(chemins.Logo_Bible_Pericopes, imagePath)

        ' Matching uses lowercase on both sides. An empty word matches nothing, so the section
        ' then reports no entry.
        Dim sMot As String : sMot = mot.ToLower
        Dim sDefOccurrences As String : sDefOccurrences = ""
        Dim sTitre As String : sTitre = ""
        Dim sBouton As String : sBouton = ""

        Dim sResults As String : sResults = ""

        ' Any exception while reading ends the scan quietly, and the matches gathered so far are
        ' still written.
        Try
            Do While reader.Peek <> -1
                sLecture = reader.ReadLine
                sLectureP = sLecture
                If sMot <> "" AndAlso sLecture.ToLower.Contains(sMot) Then
                    ' Every matching line is kept whole, "|"-separated, for the icon's tooltip
                    ' text.
                    sDefOccurrences = sDefOccurrences & "|" & Trim(sLecture)
                    ' Splits the line into title and reference. The title is the text after the
                    ' first ":" and then after the next space, and the reference is what remains
                    ' once that title is removed. Example: "Gn 1:1 La création" gives title "La
                    ' création" and reference "Gn 1:1".
                    sLecture = Mid(sLecture, InStr(sLecture, ":") + 1)
                    sLecture = Mid(sLecture, InStr(sLecture, " ") + 1, sLecture.Length)
                    sLectureP = Replace(sLectureP, sLecture, "")
                    sLectureP = Trim(sLectureP)

                    ' Bolds the word as typed, then with its first letter upper-cased, then
                    ' lower-cased. A line matched in another casing, such as all capitals, is
                    ' listed without bold.
                    sLecture = Replace(sLecture, mot, "<b>" & mot & "</b>")
                    sLecture = Replace(sLecture, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    sLecture = Replace(sLecture, Mid(mot, 1, 1).ToLower & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToLower & Mid(mot, 2, mot.Length) & "</b>")

                    ' The tooltip names the reference, and the href carries version and reference
                    ' after "#*". The visible text is the highlighted title.
                    sTitre = "<a title = 'Consulter " & sLectureP & "' href = '#*" & sVersion & "_" & sLectureP & "'>" & Trim(sLecture) & "</a>"

                    sResults = sResults & "<br><img src='ferme.jpg' border='0' /> " & sTitre

                End If
            Loop
        Catch ex As Exception

        End Try

        reader.Close()

        ' Drops the leading "|" and turns the separators into line breaks. The result is stored as
        ' the PictureBox name, and the hover handler reads it back to show the matched lines.
        If sDefOccurrences <> "" Then
            sDefOccurrences = Mid(sDefOccurrences, 2, sDefOccurrences.Length)
            sDefOccurrences = Replace(sDefOccurrences, "|", vbNewLine)

            BoutonCourant = New PictureBox
            BoutonCourant.Width = 50
            BoutonCourant.Height = 80
            BoutonCourant.Image = Image.FromFile(imagePath)
            BoutonCourant.Visible = True
            BoutonCourant.SizeMode = PictureBoxSizeMode.StretchImage
            BoutonCourant.Name = sDefOccurrences
            BoutonCourant.Cursor = Cursors.Hand
            flow.Controls.Add(BoutonCourant)
            ' Registers the click handler and the hover handler, which shows the matched lines in
            ' txtInfo.
            AddHandler BoutonCourant.Click, AddressOf Visuel_Bible_Click
            AddHandler BoutonCourant.MouseHover, AddressOf Visuel_Bible_SurvolSouris

        End If

        Dim sAjouter_Menu As String : sAjouter_Menu = "" : sImage = ""

        Try
            Call EmplacementDuFichier(chemins.Logo_Bible_Pericopes, sImage)

            sAjouter_Menu = "<a name = 'pericopes'><a href = '#menu'><img alt = 'Péricopes' src='" & sImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Péricopes</font><font face = 'Gentium' size = '3'></b> "

            ' Writes the exact "<br>Aucune entrée." marker that Ajouter_Visuels_References tests
            ' to treat this source as having no hit.
            If sDefOccurrences = "" Then
                sResults = "<br>Aucune entrée."
            End If

            ' The 'pericopes' anchor heading is prepended even when nothing matched. The menu
            ' logic depends on this, since it looks for "pericope" in no-hit fragments.
            sResults = sAjouter_Menu & sResults
            Dim pericopes As String : pericopes = ""
            Call EmplacementDuFichier(chemins.Pericopes, pericopes)

            Call EnregistreCeDocument(sResults, pericopes)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the matched index lines stored in the hovered icon's Name, read through a late-bound
    ''' call on sender. Any failure is ignored.
    ''' </summary>
    Private Sub Visuel_Bible_SurvolSouris(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim sSelection As String = sender.name.ToString

            txtInfo.Text = "Bible : " & sSelection

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Hides the form instead of closing it, so its state and controls remain available.
    ''' </summary>
    Private Sub lblFermer_Click(sender As Object, e As EventArgs) Handles lblFermer.Click
        Me.Visible = False
    End Sub


End Class
