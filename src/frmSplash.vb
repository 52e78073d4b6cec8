Public Class frmSplash

    ' The splash shows the program's title and version while frmMain loads (frmMain_Load).
    Private Sub frmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitre.Text = My.Application.Info.Title
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

End Class
