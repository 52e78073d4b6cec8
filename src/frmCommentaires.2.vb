Option Compare Text
Public Class frmCommentaires
    Private Sub timer_Commentaires_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_Commentaires.Tick
        If Not IsNothing(ctlWeb.Url) Then
            Dim CliqueLocalisation As String = ctlWeb.Url.ToString
            ' URLs that contain "#*" are passed to the frmWeb context menu.
            If InStr(CliqueLocalisation, "#*") <> 0 Then
                timer_Commentaires.Enabled = False
                frmWeb.MenuContextuel_frmWeb(CliqueLocalisation)
            End If
        End If
    End Sub

    Private Sub ctlWeb_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        ' The 1 ms timer starts at each navigation. From then on it polls ctlWeb.Url until a "#*" URL is handled.
        timer_Commentaires.Enabled = True
    End Sub
End Class
