Option Strict Off
Option Explicit On
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Companion Bible page for passage. passage is a three-character book abbreviation followed
    ''' by the reference.
    ''' </summary>
    Private Sub Ajouter_BCB(ByVal passage As String)
        'AJOUTER COMPANION BIBLE
        'ENTREE
        Dim nomFic As String = ""
        ' The source path for key "358" comes back through nomFic, and the StreamReader is opened
        ' outside any Try, so a failure to open the file propagates to the caller.
        EmplacementDuFichier("358", nomFic)
        Dim monStream1 As System.IO.StreamReader =
            New System.IO.StreamReader(nomFic)
        Dim Lecture As String = ""
        Dim lectureAvant As String = ""
        '
        Dim leLivre As String = Mid$(passage, 1, 3)
        '
        DecodeAbrev(lectureAvant, leLivre)
        ' The search key is built from leLivre after these two calls, so whatever they leave in it
        ' decides which header can match; Mid from position 4 keeps the rest of passage, so "Gen
        ' 3:2" gives "@" plus the converted book plus " 3:2".
        LivresFRtoEN(lectureAvant, leLivre)

        'ecriture
        Dim RechercheBCB As String = "@" & leLivre & Mid(passage, 4, passage.Length)
        Dim presence As String = ""
        Dim entree As String = ""
        'boucle de lecture BCB
        Try
            'lecture du fichier de la Companion Bible
            Do While monStream1.Peek <> -1
                Lecture = monStream1.ReadLine
                Lecture = Trim(Lecture)
                ' Only a trimmed line equal to the whole key starts an entry, so a header for a
                ' verse range or a different verse never matches here.
                If Lecture = RechercheBCB Then
                    Do
                        Lecture = monStream1.ReadLine
                        ' Exit Try leaves both loops at once and skips the Catch, so only the
                        ' first matching header is used; end of file (ReadLine returns Nothing)
                        ' ends the entry the same way.
                        If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then Exit Try
                        Lecture = Trim(Lecture)
                        If Lecture <> "" Then
                            Lecture = "<font color = 'green'><b>" & Lecture
                            ' Replace acts on every period in the line, so "a.b" becomes "<font
                            ' color = 'green'><b>a.<font color = 'black'></b>b".
                            Lecture = Replace(Lecture, ".", ".<font color = 'black'></b>")
                            ' Each kept line is prefixed with vbNewLine, so entree starts with a
                            ' line break that later receives a "<br>".
                            entree = entree & vbNewLine & Lecture
                        End If
                    Loop
                End If
            Loop
        Catch exp As Exception
            ' A read error is logged, and the lines gathered before it are still used for the
            ' page.
            BP_Log(exp.Message & vbNewLine &
                   exp.Message & vbNewLine &
                   exp.StackTrace)
        End Try
        monStream1.Close()
        If entree <> "" Then
            presence = "x"
            ' Any failure among these replacements is swallowed, leaving entree with only the
            ' steps done before it.
            Try
                entree = "<font color = 'blue'>" & entree
                entree = Replace(entree, "]", "]<font color = 'black'>")
                ' Cutting at InStr minus 3 drops the "@" and the two characters before it, which
                ' is the vbNewLine pair when the "@" starts a line.
                If InStr(entree, "@") <> 0 Then entree = Mid(entree, 1, InStr(entree, "@") - 3)
                ' Every joined line, including the first, gets a "<br>", since each was added with
                ' a leading vbNewLine; Trim afterwards strips spaces only, not these line breaks.
                entree = Replace(entree, vbNewLine, vbNewLine & "<br>")
                entree = Replace(entree, "(", "(<font color = 'blue'>")
                entree = Replace(entree, ")", "<font color = 'black'>)")
                entree = Trim(entree)
                ' Underscores become spaces only after all markup has been added.
                entree = Replace(entree, "_", " ")
            Catch exp As Exception
            End Try
        Else
            presence = ""
        End If

        'ajoute l'image pour aller vers le menu
        Dim emplacementdeMonImageLivre As String = ""
        Try
            ' The heading image path comes from key "360"; the name anchor 'BCB' marks this
            ' section and the image links back to '#menu'.
            EmplacementDuFichier("360", emplacementdeMonImageLivre)
            Dim ligneImage As String = "<a name = 'BCB'><a href = '#menu'>" &
                "<img alt = 'Bullinger, The Companion Bible' src='" &
                emplacementdeMonImageLivre &
                "' width='38' height='57' border = '0' /></a>" &
                "<b><font size = '4'> " &
                " Bullinger, The Companion Bible" &
                "</font><font face = 'Gentium' size = '3'></b> "

            ' With nothing found the body is the fixed "Aucune entrée." line, so a page is still
            ' built and saved.
            If presence = "" Then entree = "<br>Aucune entrée."
            entree = ligneImage & "<br><font face= 'Gentium' size = '3'>" &
                entree & "</b><font color = 'black'>"
            Dim nomDuFichier As String = ""
            Try
                ' A Scripturize failure is ignored so that the page is saved anyway.
                Scripturize(entree)
            Catch ex As Exception
            End Try

            EmplacementDuFichier("359", nomDuFichier)
            ' The page goes to the path for key "359"; an exception from the path lookup or from
            ' saving is logged with the method name, and the page is then not saved.
            EnregistreCeDocument(entree, nomDuFichier)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_BCB : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the Jamieson-Fausset-Brown page for passage in the same form as the Companion Bible page.
    ''' </summary>
    Private Sub Ajouter_JFB(ByVal passage As String)
        'AJOUTER Jamieson, Fausset et Brown
        'ENTREE
        Dim nomFic As String = ""
        ' Same pattern as Ajouter_BCB, with key "361" for the source, "363" for the image and
        ' "362" for the output.
        EmplacementDuFichier("361", nomFic)
        Dim monStream1 As System.IO.StreamReader =
            New System.IO.StreamReader(nomFic)
        Dim Lecture As String = ""
        Dim lectureAvant As String = ""
        '
        Dim leLivre As String = Mid$(passage, 1, 3)
        '
        DecodeAbrev(lectureAvant, leLivre)
        ' Unlike the other three methods, this key has no "@", so a header line in this source is
        ' the bare converted book followed by the rest of passage.
        LivresFRtoEN(lectureAvant, leLivre)

        'ecriture
        Dim RechercheJFB As String = leLivre & Mid(passage, 4, passage.Length)
        Dim presence As String = ""
        Dim entree As String = ""
        'boucle de lecture JFB
        Try
            Do While monStream1.Peek <> -1
                Lecture = monStream1.ReadLine
                Lecture = Trim(Lecture)
                ' After Exit Do the outer scan reads on, so the line that ended the entry is never
                ' itself tested against the key, and a later identical header adds more text to
                ' entree.
                If Lecture = RechercheJFB Then
                    Do
                        Lecture = monStream1.ReadLine
                        If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then Exit Try
                        ' A line whose last character is numeric and which contains ":", such as
                        ' "Genesis 3:4", ends the entry without ending the scan; the test runs
                        ' before Trim, so a trailing space makes it fail.
                        If IsNumeric(Microsoft.VisualBasic.Right(Lecture, 1)) And InStr(Lecture, ":") <> 0 And Lecture <> "" Then Exit Do
                        Lecture = Trim(Lecture)
                        If Lecture <> "" Then
                            entree = entree & vbNewLine & Lecture
                        End If
                    Loop
                End If
            Loop
        Catch exp As Exception
            BP_Log(exp.Message & vbNewLine &
                   exp.Message & vbNewLine &
                   exp.StackTrace)
        End Try
        monStream1.Close()
        If entree <> "" Then
            presence = "x"
            Try
                ' Asterisks are removed, and unlike Ajouter_BCB no green or blue wrapper is put
                ' around the lines.
                entree = Replace(entree, "*", "")
                entree = Replace(entree, "]", "]<font color = 'black'>")
                If InStr(entree, "@") <> 0 Then entree = Mid(entree, 1, InStr(entree, "@") - 3)
                entree = Replace(entree, vbNewLine, vbNewLine & "<br>")
                entree = Replace(entree, "(", "(<font color = 'blue'>")
                entree = Replace(entree, ")", "<font color = 'black'>)")
                entree = Trim(entree)
                entree = Replace(entree, "_", " ")
            Catch exp As Exception
            End Try
        Else
            presence = ""
        End If

        'ajoute l'image pour aller vers le menu
        Dim emplacementdeMonImageLivre As String = ""
        Try
            EmplacementDuFichier("363", emplacementdeMonImageLivre)
            Dim ligneImage As String = "<a name = 'JFB'><a href = '#menu'>" &
                "<img alt = 'Jamieson-Fausset-Brown, A Commentary on the Old and New Testaments' src='" &
                emplacementdeMonImageLivre &
                "' width='38' height='57' border = '0' /></a>" &
                "<b><font size = '4'> " &
                " Jamieson-Fausset-Brow, A Commentary on the Old and New Testaments" &
                "</font><font face = 'Gentium' size = '3'></b> "

            ' As in Ajouter_BCB, an empty result becomes "Aucune entrée." and the JFB anchor
            ' heading is put in front.
            If presence = "" Then entree = "<br>Aucune entrée."
            entree = ligneImage & "<br><font face= 'Gentium' size = '3'>" &
                entree & "</b><font color = 'black'>"
            Dim nomDuFichier As String = ""
            Try
                Scripturize(entree)
            Catch ex As Exception
            End Try
            EmplacementDuFichier("362", nomDuFichier)
            ' Errors from the lookup of key "362" or from saving are logged under this method's
            ' name.
            EnregistreCeDocument(entree, nomDuFichier)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_JFB : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the Burkitt page for passage. Entries end at the next "@" header.
    ''' </summary>
    Private Sub Ajouter_Burkitt(ByVal passage As String)
        'AJOUTER Notes de Burkitt
        'ENTREE
        Dim nomFic As String = ""
        ' Keys "675", "677" and "676" give the source, the image and the output paths.
        EmplacementDuFichier("675", nomFic)
        Dim monStream1 As System.IO.StreamReader =
                New System.IO.StreamReader(nomFic)
        Dim Lecture As String = ""
        Dim lectureAvant As String = ""

        'ecriture des références bibliques
        'décodage des versets
        Dim leLivre As String = Mid$(passage, 1, 3)
        '
        DecodeAbrev(lectureAvant, leLivre)
        LivresFRtoEN(lectureAvant, leLivre)
        ' The header form is the same as in Ajouter_BCB: "@", the converted book, then the rest of
        ' passage.
        Dim RechercheMOT As String = "@" & leLivre & Mid(passage, 4, passage.Length)
        Dim presence As String = ""
        Dim entree As String = ""
        Try
            Do While monStream1.Peek <> -1
                Lecture = monStream1.ReadLine
                Lecture = Trim(Lecture)
                If Lecture = RechercheMOT Then
                    Do
                        Lecture = monStream1.ReadLine
                        ' The first line with "@" after the header, or end of file, ends the whole
                        ' scan.
                        If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then Exit Try
                        Lecture = Trim(Lecture)
                        If Lecture <> "" Then
                            entree = entree & vbNewLine & Lecture
                        End If
                    Loop
                End If
            Loop
        Catch exp As Exception
            BP_Log(exp.Message & vbNewLine &
                   exp.Message & vbNewLine &
                   exp.StackTrace)
        End Try
        monStream1.Close()
        If entree <> "" Then
            presence = "x"
            Try
                ' The same clean-up as in Ajouter_JFB, with no per-line colouring.
                entree = Replace(entree, "*", "")
                entree = Replace(entree, "]", "]<font color = 'black'>")
                If InStr(entree, "@") <> 0 Then entree = Mid(entree, 1, InStr(entree, "@") - 3)
                entree = Replace(entree, vbNewLine, vbNewLine & "<br>")
                entree = Replace(entree, "(", "(<font color = 'blue'>")
                entree = Replace(entree, ")", "<font color = 'black'>)")
                entree = Trim(entree)
                entree = Replace(entree, "_", " ")
            Catch exp As Exception
            End Try
        Else
            presence = ""
        End If

        'ajoute l'image pour aller vers le menu
        Dim emplacementdeMonImageLivre As String = ""
        Try
            EmplacementDuFichier("677", emplacementdeMonImageLivre)
            Dim ligneImage As String = "<a name = 'BRK'><a href = '#menu'>" &
                "<img alt = 'William Burkitt, Expository Notes on the NT' src='" &
                emplacementdeMonImageLivre &
                "' width='38' height='57' border = '0' /></a>" &
                "<b><font size = '4'> " &
                " William Burkitt, Expository Notes on the NT" &
                "</font><font face = 'Gentium' size = '3'></b> "

            ' An empty result still produces a page with the BRK heading and "Aucune entrée.".
            If presence = "" Then entree = "<br>Aucune entrée."
            entree = ligneImage & "<br><font face= 'Gentium' size = '3'>" &
                entree & "</b><font color = 'black'>"
            Dim nomDuFichier As String = ""
            Try
                Scripturize(entree)
            Catch ex As Exception
            End Try
            EmplacementDuFichier("676", nomDuFichier)
            EnregistreCeDocument(entree, nomDuFichier)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Burkitt : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the Horae page for passage. An entry is an exact "@" header, or failing that a header
    ''' whose verse range contains the verse.
    ''' </summary>
    Private Sub Ajouter_Horae(ByVal passage As String)
        'METTRE A JOUR LA PAGE DES COMMENTAIRES
        Dim nomFic As String = ""
        ' Keys "681", "683" and "682" give the source, image and output paths; key "24" below
        ' gives the Bible text used by the range check.
        EmplacementDuFichier("681", nomFic)
        Dim monStream1 As System.IO.StreamReader =
                New System.IO.StreamReader(nomFic)
        Dim Lecture As String = ""
        Dim lectureAvant As String = ""

        'ecriture des références bibliques
        'décodage des versets
        Dim leLivre As String = Mid$(passage, 1, 3)
        Dim lectureMot As String = ""
        '
        DecodeAbrev(lectureAvant, leLivre)
        LivresFRtoEN(lectureAvant, leLivre)
        ' lectureMot keeps the converted book so it can be swapped out of both strings before the
        ' range check.
        lectureMot = leLivre

        Dim RechercheHorae As String = "@" & leLivre & Mid(passage, 4, passage.Length) 'COMMENTAIRES

        ' passage must have a space before the chapter and a ":" after it. For example, "Gen 3:2-3"
        ' gives "3:2-3" and then "3", so Recherche is "@" & book & " 3:". With no ":", Mid gets
        ' length -1 and throws outside the Try.
        passage = Mid$(passage, InStr(passage, " ") + 1, passage.Length) '3:2-3
        passage = Mid$(passage, 1, InStr(passage, ":") - 1)
        Dim Recherche As String = "@" & leLivre & " " & passage & ":"
        Dim presence As String = ""
        Dim entree As String = ""
        Dim mapositionDuVerset As String = ""
        Dim contenuDeLaBible As String = ""
        ' The file for key "24" is read whole once and given to every range check in the loop;
        ' this stream is also opened outside any Try.
        EmplacementDuFichier("24", mapositionDuVerset)
        Dim monStreamPourLaBible As System.IO.StreamReader =
            New System.IO.StreamReader(mapositionDuVerset)
        contenuDeLaBible = monStreamPourLaBible.ReadToEnd
        monStreamPourLaBible.Close()
        Dim EstDansLeRange As Boolean = False
        Dim lecture2 As String = ""
        Try
            Do While monStream1.Peek <> -1
                Lecture = monStream1.ReadLine
                Lecture = Trim(Lecture)
                ' An exact header is handled as in Ajouter_Burkitt, and the Exit Try below ends
                ' the scan, so a range header is only considered while no exact header has been
                ' met.
                If Lecture = RechercheHorae Then
                    Do
                        Lecture = monStream1.ReadLine
                        If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then Exit Try
                        Lecture = Trim(Lecture)
                        If Lecture <> "" Then
                            entree = entree & vbNewLine & Lecture
                        End If
                    Loop
                End If

                'rechercher la bonne référence
                If InStr(Lecture, Recherche) <> 0 And InStr(Lecture, "-") <> 0 Then
                    ' Reached for a line containing the chapter prefix in Recherche and a "-",
                    ' such as "@Gen 3:1-5" when the passage is in chapter 3; the "@" is stripped
                    ' from both this header and the exact key.
                    Lecture = Replace(Lecture, "@", "")
                    lecture2 = Replace(RechercheHorae, "@", "")
                    '
                    leLivre = ""
                    ' leLivre is cleared and passed to DecodeAbrev again, and lectureMot is then
                    ' replaced by its result in both strings.
                    DecodeAbrev(lectureAvant, leLivre)

                    Lecture = Replace(Lecture, lectureMot, leLivre)
                    lecture2 = Replace(lecture2, lectureMot, leLivre)
                    ' The header, the verse key and the full Bible text go to frmMain, which
                    ' reports through EstDansLeRange whether the verse lies in the header's range.
                    My.Forms.frmMain.VerifSiMonVersetEstDansCeRange(Lecture, lecture2, contenuDeLaBible, EstDansLeRange)
                    If EstDansLeRange = True Then
                        ' Lines after an accepted range header are collected until the next "@"
                        ' line, which ends the whole scan, so at most one entry is gathered.
                        Do
                            Lecture = monStream1.ReadLine
                            If Lecture Is Nothing OrElse InStr(Lecture, "@") <> 0 Then Exit Try
                            Lecture = Trim(Lecture)
                            If Lecture <> "" Then
                                entree = entree & vbNewLine & Lecture
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch exp As Exception
            BP_Log(exp.Message & vbNewLine &
                   exp.Message & vbNewLine &
                   exp.StackTrace)
        End Try
        monStream1.Close()
        If entree <> "" Then
            presence = "x"
            Try
                entree = Replace(entree, "*", "")
                entree = Replace(entree, "]", "]<font color = 'black'>")
                ' The same clean-up as in Ajouter_Burkitt is applied to whatever was collected,
                ' from an exact header or from a range.
                If InStr(entree, "@") <> 0 Then entree = Mid(entree, 1, InStr(entree, "@") - 3)
                entree = Replace(entree, vbNewLine, vbNewLine & "<br>")
                entree = Replace(entree, "(", "(<font color = 'blue'>")
                entree = Replace(entree, ")", "<font color = 'black'>)")
                entree = Trim(entree)
                entree = Replace(entree, "_", " ")
            Catch exp As Exception
            End Try
        Else
            presence = ""
        End If
        Dim emplacementdeMonImageLivre As String = ""
        Try
            EmplacementDuFichier("683", emplacementdeMonImageLivre)
            Dim ligneImage As String = "<a name = 'HOR'><a href = '#menu'>" &
                "<img alt = 'Charles Simeon, Horae Homileticae (21 vol.)' src='" &
                emplacementdeMonImageLivre &
                "' width='38' height='57' border = '0' /></a>" &
                "<b><font size = '4'> " &
                " Charles Simeon, Horae Homileticae (21 vol.)" &
                "</font><font face = 'Gentium' size = '3'></b> "
            ' With nothing collected, the HOR heading is followed by "Aucune entrée.".
            If presence = "" Then entree = "<br>Aucune entrée."
            entree = ligneImage & "<br><font face= 'Gentium' size = '3'>" &
                entree & "</b><font color = 'black'>"
            Dim nomDuFichier As String = ""
            Try
                Scripturize(entree)
            Catch ex As Exception
            End Try

            ' The page is saved to the path for key "682".
            EmplacementDuFichier("682", nomDuFichier)
            EnregistreCeDocument(entree, nomDuFichier)
        Catch ex As Exception
            ' A failure while building is logged. The page is then not saved.
            BP_Log("frmReferences.Ajouter_Horae : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

End Class
