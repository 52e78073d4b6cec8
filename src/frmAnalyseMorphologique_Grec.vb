Public Class frmAnalyseMorphologique_Grec

    Private Sub frmAnalyseMorphologique_Grec_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Place the popup just below and to the right of the mouse pointer.
        Me.Top = System.Windows.Forms.Control.MousePosition.Y + 8
        Me.Left = System.Windows.Forms.Control.MousePosition.X + 25

        ' Cap the position so the popup never starts beyond these fixed screen coordinates.
        If Me.Left > 1500 Then Me.Left = 1500
        If Me.Top > 700 Then Me.Top = 700


    End Sub

    Private Sub frmAnalyseMorphologique_Grec_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Any resize, including minimising, hides the popup.
        Me.Hide()
    End Sub
    Private Sub frmAnalyseMorphologique_Grec_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
