''' <summary>
''' Works as a start menu. Hovering over one of four choices writes a French description into
''' lblInfo, and hovering over the form itself clears it. Clicking a choice brings up frmMain, opens
''' a modal search window, then closes and disposes this menu once that window returns. Escape
''' closes the menu without opening anything.
''' </summary>
Public Class frmNew

    Private Sub frmNew_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Me.Dispose()

        End If
    End Sub

  
    Private Sub Reference_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Reference.MouseHover

        lblInfo.Text = "Références : mot, péricope, thème"
    End Sub


    Private Sub frmNew_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        ' Hovering over the form's own surface wipes the description left by the last choice
        ' hovered.
        lblInfo.Text = ""
    End Sub

    Private Sub Langues_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Langues.MouseHover
        lblInfo.Text = "Langues : mot grec, hébreu"
    End Sub

  

    Private Sub Media_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Media.MouseHover
        lblInfo.Text = "Recherche de Références Anglaises"
    End Sub

    Private Sub Corpus_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Corpus.MouseHover
        lblInfo.Text = "Corpus : concordance, requête"
    End Sub


    Private Sub Reference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Reference.Click
        ' On Error Resume Next lets each later step run even if an earlier one fails, so the menu
        ' still closes. ShowDialog blocks, so Close and Dispose run only after frmReferences is
        ' dismissed.
        On Error Resume Next
        frmMain.Show()
        frmReferences.Text = "Recherche de Références"
        frmReferences.ShowDialog()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Langues_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Langues.Click
        On Error Resume Next

        frmMain.Show()
        ' Reference_Click, Langues_Click and Media_Click differ only in the caption they give
        ' frmReferences before opening it.
        frmReferences.Text = "Dictionnaires linguistiques"
        frmReferences.ShowDialog()
        Me.Close()
        Me.Dispose()
    End Sub

  
    Private Sub Media_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Media.Click
        On Error Resume Next
        frmMain.Show()
        frmReferences.Text = "Recherche de Références Anglaises"
        frmReferences.ShowDialog()
        Me.Close()
        Me.Dispose()
    End Sub

   
    Private Sub Corpus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Corpus.Click
        On Error Resume Next
        frmMain.Show()
        ' Opens the corpus picker instead of frmReferences and sets no caption.
        frmConcordanceChoixCorpus.ShowDialog()
        Me.Close()
        Me.Dispose()
    End Sub


End Class
