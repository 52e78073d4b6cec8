' Four form methods each build one commentary section as HTML for a passage given as a
' three-character book code, a space, then chapter:verse, and save it as its own document. Each
' one gets a source text path, the Bible path (key 24) and an image path from
' fctNavigationGenerale.EmplacementDuFichier by numeric key. It then reads the source line by
' line, collecting the body under the first header that matches the passage, adds font-colour tags
' and wraps the result under an anchored header. Errors while scanning or saving go to
' fctGestionDesErreurs.BP_Log, but parsing the passage and opening the files happen before any
' Try, so failures there reach the caller.
Imports System.IO
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks for an exact verse header first, then for a range header of the same chapter that
    ''' contains the verse, and saves the section to the path for key 715.
    ''' </summary>
    Private Sub Ajouter_HGS(ByVal passage As String)
        'Va ajouter au document les commentaire de Hengstenberg

        Dim EmplacementDuDocument As String = ""
        fctNavigationGenerale.EmplacementDuFichier(714, EmplacementDuDocument)

        Dim strLigneAnalyse As String = ""
        Dim strLivreNomLong As String = ""
        ' The first three characters are taken as the book code, so the passage must start with
        ' it, as in 'Abc 3:16'.
        Dim strLivreNomAbbrege As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(strLivreNomLong, strLivreNomAbbrege)

        Dim strLivreCOMPARAISON As String = ""
        ' strLivreCOMPARAISON keeps the abbreviation as it stands after LivresFRtoEN. Range lines
        ' are later rewritten by replacing this exact text.
        fctNavigationGenerale.LivresFRtoEN(strLivreNomLong, strLivreNomAbbrege)
        strLivreCOMPARAISON = strLivreNomAbbrege


        ' For passage 'Abc 3:16', Mid from 4 gives ' 3:16', so the exact verse header is '@' plus the
        ' converted abbreviation plus ' 3:16'.
        Dim strRefVerser As String = "@" & strLivreNomAbbrege & Mid(passage, 4, passage.Length)
        ' For 'Abc 3:16' the first space is at 4, so Mid from 5 leaves '3:16'.
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' passage is now the chapter, '3' in the example. Without a ':' the length is -1 and Mid
        ' throws before any Try, so the caller gets the exception.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        ' With chapter 3 this gives '@Abc 3:', which starts every header of that chapter,
        ' including ranges such as '@Abc 3:14-18'.
        Dim strRefMontant As String = "@" & strLivreNomAbbrege & " " & passage & ":"



        Dim strHGS As String = ""
        Dim Commentaire As String = ""


        Dim EmplacementDeLaBible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementDeLaBible)
        ' The whole Bible text is loaded into memory because VerifSiMonVersetEstDansCeRange takes
        ' it as a string.
        Dim objStreamBible As New StreamReader(EmplacementDeLaBible)
        Dim LaBible As String = objStreamBible.ReadToEnd
        objStreamBible.Close()
        Dim objStream As New StreamReader(EmplacementDuDocument)

        'analyse du document
        Dim VersetEstDansCetIntervalle As Boolean = False


        Dim strRangeIntegral As String = ""
        Try


            ' The outer loop scans to end of file. Each Exit Try below leaves the Try at once, so
            ' only the first collected block is kept, and the stream is closed after End Try.
            While objStream.Peek <> -1
                strLigneAnalyse = objStream.ReadLine
                strLigneAnalyse = Trim(strLigneAnalyse)


                ' Exact match on the trimmed line, so '@Abc 3:16' does not match '@Abc 3:161'.
                If strLigneAnalyse = strRefVerser Then
                    While objStream.Peek <> -1
                        strLigneAnalyse = objStream.ReadLine

                        ' Any line containing '@' is taken as the next header and ends all
                        ' scanning.
                        If InStr(strLigneAnalyse, "@") <> 0 Then Exit Try


                        ' A line ending in a digit that contains ':' ends this block without
                        ' leaving the Try. The outer loop then tests that same line against the
                        ' range rule, so a later range block can still be added.
                        If IsNumeric(Microsoft.VisualBasic.Right(strLigneAnalyse, 1)) And InStr(strLigneAnalyse, ":") <> 0 And strLigneAnalyse <> "" Then Exit While


                        strLigneAnalyse = Trim(strLigneAnalyse)

                        If strLigneAnalyse <> "" Then
                            ' A line starting with a digit is shown green up to its first period.
                            ' Every '.' gets a black tag, so '3. Text.' becomes '<font
                            ' green>3.<font black> Text.<font black>'.
                            If IsNumeric(Microsoft.VisualBasic.Mid(strLigneAnalyse, 1, 1)) Then
                                strLigneAnalyse = "<font color = 'green'>" & strLigneAnalyse
                                strLigneAnalyse = Replace(strLigneAnalyse, ".", ".<font color = 'black'>")
                            End If
                            ' A line whose last character is a digit is wrapped in blue and then
                            ' reset to black.
                            If IsNumeric(Microsoft.VisualBasic.Right(strLigneAnalyse, 1)) Then
                                strLigneAnalyse = "<font color = 'blue'>" & strLigneAnalyse & "<font color = 'black'>"
                            End If

                            Commentaire &= vbCrLf & strLigneAnalyse
                        End If

                    End While
                End If


                ' Both tests are evaluated, because And does not short-circuit. The current line
                ' may be the one that ended the exact block above, or the last line read before
                ' end of file.
                If InStr(strLigneAnalyse, strRefMontant) <> 0 And InStr(strLigneAnalyse, "-") <> 0 Then

                    strLigneAnalyse = Replace(strLigneAnalyse, "@", "")
                    ' strRangeIntegral is the requested reference without '@', such as 'Abc 3:16',
                    ' so it has the same form as the range line.
                    strRangeIntegral = Replace(strRefVerser, "@", "")

                    ' Clearing the abbreviation and calling DecodeAbrev again yields a new book
                    ' text. strRefVerser and strRefMontant were built earlier, so the header
                    ' matching is unaffected.
                    strLivreNomAbbrege = ""
                    fctNavigationGenerale.DecodeAbrev(strLivreNomLong, strLivreNomAbbrege)

                    ' The same substitution is applied to the range and to the requested
                    ' reference, so both carry the same book text when compared.
                    strLigneAnalyse = Replace(strLigneAnalyse, strLivreCOMPARAISON, strLivreNomAbbrege)
                    strRangeIntegral = Replace(strRangeIntegral, strLivreCOMPARAISON, strLivreNomAbbrege)

                    ' The flag is read right after this call, so it holds the call's result for
                    ' this range line.
                    frmMain.VerifSiMonVersetEstDansCeRange(strLigneAnalyse, strRangeIntegral, LaBible, VersetEstDansCetIntervalle)

                    If VersetEstDansCetIntervalle Then
                        ' The range body is collected with the same colouring rules until the next
                        ' '@' line.
                        While objStream.Peek <> -1
                            strLigneAnalyse = objStream.ReadLine

                            If InStr(strLigneAnalyse, "@") <> 0 Then Exit Try


                            strLigneAnalyse = Trim(strLigneAnalyse)

                            If strLigneAnalyse <> "" Then
                                If IsNumeric(Microsoft.VisualBasic.Mid(strLigneAnalyse, 1, 1)) Then
                                    strLigneAnalyse = "<font color = 'green'>" & strLigneAnalyse
                                    strLigneAnalyse = Replace(strLigneAnalyse, ".", ".<font color = 'black'>")
                                End If
                                If IsNumeric(Microsoft.VisualBasic.Right(strLigneAnalyse, 1)) Then
                                    strLigneAnalyse = "<font color = 'blue'>" & strLigneAnalyse & "<font color = 'black'>"
                                End If

                                Commentaire &= vbCrLf & strLigneAnalyse
                            End If

                        End While
                    End If
                End If


            End While


        Catch Exception As Exception
            ' A failure stops the scan but keeps whatever was already collected in Commentaire.
            fctGestionDesErreurs.BP_Log(Exception.Message & Exception.StackTrace)
        End Try

        objStream.Close()

        If Commentaire <> "" Then


            ' strHGS only records whether anything was found. It decides below between the
            ' collected text and 'Aucune entrée.'.
            strHGS = "x"
            Try
                ' The order matters. The black tags added after ']' and ')' must come after the
                ' '*' removal, and the '<br>' insertion must come after the cut at '@'.
                Commentaire = Replace(Commentaire, "*", "")
                Commentaire = Replace(Commentaire, "]", "]<font color = 'black'>")

                ' InStr's position is used as a Boolean, so any '@' counts. The cut keeps the text
                ' up to position '@' minus 3, which drops the '@' and the vbCrLf just before it.
                If InStr(Commentaire, "@") Then _
                                 Commentaire = Mid(Commentaire, 1, InStr(Commentaire, "@") - 3)

                ' Every collected line started with vbCrLf, so each one now begins on its own HTML
                ' line.
                Commentaire = Replace(Commentaire, vbCrLf, vbCrLf & "<br>")

                ' Text inside parentheses is shown blue, and the closing ')' goes back to black.
                Commentaire = Replace(Commentaire, "(", "(<font color = 'blue'>")
                Commentaire = Replace(Commentaire, ")", "<font color = 'black'>)")
                Commentaire = Trim(Commentaire)
                ' Underscores become spaces last, so they never affect the matches or replacements
                ' above. Any error in these edits keeps the edits done so far and is not logged.
                Commentaire = Replace(Commentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            strHGS = ""

        End If

        Dim EmplacementDeLImage As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(716, EmplacementDeLImage)


            ' The anchor name 'HGS' and the link to '#menu' are part of the saved HTML.
            Dim enteteCommentaire As String = "<a name = 'HGS'><a href = '#menu'><img alt = 'Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms' src='" & EmplacementDeLImage & "' " _
                & "width='38' height='57' border = '0' /></a><b><font size = '4'>  Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms</font>" _
                 & "<font face = 'Gentium' size = '3'></b> "
            ' The section is saved even when nothing matched, with 'Aucune entrée.' as its body.
            If strHGS = "" Then Commentaire = "<br>Aucune entrée."
            Commentaire = enteteCommentaire & "<br><font face= 'Gentium' size = '3'>" & Commentaire & "</b><font color = 'black'>"
            Dim EmplacementDuFichier As String = ""
            Try
                ' A failure inside Scripturize is ignored, and the document is still saved.
                Scripturize(Commentaire)
            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(715, EmplacementDuFichier)


            fctNavigationGenerale.EnregistreCeDocument(Commentaire, EmplacementDuFichier)
        Catch Exception As Exception
            ' Header or save failures are logged with the method name, unlike the scan errors
            ' above.
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_HGS : " & Exception.Message & vbCrLf & Exception.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as Ajouter_HGS on the key 702 source, saved to the path for key 703 under the
    ''' anchor 'GDB'.
    ''' </summary>
    Private Sub Ajouter_Godbey(ByVal passage As String)
        'Va ajouter au document les commentaire de Godbey

        Dim EmplacementDuDocument As String = ""
        fctNavigationGenerale.EmplacementDuFichier(702, EmplacementDuDocument)

        Dim strLigneAnalyse As String = ""
        Dim strLivreNomLong As String = ""
        Dim strLivreNomAbbrege As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(strLivreNomLong, strLivreNomAbbrege)

        Dim strLivreCOMPARAISON As String = ""
        fctNavigationGenerale.LivresFRtoEN(strLivreNomLong, strLivreNomAbbrege)
        strLivreCOMPARAISON = strLivreNomAbbrege


        Dim strRefVerser As String = "@" & strLivreNomAbbrege & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        Dim strRefMontant As String = "@" & strLivreNomAbbrege & " " & passage & ":"



        Dim strGodbey As String = ""
        Dim Commentaire As String = ""


        Dim EmplacementDeLaBible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementDeLaBible)
        Dim objStreamBible As New StreamReader(EmplacementDeLaBible)
        Dim LaBible As String = objStreamBible.ReadToEnd
        objStreamBible.Close()
        Dim objStream As New StreamReader(EmplacementDuDocument)

        'analyse du document
        Dim VersetEstDansCetIntervalle As Boolean = False


        Dim strRangeIntegral As String = ""
        Try


            While objStream.Peek <> -1
                strLigneAnalyse = objStream.ReadLine
                strLigneAnalyse = Trim(strLigneAnalyse)


                ' This exact block has no early stop on a reference line. It ends only at the next
                ' '@' line (with Exit Try) or at end of file, so a range block is searched only
                ' when no exact header was found.
                If strLigneAnalyse = strRefVerser Then
                    While objStream.Peek <> -1
                        strLigneAnalyse = objStream.ReadLine

                        If InStr(strLigneAnalyse, "@") <> 0 Then Exit Try

                        strLigneAnalyse = Trim(strLigneAnalyse)

                        ' Lines of the exact block are added without colouring. Only range blocks
                        ' get the green and blue tags.
                        If strLigneAnalyse <> "" Then
                            Commentaire &= vbCrLf & strLigneAnalyse
                        End If

                    End While
                End If


                ' Same range rule as in Ajouter_HGS, with the same book rewriting before
                ' VerifSiMonVersetEstDansCeRange.
                If InStr(strLigneAnalyse, strRefMontant) <> 0 And InStr(strLigneAnalyse, "-") <> 0 Then

                    strLigneAnalyse = Replace(strLigneAnalyse, "@", "")
                    strRangeIntegral = Replace(strRefVerser, "@", "")

                    strLivreNomAbbrege = ""
                    fctNavigationGenerale.DecodeAbrev(strLivreNomLong, strLivreNomAbbrege)

                    strLigneAnalyse = Replace(strLigneAnalyse, strLivreCOMPARAISON, strLivreNomAbbrege)
                    strRangeIntegral = Replace(strRangeIntegral, strLivreCOMPARAISON, strLivreNomAbbrege)

                    frmMain.VerifSiMonVersetEstDansCeRange(strLigneAnalyse, strRangeIntegral, LaBible, VersetEstDansCetIntervalle)

                    If VersetEstDansCetIntervalle Then
                        While objStream.Peek <> -1
                            strLigneAnalyse = objStream.ReadLine

                            If InStr(strLigneAnalyse, "@") <> 0 Then Exit Try


                            strLigneAnalyse = Trim(strLigneAnalyse)

                            If strLigneAnalyse <> "" Then
                                If IsNumeric(Microsoft.VisualBasic.Mid(strLigneAnalyse, 1, 1)) Then
                                    strLigneAnalyse = "<font color = 'green'>" & strLigneAnalyse
                                    strLigneAnalyse = Replace(strLigneAnalyse, ".", ".<font color = 'black'>")
                                End If
                                If IsNumeric(Microsoft.VisualBasic.Right(strLigneAnalyse, 1)) Then
                                    strLigneAnalyse = "<font color = 'blue'>" & strLigneAnalyse & "<font color = 'black'>"
                                End If

                                Commentaire &= vbCrLf & strLigneAnalyse
                            End If

                        End While
                    End If
                End If


            End While


        Catch Exception As Exception
            fctGestionDesErreurs.BP_Log(Exception.Message & Exception.StackTrace)
        End Try

        objStream.Close()

        ' The post-processing and saving below follow Ajouter_HGS step by step.
        If Commentaire <> "" Then


            strGodbey = "x"
            Try
                Commentaire = Replace(Commentaire, "*", "")
                Commentaire = Replace(Commentaire, "]", "]<font color = 'black'>")

                If InStr(Commentaire, "@") Then _
                                 Commentaire = Mid(Commentaire, 1, InStr(Commentaire, "@") - 3)

                Commentaire = Replace(Commentaire, vbCrLf, vbCrLf & "<br>")

                Commentaire = Replace(Commentaire, "(", "(<font color = 'blue'>")
                Commentaire = Replace(Commentaire, ")", "<font color = 'black'>)")
                Commentaire = Trim(Commentaire)
                Commentaire = Replace(Commentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            strGodbey = ""

        End If

        Dim EmplacementDeLImage As String = ""
        Try
            ' The header image comes from key 704, and the output path comes from key 703.
            fctNavigationGenerale.EmplacementDuFichier(704, EmplacementDeLImage)

            Dim enteteCommentaire As String = "<a name = 'GDB'><a href = '#menu'><img alt = 'Godbey, Commentary on the New Testament' src='" & EmplacementDeLImage & "' " _
                & "width='38' height='57' border = '0' /></a><b><font size = '4'>  Godbey, Commentary on the New Testament</font>" _
                & "<font face = 'Gentium' size = '3'></b> "
            If strGodbey = "" Then Commentaire = "<br>Aucune entrée."
            Commentaire = enteteCommentaire & "<br><font face= 'Gentium' size = '3'>" & Commentaire & "</b><font color = 'black'>"
            Dim EmplacementDuFichier As String = ""
            Try
                Scripturize(Commentaire)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(703, EmplacementDuFichier)
            fctNavigationGenerale.EnregistreCeDocument(Commentaire, EmplacementDuFichier)
        Catch Exception As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Godbey : " & Exception.Message & vbCrLf & Exception.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Matches plain text headers of the form 'Abc_3:16.' with no book conversion, and saves to the
    ''' path for key 712 under the anchor 'BCM'.
    ''' </summary>
    Private Sub Ajouter_Broadus(ByVal passage As String)
        'Va ajouter au document les commentaire de J.A. Broadus

        Dim EmplacementDuDocument As String = ""
        fctNavigationGenerale.EmplacementDuFichier(711, EmplacementDuDocument)

        Dim strLigneAnalyse As String = ""
        Dim strLivreAbbrege As String = Mid(passage, 1, 3)
        Dim strRefVerser As String = "@" & strLivreAbbrege & Mid(passage, 4, passage.Length)

        ' Only the first space is used, so 'Abc 3:16' leaves '3:16', and the full chapter:verse
        ' goes into the header pattern.
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)

        ' For 'Abc 3:16' the pattern is 'Abc_3:16.'. The trailing period stops it from matching
        ' 'Abc_3:161.' when tested as a prefix.
        Dim strRefMontant As String = strLivreAbbrege & "_" & passage & "."


        Dim Broadus As String = ""
        Dim Commentaire As String = ""

        Dim EmplacementDeLaBible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementDeLaBible)
        Dim objStreamBible As New StreamReader(EmplacementDeLaBible)
        Dim LaBible As String = objStreamBible.ReadToEnd
        objStreamBible.Close()
        Dim objStream As New StreamReader(EmplacementDuDocument)

        Try


            ' Lines are trimmed before the prefix test, so indented headers still match.
            While objStream.Peek <> -1
                strLigneAnalyse = objStream.ReadLine
                strLigneAnalyse = Trim(strLigneAnalyse)


                'cherche en mode 1-vers-1
                If Mid(strLigneAnalyse, 1, strRefMontant.Length) = strRefMontant Then


                    ' The matching header line itself is added once, before its text.
                    Commentaire &= vbCrLf & strLigneAnalyse
                    ' The body runs until a line whose untrimmed start is the book code plus '_',
                    ' meaning the next header of the same book.
                    While objStream.Peek <> -1

                        strLigneAnalyse = objStream.ReadLine
                        ' Exit Try ends the whole scan, so only the first matching header and its
                        ' body are kept.
                        If Microsoft.VisualBasic.Left(strLigneAnalyse, strLivreAbbrege.Length + 1) = strLivreAbbrege & "_" Then Exit Try

                        strLigneAnalyse = Trim(strLigneAnalyse)

                        If strLigneAnalyse <> "" Then

                            ' Same colouring as in Ajouter_HGS: a leading digit starts green, and
                            ' a trailing digit wraps the line in blue.
                            If IsNumeric(Microsoft.VisualBasic.Mid(strLigneAnalyse, 1, 1)) Then
                                strLigneAnalyse = "<font color = 'green'>" & strLigneAnalyse
                                strLigneAnalyse = Replace(strLigneAnalyse, ".", ".<font color = 'black'>")
                            End If
                            If IsNumeric(Microsoft.VisualBasic.Right(strLigneAnalyse, 1)) Then
                                strLigneAnalyse = "<font color = 'blue'>" & strLigneAnalyse & "<font color = 'black'>"
                            End If

                            Commentaire &= vbCrLf & strLigneAnalyse
                        End If

                    End While
                End If


            End While


        Catch Exception As Exception
            fctGestionDesErreurs.BP_Log(Exception.Message & Exception.StackTrace)
        End Try

        objStream.Close()

        If Commentaire <> "" Then


            Broadus = "x"
            Try
                Commentaire = Replace(Commentaire, "*", "")
                Commentaire = Replace(Commentaire, "]", "]<font color = 'black'>")

                If InStr(Commentaire, "@") Then _
                                 Commentaire = Mid(Commentaire, 1, InStr(Commentaire, "@") - 3)

                Commentaire = Replace(Commentaire, vbCrLf, vbCrLf & "<br>")

                Commentaire = Replace(Commentaire, "(", "(<font color = 'blue'>")
                Commentaire = Replace(Commentaire, ")", "<font color = 'black'>)")
                Commentaire = Trim(Commentaire)
                Commentaire = Replace(Commentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            Broadus = ""

        End If

        Dim EmplacementDeLImage As String = ""
        Try
            ' The header image comes from key 713, and the output path comes from key 712.
            fctNavigationGenerale.EmplacementDuFichier(713, EmplacementDeLImage)


            Dim enteteCommentaire As String = "<a name = 'BCM'><a href = '#menu'><img alt = 'Broadus, Commentary on the Gospel of Matthew' src='" & EmplacementDeLImage & "' " _
               & "width='38' height='57' border = '0' /></a><b><font size = '4'>  Broadus, Commentary on the Gospel of Matthew</font>" _
               & "<font face = 'Gentium' size = '3'></b> "
            If Broadus = "" Then Commentaire = "<br>Aucune entrée."
            Commentaire = enteteCommentaire & "<br><font face= 'Gentium' size = '3'>" & Commentaire & "</b><font color = 'black'>"
            Dim EmplacementDuFichier As String = ""
            Try
                Scripturize(Commentaire)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(712, EmplacementDuFichier)
            fctNavigationGenerale.EnregistreCeDocument(Commentaire, EmplacementDuFichier)
        Catch Exception As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Broadus : " & Exception.Message & vbCrLf & Exception.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Matches by chapter, not by verse: it collects the body under the first line containing the
    ''' chapter header and saves to the path for key 709 under the anchor 'MGA'.
    ''' </summary>
    Private Sub Ajouter_McGarvey(ByVal passage As String)
        'Va ajouter au document les commentaire de McGarvey

        Dim EmplacementDuDocument As String = ""
        fctNavigationGenerale.EmplacementDuFichier(708, EmplacementDuDocument)

        Dim strLigneAnalyse As String = ""
        Dim strLivreNomLong As String = ""
        Dim strLivreNomAbbrege As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(strLivreNomLong, strLivreNomAbbrege)

        fctNavigationGenerale.LivresFRtoEN(strLivreNomLong, strLivreNomAbbrege)

        Dim strRefVerser As String = "@" & strLivreNomAbbrege & Mid(passage, 4, passage.Length)
        ' The reference is cut at the first ':' and a double quote is appended, so 'Abc 3:16'
        ' becomes '@Abc 3"'. The quote keeps chapter 3 from matching '@Abc 30"'. Without a ':',
        ' Mid gets length -1 and throws before the Try.
        strRefVerser = Mid(strRefVerser, 1, InStr(strRefVerser, ":") - 1) & Chr(34)

        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' For 'Abc 3:16', passage becomes '3', the chapter alone.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)

        Dim strRefMontant As String = "@" & strLivreNomAbbrege & " " & passage & ":"




        Dim McGarvey As String = ""
        Dim Commentaire As String = ""
        Dim LaBible As String = ""

        Dim EmplacementDeLaBible As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, EmplacementDeLaBible)
        Dim objStreamBible As New StreamReader(EmplacementDeLaBible)
        LaBible = objStreamBible.ReadToEnd
        objStreamBible.Close()
        Dim objStream As New StreamReader(EmplacementDuDocument)


        Try


            While objStream.Peek <> -1
                strLigneAnalyse = objStream.ReadLine
                strLigneAnalyse = Trim(strLigneAnalyse)

                ' Contains is used instead of equality, so the header may carry other text around
                ' the chapter marker.
                If strLigneAnalyse.Contains(strRefVerser) Then


                    While objStream.Peek <> -1
                        strLigneAnalyse = objStream.ReadLine

                        ' The next line containing '@' ends the scan, so only one chapter block is
                        ' collected.
                        If InStr(strLigneAnalyse, "@") <> 0 Then Exit Try


                        strLigneAnalyse = Trim(strLigneAnalyse)


                        If strLigneAnalyse <> "" Then
                            If IsNumeric(Microsoft.VisualBasic.Mid(strLigneAnalyse, 1, 1)) Then
                                strLigneAnalyse = "<font color = 'green'>" & strLigneAnalyse
                                strLigneAnalyse = Replace(strLigneAnalyse, ".", ".<font color = 'black'>")
                            End If
                            If IsNumeric(Microsoft.VisualBasic.Right(strLigneAnalyse, 1)) Then
                                strLigneAnalyse = "<font color = 'blue'>" & strLigneAnalyse & "<font color = 'black'>"
                            End If

                            Commentaire &= vbCrLf & strLigneAnalyse

                        End If

                    End While
                End If


            End While


        Catch Exception As Exception
            fctGestionDesErreurs.BP_Log(Exception.Message & Exception.StackTrace)
        End Try

        objStream.Close()

        ' The post-processing below is the same as in the other three methods, including the cut
        ' at the first '@'.
        If Commentaire <> "" Then


            McGarvey = "x"
            Try
                Commentaire = Replace(Commentaire, "*", "")
                Commentaire = Replace(Commentaire, "]", "]<font color = 'black'>")

                If InStr(Commentaire, "@") Then _
                                 Commentaire = Mid(Commentaire, 1, InStr(Commentaire, "@") - 3)

                Commentaire = Replace(Commentaire, vbCrLf, vbCrLf & "<br>")

                Commentaire = Replace(Commentaire, "(", "(<font color = 'blue'>")
                Commentaire = Replace(Commentaire, ")", "<font color = 'black'>)")
                Commentaire = Trim(Commentaire)
                Commentaire = Replace(Commentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            McGarvey = ""

        End If


        Dim EmplacementDeLImage As String = ""
        Try
            ' The header image comes from key 710, and the saved document goes to the path for key
            ' 709.
            fctNavigationGenerale.EmplacementDuFichier(710, EmplacementDeLImage)

            Dim enteteCommentaire As String = "<a name = 'MGA'><a href = '#menu'><img alt = 'McGarvey, Commentary on Acts of the Apostles' src='" & EmplacementDeLImage & "' " _
                & "width='38' height='57' border = '0' /></a><b><font size = '4'>  McGarvey, Commentary on Acts of the Apostles</font>" _
                & "<font face = 'Gentium' size = '3'></b> "
            If McGarvey = "" Then Commentaire = "<br>Aucune entrée."
            Commentaire = enteteCommentaire & "<br><font face= 'Gentium' size = '3'>" & Commentaire & "</b><font color = 'black'>"

            Dim EmplacementDuFichier As String = ""

            Try
                Scripturize(Commentaire)
            Catch ex As Exception

            End Try
            fctNavigationGenerale.EmplacementDuFichier(709, EmplacementDuFichier)
            fctNavigationGenerale.EnregistreCeDocument(Commentaire, EmplacementDuFichier)

        Catch Exception As Exception
            ' Failures here are logged with the method name, and the partially built section is
            ' not saved.
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_McGarvey : " & Exception.Message & vbCrLf & Exception.StackTrace)
        End Try


    End Sub

End Class
