' Looks up a passage such as "Act 2:38" in three plain-text commentary files, collects the text
' under the matching "@" heading, adds font-tag markup and saves the result as an HTML fragment.
' All three methods follow the same path. Each gets file paths by number from
' fctNavigationGenerale.EmplacementDuFichier and builds an "@Book chapter:verse" key. It then
' scans the file line by line, post-processes the collected text and prepends a header with an
' anchor and image. Finally it calls Scripturize and writes the fragment with
' EnregistreCeDocument. Ajouter_McGarvey matches any heading of the chapter. Ajouter_Kretzmann and
' Ajouter_MNP match the exact verse, and also accept range headings that
' frmMain.VerifSiMonVersetEstDansCeRange checks against the text of location 24.
Imports System.IO
Imports System.IO.Compression
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' passage is expected as a three-character book abbreviation followed by " chapter:verse",
    ''' since the code takes characters 1 to 3 as the book and character 4 onward as the reference.
    ''' </summary>
    Private Sub Ajouter_McGarvey(ByVal passage As String)
        Dim fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(708, fichier)
        ' The reader is opened before any Try, so an error opening the commentary file goes to the
        ' caller unlogged and nothing is saved.
        Dim SRFichier As StreamReader = New StreamReader(fichier)
        Dim ligneLue As String = ""
        Dim ligneLueOriginale As String = ""
        Dim livreEN As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(ligneLueOriginale, livreEN)
        fctNavigationGenerale.LivresFRtoEN(ligneLueOriginale, livreEN)
        ' Mid from position 4 keeps the leading space, so if the book calls leave livreEN as
        ' "Acts", "Act 2:38" gives "@Acts 2:38".
        Dim arobasPlusCanonEN As String = "@" & livreEN & Mid(passage, 4, passage.Length)
        ' Cuts the key to book and chapter and appends a double quote, e.g. "@Acts 2:38" gives
        ' "@Acts 2" & Chr(34). The file is matched per chapter with Contains, unlike the exact
        ' verse match in the other two commentaries. passage must contain ":", or Mid gets length -1
        ' and throws outside any Try.
        arobasPlusCanonEN = Mid(arobasPlusCanonEN, 1, InStr(arobasPlusCanonEN, ":") - 1) & Chr(34)
        ' passage is reduced to the chapter number, the text after the first space up to the colon,
        ' e.g. "Act 2:38" gives "2".
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        '// 2010 10 29
        Dim careACatcher As String = "@" & livreEN & " " & passage & ":"

        Dim arobasExiste As Boolean = False
        Dim finDuChapitre As Boolean = False
        Dim postArobasCarCan As String = ""
        Dim postArobasCarEN As String = ""

        Dim emplacementFichierErreurs As String = ""
        Dim RepertoireTextesParaboliques As String
        fctNavigationGenerale.EmplacementDuFichier(24, emplacementFichierErreurs)
        Dim SR As StreamReader = New StreamReader(emplacementFichierErreurs)
        Dim Str As String = SR.ReadToEnd
        SR.Close()


        Try
            ' Exit Try in the inner loop leaves both loops at once, so only the first matching
            ' heading is collected; the reader is closed after the Try in every case.
            While SRFichier.Peek <> -1
                ligneLue = SRFichier.ReadLine
                ligneLue = Trim(ligneLue)
                ' Contains rather than equality, so a heading line with extra text after the
                ' chapter key still matches.
                If ligneLue.Contains(arobasPlusCanonEN) = True Then

                    While SRFichier.Peek <> -1
                        ligneLue = SRFichier.ReadLine
                        ' The next line holding any "@" is taken as the next heading and ends the
                        ' whole scan.
                        If InStr(ligneLue, "@") <> 0 Then
                            Exit Try
                        End If
                        ligneLue = Trim(ligneLue)
                        If ligneLue <> "" Then
                            ' A line starting with a digit is coloured green up to its first
                            ' period, e.g. "2. Then he said." becomes "<font color =
                            ' 'green'>2.<font color = 'black'> Then he said.<font color =
                            ' 'black'>", because every period is replaced, not just the first.
                            If IsNumeric(Mid(ligneLue, 1, 1)) Then
                                ligneLue = "<font color = 'green'>" & ligneLue
                                ligneLue = Replace(ligneLue, ".", ".<font color = 'black'>", 1, -1, CompareMethod.Binary)
                            End If
                            ' Tested after the green prefix, so "2. See 3:4" gets both colourings;
                            ' a line ending in a period now ends in ">" and is not wrapped.
                            If IsNumeric(Microsoft.VisualBasic.Right(ligneLue, 1)) Then
                                ligneLue = "<font color = 'blue'>" & ligneLue & "<font color = 'black'>"
                            End If

                            ' Every collected line is prefixed with vbCrLf, so the text also
                            ' starts with a line break, which the "<br>" step below turns into a
                            ' leading "<br>".
                            postArobasCarCan &= vbCrLf & ligneLue
                        End If
                    End While

                End If
            End While
        Catch ex As System.Exception
            ' After a read error the text collected so far is still formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        SRFichier.Close()
        ' An empty result here selects the "Aucune entrée." body further down.
        If postArobasCarCan <> "" Then
            arobasExiste = True
            Try
                ' Any failure inside this Try is swallowed, leaving the text partly transformed
                ' but still saved.
                postArobasCarCan = Replace(postArobasCarCan, "*", "", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Replace(postArobasCarCan, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                ' Keeps the text up to three characters before the first "@", so the "@" and the
                ' two characters before it (such as a vbCrLf) are dropped.
                If InStr(postArobasCarCan, "@") <> 0 Then
                    postArobasCarCan = Mid(postArobasCarCan, 1, InStr(postArobasCarCan, "@") - 3)
                End If

                ' Turns every line break into an HTML break while keeping the raw line break in
                ' the file.
                postArobasCarCan = Replace(postArobasCarCan, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Replace(postArobasCarCan, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Replace(postArobasCarCan, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
                ' VB Trim strips only spaces, so the leading vbCrLf and "<br>" stay in place.
                postArobasCarCan = Trim(postArobasCarCan)
                postArobasCarCan = Replace(postArobasCarCan, "_", " ", 1, -1, CompareMethod.Binary)
            Catch f As Exception

            End Try

        Else
            arobasExiste = False
        End If
        Dim mcg As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(710, mcg)
            ' The anchor name lets a page menu jump here, and the image links back to "#menu"; the
            ' image path comes from location 710.
            Dim emTeteLocal As String = "<a name = 'MGA'>" &
                                        "<a href = '#menu'><img alt = 'McGarvey, Commentary on Acts of the Apostles' src='" & mcg & "' width='38' height='57' border = '0' /></a>" &
                                        "<b><font size = '4'>  McGarvey, Commentary on Acts of the Apostles</font><font face = 'Gentium' size = '3'></b> "

            If arobasExiste = False Then
                postArobasCarCan = "<br>Aucune entrée."
            End If
            ' Header, body and the closing tags are joined into the one string that Scripturize
            ' processes and that is then saved.
            postArobasCarCan = emTeteLocal & "<br><font face= 'Gentium' size = '3'>" & postArobasCarCan & "</b><font color = 'black'>"
            Dim emplacementSauvegarde As String = ""
            Try
                ' An exception from Scripturize is swallowed so the fragment is still written.
                Scripturize(postArobasCarCan)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(709, emplacementSauvegarde)
            ' The fragment goes to location 709; any failure from here up is logged with the
            ' method name.
            fctNavigationGenerale.EnregistreCeDocument(postArobasCarCan, emplacementSauvegarde)
        Catch ex As System.Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_McGarvey : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_McGarvey on the file at location 705, but it matches the exact verse
    ''' heading and also collects text under range headings that cover the verse.
    ''' </summary>
    Private Sub Ajouter_Kretzmann(ByVal passage As String)
        Dim fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(705, fichier)
        Dim SRFichier As StreamReader = New StreamReader(fichier)
        Dim ligneLue As String = ""
        Dim ligneLueOriginale As String = ""
        Dim livreEN As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(ligneLueOriginale, livreEN)
        Dim livreEnPourRemplacementDuLivreParAutreChose As String = ""
        fctNavigationGenerale.LivresFRtoEN(ligneLueOriginale, livreEN)
        ' The book name is kept here because livreEN is overwritten below when a range heading is
        ' met.
        livreEnPourRemplacementDuLivreParAutreChose = livreEN
        Dim arobasPlusCanonEN As String = "@" & livreEN & Mid(passage, 4, passage.Length)

        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        '// 2010 10 29
        Dim careACatcher As String = "@" & livreEN & " " & passage & ":"

        Dim arobasExiste As Boolean = False
        Dim finDuChapitre As Boolean = False
        Dim postArobasCarCan As String = ""
        Dim postArobasCarEN As String = ""

        Dim emplacementFichierErreurs As String = ""
        Dim RepertoireTextesParaboliques As String
        fctNavigationGenerale.EmplacementDuFichier(24, emplacementFichierErreurs)
        Dim SR As StreamReader = New StreamReader(emplacementFichierErreurs)
        Dim Str As String = SR.ReadToEnd
        SR.Close()
        Dim traite As Boolean = False
        Dim exposantCanonLocal As String = ""
        Dim versetEnCours As String = ""

        Try
            While SRFichier.Peek <> -1
                ligneLue = SRFichier.ReadLine
                ligneLue = Trim(ligneLue)
                ' Exact equality with the trimmed line, so only a heading that is just "@Acts
                ' 2:38", for example, opens this branch.
                If ligneLue = arobasPlusCanonEN Then

                    While SRFichier.Peek <> -1
                        ligneLue = SRFichier.ReadLine
                        If InStr(ligneLue, "@") <> 0 Then
                            Exit Try
                        End If
                        ligneLue = Trim(ligneLue)
                        If ligneLue = "" Then
                        Else
                            ' Lines under an exact heading are appended without the green and blue
                            ' markup that the range branch adds.
                            postArobasCarCan &= vbCrLf & ligneLue
                        End If
                    End While

                End If
                ' Checked on every line read, so a range heading such as "@Acts 2:37-40" qualifies
                ' by containing the chapter key and a hyphen; And evaluates both tests.
                If InStr(ligneLue, careACatcher) <> 0 And InStr(ligneLue, "-") <> 0 Then
                    ligneLue = Replace(ligneLue, "@", "")
                    versetEnCours = Replace(arobasPlusCanonEN, "@", "")
                    ' livreEN is cleared and refilled by DecodeAbrev, then the saved book name is
                    ' replaced by that value in both the heading and the verse, so both reach the
                    ' range check in the same book form.
                    livreEN = ""
                    fctNavigationGenerale.DecodeAbrev(ligneLueOriginale, livreEN)
                    ligneLue = Replace(ligneLue, livreEnPourRemplacementDuLivreParAutreChose, livreEN)
                    versetEnCours = Replace(versetEnCours, livreEnPourRemplacementDuLivreParAutreChose, livreEN)

                    exposantCanonLocal = ""
                    ' Str holds the text read from location 24; traite is read after the call to
                    ' decide whether the text under this heading is collected.
                    frmMain.VerifSiMonVersetEstDansCeRange(ligneLue, versetEnCours, Str, traite)
                    If traite = True Then
                        ' Collects until the next "@" line, which ends the whole scan as in the
                        ' exact-match branch, with the same colouring rules as in
                        ' Ajouter_McGarvey.
                        While SRFichier.Peek <> -1
                            ligneLue = SRFichier.ReadLine
                            If InStr(ligneLue, "@") <> 0 Then
                                Exit Try
                            End If
                            ligneLue = Trim(ligneLue)
                            If ligneLue = "" Then
                            Else
                                If IsNumeric(Mid(ligneLue, 1, 1)) Then
                                    ligneLue = "<font color = 'green'>" & ligneLue
                                    ligneLue = Replace(ligneLue, ".", ".<font color = 'black'>", 1, -1, CompareMethod.Binary)
                                End If
                                If IsNumeric(Microsoft.VisualBasic.Right(ligneLue, 1)) Then
                                    ligneLue = "<font color = 'blue'>" & ligneLue & "<font color = 'black'>"
                                End If

                                postArobasCarCan &= vbCrLf & ligneLue
                            End If
                        End While
                    End If
                End If
            End While
        Catch ex As System.Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        SRFichier.Close()
        If postArobasCarCan <> "" Then
            arobasExiste = True
            Try
                postArobasCarCan = Replace(postArobasCarCan, "*", "", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Replace(postArobasCarCan, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(postArobasCarCan, "@") <> 0 Then
                    postArobasCarCan = Mid(postArobasCarCan, 1, InStr(postArobasCarCan, "@") - 3)
                End If

                postArobasCarCan = Replace(postArobasCarCan, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Replace(postArobasCarCan, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Replace(postArobasCarCan, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Trim(postArobasCarCan)
                postArobasCarCan = Replace(postArobasCarCan, "_", " ", 1, -1, CompareMethod.Binary)
            Catch f As Exception

            End Try

        Else
            arobasExiste = False
        End If
        Dim kret As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(707, kret)
            Dim emTeteLocal As String = "<a name = 'KTZ'>" &
                                        "<a href = '#menu'><img alt = 'Kretzmann, Popular Commentary of the Bible' src='" & kret & "' width='38' height='57' border = '0' /></a>" &
                                        "<b><font size = '4'>  Kretzmann, Popular Commentary of the Bible</font><font face = 'Gentium' size = '3'></b> "

            If arobasExiste = False Then
                postArobasCarCan = "<br>Aucune entrée."
            End If
            postArobasCarCan = emTeteLocal & "<br><font face= 'Gentium' size = '3'>" & postArobasCarCan & "</b><font color = 'black'>"
            Dim emplacementSauvegarde As String = ""
            Try
                Scripturize(postArobasCarCan)
            Catch ex As Exception

            End Try
            ' Saved to location 706, with the header image from location 707 and anchor "KTZ".
            fctNavigationGenerale.EmplacementDuFichier(706, emplacementSauvegarde)
            fctNavigationGenerale.EnregistreCeDocument(postArobasCarCan, emplacementSauvegarde)
        Catch ex As System.Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Kretzmann : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as Ajouter_Kretzmann on the file at location 696, but collection under an exact
    ''' heading can also stop at a verse-reference line, and no colouring is added in either branch.
    ''' </summary>
    Private Sub Ajouter_MNP(ByVal passage As String)
        Dim fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(696, fichier)
        Dim SRFichier As StreamReader = New StreamReader(fichier)
        Dim ligneLue As String = ""
        Dim ligneLueOriginale As String = ""
        Dim livreEN As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(ligneLueOriginale, livreEN)
        Dim livreEnPourRemplacementDuLivreParAutreChose As String = ""
        fctNavigationGenerale.LivresFRtoEN(ligneLueOriginale, livreEN)
        livreEnPourRemplacementDuLivreParAutreChose = livreEN
        Dim arobasPlusCanonEN As String = "@" & livreEN & Mid(passage, 4, passage.Length)

        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        '// 2010 10 29
        Dim careACatcher As String = "@" & livreEN & " " & passage & ":"

        Dim arobasExiste As Boolean = False
        Dim finDuChapitre As Boolean = False
        Dim postArobasCarCan As String = ""
        Dim postArobasCarEN As String = ""

        Dim emplacementFichierErreurs As String = ""
        Dim RepertoireTextesParaboliques As String
        fctNavigationGenerale.EmplacementDuFichier(24, emplacementFichierErreurs)
        Dim SR As StreamReader = New StreamReader(emplacementFichierErreurs)
        Dim Str As String = SR.ReadToEnd
        SR.Close()
        Dim traite As Boolean = False
        Dim exposantCanonLocal As String = ""
        Dim versetEnCours As String = ""

        Try
            While SRFichier.Peek <> -1
                ligneLue = SRFichier.ReadLine
                ligneLue = Trim(ligneLue)
                ' Exact equality with the trimmed line, as in Ajouter_Kretzmann.
                If ligneLue = arobasPlusCanonEN Then

                    While SRFichier.Peek <> -1
                        ligneLue = SRFichier.ReadLine
                        If InStr(ligneLue, "@") <> 0 Then
                            Exit Try
                        End If
                        ' Tested on the untrimmed line, so trailing spaces defeat the digit test;
                        ' a line such as "Gen 1:3" ends collection without ending the scan.
                        If IsNumeric(Microsoft.VisualBasic.Right(ligneLue, 1)) And InStr(ligneLue, ":") <> 0 And ligneLue <> "" Then
                            ' The outer loop then goes on, and the same stopping line is tested as
                            ' a possible range heading below before the next read.
                            Exit While
                        Else
                            ligneLue = Trim(ligneLue)
                            If ligneLue = "" Then
                            Else
                                postArobasCarCan &= vbCrLf & ligneLue
                            End If
                        End If
                    End While

                End If
                ' A range heading containing the chapter key and a hyphen is passed to the range
                ' check, as in Ajouter_Kretzmann.
                If InStr(ligneLue, careACatcher) <> 0 And InStr(ligneLue, "-") <> 0 Then
                    ligneLue = Replace(ligneLue, "@", "")
                    versetEnCours = Replace(arobasPlusCanonEN, "@", "")
                    livreEN = ""
                    fctNavigationGenerale.DecodeAbrev(ligneLueOriginale, livreEN)
                    ligneLue = Replace(ligneLue, livreEnPourRemplacementDuLivreParAutreChose, livreEN)
                    versetEnCours = Replace(versetEnCours, livreEnPourRemplacementDuLivreParAutreChose, livreEN)

                    exposantCanonLocal = ""
                    frmMain.VerifSiMonVersetEstDansCeRange(ligneLue, versetEnCours, Str, traite)
                    If traite = True Then
                        While SRFichier.Peek <> -1
                            ligneLue = SRFichier.ReadLine
                            If InStr(ligneLue, "@") <> 0 Then
                                Exit Try
                            End If
                            ligneLue = Trim(ligneLue)
                            If ligneLue = "" Then
                            Else
                                ' Lines under a matching range are appended plain, and the later
                                ' replacements are the only markup they get.
                                postArobasCarCan &= vbCrLf & ligneLue
                            End If
                        End While
                    End If
                End If
            End While
        Catch ex As System.Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        SRFichier.Close()
        If postArobasCarCan <> "" Then
            arobasExiste = True
            Try
                postArobasCarCan = Replace(postArobasCarCan, "*", "", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Replace(postArobasCarCan, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(postArobasCarCan, "@") <> 0 Then
                    postArobasCarCan = Mid(postArobasCarCan, 1, InStr(postArobasCarCan, "@") - 3)
                End If

                postArobasCarCan = Replace(postArobasCarCan, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Replace(postArobasCarCan, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Replace(postArobasCarCan, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
                postArobasCarCan = Trim(postArobasCarCan)
                postArobasCarCan = Replace(postArobasCarCan, "_", " ", 1, -1, CompareMethod.Binary)
            Catch f As Exception

            End Try

        Else
            arobasExiste = False
        End If
        Dim wip As String = ""
        Try
            ' The header image comes from location 698, and the fragment is saved to location 697
            ' under anchor "MNP".
            fctNavigationGenerale.EmplacementDuFichier(698, wip)
            Dim emTeteLocal As String = "<a name = 'MNP'>" &
                                        "<a href = '#menu'><img alt = 'Mackintosh, Notes on the Pentateuch' src='" & wip & "' width='38' height='57' border = '0' /></a>" &
                                        "<b><font size = '4'>  Mackintosh, Notes on the Pentateuch</font><font face = 'Gentium' size = '3'></b> "

            If arobasExiste = False Then
                postArobasCarCan = "<br>Aucune entrée."
            End If
            postArobasCarCan = emTeteLocal & "<br><font face= 'Gentium' size = '3'>" & postArobasCarCan & "</b><font color = 'black'>"
            Dim emplacementSauvegarde As String = ""
            Try
                ' As in the other methods, a Scripturize failure is ignored and the unprocessed
                ' fragment is still saved.
                Scripturize(postArobasCarCan)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(697, emplacementSauvegarde)
            fctNavigationGenerale.EnregistreCeDocument(postArobasCarCan, emplacementSauvegarde)
        Catch ex As System.Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_MNP: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub
End Class
