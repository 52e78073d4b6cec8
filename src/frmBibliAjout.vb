' Adds a title and file path to the library list. The path is picked through an open-file dialog,
' which the browse button, clicking the path box or entering it can all open. Save appends both to
' the list file found by EmplacementDuFichier(923), closes this form and reloads the list in
' frmBibliotheque. The form opens just below frmBibliotheque. Option Compare Text makes this
' file's = and <> string tests case-insensitive.
Option Compare Text
Public Class frmBibliAjout


    Private Sub btnParcourir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParcourir.Click
        Dim emplacement_ref As String = ""
        Dim dlgOpenFile As New OpenFileDialog

        dlgOpenFile.InitialDirectory = My.Application.Info.DirectoryPath + "\ref"
        dlgOpenFile.Filter = "Fichiers PDF (*.pdf)|*.pdf|Fichiers WORD (*.doc, *.docx)|*.doc;*.docx|Fichiers DJVU (*.djvu)|*.djvu|Tous les fichiers (*.*)|*.*"
        dlgOpenFile.ShowDialog()

        emplacement_ref = dlgOpenFile.FileName

        ' The dialog's result is not checked, but a cancelled dialog leaves FileName empty, so the
        ' current path is kept.
        If dlgOpenFile.FileName <> "" Then
            txtEmplacement.Text = emplacement_ref
            If txtTitre.Text <> "" And txtTitre.Left > 10 And emplacement_ref <> "" Then
                btnSave.Enabled = True
            End If
            Me.btnSave.Focus()
        End If

    End Sub

    Private Sub frmBibliAjout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim posLeft As Integer = 0
        Dim posTop As Integer = 0

        ' Aligns this form with frmBibliotheque's left edge, 32 pixels below its top.
        posTop = frmBibliotheque.Top
        posLeft = frmBibliotheque.Left


        Me.Left = posLeft
        Me.Top = posTop + 32
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Me.Visible = False
        Me.Dispose()
    End Sub

    Private Sub txtEmplacement_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmplacement.TextChanged

    End Sub

    Private Sub txtEmplacement_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEmplacement.MouseClick
        Call btnParcourir_Click(sender, e)
    End Sub

    Private Sub txtEmplacement_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmplacement.Enter
        Call btnParcourir_Click(sender, e)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Dim document As String = "", strEmplacement As String = "", strTitreComplet As String = ""

            strEmplacement = txtEmplacement.Text
            Call EmplacementDuFichier(923, document)

            strTitreComplet = txtTitre.Text


            ' Rewrites the path to start at its last \ref. For C:\App\ref\DVD_1\a.pdf, the first
            ' "fer\" in the reversed string marks that last \ref, and Mid keeps up to its "f".
            ' Reversing back gives f\DVD_1\a.pdf, and prefixing \re yields \ref\DVD_1\a.pdf.
            If strEmplacement.Contains("\ref\DVD_") Then
                strEmplacement = StrReverse(strEmplacement)
                strEmplacement = Mid(strEmplacement, 1, InStr(strEmplacement, "fer\", CompareMethod.Text))
                strEmplacement = StrReverse(strEmplacement)
                strEmplacement = "\re" + strEmplacement
            End If

            Dim ajoutListeTitres As String = strTitreComplet + vbCrLf + strEmplacement

            Dim contenuFicResult As String = ""
            ' The whole list is read and rewritten with the entry appended after a line break, so
            ' each entry adds one title line and one path line.
            Call LitToutCeDocument(document, contenuFicResult)
            contenuFicResult = contenuFicResult + vbCrLf + ajoutListeTitres

            Call EnregistreCeDocument(contenuFicResult, document)
            MessageBox.Show("Nouveau titre ajouté : " + vbCrLf + ajoutListeTitres, "Bibliothèque", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The form is disposed before the list is reloaded from the updated file. An exception
            ' above skips this, shows the error and leaves the form open.
            Me.Visible = False
            Me.Dispose()
            Call frmBibliotheque.InitialiserLaBibliotheque()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Bibliothèque", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    Private Sub frmBibliAjout_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
