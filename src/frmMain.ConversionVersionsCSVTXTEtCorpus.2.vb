' Two menu handlers turn a verse-per-line text file into a table. Each asks for a source file and
' parses lines made of a three-character code, a space, chapter:verse, a space and the text. Kept
' verses are numbered from 1 in reading order. One handler writes a semicolon-separated .csv; the
' other writes a tab-separated .txt with a header and a Corpus column that NatureDuCorpus fills
' from the book name. Both build the whole output in one string, change CR LF into a lone CR, and
' save it through fctNavigationGenerale.EnregistreCeDocument into tools\sql under the application
' directory, named after the source file without its last extension.
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Conversions"

    Private Sub ConvertirUneVersionEnCSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertirUneVersionEnCSVToolStripMenuItem.Click
        Dim openFileConverter As New OpenFileDialog()
        openFileConverter.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        openFileConverter.Filter = "Fichiers Bible Parser (*.bpf)|*bpf|Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        openFileConverter.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so nothing is read or written.
        If Not openFileConverter.FileName = "" Then
            Info.Text = "Conversion initiée..."
            ' The loop below runs on the UI thread, so without this repaint the status text would
            ' not show until the conversion ends.
            Me.Refresh()
            Dim fichier As String = "" : Dim lecture As System.IO.StreamReader = Nothing : Dim lignedocument, documentcomplet, ligneafficher, PartieDocument_Abreviation, PartieDocument_Chapitre, PartieDocument_Verset, nomDuFichier As String : lignedocument = "" : documentcomplet = "" : ligneafficher = "" : PartieDocument_Abreviation = "" : PartieDocument_Chapitre = "" : PartieDocument_Verset = ""
            Try
                Dim VerseId As Integer = 0 : Dim VerseIdString As String = ""

                lecture = New System.IO.StreamReader(openFileConverter.FileName)
                Do While lecture.Peek <> -1
                    lignedocument = lecture.ReadLine
                    If Not lignedocument = "" Then
                        ' A line is kept only if it does not start with "#" and its fourth
                        ' character is a space, as in "Gen 1:1 Au commencement"; other lines are
                        ' dropped without advancing VerseId.
                        If Mid(lignedocument, 1, 1) = "#" Or Not Mid(lignedocument, 4, 1) = " " Then
                            'No biblical text : skip the following
                        Else
                            ' Trace for "Gen 1:1 Au commencement": the code is "Gen" and the rest
                            ' is " 1:1 Au commencement", which gives chapter " 1" (trimmed when
                            ' written), then "1 Au commencement", then verse "1" and text "Au
                            ' commencement".
                            PartieDocument_Abreviation = Mid(lignedocument, 1, 3)
                            lignedocument = Mid(lignedocument, 4, lignedocument.Length)
                            ' Every kept line needs a ":" after the chapter and a space after the
                            ' verse number. Without them InStr returns 0, Mid gets a length of -1
                            ' and throws. Here, as in the tab-separated handler, the exception
                            ' skips only the bad line, and VerseId is not advanced for it.
                            Try
                            PartieDocument_Chapitre = Mid(lignedocument, 1, InStr(lignedocument, ":") - 1)
                            lignedocument = Trim(lignedocument)
                            lignedocument = Mid(lignedocument, InStr(lignedocument, ":") + 1, lignedocument.Length)
                            lignedocument = Trim(lignedocument)
                            PartieDocument_Verset = Mid(lignedocument, 1, InStr(lignedocument, " ") - 1)
                            lignedocument = Mid(lignedocument, InStr(lignedocument, " ") + 1, lignedocument.Length)
                            Catch e8 As Exception : Continue Do
                            End Try
                            ' Apostrophes become backticks before double quotes become
                            ' apostrophes, so quotes from the source end up as apostrophes and are
                            ' not also turned into backticks.
                            lignedocument = Replace(lignedocument, "'", "`") 'traitement 29 09 2017
                            ' VerseId counts only lines that were parsed, so ids stay consecutive
                            ' even when lines are skipped.
                            VerseId += 1 : VerseIdString = VerseId.ToString

                            lignedocument = Replace(lignedocument, Chr(34), "'")
                            ' The text is written between double quotes and fields are split on
                            ' ";", so both characters are replaced in the text first; otherwise a
                            ' semicolon inside a verse would add columns.
                            lignedocument = Replace(lignedocument, ";", "%")

                            ' Produces rows such as: Gen 1:1;Gen;1;1;"Au commencement";1, with no
                            ' header line.
                            ligneafficher = PartieDocument_Abreviation & " " & Trim(PartieDocument_Chapitre) & ":" & Trim(PartieDocument_Verset) & ";" & PartieDocument_Abreviation & ";" & Trim(PartieDocument_Chapitre) & ";" & Trim(PartieDocument_Verset) & ";" & Chr(34) & lignedocument & Chr(34) & ";" & VerseIdString
                            documentcomplet = documentcomplet & ligneafficher & vbCrLf : ligneafficher = ""
                        End If
                    End If
                Loop
                lecture.Close()
            Catch e2 As Exception : fctGestionDesErreurs.BP_Log("frmMain.ConvertirUneVersionEnCSVToolStripMenuItem_Click : " & e2.Message & vbCrLf & e2.StackTrace)
                ' Exit Sub means nothing is written when reading fails; Finally still closes the
                ' reader.
                MessageBox.Show("La conversion a échoué : " & e2.Message, "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
            Finally
                If lecture IsNot Nothing Then lecture.Close()
            End Try

            ' The name is cut from the reversed path at its first backslash, then the next line
            ' drops everything up to the first "." of that reversed name. For "C:\Docs\LSG.v2.bpf"
            ' this gives "fpb.2v.GSL", then "2v.GSL", reversed back to "LSG.v2". A name with no
            ' "." is kept whole, because InStr returns 0 and Mid then starts at 1.
            nomDuFichier = "" : nomDuFichier = StrReverse(openFileConverter.FileName) : nomDuFichier = Mid(nomDuFichier, 1, InStr(nomDuFichier, "\") - 1) : Dim nomDuFichierAvantTraitement As String = nomDuFichier
            nomDuFichier = nomDuFichierAvantTraitement : nomDuFichier = Mid(nomDuFichier, InStr(nomDuFichier, ".") + 1, nomDuFichier.Length) : nomDuFichier = StrReverse(nomDuFichier)
            ' Every line ending becomes a lone carriage return before saving.
            documentcomplet = Replace(documentcomplet, vbCrLf, Chr(13))

            fichier = My.Application.Info.DirectoryPath & "\tools\sql\" & nomDuFichier & ".csv"
            fctNavigationGenerale.EnregistreCeDocument(documentcomplet, fichier)

            MessageBox.Show("La conversion a réussi." & vbCrLf & "Fichier créé : " & My.Application.Info.DirectoryPath & "\tools\sql\" & nomDuFichier & ".csv", "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Info.Text = "Processus terminé correctement."
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The parsing matches the CSV handler, but apostrophes and semicolons are left alone, the book
    ''' is decoded and given a corpus, and a read failure is only logged.
    ''' </summary>
    Private Sub ConvertirUneVersionEnTXTTabuléToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertirUneVersionEnTXTTabuléToolStripMenuItem.Click
        Dim openFileConverter As New OpenFileDialog()
        openFileConverter.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        openFileConverter.Filter = "Fichiers Bible Parser (*.bpf)|*bpf|Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        openFileConverter.ShowDialog()
        If Not openFileConverter.FileName = "" Then
            Info.Text = "Conversion initiée..."
            Me.Refresh()
            Dim fichier As String = "" : Dim lecture As System.IO.StreamReader = Nothing : Dim lignedocument, documentcomplet, ligneafficher, PartieDocument_Abreviation, PartieDocument_Chapitre, PartieDocument_Verset, nomDuFichier, Reference As String : lignedocument = "" : documentcomplet = "" : ligneafficher = "" : PartieDocument_Abreviation = "" : PartieDocument_Chapitre = "" : PartieDocument_Verset = "" : Reference = ""
            Try
                Dim VerseId As Integer = 0 : Dim VerseIdString As String = ""
                lecture = New System.IO.StreamReader(openFileConverter.FileName)
                Do While lecture.Peek <> -1
                    Try
                        lignedocument = lecture.ReadLine
                        If Not lignedocument = "" Then
                            If Mid(lignedocument, 1, 1) = "#" Or Not Mid(lignedocument, 4, 1) = " " Then
                                'No biblical text : skip the following
                                Continue Do
                            Else
                                PartieDocument_Abreviation = Mid(lignedocument, 1, 3)
                                lignedocument = Mid(lignedocument, 4, lignedocument.Length)
                                PartieDocument_Chapitre = Mid(lignedocument, 1, InStr(lignedocument, ":") - 1)
                                lignedocument = Trim(lignedocument)
                                lignedocument = Mid(lignedocument, InStr(lignedocument, ":") + 1, lignedocument.Length)
                                lignedocument = Trim(lignedocument)
                                PartieDocument_Verset = Mid(lignedocument, 1, InStr(lignedocument, " ") - 1)
                                lignedocument = Mid(lignedocument, InStr(lignedocument, " ") + 1, lignedocument.Length)
                            End If
                        Else
                            Continue Do
                        End If
                    Catch e8 As Exception : Continue Do
                    End Try

                    VerseId += 1 : VerseIdString = VerseId.ToString

                    ' Only double quotes are changed here, because this output is split on tabs
                    ' rather than on ";".
                    lignedocument = Replace(lignedocument, Chr(34), "'")
                    ' The three-character code moves into Reference and PartieDocument_Abreviation
                    ' is emptied before both go to DecodeAbrev. Whatever
                    ' PartieDocument_Abreviation holds after that call fills the Livre column and
                    ' is matched against the full book names in NatureDuCorpus.
                    Reference = PartieDocument_Abreviation : PartieDocument_Abreviation = ""
                    fctNavigationGenerale.DecodeAbrev(PartieDocument_Abreviation, Reference)

                    Dim TesteCorpus As String = ""
                    NatureDuCorpus(PartieDocument_Abreviation, TesteCorpus)
                    ' NatureDuCorpus returns the name itself when it knows no group, so equality
                    ' means no corpus. For example, "Genèse" yields "Pentateuque", while "Actes"
                    ' comes back unchanged and is cleared to an empty column.
                    If TesteCorpus = PartieDocument_Abreviation Then TesteCorpus = ""
                    If Not TesteCorpus = "" Then
                        ' Both branches write seven tab-separated fields in header order: id,
                        ' Reference with chapter:verse, book, chapter, verse, corpus, text. The
                        ' Else branch differs only by leaving the corpus empty between two tabs.
                        ligneafficher = VerseIdString & vbTab & Trim(Reference) & " " & Trim(PartieDocument_Chapitre) & ":" & Trim(PartieDocument_Verset) & vbTab & Trim(PartieDocument_Abreviation) & vbTab & Trim(PartieDocument_Chapitre) & vbTab & Trim(PartieDocument_Verset) & vbTab & TesteCorpus & vbTab & lignedocument
                    Else
                        ligneafficher = VerseIdString & vbTab & Trim(Reference) & " " & Trim(PartieDocument_Chapitre) & ":" & Trim(PartieDocument_Verset) & vbTab & Trim(PartieDocument_Abreviation) & vbTab & Trim(PartieDocument_Chapitre) & vbTab & Trim(PartieDocument_Verset) & vbTab & vbTab & lignedocument
                    End If

                    ' The "s@" to "j@" substitution runs on each line here and again on the whole
                    ' document below; "^" to "=" is done only on the whole document.
                    ligneafficher = Replace(ligneafficher, "s@", "j@")

                    documentcomplet = documentcomplet & ligneafficher & vbCrLf : ligneafficher = ""
                    PartieDocument_Abreviation = "" : TesteCorpus = ""
                Loop
                lecture.Close()
            Catch e2 As Exception : fctGestionDesErreurs.BP_Log("frmMain.ConvertirUneVersionEnTexteTabuleToolStripMenuItem_Click : " & e2.Message & vbCrLf & e2.StackTrace)
            End Try

            ' This still runs after a logged read failure, so the saved file then holds only the
            ' lines gathered before the exception.
            nomDuFichier = "" : nomDuFichier = StrReverse(openFileConverter.FileName) : nomDuFichier = Mid(nomDuFichier, 1, InStr(nomDuFichier, "\") - 1) : Dim nomDuFichierAvantTraitement As String = nomDuFichier
            nomDuFichier = nomDuFichierAvantTraitement : nomDuFichier = Mid(nomDuFichier, InStr(nomDuFichier, ".") + 1, nomDuFichier.Length) : nomDuFichier = StrReverse(nomDuFichier)
            documentcomplet = Replace(documentcomplet, vbCrLf, Chr(13))
            documentcomplet = Replace(documentcomplet, "s@", "j@")
            documentcomplet = Replace(documentcomplet, "^", "=")

            fichier = My.Application.Info.DirectoryPath & "\tools\sql\" & nomDuFichier & ".txt"

            ' The header is added after the CR conversion, so its line ends with CR LF while every
            ' data line ends with a lone CR.
            documentcomplet = "VerseID" & vbTab & "Reference" & vbTab & "Livre" & vbTab & "Chapitre" & vbTab & "Verset" & vbTab & "Corpus" & vbTab & "Passage" & vbCrLf & documentcomplet

            fctNavigationGenerale.EnregistreCeDocument(documentcomplet, fichier)

            MessageBox.Show("La conversion a réussi." & vbCrLf & "Fichier créé : " & My.Application.Info.DirectoryPath & "\tools\sql\" & nomDuFichier & ".txt", "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Info.Text = "Processus terminé correctement."
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Maps a full French book name to its group through corpus. Some books are listed under
    ''' several spellings, such as Nahoum/Nahum, Esaïe/Isaïe and Habaquq/Habacuc/Habbacuc, so each
    ''' spelling gives the same group.
    ''' </summary>
    Public Sub NatureDuCorpus(ByVal livre As String, ByRef corpus As String)
        Select Case livre
            Case "Genèse", "Exode", "Lévitique", "Nombres", "Deutéronome" : corpus = "Pentateuque" : Exit Sub
            Case "Josué", "Juges", "1 Samuel", "2 Samuel", "1 Rois", "2 Rois", "1 Chroniques", "2 Chroniques", "Esdras", "Néhémie", "Esther", "Tobit", "Judith", "1 Maccabées", "2 Maccabées" : corpus = "Livres historiques" : Exit Sub
            Case "Job", "Psaumes", "Proverbes", "Ecclésiaste", "Cantique des cantiques", "Sagesse de Salomon", "Ecclésiastique", "Siracide" : corpus = "Livres poétiques" : Exit Sub
            Case "Osée", "Joël", "Amos", "Abdias", "Jonas", "Michée", "Nahoum", "Nahum", "Habaquq", "Habacuc", "Habbacuc", "Sophonie", "Aggée", "Zacharie", "Malachie" : corpus = "12 petits prophètes" : Exit Sub
            Case "Esaïe", "Isaïe", "Jérémie", "Lamentations", "Ezéchiel", "Daniel" : corpus = "Grands prophètes" : Exit Sub
            Case "Matthieu", "Marc", "Luc", "Jean" : corpus = "Évangiles" : Exit Sub
            Case "Romains", "1 Corinthiens", "2 Corinthiens", "Galates", "Ephésiens", "Philippiens", "Colossiens", "1 Thessaloniciens", "2 Thessaloniciens", "1 Timothée", "2 Timothée", "Tite", "Philémon" : corpus = "Corpus paulinien" : Exit Sub
            Case "Hébreux", "Jacques", "1 Pierre", "2 Pierre", "Jude", "1 Jean", "2 Jean", "3 Jean" : corpus = "Épîtres catholiques" : Exit Sub
            ' An unlisted name, including a three-character code, comes back unchanged rather than
            ' empty, so callers must compare the result with the input to detect that no group was
            ' found.
            Case Else : corpus = livre : Exit Sub
        End Select
    End Sub

#End Region

End Class
