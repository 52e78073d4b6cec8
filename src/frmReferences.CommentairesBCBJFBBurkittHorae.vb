' Builds an HTML commentary section for one Bible passage from each of four plain-text commentary
' files, one method per work. Each method gets its data, image and output paths from
' fctNavigationGenerale.EmplacementDuFichier by numeric id, and turns the first three characters
' of the passage into a book code through DecodeAbrev and LivresFRtoEN. It then scans the data
' file for the line equal to the passage key and gathers the non-blank lines under it until the
' next line holding "@". The gathered text gets font markup and a header with an anchor and image,
' then goes through Scripturize and is saved with EnregistreCeDocument. Ajouter_Horae also accepts
' an entry whose header is a verse range in the same chapter, tested by
' frmMain.VerifSiMonVersetEstDansCeRange against HTML text read from path id 24.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the section for the work whose data path has id 358, to the output path with id 359,
    ''' using the image path with id 360. passage is read as a three-character book code followed by
    ''' the verse reference.
    ''' </summary>
    Private Sub Ajouter_BCB(ByVal passage As String)

        Dim emplac As String = ""

        fctNavigationGenerale.EmplacementDuFichier(358, emplac)
        ' The reader is opened outside any Try, so a failure here, such as a missing file, goes
        ' back to the caller and nothing is written.
        Dim objReaderBasePseudos_BCB As New StreamReader(emplac)
        Dim contenu As String = ""

        Dim abrev As String = ""
        Dim noLivre As String = Mid(passage, 1, 3)
        Call fctNavigationGenerale.DecodeAbrev(abrev, noLivre)
        Call fctNavigationGenerale.LivresFRtoEN(abrev, noLivre)
        ' Mid with a length of passage.Length simply runs to the end of the string. For a passage
        ' such as "ABC 12:4" the key is "@", then the book code as left by the two calls above,
        ' then " 12:4"; a data line must equal it exactly after trimming.
        Dim verset As String = "@" & noLivre & Mid(passage, 4, passage.Length)

        Dim XsomethingtoWrite As String = ""
        Dim somethingtoWrite As String = ""

        Try
            ' Peek returns -1 at end of file, so a key that never appears leaves somethingtoWrite
            ' empty.
            Do While objReaderBasePseudos_BCB.Peek() <> -1
                contenu = objReaderBasePseudos_BCB.ReadLine()
                contenu = Trim(contenu)

                If contenu = verset Then
                    ' Lines under the matched key are read until end of file or the next line
                    ' holding "@". Exit Try then ends the whole scan, so only the first matching
                    ' block is kept.
                    Do
                        contenu = objReaderBasePseudos_BCB.ReadLine()
                        If contenu Is Nothing Then Exit Try
                        If InStr(contenu, "@") Then Exit Try
                        contenu = Trim(contenu)

                        If contenu <> "" Then

                            ' Each line opens green and bold, and every period gets a switch to
                            ' black and a closing bold tag after it, so the text up to the first
                            ' period stands out.
                            contenu = "<font color = 'green'><b>" & contenu
                            contenu = Replace(contenu, ".", ".<font color = 'black'></b>")
                            ' Each kept line is prefixed with vbNewLine, so the text begins with a
                            ' line break that the later newline replacement turns into a leading
                            ' <br>.
                            somethingtoWrite = somethingtoWrite & vbNewLine & contenu
                        End If

                    Loop
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReaderBasePseudos_BCB.Close()


        If somethingtoWrite <> "" Then
            ' XsomethingtoWrite only flags whether an entry was found: "x" means found, and ""
            ' selects the "Aucune entrée." text further down.
            XsomethingtoWrite = "x"

            ' An exception in these replacements is swallowed, and the text keeps whatever steps
            ' had already run.
            Try
                somethingtoWrite = "<font color = 'blue'>" & somethingtoWrite
                somethingtoWrite = Replace(somethingtoWrite, "]", "]<font color = 'black'>")

                If InStr(somethingtoWrite, "@") Then somethingtoWrite = Mid(somethingtoWrite, 1, InStr(somethingtoWrite, "@") - 3)


                ' Every line break gains a <br> so the line structure survives in HTML, where raw
                ' newlines are ignored.
                somethingtoWrite = Replace(somethingtoWrite, vbNewLine, vbNewLine & "<br>")
                ' Text inside parentheses turns blue, and the colour returns to black at each
                ' closing parenthesis.
                somethingtoWrite = Replace(somethingtoWrite, "(", "(<font color = 'blue'>")
                somethingtoWrite = Replace(somethingtoWrite, ")", "<font color = 'black'>)")

                somethingtoWrite = Trim(somethingtoWrite)
                ' Underscores in the data are shown as spaces.
                somethingtoWrite = Replace(somethingtoWrite, "_", " ")
            Catch ex As Exception

            End Try

        Else
            XsomethingtoWrite = ""
        End If

        Dim cheminImg As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(360, cheminImg)

            ' The header holds an anchor named "BCB" for links within the page, the image from
            ' path 360 linking back to "#menu", and the bold title.
            Dim Xentête As String = "<a name = 'BCB'><a href = '#menu'><img alt = 'Bullinger, The Companion Bible' src='" & cheminImg & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bullinger, The Companion Bible</font><font face = 'Gentium' size = '3'></b> "
            If XsomethingtoWrite = "" Then somethingtoWrite = "<br>Aucune entrée."
            ' The body follows the header in the Gentium font, and it has this shape whether or
            ' not an entry was found.
            somethingtoWrite = Xentête & "<br><font face= 'Gentium' size = '3'>" & somethingtoWrite & "</b><font color = 'black'>"

            Dim cheminFichier_HTML As String = ""

            Try
                ' Scripturize gets the finished HTML. Any exception from it is ignored, and the
                ' text is saved as it stands.
                Scripturize(somethingtoWrite)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(359, cheminFichier_HTML)
            ' Saves the section to path 359. A failure here or in the lookups above is logged with
            ' the method name.
            fctNavigationGenerale.EnregistreCeDocument(somethingtoWrite, cheminFichier_HTML)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_BCB : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_BCB, with data path 361, output 362 and image 363. The key has no "@"
    ''' prefix, an index line can end a block early, and lines get no green or blue opening tags.
    ''' </summary>
    Private Sub Ajouter_JFB(ByVal passage As String)

        Dim emplac As String = ""

        fctNavigationGenerale.EmplacementDuFichier(361, emplac)
        Dim objReaderBasePseudos_JFB As New StreamReader(emplac)
        Dim contenu As String = ""

        Dim abrev As String = ""
        Dim noLivre As String = Mid(passage, 1, 3)
        Call fctNavigationGenerale.DecodeAbrev(abrev, noLivre)
        Call fctNavigationGenerale.LivresFRtoEN(abrev, noLivre)
        ' The key here has no leading "@", so the data's entry headers are matched as bare
        ' references.
        Dim verset As String = noLivre & Mid(passage, 4, passage.Length)


        Dim XsomethingtoWrite As String = ""
        Dim somethingtoWrite As String = ""

        Try
            Do While objReaderBasePseudos_JFB.Peek() <> -1
                contenu = objReaderBasePseudos_JFB.ReadLine()
                contenu = Trim(contenu)

                If contenu = verset Then
                    Do
                        contenu = objReaderBasePseudos_JFB.ReadLine()
                        If contenu Is Nothing Then Exit Try
                        ' A line with "@" ends the whole scan. An index line such as "Levit. 1:5"
                        ' ends in a digit and holds a colon, so the next test ends only this block
                        ' and lets the outer scan go on; a later line equal to the key then adds
                        ' another block. That test looks at the untrimmed line, so a trailing
                        ' space after the final digit keeps it from matching.
                        If InStr(contenu, "@") Then Exit Try


                        ' Supprime les indexs (ex.: Levit. 1:5)
                        If IsNumeric(Strings.Right(contenu, 1)) And InStr(contenu, ":") <> 0 And contenu <> "" Then Exit Do


                        contenu = Trim(contenu)

                        If contenu <> "" Then
                            somethingtoWrite = somethingtoWrite & vbNewLine & contenu
                        End If

                    Loop
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReaderBasePseudos_JFB.Close()


        If somethingtoWrite <> "" Then
            XsomethingtoWrite = "x"
            Try
                ' Asterisks are dropped. No opening colour is added, so only the bracket,
                ' parenthesis and line-break markup applies.
                somethingtoWrite = Replace(somethingtoWrite, "*", "")
                somethingtoWrite = Replace(somethingtoWrite, "]", "]<font color = 'black'>")

                If InStr(somethingtoWrite, "@") Then somethingtoWrite = Mid(somethingtoWrite, 1, InStr(somethingtoWrite, "@") - 3)


                somethingtoWrite = Replace(somethingtoWrite, vbNewLine, vbNewLine & "<br>")
                somethingtoWrite = Replace(somethingtoWrite, "(", "(<font color = 'blue'>")
                somethingtoWrite = Replace(somethingtoWrite, ")", "<font color = 'black'>)")

                somethingtoWrite = Trim(somethingtoWrite)
                somethingtoWrite = Replace(somethingtoWrite, "_", " ")
            Catch ex As Exception

            End Try

        Else
            XsomethingtoWrite = ""
        End If

        Dim cheminImg As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(363, cheminImg)

            ' The header anchor is "JFB" and the image comes from path 363.
            Dim Xentête As String = "<a name = 'JFB'><a href = '#menu'><img alt = 'Jamieson-Fausset-Brown, A Commentary on the Old and New Testaments' src='" & cheminImg & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Jamieson-Fausset-Brow, A Commentary on the Old and New Testaments</font><font face = 'Gentium' size = '3'></b> "
            If XsomethingtoWrite = "" Then somethingtoWrite = "<br>Aucune entrée."
            somethingtoWrite = Xentête & "<br><font face= 'Gentium' size = '3'>" & somethingtoWrite & "</b><font color = 'black'>"

            Dim cheminFichier_HTML As String = ""

            Try
                Scripturize(somethingtoWrite)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(362, cheminFichier_HTML)
            ' Saves the section to path 362.
            fctNavigationGenerale.EnregistreCeDocument(somethingtoWrite, cheminFichier_HTML)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_JFB : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Ajouter_BCB, with data path 675, output 676 and image 677, and the same
    ''' "@"-prefixed key. The text is formatted as in Ajouter_JFB, with asterisks removed and no
    ''' opening colours.
    ''' </summary>
    Private Sub Ajouter_Burkitt(ByVal passage As String)

        Dim emplac As String = ""

        fctNavigationGenerale.EmplacementDuFichier(675, emplac)
        Dim objReaderBasePseudos_BRK As New StreamReader(emplac)
        Dim contenu As String = ""

        Dim abrev As String = ""
        Dim noLivre As String = Mid(passage, 1, 3)
        Call fctNavigationGenerale.DecodeAbrev(abrev, noLivre)
        Call fctNavigationGenerale.LivresFRtoEN(abrev, noLivre)
        Dim verset As String = "@" & noLivre & Mid(passage, 4, passage.Length)


        Dim XsomethingtoWrite As String = ""
        Dim somethingtoWrite As String = ""

        Try
            Do While objReaderBasePseudos_BRK.Peek() <> -1
                contenu = objReaderBasePseudos_BRK.ReadLine()
                contenu = Trim(contenu)

                If contenu = verset Then
                    Do
                        contenu = objReaderBasePseudos_BRK.ReadLine()
                        ' End of file or a line with "@" ends the scan, so only the first block
                        ' under the key is kept.
                        If contenu Is Nothing Then Exit Try
                        If InStr(contenu, "@") Then Exit Try
                        contenu = Trim(contenu)

                        If contenu <> "" Then
                            somethingtoWrite = somethingtoWrite & vbNewLine & contenu
                        End If

                    Loop
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReaderBasePseudos_BRK.Close()


        If somethingtoWrite <> "" Then
            XsomethingtoWrite = "x"
            Try
                ' Asterisks are removed before the shared bracket, line-break and parenthesis
                ' markup.
                somethingtoWrite = Replace(somethingtoWrite, "*", "")
                somethingtoWrite = Replace(somethingtoWrite, "]", "]<font color = 'black'>")

                If InStr(somethingtoWrite, "@") Then somethingtoWrite = Mid(somethingtoWrite, 1, InStr(somethingtoWrite, "@") - 3)


                somethingtoWrite = Replace(somethingtoWrite, vbNewLine, vbNewLine & "<br>")
                somethingtoWrite = Replace(somethingtoWrite, "(", "(<font color = 'blue'>")
                somethingtoWrite = Replace(somethingtoWrite, ")", "<font color = 'black'>)")

                somethingtoWrite = Trim(somethingtoWrite)
                somethingtoWrite = Replace(somethingtoWrite, "_", " ")
            Catch ex As Exception

            End Try

        Else
            XsomethingtoWrite = ""
        End If

        Dim cheminImg As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(677, cheminImg)

            ' The header anchor is "BRK" and the image comes from path 677.
            Dim Xentête As String = "<a name = 'BRK'><a href = '#menu'><img alt = 'William Burkitt, Expository Notes on the NT' src='" & cheminImg & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  William Burkitt, Expository Notes on the NT</font><font face = 'Gentium' size = '3'></b> "
            If XsomethingtoWrite = "" Then somethingtoWrite = "<br>Aucune entrée."
            somethingtoWrite = Xentête & "<br><font face= 'Gentium' size = '3'>" & somethingtoWrite & "</b><font color = 'black'>"

            Dim cheminFichier_HTML As String = ""

            Try
                Scripturize(somethingtoWrite)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(676, cheminFichier_HTML)
            ' Saves the section to path 676.
            fctNavigationGenerale.EnregistreCeDocument(somethingtoWrite, cheminFichier_HTML)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Burkitt : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Collects the entry whose header equals the verse key, or else the block under the first
    ''' range header in the same chapter that contains the verse. It uses data path 681, output 682
    ''' and image 683.
    ''' </summary>
    Private Sub Ajouter_Horae(ByVal passage As String)

        Dim emplac As String = ""

        fctNavigationGenerale.EmplacementDuFichier(681, emplac)
        Dim contenu As String = ""

        Dim abrev As String = ""
        Dim noLivre As String = Mid(passage, 1, 3)
        Call fctNavigationGenerale.DecodeAbrev(abrev, noLivre)
        Dim noLivreFR As String = ""
        Call fctNavigationGenerale.LivresFRtoEN(abrev, noLivre)
        ' noLivreFR holds the book code as it stands after LivresFRtoEN, so that code can still be
        ' swapped out of range headers after noLivre is overwritten during the scan.
        noLivreFR = noLivre
        Dim verset As String = "@" & noLivre & Mid(passage, 4, passage.Length)

        ' Keeps only the chapter: the text after the first space, up to the colon. So "… 12:4"
        ' gives "12". passage must hold a colon after that space, or the negative length makes Mid
        ' throw.
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        ' ref_Cible is the start of any header in the verse's chapter, for example "@" plus the
        ' code plus " 12:". A range header that begins in an earlier chapter does not contain it
        ' and is never tested.
        Dim ref_Cible As String = "@" & noLivre & " " & passage & ":"

        Dim XsomethingtoWrite As String = ""
        Dim somethingtoWrite As String = ""

        Dim codeHTML As String = ""

        ' The text at path id 24 is read whole, once, before the scan, and is used only as an
        ' argument to the range check.
        fctNavigationGenerale.EmplacementDuFichier(24, codeHTML)
        Dim tempStreamReader As New StreamReader(codeHTML)
        Dim Xhtml As String = tempStreamReader.ReadToEnd
        tempStreamReader.Close()
        Dim objReaderBasePseudos_B As New StreamReader(emplac)

        Dim trouve As Boolean = False

        Dim contenu_temp As String = ""

        Try
            Do While objReaderBasePseudos_B.Peek() <> -1
                contenu = objReaderBasePseudos_B.ReadLine()
                contenu = Trim(contenu)

                ' An exact header match wins: its block is collected and Exit Try ends the scan.
                ' The range test below therefore runs only on lines that are not the key.
                If contenu = verset Then
                    Do
                        contenu = objReaderBasePseudos_B.ReadLine()
                        If contenu Is Nothing Then Exit Try
                        If InStr(contenu, "@") Then Exit Try
                        contenu = Trim(contenu)

                        If contenu <> "" Then
                            somethingtoWrite = somethingtoWrite & vbNewLine & contenu
                        End If

                    Loop
                End If


                ' A header in the verse's chapter that also holds "-" is taken as a range, such as
                ' "@" plus the code plus " 12:1-8".
                If InStr(contenu, ref_Cible) <> 0 And InStr(contenu, "-") <> 0 Then
                    ' Both the range and the verse lose their "@". In both, the code kept in
                    ' noLivreFR is then replaced by what DecodeAbrev returns for abrev into the
                    ' cleared noLivre, so the two strings share one book form for the check.
                    contenu = Replace(contenu, "@", "")
                    contenu_temp = Replace(verset, "@", "")
                    noLivre = ""
                    fctNavigationGenerale.DecodeAbrev(abrev, noLivre)

                    contenu = Replace(contenu, noLivreFR, noLivre)
                    contenu_temp = Replace(contenu_temp, noLivreFR, noLivre)

                    ' trouve comes back through the call. When it is True, the block under this
                    ' range header is read until end of file or the next "@" line and the scan
                    ' ends, so only the first matching range is used.
                    frmMain.VerifSiMonVersetEstDansCeRange(contenu, contenu_temp, Xhtml, trouve)
                    If trouve = True Then

                        Do
                            contenu = objReaderBasePseudos_B.ReadLine()
                            If contenu Is Nothing Then Exit Try
                            If InStr(contenu, "@") Then Exit Try
                            contenu = Trim(contenu)

                            If contenu <> "" Then
                                somethingtoWrite = somethingtoWrite & vbNewLine & contenu
                            End If

                        Loop

                    End If


                End If

            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        objReaderBasePseudos_B.Close()


        If somethingtoWrite <> "" Then
            XsomethingtoWrite = "x"

            Try
                ' The formatting is the same as in Ajouter_JFB, and an exception here is
                ' swallowed, leaving the text partly formatted.
                somethingtoWrite = Replace(somethingtoWrite, "*", "")
                somethingtoWrite = Replace(somethingtoWrite, "]", "]<font color = 'black'>")

                If InStr(somethingtoWrite, "@") Then somethingtoWrite = Mid(somethingtoWrite, 1, InStr(somethingtoWrite, "@") - 3)


                somethingtoWrite = Replace(somethingtoWrite, vbNewLine, vbNewLine & "<br>")
                somethingtoWrite = Replace(somethingtoWrite, "(", "(<font color = 'blue'>")
                somethingtoWrite = Replace(somethingtoWrite, ")", "<font color = 'black'>)")

                somethingtoWrite = Trim(somethingtoWrite)
                somethingtoWrite = Replace(somethingtoWrite, "_", " ")
            Catch ex As Exception

            End Try

        Else
            XsomethingtoWrite = ""
        End If

        Dim cheminImg As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(683, cheminImg)

            ' The header anchor is "HOR" and the image comes from path 683.
            Dim Xentête As String = "<a name = 'HOR'><a href = '#menu'><img alt = 'Charles Simeon, Horae Homileticae (21 vol.)' src='" & cheminImg & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Charles Simeon, Horae Homileticae (21 vol.)</font><font face = 'Gentium' size = '3'></b> "
            If XsomethingtoWrite = "" Then somethingtoWrite = "<br>Aucune entrée."
            somethingtoWrite = Xentête & "<br><font face= 'Gentium' size = '3'>" & somethingtoWrite & "</b><font color = 'black'>"

            Dim cheminFichier_HTML As String = ""

            Try
                Scripturize(somethingtoWrite)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(682, cheminFichier_HTML)
            ' Saves the section to path 682. A failure in this block is logged with the method
            ' name.
            fctNavigationGenerale.EnregistreCeDocument(somethingtoWrite, cheminFichier_HTML)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Horae : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

End Class
