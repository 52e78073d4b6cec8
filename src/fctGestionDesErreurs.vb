Option Compare Text

Imports System.IO


''' <summary>
''' Module Fonctions de gestion des erreurs.
''' </summary>
Module fctGestionDesErreurs

    ''' <summary>
    ''' Permet d'inscrire en box l'erreur rencontrée.
    ''' </summary>
    ''' <param name="message">Le message de l'erreur.</param>
    Public Sub BP_Log(ByVal message As String)
        ' Any failure while logging is swallowed, so this never throws to its caller.
        Try
            Dim d As String = My.Application.Info.DirectoryPath & "\tools\log\BP_evenements.log"
            Dim titre As String = frmMain.Text
            Dim v As Integer = InStr(titre, "*", vbTextCompare)
            Dim line As String = "*" & DateTime.Now.ToString & " : " & vbNewLine & frmMain.txtVersion.Text & " " & frmMain.cboLivres.Text & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text & vbNewLine & "Erreur rencontrée : " & message
            ' The entry is appended and the file closed even when the write fails. The folder must
            ' already exist, or the entry is silently lost.
            File.AppendAllText(d, line & Environment.NewLine)
            ' After an error is logged, any "*" is removed from the main form's title.
            If v <> 0 Then
                titre = Replace(titre, "*", "")
                frmMain.Text = titre.ToString
            End If
            frmMain.Info.Text = ""
            frmMain.Infos2.Text = ""
        Catch ex As Exception
            'An error occured while loggin.
        End Try
    End Sub

    ''' <summary>
    ''' Procedure de gestion des erreurs applicatives
    ''' </summary>
    Public Sub MessageBloquant(ByVal codemsg As String)
        ' Only these two codes show a notice, and any other code does nothing. Option Compare Text
        ' makes the comparison case-insensitive.
        If codemsg = "BHSNC" Then MessageBox.Show("La BHS cantillée ne permet pas de recherches." & vbNewLine & "Reportez-vous aux Options > Modules bibliques.", "Bible Parser", MessageBoxButtons.OK, MessageBoxIcon.Information)
        If codemsg = "BHS_PM" Then MessageBox.Show("L'analyse morphologique (hébreu) de ce mot n'est pas disponible.", "Bible Parser", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Module
