' Builds one HTML section per commentary (Cambridge Greek Testament, Meyer, Nicoll, Rashi, Jewish
' New Testament Commentary) for a word or a passage. Each method gets a source path from
' EmplacementDuFichier with a numeric key and reads that text file line by line until it finds a
' header starting with "@" that names the word, passage or chapter. It then takes lines from that
' block up to the next "@" line or the end of the file. The text is wrapped in font and colour
' tags and given a heading with an anchor, an image whose source comes from another key, and a
' link to '#menu'; when nothing was found, "Aucune entrée." takes its place. The fragment is
' written with EnregistreCeDocument to a path from a third key, after a pass through Scripturize
' in every section but the Cambridge one.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "Ajouter"

#Region "Ajouter_AA"
    ''' <summary>
    ''' Builds the Cambridge Greek Testament section for mot: it finds the line that equals "@" +
    ''' mot in the file from key 349, collects the lines after it, and saves the HTML to the path
    ''' from key 350. Unlike the other methods here, the result does not go through Scripturize.
    ''' </summary>
    Private Sub Ajouter_CGTSC(ByVal mot As String)

        Dim tmp As String
        tmp = ""
        ' EmplacementDuFichier fills tmp with the path that is opened just below as the source
        ' file.
        EmplacementDuFichier(CStr(349), tmp)
        ' The reader is created outside the Try, so a missing or unreadable file throws to the
        ' caller and no section is saved.
        Dim objReader As New System.IO.StreamReader(tmp)
        Dim sLine As String
        sLine = ""
        '
        Dim item As String
        item = "@" + mot
        Dim FlagExisteNotice As String
        FlagExisteNotice = ""
        '
        Dim Res_Aton_Centrale_Aton As String
        Res_Aton_Centrale_Aton = ""
        '
        Try
            ' Lines are trimmed before the comparison below, so a header with surrounding spaces
            ' still matches, but only an exact match counts: "@abc" does not match "@abcd".
            Do While (objReader.Peek() <> -1)
                sLine = objReader.ReadLine()
                sLine = Trim(sLine)
                '
                If (sLine = item) Then
                    ' First matching word on first matching line is found
                    '
                    Do While (1 = 1)
                        sLine = objReader.ReadLine()
                        ' ReadLine gives Nothing at end of file; that, or any line holding "@"
                        ' (the next header), ends the block. GoTo leaves both loops at once, so
                        ' only the first matching header is used.
                        If sLine Is Nothing OrElse InStr(sLine, "@") <> 0 Then
                            GoTo LBL_EXIT
                        End If

                        If (sLine <> "") Then
                            sLine = Trim(sLine)
                            ' A leading digit marks a numbered line, and everything through the
                            ' first "." is dropped, so "2. text" becomes " text".
                            If IsNumeric(Mid(sLine, 1, 1)) Then
                                sLine = Mid(sLine, InStr(sLine, ".") + 1, sLine.Length)
                            End If
                            sLine = "<font color = 'green'><b>" + sLine
                            ' Every "." in the line gets the closing tags, so the green bold run
                            ' lasts from the start of the line to its first period.
                            sLine = Replace(sLine, ".", ".<font color = 'black'></b>")
                            ' Each kept line is preceded by vbCrLf, which is where "<br>" is
                            ' inserted later.
                            Res_Aton_Centrale_Aton = Res_Aton_Centrale_Aton + vbCrLf + sLine
                        End If


                    Loop
                End If
            Loop
        Catch ex As System.Exception
            ' Read errors are only logged; whatever was collected before the failure is still
            ' formatted and saved.
            BP_Log(ex.Message + ex.StackTrace)
        End Try
LBL_EXIT:
        '
        objReader.Close()
        '
        If (Res_Aton_Centrale_Aton <> "") Then
            ' Output of the informations
            FlagExisteNotice = "x"
            ' If this formatting throws, the text is kept as far as the steps got.
            Try
                Res_Aton_Centrale_Aton = "<font color = 'blue'>" + Res_Aton_Centrale_Aton
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, "]", "]<font color = 'black'>")
                If (InStr(Res_Aton_Centrale_Aton, "@")) Then
                    Res_Aton_Centrale_Aton = Mid(Res_Aton_Centrale_Aton, 1, InStr(Res_Aton_Centrale_Aton, "@") - 3)
                End If
                ' Turning every vbCrLf into vbCrLf + "<br>" gives one HTML break per collected
                ' line, including one before the first line.
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, vbCrLf, vbCrLf + "<br>")
                ' Text inside parentheses is shown blue, and the closing parenthesis switches back
                ' to black.
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, "(", "(<font color = 'blue'>")
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, ")", "<font color = 'black'>)")
                Res_Aton_Centrale_Aton = Trim(Res_Aton_Centrale_Aton)
            Catch ex As System.Exception
                ' No modif
            End Try
        Else
            FlagExisteNotice = ""
        End If

        Dim Res_Aton_STD As String
        Res_Aton_STD = ""
        Try
            EmplacementDuFichier(CStr(351), Res_Aton_STD)
            ' The value from key 351 is the image source; the anchor name 'CGTSC' and the link to
            ' '#menu' let a menu jump to this section and back.
            Res_Aton_STD = "<a name = 'CGTSC'><a href = '#menu'><img alt = 'Cambridge Greek Testament for Schools and Collges' src='" + Res_Aton_STD + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Cambridge Greek Testament for Schools and Collges</font><font face = 'Gentium' size = '3'></b> "
            ' With no entry, the placeholder becomes the body, so the heading is saved even when
            ' nothing matched.
            If (FlagExisteNotice = "") Then
                Res_Aton_Centrale_Aton = "<br>Aucune entrée."
            End If

            ' Heading and body are joined with a break, and the Gentium font is opened for the
            ' body.
            Res_Aton_Centrale_Aton = Res_Aton_STD + "<br><font face= 'Gentium' size = '3'>" + Res_Aton_Centrale_Aton
            '
            ' Sauvegarde du document
            Dim TmpFic As String
            TmpFic = ""
            EmplacementDuFichier(CStr(350), TmpFic)
            ' Failures while locating or writing the output are swallowed here without logging,
            ' unlike the read errors above.
            EnregistreCeDocument(Res_Aton_Centrale_Aton, TmpFic)
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

#Region "Ajouter_AT"
    ''' <summary>
    ''' Same scan as Ajouter_CGTSC, keyed by "@" + passage over the file from key 352. It differs in
    ''' three ways: it trims before the empty-line test, it turns underscores into spaces, and it
    ''' runs Scripturize before saving to the path from key 353.
    ''' </summary>
    Private Sub Ajouter_MEYER(ByVal passage As String)

        Dim tmp As String
        tmp = ""
        EmplacementDuFichier(CStr(352), tmp)
        Dim objReader As New System.IO.StreamReader(tmp)
        Dim sLine As String
        sLine = ""
        '
        Dim item As String
        item = "@" + passage
        Dim FlagExisteNotice As String
        FlagExisteNotice = ""
        '
        Dim Res_Aton_Centrale_Aton As String
        Res_Aton_Centrale_Aton = ""
        '
        Try
            Do While (objReader.Peek() <> -1)
                sLine = objReader.ReadLine()
                sLine = Trim(sLine)
                '
                If (sLine = item) Then
                    ' First matching word on first matching line is found
                    '
                    Do While (1 = 1)
                        sLine = objReader.ReadLine()
                        If sLine Is Nothing OrElse InStr(sLine, "@") <> 0 Then
                            GoTo LBL_EXIT
                        End If
                        ' Trimming before the test means a line of spaces counts as empty and is
                        ' skipped.
                        sLine = Trim(sLine)
                        If (sLine <> "") Then
                            If IsNumeric(Mid(sLine, 1, 1)) Then
                                sLine = Mid(sLine, InStr(sLine, ".") + 1, sLine.Length)
                            End If
                            sLine = "<font color = 'green'><b>" + sLine
                            sLine = Replace(sLine, ".", ".<font color = 'black'></b>")
                            Res_Aton_Centrale_Aton = Res_Aton_Centrale_Aton + vbCrLf + sLine
                        End If


                    Loop
                End If
            Loop
        Catch ex As System.Exception
            BP_Log(ex.Message + ex.StackTrace)
        End Try
