' Builds an HTML commentary fragment for one verse reference from three commentary text files, one
' method per source. Each method turns the reference into an "@"-prefixed header string. It reads
' the source line by line for a header equal to that string (for one source, also its chapter), or
' for a range header in the same chapter that VerifSiMonVersetEstDansCeRange accepts. It gathers
' the plain lines that follow until the next header. The gathered text gets font tags and a logo
' heading, goes to Scripturize_Threading and is written with EnregistreCeDocument; file paths come
' from EmplacementDuFichier by number, and the range text read first is handed to every range
' check.
Imports System.Data.OleDb
Imports System.Management
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Interface pour ajout editeurs"

    ''' <summary>
    ''' Searches the Hampton source for one verse and writes its fragment; mot must hold a space and
    ''' a ":" after it, since the reductions below cut at both.
    ''' </summary>
    Private Sub Ajouter_Hampton_Threading(ByVal mot As String)
        Dim emplacement As String = ""
        Call EmplacementDuFichier(717, emplacement)
        Dim ligne As String = ""
        Dim motAChercher As String = ""
        Dim abrev As String = Mid(mot, 1, 3)
        Call DecodeAbrev(motAChercher, abrev)
        Dim l As String = ""
        Call LivresFRtoEN(motAChercher, abrev)
        ' l keeps the abbreviation as DecodeAbrev and LivresFRtoEN leave it; that is the form used
        ' in the headers built below, and it is swapped out again before a range check.
        l = abrev
        ' Mid from position 4 keeps the space, so with mot "Abc 3:16" and abrev left as "Abc" the
        ' header sought is "@Abc 3:16".
        Dim phraseAChercher As String = "@" & abrev & Mid(mot, 4, mot.Length)
        ' "Abc 3:16" becomes "3:16" here and "3" on the next line, giving the chapter prefix "@Abc
        ' 3:".
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim chapAChercher As String = "@" & abrev & " " & mot & ":"
        Dim Scorrect As String = ""
        Dim SCommentaire As String = ""
        Dim plage As String = ""
        Call EmplacementDuFichier(24, plage)
        ' The whole range file is read once into exportMod and closed; that text is passed to
        ' every range check in the loop.
        Dim chargementModule As New System.IO.StreamReader(plage)
        Dim exportMod As String = chargementModule.ReadToEnd()
        chargementModule.Close()
        ' The reader is closed at ResumeEtude, which both the GoTo exits and the normal end of the
        ' loop reach.
        Dim FichierATraiter As New System.IO.StreamReader(emplacement)
        Dim siVersetDansLaListe As Boolean = False
        Dim motRange As String = ""
        Try

            'On cherche la phrase
            Do While FichierATraiter.Peek <> -1
                ligne = FichierATraiter.ReadLine
