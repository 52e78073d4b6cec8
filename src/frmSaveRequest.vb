''' <summary>
''' Lets the user name the query shown in frmDonnees and saves it. The query is copied on load, and
''' the form is shifted up and left. The name box shows a prompt: clicking clears it and typing
''' resets the colour. Saving builds one "name;query" line and puts it, followed by a newline, in
''' front of the whole contents of the file given by EmplacementDuFichier(631), then does the same
''' for the file given by 630; each file is rewritten by EnregistreCeDocument. Any exception is
''' logged, shown, and leaves the form open, and the first file may already have been rewritten by
''' then. Enter saves and Escape closes without saving.
''' </summary>
Public Class frmSaveRequest
    '______________________________________________________________________________________________________________________________________
    '
    '       Save the text query in queries
    '______________________________________________________________________________________________________________________________________

    Private Sub frmSaveRequest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Focus()

        rtfRequete.Text = frmDonnees.rtfRequete.Text

        Me.Top = Me.Top - 18
        Me.Left = Me.Left - 17

    End Sub

    Private Sub txtMot_TextChanged(sender As Object, e As System.EventArgs) Handles txtMot.TextChanged
        txtMot.ForeColor = Color.Black
    End Sub

    Private Sub txtMot_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles txtMot.MouseClick
        If txtMot.Text = "Veuillez donner un nom à votre recherche" Then txtMot.Clear()
        txtMot.ForeColor = Color.Black
    End Sub

    Public Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Dim txtSave As String = rtfRequete.Text
        txtSave = txtMot.Text & ";" & txtSave

        Dim NomFichier As String = ""
        EmplacementDuFichier(631, NomFichier)

        Try
            Dim monStreamReader1 As New System.IO.StreamReader(NomFichier)
            Dim ll_valeur1 As String = ""
            ll_valeur1 = monStreamReader1.ReadToEnd

            monStreamReader1.Close()

            ll_valeur1 = txtSave & vbNewLine & ll_valeur1

            EnregistreCeDocument(ll_valeur1, NomFichier)

            'Enregistre dans les favoris
            EmplacementDuFichier(630, NomFichier)

            Dim monStreamReader2 As New System.IO.StreamReader(NomFichier)
            Dim ll_valeur2 As String = ""
            ll_valeur2 = monStreamReader2.ReadToEnd

            monStreamReader2.Close()

            ll_valeur2 = txtSave & vbNewLine & ll_valeur2

            EnregistreCeDocument(ll_valeur2, NomFichier)

        Catch ex As Exception
            BP_Log("frmSaveRequest_btnSave : " & ex.Message & vbNewLine & ex.StackTrace)
            MessageBox.Show("Votre requête n'a pas pu être enregistrée : " & ex.Message, "", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        MessageBox.Show("Votre requête a été enregistrée dans : tools > sql > queries > requetes_enregistrees.log", "", _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.Close()
        MyBase.Dispose()
    End Sub

    Private Sub txtMot_KeyUp(sender As Object, e As KeyEventArgs) Handles txtMot.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnSave_Click(sender, e)
        End If

        If e.KeyCode = Keys.Escape Then
            Me.Close()
            MyBase.Dispose()
        End If
    End Sub
End Class
