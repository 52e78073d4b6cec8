''' <summary>
''' Offers two entry points, each opened as a modal window: the Greek concordance and the query form
''' frmDonnees. Hovering a button writes its description into lblInfo, and hovering the form clears
''' it. On Error Resume Next in both click handlers discards any failure while opening.
''' </summary>
Public Class frmConcordanceChoixCorpus

    Private Sub Corpus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCorpusGrec.Click

        On Error Resume Next
        frmConcordanceGrec.ShowDialog()
        ' ShowDialog blocks until the concordance window closes, so this form stays visible behind
        ' it and is hidden only afterwards, whereas btnRequete_Click hides it first.
        Me.Visible = False

    End Sub

    Private Sub btnCorpusGrec_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCorpusGrec.MouseHover
        lblInfo.Text = "Grec : NA27, LXX"
    End Sub

    Private Sub frmConcordanceChoixCorpus_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        lblInfo.Text = ""
    End Sub

    Private Sub btnRequete_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRequete.MouseHover
        lblInfo.Text = "Effectuer une requête : Grec, Hébreu, Français, Latin"
    End Sub

    Private Sub btnRequete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRequete.Click
        On Error Resume Next
        Me.Visible = False
        frmDonnees.ShowDialog()

    End Sub
    Private Sub frmConcordanceChoixCorpus_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
