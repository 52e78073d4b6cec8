''' <summary>
''' Viewer window whose flow control takes keyboard focus when clicked or when the mouse enters it.
''' Escape only hides the window and gives focus back to frmMain, and closing it sets DialogResult
''' to Cancel.
''' </summary>
Public Class frmVisuels

    Private Sub flow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles flow.Click
        flow.Focus()
    End Sub

  
    Private Sub flow_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles flow.MouseEnter
        flow.Focus()
    End Sub

 
    Private Sub frmVisuels_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Hiding rather than closing keeps this form instance for the next time it is shown.
            Me.Visible = False
            frmMain.Focus()
        End If
    End Sub

    Private Sub flow_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles flow.MouseMove
        ' Every mouse move over flow creates a new ToolTip and sets an empty tip on PictureBox1.
        Dim toolTip1 As New ToolTip
        toolTip1.SetToolTip(Me.PictureBox1, "")
    End Sub

  
  
    Private Sub frmVisuels_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
