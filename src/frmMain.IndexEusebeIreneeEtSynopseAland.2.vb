' Groups helpers of the main form that look up a Bible reference in plain-text citation indexes,
' prepare data files, test the database connection and open the synopsis dialog. The four index
' lookups share one pattern. EmplacementDuFichier fills the file paths, DecodeAbrev turns the book
' name into the key prefix, and the index is scanned line by line. Range lines go to
' VerifSiMonVersetEstDansCeRange together with the whole text of a second file, and the matches
' come back, with a label, through a ByRef string. The data-preparation routines each make one
' pass over a file or a numbered series, then put their output on the clipboard or write it back
' to disk.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Modification - TMN"

    ''' <summary>
    ''' Reads TMN.bpf line by line, expecting "&lt;book&gt; &lt;chapter&gt;:&lt;verse&gt;
    ''' &lt;text&gt;", and copies the edited text to the clipboard. There is no Catch here: a line
    ''' lacking ":" or the space after the verse gives a Mid length of -1, which throws.
    ''' </summary>
    Private Sub ModifTMN()

        Dim sPath As String = ""
        ' The path is built from the executable's folder, so the module folder must sit beside the
        ' installed program.
        sPath = My.Application.Info.DirectoryPath & "\modules\[TMN] Traduction du Monde Nouveau\TMN.bpf"

        ' The reader is opened before the Try so that Finally always has an open stream to close,
        ' even when a parsing step throws.
        Dim s1 As New IO.StreamReader(sPath)

        Dim ligne As String = ""
        Dim total As String = ""
        Dim numVerset1 As String = ""
        Dim numVerset2 As String = ""
        Dim numVersetPrecedent As String = ""

        Try
        While s1.Peek <> -1

            ligne = s1.ReadLine()

            ' The chapter is the text between the first space and the first colon. For example,
            ' "Gen 2:5 text" gives "2:5 text" and then "2".
            numVerset1 = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
            numVerset1 = Mid(numVerset1, 1, InStr(numVerset1, ":") - 1)

            ' The verse is the text between the first colon and the next space. For "Gen 2:5 text"
            ' that is "5 text", then "5".
            numVerset2 = Mid(ligne, InStr(ligne, ":") + 1)
            numVerset2 = Mid(numVerset2, 1, InStr(numVerset2, " ") - 1)

            ' A line whose chapter differs from the previous line's is the start of a chapter, and
            ' it is forced to verse 1. The first line of the file counts too, because
            ' numVersetPrecedent starts as "". Example: "Gen 2:5 text" after a "Gen 1" line
            ' becomes "Gen 2:1 text".
            If numVerset1 <> numVersetPrecedent And numVerset2 <> "1" Then
                ' Start 1 with Count 1 rewrites only the first ":5 " occurrence, so the same
                ' pattern later inside the verse text is left alone.
                ligne = Replace(ligne, ":" & numVerset2 & " ", ":1 ", 1, 1)
            End If


            ' Every line is prefixed with a line break, so the assembled text begins with an empty
            ' line.
            total = total & vbNewLine & ligne
            ' The previous chapter is updated after the test, so each line is compared with the
            ' one just before it.
            numVersetPrecedent = numVerset1

        End While
        Finally
            s1.Close()
        End Try

        ' Clipboard calls need the UI thread, which is where this form's methods run.
        Clipboard.Clear()
        Clipboard.SetText(total)

    End Sub

#End Region

#Region "Bonsirven - Textes rabbiniques des deux premiers siècles chrétiens (1955, dans le domaine public)"

    ''' <summary>
    ''' The result is assigned or appended to the ByRef bonsirven, so callers should pass "". With
    ''' no match, a non-empty input would still be trimmed and labelled at the end.
    ''' </summary>
    Public Sub Bonsirven_TextesRabbiniques(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef bonsirven As String)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Drasher les input Livre - chapitre - verset
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim sPath As String = ""
        ' The whole content of this first file is read into abr and is used only as the third
        ' argument of the range check.
        EmplacementDuFichier(24, sPath)

        Dim sr As New IO.StreamReader(sPath)
        Dim abr As String = sr.ReadToEnd
        sr.Close()

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' On lance l'examen du fichier d'index biblique
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim sPath1 As String = ""
        ' This second file is the citation index, read one line at a time.
        EmplacementDuFichier(621, sPath1)

        Dim sReader As New IO.StreamReader(sPath1)

        Dim sBuffer As String = ""
        Dim tmp As String = ""

        DecodeAbrev(livre, tmp)
        ' Worked keys, supposing DecodeAbrev yields "Jn" and the call is for 3:16: version "Jn
        ' 3:16;", chap "Jn 3:0;" (the entry for the whole chapter) and chap2 "Jn 3:" (any line of
        ' chapter 3).
        Dim version As String = tmp & " " & chapitre & ":" & verset & ";"
        Dim chap As String = tmp & " " & chapitre & ":0;"
        Dim chap2 As String = tmp & " " & chapitre & ":"
        Dim ok As Boolean = False

        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Examiner le fichier d'Index biblique
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            While sReader.Peek <> -1

                ' Lines are skipped until the first one containing chap2. InStr returns a
                ' position, and any non-zero value counts as True.
                sBuffer = sReader.ReadLine()

                ' On travaille sur cette ligne
                If InStr(sBuffer, chap2) Then

                    ' A chapter-level ":0;" entry is stored, but the search goes on so that
                    ' verse-level references can be appended after it.
                    If Microsoft.VisualBasic.Left(sBuffer, chap.Length) = chap Then
                        bonsirven = "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                    ElseIf InStr(sBuffer, "-") Then
                        ' The part before ";" (for example "Jn 3:14-18") and the key without ";"
                        ' ("Jn 3:16") are checked by VerifSiMonVersetEstDansCeRange, which sets ok
                        ' when the verse lies in the range.
                        VerifSiMonVersetEstDansCeRange(Mid(sBuffer, 1, InStr(sBuffer, ";") - 1), Replace(version, ";", ""), abr, ok)
                        If ok Then
                            bonsirven = "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                            Exit While
                        End If
                    End If

                    ' The trailing ";" in version keeps "Jn 3:1;" from matching a request for
                    ' verse 16 and vice versa; the prefix must end exactly at the separator.
                    If Microsoft.VisualBasic.Left(sBuffer, version.Length) = version Then
                        bonsirven = "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                        Exit While
                    End If

                    ' The lines after the first match of the chapter are read one by one. At end
                    ' of file ReadLine returns Nothing, and InStr on Nothing gives 0, which ends
                    ' the search like leaving the chapter.
                    While True
                        sBuffer = sReader.ReadLine()
                        If InStr(sBuffer, chap2) = 0 Then
                            ' Exit Try jumps past the Catch to Close, keeping whatever was
                            ' gathered, possibly just the chapter entry or "".
                            Exit Try
                        End If

                        If Microsoft.VisualBasic.Left(sBuffer, version.Length) = version Then
                            ' An exact verse line is appended to any chapter entry already held,
                            ' so both sets of references are returned.
                            bonsirven = bonsirven & "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                            Exit Try
                        End If

                        If InStr(sBuffer, "-") Then
                            VerifSiMonVersetEstDansCeRange(Mid(sBuffer, 1, InStr(sBuffer, ";") - 1), Replace(version, ";", ""), abr, ok)
                            If ok Then
                                ' Exit While leaves only the inner loop. The statement after it
                                ' appends this range line's references and then ends the outer
                                ' scan.
                                Exit While
                            End If
                        End If
                    End While

                    ' On a trouvé le verset, on met simplement à jour la traduction désirée
                    bonsirven = bonsirven & "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                    ' Reached only from a range hit in the inner loop; the other exits use Exit
                    ' Try.
                    Exit While

                End If

            End While

        Catch ExceptionError As Exception

            ' A failure is logged with its stack trace, and the partial result is still formatted
            ' below.
            BP_Log("frmMain.Bonsirven_TextesRabbiniques : " & ExceptionError.Message & vbNewLine & ExceptionError.StackTrace)

        End Try

        ' Every successful path ends here, whether through Exit While or Exit Try, so the index
        ' file is closed once.
        sReader.Close()

        If bonsirven <> "" Then
            ' Each assignment above starts with ",", so the first character is always a comma and
            ' is dropped without testing.
            bonsirven = Mid(bonsirven, 2, bonsirven.Length)
            bonsirven = "Bonsirven, Textes rabbiniques des deux premiers siècles chrétiens (1955) : " & bonsirven
        End If

    End Sub

#End Region

#Region "Justin Martyr"

    ''' <summary>
    ''' Same scan as Bonsirven_TextesRabbiniques, except that the first matching line is tested only
    ''' for the chapter entry and the exact verse. Ranges are tested from the second line of the
    ''' chapter on.
    ''' </summary>
    Public Sub IndexBiblique_Justin(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef justin As String)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Drasher les input Livre - chapitre - verset
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim sPath As String = ""
        ' The same first file as in the other lookups is read whole to feed the range check.
        EmplacementDuFichier(24, sPath)

        Dim sr As New IO.StreamReader(sPath)
        Dim abr As String = sr.ReadToEnd
        sr.Close()

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' On lance l'examen du fichier d'index biblique
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim sPath1 As String = ""
        ' The index file for this lookup has the same line layout: reference, ";", then the
        ' citations.
        EmplacementDuFichier(769, sPath1)

        Dim sReader As New IO.StreamReader(sPath1)

        Dim sBuffer As String = ""
        Dim tmp As String = ""

        DecodeAbrev(livre, tmp)
        Dim version As String = tmp & " " & chapitre & ":" & verset & ";"
        Dim chap As String = tmp & " " & chapitre & ":0;"
        Dim chap2 As String = tmp & " " & chapitre & ":"
        Dim ok As Boolean = False

        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Examiner le fichier d'Index biblique
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            While sReader.Peek <> -1

                sBuffer = sReader.ReadLine()

                ' On travaille sur cette ligne
                If InStr(sBuffer, chap2) Then

                    ' The chapter entry is kept without leaving the loop, so a verse match found
                    ' later is appended to it.
                    If Microsoft.VisualBasic.Left(sBuffer, chap.Length) = chap Then
                        justin = "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                    End If

                    If Microsoft.VisualBasic.Left(sBuffer, version.Length) = version Then
                        justin = "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                        Exit While
                    End If

                    ' The first matching line was already examined, so the inner loop starts with
                    ' the line after it.
                    While True
                        sBuffer = sReader.ReadLine()
                        If InStr(sBuffer, chap2) = 0 Then
                            Exit Try
                        End If

                        If Microsoft.VisualBasic.Left(sBuffer, version.Length) = version Then
                            justin = justin & "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                            Exit Try
                        End If

                        If InStr(sBuffer, "-") Then
                            ' ok is only read right after this call, so a range that does not
                            ' contain the verse leaves the scan going.
                            VerifSiMonVersetEstDansCeRange(Mid(sBuffer, 1, InStr(sBuffer, ";") - 1), Replace(version, ";", ""), abr, ok)
                            If ok Then
                                Exit While
                            End If
                        End If
                    End While

                    ' On a trouvé le verset, on met simplement à jour la traduction désirée
                    justin = justin & "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                    Exit While

                End If

            End While

        Catch ExceptionError As Exception

            ' The method name is prefixed so the log shows which lookup failed.
            BP_Log("frmMain.IndexBiblique_Justin : " & ExceptionError.Message & vbNewLine & ExceptionError.StackTrace)

        End Try

        ' Closing here covers both Exit Try exits and the normal end of the outer loop.
        sReader.Close()

        If justin <> "" Then
            ' The comma is tested first, and removed only when present.
            If Microsoft.VisualBasic.Left(justin, 1) = "," Then justin = Mid(justin, 2, justin.Length)
            ' Each occurrence of "D" in the citation text becomes the work title followed by "§".
            ' For example, "D12" reads "Dialogue avec Tryphon §12".
            justin = Replace(justin, "D", "Dialogue avec Tryphon §")
            justin = Replace(justin, "Res", "Traité de la résurrection §")
            justin = Replace(justin, "1Ap", "Grande Apologie §")
            ' The author label is added after the codes are expanded, so the replacements never
            ' touch it.
            justin = "Justin martyr (100-165 AD) : " & justin
        End If

    End Sub

