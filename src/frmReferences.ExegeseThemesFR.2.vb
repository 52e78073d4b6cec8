' Builds HTML fragments of cross-references for one Bible verse and saves them through
' EnregistreCeDocument. Exegese_ThemesFR gathers theme numbers from three passes: a reference file
' searched by verse, a theme list searched by book name, and the same theme list searched by each
' long word of the verse text read with frmMain.LireBible_BW. It then turns each number into a
' linked title through ThemesFR_NumThemesToTitre. ThemesFR_NumThemesToTitre and
' ThemesFR_NumThemesToContent both pad a theme number to five digits and scan one theme file for a
' line containing that number followed by " \". Apparat_Mirecurensia reads the verse's BHS text,
' finds its entry in an apparatus file, highlights the matching word and also appends a summary to
' a toolbar tooltip.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The only output is the HTML file written at the end. tx collects comma-separated theme
    ''' numbers across the three passes, in that order, and is then rebuilt as HTML lines.
    ''' </summary>
    Public Sub Exegese_ThemesFR(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim emp As String = ""
        EmplacementDuFichier(CStr(176), emp)
        Dim sr2 As New System.IO.StreamReader(emp)
        Dim liste As String = ""
        ' For livre "Gn", chapitre "1" and verset "3" the key is "-Gn 1.3 ". The trailing space
        ' stops it from matching "-Gn 1.31 ".
        Dim aref As String = ("-" + livre + " " + chapitre + "." + verset + " ")
        Dim test As String = ""
        Dim tx As String = ""
        Try
            Do While sr2.Peek <> -1
                liste = sr2.ReadLine
                liste = Trim(liste)

                If InStr(liste, aref, CompareMethod.Binary) <> 0 Then
                    ' Keeps only the text after the key on the matching line. SuppressionLettres
                    ' then works on that text in place.
                    liste = Mid(liste, InStr(liste, aref, CompareMethod.Binary) + aref.Length, liste.Length)
                    SuppressionLettres(liste)
                    ' Every piece is prefixed with a separator, so tx starts with one; the Mid(tx,
                    ' 2, ...) step further down removes it.
                    tx = tx + ", " + liste
                    ' Continuation lines belong to the same entry until a line contains " -",
                    ' which starts another reference. Exit Try leaves both loops, so only the
                    ' first matching entry is read.
                    Do
                        liste = sr2.ReadLine()
                        If liste Is Nothing Then Exit Try
                        If InStr(liste, " -", CompareMethod.Binary) <> 0 Then Exit Try
                        liste = Trim(liste)
                        If liste <> "" Then
                            SuppressionLettres(liste)
                            tx = tx + ", " + liste

                        End If
                    Loop
                End If


            Loop
        Catch er As Exception
            ' After a logged error the method goes on with whatever tx already holds.
            BP_Log(er.Message + vbCrLf + er.Message + vbCrLf + er.StackTrace)
        End Try
        sr2.Close()

        'reprendre à partir de la liste des themes
        '*********************************************************************

        Dim book As String = livre
        SuppressionChiffres(book)
        Dim txt As String = ""
        EmplacementDuFichier(CStr(160), txt)
        Dim sr1 As New System.IO.StreamReader(txt)

        Do While sr1.Peek <> -1
            liste = sr1.ReadLine
            ' The match ignores case and is a substring match, so any line that merely contains
            ' the book text counts.
            If InStr(liste.ToLower, book.ToLower, CompareMethod.Binary) <> 0 Then
                ' Matching lines are expected to start with the theme number followed by a space.
                ' The number is the first token, cut to its last five characters.
                liste = Mid(liste, 1, InStr(liste, " ", CompareMethod.Binary) - 1)
                ' Up to six leading zeros are then stripped. For example "00042" becomes "42", and
                ' "00000" becomes an empty string.
                liste = Strings.Right(liste, 5)
                If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                ' Numbers found by book name are appended without the duplicate check used in the
                ' word pass below.
                tx = tx + "," + liste
            End If

        Loop
        sr1.Close()

        '*********************************************************************
        'enleve les lettres de la liste et établie une nouvelle liste de mots
        '*********************************************************************
        Dim texte As String = ""
        Dim refTexte As String = ""
        frmMain.LireBible_BW(livre, chapitre, verset, "LSG", texte, refTexte, False)
        texte = texte.ToLower
        ' Drops the first space-separated token of the verse text, keeping only the words after
        ' it.
        texte = Mid(texte, InStr(texte, " ", CompareMethod.Binary) + 1, texte.Length)
        SuppresionPonctuationSimple(texte)

        '*********************************************************************
        'NE RETIENT QUE LES MOTS DE PLUS DE xx LETTRES
        '*********************************************************************
        Dim idx1 As Integer = 0
        ' Splitting on single spaces can yield empty entries when spaces are doubled; the length
        ' test below skips them.
        Dim ar1() As String = texte.Split(" "c)

        For idx1 = LBound(ar1) To UBound(ar1)
            book = ar1(idx1)
            ' Only words of five or more characters are looked up. For example "dieu" is skipped
            ' and "lumière" is searched. A search word also matches longer lines that contain it,
            ' so "terre" matches "terrestre".
            If book.Length > 4 Then
                ' The theme list is reread from its start for each word looked up.
                sr1 = New System.IO.StreamReader(txt)
                'chercher la ref du mot avec le FICHIERSDEREFERENCES
                Do While sr1.Peek <> -1
                    liste = sr1.ReadLine
                    If InStr(liste.ToLower, book.ToLower, CompareMethod.Binary) <> 0 Then
                        liste = Mid(liste, 1, InStr(liste, " ", CompareMethod.Binary) - 1)
                        liste = Strings.Right(liste, 5)
                        If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                        If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                        If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                        If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                        If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)
                        If Strings.Left(liste, 1) = "0" Then liste = Mid(liste, 2, liste.Length)

                        ' A number is added only if "," plus the number plus "," does not already
                        ' occur in tx followed by ",".
                        If InStr(tx + ",", "," + liste + ",", CompareMethod.Binary) = 0 Then
                            tx = tx + "," + liste
                        End If
                    End If
                Loop
                sr1.Close()
            End If
        Next
        '*********************************************************************

        If tx <> "" Then
            Dim num As String = ""
            Dim temp() As String = Nothing
            Dim titre As String = ""
            Dim affiche As String = ""
            EmplacementDuFichier(CStr(383), affiche)
            ' Removes the separator in front of the first number. The Trim below removes the space
            ' left by the ", " separators of the first pass.
            tx = Mid(tx, 2, tx.Length)
            temp = tx.Split(","c)

            tx = ""
            For idx1 = LBound(temp) To UBound(temp)
                num = temp(idx1)
                num = Trim(num)
                ' ThemesFR_NumThemesToTitre sets titre only when it finds the number. That is why
                ' titre is reset after each number; otherwise an unknown number would reuse the
                ' previous title.
                ThemesFR_NumThemesToTitre(num, titre)
                ' Each number is written once. The anchor text "#*TMB_" + num + "'" includes the
                ' closing quote, so "4" is not taken as already present when "42" is.
                If titre <> "" And InStr(tx, "#*TMB_" + num + "'", CompareMethod.Binary) = 0 Then
                    tx = tx + "<br><img src='" & affiche & "' border='0' /> <font color = 'red'>" + num + "</font color = 'black'><a href = '#*TMB_" + num + "'> " + titre + "</a>"
                End If
                titre = ""
            Next

        End If
        ' test records whether any content was produced. The "Aucune entrée." text is used when it
        ' is empty.
        If tx <> "" Then
            test = "x"
        Else
            test = ""
        End If

        Dim copy As String = ""
        Try
            EmplacementDuFichier(CStr(145), copy)
            Dim entete As String = "<a name = 'TMB_FR'><a href = '#menu'><img alt = 'Thèmes bibliques' src='" + copy + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Thèmes bibliques</font><font face = 'Gentium' size = '3'></b> "
            If test = "" Then
                tx = "<br>Aucune entrée."
            End If
            tx = entete + "<br><font face= 'Gentium' size = '3'>" + tx + "</b><font color = 'black'>"
            Dim emp1 As String = ""
            EmplacementDuFichier(CStr(446), emp1)
            ' ThemesFR_NumThemesToContent passes the same location argument 446 when it saves its
            ' page.
            EnregistreCeDocument(tx, emp1)

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Finds the heading line of one theme, adds the lines that follow it up to the next heading,
    ''' converts the file's backslash markup to HTML, and opens it in a frmWeb child window when
    ''' afficher is True.
    ''' </summary>
    Public Sub ThemesFR_NumThemesToContent(ByVal theme As String, ByRef txttheme As String, ByVal afficher As Boolean)
        ' affiche le contenu des themes bibliques d'apres leur numero
        'cherche dans la liste des themes bibliques
        Dim Emp As String = ""
        EmplacementDuFichier(CStr(175), Emp)
        Dim sr2 As New System.IO.StreamReader(Emp)
        Dim txt As String = ""

        ' Pads the number to five digits, so "42" becomes "00042". Lengths of zero or of five and
        ' more are left as they are.
        Select Case theme.Length
            Case 4 : theme = "0" + theme
            Case 3 : theme = "00" + theme
            Case 2 : theme = "000" + theme
            Case 1 : theme = "0000" + theme
        End Select
        ' The key is searched anywhere in the line, not only at its start.
        Dim num As String = theme + " " + "\"

        Try
            Do While sr2.Peek <> -1
                txt = sr2.ReadLine
                If InStr(txt, num, CompareMethod.Binary) <> 0 Then
                    txt = Replace(txt, num, "")
                    ' Removing every backslash from the heading line keeps the markup replacements
                    ' below from touching it.
                    txt = Replace(txt, "\", "")

                    txt = "<b><font color = 'red'>" + theme + "<font color ='black'> " + txt + "</b>"
                    'mets en forme les points virgules, les parentheses...
                    MiseEnForme_ThemesFR(txt)
                    txttheme = txt

                    Do
                        txt = sr2.ReadLine()
                        If txt Is Nothing Then Exit Do
                        ' A line starting with "0" is taken as the next theme's heading and ends
                        ' this theme.
                        If Mid(txt, 1, 1) = "0" Then Exit Do
                        MiseEnForme_ThemesFR(txt)

                        txttheme = txttheme + vbCrLf + txt
                    Loop
                    ' Only the first matching heading is used.
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try

        sr2.Close()
        ' Order matters here: the specific "{\\Voir " and "{\\#" forms and "\\}" must be replaced
        ' before the generic "\\" replacements, which would otherwise consume their backslashes.
        txttheme = Replace(txttheme, "{\\Voir ", "<font color = 'blue'> → ")
        txttheme = Replace(txttheme, "{\\#", "<font color = 'blue'>")
        txttheme = Replace(txttheme, "\\}", "<font color = 'black'>")
        ' Each line break starts a new paragraph in the HTML.
        txttheme = Replace(txttheme, vbCrLf, vbCrLf + "<p>")

        ' A "\\" preceded by a space opens bold, and any remaining "\\" closes it. For example "x
        ' \\mot\\ y" becomes "x<b> mot</b> y".
        txttheme = Replace(txttheme, " \\", "<b> ")
        txttheme = Replace(txttheme, "\\", "</b>")
        txttheme = "<style>A:link {text-decoration:none; color:black }A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" _
        + "<font face = 'Gentium' size = '3'>" + txttheme + "<font color = 'black'>"
        ' When afficher is False the caller only gets the HTML through txttheme.
        If afficher = True Then
            Dim test As New frmWeb

            Dim txt1 As String = ""

            EmplacementDuFichier(CStr(446), txt1)
            EnregistreCeDocument(txttheme, txt1)
            test.ctlWeb.Navigate(txt1)
            test.MdiParent = frmMain

            Dim MyIcon As New Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
            test.Icon = MyIcon
            test.Text = "Thèmes Bibliques : " + theme
            test.Show()
            ' The new window is tiled vertically with the other MDI children of frmMain.
            frmMain.LayoutMdi(MdiLayout.TileVertical)
        End If
    End Sub
    ''' <summary>
    ''' Leaves titre unchanged when no line contains the padded number, so callers must clear it
    ''' before each call. The title is the heading text cut at its first "{". For example "Lumière
    ''' {\\Voir ..." gives "Lumière".
    ''' </summary>
    Public Sub ThemesFR_NumThemesToTitre(ByVal theme As String, ByRef titre As String)
        ' affiche le titre des themes bibliques d'apres leur numero en ne retenant que la premiere phrase
        'cherche dans la liste des themes bibliques

        Dim Emp As String = ""
        EmplacementDuFichier(CStr(175), Emp)
        Dim sr2 As New System.IO.StreamReader(Emp)
        Dim txt As String = ""
        Select Case theme.Length
            Case 4 : theme = "0" + theme
            Case 3 : theme = "00" + theme
            Case 2 : theme = "000" + theme
            Case 1 : theme = "0000" + theme
        End Select

        Dim num As String = theme + " " + "\"

        Try
            Do While sr2.Peek <> -1
                txt = sr2.ReadLine
                If InStr(txt, num, CompareMethod.Binary) <> 0 Then
                    txt = Replace(txt, num, "")
                    txt = Replace(txt, "\", "")
                    titre = txt
                    If InStr(titre, "{", CompareMethod.Binary) <> 0 Then
                        titre = Trim(Mid(titre, 1, InStr(titre, "{", CompareMethod.Binary) - 1))
                    End If
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        sr2.Close()

    End Sub

    ''' <summary>
    ''' Apostrophes, hyphens and "!" are not removed, so a word such as "l'homme" stays one token
    ''' when the text is split on spaces.
    ''' </summary>
    Public Sub SuppresionPonctuationSimple(ByRef ligne As String)
        ligne = Replace(ligne, ".", "")
        ligne = Replace(ligne, ",", "")
        ligne = Replace(ligne, ";", "")
        ligne = Replace(ligne, "?", "")
        ligne = Replace(ligne, ":", "")
        ligne = Replace(ligne, "]", "")
        ligne = Replace(ligne, "[", "")
        ligne = Replace(ligne, "(", "")
        ligne = Replace(ligne, ")", "")
        ligne = Replace(ligne, "{", "")
        ligne = Replace(ligne, "}", "")
        ligne = Replace(ligne, "/", "")
        ligne = Replace(ligne, "\", "")
    End Sub
    ''' <summary>
    ''' Writes an HTML page for the verse and returns, through mirecurensia, a one-line summary
    ''' pairing a BHS word with its alternative reading. mirecurensia is left unchanged when no
    ''' entry is found.
    ''' </summary>
    Public Sub Apparat_Mirecurensia(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef mirecurensia As String)
        Dim Emp As String = ""
        EmplacementDuFichier(CStr(451), Emp)
        Dim txt As String = ""
        Dim refTexte As String = ""
        frmMain.LireBible_BW(livre, chapitre, verset, "BHS", txt, refTexte, False)
        txt = Mid(txt, InStr(txt, " ", CompareMethod.Binary) + 1, txt.Length)
        HebreuUni_BetaSansAccents(txt)
        OLBHEBtoUniRTF(txt, txt)
        ' The Hebrew maqaf becomes a space, so joined words can match the apparatus words, which
        ' get the same treatment below.
        txt = Replace(txt, "־", " ")
        Dim sr As New System.IO.StreamReader(Emp)
        Dim liste As String = ""
        Dim ref As String = ""
        DecodeAbrev(livre, ref)
        ' The book heading in the apparatus file is "@" followed by the decoded abbreviation. It
        ' is compared with the whole trimmed line after the suffix letters are stripped.
        Dim aref As String = "@" + ref
        ' For chapter 12, verse 5 this gives "12:5;". The trailing ";" keeps it from matching
        ' "12:50;".
        Dim avers As String = chapitre + ":" + verset + ";"
        Dim test As String = ""
        Dim reponse As String = ""
        Try
            Do While sr.Peek <> -1
                liste = sr.ReadLine
                liste = Trim(liste)
                ' Trailing suffix letters are stripped in a fixed order: a, then b, then c, then
                ' d, then e. For example, "12:5b" compares as "12:5".
                If Strings.Right(liste, 1) = "a" Then
                    liste = Mid(liste, 1, liste.Length - 1)
                End If
                If Strings.Right(liste, 1) = "b" Then
                    liste = Mid(liste, 1, liste.Length - 1)
                End If
                If Strings.Right(liste, 1) = "c" Then
                    liste = Mid(liste, 1, liste.Length - 1)
                End If
                If Strings.Right(liste, 1) = "d" Then
                    liste = Mid(liste, 1, liste.Length - 1)
                End If
                If Strings.Right(liste, 1) = "e" Then
                    liste = Mid(liste, 1, liste.Length - 1)
                End If
                If liste = aref Then
                    Do While sr.Peek <> -1
                        liste = sr.ReadLine
                        ' Another "@" line means the book section has ended without a match.
                        If InStr(liste, "@", CompareMethod.Binary) <> 0 Then Exit Try
                        If Strings.Right(liste, 1) = "a" Then
                            liste = Mid(liste, 1, liste.Length - 1)
                        End If
                        If Strings.Right(liste, 1) = "b" Then
                            liste = Mid(liste, 1, liste.Length - 1)
                        End If
                        If Strings.Right(liste, 1) = "c" Then
                            liste = Mid(liste, 1, liste.Length - 1)
                        End If
                        If Strings.Right(liste, 1) = "d" Then
                            liste = Mid(liste, 1, liste.Length - 1)
                        End If
                        If Strings.Right(liste, 1) = "e" Then
                            liste = Mid(liste, 1, liste.Length - 1)
                        End If
                        ' A verse line either starts with "12:5;" or is exactly "12:5", after any
                        ' suffix letter has been stripped.
                        If Strings.Left(liste, avers.Length) = avers Or liste = Mid(avers, 1, avers.Length - 1) Then
                            reponse = reponse + liste
                            Do While sr.Peek <> -1
                                liste = sr.ReadLine
                                If Strings.Right(liste, 1) = "a" Then
                                    liste = Mid(liste, 1, liste.Length - 1)
                                End If
                                If Strings.Right(liste, 1) = "b" Then
                                    liste = Mid(liste, 1, liste.Length - 1)
                                End If
                                If Strings.Right(liste, 1) = "c" Then
                                    liste = Mid(liste, 1, liste.Length - 1)
                                End If
                                If Strings.Right(liste, 1) = "d" Then
                                    liste = Mid(liste, 1, liste.Length - 1)
                                End If
                                If Strings.Right(liste, 1) = "e" Then
                                    liste = Mid(liste, 1, liste.Length - 1)
                                End If
                                ' Following lines are added while they contain ";". The first line
                                ' without one ends the search. Lines are joined with no separator.
                                If InStr(liste, ";", CompareMethod.Binary) = 0 Then Exit Try
                                reponse = reponse + liste
                            Loop
                        End If
                    Loop
                End If
            Loop
        Catch er As Exception
            BP_Log(er.Message + vbCrLf + er.Message + vbCrLf + er.StackTrace)

        End Try

        sr.Close()
        If reponse <> "" Then
            test = "x"

            Dim col As String
            Dim col2 As String
            Dim ar() As String
            col = ""
            col2 = ""
            Dim mirec As String = ""

            ' reponse becomes a list of ";"-separated pieces. Pieces containing ":" are verse
            ' references; the rest are words.
            ar = reponse.Split(";"c)


            Try
                For idx As Integer = LBound(ar) To UBound(ar)
                    col = ar(idx)
                    col = col
                    ' The first word becomes col2, and the first word that differs from it becomes
                    ' mirec. For example the pieces "12:5", "X", "X", "Y" give col2 = "X" and
                    ' mirec = "Y".
                    If col <> "" And InStr(col, ":", CompareMethod.Binary) = 0 Then
                        If col2 = "" Then col2 = col
                        If mirec = "" AndAlso col <> col2 Then mirec = col
                    End If
                Next


                col2 = Replace(col2, "־", " ")
                mirec = Replace(mirec, "־", " ")
                ' Every occurrence of col2 in the verse text is coloured red, not just the first.
                txt = Replace(txt, (col2), "<font color ='red'>" & col2 + "<font color = 'black'>")
                reponse = "<font face = 'SBL Hebrew' size = '5'>" & txt + "<br> → <font color = 'blue'>" + mirec + "<font color = 'black'>"
                mirecurensia = "BHS = " & col2 & " → Mirecurensia : " & mirec
                ' The summary is appended to the tooltip only if it is not already there, so
                ' repeated calls for the same verse add no duplicate lines.
                If InStr(frmMain.btnInfoContextuelles.ToolTipText, mirecurensia, CompareMethod.Binary) = 0 Then frmMain.btnInfoContextuelles.ToolTipText &= vbCrLf & mirecurensia

            Catch ex As Exception
                BP_Log("frmReferences.Apparat_Mirecurensia : " + ex.Message + vbCrLf + ex.StackTrace)

            End Try
        Else
            test = ""
        End If

        Dim copy As String = ""
        Try
            EmplacementDuFichier(CStr(450), copy)
            Dim entete As String = "<a name = 'MIR'><a href = '#menu'><img alt = 'Biblia Mirecurensia' src='" + copy + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Biblia Mirecurensia</font><font face = 'Gentium' size = '3'></b> "
            If test = "" Then
                reponse = "<br>Aucune entrée."
            End If
            reponse = entete + "<br><font face= 'Gentium' size = '3'>" + reponse + "</b><font color = 'black'><font face = 'Gentium' size = '3'>"
            Dim emp1 As String = ""
            EmplacementDuFichier(CStr(452), emp1)
            ' The page is saved through EnregistreCeDocument, using the location from argument
            ' 452.
            EnregistreCeDocument(reponse, emp1)

        Catch ex As Exception
            BP_Log("frmReferences.Apparat_Mirecurensia : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub
End Class
