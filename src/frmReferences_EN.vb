' Runs the English-language reference search for one word and shows the merged result in a new
' browser child window. The word is first normalized, then passed to a fixed sequence of
' per-source search routines, with frmMain's status label repainted before each one; the atlas and
' visual sources run only when their data file is found. Each source's result file is then read
' back from a numbered location given by EmplacementDuFichier and sorted by the marker "<br>Aucune
' entrée" into either the hit text or the no-entry text. The no-entry text decides which source
' icons appear in the menu bar, and the hit text is tidied and saved as one HTML page that a new
' frmWeb window opens before this form closes itself. Nothing runs when the flag filled by
' Determiner_Si_References_EN_EnCours is True.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    '#############references Anglaises 2016#############
    Public Sub Ajouter_Visuels_References_EN(ByVal mot As String)

        ' The title is set before the in-progress check, so when a search is already running the
        ' form keeps showing this text and nothing else happens.
        Text = " Recherche en cours..."

        ' Filled by Determiner_Si_References_EN_EnCours just below; only False lets the search
        ' proceed.
        Dim RefEN_EnCours As Boolean = False

        Call Determiner_Si_References_EN_EnCours(RefEN_EnCours)
        If RefEN_EnCours = False Then
            ' InStr returns 0 when the character is absent, and Nothing for an Integer is 0, so
            ' this test means "apostrophe found". Everything up to and including the first
            ' typographic apostrophe is dropped, e.g. "l’amour" becomes "amour"; Mid clamps the
            ' oversized length to the end of the string.
            If InStr(mot, "’") <> Nothing Then
                mot = Mid(mot, InStr(mot, "’") + 1, mot.Length)
            End If


            ' Same stripping for the plain ASCII apostrophe, applied after the typographic one, so
            ' "d'eau" becomes "eau".
            If InStr(mot, "'") <> Nothing Then
                mot = Mid(mot, InStr(mot, "'") + 1, mot.Length)
            End If

            ' Forces a capital first letter and lowercase rest, e.g. "jÉRUSALEM" becomes
            ' "Jérusalem"; on an empty word both Mid calls return "" and the result stays empty.
            mot = Mid(mot, 1, 1).ToUpper + Mid(mot, 2, mot.Length).ToLower

            ' Keeps the normalized word for the window title and the final status message.
            Dim Mot_INI As String = mot

            Call Ajouter_PericopesEN(mot)

            frmMain.Info.Text = "Recherche dans : Péricopes" : frmMain.Refresh()

            frmMain.Info.Text = "Recherche dans : Synopse" : frmMain.Refresh()

            Dim fichier As String = ""
            ' The existence of this file gates three later steps together: the atlas search,
            ' reading back the atlas result file, and offering the atlas icon.
            Call EmplacementDuFichier(134, fichier)
            Dim fichier_existe As Boolean = File.Exists(fichier)

            If fichier_existe = True Then
                frmMain.Info.Text = "Recherche dans : Atlas" : frmMain.Refresh()
                Call Ajouter_AtlasEN(mot)
            End If


            ' Same gating as for the atlas, here for the visual search, its result file and its
            ' icon.
            Dim fichier_imagesEN As String = ""
            Call EmplacementDuFichier(133, fichier_imagesEN)
            Dim fichier_images_existeEN As Boolean = File.Exists(fichier_imagesEN)

            If fichier_images_existeEN = True Then
                frmMain.Info.Text = "Recherche dans : Visuels" : frmMain.Refresh()
                Call Ajouter_Visuels(mot)
            End If

            ' Each source gets its own status text, and Refresh forces frmMain to repaint now,
            ' because the searches run synchronously and the label would otherwise not update
            ' until the whole method returns.
            frmMain.Info.Text = "Recherche dans : Topical Bible Dictionary" : frmMain.Refresh()
            Call Ajouter_TPD(mot)

            frmMain.Info.Text = "Recherche dans : Thompson Chain Reference" : frmMain.Refresh()
            Call Ajouter_THO(mot)

            frmMain.Info.Text = "Recherche dans : McClintock & Strong Cyclopedia" : frmMain.Refresh()
            Call Ajouter_CSC(mot)

            frmMain.Info.Text = "Recherche dans : Watson - Biblical and Theological Dictionary" : frmMain.Refresh()
            Call Ajouter_WAT(mot)

            frmMain.Info.Text = "Recherche dans : Girdlestone - Synonyms of the Old Testament" : frmMain.Refresh()
            Call Ajouter_SOT(mot)

            frmMain.Info.Text = "Recherche dans : Buck - Theological Dictionary" : frmMain.Refresh()
            Call Ajouter_BTD(mot)

            frmMain.Info.Text = "Recherche dans : Fleming - Bridgeway Bible Dictionary" : frmMain.Refresh()
            Call Ajouter_BBD(mot)

            frmMain.Info.Text = "Recherche dans : American Tract Society Bible Dictionary" : frmMain.Refresh()
            Call Ajouter_ATS(mot)

            frmMain.Info.Text = "Recherche dans : The Catholic Encyclopedia" : frmMain.Refresh()
            Call Ajouter_TCE(mot)

            frmMain.Info.Text = "Recherche dans : Hastings, Dictionary of the Bible" : frmMain.Refresh()
            Call Ajouter_HBD(mot)

            frmMain.Info.Text = "Recherche dans : International Standard Encyclopedia" : frmMain.Refresh()
            Call Ajouter_ISBE(mot)

            frmMain.Info.Text = "Recherche dans : Fausset Bible Dictionary" : frmMain.Refresh()
            Call Ajouter_FBD(mot)

            frmMain.Info.Text = "Recherche dans : Hastings Dictionary of the Apostolic Church" : frmMain.Refresh()
            Call Ajouter_DAC(mot)

            frmMain.Info.Text = "Recherche dans : Easton Bible Dictionary" : frmMain.Refresh()
            Call Ajouter_Easton(mot)

            frmMain.Info.Text = "Recherche dans : Smith Bible Dictionary" : frmMain.Refresh()
            Call Ajouter_Smith(mot)

            frmMain.Info.Text = "Recherche dans : Hastings Dictionary of Christ and the Gospels" : frmMain.Refresh()
            Call Ajouter_DCG(mot)

            frmMain.Info.Text = "Recherche dans : Kitto A Popular Cyclopedia of Biblical Literature" : frmMain.Refresh()
            Call Ajouter_Kitto(mot)

            ' Last source searched; after this, all result files are read back in the merge below.
            frmMain.Info.Text = "Recherche dans : Bibliothèque" : frmMain.Refresh()
            Call Ajouter_Bibli(mot)


            'Fusion des fichiers English
            Dim Result_References_EN As String = ""
            ' Collects the full text of every source whose result contains the no-entry marker;
            ' the icon checks below search this text for each source's keyword.
            Dim Result_References_EN_VIDE As String = ""
            ' Header for the page; holds an "@" placeholder that is later replaced by the icon
            ' strip.
            Dim MenuRef_EN As String = ""
            Dim MenuImg_EN As String = ""
            ' Reused for each icon path; every EmplacementDuFichier call below overwrites it
            ' before it is concatenated.
            Dim Picto As String = ""
            ' Counts sources with at least one entry, not individual entries; it becomes the
            ' number shown as "références" in the header.
            Dim compteur As Integer = 0

            'Dimension des fichiers
            Dim fichier_References_EN As String = ""
            Dim Texte_lu_EN As String = ""

            ' Pattern repeated for every source: read the whole result file, then append it after
            ' a "<br>" to the hit text and bump compteur when the no-entry marker is absent, or
            ' append it unchanged to the no-entry text when it is present.
            Call EmplacementDuFichier(159, fichier_References_EN)
            Dim objReader62 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader62.ReadToEnd
            objReader62.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            ' The atlas result file is read only when the atlas source file existed, matching the
            ' condition under which the atlas search ran.
            If fichier_existe = True Then
                Call EmplacementDuFichier(191, fichier_References_EN)
                Dim objReader63 As New System.IO.StreamReader(fichier_References_EN)
                Texte_lu_EN = objReader63.ReadToEnd
                objReader63.Close()

                If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                    Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                    compteur = compteur + 1
                Else
                    Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
                End If


            End If


            ' Same rule for the visual results, tied to the image source file checked earlier.
            If fichier_images_existeEN = True Then
                Call EmplacementDuFichier(195, fichier_References_EN)
                Dim objReader64 As New System.IO.StreamReader(fichier_References_EN)
                Texte_lu_EN = objReader64.ReadToEnd
                objReader64.Close()

                If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                    Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                    compteur = compteur + 1
                Else
                    Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
                End If

            End If


            ' From here the result files are read unconditionally, in a fixed order that is also
            ' the order the hits appear on the page.
            Call EmplacementDuFichier(313, fichier_References_EN)
            Dim objReader1 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader1.ReadToEnd
            objReader1.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(331, fichier_References_EN)
            Dim objReader5 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader5.ReadToEnd
            objReader5.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(334, fichier_References_EN)
            Dim objReader6 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader6.ReadToEnd
            objReader6.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(320, fichier_References_EN)
            Dim objReader7 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader7.ReadToEnd
            objReader7.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(322, fichier_References_EN)
            Dim objReader8 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader8.ReadToEnd
            objReader8.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(325, fichier_References_EN)
            Dim objReader9 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader9.ReadToEnd
            objReader9.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(328, fichier_References_EN)
            Dim objReader10 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader10.ReadToEnd
            objReader10.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(280, fichier_References_EN)
            Dim objReader11 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader11.ReadToEnd
            objReader11.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(298, fichier_References_EN)
            Dim objReader12 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader12.ReadToEnd
            objReader12.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(286, fichier_References_EN)
            Dim objReader13 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader13.ReadToEnd
            objReader13.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(289, fichier_References_EN)
            Dim objReader14 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader14.ReadToEnd
            objReader14.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(292, fichier_References_EN)
            Dim objReader15 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader15.ReadToEnd
            objReader15.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(295, fichier_References_EN)
            Dim objReader16 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader16.ReadToEnd
            objReader16.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(301, fichier_References_EN)
            Dim objReader17 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader17.ReadToEnd
            objReader17.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(304, fichier_References_EN)
            Dim objReader18 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader18.ReadToEnd
            objReader18.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(307, fichier_References_EN)
            Dim objReader19 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader19.ReadToEnd
            objReader19.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            Call EmplacementDuFichier(310, fichier_References_EN)
            Dim objReader20 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader20.ReadToEnd
            objReader20.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            ' Final source read back; after this block compteur and both accumulators are
            ' complete.
            Call EmplacementDuFichier(171, fichier_References_EN)
            Dim objReader61 As New System.IO.StreamReader(fichier_References_EN)
            Texte_lu_EN = objReader61.ReadToEnd
            objReader61.Close()

            If InStr(Texte_lu_EN, "<br>Aucune entrée") = 0 Then
                Result_References_EN = Result_References_EN + "<br>" + Texte_lu_EN
                compteur = compteur + 1
            Else
                Result_References_EN_VIDE = Result_References_EN_VIDE + Texte_lu_EN
            End If


            ' HtmlEncode keeps characters such as "&" or "<" in the word from breaking the markup;
            ' the named anchor 'menu' marks the top of the page, and the "@" cell receives the
            ' icons.
            MenuRef_EN = "<a name = 'menu'><table width='' border='0'><font face = 'Gentium' size = '6' color = 'blue'>" + System.Net.WebUtility.HtmlEncode(mot) + "</font>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>@</td>  </tr></table>"

            ' An icon is added unless its keyword appears anywhere in the no-entry text, so
            ' sources with hits, whose text never goes there, always get their icon. The match is
            ' a plain substring search over all empty results combined, so a keyword appearing in
            ' another source's no-entry text also suppresses the icon.
            If InStr(Result_References_EN_VIDE, "pericope") = 0 Then
                Call EmplacementDuFichier(285, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Péricopes' href = '#pericopes'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            ' The extra existence test is needed because when the atlas source is missing its
            ' result file is never read, so "atlas" cannot appear in the no-entry text and the
            ' icon would otherwise be shown for a search that never ran.
            If fichier_existe = True AndAlso InStr(Result_References_EN_VIDE, "atlas") = 0 Then
                Call EmplacementDuFichier(190, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Atlas géographique' href = '#atlas'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If


            ' Same guard as for the atlas: without it, a missing image source would still yield a
            ' Visuels icon.
            If fichier_images_existeEN = True AndAlso InStr(Result_References_EN_VIDE, "visuels") = 0 Then
                Call EmplacementDuFichier(194, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Visuels' href = '#visuels'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            ' Each icon's href points to an in-page anchor such as '#TPD', which must exist in
            ' that source's result text for the link to jump anywhere.
            If InStr(Result_References_EN_VIDE, "TPD") = 0 Then
                Call EmplacementDuFichier(314, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Topical Bible Dictionary' href = '#TPD'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If


            If InStr(Result_References_EN_VIDE, "Thompson") = 0 Then
                Call EmplacementDuFichier(332, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Thompson, Chain Reference' href = '#THO'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            If InStr(Result_References_EN_VIDE, "Watson") = 0 Then
                Call EmplacementDuFichier(321, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Watson, Biblical and Theological Dictionary' href = '#WAT'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If


            If InStr(Result_References_EN_VIDE, "Girdlestone") = 0 Then
                Call EmplacementDuFichier(335, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Girdlestone, Synonyms of the Old Testament' href = '#SOT'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            If InStr(Result_References_EN_VIDE, "Buck") = 0 Then
                Call EmplacementDuFichier(323, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Buck, Theological Dictionary' href = '#BTD'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            If InStr(Result_References_EN_VIDE, "Bridgeway") = 0 Then
                Call EmplacementDuFichier(326, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Fleming, Bridgeway Bible Dictionary' href = '#BBD'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If


            If InStr(Result_References_EN_VIDE, "American Tract") = 0 Then
                Call EmplacementDuFichier(329, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'American Tract Society Bible Dictionary' href = '#ATS'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If


            If InStr(Result_References_EN_VIDE, "Clintock") = 0 Then
                Call EmplacementDuFichier(279, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'McClintock & Strong, Cyclopedia' href = '#CSC'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            If InStr(Result_References_EN_VIDE, "Catholic") = 0 Then
                Call EmplacementDuFichier(299, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'The Catholic Encyclopedia' href = '#TCE'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            ' The full title is used as the keyword so that this source is told apart from the two
            ' other Hastings dictionaries checked below with "Apostolic Church" and "DCG".
            If InStr(Result_References_EN_VIDE, "Hastings, Dictionary of the Bible") = 0 Then
                Call EmplacementDuFichier(287, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Hastings, Dictionary of the Bible' href = '#HBD'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            If InStr(Result_References_EN_VIDE, "International Standard") = 0 Then
                Call EmplacementDuFichier(290, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'International Standard Encyclopedia' href = '#ISBE'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            If InStr(Result_References_EN_VIDE, "Fausset Bible") = 0 Then
                Call EmplacementDuFichier(293, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Fausset Bible Dictionary' href = '#FBD'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            If InStr(Result_References_EN_VIDE, "Apostolic Church") = 0 Then
                Call EmplacementDuFichier(296, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Hastings Dictionary of the Apostolic Church' href = '#DAC'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If


            If InStr(Result_References_EN_VIDE, "Easton Bible") = 0 Then
                Call EmplacementDuFichier(302, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Easton Bible Dictionary' href = '#EAT'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            If InStr(Result_References_EN_VIDE, "DCG") = 0 Then
                Call EmplacementDuFichier(308, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Hastings Dictionary of Christ and the Gospels' href = '#DCG'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            ' "Smith" is a short keyword, so any no-entry text that contains it hides this icon
            ' too.
            If InStr(Result_References_EN_VIDE, "Smith") = 0 Then
                Call EmplacementDuFichier(305, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Smith Bible Dictionary' href = '#SMI'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            If InStr(Result_References_EN_VIDE, "Kitto") = 0 Then
                Call EmplacementDuFichier(311, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Kitto, A Popular Cyclopedia of Biblical Literature' href = '#KIT'><img src='" + Picto + "' border='0' width='38' height='57' /></a>"
            End If

            ' Last icon; the strip order here sets the left-to-right order in the header.
            If InStr(Result_References_EN_VIDE, "Bibliothèque") = 0 Then
                Call EmplacementDuFichier(170, Picto)
                MenuImg_EN = MenuImg_EN + " <a title = 'Bibliothèque de Bible Parser' href = '#Bibli'><img src='" + Picto + "' border='0' width='38' height='57'/></a>"
            End If


            ' With hits, the placeholder gets the icons followed by the count line, e.g. three
            ' sources with entries show "3 références." followed by a rule.
            If compteur > 0 Then
                MenuRef_EN = Replace(MenuRef_EN, "@", MenuImg_EN) + "<b><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b><font face = 'Gentium' size = '3'>" + compteur.ToString + "</b> références.</td>  </tr></table><hr></b>"

            Else
                ' With no source having an entry, the icons still replace the placeholder,
                ' followed by "Aucun résultat".
                MenuRef_EN = Replace(MenuRef_EN, "@", MenuImg_EN) + "<b><font face = 'Gentium'>Aucun résultat</b>."
            End If

            'Fusion et affichage
            Result_References_EN = Replace(Result_References_EN, "<p align = 'justify'>", "")

            ' Prepends a style that shows links in black without underline and red on hover, and
            ' opens the Gentium font for the whole body.
            Result_References_EN = "<style>A:link {text-decoration:none; color:black }A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>" + Result_References_EN

            'espaces
            Result_References_EN = Replace(Result_References_EN, "<br><br><br>", "<br>")
            ' Replace makes one left-to-right pass, so the order matters: four "<br>" in a row
            ' become one through both passes, while a run of three becomes one here only because
            ' the triple is replaced before the pair.
            Result_References_EN = Replace(Result_References_EN, "<br><br>", "<br>")
            ' Puts every image on its own paragraph.
            Result_References_EN = Replace(Result_References_EN, "<img", "<p><img")
            ' Undoes the paragraph break between images separated by a single space, so "<img a/>
            ' <img b/>" stays on one line after the previous step.
            Result_References_EN = Replace(Result_References_EN, "/> <p>", "/> ")
            ' Removes the doubled paragraph produced when an image already followed a "<p>".
            Result_References_EN = Replace(Result_References_EN, "<p><p>", "<p>")

            'Bandeau couleur

            Result_References_EN = MenuRef_EN + Result_References_EN

            ' The header is prepended after the cleanup above, so its own icons and tables are not
            ' touched by those replacements; the page is saved to the location numbered 168,
            ' overwriting whatever was there.
            fctNavigationGenerale.EmplacementDuFichier(168, fichier_References_EN)
            ' Twenty empty paragraphs are appended after the content as trailing blank space.
            fctNavigationGenerale.EnregistreCeDocument((Result_References_EN + "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>"), fichier_References_EN)

            ' Clears the "Recherche en cours..." title set at the start.
            Text = ""


            Dim Fenetre_EN_References As New frmWeb
            ' Loads the page from the saved file location rather than from a string, so the file
            ' must be written before this call.
            Fenetre_EN_References.ctlWeb.Navigate(fichier_References_EN)
            ' Shown as an MDI child of frmMain and then tiled vertically with the other children.
            Fenetre_EN_References.MdiParent = frmMain
            ' The icon is loaded from a fixed path under the application directory; a missing file
            ' makes this constructor throw.
            Dim Icon_EN_References As New Drawing.Icon(My.Application.Info.DirectoryPath + "\tools\pics\icopng\references.ico")
            Fenetre_EN_References.Icon = Icon_EN_References
            ' Uses the normalized word, so the title shows e.g. "Jérusalem" even when the user
            ' typed "l’JÉRUSALEM".
            Fenetre_EN_References.Text = "Références Anglaises : " + Mot_INI
            Fenetre_EN_References.Show()
            frmMain.LayoutMdi(MdiLayout.TileVertical)
            ' Clears the input box before the form closes.
            txtMot.Text = ""
            ' Close and Dispose end the form, but the method keeps running to the status update
            ' below.
            Me.Close()
            MyBase.Dispose()

            ' Last step, after the form is gone; it leaves the searched word in frmMain's status
            ' label.
            frmMain.Info.Text = "Recherche de Références Anglaises :" + Mot_INI

        End If
    End Sub

End Class
