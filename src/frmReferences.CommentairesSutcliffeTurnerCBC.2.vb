' Builds three commentary pages, for Sutcliffe, Turner on Ephesians and the Combined Bible
' Commentary, by scanning a text file whose heading lines start with "@" for one reference. Each
' method first collects the lines under the heading that exactly matches the reference. It then
' also collects the lines under any "@" range heading for the same chapter that
' VerifSiMonVersetEstDansCeRange accepts. The gathered lines get colour tags and line breaks and a
' linked header, are passed to Scripturize, and are saved with EnregistreCeDocument. The three
' methods repeat the same steps and differ in file keys, header text, when the exact-heading block
' stops, and the found flag of Ajouter_CBC.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Sutcliffe section for the reference in passage and saves it as an HTML page. passage must
    ''' hold a three-letter book, a space, then chapter:verse, because the chapter is cut between
    ''' the first space and the colon. Without a colon, Mid gets a length of -1 and throws before
    ''' the Try.
    ''' </summary>
    Private Sub Ajouter_Sutcliffe(ByVal passage As String)
        Dim chemin As String = ""
        FctNavigationGenerale.EmplacementDuFichier(CStr(669), chemin)
        ' Opened outside any Try, so a missing file throws to the caller; once the Try is entered,
        ' every exit passes Bye, which closes this reader.
        Dim leFichSUTt As New IO.StreamReader(chemin)
        Dim s As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        Dim ch As String = ""
        Dim LivreFR As String
        ' Livre starts as the first three characters of passage and goes through DecodeAbrev and
        ' LivresFRtoEN; LivreFR keeps whatever Livre holds after both calls, so the range branch
        ' can later swap that text out of heading lines.
        FctNavigationGenerale.DecodeAbrev(ch, Livre)
        LivreFR = ""
        FctNavigationGenerale.LivresFRtoEN(ch, Livre)
        LivreFR = Livre

        ' For passage "Gen 3:15", Mid from position 4 gives " 3:15", so cherche is "@" & Livre & "
        ' 3:15", the exact heading sought; the next two statements cut passage to "3", so ChercheV
        ' becomes "@" & Livre & " 3:", which any heading in chapter 3 contains.
        Dim cherche As String = "@" & Livre & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)


        Dim ChercheV As String = "@" & Livre & " " & passage & ":"
        Dim Trouvecommentaire As String = ""
        Dim monTexte As String = ""
        Dim chemin2 = ""
        FctNavigationGenerale.EmplacementDuFichier(CStr(24), chemin2)
        Dim Bible As New StreamReader(chemin2)
        ' The whole text at key 24 is read once here because VerifSiMonVersetEstDansCeRange
        ' receives it for every range heading tested.
        Dim TheBible As String = Bible.ReadToEnd
        Bible.Close()
        ' Read after each VerifSiMonVersetEstDansCeRange call; when True, the lines after the
        ' current range heading are collected.
        Dim derniereLine As Boolean = False
        Dim MotAvant As String = ""
        Try
            While leFichSUTt.Peek <> -1
                s = leFichSUTt.ReadLine
                ' Lines are trimmed before the exact comparison, so spaces around a heading do not
                ' prevent the match.
                s = Trim(s)
                If s = cherche Then
                    ' Collects the block under the exact heading. A line containing "@" is another
                    ' heading and ends the whole search through Bye; a non-empty line containing
                    ' ":" and ending in a digit stops only this block, and s still holds it for
                    ' the range test below.
                    While leFichSUTt.Peek <> -1
                        s = leFichSUTt.ReadLine
                        If InStr(s, "@") <> 0 Then
                            GoTo Bye
                        End If
                        ' The line is right-trimmed before taking its last character, so "3:16  "
                        ' still counts as a verse line; an empty line yields an empty last
                        ' character, which IsNumeric rejects.
                        If IsNumeric(Microsoft.VisualBasic.Right(s.TrimEnd(), 1)) And InStr(s, ":") <> 0 And s <> "" Then
                            Exit While
                        Else
                            s = Trim(s)
                            If s <> "" Then
                                ' Each kept line is prefixed with vbCrLf, so monTexte always
                                ' begins with a line break that later turns into the first <br>.
                                monTexte = monTexte & vbCrLf & s
                            End If
                        End If
                    End While
                End If

                ' Matches a heading for the same chapter that contains a hyphen, e.g. "@" & Livre
                ' & " 3:14-20" for the reference above; s is either a trimmed line from the outer
                ' loop or the verse-like line that ended the exact block.
                If InStr(s, ChercheV) <> 0 And InStr(s, "-") <> 0 Then
                    s = Replace(s, "@", "")
                    ' MotAvant is the sought reference without "@"; in both it and the heading,
                    ' LivreFR is replaced by what DecodeAbrev leaves in the emptied Livre, so the
                    ' range test receives both in the same book form.
                    MotAvant = Replace(cherche, "@", "")

                    Livre = ""
                    FctNavigationGenerale.DecodeAbrev(ch, Livre)
                    s = Replace(s, LivreFR, Livre)
                    MotAvant = Replace(MotAvant, LivreFR, Livre)

                    frmMain.VerifSiMonVersetEstDansCeRange(s, MotAvant, TheBible, derniereLine)
                    If derniereLine = True Then
                        ' Collects every following non-empty line until the next heading, which
                        ' ends the whole search, or end of file, which also ends the outer loop.
                        While leFichSUTt.Peek <> -1
                            s = leFichSUTt.ReadLine
                            If InStr(s, "@") <> 0 Then
                                GoTo Bye
                            Else
                                s = Trim(s)
                                If s <> "" Then
                                    monTexte = monTexte & vbCrLf & s
                                End If
                            End If
                        End While
                    End If
                End If
            End While

        Catch ex As Exception
            ' A failure while reading or testing a range is logged, and the text gathered so far
            ' is still formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