LBL_EXIT:
        '
        objReader.Close()
        '
        If (Res_Aton_Centrale_Aton <> "") Then
            ' Output of the informations
            FlagExisteNotice = "x"
            Try
                Res_Aton_Centrale_Aton = "<font color = 'blue'>" + Res_Aton_Centrale_Aton
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, "]", "]<font color = 'black'>")
                If (InStr(Res_Aton_Centrale_Aton, "@")) Then
                    Res_Aton_Centrale_Aton = Mid(Res_Aton_Centrale_Aton, 1, InStr(Res_Aton_Centrale_Aton, "@") - 3)
                End If
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, vbCrLf, vbCrLf + "<br>")
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, "(", "(<font color = 'blue'>")
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, ")", "<font color = 'black'>)")
                Res_Aton_Centrale_Aton = Trim(Res_Aton_Centrale_Aton)
                ' Underscores become spaces after all tags are added; none of the inserted tags
                ' contain "_".
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, "_", " ")
            Catch ex As System.Exception
                ' No modif
            End Try
        Else
            FlagExisteNotice = ""
        End If

        Dim Res_Aton_STD As String
        Res_Aton_STD = ""
        Try
            ' Key 354 supplies the image source for the Meyer heading.
            EmplacementDuFichier(CStr(354), Res_Aton_STD)
            Res_Aton_STD = "<a name = 'MEYER'><a href = '#menu'><img alt = 'Meyer, Critical & Exegetical Commentary on the New Testament' src='" + Res_Aton_STD + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Meyer, Critical & Exegetical Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "
            If (FlagExisteNotice = "") Then
                Res_Aton_Centrale_Aton = "<br>Aucune entrée."
            End If

            Res_Aton_Centrale_Aton = Res_Aton_STD + "<br><font face= 'Gentium' size = '3'>" + Res_Aton_Centrale_Aton
            '
            ' Sauvegarde du document
            Dim TmpFic As String
            TmpFic = ""
            Try
                ' Scripturize runs on the whole fragment, heading included. Its own Try lets the
                ' unconverted text still be saved if it fails.
                Scripturize(Res_Aton_Centrale_Aton)
            Catch ex As System.Exception
            End Try
            EmplacementDuFichier(CStr(353), TmpFic)
            EnregistreCeDocument(Res_Aton_Centrale_Aton, TmpFic)
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

