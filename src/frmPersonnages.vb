Public Class frmPersonnages


    ''' <summary>
    ''' Hiding instead of closing keeps the form for reuse; focus returns to frmMain.
    ''' </summary>
    Private Sub frmPersonnages_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Visible = False
            frmMain.Focus()
        End If
    End Sub

    Private Sub frmPersonnages_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
