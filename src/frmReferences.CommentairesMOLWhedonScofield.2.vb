' Builds three commentary pages, for Molles, Whedon and Scofield, for one Bible reference. Each
' method scans a plain-text commentary file, collects the notes for that reference, turns them
' into HTML and saves the page. All three follow one path: EmplacementDuFichier indices give the
' source, reference-data, cover-image and output paths. A header key and a chapter key come from
' the reference. Notes are collected under the exact header, or under a range header that
' VerifSiMonVersetEstDansCeRange accepts. The notes are then coloured, wrapped, passed through
' Scripturize and written with EnregistreCeDocument. Any line containing '@' counts as a header
' and ends a collection, and errors inside the Try blocks are logged through BP_Log rather than
' raised.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Molles page for the reference in passage. The first three characters are the book
    ''' abbreviation, and the rest must contain a space and then a colon. Source, cover image and
    ''' output come from indices 699, 701 and 700. The page is always saved, even when no note
    ''' matches.
    ''' </summary>
    Private Sub Ajouter_MOL(passage As String)
        Dim fichierSource As String = ""
        EmplacementDuFichier(699, fichierSource)
        ' The reader stays open for the whole scan and is closed at the exitwhile label, which
        ' every exit from the scan loop reaches, including the Catch path.
        Dim objReader As New System.IO.StreamReader(fichierSource)
        Dim sLine As String = ""
        Dim livre As String = ""
        ' gg starts as the first three characters and is passed to DecodeAbrev and then
        ' LivresFRtoEN. The value left in gg afterwards is kept in AuxLivre as the book token that
        ' both header keys use to match lines of the commentary file.
        Dim gg As String = Mid(passage, 1, 3)
        DecodeAbrev(livre, gg)
        Dim AuxLivre As String = ""
        LivresFRtoEN(livre, gg)
        AuxLivre = gg
        ' A header must equal this exactly after Trim. For passage "Rev 1:1", Mid(passage, 4) is " 1:1",
        ' so AuxLivre2 is "@" & gg & " 1:1".
        Dim AuxLivre2 As String = "@" & gg & Mid(passage, 4, passage.Length)

        '################ décoder le verset
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' Together with the line before, this cuts passage down to its chapter: for "Rev 1:1" the
        ' text after the first space is "1:1" and the part before its colon is "1". Without a
        ' colon, InStr gives 0 and Mid gets length -1, which throws before the Try.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        ' The colon makes the chapter key exact: "@Rev 1:" is found in "@Rev 1:4-9" but not in
        ' "@Rev 11:2-3".
        Dim verset As String = "@" & gg & " " & passage & ":"
        Dim description As String = ""
        Dim changerDimension As String = ""
        Dim chemin As String = ""
        ' The text at index 24 is read once here and only passed on to
        ' VerifSiMonVersetEstDansCeRange for each range header.
        EmplacementDuFichier(24, chemin)
        Dim lecteur As New System.IO.StreamReader(chemin)
        Dim fichier As String = lecteur.ReadToEnd()
        lecteur.Close()
        ' trouve is filled by VerifSiMonVersetEstDansCeRange and never reset, but its first True
        ' result leads to a collection that ends the scan.
        Dim trouve As Boolean = False
        Dim AuxVerset As String = ""
        Try
            While objReader.Peek() <> -1
                sLine = objReader.ReadLine
                sLine = Trim(sLine)
                ' This is the exact header for the requested reference. Following lines are
                ' collected until end of file or a line containing '@', and either of these ends
                ' the whole scan through exitwhile.
                If sLine = AuxLivre2 Then
                    While True
                        sLine = objReader.ReadLine
                        If sLine Is Nothing Then
                            GoTo exitwhile
                        End If
                        If InStr(sLine, "@") <> 0 Then
                            GoTo exitwhile
                        End If
                        ' A line ending in a digit and containing ':' ends only this inner
                        ' collection and is not added. The outer loop keeps scanning, so a later
                        ' range header can still add notes. That line has no '@', so the range
                        ' test just below cannot match it.
                        If IsNumeric(Microsoft.VisualBasic.Right(sLine, 1)) And InStr(sLine, ":") <> 0 And sLine <> "" Then
                            Exit While
                        End If
                        sLine = Trim(sLine)
                        If sLine <> "" Then
                            ' Each kept line is prefixed with vbNewLine. These breaks are where
                            ' the '<br>' tags are inserted later.
                            changerDimension = changerDimension & vbNewLine & sLine
                        End If
                    End While
                End If
                ' A trimmed line that holds the chapter key and a '-' is treated as a verse-range
                ' header: for passage "Rev 1:5" it could be "@Rev 1:1-8". Whether verse 5 lies
                ' inside is decided by VerifSiMonVersetEstDansCeRange.
                If InStr(sLine, verset) <> 0 And InStr(sLine, "-") <> 0 Then
                    'premier verset   '##### vérification si c'est ce range de versets
                    sLine = Replace(sLine, "@", "")
                    AuxVerset = Replace(AuxLivre2, "@", "")
                    ' gg is cleared and refilled by DecodeAbrev from livre, and that value
                    ' replaces AuxLivre in both the header and the requested reference. This way
                    ' the two strings compared next use the same book spelling.
                    gg = ""
                    DecodeAbrev(livre, gg)
                    sLine = Replace(sLine, AuxLivre, gg)
                    AuxVerset = Replace(AuxVerset, AuxLivre, gg)
                    frmMain.VerifSiMonVersetEstDansCeRange(sLine, AuxVerset, fichier, trouve)
                    If trouve = True Then
                        ' The range's notes are collected up to the next line containing '@' or
                        ' end of file, and then the scan ends. Unlike the exact-header loop, this
                        ' loop has no digit-and-colon stop.
                        While True
                            sLine = objReader.ReadLine
                            If sLine Is Nothing Then
                                GoTo exitwhile
                            End If
                            If InStr(sLine, "@") <> 0 Then
                                GoTo exitwhile
                            End If
                            sLine = Trim(sLine)
                            If sLine <> "" Then
                                changerDimension = changerDimension & vbNewLine & sLine
                            End If
                        End While
                    End If

                End If
            End While
        Catch ex As Exception
            ' After a read error is logged, execution falls through to exitwhile, so a page is
            ' still built from whatever was collected.
            BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

