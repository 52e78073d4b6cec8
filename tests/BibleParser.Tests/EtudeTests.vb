' Jobs E3-E7, E9, E11, E12: the study buttons of the main toolbar, run through frmMain.
Public Class EtudeTests

    Private Shared Function Aller(livre As String, chapitre As String, verset As String) As frmMain
        Dim f = Principal()
        f.cboLivres.Text = livre
        f.txtChapitre.Text = chapitre
        f.txtVerset.Text = verset
        f.Info.Text = ""
        f.leversetencours = ""
        Return f
    End Function

    Private Shared Function Page(cle As Integer) As String
        Dim chemin As String = ""
        EmplacementDuFichier(cle, chemin)
        Return File.ReadAllText(chemin)
    End Function

    ''' <summary>Waits for the child window whose title starts with 'titre', then closes it.</summary>
    Private Shared Function Fenetre(f As frmMain, titre As String) As String
        Dim fin = Date.Now.AddSeconds(15)
        Dim w As Form = Nothing
        Do While w Is Nothing AndAlso Date.Now < fin
            Attendre(100)
            w = f.MdiChildren.FirstOrDefault(Function(x) x.Text.StartsWith(titre))
        Loop
        Assert.NotNull(w)
        Dim t = w.Text
        w.Close()
        Return t
    End Function

    <Fact>
    Public Sub Exegese_DuVerset_DansFrmExegese()
        Dim f = Aller("Genèse", "1", "2")
        f.btnInfoContextuelles.PerformClick()
        Fenetre(f, "Exégèse : Genèse 1:2")
        Dim html = Page(425)
        Assert.Contains("Treasury of Scriptural Knowledge", html)
        Assert.Contains("informe et vide", html)
        Assert.DoesNotContain("commencement", html)
    End Sub

    <Fact>
    Public Sub ReferencesCroisees_DuVerset()
        Dim f = Aller("Genèse", "1", "1")
        f.btnTSK.PerformClick()
        Fenetre(f, "TSK - Genèse 1:1")
        Dim html = Page(60)
        Assert.Contains("#*LSG_Gen_2:4", html)
        Assert.Contains("#*LSG_Gen_2:3", html)
        Assert.DoesNotContain("Gen_1:9", html)
    End Sub

    <Fact>
    Public Sub Commentaires_DuVerset_EtVersetSansNote()
        Dim f = Aller("Genèse", "1", "1")
        f.btnCommentaires.PerformClick()
        Fenetre(f, "Commentaires : Genèse 1:1")
        Assert.Contains("bara", Page(168))
        f = Aller("Genèse", "1", "3")
        f.btnCommentaires.PerformClick()
        Fenetre(f, "Commentaires : Genèse 1:3")
        Assert.Contains("Aucun résultat", Page(168))
    End Sub

    <Fact>
    Public Sub VersionsFrancaises_DuVerset()
        Dim f = Aller("Genèse", "1", "1")
        f.btnVersionsFR.PerformClick()
        Fenetre(f, "VVF - Versions françaises : Genèse 1:1")
        Assert.Contains("commencement", Page(461))
    End Sub

    <Fact>
    Public Sub InterlinearParser_DuVerset()
        Dim f = Aller("Genèse", "1", "1")
        Dim avant = f.MdiChildren.Length
        f.InterlinearParserToolStripMenuItem.PerformClick()
        Attendre()
        Dim html = Page(3)
        Assert.Contains("'Strong = 7225'>בְּרֵאשִׁית</a>", html)
        Assert.Contains("Au commencement", html)
        f.MdiChildren.Last().Close()
    End Sub

    <Fact>
    Public Sub Audio_LitPuisMetEnPause()
        Dim f = Aller("Genèse", "1", "1")
        f.player.URL = ""
        f.btnAudio.PerformClick()
        Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, f.player.playState)
        Assert.EndsWith("01.001.bereshit.1.mp3", f.player.URL)
        f.btnAudio.PerformClick()
        Assert.Equal(WMPLib.WMPPlayState.wmppsPaused, f.player.playState)
        f.player.URL = ""
    End Sub

    <Fact>
    Public Sub Visuels_ClicDroit_ReferenceExacte()
        Dim f = Aller("Genèse", "1", "2")
        f.GetType().GetMethod("btnVisuels_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(f, {f.btnVisuels, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
        Dim titre = ""
        AvecDialogue(Sub() f.btnVisuels.PerformClick(), Sub(d) titre = d.Text)
        Assert.Contains("recherche exacte", titre)
        Assert.Equal("1 visuel : Genèse 1:2 (false)", f.btnVisuels.ToolTipText)
    End Sub

End Class
