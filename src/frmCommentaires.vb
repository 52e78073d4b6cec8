' Polls the browser's URL on a timer after each navigation. Once the URL contains "#*", the timer
' stops and the URL goes to frmWeb.MenuContextuel_frmWeb, until the next navigation restarts
' polling.
Imports Bible_Parser.frmWeb

Public Class frmCommentaires

    Private Sub timer_Commentaires_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_Commentaires.Tick

        If IsNothing(ctlWeb.Url) = False Then
            Dim sURL As String
            sURL = ctlWeb.Url.ToString()
            If InStr(sURL, "#*", CompareMethod.Text) <> 0 Then
                timer_Commentaires.Enabled = False
                frmWeb.MenuContextuel_frmWeb(sURL)
            End If
        End If
    End Sub

    Private Sub ctlWeb_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        timer_Commentaires.Enabled = True
    End Sub
End Class
