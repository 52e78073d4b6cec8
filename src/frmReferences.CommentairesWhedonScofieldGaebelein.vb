' Three near-identical routines build one HTML section each of commentary notes for a Bible
' reference and write it to a file. The reference is expected as a three-character book, a space,
' then chapter:verse. Each routine looks up its notes file, the Bible text and its output file
' through EmplacementDuFichier numbers. It then scans the notes for the exact "@" header of the
' reference, or for a hyphenated header of the same chapter whose span holds the verse. It
' collects the lines below that header, turns them into HTML with colours and a titled anchor,
' passes the text to Scripturize and saves it with EnregistreCeDocument.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Whedon section: notes come from location 693, the title image from 695, and the
    ''' page is saved to location 694 under anchor WHE.
    ''' </summary>
    Private Sub Ajouter_Whedon(ByVal passage As String)

        Dim ficNotesversets As String = ""
        EmplacementDuFichier(693, ficNotesversets)

        Dim texte As String = ""

        Dim code1 As String = ""
        ' abrev starts as the first three characters of the reference, e.g. "Gen" from "Gen 3:15".
        Dim abrev As String = Mid$(passage, 1, 3)
        DecodeAbrev(code1, abrev)

        Dim lgEN As String = ""
        ' After this call, abrev holds the book form used to build both header strings. lgEN keeps
        ' that value because abrev is overwritten inside the range test.
        LivresFRtoEN(code1, abrev)
        lgEN = abrev

        ' Only the first three characters of passage are taken as the book, and the rest is kept as
        ' is. For passage "Gen 3:15" and abbreviation A, the exact header is "@A 3:15" and compare2
        ' becomes "@A 3:", which matches any header in chapter 3.
        Dim sVO1 As String = "@" & abrev & Mid$(passage, 4, passage.Length)

        ' Drops the book and the space, so "Gen 3:15" becomes "3:15". The next step keeps only the
        ' chapter, "3".
        passage = Mid$(passage, InStr(passage, " ") + 1, passage.Length)
        ' passage must hold a space and then a colon. With no colon, InStr gives 0, so Mid gets a
        ' length of -1 and throws, and nothing here catches it.
        passage = Mid$(passage, 1, InStr(passage, ":") - 1)
        Dim compare2 As String = "@" & abrev & " " & passage & ":"

        Dim RetVal As String = ""
        Dim entryText2 As String = ""
        Dim contenuBible As String = ""
        Dim ficbible As String = ""

        ' The whole Bible file is read into memory only to pass to VerifSiMonVersetEstDansCeRange.
        ' Both readers are opened outside the Try, so a missing file throws to the caller.
        EmplacementDuFichier(24, ficbible)

        Dim SR2 As New StreamReader(ficbible)
        contenuBible = SR2.ReadToEnd
        SR2.Close()
        Dim SR As New StreamReader(ficNotesversets)

        Dim isdansRange As Boolean = False
        Dim range As String = ""
        Try
            While SR.Peek <> -1

                texte = SR.ReadLine

                texte = Trim(texte)
                ' The comparison is with the trimmed line, so headers may carry surrounding spaces
                ' but must otherwise match sVO1 character for character.
                If texte = sVO1 Then

                    Do
                        texte = SR.ReadLine
                        ' Exit While ends the whole scan, not just this block. So only the first
                        ' matching block is kept, and no later range header is checked.
                        If texte Is Nothing OrElse InStr(texte, "@") <> 0 Then
                            Exit While
                        End If
                        ' A line ending in a digit and holding a colon, such as "cf. Rom 5:12",
                        ' stops collecting. It is left untrimmed in texte and, having no "@",
                        ' fails the range test below, so the scan moves on to the next line.
                        If IsNumeric(Microsoft.VisualBasic.Right(texte, 1)) And InStr(texte, ":") <> 0 And texte <> "" Then
                            Exit Do
                        End If

                        texte = Trim(texte)
                        If texte <> "" Then
                            entryText2 = entryText2 & vbNewLine & texte
                        End If
                    Loop

                End If


                'Range
                If InStr(texte, compare2) <> 0 And InStr(texte, "-") <> 0 Then
                    ' Reached for any same-chapter header with a hyphen. For compare2 "@A 3:", "@A
                    ' 3:14-16" qualifies but "@A 13:2" does not. Note that "@A 13:2-4" would also
                    ' qualify, because the test only looks for compare2 inside the line.
                    texte = Replace(texte, "@", "")
                    ' Here texte becomes the header's span and range the requested reference, both
                    ' without "@".
                    range = Replace(sVO1, "@", "")
                    ' abrev is cleared and rebuilt from code1. Both strings then have the lgEN
                    ' book replaced by this value, so the range check sees that form rather than
                    ' the notes-file form.
                    abrev = ""

                    DecodeAbrev(code1, abrev)
                    texte = Replace(texte, lgEN, abrev)
                    range = Replace(range, lgEN, abrev)
                    ' isdansRange is set by the callee. Only when it comes back True is the block
                    ' under this header collected.
                    frmMain.VerifSiMonVersetEstDansCeRange(texte, range, contenuBible, isdansRange)

                    If isdansRange = True Then

                        ' Collects the block up to the next "@" line or end of file. Either way
                        ' Exit While ends the scan, so at most one range block is added.
                        Do
                            texte = SR.ReadLine
                            If texte Is Nothing OrElse InStr(texte, "@") <> 0 Then
                                Exit While
                            End If

                            texte = Trim(texte)
                            If texte <> "" Then
                                entryText2 = entryText2 & vbNewLine & texte
                            End If
                        Loop

                    End If
                End If




            End While
        Catch ex As Exception
            ' Catching here lets SR.Close below run even when reading fails. Whatever was
            ' collected so far is still used.
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        SR.Close()


        ' Every kept line was added with a leading vbNewLine, so the text starts with a line
        ' break. It is non-empty only if at least one non-blank line was collected.
        If entryText2 <> "" Then
            RetVal = "x"
            Try


                ' Asterisks are dropped, and the text after each "]" is switched back to black.
                entryText2 = Replace(entryText2, "*", "")
                entryText2 = Replace(entryText2, "]", "]" & "<font color = " & "'black'" & ">")
                If InStr(entryText2, "@") <> 0 Then
                    entryText2 = Mid$(entryText2, 1, InStr(entryText2, "@") - 3)
                End If

                ' Each line break gains a "<br>" so the lines still break when shown as HTML,
                ' including the leading one.
                entryText2 = Replace(entryText2, vbNewLine, vbNewLine & "<br>")
                ' Text inside parentheses is blue. The black font is opened just before ")" so the
                ' closing parenthesis itself is black.
                entryText2 = Replace(entryText2, "(", "(" & "<font color = " & "'blue'" & ">")

                entryText2 = Replace(entryText2, ")", "<font color = " & "'black'" & ">" & ")")
                entryText2 = Trim(entryText2)
                ' Underscores become spaces last, after every check that looks at them.
                entryText2 = Replace(entryText2, "_", " ")
            Catch ex As Exception
            End Try

        Else
            RetVal = ""
        End If


        Dim titreonglet As String = ""
        Dim fichiertitreimage As String = ""
        Try

            EmplacementDuFichier(695, fichiertitreimage)
            ' The anchor name WHE lets a menu link jump to this section. The image links back to
            ' "#menu".
            titreonglet = "<a name = '" & "WHE" & "'>" & "<a href = '#menu'>" & "<img alt = 'Whedon, Commentary on the Old and New Testaments (14 vol.)' src=" & "'" & fichiertitreimage & "'" & " width=" & "'38'" & " height=" & "'57'" & " border = " & "'0'" & " /></a>" & "<b>" & "<font size = " & "'4'" & ">" & "  Whedon, Commentary on the Old and New Testaments (14 vol.)</font>" & "<font face = '" & "Gentium' size = '3'>" & "</b> "

            ' RetVal is only a flag: "x" when notes were found. It selects the French "no entry"
            ' placeholder otherwise.
            If RetVal = "" Then
                entryText2 = "<br>Aucune entrée."
            End If
            ' The section is title, line break, Gentium font, then the body, ending with the font
            ' reset to black.
            entryText2 = titreonglet & "<br>" & "<font face= " & "'Gentium'" & " size = " & "'3'" & ">" & entryText2 & "</b>" & "<font color = " & "'black'" & ">"

            Dim fichier As String = ""

            Try
                ' Scripturize works on entryText2 in place. An exception from it is ignored so the
                ' section is still written.
                Scripturize(entryText2)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(694, fichier)
            ' The finished HTML goes to the file at location 694.
            EnregistreCeDocument(entryText2, fichier)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Whedon : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the Scofield section with notes from 690, image from 692, output to 691 and anchor
    ''' SCO. Unlike the other two, its exact-header block has no stop on reference-like lines and
    ''' runs to the next "@" line.
    ''' </summary>
    Private Sub Ajouter_Scofield(ByVal passage As String)

        Dim ficNotesversets As String = ""
        EmplacementDuFichier(690, ficNotesversets)

        Dim texte As String = ""

        Dim code1 As String = ""
        Dim abrev As String = Mid$(passage, 1, 3)
        DecodeAbrev(code1, abrev)
        Dim lgEN As String = ""
        LivresFRtoEN(code1, abrev)

        lgEN = abrev
        ' Same layout as in Ajouter_Whedon: "@" plus book plus everything from the fourth
        ' character of the reference.
        Dim sVO1 As String = "@" & abrev & Mid$(passage, 4, passage.Length)


        passage = Mid$(passage, InStr(passage, " ") + 1, passage.Length)
        ' As in Ajouter_Whedon, a reference without a colon makes this Mid$ throw before anything
        ' is read.
        passage = Mid$(passage, 1, InStr(passage, ":") - 1)
        Dim compare2 As String = "@" & abrev & " " & passage & ":"

        Dim RetVal As String = ""
        Dim entryText2 As String = ""
        Dim contenuBible As String = ""
        Dim ficbible As String = ""

        EmplacementDuFichier(24, ficbible)

        Dim SR2 As New StreamReader(ficbible)
        contenuBible = SR2.ReadToEnd
        SR2.Close()
        Dim SR As New StreamReader(ficNotesversets)


        Dim isdansRange As Boolean = False
        Dim range As String = ""
        Try
            While SR.Peek <> -1

                texte = SR.ReadLine
                texte = Trim(texte)
                If texte = sVO1 Then

                    ' Lines are collected until the next header or end of file, and the scan then
                    ' ends. The range test below only runs for lines that did not match sVO1.
                    Do
                        texte = SR.ReadLine
                        If texte Is Nothing OrElse InStr(texte, "@") <> 0 Then
                            Exit While
                        End If
                        texte = Trim(texte)
                        If texte <> "" Then
                            entryText2 = entryText2 & vbNewLine & texte
                        End If
                    Loop

                End If

                'Range
                If InStr(texte, compare2) <> 0 And InStr(texte, "-") <> 0 Then
                    texte = Replace(texte, "@", "")
                    range = Replace(sVO1, "@", "")
                    abrev = ""

                    DecodeAbrev(code1, abrev)
                    texte = Replace(texte, lgEN, abrev)
                    range = Replace(range, lgEN, abrev)
                    frmMain.VerifSiMonVersetEstDansCeRange(texte, range, contenuBible, isdansRange)

                    If isdansRange = True Then

                        Do
                            texte = SR.ReadLine
                            If texte Is Nothing OrElse InStr(texte, "@") <> 0 Then
                                Exit While
                            End If

                            texte = Trim(texte)
                            If texte <> "" Then
                                entryText2 = entryText2 & vbNewLine & texte
                            End If
                        Loop

                    End If
                End If

            End While
        Catch ex As Exception
            ' The exception is logged and the scan abandoned. SR is still closed below.
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        SR.Close()

        ' Formatting is the same as in Ajouter_Whedon, so the two outputs look alike.
        If entryText2 <> "" Then
            RetVal = "x"
            Try


                entryText2 = Replace(entryText2, "*", "")
                entryText2 = Replace(entryText2, "]", "]" & "<font color = " & "'black'" & ">")
                If InStr(entryText2, "@") <> 0 Then
                    entryText2 = Mid$(entryText2, 1, InStr(entryText2, "@") - 3)
                End If

                entryText2 = Replace(entryText2, vbNewLine, vbNewLine & "<br>")
                entryText2 = Replace(entryText2, "(", "(" & "<font color = " & "'blue'" & ">")

                entryText2 = Replace(entryText2, ")", "<font color = " & "'black'" & ">" & ")")
                entryText2 = Trim(entryText2)
                entryText2 = Replace(entryText2, "_", " ")
            Catch ex As Exception
            End Try

        Else
            RetVal = ""
        End If

        Dim ficTitre As String = ""
        Dim titreonglet As String = ""
        Try

            EmplacementDuFichier(692, ficTitre)
            ' The anchor is named SCO for the menu link. The image file comes from location 692.
            titreonglet = "<a name = '" & "SCO" & "'>" & "<a href = '#menu'>" & "<img alt = 'Scofield, Reference Notes' src=" & "'" & ficTitre & "'" & " width=" & "'38'" & " height=" & "'57'" & " border = " & "'0'" & " /></a>" & "<b>" & "<font size = " & "'4'" & ">" & "  Scofield, Reference Notes</font>" & "<font face = '" & "Gentium' size = '3'>" & "</b> "

            If RetVal = "" Then
                entryText2 = "<br>Aucune entrée."
            End If
            entryText2 = titreonglet & "<br>" & "<font face= " & "'Gentium'" & " size = " & "'3'" & ">" & entryText2 & "</b>" & "<font color = " & "'black'" & ">"

            Dim fichier As String = ""

            Try
                Scripturize(entryText2)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(691, fichier)
            ' Saved to the file at location 691.
            EnregistreCeDocument(entryText2, fichier)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Scofield : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the Gaebelein section with notes from 684, image from 686, output to 685 and anchor
    ''' GAB. It also marks certain lines green.
    ''' </summary>
    Private Sub Ajouter_Gaebelein(ByVal passage As String)

        Dim ficNotesversets As String = ""
        EmplacementDuFichier(684, ficNotesversets)

        Dim texte As String = ""

        Dim code1 As String = ""
        Dim abrev As String = Mid$(passage, 1, 3)
        DecodeAbrev(code1, abrev)

        Dim lgEN As String = ""
        LivresFRtoEN(code1, abrev)

        lgEN = abrev
        Dim sVO1 As String = "@" & abrev & Mid$(passage, 4, passage.Length)

        passage = Mid$(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid$(passage, 1, InStr(passage, ":") - 1)
        Dim compare2 As String = "@" & abrev & " " & passage & ":"

        Dim entryText2 As String = ""
        Dim RetVal As String = ""
        Dim contenuBible As String = ""
        Dim ficbible As String = ""

        EmplacementDuFichier(24, ficbible)

        Dim SR2 As New StreamReader(ficbible)
        contenuBible = SR2.ReadToEnd
        SR2.Close()
        ' The notes reader is opened outside the Try, so an unreadable notes file throws to the
        ' caller before any scanning.
        Dim SR As New StreamReader(ficNotesversets)

        Dim isdansRange As Boolean = False
        Dim range As String = ""
        Try
            While SR.Peek <> -1

                texte = SR.ReadLine

                texte = Trim(texte)
                If texte = sVO1 Then

                    Do
                        texte = SR.ReadLine
                        If texte Is Nothing OrElse InStr(texte, "@") <> 0 Then
                            Exit While
                        End If
                        ' As in Ajouter_Whedon, a line ending in a digit with a colon ends this
                        ' block but not the scan.
                        If IsNumeric(Microsoft.VisualBasic.Right(texte, 1)) And InStr(texte, ":") <> 0 And texte <> "" Then
                            Exit Do
                        End If

                        texte = Trim(texte)
                        If texte <> "" Then

                            ' A line holding "_" and ending in a digit, e.g. "Part_2", is wrapped
                            ' in green, then black. This must happen here, because every "_" is
                            ' turned into a space during the later formatting.
                            If InStr(texte, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(texte, 1)) Then
                                texte = "<font color = 'green'>" & texte & "<font color = 'black'>"
                            End If

                            entryText2 = entryText2 & vbNewLine & texte
                        End If
                    Loop

                End If

                'Range
                If InStr(texte, compare2) <> 0 And InStr(texte, "-") <> 0 Then
                    texte = Replace(texte, "@", "")
                    range = Replace(sVO1, "@", "")
                    abrev = ""

                    DecodeAbrev(code1, abrev)
                    texte = Replace(texte, lgEN, abrev)
                    range = Replace(range, lgEN, abrev)
                    ' The book in both strings has been swapped from the lgEN form to the rebuilt
                    ' abrev before the span check.
                    frmMain.VerifSiMonVersetEstDansCeRange(texte, range, contenuBible, isdansRange)

                    If isdansRange = True Then

                        Do
                            texte = SR.ReadLine
                            If texte Is Nothing OrElse InStr(texte, "@") <> 0 Then
                                Exit While
                            End If

                            texte = Trim(texte)
                            If texte <> "" Then

                                ' The same green marking applies to lines under a matching range
                                ' header.
                                If InStr(texte, "_") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(texte, 1)) Then
                                    texte = "<font color = 'green'>" & texte & "<font color = 'black'>"
                                End If

                                entryText2 = entryText2 & vbNewLine & texte
                            End If
                        Loop

                    End If
                End If


            End While
        Catch ex As Exception
            ' Logged without the routine name, unlike the message in the outer catch.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        SR.Close()

        ' The green font tags added above contain no "*", "(", ")" or "]", so the steps below
        ' leave them intact.
        If entryText2 <> "" Then
            RetVal = "x"
            Try


                entryText2 = Replace(entryText2, "*", "")
                entryText2 = Replace(entryText2, "]", "]" & "<font color = " & "'black'" & ">")
                If InStr(entryText2, "@") <> 0 Then
                    entryText2 = Mid$(entryText2, 1, InStr(entryText2, "@") - 3)
                End If

                entryText2 = Replace(entryText2, vbNewLine, vbNewLine & "<br>")
                entryText2 = Replace(entryText2, "(", "(" & "<font color = " & "'blue'" & ">")

                entryText2 = Replace(entryText2, ")", "<font color = " & "'black'" & ">" & ")")
                entryText2 = Trim(entryText2)
                entryText2 = Replace(entryText2, "_", " ")
            Catch ex As Exception
            End Try

        Else
            RetVal = ""
        End If

        Dim ficonglet As String = ""
        Dim titreonglet As String = ""
        Try

            EmplacementDuFichier(686, ficonglet)
            ' The anchor is named GAB. The image path comes from location 686.
            titreonglet = "<a name = '" & "GAB" & "'>" & "<a href = '#menu'>" & "<img alt = 'Gaebelein, The Annotated Bible (9 vol.)' src=" & "'" & ficonglet & "'" & " width=" & "'38'" & " height=" & "'57'" & " border = " & "'0'" & " /></a>" & "<b>" & "<font size = " & "'4'" & ">" & "  Gaebelein, The Annotated Bible (9 vol.)</font>" & "<font face = '" & "Gentium' size = '3'>" & "</b> "

            If RetVal = "" Then
                entryText2 = "<br>Aucune entrée."
            End If
            entryText2 = titreonglet & "<br>" & "<font face= " & "'Gentium'" & " size = " & "'3'" & ">" & entryText2 & "</b>" & "<font color = " & "'black'" & ">"

            Dim fichier As String = ""

            Try
                Scripturize(entryText2)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(685, fichier)
            ' Saved to the file at location 685.
            EnregistreCeDocument(entryText2, fichier)
        Catch ex As Exception
            ' Errors in building the title, converting or saving are logged with the routine name
            ' and are not passed on.
            BP_Log("frmReferences.Ajouter_Gaebelein : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub


End Class
