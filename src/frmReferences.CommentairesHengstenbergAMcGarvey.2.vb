' Three routines on the form each look up a Bible passage in one commentary text file and save the
' matching entry as an HTML page. Each one gets its source file, logo image and output path from
' fctNavigationGenerale.EmplacementDuFichier, using its own numeric keys. It then reads the source
' line by line and builds up Texte with font-colour markup. Ajouter_HGS and Ajouter_Godbey match
' an "@" heading for the exact verse, or a dashed range heading in the same chapter, while
' Ajouter_Broadus matches a "Book_chapter:verse." heading prefix. All three then clean up Texte,
' put a header block in front of it, pass it to Scripturize and save it with EnregistreCeDocument.
Imports System.IO


Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collects the Hengstenberg entry for passage (first three characters a book code, then "
    ''' chapter:verse") from its exact heading or from a range heading covering it, and saves it as
    ''' an HTML page.
    ''' </summary>
    Private Sub Ajouter_HGS(ByVal passage As String)
        Dim repEXE As String = "", repertoire As String = ""
        Dim fichier As String = ""


        ' Key 714 writes the commentary source path into repEXE. The reader is opened outside any
        ' Try, so a missing file throws to the caller.
        fctNavigationGenerale.EmplacementDuFichier(714, repEXE)

        Dim MonStreamReader As System.IO.StreamReader 'declaration du Stream
        MonStreamReader = New System.IO.StreamReader(repEXE) 'Affectation de la variable de stream
        Dim strLine As String = ""


        Dim b0 As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        ' The three-letter abbreviation goes through DecodeAbrev with b0 and then LivresFRtoEN.
        ' The resulting Livre is kept as BookEN, and it is the book form used in both search
        ' headings.
        fctNavigationGenerale.DecodeAbrev(b0, Livre)

        Dim BookEN As String = ""
        fctNavigationGenerale.LivresFRtoEN(b0, Livre)
        BookEN = Livre

        ' With passage "Mat 5:3", recherche is "@" & Livre & " 5:3" for the exact verse heading, and
        ' recherche2 below is "@" & Livre & " 5:" for any heading in chapter 5.
        Dim recherche As String = "@" & Livre & Mid(passage, 4, passage.Length)

        ' With "Mat 5:3", passage first becomes "5:3" (everything after the first space), and the
        ' next line cuts it to the chapter "5".
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' passage must hold a ":" after the space. Without one, InStr gives 0, Mid gets a length of -1
        ' and throws outside the Try, so the exception reaches the caller.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim recherche2 As String = "@" & Livre & " " & passage & ":"

        Dim Godbey As String = "", Texte As String = ""

        Dim repverbum As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, repverbum)
        Dim MonStreamReaderVerbeNum As New System.IO.StreamReader(repverbum)
        ' The whole verse-number file from key 24 is loaded once and passed to every range check
        ' below.
        Dim VerbeNum As String = MonStreamReaderVerbeNum.ReadToEnd
        MonStreamReaderVerbeNum.Close()

        Dim OK As Boolean = False

        Dim range1 As String = ""
        Try
            Do While MonStreamReader.Peek <> -1
                strLine = MonStreamReader.ReadLine()
                strLine = Trim(strLine)

                ' After a trimmed exact match, the inner loop reads body lines. A line holding "@"
                ' or the end of the file leaves the Try, which ends the whole search, so only one
                ' entry is collected.
                If strLine = recherche Then 'si on a trouvé le mot

                    Do
                        strLine = MonStreamReader.ReadLine()
                        If strLine Is Nothing Then Exit Try

                        If InStr(strLine, "@") <> 0 Then Exit Try
                        ' This test runs on the untrimmed line. A line ending in a digit and
                        ' containing ":" leaves only the inner loop, so that line is then tested
                        ' as a possible range heading below.
                        If IsNumeric(Microsoft.VisualBasic.Right(strLine, 1)) And InStr(strLine, ":") <> 0 And strLine <> "" Then Exit Do
                        strLine = Trim(strLine)

                        If strLine <> "" Then

                            ' A line starting with a digit is green up to its first ".". Every "."
                            ' gets a black tag after it, so "3. Blessed" becomes "<font color =
                            ' 'green'>3.<font color = 'black'> Blessed".
                            If IsNumeric(Mid(strLine, 1, 1)) Then
                                strLine = "<font color = 'green'>" & strLine
                                strLine = Replace(strLine, ".", ".<font color = 'black'>")
                            End If
                            If IsNumeric(Microsoft.VisualBasic.Right(strLine, 1)) Then strLine = "<font color = 'blue'>" & strLine & "<font color = 'black'>"
                            Texte &= vbCrLf & strLine

                        End If

                    Loop
                End If

                ' A heading in the same chapter that contains "-" is treated as a range. For
                ' example, "@Mat 5:1-12" contains "@Mat 5:", while "@Mat 15:2-4" does not.
                If InStr(strLine, recherche2) <> 0 And InStr(strLine, "-") <> 0 Then

                    strLine = Replace(strLine, "@", "")
                    range1 = Replace(recherche, "@", "")

                    ' Livre is emptied and rebuilt from b0. The English name is then swapped for
                    ' this form in both the heading and the wanted verse, so the range check
                    ' compares like with like.
                    Livre = ""
                    fctNavigationGenerale.DecodeAbrev(b0, Livre)

                    strLine = Replace(strLine, BookEN, Livre)
                    range1 = Replace(range1, BookEN, Livre)
                    ' OK is read after the call to decide whether this range covers the wanted
                    ' verse.
                    frmMain.VerifSiMonVersetEstDansCeRange(strLine, range1, VerbeNum, OK)
                    If OK Then
                        ' Range bodies have no digit-and-colon stop; only an "@" line or the end
                        ' of the file ends them, and both leave the whole search.
                        Do
                            strLine = MonStreamReader.ReadLine()
                            If strLine Is Nothing Then Exit Try

                            If InStr(strLine, "@") <> 0 Then Exit Try
                            strLine = Trim(strLine)

                            If strLine <> "" Then

                                If IsNumeric(Mid(strLine, 1, 1)) Then
                                    strLine = "<font color = 'green'>" & strLine
                                    strLine = Replace(strLine, ".", ".<font color = 'black'>")
                                End If
                                If IsNumeric(Microsoft.VisualBasic.Right(strLine, 1)) Then strLine = "<font color = 'blue'>" & strLine & "<font color = 'black'>"
                                Texte &= vbCrLf & strLine

                            End If

                        Loop
                    End If
                End If

            Loop
        Catch ex As Exception
            ' Whatever was gathered into Texte before the error is still saved below.
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        MonStreamReader.Close()

        If Texte <> "" Then

            ' Godbey is only a flag here: "x" means an entry was found and "" means none was.
            Godbey = "x"

            Try
                Texte = Replace(Texte, "*", "")
                Texte = Replace(Texte, "]", "]" & "<font color = 'black'>")
                ' The text is cut two characters before the first "@" so that the line break in
                ' front of the heading is dropped. For example, "abc" & vbCrLf & "@x" gives InStr
                ' 6, so Mid keeps "abc".
                If InStr(Texte, "@") <> 0 Then Texte = Mid(Texte, 1, InStr(Texte, "@") - 3)
                ' Each line break gets a <br> after it so that the page keeps the source's line
                ' layout.
                Texte = Replace(Texte, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses is shown in blue, and the colour goes back to black just
                ' before ")".
                Texte = Replace(Texte, "(", "(" & "<font color = 'blue'>")
                Texte = Replace(Texte, ")", "<font color = 'black'>" & ")")
                Texte = Trim(Texte)
                ' Underscores become spaces, so headings written with "_" between book and chapter
                ' read normally.
                Texte = Replace(Texte, "_", " ")
            Catch ex As Exception
            End Try

        Else

            Godbey = ""

        End If


        Dim fichier7 As String = "", b1 As String = ""

        Try

            ' Key 716 gives the logo image path. The 'HGS' anchor and the '#menu' link tie this
            ' block into the page's menu.
            fctNavigationGenerale.EmplacementDuFichier(716, fichier7)

            Dim repertoire0 As String = "<a name = 'HGS'><a href = '#menu'><img alt = 'Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms' src='" & fichier7 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms</font><font face = 'Gentium' size = '3'></b> "

            If Godbey = "" Then
                ' When nothing matched, the page still gets the header followed by "Aucune
                ' entrée.".
                Texte = "<br>Aucune entrée."
            End If

            Texte = repertoire0 & "<br><font face= 'Gentium' size = '3'>" & Texte & "</b><font color = 'black'>"


            Try
                ' A failure in Scripturize is ignored, so the page is still saved.
                Scripturize(Texte)
            Catch ex As Exception
            End Try


            ' Key 715 gives the output path for the saved HTML.
            fctNavigationGenerale.EmplacementDuFichier(715, b1)
            fctNavigationGenerale.EnregistreCeDocument(Texte, b1)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_HGS : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Follows the same steps as Ajouter_HGS, using keys 702 for the source, 704 for the image and
    ''' 703 for the output.
    ''' </summary>
    Private Sub Ajouter_Godbey(ByVal passage As String)
        Dim repEXE As String = "", repertoire As String = ""
        Dim fichier As String = ""


        fctNavigationGenerale.EmplacementDuFichier(702, repEXE)

        Dim MonStreamReader As System.IO.StreamReader 'declaration du Stream
        MonStreamReader = New System.IO.StreamReader(repEXE) 'Affectation de la variable de stream
        Dim strLine As String = ""


        Dim b0 As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(b0, Livre)

        Dim BookEN As String = ""
        fctNavigationGenerale.LivresFRtoEN(b0, Livre)
        BookEN = Livre


        Dim recherche As String = "@" & Livre & Mid(passage, 4, passage.Length)


        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' Needs a ":" after the space in passage. Without one, Mid gets a length of -1 and throws
        ' to the caller.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim recherche2 As String = "@" & Livre & " " & passage & ":"

        Dim Godbey As String = "", Texte As String = ""

        Dim repverbum As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, repverbum)
        Dim MonStreamReaderVerbeNum As New System.IO.StreamReader(repverbum)
        Dim VerbeNum As String = MonStreamReaderVerbeNum.ReadToEnd
        MonStreamReaderVerbeNum.Close()

        Dim OK As Boolean = False

        Dim range1 As String = ""
        Try
            Do While MonStreamReader.Peek <> -1
                strLine = MonStreamReader.ReadLine()
                strLine = Trim(strLine)

                If strLine = recherche Then 'si on a trouvé le mot

                    ' Unlike Ajouter_HGS, exact-match lines are added without colour markup and
                    ' with no digit-and-colon stop. When the stream runs out, this loop ends
                    ' normally and the last line read is then tested as a range heading.
                    Do While MonStreamReader.Peek <> -1
                        strLine = MonStreamReader.ReadLine()

                        If InStr(strLine, "@") <> 0 Then Exit Try
                        strLine = Trim(strLine)

                        If strLine <> "" Then
                            Texte &= vbCrLf & strLine
                        End If

                    Loop
                End If

                ' The range handling from here to the end of the loop matches Ajouter_HGS,
                ' including the colour markup on range bodies.
                If InStr(strLine, recherche2) <> 0 And InStr(strLine, "-") <> 0 Then

                    strLine = Replace(strLine, "@", "")
                    range1 = Replace(recherche, "@", "")

                    Livre = ""
                    fctNavigationGenerale.DecodeAbrev(b0, Livre)

                    strLine = Replace(strLine, BookEN, Livre)
                    range1 = Replace(range1, BookEN, Livre)
                    frmMain.VerifSiMonVersetEstDansCeRange(strLine, range1, VerbeNum, OK)
                    If OK Then
                        Do
                            strLine = MonStreamReader.ReadLine()
                            If strLine Is Nothing Then Exit Try

                            If InStr(strLine, "@") <> 0 Then Exit Try
                            strLine = Trim(strLine)

                            If strLine <> "" Then

                                If IsNumeric(Mid(strLine, 1, 1)) Then
                                    strLine = "<font color = 'green'>" & strLine
                                    strLine = Replace(strLine, ".", ".<font color = 'black'>")
                                End If
                                If IsNumeric(Microsoft.VisualBasic.Right(strLine, 1)) Then strLine = "<font color = 'blue'>" & strLine & "<font color = 'black'>"
                                Texte &= vbCrLf & strLine

                            End If

                        Loop
                    End If
                End If

            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        MonStreamReader.Close()

        If Texte <> "" Then

            Godbey = "x"

            Try
                Texte = Replace(Texte, "*", "")
                Texte = Replace(Texte, "]", "]" & "<font color = 'black'>")
                ' Cuts at the first "@" in the same way as in Ajouter_HGS, dropping the line break
                ' in front of it.
                If InStr(Texte, "@") <> 0 Then Texte = Mid(Texte, 1, InStr(Texte, "@") - 3)
                Texte = Replace(Texte, vbCrLf, vbCrLf & "<br>")
                Texte = Replace(Texte, "(", "(" & "<font color = 'blue'>")
                Texte = Replace(Texte, ")", "<font color = 'black'>" & ")")
                Texte = Trim(Texte)
                Texte = Replace(Texte, "_", " ")
            Catch ex As Exception
            End Try

        Else

            ' An empty result gives the "Aucune entrée." page under the Godbey header.
            Godbey = ""

        End If


        Dim fichier7 As String = "", b1 As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(704, fichier7)

            ' The 'GDB' anchor marks this block, and its image comes from key 704.
            Dim repertoire0 As String = "<a name = 'GDB'><a href = '#menu'><img alt = 'Godbey, Commentary on the New Testament' src='" & fichier7 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Godbey, Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "

            If Godbey = "" Then
                Texte = "<br>Aucune entrée."
            End If

            Texte = repertoire0 & "<br><font face= 'Gentium' size = '3'>" & Texte & "</b><font color = 'black'>"


            Try
                Scripturize(Texte)
            Catch ex As Exception
            End Try


            ' Key 703 gives the output path for the saved Godbey page.
            fctNavigationGenerale.EmplacementDuFichier(703, b1)
            fctNavigationGenerale.EnregistreCeDocument(Texte, b1)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Godbey : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Uses no book-name translation. Livre stays the first three characters of passage, and
    ''' headings are matched by prefix instead of by "@" markers.
    ''' </summary>
    Private Sub Ajouter_Broadus(ByVal passage As String)

        Dim repEXE As String = "", repertoire As String = ""
        Dim fichier As String = ""


        ' Key 711 gives the Broadus source file.
        fctNavigationGenerale.EmplacementDuFichier(711, repEXE)


        Dim MonStreamReader As New System.IO.StreamReader(repEXE)
        Dim strLine As String = ""

        Dim Livre As String = Mid(passage, 1, 3)
        Dim recherche As String = "@" & Livre & Mid(passage, 4, passage.Length)

        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)

        ' With passage "Mat 5:3", recherche2 is "Mat_5:3.". The trailing "." keeps 5:3 from matching a
        ' heading such as "Mat_5:30.".
        Dim recherche2 As String = Livre & "_" & passage & "."

        Dim Texte As String = ""

        Dim repverbum As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, repverbum)
        Dim MonStreamReaderVerbeNum As New System.IO.StreamReader(repverbum)
        Dim VerbeNum As String = MonStreamReaderVerbeNum.ReadToEnd
        MonStreamReaderVerbeNum.Close()


        Try
            Do While MonStreamReader.Peek <> -1
                strLine = MonStreamReader.ReadLine()
                strLine = Trim(strLine)

                ' The heading has to start the trimmed line. Whatever follows the "." on that line
                ' is kept as part of the entry.
                If Mid(strLine, 1, recherche2.Length) = recherche2 Then

                    ' The heading line itself goes into Texte, unlike in the other two routines.
                    ' Underscore replacement later shows "Mat_5:3." as "Mat 5:3.".
                    Texte &= vbCrLf & strLine

                    Do

                        strLine = MonStreamReader.ReadLine()
                        If strLine Is Nothing Then Exit Try

                        ' The next line starting with the same book and "_" is the next heading.
                        ' It is tested before trimming and ends the whole search, so only the
                        ' first matching entry is kept.
                        If Microsoft.VisualBasic.Left(strLine, Livre.Length + 1) = Livre & "_" Then

                            Exit Try

                        End If

                        strLine = Trim(strLine)

                        If strLine <> "" Then

                            ' Uses the same green and blue markup as the other routines.
                            If IsNumeric(Mid(strLine, 1, 1)) Then
                                strLine = "<font color = 'green'>" & strLine
                                strLine = Replace(strLine, ".", ".<font color = 'black'>")
                            End If
                            If IsNumeric(Microsoft.VisualBasic.Right(strLine, 1)) Then strLine = "<font color = 'blue'>" & strLine & "<font color = 'black'>"
                            Texte &= vbCrLf & strLine

                        End If

                    Loop

                End If

            Loop

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        MonStreamReader.Close()

        Dim Broadus As String = ""

        If Texte <> "" Then

            Broadus = "x"

            Try
                Texte = Replace(Texte, "*", "")
                Texte = Replace(Texte, "]", "]" & "<font color = 'black'>")
                ' Cuts at the first "@" just as the other routines do, although these headings use
                ' "_" and not "@".
                If InStr(Texte, "@") <> 0 Then Texte = Mid(Texte, 1, InStr(Texte, "@") - 3)
                Texte = Replace(Texte, vbCrLf, vbCrLf & "<br>")
                Texte = Replace(Texte, "(", "(" & "<font color = 'blue'>")
                Texte = Replace(Texte, ")", "<font color = 'black'>" & ")")
                Texte = Trim(Texte)
                Texte = Replace(Texte, "_", " ")
            Catch ex As Exception
            End Try

        Else

            Broadus = ""


        End If


        Dim fichier1 As String = ""

        Try

            ' Key 713 gives the Broadus logo image.
            fctNavigationGenerale.EmplacementDuFichier(713, fichier1)

            Dim repertoire2 As String = "<a name = 'BCM'><a href = '#menu'><img alt = 'Broadus, Commentary on the Gospel of Matthew' src='" & fichier1 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Broadus, Commentary on the Gospel of Matthew</font><font face = 'Gentium' size = '3'></b> "

            ' An empty result is saved as the "Aucune entrée." page.
            If Broadus = "" Then
                Texte = "<br>Aucune entrée."
            End If

            Texte = repertoire2 & "<br><font face= 'Gentium' size = '3'>" & Texte & "</b><font color = 'black'>"


            Try
                Scripturize(Texte)
            Catch ex As Exception

            End Try


            Dim fichier6 As String = ""
            ' Key 712 gives the output path for the saved Broadus page.
            fctNavigationGenerale.EmplacementDuFichier(712, fichier6)
            fctNavigationGenerale.EnregistreCeDocument(Texte, fichier6)

        Catch ex As Exception
            ' The log message names the routine, which makes errors from the three near-identical
            ' routines easy to tell apart.
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Broadus : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub


End Class
