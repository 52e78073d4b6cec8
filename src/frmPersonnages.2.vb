''' <summary>
''' Escape hides the form instead of closing it, keeping the instance, and refocuses frmMain.
''' </summary>
Public Class frmPersonnages
    Private Sub frmPersonnages_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Visible = False
            frmMain.Focus()
        End If
    End Sub

End Class