' GoTo VerifierEntete lands here with a header line already read, so it is tested at once; reading
' another line first would skip that header.
VerifierEntete:
                ligne = Trim(ligne)
                ' Only an exact match after Trim counts, so a header with any extra text is not
                ' taken as the verse.
                If ligne = phraseAChercher Then
                    'On prend toutes les reponses jusqu'à la prochaine formule
                    Do While True
                        ligne = FichierATraiter.ReadLine
                        ' encore is the last character; a line that ends in a digit and holds a
                        ' ":" is taken as a verse reference, which ends the gathering and leaves
                        ' that line, untrimmed, for the range test below.
                        Dim encore As String = Microsoft.VisualBasic.Right(ligne, 1)
                        ' ReadLine gives Nothing at end of file, so the output stage is reached
                        ' directly.
                        If ligne Is Nothing Then
                            GoTo ResumeEtude
                        ElseIf InStr(ligne, "@") <> 0 Then
                            ' The "@" header after a matched entry goes back to the header tests,
                            ' so a later range entry that holds the verse is still gathered.
                            GoTo VerifierEntete
                        ElseIf IsNumeric(encore) = True And InStr(ligne, ":") <> 0 And ligne <> "" Then
                            'Case des verset de début de chapitre
                            Exit Do
                        Else
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                ' Each kept line is added after a vbCrLf; the later replace turns
                                ' every such break into a <br>.
                                SCommentaire = SCommentaire & vbCrLf & ligne
                            End If
                        End If
                    Loop
                End If
                '————————————————————————————————————————————————————————
                If InStr(ligne, chapAChercher) <> 0 And InStr(ligne, "-") <> 0 Then
                    ' Only a header that holds the chapter prefix and a "-" gets here, e.g. "@Abc
                    ' 3:14-18" for chapter prefix "@Abc 3:"; the "@" is dropped from it and from
                    ' the target.
                    ligne = Replace(ligne, "@", "")
                    motRange = Replace(phraseAChercher, "@", "")
                    ' abrev is cleared and refilled by DecodeAbrev, and every l in the header and
                    ' target is replaced with it, so both reach the range check in the same book
                    ' form.
                    abrev = ""
                    Call DecodeAbrev(motAChercher, abrev)
                    ligne = Replace(ligne, l, abrev)
                    motRange = Replace(motRange, l, abrev)
                    '———————————————————————————DEBUT VERIFICATION SI MON VERSET EST DANS CE RANGE———————————————————
                    Call VerifSiMonVersetEstDansCeRange(ligne, motRange, exportMod, siVersetDansLaListe)
                    ' For a range holding the verse, lines are gathered until a header or end of
                    ' file; there is no verse-reference stop here.
                    If siVersetDansLaListe = True Then
                        'On prend toutes les reponses jusqu'à la prochaine formule
                        Do While True
                            ligne = FichierATraiter.ReadLine
                            If ligne Is Nothing Then
                                GoTo ResumeEtude
                            ElseIf InStr(ligne, "@") <> 0 Then
                                ' The header goes back to the tests, so several matching entries
                                ' add to the same text.
                                GoTo VerifierEntete
                            Else
                                ligne = Trim(ligne)
                                If ligne <> "" Then
                                    SCommentaire = SCommentaire & vbCrLf & ligne
                                End If
                            End If
                        Loop
                    End If
                    '—————————————————————————FINVERIFICATION SI MON VERSET EST DANS CE RANGE————————————————————————
                End If
            Loop
        Catch ex As Exception
            ' An error is logged and control falls to ResumeEtude, so whatever was gathered before
            ' it is still written.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
