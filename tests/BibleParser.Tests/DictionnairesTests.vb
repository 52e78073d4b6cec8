' Tests of the dictionaries, encyclopedias and root finder (jobs D1-D4), opened from frmMain's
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
                     Assert.Contains("#*MLS_dominus", Page("1111"))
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
                 End Sub)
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
