' Helps compose entries for a word database. Typing in txtMot scans a lexicon file and fills two
' index-aligned lists. Clicking a suggestion appends the matching full entry to the rtfAjout
' draft, and btnSave moves that draft into rtfDB. Closing the form writes rtfDB to disk. On load,
' matching annotated-Bible HTML pages are gathered, saved and opened. Option Compare Text makes
' the InStr searches here case-insensitive.
Option Compare Text

Public Class frmConcepteurDB

    Private Sub frmConcepteurDB_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Fichier As String = ""
        EmplacementDuFichier("64", Fichier)
        ' Replace puts a line break before every "@", so each entry header starts its own line in
        ' the saved file.
        EnregistreCeDocument(Replace(rtfDB.Text, "@", vbNewLine & "@"), Fichier)
    End Sub

    Private Sub txtMot_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtMot.TextChanged
        Dim Mot As String = txtMot.Text
        If Mot.Length >= 2 Then
            lstSuggest.Items.Clear()
            lstNormal.Items.Clear()
            ' A draft that has no "@" header yet is thrown away; one with a header keeps
            ' accumulating across searches.
            If InStr(rtfAjout.Text, "@") = 0 Then
                rtfAjout.Text = ""
            End If
            Dim oFilePath As String = My.Application.Info.DirectoryPath & "\lex\lst_Mots_NT_Uni_Beta_Strong.bpf"
            Dim oFileToParse As IO.StreamReader = New IO.StreamReader(oFilePath)
            Dim ligneprev As String = ""
            Dim ligne As String = ""
            Dim ligneb As String = ""
            Try
                While oFileToParse.Peek <> -1
                    ligne = oFileToParse.ReadLine()
                    ' Matches the typed text anywhere in the line, not only in the first field.
                    If InStr(ligne, Mot) Then
                        ' Example: for the line "a;b;c", ligneb becomes "b;c", then "b", and
                        ' ligneprev becomes "a", so lstNormal gets "b,a|". A line with fewer than
                        ' two semicolons makes Mid throw, and the empty Catch then ends the whole
                        ' scan.
                        ligneb = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                        ligneb = Mid(ligneb, 1, InStr(ligneb, ";") - 1)
                        ligneprev = Mid(ligne, 1, InStr(ligne, ";") - 1)
                        lstSuggest.Items.Add(ligneb)
                        lstNormal.Items.Add(ligneb & "," & ligneprev & "|")
                    End If
                End While
            Catch ex As Exception
            Finally
                oFileToParse.Close()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Both lists were filled in the same order, so the same index picks the full entry behind the
    ''' suggestion. The first pick opens the draft with an "@" header.
    ''' </summary>
    Private Sub lstSuggest_Click(sender As System.Object, e As System.EventArgs) Handles lstSuggest.Click
        Dim indexChoisi As Integer = lstSuggest.SelectedIndex
        Dim lstN As String = ""
        If rtfAjout.Text = "" Then
            lstNormal.SelectedIndex = indexChoisi
            lstN = lstNormal.Text
            rtfAjout.Text = "@" & lstN & vbNewLine
        Else
            indexChoisi = lstSuggest.SelectedIndex
            lstNormal.SelectedIndex = indexChoisi
            lstN = lstNormal.Text
            rtfAjout.Text &= vbNewLine & lstN
        End If
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        ' The leading line break keeps the new block from joining the last line of rtfDB.
        Dim texteAjoute As String = vbNewLine & rtfAjout.Text
        rtfDB.Text &= texteAjoute
        rtfAjout.Text = ""
    End Sub


    Private Sub frmConcepteurDB_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        rtfAjout.Text = ""

        If Not frmMain.txtConcordance.Text = "" Then

            Dim listeFichiers As List(Of String) = FileHelper.GetFilesRecursive(My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\BIBLE ANNOTEE\ba\ba_" & frmMain.txtConcordance.Text)

            Dim lecteurFichier As IO.StreamReader = Nothing
            Dim contenuLigne As String = ""

            Dim contenuTotal As String = ""
            Dim Doc As String = ""
            For Each nomfich As String In listeFichiers
                ' Keeps every path containing ".htm" except the "_t.htm" pages, and prefixes each
                ' page's content with an "@" line holding its path.
                If InStr(nomfich, ".htm") <> 0 And InStr(nomfich, "_t.htm") = 0 Then
                    lecteurFichier = New IO.StreamReader(nomfich)
                    contenuLigne = lecteurFichier.ReadToEnd()
                    contenuTotal &= vbNewLine & "@" & nomfich & vbNewLine & contenuLigne
                    contenuLigne = ""
                    lecteurFichier.Close()
                    ListBox1.Items.Add(nomfich)
                End If
            Next
            Try
                Clipboard.Clear()
                Clipboard.SetText(contenuTotal)

                EmplacementDuFichier(23, Doc)
                EnregistreCeDocument(contenuTotal, Doc)
                ' Opens the saved file with whatever application the system associates with it.
                System.Diagnostics.Process.Start(Doc)
            Catch ex As Exception
                BP_Log("frmConcepteurDB_Load : " & ex.Message)
            End Try

            ' Lists the top-level files of the commentary folder after the matched pages.
            ListBox1.Items.AddRange(IO.Directory.GetFiles(My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\BIBLE ANNOTEE"))
        End If
    End Sub
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' A manual entry gets its own "@*" header line.
        rtfAjout.Text &= vbNewLine & "@*" & txtManuel.Text & "|" & vbNewLine
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        rtfAjout.Text &= vbNewLine & txtMotManuel.Text & "|"
    End Sub

    Public Class FileHelper
        ''' <summary>
        ''' Walks the tree depth-first with an explicit stack instead of recursion. Directories that
        ''' cannot be read are skipped silently, and the order of the returned paths is not sorted.
        ''' </summary>
        Public Shared Function GetFilesRecursive(initial As String) As List(Of String)
            ' This list stores the results.
            Dim result As New List(Of String)

            ' This stack stores the directories to process.
            Dim stack As New Stack(Of String)

            ' Add the initial directory
            stack.Push(initial)

            ' Continue processing for each stacked directory
            Do While (stack.Count > 0)
                ' Get top directory path
                Dim dir As String = stack.Pop
                Try
                    ' Add all immediate file paths
                    result.AddRange(IO.Directory.GetFiles(dir, "*.*"))

                    ' Loop through all subdirectories and add them to the stack.
                    Dim directoryName As String
                    For Each directoryName In IO.Directory.GetDirectories(dir)
                        stack.Push(directoryName)
                    Next

                Catch ex As Exception
                End Try
            Loop

            ' Return the list
            Return result
        End Function
    End Class
End Class
