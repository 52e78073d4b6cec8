''' <summary>
''' Shows a verse in a small window at the mouse pointer. afficheLeVerset puts the text in Label1
''' and loads a formatted copy into ctlWeb through a saved file. Clicking the form, Label1 or
''' PictureBox1 hides and disposes the window. Leaving Label1 starts Timer1, whose tick fades the
''' window out and closes it, unless moving back onto Label1 has stopped the timer first.
''' </summary>
Public Class frmAfficheLSG

    Private Sub frmAfficheLSG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Manual start position is what makes the Location set next take effect, so the window's
        ' top-left corner lands on the pointer.
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = Cursor.Position
        PictureBox1.Focus()
    End Sub

    Private Sub frmAfficheLSG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Hide()
        Me.Dispose()
    End Sub

    Private Sub frmAfficheLSG_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Me.Hide()
        Me.Dispose()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Me.Hide()
        Me.Dispose()
    End Sub

    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick

    End Sub

    Public Sub afficheLeVerset(ByRef txt As String)
        Dim document As String = ""
        Me.Label1.Text = txt
        Call AccentsHTML(txt)
        ' Because txt is ByRef, the caller's variable ends up holding this prefixed text, while
        ' Label1 keeps the text as it was received.
        txt = "<font face = 'Gentium' size = '3'><p align = 'justify'>" + txt
        Call EmplacementDuFichier(3, document)
        Call EnregistreCeDocument(txt, document)
        ctlWeb.Navigate(document)

    End Sub

    Private Sub frmAfficheLSG_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave

    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Timer1.Enabled = True
    End Sub

    Private Sub frmAfficheLSG_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim t As Integer

        t = 90
        ' Opacity steps through 0.9, 0.7, 0.5, 0.3 and 0.1, 80 ms apart, and the loop exits when t
        ' reaches -10. Refresh repaints each step because Sleep blocks the UI thread.
        Do Until t < 10
            Me.Opacity = t / 100
            Me.Refresh()
            System.Threading.Thread.Sleep(80)
            t += -20
        Loop

        Me.Close()


    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        Timer1.Enabled = False
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        Me.Hide()
        Me.Dispose()
    End Sub

End Class
