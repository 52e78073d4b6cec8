' Tests of the dictionaries, encyclopedias and root finder, opened from frmMain's
' Outils menu as a user opens them.
Public Class DictionnairesTests

    ''' <summary>The page the dictionary wrote for key 'cle' (the WebBrowser renders nothing under Mono).</summary>
    Private Shared Function Page(cle As String) As String
        Dim chemin As String = ""
        Bible_Parser.fctNavigationGenerale.EmplacementDuFichier(cle, chemin)
        Return File.ReadAllText(chemin)
    End Function

    ''' <summary>Opens a dictionary menu item, hands the frmDicoGR dialog to 'pendant', closes it.</summary>
    Private Shared Sub AvecDico(item As ToolStripMenuItem, pendant As Action(Of frmDicoGR))
        AvecDialogue(Sub() item.PerformClick(), Sub(d) pendant(CType(d, frmDicoGR)))
    End Sub

    ''' <summary>Follows a '#*' link of the page as the timer does when it reads the browser's Url
    ''' (Mono's WebBrowser keeps no Url), then closes the Bible window the link opened.</summary>
    Private Shared Sub SuivreLien(d As frmDicoGR, cle As String, lien As String, titre As String)
        Dim chemin As String = ""
        Bible_Parser.fctNavigationGenerale.EmplacementDuFichier(cle, chemin)
        d.GetType().GetMethod("MenuContextuel_frmDicoGR", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {chemin & lien})
        Dim fenetre = FenetreBible(Principal(), titre)
        Assert.NotNull(fenetre)
        fenetre.Close()
    End Sub

    <Fact>
    Public Sub D1_GrecEtHebreu_DefinitionsInconnuEtLienDeVerset()
        Dim f = Principal()
        AvecDico(f.GrecAncienGrecBibliqueToolStripMenuItem,
                 Sub(d)
                     Assert.Equal({"θεός", "λόγος", "φῶς", "βίβλος", "γεννάω", "Ἰούδας"}, d.lstMots.Items.Cast(Of String)().ToArray())
                     d.txtMot.Text = "logos "
                     Dim html = Page("3")
                     Assert.Contains("<b>λόγος</b>", html)
                     Assert.Contains("S3056", html)
                     Assert.Contains("la Parole de Dieu", html)
                     Assert.Contains("<a href = '#*NA27_Joh_1:1'><b>Jean</b> 1:1</a>", html)
                     d.txtMot.Text = "logeion "
                     Assert.Contains("Mot absent du NT", Page("3"))
                     Dim message As String = ""
                     AvecDialogue(Sub() d.txtMot.Text = "zzzz ", Sub(m) message = m.Text)
                     Assert.Contains("zzzz", message)
                 End Sub)
        AvecDico(f.HébreuToolStripMenuItem,
                 Sub(d)
                     d.lstMots.SelectedIndex = 0
                     Dim html = Page("3")
                     Assert.Contains("<b>אֱלֹהִים</b>", html)
                     Assert.Contains("S430", html)
                     Assert.Contains("<a href = '#*BKK_Gen_1:2'>1:2</a>", html)
                     Assert.Contains("<a href = '#*HEB_אלוה' title = 'Dieu'>", html)
                     d.txtMot.Text = "br) "
                     Assert.Contains("href = '#*HEB_בָּרָא'", Page("3"))
                     SuivreLien(d, "3", "#*BKK_Gen_1:2", "BHS - Genèse 1:2")
                 End Sub)
    End Sub

    ''' <summary>The Hebrew definition window closes when the main window has no active child (here it is hidden).</summary>
    <Fact>
    Public Sub D1_DefinitionHebraique_FermeeSansFenetreActive()
        Dim f = Principal()
        f.btnFermerFenetres.PerformClick()
        Bible_Parser.My.MyProject.Forms.frmReferences.Lancer_Definition_Linguistique_Hebreu("922")
        Attendre()
        Dim w = f.MdiChildren.OfType(Of frmWeb2)().Single()
        w.Hide()
        Attendre()
        Assert.Null(f.ActiveMdiChild)
        w.Close()
        Assert.True(w.IsDisposed)
    End Sub

    ''' <summary>Each Greek headword of the list has its page (Dodson lemma, concordance); "f:" searches French.</summary>
    <Fact>
    Public Sub D1_Grec_MotsDeLaListeEtRechercheFrancaise()
        Dim f = Principal()
        AvecDico(f.GrecAncienGrecBibliqueToolStripMenuItem,
                 Sub(d)
                     For Each mot In {"βίβλος", "γεννάω", "Ἰούδας"}
                         Dim message As String = Nothing
                         AvecDialogue(Sub() d.lstMots.SelectedItem = mot, Sub(m) message = m.Text)
                         Assert.Null(message)
                         Dim html = Page("3")
                         Assert.Contains("<b>" & mot & "</b>", html)
                         Assert.Contains("Concordance : ", html)
                     Next
                     d.txtMot.Text = "f:lumiere "
                     Assert.Contains("1 résultats : ", Page("3"))
                     Assert.Contains(">φῶς</a> : lumière", Page("3"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub D1_LSJ_SigmaFinal_TapeEtChoisi()
        Dim f = Principal()
        AvecDico(f.GrecAncienGrecBibliqueToolStripMenuItem,
                 Sub(d)
                     d.cboDicos.Text = "Liddell Scott Jones, A Greek-English Lexicon"
                     d.txtMot.Text = "logoj "
                     Assert.Contains("λόγος computation, reckoning", Page("3"))
                     d.lstMots.SelectedItem = "θεός"
                     Assert.Contains("θεός God, the Deity.", Page("3"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub D1_Latin_ListeEtDefinitionDeJeanneau()
        Dim f = Principal()
        AvecDico(f.LatinToolStripMenuItem,
                 Sub(d)
                     Assert.Equal({"amo", "deus", "dominus"}, d.lstMots.Items.Cast(Of String)().ToArray())
                     d.txtMot.Text = "amo "
                     Assert.Contains("aimer, chérir", Page("3"))
                     Assert.Equal("amo", d.lstMots.Text)
                     d.txtMot.Text = "dom "
                     Assert.Contains("#*MLS_dominus", Page(Enumerations.CodeHTM.TEXTEHTML_TEMP))
                 End Sub)
    End Sub

    <Fact>
    Public Sub D1_Latin_MotAbsent_MotInconnu()
        Dim f = Principal()
        Dim message As String = ""
        AvecDico(f.LatinToolStripMenuItem,
                 Sub(d) AvecDialogue(Sub() d.txtMot.Text = "qwxz ", Sub(m) message = m.Text))
        Assert.Contains("qwxz", message)
    End Sub

    ''' <summary>"*" in a Latin word adds one space, which starts one lookup of the word without it.</summary>
    <Fact>
    Public Sub D1_Latin_MotMarque_UneSeuleRecherche()
        Dim f = Principal()
        Dim message As String = ""
        AvecDico(f.LatinToolStripMenuItem,
                 Sub(d)
                     AvecDialogue(Sub() d.txtMot.Text = "amo*", Sub(m) message = m.Text)
                     Assert.Equal("amo", d.txtMot.Text)
                 End Sub)
        Assert.Equal("Mot = amo", message)
    End Sub

    ''' <summary>A lone space (an empty word) in the Greek dictionary is looked up without an error.</summary>
    <Fact>
    Public Sub D1_Grec_MotVide_SansErreur()
        Dim f = Principal()
        AvecDico(f.GrecAncienGrecBibliqueToolStripMenuItem,
                 Sub(d)
                     d.txtMot.Text = " "
                     Assert.Contains("λόγος <sup>LXX</sup>", Page("3"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub D1_FrancaisEtAutresLangues_Definitions()
        Dim f = Principal()
        AvecDico(f.FrançaisToolStripMenuItem,
                 Sub(d)
                     d.txtMot.Text = "parole "
                     Assert.Contains("La Parole de Dieu", Page("3"))
                 End Sub)
        AvecDico(f.AutresLanguesToolStripMenuItem,
                 Sub(d)
                     Assert.Equal(2, d.cboDicos.Items.Count)
                     d.txtMot.Text = "word "
                     Assert.Contains("<b>word</b>&nbsp;&nbsp;&nbsp;mot, parole", Page("3"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub D2_Encyclopedies_WestphalSansLesSitesAbsents_LienDeVerset()
        Dim f = Principal()
        AvecDico(f.EncyclopédiesBibliquesToolStripMenuItem,
                 Sub(d)
                     ' Without the site list (key 953) Excelsis is left out.
                     Assert.Equal(1, d.cboDicos.Items.Count)
                     Assert.Equal({"Abel", "Adam", "Babel"}, d.lstMots.Items.Cast(Of String)().ToArray())
                     d.txtMot.Text = "adam "
                     Dim html = Page("163")
                     Assert.Contains("<b>ADAM</b>", html)
                     Assert.Contains("<a href = '#*LSG_Gen 1:27'>Gen 1:27</a>", html)
                     SuivreLien(d, "163", "#*LSG_Gen 1:27", "LSG - Genèse 1:27")
                 End Sub)
    End Sub

    ''' <summary>Without the site list, every encyclopedia kept after the first is listed as its line
    ''' reads, without a line feed before it.</summary>
    <Fact>
    Public Sub D2_Encyclopedies_SansLesSitesAbsents_PlusieursGardees()
        Dim liste As String = ""
        Bible_Parser.fctNavigationGenerale.EmplacementDuFichier(865, liste)
        Dim avant = File.ReadAllBytes(liste)
        File.AppendAllText(liste, "Vigouroux, Dictionnaire de la Bible" & vbCrLf)
        Try
            AvecDico(Principal().EncyclopédiesBibliquesToolStripMenuItem,
                     Sub(d) Assert.Equal({"Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)", "Vigouroux, Dictionnaire de la Bible"},
                                         d.cboDicos.Items.Cast(Of String)().ToArray()))
        Finally
            File.WriteAllBytes(liste, avant)
        End Try
    End Sub

    <Fact>
    Public Sub D3_DictionnaireGrecEtConvertisseurUnicode()
        Dim f = Principal()
        f.DictionnaireDeGrecBibliqueToolStripMenuItem.PerformClick()
        Dim d = Bible_Parser.My.MyProject.Forms.frmDictionnaireGrec
        d.txtMot.Text = "log"
        Assert.Equal({"λογος", "λογιζομαι", "διαλογισμος"}, d.lstSuggest.Items.Cast(Of String)().ToArray())
        d.lstSuggest.SelectedIndex = 0
        d.lstSuggest_Click(Nothing, Nothing)
        Dim def = d.RTF_DefinitionFR.Text
        d.Close()
        Assert.Equal("λόγος", d.txtMot.Text)
        Assert.StartsWith("λόγος ; logos ; parole", def)
        For Each source In {"VG :", "Bailly : logoj", "AMGL : parole", "LSJ : word"}
            Assert.Contains(source, def)
        Next
        f.txtConcordance.Text = ""
        Clipboard.SetText("qeo/j")
        f.ConvertisseurUnicodeToolStripMenuItem.PerformClick()
        Assert.Equal("θεός", f.txtConcordance.Text)
        f.txtConcordance.Text = ""
    End Sub

    ''' <summary>A word typed in BetaCode (shown in Greek by the box's font), then the search
    ''' button: its definition is shown.</summary>
    <Fact>
    Public Sub D3_DictionnaireGrec_MotTapeEtRecherche()
        Dim f = Principal()
        f.DictionnaireDeGrecBibliqueToolStripMenuItem.PerformClick()
        Dim d = Bible_Parser.My.MyProject.Forms.frmDictionnaireGrec
        d.txtMot.Text = "qeoj"
        d.btnRecherche.PerformClick()
        Dim def = d.RTF_DefinitionFR.Text
        d.Close()
        Assert.StartsWith("θεός ; theos ; dieu", def)
    End Sub

    <Fact>
    Public Sub D4_RootFinder_NTLXX_LXX_Classiques_BHS()
        Dim f = Principal()
        AvecDialogue(Sub() f.RootToolStripMenuItem.PerformClick(),
                     Sub(d)
                         Dim r = CType(d, frmRootFinder)
                         r.txtMot.Text = "log "
                         Dim html = Page("3")
                         Assert.Contains("λόγος", html)
                         Assert.Contains("διαλογισμός", html)
                         Assert.Contains("pectoral", html)
                         Assert.StartsWith("Root Finder : 4", r.Text)
                         r.cboVersions.Text = "NT"
                         r.txtMot.Text = "log "
                         Assert.DoesNotContain("pectoral", Page("3"))
                         r.cboVersions.Text = "Classiques"
                         r.txtMot.Text = "logis "
                         Assert.Contains("λογισμός", Page("3"))
                         Assert.Equal("Root Finder : 1 résultats", r.Text)
                         r.cboVersions.Text = "BHS"
                         Dim message As String = ""
                         AvecDialogue(Sub() r.txtMot.Text = "amo ", Sub(m) message = m.Text)
                         Assert.Equal("Root Finder", message)
                     End Sub)
    End Sub

End Class
