' Jobs E1 (frmReferences from frmNew, the references report) and E2 (links of the result pages).
Public Class ReferencesTests

    Private Shared Function Page(cle As Integer) As String
        Dim chemin As String = ""
        EmplacementDuFichier(cle, chemin)
        Return File.ReadAllText(chemin)
    End Function

    ''' <summary>Opens frmReferences as frmNew's Références picture does, types the word (first
    ''' followed by a space, for the suggestions), then OK; returns the report window's title.</summary>
    Private Shared Function Rechercher(f As frmMain, mot As String, ByRef suggestions As String) As String
        Dim s As String = ""
        Dim n As New frmNew
        Dim clic = GetType(frmNew).GetMethod("Reference_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        AvecDialogue(Sub() clic.Invoke(n, {n, EventArgs.Empty}),
                     Sub(d)
                         Dim r = CType(d, frmReferences)
                         r.txtMot.Text = mot & " "
                         s = Page(3)
                         r.txtMot.Text = mot
                         r.btnGo.PerformClick()
                     End Sub)
        suggestions = s
        Dim w = f.MdiChildren.FirstOrDefault(Function(x) x.Text.StartsWith("Références Françaises"))
        Assert.NotNull(w)
        Dim titre = w.Text
        w.Close()
        Attendre()
        Return titre
    End Function

    <Fact>
    Public Sub Rapport_DUnMot()
        Dim f = Principal()
        Dim sugg As String = ""
        Assert.Equal("Références Françaises : abel", Rechercher(f, "abel", sugg))
        Assert.Contains("#*RRS_Abel", sugg)
        Dim html = Page(168)
        Assert.Contains("#*LSG_Gn 4:1", html)
        Assert.Contains("#*LSG_Mat 23:35-36", html)
        Assert.Contains("#*STR_H1893", html)
        Assert.Contains("#*PDB_Abel", html)
        Assert.Contains("Second fils d'Adam", html)
        Assert.Contains("#*Calmet_Babel", html)
        Assert.Contains("#*BIBLI_Calmet_Dictionnaire.pdf", html)
        Assert.DoesNotContain("Adam[[", html)
    End Sub

    <Fact>
    Public Sub Rapport_DUnMotQuAucuneSourceNeTient()
        Dim f = Principal()
        Dim sugg As String = ""
        Rechercher(f, "xylophone", sugg)
        Dim html = Page(168)
        Assert.DoesNotContain("#*LSG_", html)
        Assert.DoesNotContain("#*PDB_", html)
        Assert.Contains("Aucune entrée", Page(162))
    End Sub

End Class
