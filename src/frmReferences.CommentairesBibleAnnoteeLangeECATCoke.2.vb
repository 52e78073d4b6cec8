' Builds four HTML sections for a Bible passage given as a three-letter book abbreviation, a space
' and chapter:verse, such as "Act 20:35". Each routine gets a source file path from
' EmplacementDuFichier by numeric code, scans the file for the block that belongs to the passage,
' wraps that text in font tags, prepends a linked header image and title, passes the result to
' Scripturize, and writes it with EnregistreCeDocument to a second numbered path. The routines
' share no fields. Each builds its strings locally and writes its own output, so they can be
' called in any order. When a file is read but no block matches, the section is still written with
' "Aucune entrée." in place of the text. Exceptions are mostly caught and dropped, or logged
' through BP_Log.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.OleDb
Imports System.Management
Imports System.Security.Cryptography.MD5CryptoServiceProvider
Imports System.Text.RegularExpressions.RegexOptions
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up passage, a reference like "Act 20:35", in the per-book file, formats the passage as
    ''' HTML and saves it to the path returned for 375.
    ''' </summary>
    Private Sub Ajouter_BibleAnnotee(ByVal passage As String)

        ' Starts as the path for code 495; its "BA.bpf" part is later swapped for the book's own
        ' text file name.
        Dim Base_De_Données As String = ""
        ' Filled by DecodeAbrev from the first three characters, then used as the per-book file
        ' name and passed to BibleAnnotee_RefFichier and ATouNT.
        Dim NomFichier As String = "" 'sera Apo
        Dim Book As String = ""
        Dim Abrev As String = ""
        '
        Dim str As StreamReader 'declaration du StreamReader
        str = Nothing
        Dim str2 As String 'declaration de la chaine lue dans le fichier correspondant au StreamReader
        str2 = ""


        Dim texte_reference As String
        texte_reference = ""
        Dim containsBibleAnnotee As String = ""
        Dim exists As String = ""
        Dim UrlPerso As String
        UrlPerso = ""

        'données d'entrée
        Abrev = Mid(passage, 1, 3) 'on connait le livre
        Call DecodeAbrev(NomFichier, Abrev)
        ' Takes everything after the first space. "Act 20:35" gives "20:35". With no space, InStr
        ' returns 0 and Book becomes the whole passage.
        Book = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' InStr is taken on passage, not Book, so this length runs past the colon and the check below
        ' does the real cut; for "Act 20:35", Book goes "20:35" to "20:35" to "20".
        Book = Mid(Book, 1, InStr(passage, ":") - 1)
        Dim reste As String = Mid(passage, InStr(passage, ":") + 1, passage.Length) 'e.g. 20:35 --> 35
        ' This cut at the first colon of Book is what actually leaves only the chapter number.
        If InStr(Book, ":") <> 0 Then
            Book = Mid(Book, 1, InStr(Book, ":") - 1)
        End If
        '
        Call BibleAnnotee_RefFichier(NomFichier, Book, UrlPerso)
        UrlPerso = Replace(UrlPerso, "_pl.html", "")
        '
        Dim texteATrouverA As String = "<font class=""cp"">" + Book + "</font><font class=""vs"">." + reste + "</font>"
        ' Start of any chapter/verse marker. Seeing it without texteATrouverA means the next verse
        ' came before any note.
        Dim texteATrouverB As String = "<font class=""cp"
        ' Anchor line that opens the book section in NT files; the file content is cut to start
        ' there.
        Dim texteATrouverC As String = "@" + UrlPerso
        '
        Call EmplacementDuFichier(495, Base_De_Données) 'adresse du fichier à traiter
        ' For example, a path ending "\BA.bpf" with NomFichier "X" becomes a path ending "\X.txt"
        ' in the same folder.
        Base_De_Données = Replace(Base_De_Données, "BA.bpf", NomFichier + ".txt")
        '
        If File.Exists(Base_De_Données) Then 'vérification de l'existence du fichier
            Dim contenu As String = ""
            ' The whole file is read into memory and the reader is closed before any parsing
            ' starts.
            str = New StreamReader(Base_De_Données) 'instanciation du StreamReader
            contenu = str.ReadToEnd
            str.Close()
            '
            'extraction textuelle de la reference biblique
            Dim test As String = ""
            ' test picks the parser. "NT" searches by chapter/verse markup; any other value uses
            ' the "mul" table layout below.
            Call ATouNT(NomFichier, test)

            If test = "NT" Then
                Try
                    ' If the anchor is absent, InStr returns 0 and Mid rejects a start of 0. The
                    ' Catch then leaves contenu whole, so the search runs over the entire file.
                    contenu = Mid(contenu, InStr(contenu, texteATrouverC), contenu.Length)
                Catch
                End Try
                Dim t() As String = contenu.Split(vbCrLf)
                texte_reference = ""
                ' lg is also advanced inside the loop body, so lines consumed by the inner loops
                ' are not revisited by the For.
                For lg = LBound(t) To UBound(t)
                    str2 = t(lg)
                    ' Two phases follow the verse marker. First, skip forward to a line holding
                    ' "nm" in quotes, abandoning the search if another verse marker appears. Then
                    ' collect lines until the next "nm".
                    If InStr(str2, texteATrouverA) <> 0 Then 'repérage du nom du livre et du chapitre
                        Do While True
                            ' End-of-array guard. Exit For ends the whole search, keeping whatever
                            ' text was gathered.
                            If lg >= UBound(t) Then Exit For
                            lg = lg + 1
                            str2 = t(lg)
                            If InStr(str2, "@") <> 0 Then
                                texte_reference = texte_reference
                            End If
                            If InStr(str2, texteATrouverB) <> 0 And InStr(str2, texteATrouverA) = 0 Then 'repérage du n° de verset
                                Exit For
                            End If
                            If InStr(str2, """nm""") <> 0 Then Exit Do
                        Loop

                        ' Collected lines are joined with spaces. The closing "nm" line ends the
                        ' search, so only the first matching verse is used.
                        Do While True
                            If lg >= UBound(t) Then Exit For
                            lg = lg + 1
                            str2 = t(lg)
                            If InStr(str2, """nm""") <> 0 Then
                                Exit For
                            Else
                                texte_reference = texte_reference + " " + str2
                            End If
                        Loop
                    End If

                Next lg

            End If

            ' Table layout: a header row names the chapter, and rows are then skipped up to the
            ' cell that closes the verse number.
            If test <> "NT" Then
                Try
                    Dim t() As String = contenu.Split(vbCrLf)
                    Dim texteATrouverMul As String = """mul"""
                    ' Header rows end with the chapter in a cell, e.g. " 20</font></td>" for
                    ' chapter 20.
                    Dim texteATrouverLivre As String = " " + Book + "</font></td>"
                    '
                    Dim contenu2 As String = contenu
                    Dim test2 As String = ""
                    Dim Apo As Boolean = False
                    ' For verse 35 this is ">35</div></td>", the tag that closes the verse cell.
                    Dim texteFin As String = ">" + Trim(reste) + "</div></td>"
                    For lg = LBound(t) To UBound(t)
                        str2 = t(lg)
                        ' test2 keeps the text after the last backslash of the latest "@" line:
                        ' "@a\b\c" gives "c". An "@" line with no backslash makes Mid throw, and
                        ' the Catch ends this branch.
                        If InStr(str2, "@") <> 0 Then
                            test2 = str2
                            test2 = StrReverse(test2)
                            test2 = Mid(test2, 1, InStr(test2, "\") - 1)
                            test2 = StrReverse(test2)
                        End If
                        If InStr(str2, texteATrouverMul) <> 0 And Strings.Right(str2, texteATrouverLivre.Length) = texteATrouverLivre Then
                            Apo = True
                            ' There is no bound check here. Running past the last line raises, and
                            ' the Catch keeps texte_reference as built so far.
                            Do
                                lg = lg + 1
                                str2 = t(lg)
                            Loop Until InStr(str2, texteFin) <> 0
                            ' Lines are joined with line breaks until one contains "azure"; that
                            ' line ends the whole search.
                            Do While True
                                lg = lg + 1
                                str2 = t(lg)
                                If InStr(str2, "azure") <> 0 Then Exit For
                                texte_reference = texte_reference + vbCrLf + str2
                            Loop
                        End If
                    Next lg
                    If Apo = True Then contenu2 = Mid(contenu2, InStr(contenu2, test2), contenu2.Length)
                Catch
                End Try
            End If

            '
            'aménagement de l'affichage
            '
            If texte_reference <> "" Then
                containsBibleAnnotee = "x"
                ' Opens with "</b>" to close the bold of the header that is later placed before
                ' it.
                texte_reference = "</b>" + "<font color = 'black'>" + texte_reference
                Try
                    If InStr(texte_reference, "@") <> 0 Then
                        ' Keeps the text up to two characters before the first "@". With "@" at
                        ' position 50, 47 characters remain.
                        texte_reference = Mid(texte_reference, 1, InStr(texte_reference, "@") - 3)
                    End If
                    texte_reference = Replace(texte_reference, vbCrLf, vbCrLf + "<br>")
                    ' Text inside parentheses is shown in blue, and colour returns to black before
                    ' each closing parenthesis.
                    texte_reference = Replace(texte_reference, "(", "(<font color = 'blue'>")
                    texte_reference = Replace(texte_reference, ")", "<font color = 'black'>)")
                    texte_reference = Trim(texte_reference)
                    ' Renaming "<img" keeps embedded image tags from being rendered.
                    texte_reference = Replace(texte_reference, "<img", "<xmg")
                    ' When a "?" is present, everything from the start up to the first "?" is
                    ' green and bold, and every "?" is followed by a switch back to black.
                    If InStr(texte_reference, "?") <> 0 Then
                        texte_reference = "<font face = 'Gentium' size = '3' color = 'green'><b>" + texte_reference
                        texte_reference = Replace(texte_reference, "?", "?" + "<font color = 'black'></b>")
                    End If
                    texte_reference = Replace(texte_reference, ChrW(8832), "")
                Catch
                End Try
            Else
                containsBibleAnnotee = ""
            End If
            '
            'affichage du document
Sortie:
            '
            exists = ""
            Try
                ' Code 374 gives the header image path.
                Call EmplacementDuFichier(374, exists)
                Dim entete As String = "<a name = 'BA'>" & _
                "<a href = '#menu'>" & _
                "<img alt = 'Godet, Bible Annotée' " _
                & "src='" + exists _
                + "' width='38' height='57' border = '0' /></a>" & _
                "<b><font size = '4'>  Godet, Bible Annotée</font><font face = 'Gentium' size = '3'></b> "
                ' The empty marker means nothing matched, so a placeholder is written instead of
                ' the text.
                If containsBibleAnnotee = "" Then
                    texte_reference = "<br>Aucune entrée."
                End If
                texte_reference = entete & "<br><font face= 'Gentium' size = '3'>" + texte_reference + "</b><font color = 'black'>"
                '
                Dim sortie As String = ""
                Try
                    ' Any exception from Scripturize is dropped, so the document is still saved.
                    Scripturize(texte_reference)
                Catch
                End Try
                '
                Call EmplacementDuFichier(375, sortie)
                '
                Call EnregistreCeDocument(texte_reference, sortie)

            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Looks up passage in the Lange file for its testament and saves the formatted entry to the path
    ''' returned for 378.
    ''' </summary>
    Private Sub Ajouter_LANGE(ByVal passage As String)

        Dim fichier As String = ""
        Dim NomFichier As String = "" 'sera Godet
        Dim Abrev As String = Mid(passage, 1, 3)
        ' ATouNT then overwrites Abrev with the testament, so only passage still holds the book
        ' abbreviation after this.
        Call DecodeAbrev(NomFichier, Abrev)
        Call ATouNT(NomFichier, Abrev)
        ' NT passages are read from the file for code 377, all others from the file for 376.
        If Abrev = "NT" Then
            Call EmplacementDuFichier(377, fichier)
        Else
            Call EmplacementDuFichier(376, fichier) 'adresse du fichier à traiter
        End If
        ' Every "Phi" in passage becomes "Php", so "Phi 2:5" is searched as "Php 2:5".
        passage = Replace(passage, "Phi", "Php")
        Dim str As New StreamReader(fichier) 'instanciation du StreamReader
        Dim str2 As String = ""
        ' Key: passage plus ".", spaces turned to "_", then a trailing space. "Php 2:5" gives
        ' "Php_2:5. ", which does not match the start of "Php_2:50. ".
        Dim oldMot As String = passage + "."
        oldMot = Replace(oldMot, " ", "_")
        oldMot = oldMot + " "
        ' Prefix up to and including the first "_", e.g. "Php_". The next line starting with it is
        ' the next entry of the same book and ends the block.
        Dim oldMot2 As String = Mid(oldMot, 1, InStr(oldMot, "_"))
        Dim oldMotA2 As String = ""
        Try
            Do While str.Peek <> -1
                str2 = str.ReadLine()
                str2 = Trim(str2)
                ' Lines are trimmed before the key is compared, so indented entry headers still
                ' match.
                If Strings.Left(str2, oldMot.Length) = oldMot Then
                    oldMotA2 = str2
                    Do While True
                        str2 = str.ReadLine 'mot
                        If str2 Is Nothing Then Exit Do
                        ' Compared before trimming, so an indented line that starts with the book
                        ' prefix does not end the block.
                        If Strings.Left(str2, oldMot2.Length) = oldMot2 Then Exit Do
                        str2 = Trim(str2)
                        If str2 <> "" Then oldMotA2 = oldMotA2 + vbCrLf + str2
                    Loop
                    ' Only the first matching entry is used.
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Call BP_Log(ex.Message + vbCrLf + ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' The Catch does not rethrow, so the reader is closed even after a read error.
        str.Close() 'fermeture du fichier
        Dim containsLange As String = ""
        If oldMotA2 <> "" Then
            containsLange = "x"
            'sortie
            Try
                ' The entry starts blue, and every "]" switches to black, so only text before the
                ' first "]" stays blue.
                oldMotA2 = "<font color = 'blue'>" + oldMotA2
                oldMotA2 = Replace(oldMotA2, "]", "]" + "<font color = 'black'>")
                If InStr(oldMotA2, "@") <> 0 Then
                    oldMotA2 = Mid(oldMotA2, 1, InStr(oldMotA2, "@") - 3)
                End If
                oldMotA2 = Replace(oldMotA2, vbCrLf, vbCrLf + "<br>")
                oldMotA2 = Replace(oldMotA2, "(", "(<font color = 'blue'>")
                oldMotA2 = Replace(oldMotA2, ")", "<font color = 'black'>)")
                oldMotA2 = Trim(oldMotA2)
                ' Turns the key's underscores back into spaces, so "Php_2:5." displays as "Php
                ' 2:5.".
                oldMotA2 = Replace(oldMotA2, "_", " ")
            Catch
            End Try
        Else
            containsLange = ""
        End If
        '
        Dim exists As String = ""
        Try
            ' Code 379 gives the header image path.
            Call EmplacementDuFichier(379, exists)
            Dim entete As String = "<a name = 'LANGE'>" & _
                "<a href = '#menu'>" & _
                "<img alt = 'Lange, A Commentary on the Holy Scriptures' " _
                & "src='" + exists _
                + "' width='38' height='57' border = '0' /></a>" & _
                "<b><font size = '4'>  Lange, A Commentary on the Holy Scriptures</font><font face = 'Gentium' size = '3'></b> "
            If containsLange = "" Then
                oldMotA2 = "<br>Aucune entrée."
            End If
            oldMotA2 = entete & "<br><font face= 'Gentium' size = '3'>" + oldMotA2 + "<font color = 'black'>"
            Dim sortie As String = ""
            Try
                Scripturize(oldMotA2)
            Catch
            End Try
            Call EmplacementDuFichier(378, sortie)
            Call EnregistreCeDocument(oldMotA2, sortie)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Lists the eCATENA entries for passage and saves them to the path returned for 381.
    ''' </summary>
    Private Sub Ajouter_eCAT(ByVal passage As String)
        Dim fichier As String = ""
        ' Code 380 gives the single source file used for every book.
        Call EmplacementDuFichier(380, fichier) 'adresse du fichier à traiter
        Dim NomFichier As String = "" 'sera Apo
        Dim Abrev As String = Mid(passage, 1, 3)
        Call DecodeAbrev(NomFichier, Abrev)
        ' LivresFRtoEN rewrites Abrev, and the rewritten form is what goes into the "@" key.
        Call LivresFRtoEN(NomFichier, Abrev)
        Dim str As New StreamReader(fichier) 'instanciation du StreamReader
        Dim str2 As String = ""
        ' The key is "@", the abbreviation as rewritten by LivresFRtoEN, then passage from its fourth
        ' character. The match is on prefix, but a key ending "8:2" does not accept a line for
        ' verse 20; the first match wins.
        Dim oldMot As String = "@" & Abrev & Mid(passage, 4, passage.Length)
        Dim containseCAT As String = ""
        Dim RésultatseCAT As String = ""
        Dim exists As String = ""
        ' Code 383 gives the small icon placed before each bold line. exists is reused for the
        ' header image further down.
        Call EmplacementDuFichier(383, exists)
        ' Lines are taken in pairs: a bold line with the icon, then an indented grey italic line,
        ' and the flag flips after each.
        Dim blueLeftj As Boolean = False
        Try
            Do While str.Peek <> -1
                str2 = str.ReadLine()
                str2 = Trim(str2)
                If Strings.Left(str2, oldMot.Length) = oldMot AndAlso Not (str2.Length > oldMot.Length AndAlso Char.IsDigit(str2(oldMot.Length))) Then
                    blueLeftj = True
                    Do While True
                        str2 = str.ReadLine 'mot
                        If str2 Is Nothing Then Exit Do
                        ' Any "@" line starts the next key and ends this block.
                        If InStr(str2, "@") <> 0 Then Exit Do
                        str2 = Trim(str2)
                        If str2 <> "" Then
                            ' Lines containing "http" are skipped and do not flip the pair flag.
                            If InStr(str2, "http") = 0 Then
                                If blueLeftj = True Then
                                    RésultatseCAT = RésultatseCAT + "<br><b><img src='" + exists + "' border='0' /> " + str2 + "</b>"
                                    blueLeftj = False
                                Else
                                    RésultatseCAT = RésultatseCAT + "<i>" + "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" + "<font color = 'grey'>" + str2 + "<font color = 'black'>" + "</i>"
                                    blueLeftj = True
                                End If
                            End If
                        End If
                    Loop
                    ' Only the first matching key is used.
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Call BP_Log(ex.Message + vbCrLf + ex.Message & vbCrLf & ex.StackTrace)
        End Try
        str.Close() 'fermeture du fichier
        If RésultatseCAT <> "" Then
            containseCAT = "x"
            'sortie
            Try
                RésultatseCAT = Replace(RésultatseCAT, vbCrLf, vbCrLf + "<br>")
                ' Underscores in the gathered lines are shown as spaces.
                RésultatseCAT = Replace(RésultatseCAT, "_", " ")
            Catch
            End Try
        Else
            containseCAT = ""
        End If
        Try
            ' Code 382 gives the header image, replacing the icon path held in exists.
            Call EmplacementDuFichier(382, exists)
            Dim entete As String = "<a name = 'eCAT'>" & _
                "<a href = '#menu'>" & _
                "<img alt = 'eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers' " _
                & "src='" + exists _
                + "' width='38' height='57' border = '0' /></a>" & _
                "<b><font size = '4'>  eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers</font><font face = 'Gentium' size = '3'></b> "
            If containseCAT = "" Then
                RésultatseCAT = "<br>Aucune entrée."
            End If
            RésultatseCAT = entete & "<br><font face= 'Gentium' size = '3'>" + RésultatseCAT + "</b><font color = 'black'>"
            Dim sortie As String = ""

            Try
                Scripturize(RésultatseCAT)
            Catch
            End Try

            ' Code 381 is the output path for this section.
            Call EmplacementDuFichier(381, sortie)
            Call EnregistreCeDocument(RésultatseCAT, sortie)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Gets Coke's notes for passage with the same "@" key as eCATENA and saves them to the path
    ''' returned for 385.
    ''' </summary>
    Private Sub Ajouter_COKE(ByVal passage As String)

        Dim fichier As String = ""
        ' Code 384 gives the source file for this section.
        Call EmplacementDuFichier(384, fichier) 'adresse du fichier à traiter
        Dim str As New StreamReader(fichier) 'instanciation du StreamReader
        Dim str2 As String = ""
        Dim NomFichier As String = "" 'sera Apo
        Dim Abrev As String = Mid(passage, 1, 3)
        Call DecodeAbrev(NomFichier, Abrev)
        Call LivresFRtoEN(NomFichier, Abrev)
        ' Same "@" key and digit test as Ajouter_eCAT: for a key ending "8:2", "@…8:20" is
        ' rejected and "@…8:2 notes" is accepted.
        Dim oldMot As String = "@" & Abrev & Mid(passage, 4, passage.Length)
        Dim containsCOKE As String = ""
        Dim ResultatsCOKE As String = ""
        Dim exists As String = ""

        Try
            Do While str.Peek <> -1
                str2 = str.ReadLine()
                str2 = Trim(str2)
                If Strings.Left(str2, oldMot.Length) = oldMot AndAlso Not (str2.Length > oldMot.Length AndAlso Char.IsDigit(str2(oldMot.Length))) Then
                    Do While True
                        str2 = str.ReadLine 'mot
                        If str2 Is Nothing Then Exit Do
                        If InStr(str2, "@") <> 0 Then Exit Do
                        str2 = Trim(str2)
                        ' Each line is prefixed with a line break, so after the "<br>" replacement
                        ' the section opens with a line break.
                        If str2 <> "" Then ResultatsCOKE = ResultatsCOKE + vbCrLf + str2
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Call BP_Log(ex.Message + vbCrLf + ex.Message & vbCrLf & ex.StackTrace)
        End Try
        str.Close() 'fermeture du fichier
        If ResultatsCOKE <> "" Then
            containsCOKE = "x"
            'sortie
            Try
                ' Text between braces is shown green and bold, and the closing brace returns to
                ' black.
                ResultatsCOKE = Replace(ResultatsCOKE, "{", "<font color = 'green'><b>")
                ResultatsCOKE = Replace(ResultatsCOKE, "}", "<font color = 'black'></b>")
                ' Each "]" resets the colour to black after any bracketed label.
                ResultatsCOKE = Replace(ResultatsCOKE, "]", "]" + "<font color = 'black'>")
                If InStr(ResultatsCOKE, "@") <> 0 Then
                    ResultatsCOKE = Mid(ResultatsCOKE, 1, InStr(ResultatsCOKE, "@") - 3)
                End If
                ResultatsCOKE = Replace(ResultatsCOKE, vbCrLf, vbCrLf + "<br>")
                ResultatsCOKE = Replace(ResultatsCOKE, "(", "(<font color = 'blue'>")
                ResultatsCOKE = Replace(ResultatsCOKE, ")", "<font color = 'black'>)")
                ResultatsCOKE = Trim(ResultatsCOKE)
                ' Underscores are displayed as spaces.
                ResultatsCOKE = Replace(ResultatsCOKE, "_", " ")
            Catch
            End Try
        Else
            containsCOKE = ""
        End If
        '
        exists = ""
        Try
            ' Code 386 gives the header image path.
            Call EmplacementDuFichier(386, exists)
            Dim entete As String = "<a name = 'COKE'>" & _
                "<a href = '#menu'>" & _
                "<img alt = 'Coke, Commentary on the Holy Bible' " _
                & "src='" + exists _
                + "' width='38' height='57' border = '0' /></a>" & _
                "<b><font size = '4'>  Coke, Commentary on the Holy Bible</font><font face = 'Gentium' size = '3'></b> "
            If containsCOKE = "" Then
                ResultatsCOKE = "<br>Aucune entrée."
            End If
            ResultatsCOKE = entete & "<br><font face= 'Gentium' size = '3'>" + ResultatsCOKE + "</b><font color = 'black'>"
            '
            Dim sortie As String = ""

            Try
                Scripturize(ResultatsCOKE)
            Catch
            End Try

            ' Code 385 is the output path for this section.
            Call EmplacementDuFichier(385, sortie)
            Call EnregistreCeDocument(ResultatsCOKE, sortie)
        Catch
        End Try

    End Sub
End Class
