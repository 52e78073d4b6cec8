Imports Bible_Parser.frmWeb

Public Class frmExegese

    Private Sub ctl_Web_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        timer_Exegese.Enabled = True
    End Sub

    ''' <summary>
    ''' This is the same "#*" check as in the commentary form, but it is skipped while frmSynopse is
    ''' visible; a handled link stops the timer until the next navigation.
    ''' </summary>
    Private Sub timer_Exegese_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer_Exegese.Tick

        If IsNothing(ctlWeb.Url) = False Then
            Dim sURL As String
            sURL = ctlWeb.Url.ToString()
            If frmSynopse.Visible = False Then
                timer_Exegese.Enabled = True
                If InStr(sURL, "#*", CompareMethod.Text) <> 0 Then
                    timer_Exegese.Enabled = False
                    frmWeb.MenuContextuel_frmWeb(sURL)
                End If
            End If
        End If
    End Sub

End Class
