' Main-form handlers for opening the online documentation and for turning a .bpf file into a list
' copied to the clipboard. The list handler reads the chosen file line by line, passes each line's
' first three characters to DecodeAbrev and adds the returned abbrev only when it differs from the
' previous line's.
Option Strict On
Option Explicit On

Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Delegate Sub dInformationsContextuelles()

    Private Sub bgw_Commentaires_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgw_Commentaires.ProgressChanged

    End Sub

    Private Sub CréerUnTamponDeRéférencestitresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CréerUnTamponDeRéférencestitresToolStripMenuItem.Click
        Dim fic_bpf As New OpenFileDialog
        Dim fichier_entree As String
        Dim reader As System.IO.StreamReader

        fic_bpf.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        fic_bpf.Filter = "Fichiers Bible Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        ' Overrides the Documents folder set above; only this folder is used.
        fic_bpf.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"
        fic_bpf.ShowDialog()

        fichier_entree = fic_bpf.FileName

        Dim ligneEnEntier As String = ""
        Dim posDeuxPoints As Integer = 0
        Dim sortie As String = ""
        Dim abbrev As String = ""
        Dim abbrev_prec As String = ""
        Dim abbrev_out As String = ""

        ' A cancelled dialog leaves FileName empty, so nothing is read.
        If fichier_entree <> "" Then

            Info.Text = "Conversion initiée..."

            reader = New System.IO.StreamReader(fichier_entree)

            Do While reader.Peek <> -1

                ligneEnEntier = reader.ReadLine

                ' Finds the first space after the first colon. For "Gen 1:1 Au commencement", ":"
                ' is at 6, the search starts at 7 and returns 8, so "Gen 1:1 " is kept; a line
                ' without such a space gives 0 and becomes empty.
                posDeuxPoints = InStr(InStr(ligneEnEntier, ":") + 1, ligneEnEntier, " ")
                ligneEnEntier = Mid(ligneEnEntier, 1, posDeuxPoints)

                abbrev_out = Mid(ligneEnEntier, 1, 3)
                Call DecodeAbrev(abbrev, abbrev_out)

                ' Only consecutive repeats are merged; a value recurring later is added again, and
                ' the leading vbNewLine puts an empty first line in the output.
                If abbrev <> abbrev_prec Then
                    sortie = sortie & vbNewLine & abbrev
                End If

                abbrev_prec = abbrev
                ' Both are reset so every line starts from empty values.
                abbrev = ""
                abbrev_out = ""

            Loop

            reader.Close()

            ' The clipboard is left untouched when nothing was collected, though the completion
            ' message still appears.
            If sortie <> "" Then System.Windows.Forms.Clipboard.SetText(sortie)

            MessageBox.Show("Fini : " & "résultats copiés dans le Presse Papier", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Info.Text = ""
            Me.Refresh()

        End If

    End Sub

    Private Sub DocumentationEnLigneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentationEnLigneToolStripMenuItem.Click

        System.Diagnostics.Process.Start("http://documentation.example/hlp/documentation/Bible%20Parser%202015.html")

    End Sub
End Class
