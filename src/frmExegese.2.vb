Option Compare Text
Public Class frmExegese
    Private Sub ctl_Web_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        ' The 1 ms timer starts at each navigation. From then on it polls ctlWeb.Url until a "#*"
        ' link is handled.
        timer_Exegese.Enabled = True
    End Sub

    Private Sub timer_Exegese_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_Exegese.Tick
        If Not IsNothing(ctlWeb.Url) Then
            Dim CliqueLocalisation As String = ctlWeb.Url.ToString
            ' The context menu opens only while frmSynopse is hidden.
            If frmSynopse.Visible = False Then
                timer_Exegese.Enabled = True
                If InStr(CliqueLocalisation, "#*") <> 0 Then
                    timer_Exegese.Enabled = False
                    frmWeb.MenuContextuel_frmWeb(CliqueLocalisation)
                End If
            End If
        End If
    End Sub
End Class