ResumeEtude:
        FichierATraiter.Close()
        If SCommentaire <> "" Then
            ' Scorrect only decides, further down, whether the no-entry message replaces the text.
            Scorrect = "x"
            Try
                SCommentaire = Replace(SCommentaire, "*", "")
                ' Every "]" is followed by a switch to black.
                SCommentaire = Replace(SCommentaire, "]", "]<font color = 'black'>")
                If InStr(SCommentaire, "@") <> 0 Then
                    ' This cuts two characters before the first "@": with "@" at position 50, 47
                    ' characters remain, leaving out the two characters just before it.
                    SCommentaire = Mid(SCommentaire, 1, InStr(SCommentaire, "@") - 3)
                End If
                SCommentaire = Replace(SCommentaire, vbCrLf, vbCrLf & "<br>")
                ' Bracketed text turns blue and black returns before the closing one: "(see 3:5)"
                ' becomes "(<font color = 'blue'>see 3:5<font color = 'black'>)".
                SCommentaire = Replace(SCommentaire, "(", "(<font color = 'blue'>")
                SCommentaire = Replace(SCommentaire, ")", "<font color = 'black'>)")
                SCommentaire = Trim(SCommentaire)
                ' Underscores in the source become spaces in the output.
                SCommentaire = Replace(SCommentaire, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Scorrect = ""
        End If
        Dim chemin As String = ""
        Try
            Call EmplacementDuFichier(719, chemin)
            ' The heading carries the named anchor HPT and a link back to the #menu anchor, with
            ' the image path from EmplacementDuFichier(719).
            Dim lelogo As String = "<a name = 'HPT'><a href = '#menu'><img alt = 'Hampton, Commentaries' src='" & chemin & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hampton, Commentaries</font><font face = 'Gentium' size = '3'></b> "
            ' With nothing found the fragment still gets its heading and says "Aucune entrée.".
            If Scorrect = "" Then SCommentaire = "<br>Aucune entrée."
            SCommentaire = lelogo & "<br><font face= 'Gentium' size = '3'>" & SCommentaire & "</b><font color = 'black'>"
            Dim emplacement6 As String = ""
            Try
                ' Any exception from Scripturize_Threading is ignored so the fragment is still
                ' saved.
                Scripturize_Threading(SCommentaire)
            Catch ex As Exception
            End Try
            Call EmplacementDuFichier(718, emplacement6)
            ' The finished fragment is written to the path given for 718.
            Call EnregistreCeDocument(SCommentaire, emplacement6)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Hampton_Threading: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Searches the Cambridge source; unlike the others it gathers both a chapter-level entry and a
    ''' verse entry, and gives each its own heading.
    ''' </summary>
    Private Sub Ajouter_CBS_Threading(ByVal mot As String)
        Dim i As String = ""
        Call EmplacementDuFichier(724, i)
        Dim ligne As String = ""
        Dim motAChercher As String = ""
        Dim abrev As String = Mid(mot, 1, 3)
        Call DecodeAbrev(motAChercher, abrev)
        Dim l As String = ""
        Call LivresFRtoEN(motAChercher, abrev)
        l = abrev
        Dim phraseAChercher As String = "@" & abrev & Mid(mot, 4, mot.Length)
        ' The chapter header is the verse header cut before ":", so "@Abc 3:16" gives "@Abc 3".
        phraseAChercher = Mid(phraseAChercher, 1, InStr(phraseAChercher, ":") - 1)
        Dim SCommentaire As String = ""
        Dim songAChercher As String = "@" & abrev & Mid(mot, 4, mot.Length)
        ' songAChercher2 holds the verse header for matching and is later reused to build its
        ' heading.
        Dim songAChercher2 As String = songAChercher
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim chapAChercher As String = "@" & abrev & " " & mot & ":"
        Dim Scorrect As String = ""
        Dim TitreCorrect As String = ""
        Dim plage As String = ""
        Call EmplacementDuFichier(24, plage)
        Dim chargementModule As New System.IO.StreamReader(plage)
        Dim exportMod As String = chargementModule.ReadToEnd()
        chargementModule.Close()
        Dim j As New System.IO.StreamReader(i)
        Dim siVersetDansLaListe As Boolean = False
        Dim motRange As String = ""
        ' References containing "Song" skip the whole search, so the output is the no-entry
        ' message.
        If InStr(songAChercher, "Song") = 0 Then
            Try
                'On cherche la phrase
                Do While j.Peek <> -1
                    ligne = j.ReadLine
VerifierEntete:
                    ligne = Trim(ligne)
                    ' A chapter header collects its lines into SCommentaire until the next header.
                    If ligne = phraseAChercher Then
                        'On prend toutes les reponses jusqu'à la prochaine formule
                        Do While True
                            ligne = j.ReadLine
                            If ligne Is Nothing Then
                                GoTo ResumeEtude
                            ElseIf InStr(ligne, "@") <> 0 Then
                                ' The header that ends the chapter entry is trimmed so the verse
                                ' test just below can compare it directly.
                                ligne = Trim(ligne)
                                Exit Do
                            Else
                                ligne = Trim(ligne)
                                If ligne <> "" Then
                                    If ligne <> "" Then
                                        SCommentaire = SCommentaire & vbCrLf & ligne
                                    End If
                                End If
                            End If
                        Loop
                    End If
                    ' The verse test runs on a line just read, on the header that ended a chapter
                    ' entry, or on a header sent back by GoTo.
                    If ligne = songAChercher2 Then
                        Do While True
                            ligne = j.ReadLine
                            If ligne Is Nothing Then
                                ' End of file ends only this inner loop; the outer Peek test then
                                ' ends the search.
                                Exit Do
                            ElseIf InStr(ligne, "@") <> 0 Then
                                GoTo VerifierEntete
                            Else
                                ligne = Trim(ligne)
                                If ligne <> "" Then
                                    ' A line holding "]" opens bold green, and each line ends with
                                    ' "</b>" and black so the colour never runs past it.
                                    If InStr(ligne, "]") <> 0 Then ligne = "<b><font color = 'green'>" & ligne
                                    TitreCorrect = TitreCorrect & vbCrLf & ligne & "</b><font color = 'black'>"
                                End If
                            End If
                        Loop
                    ElseIf InStr(ligne, chapAChercher) <> 0 And InStr(ligne, "-") <> 0 Then
                        ' The range branch is an ElseIf, so a line equal to the verse header is
                        ' never tested as a range.
                        ligne = Replace(ligne, "@", "")
                        motRange = Replace(songAChercher, "@", "")
                        abrev = ""
                        Call DecodeAbrev(motAChercher, abrev)
                        ligne = Replace(ligne, l, abrev)
                        motRange = Replace(motRange, l, abrev)
                        '———————————————————————————DEBUT VERIFICATION SI MON VERSET EST DANS CE RANGE———————————————————
                        Call VerifSiMonVersetEstDansCeRange(ligne, motRange, exportMod, siVersetDansLaListe)
                        If siVersetDansLaListe = True Then
                            'On prend toutes les reponses jusqu'à la prochaine formule
                            Do While True
                                ligne = j.ReadLine
                                If ligne Is Nothing Then
                                    ' At end of file the outer Peek test ends the search.
                                    Exit Do
                                ElseIf InStr(ligne, "@") <> 0 Then
                                    GoTo VerifierEntete
                                Else
                                    ligne = Trim(ligne)
                                    If ligne <> "" Then
                                        If InStr(ligne, "]") <> 0 Then ligne = "<b><font color = 'green'>" & ligne
                                        SCommentaire = SCommentaire & vbCrLf & ligne & "</b><font color = 'black'>"
                                    End If

                                End If

                            Loop
                        End If
                        '—————————————————————————FINVERIFICATION SI MON VERSET EST DANS CE RANGE————————————————————————
                    End If
                Loop
            Catch ex As Exception
                ' An error is logged and the text gathered so far is still formatted and written.
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
ResumeEtude:
        j.Close()
        If SCommentaire <> "" Then
            ' The leading "@" is dropped so the heading reads "Abc 3" under two em dashes.
            phraseAChercher = Mid(phraseAChercher, 2, phraseAChercher.Length)
            SCommentaire = "<b><br><font color = 'green'>&#8212;&#8212;" & phraseAChercher & "</b><br><font color = 'black'>" & SCommentaire

        End If
        If TitreCorrect <> "" Then
            ' songAChercher2 still equals songAChercher here, so this yields "Abc 3:16" after the
            ' dashes.
            songAChercher2 = "<b><font color = 'green'>&#8212;&#8212;" & Mid(songAChercher, 2, songAChercher2.Length) & "<font color = 'black'></b>"
            TitreCorrect = songAChercher2 & TitreCorrect
        End If
        ' Chapter and range text follow any verse notes, which get their own heading.
        If SCommentaire <> "" Then TitreCorrect = TitreCorrect & "<br>" & SCommentaire
        If TitreCorrect <> "" Then
            Scorrect = "x"
            Try
                TitreCorrect = Replace(TitreCorrect, "*", "")
                ' The closing "</b>" ends the bold green opened before a "]".
                TitreCorrect = Replace(TitreCorrect, "]", "]</b><font color = 'black'>")
                If InStr(TitreCorrect, "@") <> 0 Then
                    ' The same cut as elsewhere: two characters before the first "@" and all after
                    ' it go.
                    TitreCorrect = Mid(TitreCorrect, 1, InStr(TitreCorrect, "@") - 3)
                End If
                TitreCorrect = Replace(TitreCorrect, vbCrLf, vbCrLf & "<br>")
                TitreCorrect = Replace(TitreCorrect, "(", "(<font color = 'blue'>")
                TitreCorrect = Replace(TitreCorrect, ")", "<font color = 'black'>)")
                TitreCorrect = Trim(TitreCorrect)
                TitreCorrect = Replace(TitreCorrect, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Scorrect = ""
        End If
        Dim chemin As String = ""
        Try
            Call EmplacementDuFichier(726, chemin)
            Dim lelogo As String = "<a name = 'CSC'><a href = '#menu'><img alt = 'The Cambridge Bible for Schools and Colleges (54 vols) ' src='" & chemin & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  The Cambridge Bible for Schools and Colleges (54 vols) </font><font face = 'Gentium' size = '3'></b> "
            ' Nothing gathered by either search, including the "Song" case, gives the no-entry
            ' message.
            If Scorrect = "" Then TitreCorrect = "<br>Aucune entrée."
            TitreCorrect = lelogo & "<br><font face= 'Gentium' size = '3'>" & TitreCorrect & "</b><font color = 'black'>"
            Dim emplacement6 As String = ""
            Try
                ' Exceptions from Scripturize_Threading are ignored so saving still happens.
                Scripturize_Threading(TitreCorrect)
            Catch ex As Exception
            End Try
            Call EmplacementDuFichier(725, emplacement6)
            ' The fragment is written to the path given for 725.
            Call EnregistreCeDocument(TitreCorrect, emplacement6)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_CBS_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Searches the Barnes source like the Hampton method, but every gathering ends the whole
    ''' search at the next header.
    ''' </summary>
    Private Sub Ajouter_Barnes_Threading(ByVal mot As String)
        Dim emplacement As String = ""
        Call EmplacementDuFichier(727, emplacement)
        Dim ligne As String = ""
        Dim motAChercher As String = ""
        Dim abrev As String = Mid(mot, 1, 3)
        Call DecodeAbrev(motAChercher, abrev)
        Dim l As String = ""
        Call LivresFRtoEN(motAChercher, abrev)
        l = abrev
        Dim phraseAChercher As String = "@" & abrev & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim chapAChercher As String = "@" & abrev & " " & mot & ":"
        Dim Scorrect As String = ""
        Dim SCommentaire As String = ""
        Dim plage As String = ""
        Call EmplacementDuFichier(24, plage)
        Dim chargementModule As New System.IO.StreamReader(plage)
        Dim exportMod As String = chargementModule.ReadToEnd()
        chargementModule.Close()
        Dim FichierATraiter As New System.IO.StreamReader(emplacement)
        Dim siVersetDansLaListe As Boolean = False
        Dim motRange As String = ""
        Try

            'On cherche la phrase
            Do While FichierATraiter.Peek <> -1
                ligne = FichierATraiter.ReadLine
                ' No label sits here, so a header that ends a gathering is never tested again.
                ligne = Trim(ligne)
                If ligne = phraseAChercher Then
                    'On prend toutes les reponses jusqu'à la prochaine formule
                    Do While True
                        ligne = FichierATraiter.ReadLine
                        ' A line ending in a digit with a ":" stops the gathering and falls to the
                        ' range test below.
                        Dim encore As String = Microsoft.VisualBasic.Right(ligne, 1)
                        ' Both end of file and any header line jump to output, so entries after
                        ' the first gathered one are not read.
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                            GoTo ResumeEtude
                        ElseIf IsNumeric(encore) = True And InStr(ligne, ":") <> 0 And ligne <> "" Then
                            'Case des verset de début de chapitre
                            Exit Do
                        Else
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                If InStr(ligne, "-") <> 0 Then
                                    ' A line with "-" opens green; "word - meaning" becomes "<font
                                    ' color = 'green'>word-<font color = 'black'>meaning", losing
                                    ' the spaces round the dash.
                                    ligne = "<font color = 'green'>" & ligne
                                    ligne = Replace(ligne, " - ", "-<font color = 'black'>")
                                End If
                                SCommentaire = SCommentaire & vbCrLf & ligne
                            End If
                        End If
                    Loop
                End If
                '————————————————————————————————————————————————————————
                If InStr(ligne, chapAChercher) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    motRange = Replace(phraseAChercher, "@", "")
                    abrev = ""
                    Call DecodeAbrev(motAChercher, abrev)
                    ligne = Replace(ligne, l, abrev)
                    motRange = Replace(motRange, l, abrev)
                    '———————————————————————————DEBUT VERIFICATION SI MON VERSET EST DANS CE RANGE———————————————————
                    Call VerifSiMonVersetEstDansCeRange(ligne, motRange, exportMod, siVersetDansLaListe)
                    If siVersetDansLaListe = True Then
                        'On prend toutes les reponses jusqu'à la prochaine formule
                        Do While True
                            ligne = FichierATraiter.ReadLine
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                                GoTo ResumeEtude
                            Else
                                ligne = Trim(ligne)
                                If ligne <> "" Then
                                    If InStr(ligne, "-") <> 0 Then
                                        ligne = "<font color = 'green'>" & ligne
                                        ' In range entries the spaces are kept: "word - meaning"
                                        ' becomes "<font color = 'green'>word - <font color =
                                        ' 'black'>meaning".
                                        ligne = Replace(ligne, " - ", " - <font color = 'black'>")
                                    End If
                                    SCommentaire = SCommentaire & vbCrLf & ligne
                                End If
                            End If
                        Loop
                    End If
                    '—————————————————————————FINVERIFICATION SI MON VERSET EST DANS CE RANGE————————————————————————
                End If
            Loop
        Catch ex As Exception
            ' An error is logged and the text gathered so far is still written.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
ResumeEtude:
        FichierATraiter.Close()
        If SCommentaire <> "" Then
            Scorrect = "x"
            Try
                SCommentaire = Replace(SCommentaire, "*", "")
                SCommentaire = Replace(SCommentaire, "]", "]<font color = 'black'>")
                If InStr(SCommentaire, "@") <> 0 Then
                    SCommentaire = Mid(SCommentaire, 1, InStr(SCommentaire, "@") - 3)
                End If
                SCommentaire = Replace(SCommentaire, vbCrLf, vbCrLf & "<br>")
                SCommentaire = Replace(SCommentaire, "(", "(<font color = 'blue'>")
                SCommentaire = Replace(SCommentaire, ")", "<font color = 'black'>)")
                ' Every "." is followed by a switch to black, so a green line without " - "
                ' returns to black at its first period.
                SCommentaire = Replace(SCommentaire, ".", ".<font color = 'black'>")
                SCommentaire = Trim(SCommentaire)
                SCommentaire = Replace(SCommentaire, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Scorrect = ""
        End If
        Dim chemin As String = ""
        Try
            Call EmplacementDuFichier(729, chemin)
            ' The heading carries the named anchor BAR and a link back to #menu, with the image
            ' path from EmplacementDuFichier(729).
            Dim lelogo As String = "<a name = 'BAR'><a href = '#menu'><img alt = 'Barnes Notes on the Old and New Testaments' src='" & chemin & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Barnes Notes on the Old and New Testaments</font><font face = 'Gentium' size = '3'></b> "
            If Scorrect = "" Then SCommentaire = "<br>Aucune entrée."
            SCommentaire = lelogo & "<br><font face= 'Gentium' size = '3'>" & SCommentaire & "</b><font color = 'black'>"
            Dim emplacement6 As String = ""
            Try
                ' Exceptions from Scripturize_Threading are ignored so the fragment is still
                ' saved.
                Scripturize_Threading(SCommentaire)
            Catch ex As Exception
            End Try
            Call EmplacementDuFichier(728, emplacement6)
            ' The fragment is written to the path given for 728.
            Call EnregistreCeDocument(SCommentaire, emplacement6)
        Catch ex As Exception
            ' Errors from building or saving the output are logged with the method name.
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Barnes_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


#End Region

End Class