#Region "Ajouter_AT"
    ''' <summary>
    ''' Builds the Nicoll section. passage is a chapter:verse reference; its chapter block is found in
    ''' the file from key 355 and one verse line is taken from it.
    ''' </summary>
    Private Sub Ajouter_NICOLL(ByVal passage As String)

        Dim tmp As String
        tmp = ""
        EmplacementDuFichier(CStr(355), tmp)
        Dim objReader As New System.IO.StreamReader(tmp)
        Dim sLine As String
        sLine = ""
        '
        Dim item As String
        ' passage must contain ":". Without it InStr gives 0 and Mid gets length -1, which throws
        ' outside the Try. Headers are chapter-wide: "Mat 5:3" looks for "@Mat 5:1-99" anywhere in
        ' a line.
        item = "@" + Mid(passage, 1, InStr(passage, ":") - 1) + ":1-99"
        Dim VerseLike As String
        VerseLike = Mid(passage, InStr(passage, ":") + 1, passage.Length)
        Dim VerseLike1 As String
        Dim VerseLike2 As String
        Dim VerseLike3 As String
        ' The trailing ".", "-" or "," keeps verse 1 from matching verse 16, because "Ver. 1." is
        ' not found in "Ver. 16.". For passage "Mat 5:3" the patterns are "Ver. 3.", "Vv. 3-" and "Vv.
        ' 3,".
        VerseLike1 = "Ver. " + VerseLike + "."
        VerseLike2 = "Vv. " + VerseLike + "-"
        VerseLike3 = "Vv. " + VerseLike + ","
        Dim FlagExisteNotice As String
        FlagExisteNotice = ""
        '
        Dim Res_Aton_Centrale_Aton As String
        Res_Aton_Centrale_Aton = ""
        '
        Try
            Do While (objReader.Peek() <> -1)
                sLine = objReader.ReadLine()
                sLine = Trim(sLine)
                '
                If (InStr(sLine, item)) Then
                    ' First matching word on first matching line is found
                    '
                    Do While (1 = 1)
                        sLine = objReader.ReadLine()
                        If sLine Is Nothing Then GoTo LBL_EXIT
                        sLine = Trim(sLine)
                        ' The block ends at the next "@" line. Because GoTo leaves both loops, a
                        ' verse not found under the first matching header is not looked for under
                        ' later ones.
                        If InStr(sLine, "@") Then
                            GoTo LBL_EXIT
                        End If
                        ' Only the first line holding one of the three patterns is kept, and then
                        ' the scan stops, so the section has at most one verse line.
                        If (InStr(sLine, VerseLike1) <> 0 Or InStr(sLine, VerseLike2) <> 0 Or InStr(sLine, VerseLike3) <> 0) Then
                            Res_Aton_Centrale_Aton = Res_Aton_Centrale_Aton + vbCrLf + sLine
                            GoTo LBL_EXIT
                        End If

                    Loop
                End If
            Loop
        Catch ex As System.Exception
            BP_Log(ex.Message + ex.StackTrace)
        End Try
