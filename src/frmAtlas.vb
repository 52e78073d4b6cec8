Public Class frmAtlas
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim pctDestination As PictureBox
        pctDestination = (sender)
        Dim Emplacement As String = ""
        EmplacementDuFichier(128, Emplacement)
        ' Skips the colon and space: "Atlas: Canaan" opens "Canaan.jpg". Without a colon, the
        ' first character is dropped.
        Emplacement &= "\" & Mid(Me.Text, InStr(Me.Text, ":", vbTextCompare) + 2, Me.Text.Length) & ".jpg"
        Process.Start(Emplacement)
    End Sub
    Private Sub frmAtlas_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Hidden rather than closed, so it can reopen.
            Me.Visible = False
            frmMain.Focus()
        End If
    End Sub
    Private Sub frmAtlas_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