#End Region

#Region "Eusèbe de Césarée - Histoire ecclésiastique"

    ''' <summary>
    ''' Same algorithm and ByRef contract as IndexBiblique_Justin, reading another index file, with
    ''' no code expansion in the result.
    ''' </summary>
    Public Sub IndexBiblique_Eusebe(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef eusebe As String)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Drasher les input Livre - chapitre - verset
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim sPath As String = ""
        EmplacementDuFichier(24, sPath)

        Dim sr As New IO.StreamReader(sPath)
        Dim abr As String = sr.ReadToEnd
        sr.Close()

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' On lance l'examen du fichier d'index biblique
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim sPath1 As String = ""
        ' Only this index number differs from the sibling lookups.
        EmplacementDuFichier(774, sPath1)

        Dim sReader As New IO.StreamReader(sPath1)

        Dim sBuffer As String = ""
        Dim tmp As String = ""

        DecodeAbrev(livre, tmp)
        Dim version As String = tmp & " " & chapitre & ":" & verset & ";"
        Dim chap As String = tmp & " " & chapitre & ":0;"
        Dim chap2 As String = tmp & " " & chapitre & ":"
        Dim ok As Boolean = False

        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Examiner le fichier d'Index biblique
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            While sReader.Peek <> -1

                sBuffer = sReader.ReadLine()

                ' On travaille sur cette ligne
                If InStr(sBuffer, chap2) Then

                    ' A ":0;" line gives references for the whole chapter; they stay at the head
                    ' of the result.
                    If Microsoft.VisualBasic.Left(sBuffer, chap.Length) = chap Then
                        eusebe = "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                    End If

                    If Microsoft.VisualBasic.Left(sBuffer, version.Length) = version Then
                        eusebe = "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                        Exit While
                    End If

                    ' Reading continues while lines still contain the chapter key; the first line
                    ' without it ends the search.
                    While True
                        sBuffer = sReader.ReadLine()
                        If InStr(sBuffer, chap2) = 0 Then
                            Exit Try
                        End If

                        If Microsoft.VisualBasic.Left(sBuffer, version.Length) = version Then
                            ' Exit Try right after appending means a later range line in the same
                            ' chapter is never examined.
                            eusebe = eusebe & "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                            Exit Try
                        End If

                        If InStr(sBuffer, "-") Then
                            ' The range text passed is everything before the first ";", so the
                            ' line must hold that separator.
                            VerifSiMonVersetEstDansCeRange(Mid(sBuffer, 1, InStr(sBuffer, ";") - 1), Replace(version, ";", ""), abr, ok)
                            If ok Then
                                Exit While
                            End If
                        End If
                    End While

                    ' On a trouvé le verset, on met simplement à jour la traduction désirée
                    eusebe = eusebe & "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                    Exit While

                End If

            End While

        Catch ExceptionError As Exception

            ' Exceptions are logged rather than shown, so the caller just receives whatever was
            ' collected.
            BP_Log("frmMain.IndexBiblique_Eusebe : " & ExceptionError.Message & vbNewLine & ExceptionError.StackTrace)

        End Try

        sReader.Close()

        If eusebe <> "" Then
            ' The leading comma is tested before removal, since an empty result skips this block.
            If Microsoft.VisualBasic.Left(eusebe, 1) = "," Then eusebe = Mid(eusebe, 2, eusebe.Length)
            eusebe = "Eusèbe de Césarée (263-339 AD) : Histoire Ecclésiastique " & eusebe
        End If

    End Sub