LBL_EXIT:
        '
        objReader.Close()
        '
        If (Res_Aton_Centrale_Aton <> "") Then
            ' Output of the informations
            FlagExisteNotice = "x"
            Try
                Res_Aton_Centrale_Aton = "<font color = 'blue'>" + Res_Aton_Centrale_Aton
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, "]", "]<font color = 'black'>")
                If (InStr(Res_Aton_Centrale_Aton, "@")) Then
                    Res_Aton_Centrale_Aton = Mid(Res_Aton_Centrale_Aton, 1, InStr(Res_Aton_Centrale_Aton, "@") - 3)
                End If
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, vbCrLf, vbCrLf + "<br>")
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, "(", "(<font color = 'blue'>")
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, ")", "<font color = 'black'>)")
                ' Here every period also switches to black, after the blue that opens the text.
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, ".", ".<font color = 'black'>")
                Res_Aton_Centrale_Aton = Trim(Res_Aton_Centrale_Aton)
                Res_Aton_Centrale_Aton = Replace(Res_Aton_Centrale_Aton, "_", " ")
            Catch ex As System.Exception
                ' No modif
            End Try
        Else
            FlagExisteNotice = ""
        End If

        Dim Res_Aton_STD As String
        Res_Aton_STD = ""
        Try
            ' Key 357 supplies the image source; the output path comes from key 356.
            EmplacementDuFichier(CStr(357), Res_Aton_STD)
            Res_Aton_STD = "<a name = 'NICOLL'><a href = '#menu'><img alt = 'Nicoll, The Expositors Greek Testament' src='" + Res_Aton_STD + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Nicoll, The Expositor's Greek Testament</font><font face = 'Gentium' size = '3'></b> "
            If (FlagExisteNotice = "") Then
                Res_Aton_Centrale_Aton = "<br>Aucune entrée."
            End If

            Res_Aton_Centrale_Aton = Res_Aton_STD + "<br><font face= 'Gentium' size = '3'>" + Res_Aton_Centrale_Aton
            '
            ' Sauvegarde du document
            Dim TmpFic As String
            TmpFic = ""
            Try
                Scripturize(Res_Aton_Centrale_Aton)
            Catch ex As System.Exception
            End Try
            EmplacementDuFichier(CStr(356), TmpFic)
            EnregistreCeDocument(Res_Aton_Centrale_Aton, TmpFic)
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

