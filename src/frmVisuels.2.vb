''' <summary>
''' Gives flow focus whenever it is clicked or the pointer enters it. Escape hides the form, keeping
''' its instance, and refocuses frmMain.
''' </summary>
Public Class frmVisuels
    Private Sub flow_Click(sender As Object, e As System.EventArgs) Handles flow.Click
        flow.Focus()
    End Sub
    Private Sub flow_MouseEnter(sender As Object, e As System.EventArgs) Handles flow.MouseEnter
        flow.Focus()
    End Sub
    Private Sub frmVisuels_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Visible = False
            frmMain.Focus()
        End If
    End Sub
End Class
