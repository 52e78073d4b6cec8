' Shows a French hint in lblInfo for whichever of Reference, Langues, Media or Corpus the pointer
' rests on, and clears it when the pointer rests on the bare form. Escape closes and disposes the
' form.
Partial Public Class frmNew
    Private Sub frmNew_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Me.Dispose()
        End If
    End Sub
    Private Sub Reference_MouseHover(sender As Object, e As System.EventArgs) Handles Reference.MouseHover
        lblInfo.Text = "Références : mot, péricope, thème"
    End Sub

    ''' <summary>
    ''' A hint therefore stays shown after leaving a control, until the pointer rests on the form's
    ''' own surface.
    ''' </summary>
    Private Sub frmNew_MouseHover(sender As Object, e As System.EventArgs) Handles Me.MouseHover
        lblInfo.Text = ""
    End Sub

    Private Sub Langues_MouseHover(sender As Object, e As System.EventArgs) Handles Langues.MouseHover
        lblInfo.Text = "Langues : mot grec, hébreu"
    End Sub

    Private Sub Media_MouseHover(sender As Object, e As System.EventArgs) Handles Media.MouseHover
        lblInfo.Text = "Recherche de Références Anglaises"
    End Sub

    Private Sub Corpus_MouseHover(sender As Object, e As System.EventArgs) Handles Corpus.MouseHover
        lblInfo.Text = "Corpus : concordance, requête"
    End Sub

End Class
