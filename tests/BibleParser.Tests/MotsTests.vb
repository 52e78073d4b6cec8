' Job G1: hovering a word of a passage window shows its gloss and morphology in the main window.
Public Class MotsTests

    Private Shared Function Ouvrir(version As String, livre As String) As frmRTF
        Dim f = Principal()
        f.txtVersion.Text = version
        f.cboLivres.Text = livre
        f.txtChapitre.Text = "1"
        f.txtVerset.Text = "1"
        f.btnGo.PerformClick()
        Attendre(500)
        Return f.MdiChildren.OfType(Of frmRTF)().First(Function(x) x.Text.StartsWith(version & " - " & livre & " 1:1"))
    End Function

    ''' <summary>Moves the mouse over 'mot' as the RTF's MouseMove event would, then closes the window.</summary>
    Private Shared Function Survol(version As String, livre As String, mot As String) As String
        Dim w = Ouvrir(version, livre)
        w.Activate()
        Dim p = w.RTF.GetPositionFromCharIndex(w.RTF.Text.IndexOf(mot) + 2)
        GetType(frmRTF).GetMethod("RTF_MouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(w, {w.RTF, New MouseEventArgs(MouseButtons.None, 0, p.X + 1, p.Y + 2, 0)})
        w.Close()
        Return Principal().txtMotSurvole.Text
    End Function

    <Fact>
    Public Sub G1_Grec_GlosseLemmeEtStrong()
        Assert.Equal("βίβλος :  livre (βίβλος 976)", Survol("NA27", "Matthieu", "Βίβλος"))
        Assert.Contains("nnsf", Principal().Info.Text)
    End Sub

    <Fact>
    Public Sub G1_Francais_StrongDuVerset()
        Assert.Equal("רֵאשִׁית : commencement (7225)", Survol("LSG", "Genèse", "commencement"))
    End Sub

    <Fact>
    Public Sub G1_Hebreu_StrongEtDefinition()
        Assert.EndsWith(": bara (בָּרָא 1254)", Survol("BHS", "Genèse", "בָּרָא"))
    End Sub

    <Fact>
    Public Sub G1_MotAbsentDuLexique_LeMotSeul()
        Assert.Equal("Ἰησοῦ", Survol("NA27", "Matthieu", "Ἰησοῦ"))
    End Sub

End Class
