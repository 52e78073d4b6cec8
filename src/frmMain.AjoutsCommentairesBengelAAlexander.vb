' Each method turns one commentary entry into an HTML fragment. It opens a text file whose path
' comes from EmplacementDuFichier, finds the first line equal to an "@" key built from mot, and
' gathers the lines after it until the next line containing "@" or the end of the file. The
' gathered text is wrapped in font-colour markup and placed under a header with an anchor and an
' image that links to '#menu'. It is then passed to Scripturize_Threading and written by
' EnregistreCeDocument. The methods share no fields; each asks EmplacementDuFichier for three
' numbered paths: source file, header image and output. The reader is created before any Try, so a
' source file that cannot be opened raises out of the method and nothing is saved.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Security.Permissions
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Index"


    ''' <summary>
    ''' mot must not be Nothing, because mot.Length is read outside any Try. Reading, formatting and
    ''' saving errors are logged rather than raised.
    ''' </summary>
    Private Sub Ajouter_BENGEL_Threading(ByVal mot As String)

        Dim EmplacementDesDocuements As String = ""
        EmplacementDuFichier(415, EmplacementDesDocuements)
        Dim sr As New System.IO.StreamReader(EmplacementDesDocuements)
        Dim line As String = ""
        Dim abrev As String = ""
        Dim Temp As String = ""
        abrev = ""
        Temp = Mid(mot, 1, 3) ' Les 3 premières lettres (GEN ou MAT)
        DecodeAbrev(abrev, Temp)
        LivresFRtoEN(abrev, Temp)
        ' The key is "@", then whatever DecodeAbrev and LivresFRtoEN leave in Temp, then mot from
        ' its fourth character on. For mot = "XYZ3:16", if Temp ends as "ABC", the key is
        ' "@ABC3:16". A mot of three characters or fewer adds nothing after the prefix.
        Temp = "@" & Temp & Mid(mot, 4, mot.Length) 'abrev + le # du verset
        Dim TROUVE As String = ""
        Dim PASSAGE_SYNTHESE As String = ""
        Dim Body As String

        Try
            ' The marker line is trimmed before the exact comparison, so spaces around it do not
            ' matter. Only the first match is used, because the GoTo Fini jumps leave both loops
            ' at once.
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = Temp Then ' Si on a trouvé la ligne qui correspond...
                    Do
                        line = sr.ReadLine
                        ' Nothing means the entry ran to the end of the file; the lines gathered
                        ' so far are kept.
                        If line Is Nothing Then GoTo Fini
                        line = Trim(line)
                        ' A line holding "@" anywhere, not only at its start, ends the entry, so
                        ' gathered text never contains that character.
                        If InStr(line, "@") <> 0 Then 'Si on atteint une autre entrée : 
                            GoTo Fini
                        End If
                        If line <> "" Then 'Si la ligne n'est pas vide : 
                            ' Drops everything up to and including the first period: "12. Some
                            ' text" becomes "Some text" after the Trim. With no period, InStr
                            ' gives 0, Mid starts at 1, and the whole line is kept.
                            line = Mid(line, InStr(line, ".") + 1, line.Length) ' On recadre la ligne
                            line = Trim(line)
                            ' Every kept line is prefixed by vbCrLf, which the later replacement
                            ' turns into a break, so the first line gets one too. Each line starts
                            ' a green run that ends at its first ")".
                            PASSAGE_SYNTHESE &= "" & vbCrLf & "<font color = 'green'>" & Replace(line, ")", ")<font color = 'black'>")
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            ' A read error is logged, and the text gathered before it is still formatted and
            ' saved.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Fini:
        ' Reached after the loops end, after a logged error and by the GoTo jumps, so the reader
        ' is closed on every one of those paths.
        sr.Close()

        If PASSAGE_SYNTHESE <> "" Then
            ' TROUVE is only a flag: "x" when something was gathered, empty otherwise. The empty
            ' case makes the body "<br>Aucune entrée." further down.
            TROUVE = "x"
            Try
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, vbCrLf, vbCrLf & "<br>")
                ' With the next replacement, a stored line "(a) b" renders "(" in green, "a" in
                ' blue, and ")" and " b" in black. The ")" already carries a black tag from the
                ' gathering step and gains another in front of it.
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "(", "(<font color = 'blue'>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, ")", "<font color = 'black'>)")
                PASSAGE_SYNTHESE = Trim(PASSAGE_SYNTHESE)
                ' Underscores become spaces only after the markup is added; none of the inserted
                ' tags contain underscores, so they are unaffected.
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "_", " ")
            Catch ex As Exception
            End Try

        Else
            TROUVE = ""
        End If

        Dim CheminOuSauvegarder As String = ""
        ' Any failure while building or saving is logged.
        Try
            EmplacementDuFichier(417, CheminOuSauvegarder)
            ' The header names the anchor 'GNO' and wraps the image in a link to '#menu'. The
            ' image source is the path left in CheminOuSauvegarder for code 417.
            Body = "<a name = 'GNO'><a href = '#menu'><img alt = 'Johann Bengel, Gnomon Novi Testamenti' src='" & CheminOuSauvegarder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Johann Bengel, Gnomon Novi Testamenti</font><font face = 'Gentium' size = '3'></b> "

            If TROUVE = "" Then PASSAGE_SYNTHESE = "<br>Aucune entrée."
            ' The closing bold and black-font tags are appended whether the body is the entry or
            ' the placeholder.
            PASSAGE_SYNTHESE = Body & "<br><font face= 'Gentium' size = '3'>" & PASSAGE_SYNTHESE & "</b><font color = 'black'>"

            Dim NomDeRecherche As String = ""
            Try
                ' Errors from Scripturize_Threading are swallowed, so the document is still saved
                ' when that step fails.
                Scripturize_Threading(PASSAGE_SYNTHESE) 'cette fonction permet de modifier en hyperlien les passages bibliques
            Catch ex As Exception
            End Try


            EmplacementDuFichier(416, NomDeRecherche)
            ' Writes the fragment to the path given for code 416. A failure here, or in either
            ' path lookup, reaches the outer Catch and is logged.
            EnregistreCeDocument(PASSAGE_SYNTHESE, NomDeRecherche)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same output steps as Ajouter_BENGEL_Threading but a different lookup. The key is "@"
    ''' followed by mot unchanged, with no book-name conversion. It must equal the raw line, because
    ''' the marker line is not trimmed before the comparison.
    ''' </summary>
    Private Sub Ajouter_WallaceRevelation_Threading(ByVal mot As String)

        Dim EmplacementDesDocuements As String = ""
        Dim VERSET = Mid(mot, InStr(mot, ":") + 1, mot.Length)
        EmplacementDuFichier(555, EmplacementDesDocuements)
        Dim sr As New System.IO.StreamReader(EmplacementDesDocuements)
        Dim line As String = ""
        Dim Temp As String = "@" & mot
        Dim TROUVE As String = ""
        Dim PASSAGE_SYNTHESE As String = ""
        Dim INTERMEDIAIRE As String = ""

        Dim Body As String

        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                If line = Temp Then ' Si on a trouvé la ligne qui correspond...
                    Do
                        line = sr.ReadLine
                        ' Exit Do leaves only the inner loop. The outer loop keeps scanning, so
                        ' every later line equal to the key appends another entry to the same
                        ' text.
                        If line Is Nothing Then Exit Do
                        ' The "@" test runs on the untrimmed line. Blank lines are not skipped,
                        ' and each adds an empty "<br>".
                        If InStr(line, "@") <> 0 Then 'Si on atteint une autre entrée : 
                            Exit Do
                        End If
                        line = Trim(line)
                        ' A line whose fourth character is "_" keeps only the part after its first
                        ' ":", coloured green, and every period becomes a black-font tag, so the
                        ' periods vanish. For "ABC_1:2. text" the result is a green "2" followed
                        ' by a black " text".
                        Dim str = Mid(line, 4, 1)
                        If str = "_" Then
                            line = "<font color = 'green'>" & Mid(line, InStr(line, ":") + 1, line.Length)
                            line = Replace(line, ".", "<font color = 'black'>")
                        End If
                        ' After the vbCrLf replacement below, each kept line is preceded by
                        ' "<br>", a line break and another "<br>".
                        INTERMEDIAIRE &= "<br>" & vbCrLf & line
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        sr.Close()

        PASSAGE_SYNTHESE = INTERMEDIAIRE

        ' Underscores are replaced before the emptiness test and again at the end of formatting.
        PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "_", " ")

        If PASSAGE_SYNTHESE <> "" Then
            TROUVE = "x"
            Try
                ' Text after each "]" switches back to black.
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "]", "]<font color = 'black'>")
                If InStr(PASSAGE_SYNTHESE, "@") <> 0 Then
                    PASSAGE_SYNTHESE = Mid(PASSAGE_SYNTHESE, 1, InStr(PASSAGE_SYNTHESE, "@") - 3)
                End If
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, vbCrLf, vbCrLf & "<br>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "(", "(<font color = 'blue'>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, ")", "<font color = 'black'>)")
                PASSAGE_SYNTHESE = Trim(PASSAGE_SYNTHESE)
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "_", " ")
            Catch ex As Exception
            End Try
        Else
            TROUVE = ""
        End If
        Dim CheminOuSauvegarder As String = ""
        Try
            EmplacementDuFichier(557, CheminOuSauvegarder)
            Body = "<a name = 'WRE'><a href = '#menu'><img alt = 'Wallace, Commentary on the book of Revelation' src='" & CheminOuSauvegarder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Wallace, Commentary on the book of Revelation</font><font face = 'Gentium' size = '3'></b> "

            If TROUVE = "" Then PASSAGE_SYNTHESE = "<br>Aucune entrée."
            ' Unlike the other methods, nothing is appended after the passage here.
            PASSAGE_SYNTHESE = Body & "<br><font face= 'Gentium' size = '3'>" & PASSAGE_SYNTHESE


            Dim NomDeRecherche As String = ""
            Try
                Scripturize_Threading(PASSAGE_SYNTHESE)
            Catch ex As Exception
            End Try

            ' The output path comes from code 556 and the header image from code 557, both read
            ' inside the logged Try.
            EmplacementDuFichier(556, NomDeRecherche)
            EnregistreCeDocument(PASSAGE_SYNTHESE, NomDeRecherche)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Builds its key and finds its entry exactly as Ajouter_BENGEL_Threading does. Lines are kept
    ''' whole, and only lines containing "]" get extra markup.
    ''' </summary>
    Private Sub Ajouter_MIL_Threading(ByVal mot As String)

        Dim EmplacementDesDocuements As String = ""
        EmplacementDuFichier(407, EmplacementDesDocuements)
        Dim sr As New System.IO.StreamReader(EmplacementDesDocuements)
        Dim line As String = ""
        Dim abrev As String = ""
        Dim Temp As String = ""
        abrev = ""
        Temp = Mid(mot, 1, 3) ' Les 3 premières lettres (GEN ou MAT)
        DecodeAbrev(abrev, Temp)
        LivresFRtoEN(abrev, Temp)
        Temp = "@" & Temp & Mid(mot, 4, mot.Length) 'abrev + le # du verset
        Dim TROUVE As String = ""
        Dim PASSAGE_SYNTHESE As String = ""
        Dim Body As String

        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = Temp Then ' Si on a trouvé la ligne qui correspond...
                    Do
                        line = sr.ReadLine
                        If line Is Nothing Then GoTo Fini
                        line = Trim(line)
                        If InStr(line, "@") <> 0 Then 'Si on atteint une autre entrée : 
                            GoTo Fini
                        End If
                        If line <> "" Then 'Si la ligne n'est pas vide : 
                            ' Such a line is bold green up to its first "]" and black after it.
                            ' "v.3] text" becomes "<font color = 'green'><b>v.3]</b><font color =
                            ' 'black'> text". Every "]" in the line receives the closing tags,
                            ' though bold is opened only once.
                            If InStr(line, "]") <> 0 Then
                                line = "<font color = 'green'><b>" & line
                                line = Replace(line, "]", "]</b><font color = 'black'>")
                            End If
                            PASSAGE_SYNTHESE &= "" & vbCrLf & line
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Fini:
        sr.Close()

        If PASSAGE_SYNTHESE <> "" Then
            TROUVE = "x"
            Try
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, vbCrLf, vbCrLf & "<br>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "(", "(<font color = 'blue'>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, ")", "<font color = 'black'>)")
                PASSAGE_SYNTHESE = Trim(PASSAGE_SYNTHESE)
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "_", " ")
            Catch ex As Exception
            End Try

        Else
            TROUVE = ""
        End If

        Dim CheminOuSauvegarder As String = ""
        Try
            EmplacementDuFichier(409, CheminOuSauvegarder)
            Body = "<a name = 'MIL'><a href = '#menu'><img alt = 'Milligan, St Paul Epistles to the Thessalonians' src='" & CheminOuSauvegarder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Milligan, St Paul Epistles to the Thessalonians</font><font face = 'Gentium' size = '3'></b> "

            If TROUVE = "" Then PASSAGE_SYNTHESE = "<br>Aucune entrée."
            PASSAGE_SYNTHESE = Body & "<br><font face= 'Gentium' size = '3'>" & PASSAGE_SYNTHESE & "</b><font color = 'black'>"

            Dim NomDeRecherche As String = ""
            Try
                ' As in the other methods, a failure here is ignored and the save below still
                ' runs.
                Scripturize_Threading(PASSAGE_SYNTHESE)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(408, NomDeRecherche)
            EnregistreCeDocument(PASSAGE_SYNTHESE, NomDeRecherche)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup and formatting as Ajouter_BENGEL_Threading, except that gathered lines are kept
    ''' as they are. No prefix is cut and no green run starts, so only parentheses and underscores
    ''' are rewritten.
    ''' </summary>
    Private Sub Ajouter_EAD_Threading(ByVal mot As String)

        Dim EmplacementDesDocuements As String = ""
        EmplacementDuFichier(404, EmplacementDesDocuements)
        Dim sr As New System.IO.StreamReader(EmplacementDesDocuements)
        Dim line As String = ""
        Dim abrev As String = ""
        Dim Temp As String = ""
        abrev = ""
        Temp = Mid(mot, 1, 3) ' Les 3 premières lettres (GEN ou MAT)
        DecodeAbrev(abrev, Temp)
        LivresFRtoEN(abrev, Temp)
        Temp = "@" & Temp & Mid(mot, 4, mot.Length) 'abrev + le # du verset
        Dim TROUVE As String = ""
        Dim PASSAGE_SYNTHESE As String = ""
        Dim Body As String

        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = Temp Then ' Si on a trouvé la ligne qui correspond...
                    Do
                        line = sr.ReadLine
                        If line Is Nothing Then GoTo Fini
                        line = Trim(line)
                        If InStr(line, "@") <> 0 Then 'Si on atteint une autre entrée : 
                            GoTo Fini
                        End If
                        If line <> "" Then 'Si la ligne n'est pas vide : 
                            PASSAGE_SYNTHESE &= "" & vbCrLf & line
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Fini:
        sr.Close()

        If PASSAGE_SYNTHESE <> "" Then
            TROUVE = "x"
            Try
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, vbCrLf, vbCrLf & "<br>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "(", "(<font color = 'blue'>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, ")", "<font color = 'black'>)")
                PASSAGE_SYNTHESE = Trim(PASSAGE_SYNTHESE)
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "_", " ")
            Catch ex As Exception
            End Try

        Else
            TROUVE = ""
        End If

        Dim CheminOuSauvegarder As String = ""
        Try
            EmplacementDuFichier(406, CheminOuSauvegarder)
            Body = "<a name = 'EAD'><a href = '#menu'><img alt = 'John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians based on the Greek Text' src='" & CheminOuSauvegarder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians based on the Greek Text</font><font face = 'Gentium' size = '3'></b> "

            If TROUVE = "" Then PASSAGE_SYNTHESE = "<br>Aucune entrée."
            PASSAGE_SYNTHESE = Body & "<br><font face= 'Gentium' size = '3'>" & PASSAGE_SYNTHESE & "</b><font color = 'black'>"

            Dim NomDeRecherche As String = ""
            Try
                Scripturize_Threading(PASSAGE_SYNTHESE)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(405, NomDeRecherche)
            EnregistreCeDocument(PASSAGE_SYNTHESE, NomDeRecherche)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Same steps as Ajouter_EAD_Threading; only the three location codes and the header text
    ''' differ.
    ''' </summary>
    Private Sub Ajouter_TRA_Threading(ByVal mot As String)

        Dim EmplacementDesDocuements As String = ""
        EmplacementDuFichier(401, EmplacementDesDocuements)
        Dim sr As New System.IO.StreamReader(EmplacementDesDocuements)
        Dim line As String = ""
        Dim abrev As String = ""
        Dim Temp As String = ""
        abrev = ""
        Temp = Mid(mot, 1, 3) ' Les 3 premières lettres (GEN ou MAT)
        DecodeAbrev(abrev, Temp)
        LivresFRtoEN(abrev, Temp)
        Temp = "@" & Temp & Mid(mot, 4, mot.Length) 'abrev + le # du verset
        Dim TROUVE As String = ""
        Dim PASSAGE_SYNTHESE As String = ""
        Dim Body As String

        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = Temp Then ' Si on a trouvé la ligne qui correspond...
                    Do
                        line = sr.ReadLine
                        If line Is Nothing Then GoTo Fini
                        line = Trim(line)
                        If InStr(line, "@") <> 0 Then 'Si on atteint une autre entrée : 
                            GoTo Fini
                        End If
                        If line <> "" Then 'Si la ligne n'est pas vide : 
                            PASSAGE_SYNTHESE &= "" & vbCrLf & line
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Fini:
        sr.Close()

        If PASSAGE_SYNTHESE <> "" Then
            TROUVE = "x"
            Try
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, vbCrLf, vbCrLf & "<br>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "(", "(<font color = 'blue'>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, ")", "<font color = 'black'>)")
                PASSAGE_SYNTHESE = Trim(PASSAGE_SYNTHESE)
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "_", " ")
            Catch ex As Exception
            End Try

        Else
            TROUVE = ""
        End If

        Dim CheminOuSauvegarder As String = ""
        Try
            EmplacementDuFichier(403, CheminOuSauvegarder)
            Body = "<a name = 'TRA'><a href = '#menu'><img alt = 'John Trapp, A Commentary on the Whole Bible' src='" & CheminOuSauvegarder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  John Trapp, A Commentary on the Whole Bible</font><font face = 'Gentium' size = '3'></b> "

            If TROUVE = "" Then PASSAGE_SYNTHESE = "<br>Aucune entrée."
            PASSAGE_SYNTHESE = Body & "<br><font face= 'Gentium' size = '3'>" & PASSAGE_SYNTHESE & "</b><font color = 'black'>"

            Dim NomDeRecherche As String = ""
            Try
                Scripturize_Threading(PASSAGE_SYNTHESE)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(402, NomDeRecherche)
            EnregistreCeDocument(PASSAGE_SYNTHESE, NomDeRecherche)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Ajouter_EAD_Threading, except that one line right after the marker is skipped.
    ''' </summary>
    Private Sub Ajouter_AlexanderEsaie_Threading(ByVal mot As String)

        Dim EmplacementDesDocuements As String = ""
        EmplacementDuFichier(558, EmplacementDesDocuements)
        Dim sr As New System.IO.StreamReader(EmplacementDesDocuements)
        Dim line As String = ""
        Dim abrev As String = ""
        Dim Temp As String = ""
        abrev = ""
        Temp = Mid(mot, 1, 3) ' Les 3 premières lettres (GEN ou MAT)
        DecodeAbrev(abrev, Temp)
        LivresFRtoEN(abrev, Temp)
        Temp = "@" & Temp & Mid(mot, 4, mot.Length) 'abrev + le # du verset
        Dim TROUVE As String = ""
        Dim PASSAGE_SYNTHESE As String = ""
        Dim Body As String

        Try
            Do While sr.Peek() <> -1
                line = sr.ReadLine
                line = Trim(line)
                If line = Temp Then ' Si on a trouvé la ligne qui correspond...
                    ' This read discards the first line after the marker without testing it for
                    ' "@" or Nothing. If the marker is the last line, the next read returns
                    ' Nothing and the entry stays empty.
                    line = sr.ReadLine
                    Do
                        line = sr.ReadLine
                        If line Is Nothing Then GoTo Fini
                        line = Trim(line)
                        If InStr(line, "@") <> 0 Then 'Si on atteint une autre entrée : 
                            GoTo Fini
                        End If
                        If line <> "" Then 'Si la ligne n'est pas vide : 
                            PASSAGE_SYNTHESE &= "" & vbCrLf & line
                        End If
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Fini:
        sr.Close()

        If PASSAGE_SYNTHESE <> "" Then
            TROUVE = "x"
            Try
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, vbCrLf, vbCrLf & "<br>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "(", "(<font color = 'blue'>")
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, ")", "<font color = 'black'>)")
                PASSAGE_SYNTHESE = Trim(PASSAGE_SYNTHESE)
                PASSAGE_SYNTHESE = Replace(PASSAGE_SYNTHESE, "_", " ")
            Catch ex As Exception
            End Try

        Else
            TROUVE = ""
        End If

        Dim CheminOuSauvegarder As String = ""
        Try
            ' The header image comes from code 560 and the output path from code 559.
            EmplacementDuFichier(560, CheminOuSauvegarder)
            Body = "<a name = 'CAA'><a href = '#menu'><img alt = 'Alexander, Commentary on Isaiah' src='" & CheminOuSauvegarder & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alexander, Commentary on Isaiah</font><font face = 'Gentium' size = '3'></b> "

            If TROUVE = "" Then PASSAGE_SYNTHESE = "<br>Aucune entrée."
            PASSAGE_SYNTHESE = Body & "<br><font face= 'Gentium' size = '3'>" & PASSAGE_SYNTHESE & "</b><font color = 'black'>"

            Dim NomDeRecherche As String = ""
            Try
                Scripturize_Threading(PASSAGE_SYNTHESE)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(559, NomDeRecherche)
            EnregistreCeDocument(PASSAGE_SYNTHESE, NomDeRecherche)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

#End Region

End Class
