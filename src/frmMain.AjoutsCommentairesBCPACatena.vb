' Builds HTML commentary pages for one Bible reference, such as "Pro 3:5", from five plain-text
' commentary files, one method per commentary. Each method works the same way. It turns the
' three-letter book prefix into the book name its file uses, scans the file for a header line that
' names the verse or a verse range containing it, and gathers the non-empty lines that follow
' until the next header. It then wraps those lines in font tags, puts a title block with an image
' in front, and saves the result. File paths come from EmplacementDuFichier by numeric index, and
' the saving is done by EnregistreCeDocument.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

#Region "Private Methods"

    Private Sub Ajouter_BCP_Threading(ByVal mot As String)
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(678, NomDuFichier)
        Dim LigneFichier = ""
        Dim LivreFRr = ""
        ' The book is taken as the first three characters of mot; the rest of mot, from position 4
        ' on, is the chapter and verse part, so "Pro 3:5" splits into "Pro" and " 3:5".
        Dim Livre = Mid(mot, 1, 3)
        DecodeAbrev(LivreFRr, Livre)
        Dim LivreENr = ""
        LivresFRtoEN(LivreFRr, Livre)
        ' LivreENr keeps the book name as LivresFRtoEN left it, so range headers written with that
        ' name can be rewritten later.
        LivreENr = Livre
        ' With mot "Pro 3:5" this gives "@" & Livre & " 3:5", which must equal the trimmed header
        ' line exactly.
        Dim Str = "@" & Livre & Mid(mot, 4, mot.Length)
        ' If mot has no space, InStr returns 0 and Mid from position 1 keeps the whole string.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        ' "Pro 3:5" leaves "3", so Str2 becomes "@" & Livre & " 3:". Without a colon, mot is
        ' already the chapter number and is kept as is.
        If InStr(mot, ":") <> 0 Then mot = Mid(mot, 1, InStr(mot, ":") - 1)
        ' Str2 is the chapter prefix. It picks out candidate range headers in the same chapter.
        Dim Str2 = "@" & Livre & " " & mot & ":"
        Dim DocumentSpecifique As String = ""
        Dim EntreeTrouvee As String = ""
        Dim NomDuFichierVerset As String = ""
        EmplacementDuFichier(24, NomDuFichierVerset)
        Dim Fichier As New StreamReader(NomDuFichierVerset)
        ' The whole content of the file at index 24 is only handed to the range check and is not
        ' parsed here.
        Dim Verset As String = Fichier.ReadToEnd
        Fichier.Close()
        Dim VersetDansLeRange As Boolean = False

        Dim Rangeverset As String = ""
        Dim FichierLecture As New StreamReader(NomDuFichier)

        Try
            While FichierLecture.Peek <> -1
                LigneFichier = FichierLecture.ReadLine
                LigneFichier = Trim(LigneFichier)
                ' On an exact header match, the following non-empty lines are gathered, each
                ' trimmed and prefixed with a newline.
                If LigneFichier = Str Then
                    While FichierLecture.Peek <> -1
                        LigneFichier = FichierLecture.ReadLine
                        ' The first line containing "@" is taken as the next header; the GoTo
                        ' leaves both loops, so only the first matching block is kept.
                        If InStr(LigneFichier, "@") <> 0 Then GoTo Terminer
                        LigneFichier = Trim(LigneFichier)
                        If LigneFichier <> "" Then
                            EntreeTrouvee = EntreeTrouvee & vbNewLine & LigneFichier
                        End If
                    End While
                End If

                ' This test runs on every line read, including a line left over after the inner
                ' loop reached end of file. VB "And" evaluates both InStr calls, and the hyphen is
                ' what marks a range header.
                If InStr(LigneFichier, Str2) <> 0 And InStr(LigneFichier, "-") <> 0 Then
                    LigneFichier = Replace(LigneFichier, "@", "", 1, -1, vbBinaryCompare)
                    Rangeverset = Replace(Str, "@", "", 1, -1, vbBinaryCompare)
                    ' Livre is cleared and filled again by DecodeAbrev, and that name replaces
                    ' LivreENr in both the header and the reference, so the range check compares
                    ' the two with the same book naming.
                    Livre = ""
                    DecodeAbrev(LivreFRr, Livre)
                    LigneFichier = Replace(LigneFichier, LivreENr, Livre, 1, -1, vbBinaryCompare)
                    Rangeverset = Replace(Rangeverset, LivreENr, Livre, 1, -1, vbBinaryCompare)
                    VerifSiMonVersetEstDansCeRange(LigneFichier, Rangeverset, Verset, VersetDansLeRange)
                    ' When the verse lies in the range, the lines under this range header are
                    ' gathered exactly as for an exact match.
                    If VersetDansLeRange = True Then
                        While FichierLecture.Peek <> -1
                            LigneFichier = FichierLecture.ReadLine
                            If InStr(LigneFichier, "@") <> 0 Then GoTo Terminer
                            LigneFichier = Trim(LigneFichier)
                            If LigneFichier <> "" Then
                                EntreeTrouvee = EntreeTrouvee & vbNewLine & LigneFichier
                            End If
                        End While
                    End If
                End If
            End While
        Catch ex As Exception
            ' A read error is only logged; whatever was gathered before it is still formatted and
            ' saved.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Terminer:
        FichierLecture.Close()

        If EntreeTrouvee <> "" Then
            ' DocumentSpecifique serves only as a flag: "x" when text was found, empty otherwise.
            DocumentSpecifique = "x"

            Try
                EntreeTrouvee = Replace(EntreeTrouvee, "*", "", 1, -1, vbBinaryCompare)
                ' Each "]" is followed by a black font tag, so colour set before a bracket ends
                ' there.
                EntreeTrouvee = Replace(EntreeTrouvee, "]", "]<font color = 'black'>", 1, -1, vbBinaryCompare)
                If InStr(EntreeTrouvee, "@") <> 0 Then
                    ' Mid keeps InStr minus 3 characters, dropping the "@" and the two characters
                    ' before it (a vbNewLine pair). If "@" sits at position 12, the first 9
                    ' characters remain.
                    EntreeTrouvee = Mid(EntreeTrouvee, 1, InStr(EntreeTrouvee, "@") - 3)
                End If

                ' Every gathered line starts with vbNewLine, so each one gets its own "<br>".
                EntreeTrouvee = Replace(EntreeTrouvee, vbNewLine, vbNewLine & "<br>", 1, -1, vbBinaryCompare)
                ' Text inside parentheses turns blue, and the closing tag before ")" sets it back
                ' to black.
                EntreeTrouvee = Replace(EntreeTrouvee, "(", "(<font color = 'blue'>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, ")", "<font color = 'black'>)", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Trim(EntreeTrouvee)
                ' Underscores become spaces last, after all tags are in place.
                EntreeTrouvee = Replace(EntreeTrouvee, "_", " ", 1, -1, vbBinaryCompare)
            Catch ex As Exception

            End Try
        Else
            DocumentSpecifique = ""
        End If

        Dim Entree As String = ""
        Try
            EmplacementDuFichier(680, Entree)
            Dim DocDef As String = "<a name = 'BCP'><a href = '#menu'><img alt = 'Charles Bridge, A Commentary on Proverbs' src='" & Entree & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Charles Bridge, A Commentary on Proverbs</font><font face = 'Gentium' size = '3'></b> "
            ' With no entry found, the body becomes the French placeholder "<br>Aucune entrée.".
            If DocumentSpecifique = "" Then EntreeTrouvee = "<br>Aucune entrée."
            ' The title block, with anchor BCP and an image linking to #menu, goes in front of the
            ' body, and trailing tags reset bold and colour for whatever follows in the page.
            EntreeTrouvee = DocDef & "<br><font face= 'Gentium' size = '3'>" & EntreeTrouvee & "</b><font color = 'black'>"
            Dim NomDuDoc As String = ""

            Try
                ' Scripturize_Threading receives the finished HTML; if it throws, the text is
                ' saved as it stands.
                Scripturize_Threading(EntreeTrouvee)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(679, NomDuDoc)
            ' The page is written to the path at index 679, and the image path comes from index
            ' 680.
            EnregistreCeDocument(EntreeTrouvee, NomDuDoc)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_BCP_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same pipeline as the exact-match part of Ajouter_BCP_Threading, with no range-header search,
    ''' so an entry filed under a verse range is not found.
    ''' </summary>
    Private Sub Ajouter_Burkitt_Threading(ByVal mot As String)
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(675, NomDuFichier)

        Dim FichierLecture As New StreamReader(NomDuFichier)
        Dim LigneFichier = ""
        Dim LivreFRr = ""
        Dim Livre = Mid(mot, 1, 3)
        DecodeAbrev(LivreFRr, Livre)
        LivresFRtoEN(LivreFRr, Livre)
        ' Header to match, e.g. "@" & Livre & " 3:5" for "Pro 3:5", compared after Trim with
        ' equality.
        Dim Str = "@" & Livre & Mid(mot, 4, mot.Length)
        Dim DocumentSpecifique As String = ""
        Dim EntreeTrouvee As String = ""
        Try
            While FichierLecture.Peek <> -1
                LigneFichier = FichierLecture.ReadLine
                LigneFichier = Trim(LigneFichier)
                If LigneFichier = Str Then
                    While FichierLecture.Peek <> -1
                        LigneFichier = FichierLecture.ReadLine
                        ' Any line containing "@" ends the entry and jumps past the rest of the
                        ' file.
                        If InStr(LigneFichier, "@") <> 0 Then GoTo Terminer
                        LigneFichier = Trim(LigneFichier)
                        If LigneFichier <> "" Then
                            EntreeTrouvee = EntreeTrouvee & vbNewLine & LigneFichier
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Terminer:
        FichierLecture.Close()

        If EntreeTrouvee <> "" Then
            DocumentSpecifique = "x"

            Try
                ' Formatting matches Ajouter_BCP_Threading: asterisks removed, brackets,
                ' parentheses and underscores handled the same way.
                EntreeTrouvee = Replace(EntreeTrouvee, "*", "", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, "]", "]<font color = 'black'>", 1, -1, vbBinaryCompare)
                If InStr(EntreeTrouvee, "@") <> 0 Then
                    EntreeTrouvee = Mid(EntreeTrouvee, 1, InStr(EntreeTrouvee, "@") - 3)
                End If

                EntreeTrouvee = Replace(EntreeTrouvee, vbNewLine, vbNewLine & "<br>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, "(", "(<font color = 'blue'>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, ")", "<font color = 'black'>)", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Trim(EntreeTrouvee)
                EntreeTrouvee = Replace(EntreeTrouvee, "_", " ", 1, -1, vbBinaryCompare)
            Catch ex As Exception

            End Try
        Else
            DocumentSpecifique = ""
        End If

        Dim Entree As String = ""
        Try
            EmplacementDuFichier(677, Entree)
            Dim DocDef As String = "<a name = 'BRK'><a href = '#menu'><img alt = 'William Burkitt, Expository Notes on the NT' src='" & Entree & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  William Burkitt, Expository Notes on the NT</font><font face = 'Gentium' size = '3'></b> "
            If DocumentSpecifique = "" Then EntreeTrouvee = "<br>Aucune entrée."
            EntreeTrouvee = DocDef & "<br><font face= 'Gentium' size = '3'>" & EntreeTrouvee & "</b><font color = 'black'>"

            Dim NomDuDoc As String = ""
            Try
                Scripturize_Threading(EntreeTrouvee)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(676, NomDuDoc)
            ' Output path from index 676 and image path from index 677.
            EnregistreCeDocument(EntreeTrouvee, NomDuDoc)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Burkitt_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the header by substring rather than equality, using the name DecodeAbrev leaves in
    ''' LivreFR and the suffix " (rwp)", with no "@" prefix.
    ''' </summary>
    Private Sub Ajouter_RWP_Threading(ByVal mot As String)
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(367, NomDuFichier)
        Dim FichierLecture As New StreamReader(NomDuFichier)
        Dim LigneFichier = ""
        Dim LivreFR = ""
        Dim Livre = Mid(mot, 1, 3)
        DecodeAbrev(LivreFR, Livre)
        ' For "Joh 3:16" the search text is LivreFR & " 3:16 (rwp)". InStr finds it anywhere in a
        ' trimmed line, so a header may carry other text around it.
        Dim Str = LivreFR & Mid(mot, 4, mot.Length) & " (rwp)"

        Dim DocumentSpecifique As String = ""
        Dim EntreeTrouvee As String = ""
        Try
            While FichierLecture.Peek <> -1
                LigneFichier = FichierLecture.ReadLine
                LigneFichier = Trim(LigneFichier)
                ' Because of the substring match, a line for a longer verse number that starts
                ' with the same digits, such as " 3:1 (rwp)" inside " 3:16 (rwp)"… does not match,
                ' since " (rwp)" must follow the verse directly.
                If InStr(LigneFichier, Str) <> 0 Then
                    While FichierLecture.Peek <> -1
                        LigneFichier = FichierLecture.ReadLine
                        If InStr(LigneFichier, "@") <> 0 Then GoTo Terminer
                        ' Besides "@", a line containing " <" also ends the entry. The check runs
                        ' before trimming, so the space must be in the raw line.
                        If InStr(LigneFichier, " <") <> 0 Then GoTo Terminer
                        LigneFichier = Trim(LigneFichier)
                        If LigneFichier <> "" Then
                            EntreeTrouvee = EntreeTrouvee & vbNewLine & LigneFichier
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Terminer:
        FichierLecture.Close()

        If EntreeTrouvee <> "" Then
            DocumentSpecifique = "x"

            Try
                ' Braces mark green bold text, and the closing brace returns to black and ends the
                ' bold.
                EntreeTrouvee = Replace(EntreeTrouvee, "{", "<font color = 'green'><b>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, "}", "<font color = 'black'></b>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, "]", "]<font color = 'black'>", 1, -1, vbBinaryCompare)
                If InStr(EntreeTrouvee, "@") <> 0 Then
                    EntreeTrouvee = Mid(EntreeTrouvee, 1, InStr(EntreeTrouvee, "@") - 3)
                End If

                EntreeTrouvee = Replace(EntreeTrouvee, vbNewLine, vbNewLine & "<br>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, "(", "(<font color = 'blue'>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, ")", "<font color = 'black'>)", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Trim(EntreeTrouvee)
                EntreeTrouvee = Replace(EntreeTrouvee, "_", " ", 1, -1, vbBinaryCompare)
            Catch ex As Exception

            End Try
        Else
            DocumentSpecifique = ""
        End If

        Dim Entree As String = ""
        ' This outer Catch is empty, so errors in building or saving this page are not logged,
        ' unlike in the other methods.
        Try
            EmplacementDuFichier(369, Entree)
            Dim DocDef As String = "<a name = 'RWP'><a href = '#menu'><img alt = 'Robertson, Word Pictures in the New Testament' src='" & Entree & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Robertson, Word Pictures in the New Testament</font><font face = 'Gentium' size = '3'></b> "
            If DocumentSpecifique = "" Then EntreeTrouvee = "<br>Aucune entrée."
            EntreeTrouvee = DocDef & "<br><font face= 'Gentium' size = '3'>" & EntreeTrouvee & "</b><font color = 'black'>"

            Dim NomDuDoc As String = ""
            Try
                Scripturize_Threading(EntreeTrouvee)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(368, NomDuDoc)
            ' Output path from index 368 and image path from index 369.
            EnregistreCeDocument(EntreeTrouvee, NomDuDoc)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Exact "@" header match as in Ajouter_Burkitt_Threading. Each gathered line is coloured as it
    ''' is read rather than afterwards.
    ''' </summary>
    Private Sub Ajouter_VWS_Threading(ByVal mot As String)
        Dim NomDuFichier As String = ""
        EmplacementDuFichier(364, NomDuFichier)
        Dim FichierLecture As New StreamReader(NomDuFichier)
        Dim LigneFichier = ""
        Dim LivreFR = ""
        Dim Livre = Mid(mot, 1, 3)
        DecodeAbrev(LivreFR, Livre)
        LivresFRtoEN(LivreFR, Livre)
        Dim Str = "@" & Livre & Mid(mot, 4, mot.Length)

        Dim DocumentSpecifique As String = ""
        Dim EntreeTrouvee As String = ""
        Try
            While FichierLecture.Peek <> -1
                LigneFichier = FichierLecture.ReadLine
                LigneFichier = Trim(LigneFichier)
                If LigneFichier = Str Then
                    While FichierLecture.Peek <> -1
                        LigneFichier = FichierLecture.ReadLine
                        If InStr(LigneFichier, "@") <> 0 Then GoTo Terminer
                        LigneFichier = Trim(LigneFichier)
                        If LigneFichier <> "" Then
                            ' Each line opens in green bold, and every period closes bold and
                            ' switches to black, so the text up to the first period stands out.
                            ' Later periods add extra closing tags.
                            LigneFichier = "<font color = 'green'><b>" & LigneFichier
                            LigneFichier = Replace(LigneFichier, ".", ".</b><font color = 'black'>", 1, -1, vbBinaryCompare)
                            EntreeTrouvee = EntreeTrouvee & vbNewLine & LigneFichier
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Terminer:
        FichierLecture.Close()

        If EntreeTrouvee <> "" Then
            DocumentSpecifique = "x"

            Try
                ' There is no asterisk removal here, unlike the Burkitt and BCP pages.
                EntreeTrouvee = Replace(EntreeTrouvee, "]", "]<font color = 'black'>", 1, -1, vbBinaryCompare)
                If InStr(EntreeTrouvee, "@") <> 0 Then
                    EntreeTrouvee = Mid(EntreeTrouvee, 1, InStr(EntreeTrouvee, "@") - 3)
                End If

                EntreeTrouvee = Replace(EntreeTrouvee, vbNewLine, vbNewLine & "<br>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, "(", "(<font color = 'blue'>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, ")", "<font color = 'black'>)", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Trim(EntreeTrouvee)
                EntreeTrouvee = Replace(EntreeTrouvee, "_", " ", 1, -1, vbBinaryCompare)
            Catch ex As Exception

            End Try
        Else
            DocumentSpecifique = ""
        End If

        Dim Entree As String = ""
        Try
            EmplacementDuFichier(366, Entree)
            Dim DocDef As String = "<a name = 'VWS'><a href = '#menu'><img alt = 'Vincent, Word Studies in the New Testament' src='" & Entree & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Vincent, Word Studies in the New Testament</font><font face = 'Gentium' size = '3'></b> "
            If DocumentSpecifique = "" Then EntreeTrouvee = "<br>Aucune entrée."
            EntreeTrouvee = DocDef & "<br><font face= 'Gentium' size = '3'>" & EntreeTrouvee & "</b><font color = 'black'>"

            Dim NomDuDoc As String = ""
            Try
                Scripturize_Threading(EntreeTrouvee)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(365, NomDuDoc)
            ' Output path from index 365 and image path from index 366.
            EnregistreCeDocument(EntreeTrouvee, NomDuDoc)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_VWS_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Handles only range-style headers: each "@" line in the chapter is passed to
    ''' VerifSiMonVersetEstDansCeRange, and the first one that contains the verse supplies the
    ''' entry. The result is saved without going through Scripturize_Threading.
    ''' </summary>
    Private Sub Ajouter_Catena_Threading(ByVal mot As String)
        Dim NomDuFichierVerset As String = ""
        EmplacementDuFichier(24, NomDuFichierVerset)
        Dim Fichier As New StreamReader(NomDuFichierVerset)
        Dim Verset As String = Fichier.ReadToEnd
        Fichier.Close()

        Dim NomDuFichier As String = ""
        Dim VersetDansLeRange As Boolean = False
        EmplacementDuFichier(654, NomDuFichier)
        Dim FichierLecture As New StreamReader(NomDuFichier)
        Dim LigneFichier = ""
        Dim LivreFR = ""
        Dim Livre = Mid(mot, 1, 3)
        DecodeAbrev(LivreFR, Livre)
        ' Str uses the book name as DecodeAbrev leaves it, with no conversion to English. If Livre
        ' stays "Mat", mot "Mat 5:3" gives Str "Mat 5:3" and Str2 "Mat 5:".
        Dim Str = Livre & Mid(mot, 4, mot.Length)
        ' Without a colon InStr is 0 and Str2 is empty, so every line containing "@" becomes a
        ' candidate header.
        Dim Str2 = Mid(Str, 1, InStr(Str, ":"))

        Dim DocumentSpecifique As String = ""
        Dim EntreeTrouvee As String = ""

        Dim Rangeverset As String = ""

        Try
            While FichierLecture.Peek <> -1
                LigneFichier = FichierLecture.ReadLine
                If InStr(LigneFichier, "@" & Str2) <> 0 Then
                    Rangeverset = Replace(LigneFichier, "@", "", 1, -1, vbBinaryCompare)
                    ' The arguments come in the same order as in Ajouter_BCP_Threading: first the
                    ' header with "@" removed, then the reference.
                    VerifSiMonVersetEstDansCeRange(Rangeverset, Str, Verset, VersetDansLeRange)
                    If VersetDansLeRange = True Then
                        ' The matching header, in bold, becomes the first line of the entry; the
                        ' assignment replaces rather than appends.
                        EntreeTrouvee = "<b>" & Replace(LigneFichier, "@", "", 1, -1, vbBinaryCompare) & "</b>"
                        While FichierLecture.Peek <> -1
                            LigneFichier = FichierLecture.ReadLine
                            If InStr(LigneFichier, "@") <> 0 Then GoTo Terminer
                            ' Lines are not trimmed here, so a line of spaces only is still kept.
                            If LigneFichier <> "" Then
                                ' Text up to and including the first colon turns green and the
                                ' rest turns black; lines starting with "Ver " are left alone.
                                If InStr(LigneFichier, ":") <> 0 And Mid(LigneFichier, 1, 4) <> "Ver " Then
                                    Rangeverset = "</i><font color = 'green'>" & Mid(LigneFichier, 1, InStr(LigneFichier, ":")) & "<font color = 'black'>"
                                    LigneFichier = Rangeverset & Mid(LigneFichier, InStr(LigneFichier, ":") + 1, LigneFichier.Length)
                                End If
                                ' The test runs on the already rewritten line. The inserted tags
                                ' contain no period, so it finds the first period of the text, and
                                ' the part before it turns green. The closing tag here is written
                                ' as "<font black>".
                                If InStr(LigneFichier, ".") <> 0 And Mid(LigneFichier, 1, 4) <> "Ver " Then
                                    Rangeverset = "</i><font color = 'green'>" & Mid(LigneFichier, 1, InStr(LigneFichier, ".")) & "<font black>"
                                    LigneFichier = Rangeverset & Mid(LigneFichier, InStr(LigneFichier, ".") + 1, LigneFichier.Length)
                                End If
                                ' Lines starting with "Ver " are shown grey and italic and then
                                ' reset to black.
                                If Mid(LigneFichier, 1, 4) = "Ver " Then LigneFichier = "<font color = 'grey'><i>" & LigneFichier & "</i><font color = 'black'>"
                                ' Each line is prefixed with "</i>" to end any italic left open by
                                ' an earlier "Ver " line.
                                EntreeTrouvee = EntreeTrouvee & vbNewLine & "</i>" & LigneFichier
                            End If
                        End While
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
Terminer:
        FichierLecture.Close()

        If EntreeTrouvee <> "" Then
            DocumentSpecifique = "x"

            Try
                EntreeTrouvee = Replace(EntreeTrouvee, "*", "", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, "]", "]<font color = 'black'>", 1, -1, vbBinaryCompare)
                If InStr(EntreeTrouvee, "@") <> 0 Then
                    EntreeTrouvee = Mid(EntreeTrouvee, 1, InStr(EntreeTrouvee, "@") - 3)
                End If

                EntreeTrouvee = Replace(EntreeTrouvee, vbNewLine, vbNewLine & "<br>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, "(", "(<font color = 'blue'>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, ")", "<font color = 'black'>)", 1, -1, vbBinaryCompare)
                ' Semicolons and periods in the whole entry, header included, are followed by a
                ' black font tag, which ends any green run at that point.
                EntreeTrouvee = Replace(EntreeTrouvee, ";", ";<font color = 'black'>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Replace(EntreeTrouvee, ".", ".<font color = 'black'>", 1, -1, vbBinaryCompare)
                EntreeTrouvee = Trim(EntreeTrouvee)
            Catch ex As Exception

            End Try
        Else
            DocumentSpecifique = ""
        End If

        Dim Entree As String = ""
        Try
            EmplacementDuFichier(653, Entree)
            Dim DocDef As String = "<a name = 'CAT'><a href = '#menu'><img alt = 'Thomas d''Aquin, Catena Aurea' src='" & Entree & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Thomas d'Aquin, Catena Aurea</font><font face = 'Gentium' size = '3'></b> "
            If DocumentSpecifique = "" Then EntreeTrouvee = "<br>Aucune entrée."
            EntreeTrouvee = DocDef & "<br><font face= 'Gentium' size = '3'>" & EntreeTrouvee & "</b><font color = 'black'>"

            Dim NomDuDoc As String = ""
            ' Output path from index 652 and image path from index 653. Unlike the other pages,
            ' this HTML is not passed to Scripturize_Threading.
            EmplacementDuFichier(652, NomDuDoc)
            EnregistreCeDocument(EntreeTrouvee, NomDuDoc)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Catena_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

#End Region

End Class