exitwhile:
        objReader.Close()
        ' description only records whether any note was collected before formatting; it is tested
        ' later to choose the 'Aucune entrée.' body.
        If changerDimension <> "" Then
            description = "x"
            ' A failure in any of these replacements is ignored, which leaves the text only partly
            ' formatted.
            Try
                changerDimension = Replace(changerDimension, "*", "")
                ' Each ']' switches the following text back to black.
                changerDimension = Replace(changerDimension, "]", "]<font color = 'black'>")
                '############################ enlever lien à la suite
                If InStr(changerDimension, "@") <> 0 Then
                    changerDimension = Mid(changerDimension, 1, InStr(changerDimension, "@") - 3)
                End If
                ' Every collected line began with vbNewLine, so each line now starts with a
                ' '<br>'.
                changerDimension = Replace(changerDimension, vbNewLine, vbNewLine & "<br>")
                ' With the next line, text in parentheses is shown in blue: "(voir 2:3)" becomes
                ' "(<font color = 'blue'>voir 2:3<font color = 'black'>)".
                changerDimension = Replace(changerDimension, "(", "(<font color = 'blue'>")
                changerDimension = Replace(changerDimension, ")", "<font color = 'black'>)")
                changerDimension = Trim(changerDimension)
                changerDimension = Replace(changerDimension, "_", " ")
            Catch ex As Exception
            End Try
        Else
            description = ""
        End If


        '##################### ajouter image au Molles
        Dim image As String = ""
        Try
            EmplacementDuFichier(701, image)
            ' The page header is the anchor 'MOL', a link back to '#menu', the cover image and the
            ' title. The path from index 701 is placed directly into src.
            Dim code As String = "<a name = 'MOL'><a href = '#menu'><img alt = 'Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)' src='" & image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)</font><font face = 'Gentium' size = '3'></b> "
            ' With no notes the page body is just 'Aucune entrée.', so a page is still written
            ' whenever this block runs.
            If description = "" Then
                changerDimension = "<br>Aucune entrée."
            End If
            changerDimension = code & "<br><font face= 'Gentium' size = '3'>" & changerDimension & "</b><font color = 'black'>"

            Dim fichierOrig As String = ""
            Try
                ' Any failure in Scripturize is ignored, so the page is still saved without its
                ' changes.
                Scripturize(changerDimension)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(700, fichierOrig)
            ' The finished HTML is written to the path from index 700. Errors here and while
            ' building the header are logged with the method name.
            EnregistreCeDocument(changerDimension, fichierOrig)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_MOL: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as Ajouter_MOL, reading source index 693, cover image 695 and writing to
    ''' 694, under the anchor 'WHE'.
    ''' </summary>
    Private Sub Ajouter_Whedon(passage As String)
        Dim fichierSource As String = ""
        EmplacementDuFichier(693, fichierSource)
        Dim objReader As New System.IO.StreamReader(fichierSource)
        Dim sLine As String = ""
        Dim livre As String = ""
        Dim gg As String = Mid(passage, 1, 3)
        DecodeAbrev(livre, gg)
        Dim AuxLivre As String = ""
        LivresFRtoEN(livre, gg)
        AuxLivre = gg
        Dim AuxLivre2 As String = "@" & gg & Mid(passage, 4, passage.Length)

        '################ décoder le verset
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim verset As String = "@" & gg & " " & passage & ":"
        Dim description As String = ""
        Dim changerDimension As String = ""
        Dim chemin As String = ""
        EmplacementDuFichier(24, chemin)
        Dim lecteur As New System.IO.StreamReader(chemin)
        Dim fichier As String = lecteur.ReadToEnd()
        lecteur.Close()
        Dim trouve As Boolean = False
        Dim AuxVerset As String = ""
        Try
            While objReader.Peek() <> -1
                sLine = objReader.ReadLine
                sLine = Trim(sLine)
                If sLine = AuxLivre2 Then
                    While True
                        sLine = objReader.ReadLine
                        If sLine Is Nothing Then
                            GoTo exitwhile
                        End If
                        If InStr(sLine, "@") <> 0 Then
                            GoTo exitwhile
                        End If
                        ' As in Ajouter_MOL, a line ending in a digit with a ':' ends only the
                        ' exact-header collection, and scanning goes on for range headers.
                        If IsNumeric(Microsoft.VisualBasic.Right(sLine, 1)) And InStr(sLine, ":") <> 0 And sLine <> "" Then
                            Exit While
                        End If
                        sLine = Trim(sLine)
                        If sLine <> "" Then
                            changerDimension = changerDimension & vbNewLine & sLine
                        End If
                    End While
                End If
                If InStr(sLine, verset) <> 0 And InStr(sLine, "-") <> 0 Then
                    'premier verset   '##### vérification si c'est ce range de versets
                    sLine = Replace(sLine, "@", "")
                    AuxVerset = Replace(AuxLivre2, "@", "")
                    gg = ""
                    DecodeAbrev(livre, gg)
                    sLine = Replace(sLine, AuxLivre, gg)
                    AuxVerset = Replace(AuxVerset, AuxLivre, gg)
                    ' The book spelling in both strings was aligned through DecodeAbrev just
                    ' above, before this range check.
                    frmMain.VerifSiMonVersetEstDansCeRange(sLine, AuxVerset, fichier, trouve)
                    If trouve = True Then
                        While True
                            sLine = objReader.ReadLine
                            If sLine Is Nothing Then
                                GoTo exitwhile
                            End If
                            If InStr(sLine, "@") <> 0 Then
                                GoTo exitwhile
                            End If
                            sLine = Trim(sLine)
                            If sLine <> "" Then
                                changerDimension = changerDimension & vbNewLine & sLine
                            End If
                        End While
                    End If

                End If
            End While
        Catch ex As Exception
            ' After the logged error, the page is still built and saved from the notes collected
            ' so far.
            BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

