' Builds one HTML commentary section for a passage from each of five plain-text sources, with one
' method per source. Each method gets the source path from
' fctNavigationGenerale.EmplacementDuFichier and scans for lines holding "@", which head each
' passage's entry. It gathers the text that follows until the next "@" line or the end of the
' file. That text gets font tags for colour and a title block with an anchor, whose image path
' comes from a second location code. It becomes "Aucune entrée." when nothing was found, and is
' written with EnregistreCeDocument to a third code, so the methods share no state and can run in
' any order.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the block whose header, once trimmed, equals "@" &amp; mot exactly, so a header with
    ''' extra text is not found. Only the first matching block is read, because the inner loop
    ''' leaves only by the jump to t100.
    ''' </summary>
    Private Sub Ajouter_CGTSC(ByVal mot As String)
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier("349", emplacement)
        ' The reader is opened outside the Try, so a missing or unreadable source file throws to
        ' the caller and no page is written.
        Dim lecteur1 As New System.IO.StreamReader(emplacement)
        Dim a As String = ""
        Dim b As String = "@" & mot
        Dim c As String = ""
        Dim d As String = ""
        Try
            While (lecteur1.Peek <> -1)
                a = lecteur1.ReadLine
                a = Trim(a)
                If (a = b) Then
                    While True
                        a = lecteur1.ReadLine
                        ' A line holding "@" anywhere, or the end of the file, ends the block, and
                        ' that line is never added.
                        If a Is Nothing OrElse InStr(a, "@") > 0 Then
                            GoTo t100
                        Else
                            ' This is tested before Trim, so a line of only spaces is not skipped
                            ' and becomes an empty green entry.
                            If a = "" Then Continue While
                            a = Trim(a)
                            ' A leading digit marks a numbered note, and everything up to and
                            ' including the first period is dropped, so "3. Word. Note" becomes "
                            ' Word. Note". With no period InStr gives 0 and the whole line is
                            ' kept.
                            If IsNumeric(Mid(a, 1, 1)) Then a = Mid(a, InStr(a, ".") + 1, a.Length)
                            a = "<font color = 'green'><b>" & a
                            ' Every period closes the bold green run, so the text before the first
                            ' period is highlighted: "word. note." gives a green "word." and then
                            ' black.
                            a = Replace(a, ".", ".<font color = 'black'></b>")
                            d = d & vbCrLf & a
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            ' After an error is logged, control falls through to t100, so the reader is still
            ' closed and whatever was gathered so far is still written.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
t100:
        lecteur1.Close()
        If d <> "" Then
            ' c only records that an entry was found; below, it chooses between the entry and
            ' "Aucune entrée.".
            c = "x"
            Try
                d = "<font color = 'blue'>" & d
                d = Replace(d, "]", "]<font color = 'black'>")
                If InStr(d, "@") Then
                    d = Mid(d, 1, InStr(d, "@") - 3)
                End If
                ' d starts with vbCrLf, so this also puts a "<br>" before the first entry line.
                d = Replace(d, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses turns blue and goes back to black at the closing
                ' parenthesis.
                d = Replace(d, "(", "(<font color = 'blue'>")
                d = Replace(d, ")", "<font color = 'black'>)")
                d = Trim(d)
            Catch ex As Exception
            End Try
        Else
            c = ""
        End If
        Dim reponse_5 As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier("351", reponse_5)
            ' The named anchor is a jump target for this section, and the image links back to
            ' "#menu".
            Dim reponse_4 As String = "<a name = 'CGTSC'><a href = '#menu'><img alt = 'Cambridge Greek Testament for Schools and Coll" & _
                           "ges' src='" & reponse_5 & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & _
                           " Cambridge Greek Testament for Schools and Collges</font><font face = 'Gentium" & _
                           "' size = '3'></b> "
            If c = "" Then
                d = "<br>Aucune entrée."
            End If
            d = reponse_4 & "<br>" & "<font face= 'Gentium' size = '3'>" & d
            Dim reponse_3 As String = ""
            fctNavigationGenerale.EmplacementDuFichier("350", reponse_3)
            ' Any failure in building or saving the page is swallowed, so the caller gets no sign
            ' that the file was not written.
            fctNavigationGenerale.EnregistreCeDocument(d, reponse_3)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Does the same search as Ajouter_CGTSC on another source, with two differences. Lines are
    ''' trimmed before the empty test, so whitespace-only lines are skipped, and underscores become
    ''' spaces.
    ''' </summary>
    Private Sub Ajouter_MEYER(ByVal passage As String)
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier("352", emplacement)
        Dim lecteur1 As New System.IO.StreamReader(emplacement)
        Dim a As String = ""
        Dim b As String = "@" & passage
        Dim c As String = ""
        Dim d As String = ""
        Try
            While (lecteur1.Peek <> -1)
                a = lecteur1.ReadLine
                a = Trim(a)
                If (a = b) Then
                    While True
                        a = lecteur1.ReadLine
                        If a Is Nothing OrElse InStr(a, "@") > 0 Then
                            GoTo t100
                        Else
                            a = Trim(a)
                            If a = "" Then Continue While
                            If IsNumeric(Mid(a, 1, 1)) Then a = Mid(a, InStr(a, ".") + 1, a.Length)
                            a = "<font color = 'green'><b>" & a
                            a = Replace(a, ".", ".<font color = 'black'></b>")
                            d = d & vbCrLf & a
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
t100:
        lecteur1.Close()
        If d <> "" Then
            c = "x"
            Try
                d = "<font color = 'blue'>" & d
                d = Replace(d, "]", "]<font color = 'black'>")
                If InStr(d, "@") Then
                    d = Mid(d, 1, InStr(d, "@") - 3)
                End If
                d = Replace(d, vbCrLf, vbCrLf & "<br>")
                d = Replace(d, "(", "(<font color = 'blue'>")
                d = Replace(d, ")", "<font color = 'black'>)")
                d = Trim(d)
                d = Replace(d, "_", " ")
            Catch ex As Exception
            End Try
        Else
            c = ""
        End If
        Dim reponse_5 As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier("354", reponse_5)
            Dim reponse_4 As String = "<a name = 'MEYER'><a href = '#menu'><img alt = 'Meyer, Critical & Exegetical Commentary o" & _
                           "n the New Testament' src='" & reponse_5 & "' width='38' height='57' border = '0' /></a><b><f" & _
                           "ont size = '4'>  Meyer, Critical & Exegetical Commentary on the New Testament<" & _
                           "/font><font face = 'Gentium' size = '3'></b> "
            If c = "" Then
                d = "<br>Aucune entrée."
            End If
            d = reponse_4 & "<br>" & "<font face= 'Gentium' size = '3'>" & d
            Dim reponse_3 As String = ""
            Try
                ' Scripturize gets the finished page before it is saved, and its errors are
                ' ignored so the page is saved even when that step fails.
                Scripturize(d)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier("353", reponse_3)
            fctNavigationGenerale.EnregistreCeDocument(d, reponse_3)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a single line, unlike the other methods. Inside the chapter block it reads on to the
    ''' first line naming the verse as "Ver. n.", "Vv. n-" or "Vv. n,", adds that line and stops.
    ''' </summary>
    Private Sub Ajouter_NICOLL(ByVal passage As String)
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier("355", emplacement)
        Dim lecteur1 As New System.IO.StreamReader(emplacement)
        Dim a As String = ""
        ' Headers in this file cover a whole chapter and are matched by containment, so "Jn 3:16"
        ' searches for "@Jn 3:1-99". passage must contain ":". This runs outside the Try, so a missing
        ' ":" throws to the caller.
        Dim b As String = "@" & Mid(passage, 1, InStr(passage, ":") - 1) & ":1-99"
        Dim c As String = Mid(passage, InStr(passage, ":") + 1, passage.Length)
        ' For "Jn 3:16" the markers are "Ver. 16.", "Vv. 16-" and "Vv. 16,". The trailing ".", "-"
        ' or "," keeps verse 1 from matching inside "Ver. 16.".
        Dim d As String = "Ver. " & c & "."
        Dim e As String = "Vv. " & c & "-"
        Dim f As String = "Vv. " & c & ","
        Dim g As String = ""
        Dim h As String = ""
        Try
            While (lecteur1.Peek <> -1)
                a = lecteur1.ReadLine
                a = Trim(a)
                ' The verse number plays no part in this test; only the chapter header is sought
                ' here.
                If InStr(a, b) Then
                    Do
                        a = lecteur1.ReadLine
                        If a Is Nothing Then GoTo t100
                        a = Trim(a)
                        ' If the next header comes before any marker, the search ends with nothing
                        ' found and the page shows "Aucune entrée.".
                        If InStr(a, "@") Then
                            GoTo t100
                        End If
                    Loop Until (InStr(a, d) Or InStr(a, e) Or InStr(a, f))
                    ' Only the marker line is kept, not the lines after it.
                    h = h & vbCrLf & a
                    GoTo t100
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
t100:
        lecteur1.Close()
        If h <> "" Then
            g = "x"
            Try
                h = "<font color = 'blue'>" & h
                h = Replace(h, "]", "]<font color = 'black'>")
                If InStr(h, "@") Then
                    h = Mid(h, 1, InStr(h, "@") - 3)
                End If
                h = Replace(h, vbCrLf, vbCrLf & "<br>")
                h = Replace(h, "(", "(<font color = 'blue'>")
                h = Replace(h, ")", "<font color = 'black'>)")
                ' Here every period also switches back to black after the blue that opens the
                ' text.
                h = Replace(h, ".", ".<font color = 'black'>")
                h = Trim(h)
                h = Replace(h, "_", " ")
            Catch ex As Exception
            End Try
        Else
            g = ""
        End If
        Dim reponse_5 As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier("357", reponse_5)
            Dim reponse_4 As String = "<a name = 'NICOLL'><a href = '#menu'><img alt = 'Nicoll, The Expositors Greek Testament" & _
                           "' src='" & reponse_5 & "' width='38' height='57' border = '0' /></a><b><font size = '4'> " & _
                           " Nicoll, The Expositor's Greek Testament</font><font face = 'Gentium' size = '3" & _
                           "'></b> "
            If g = "" Then
                h = "<br>Aucune entrée."
            End If
            h = reponse_4 & "<br>" & "<font face= 'Gentium' size = '3'>" & h
            Dim reponse_3 As String = ""
            Try
                Scripturize(h)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier("356", reponse_3)
            fctNavigationGenerale.EnregistreCeDocument(h, reponse_3)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gathers every block whose header equals e. After a block ends, the outer loop keeps
    ''' scanning, so repeated headers for the same verse are all collected.
    ''' </summary>
    Private Sub Ajouter_Rashi(ByVal passage As String)
        Dim emplacement As String = ""
        Dim gvar As String = Mid(passage, InStr(passage, ":") + 1, passage.Length)
        fctNavigationGenerale.EmplacementDuFichier("657", emplacement)
        Dim lecteur1 As New System.IO.StreamReader(emplacement)
        Dim a As String = ""
        Dim b As String = ""
        Dim c As String = ""
        Dim d As String = ""
        b = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(c, b)
        fctNavigationGenerale.LivresFRtoEN(c, d)
        ' The first three characters of passage are taken as the book part and replaced by the output
        ' of LivresFRtoEN. The rest, from the space on, is kept: "Gen 1:1" keeps " 1:1".
        Dim e As String = "@" & d & Mid(passage, 4, passage.Length)
        Dim f As String = ""
        Dim g As String = ""
        Dim h As String = ""
        Try
            While (lecteur1.Peek <> -1)
                a = lecteur1.ReadLine
                ' The line is compared without Trim, so a header with trailing spaces is not
                ' matched.
                If (a = e) Then
                    While True
                        a = lecteur1.ReadLine
                        If a Is Nothing OrElse InStr(a, "@") > 0 Then Exit While
                        a = Trim(a)
                        ' After "Heb." the text turns green in a Hebrew font, and the next ". "
                        ' puts it back to black Gentium.
                        a = Replace(a, "Heb.", "Heb.<font color = 'green' face = 'SBL Hebrew'>")
                        a = Replace(a, ". ", ". <font face = 'Gentium' size = '3' color = 'black'>")
                        ' Each line is added as "<br>", vbCrLf, line, and empty lines are kept.
                        h = h & "<br>" & vbCrLf & a
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        lecteur1.Close()
        g = h
        g = Replace(g, "_", " ")
        If g <> "" Then
            f = "x"
            Try
                g = Replace(g, "]", "]<font color = 'black'>")
                If InStr(g, "@") Then
                    g = Mid(g, 1, InStr(g, "@") - 3)
                End If
                g = Replace(g, vbCrLf, vbCrLf & "<br>")
                g = Replace(g, "(", "(<font color = 'blue'>")
                g = Replace(g, ")", "<font color = 'black'>)")
                g = Trim(g)
                ' After the vbCrLf replacement the text starts with "<br>", vbCrLf, "<br>". Trim
                ' removes only spaces, so starting from the fifth character drops just the first
                ' "<br>" and leaves one break at the top.
                g = Mid(g, 5, g.Length)
                g = Replace(g, "_", " ")
            Catch ex As Exception
            End Try
        Else
            f = ""
        End If
        Dim reponse_5 As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier("659", reponse_5)
            ' A source entry that states there is no commentary is treated as a missing entry, so
            ' the page shows "Aucune entrée." instead.
            If InStr(g, "No Commentary for this verse") Then
                f = ""
            End If
            Dim reponse_4 As String = "<a name = 'RAS'><a href = '#menu'><img alt = 'Rashi, Commentaire sur la Torah' src='" & _
                      reponse_5 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Rashi, " & _
                      "Commentaire sur la Torah</font><font face = 'Gentium' size = '3'></b> "
            If f = "" Then
                g = "<br>Aucune entrée."
            End If
            g = reponse_4 & "<br>" & "<font face= 'Gentium' size = '3'>" & g
            Dim reponse_3 As String = ""
            Try
                Scripturize(g)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier("658", reponse_3)
            fctNavigationGenerale.EnregistreCeDocument(g, reponse_3)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Gathers the whole chapter that holds the passage, not just the verse. The book part is
    ''' converted as in Ajouter_Rashi, and every header of that chapter matches.
    ''' </summary>
    Private Sub Ajouter_JNTC(ByVal passage As String)
        Dim emplacement As String = ""
        Dim gvar As String = Mid(passage, InStr(passage, ":") + 1, passage.Length)
        fctNavigationGenerale.EmplacementDuFichier("660", emplacement)

        Dim lecteur1 As New System.IO.StreamReader(emplacement)
        Dim a As String = ""
        Dim b As String = ""
        Dim c As String = ""
        Dim d As String = ""
        b = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(c, b)
        fctNavigationGenerale.LivresFRtoEN(c, d)
        ' The chapter is the text between the first space and the first ":", for example "3" from
        ' "Jn 3:16". Without a ":" Mid gets a negative length and throws outside the Try.
        b = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        b = Mid(b, 1, InStr(b, ":") - 1)
        ' Containment on "@<book> <chapter>:" matches every verse header of that chapter. The
        ' leading "@" keeps "@X 5:" from matching inside "@X 15:". passage needs a space before the
        ' chapter and a ":" after it.
        Dim e As String = "@" & d & " " & b & ":"
        Dim f As String = ""
        Dim g As String = ""
        Dim h As String = ""
        Try
            While (lecteur1.Peek <> -1)
                a = lecteur1.ReadLine
                If InStr(a, e) Then
                    While True
                        a = lecteur1.ReadLine
                        ' A header of another chapter ends the block; a following header of the
                        ' same chapter starts another block to keep.
                        If a Is Nothing OrElse (InStr(a, "@") <> 0 AndAlso InStr(a, e) = 0) Then
                            ' Exit While goes back to the outer loop, which keeps scanning, so the
                            ' chapter's headers appearing again later start more blocks to gather.
                            Exit While
                        ElseIf InStr(a, e) <> 0 Then
                        Else
                            a = Trim(a)
                            ' Lines beginning with "CHAPTER" are left out of the page.
                            If Mid(a, 1, 7) <> "CHAPTER" Then
                                h = h & "<br>" & vbCrLf & a
                            End If
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        lecteur1.Close()
        g = h
        g = Replace(g, "_", " ")
        If g <> "" Then
            f = "x"
            Try
                g = Replace(g, "]", "]<font color = 'black'>")
                If InStr(g, "@") Then
                    g = Mid(g, 1, InStr(g, "@") - 3)
                End If
                g = Replace(g, vbCrLf, vbCrLf & "<br>")
                g = Replace(g, "(", "(<font color = 'blue'>")
                g = Replace(g, ")", "<font color = 'black'>)")
                g = Trim(g)
                ' As in Ajouter_Rashi, this drops the leading "<br>" so the section opens with a
                ' single break.
                g = Mid(g, 5, g.Length)
                g = Replace(g, "_", " ")
            Catch ex As Exception
            End Try
        Else
            f = ""
        End If
        Dim reponse_5 As String = ""
        Try
            ' Unlike Ajouter_Rashi, there is no "no commentary" check, so any gathered text is
            ' shown.
            fctNavigationGenerale.EmplacementDuFichier("662", reponse_5)
            Dim reponse_4 As String = "<a name = 'JNT'><a href = '#menu'><img alt = 'Jewish New Testament Commentary' src='" & _
                      reponse_5 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Jewis" & _
                      "h New Testament Commentary</font><font face = 'Gentium' size = '3'></b> "
            If f = "" Then
                g = "<br>Aucune entrée."
            End If
            g = reponse_4 & "<br>" & "<font face= 'Gentium' size = '3'>" & g
            Dim reponse_3 As String = ""
            Try
                Scripturize(g)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier("661", reponse_3)
            fctNavigationGenerale.EnregistreCeDocument(g, reponse_3)
        Catch ex As Exception
        End Try
    End Sub
End Class
