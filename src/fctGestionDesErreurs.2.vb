' Writes error entries to a log file under the application folder and shows fixed information
' boxes chosen by a code. BP_Log stamps the message with the current time and the main form's
' current version, book, chapter and verse, appends it, then removes every "*" from the main
' form's title and clears two status labels. Any exception inside it is swallowed, so a failed log
' write never reaches the caller. MessageBloquant knows two codes and shows nothing for any other.
Option Compare Text
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.IO

Friend Module fctGestionDesErreurs
	
	
    Public Sub BP_Log(ByVal message As String)
        Dim cheminFichier As String
        Dim titreDeFenêtre As String
        Dim contenu As String
        Dim position As Integer

        Try
            cheminFichier = My.Application.Info.DirectoryPath & "\tools\log\BP_evenements.log"
            titreDeFenêtre = frmMain.Text
            ' Zero when the title holds no "*", which makes the title update below skip.
            position = InStr(1, titreDeFenêtre, "*", vbTextCompare)
            contenu = "*" & DateAndTime.Now.ToString & " : " & vbNewLine & frmMain.txtVersion.Text & " " & frmMain.cboLivres.Text & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text & vbNewLine & "Erreur rencontrée : " & message

            ' Appends the entry and creates the file if it is absent; the file is closed even when
            ' the write fails.
            File.AppendAllText(cheminFichier, contenu & Environment.NewLine)

            ' Only a title that contained "*" is rewritten; Replace drops every occurrence.
            If position <> 0 Then
                titreDeFenêtre = Replace(titreDeFenêtre, "*", "", , , CompareMethod.Text)
                frmMain.Text = titreDeFenêtre.ToString
            End If

            ' Both status labels are cleared even when the title was left alone.
            frmMain.Info.Text = ""

            frmMain.Infos2.Text = ""

        Catch ex As Exception

        End Try

    End Sub

    Public Sub MessageBloquant(ByVal codemsg As String)
        ' Option Compare Text makes these comparisons case-insensitive, so "bhsnc" also matches.
        If codemsg = "BHSNC" Then
            MessageBox.Show("La BHS cantillée ne permet pas de recherches." & vbCrLf & "Reportez-vous aux Options > Modules bibliques.", "Bible Parser", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        If codemsg = "BHS_PM" Then
            MessageBox.Show("L'analyse morphologique (hébreu) de ce mot n'est pas disponible.", "Bible Parser", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

End Module