exitwhile:
        objReader.Close()
        If changerDimension <> "" Then
            description = "x"
            Try
                changerDimension = Replace(changerDimension, "*", "")
                changerDimension = Replace(changerDimension, "]", "]<font color = 'black'>")
                '############################ enlever lien à la suite
                If InStr(changerDimension, "@") <> 0 Then
                    changerDimension = Mid(changerDimension, 1, InStr(changerDimension, "@") - 3)
                End If
                changerDimension = Replace(changerDimension, vbNewLine, vbNewLine & "<br>")
                changerDimension = Replace(changerDimension, "(", "(<font color = 'blue'>")
                changerDimension = Replace(changerDimension, ")", "<font color = 'black'>)")
                changerDimension = Trim(changerDimension)
                changerDimension = Replace(changerDimension, "_", " ")
            Catch ex As Exception
            End Try
        Else
            description = ""
        End If


        '##################### ajouter image au Whedon
        Dim image As String = ""
        Try
            EmplacementDuFichier(695, image)
            ' The anchor 'WHE' lets the '#menu' link and other anchors on the page reach this
            ' section.
            Dim code As String = "<a name = 'WHE'><a href = '#menu'><img alt = 'Whedon, Commentary on the Old and New Testaments (14 vol.)' src='" & image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Whedon, Commentary on the Old and New Testaments (14 vol.)</font><font face = 'Gentium' size = '3'></b> "
            If description = "" Then
                changerDimension = "<br>Aucune entrée."
            End If
            changerDimension = code & "<br><font face= 'Gentium' size = '3'>" & changerDimension & "</b><font color = 'black'>"

            Dim fichierOrig As String = ""
            Try
                Scripturize(changerDimension)
            Catch ex As Exception
            End Try
            ' The Whedon page is saved to index 694, separately from its source file at 693.
            EmplacementDuFichier(694, fichierOrig)
            EnregistreCeDocument(changerDimension, fichierOrig)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Whedon : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the other two with source 690, image 692, output 691 and anchor 'SCO', except
    ''' that its exact-header loop has no digit-and-colon stop.
    ''' </summary>
    Private Sub Ajouter_Scofield(passage As String)
        Dim fichierSource As String = ""
        EmplacementDuFichier(690, fichierSource)
        Dim objReader As New System.IO.StreamReader(fichierSource)
        Dim sLine As String = ""
        Dim livre As String = ""
        Dim gg As String = Mid(passage, 1, 3)
        DecodeAbrev(livre, gg)
        Dim AuxLivre As String = ""
        LivresFRtoEN(livre, gg)
        AuxLivre = gg
        Dim AuxLivre2 As String = "@" & gg & Mid(passage, 4, passage.Length)

        '################ décoder le verset
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim verset As String = "@" & gg & " " & passage & ":"
        Dim description As String = ""
        Dim changerDimension As String = ""
        Dim chemin As String = ""
        EmplacementDuFichier(24, chemin)
        Dim lecteur As New System.IO.StreamReader(chemin)
        Dim fichier As String = lecteur.ReadToEnd()
        lecteur.Close()
        Dim trouve As Boolean = False
        Dim AuxVerset As String = ""
        Try
            While objReader.Peek() <> -1
                sLine = objReader.ReadLine
                sLine = Trim(sLine)
                ' Once the exact header matches, lines are collected until a line containing '@'
                ' or end of file, and the scan always ends there.
                If sLine = AuxLivre2 Then
                    While True
                        sLine = objReader.ReadLine
                        If sLine Is Nothing Then
                            GoTo exitwhile
                        End If
                        If InStr(sLine, "@") <> 0 Then
                            GoTo exitwhile
                        End If
                        sLine = Trim(sLine)
                        If sLine <> "" Then
                            changerDimension = changerDimension & vbNewLine & sLine
                        End If
                    End While
                End If
                ' Because the exact-header loop above always ends the scan, a range header only
                ' adds notes when the exact header was never found.
                If InStr(sLine, verset) <> 0 And InStr(sLine, "-") <> 0 Then
                    'premier verset   '##### vérification si c'est ce range de versets
                    sLine = Replace(sLine, "@", "")
                    AuxVerset = Replace(AuxLivre2, "@", "")
                    gg = ""
                    DecodeAbrev(livre, gg)
                    sLine = Replace(sLine, AuxLivre, gg)
                    AuxVerset = Replace(AuxVerset, AuxLivre, gg)
                    ' trouve decides whether the lines under this range header are collected; when
                    ' it is False the scan moves on to the next line.
                    frmMain.VerifSiMonVersetEstDansCeRange(sLine, AuxVerset, fichier, trouve)
                    If trouve = True Then
                        While True
                            sLine = objReader.ReadLine
                            If sLine Is Nothing Then
                                GoTo exitwhile
                            End If
                            If InStr(sLine, "@") <> 0 Then
                                GoTo exitwhile
                            End If
                            sLine = Trim(sLine)
                            If sLine <> "" Then
                                changerDimension = changerDimension & vbNewLine & sLine
                            End If
                        End While
                    End If

                End If
            End While
        Catch ex As Exception
            ' The error is logged, and the page is then built from whatever was collected before
            ' the failure.
            BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

