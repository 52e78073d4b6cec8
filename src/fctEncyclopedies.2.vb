' Looks up entries in a set of text reference files, whose paths come from EmplacementDuFichier,
' and returns each entry as an HTML fragment through ByRef parameters. Each lookup builds a key
' from its input, such as a Strong number, an article title, a word or a theme number. It finds
' the entry either by scanning lines with a StreamReader or by reading the whole file and cutting
' it with InStr and Mid, and collects text up to the next entry marker. A chain of Replace calls
' then inserts font and colour tags around parentheses, brackets, line breaks and labels, and many
' routines finish with frmReferences.Scripturize. Several lookups chain two files, where an index
' line gives a word or number that locates the article in a second file. Some routines signal
' absence with the literal "No Entry", and a few also save their HTML with EnregistreCeDocument.
Imports System.Math
Imports System.IO
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Being a Module, every routine is shared and no field keeps state between calls. Each
''' file-reading routine creates its StreamReader outside any Try, so an exception from opening a
''' file reaches the caller instead of BP_Log.
''' </summary>
Module fctEncyclopedies
    Sub ThemesFR_ParTheme(ByVal numero_theme As String, ByRef theme_html As String)
        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""

        EmplacementDuFichier(Fichiers.SOF_ThemesFR, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        Dim theme_trouve As Boolean = False
        Dim numero_recherche As String = ""

        ' Drops the first two characters of numero_theme and appends a space and two backslashes,
        ' so the number must be followed by that marker: "xx12" gives "12 \\", which a line
        ' holding "125 \\" does not contain. With fewer than three characters the key is just "
        ' \\".
        numero_recherche = Mid(numero_theme, 3, numero_theme.Length) & " \\"

        Try
            ' The flag ends the outer scan after the first matching heading; the inner loop
            ' consumes that theme's remaining lines itself.
            Do While fichier_lecture.Peek() <> -1 And theme_trouve = False

                ligne_fichier = fichier_lecture.ReadLine()
                If ligne_fichier.Contains(numero_recherche) Then
                    theme_trouve = True
                    ' The heading enters theme_html as read and wrapped in blue; the lines after
                    ' it are appended in the form MiseEnForme_ThemesFR gives them.
                    theme_html = "<font color = 'blue'>" & ligne_fichier & "<font color = 'black'>"
                    MiseEnForme_ThemesFR(ligne_fichier)

                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' A line starting with "0" opens the next theme, and it or the end of the
                        ' file ends this loop.
                        If ligne_fichier Is Nothing OrElse Mid(ligne_fichier, 1, 1) = "0" Then Exit Do
                        ' MiseEnForme_ThemesFR rewrites the line in place, either wrapping a plain
                        ' line in blue or turning a "#" reference list into LSG links.
                        MiseEnForme_ThemesFR(ligne_fichier)
                        ligne_fichier = Trim(ligne_fichier)
                        ' Blank lines are dropped after trimming. Each kept line starts with CRLF,
                        ' which the pass below turns into a paragraph start.
                        If ligne_fichier <> "" Then theme_html = theme_html & vbCrLf & "<font color = 'blue'>" & ligne_fichier & "<font color = 'black'>"
                    Loop
                End If
            Loop
        Catch ex As Exception
            ' Any exception ends the scan. The message is logged in upper case, and whatever
            ' theme_html holds so far is still formatted below.
            BP_Log(ex.Message.ToUpper)
        End Try
        fichier_lecture.Close()

        ' Order matters here. The two specific "{\\" forms are replaced before "\\}", and " \\"
        ' with its leading space is replaced before bare "\\", because the bare replacement would
        ' otherwise consume every marker. Example: "12 \\Foi\\" becomes "12<b> Foi</b>".
        If theme_html <> "" Then
            theme_html = Replace(theme_html, "{\\Voir ", "<font color = 'blue'> → ")
            theme_html = Replace(theme_html, "{\\#", "<font color = 'blue'>")
            theme_html = Replace(theme_html, "\\}", "<font color = 'black'>")
            ' Every line break is followed by <p>, so each theme line after the heading starts a
            ' paragraph.
            theme_html = Replace(theme_html, vbCrLf, vbCrLf & "<p>")
            theme_html = Replace(theme_html, " \\", "<b> ")
            theme_html = Replace(theme_html, "\\", "</b>")
        End If
    End Sub
    ''' <summary>
    ''' Finds the article whose title is a whole trimmed line of the file, then collects the
    ''' following lines into pdb_html up to one starting with "@". Each line passes through
    ''' frmReferences.Scripturize before it is tested or kept.
    ''' </summary>
    Sub Definition_PDB(ByVal article As String, ByRef pdb_html As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""

        EmplacementDuFichier(Fichiers.SOF_PDB, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        Dim article_trouve As Boolean = False
        ' The title must equal a trimmed file line as a whole; a title that only appears inside a
        ' longer line does not match.
        article_a_chercher = Trim(article)
        Try
            Do While fichier_lecture.Peek() <> -1 And article_trouve = False
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier = article_a_chercher Then
                    article_trouve = True
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' Scripturize works on each raw line here, before any HTML is added, so it
                        ' never sees the font tags.
                        frmReferences.Scripturize(ligne_fichier)

                        If Mid(ligne_fichier, 1, 1) = "@" Then Exit Do
                        ' Each kept line is prefixed with CRLF, so the result starts with a line
                        ' break. pdb_html is appended to, so text the caller passed in stays in
                        ' front.
                        If ligne_fichier <> "" Then pdb_html = pdb_html & vbCrLf & ligne_fichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            ' The message and stack trace go to BP_Log; the text gathered before the failure is
            ' kept and formatted.
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If pdb_html <> "" Then
            ' Each line break gets a <br>. Trim below removes only spaces, so the leading CRLF<br>
            ' from the first appended line remains.
            pdb_html = Replace(pdb_html, vbCrLf, vbCrLf & "<br>")
            ' Opening parentheses start blue text, and closing ones switch back to black before
            ' the ")": "(Jn 3.16)" becomes "(<font color = 'blue'>Jn 3.16<font color = 'black'>)".
            pdb_html = Replace(pdb_html, "(", "(<font color = 'blue'>")
            pdb_html = Replace(pdb_html, ")", "<font color = 'black'>)")
            pdb_html = Trim(pdb_html)
        End If
    End Sub
    ''' <summary>
    ''' Reads the whole Westphal file and cuts out the article whose title is directly followed by
    ''' "[[". The article runs from just after the first "]]" to the word that ends in "@", and
    ''' westphal_html is only assigned when the title was found.
    ''' </summary>
    Sub Definition_Westphal(ByVal article As String, ByRef westphal_html As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim article_trouve As Boolean = False

        EmplacementDuFichier(Fichiers.SOF_Westphal, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ' The file is read into one string and closed before searching, so the article is located
        ' with InStr on the full text rather than line by line.
        ligne_fichier = fichier_lecture.ReadToEnd
        fichier_lecture.Close()

        ' The "[[" suffix keeps the key from matching the word inside body text. InStr still takes
        ' the first occurrence in the file.
        article_a_chercher = Trim(article) & "[["
        Try
            If InStr(ligne_fichier, article_a_chercher) <> 0 Then
                article_trouve = True
                ' The article starts at the title. The next step moves past the first "]]" and
                ' skips one more character: +3 covers the two brackets and the character after
                ' them.
                ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, article_a_chercher), ligne_fichier.Length)
                ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, "]]") + 3, ligne_fichier.Length)
                ' Keeps everything up to and including the first "@". If there is none, InStr
                ' gives 0 and the text becomes empty.
                ligne_fichier = Mid(ligne_fichier, 1, InStr(ligne_fichier, "@"))
                ligne_fichier = Trim(ligne_fichier)
                ' Reversing lets the next Mid drop the last word, the one carrying the "@", by
                ' cutting through the first space. Example: "Body text\r\nNext@" reversed is
                ' "@txeN\n\rtxet ydoB". Once CR becomes a space, cutting through the first space
                ' leaves "txet ydoB", and reversing gives "Body text".
                ligne_fichier = StrReverse(ligne_fichier)
                ligne_fichier = Trim(ligne_fichier)
                ' In the reversed text each CRLF reads LF then CR, so turning CR into a space
                ' makes the boundary before the "@" word a space even when it was a line break in
                ' the file.
                ligne_fichier = Replace(ligne_fichier, vbCr, " ")
                ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, " ") + 1, ligne_fichier.Length)
                ligne_fichier = StrReverse(ligne_fichier)

                ' Scripturize runs on the plain article text, before the font tags are added.
                frmReferences.Scripturize(ligne_fichier)
            End If
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        If article_trouve Then
            westphal_html = ligne_fichier


            If westphal_html <> "" Then

                westphal_html = Replace(westphal_html, vbCrLf, vbCrLf & "<br>")
                westphal_html = Replace(westphal_html, "(", "(<font color = 'blue'>")
                westphal_html = Replace(westphal_html, ")", "<font color = 'black'>)")
                westphal_html = Trim(westphal_html)
                ' The style block removes link underlining, keeps links black and turns them red
                ' on hover, with Gentium as the font. It is prepended only when an article was
                ' found and is non-empty.
                Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
                westphal_html = style & westphal_html

            End If
        End If
    End Sub

    ''' <summary>
    ''' Two-file lookup. The analytic file gives the name of the article that follows the requested
    ''' one. That name then marks where the requested article ends in the topographic file, whose
    ''' whole text is searched for "@" plus the lowercased name.
    ''' </summary>
    Sub Definition_Calmet(ByVal article As String, ByRef calmet_html As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim article_trouve As Boolean = False
        Dim article_suivant As String = ""
        Dim article2_a_chercher As String = ""

        EmplacementDuFichier(Fichiers.SOF_Calmet_Analytiq, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        Try
            ' The trimmed line is compared to article in lowercase. The line after the match is
            ' taken as the next article's name. Without a match article_suivant stays empty, and
            ' its key below is just "@".
            Do While fichier_lecture.Peek() <> -1 And article_trouve = False

                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier.ToLower = article.ToLower Then
                    article_trouve = True
                    article_suivant = fichier_lecture.ReadLine()
                    Exit Do
                End If
            Loop
        Catch
        End Try
        fichier_lecture.Close()

        ' Accents are stripped from both names before the keys are built, so an accented title is
        ' searched in unaccented form. article is ByVal, so only the local copy changes.
        EnleveAccentsFrancais(article)

        article_a_chercher = "@" & Trim(article).ToLower

        EnleveAccentsFrancais(article_suivant)

        article2_a_chercher = "@" & Trim(article_suivant).ToLower

        EmplacementDuFichier(Fichiers.SOF_Calmet_Topograph_Alph, emplacement)
        ' The same variable is reused for the topographic file, whose whole text is read at once
        ' and searched in lowercase.
        fichier_lecture = New System.IO.StreamReader(emplacement)
        ligne_fichier = fichier_lecture.ReadToEnd
        fichier_lecture.Close()

        ' Hyphens are first tried as underscores. If the primary key is then absent, underscores
        ' are dropped from both keys instead: "@saint-jean" is tried as "@saint_jean" and then as
        ' "@saintjean".
        article2_a_chercher = Replace(article2_a_chercher, "-", "_")
        article_a_chercher = Replace(article_a_chercher, "-", "_")
        If InStr(ligne_fichier.ToLower, article_a_chercher.ToLower) = 0 Then
            article_a_chercher = Replace(article_a_chercher, "_", "")
            article2_a_chercher = Replace(article2_a_chercher, "_", "")
        End If

        ' Spaces become underscores only in the primary key, after the check above, so "@mont
        ' sion" is searched as "@mont_sion". The key of the next article is adapted separately
        ' below.
        article_a_chercher = Replace(article_a_chercher, " ", "_")

        Try
            If InStr(ligne_fichier.ToLower, article_a_chercher.ToLower) <> 0 Then
                ' The position is found in a lowercased copy but applied to the original text, so
                ' the article keeps its case.
                ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier.ToLower, article_a_chercher.ToLower), ligne_fichier.Length)
                ' Drops the key itself. The steps below then remove every upper-case copy of the
                ' title and the first word that follows.
                ligne_fichier = Mid(ligne_fichier, article_a_chercher.Length + 1, ligne_fichier.Length)
                ligne_fichier = Trim(ligne_fichier)
                ' Rebuilds the title as upper-case words, with underscores back to spaces, and
                ' deletes all its occurrences: key "@mont_sion" removes each "MONT SION".
                article_a_chercher = Replace(article_a_chercher, "@", "")
                article_a_chercher = Replace(article_a_chercher, "_", " ")
                article_a_chercher = article_a_chercher.ToUpper
                ligne_fichier = Replace(ligne_fichier, article_a_chercher, "")
                ' Cuts through the first space, dropping the first remaining word.
                ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, " ") + 1, ligne_fichier.Length)
                ' If the key of the next article is not found verbatim, its spaces become
                ' underscores, matching the primary key's form.
                If InStr(ligne_fichier, article2_a_chercher) = 0 Then
                    article2_a_chercher = Replace(article2_a_chercher, " ", "_")
                End If
                ' Keeps the text through the first character of the next article's key, its "@",
                ' which is removed next. If that key is absent the length is 0 and the text
                ' becomes empty.
                ligne_fichier = Mid(ligne_fichier, 1, InStr(ligne_fichier.ToLower, article2_a_chercher.ToLower))
                ligne_fichier = Trim(ligne_fichier)
                ligne_fichier = Replace(ligne_fichier, "@", "")

                ' The longest runs of <br> are collapsed first, so four in a row become one in a
                ' single pass instead of two. The last three lines do the same for <br> runs
                ' separated by CRLF.
                ligne_fichier = Replace(ligne_fichier, "<br><br><br><br>", "<br>")
                ligne_fichier = Replace(ligne_fichier, "<br><br><br>", "<br>")
                ligne_fichier = Replace(ligne_fichier, "<br><br>", "<br>")
                ligne_fichier = Replace(ligne_fichier, "<br>" & vbCrLf & "<br>" & vbCrLf & "<br>" & vbCrLf & "<br>", "<br>")
                ligne_fichier = Replace(ligne_fichier, "<br>" & vbCrLf & "<br>" & vbCrLf & "<br>", "<br>")
                ligne_fichier = Replace(ligne_fichier, "<br>" & vbCrLf & "<br>", "<br>")
            End If
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' If the topographic key was not found, the block above was skipped and ligne_fichier
        ' still holds the whole file. In every case, text over 35000 characters is cut and ended
        ' with a reading-error note.
        If Not IsNothing(ligne_fichier) Then
            If ligne_fichier.Length > 35000 Then
                ligne_fichier = Mid(ligne_fichier, 1, 35000) & "<b>... Erreur de lecture </a>."
            End If

        End If

        calmet_html = ligne_fichier
        ' Scripturize runs here and again after the HTML formatting; failures are ignored both
        ' times.
        Try
            frmReferences.Scripturize(calmet_html)
        Catch ex As Exception

        End Try
        If calmet_html <> "" Then
            ' Applies the same line-break and parenthesis colouring as the other dictionaries,
            ' then prepends the shared link style block.
            calmet_html = Replace(calmet_html, vbCrLf, vbCrLf & "<br>")
            calmet_html = Replace(calmet_html, "(", "(<font color = 'blue'>")
            calmet_html = Replace(calmet_html, ")", "<font color = 'black'>)")
            calmet_html = Trim(calmet_html)
            Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
            calmet_html = style & calmet_html
        End If
        Try
            frmReferences.Scripturize(calmet_html)
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Maps the listed accented French letters to plain ones, in place. Letters not in the list,
    ''' such as ç, Ê or Î, are left as they are.
    ''' </summary>
    Sub EnleveAccentsFrancais(ByRef mot As String)

        mot = Replace(mot, "à", "a")
        mot = Replace(mot, "â", "a")
        mot = Replace(mot, "ä", "a")
        mot = Replace(mot, "Â", "A")
        mot = Replace(mot, "À", "A")
        mot = Replace(mot, "é", "e")
        mot = Replace(mot, "è", "e")
        mot = Replace(mot, "ê", "e")
        mot = Replace(mot, "ë", "e")
        mot = Replace(mot, "É", "E")
        mot = Replace(mot, "È", "E")
        mot = Replace(mot, "ï", "i")
        mot = Replace(mot, "î", "i")
        mot = Replace(mot, "Ï", "I")
        mot = Replace(mot, "ô", "o")
        mot = Replace(mot, "ö", "o")
        mot = Replace(mot, "Ö", "O")
        mot = Replace(mot, "Ô", "O")
        mot = Replace(mot, "ù", "u")
        mot = Replace(mot, "û", "u")
        mot = Replace(mot, "Û", "U")
        mot = Replace(mot, "ÿ", "y")
    End Sub
    ''' <summary>
    ''' Reads the whole Bost file and returns the trimmed text between "*" plus the title and the
    ''' next "*". An absent title gives an empty result.
    ''' </summary>
    Sub Definition_Bost(ByVal article As String, ByRef bost_html As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""

        EmplacementDuFichier(Fichiers.SOF_Bost, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ligne_fichier = fichier_lecture.ReadToEnd
        fichier_lecture.Close()

        ' InStr takes the first occurrence, so "*Ab" also matches at "*Abel" if that comes earlier
        ' in the file.
        article_a_chercher = "*" & Trim(article)
        Try
            If InStr(ligne_fichier, article_a_chercher) <> 0 Then
                ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, article_a_chercher), ligne_fichier.Length)
                ligne_fichier = Mid(ligne_fichier, 2, ligne_fichier.Length)
                ligne_fichier = Trim(ligne_fichier)
                ' Ends the article just before the next "*". If none follows, Mid receives length
                ' -1 and throws; the catch logs it, and the text after the title's "*" to the end
                ' of file is kept.
                ligne_fichier = Mid(ligne_fichier, 1, InStr(ligne_fichier, "*") - 1)
                ligne_fichier = Trim(ligne_fichier)
            Else
                ligne_fichier = ""
            End If
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        bost_html = ligne_fichier


        If bost_html <> "" Then
            bost_html = Replace(bost_html, vbCrLf, vbCrLf & "<br>")
            bost_html = Replace(bost_html, "(", "(<font color = 'blue'>")
            bost_html = Replace(bost_html, ")", "<font color = 'black'>)")
            ' Text after " Voir:" turns blue. The next line then makes every period in the article
            ' return to black, so a reference list stays blue up to its first period: " Voir:
            ' Adam." becomes " <b>Voir</b>: <font color = 'blue'> Adam.<font color = 'black'>".
            bost_html = Replace(bost_html, " Voir:", " <b>Voir</b>: <font color = 'blue'>")
            bost_html = Replace(bost_html, ".", ".<font color = 'black'>")
            bost_html = Trim(bost_html)

        End If


        Try
            frmReferences.Scripturize(bost_html)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Two-file lookup. In the first file, the line after the title line is taken as an end marker.
    ''' In the second file, the article under the same title is copied up to a line matching that
    ''' marker.
    ''' </summary>
    Sub Definition_DBC(ByVal article As String, ByRef dbc_html As String)
        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim verset_a_chercher As String = ""
        Dim article_trouve As Boolean = False

        EmplacementDuFichier(Fichiers.SOF_Calvin_Institutes, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        Try
            Do While fichier_lecture.Peek() <> -1 And article_trouve = False

                ligne_fichier = fichier_lecture.ReadLine()
                ' This match uses the raw line without trimming. The second file's match trims the
                ' line and also accepts a lowercase match.
                If ligne_fichier = article Then
                    article_trouve = True
                    verset_a_chercher = fichier_lecture.ReadLine()
                    Exit Do
                End If
            Loop
        Catch
        End Try
        fichier_lecture.Close()

        EmplacementDuFichier(Fichiers.SOF_Calvin_Inst2, emplacement)
        fichier_lecture = New System.IO.StreamReader(emplacement)

        article_a_chercher = Trim(article)
        ' Only the marker is normalised from " - " to "-"; file lines are compared as read.
        verset_a_chercher = Replace(verset_a_chercher, " - ", "-")

        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier = article_a_chercher Or ligne_fichier.ToLower = article_a_chercher.ToLower Then
                    Do While fichier_lecture.Peek() <> -1
                        ligne_fichier = fichier_lecture.ReadLine()

                        ' And binds tighter than Or. A line therefore ends the article if it
                        ' equals the marker ignoring case, or if it has the marker's length and
                        ' the same first character. Example: the marker "1-5" also stops at "1-9".
                        If ligne_fichier.ToLower = verset_a_chercher.ToLower Or ligne_fichier.Length = verset_a_chercher.Length And Mid(ligne_fichier.ToLower, 1, 1) = Mid(verset_a_chercher.ToLower, 1, 1) Then
                            ' Exit Try leaves both loops at once; the end line itself is not kept.
                            Exit Try
                        End If
                        If ligne_fichier <> "" Then dbc_html = dbc_html & vbCrLf & ligne_fichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If dbc_html <> "" Then
            Try
                frmReferences.Scripturize(dbc_html)
            Catch
            End Try

            dbc_html = Replace(dbc_html, vbCrLf, vbCrLf & "<br>")
            dbc_html = Replace(dbc_html, "(", "(<font color = 'blue'>")
            dbc_html = Replace(dbc_html, ")", "<font color = 'black'>)")
            ' An em dash starts blue text, and the next line resets to black at each line start,
            ' so text after a dash stays blue to the end of its line.
            dbc_html = Replace(dbc_html, "—", "<font color = 'blue'>")
            dbc_html = Replace(dbc_html, vbCrLf, vbCrLf & "<font color = 'black'>")

        End If


    End Sub
    Sub Definition_VGT(ByVal strong As String, ByRef vgt As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""

        EmplacementDuFichier(Fichiers.SOF_VGT, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        Dim article_a_chercher As String = "@G" & strong
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier = article_a_chercher Then
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' Exit Try ends both loops, so only the first matching entry is taken.
                        If ligne_fichier Is Nothing OrElse Mid(ligne_fichier, 1, 1) = "@" Then Exit Try
                        If ligne_fichier <> "" Then vgt = vgt & vbCrLf & Trim(ligne_fichier)
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        ' "No Entry" anywhere in the text clears the result, so an entry containing that phrase
        ' yields an empty string.
        If InStr(vgt, "No Entry") <> 0 Then
            vgt = ""
        End If
        If vgt <> "" Then
            vgt = Replace(vgt, vbCrLf, vbCrLf & "<br>")
            vgt = Replace(vgt, "(", "(<font color = 'blue'>")
            vgt = Replace(vgt, ")", "<font color = 'black'>)")
            ' Square brackets and their contents become green, returning to black after "]".
            vgt = Replace(vgt, "[", "<font color = 'green'>[")
            vgt = Replace(vgt, "]", "]<font color = 'black'>")
            ' The second pass over the line breaks puts a black reset in front of each <br>. Every
            ' line therefore starts in black, closing any colour left open on the previous line.
            vgt = Replace(vgt, vbCrLf, vbCrLf & "<font color = 'black'>")
        End If
        Try
            frmReferences.Scripturize(vgt)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes the ZOD entry whose trimmed line starts with the number and ". ". Following lines are
    ''' appended unchanged, blank ones included, until a line whose first character is a digit.
    ''' </summary>
    Sub Definition_ZOD(ByVal strong As String, ByRef def_zod As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""

        EmplacementDuFichier(Fichiers.SOF_ZOD, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ' The trailing ". " stops "25" from matching "250. ", because the test compares prefixes
        ' of equal length.
        Dim article_a_chercher As String = strong & ". "
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If Left(ligne_fichier, article_a_chercher.Length) = article_a_chercher Then
                    def_zod = ligne_fichier
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' IsNumeric on the first character treats any line that starts with a
                        ' digit as the next entry. An empty line gives "", which is not numeric,
                        ' so it is kept.
                        If ligne_fichier Is Nothing OrElse IsNumeric(Mid(ligne_fichier, 1, 1)) Then Exit Try
                        def_zod = def_zod & vbCrLf & ligne_fichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If InStr(def_zod, "No Entry") <> 0 Then
            def_zod = ""
        End If

        If def_zod <> "" Then

            def_zod = Replace(def_zod, vbCrLf, vbCrLf & "<br>")
            def_zod = Replace(def_zod, "(", "(<font color = 'blue'>")
            def_zod = Replace(def_zod, ")", "<font color = 'black'>)")
            def_zod = Replace(def_zod, "[", "<font color = 'green'>[")
            def_zod = Replace(def_zod, "]", "]<font color = 'black'>")
            ' The Deriv., Ant. and Syn. labels are shown green, each followed by a black reset.
            def_zod = Replace(def_zod, "Deriv.", "<font color = 'green'>Deriv.<font color = 'black'>")
            def_zod = Replace(def_zod, "Ant.", "<font color = 'green'>Ant.<font color = 'black'>")
            def_zod = Replace(def_zod, "Syn.", "<font color = 'green'>Syn.<font color = 'black'>")
            def_zod = Replace(def_zod, vbCrLf, vbCrLf & "<font color = 'black'>")
        End If
        Try
            frmReferences.Scripturize(def_zod)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds the BAGD entry by the Unicode Greek form that Strong_To_Uni builds from the number.
    ''' The following lines are joined with spaces while each starts with a character found in
    ''' caracteres_grec.
    ''' </summary>
    Sub Definition_BAGD(ByVal strong As String, ByRef def_bagd As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim caracteres_grec As String = ""
        ' The whole character list is read on every call. A line continues the entry only if its
        ' first character occurs in this string.
        frmMain.ToutLireFichier(Fichiers.lst_caracteres_grecs, caracteres_grec)

        Dim strong_grec_uni As String = ""
        Strong_To_Uni("grec", strong, strong_grec_uni)

        EmplacementDuFichier(Fichiers.SOF_BAGD, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)

        Try
            Do While fichier_lecture.Peek() <> -1

                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                ' The Greek form may sit anywhere in the first length+2 characters, so up to two
                ' leading characters are allowed: a five-letter form is looked for in the first
                ' seven.
                If Mid(ligne_fichier, 1, strong_grec_uni.Length + 2).Contains(strong_grec_uni) Then
                    def_bagd = ligne_fichier
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' String.Contains of an empty string is True, so a blank line does not end
                        ' the entry; it is skipped by the next line instead.
                        If caracteres_grec.Contains(Mid(ligne_fichier, 1, 1)) = False Then Exit Try
                        If ligne_fichier <> "" Then def_bagd = def_bagd & " " & ligne_fichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        ' When the scan found nothing, the whole file is loaded, and the next step starts it at
        ' the first occurrence of the Greek form.
        If def_bagd = "" Then LitToutCeDocument(emplacement, def_bagd)
        Try
            ' Also trims a found entry to start exactly at the Greek form. If the form is absent,
            ' InStr gives 0, Mid rejects start 0, and the catch keeps def_bagd unchanged.
            def_bagd = Mid(def_bagd, InStr(def_bagd, strong_grec_uni))
        Catch
            def_bagd = def_bagd
        End Try

        If InStr(def_bagd, "No Entry") <> 0 Then
            def_bagd = ""
        End If

        If def_bagd <> "" Then
            def_bagd = Replace(def_bagd, vbCrLf, vbCrLf & "<br>")
            def_bagd = Replace(def_bagd, "(", "(<font color = 'blue'>")
            def_bagd = Replace(def_bagd, ")", "<font color = 'black'>)")
            def_bagd = Replace(def_bagd, "[", "<font color = 'green'>[")
            def_bagd = Replace(def_bagd, "]", "]<font color = 'black'>")
            def_bagd = Replace(def_bagd, "Deriv.", "<font color = 'green'>Deriv.<font color = 'black'>")
            def_bagd = Replace(def_bagd, "Ant.", "<font color = 'green'>Ant.<font color = 'black'>")
            def_bagd = Replace(def_bagd, "Syn.", "<font color = 'green'>Syn.<font color = 'black'>")
            def_bagd = Replace(def_bagd, vbCrLf, vbCrLf & "<font color = 'black'>")

        End If


    End Sub

    Sub Definition_MCDNT(ByVal strong As String, ByRef def_mcdnt As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim greek As String = ""
        Dim english As String = ""

        EmplacementDuFichier(Fichiers.SOF_mcdnt, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ' The trailing space stops "@G25" from matching "@G250".
        article_a_chercher = "@G" & strong & " "

        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                If Mid(ligne_fichier, 1, article_a_chercher.Length) = article_a_chercher Then
                    ligne_fichier = fichier_lecture.ReadLine()
                    ' Working on the reversed line lets InStr find the last spaces. Example: "to
                    ' love agapao αγαπαω" gives greek "αγαπαω", english "agapao" and heading "to
                    ' love". With fewer than two spaces Mid gets length -1; the throw is logged
                    ' and def_mcdnt keeps what it held.
                    ligne_fichier = StrReverse(ligne_fichier)
                    ligne_fichier = Trim(ligne_fichier)
                    greek = Mid(ligne_fichier, 1, InStr(ligne_fichier, " ") - 1)
                    greek = StrReverse(greek)
                    ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, " ") + 1, ligne_fichier.Length)
                    ligne_fichier = Trim(ligne_fichier)
                    english = Mid(ligne_fichier, 1, InStr(ligne_fichier, " ") - 1)
                    english = StrReverse(english)
                    ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, " ") + 1, ligne_fichier.Length)
                    ligne_fichier = Trim(ligne_fichier)
                    ligne_fichier = StrReverse(ligne_fichier)
                    def_mcdnt = ligne_fichier & " <font color = 'blue'>" & english & "<font color = 'green'> " & greek & "<font color = 'black'>"

                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' Continuation lines are kept as read, and Exit Try stops both loops at
                        ' the next "@" line.
                        If Mid(ligne_fichier, 1, 1) = "@" Then Exit Try
                        If ligne_fichier <> "" Then def_mcdnt = def_mcdnt & vbCrLf & ligne_fichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If InStr(def_mcdnt, "No Entry") <> 0 Then
            def_mcdnt = ""
        End If

        If def_mcdnt <> "" Then
            def_mcdnt = Replace(def_mcdnt, vbCrLf, vbCrLf & "<br>")
            def_mcdnt = Replace(def_mcdnt, "(", "(<font color = 'blue'>")
            def_mcdnt = Replace(def_mcdnt, ")", "<font color = 'black'>)")
            def_mcdnt = Replace(def_mcdnt, "[", "<font color = 'green'>[")
            def_mcdnt = Replace(def_mcdnt, "]", "]<font color = 'black'>")
            ' Underscores in the entry become spaces after the colour passes.
            def_mcdnt = Replace(def_mcdnt, "_", " ")
            def_mcdnt = Replace(def_mcdnt, vbCrLf, vbCrLf & "<font color = 'black'>")
        End If
        Try
            frmReferences.Scripturize(def_mcdnt)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the full Strong entry. langue "grec" selects the Greek file and any other value the
    ''' Hebrew one. The number is zero-padded to match the entry line, the line right after it is
    ''' skipped, and the following lines are merged and colour-coded.
    ''' </summary>
    Sub Definition_Strong_Complet(ByVal langue As String, ByVal strong As String, ByRef txt_strong As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""

        If langue = "grec" Then
            EmplacementDuFichier(Fichiers.SOF_Strong_Grec, emplacement)
        Else
            EmplacementDuFichier(Fichiers.SOF_Strong_Hebreu, emplacement)
        End If
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ' categorie keeps its value across iterations, so a blank line does not change how the
        ' next non-blank line is joined.
        Dim categorie As String = ""

        article_a_chercher = strong

        ' Pads 1 to 3 digits to five characters: "7" gives "00007" and "25" gives "00025". Longer
        ' values get a single "0", so "3056" gives "03056" and a five-digit number becomes six
        ' characters.
        Select Case article_a_chercher.Length
            Case 1
                article_a_chercher = "0000" & article_a_chercher
            Case 2
                article_a_chercher = "000" & article_a_chercher
            Case 3
                article_a_chercher = "00" & article_a_chercher
            Case Else
                article_a_chercher = "0" & article_a_chercher
        End Select

        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier = article_a_chercher Then
                    ' The line right after the number is read and discarded; collection starts
                    ' with the one after it.
                    ligne_fichier = fichier_lecture.ReadLine()

                    Do

                        ligne_fichier = fichier_lecture.ReadLine()
                        ligne_fichier = Trim(ligne_fichier)
                        ' After padding, entry numbers start with "0", so a trimmed line starting
                        ' with "0" ends the entry; Exit Try leaves both loops.
                        If Mid(ligne_fichier, 1, 1) = "0" Then Exit Try
                        ' categorie holds the first character of the last non-blank line. A digit
                        ' there starts a new output line, a line containing "Pour les" also starts
                        ' one, and any other line is joined to the previous one with a space.
                        If ligne_fichier <> "" Then categorie = Mid(ligne_fichier, 1, 1)
                        If categorie = "0" Or categorie = "1" Or categorie = "2" Or categorie = "3" Or categorie = "4" Or categorie = "5" Or categorie = "6" Or
                            categorie = "7" Or categorie = "8" Or categorie = "9" Then
                            If ligne_fichier <> "" Then txt_strong = txt_strong & vbCrLf & Trim(ligne_fichier)
                        Else
                            If InStr(ligne_fichier, "Pour les") <> 0 Then
                                txt_strong = txt_strong & vbCrLf & Trim(ligne_fichier)
                            Else
                                ' A joined line ending in "; v" gets the verb label in red.
                                If Right(ligne_fichier, 3) = "; v" Then ligne_fichier = Replace(ligne_fichier, "; v", "; <font color = 'red'>verbe<font color = 'black'> ")
                                If ligne_fichier <> "" Then txt_strong = txt_strong & " " & Trim(ligne_fichier)
                            End If
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If txt_strong <> "" Then
            txt_strong = Replace(txt_strong, vbCrLf, vbCrLf & "<br>")
            txt_strong = Replace(txt_strong, "(", "(<font color = 'blue'>")
            txt_strong = Replace(txt_strong, ")", ")<font color = 'black'>")
            txt_strong = Replace(txt_strong, "[", "<font color = 'green'>[")
            txt_strong = Replace(txt_strong, "]", "]<font color = 'black'>")
            txt_strong = Replace(txt_strong, "\", "")
            txt_strong = Replace(txt_strong, "#", "")
            ' The ")" added by an earlier pass is still present, so the a) to g) markers still
            ' match and are wrapped in blue.
            txt_strong = Replace(txt_strong, "a)", "<font color = 'blue'>a)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "b)", "<font color = 'blue'>b)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "c)", "<font color = 'blue'>c)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "d)", "<font color = 'blue'>d)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "e)", "<font color = 'blue'>e)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "f)", "<font color = 'blue'>f)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "g)", "<font color = 'blue'>g)<font color = 'black'>")

            ' The sub-markers a1 to c6 only get a blue opening. The digit passes below then wrap
            ' their digit and restore black.
            txt_strong = Replace(txt_strong, "a1", "<font color = 'blue'>a1")
            txt_strong = Replace(txt_strong, "a2", "<font color = 'blue'>a2")
            txt_strong = Replace(txt_strong, "a3", "<font color = 'blue'>a3")
            txt_strong = Replace(txt_strong, "a4", "<font color = 'blue'>a4")
            txt_strong = Replace(txt_strong, "a5", "<font color = 'blue'>a5")
            txt_strong = Replace(txt_strong, "a6", "<font color = 'blue'>a6")
            txt_strong = Replace(txt_strong, "b1", "<font color = 'blue'>b1")
            txt_strong = Replace(txt_strong, "b2", "<font color = 'blue'>b2")
            txt_strong = Replace(txt_strong, "b3", "<font color = 'blue'>b3")
            txt_strong = Replace(txt_strong, "b4", "<font color = 'blue'>b4")
            txt_strong = Replace(txt_strong, "b5", "<font color = 'blue'>b5")
            txt_strong = Replace(txt_strong, "b6", "<font color = 'blue'>b6")
            txt_strong = Replace(txt_strong, "c1", "<font color = 'blue'>c1")
            txt_strong = Replace(txt_strong, "c2", "<font color = 'blue'>c2")
            txt_strong = Replace(txt_strong, "c3", "<font color = 'blue'>c3")
            txt_strong = Replace(txt_strong, "c4", "<font color = 'blue'>c4")
            txt_strong = Replace(txt_strong, "c5", "<font color = 'blue'>c5")
            txt_strong = Replace(txt_strong, "c6", "<font color = 'blue'>c6")
            ' The inserted tags contain no digits, so each later digit pass only wraps the
            ' original digits: "12" becomes "<font color = 'blue'>1<font color = 'black'><font
            ' color = 'blue'>2<font color = 'black'>".
            txt_strong = Replace(txt_strong, "0", "<font color = 'blue'>0<font color = 'black'>")
            txt_strong = Replace(txt_strong, "1", "<font color = 'blue'>1<font color = 'black'>")
            txt_strong = Replace(txt_strong, "2", "<font color = 'blue'>2<font color = 'black'>")
            txt_strong = Replace(txt_strong, "3", "<font color = 'blue'>3<font color = 'black'>")
            txt_strong = Replace(txt_strong, "4", "<font color = 'blue'>4<font color = 'black'>")
            txt_strong = Replace(txt_strong, "5", "<font color = 'blue'>5<font color = 'black'>")
            txt_strong = Replace(txt_strong, "6", "<font color = 'blue'>6<font color = 'black'>")
            txt_strong = Replace(txt_strong, "7", "<font color = 'blue'>7<font color = 'black'>")
            txt_strong = Replace(txt_strong, "8", "<font color = 'blue'>8<font color = 'black'>")
            txt_strong = Replace(txt_strong, "9", "<font color = 'blue'>9<font color = 'black'>")
            ' LSG references start on a new line, and the TDNT and TWOT labels are green.
            txt_strong = Replace(txt_strong, "LSG ", "<br><font color = 'green'>LSG <font color = 'black'>")
            txt_strong = Replace(txt_strong, "TDNT ", "<font color = 'green'>TDNT <font color = 'black'>")
            txt_strong = Replace(txt_strong, "TWOT ", "<font color = 'green'>TWOT <font color = 'black'>")
            txt_strong = Replace(txt_strong, "; v " & vbCrLf, "; <font color = 'red'> verbe<font color = 'black'>" & vbCrLf)
            ' Grammar codes become red French labels. The two proper-noun forms are replaced
            ' first, and each pattern needs its leading space.
            txt_strong = Replace(txt_strong, " n pr m", "<font color = 'red'> nom propre masculin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " n pr f", "<font color = 'red'> nom propre féminin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " n f", "<font color = 'red'> nom féminin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " n f", "<font color = 'red'> nom masculin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " n m", "<font color = 'red'> nom masculin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " verbe " & vbCrLf, "<font color = 'red'> verbe <font color = 'black'>" & vbCrLf)
            txt_strong = Replace(txt_strong, vbCrLf, vbCrLf & "<font color = 'black'>")
            ' Runs last, after the digit and marker passes, so every closing parenthesis ends up
            ' blue followed by black.
            txt_strong = Replace(txt_strong, ")", "<font color = 'blue'>)<font color = 'black'>")
        End If
        Try
            frmReferences.Scripturize(txt_strong)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Two-file lookup. The index file maps the number to a word, the part of the line before its
    ''' first ".". The entry containing "/word/" in the second file is then returned from after its
    ''' first space, plus following lines up to the next line that starts with "/" and contains "/
    ''' ".
    ''' </summary>
    Sub Trench_SNT(ByVal strong As String, ByRef trench As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim article_trouve As Boolean = False
        Dim mot_trench As String = ""
        Dim p1 As String
        Dim p2 As String

        EmplacementDuFichier(Fichiers.SOF_Trench, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ' The number must be preceded by "." or ";" and followed by ";", so "25" does not match
        ' "125" or "250". Example: in "agape.25;26;", a search for 26 matches through ";26;" and
        ' gives the word "agape".
        p1 = "." & strong & ";"
        p2 = ";" & strong & ";"
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier.Contains(p1) Or ligne_fichier.Contains(p2) Then
                    article_trouve = True
                    mot_trench = Mid(ligne_fichier, 1, InStr(ligne_fichier, ".") - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        ' With no word found the key is "//". The scan still runs, but its result is replaced by
        ' "No Entry" below.
        article_a_chercher = "/" & mot_trench & "/"
        EmplacementDuFichier(Fichiers.SOF_Trench_trouve, emplacement)
        fichier_lecture = New System.IO.StreamReader(emplacement)

        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier.Contains(article_a_chercher) Then
                    trench = Mid(ligne_fichier, InStr(ligne_fichier, " ") + 1, ligne_fichier.Length)
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' A line starting with "/" that also contains "/ " begins the next entry
                        ' and is not kept; Exit Try leaves both loops.
                        If ligne_fichier Is Nothing OrElse (Mid(ligne_fichier, 1, 1) = "/" And InStr(ligne_fichier, "/ ") <> 0) Then Exit Try
                        trench = trench & vbCrLf & ligne_fichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        ' A word missing from the index returns "No Entry" without formatting or Scripturize.
        If article_trouve = False Then
            trench = "No Entry"
            Exit Sub
        End If

        If trench <> "" Then
            trench = Replace(trench, vbCrLf, vbCrLf & "<br>")
            trench = Replace(trench, "(", "(<font color = 'blue'>")
            trench = Replace(trench, ")", "<font color = 'black'>)")
            trench = Replace(trench, "[", "<font color = 'green'>[")
            trench = Replace(trench, "]", "]<font color = 'black'>")
            trench = Replace(trench, vbCrLf, vbCrLf & "<font color = 'black'>")

        End If
        Try
            frmReferences.Scripturize(trench)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds Greek synonym lists for a number. It collects the related numbers from matching lines
    ''' and removes the number itself. For each remaining number it then looks up the Greek word and
    ''' a short definition, producing plain lists and a linked list with definition tooltips.
    ''' </summary>
    Sub Synonymes_Grecs(ByVal strong As String, ByRef lst_synonymes As String, ByRef strong_synonymes_zod As String, ByRef synonymes As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_trouve As Boolean = False
        Dim mot_GK As String = ""
        Dim p1 As String
        Dim p2 As String
        Dim zod As String = ""
        Dim txt_synonymes As String = ""
        Dim slt As String = ""

        EmplacementDuFichier(Fichiers.SOF_synonymes_grecs, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ligne_fichier = ""
        mot_GK = ""
        ' Every line containing ";n;|" is used. Only if none exists is the file read again for the
        ' first line containing "|n|".
        p1 = ";" & strong & ";|"
        p2 = "|" & strong & "|"
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier.Contains(p1) Then
                    article_trouve = True
                    ' The first character of each line is dropped, and lines are joined with "|",
                    ' which the normalisation below treats like the ";" separators.
                    zod = zod & "|" & Mid(ligne_fichier, 2, ligne_fichier.Length)
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If article_trouve = False Then

            ' The file is reopened from the start for the fallback search, which stops at its
            ' first match.
            fichier_lecture = New System.IO.StreamReader(emplacement)

            Try
                Do While fichier_lecture.Peek() <> -1
                    ligne_fichier = fichier_lecture.ReadLine()
                    ligne_fichier = Trim(ligne_fichier)
                    If ligne_fichier.Contains(p2) Then
                        article_trouve = True
                        zod = zod & "|" & Mid(ligne_fichier, 2, ligne_fichier.Length)
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            fichier_lecture.Close()

        End If


        Try
            If article_trouve = False Then
                synonymes = "No Entry"
                Exit Sub
            End If


            ' Normalises separators and removes the number itself. For 25 and the line
            ' "x;25;|26;27|", zod "|;25;|26;27|" becomes "||25||26|27|", then "|||26|27|", then
            ' "||26|27|". After one "|" is trimmed at each end it is "|26|27", which splits into
            ' "", "26" and "27".
            zod = Replace(zod, ";", "|")
            zod = Replace(zod, "|" & strong & "|", "|")
            zod = Replace(zod, "||", "|")
            If Left(zod, 1) = "|" Then zod = Mid(zod, 2, zod.Length)
            If Right(zod, 1) = "|" Then zod = Mid(zod, 1, zod.Length - 1)

            Dim s1() As String
            s1 = (zod.Split( _
                                New [Char]() {"|"c}))

            For Each ligne_fichier In s1
                ' Empty tokens and tokens longer than four characters are skipped, which absorbs
                ' the empty first item shown in the example above.
                If ligne_fichier.Length > 4 Or ligne_fichier = "" Then GoTo suivant

                MotUniGrec_Depuis_Strong(ligne_fichier, mot_GK)
                Definition_Strong_Simplifiee("grec", ligne_fichier, mot_GK, slt, False)
                slt = Trim(slt)
                ' Apostrophes become backticks because the definition goes inside a single-quoted
                ' title attribute.
                slt = Replace(slt, "'", "`")

                ' Each synonym becomes a link to "#*STR_G" plus the number, showing the Greek
                ' word. All outputs are built with a leading separator that the Mid calls below
                ' strip.
                txt_synonymes = txt_synonymes & ", <a title = '" & slt & "' href = '#*STR_G" & ligne_fichier & "'>" & mot_GK & "</a>"
                If InStr(synonymes, mot_GK) = 0 Then synonymes = synonymes & ", " & mot_GK
                strong_synonymes_zod = strong_synonymes_zod & "," & ligne_fichier
                lst_synonymes = lst_synonymes & ", " & mot_GK
suivant:
            Next

            synonymes = Replace(synonymes, ", ,", ", ")
            synonymes = Mid(synonymes, 2, synonymes.Length)
            synonymes = Trim(synonymes)
            synonymes = Trim(Mid(synonymes, InStr(synonymes, ",") + 1, synonymes.Length))
            strong_synonymes_zod = Mid(strong_synonymes_zod, 2, strong_synonymes_zod.Length)
            lst_synonymes = Mid(lst_synonymes, 2, lst_synonymes.Length)
            txt_synonymes = Mid(txt_synonymes, 2, txt_synonymes.Length)
            ' synonymes finally receives the linked HTML list in place of the plain list built in
            ' it above.
            synonymes = txt_synonymes
        Catch ex As Exception
            BP_Log("fctEncyclopedies.Synonymes_Grecs : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same scan as the synonym lookup, except that every line containing ";n;" or "|n|"
    ''' counts and no length filter applies. Only the Greek words are returned, in lst_derives_zod;
    ''' derives_zod is written only when nothing matches.
    ''' </summary>
    Sub Derives_Grecs(ByVal strong As String, ByRef lst_derives_zod As String, ByRef derives_zod As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_trouve As Boolean = False
        Dim mot_GK As String = ""

        Dim p1 As String
        Dim p2 As String
        Dim zod As String = ""

        EmplacementDuFichier(Fichiers.SOF_derives_grecs, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)

        ligne_fichier = ""
        mot_GK = ""
        p1 = ";" & strong & ";"
        p2 = "|" & strong & "|"
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier.Contains(p1) Or ligne_fichier.Contains(p2) Then
                    article_trouve = True
                    zod = zod & "|" & Mid(ligne_fichier, 2, ligne_fichier.Length)
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If article_trouve = False Then
            derives_zod = "No Entry"
            Exit Sub
        End If


        zod = Replace(zod, ";", "|")
        zod = Replace(zod, "|" & strong & "|", "|")
        zod = Replace(zod, "||", "|")
        If Left(zod, 1) = "|" Then zod = Mid(zod, 2, zod.Length)
        If Right(zod, 1) = "|" Then zod = Mid(zod, 1, zod.Length - 1)

        Dim s1() As String
        s1 = (zod.Split( _
                            New [Char]() {"|"c}))

        For Each ligne_fichier In s1
            MotUniGrec_Depuis_Strong(ligne_fichier, mot_GK)
            ' InStr tests for a substring, so a word already contained in a listed word is not
            ' added again.
            If InStr(lst_derives_zod, mot_GK) = 0 Then
                lst_derives_zod = lst_derives_zod & ", " & mot_GK
            End If
        Next

        ' Mid removes the comma of the first append, and Trim then drops the space after it.
        lst_derives_zod = Replace(lst_derives_zod, ", ,", ", ")
        lst_derives_zod = Mid(lst_derives_zod, 2, lst_derives_zod.Length)
        lst_derives_zod = Trim(lst_derives_zod)


    End Sub

    ''' <summary>
    ''' Applies the same procedure as the derivative lookup to the antonym file. The words go to
    ''' lst_antonymes, which becomes "No Entry" when no line matches.
    ''' </summary>
    Sub Antonymes_Grecs(ByVal strong As String, ByRef lst_antonymes As String, ByRef antonymes As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_trouve As Boolean = False
        Dim mot_GK As String = ""
        Dim p1 As String
        Dim p2 As String
        Dim zod As String = ""

        EmplacementDuFichier(Fichiers.SOF_antonymes, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ligne_fichier = ""
        mot_GK = ""
        p1 = ";" & strong & ";"
        p2 = "|" & strong & "|"
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier.Contains(p1) Or ligne_fichier.Contains(p2) Then
                    article_trouve = True
                    zod = zod & "|" & Mid(ligne_fichier, 2, ligne_fichier.Length)
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If article_trouve = False Then
            lst_antonymes = "No Entry"
            Exit Sub
        End If


        zod = Replace(zod, ";", "|")
        zod = Replace(zod, "|" & strong & "|", "|")
        zod = Replace(zod, "||", "|")
        If Left(zod, 1) = "|" Then zod = Mid(zod, 2, zod.Length)
        If Right(zod, 1) = "|" Then zod = Mid(zod, 1, zod.Length - 1)

        Dim s1() As String
        s1 = (zod.Split( _
                            New [Char]() {"|"c}))

        For Each ligne_fichier In s1
            MotUniGrec_Depuis_Strong(ligne_fichier, mot_GK)
            If InStr(lst_antonymes, mot_GK) = 0 Then
                lst_antonymes = lst_antonymes & ", " & mot_GK
            End If
        Next

        lst_antonymes = Replace(lst_antonymes, ", ,", ", ")
        lst_antonymes = Mid(lst_antonymes, 2, lst_antonymes.Length)
        lst_antonymes = Trim(lst_antonymes)


    End Sub
    ''' <summary>
    ''' Parses a reference of the form "text (first-last)|rest". It lists the bgrlem lines from the
    ''' one starting with "first;" up to, but not including, the one starting with "last;", as links
    ''' in champ_semantique and as plain names in lst_ln.
    ''' </summary>
    Sub MiseEnForme_LN_DG(ByVal ln_dom As String, ByRef champ_semantique As String, ByRef lst_ln As String)

        Dim entree As String = ln_dom
        Dim numero As String = ""
        Dim ln As String = ""
        Dim definition As String = ""
        Dim references_bp As String = ""
        Dim lien_ln As String = ""

        ' Only the part before the first "|" is parsed.
        If InStr(entree, "|") <> 0 Then entree = Mid(entree, 1, InStr(entree, "|") - 1)

        Try
            ' Example: "Aimer (12-15)" gives numero "12" and ln "15". With "(" but no "-" after
            ' it, Mid gets length -1 and throws, and the empty Catch leaves both values empty.
            If InStr(entree, "(") <> 0 Then
                entree = Mid(entree, InStr(entree, "(") + 1, entree.Length)
                numero = Mid(entree, 1, InStr(entree, "-") - 1)
                ln = Mid(entree, InStr(entree, "-") + 1)
                ln = Replace(ln, ")", "")
            End If
        Catch
        End Try

        Dim emplacement As String = ""
        Dim scannez As String = ""
        EmplacementDuFichier(Fichiers.SOF_bgrlem, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        Dim fichier As String = ""
        Try
            Do While fichier_lecture.Peek() <> -1
                scannez = fichier_lecture.ReadLine()
                scannez = Trim(scannez)
                ' The ";" after the number stops "12" from matching lines that start with "125;".
                If Left(scannez, numero.Length + 1) = numero & ";" Then
                    ' Takes the fourth ";" field as the name and the sixth as the tooltip: in
                    ' "a;b;c;d;e;f;g", definition is "d" and references_bp is "f". If a field is
                    ' missing, Mid gets length -1 and throws, ending the scan with what was
                    ' gathered.
                    definition = Mid(scannez, InStr(scannez, ";") + 1, scannez.Length)
                    definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                    definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                    definition = Mid(definition, 1, InStr(definition, ";") - 1)

                    references_bp = Mid(scannez, InStr(scannez, ";") + 1, scannez.Length)
                    references_bp = Mid(references_bp, InStr(references_bp, ";") + 1, references_bp.Length)
                    references_bp = Mid(references_bp, InStr(references_bp, ";") + 1, references_bp.Length)
                    references_bp = Mid(references_bp, InStr(references_bp, ";") + 1, references_bp.Length)
                    references_bp = Mid(references_bp, InStr(references_bp, ";") + 1, references_bp.Length)
                    references_bp = Mid(references_bp, 1, InStr(references_bp, ";") - 1)
                    references_bp = Trim(references_bp)
                    references_bp = Replace(references_bp, "'", "`")
                    ' The name is used in the link target "#*BGRLEM_" and as the link text. In the
                    ' single-quoted title, apostrophes are replaced by backticks.
                    lien_ln = "<a href = '#*BGRLEM_" & definition & "' title = '" & references_bp & "'>" & definition & "</a>"
                    lst_ln = lst_ln & ", " & definition
                    fichier = fichier & ", " & lien_ln

                    Do
                        scannez = fichier_lecture.ReadLine()
                        ' The end line is tested before it is parsed, so it is excluded; Exit Try
                        ' leaves both loops.
                        If Left(scannez, ln.Length + 1) = ln & ";" Then Exit Try

                        definition = Mid(scannez, InStr(scannez, ";") + 1, scannez.Length)
                        definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                        definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                        definition = Mid(definition, 1, InStr(definition, ";") - 1)

                        references_bp = Mid(scannez, InStr(scannez, ";") + 1, scannez.Length)
                        references_bp = Mid(references_bp, InStr(references_bp, ";") + 1, references_bp.Length)
                        references_bp = Mid(references_bp, InStr(references_bp, ";") + 1, references_bp.Length)
                        references_bp = Mid(references_bp, InStr(references_bp, ";") + 1, references_bp.Length)
                        references_bp = Mid(references_bp, InStr(references_bp, ";") + 1, references_bp.Length)
                        references_bp = Mid(references_bp, 1, InStr(references_bp, ";") - 1)
                        references_bp = Trim(references_bp)
                        references_bp = Replace(references_bp, "'", "`")
                        lien_ln = "<a href = '#*BGRLEM_" & definition & "' title = '" & references_bp & "'>" & definition & "</a>"
                        lst_ln = lst_ln & ", " & definition
                        ' Repeated links are skipped here, while lst_ln keeps every name as read.
                        If InStr(fichier, lien_ln) = 0 Then fichier = fichier & ", " & lien_ln
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        fichier_lecture.Close()
        If fichier <> "" Then
            ' Mid drops the leading comma of both lists, leaving a leading space.
            champ_semantique = Mid(fichier, 2, fichier.Length)
            lst_ln = Mid(lst_ln, 2, lst_ln.Length)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first block of the Sophocles file that starts with a line containing motuni. The
    ''' block extends over the following lines until one containing two consecutive spaces; "No
    ''' Entry" is returned when nothing matches.
    ''' </summary>
    Sub Sophocles(ByVal motuni As String, ByRef sophocles As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_trouve As Boolean = False
        Dim mot_lexique As String = ""
        Dim liste As String = ""

        EmplacementDuFichier(Fichiers.SOF_Sophocles, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ligne_fichier = ""
        mot_lexique = motuni
        Try
            Do While fichier_lecture.Peek() <> -1

                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)

                ' The match is a substring anywhere in the trimmed line, so a short motuni can
                ' match inside a longer word.
                If ligne_fichier.Contains(mot_lexique) Or InStr(ligne_fichier, mot_lexique) <> 0 Then
                    article_trouve = True
                    liste = ligne_fichier
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' A line with a double space ends the block and is not kept; Exit Try ends
                        ' both loops.
                        If ligne_fichier Is Nothing OrElse InStr(ligne_fichier, "  ") <> 0 Then Exit Try
                        liste = liste & vbCrLf & ligne_fichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If article_trouve = False Then
            sophocles = "No Entry"
            Exit Sub
        End If
        sophocles = liste
        sophocles = Replace(sophocles, vbCrLf, vbCrLf & "<br>")
        sophocles = Replace(sophocles, "(", "(<font color = 'blue'>")
        sophocles = Replace(sophocles, ")", "<font color = 'black'>)")
        sophocles = Replace(sophocles, "[", "<font color = 'green'>[")
        sophocles = Replace(sophocles, "]", "]<font color = 'black'>")
        sophocles = Replace(sophocles, vbCrLf, vbCrLf & "<font color = 'black'>")


        Try
            frmReferences.Scripturize(sophocles)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Reads the whole Thayer file and returns the entry from "@@" plus the number up to the next
    ''' "@@". The markers are removed, and the text is coloured and set in justified Gentium. "No
    ''' Entry" is returned when the key is absent.
    ''' </summary>
    Sub Thayer(ByVal strong As String, ByVal motuni As String, ByRef txt_thayer As String)

        Dim emplacement As String = ""
        Dim sr As StreamReader = Nothing
        Dim article_cherche As String = ""

        EmplacementDuFichier(Fichiers.SOF_Thayer, emplacement)
        ' The key has no terminator, so "@@2" also matches where "@@25" begins; the first
        ' occurrence in the file wins.
        article_cherche = "@@" & strong
        ' txt_thayer holds the entire file until the entry is cut out of it.
        sr = New System.IO.StreamReader(emplacement)
        txt_thayer = sr.ReadToEnd()
        sr.Close()

        If InStr(txt_thayer, article_cherche) <> 0 Then
            Try
                txt_thayer = Mid(txt_thayer, InStr(txt_thayer, article_cherche), txt_thayer.Length)
                ' Drops the "@@", so the number itself stays at the head of the text. If no later
                ' "@@" exists, Mid gets length -1 and throws, and the empty Catch leaves the raw
                ' text from the entry to the end of file.
                txt_thayer = Mid(txt_thayer, 3, txt_thayer.Length)
                txt_thayer = Mid(txt_thayer, 1, InStr(txt_thayer, "@@") - 1)
                txt_thayer = Replace(txt_thayer, vbCrLf, vbCrLf & "<br>")
                txt_thayer = Replace(txt_thayer, "(", "(<font color = 'blue'>")
                txt_thayer = Replace(txt_thayer, ")", "<font color = 'black'>)")
                txt_thayer = Replace(txt_thayer, "[", "<font color = 'green'>[")
                txt_thayer = Replace(txt_thayer, "]", "]<font color = 'black'>")
                txt_thayer = Replace(txt_thayer, vbCrLf, vbCrLf & "<font color = 'black'>")
                ' Rewrites anchor openings to an "x" element, so links inside the entry no longer
                ' act as links.
                txt_thayer = Replace(txt_thayer, "<a h", "<x h")
                txt_thayer = "<font face = 'Gentium'><p align = 'justify'>" & txt_thayer
            Catch
            End Try

        Else
            txt_thayer = "No Entry"
        End If

        Try
            frmReferences.Scripturize(txt_thayer)
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Finds the Vine heading under which the number is listed, then returns that heading's
    ''' article. Each article line carrying ", G" yields a related word whose Greek form, short
    ''' definition and link are added to synonymes_vine and lst_vine. The styled article is also
    ''' saved to the extended Vine file.
    ''' </summary>
    Sub Vine(ByVal strong As String, ByRef vine As String, ByRef synonymes_vine As String, ByRef lst_vine As String)
        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_trouve As Boolean = False
        Dim mot_vine As String = ""
        Dim def_vine As String = ""

        EmplacementDuFichier(Fichiers.SOF_Vine, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)

        Dim zod As String = ""
        ' The comma on both sides stops G25 from matching G250.
        Dim p1 = ", G" & strong & ","

        ' A value containing "§" is taken as the heading word itself, minus its first character,
        ' and the index scan is skipped.
        If InStr(strong, "§") <> 0 Then
            zod = Mid(strong, 2)
            article_trouve = True
            fichier_lecture.Close()
        Else
            Try
                Do While fichier_lecture.Peek() <> -1
                    ligne_fichier = fichier_lecture.ReadLine()
                    ligne_fichier = Trim(ligne_fichier)
                    ' zod tracks the text after ":" on the latest line containing "Word", so when
                    ' the number is found it holds the heading the number is listed under.
                    If InStr(ligne_fichier, "Word") <> 0 Then
                        Try
                            zod = Trim(Mid(ligne_fichier, InStr(ligne_fichier, ":") + 1, ligne_fichier.Length))
                        Catch
                        End Try
                    End If
                    If ligne_fichier.Contains(p1) Then
                        article_trouve = True
                        ' GoTo leaves the Try and the loop as soon as the number is found.
                        GoTo suivant
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            End Try
suivant:
            fichier_lecture.Close()

            If article_trouve = False Then
                synonymes_vine = ""
                vine = ""
                Exit Sub
            End If

        End If


        ' On the second pass over the same file, the article starts at the line containing "Word:
        ' " followed by that heading.
        p1 = "Word: " & zod

        EmplacementDuFichier(Fichiers.SOF_Vine, emplacement)
        fichier_lecture = New System.IO.StreamReader(emplacement)
        def_vine = ""
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If ligne_fichier.Contains(p1) Then
                    ' The heading line is shown bold without its first word, up to the first
                    ' space.
                    vine = "<b>" & Mid(ligne_fichier, InStr(ligne_fichier, " ") + 1, ligne_fichier.Length) & "</b>"

                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' The next "Word:" line ends the article, and Exit Try leaves both loops.
                        If InStr(ligne_fichier, "Word:") <> 0 Then Exit Try
                        If InStr(ligne_fichier, ", G") <> 0 Then
                            ligne_fichier = "<ul><font color = 'green'><b>" & ligne_fichier & "<font color = 'black'></b></ul>"
                        End If
                        vine = vine & vbCrLf & ligne_fichier

                        If InStr(ligne_fichier, ", G") <> 0 Then

                            ' Extracts the number after " G": "αγαπη, G26, noun" gives "G26,
                            ' noun", then "G26", then "26".
                            ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, " G") + 1, ligne_fichier.Length)
                            ligne_fichier = Mid(ligne_fichier, 1, InStr(ligne_fichier, ",") - 1)
                            ligne_fichier = Mid(ligne_fichier, 2, ligne_fichier.Length)
                            MotUniGrec_Depuis_Strong(ligne_fichier, mot_vine)

                            Definition_Strong_Simplifiee("grec", ligne_fichier, mot_vine, def_vine, False)
                            ' Apostrophes become backticks because the definition goes into a
                            ' single-quoted title attribute.
                            def_vine = Replace(def_vine, "'", "`")
                            synonymes_vine = synonymes_vine & ", " & mot_vine
                            If ligne_fichier <> "" Then lst_vine = lst_vine & ", " & "<a title = '" & def_vine & "' href = '#*STR_G" & ligne_fichier & "'>" & mot_vine & "</a>"

                            ' The per-word values are cleared so the next ", G" line starts fresh.
                            mot_vine = ""
                            def_vine = ""
                            ligne_fichier = ""
                        End If

                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If article_trouve = False Then

            vine = "No Entry"
            Exit Sub
        End If

        If vine <> "" Then
            vine = Replace(vine, vbCrLf, vbCrLf & "<br>")
            vine = Replace(vine, "(", "(<font color = 'blue'>")
            vine = Replace(vine, ")", "<font color = 'black'>)")
            vine = Replace(vine, "[", "<font color = 'green'>[")
            vine = Replace(vine, "]", "]<font color = 'black'>")
            vine = Replace(vine, vbCrLf, vbCrLf & "<font color = 'black'>")

            ' Mid removes the leading comma left by the first append; lst_vine keeps the space
            ' after it.
            synonymes_vine = Mid(synonymes_vine, 2, synonymes_vine.Length)
            synonymes_vine = Trim(synonymes_vine)

            lst_vine = Mid(lst_vine, 2, lst_vine.Length)

        End If
        Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'><p align = 'justify'>"

        Try
            frmReferences.Scripturize(vine)
        Catch
        End Try

        ' The styled article, with justified Gentium text, is written to the extended Vine file
        ' through EnregistreCeDocument.
        EmplacementDuFichier(Fichiers.SOF_Vine_etendu, emplacement)
        EnregistreCeDocument(style & vine, emplacement)

    End Sub

    ''' <summary>
    ''' Reads the synopsis entry whose trimmed line equals numero. The line after it, plus following
    ''' lines up to a blank one, form a space-separated list of Gospel references, and each
    ''' reference becomes an LSG link.
    ''' </summary>
    Sub MiseEnForme_Synopse(ByVal numero As String, ByRef lst_versets As String, ByRef synopse_html As String)

        Dim emplacement As String = ""
        Dim ligne As String = ""
        Dim abreviation As String = ""
        Dim verset_lsg As String = ""

        EmplacementDuFichier(Fichiers.SOF_synopse, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)

        Try
            Do While fichier_lecture.Peek() <> -1
                ligne = fichier_lecture.ReadLine()
                ligne = Trim(ligne)
                If ligne = numero Then
                    ligne = fichier_lecture.ReadLine()
                    verset_lsg = ligne
                    Do
                        ligne = fichier_lecture.ReadLine()
                        ligne = Trim(ligne)
                        If ligne = "" Then Exit Try
                        ' Continuation lines are trimmed and joined with spaces; a blank line ends
                        ' the list.
                        verset_lsg = verset_lsg & " " & ligne
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        Dim hypertexte As String = ""

        If verset_lsg <> "" Then
            verset_lsg = Trim(verset_lsg)
            ' Joining each Gospel name to its reference with "_" keeps "Matthieu 5:3-12" as one
            ' token when the list is split on spaces.
            verset_lsg = Replace(verset_lsg, "Matthieu ", "Matthieu_")
            verset_lsg = Replace(verset_lsg, "Marc ", "Marc_")
            verset_lsg = Replace(verset_lsg, "Luc ", "Luc_")
            verset_lsg = Replace(verset_lsg, "Jean ", "Jean_")
            Dim s1() As String
            s1 = (verset_lsg.Split( _
                                 New [Char]() {" "c}))
            verset_lsg = ""

            For Each ligne In s1
                abreviation = ligne
                hypertexte = abreviation
                ' The link target uses the short book form, while the shown text is cut at "-":
                ' "Matthieu_5:3-12" gives the target "#*LSG_Mat 5:3-12" and the text "Matthieu
                ' 5:3".
                hypertexte = Replace(hypertexte, "Matthieu", "Mat")
                hypertexte = Replace(hypertexte, "Marc", "Mar")
                hypertexte = Replace(hypertexte, "Luc", "Luk")
                hypertexte = Replace(hypertexte, "Jean", "Joh")
                If InStr(ligne, "-") <> 0 Then
                    ligne = Mid(ligne, 1, InStr(ligne, "-") - 1)
                End If
                ligne = Replace(ligne, "_", " ")
                verset_lsg = verset_lsg & " <a href = '#*LSG_" & Replace(hypertexte, "_", " ") & "'>" & ligne

            Next
            ' The whole list is wrapped in blue and ends with a reset to black.
            synopse_html = "<font color = 'blue'>" & verset_lsg & "<font color = 'black'>"


        End If
    End Sub

    Sub Definition_TDNT(ByVal strong As String, ByRef txt_tdnt As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""

        EmplacementDuFichier(Fichiers.SOF_TDNT, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        article_a_chercher = "@G" & strong
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                ' Requiring the space after the number stops "@G25" from matching "@G250".
                If Left(ligne_fichier, article_a_chercher.Length + 1) = article_a_chercher & " " Then
                    txt_tdnt = ligne_fichier
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        If ligne_fichier Is Nothing OrElse Mid(ligne_fichier, 1, 1) = "@" Then Exit Try
                        ' Lines containing an arrow are shown green.
                        If InStr(ligne_fichier, "→") <> 0 Then
                            ligne_fichier = "<font color = 'green'>" & ligne_fichier & "<font color = 'black'>"
                        End If
                        If ligne_fichier <> "" Then txt_tdnt = txt_tdnt & vbCrLf & Trim(ligne_fichier)
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If txt_tdnt <> "" Then
            txt_tdnt = Replace(txt_tdnt, vbCrLf, vbCrLf & "<br>")
            txt_tdnt = Replace(txt_tdnt, "(", "(<font color = 'blue'>")
            txt_tdnt = Replace(txt_tdnt, ")", "<font color = 'black'>)")
            txt_tdnt = Replace(txt_tdnt, "[", "<font color = 'green'>[")
            txt_tdnt = Replace(txt_tdnt, "]", "]<font color = 'black'>")
            txt_tdnt = Replace(txt_tdnt, vbCrLf, vbCrLf & "<font color = 'black'>")
            ' Removes every "@", including the one that opened the heading line.
            txt_tdnt = Replace(txt_tdnt, "@", "")
        Else
            txt_tdnt = "No Entry"
        End If
        Try
            frmReferences.Scripturize(txt_tdnt)
        Catch
        End Try


    End Sub
    ''' <summary>
    ''' Two-file lookup. The index gives the entry number from the line ending in ";n;", and the
    ''' TWOT text file returns the trimmed, non-blank lines after the "@" heading for that number.
    ''' Nothing is written to txt_twot when the index has no match.
    ''' </summary>
    Sub Definition_TWOT(ByVal strong As String, ByRef txt_twot As String)


        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim parametre As String = ""
        Dim texte_twot As String = ""

        EmplacementDuFichier(Fichiers.SOF_TWOT, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        article_a_chercher = ";" & strong & ";"
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                If Right(ligne_fichier, article_a_chercher.Length) = article_a_chercher Then
                    ' The entry number is the part of the index line before its first ";".
                    parametre = Mid(ligne_fichier, 1, InStr(ligne_fichier, ";") - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        fichier_lecture.Close()

        If parametre <> "" Then

            EmplacementDuFichier(Fichiers.SOF_TWOT_trouve, emplacement)
            fichier_lecture = New System.IO.StreamReader(emplacement)
            article_a_chercher = parametre

            ' Pads the number to four characters and wraps it in "@" and "-": "12" gives "@0012-",
            ' while "1234" gives "@1234-".
            Select Case article_a_chercher.Length
                Case 1
                    article_a_chercher = "@000" & parametre & "-"
                Case 2
                    article_a_chercher = "@00" & parametre & "-"
                Case 3
                    article_a_chercher = "@0" & parametre & "-"
                Case Else
                    article_a_chercher = "@" & parametre & "-"
            End Select

            Try
                Do While fichier_lecture.Peek() <> -1
                    ligne_fichier = fichier_lecture.ReadLine()
                    ligne_fichier = Trim(ligne_fichier)
                    If InStr(ligne_fichier, article_a_chercher) <> 0 Then
                        Do
                            ligne_fichier = fichier_lecture.ReadLine()
                            ' Any line containing "@" ends the entry, not only one that starts
                            ' with it.
                            If ligne_fichier Is Nothing OrElse InStr(ligne_fichier, "@") <> 0 Then Exit Try
                            ligne_fichier = Trim(ligne_fichier)
                            If ligne_fichier <> "" Then texte_twot = texte_twot & vbCrLf & ligne_fichier
                        Loop
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            End Try
            fichier_lecture.Close()

            txt_twot = texte_twot
            If txt_twot <> "" Then
                txt_twot = Replace(txt_twot, vbCrLf, vbCrLf & "<br>")
                txt_twot = Replace(txt_twot, "(", "(<font color = 'blue'>")
                txt_twot = Replace(txt_twot, ")", "<font color = 'black'>)")
                txt_twot = Replace(txt_twot, "[", "<font color = 'green'>[")
                txt_twot = Replace(txt_twot, "]", "]<font color = 'black'>")
                txt_twot = Replace(txt_twot, vbCrLf, vbCrLf & "<font color = 'black'>")
                txt_twot = Replace(txt_twot, "@", "")
            Else
                txt_twot = "No Entry"
            End If
            Try
                frmReferences.Scripturize(txt_twot)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Finds a Nelson article by word. A value containing "@" is used directly minus its first
    ''' character; otherwise the word is read from the index line ending in ";n;". The article is
    ''' collected from the verification file, Strong-number lines are rebuilt as Hebrew headings,
    ''' and the result is returned and also saved, styled, to the extended Nelson file.
    ''' </summary>
    Sub Definition_Nelson(ByVal strong As String, ByRef txt_nelson As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim mot_nelson As String = ""
        Dim texte_nelson As String = ""
        Dim fichier_lecture As System.IO.StreamReader
        If InStr(strong, "@") <> 0 Then
            mot_nelson = Mid(strong, 2)
        Else


            EmplacementDuFichier(Fichiers.SOF_Nelson, emplacement)
            fichier_lecture = New System.IO.StreamReader(emplacement)
            article_a_chercher = ";" & strong & ";"
            Try
                Do While fichier_lecture.Peek() <> -1
                    ligne_fichier = fichier_lecture.ReadLine()
                    If Right(ligne_fichier, article_a_chercher.Length) = article_a_chercher Then
                        mot_nelson = Mid(ligne_fichier, 1, InStr(ligne_fichier, ";") - 1)
                        Exit Do
                    End If
                Loop
            Catch
            End Try
            fichier_lecture.Close()
        End If

        EmplacementDuFichier(Fichiers.SOF_Nelson_verif, emplacement)
        ' This reader is opened even when no word was found; the Else branch below closes it in
        ' that case.
        fichier_lecture = New System.IO.StreamReader(emplacement)

        If mot_nelson <> "" Then
            article_a_chercher = "@" & mot_nelson
            Dim txt_strong As String = ""
            Dim img As String = ""
            ' img receives the path of the letter image shown before each Hebrew heading.
            EmplacementDuFichier(Fichiers.lettres_hebreu_gif_76, img)
            Try
                Do While fichier_lecture.Peek() <> -1
                    ligne_fichier = fichier_lecture.ReadLine()
                    ligne_fichier = Trim(ligne_fichier)
                    ' The match is a substring, so "@Ab" also matches a line holding "@Abel"; the
                    ' first match in the file is used.
                    If InStr(ligne_fichier, article_a_chercher) <> 0 Then
                        Do
                            ligne_fichier = fichier_lecture.ReadLine()
                            If ligne_fichier Is Nothing OrElse InStr(ligne_fichier, "@") <> 0 Then Exit Try
                            ligne_fichier = Trim(ligne_fichier)
                            ' A "Strong's Number:" line is rebuilt. The text between "<" and ">",
                            ' minus its first character, becomes the number, so "<X123>" gives
                            ' "123". The line then shows the image, the Hebrew form from
                            ' Definition_Strong_Simplifiee and a green "S123".
                            If ligne_fichier.Contains("Strong's Number:") Then
                                strong = Mid(ligne_fichier, InStr(ligne_fichier, "<") + 1)
                                strong = Mid(strong, 1, InStr(strong, ">") - 1)
                                strong = Mid(strong, 2)
                                Definition_Strong_Simplifiee("hébreu", strong, txt_strong, "", False)
                                ligne_fichier = "<img src = '" & img & "' /> <b><font face = 'SBL Hebrew' size = '4'>" & txt_strong & "</b> - <font face = 'Gentium' size = '3'><font color = 'green'>S" & strong & "<font color = 'black'>"
                                ' Both values are cleared for the next such line; strong is ByVal,
                                ' so the caller's value is untouched.
                                txt_strong = ""
                                strong = ""
                            End If
                            If ligne_fichier <> "" Then texte_nelson = texte_nelson & vbCrLf & ligne_fichier
                        Loop
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            End Try
            fichier_lecture.Close()

            txt_nelson = texte_nelson
            If txt_nelson <> "" Then
                txt_nelson = Replace(txt_nelson, vbCrLf, vbCrLf & "<br>")
                txt_nelson = Replace(txt_nelson, "(", "(<font color = 'blue'>")
                txt_nelson = Replace(txt_nelson, ")", "<font color = 'black'>)")
                txt_nelson = Replace(txt_nelson, "[", "<font color = 'green'>[")
                txt_nelson = Replace(txt_nelson, "]", "]<font color = 'black'>")
                txt_nelson = Replace(txt_nelson, vbCrLf, vbCrLf & "<font color = 'black'>")
                txt_nelson = Replace(txt_nelson, "@", "")
                ' The word is placed in bold at size 4 before the justified body.
                txt_nelson = "<b><p align = 'justify'><font size = '4'>" & mot_nelson & "</b><font size = '3'>" & txt_nelson & "</p>"
            Else
                txt_nelson = ""
            End If
            Try
                frmReferences.Scripturize(txt_nelson)
            Catch
            End Try
            Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
            EmplacementDuFichier(Fichiers.SOF_Nelson_etendu, emplacement)
            ' The file is written whenever a word was found, even if the article text came out
            ' empty.
            EnregistreCeDocument(style & txt_nelson, emplacement)

        Else
            fichier_lecture.Close()
        End If

    End Sub

    ''' <summary>
    ''' Looks up a Nelson article by entry word, ignoring case, in the verification file. The styled
    ''' result is written to the extended Nelson file, and nothing is returned to the caller.
    ''' </summary>
    Sub Definition_Nelson2(ByVal entree As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim strong As String = ""
        Dim mot_nelson As String = ""
        Dim txt_nelson2 As String = ""

        EmplacementDuFichier(Fichiers.SOF_Nelson_verif, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)

        article_a_chercher = "@" & entree
        Dim strong_hebreu As String = ""
        Dim img As String = ""
        EmplacementDuFichier(Fichiers.lettres_hebreu_gif_76, img)
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If InStr(ligne_fichier.ToLower, article_a_chercher.ToLower) <> 0 Then
                    ' The matched key loses its "@" and is shown upper-case in blue as the article
                    ' heading.
                    article_a_chercher = Mid(article_a_chercher, 2)
                    mot_nelson = "<b><font color = 'blue'>" & article_a_chercher.ToUpper & "<font color = 'black'></b>" & vbCrLf
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        If ligne_fichier Is Nothing OrElse InStr(ligne_fichier, "@") <> 0 Then Exit Try
                        ligne_fichier = Trim(ligne_fichier)
                        If ligne_fichier.Contains("Strong's Number:") Then
                            strong = Mid(ligne_fichier, InStr(ligne_fichier, "<") + 1)
                            strong = Mid(strong, 1, InStr(strong, ">") - 1)
                            strong = Mid(strong, 2)
                            Definition_Strong_Simplifiee("hébreu", strong, strong_hebreu, "", False)
                            ligne_fichier = "<img src = '" & img & "' /> <b><font face = 'SBL Hebrew' size = '4'>" & strong_hebreu & "</b> - <font face = 'Gentium' size = '3'><font color = 'green'>S" & strong & "<font color = 'black'>"
                            strong_hebreu = ""
                            strong = ""
                        End If
                        If ligne_fichier <> "" Then mot_nelson = mot_nelson & vbCrLf & ligne_fichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()
        txt_nelson2 = mot_nelson

        If txt_nelson2 <> "" Then
            txt_nelson2 = Replace(txt_nelson2, vbCrLf, vbCrLf & "<br>")
            txt_nelson2 = Replace(txt_nelson2, "(", "(<font color = 'blue'>")
            txt_nelson2 = Replace(txt_nelson2, ")", "<font color = 'black'>)")
            txt_nelson2 = Replace(txt_nelson2, "[", "<font color = 'green'>[")
            txt_nelson2 = Replace(txt_nelson2, "]", "]<font color = 'black'>")
            txt_nelson2 = Replace(txt_nelson2, vbCrLf, vbCrLf & "<font color = 'black'>")
            txt_nelson2 = Replace(txt_nelson2, "@", "")
            txt_nelson2 = "<b><p align = 'justify'><font size = '4'></b><font size = '3'>" & txt_nelson2 & "</p>"
        Else
            txt_nelson2 = ""
        End If
        Try
            frmReferences.Scripturize(txt_nelson2)
        Catch
        End Try
        Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"

        EmplacementDuFichier(Fichiers.SOF_Nelson_etendu, emplacement)
        ' The file is written on every call; when nothing was found it receives only the style
        ' block.
        EnregistreCeDocument(style & txt_nelson2, emplacement)

    End Sub

    ''' <summary>
    ''' Returns the single DBH line containing "≡ Str ", the number and ";", formatted, or an empty
    ''' string when there is none.
    ''' </summary>
    Sub Definition_DBH(ByVal strong As String, ByRef txt_dbh As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""

        EmplacementDuFichier(Fichiers.SOF_DBH, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        ' The trailing ";" stops "Str 2;" from matching "Str 25;".
        article_a_chercher = "≡ Str " & strong & ";"

        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If InStr(ligne_fichier, article_a_chercher) <> 0 Then
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()
        ' After a full scan without a match, ligne_fichier holds the file's last line, so the key
        ' is tested again to clear it.
        If InStr(ligne_fichier, article_a_chercher) = 0 Then ligne_fichier = ""
        txt_dbh = ligne_fichier

        If txt_dbh <> "" Then
            txt_dbh = Replace(txt_dbh, vbCrLf, vbCrLf & "<br>")
            txt_dbh = Replace(txt_dbh, "(", "(<font color = 'blue'>")
            txt_dbh = Replace(txt_dbh, ")", "<font color = 'black'>)")
            txt_dbh = Replace(txt_dbh, "[", "<font color = 'green'>[")
            txt_dbh = Replace(txt_dbh, "]", "]<font color = 'black'>")
            txt_dbh = Replace(txt_dbh, vbCrLf, vbCrLf & "<font color = 'black'>")
            txt_dbh = Replace(txt_dbh, "@", "")
            txt_dbh = "<font face = 'Gentium'>" & txt_dbh
            Try
                frmReferences.Scripturize(txt_dbh)
            Catch

            End Try
        Else
            txt_dbh = ""
        End If
        Try
            frmReferences.Scripturize(txt_dbh)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Reads the Dodson line for a Strong number and splits it into GK number, lemma, short
    ''' definition and long definition. Each part is returned separately, and all are also combined
    ''' into one HTML block.
    ''' </summary>
    Sub Definition_Dodson_DepuisStrong(ByVal strong As String, ByRef def_dodson As String, ByRef lemme_uni_dodson As String, ByRef lemme_beta_dodson As String, ByRef dodson_html As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim trouve As Boolean = False
        Dim numero_gk As String = ""

        ' Pads to four digits: "7" gives "0007" and "25" gives "0025"; values of four or more
        ' digits are used as given.
        Select Case strong.Length
            Case 1
                strong = "000" & strong
            Case 2
                strong = "00" & strong
            Case 3
                strong = "0" & strong
        End Select

        EmplacementDuFichier(Fichiers.SOF_Dodson_dico, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)

        article_a_chercher = strong & ";"
        Dim d_f As String = ""
        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If Left(ligne_fichier, article_a_chercher.Length) = article_a_chercher Then
                    trouve = True
                    ' GoTo 1 leaves the Try and the loop with the matching line still in
                    ' ligne_fichier.
                    GoTo 1
                End If
            Loop
        Catch ex As Exception
            BP_Log("fctEncyclopedies_Definition_Dodson_DepuisStrong : " & ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
1:
        fichier_lecture.Close()

        If trouve = True Then

            ' Fields are number;GK;lemma;short;long. Example: "0025;12;lemma;to love;to love,
            ' cherish." gives GK "12", short "to love" and long "to love, cherish", because
            ' periods are removed from the long form.
            ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, ";") + 1, ligne_fichier.Length)
            numero_gk = Mid(ligne_fichier, 1, InStr(ligne_fichier, ";") - 1)
            ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, ";") + 1, ligne_fichier.Length)
            lemme_beta_dodson = Mid(ligne_fichier, 1, InStr(ligne_fichier, ";") - 1)
            ' BetaVersUnicodeGrec converts the lemma field into lemme_uni_dodson; the raw field
            ' stays in lemme_beta_dodson.
            BetaVersUnicodeGrec(lemme_beta_dodson, lemme_uni_dodson)

            def_dodson = Mid(ligne_fichier, InStr(ligne_fichier, ";") + 1, ligne_fichier.Length)
            If InStr(def_dodson, ";") <> 0 Then
                d_f = Mid(def_dodson, InStr(def_dodson, ";") + 1, def_dodson.Length)
                def_dodson = Mid(def_dodson, 1, InStr(def_dodson, ";") - 1)
            End If
            d_f = Replace(d_f, ".", "")
            ' The long form is hidden when, without its periods, it equals the short one.
            If d_f = def_dodson Then d_f = ""

            ' Builds a superscript line with the S and GK numbers as tooltipped labels, then the
            ' lemma, spacing, the bold short definition and the long one in grey italics.
            dodson_html = "<sup><font color = 'green'><a title = 'Numéro Strong'>S" & strong & "</a> - " & _
                            "<a title = 'Numéro Goodrick-Kohlenberger'>GK" & numero_gk & "</a>" & _
                            "</sup><br><font color = 'black'>" & lemme_uni_dodson & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<b>" & _
                            def_dodson & "<br></b>" & "<i><font color = 'gray'>" & d_f & "</i>" & _
                            "<font color ='black'>"

            Try
                frmReferences.Scripturize(dodson_html)
            Catch

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the DBLG block that starts at the line containing "= Str ", the number and ";". The
    ''' following lines are joined with spaces until one starts with a digit, and txt_dblg is only
    ''' assigned when found.
    ''' </summary>
    Sub Definition_DBLG(ByVal strong As String, ByRef txt_dblg As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim trouve As Boolean = False
        Dim parametre As String = ""

        EmplacementDuFichier(Fichiers.SOF_DBLG, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        article_a_chercher = "= Str " & strong & ";"

        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If InStr(ligne_fichier, article_a_chercher) <> 0 Then
                    trouve = True
                    parametre = ligne_fichier
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        ' A line whose first character is a digit starts the next entry, and the
                        ' end of file also stops; Exit Try ends both loops.
                        If ligne_fichier Is Nothing OrElse IsNumeric(Mid(ligne_fichier, 1, 1)) Then Exit Try
                        parametre = parametre & " " & ligne_fichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        ' When nothing matches, txt_dblg keeps the caller's value and is still formatted below.
        If trouve = True Then txt_dblg = parametre

        If txt_dblg <> "" Then
            txt_dblg = Replace(txt_dblg, vbCrLf, vbCrLf & "<br>")
            txt_dblg = Replace(txt_dblg, "(", "(<font color = 'blue'>")
            txt_dblg = Replace(txt_dblg, ")", "<font color = 'black'>)")
            txt_dblg = Replace(txt_dblg, "[", "<font color = 'green'>[")
            txt_dblg = Replace(txt_dblg, "]", "]<font color = 'black'>")
            txt_dblg = Replace(txt_dblg, vbCrLf, vbCrLf & "<font color = 'black'>")
            txt_dblg = Replace(txt_dblg, "@", "")
            txt_dblg = "<font face = 'Gentium'>" & txt_dblg


        Else
            txt_dblg = ""
        End If

        Try
            frmReferences.Scripturize(txt_dblg)
        Catch
        End Try


    End Sub

    ''' <summary>
    ''' Returns the BDBA block from the first line containing mot_initial followed by a space.
    ''' Following lines are added while Verifier_Si_Mot_NonUnicodeHebreuOuGrec sets est_uni_hebreu
    ''' to True for their first character.
    ''' </summary>
    Sub Definition_BDBA(ByVal mot_initial As String, ByRef txt_bdba As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_a_chercher As String = ""
        Dim trouve As Boolean = False
        Dim parametre As String = ""
        Dim mot_dblg_html As String = ""
        Dim est_uni_hebreu As Boolean = False

        EmplacementDuFichier(Fichiers.SOF_BDBA, emplacement)
        Dim fichier_lecture As New System.IO.StreamReader(emplacement)
        article_a_chercher = mot_initial & " "

        Try
            Do While fichier_lecture.Peek() <> -1
                ligne_fichier = fichier_lecture.ReadLine()
                ligne_fichier = Trim(ligne_fichier)
                If InStr(ligne_fichier, article_a_chercher) <> 0 Then
                    trouve = True
                    parametre = ligne_fichier
                    Do
                        ligne_fichier = fichier_lecture.ReadLine()
                        mot_dblg_html = Mid(ligne_fichier, 1, 1)
                        ' Blank lines give an empty first character, so they are skipped and do
                        ' not end the block.
                        If mot_dblg_html <> "" Then
                            frmReferences.Verifier_Si_Mot_NonUnicodeHebreuOuGrec(mot_dblg_html, est_uni_hebreu)
                            If est_uni_hebreu = False Then Exit Do
                            parametre = parametre & vbCrLf & ligne_fichier
                        End If
                    Loop
                    ' Only the first matching line is used; the outer scan stops once its block
                    ' ends.
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        fichier_lecture.Close()

        If trouve = True Then txt_bdba = parametre

        If txt_bdba <> "" Then
            txt_bdba = Replace(txt_bdba, vbCrLf, vbCrLf & "<br>")
            txt_bdba = Replace(txt_bdba, "(", "(<font color = 'blue'>")
            txt_bdba = Replace(txt_bdba, ")", "<font color = 'black'>)")
            txt_bdba = Replace(txt_bdba, "[", "<font color = 'green'>[")
            txt_bdba = Replace(txt_bdba, "]", "]<font color = 'black'>")
            txt_bdba = Replace(txt_bdba, vbCrLf, vbCrLf & "<font color = 'black'>")
            txt_bdba = Replace(txt_bdba, "@", "")
            txt_bdba = "<font face = 'Gentium'>" & txt_bdba
        Else
            txt_bdba = ""
        End If
    End Sub

    ''' <summary>
    ''' Applies the Thayer extraction to the BDB file: the text from "@@" plus the number to the
    ''' next "@@", coloured and justified, or an empty string when the key is absent.
    ''' </summary>
    Sub Definition_BDB(ByVal strong As String, ByRef txt_bdb As String)

        Dim emplacement As String = ""
        Dim sr As StreamReader = Nothing
        Dim article_cherche As String = ""

        EmplacementDuFichier(Fichiers.SOF_BDB_2, emplacement)

        article_cherche = "@@" & strong

        sr = New System.IO.StreamReader(emplacement)
        txt_bdb = sr.ReadToEnd()
        sr.Close()

        If InStr(txt_bdb, article_cherche) <> 0 Then

            Try
                txt_bdb = Mid(txt_bdb, InStr(txt_bdb, article_cherche), txt_bdb.Length)
                txt_bdb = Mid(txt_bdb, 3, txt_bdb.Length)
                txt_bdb = Mid(txt_bdb, 1, InStr(txt_bdb, "@@") - 1)
                txt_bdb = Replace(txt_bdb, vbCrLf, vbCrLf & "<br>")
                txt_bdb = Replace(txt_bdb, "(", "(<font color = 'blue'>")
                txt_bdb = Replace(txt_bdb, ")", "<font color = 'black'>)")
                txt_bdb = Replace(txt_bdb, "[", "<font color = 'green'>[")
                txt_bdb = Replace(txt_bdb, "]", "]<font color = 'black'>")
                txt_bdb = Replace(txt_bdb, vbCrLf, vbCrLf & "<font color = 'black'>")
                ' Anchor, "<sr" and "<im" openings are rewritten to an "x" element, so links and
                ' images inside the entry are not rendered as such.
                txt_bdb = Replace(txt_bdb, "<a h", "<x h")
                txt_bdb = Replace(txt_bdb, "<sr", "<x ")
                txt_bdb = Replace(txt_bdb, "<im", "<x ")
                txt_bdb = "<font face = 'Gentium'><p align = 'justify'>" & txt_bdb
            Catch
            End Try
        Else
            txt_bdb = ""
        End If

        Try
            frmReferences.Scripturize(txt_bdb)

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first Jastrow line in which the Hebrew form of the number, from Strong_To_Uni,
    ''' appears near its start. The line is then coloured with frmDicoGR.ColoriserChiffres and
    ''' parenthesis tags.
    ''' </summary>
    Sub Definition_Jastrow(ByVal strong As String, ByRef txt_jastrow As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""

        EmplacementDuFichier(Fichiers.SOF_jastrow, emplacement)
        Dim sr As StreamReader = Nothing
        sr = New System.IO.StreamReader(emplacement)
        Dim mot_hebreu_uni As String = ""
        Strong_To_Uni("hébreu", strong, mot_hebreu_uni)

        Try
            Do While sr.Peek <> -1
                ligne_fichier = sr.ReadLine
                ' The match allows up to five characters before the Hebrew form, and only that one
                ' line is kept.
                If Mid(ligne_fichier, 1, mot_hebreu_uni.Length + 5).Contains(mot_hebreu_uni) Then
                    txt_jastrow = ligne_fichier
                    Exit Do
                End If
            Loop
        Catch
        End Try

        sr.Close()

        If txt_jastrow <> "" Then
            Try
                txt_jastrow = "<font face = 'Gentium'><p align = 'justify'>" & txt_jastrow
                ' ColoriserChiffres gets the whole text, including the font prefix just added.
                frmDicoGR.ColoriserChiffres("chiffres", "vert", txt_jastrow)

                ' The " m. " and " f. " markers are passed to ColoriserChiffres in red only when
                ' present.
                If InStr(txt_jastrow, " m. ") <> 0 Then frmDicoGR.ColoriserChiffres(" m. ", "rouge", txt_jastrow)
                If InStr(txt_jastrow, " f. ") <> 0 Then frmDicoGR.ColoriserChiffres(" f. ", "rouge", txt_jastrow)
                If InStr(txt_jastrow, "(") <> 0 Then

                    txt_jastrow = Replace(txt_jastrow, "(", "(<font color = 'blue'>")
                    txt_jastrow = Replace(txt_jastrow, ")", "<font color = 'black'>)")
                End If

            Catch

            End Try

            Try
                frmReferences.Scripturize(txt_jastrow)
            Catch
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Handles a Strong number whose decomposition line names two different words. It returns them
    ''' as "w1 + w2" and, for each word, lists the second field of every line containing it,
    ''' preceded by the list RacinesGrecques_BP returns for that word. The results come back as
    ''' tooltipped links and as coloured text.
    ''' </summary>
    Sub RacinesGrecques_Decomposees(ByVal strong As String, ByRef lst_racines_decomposees As String, ByRef racines_decomposees As String, ByRef txt_racines_decomposees As String, ByRef lst_racineune As String)

        Dim emplacement As String = ""
        Dim ligne_fichier As String = ""
        Dim article_trouve As Boolean = False
        Dim article_a_chercher As String = ""
        Dim mot1_uni As String = ""
        Dim mot2_uni As String = ""
        Dim racine1 As String = ""
        Dim racine2 As String = ""


        EmplacementDuFichier(Fichiers.SOF_MG_Decomp, emplacement)
        ' The ";" after the number stops "G25" from matching "G250".
        article_a_chercher = "G" & strong & ";"
        Dim sr As StreamReader = New System.IO.StreamReader(emplacement)

        Try
            Do While sr.Peek <> -1
                ligne_fichier = sr.ReadLine
                If Left(ligne_fichier, article_a_chercher.Length) = article_a_chercher Then
                    article_trouve = True
                    Exit Do
                End If
            Loop
        Catch
        End Try
        sr.Close()

        If article_trouve Then

            mot1_uni = ligne_fichier
            ' mot1_uni is the fourth ";" field and mot2_uni the fifth: in "G25;a;b;w1;w2;x" they
            ' are "w1" and "w2".
            mot1_uni = Mid(ligne_fichier, InStr(ligne_fichier, ";") + 1, ligne_fichier.Length)
            mot1_uni = Mid(mot1_uni, InStr(mot1_uni, ";") + 1, mot1_uni.Length)
            mot1_uni = Mid(mot1_uni, InStr(mot1_uni, ";") + 1, mot1_uni.Length)

            mot1_uni = Mid(mot1_uni, 1, InStr(mot1_uni, ";") - 1)

            mot2_uni = Mid(ligne_fichier, InStr(ligne_fichier, ";") + 1, ligne_fichier.Length)
            mot2_uni = Mid(mot2_uni, InStr(mot2_uni, ";") + 1, mot2_uni.Length)
            mot2_uni = Mid(mot2_uni, InStr(mot2_uni, ";") + 1, mot2_uni.Length)
            mot2_uni = Mid(mot2_uni, InStr(mot2_uni, ";") + 1, mot2_uni.Length)
            mot2_uni = Mid(mot2_uni, 1, InStr(mot2_uni, ";") - 1)

            ' When both fields are equal, only that word is returned and the other outputs are
            ' left as passed.
            If mot1_uni <> mot2_uni Then
                lst_racines_decomposees = mot1_uni & " + " & mot2_uni
            Else
                lst_racines_decomposees = mot1_uni
                Exit Sub
            End If
            ' The decomposition file is reopened so it can be searched again from the start.
            sr = New System.IO.StreamReader(emplacement)

            ' Lines containing ";w1;" add their second field to lst_racineune, and lines
            ' containing ";w2;" add theirs to racine; one line can feed both.
            article_a_chercher = ";" & mot1_uni & ";"
            Dim grec_code2 As String = ";" & mot2_uni & ";"
            Dim racine As String = ""

            Do While sr.Peek <> -1
                ligne_fichier = sr.ReadLine
                Dim ligne_complete As String = ligne_fichier
                If InStr(ligne_fichier, article_a_chercher) <> 0 Then
                    ligne_fichier = Mid(ligne_fichier, InStr(ligne_fichier, ";") + 1, ligne_fichier.Length)
                    ligne_fichier = Mid(ligne_fichier, 1, InStr(ligne_fichier, ";") - 1)
                    lst_racineune = lst_racineune & "," & ligne_fichier
                End If

                If InStr(ligne_complete, grec_code2) <> 0 Then
                    ligne_fichier = Mid(ligne_complete, InStr(ligne_complete, ";") + 1, ligne_complete.Length)
                    ligne_fichier = Mid(ligne_fichier, 1, InStr(ligne_fichier, ";") - 1)
                    racine = racine & "," & ligne_fichier
                End If
            Loop
            sr.Close()

            ' Strips the leading comma of each list.
            If lst_racineune <> "" Then lst_racineune = Mid(lst_racineune, 2, lst_racineune.Length)
            If racine <> "" Then racine = Mid(racine, 2, racine.Length)

            Dim liste_syn As String = ""
            Dim RBP As String = ""
            Dim iTrait_gr As String = ""
            Dim odp As String = ""
            Dim dic_flexion As String = ""
            Dim manque As String = ""
            Dim bp_strong As String = ""

            ' AnalyseMotGrec_Strong fills liste_syn for the word. Only when that list is non-empty
            ' does RacinesGrecques_BP turn it into a "|"-separated list, which is then shown with
            ' ", " separators.
            AnalyseMotGrec_Strong(mot1_uni, RBP, iTrait_gr, liste_syn, odp, dic_flexion, manque)

            If liste_syn <> "" Then
                Dim liste_racine As String = ""
                Dim liste_racine_BP As String = Nothing


                Dim p1 As Boolean = True

                bp_strong = ""
                manque = ""
                RacinesGrecques_BP(p1, bp_strong, liste_syn, manque, liste_racine, liste_racine_BP, Nothing, 0)

                liste_racine = Replace(liste_racine, "|", ", ")

                racine1 = liste_racine
            End If

            RBP = ""
            iTrait_gr = ""
            odp = ""
            dic_flexion = ""
            manque = ""
            AnalyseMotGrec_Strong(mot2_uni, RBP, iTrait_gr, liste_syn, odp, dic_flexion, manque)

            If liste_syn <> "" Then

                Dim liste_racine As String = ""
                Dim liste_racine_BP As String = Nothing


                Dim p1 As Boolean = True

                bp_strong = ""
                manque = ""
                RacinesGrecques_BP(p1, bp_strong, liste_syn, manque, liste_racine, liste_racine_BP, Nothing, 0)

                liste_racine = Replace(liste_racine, "|", ", ")

                racine2 = liste_racine
            End If

            ' The lists from RacinesGrecques_BP come first, separated from the file-derived lists
            ' by " ; ".
            If racine1 <> "" Then lst_racineune = racine1 & " ; " & lst_racineune
            If racine2 <> "" Then racine = racine2 & " ; " & racine

            ' racines_decomposees shows the two words as links whose tooltips hold their lists;
            ' txt_racines_decomposees gives the same data as red words followed by their lists.
            racines_decomposees = "<a href = '#' title = '" & lst_racineune & "'>" & mot1_uni & "</a>" & " + " & "<a href = '#' title = '" & racine & "'>" & mot2_uni & "</a>"

            txt_racines_decomposees = "<font color = 'red'>" & mot1_uni & "<font color = 'black'> : " & lst_racineune & " ; " & "<font color = 'red'>" & mot2_uni & "<font color = 'black'> : " & racine

        End If

    End Sub
    ''' <summary>
    ''' Rewrites one themes-file line in place. A line without "#" is simply wrapped in blue. A line
    ''' with "#" keeps the text before "#" and turns the references after it into LSG links.
    ''' </summary>
    Sub MiseEnForme_ThemesFR(ByRef ligne As String)

        ligne = ligne
        ' The "\@" sequence is removed before any other test.
        ligne = Replace(ligne, "\@", "")
        If InStr(ligne, "#") = 0 Then
            ligne = "<font color = 'blue'>" & ligne & "<font color = 'black'>"
            Exit Sub
        End If

        Dim verset = ""
        Dim references_bp As String = ""
        Dim abreviation As String = ""
        Dim hypertexte As String = ""
        Dim Scrip As String = ""
        ' Drops the "{\\" and "\\}" markers around the references.
        If InStr(ligne, "#") <> 0 Then
            ligne = Replace(ligne, "{\\", "")
            ligne = Replace(ligne, "\\}", "")
        End If
        references_bp = Mid(ligne, 1, InStr(ligne, "#") - 1)
        ligne = Mid(ligne, InStr(ligne, "#") + 1, ligne.Length)
        ' Numbered book names lose their inner space so the split on spaces keeps "1 S" together,
        ' and each token gets the space back in the loop. Underscores become spaces, so they also
        ' act as separators.
        ligne = Replace(ligne, "1 S", "1S")
        ligne = Replace(ligne, "1 R", "1R")
        ligne = Replace(ligne, "1 C", "1C")
        ligne = Replace(ligne, "1 J", "1J")
        ligne = Replace(ligne, "1 P", "1P")
        ligne = Replace(ligne, "1 T", "1T")
        ligne = Replace(ligne, "2 S", "2S")
        ligne = Replace(ligne, "2 R", "2R")
        ligne = Replace(ligne, "2 C", "2C")
        ligne = Replace(ligne, "2 J", "2J")
        ligne = Replace(ligne, "2 P", "2P")
        ligne = Replace(ligne, "2 T", "2T")
        ligne = Replace(ligne, "3 J", "3J")
        ligne = Replace(ligne, "_", " ")
        Dim s1() As String
        s1 = (ligne.Split( _
                             New [Char]() {" "c}))


        For Each ligne In s1

            ligne = Replace(ligne, "1S", "1 S")
            ligne = Replace(ligne, "1R", "1 R")
            ligne = Replace(ligne, "1C", "1 C")
            ligne = Replace(ligne, "1J", "1 J")
            ligne = Replace(ligne, "1P", "1 P")
            ligne = Replace(ligne, "1T", "1 T")
            ligne = Replace(ligne, "2S", "2 S")
            ligne = Replace(ligne, "2R", "2 R")
            ligne = Replace(ligne, "2C", "2 C")
            ligne = Replace(ligne, "2J", "2 J")
            ligne = Replace(ligne, "2P", "2 P")
            ligne = Replace(ligne, "2T", "2 T")
            ligne = Replace(ligne, "3J", "3 J")

            ' A token without ":" is a book name: it becomes the shown text, and DecodeAbrev gives
            ' the abbreviation for later links. A token with ":" becomes a link for the latest
            ' book, with commas turned into hyphens. Example: "Amour#Jn 3:16,17 15:12" gives
            ' "Amour" followed by links to "#*LSG_" plus the abbreviation and "_3:16-17" or
            ' "_15:12", shown as "Jn 3:16-17" and "Jn 15:12".
            If InStr(ligne, ":") = 0 Then
                verset = ligne
                hypertexte = verset
                DecodeAbrev(hypertexte, abreviation)
            Else
                ligne = Replace(ligne, ",", "-")
                Scrip = Scrip & ", <a href = '#*LSG_" & abreviation & "_" & ligne & "'>" & verset & " " & ligne & "</a>"
            End If
        Next
        ' Drops the first character of Scrip, a comma; with no reference tokens only the text
        ' before "#" remains. Any remaining backslashes and "@" are then removed.
        ligne = references_bp & Mid(Scrip, 2, Scrip.Length)
        ligne = Replace(ligne, "\", "")
        ligne = Replace(ligne, "@", "")

    End Sub

End Module
