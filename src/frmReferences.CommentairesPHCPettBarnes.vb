' Builds one HTML section for a passage from each of three commentary text files and saves each
' section to its own file. Each sub scans its commentary line by line, collecting lines under the
' heading that exactly equals the passage, or under a same-chapter range heading that
' frmMain.VerifSiMonVersetEstDansCeRange accepts. The range check uses the text of the file
' EmplacementDuFichier gives for 24. The collected notes get font tags and a titled, anchored
' header, then pass through Scripturize before EnregistreCeDocument writes them. The subs share no
' fields, and Ajouter_Barnes also colours hyphenated lines and periods.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

    Private Sub Ajouter_PHC(ByVal passage As String)

        Dim CheminCommentaire As String = ""
        ' EmplacementDuFichier fills the path by number: 733 is the source read here, 735 gives
        ' the image path and 734 gives the output path.
        EmplacementDuFichier(733, CheminCommentaire)
        Dim Verset As String = ""
        Dim MonBook As String = ""
        Dim LivreFR As String = Mid(passage, 1, 3)
        DecodeAbrev(MonBook, LivreFR)
        Dim LivreEN As String = ""
        LivresFRtoEN(MonBook, LivreFR)
        LivreEN = LivreFR
        ' For "Gen 1:3", Mid(passage, 4) is " 1:3", so MonNotesBook is "@" & LivreFR & " 1:3", the
        ' exact single-verse heading.
        Dim MonNotesBook As String = String.Concat("@", LivreFR, Mid(passage, 4, passage.Length))
        ' For "Gen 1:3" the text after the first space is "1:3", and the text before its colon is
        ' "1". MonNotesLivres thus becomes "@" & LivreFR & " 1:", the prefix of every heading for
        ' that chapter.
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim MonNotesLivres As String = String.Concat("@", LivreFR, " ", passage, ":")
        Dim MonNotes As String = ""
        Dim VerseText As String = ""
        Dim VersePath As String = ""
        EmplacementDuFichier(24, VersePath)
        Dim LecteurVersets As New StreamReader(VersePath)
        Dim VerseContent As String = LecteurVersets.ReadToEnd
        LecteurVersets.Close()
        Dim srCommentaire As New StreamReader(CheminCommentaire)
        Dim isVerseInRange As Boolean = False
        Dim VerseInNote As String = ""
        Try
            While srCommentaire.Peek <> -1
                Verset = srCommentaire.ReadLine
                Verset = Trim(Verset)
                ' Only an exact match after Trim counts, so a heading with extra words or another
                ' verse is handled only by the range test below.
                If Verset = MonNotesBook Then
                    Do
                        Verset = srCommentaire.ReadLine
                        ' A missing line or any line with "@" (the next heading) leaves the whole
                        ' While, not just this block. Scanning therefore stops at the first
                        ' heading after a matched block.
                        If Verset Is Nothing OrElse InStr(Verset, "@") <> 0 Then Exit While
                        If IsNumeric(Microsoft.VisualBasic.Right(Verset, 1)) = True _
                            And InStr(Verset, ":") <> 0 _
                            And Verset <> "" Then
                            Exit Do
                        Else
                            Verset = Trim(Verset)
                            If Verset = "" Then
                            Else
                                MonNotes = MonNotes + vbCrLf + Verset
                            End If
                        End If
                    Loop
                End If
                ' This test runs on every outer line, including one left by the inner loop. For
                ' chapter 1 it accepts "@Xxx 1:1-5" but not "@Xxx 11:2-4", because the prefix
                ' needs a space right before "1:".
                If InStr(Verset, MonNotesLivres) <> 0 And InStr(Verset, "-") <> 0 Then
                    Verset = Replace(Verset, "@", "")
                    VerseInNote = Replace(MonNotesBook, "@", "")
                    ' LivreFR is emptied and DecodeAbrev is run again from MonBook. Both the
                    ' heading and the passage then carry the same book name in place of LivreEN
                    ' before the comparison.
                    LivreFR = ""
                    DecodeAbrev(MonBook, LivreFR)
                    Verset = Replace(Verset, LivreEN, LivreFR)
                    VerseInNote = Replace(VerseInNote, LivreEN, LivreFR)
                    frmMain.VerifSiMonVersetEstDansCeRange(Verset, VerseInNote, VerseContent, isVerseInRange)
                    If isVerseInRange = False Then
                    Else
                        ' An accepted range collects every non-blank line up to the end of the
                        ' file or the next "@" line, and either of these ends the whole scan.
                        Do
                            Verset = srCommentaire.ReadLine
                            If Verset Is Nothing OrElse InStr(Verset, "@") <> 0 Then Exit While
                            Verset = Trim(Verset)
                            If Verset = "" Then
                            Else
                                MonNotes = MonNotes + vbCrLf + Verset
                            End If
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        srCommentaire.Close()
        If MonNotes <> "" Then
            VerseText = "x"
            Try
                MonNotes = Replace(MonNotes, "*", "")
                MonNotes = Replace(MonNotes, "]", "]<font color = 'black'>")

                ' The kept length is the "@" position minus 3, so an "@" at position 20 keeps 17
                ' characters, dropping it and the two characters before it. At position 1 or 2 the
                ' length is negative and Mid throws; the empty Catch then skips the remaining
                ' replacements.
                If InStr(MonNotes, "@") <> 0 Then MonNotes = Mid(MonNotes, 1, InStr(MonNotes, "@") - 3)
                MonNotes = Replace(MonNotes, vbCrLf, vbCrLf & "<br>")
                MonNotes = Replace(MonNotes, "(", "(<font color = 'blue'>")
                MonNotes = Replace(MonNotes, ")", "<font color = 'black'>)")
                MonNotes = Trim(MonNotes)
                ' Underscores become spaces last, after all tags are inserted, so no tag text is
                ' affected.
                MonNotes = Replace(MonNotes, "_", " ")
            Catch ex As Exception
            End Try
        Else
            VerseText = ""
        End If
        Dim imagePath As String = ""
        Try
            EmplacementDuFichier(735, imagePath)
            ' The anchor name 'PHC' is the jump target for this section, and clicking the image
            ' goes back to '#menu'.
            Dim MonTitre As String = "<a name = 'PHC'><a href = '#menu'><img alt = 'Preacher`s Homelitical Commentary (37 vol.)' src='" & imagePath & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Preacher`s Homelitical Commentary (37 vol.)</font><font face = 'Gentium' size = '3'></b> "
            ' With no notes found, the section still gets its title followed by "Aucune entrée."
            If VerseText = "" Then MonNotes = "<br>Aucune entrée."
            MonNotes = MonTitre & "<br><font face= 'Gentium' size = '3'>" _
                & MonNotes & "</b><font color = 'black'>"
            Dim CheminDuFichier As String = ""
            Try
                ' A Scripturize failure is ignored, and the HTML is saved as it stood before the
                ' call.
                Scripturize(MonNotes)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(734, CheminDuFichier)
            ' The section is written even when empty, so the output file for this commentary
            ' always reflects the latest passage.
            EnregistreCeDocument(MonNotes, CheminDuFichier)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_PHC : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_PHC, but the source comes from 730, the image from 732 and the output
    ''' from 731, and the anchor is 'PET'.
    ''' </summary>
    Private Sub Ajouter_Pett(ByVal passage As String)

        Dim CheminCommentaire As String = ""
        EmplacementDuFichier(730, CheminCommentaire)
        Dim Verset As String = ""
        Dim MonBook As String = ""
        Dim LivreFR As String = Mid(passage, 1, 3)
        DecodeAbrev(MonBook, LivreFR)
        Dim LivreEN As String = ""
        LivresFRtoEN(MonBook, LivreFR)
        LivreEN = LivreFR
        Dim MonNotesBook As String = String.Concat("@", LivreFR, Mid(passage, 4, passage.Length))
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim MonNotesLivres As String = String.Concat("@", LivreFR, " ", passage, ":")
        Dim MonNotes As String = ""
        Dim VerseText As String = ""
        Dim VersePath As String = ""
        EmplacementDuFichier(24, VersePath)
        Dim LecteurVersets As New StreamReader(VersePath)
        Dim VerseContent As String = LecteurVersets.ReadToEnd
        LecteurVersets.Close()
        Dim srCommentaire As New StreamReader(CheminCommentaire)
        Dim isVerseInRange As Boolean = False
        Dim VerseInNote As String = ""
        Try
            While srCommentaire.Peek <> -1
                Verset = srCommentaire.ReadLine
                Verset = Trim(Verset)
                If Verset = MonNotesBook Then
                    Do
                        Verset = srCommentaire.ReadLine
                        ' As in Ajouter_PHC, any "@" line ends the whole scan, not only this
                        ' block.
                        If Verset Is Nothing OrElse InStr(Verset, "@") <> 0 Then Exit While
                        If IsNumeric(Microsoft.VisualBasic.Right(Verset, 1)) = True _
                            And InStr(Verset, ":") <> 0 _
                            And Verset <> "" Then
                            Exit Do
                        Else
                            Verset = Trim(Verset)
                            If Verset = "" Then
                            Else
                                MonNotes = MonNotes + vbCrLf + Verset
                            End If
                        End If
                    Loop
                End If
                ' A same-chapter heading with a hyphen is treated as a range and checked against
                ' the passage below.
                If InStr(Verset, MonNotesLivres) <> 0 And InStr(Verset, "-") <> 0 Then
                    Verset = Replace(Verset, "@", "")
                    VerseInNote = Replace(MonNotesBook, "@", "")
                    LivreFR = ""
                    DecodeAbrev(MonBook, LivreFR)
                    Verset = Replace(Verset, LivreEN, LivreFR)
                    VerseInNote = Replace(VerseInNote, LivreEN, LivreFR)
                    frmMain.VerifSiMonVersetEstDansCeRange(Verset, VerseInNote, VerseContent, isVerseInRange)
                    If isVerseInRange = False Then
                    Else
                        Do
                            Verset = srCommentaire.ReadLine
                            If Verset Is Nothing OrElse InStr(Verset, "@") <> 0 Then Exit While
                            Verset = Trim(Verset)
                            If Verset = "" Then
                            Else
                                MonNotes = MonNotes + vbCrLf + Verset
                            End If
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        srCommentaire.Close()
        If MonNotes <> "" Then
            VerseText = "x"
            Try
                MonNotes = Replace(MonNotes, "*", "")
                MonNotes = Replace(MonNotes, "]", "]<font color = 'black'>")

                ' Same arithmetic as in Ajouter_PHC: the text is cut three characters before the
                ' first "@".
                If InStr(MonNotes, "@") <> 0 Then MonNotes = Mid(MonNotes, 1, InStr(MonNotes, "@") - 3)
                MonNotes = Replace(MonNotes, vbCrLf, vbCrLf & "<br>")
                MonNotes = Replace(MonNotes, "(", "(<font color = 'blue'>")
                MonNotes = Replace(MonNotes, ")", "<font color = 'black'>)")
                MonNotes = Trim(MonNotes)
                MonNotes = Replace(MonNotes, "_", " ")
            Catch ex As Exception
            End Try
        Else
            VerseText = ""
        End If
        Dim imagePath As String = ""
        Try
            EmplacementDuFichier(732, imagePath)
            ' The anchor 'PET' and the image from 732 identify this section in the combined page.
            Dim MonTitre As String = "<a name = 'PET'><a href = '#menu'><img alt = 'Pett, Commentary Series on the Bible ' src='" & imagePath & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Pett, Commentary Series on the Bible </font><font face = 'Gentium' size = '3'></b> "
            If VerseText = "" Then MonNotes = "<br>Aucune entrée."
            MonNotes = MonTitre & "<br><font face= 'Gentium' size = '3'>" _
                & MonNotes & "</b><font color = 'black'>"
            Dim CheminDuFichier As String = ""
            Try
                Scripturize(MonNotes)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(731, CheminDuFichier)
            EnregistreCeDocument(MonNotes, CheminDuFichier)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Pett : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_PHC, with the source from 727, the image from 729, the output from 728
    ''' and the anchor 'BAR'. Lines containing a hyphen are also coloured green up to the hyphen,
    ''' and every period switches back to black.
    ''' </summary>
    Private Sub Ajouter_Barnes(ByVal passage As String)
        Dim CheminCommentaire As String = ""
        EmplacementDuFichier(727, CheminCommentaire)
        Dim Verset As String = ""
        Dim MonBook As String = ""
        Dim LivreFR As String = Mid(passage, 1, 3)
        DecodeAbrev(MonBook, LivreFR)
        Dim LivreEN As String = ""
        LivresFRtoEN(MonBook, LivreFR)
        LivreEN = LivreFR
        Dim MonNotesBook As String = String.Concat("@", LivreFR, Mid(passage, 4, passage.Length))
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim MonNotesLivres As String = String.Concat("@", LivreFR, " ", passage, ":")
        Dim MonNotes As String = ""
        Dim VerseText As String = ""
        Dim VersePath As String = ""
        EmplacementDuFichier(24, VersePath)
        Dim LecteurVersets As New StreamReader(VersePath)
        Dim VerseContent As String = LecteurVersets.ReadToEnd
        LecteurVersets.Close()
        Dim srCommentaire As New StreamReader(CheminCommentaire)
        Dim isVerseInRange As Boolean = False
        Dim VerseInNote As String = ""
        Try
            While srCommentaire.Peek <> -1
                Verset = srCommentaire.ReadLine
                Verset = Trim(Verset)
                If Verset = MonNotesBook Then
                    Do
                        Verset = srCommentaire.ReadLine
                        If Verset Is Nothing OrElse InStr(Verset, "@") <> 0 Then Exit While
                        If IsNumeric(Microsoft.VisualBasic.Right(Verset, 1)) = True _
                            And InStr(Verset, ":") <> 0 _
                            And Verset <> "" Then
                            Exit Do
                        Else
                            Verset = Trim(Verset)
                            If Verset = "" Then
                            Else
                                ' Any kept line with a hyphen starts green. "3 - text" becomes
                                ' "<font color = 'green'>3-<font color = 'black'>text", which
                                ' drops the spaces. A hyphen without surrounding spaces only gets
                                ' the green prefix, and the line stays green until a later black
                                ' tag.
                                If InStr(Verset, "-") <> 0 Then
                                    Verset = "<font color = 'green'>" & Verset
                                    Verset = Replace(Verset, " - ", "-<font color = 'black'>")
                                End If
                                MonNotes = MonNotes + vbCrLf + Verset
                            End If
                        End If
                    Loop
                End If
                If InStr(Verset, MonNotesLivres) <> 0 And InStr(Verset, "-") <> 0 Then
                    Verset = Replace(Verset, "@", "")
                    VerseInNote = Replace(MonNotesBook, "@", "")
                    LivreFR = ""
                    DecodeAbrev(MonBook, LivreFR)
                    Verset = Replace(Verset, LivreEN, LivreFR)
                    VerseInNote = Replace(VerseInNote, LivreEN, LivreFR)
                    frmMain.VerifSiMonVersetEstDansCeRange(Verset, VerseInNote, VerseContent, isVerseInRange)
                    If isVerseInRange = False Then
                    Else
                        Do
                            Verset = srCommentaire.ReadLine
                            If Verset Is Nothing OrElse InStr(Verset, "@") <> 0 Then Exit While
                            Verset = Trim(Verset)
                            If Verset = "" Then
                            Else
                                If InStr(Verset, "-") <> 0 Then
                                    Verset = "<font color = 'green'>" & Verset
                                    Verset = Replace(Verset, " - ", " - <font color = 'black'>")
                                End If
                                MonNotes = MonNotes + vbCrLf + Verset
                            End If
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        srCommentaire.Close()
        If MonNotes <> "" Then
            VerseText = "x"
            Try
                MonNotes = Replace(MonNotes, "*", "")
                MonNotes = Replace(MonNotes, "]", "]<font color = 'black'>")

                If InStr(MonNotes, "@") <> 0 Then MonNotes = Mid(MonNotes, 1, InStr(MonNotes, "@") - 3)
                MonNotes = Replace(MonNotes, vbCrLf, vbCrLf & "<br>")
                MonNotes = Replace(MonNotes, "(", "(<font color = 'blue'>")
                MonNotes = Replace(MonNotes, ")", "<font color = 'black'>)")
                MonNotes = Replace(MonNotes, ".", ".<font color = 'black'>")
                MonNotes = Trim(MonNotes)
                MonNotes = Replace(MonNotes, "_", " ")
            Catch ex As Exception
            End Try
        Else
            VerseText = ""
        End If
        Dim imagePath As String = ""
        Try
            EmplacementDuFichier(729, imagePath)
            Dim MonTitre As String = "<a name = 'BAR'><a href = '#menu'><img alt = 'Barnes Notes on the Old and New Testaments' src='" & imagePath & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Barnes Notes on the Old and New Testaments</font><font face = 'Gentium' size = '3'></b> "
            ' With no entry found, the Barnes section shows only its title and "Aucune entrée."
            If VerseText = "" Then MonNotes = "<br>Aucune entrée."
            MonNotes = MonTitre & "<br><font face= 'Gentium' size = '3'>" _
                & MonNotes & "</b><font color = 'black'>"
            Dim CheminDuFichier As String = ""
            Try
                Scripturize(MonNotes)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(728, CheminDuFichier)
            ' As in the other subs, the file is saved even when Scripturize failed, with the error
            ' swallowed.
            EnregistreCeDocument(MonNotes, CheminDuFichier)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Barnes : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
End Class
