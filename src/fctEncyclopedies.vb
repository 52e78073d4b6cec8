''' <summary>
''' Looks up entries in text reference files, each located through EmplacementDuFichier by a numeric
''' code, and returns each entry as an HTML fragment through a ByRef parameter or, for some
''' procedures, writes it to a file with EnregistreCeDocument. Nearly every procedure follows one
''' pattern: find a heading line or key string, gather the lines after it until a terminating
''' marker, then run an ordered chain of Replace calls that insert font color tags and line breaks,
''' usually ending with frmReferences.Scripturize. Several procedures chain two files, using a first
''' index to turn the key into a second key that is searched in another file. Mots_Apparentes_NT
''' stores a comma list in the file that Definition_Woodhouse later reads, so the former must run
''' first for the latter to see current words. Errors are logged through BP_Log or swallowed, so a
''' failed lookup shows up as an empty, partial or "No Entry" result rather than as an exception.
''' </summary>
Module fctEncyclopedies

    'Module page frmMain pour afficher les liens d'encyclopedies
    '-----------------------------------------------------------

    Sub ThemesFR_ParTheme(numero_theme As String, ByRef theme_html As String)
        '1.Intro
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim verifier As String = ""
        Dim zones As String = ""

        '2.Ouvrir le document
        EmplacementDuFichier(175, fichier)
        ' The reader is opened outside the Try, so a missing or unreadable file raises to the
        ' caller instead of being logged; the same holds for most readers opened in this module.
        Dim mon_fichier As New IO.StreamReader(fichier)

        '3.Récupérer le contenu
        Dim trouve As Boolean = False
        ' The search key is numero_theme from its third character on, plus a space and two
        ' backslashes; for example "AB45" gives "45 \\", so a heading line such as "45 \\Title\\"
        ' is matched wherever it contains that key.
        zones = Mid(numero_theme, 3, numero_theme.Length) & " \\"
        Try
            ' The scan stops at the first matching heading because trouve turns True; the inner Do
            ' loop reads the whole block before the While condition is checked again.
            While Not mon_fichier.Peek() = -1 And Not trouve
                ligne = mon_fichier.ReadLine()
                If ligne.Contains(zones) Then
                    trouve = True
                    ' theme_html is overwritten here, not appended to, so the caller's value is
                    ' discarded once a heading is found; if none is found, the caller's value is
                    ' kept and is still formatted below.
                    theme_html = "<font color = 'blue'>" & ligne & "<font color = 'black'>"
                    Do
                        ligne = mon_fichier.ReadLine()
                        ' The block ends at end of file or at a line starting with "0". The
                        ' Nothing test matters: ReadLine keeps returning Nothing at end of file
                        ' and Trim turns that into "", so without it the loop would never exit.
                        If ligne Is Nothing OrElse Mid(ligne, 1, 1) = "0" Then Exit Do
                        ligne = Trim(ligne)
                        ' Blank lines are dropped and the others are trimmed, each placed on its
                        ' own CrLf-separated row and wrapped in the same blue-then-black pair as
                        ' the heading.
                        If Not ligne = "" Then theme_html = theme_html & vbCrLf & "<font color = 'blue'>" & ligne & "<font color = 'black'>"
                    Loop
                End If
            End While
        Catch ex As Exception
            ' Only the message and the upper-cased stack trace are logged; lines gathered before
            ' the failure stay in theme_html and are still formatted below.
            BP_Log(ex.Message & ex.StackTrace.ToUpper())
        End Try
        mon_fichier.Close()

        ' The order of the replacements matters: the "{\\Voir " and "{\\#" openers must be
        ' consumed before the generic " \\" and "\\" rules run, otherwise their backslashes would
        ' be turned into bold tags. Worked example: "45 \\Title\\" becomes "45<b> Title</b>"
        ' through those two rules.
        If Not theme_html = "" Then '4.Faire quelques substitutions
            theme_html = Replace(theme_html, "{\\Voir ", "<font color = 'blue'> → ")
            theme_html = Replace(theme_html, "{\\#", "<font color = 'blue'>")
            theme_html = Replace(theme_html, "\\}", "<font color = 'black'>")
            ' Each line break gains a "<p>" after it, so every row after the first starts a new
            ' paragraph while the first row gets none.
            theme_html = Replace(theme_html, vbCrLf, vbCrLf & "<p>")
            theme_html = Replace(theme_html, " \\", "<b> ")
            theme_html = Replace(theme_html, "\\", "</b>")
            ' Every 'blue' inserted above, including the arrow references and the per-line
            ' wrappers, is switched to 'black', so the returned text carries only black font tags.
            theme_html = Replace(theme_html, "'blue'", "'black'")
            ' Scripturize runs on the finished HTML, after all markers have been replaced, and is
            ' not inside a Try, so an exception from it reaches the caller.
            frmReferences.Scripturize(theme_html)
        End If
    End Sub

    ''' <summary>
    ''' Finds the line that equals the trimmed article, then appends each following non-empty line
    ''' to pdb_html until a line beginning with "@". pdb_html is appended to rather than reset, so
    ''' the caller should pass it empty; each added line is preceded by a CrLf, which the formatting
    ''' below turns into a line break.
    ''' </summary>
    Sub Definition_PDB(article As String, ByRef pdb_html As String)
        '1.Intro.
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim verifier As String = ""

        '2.Ouvrir le document pertinent
        EmplacementDuFichier(177, fichier)
        Dim mon_fichier As New IO.StreamReader(fichier)

        '3.Récupérer le contenu de l'article
        Dim trouve As Boolean = False
        verifier = Trim(article)
        Try
            While Not mon_fichier.Peek() = -1 And Not trouve
                ligne = mon_fichier.ReadLine()
                ligne = Trim(ligne)
                ' The comparison is exact and case-sensitive after trimming both the file line and
                ' the article, so "abel" does not match a heading "Abel".
                If ligne = verifier Then
                    trouve = True
                    Do
                        ligne = mon_fichier.ReadLine()
                        ' Scripturize is applied to each line on its own, before the end test,
                        ' rather than to the assembled entry.
                        frmReferences.Scripturize(ligne)
                        If Mid(ligne, 1, 1) = "@" Then Exit Do
                        If Not ligne = "" Then pdb_html = pdb_html & vbCrLf & ligne
                    Loop
                End If
            End While
        Catch ex As Exception
            ' An error ends the scan; lines already gathered are kept and still formatted below.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        mon_fichier.Close()
        '4.Plus faire quelques petites substitutions…
        If Not pdb_html = "" Then
            pdb_html = Replace(pdb_html, vbCrLf, vbCrLf & "<br>") 'Changer le retour chariot en <br>
            ' Worked example: "(Gen 1)" becomes "(<font color = 'blue'>Gen 1<font color =
            ' 'black'>)", so only the text inside parentheses shows in blue; the two replacements
            ' can run in either order because neither inserted tag contains a parenthesis.
            pdb_html = Replace(pdb_html, "(", "(<font color = 'blue'>") 'Colorier les notes entre parenthèses en bleu
            pdb_html = Replace(pdb_html, ")", "<font color = 'black'>)")
            ' Trim removes only spaces, so the leading CrLf of the first line stays, now followed
            ' by "<br>".
            pdb_html = Trim(pdb_html)
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file into memory and cuts the entry out by string positions instead of
    ''' scanning lines: the entry starts at the trimmed article followed by "[[", its body begins
    ''' three characters after the first "]]" from there, and it ends at the first "@" after that.
    ''' </summary>
    Sub Definition_Westphal(article As String, ByRef westphal_html As String)
        '1.Intro
        Dim fichier As String = ""
        Dim ligne_zone As String = ""
        Dim verifier As String = ""
        Dim trouve As Boolean = False

        '2.Ouvrir l'ouvrage
        EmplacementDuFichier(180, fichier)
        Dim mon_fichier As New IO.StreamReader(fichier)
        ' ReadToEnd pulls in the full text, so the reader is closed before any searching starts.
        ligne_zone = mon_fichier.ReadToEnd
        mon_fichier.Close()

        '3.Parcourir le contenu à la recherche de l'article
        verifier = Trim(article) & "[["
        Try
            ' If the key is absent, trouve stays False and westphal_html is left exactly as the
            ' caller passed it.
            If Not InStr(ligne_zone, verifier) = 0 Then

                '4.si trouvé, supprimer tout ce qui est avant l'article cherché…
                trouve = True
                ' Mid from the key's position drops everything before it while keeping the key
                ' itself, so the following "]]" search finds the marker that belongs to this
                ' entry.
                ligne_zone = Mid(ligne_zone, InStr(ligne_zone, verifier), ligne_zone.Length)

                '5.Couper tout ce qui est après le]]
                ligne_zone = Mid(ligne_zone, InStr(ligne_zone, "]]") + 3, ligne_zone.Length)
                ' Mid's length here is the position of "@", so the "@" itself stays as the last
                ' character; the reversal steps below remove it along with the word attached to
                ' it. If there is no "@", the length is 0 and the text becomes empty.
                ligne_zone = Mid(ligne_zone, 1, InStr(ligne_zone, "@"))
                ligne_zone = Trim(ligne_zone)
                '6.Mettre à "l'envers"
                ligne_zone = StrReverse(ligne_zone)
                ' The reversal drops the last word: after reversing, everything up to the first
                ' space is cut and the text is reversed back. Example: "body text NEXT@" reversed
                ' is "@TXEN txet ydob", cutting through the first space leaves "txet ydob", and
                ' reversing gives "body text". Replacing vbCr while reversed affects every line
                ' break in the entry, so each CrLf ends up as a space followed by a bare line
                ' feed.
                ligne_zone = Trim(ligne_zone)
                '7.Remplacer les retours chariot par des espaces
                ligne_zone = Replace(ligne_zone, vbCr, " ")
                '8.Couper tout ce qui est jusqu'au 1er espace
                ligne_zone = Mid(ligne_zone, InStr(ligne_zone, " ") + 1, ligne_zone.Length)
                '9.Remettre à "l'endroit"
                ligne_zone = StrReverse(ligne_zone)
                '10.Scripturizer
                frmReferences.Scripturize(ligne_zone)
            End If
        Catch ex As Exception
            ' trouve is set before the cuts, so if one of them throws, the partly cut text is
            ' still copied and styled below.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        '11.Colorer
        If trouve Then
            westphal_html = ligne_zone
            If Not westphal_html = "" Then
                westphal_html = Replace(westphal_html, vbCrLf, vbCrLf & "<br>") 'Changer le retour chariot en <br>
                westphal_html = Replace(westphal_html, "(", "(<font color = 'blue'>") 'Colorier les notes entre parenthèses en bleu
                westphal_html = Replace(westphal_html, ")", "<font color = 'black'>)")
                westphal_html = Trim(westphal_html)
                ' The style block removes link underlines, colors links black and red on hover,
                ' and sets the font face and size for the rest of the fragment.
                Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
                westphal_html = style & westphal_html
            End If
        End If
        '12.Fin.
    End Sub

    ''' <summary>
    ''' Works in two files. In the first, a title list, the line after the article's title is taken
    ''' as the end marker; in the second, the full text, the entry runs from "@" plus the unaccented
    ''' lowercase article to "@" plus that end marker. The extract is cleaned of its heading, "@"
    ''' signs and repeated "&lt;br&gt;" tags, capped in length, styled and scripturized.
    ''' </summary>
    Sub Definition_Calmet(article As String, ByRef calmet_html As String)
        '1.intro
        Dim mon_dico As String = ""
        Dim ligne As String = ""
        Dim verifier As String = ""
        Dim trouve As Boolean = False
        Dim lien As String = ""
        Dim verif_lien As String = ""

        '2.Ouvrir l'ouvrage
        EmplacementDuFichier(152, mon_dico)
        Dim calmet As New System.IO.StreamReader(mon_dico)

        ' If no title matches, or reading fails and the empty Catch swallows it, verif_lien stays
        ' empty and the end marker built below is "@" alone.
        Try
            '3.Chercher le lien Calmet…
            Do While Not calmet.Peek() = -1 And Not trouve
                ligne = calmet.ReadLine()
                ligne = Trim(ligne)

                '4.Lorsque trouvé, mettre à vrai et récuperer le lien Calmet attaché…
                If ligne.ToLower = article.ToLower Then
                    trouve = True
                    ' The line right after the matching title becomes the end marker for the
                    ' extract.
                    verif_lien = calmet.ReadLine()
                    Exit Do
                End If
            Loop
        Catch
        End Try
        calmet.Close()
        ' Accents are stripped from the local copy of article, which is ByVal so the caller's
        ' string is untouched, and from the end marker; both then get an "@" prefix and lower case
        ' so the two keys are compared in the same form.
        EnleveAccentsFrancais(article)
        verifier = "@" & Trim(article).ToLower
        EnleveAccentsFrancais(verif_lien)
        lien = "@" & Trim(verif_lien).ToLower

        '5.Ouvrir le dictionnaire biblique de calmet
        EmplacementDuFichier(181, mon_dico)
        Dim ssd As New System.IO.StreamReader(mon_dico)
        Dim zone_texte_complet As String = ""
        zone_texte_complet = ssd.ReadToEnd()
        ssd.Close()

        '6.Chercher l'article
        lien = Replace(lien, "-", "_")
        ' Hyphens become underscores in both keys; if that form is absent from the lowercased
        ' text, the underscores are removed instead. Example: "Jean-Baptiste" gives
        ' "@jean_baptiste", and if that is missing, "@jeanbaptiste". Only afterwards are spaces in
        ' the start key turned into underscores.
        verifier = Replace(verifier, "-", "_")
        ' Both sides are lowercased for this presence test; the fallback is chosen from the start
        ' key's result alone and applied to the end key as well.
        If InStr(zone_texte_complet.ToLower(), verifier.ToLower()) = 0 Then
            verifier = Replace(verifier, "_", "")
            lien = Replace(lien, "_", "")
        End If
        verifier = Replace(verifier, " ", "_")

        Try
            '7.Formater la zone_texte_complet et extraire tout ce qui est compris entre les 2 emplacements.
            If Not InStr(zone_texte_complet.ToLower(), verifier.ToLower) = 0 Then
                ' The position is found in the lowercased text but applied to the original, which
                ' relies on lowercasing leaving the length unchanged; the next Mid then drops the
                ' key itself.
                zone_texte_complet = Mid(zone_texte_complet, InStr(zone_texte_complet.ToLower, verifier.ToLower), zone_texte_complet.Length)
                zone_texte_complet = Mid(zone_texte_complet, verifier.Length + 1, zone_texte_complet.Length)
                zone_texte_complet = Trim(zone_texte_complet)
                ' The start key is turned back into words and upper-cased, and every occurrence of
                ' that uppercase heading is removed from the entry. Example: "@jean_baptiste"
                ' becomes "JEAN BAPTISTE".
                verifier = Replace(verifier, "@", "")
                verifier = Replace(verifier, "_", " ")
                verifier = verifier.ToUpper
                zone_texte_complet = Replace(zone_texte_complet, verifier, "")
                ' Drops everything up to and including the first space, removing what remains of
                ' the heading line.
                zone_texte_complet = Mid(zone_texte_complet, InStr(zone_texte_complet, " ") + 1, zone_texte_complet.Length)
                ' If the end marker is not found as written, its spaces become underscores to
                ' match the form used for the start key. This presence test is case-sensitive,
                ' while the cut below ignores case.
                If InStr(zone_texte_complet, lien) = 0 Then lien = Replace(lien, " ", "_")
                ' The cut keeps text up to and including the first character of the end marker,
                ' its "@", which is removed just below. If the end marker is absent, InStr returns
                ' 0 and the whole extract becomes empty.
                zone_texte_complet = Mid(zone_texte_complet, 1, InStr(zone_texte_complet.ToLower, lien.ToLower))
                zone_texte_complet = Trim(zone_texte_complet)
                zone_texte_complet = Replace(zone_texte_complet, "@", "")
                ' Runs of "<br>" are collapsed from the longest to the shortest so that four in a
                ' row become one instead of two; the same order is used for runs separated by line
                ' breaks.
                zone_texte_complet = Replace(zone_texte_complet, "<br><br><br><br>", "<br>")
                zone_texte_complet = Replace(zone_texte_complet, "<br><br><br>", "<br>")
                zone_texte_complet = Replace(zone_texte_complet, "<br><br>", "<br>")
                zone_texte_complet = Replace(zone_texte_complet, "<br>" & vbCrLf & "<br>" & vbCrLf & "<br>" & vbCrLf & "<br>", "<br>")
                zone_texte_complet = Replace(zone_texte_complet, "<br>" & vbCrLf & "<br>" & vbCrLf & "<br>", "<br>")
                zone_texte_complet = Replace(zone_texte_complet, "<br>" & vbCrLf & "<br>", "<br>")
            End If
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        '8.S'assurer que le fichier n'est pas trop gros…
        If Not IsNothing(zone_texte_complet) Then
            ' Text longer than 35000 characters is cut to that length and a bold notice is
            ' appended, keeping the returned HTML bounded.
            If zone_texte_complet.Length > 35000 Then zone_texte_complet = Mid(zone_texte_complet, 1, 35000) & "<b>... Erreur de lecture </a>."
        End If
        '9.Copier le contenu de la zone_texte_complet
        calmet_html = zone_texte_complet

        '10.Scripturizer
        Try
            ' Scripturize runs both before and after coloring, each time inside its own empty
            ' Catch, so a failure there is not logged and does not stop the procedure.
            frmReferences.Scripturize(calmet_html)
        Catch ex As Exception
        End Try
        '11.Colorer
        If Not calmet_html = "" Then
            ' The same parenthesis coloring as Definition_PDB is applied, then the style block is
            ' put in front.
            calmet_html = Replace(calmet_html, vbCrLf, vbCrLf & "<br>") 'Changer le retour chariot en <br>
            calmet_html = Replace(calmet_html, "(", "(<font color = 'blue'>") 'Colorier les notes entre parenthèses en bleu
            calmet_html = Replace(calmet_html, ")", "<font color = 'black'>)")
            calmet_html = Trim(calmet_html)
            Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
            calmet_html = style & calmet_html
        End If

        '12.Scripturizer
        Try
            frmReferences.Scripturize(calmet_html)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the listed French accented letters with their base letters in place, through the
    ''' ByRef parameter. Only the listed letters are handled and each replacement is case-sensitive:
    ''' "É" becomes "E" and "é" becomes "e", while letters not listed, such as "ç" or "Ê", pass
    ''' through unchanged.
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
    ''' Reads the whole file and extracts the text between "*" plus the trimmed article and the next
    ''' "*", so entries are delimited by asterisks rather than by lines. The extract is colored,
    ''' with " Voir:" cross-references shown in blue up to the next period, then scripturized.
    ''' </summary>
    Sub Definition_Bost(article As String, ByRef bost_html As String)
        '1.Intro.
        Dim mon_fichier_bost As String = ""
        Dim ligne_zone As String = ""
        Dim verifier As String = ""
        Dim premier As String = ""

        '2.Ouvrir l'ouvrage
        EmplacementDuFichier(184, mon_fichier_bost)
        Dim bost As New IO.StreamReader(mon_fichier_bost)
        ligne_zone = bost.ReadToEnd()
        bost.Close()

        '3.Parcourir le contenu à la recherche de l'article
        verifier = "*" & Trim(article)
        Try
            ' InStr finds the first occurrence, so a title that begins with the article's text and
            ' comes earlier in the file is matched in its place.
            If Not InStr(ligne_zone, verifier) = 0 Then

                '4.si trouvé, supprimer tout ce qui est avant l'article…
                ligne_zone = Mid(ligne_zone, InStr(ligne_zone, verifier), ligne_zone.Length)
                ' Mid from position 2 removes the leading "*" so that the next "*" found is the
                ' one closing this entry.
                ligne_zone = Mid(ligne_zone, 2, ligne_zone.Length)
                ligne_zone = Trim(ligne_zone)

                '5.Couper tout ce qui est après le second attribut
                ligne_zone = Mid(ligne_zone, 1, InStr(ligne_zone, "*") - 1)
                ' The cut just above ends the entry before the next "*". If there is none, Mid
                ' gets a length of -1 and throws; the Catch logs it and ligne_zone keeps the
                ' trimmed text that starts at the title.
                ligne_zone = Trim(ligne_zone)
            Else
                ' When the article is not found the result is emptied, so bost_html is overwritten
                ' on every call.
                ligne_zone = ""
            End If
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        '6.Récuperer le contenu du texte
        bost_html = ligne_zone
        If Not bost_html = "" Then
            bost_html = Replace(bost_html, vbCrLf, vbCrLf & "<br>") 'Changer le retour chariot en <br>
            bost_html = Replace(bost_html, "(", "(<font color = 'blue'>") 'Colorier les notes entre parenthèses en bleu
            bost_html = Replace(bost_html, ")", "<font color = 'black'>)")
            ' " Voir:" becomes a bold label followed by a blue font, and every period then resets
            ' the color to black. Example: " Voir: Word. Next" gives " <b>Voir</b>: <font color =
            ' 'blue'> Word.<font color = 'black'> Next".
            bost_html = Replace(bost_html, " Voir:", " <b>Voir</b>: <font color = 'blue'>")
            bost_html = Replace(bost_html, ".", ".<font color = 'black'>")
            bost_html = Trim(bost_html)
        End If

        '7.Scripturizer
        Try
            frmReferences.Scripturize(bost_html)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Uses two files. In the first, the line after the exact article is taken as the stop title,
    ''' premier; in the second, lines after the article's heading are gathered until a line that
    ''' looks like that stop title. The gathered text is scripturized and colored.
    ''' </summary>
    Sub Definition_DBC(article As String, ByRef dbc_html As String)
        '1.Intro.
        Dim mon_fichier As String = ""
        Dim ligne_dico As String = ""
        Dim verifier_dico As String = ""
        Dim premier_commun As String = ""
        Dim verifier_dbc As String = ""
        Dim trouve As Boolean = False
        Dim premier As String = ""

        '2.Ouvrir le fichier contenant les titres pertinents afin d’avoir le titre suivant
        EmplacementDuFichier(156, mon_fichier)
        ' The first lookup compares without trimming and with case, and an exception there is
        ' swallowed, leaving premier empty.
        Dim cle As New System.IO.StreamReader(mon_fichier)
        Try
            Do While Not cle.Peek() = -1 And Not trouve
                ligne_dico = cle.ReadLine()
                If ligne_dico = article Then
                    trouve = True
                    premier = cle.ReadLine()
                    Exit Do
                End If
            Loop
        Catch
        End Try
        cle.Close()

        '3.Ouvrir le document du DBC contenant les articles
        EmplacementDuFichier(185, mon_fichier)
        ' The same variable is reused for the second reader once the first is closed.
        cle = New System.IO.StreamReader(mon_fichier)

        '4. Vérifier si on a trouvé le passage dans cle avancer tant qu'on ne l'a pas trouvé...
        verifier_dico = Trim(article)
        ' " - " is collapsed to "-" in the stop title and in every scanned line so spacing around
        ' hyphens does not prevent the match.
        premier = Replace(premier, " - ", "-")
        Try
            Do While Not cle.Peek() = -1
                ligne_dico = cle.ReadLine()
                ligne_dico = Trim(ligne_dico)

                ' The heading must equal the trimmed article, ignoring case, once the file line is
                ' trimmed.
                If ligne_dico = verifier_dico Or ligne_dico.ToLower = verifier_dico.ToLower Then     'A Ajuster, il y a souvent des retours chariot fantome où il ne faudrait pas

                    Do Until cle.Peek() = -1
                        ligne_dico = cle.ReadLine()
                        ligne_dico = Replace(ligne_dico, " - ", "-")
                        ' A line stops the gathering when it equals the stop title ignoring case,
                        ' or merely has the same length and first letter. Example: with premier
                        ' "Abel", a line "Adam" also stops it. If premier is empty, the first
                        ' blank line stops it. Exit Try leaves both loops at once.
                        If ligne_dico.ToLower = premier.ToLower Or _
                            (ligne_dico.Length = premier.Length And Mid(ligne_dico.ToLower, 1, 1) = Mid(premier.ToLower, 1, 1)) Then Exit Try
                        ' Lines are appended, so dbc_html should start empty; blank lines are
                        ' skipped.
                        If Not ligne_dico = "" Then dbc_html = dbc_html & vbCrLf & ligne_dico
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        cle.Close()

        '5.Faire quelques substitutions pour un meilleur formatage…
        If Not dbc_html = "" Then
            Try
                ' Scripturize runs on the raw gathered text, before any tags are inserted, and its
                ' failure is ignored.
                frmReferences.Scripturize(dbc_html)
            Catch
            End Try
            dbc_html = Replace(dbc_html, vbCrLf, vbCrLf & "<br>") 'Changer le retour chariot en <br>
            dbc_html = Replace(dbc_html, "(", "(<font color = 'blue'>") 'Colorier les notes entre parenthèses en bleu
            dbc_html = Replace(dbc_html, ")", "<font color = 'black'>)")
            ' An em dash opens a blue font, and the next replacement starts every line in black,
            ' so the blue from a dash lasts to the end of its line.
            dbc_html = Replace(dbc_html, "—", "<font color = 'blue'>")
            dbc_html = Replace(dbc_html, vbCrLf, vbCrLf & "<font color = 'black'>")
        End If
    End Sub

    Sub Definition_VGT(strong As String, ByRef vgt As String)


        '1.Intro.
        Dim fichier As String = ""
        Dim ligne_zone As String = ""

        EmplacementDuFichier(199, fichier)
        Dim vgt2 As New IO.StreamReader(fichier)
        Dim verifier As String
        Dim trouve As Boolean = False
        verifier = "@G" & strong

        Try
            Do While Not vgt2.Peek() = -1
                ligne_zone = vgt2.ReadLine()
                ligne_zone = Trim(ligne_zone)

                If ligne_zone = verifier Then     'A Ajuster, il y a souvent des retours chariot fantome où il ne faudrait pas

                    Do
                        ligne_zone = vgt2.ReadLine()
                        ' Exit Try leaves both loops, so only the first matching heading is used;
                        ' the Nothing test ends the block at end of file.
                        If ligne_zone Is Nothing OrElse Mid(ligne_zone, 1, 1) = "@" Then Exit Try
                        If Not ligne_zone = "" Then vgt = vgt & vbCrLf & Trim(ligne_zone)
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        vgt2.Close()

        ' Any occurrence of "No Entry" in the gathered text empties it, which skips the formatting
        ' below. InStr's position serves as the condition, nonzero meaning found.
        If InStr(vgt, "No Entry") Then vgt = ""
        If Not vgt = "" Then
            vgt = Replace(vgt, vbCrLf, vbCrLf & "<br>")
            vgt = Replace(vgt, "(", "(<font color = 'blue'>")
            vgt = Replace(vgt, ")", "<font color = 'black'>)")
            ' Square brackets are shown in green, brackets included, and each line then restarts
            ' in black.
            vgt = Replace(vgt, "[", "<font color = 'green'>[")
            vgt = Replace(vgt, "]", "]<font color = 'black'>")
            vgt = Replace(vgt, vbCrLf, vbCrLf & "<font color = 'black'>")
        End If
        '7.Scripturizer
        Try
            frmReferences.Scripturize(vgt)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads a comma list of words from the file at code 1014, which Mots_Apparentes_NT writes,
    ''' looks each one up with Consultation_Woodhouse and joins the definitions with "&lt;br&gt;"
    ''' separators. The result starts at the first "&lt;" of the joined text, which drops the
    ''' leading line break.
    ''' </summary>
    Sub Definition_Woodhouse(lst_apparentes As String, ByRef woodhouse As String)
        Dim fichier_dictionnaire As String = ""
        Dim ligne As String = ""
        Dim zones_html As String = ""
        Dim zones As String = ""
        Dim def_woodhouse_code As String = ""
        ' Everything, including opening the file, sits in one empty Catch, so any failure silently
        ' leaves woodhouse unchanged or built from the entries gathered before it.
        Try
            '4.Lire le dico des mots déjà cherchés
            EmplacementDuFichier(1014, fichier_dictionnaire)
            Dim mots_dejacherches As New IO.StreamReader(fichier_dictionnaire)
            zones = mots_dejacherches.ReadToEnd
            mots_dejacherches.Close()

            '5.Lorsque zones contient quelque chose, on va reprendre la zone et en créer un tableau dont chaque élément sera un mot grec apparenté
            If Not zones = "" Then
                Dim strTableau As String()
                ' Splitting on "," yields empty items for doubled or trailing commas; these are
                ' skipped below.
                strTableau = zones.Split(",")

                '6.Boucler à la recherche de chaque élément dans le dictionnaire de Woodhouse.
                zones = ""
                For j As Integer = LBound(strTableau) To UBound(strTableau)
                    ligne = strTableau(j)
                    If Not ligne = "" Then
                        ' Each word is passed to SuppressionPonctuationCaracteresSpeciauxLangues
                        ' before the lookup.
                        SuppressionPonctuationCaracteresSpeciauxLangues(ligne)
                        ' Consultation_Woodhouse only assigns its output on a hit, which is why
                        ' def_woodhouse_code is cleared after each word; otherwise a miss would
                        ' repeat the previous definition.
                        Consultation_Woodhouse(ligne, def_woodhouse_code)

                        If Not def_woodhouse_code = "" Then
                            zones_html = def_woodhouse_code
                            ' The first definition gets a bare line break and later ones a line
                            ' break plus "<br>"; that leading bare line break is dropped at the
                            ' end by cutting from the first "<".
                            If zones = "" Then   'Etape 2: Vérifier si on a déjà son tour zone = "". Si vrai, on commence la zone normalement
                                zones = zones & vbCrLf & zones_html
                            Else
                                zones = zones & vbCrLf & "<br>" & zones_html   'Si faux, continuer à ajouter les autres zones_html
                            End If
                        End If
                        ligne = ""
                        def_woodhouse_code = ""
                    End If
                Next
            End If
        Catch
        End Try

        '7.Envoyer l'information récoltée dans un nouveau champ.
        If Not zones = "" Then woodhouse = Mid(zones, InStr(zones, "<"))
    End Sub

    ''' <summary>
    ''' Scans the file at code 883 for the first line whose lowercase form begins with the lowercase
    ''' word followed by "@", builds a heading from the two halves of that line and appends the
    ''' following lines up to the first empty one. defhtml_woodhouse is set only when an entry is
    ''' found.
    ''' </summary>
    Public Sub Consultation_Woodhouse(mot As String, ByRef defhtml_woodhouse As String)
        'Dans vgt_woodhouse il faudrait colorier les @ en rouge, les no, rubrique et [Woodhouse en bleu et tout ce qui suit [Woodhouse i (+ les enter)
        Dim def_woodhouse As String = ""
        Dim def_woodhouse_html As String
        Dim fichier_woodhouse As String = ""
        Dim ligne_trav As String = ""
        EmplacementDuFichier(883, fichier_woodhouse)
        Dim the_sword As IO.StreamReader = Nothing

        ' The reader is opened outside the Try, then closed and reopened inside it; the net effect
        ' is a fresh reader at the start of the file, and a missing file raises to the caller from
        ' the first open.
        the_sword = New IO.StreamReader(fichier_woodhouse)

        Try
            the_sword.Close()
            the_sword = New IO.StreamReader(fichier_woodhouse)
            Do While Not the_sword.Peek() = -1
                ligne_trav = the_sword.ReadLine
                ligne_trav = Trim(ligne_trav)

                ' Requiring "@" right after the word keeps a longer headword with the same
                ' beginning from matching. Example: "ab" matches "AB@text" but not "abc@text".
                If Left(ligne_trav.ToLower, mot.Length + 1) = mot.ToLower & "@" Then
                    ' The headword is taken back from the file line, so the displayed word keeps
                    ' the file's casing rather than the caller's.
                    mot = Mid(ligne_trav, 1, InStr(ligne_trav, "@") - 1)
                    ' The heading shows the headword in bold blue and the text after "@" in red,
                    ' then switches to black for the body.
                    def_woodhouse = "<b><font face = 'Gentium' size = '4'><font color = 'blue'>" & mot & "</b><br><font size = '3'><font color = 'red'>" & Mid(ligne_trav, InStr(ligne_trav, "@") + 1) & "<font face = 'Gentium' size = '3' color = 'black'>"
                    Do
                        ligne_trav = the_sword.ReadLine
                        ' An empty line ends the entry; at end of file ReadLine returns Nothing,
                        ' which compares equal to "" in Visual Basic, so the entry ends there too.
                        ' Exit Try also stops the outer scan, so only the first match is used.
                        If ligne_trav = "" Then Exit Try
                        def_woodhouse = def_woodhouse & vbCrLf & ligne_trav
                    Loop
                End If
            Loop
        Catch
        End Try

        the_sword.Close()

        'Formater la réponse
        If Not def_woodhouse = "" Then
            def_woodhouse_html = def_woodhouse
            def_woodhouse_html = Replace(def_woodhouse_html, vbCrLf, vbCrLf & "<br>")
            def_woodhouse_html = Replace(def_woodhouse_html, "(", "(<font color = 'blue'>")
            def_woodhouse_html = Replace(def_woodhouse_html, ")", "<font color = 'black'>)")
            defhtml_woodhouse = def_woodhouse_html
        End If
    End Sub

    ''' <summary>
    ''' Finds the first line that starts with strong followed by ". " and appends the following
    ''' lines until one starts with a digit or the file ends. Example: strong "25" gives "25. ",
    ''' which matches "25. word" but not "250. word", since the period and space must come right
    ''' after the number.
    ''' </summary>
    Sub Definition_ZOD(strong As String, ByRef def_zod As String)
        '1.Intro.
        Dim fichier As String = ""                            'Pour la routine d'ouverture multiple (dictionnaires, atlas et autres)
        Dim ligne_zone As String = ""                         'Memorisation des traits

        EmplacementDuFichier(767, fichier)
        Dim zod As New IO.StreamReader(fichier)
        Dim verifier As String
        Dim trouve As Boolean = False
        verifier = strong & ". "

        Try
            Do While Not zod.Peek() = -1
                ligne_zone = zod.ReadLine()
                ligne_zone = Trim(ligne_zone)

                If Left(ligne_zone, verifier.Length) = verifier Then     'A Ajuster, il y a souvent des retours chariot fantome où il ne faudrait pas
                    def_zod = ligne_zone
                    Do
                        ligne_zone = zod.ReadLine()
                        ' IsNumeric on an empty first character is False, so blank lines do not
                        ' end the entry and are kept as empty rows.
                        If ligne_zone Is Nothing OrElse IsNumeric(Mid(ligne_zone, 1, 1)) = True Then Exit Try
                        def_zod = def_zod & vbCrLf & ligne_zone
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        zod.Close()
        If InStr(def_zod, "No Entry") Then def_zod = ""
        If Not def_zod = "" Then
            def_zod = Replace(def_zod, vbCrLf, vbCrLf & "<br>")
            def_zod = Replace(def_zod, "(", "(<font color = 'blue'>")
            def_zod = Replace(def_zod, ")", "<font color = 'black'>)")
            def_zod = Replace(def_zod, "[", "<font color = 'green'>[")
            def_zod = Replace(def_zod, "]", "]<font color = 'black'>")
            ' The labels "Deriv.", "Ant." and "Syn." are shown in green, with black restored right
            ' after each.
            def_zod = Replace(def_zod, "Deriv.", "<font color = 'green'>Deriv.<font color = 'black'>")
            def_zod = Replace(def_zod, "Ant.", "<font color = 'green'>Ant.<font color = 'black'>")
            def_zod = Replace(def_zod, "Syn.", "<font color = 'green'>Syn.<font color = 'black'>")
            def_zod = Replace(def_zod, vbCrLf, vbCrLf & "<font color = 'black'>")
        End If
        '2.Scripturizer
        Try
            frmReferences.Scripturize(def_zod)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Matches on the Unicode form of the word rather than on the number: Strong_To_Uni converts
    ''' strong, and the first line whose first characters contain that word starts the entry.
    ''' Continuation lines are kept while their first character belongs to the alphabet string read
    ''' by frmMain.ToutLireFichier, and they are joined with spaces into one paragraph.
    ''' </summary>
    Sub Definition_BAGD(strong As String, ByRef def_bagd As String)
        '1.Intro.
        Dim fichier As String = ""                            'Pour la routine d'ouverture multiple (dictionnaires, atlas et autres)
        Dim ligne_zone As String = ""                         'Memorisation des traits
        Dim alphabet As String = ""

        frmMain.ToutLireFichier(808, alphabet)

        Dim strong_uvalue As String = ""
        Strong_To_Uni("grec", strong, strong_uvalue)

        EmplacementDuFichier(866, fichier)
        Dim bagd As New IO.StreamReader(fichier)
        Dim verifier As String
        Dim trouve As Boolean = False
        verifier = strong & ". "


        Try
            Do While Not bagd.Peek() = -1
                ligne_zone = bagd.ReadLine()
                ligne_zone = Trim(ligne_zone)

                ' The window is the word's length plus two characters, so up to two characters may
                ' precede the word. Example: a four-letter word is searched in the first six
                ' characters of the line.
                If Mid(ligne_zone, 1, strong_uvalue.Length + 2).Contains(strong_uvalue) Then     'A Ajuster, il y a souvent des retours chariot fantome où il ne faudrait pas
                    def_bagd = ligne_zone
                    trouve = True

                    Do
                        ligne_zone = bagd.ReadLine()
                        ' The first line whose first character is not in the alphabet string ends
                        ' the entry and both loops. An empty line gives an empty first character,
                        ' which Contains treats as present, so blank lines continue the entry and
                        ' are skipped by the next test.
                        If Not alphabet.Contains(Mid(ligne_zone, 1, 1)) Then Exit Try
                        If Not ligne_zone = "" Then def_bagd = def_bagd & " " & ligne_zone
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        bagd.Close()

        ' When no line matched, the whole file is read into def_bagd instead. The next line cuts
        ' the text from the first occurrence of the word; if the word is absent, Mid with a start
        ' of 0 throws and the Catch keeps def_bagd as it is.
        If Not trouve Then LitToutCeDocument(fichier, def_bagd)
        Try : def_bagd = Mid(def_bagd, InStr(def_bagd, strong_uvalue))
        Catch : def_bagd = def_bagd : End Try

        If InStr(def_bagd, "No Entry") Then def_bagd = ""
        If Not def_bagd = "" Then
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

    Sub Definition_MCDNT(strong As String, ByRef def_mcdnt As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim verifier As String
        Dim trouve As Boolean
        Dim translit As String
        Dim grec As String
        Dim anglais As String
        Dim ori_grec As String = ""
        Dim def_mcdnt_gr As String = ""

        '1.Ouvrir le document
        EmplacementDuFichier(776, fichier)
        Dim mcdnt As New IO.StreamReader(fichier)
        trouve = False
        ' The trailing space keeps "@G25 " from matching "@G250".
        verifier = "@G" & strong & " "
        Try
            Do While Not mcdnt.Peek() = -1
                ligne = mcdnt.ReadLine()
                If Mid(ligne, 1, verifier.Length) = verifier Then
                    'Ici enregistrer l'origine grecque, le mot grec et le mot anglais
                    ligne = mcdnt.ReadLine()
                    ' The line after the heading reads English, then Greek, then transliteration.
                    ' It is parsed from the right by reversing, so the English part may contain
                    ' spaces. Example: "brotherly love φιλαδελφία philadelphia" gives translit
                    ' "philadelphia", grec "φιλαδελφία" and anglais "brotherly love".
                    ligne = StrReverse(ligne)
                    ligne = Trim(ligne)
                    ' If the line has fewer than two spaces, InStr returns 0, Mid gets a length of
                    ' -1 and throws; the Catch logs it and def_mcdnt stays as the caller passed
                    ' it.
                    translit = Mid(ligne, 1, InStr(ligne, " ") - 1)
                    translit = StrReverse(translit)
                    ligne = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
                    ligne = Trim(ligne)
                    grec = Mid(ligne, 1, InStr(ligne, " ") - 1)
                    grec = StrReverse(grec)
                    ligne = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
                    ligne = Trim(ligne)
                    ligne = StrReverse(ligne)
                    anglais = ligne
                    ' def_mcdnt is assigned here, not appended to, so the caller's value is
                    ' replaced once a heading is found.
                    def_mcdnt = ligne & " <font color = 'blue'>" & grec & "<font color = 'green'> " & translit & "<font color = 'black'>"
                    Do
                        ligne = mcdnt.ReadLine()
                        ' Lines are not trimmed, so an indented "@" does not end the entry; Exit
                        ' Try stops both loops after the first match.
                        If Mid(ligne, 1, 1) = "@" Then Exit Try
                        If Not ligne = "" Then def_mcdnt = def_mcdnt & vbCrLf & ligne
                    Loop
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        mcdnt.Close()
        If InStr(def_mcdnt, "No Entry") Then def_mcdnt = ""
        If Not def_mcdnt = "" Then
            def_mcdnt = Replace(def_mcdnt, vbCrLf, vbCrLf & "<br>")
            def_mcdnt = Replace(def_mcdnt, "(", "(<font color = 'blue'>")
            def_mcdnt = Replace(def_mcdnt, ")", "<font color = 'black'>)")
            def_mcdnt = Replace(def_mcdnt, "[", "<font color = 'green'>[")
            def_mcdnt = Replace(def_mcdnt, "]", "]<font color = 'black'>")
            ' Underscores in the whole entry, heading included, are turned into spaces.
            def_mcdnt = Replace(def_mcdnt, "_", " ")
            def_mcdnt = Replace(def_mcdnt, vbCrLf, vbCrLf & "<font color = 'black'>")
        End If
        '2.Scripturizer
        Try
            frmReferences.Scripturize(def_mcdnt)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Picks one of two files by langue ("grec" or any other value), pads strong to the file's
    ''' zero-led form and collects the lines after that heading until a line starting with "0".
    ''' Lines starting with a digit or containing "Pour les" begin a new row, other lines are joined
    ''' to the previous row with a space, and the result goes through a long chain of color
    ''' replacements.
    ''' </summary>
    Sub Definition_Strong_Complet(langue As String, strong As String, ByRef txt_strong As String)
        '1.Intro.
        Dim fichier As String = ""
        Dim ligne_zone As String = ""
        Dim strong_nouveau_format As String = ""
        Dim premier_caractere As String = ""

        If langue = "grec" Then
            EmplacementDuFichier(201, fichier)
        Else
            EmplacementDuFichier(202, fichier)
        End If

        '2.Préparation du strongcomplet
        Dim strong_complet As New IO.StreamReader(fichier)
        Dim verifier As String = ""

        strong_nouveau_format = strong
        ' Padding: length 1 gets "0000", 2 gets "000", 3 gets "00" and anything else a single "0".
        ' Example: "25" becomes "00025" and "1234" becomes "01234"; an empty strong becomes "0".
        Select Case strong_nouveau_format.Length
            Case 1 : strong_nouveau_format = "0000" + strong_nouveau_format
            Case 2 : strong_nouveau_format = "000" + strong_nouveau_format
            Case 3 : strong_nouveau_format = "00" + strong_nouveau_format
            Case Else : strong_nouveau_format = "0" + strong_nouveau_format
        End Select

        '3.Exécution
        Try
            Do While Not strong_complet.Peek() = -1
                ligne_zone = strong_complet.ReadLine()
                ligne_zone = Trim(ligne_zone)
                If ligne_zone = strong_nouveau_format Then
                    ' The line right after the heading is read and discarded before gathering
                    ' starts.
                    ligne_zone = strong_complet.ReadLine()
                    Do
                        ligne_zone = strong_complet.ReadLine()
                        ligne_zone = Trim(ligne_zone)
                        ' Because every heading carries a leading zero, any line starting with "0"
                        ' is taken as the next heading and ends the gathering of both loops.
                        If Mid(ligne_zone, 1, 1) = "0" Then Exit Try 'Fin présumée. Sous réserve de vérification.
                        ' premier_caractere is updated only on non-empty lines, so a blank line
                        ' reuses the previous line's first character; blank lines are not appended
                        ' in any branch.
                        If Not ligne_zone = "" Then premier_caractere = Mid(ligne_zone, 1, 1)
                        If premier_caractere = "0" Or premier_caractere = "1" Or premier_caractere = "2" Or premier_caractere = "3" _
                            Or premier_caractere = "4" Or premier_caractere = "5" Or premier_caractere = "6" Or premier_caractere = "7" _
                            Or premier_caractere = "8" Or premier_caractere = "9" _
                            Then
                            If Not ligne_zone = "" Then
                                txt_strong = txt_strong & vbCrLf & Trim(ligne_zone)
                            End If
                        ElseIf InStr(ligne_zone, "Pour les") Then
                            txt_strong = txt_strong & vbCrLf & Trim(ligne_zone)
                        Else 'Polaudage
                            ' A trailing "; v" is expanded into a red "verbe" label before the
                            ' line is joined to the row.
                            If Right(ligne_zone, 3) = "; v" Then ligne_zone = Replace(ligne_zone, "; v", "; <font color = 'red'>verbe<font color = 'black'> ")
                            If Not ligne_zone = "" Then txt_strong = txt_strong & " " & Trim(ligne_zone)
                        End If
                    Loop Until strong_complet.Peek() = -1
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        strong_complet.Close()

        '4.Faire quelques substitutions.
        If Not txt_strong = "" Then
            txt_strong = Replace(txt_strong, vbCrLf, vbCrLf & "<br>")
            txt_strong = Replace(txt_strong, "(", "(<font color = 'blue'>")
            ' Here the black font follows the closing parenthesis instead of preceding it, so
            ' black resumes right after ")".
            txt_strong = Replace(txt_strong, ")", ")<font color = 'black'>")
            txt_strong = Replace(txt_strong, "[", "<font color = 'green'>[")
            txt_strong = Replace(txt_strong, "]", "]<font color = 'black'>")
            txt_strong = Replace(txt_strong, "\", "")
            txt_strong = Replace(txt_strong, "#", "")
            ' Letter markers "a)" to "g)" are shown in blue with black restored after them.
            txt_strong = Replace(txt_strong, "a)", "<font color = 'blue'>a)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "b)", "<font color = 'blue'>b)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "c)", "<font color = 'blue'>c)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "d)", "<font color = 'blue'>d)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "e)", "<font color = 'blue'>e)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "f)", "<font color = 'blue'>f)<font color = 'black'>")
            txt_strong = Replace(txt_strong, "g)", "<font color = 'blue'>g)<font color = 'black'>")
            ' Sub-markers "a1" to "c6" only receive an opening blue tag; the digit rules below
            ' then wrap their digit and restore black.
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
            ' Each digit is wrapped on its own, so "12" becomes two blue digits each followed by
            ' black. These rules run after the marker rules because running them earlier would
            ' split "a1" and the like so those markers could no longer match; none of the tags
            ' inserted so far contains a digit.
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
            ' "LSG " also gets a line break in front of it, so that part starts on its own line.
            txt_strong = Replace(txt_strong, "LSG ", "<br><font color = 'green'>LSG <font color = 'black'>")
            txt_strong = Replace(txt_strong, "TDNT ", "<font color = 'green'>TDNT <font color = 'black'>")
            txt_strong = Replace(txt_strong, "TWOT ", "<font color = 'green'>TWOT <font color = 'black'>")
            txt_strong = Replace(txt_strong, "; v " & vbCrLf, "; <font color = 'red'> verbe<font color = 'black'>" & vbCrLf)
            ' Part-of-speech abbreviations become red French labels; the proper-noun forms " n pr
            ' m" and " n pr f" are handled before the plain noun forms.
            txt_strong = Replace(txt_strong, " n pr m", "<font color = 'red'> nom propre masculin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " n pr f", "<font color = 'red'> nom propre féminin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " n f", "<font color = 'red'> nom féminin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " n f", "<font color = 'red'> nom masculin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " n m", "<font color = 'red'> nom masculin<font color = 'black'>")
            txt_strong = Replace(txt_strong, " verbe " & vbCrLf, "<font color = 'red'> verbe <font color = 'black'>" & vbCrLf)
            ' Every line again starts in black once the labels are inserted.
            txt_strong = Replace(txt_strong, vbCrLf, vbCrLf & "<font color = 'black'>")
            txt_strong = Replace(txt_strong, ")", "<font color = 'blue'>)<font color = 'black'>")

        End If

        '5.Scripturizer
        Try
            frmReferences.Scripturize(txt_strong)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Works in two files. The first maps strong to a base number: the first line containing "." or
    ''' ";" before strong and ";" after it gives the text before its first ".". In the second, the
    ''' line containing "/" plus that base plus "/" starts the entry, which runs until a line
    ''' beginning with "/" that contains "/ ".
    ''' </summary>
    Sub Trench_SNT(strong As String, ByRef trench As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim verifier As Boolean = False
        Dim numero_base As String = ""
        Dim index As String = ""
        Dim index2 As String = ""

        'Avec le numéro strong, aller chercher le numéro de base correspondant
        EmplacementDuFichier(226, fichier)
        Dim trench_old_fashion As New IO.StreamReader(fichier)
        ' Example: with strong "345", the line "12.345;678;" matches through ".345;" and gives the
        ' base number "12"; a line "12.100;345;" matches through ";345;". The delimiters keep
        ' "345" from matching "3456".
        index = "." & strong & ";"
        index2 = ";" & strong & ";"
        Try
            Do While Not trench_old_fashion.Peek() = -1
                ligne = trench_old_fashion.ReadLine()
                ligne = Trim(ligne)
                If ligne.Contains(index) Or ligne.Contains(index2) Then
                    verifier = True
                    numero_base = Mid(ligne, 1, InStr(ligne, ".") - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        trench_old_fashion.Close()

        'Avec le numéro de base, retrouver l'article
        index = "/" & numero_base & "/"
        EmplacementDuFichier(227, fichier)
        Dim trench_new_fashion As New IO.StreamReader(fichier)
        Try
            Do While Not trench_new_fashion.Peek() = -1
                ligne = trench_new_fashion.ReadLine()
                ligne = Trim(ligne)
                If ligne.Contains(index) Then
                    ' The entry starts after the first space of the heading line; trench is
                    ' assigned, not appended to, so the caller's value is replaced.
                    trench = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
                    Do
                        ligne = trench_new_fashion.ReadLine()
                        ' Exit Try ends both loops, so only the first matching heading is used;
                        ' the Nothing test ends the entry at end of file.
                        If ligne Is Nothing OrElse (Mid(ligne, 1, 1) = "/" And InStr(ligne, "/ ")) Then Exit Try
                        trench = trench & vbCrLf & ligne
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        trench_new_fashion.Close()

        ' The second pass also runs when no base number was found, searching for "//"; this line
        ' discards whatever it produced and returns "No Entry" without formatting.
        If verifier = False Then trench = "No Entry" : Exit Sub

        'Polaudage
        If Not trench = "" Then
            trench = Replace(trench, vbCrLf, vbCrLf & "<br>")
            trench = Replace(trench, "(", "(<font color = 'blue'>")
            trench = Replace(trench, ")", "<font color = 'black'>)")
            trench = Replace(trench, "[", "<font color = 'green'>[")
            trench = Replace(trench, "]", "]<font color = 'black'>")
            trench = Replace(trench, vbCrLf, vbCrLf & "<font color = 'black'>")
        End If
        '6.Scripturizer
        Try
            frmReferences.Scripturize(trench)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Collects the numbers linked to strong in the file at code 771: every line containing ";"
    ''' strong ";|", or, if there is none, the first line containing "|" strong "|". The numbers
    ''' other than strong itself are turned into Greek words and returned three ways: links with
    ''' titles in synonymes, plain words in lst_synonymes and the numbers in strong_synonymes_zod.
    ''' </summary>
    Sub Synonymes_Grecs(strong As String, ByRef lst_synonymes As String, ByRef strong_synonymes_zod As String, ByRef synonymes As String)
        '        "0000| = ma racineune s'il y en a une
        '0000| = ma racinedeux s'il y en a une
        '0000;0000| = un synonyme
        '0000;0000| = un derive a l'autre et il croise Mot racine
        '0000;| = racineune racinedeux sens, ver
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim zones As String = ""
        Dim verifier As Boolean = False

        EmplacementDuFichier(771, fichier)
        Dim synonymes_grecs As New IO.StreamReader(fichier)
        Dim index As String = ""
        Dim index2 As String = ""
        Dim def As String = ""
        Dim def_strong_complet As String = ""

        index2 = ";" & strong & ";|"
        index = "|" & strong & "|"

        '1.Vérifier le synonyme _gauche /XXXX; 	
        Try
            Do While Not synonymes_grecs.Peek() = -1
                ligne = synonymes_grecs.ReadLine()
                ligne = Trim(ligne)
                If ligne.Contains(index2) Then
                    verifier = True
                    ' Each matching line is stored without its first character and prefixed with
                    ' "|", so all matches join into one "|"-separated list.
                    zones = zones & "|" & Mid(ligne, 2, ligne.Length)
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        synonymes_grecs.Close()

        '2.Vérifier le synonyme _droite |XXXX;
        If verifier = False Then
            synonymes_grecs = New IO.StreamReader(fichier)
            Try
                Do While Not synonymes_grecs.Peek() = -1
                    ligne = synonymes_grecs.ReadLine()
                    ligne = Trim(ligne)
                    If ligne.Contains(index) Then
                        verifier = True
                        zones = zones & "|" & Mid(ligne, 2, ligne.Length)
                        Exit Do
                    End If
                Loop

            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            synonymes_grecs.Close()
        End If

        '3.Evacuation et Extraction
        Try
            If verifier = False Then
                synonymes = "No Entry"
            Else
                ' Normalizing the list: ";" becomes "|", strong itself is removed, doubled
                ' separators are collapsed and edge separators trimmed. Example with strong "25"
                ' and the line "|100;25;|": the stored part "|100;25;|" becomes "|100|25||", then
                ' "|100||", then "|100|", then "100".
                zones = Replace(zones, ";", "|")
                zones = Replace(zones, "|" & strong & "|", "|")
                zones = Replace(zones, "||", "|")
                If Left(zones, 1) = "|" Then zones = Mid(zones, 2, zones.Length)
                If Right(zones, 1) = "|" Then zones = Mid(zones, 1, zones.Length - 1)
                Dim strTableau() As String
                Dim str_extrait As String = ""
                strTableau = zones.Split("|")
                For j As Integer = LBound(strTableau) To UBound(strTableau)
                    ligne = strTableau(j)
                    ' Items longer than four characters or empty are skipped, so only items of one
                    ' to four characters are looked up.
                    If ligne.Length > 4 Or ligne = "" Then Continue For

                    ' MotUniGrec_Depuis_Strong gives the word, and Definition_Strong_Simplifiee
                    ' gives the text used as the link's title.
                    MotUniGrec_Depuis_Strong(ligne, def)
                    'on met la variable langue en premier parce que c'est là que se fait l'extraction
                    Definition_Strong_Simplifiee("grec", ligne, def, def_strong_complet, False)

                    def_strong_complet = Trim(def_strong_complet)
                    ' Apostrophes become backticks because the title attribute is quoted with
                    ' single quotes and an apostrophe would end it early.
                    def_strong_complet = Replace(def_strong_complet, "'", "`")
                    str_extrait = str_extrait & ", " & "<a title = '" & def_strong_complet & "' href = '#*STR_G" & ligne & "'>" & def & "</a>"
                    ' The duplicate test is a substring search, so a word contained in one already
                    ' listed is left out of synonymes; lst_synonymes and strong_synonymes_zod take
                    ' every item.
                    If InStr(synonymes, def) = 0 Then synonymes = synonymes & ", " & def
                    strong_synonymes_zod = strong_synonymes_zod & "," & ligne
                    lst_synonymes = lst_synonymes & ", " & def
                Next

                '4.Traiter l'information
                synonymes = Replace(synonymes, ", ,", ", ")
                ' Mid from position 2 drops only the comma of a leading ", ", so lst_synonymes and
                ' the link list start with a space; the value finally returned in synonymes is the
                ' link list.
                synonymes = Mid(synonymes, 2, synonymes.Length)
                synonymes = Trim(synonymes)
                synonymes = Trim(Mid(synonymes, InStr(synonymes, ",") + 1, synonymes.Length))
                strong_synonymes_zod = Mid(strong_synonymes_zod, 2, strong_synonymes_zod.Length)
                lst_synonymes = (Mid(lst_synonymes, 2, lst_synonymes.Length))
                str_extrait = Mid(str_extrait, 2, str_extrait.Length)
                synonymes = str_extrait

            End If
        Catch ex As Exception
            BP_Log("fctEncyclopedies.Synonymes_Grecs : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same list handling as Synonymes_Grecs on the file at code 230, except that every line
    ''' containing ";" strong ";" or "|" strong "|" is collected in one pass and only the Greek
    ''' words are returned, de-duplicated, in lst_derives_zod. derives_zod is written only when
    ''' nothing is found, set to "No Entry".
    ''' </summary>
    Sub Derives_Grecs(strong As String, ByRef lst_derives_zod As String, ByRef derives_zod As String)
        '1.Intro
        '        "0000| = ma racineune s'il y en a une
        '0000| = ma racinedeux s'il y en a une
        '0000;0000| = un synonyme
        '0000;0000| = un derive a l'autre et il croise Mot racine
        '0000;| = racineune racinedeux sens, ver

        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim zones As String = ""
        Dim verifier As Boolean = False

        EmplacementDuFichier(230, fichier)
        Dim derives_de_grecs As New IO.StreamReader(fichier)
        Dim index As String = ""
        Dim index2 As String = ""
        Dim def As String = ""

        index2 = ";" & strong & ";"
        index = "|" & strong & "|"

        'Parcourir pour trouver les mots _gauche /XXXX; et _droite |XXXX;
        Try
            Do While Not derives_de_grecs.Peek() = -1
                ligne = derives_de_grecs.ReadLine()
                ligne = Trim(ligne)
                If ligne.Contains(index2) Or ligne.Contains(index) Then
                    verifier = True
                    zones = zones & "|" & Mid(ligne, 2, ligne.Length)
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        derives_de_grecs.Close()

        '3.Traiter l'information
        If verifier = False Then
            derives_zod = "No Entry" : Exit Sub
        Else
            zones = Replace(zones, ";", "|")
            zones = Replace(zones, "|" & strong & "|", "|")
            zones = Replace(zones, "||", "|")
            If Left(zones, 1) = "|" Then zones = Mid(zones, 2, zones.Length)
            If Right(zones, 1) = "|" Then zones = Mid(zones, 1, zones.Length - 1)
            Dim strTableau() As String
            strTableau = zones.Split("|")
            For j As Integer = LBound(strTableau) To UBound(strTableau)
                ligne = strTableau(j)
                MotUniGrec_Depuis_Strong(ligne, def)
                ' De-duplication is by substring, as in Synonymes_Grecs.
                If InStr(lst_derives_zod, def) = 0 Then lst_derives_zod = lst_derives_zod & ", " & def
            Next
            ' ", ," pairs left by empty words are collapsed, then the leading comma is dropped and
            ' spaces trimmed.
            lst_derives_zod = Replace(lst_derives_zod, ", ,", ", ")
            lst_derives_zod = Mid(lst_derives_zod, 2, lst_derives_zod.Length)
            lst_derives_zod = Trim(lst_derives_zod)
        End If
        '4.Polaudage – on le fait dans le zod
    End Sub

    ''' <summary>
    ''' Same procedure as Derives_Grecs on the file at code 231, with the de-duplicated words
    ''' returned in lst_antonymes; here "No Entry" is written to lst_antonymes itself when nothing
    ''' matches.
    ''' </summary>
    Sub Antonymes_Grecs(strong As String, ByRef lst_antonymes As String, ByRef antonymes As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim zones As String = ""
        Dim verifier As Boolean = False

        EmplacementDuFichier(231, fichier)
        Dim antonymes_grecs As New IO.StreamReader(fichier)
        Dim index As String = ""
        Dim index2 As String = ""
        Dim def As String = ""

        index2 = ";" & strong & ";"
        index = "|" & strong & "|"

        'Parcourir pour trouver les mots _gauche /XXXX; et _droite |XXXX;
        Try
            Do While Not antonymes_grecs.Peek() = -1
                ligne = antonymes_grecs.ReadLine()
                ligne = Trim(ligne)
                If ligne.Contains(index2) Or ligne.Contains(index) Then
                    verifier = True
                    zones = zones & "|" & Mid(ligne, 2, ligne.Length)
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        antonymes_grecs.Close()

        'Traiter l'information
        If verifier = False Then
            lst_antonymes = "No Entry" : Exit Sub
        Else
            zones = Replace(zones, ";", "|")
            zones = Replace(zones, "|" & strong & "|", "|")
            zones = Replace(zones, "||", "|")
            If Left(zones, 1) = "|" Then zones = Mid(zones, 2, zones.Length)
            If Right(zones, 1) = "|" Then zones = Mid(zones, 1, zones.Length - 1)
            Dim strTableau() As String
            strTableau = zones.Split("|")
            For j As Integer = LBound(strTableau) To UBound(strTableau)
                ligne = strTableau(j)
                MotUniGrec_Depuis_Strong(ligne, def)
                If InStr(lst_antonymes, def) = 0 Then lst_antonymes = lst_antonymes & ", " & def
            Next
            lst_antonymes = Replace(lst_antonymes, ", ,", ", ")
            lst_antonymes = Mid(lst_antonymes, 2, lst_antonymes.Length)
            lst_antonymes = Trim(lst_antonymes)
        End If

        'Polaudage – on le fait dans le zod
    End Sub

    ''' <summary>
    ''' Turns a domain reference into a list of links. The part inside parentheses gives a start
    ''' code and an end code, and every line of the file at code 107, from the line starting with
    ''' the start code up to but not including the line starting with the end code, contributes its
    ''' acronym and English gloss. Links go to champ_semantique and bare acronyms to lst_ln.
    ''' </summary>
    Sub MiseEnForme_LN_DG(ln_dom As String, ByRef champ_semantique As String, ByRef lst_ln As String)
        'Ici il faut séparer ce qui est entre parenthèses du reste… Par exemple 12.51 (13.62–63) score 12.51 (13.63)
        Dim ln_helper As String = ln_dom
        Dim promo_part As String = ""
        Dim base_part As String = ""
        Dim acronyme As String = ""
        Dim anglais As String = ""
        Dim def_dg_html As String = ""

        ' Only the part before the first "|" is used.
        If InStr(ln_helper, "|") Then ln_helper = Mid(ln_helper, 1, InStr(ln_helper, "|") - 1)

        Try
            ' The text after "(" is split at the first hyphen. Example: "12.51 (13.62-13.63)"
            ' gives promo_part "13.62" and base_part "13.63" once ")" is removed. Without a
            ' hyphen, Mid receives a length of -1 and throws, and the empty Catch leaves both
            ' parts empty.
            If InStr(ln_helper, "(") Then
                ln_helper = Mid(ln_helper, InStr(ln_helper, "(") + 1, ln_helper.Length)
                promo_part = Mid(ln_helper, 1, InStr(ln_helper, "-") - 1)
                base_part = Mid(ln_helper, InStr(ln_helper, "-") + 1)
                base_part = Replace(base_part, ")", "")
            End If
        Catch
        End Try

        'Rechercher l'acronyme et la définition en anglais.
        Dim fichier As String = ""
        Dim ligne As String = ""
        EmplacementDuFichier(107, fichier)
        Dim DG89 As New IO.StreamReader(fichier)
        Dim html_dg As String = ""

        Try
            Do While Not DG89.Peek() = -1
                ligne = DG89.ReadLine()
                ligne = Trim(ligne)
                ' The code must be followed by ";" so that "13.6" does not match a line starting
                ' "13.62;".
                If Left(ligne, promo_part.Length + 1) = promo_part & ";" Then
                    ' The acronym is the fourth ";"-separated field and the English gloss the
                    ' sixth. Example: "13.62;a;b;ACR;c;gloss;d" gives "ACR" and "gloss".
                    acronyme = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    acronyme = Mid(acronyme, InStr(acronyme, ";") + 1, acronyme.Length)      '2e
                    acronyme = Mid(acronyme, InStr(acronyme, ";") + 1, acronyme.Length)      '3e
                    acronyme = Mid(acronyme, 1, InStr(acronyme, ";") - 1)
                    anglais = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)      'les informations de DG-89
                    anglais = Mid(anglais, InStr(anglais, ";") + 1, anglais.Length)      '2e
                    anglais = Mid(anglais, InStr(anglais, ";") + 1, anglais.Length)      '3e
                    anglais = Mid(anglais, InStr(anglais, ";") + 1, anglais.Length)      '4e
                    anglais = Mid(anglais, InStr(anglais, ";") + 1, anglais.Length)      '5e
                    anglais = Mid(anglais, 1, InStr(anglais, ";") - 1)
                    anglais = Trim(anglais)
                    ' Apostrophes become backticks so the single-quoted title attribute is not cut
                    ' short.
                    anglais = Replace(anglais, "'", "`")
                    def_dg_html = "<a href = '#*BGRLEM_" & acronyme & "' title = '" & anglais & "'>" & acronyme & "</a>"     'Plusieurs mini-erreurs ou divergences entre le zod et le dg89, toutes dues aux trois formes de translitération dans le zod alors qu'il n'y en a que deux dans le dg89. Et il y a bien sûr le HS2138 qui est chaîne.
                    lst_ln = lst_ln & ", " & acronyme
                    html_dg = html_dg & ", " & def_dg_html

                    Do
                        ligne = DG89.ReadLine()
                        ' The end line itself is not added, and Exit Try stops both loops. After
                        ' the first line, links already present are skipped, while lst_ln keeps
                        ' every acronym.
                        If Left(ligne, base_part.Length + 1) = base_part & ";" Then Exit Try
                        acronyme = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                        acronyme = Mid(acronyme, InStr(acronyme, ";") + 1, acronyme.Length)
                        acronyme = Mid(acronyme, InStr(acronyme, ";") + 1, acronyme.Length)      '3e
                        acronyme = Mid(acronyme, 1, InStr(acronyme, ";") - 1)
                        anglais = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)      'les informations de DG-89
                        anglais = Mid(anglais, InStr(anglais, ";") + 1, anglais.Length)      '2e
                        anglais = Mid(anglais, InStr(anglais, ";") + 1, anglais.Length)      '3e
                        anglais = Mid(anglais, InStr(anglais, ";") + 1, anglais.Length)      '4e
                        anglais = Mid(anglais, InStr(anglais, ";") + 1, anglais.Length)      '5e
                        anglais = Mid(anglais, 1, InStr(anglais, ";") - 1)
                        anglais = Trim(anglais)
                        anglais = Replace(anglais, "'", "`")
                        def_dg_html = "<a href = '#*BGRLEM_" & acronyme & "' title = '" & anglais & "'>" & acronyme & "</a>"     'Plusieurs mini-erreurs ou divergences entre le zod et le dg89, toutes dues aux trois formes de translitération dans le zod alors qu'il n'y en a que deux dans le dg89. Et il y a bien sûr le HS2138 qui est chaîne.
                        lst_ln = lst_ln & ", " & acronyme
                        If InStr(html_dg, def_dg_html) = 0 Then html_dg = html_dg & ", " & def_dg_html
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        DG89.Close()

        'Polaudage
        If Not html_dg = "" Then
            ' Both lists lose their leading comma only when at least one link was built; Mid from
            ' 2 leaves a leading space.
            champ_semantique = Mid(html_dg, 2, html_dg.Length)
            lst_ln = Mid(lst_ln, 2, lst_ln.Length)
        End If
    End Sub

    ''' <summary>
    ''' Finds the first line containing motuni and adds the following lines until one containing two
    ''' consecutive spaces or the end of the file. When nothing matches, sophocles is set to "No
    ''' Entry" with no formatting.
    ''' </summary>
    Sub Sophocles(motuni As String, ByRef sophocles As String)

        'il faut ismaniser (û,ô,à,ê) et aussi les ù, û, ü, ï, ä, ë, ÿ, № Il faut séparer par "," et ensuite le scindage des information sera 
        'par exemple (...). ccv = ccv , ccv. trouve = vrai. boucle des ,. Si zone contient ,
        'ccv = ccv & zone. zone  contient article [, ]
        'Ces fichiers ont été tous créés avec l’autre logiciel et il faut virer tous les @@, les @, et les →→
        'Formater l'information reçue avant de la traiter
        '1.Intro
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim zones As String = ""
        Dim verifier As Boolean = False
        Dim index As String = ""

        EmplacementDuFichier(232, fichier)
        Dim sophocles_old_fashion As New IO.StreamReader(fichier)
        index = motuni

        Try
            Do While Not sophocles_old_fashion.Peek() = -1
                ligne = sophocles_old_fashion.ReadLine()
                ligne = Trim(ligne)
                ' Both tests look for the same substring, so the match can be anywhere in the
                ' line; an empty motuni matches the first line.
                If ligne.Contains(index) Or InStr(ligne, index) Then
                    verifier = True
                    zones = ligne
                    Do
                        ligne = sophocles_old_fashion.ReadLine()
                        ' Continuation lines are not trimmed, so the double-space test sees the
                        ' file's own spacing, indentation included.
                        If ligne Is Nothing OrElse InStr(ligne, "  ") Then Exit Try
                        zones = zones & vbCrLf & ligne
                    Loop

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sophocles_old_fashion.Close()
        If verifier = False Then sophocles = "No Entry" : Exit Sub
        ' sophocles is replaced only when an entry is found, and formatting then runs without an
        ' emptiness check.
        sophocles = zones

        'Polaudage
        sophocles = Replace(sophocles, vbCrLf, vbCrLf & "<br>")
        sophocles = Replace(sophocles, "(", "(<font color = 'blue'>")
        sophocles = Replace(sophocles, ")", "<font color = 'black'>)")
        sophocles = Replace(sophocles, "[", "<font color = 'green'>[")
        sophocles = Replace(sophocles, "]", "]<font color = 'black'>")
        sophocles = Replace(sophocles, vbCrLf, vbCrLf & "<font color = 'black'>")


        '3.Scripturizer
        Try
            frmReferences.Scripturize(sophocles)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole file and cuts out the text between "@@" strong and the next "@@", then
    ''' colors it, disables anchor tags and scripturizes it. Returns "No Entry" when the key is
    ''' absent.
    ''' </summary>
    Sub Thayer(strong As String, motuni As String, ByRef txt_thayer As String)
        Dim fichier As String = ""
        EmplacementDuFichier(235, fichier)
        Dim the_sword As IO.StreamReader = Nothing
        Dim index As String = ""
        ' The key has no terminator, so "@@25" also matches "@@250" if that entry comes first in
        ' the file.
        index = "@@" & strong

        'lire toute l'information contenue dans le fichier d’un seul trait en prenant tout le fichier d'un coup plutôt que ligne par ligne
        the_sword = New IO.StreamReader(fichier)
        txt_thayer = the_sword.ReadToEnd()
        the_sword.Close()

        '2.Extraire l'information voulue
        If InStr(txt_thayer, index) Then
            Try
                txt_thayer = Mid(txt_thayer, InStr(txt_thayer, index), txt_thayer.Length)
                ' Mid from position 3 drops the "@@", so the result begins with the number itself.
                txt_thayer = Mid(txt_thayer, 3, txt_thayer.Length)
                ' For the last entry in the file there is no later "@@"; Mid then gets a length of
                ' -1 and throws, and the empty Catch leaves the unformatted text from the number
                ' to the end of the file.
                txt_thayer = Mid(txt_thayer, 1, InStr(txt_thayer, "@@") - 1)

                '3.Formater l'information récoltée    
                txt_thayer = Replace(txt_thayer, vbCrLf, vbCrLf & "<br>") 'Changer le retour chariot en <br>
                txt_thayer = Replace(txt_thayer, "(", "(<font color = 'blue'>") 'Colorier les notes entre parenthèses en bleu
                txt_thayer = Replace(txt_thayer, ")", "<font color = 'black'>)")
                txt_thayer = Replace(txt_thayer, "[", "<font color = 'green'>[")
                txt_thayer = Replace(txt_thayer, "]", "]<font color = 'black'>")
                txt_thayer = Replace(txt_thayer, vbCrLf, vbCrLf & "<font color = 'black'>")
                ' "<a h" becomes "<x h", so anchors in the source text turn into unknown tags and
                ' are no longer links.
                txt_thayer = Replace(txt_thayer, "<a h", "<x h")
                txt_thayer = "<font face = 'Gentium'><p align = 'justify'>" & txt_thayer
            Catch
            End Try
        Else
            txt_thayer = "No Entry"
        End If

        '4.Scripturizer
        Try
            frmReferences.Scripturize(txt_thayer)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Finds the block that mentions ", G" strong "," in the file at code 236, takes the "Word:"
    ''' heading of that block, then reads the block again from that heading up to the next "Word:"
    ''' line. Lines carrying a ", G" reference are shown in green, and each referenced number
    ''' becomes a linked Greek word in lst_vine and a plain word in synonymes_vine. The styled HTML
    ''' is also written to the file at code 931.
    ''' </summary>
    Sub Vine(strong As String, ByRef vine As String, ByRef synonymes_vine As String, ByRef lst_vine As String)
        'Routine assez "nouvelle manière" pour profiter de cet encyclopédie.
        '1.Préparation nécessaires
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim verifier As Boolean = False
        Dim def As String = ""
        Dim html As String = ""
        Dim word As String = ""

        EmplacementDuFichier(236, fichier)
        Dim vincent As New IO.StreamReader(fichier)
        Dim index As String = ""
        ' The commas around "G" strong keep "G25" from matching "G250".
        Dim comment As String = ", G" & strong & ","

        '2.Pour récupérer la cote originale de Vine…
        If InStr(strong, "§") Then
            word = Mid(strong, 2)
            verifier = True
            vincent.Close()
        Else
            Try
                Do While Not vincent.Peek() = -1
                    ligne = vincent.ReadLine()
                    ligne = Trim(ligne)
                    ' word tracks the most recent line containing "Word", so when the reference
                    ' line is found it holds the heading of the block it belongs to. Example:
                    ' "Word: Love" followed later by "..., G25, ..." gives word "Love".
                    If InStr(ligne, "Word") Then
                        Try
                            word = Trim(Mid(ligne, InStr(ligne, ":") + 1, ligne.Length))
                        Catch
                        End Try
                    End If
                    If ligne.Contains(comment) = True Then
                        verifier = True
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            vincent.Close()

            '3.Vérifier si on l'a trouvé
            If verifier = False Then
                ' No match empties vine and synonymes_vine and returns before anything else is
                ' done.
                synonymes_vine = ""
                vine = ""
                Exit Sub
            End If
        End If

        '4.Réouvrir le document afin de s'assurer que l'on va chercher l'information pertinente.
        comment = "Word: " & word
        EmplacementDuFichier(236, fichier)
        ' Reading starts again from the top because the heading lies before the reference line
        ' already consumed.
        vincent = New IO.StreamReader(fichier)
        Dim strong_uni As String = ""

        Try
            Do While Not vincent.Peek() = -1
                ligne = vincent.ReadLine()
                ligne = Trim(ligne)
                ' Contains also matches a longer heading that begins with the same word, such as
                ' "Word: Lovely" for "Love", whichever comes first.
                If ligne.Contains(comment) = True Then
                    ' The heading keeps the text after the first space, which drops "Word:"; vine
                    ' is assigned here, not appended to.
                    vine = "<b>" & Mid(ligne, InStr(ligne, " ") + 1, ligne.Length) & "</b>"
                    Do
                        ligne = vincent.ReadLine()
                        ' The next "Word:" line ends the block and both loops.
                        If InStr(ligne, "Word:") Then Exit Try
                        If InStr(ligne, ", G") Then ligne = "<ul><font color = 'green'><b>" & ligne & "<font color = 'black'></b></ul>"
                        vine = vine & vbCrLf & ligne

                        If InStr(ligne, ", G") Then
                            ' The number is cut from the line: from the "G" after a space to the
                            ' next comma, then the "G" is dropped. Example: "agape, G26, noun"
                            ' gives "G26, noun", then "G26", then "26". This runs on the line
                            ' already wrapped in tags, whose added markup contains neither " G"
                            ' nor a comma.
                            ligne = Mid(ligne, InStr(ligne, " G") + 1, ligne.Length)
                            ligne = Mid(ligne, 1, InStr(ligne, ",") - 1)
                            ligne = Mid(ligne, 2, ligne.Length)
                            MotUniGrec_Depuis_Strong(ligne, strong_uni)
                            Definition_Strong_Simplifiee("grec", ligne, strong_uni, html, False)
                            ' Apostrophes become backticks for the single-quoted title attribute.
                            html = Replace(html, "'", "`")
                            synonymes_vine = synonymes_vine & ", " & strong_uni
                            If Not ligne = "" Then lst_vine = lst_vine & ", <a title = '" & html & "' href = '#*STR_G" & ligne & "'>" & strong_uni & "</a>"
                            ' The work variables are cleared so the next reference does not reuse
                            ' this one's word or title.
                            strong_uni = ""
                            html = ""
                            ligne = ""
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        vincent.Close()
        If verifier = False Then vine = "No Entry" : Exit Sub
        '5.Formater l'information
        If Not vine = "" Then
            vine = Replace(vine, vbCrLf, vbCrLf & "<br>") 'Changer le retour chariot en <br> 
            vine = Replace(vine, "(", "(<font color = 'blue'>") 'Colorier les notes entre parenthèses en bleu
            vine = Replace(vine, ")", "<font color = 'black'>)")
            vine = Replace(vine, "[", "<font color = 'green'>[")
            vine = Replace(vine, "]", "]<font color = 'black'>")
            vine = Replace(vine, vbCrLf, vbCrLf & "<font color = 'black'>")
            synonymes_vine = Mid(synonymes_vine, 2, synonymes_vine.Length)
            synonymes_vine = Trim(synonymes_vine)
            lst_vine = Mid(lst_vine, 2, lst_vine.Length)
        End If

        ' The style block is put only in front of the copy written to the file; vine itself is
        ' returned without it.
        Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'><p align = 'justify'>"

        '6.Scripturizer
        Try
            frmReferences.Scripturize(vine)
        Catch
        End Try

        '7.Envoyer les info vers le temporary html
        EmplacementDuFichier(931, fichier)
        EnregistreCeDocument(style & vine, fichier)
    End Sub

    ''' <summary>
    ''' Finds the line equal to numero in the file at code 240, joins the following lines with
    ''' spaces up to the first empty line, and turns each space-separated reference into a link.
    ''' synopse_html is left as passed in when numero is not found.
    ''' </summary>
    Sub MiseEnForme_Synopse(numero As String, ByRef lst_versets As String, ByRef synopse_html As String)
        '1.Intro
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim tableau As String = ""
        Dim zones_html_book_originale As String = ""
        Dim zones_html_book As String = ""

        EmplacementDuFichier(240, fichier)
        Dim th_synopsis As New IO.StreamReader(fichier)

        Try
            '2.Rechercher le numéro pertinent dans synopsis.
            Do While Not th_synopsis.Peek() = -1
                ligne = th_synopsis.ReadLine()
                ligne = Trim(ligne)
                If ligne = numero Then
                    ' The line right after the number starts the reference list; an empty line, or
                    ' the end of the file read as Nothing and trimmed to "", ends it.
                    ligne = th_synopsis.ReadLine()
                    zones_html_book_originale = ligne
                    Do
                        ligne = th_synopsis.ReadLine
                        ligne = Trim(ligne)
                        If ligne = "" Then Exit Try
                        zones_html_book_originale = zones_html_book_originale & " " & ligne
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        '3.Refermer, appliquer un 1er formatage
        th_synopsis.Close()
        tableau = ""
        If zones_html_book_originale = "" Then Exit Sub
        zones_html_book_originale = Trim(zones_html_book_originale)

        ' Each listed book name is joined to its reference with "_" so that splitting on spaces
        ' keeps the name and the reference in one item.
        zones_html_book_originale = Replace(zones_html_book_originale, "Matthieu ", "Matthieu_")
        zones_html_book_originale = Replace(zones_html_book_originale, "Marc ", "Marc_")
        zones_html_book_originale = Replace(zones_html_book_originale, "Luc ", "Luc_")
        zones_html_book_originale = Replace(zones_html_book_originale, "Jean ", "Jean_")
        Dim strTableau() As String
        strTableau = zones_html_book_originale.Split(" ")
        zones_html_book_originale = ""

        ' Each item yields a link target with the book name shortened and a label with the name in
        ' full and the part from the first hyphen removed. Example: "Matthieu_5:3-12" gives target
        ' "#*LSG_Mat 5:3-12" and label "Matthieu 5:3".
        For j As Integer = LBound(strTableau) To UBound(strTableau)
            ligne = strTableau(j)
            tableau = ligne
            tableau = Replace(tableau, "Matthieu", "Mat")
            tableau = Replace(tableau, "Marc", "Mar")
            tableau = Replace(tableau, "Luc", "Luk")
            tableau = Replace(tableau, "Jean", "Joh")
            If InStr(ligne, "-") Then ligne = Mid(ligne, 1, InStr(ligne, "-") - 1)
            ligne = Replace(ligne, "_", " ")
            zones_html_book_originale = zones_html_book_originale & " <a href = '#*LSG_" & Replace(tableau, "_", " ") & "'>" & ligne
        Next

        synopse_html = "<font color = 'blue'>" & zones_html_book_originale & "<font color = 'black'>"
        '6.Fin
    End Sub

    Sub Definition_TDNT(strong As String, ByRef txt_tdnt As String)
        '1.Intro.
        Dim fichier_tdnt As String = ""
        Dim ligne_trav As String = ""

        EmplacementDuFichier(243, fichier_tdnt)
        Dim tdnt2 As New IO.StreamReader(fichier_tdnt)
        Dim verifier As String = ""
        Dim trouve As Boolean = False
        verifier = "@G" & strong

        Try
            Do While Not tdnt2.Peek() = -1
                ligne_trav = tdnt2.ReadLine()
                ligne_trav = Trim(ligne_trav)

                ' The required space keeps "@G25" from matching "@G250".
                If Left(ligne_trav, verifier.Length + 1) = verifier & " " Then     'A Ajuster, il y a souvent des retours chariot fantome où il ne faudrait pas
                    txt_tdnt = ligne_trav

                    Do
                        ligne_trav = tdnt2.ReadLine()
                        If ligne_trav Is Nothing OrElse Mid(ligne_trav, 1, 1) = "@" Then Exit Try
                        ' Lines containing "→" are wrapped in green before being appended.
                        If InStr(ligne_trav, "→") Then ligne_trav = "<font color = 'green'>" & ligne_trav & "<font color = 'black'>"
                        If Not ligne_trav = "" Then txt_tdnt = txt_tdnt & vbCrLf & Trim(ligne_trav)
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        tdnt2.Close()
        If Not txt_tdnt = "" Then
            txt_tdnt = Replace(txt_tdnt, vbCrLf, vbCrLf & "<br>")
            txt_tdnt = Replace(txt_tdnt, "(", "(<font color = 'blue'>")
            txt_tdnt = Replace(txt_tdnt, ")", "<font color = 'black'>)")
            txt_tdnt = Replace(txt_tdnt, "[", "<font color = 'green'>[")
            txt_tdnt = Replace(txt_tdnt, "]", "]<font color = 'black'>")
            txt_tdnt = Replace(txt_tdnt, vbCrLf, vbCrLf & "<font color = 'black'>")
            ' Every "@" is removed, including the one that opened the heading line.
            txt_tdnt = Replace(txt_tdnt, "@", "")
        Else
            txt_tdnt = "No Entry"
        End If
        '2.Scripturizer
        Try
            frmReferences.Scripturize(txt_tdnt)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Scans the file at code 1013 for lines whose number list holds strong, then builds an HTML
    ''' list with one group per matching line: that line's word with a link, followed by the Greek
    ''' words of its numbers with their titles. The bare words are also stored, comma-separated, in
    ''' the file at code 1014 for Definition_Woodhouse.
    ''' </summary>
    Sub Mots_Apparentes_NT(strong As String, ByRef lst_apparentes As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim verifier As String = ""
        Dim a_presser As String = ""
        Dim grec_uni As String = ""
        Dim lst_grec_uni As String = ""
        Dim cv As String = ""
        Dim racine As String = ""


        EmplacementDuFichier(1013, fichier)
        Dim appa As New IO.StreamReader(fichier)
        Try
            Do While Not appa.Peek() = -1
                ligne = appa.ReadLine()
                ligne = Trim(ligne)
                ' Everything from the first ":" on is dropped, so only the "word — numbers" part
                ' is searched.
                If InStr(ligne, ":") Then ligne = Mid(ligne, 1, InStr(ligne, ":") - 1)
                ' strong must appear as a whole number, either at the end after a space or after a
                ' space and before a comma. Example: in "word — 3056, 3004", "3004" matches at the
                ' end and "3056" through " 3056,", while "305" matches neither.
                If Right(ligne, strong.Length + 1) = " " & strong Or InStr(ligne, " " & strong & ",") Then
                    If InStr(ligne, ":") Then ligne = Mid(ligne, 1, InStr(ligne, ":") - 1)
                    ' The word is the text before the em dash, cut at its first space, and the
                    ' numbers are the trimmed text after it. Example: "word — 3056, 3004" gives
                    ' "word" and "3056, 3004".
                    grec_uni = Mid(ligne, 1, InStr(ligne, "—") - 1)
                    ligne = Mid(ligne, InStr(ligne, "—") + 1)
                    ligne = Trim(ligne)
                    If InStr(grec_uni, " ") Then grec_uni = Mid(grec_uni, 1, InStr(grec_uni, " ") - 1) 'il y a parfois un hiatus qu'il faut évacuer
                    SuppressionPonctuationCaracteresSpeciauxLangues(grec_uni)

                    'On va faire 2 listes ici. lst_apparentes (1): liste de tous les mots à vérifier (sans strong) dans le check-up
                    'Et lst_grec_uni , qui est la variable de travail, dont fifi aura besoin dans le dico pour savoir qui vérifier.
                    a_presser = a_presser & ",§," & grec_uni & "," & ligne

                    ' Each matching line adds ",§,word,3056, 3004" to the work list, "§" marking
                    ' the start of a group; lst_grec_uni collects only the words.
                    If lst_grec_uni = "" Then : lst_grec_uni = lst_grec_uni & grec_uni : Else : lst_grec_uni = lst_grec_uni & "," & grec_uni : End If

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        appa.Close()

        'Traiter l'information contenue dans la variable de travail.
        Dim strTableau() As String = Nothing
        Dim retour As String = ""
        Dim nbemprunteur As String = ""
        Dim fichier_retour As String = ""

        EmplacementDuFichier(766, fichier_retour)

        'On va récupérer l'information citée et la formater pour entrer dans le zoe, le mhds étant très particulier…
        Try
            'extraire les infos
            If Not a_presser = "" Then
                If Mid(a_presser, 1, 1) = "," Then a_presser = Mid(a_presser, 2)
                strTableau = a_presser.Split(",")
                For j As Integer = LBound(strTableau) To UBound(strTableau)
                    ligne = strTableau(j)
                    ligne = Trim(ligne)
                    ' On "§" a new row begins and the loop index is advanced to read the word
                    ' right after it, so that word is not treated as a number on the next pass.
                    If ligne = "§" Then
                        nbemprunteur = nbemprunteur & vbCrLf
                        'Prenons un raccourci
                        j = j + 1
                        ligne = strTableau(j)
                        ligne = Trim(ligne)
                        ' The link target capitalizes only the word's first letter, and the small
                        ' image's path comes from the file location at code 766.
                        nbemprunteur = nbemprunteur & " ; " & ligne & " <a title = 'Consulter les Références Anglaises' href = '#*ENCYEN_" & Mid(ligne, 1, 1).ToUpper & Mid(ligne, 2).ToLower & "'><img height = '10' width = '10' border = '0' src = '" & fichier_retour & "'/></a> : "
                    Else
                        ' Text from "/" on is dropped before the number is looked up; a word
                        ' already in the list after a comma is not added again.
                        If InStr(ligne, "/") Then ligne = Mid(ligne, 1, InStr(ligne, "/") - 1)
                        Definition_Strong_Simplifiee("grec", ligne, retour, racine, False)
                        If InStr(nbemprunteur, "," & retour) = 0 Then nbemprunteur = nbemprunteur & ", <a title = '" & racine & "'>" & retour & "</a>"
                    End If
                Next
            End If

            'formater l'information extraite
            If Not nbemprunteur = "" Then
                nbemprunteur = Mid(nbemprunteur, InStr(ligne, " ") + 1)
                nbemprunteur = Mid(nbemprunteur, 3)
                lst_apparentes = Mid(nbemprunteur, 2)
                ' The cleanup removes the comma that would follow each group's colon, colors each
                ' group's word blue from the row start and returns to black after the image, so
                ' the numbers' words stay black.
                lst_apparentes = Replace(lst_apparentes, ": ,", ": ")
                If Mid(lst_apparentes, 1, 1) = ";" Then
                    lst_apparentes = "<font color = 'blue'>" & Mid(lst_apparentes, 3)
                End If
                lst_apparentes = Replace(lst_apparentes, vbCrLf & " ;", "<br>")
                lst_apparentes = Replace(lst_apparentes, "<br>", "<br><font color = 'blue'>")
                lst_apparentes = Replace(lst_apparentes, "'/>", "'/><font color = 'black'>")
                lst_apparentes = lst_apparentes & "<font color = 'black'>"
            End If
        Catch ex As Exception
            BP_Log(ex.StackTrace)
        End Try

        '8.Enregistrer les données dans le dictionnaire
        Dim fichier_dictionnaire_nt As String = ""

        EmplacementDuFichier(1014, fichier_dictionnaire_nt)

        ' The word list is stored even when it is empty.
        EnregistreCeDocument(lst_grec_uni, fichier_dictionnaire_nt)

    End Sub

    ''' <summary>
    ''' Same as Mots_Apparentes_NT on the file at code 1012, except that the numbers are looked up
    ''' with "hébreu", each word link sits inside its own font tag, and nothing is stored for
    ''' Definition_Woodhouse.
    ''' </summary>
    Sub Mots_Apparentes_AT(strong As String, ByRef lst_apparentes As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim tableau_travail As String = ""
        Dim grec_uni As String = ""

        EmplacementDuFichier(1012, fichier)
        Dim appa As New IO.StreamReader(fichier)

        Try
            Do While Not appa.Peek() = -1
                ligne = appa.ReadLine()
                ligne = Trim(ligne)
                If InStr(ligne, ":") Then ligne = Mid(ligne, 1, InStr(ligne, ":") - 1)
                If Right(ligne, strong.Length + 1) = " " & strong Or InStr(ligne, " " & strong & ",") Then
                    If InStr(ligne, ":") Then ligne = Mid(ligne, 1, InStr(ligne, ":") - 1)
                    grec_uni = Mid(ligne, 1, InStr(ligne, "—") - 1)
                    ligne = Mid(ligne, InStr(ligne, "—") + 1)
                    ligne = Trim(ligne)
                    If InStr(grec_uni, " ") Then grec_uni = Mid(grec_uni, 1, InStr(grec_uni, " ") - 1) 'il y a parfois un hiatus qu'il faut évacuer
                    SuppressionPonctuationCaracteresSpeciauxLangues(grec_uni)

                    tableau_travail = tableau_travail & ",§," & grec_uni & "," & ligne
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        appa.Close()

        'Traiter l'information contenue dans la variable de travail.
        Dim strTableau() As String = Nothing
        Dim nbemprunteur, hwds, analyse, fichier_retour As String

        hwds = ""
        nbemprunteur = ""
        analyse = ""
        fichier_retour = ""
        EmplacementDuFichier(766, fichier_retour)

        'On va récupérer l'information citée et la formater pour entrer dans le zoe, le mhds étant très particulier…
        Try
            'extraire les infos
            If Not tableau_travail = "" Then
                If Mid(tableau_travail, 1, 1) = "," Then tableau_travail = Mid(tableau_travail, 2)
                strTableau = tableau_travail.Split(",")
                For j As Integer = LBound(strTableau) To UBound(strTableau)
                    ligne = strTableau(j)
                    ligne = Trim(ligne)
                    If ligne = "§" Then
                        nbemprunteur = nbemprunteur & vbCrLf
                        'Prenons un raccourci
                        j = j + 1
                        ligne = strTableau(j)
                        ligne = Trim(ligne)
                        nbemprunteur = nbemprunteur & " ; " & ligne & " <a title = 'Consulter les Références Anglaises' href = '#*ENCYEN_" & Mid(ligne, 1, 1).ToUpper & Mid(ligne, 2).ToLower & "'><img height = '10' width = '10' border = '0' src = '" & fichier_retour & "'/></a> : "
                    Else
                        If InStr(ligne, "/") Then ligne = Mid(ligne, 1, InStr(ligne, "/") - 1)
                        ' Each number yields the word in hwds and the title text in analyse.
                        Definition_Strong_Simplifiee("hébreu", ligne, hwds, analyse, False)
                        If InStr(nbemprunteur, "," & hwds) = 0 Then nbemprunteur = nbemprunteur & ", <font face = 'SBL Hebrew' size = '3'><a title = '" & analyse & "'>" & hwds & "</a></font>"
                    End If
                Next
            End If

            'formater l'information extraite
            If Not nbemprunteur = "" Then
                nbemprunteur = Mid(nbemprunteur, InStr(ligne, " ") + 1)
                nbemprunteur = Mid(nbemprunteur, 3)
                lst_apparentes = Mid(nbemprunteur, 2)
                lst_apparentes = Replace(lst_apparentes, ": ,", ": ")
                If Mid(lst_apparentes, 1, 1) = ";" Then
                    lst_apparentes = "<font color = 'blue'>" & Mid(lst_apparentes, 3)
                End If
                lst_apparentes = Replace(lst_apparentes, vbCrLf & " ;", "<br>")
                lst_apparentes = Replace(lst_apparentes, "<br>", "<br><font color = 'blue'>")
                lst_apparentes = Replace(lst_apparentes, "'/>", "'/><font color = 'black'>")
                lst_apparentes = lst_apparentes & "<font color = 'black'>"
            End If
        Catch ex As Exception
            BP_Log(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Works in two files: the first maps strong to another number through the line ending in ";"
    ''' strong ";", and the second holds entries headed by "@", that number padded to four digits,
    ''' and "-". The non-empty trimmed lines after the heading, up to the next line containing "@",
    ''' form the entry.
    ''' </summary>
    Sub Definition_TWOT(strong As String, ByRef txt_twot As String)

        Dim fichier As String = ""
        Dim nwords As String = ""
        Dim entree As String = ""
        Dim txt_nwords As String = ""

        EmplacementDuFichier(255, fichier)
        Dim webster_old_fashion As New IO.StreamReader(fichier)
        Dim index As String = ""
        Dim ligne As String = ""

        index = ";" & strong & ";"
        Try
            Do While Not webster_old_fashion.Peek() = -1
                ligne = webster_old_fashion.ReadLine()
                ' The line must end with the key, so "25" does not match a line ending ";125;".
                If Right(ligne, index.Length) = index Then
                    nwords = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    Exit Do
                End If
            Loop
        Catch
        End Try
        webster_old_fashion.Close()

        If Not nwords = "" Then
            EmplacementDuFichier(252, fichier)
            webster_old_fashion = New IO.StreamReader(fichier)

            entree = nwords
            ' Example: "57" becomes "@0057-"; four or more digits are used as they are.
            Select Case entree.Length
                Case 1
                    entree = "@000" & nwords & "-"
                Case 2
                    entree = "@00" & nwords & "-"
                Case 3
                    entree = "@0" & nwords & "-"
                Case Else
                    entree = "@" & nwords & "-"
            End Select

            Try
                Do While Not webster_old_fashion.Peek() = -1
                    ligne = webster_old_fashion.ReadLine()
                    ligne = Trim(ligne)
                    If InStr(ligne, entree) Then

                        Do
                            ligne = webster_old_fashion.ReadLine()
                            ' Any "@" ends the entry and both loops; so does the end of the file.
                            If ligne Is Nothing OrElse InStr(ligne, "@") Then Exit Try
                            ligne = Trim(ligne)
                            If Not ligne = "" Then txt_nwords = txt_nwords & vbCrLf & ligne
                        Loop
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            webster_old_fashion.Close()

            txt_twot = txt_nwords
            If Not txt_twot = "" Then
                txt_twot = Replace(txt_twot, vbCrLf, vbCrLf & "<br>")
                txt_twot = Replace(txt_twot, "(", "(<font color = 'blue'>")
                txt_twot = Replace(txt_twot, ")", "<font color = 'black'>)")
                txt_twot = Replace(txt_twot, "[", "<font color = 'green'>[")
                txt_twot = Replace(txt_twot, "]", "]<font color = 'black'>")
                txt_twot = Replace(txt_twot, vbCrLf, vbCrLf & "<font color = 'black'>")
                txt_twot = Replace(txt_twot, "@", "")
            Else
                ' "No Entry" is returned only when the mapping was found but no text was gathered;
                ' when the mapping fails, txt_twot is left as passed in.
                txt_twot = "No Entry"
            End If
            Try
                frmReferences.Scripturize(txt_twot)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Resolves strong to an entry key, directly when it contains "@" or else through the index
    ''' file at code 256, then gathers the entry from the file at code 257 up to the next line
    ''' containing "@". Lines giving a "Strong's Number:" are replaced by an image, the Hebrew word
    ''' and a green number. The result is returned and also written, with the style block, to the
    ''' file at code 929.
    ''' </summary>
    Sub Definition_Nelson(strong As String, ByRef txt_nelson As String)
        '@24
        '@24
        '@24
        '@24 L. cease (from), leave off, leave (off), desist, loose (hold) , (let) alone, refrain, forebear ¶ Let me alone, a waste (Ex 14:5).  Isa 2:22. Ex 14:5. 

        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim cleRecherche As String = ""
        Dim nelsons As String = ""
        Dim zone_txt As String = ""
        Dim entree As String = ""
        Dim resultat_hbr As String = ""
        Dim cv As String = ""

        '1.Transformer le strong au format spécial de Nelson et récupérer la vraie signification du strong.
        If InStr(strong, "@") Then
            ' Everything after the first character is the key; example: "@24" gives "24".
            nelsons = Mid(strong, 2)
        Else
            EmplacementDuFichier(256, fichier)
            Dim nelsons_strong As New IO.StreamReader(fichier)
            cleRecherche = ";" & strong & ";"
            Try
                Do While Not nelsons_strong.Peek() = -1
                    ligne = nelsons_strong.ReadLine()
                    ' Same rule as in Definition_TWOT: the line must end with ";" strong ";".
                    If Right(ligne, cleRecherche.Length) = cleRecherche Then
                        nelsons = Mid(ligne, 1, InStr(ligne, ";") - 1)
                        Exit Do
                    End If
                Loop
            Catch
            End Try
            nelsons_strong.Close()
        End If

        'Faire la recherche
        EmplacementDuFichier(257, fichier)
        ' This reader is opened before the key is checked, so it is closed in both branches below.
        Dim nelsons_seeker As New IO.StreamReader(fichier)

        If Not nelsons = "" Then
            cleRecherche = "@" & nelsons
            resultat_hbr = ""
            cv = ""

            EmplacementDuFichier(383, cv)

            Try
                Do While Not nelsons_seeker.Peek() = -1
                    ligne = nelsons_seeker.ReadLine()
                    ligne = Trim(ligne)

                    ' InStr finds the key anywhere in the line, so "@24" also matches a line
                    ' holding "@245".
                    If InStr(ligne, cleRecherche) Then

                        Do
                            ligne = nelsons_seeker.ReadLine()
                            If ligne Is Nothing OrElse InStr(ligne, "@") Then Exit Try
                            ligne = Trim(ligne)

                            'extraire les strongs
                            If ligne.Contains("Strong's Number:") Then
                                ' The number is taken between "<" and ">" and its first character
                                ' is dropped. Example: "Strong's Number: <H1234>" gives "H1234",
                                ' then "1234". strong is reused here; it is ByVal, so the caller's
                                ' value is unaffected.
                                strong = Mid(ligne, InStr(ligne, "<") + 1)
                                strong = Mid(strong, 1, InStr(strong, ">") - 1)
                                strong = Mid(strong, 2)
                                Definition_Strong_Simplifiee("hébreu", strong, resultat_hbr, "", False)
                                ligne = "<img src = '" & cv & "' /> <b><font face = 'SBL Hebrew' size = '4'>" & resultat_hbr _
                                & "</b> - <font face = 'Gentium' size = '3'><font color = 'green'>S" & strong & "<font color = 'black'>"
                                resultat_hbr = ""
                                strong = ""
                            End If

                            If Not ligne = "" Then zone_txt = zone_txt & vbCrLf & ligne

                        Loop

                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            nelsons_seeker.Close()

            'Formater
            txt_nelson = zone_txt
            If Not txt_nelson = "" Then
                txt_nelson = Replace(txt_nelson, vbCrLf, vbCrLf & "<br>")
                txt_nelson = Replace(txt_nelson, "(", "(<font color = 'blue'>")
                txt_nelson = Replace(txt_nelson, ")", "<font color = 'black'>)")
                txt_nelson = Replace(txt_nelson, "[", "<font color = 'green'>[")
                txt_nelson = Replace(txt_nelson, "]", "]<font color = 'black'>")
                txt_nelson = Replace(txt_nelson, vbCrLf, vbCrLf & "<font color = 'black'>")
                txt_nelson = Replace(txt_nelson, "@", "")
                ' The heading shows the key in bold above the entry.
                txt_nelson = "<b><p align = 'justify'><font size = '4'>" & nelsons & "</b><font size = '3'>" & txt_nelson & "</p>"
            Else
                txt_nelson = ""
            End If

            'Scripturizer
            Try : frmReferences.Scripturize(txt_nelson) : Catch : End Try

            'Style
            Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"

            'Enregistrer dans le temporary html
            EmplacementDuFichier(929, fichier)
            EnregistreCeDocument(style & txt_nelson, fichier)

        Else
            nelsons_seeker.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same gathering as Definition_Nelson, using entree directly as the key with case ignored; the
    ''' entry begins with the key in upper case, and the result is only written, with the style
    ''' block, to the file at code 929.
    ''' </summary>
    Sub Definition_Nelson2(entree As String)
        '@24
        '@24
        '@24
        '@24 L. cease (from), leave off, leave (off), desist, loose (hold) , (let) alone, refrain, forebear ¶ Let me alone, a waste (Ex 14:5).  Isa 2:22. Ex 14:5. 

        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim cleRecherche As String = ""
        Dim nelsons As String = ""
        Dim zone_txt As String = ""
        Dim resultat_hbr As String = ""
        Dim nelson_html As String = ""

        'Faire la recherche
        EmplacementDuFichier(257, fichier)
        Dim nelsons_seeker As New IO.StreamReader(fichier)
        cleRecherche = "@" & entree
        Dim liste_strong_nelson As String = ""
        Dim chemin_image_nelson As String = ""

        EmplacementDuFichier(383, chemin_image_nelson)

        Try
            Do While Not nelsons_seeker.Peek() = -1
                ligne = nelsons_seeker.ReadLine()
                ligne = Trim(ligne)

                If InStr(ligne.ToLower, cleRecherche.ToLower) Then
                    ' The "@" is removed from the key so it can serve as the heading; Exit Try
                    ' below ends the scan after this first match.
                    cleRecherche = Mid(cleRecherche, 2)
                    zone_txt = "<b><font color = 'blue'>" & cleRecherche.ToUpper & "<font color = 'black'></b>" & vbCrLf

                    Do
                        ligne = nelsons_seeker.ReadLine()
                        If ligne Is Nothing OrElse InStr(ligne, "@") Then Exit Try
                        ligne = Trim(ligne)

                        'extraire les strongs
                        If ligne.Contains("Strong's Number:") Then
                            liste_strong_nelson = Mid(ligne, InStr(ligne, "<") + 1)
                            liste_strong_nelson = Mid(liste_strong_nelson, 1, InStr(liste_strong_nelson, ">") - 1)
                            liste_strong_nelson = Mid(liste_strong_nelson, 2)
                            Definition_Strong_Simplifiee("hébreu", liste_strong_nelson, resultat_hbr, "", False)
                            ligne = "<img src = '" & chemin_image_nelson & "' /> <b><font face = 'SBL Hebrew' size = '4'>" & resultat_hbr _
                            & "</b> - <font face = 'Gentium' size = '3'><font color = 'green'>S" & liste_strong_nelson & "<font color = 'black'>"
                            resultat_hbr = ""
                            liste_strong_nelson = ""
                        End If
                        If Not ligne = "" Then zone_txt = zone_txt & vbCrLf & ligne
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        nelsons_seeker.Close()

        'Formater
        nelson_html = zone_txt

        If Not nelson_html = "" Then
            nelson_html = Replace(nelson_html, vbCrLf, vbCrLf & "<br>")
            nelson_html = Replace(nelson_html, "(", "(<font color = 'blue'>")
            nelson_html = Replace(nelson_html, ")", "<font color = 'black'>)")
            nelson_html = Replace(nelson_html, "[", "<font color = 'green'>[")
            nelson_html = Replace(nelson_html, "]", "]<font color = 'black'>")
            nelson_html = Replace(nelson_html, vbCrLf, vbCrLf & "<font color = 'black'>")
            nelson_html = Replace(nelson_html, "@", "")
            nelson_html = "<b><p align = 'justify'><font size = '4'>" & nelsons & "</b><font size = '3'>" & nelson_html & "</p>"
        Else
            nelson_html = ""
        End If

        'Scripturizer
        Try : frmReferences.Scripturize(nelson_html) : Catch : End Try

        'Style
        Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"

        'Enregistrer dans le temporary html
        EmplacementDuFichier(929, fichier)
        EnregistreCeDocument(style & nelson_html, fichier)
    End Sub

    ''' <summary>
    ''' Returns the single line containing "≡ Str " strong ";", colored and prefixed with a font
    ''' face, or an empty string.
    ''' </summary>
    Sub Definition_DBH(strong As String, ByRef txt_dbh As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim iacobi As String = ""

        EmplacementDuFichier(103, fichier)
        Dim dbh As New IO.StreamReader(fichier)
        ' The ";" after the number keeps "25" from matching "250".
        iacobi = "≡ Str " & strong & ";"
        Try
            Do While Not dbh.Peek = -1
                ligne = dbh.ReadLine
                ligne = Trim(ligne)
                If InStr(ligne, iacobi) Then Exit Do
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        dbh.Close()
        '2.Formatage final	
        If InStr(ligne, iacobi) = 0 Then ligne = ""
        txt_dbh = ligne

        If Not txt_dbh = "" Then
            txt_dbh = Replace(txt_dbh, vbCrLf, vbCrLf & "<br>")
            txt_dbh = Replace(txt_dbh, "(", "(<font color = 'blue'>")
            txt_dbh = Replace(txt_dbh, ")", "<font color = 'black'>)")
            txt_dbh = Replace(txt_dbh, "[", "<font color = 'green'>[")
            txt_dbh = Replace(txt_dbh, "]", "]<font color = 'black'>")
            txt_dbh = Replace(txt_dbh, vbCrLf, vbCrLf & "<font color = 'black'>")
            txt_dbh = Replace(txt_dbh, "@", "")
            txt_dbh = "<font face = 'Gentium'>" & txt_dbh

            '3.Scripturizer
            Try
                frmReferences.Scripturize(txt_dbh)
            Catch
            End Try
        Else
            txt_dbh = ""
        End If

        '3.Scripturizer
        Try
            frmReferences.Scripturize(txt_dbh)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads one ";"-separated line keyed by strong padded to four digits from the file at code 781
    ''' and splits it into a second number, a beta lemma, a definition and an optional extra gloss.
    ''' The lemma is converted with BetaVersUnicodeGrec and everything is assembled into
    ''' dodson_html. The outputs are written only when the line is found.
    ''' </summary>
    Sub Definition_Dodson_DepuisStrong(strong As String, ByRef def_dodson As String, ByRef lemme_uni_dodson As String, ByRef lemme_beta_dodson As String, ByRef dodson_html As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim verifier As String = ""
        Dim trouve As Boolean = False
        Dim goodrick_kohlenberger As String = ""

        ' Example: "25" becomes "0025"; four or more digits stay unchanged.
        Select Case strong.Length
            Case 1 : strong = "000" & strong
            Case 2 : strong = "00" & strong
            Case 3 : strong = "0" & strong
        End Select

        EmplacementDuFichier(781, fichier)
        Dim dodson As New IO.StreamReader(fichier)
        verifier = strong & ";"
        Dim eventuel_kjd As String = ""

        Try
            Do While Not dodson.Peek() = -1
                ligne = dodson.ReadLine()
                ligne = Trim(ligne)
                If Left(ligne, verifier.Length) = verifier Then
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log("fctEncyclopedies_Definition_Dodson_DepuisStrong : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        dodson.Close()

        If trouve = True Then
            'Récupération de l'information
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            goodrick_kohlenberger = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            lemme_beta_dodson = Mid(ligne, 1, InStr(ligne, ";") - 1)

            'Conversions
            BetaVersUnicodeGrec(lemme_beta_dodson, lemme_uni_dodson)
            def_dodson = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            If InStr(def_dodson, ";") Then
                eventuel_kjd = Mid(def_dodson, InStr(def_dodson, ";") + 1, def_dodson.Length)
                def_dodson = Mid(def_dodson, 1, InStr(def_dodson, ";") - 1)
            End If

            'Formatage
            Dim def_translitteree As String = "<b>" & def_dodson
            ' Periods are removed from the extra gloss, and if it then equals the definition it is
            ' dropped; in the example, "love." becomes "love" and is cleared.
            eventuel_kjd = Replace(eventuel_kjd, ".", "")
            If eventuel_kjd = def_dodson Then eventuel_kjd = ""
            Replace(def_translitteree, "(", "<br>(")
            ' The number shown is the padded form, such as "S0025".
            dodson_html = "<sup><font color = 'green'><a title = 'Numéro Strong'>S" & strong & "</a> - <a title = 'Numéro Goodrick-Kohlenberger'>GK" & goodrick_kohlenberger & "</a></sup><br><font color = 'black'>" & lemme_uni_dodson & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<b>" & def_dodson & "<br></b><i><font color = 'gray'>"
            dodson_html = dodson_html & eventuel_kjd & "</i><font color ='black'>"

            Try
                frmReferences.Scripturize(dodson_html)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Finds the line containing "= Str " strong ";" and joins the following lines to it with
    ''' spaces until one starts with a digit or the file ends; txt_dblg is replaced only on a match.
    ''' </summary>
    Sub Definition_DBLG(strong As String, ByRef txt_dblg As String)
        '1.Intro.
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim cleStrong As String = ""
        Dim verif As Boolean = False
        Dim premiere_partie As String = ""
        Dim rak As String = ""

        EmplacementDuFichier(261, fichier)
        Dim dblg As New IO.StreamReader(fichier)
        cleStrong = "= Str " & strong & ";"

        Try
            Do While Not dblg.Peek() = -1
                ligne = dblg.ReadLine()
                ligne = Trim(ligne)
                If InStr(ligne, cleStrong) Then
                    verif = True
                    premiere_partie = ligne
                    Do
                        ligne = dblg.ReadLine()
                        ' IsNumeric of an empty first character is False, so blank lines are
                        ' joined as well.
                        If ligne Is Nothing OrElse IsNumeric(Mid(ligne, 1, 1)) = True Then Exit Try
                        premiere_partie = premiere_partie & " " & ligne
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        '2.Formatage final	
        dblg.Close()
        If verif = True Then txt_dblg = premiere_partie

        If Not txt_dblg = "" Then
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

        '3.Scripturizer
        Try
            frmReferences.Scripturize(txt_dblg)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Finds the first line containing mot_initial followed by a space and adds the following lines
    ''' while frmReferences.Verifier_Si_Mot_NonUnicodeHebreuOuGrec sets trouve to True for their
    ''' first character. The result is colored but not scripturized.
    ''' </summary>
    Sub Definition_BDBA(mot_initial As String, ByRef txt_bdba As String)
        '1.Intro.
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim iacobi As String = ""
        Dim verif As Boolean = False
        Dim zone_txt As String = ""
        Dim hebreu As String = ""
        Dim trouve As Boolean = False

        EmplacementDuFichier(262, fichier)
        Dim bdba As New IO.StreamReader(fichier)
        ' The trailing space keeps a longer word with the same beginning from matching, though the
        ' word may still sit anywhere in the line.
        iacobi = mot_initial & " "

        Try
            Do While Not bdba.Peek() = -1
                ligne = bdba.ReadLine()
                ligne = Trim(ligne)
                If InStr(ligne, iacobi) Then
                    verif = True
                    zone_txt = ligne
                    Do
                        ligne = bdba.ReadLine()
                        hebreu = Mid(ligne, 1, 1)

                        ' Blank lines neither end the entry nor are added. The first line for
                        ' which the check sets trouve to False, or the end of the file, ends it.
                        If Not hebreu = "" Then
                            'Vérifier s'il s'agit d'une information hébreue ou grecque, ou d'une ligne d'anglais.
                            frmReferences.Verifier_Si_Mot_NonUnicodeHebreuOuGrec(hebreu, trouve)

                            If trouve = True Then zone_txt = zone_txt & vbCrLf & ligne
                            If trouve = False Then Exit Do
                        End If
                    Loop While bdba.Peek() <> -1
                    ' Only the first matching entry is used.
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        '2.Formatage final	
        bdba.Close()
        If verif = True Then txt_bdba = zone_txt
        If Not txt_bdba = "" Then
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
    ''' Same extraction as Thayer on the file at code 263, between "@@" strong and the next "@@",
    ''' except that an absent key gives an empty string instead of "No Entry".
    ''' </summary>
    Sub Definition_BDB(strong As String, ByRef txt_bdb As String)
        'FORMAT
        'Sous-titre. Ex. ' Biblical (only)
        'Numéro rabbinique — Exs. ' By lemme.  ' là reprendre le format strongcomplet —
        '1st. 
        '2. — a, b formats
        '3. f
        '4. a

        Dim fichier As String = ""
        EmplacementDuFichier(263, fichier)
        Dim the_sword As IO.StreamReader = Nothing
        Dim index As String = ""
        index = "@@" & strong

        'lire toute l'information contenue dans le fichier d’un seul trait en prenant tout le fichier d'un coup plutôt que ligne par ligne
        the_sword = New IO.StreamReader(fichier)
        txt_bdb = the_sword.ReadToEnd()
        the_sword.Close()

        '2.Extraire l'information voulue
        If InStr(txt_bdb, index) Then
            Try
                txt_bdb = Mid(txt_bdb, InStr(txt_bdb, index), txt_bdb.Length)
                txt_bdb = Mid(txt_bdb, 3, txt_bdb.Length)
                txt_bdb = Mid(txt_bdb, 1, InStr(txt_bdb, "@@") - 1)

                '3.Formater l'information récoltée  
                '4.Derniers petits polaudages
                txt_bdb = Replace(txt_bdb, vbCrLf, vbCrLf & "<br>") 'Changer le retour chariot en <br>
                txt_bdb = Replace(txt_bdb, "(", "(<font color = 'blue'>") 'Colorier les notes entre parenthèses en bleu
                txt_bdb = Replace(txt_bdb, ")", "<font color = 'black'>)")
                txt_bdb = Replace(txt_bdb, "[", "<font color = 'green'>[")
                txt_bdb = Replace(txt_bdb, "]", "]<font color = 'black'>")
                txt_bdb = Replace(txt_bdb, vbCrLf, vbCrLf & "<font color = 'black'>")
                ' Anchors and tags beginning with "<sr" or "<im" are renamed to "<x", so the
                ' source's links and images are not rendered.
                txt_bdb = Replace(txt_bdb, "<a h", "<x h")
                txt_bdb = Replace(txt_bdb, "<sr", "<x ")
                txt_bdb = Replace(txt_bdb, "<im", "<x ")
                txt_bdb = "<font face = 'Gentium'><p align = 'justify'>" & txt_bdb
            Catch
            End Try
        Else
            txt_bdb = ""
        End If

        '3.Scripturizer
        Try
            frmReferences.Scripturize(txt_bdb)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Converts strong to its Hebrew Unicode word with Strong_To_Uni and takes the first line whose
    ''' first characters contain that word as the whole entry. frmDicoGR.ColoriserChiffres is then
    ''' called with "chiffres" and "vert", and with " m. " or " f. " and "rouge" when those occur.
    ''' </summary>
    Sub Definition_Jastrow(strong As String, ByRef txt_jastrow As String)
        Dim fichier As String = ""

        EmplacementDuFichier(863, fichier) 'Ouvrir le fichier de stock
        Dim jastrow_travail As String = ""
        Dim the_sword As IO.StreamReader = Nothing

        'two steps process here. Strong to mot translité then entry in Jastrow.
        Dim mot_uni_jastrow As String = ""

        the_sword = New IO.StreamReader(fichier)
        Strong_To_Uni("hébreu", strong, mot_uni_jastrow)

        Try
            Do While Not the_sword.Peek() = -1
                jastrow_travail = the_sword.ReadLine()
                ' The window is the word's length plus five characters. Example: a three-letter
                ' word is searched in the first eight characters.
                If Mid(jastrow_travail, 1, mot_uni_jastrow.Length + 5).Contains(mot_uni_jastrow) Then txt_jastrow = jastrow_travail : Exit Do
            Loop
        Catch
        End Try
        the_sword.Close()

        ' txt_jastrow is changed only when a line matched, so the caller should pass it empty.
        If Not txt_jastrow = "" Then
            Try
                txt_jastrow = "<font face = 'Gentium'><p align = 'justify'>" & txt_jastrow
                frmDicoGR.ColoriserChiffres("chiffres", "vert", txt_jastrow)
                If InStr(txt_jastrow, " m. ") Then frmDicoGR.ColoriserChiffres(" m. ", "rouge", txt_jastrow)
                If InStr(txt_jastrow, " f. ") Then frmDicoGR.ColoriserChiffres(" f. ", "rouge", txt_jastrow)
                If InStr(txt_jastrow, "(") Then
                    txt_jastrow = Replace(txt_jastrow, "(", "(<font color = 'blue'>")
                    txt_jastrow = Replace(txt_jastrow, ")", "<font color = 'black'>)")
                End If
            Catch ex As Exception
            End Try
            Try
                frmReferences.Scripturize(txt_jastrow)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads the line for "G" strong in the file at code 268, takes its two root fields and, when
    ''' they differ, lists every line that uses each root, along with a meaning found through
    ''' AnalyseMotGrec_Strong and RacinesGrecques_BP. Results come back as a plain "a + b" string, a
    ''' pair of links with titles, and a text form.
    ''' </summary>
    Sub RacinesGrecques_Decomposees(strong As String, ByRef lst_racines_decomposees As String, ByRef racines_decomposees As String, ByRef txt_racines_decomposees As String, ByRef lst_racineune As String)
        Dim fichier As String = ""
        Dim ligne As String = ""
        Dim verif As Boolean = False
        Dim index As String = ""
        Dim racineune As String = ""
        Dim racinedeux As String = ""

        EmplacementDuFichier(268, fichier) 'Ouvrir le fichier de stock
        index = "G" & strong & ";"
        Dim srFichier As New IO.StreamReader(fichier)


        ' Chercher le numéro strong correspondant
        Try
            Do While Not srFichier.Peek() = -1
                ligne = srFichier.ReadLine()
                ' The ";" after the number keeps "G25" from matching "G250".
                If Left(ligne, index.Length) = index Then verif = True : Exit Do
            Loop
        Catch
        End Try
        srFichier.Close()

        If verif = True Then
            racineune = ligne

            'racineune
            racineune = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            racineune = Mid(racineune, InStr(racineune, ";") + 1, racineune.Length)
            racineune = Mid(racineune, InStr(racineune, ";") + 1, racineune.Length)
            racineune = Mid(racineune, 1, InStr(racineune, ";") - 1)

            'racinedeux
            racinedeux = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            racinedeux = Mid(racinedeux, InStr(racinedeux, ";") + 1, racinedeux.Length)
            racinedeux = Mid(racinedeux, InStr(racinedeux, ";") + 1, racinedeux.Length)
            racinedeux = Mid(racinedeux, InStr(racinedeux, ";") + 1, racinedeux.Length)
            racinedeux = Mid(racinedeux, 1, InStr(racinedeux, ";") - 1)
            ' When both roots are the same, only that root is returned and the rest is skipped.
            If Not racineune = racinedeux Then
                lst_racines_decomposees = racineune & " + " & racinedeux
            Else
                lst_racines_decomposees = racineune : Exit Sub
            End If
            srFichier = New IO.StreamReader(fichier)

            Dim racineune_2 As String = ";" & racineune & ";"
            Dim racinedeux_2 As String = ";" & racinedeux & ";"
            Dim racineune_limite As String = ""
            Dim racinedeux_limite As String = ""

            ' This second pass is not inside a Try, so a read error here reaches the caller.
            Do While Not srFichier.Peek() = -1
                ligne = srFichier.ReadLine()
                ' The full line is kept because ligne is cut when the first root matches, and the
                ' second root must be searched in the original text.
                Dim ligne_complete As String = ligne
                If InStr(ligne, racineune_2) Then
                    ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    ' For each match, the second field of that line is collected; lst_racineune is
                    ' appended to and loses its leading comma afterwards.
                    lst_racineune = lst_racineune & "," & ligne
                End If
                If InStr(ligne_complete, racinedeux_2) Then
                    ligne = Mid(ligne_complete, InStr(ligne_complete, ";") + 1, ligne_complete.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    racinedeux_limite = racinedeux_limite & "," & ligne
                End If
            Loop
            srFichier.Close()

            If Not lst_racineune = "" Then lst_racineune = Mid(lst_racineune, 2, lst_racineune.Length)
            If Not racinedeux_limite = "" Then racinedeux_limite = Mid(racinedeux_limite, 2, racinedeux_limite.Length)


            '4.Analyse des mots
            Dim sens_racineune As String = ""
            Dim recherche_racine As String = ""
            Dim sens_racinedeux As String = ""

            ' recherche_racine comes from AnalyseMotGrec_Strong and is passed to
            ' RacinesGrecques_BP only when non-empty; the "|" separators in the returned meaning
            ' are shown as commas.
            AnalyseMotGrec_Strong(racineune, "", "", recherche_racine, "", "", "")
            If Not recherche_racine = "" Then

                RacinesGrecques_BP(True, "", recherche_racine, "", sens_racineune, Nothing, Nothing, 0)
                'la première acronologie est traitée et il faut renvoyer l'info à 3816 -> 3145 / 3963 / 5207
            End If
            sens_racineune = Replace(sens_racineune, "|", ", ")

            AnalyseMotGrec_Strong(racinedeux, "", "", recherche_racine, "", "", "")
            If Not recherche_racine = "" Then RacinesGrecques_BP(True, "", recherche_racine, "", sens_racinedeux, Nothing, Nothing, 0)
            sens_racinedeux = Replace(sens_racinedeux, "|", ", ")

            ' A meaning, when found, is put before the word list, separated by " ; ".
            If Not sens_racineune = "" Then lst_racineune = sens_racineune & " ; " & lst_racineune
            If Not sens_racinedeux = "" Then racinedeux_limite = sens_racinedeux & " ; " & racinedeux_limite
            racines_decomposees = "<a href = '#' title = '" & lst_racineune & "'>" & racineune & "</a> + <a href = '#' title = '" & racinedeux_limite & "'>" & racinedeux & "</a>"
            txt_racines_decomposees = "<font color = 'red'>" & racineune & "<font color = 'black'> : " & lst_racineune & " ; <font color = 'red'>" & racinedeux & "<font color = 'black'> : " & racinedeux_limite
        End If
    End Sub

    ''' <summary>
    ''' Rewrites one theme line in place. A line without "#" is wrapped in blue and returned;
    ''' otherwise the text before "#" is kept as a prefix and the rest is turned into links, each
    ''' book abbreviation applying to the references that follow it.
    ''' </summary>
    Sub MiseEnForme_ThemesFR(ByRef ligne As String)
        '1.Intro.
        'A mettre en html
        Dim special As String = ""
        ligne = ligne
        ' "\@" is removed before the "#" test.
        ligne = Replace(ligne, "\@", "")

        If InStr(ligne, "#") = 0 Then
            ligne = "<font color = 'blue'>" & ligne & "<font color = 'black'>"
            Exit Sub
        End If

        Dim minus As String = ""
        Dim def As String = ""
        Dim html As String = ""
        Dim reponse As String = ""
        Dim lv As String = ""

        If InStr(ligne, "#") Then
            ligne = Replace(ligne, "{\\", "")
            ligne = Replace(ligne, "\\}", "")
        End If
        ' The Mid length is the position minus one, so the prefix excludes "#"; "{\\" and "\\}"
        ' were removed first so they do not end up in it.
        special = Mid(ligne, 1, InStr(ligne, "#") - 1)
        ligne = Mid(ligne, InStr(ligne, "#") + 1, ligne.Length)
        ' Numbered book prefixes such as "1 S" are joined into "1S" so that splitting on spaces
        ' keeps the number with the book, and each item is restored to "1 S" before use;
        ' underscores become spaces and so act as separators.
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

        Dim strTableau() As String
        strTableau = ligne.Split(" ")
        For j As Integer = LBound(strTableau) To UBound(strTableau)
            lv = strTableau(j)
            lv = Replace(lv, "1S", "1 S")
            lv = Replace(lv, "1R", "1 R")
            lv = Replace(lv, "1C", "1 C")
            lv = Replace(lv, "1J", "1 J")
            lv = Replace(lv, "1P", "1 P")
            lv = Replace(lv, "1T", "1 T")
            lv = Replace(lv, "2S", "2 S")
            lv = Replace(lv, "2R", "2 R")
            lv = Replace(lv, "2C", "2 C")
            lv = Replace(lv, "2J", "2 J")
            lv = Replace(lv, "2P", "2 P")
            lv = Replace(lv, "2T", "2 T")
            lv = Replace(lv, "3J", "3 J")

            ' An item without ":" is a book abbreviation: it becomes the label prefix, and
            ' DecodeAbrev fills def for the link target of the following references. An item with
            ' ":" is a reference whose commas become hyphens. Example: after "Jn", the item
            ' "1:1,3" gives a link to "#*LSG_" plus def plus "_1:1-3", labeled "Jn 1:1-3".
            If InStr(lv, ":") = 0 Then
                minus = lv
                html = minus
                DecodeAbrev(html, def)
            Else
                lv = Replace(lv, ",", "-")
                reponse = reponse & ", " & "<a href = '#*LSG_" & def & "_" & lv & "'>" & minus & " " & lv & "</a>"
            End If
        Next
        ' The leading comma of the list is dropped, and any remaining "\" and "@" are removed from
        ' the whole line.
        ligne = special & Mid(reponse, 2, reponse.Length)
        ligne = Replace(ligne, "\", "")
        ligne = Replace(ligne, "@", "")
    End Sub

End Module