Bye:
        ' Reached by the GoTo exits and after the loop or its Catch, so the reader is closed on
        ' every path out of the Try.
        leFichSUTt.Close()
        If monTexte <> "" Then
            ' Trouvecommentaire is only a flag: "x" when some text was gathered, empty otherwise.
            Trouvecommentaire = "x"
            Try
                monTexte = Replace(monTexte, "*", "")
                ' Each "]" is followed by a black font tag, so text after a bracketed part goes
                ' back to black.
                monTexte = Replace(monTexte, "]", "]<font color = 'black'>")
                If InStr(monTexte, "@") <> 0 Then
                    monTexte = Mid(monTexte, 1, InStr(monTexte, "@") - 3)
                End If
                ' Every line break gets a <br> after it; because monTexte starts with vbCrLf, the
                ' first collected line also starts on a new HTML line.
                monTexte = Replace(monTexte, vbCrLf, vbCrLf & "<br>")
                ' Parenthesised content is wrapped in blue and then reset to black before the
                ' closing parenthesis.
                monTexte = Replace(monTexte, "(", "(<font color = 'blue'>")
                monTexte = Replace(monTexte, ")", "<font color = 'black'>)")
                monTexte = Trim(monTexte)
                ' Done after the tags are inserted; the tags contain no underscore, so only the
                ' commentary text changes.
                monTexte = Replace(monTexte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Trouvecommentaire = ""
        End If
        Dim monEnteteSUT As String = ""

        Dim leversetsut As String = ""

        Try

            FctNavigationGenerale.EmplacementDuFichier(CStr(671), leversetsut)
            ' The header sets the anchor 'SUT' and links its image back to '#menu'; the image path
            ' comes from key 671.
            monEnteteSUT = "<a name = 'SUT'><a href = '#menu'><img alt = 'Sutcliffe, A Commentary on the Old Testament and New Testament' src='" & leversetsut & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Sutcliffe, A Commentary on the Old Testament and New Testament</font><font face = 'Gentium' size = '3'></b> "

            If Trouvecommentaire = "" Then
                ' With nothing found, the page is still written, holding the header and a one-line
                ' placeholder.
                monTexte = "<br>Aucune entrée."
            End If
            monTexte = monEnteteSUT & "<br><font face= 'Gentium' size = '3'>" & monTexte & "</b><font color = 'black'>"
            Dim Chemin3 As String = ""

            Try
                ' Any exception from Scripturize is swallowed so the page is still saved with the
                ' text as it stands.
                Scripturize(monTexte)

            Catch
            End Try

            FctNavigationGenerale.EmplacementDuFichier(CStr(670), Chemin3)
            ' Saved to the path from key 670; a failure in this block is logged with the method
            ' name.
            FctNavigationGenerale.EnregistreCeDocument(monTexte, Chemin3)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Sutcliffe : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same search, precondition on passage, and formatting as Ajouter_Sutcliffe, but using the Turner
    ''' file and the anchor 'TUR'.
    ''' </summary>
    Private Sub Ajouter_TurnerEphesiens(ByVal passage As String)
        Dim chemin As String = ""
        ' Same flow as Ajouter_Sutcliffe, reading the commentary file at key 672.
        FctNavigationGenerale.EmplacementDuFichier(CStr(672), chemin)
        Dim leFichSUTt As New IO.StreamReader(chemin)
        Dim s As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        Dim ch As String = ""
        Dim LivreFR As String
        FctNavigationGenerale.DecodeAbrev(ch, Livre)
        LivreFR = ""
        FctNavigationGenerale.LivresFRtoEN(ch, Livre)
        LivreFR = Livre

        Dim cherche As String = "@" & Livre & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)


        Dim ChercheV As String = "@" & Livre & " " & passage & ":"
        Dim Trouvecommentaire As String = ""
        Dim monTexte As String = ""
        Dim chemin2 = ""
        FctNavigationGenerale.EmplacementDuFichier(CStr(24), chemin2)
        Dim Bible As New StreamReader(chemin2)
        Dim TheBible As String = Bible.ReadToEnd
        Bible.Close()
        Dim derniereLine As Boolean = False
        Dim MotAvant As String = ""
        Try
            While leFichSUTt.Peek <> -1
                s = leFichSUTt.ReadLine
                s = Trim(s)
                If s = cherche Then
                    While leFichSUTt.Peek <> -1
                        s = leFichSUTt.ReadLine
                        If InStr(s, "@") <> 0 Then
                            GoTo Bye
                        End If
                        ' Unlike the Sutcliffe test, the line is not right-trimmed first, so a
                        ' verse line with trailing spaces does not stop the block and is collected
                        ' as text.
                        If IsNumeric(Microsoft.VisualBasic.Right(s, 1)) And InStr(s, ":") <> 0 And s <> "" Then
                            Exit While
                        Else
                            s = Trim(s)
                            If s <> "" Then
                                monTexte = monTexte & vbCrLf & s
                            End If
                        End If
                    End While
                End If

                ' Same range-heading test as in Ajouter_Sutcliffe, on the current line or the line
                ' that ended the exact block.
                If InStr(s, ChercheV) <> 0 And InStr(s, "-") <> 0 Then
                    s = Replace(s, "@", "")
                    MotAvant = Replace(cherche, "@", "")

                    Livre = ""
                    FctNavigationGenerale.DecodeAbrev(ch, Livre)
                    s = Replace(s, LivreFR, Livre)
                    MotAvant = Replace(MotAvant, LivreFR, Livre)

                    frmMain.VerifSiMonVersetEstDansCeRange(s, MotAvant, TheBible, derniereLine)
                    If derniereLine = True Then
                        While leFichSUTt.Peek <> -1
                            s = leFichSUTt.ReadLine
                            If InStr(s, "@") <> 0 Then
                                GoTo Bye
                            Else
                                s = Trim(s)
                                If s <> "" Then
                                    monTexte = monTexte & vbCrLf & s
                                End If
                            End If
                        End While
                    End If
                End If
            End While

        Catch ex As Exception
            ' The message is logged without the method name, unlike the save failure further down.
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
Bye:
        leFichSUTt.Close()
        If monTexte <> "" Then
            Trouvecommentaire = "x"
            Try
                monTexte = Replace(monTexte, "*", "")
                monTexte = Replace(monTexte, "]", "]<font color = 'black'>")
                If InStr(monTexte, "@") <> 0 Then
                    monTexte = Mid(monTexte, 1, InStr(monTexte, "@") - 3)
                End If
                monTexte = Replace(monTexte, vbCrLf, vbCrLf & "<br>")
                monTexte = Replace(monTexte, "(", "(<font color = 'blue'>")
                monTexte = Replace(monTexte, ")", "<font color = 'black'>)")
                monTexte = Trim(monTexte)
                monTexte = Replace(monTexte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Trouvecommentaire = ""
        End If
        Dim monEnteteSUT As String = ""

        Dim leversetsut As String = ""

        Try

            FctNavigationGenerale.EmplacementDuFichier(CStr(674), leversetsut)
            ' Anchor 'TUR' with its image from key 674; the page is saved to the path from key
            ' 673.
            monEnteteSUT = "<a name = 'TUR'><a href = '#menu'><img alt = 'Turner, Commentary of Ephesians' src='" & leversetsut & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Turner, Commentary of Ephesians</font><font face = 'Gentium' size = '3'></b> "

            If Trouvecommentaire = "" Then
                monTexte = "<br>Aucune entrée."
            End If
            monTexte = monEnteteSUT & "<br><font face= 'Gentium' size = '3'>" & monTexte & "</b><font color = 'black'>"
            Dim Chemin3 As String = ""

            Try
                Scripturize(monTexte)

            Catch
            End Try

            FctNavigationGenerale.EmplacementDuFichier(CStr(673), Chemin3)
            FctNavigationGenerale.EnregistreCeDocument(monTexte, Chemin3)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_TurnerEphesiens : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same parsing of passage, range handling and formatting as Ajouter_Sutcliffe, but on the file
    ''' at key 666 with anchor 'CBC'. Here the exact-heading block runs until the next "@" line or
    ''' end of file, and trouvecbc reports whether the exact heading was met at all.
    ''' </summary>
    Private Sub Ajouter_CBC(ByVal passage As String, ByRef trouvecbc As Boolean)
        Dim chemin As String = ""
        FctNavigationGenerale.EmplacementDuFichier(CStr(666), chemin)
        Dim leFichCBCt As New IO.StreamReader(chemin)
        Dim s As String = ""
        Dim Livre As String = Mid(passage, 1, 3)
        Dim ch As String = ""
        Dim LivreFR As String
        FctNavigationGenerale.DecodeAbrev(ch, Livre)
        LivreFR = ""
        FctNavigationGenerale.LivresFRtoEN(ch, Livre)
        LivreFR = Livre

        Dim cherche As String = "@" & Livre & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)


        Dim ChercheV As String = "@" & Livre & " " & passage & ":"
        Dim Trouvecommentaire As String = ""
        Dim monTexte As String = ""
        Dim chemin2 = ""
        FctNavigationGenerale.EmplacementDuFichier(CStr(24), chemin2)
        Dim Bible As New StreamReader(chemin2)
        Dim TheBible As String = Bible.ReadToEnd
        Bible.Close()
        Dim derniereLine As Boolean = False
        Dim MotAvant As String = ""
        ' Reset only after the parsing that can throw, so a failure before this point leaves the
        ' caller's value untouched.
        trouvecbc = False
        Try
            While leFichCBCt.Peek <> -1
                s = leFichCBCt.ReadLine
                s = Trim(s)
                If s = cherche Then
                    ' Set as soon as the heading matches, even if no non-empty line follows it.
                    trouvecbc = True
                    ' There is no verse-line stop here, so this block always ends the search; only
                    ' range headings read before the exact heading are ever tested.
                    While leFichCBCt.Peek <> -1
                        s = leFichCBCt.ReadLine
                        If InStr(s, "@") <> 0 Then
                            GoTo Bye
                        End If

                        s = Trim(s)
                        If s <> "" Then
                            monTexte = monTexte & vbCrLf & s
                        End If

                    End While
                End If

                If InStr(s, ChercheV) <> 0 And InStr(s, "-") <> 0 Then
                    s = Replace(s, "@", "")
                    MotAvant = Replace(cherche, "@", "")

                    Livre = ""
                    FctNavigationGenerale.DecodeAbrev(ch, Livre)
                    s = Replace(s, LivreFR, Livre)
                    MotAvant = Replace(MotAvant, LivreFR, Livre)

                    frmMain.VerifSiMonVersetEstDansCeRange(s, MotAvant, TheBible, derniereLine)
                    If derniereLine = True Then
                        While leFichCBCt.Peek <> -1
                            s = leFichCBCt.ReadLine
                            If InStr(s, "@") <> 0 Then
                                GoTo Bye
                            End If

                            s = Trim(s)
                            If s <> "" Then
                                monTexte = monTexte & vbCrLf & s
                            End If
                        End While
                    End If
                End If
            End While

        Catch ex As Exception
            ' Errors after trouvecbc was set leave it True while the text gathered so far is still
            ' formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
Bye:
        leFichCBCt.Close()
        If monTexte <> "" Then
            Trouvecommentaire = "x"
            Try
                monTexte = Replace(monTexte, "*", "")
                monTexte = Replace(monTexte, "]", "]<font color = 'black'>")
                If InStr(monTexte, "@") <> 0 Then
                    monTexte = Mid(monTexte, 1, InStr(monTexte, "@") - 3)
                End If
                monTexte = Replace(monTexte, vbCrLf, vbCrLf & "<br>")
                monTexte = Replace(monTexte, "(", "(<font color = 'blue'>")
                monTexte = Replace(monTexte, ")", "<font color = 'black'>)")
                monTexte = Trim(monTexte)
                monTexte = Replace(monTexte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Trouvecommentaire = ""
        End If
        Dim monEnteteCBC As String = ""

        Dim leversetCBC As String = ""

        Try

            FctNavigationGenerale.EmplacementDuFichier(CStr(668), leversetCBC)
            ' Anchor 'CBC' with its image from key 668; the page is saved to the path from key
            ' 667.
            monEnteteCBC = "<a name = 'CBC'><a href = '#menu'><img alt = 'Combined Bible Commentary' src='" & leversetCBC & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Combined Bible Commentary</font><font face = 'Gentium' size = '3'></b> "

            If Trouvecommentaire = "" Then
                monTexte = "<br>Aucune entrée."
            End If
            monTexte = monEnteteCBC & "<br><font face= 'Gentium' size = '3'>" & monTexte & "</b><font color = 'black'>"
            Dim Chemin3 As String = ""

            Try
                Scripturize(monTexte)

            Catch
            End Try

            FctNavigationGenerale.EmplacementDuFichier(CStr(667), Chemin3)
            FctNavigationGenerale.EnregistreCeDocument(monTexte, Chemin3)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_CBC : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

End Class
