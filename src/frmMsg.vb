' Records a yes/no answer as "Oui" or "Non" in frmMain.Info.Text and hides the form; closing it
' any other way stores "Non".
Option Compare Text
Public Class frmMsg
    Private Sub btnOui_Click(sender As Object, e As EventArgs) Handles btnOui.Click
        frmMain.Info.Text = "Oui"
        Me.Hide()
    End Sub
    Private Sub btnNon_Click(sender As Object, e As EventArgs) Handles btnNon.Click
        frmMain.Info.Text = "Non"
        Me.Hide()
    End Sub
    Private Sub frmMsg_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Option Compare Text makes these comparisons ignore case, so "oui" already counts as an
        ' answer and is kept.
        If frmMain.Info.Text <> "Oui" And frmMain.Info.Text <> "Non" Then
            frmMain.Info.Text = "Non"
        End If
    End Sub
    Private Sub txtMsg_TextChanged(sender As Object, e As EventArgs) Handles txtMsg.TextChanged
        If Me.txtMsg.Text.Length > 125 Then
            Me.txtMsg.ScrollBars = RichTextBoxScrollBars.Vertical
        End If
    End Sub
End Class