#End Region

#Region "Irénee de Lyon - Contre les hérésies"

    ''' <summary>
    ''' Third copy of the lookup pattern, with its own index file and label; its ByRef result should
    ''' start empty.
    ''' </summary>
    Public Sub IndexBiblique_Irenee(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef irenee As String)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Drasher les input Livre - chapitre - verset
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim sPath As String = ""
        EmplacementDuFichier(24, sPath)

        Dim sr As New IO.StreamReader(sPath)
        Dim abr As String = sr.ReadToEnd
        sr.Close()

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' On lance l'examen du fichier d'index biblique
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim sPath1 As String = ""
        ' The index number selects this lookup's citation file through EmplacementDuFichier.
        EmplacementDuFichier(770, sPath1)

        Dim sReader As New IO.StreamReader(sPath1)

        Dim sBuffer As String = ""
        Dim tmp As String = ""

        DecodeAbrev(livre, tmp)
        Dim version As String = tmp & " " & chapitre & ":" & verset & ";"
        Dim chap As String = tmp & " " & chapitre & ":0;"
        Dim chap2 As String = tmp & " " & chapitre & ":"
        Dim ok As Boolean = False

        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Examiner le fichier d'Index biblique
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            While sReader.Peek <> -1

                sBuffer = sReader.ReadLine()

                ' On travaille sur cette ligne
                If InStr(sBuffer, chap2) Then

                    ' A chapter-level match overwrites any input value, while the appends below
                    ' build on it.
                    If Microsoft.VisualBasic.Left(sBuffer, chap.Length) = chap Then
                        irenee = "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                    End If

                    If Microsoft.VisualBasic.Left(sBuffer, version.Length) = version Then
                        irenee = "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                        Exit While
                    End If

                    While True
                        sBuffer = sReader.ReadLine()
                        ' A line from a later chapter or book ends the search for the requested
                        ' chapter.
                        If InStr(sBuffer, chap2) = 0 Then
                            Exit Try
                        End If

                        If Microsoft.VisualBasic.Left(sBuffer, version.Length) = version Then
                            irenee = irenee & "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                            Exit Try
                        End If

                        If InStr(sBuffer, "-") Then
                            ' Range lines are recognised only by containing "-", then confirmed by
                            ' VerifSiMonVersetEstDansCeRange.
                            VerifSiMonVersetEstDansCeRange(Mid(sBuffer, 1, InStr(sBuffer, ";") - 1), Replace(version, ";", ""), abr, ok)
                            If ok Then
                                Exit While
                            End If
                        End If
                    End While

                    ' On a trouvé le verset, on met simplement à jour la traduction désirée
                    irenee = irenee & "," & Mid(sBuffer, InStr(sBuffer, ";") + 1, sBuffer.Length)
                    ' The outer scan stops after a range hit, so at most one range contributes.
                    Exit While

                End If

            End While

        Catch ExceptionError As Exception

            ' Logging keeps the UI free of error dialogs during a lookup.
            BP_Log("frmMain.IndexBiblique_Irenee : " & ExceptionError.Message & vbNewLine & ExceptionError.StackTrace)

        End Try

        ' The reader is closed after the Try, not in a Finally block.
        sReader.Close()

        If irenee <> "" Then
            If Microsoft.VisualBasic.Left(irenee, 1) = "," Then irenee = Mid(irenee, 2, irenee.Length)
            ' The citations follow the label separated by a space.
            irenee = "Irénée de Lyon (130-202 AD) : Contre les hérésies " & irenee
        End If

    End Sub