#Region "Ajouter_Rashi"

    ''' <summary>
    ''' Builds the Rashi section. The file from key 657 is scanned for lines equal to the header
    ''' built from passage, every such block is gathered and formatted, and the result is saved to
    ''' the path from key 658.
    ''' </summary>
    Private Sub Ajouter_Rashi(ByVal passage As String)

        Dim tmp As String
        tmp = ""
        Dim bk As String = Mid(passage, InStr(passage, ":") + 1, passage.Length)
        EmplacementDuFichier(CStr(657), tmp)
        Dim objReader As New System.IO.StreamReader(tmp)
        Dim sLine As String
        sLine = ""
        '
        Dim cle As String
        cle = ""
        Dim ancien As String
        ancien = ""
        Dim livre As String
        livre = ""
        cle = Mid(passage, 1, 3)
        DecodeAbrev(ancien, cle)
        LivresFRtoEN(ancien, livre)
        Dim item As String
        ' The first three characters are a book key, decoded and turned into the English book
        ' name. The rest of passage, from character 4, is kept as is, e.g. " 5:3".
        item = "@" + livre + Mid(passage, 4, passage.Length)
        Dim FlagExisteNotice As String
        FlagExisteNotice = ""
        '
        Dim Res_Aton_temp As String
        Res_Aton_temp = ""
        Dim Res_Aton_Centrale_Aton As String
        Res_Aton_Centrale_Aton = ""
        Dim Res_Aton_STD As String
        Try
            Do While (objReader.Peek() <> -1)
                sLine = objReader.ReadLine()

                ' The header line is compared untrimmed and must equal item exactly. Unlike
                ' Ajouter_NICOLL, every block with this header is gathered, because the inner loop
                ' ends with Exit Do and the outer scan goes on.
                If (sLine = item) Then
                    ' First matching word on first matching line is found
                    '
                    Do While (1 = 1)
                        sLine = objReader.ReadLine()
                        ' Check if it is start of new Def
                        If sLine Is Nothing OrElse InStr(sLine, "@") <> 0 Then
                            ' The "@" line that ends a block is consumed here, so the outer loop
                            ' resumes after it and never compares that line with item.
                            Exit Do
                        Else
                            sLine = Trim(sLine)
                            ' After "Heb." the text switches to a green Hebrew font, and each
                            ' following ". " switches to Gentium black.
                            sLine = Replace(sLine, "Heb.", "Heb.<font color = 'green' face = 'SBL Hebrew'>")
                            sLine = Replace(sLine, ". ", ". <font face = 'Gentium' size = '3' color = 'black'>")
                            ' Each line is added as "<br>" + vbCrLf + text, so the collected text
                            ' starts with "<br>".
                            Res_Aton_Centrale_Aton += "<br>" + vbCrLf + sLine
                        End If
                    Loop
                End If
            Loop
        Catch ex As System.Exception
            BP_Log(ex.Message + ex.StackTrace)
        End Try
        objReader.Close()
        Res_Aton_temp = Res_Aton_Centrale_Aton
        ' Underscores become spaces before the empty test, so the test sees the same text that is
        ' formatted.
        Res_Aton_temp = Replace(Res_Aton_temp, "_", " ")
        If (Res_Aton_temp <> "") Then
            ' Output of the informations
            FlagExisteNotice = "x"
            Try
                Res_Aton_temp = Replace(Res_Aton_temp, "]", "]<font color = 'black'>")
                If (InStr(Res_Aton_temp, "@")) Then
                    Res_Aton_temp = Mid(Res_Aton_temp, 1, InStr(Res_Aton_temp, "@") - 3)
                End If
                Res_Aton_temp = Replace(Res_Aton_temp, vbCrLf, vbCrLf + "<br>")
                Res_Aton_temp = Replace(Res_Aton_temp, "(", "(<font color = 'blue'>")
                Res_Aton_temp = Replace(Res_Aton_temp, ")", "<font color = 'black'>)")
                Res_Aton_temp = Trim(Res_Aton_temp)
                ' After the vbCrLf replacement the text starts with "<br>", vbCrLf, "<br>" and
                ' then the first line. Mid from character 5 drops the first "<br>", which leaves
                ' vbCrLf, "<br>" and the line, so there is one break before the first line.
                Res_Aton_temp = Mid(Res_Aton_temp, 5, Res_Aton_temp.Length)
                Res_Aton_temp = Replace(Res_Aton_temp, "_", " ")
            Catch ex As System.Exception
                ' No modif
            End Try
        Else
            FlagExisteNotice = ""
        End If

        Res_Aton_STD = ""
        Try
            EmplacementDuFichier(CStr(659), Res_Aton_STD)
            ' A block saying "No Commentary for this verse" is treated as no entry, so the
            ' placeholder replaces it.
            If (InStr(Res_Aton_temp, "No Commentary for this verse")) Then
                FlagExisteNotice = ""
            End If
            ' Key 659 gives the image source, and the anchor is named 'RAS'.
            Res_Aton_STD = "<a name = 'RAS'><a href = '#menu'><img alt = 'Rashi, Commentaire sur la Torah' src='" + Res_Aton_STD + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Rashi, Commentaire sur la Torah</font><font face = 'Gentium' size = '3'></b> "
            If (FlagExisteNotice = "") Then
                Res_Aton_temp = "<br>Aucune entrée."
            End If

            Res_Aton_temp = Res_Aton_STD + "<br><font face= 'Gentium' size = '3'>" + Res_Aton_temp
            '
            ' Sauvegarde du document
            Dim TmpFic As String
            TmpFic = ""
            Try
                Scripturize(Res_Aton_temp)
            Catch ex As System.Exception
            End Try
            EmplacementDuFichier(CStr(658), TmpFic)
            EnregistreCeDocument(Res_Aton_temp, TmpFic)
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

#Region "Ajouter_JNTC"

    ''' <summary>
    ''' Builds the Jewish New Testament Commentary section from every block of passage's chapter in the
    ''' file at key 660, and saves it to the path from key 661.
    ''' </summary>
    Private Sub Ajouter_JNTC(ByVal passage As String)

        Dim tmp As String
        tmp = ""
        Dim bk As String = Mid(passage, InStr(passage, ":") + 1, passage.Length)
        EmplacementDuFichier(CStr(660), tmp)
        Dim objReader As New System.IO.StreamReader(tmp)
        Dim sLine As String
        sLine = ""
        '
        Dim cle As String
        cle = ""
        Dim ancien As String
        ancien = ""
        Dim livre As String
        livre = ""
        cle = Mid(passage, 1, 3)
        DecodeAbrev(ancien, cle)
        LivresFRtoEN(ancien, livre)
        cle = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' This keeps only the chapter: "Mat 5:3" gives "5:3" after the first space, then "5". passage
        ' must contain ":", since Mid with length -1 throws here outside any Try.
        cle = Mid(cle, 1, InStr(cle, ":") - 1)
        Dim item As String
        ' The trailing ":" keeps chapters apart: for chapter 5 the item ends in " 5:", which a
        ' chapter 15 header does not contain, while "@" + livre + " 5:12" does.
        item = "@" + livre + " " + cle + ":"
        Dim FlagExisteNotice As String
        FlagExisteNotice = ""
        '
        Dim Res_Aton_temp As String
        Res_Aton_temp = ""
        Dim Res_Aton_Centrale_Aton As String
        Res_Aton_Centrale_Aton = ""
        Dim Res_Aton_STD As String
        Try
            Do While (objReader.Peek() <> -1)
                sLine = objReader.ReadLine()

                ' Any header that contains item, such as one for a single verse of the chapter,
                ' opens a block.
                If (InStr(sLine, item) <> 0) Then
                    ' First matching word on first matching line is found
                    '
                    Do While (1 = 1)
                        sLine = objReader.ReadLine()
                        ' Check if it is start of new Def
                        If sLine Is Nothing OrElse (InStr(sLine, "@") <> 0 AndAlso InStr(sLine, item) = 0) Then
                            Exit Do
                        ElseIf InStr(sLine, item) <> 0 Then
                            ' A following header of the same chapter starts another block to keep.
                        Else
                            sLine = Trim(sLine)
                            ' Lines starting with "CHAPTER" are left out, but blank lines still
                            ' add a "<br>".
                            If (Mid(sLine, 1, 7) <> "CHAPTER") Then
                                Res_Aton_Centrale_Aton += "<br>" + vbCrLf + sLine
                            End If
                        End If
                    Loop
                End If
            Loop
        Catch ex As System.Exception
            BP_Log(ex.Message + ex.StackTrace)
        End Try
        objReader.Close()
        Res_Aton_temp = Res_Aton_Centrale_Aton
        Res_Aton_temp = Replace(Res_Aton_temp, "_", " ")
        If (Res_Aton_temp <> "") Then
            ' Output of the informations
            FlagExisteNotice = "x"
            Try
                Res_Aton_temp = Replace(Res_Aton_temp, "]", "]<font color = 'black'>")
                If (InStr(Res_Aton_temp, "@")) Then
                    Res_Aton_temp = Mid(Res_Aton_temp, 1, InStr(Res_Aton_temp, "@") - 3)
                End If
                Res_Aton_temp = Replace(Res_Aton_temp, vbCrLf, vbCrLf + "<br>")
                Res_Aton_temp = Replace(Res_Aton_temp, "(", "(<font color = 'blue'>")
                Res_Aton_temp = Replace(Res_Aton_temp, ")", "<font color = 'black'>)")
                Res_Aton_temp = Trim(Res_Aton_temp)
                ' As in Ajouter_Rashi, this drops the leading "<br>" that was added before the
                ' first line.
                Res_Aton_temp = Mid(Res_Aton_temp, 5, Res_Aton_temp.Length)
                Res_Aton_temp = Replace(Res_Aton_temp, "_", " ")
            Catch ex As System.Exception
                ' No modif
            End Try
        Else
            FlagExisteNotice = ""
        End If

        Res_Aton_STD = ""
        Try
            ' Key 662 gives the image source, and the anchor is named 'JNT'.
            EmplacementDuFichier(CStr(662), Res_Aton_STD)
            Res_Aton_STD = "<a name = 'JNT'><a href = '#menu'><img alt = 'Jewish New Testament Commentary' src='" + Res_Aton_STD + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Jewish New Testament Commentary</font><font face = 'Gentium' size = '3'></b> "
            If (FlagExisteNotice = "") Then
                Res_Aton_temp = "<br>Aucune entrée."
            End If

            Res_Aton_temp = Res_Aton_STD + "<br><font face= 'Gentium' size = '3'>" + Res_Aton_temp
            '
            ' Sauvegarde du document
            Dim TmpFic As String
            TmpFic = ""
            Try
                Scripturize(Res_Aton_temp)
            Catch ex As System.Exception
            End Try
            EmplacementDuFichier(CStr(661), TmpFic)
            EnregistreCeDocument(Res_Aton_temp, TmpFic)
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

#End Region

End Class