exitwhile:
        objReader.Close()
        If changerDimension <> "" Then
            description = "x"
            Try
                changerDimension = Replace(changerDimension, "*", "")
                changerDimension = Replace(changerDimension, "]", "]<font color = 'black'>")
                '############################ enlever lien à la suite
                If InStr(changerDimension, "@") <> 0 Then
                    changerDimension = Mid(changerDimension, 1, InStr(changerDimension, "@") - 3)
                End If
                changerDimension = Replace(changerDimension, vbNewLine, vbNewLine & "<br>")
                changerDimension = Replace(changerDimension, "(", "(<font color = 'blue'>")
                changerDimension = Replace(changerDimension, ")", "<font color = 'black'>)")
                changerDimension = Trim(changerDimension)
                changerDimension = Replace(changerDimension, "_", " ")
            Catch ex As Exception
            End Try
        Else
            description = ""
        End If


        '##################### ajouter image au scofield
        Dim image As String = ""
        Try
            EmplacementDuFichier(692, image)
            Dim code As String = "<a name = 'SCO'><a href = '#menu'><img alt = 'Scofield, Reference Notes' src='" & image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Scofield, Reference Notes</font><font face = 'Gentium' size = '3'></b> "
            ' An empty collection still yields a saved page whose body is 'Aucune entrée.'.
            If description = "" Then
                changerDimension = "<br>Aucune entrée."
            End If
            changerDimension = code & "<br><font face= 'Gentium' size = '3'>" & changerDimension & "</b><font color = 'black'>"

            Dim fichierOrig As String = ""
            Try
                Scripturize(changerDimension)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(691, fichierOrig)
            ' The Scofield page goes to the path from index 691, and a failure is logged with this
            ' method's name.
            EnregistreCeDocument(changerDimension, fichierOrig)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Scofield : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

End Class