#End Region

#Region "Test connexion table db_versions"

    ''' <summary>
    ''' Opens and immediately closes a connection to the versions database to check that the OLE DB
    ''' provider and the file are usable, and reports the outcome in the Info label.
    ''' </summary>
    Public Sub OuvertureOptimisee_DB_Versions()

        Dim sPath As String = ""
        ' EmplacementDuFichier fills sPath with the database file location.
        EmplacementDuFichier(619, sPath)

        Dim oleDbConn As New System.Data.OleDb.OleDbConnection

        Try

            ' Ouvrir la méthode de connexion...
            oleDbConn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;" & "Data source=" & sPath

            ' Message pour l'user...
            Info.Text = "Connexion à la base de données : " & sPath & "..."
            ' Refresh repaints the label now, because Open blocks the UI thread and the message
            ' would otherwise never appear.
            Me.Refresh()

            ' Ouvrir la connection...
            oleDbConn.Open()

            ' Message pour l'user...
            Info.Text = "Connexion réussie."
            Me.Refresh()

        Catch ex As Exception

            MessageBox.Show("Impossible d'établir la connection à la base : " & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & "Assurez-vous d'avoir le moteur de base de données Microsoft Access 2010 Redistributable (32 ou 64 bits selon votre système).", "Connexion impossible", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

            ' After the error dialog, a second dialog offers to open a help page.
            Dim result2 As DialogResult = MessageBox.Show("Voulez-vous consulter la page de dépannage du site de Bible Parser ?", _
                                   "Connexion impossible / Moteur de base de données", _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question)

            If result2 = DialogResult.Yes Then
                ' Process.Start with a web address opens it in the default browser.
                System.Diagnostics.Process.Start("http://www.outil-support.example/bdd.html")
            End If

            ' The log line ends up with the provider error text as well.
            BP_Log("frmMain.OuvertureOptimisee_DB_Versions : " & ex.Message.ToString)

        End Try

        ' Close is outside the Try so it runs after both success and failure; closing a connection
        ' that never opened does not throw.
        oleDbConn.Close()

    End Sub

#End Region

#Region "Création Bailly"

    ''' <summary>
    ''' Downloads a numbered series of PDF files into tools\db\bailly and copies an HTML list of
    ''' their links to the clipboard.
    ''' </summary>
    Private Sub CrerBailly()

        Dim url As String = "http://www.tabularium.be/bailly/"
        Dim path As String = My.Application.Info.DirectoryPath & "\tools\db\bailly\"

        Dim number As String = ""
        Dim buffer As String = ""

        Try

            ' Zero-padding to four digits: 7 gives "0007", 42 gives "0042", 345 gives "0345", and
            ' 1234 is converted as is to "1234".
            For i As Integer = 1 To 2193

                Select Case i
                    Case 1 To 9
                        number = "000" & Val(i)
                    Case 10 To 99
                        number = "00" & Val(i)
                    Case 100 To 999
                        number = "0" & Val(i)
                    Case Else
                        number = Val(i)
                End Select

                url = "http://www.tabularium.be/bailly/" & number.ToString & ".pdf"
                path = My.Application.Info.DirectoryPath & "\tools\db\bailly\" & number.ToString & ".pdf"
                ' The link is added before the download, so the file whose download fails still
                ' appears in the list.
                buffer = buffer & "<br><a href = '" & url & "'>" & number.ToString & "</a>"
                ' This two-argument overload does not overwrite, so an existing file throws and
                ' ends the loop.
                My.Computer.Network.DownloadFile(url, path)

                ' Shows progress; Refresh is needed because the loop runs on the UI thread.
                Info.Text = "Fichier : " & i.ToString
                Me.Refresh()

            Next

        Catch ex As Exception

            ' Any failure stops the remaining files, and the links gathered so far still reach the
            ' clipboard.
            MessageBox.Show(ex.Message)

        End Try

        Clipboard.Clear()
        ' SetText runs even after an error, with whatever buffer holds.
        Clipboard.SetText(buffer)

    End Sub

#End Region

#Region "Create OLB2 AT"

    ''' <summary>
    ''' Reads wtm.txt, replaces "§" with a space on every line, passes qualifying lines to BWtoOLB2,
    ''' and writes the result back over the same file.
    ''' </summary>
    Private Sub CreerWTM()

        Dim sPath As String = My.Application.Info.DirectoryPath & "\lex\at_morph\wtm.txt"

        Dim s As New IO.StreamReader(sPath)
        Dim content As String = s.ReadToEnd
        s.Close()

        Dim total As String = ""
        ' The vbNewLine string is converted to its first character, so the text splits at carriage
        ' returns. Each later element keeps its leading line feed.
        Dim lignes() As String = content.Split(vbNewLine)

        For index = LBound(lignes) To UBound(lignes)

            total = lignes(index)
            total = Replace(total, "§", " ")
            ' Lines holding "@" or ":" are left unconverted, as are elements of length 0 or 1. A
            ' bare line feed has length 1.
            If InStr(total, "@") = 0 And total.Length > 1 And InStr(total, ":") = 0 Then
                BWtoOLB2(total)
            End If
            ' The array takes back total, so whatever BWtoOLB2 leaves in it is what gets saved.
            lignes(index) = total

        Next

        ' Joining with vbCr puts back the carriage returns; the line feeds are still inside the
        ' elements, so the original line breaks are restored.
        content = String.Join(vbCr, lignes)

        BWtoOLB2(total)
        ' The source file is overwritten in place.
        EnregistreCeDocument(content, sPath)

    End Sub

#End Region

#Region "Creation index thématique récits de la vie de Jésus LSG"

    ''' <summary>
    ''' Builds a list of "H&lt;n&gt;;&lt;word&gt;" entries linking each heading tag in LSG_ST2.bpf
    ''' to the text just before it, and copies the list to the clipboard.
    ''' </summary>
    Private Sub CreeIndexLSG()

        Dim sPath As String = My.Application.Info.DirectoryPath & "\lex\bib_str\LSG_ST2.bpf"
        Dim s As New IO.StreamReader(sPath)
        Dim content As String = s.ReadToEnd
        s.Close()

        Dim lignes() As String = content.Split(vbNewLine)
        Dim noTitre As String = ""
        Dim buffer As String = ""
        Dim titre1 As String = ""
        Dim total As String = ""
        Dim erreurAnalyse As String = ""

        ' Every tag from <H1> to <H8674> triggers a full pass over all lines, so the work grows
        ' with tags times lines.
        For i = 1 To 8674

            ' Including ">" in the tag keeps "<H1>" from matching inside "<H12>".
            noTitre = "<H" & i.ToString & ">"

            For index = LBound(lignes) To UBound(lignes)

                buffer = lignes(index)

                If InStr(buffer, noTitre) Then
                    ' Takes the text up to and including the "<" of the tag, then reverses it so
                    ' the nearest characters come first.
                    erreurAnalyse = Mid(buffer, 1, InStr(buffer, noTitre))
                    erreurAnalyse = StrReverse(erreurAnalyse)

                    If InStr(erreurAnalyse, ">") Then
                        ' With an earlier tag on the line, the text between its ">" and this tag
                        ' is kept. For "<H11>avant<H12>", the reversed "<tnava>11H<" yields
                        ' "<tnava".
                        erreurAnalyse = Mid(erreurAnalyse, 1, InStr(erreurAnalyse, ">") - 1)
                    Else
                        ' Without an earlier tag, brackets and "<" are removed and only the last
                        ' word before the tag is kept. For "de Jésus<H12>", that is "Jésus".
                        erreurAnalyse = Replace(erreurAnalyse, "(", "")
                        erreurAnalyse = Replace(erreurAnalyse, ")", "")
                        erreurAnalyse = Replace(erreurAnalyse, "<", "")
                        erreurAnalyse = Trim(erreurAnalyse)
                        ' With no space left, the whole text is kept.
                        If InStr(erreurAnalyse, " ") Then erreurAnalyse = Mid(erreurAnalyse, 1, InStr(erreurAnalyse, " ") - 1)
                    End If

                    ' Reversed back to reading order, then passed through SuppressionChiffres
                    ' before being joined to the tag with ";".
                    erreurAnalyse = StrReverse(erreurAnalyse)
                    SuppressionChiffres(erreurAnalyse)
                    titre1 = noTitre & ";" & Trim(erreurAnalyse)

                    ' Removing brackets and punctuation turns "<H12>;Jésus" into "H12;Jésus".
                    titre1 = Replace(titre1, "<", "")
                    titre1 = Replace(titre1, ">", "")
                    titre1 = Replace(titre1, "(", "")
                    titre1 = Replace(titre1, ")", "")
                    titre1 = Replace(titre1, ",", "")
                    titre1 = Replace(titre1, "!", "")
                    titre1 = Replace(titre1, ".", "")
                    titre1 = Replace(titre1, ")", "")
                    titre1 = Replace(titre1, ":", "")
                    titre1 = Replace(titre1, "?", "")

                    titre1 = Trim(titre1)
                    If Mid(titre1, 1, 1) = "'" Then titre1 = Mid(titre1, 2, titre1.Length)

                    ' Duplicates are detected by searching the accumulated text, so an entry
                    ' already contained anywhere in total is not added again.
                    If InStr(total, Trim(titre1)) = 0 Then
                        total = total & vbNewLine & Trim(titre1)
                    End If

                    ' Reset so the next matching line starts a fresh entry.
                    titre1 = ""

                End If

            Next

        Next

        Clipboard.Clear()
        Clipboard.SetText(total)
        MessageBox.Show("Terminé")

    End Sub

#End Region

    ''' <summary>
    ''' Prepares the synopsis dialog from the main form's current reference and shows it modally.
    ''' </summary>
    Private Sub SynopseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SynopseToolStripMenuItem.Click


        Dim nomDuLivre As String = cboLivres.Text
        Dim resultats As String = ""
        ' resultats receives the abbreviation used to build the reference text.
        DecodeAbrev(nomDuLivre, resultats)

        ' The flow panel and pericope list are emptied first, so the default dialog instance shows
        ' nothing from an earlier opening.
        frmSynopse.flow.Controls.Clear()
        frmSynopse.lstPericopes.Items.Clear()

        ' Only the four gospel names prefill the reference, as "<abbreviation> <chapter>:<verse>"
        ' from the trimmed chapter and verse boxes.
        If nomDuLivre = "Matthieu" Or nomDuLivre = "Marc" Or nomDuLivre = "Luc" Or nomDuLivre = "Jean" Then
            frmSynopse.txtRef.Text = resultats & " " & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
        End If

        frmSynopse.Text = "Synopse des Quatre Evangiles"

        ' ShowDialog blocks until the synopsis window is closed.
        frmSynopse.ShowDialog()

    End Sub


End Class
