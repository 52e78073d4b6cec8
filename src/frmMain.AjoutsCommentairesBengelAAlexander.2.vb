' Builds an HTML fragment for one verse key from each of several commentary text files and saves
' it. Every method follows the same pattern. EmplacementDuFichier supplies a source path. The file
' is scanned for a line equal to '@' plus the key, and the lines after it are collected up to the
' next line containing '@'. The text is wrapped in font tags and gets a header with an anchor and
' image. It is then passed to Scripturize_Threading and written by EnregistreCeDocument to a
' second path. When nothing matches, the body becomes the 'Aucune entrée.' notice. Five methods
' turn the first three characters of mot into a book name through DecodeAbrev and LivresFRtoEN;
' the Revelation method uses mot as given.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Expects mot to hold a three-character book code followed by the rest of the reference.
    ''' Mid(mot, 4, mot.Length) returns everything from the fourth character on, because a length
    ''' past the end is clipped to the end of the string.
    ''' </summary>
    Private Sub Ajouter_BENGEL_Threading(ByVal mot As String)

        Dim Emplacement0 As String = ""
        EmplacementDuFichier(415, Emplacement0)
        ' The reader is opened outside the Try, so if the path cannot be opened the exception goes
        ' to the caller instead of to BP_Log.
        Dim sr As StreamReader = New StreamReader(Emplacement0)

        Dim line As String = ""
        Dim text As String = ""
        Dim entree As String = ""
        Dim abrev As String = ""
        Dim livre As String = Mid(mot, 1, 3)
        ' abrev and livre are passed to DecodeAbrev and then to LivresFRtoEN, and the key below
        ' uses whatever livre holds afterwards.
        DecodeAbrev(abrev, livre)
        LivresFRtoEN(abrev, livre)
        ' Example: with mot 'Xyz3:16' and livre ending as 'Abc', the key is '@Abc3:16'. File lines
        ' are trimmed before the comparison, so spaces around the key line in the file do not
        ' prevent a match.
        Dim lemotArobase As String = "@" & livre & Mid(mot, 4, mot.Length)
        Dim entreeTrouvee As String = ""
        Dim resEntree As String = ""
        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = lemotArobase Then
                    Do While sr.Peek <> -1
                        line = sr.ReadLine
                        line = Trim(line)
                        ' Exit Try leaves both loops at once and skips the Catch, so only the
                        ' first matching block is read. If the file ends first, both loops stop
                        ' through Peek.
                        If InStr(line, "@") <> 0 Then Exit Try
                        If line <> "" Then
                            ' Drops everything up to and including the first period. A line
                            ' without a period keeps all its text, because InStr returns 0 and Mid
                            ' then starts at 1.
                            line = Mid(line, InStr(line, ".") + 1, line.Length)
                            line = Trim(line)
                            ' Each kept line starts green and turns black after every closing
                            ' parenthesis. Blank lines are skipped, so resEntree stays empty when
                            ' the block has no text.
                            resEntree &= vbCrLf & "<font color = 'green'>" & Replace(line, ")", ")<font color = 'black'>")
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            ' Read errors are only logged; whatever was gathered before the error is still
            ' formatted and saved.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        sr.Close()

        'On lui enlève les sauts de ligne à la fin
        If resEntree <> "" Then
            ' entreeTrouvee works as a flag, 'x' when text was found and empty otherwise, and
            ' below it decides whether the no-entry notice replaces the body.
            entreeTrouvee = "x"
            Try
                ' Every line break gets a <br> after it, and since each line was prefixed with
                ' vbCrLf, the body also starts with a <br>.
                resEntree = Replace(resEntree, vbCrLf, vbCrLf & "<br>")
                ' Text in parentheses turns blue, and the colour returns to black before the
                ' closing parenthesis. In this method each ')' already has a black tag after it,
                ' so it ends up between two black tags.
                resEntree = Replace(resEntree, "(", "(<font color = 'blue'>")
                resEntree = Replace(resEntree, ")", "<font color = 'black'>)")
                resEntree = Trim(resEntree)
                ' Underscores from the source become spaces; the tags inserted above contain none,
                ' so they are not affected.
                resEntree = Replace(resEntree, "_", " ")
            Catch ex As Exception

            End Try
        Else
            entreeTrouvee = ""
        End If

        Dim monEntete As String = ""
        Try
            EmplacementDuFichier(417, monEntete)
            ' The header sets the anchor 'GNO' with a link back to '#menu'; its image source is
            ' the path read with index 417.
            Dim entete As String = "<a name = 'GNO'><a href = '#menu'><img alt = 'Johann Bengel, Gnomon Novi Testamenti' src='" & monEntete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Johann Bengel, Gnomon Novi Testamenti</font><font face = 'Gentium' size = '3'></b> "
            If entreeTrouvee = "" Then resEntree = "<br>Aucune entrée."
            resEntree = entete & "<br><font face= 'Gentium' size = '3'>" & resEntree & "</b><font color = 'black'>"

            Dim leFichier As String = ""
            Try
                ' Any exception from Scripturize_Threading is swallowed, so the save below still
                ' runs.
                Scripturize_Threading(resEntree)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(416, leFichier)
            ' The output path comes from index 416. Failures here or while building the header are
            ' swallowed without logging.
            EnregistreCeDocument(resEntree, leFichier)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other methods, mot is used as the key without book-code translation, and file
    ''' lines are compared untrimmed, so a key line with surrounding spaces does not match.
    ''' </summary>
    Private Sub Ajouter_WallaceRevelation_Threading(ByVal mot As String)

        Dim Emplacement0 As String = ""
        Dim unNombre As String = Mid(mot, InStr(mot, ":") + 1, mot.Length)
        EmplacementDuFichier(555, Emplacement0)
        Dim sr As StreamReader = New StreamReader(Emplacement0)

        Dim line As String = ""
        Dim lemotArobase As String = "@" & mot
        Dim entreeTrouvee As String = ""
        Dim verification As String = ""
        Dim resEntree As String = ""
        Dim resEntree0 As String = ""

        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                If line = lemotArobase Then
                    Do While sr.Peek <> -1
                        line = sr.ReadLine
                        ' Exit Do leaves only the inner loop, so scanning continues to the end of
                        ' the file and any later line equal to the key appends another block. The
                        ' '@' test runs before trimming, and blank lines are kept.
                        If InStr(line, "@") <> 0 Then Exit Do

                        line = Trim(line)
                        ' A line whose fourth character is an underscore loses the text up to its
                        ' first colon (all of it is kept if there is no colon). The rest is green,
                        ' and every period becomes a black font tag.
                        If Mid(line, 4, 1) = "_" Then
                            line = "<font color = 'green'>" & Mid(line, InStr(line, ":") + 1, line.Length)
                            line = Replace(line, ".", "<font color = 'black'>")
                        End If
                        ' Each line is already preceded by '<br>' and a line break here, and the
                        ' later replace adds another <br> after that break. So each line is
                        ' rendered as '<br>', a break and '<br>' before its text.
                        resEntree0 &= "<br>" & vbCrLf & line
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        sr.Close()

        resEntree = resEntree0
        ' Underscores become spaces before the tag work.
        resEntree = Replace(resEntree, "_", " ")

        'On lui enlève les sauts de ligne à la fin
        If resEntree <> "" Then
            entreeTrouvee = "x"
            Try
                resEntree = Replace(resEntree, "]", "]<font color = 'black'>")
                If InStr(resEntree, "@") <> 0 Then
                    ' Cuts the text to end three characters before the first '@'. With '@' at
                    ' position 10, Mid keeps characters 1 to 7.
                    resEntree = Mid(resEntree, 1, InStr(resEntree, "@") - 3)
                End If
                resEntree = Replace(resEntree, vbCrLf, vbCrLf & "<br>")
                resEntree = Replace(resEntree, "(", "(<font color = 'blue'>")
                resEntree = Replace(resEntree, ")", "<font color = 'black'>)")
                resEntree = Trim(resEntree)
                resEntree = Replace(resEntree, "_", " ")
            Catch ex As Exception

            End Try
        Else
            entreeTrouvee = ""
        End If

        Dim monEntete As String = ""
        Try
            EmplacementDuFichier(557, monEntete)
            Dim entete As String = "<a name = 'WRE'><a href = '#menu'><img alt = 'Wallace, Commentary on the book of Revelation' src='" & monEntete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Wallace, Commentary on the book of Revelation</font><font face = 'Gentium' size = '3'></b> "
            If entreeTrouvee = "" Then resEntree = "<br>Aucune entrée."
            ' No closing bold or colour tags are appended here, unlike in the other methods.
            resEntree = entete & "<br><font face= 'Gentium' size = '3'>" & resEntree

            Dim leFichier As String = ""
            Try
                Scripturize_Threading(resEntree)
            Catch ex As Exception

            End Try

            ' Index 557 gave the header image and index 556 gives the output path.
            EmplacementDuFichier(556, leFichier)
            EnregistreCeDocument(resEntree, leFichier)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the plain lookups, except that lines containing ']' are emphasised. Such a line
    ''' is prefixed with green bold, and every ']' closes the bold and switches to black.
    ''' </summary>
    Private Sub Ajouter_MIL_Threading(ByVal mot As String)

        Dim Emplacement0 As String = ""
        EmplacementDuFichier(407, Emplacement0)
        Dim sr As StreamReader = New StreamReader(Emplacement0)

        Dim line As String = ""
        Dim text As String = ""
        Dim entree As String = ""
        Dim abrev As String = ""
        Dim livre As String = Mid(mot, 1, 3)
        DecodeAbrev(abrev, livre)
        LivresFRtoEN(abrev, livre)
        Dim lemotArobase As String = "@" & livre & Mid(mot, 4, mot.Length)
        Dim entreeTrouvee As String = ""
        Dim resEntree As String = ""
        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = lemotArobase Then
                    Do While sr.Peek <> -1
                        line = sr.ReadLine
                        line = Trim(line)
                        ' Stops both loops at the next line containing '@', so only the first
                        ' matching block is kept.
                        If InStr(line, "@") <> 0 Then Exit Try
                        If line <> "" Then
                            ' Lines without ']' are kept as they are, apart from the parenthesis,
                            ' line-break and underscore changes made afterwards.
                            If InStr(line, "]") <> 0 Then
                                line = "<font color = 'green'><b>" & line
                                line = Replace(line, "]", "]</b><font color = 'black'>")
                            End If
                            resEntree &= vbCrLf & line
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        sr.Close()

        'On lui enlève les sauts de ligne à la fin
        If resEntree <> "" Then
            entreeTrouvee = "x"
            Try
                resEntree = Replace(resEntree, vbCrLf, vbCrLf & "<br>")
                resEntree = Replace(resEntree, "(", "(<font color = 'blue'>")
                resEntree = Replace(resEntree, ")", "<font color = 'black'>)")
                resEntree = Trim(resEntree)
                resEntree = Replace(resEntree, "_", " ")
            Catch ex As Exception

            End Try
        Else
            entreeTrouvee = ""
        End If

        Dim monEntete As String = ""
        Try
            EmplacementDuFichier(409, monEntete)
            ' Anchor 'MIL'. The header image comes from index 409 and the output path from index
            ' 408.
            Dim entete As String = "<a name = 'MIL'><a href = '#menu'><img alt = 'Milligan, St Paul Epistles to the Thessalonians' src='" & monEntete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Milligan, St Paul Epistles to the Thessalonians</font><font face = 'Gentium' size = '3'></b> "
            If entreeTrouvee = "" Then resEntree = "<br>Aucune entrée."
            resEntree = entete & "<br><font face= 'Gentium' size = '3'>" & resEntree & "</b><font color = 'black'>"

            Dim leFichier As String = ""
            Try
                Scripturize_Threading(resEntree)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(408, leFichier)
            EnregistreCeDocument(resEntree, leFichier)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same lookup without per-line styling: every non-empty line of the block is kept as is, and
    ''' only line breaks, parentheses and underscores are changed afterwards.
    ''' </summary>
    Private Sub Ajouter_EAD_Threading(ByVal mot As String)

        Dim Emplacement0 As String = ""
        EmplacementDuFichier(404, Emplacement0)
        Dim sr As StreamReader = New StreamReader(Emplacement0)

        Dim line As String = ""
        Dim text As String = ""
        Dim entree As String = ""
        Dim abrev As String = ""
        Dim livre As String = Mid(mot, 1, 3)
        DecodeAbrev(abrev, livre)
        LivresFRtoEN(abrev, livre)
        Dim lemotArobase As String = "@" & livre & Mid(mot, 4, mot.Length)
        Dim entreeTrouvee As String = ""
        Dim resEntree As String = ""
        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = lemotArobase Then
                    Do While sr.Peek <> -1
                        line = sr.ReadLine
                        line = Trim(line)
                        ' The next line containing '@' ends the block and both loops, and the flow
                        ' continues at sr.Close.
                        If InStr(line, "@") <> 0 Then Exit Try
                        If line <> "" Then resEntree &= vbCrLf & line
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        sr.Close()

        'On lui enlève les sauts de ligne à la fin
        If resEntree <> "" Then
            entreeTrouvee = "x"
            Try
                resEntree = Replace(resEntree, vbCrLf, vbCrLf & "<br>")
                resEntree = Replace(resEntree, "(", "(<font color = 'blue'>")
                resEntree = Replace(resEntree, ")", "<font color = 'black'>)")
                resEntree = Trim(resEntree)
                resEntree = Replace(resEntree, "_", " ")
            Catch ex As Exception

            End Try
        Else
            entreeTrouvee = ""
        End If

        Dim monEntete As String = ""
        Try
            EmplacementDuFichier(406, monEntete)
            ' Anchor 'EAD'. The source path came from index 404, the image comes from 406 and the
            ' output path from 405.
            Dim entete As String = "<a name = 'EAD'><a href = '#menu'><img alt = 'John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians based on the Greek Text' src='" & monEntete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians based on the Greek Text</font><font face = 'Gentium' size = '3'></b> "
            If entreeTrouvee = "" Then resEntree = "<br>Aucune entrée."
            resEntree = entete & "<br><font face= 'Gentium' size = '3'>" & resEntree & "</b><font color = 'black'>"

            Dim leFichier As String = ""
            Try
                Scripturize_Threading(resEntree)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(405, leFichier)
            EnregistreCeDocument(resEntree, leFichier)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same plain lookup as the EAD method, but with source index 401, image index 403 and output
    ''' index 402.
    ''' </summary>
    Private Sub Ajouter_TRA_Threading(ByVal mot As String)

        Dim Emplacement0 As String = ""
        EmplacementDuFichier(401, Emplacement0)
        Dim sr As StreamReader = New StreamReader(Emplacement0)

        Dim line As String = ""
        Dim text As String = ""
        Dim entree As String = ""
        Dim abrev As String = ""
        Dim livre As String = Mid(mot, 1, 3)
        DecodeAbrev(abrev, livre)
        LivresFRtoEN(abrev, livre)
        Dim lemotArobase As String = "@" & livre & Mid(mot, 4, mot.Length)
        Dim entreeTrouvee As String = ""
        Dim resEntree As String = ""
        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = lemotArobase Then
                    Do While sr.Peek <> -1
                        line = sr.ReadLine
                        line = Trim(line)
                        ' Blank lines are skipped, so a key followed directly by another '@' line
                        ' leaves resEntree empty and gives the no-entry notice.
                        If InStr(line, "@") <> 0 Then Exit Try
                        If line <> "" Then resEntree &= vbCrLf & line
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        sr.Close()

        'On lui enlève les sauts de ligne à la fin
        If resEntree <> "" Then
            entreeTrouvee = "x"
            Try
                resEntree = Replace(resEntree, vbCrLf, vbCrLf & "<br>")
                resEntree = Replace(resEntree, "(", "(<font color = 'blue'>")
                resEntree = Replace(resEntree, ")", "<font color = 'black'>)")
                resEntree = Trim(resEntree)
                resEntree = Replace(resEntree, "_", " ")
            Catch ex As Exception

            End Try
        Else
            entreeTrouvee = ""
        End If

        Dim monEntete As String = ""
        Try
            EmplacementDuFichier(403, monEntete)
            ' Anchor 'TRA' with a link back to '#menu'.
            Dim entete As String = "<a name = 'TRA'><a href = '#menu'><img alt = 'John Trapp, A Commentary on the Whole Bible' src='" & monEntete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  John Trapp, A Commentary on the Whole Bible</font><font face = 'Gentium' size = '3'></b> "
            If entreeTrouvee = "" Then resEntree = "<br>Aucune entrée."
            resEntree = entete & "<br><font face= 'Gentium' size = '3'>" & resEntree & "</b><font color = 'black'>"

            Dim leFichier As String = ""
            Try
                Scripturize_Threading(resEntree)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(402, leFichier)
            EnregistreCeDocument(resEntree, leFichier)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same plain lookup, except that one line right after the key is read and discarded.
    ''' </summary>
    Private Sub Ajouter_AlexanderEsaie_Threading(ByVal mot As String)

        Dim Emplacement0 As String = ""
        EmplacementDuFichier(558, Emplacement0)
        Dim sr As StreamReader = New StreamReader(Emplacement0)

        Dim line As String = ""
        Dim text As String = ""
        Dim entree As String = ""
        Dim abrev As String = ""
        Dim livre As String = Mid(mot, 1, 3)
        DecodeAbrev(abrev, livre)
        LivresFRtoEN(abrev, livre)
        Dim lemotArobase As String = "@" & livre & Mid(mot, 4, mot.Length)
        Dim entreeTrouvee As String = ""
        Dim resEntree As String = ""
        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = lemotArobase Then
                    ' The discarded line skips both the '@' check and the blank check, so the body
                    ' starts at the second line after the key. If the key is the last line,
                    ' ReadLine returns Nothing and both loops end on Peek.
                    line = sr.ReadLine
                    Do While sr.Peek <> -1
                        line = sr.ReadLine
                        line = Trim(line)
                        If InStr(line, "@") <> 0 Then Exit Try
                        If line <> "" Then resEntree &= vbCrLf & line
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        sr.Close()

        'On lui enlève les sauts de ligne à la fin
        If resEntree <> "" Then
            entreeTrouvee = "x"
            Try
                resEntree = Replace(resEntree, vbCrLf, vbCrLf & "<br>")
                resEntree = Replace(resEntree, "(", "(<font color = 'blue'>")
                resEntree = Replace(resEntree, ")", "<font color = 'black'>)")
                resEntree = Trim(resEntree)
                resEntree = Replace(resEntree, "_", " ")
            Catch ex As Exception

            End Try
        Else
            entreeTrouvee = ""
        End If

        Dim monEntete As String = ""
        Try
            EmplacementDuFichier(560, monEntete)
            ' Anchor 'CAA'. The image comes from index 560 and the output path from 559.
            Dim entete As String = "<a name = 'CAA'><a href = '#menu'><img alt = 'Alexander, Commentary on Isaiah' src='" & monEntete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alexander, Commentary on Isaiah</font><font face = 'Gentium' size = '3'></b> "
            If entreeTrouvee = "" Then resEntree = "<br>Aucune entrée."
            resEntree = entete & "<br><font face= 'Gentium' size = '3'>" & resEntree & "</b><font color = 'black'>"

            Dim leFichier As String = ""
            Try
                ' Exceptions from Scripturize_Threading are swallowed so that EnregistreCeDocument
                ' still runs.
                Scripturize_Threading(resEntree)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(559, leFichier)
            EnregistreCeDocument(resEntree, leFichier)
        Catch ex As Exception

        End Try

    End Sub

End Class
