' Looks up Greek dictionary entries for a typed word and shows them as HTML in the form's ctlWeb
' browser. Some routines resolve the word to a headword through an index file whose path
' EmplacementDuFichier gives for a numeric code, then read the entry from a second file or a
' helper. Others map the word to a code with Strong_Depuis_BetaCode_BaseNT and format a helper's
' definition text. On success the HTML is saved with EnregistreCeDocument at the path for code 3,
' ctlWeb is navigated to it and lstMots.Text is set, while unresolved words go to a suggestion
' helper or a "Mot inconnu" message box; Definition_Sophocles_New instead returns its HTML through
' a ByRef argument. Option Compare Text makes = and <> string comparisons here case-insensitive.
Option Compare Text

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the HTML entry for mot in def_sophocles in two passes: the code-810 file maps the
    ''' search key to a headword, then the code-232 file supplies the first line starting with that
    ''' headword. If the first pass finds nothing it exits and def_sophocles keeps its incoming
    ''' value; if only the second pass fails, res stays empty and empty text goes through the
    ''' formatting.
    ''' </summary>
    Sub Definition_Sophocles_New(mot As String, ByRef def_sophocles As String)

        Dim txtDBF As String = ""
        Dim txtLine As String = ""
        Dim res As String = ""
        Dim fs As System.IO.StreamReader = Nothing
        Dim found As Boolean = False
        Dim mot_trouve As String = ""

        ' The search key used below is mot after GrecUni_BetaSansAccents has been applied to it.
        Call GrecUni_BetaSansAccents(mot)

        Try

            '--- Récupérer le mot à partir du BetaCode qui est sous forme "Grec_BetaCodeSansAccent"
            EmplacementDuFichier(810, txtDBF)
            fs = New System.IO.StreamReader(txtDBF)
            ' Peek returns -1 at end of stream, so the loop stops at the first matching line or at
            ' the end; an open or read error is swallowed and the routine then behaves as if
            ' nothing matched.
            Do While fs.Peek <> -1
                txtLine = fs.ReadLine()
                ' The line is lower-cased and must contain the key bracketed by semicolons, with
                ' an optional space before the closing one; mot itself is not lower-cased, so only
                ' a lower-case key can match.
                If txtLine.ToLower.Contains(";" & mot & ";") Or txtLine.ToLower.Contains(";" & mot & " ;") Then
                    found = True
                    ' The headword is the text from the second character up to the next semicolon:
                    ' for "#abc;key;..." Mid from 2 gives "abc;key;...", the first semicolon is at
                    ' 4 and Mid(…,1,3) yields "abc". The matched ";key;" guarantees a semicolon
                    ' remains after dropping one character, so the length is never negative.
                    mot_trouve = Mid(txtLine, 2, txtLine.Length)
                    mot_trouve = Mid(mot_trouve, 1, InStr(mot_trouve, ";", CompareMethod.Text) - 1)
                    found = True
                    Exit Do
                End If
            Loop

        Catch ex As Exception

        End Try
        ' fs stays Nothing when the path lookup or the reader constructor threw, hence the check.
        If fs IsNot Nothing Then fs.Close()
        If found = False Then Exit Sub


        Dim txt As String = ""
        Try
            ' The second pass reuses txtDBF and fs; txt is the line without '-' and '*', used only
            ' for the first-letter test.
            EmplacementDuFichier(232, txtDBF)
            fs = New System.IO.StreamReader(txtDBF)
            Do While fs.Peek <> -1
                txtLine = fs.ReadLine()
                txt = Replace(txtLine, "-", "", , , CompareMethod.Text)
                txt = Replace(txt, "*", "", , , CompareMethod.Text)

                ' A line qualifies when the headword occurs within its first length+2 characters
                ' and the line, stripped of '-' and '*', starts with the headword's first letter,
                ' ignoring case. For "abc" the window is 5 characters, so "*-abc..." matches while
                ' "xyabc..." fails the first-letter test.
                If txtLine.Contains(mot_trouve) _
                    AndAlso (InStr(Mid(txtLine, 1, mot_trouve.Length + 2), mot_trouve, CompareMethod.Text) <> 0 And _
                    Mid(txt, 1, 1) = Mid(mot_trouve, 1, 1)) Then

                    res = txtLine

                    ' Semicolons become spaces so the field separators read as plain spacing on
                    ' the page.
                    res = Replace(res, ";", " ", , , CompareMethod.Text)

                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        fs.Close()

        '--- Nettoyage des chiffres
        Dim res_propre As String = res
        ' Digits are coloured before any bracket tags are added, so at this point only the entry's
        ' own text is handed over.
        Call ColoriserChiffres("chiffres", "vert", res_propre)

        '--- Nettoyage du résultat avant affichage
        res_propre = Replace(res_propre, "(", "(<font color = 'blue'>", , , CompareMethod.Text)
        ' No closing font tags are emitted: each opening bracket switches to a colour and each
        ' closing one switches back to black, so "(x) [y]" shows x in blue and y in gray with the
        ' brackets themselves in black.
        res_propre = Replace(res_propre, ")", "<font color = 'black'>)", , , CompareMethod.Text)

        res_propre = Replace(res_propre, "[", "[<font color = 'gray'>", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "]", "<font color = 'black'>]", , , CompareMethod.Text)

        ' The caller receives the formatted text; nothing is saved or displayed here.
        def_sophocles = res_propre

    End Sub

    ''' <summary>
    ''' Shows an entry for mot in ctlWeb. A word containing '@' or '*' is taken as given and only
    ''' tried with AnalyseLatin_RTF; otherwise an exact line match in the code-813 list leads to
    ''' jusquici_2, which reads the full entry, and a failed match tries DicoGR_Suggestion_Jeanneau
    ''' before falling back to AnalyseLatin_RTF.
    ''' </summary>
    Private Sub DicoGR_Jeanneau(mot As String)

        Dim txtDBF As String = ""
        Dim txtLine As String = ""
        Dim res As String = ""
        Dim fs As System.IO.StreamReader = Nothing
        Dim found As Boolean = False
        Dim mot_trouve As String = ""
        Dim mot_vr As String = ""
        Dim phon As String = "", morph As String = "", def_fr As String = "", def_en As String = ""

        '--- Si le mot est déjà au format xml (défini par l'utilisateur avec @ et *)
        If InStr(mot, "@", CompareMethod.Text) <> 0 Or InStr(mot, "*", CompareMethod.Text) <> 0 Then

            '--- Récupérer le mot entre @ et *
            mot = Trim(Replace(mot, "@", "", , , CompareMethod.Text))
            ' Both markers are removed and the cleaned word is written back to txtMot, so the box
            ' shows what is actually searched.
            mot = Trim(Replace(mot, "*", "", , , CompareMethod.Text))
            txtMot.Text = mot

        Else
            '--- Recherche du mot exact dans le dico de Jeanneau
            Try

                '--- Remplir la liste du dico grec Jeanneau
                EmplacementDuFichier(813, txtDBF)
                fs = New System.IO.StreamReader(txtDBF)
                Do While fs.Peek <> -1
                    txtLine = fs.ReadLine()
                    ' Under Option Compare Text this = ignores case; the untrimmed line, with any
                    ' surrounding spaces, is kept as mot_trouve and later becomes part of the
                    ' search phrases.
                    If Trim(txtLine) = mot Then
                        found = True
                        mot_trouve = txtLine
                        found = True
                        Exit Do
                    End If
                Loop
            Catch ex As Exception

            End Try
            ' fs is Nothing if the path lookup or reader creation threw. A match then jumps to
            ' jusquici_2, skipping both the suggestions and the fallback lookup.
            If fs IsNot Nothing Then fs.Close()

            '--- Sortie si le mot existe
            If found = True Then GoTo jusquici_2

            '--- Si le mot n'est pas trouvé, proposer une liste de suggestions
            Call DicoGR_Suggestion_Jeanneau(mot, mot_vr)
            ' A non-empty mot_vr means suggestions were found; jusquici_1 then exits without a
            ' message.
            If mot_vr <> "" Then GoTo jusquici_1

        End If

        '--- Recherche exacte dans le dico BdR
        Call frmRTF.AnalyseLatin_RTF(mot, phon, morph, def_fr, def_en)

        '--- Supprimer le ";" final
        If Microsoft.VisualBasic.Right(def_en, 1) = ";" Then def_en = Mid(def_en, 1, def_en.Length - 1)

        '--- Retour de la recherche exacte BdR
        '--- Si le mot existe dans BdR, alors afficher son contenu
        If morph <> "" Then

            '--- Créer l'index et le lien
            mot_vr = "<b> → <a href = '#*LSJ_" & phon & "'>" & mot & " < <b>" & phon & "</a></b><br> </b><font color = 'brown'>" & morph & _
            "<br><font color = 'black'><br><font color = 'blue'>Définition (fr)<font color = 'black'> : " & def_fr _
            & "<br><br><font color = 'blue'>Définition (en)<font color = 'black'> : " & def_en

            ' This branch runs only when AnalyseLatin_RTF filled morph. The page built above links
            ' to "#*LSJ_" followed by phon and lists morph and both definitions; this style block
            ' removes link underlines, keeps links black and turns them red on hover.
            Dim cssclass As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

            ' Code 3 gives the shared page file: the HTML is saved there and ctlWeb is pointed at
            ' it, replacing any earlier result.
            Call EmplacementDuFichier(3, txtDBF)
            Call EnregistreCeDocument(cssclass & mot_vr, txtDBF)
            ctlWeb.Navigate(txtDBF)

            ' Leaves before jusquici_1 so a successful fallback shows no message.
            Exit Sub

        End If

' Reached from the suggestion branch with mot_vr filled, or by falling through when the fallback
' found nothing and mot_vr is still empty.
jusquici_1:

        '--- Si trouvé ou pas BdR
        If mot_vr = "" Then
            MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub

jusquici_2:

        ' Requiring a space or comma after the headword keeps "@ abc" from matching "@ abcd"; the
        ' code-39 file is scanned for "@ " followed by the headword.
        Dim phrase_rech1 As String = "@ " & mot_trouve & " "
        Dim phrase_rech2 As String = "@ " & mot_trouve & ","
        Try
            EmplacementDuFichier(39, txtDBF)
            fs = New System.IO.StreamReader(txtDBF)
            Do While fs.Peek <> -1
                txtLine = fs.ReadLine()

                If txtLine.Contains(phrase_rech1) Or txtLine.Contains(phrase_rech2) Then

                    ' The entry starts after the first space of the matching line, so "@ abc, ..."
                    ' gives "abc, ..."; it opens in blue.
                    res = "<font color = 'blue'>" & Mid(txtLine, InStr(txtLine, " ", CompareMethod.Text) + 1, txtLine.Length)

                    ' Following lines are appended with CRLF separators until end of file, where
                    ' ReadLine returns Nothing, or until a line containing '@', which is read and
                    ' dropped since the search ends here.
                    Do
                        found = True
                        txtLine = fs.ReadLine()

                        If txtLine Is Nothing OrElse InStr(txtLine, "@", CompareMethod.Text) <> 0 Then Exit Do

                        res = res & vbCrLf & txtLine
                    Loop

                    ' found is already True from the index match, so the outer loop always ends
                    ' after the first matching entry.
                    If found = True Then Exit Do

                End If
            Loop
        Catch ex As Exception

        End Try
        fs.Close()
        ' Blank lines appended at the end of an entry leave trailing CRLFs; up to two are trimmed,
        ' e.g. "abc" & CRLF & CRLF becomes "abc".
        If Microsoft.VisualBasic.Right(res, 2) = vbCrLf Then res = Mid(res, 1, res.Length - 2)
        If Microsoft.VisualBasic.Right(res, 2) = vbCrLf Then res = Mid(res, 1, res.Length - 2)

        '--- Nettoyage du résultat avant affichage
        Dim res_propre As String = res
        ' Each sense marker "- n -" from 1 to 10 starts a new line with its number in bold. "- 1
        ' -" cannot match inside "- 10 -" because there the 1 is followed by 0, so the order of
        ' these replacements does not matter; markers above 10 stay unchanged.
        res_propre = Replace(res_propre, "- 1 -", vbCrLf & "- <b>1</b> -", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "- 2 -", vbCrLf & "- <b>2</b> -", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "- 3 -", vbCrLf & "- <b>3</b> -", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "- 4 -", vbCrLf & "- <b>4</b> -", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "- 5 -", vbCrLf & "- <b>5</b> -", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "- 6 -", vbCrLf & "- <b>6</b> -", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "- 7 -", vbCrLf & "- <b>7</b> -", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "- 8 -", vbCrLf & "- <b>8</b> -", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "- 9 -", vbCrLf & "- <b>9</b> -", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "- 10 -", vbCrLf & "- <b>10</b> -", , , CompareMethod.Text)

        '--- Nettoyage des chiffres
        Call ColoriserChiffres("chiffres", "vert", res_propre)

        '--- Nettoyage du résultat avant affichage
        res_propre = Replace(res_propre, "(", "(<font color = 'brown'>", , , CompareMethod.Text)
        ' Closing parentheses return to black; the opening ones just above switch to brown rather
        ' than the blue used by the other routines in this class.
        res_propre = Replace(res_propre, ")", "<font color = 'black'>)", , , CompareMethod.Text)

        res_propre = Replace(res_propre, "[", "[<font color = 'gray'>", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "]", "<font color = 'black'>]", , , CompareMethod.Text)

        ' This runs after the sense-number replacements, so their inserted CRLFs also get a <br>;
        ' the CRLFs added by the m./f./n. replacements below come later and get none.
        res_propre = Replace(res_propre, vbCrLf, vbCrLf & "<br>", , , CompareMethod.Text)

        ' Each colon resets the colour to black, ending any coloured span before it.
        res_propre = Replace(res_propre, ":", "<font color = 'black'>:", , , CompareMethod.Text)
        ' These markers match anywhere in the text and in either case, e.g. also inside "nom. ".
        res_propre = Replace(res_propre, "m. ", vbCrLf & "<font color = 'red'>m. <font color = 'black'>", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "f. ", vbCrLf & "<font color = 'red'>f. <font color = 'black'>", , , CompareMethod.Text)
        res_propre = Replace(res_propre, "n. ", vbCrLf & "<font color = 'red'>n. <font color = 'black'>", , , CompareMethod.Text)

        Call EmplacementDuFichier(3, txtDBF)
        ' The font wrapper is prepended after all replacements, so none of them alter its
        ' characters.
        res_propre = "<font face = 'Gentium' size = '3'>" & res_propre
        Call EnregistreCeDocument(res_propre, txtDBF)
        ctlWeb.Navigate(txtDBF)

        ' lstMots shows the matched index line, not the typed word.
        lstMots.Text = mot_trouve

    End Sub

    ''' <summary>
    ''' Same flow as DicoGR_Jeanneau but with the code-815 list. Only '@' marks a word as given, the
    ''' trailing semicolon of def_en is kept, and a matched word is rendered by
    ''' Definition_LewisShort instead of by scanning an entry file.
    ''' </summary>
    Private Sub DicoGR_LewisShort(mot As String)

        Dim txtDBF As String = ""
        Dim txtLine As String = ""
        Dim res As String = ""
        Dim fs As System.IO.StreamReader = Nothing
        Dim found As Boolean = False
        Dim mot_trouve As String = ""
        Dim mot_vr As String = ""
        Dim phon As String = "", morph As String = "", def_fr As String = "", def_en As String = ""

        '--- Si le mot est déjà au format xml (défini par l'utilisateur avec @ et *)
        If InStr(mot, "@", CompareMethod.Text) <> 0 Then

            '--- Récupérer le mot entre @ et *
            mot = Trim(Replace(mot, "@", "", , , CompareMethod.Text))
            mot = Trim(Replace(mot, "*", "", , , CompareMethod.Text))
            txtMot.Text = mot

        Else
            '--- Recherche du mot exact dans le dico de Lewis Short
            Try

                '--- Parcourir la liste du dico Lewis Short
                EmplacementDuFichier(815, txtDBF)
                fs = New System.IO.StreamReader(txtDBF)
                Do While fs.Peek <> -1
                    txtLine = fs.ReadLine()
                    If Trim(txtLine) = mot Then
                        found = True
                        mot_trouve = txtLine
                        found = True
                        Exit Do
                    End If
                Loop
            Catch ex As Exception

            End Try
            fs.Close()

            '--- Sortie si le mot existe
            If found = True Then GoTo jusquici_2

            '--- Si le mot n'est pas trouvé, proposer une liste de suggestions
            Call DicoGR_Suggestion_Jeanneau(mot, mot_vr)
            ' Suggestions come from DicoGR_Suggestion_Jeanneau here as well; a non-empty mot_vr
            ' ends at jusquici_1 without a message.
            If mot_vr <> "" Then GoTo jusquici_1

        End If

        '--- Recherche exacte dans le dico BdR
        Call frmRTF.AnalyseLatin_RTF(mot, phon, morph, def_fr, def_en)

        '--- Retour de la recherche exacte BdR
        '--- Si le mot existe dans BdR, alors afficher son contenu
        If morph <> "" Then

             '--- Créer l'index et le lien
            mot_vr = "<b> → <a href = '#*LSJ_" & phon & "'>" & mot & " < <b>" & phon & "</a></b><br> </b><font color = 'brown'>" & morph & _
            "<br><font color = 'black'><br><font color = 'blue'>Définition (fr)<font color = 'black'> : " & def_fr _
            & "<br><br><font color = 'blue'>Définition (en)<font color = 'black'> : " & def_en

            Dim cssclass As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

            Call EmplacementDuFichier(3, txtDBF)
            Call EnregistreCeDocument(cssclass & mot_vr, txtDBF)
            ctlWeb.Navigate(txtDBF)

            Exit Sub

        End If

jusquici_1:

        '--- Si trouvé ou pas BdR
        If mot_vr = "" Then
            MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub

jusquici_2:

        ' Definition_LewisShort receives the typed mot, not mot_trouve; the matched line only
        ' feeds lstMots.
        Call Definition_LewisShort(mot, res)

        '--- Nettoyage du résultat avant affichage
        Dim res_propre As String = res

        Call EmplacementDuFichier(3, txtDBF)
        res_propre = "<font face = 'Gentium' size = '3'>" & res_propre
        Call EnregistreCeDocument(res_propre, txtDBF)
        ctlWeb.Navigate(txtDBF)

        lstMots.Text = mot_trouve

    End Sub

    ''' <summary>
    ''' Maps mot to a code with Strong_Depuis_BetaCode_BaseNT. A code other than "" or "-" gets its
    ''' Definition_ZOD text formatted and shown; anything else goes to Remplir_Suggestion_DicoGR,
    ''' with a message only when that leaves txtDBF empty.
    ''' </summary>
    Private Sub DicoGR_ZOD(mot As String)

        Dim txtDBF As String = ""
        Dim codeStrong As Boolean = False
        Dim defstrong As String = ""
        Dim str As String = ""
        Dim s_zod As String = ""

        '--- Si le mot est un strong, récupérer la définition directement
        Call Strong_Depuis_BetaCode_BaseNT(mot, str, defstrong)
        ' "-" counts as no code, the same as an empty string.
        If str <> "" And str <> "-" Then codeStrong = True Else codeStrong = False

        '--- Si au moins un lexique a été trouvé, alors retourner la définition
        If codeStrong = False Then

            '--- Remplir la liste du dico grec Strong
            Call Remplir_Suggestion_DicoGR(mot, txtDBF)

            '--- Suggestion si le mot est introuvable
            If txtDBF = "" Then
                ' txtDBF holds the suggestion result here, not a path.
                System.Windows.Forms.MessageBox.Show("Mot inconnu !", "Mot = " & mot, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If

        Else

            '--- Définition ZOD
            Call Definition_ZOD(str, defstrong)

            '--- Créer le lien fonctionnel avec la Bible
            If s_zod = "" And str <> "" Then
                ' defstrong now holds Definition_ZOD's text. s_zod is always empty at this point
                ' and str is non-empty in this branch, so this call runs every time; its result
                ' becomes lstMots.Text.
                Call MotUniGrec_Depuis_Strong(str, s_zod)
            End If

            '--- Définitions BdR
            Dim resp As String = defstrong

            '--- Nettoyage des chiffres
            Call ColoriserChiffres("chiffres", "vert", resp)

            '--- Nettoyage du résultat avant affichage
            resp = Replace(resp, "(", "(<font color = 'blue'>", , , CompareMethod.Text)
            ' Digits are coloured first, then parentheses and square brackets get the same blue
            ' and gray scheme as Definition_Sophocles_New.
            resp = Replace(resp, ")", "<font color = 'black'>)", , , CompareMethod.Text)

            resp = Replace(resp, "[", "[<font color = 'gray'>", , , CompareMethod.Text)
            resp = Replace(resp, "]", "<font color = 'black'>]", , , CompareMethod.Text)

            '--- Enregistrer et afficher la définition
            Call EmplacementDuFichier(3, txtDBF)
            resp = "<font face = 'Gentium' size = '3'>" & resp
            Call EnregistreCeDocument(resp, txtDBF)
            ctlWeb.Navigate(txtDBF)
            lstMots.Text = s_zod

        End If

    End Sub

    ''' <summary>
    ''' Identical to DicoGR_ZOD except that the definition text comes from Definition_DBLG.
    ''' </summary>
    Private Sub DicoGR_DBLG(mot As String)

        Dim txtDBF As String = ""
        Dim codeStrong As Boolean = False
        Dim defstrong As String = ""
        Dim str As String = ""
        Dim s_zod As String = ""

        '--- Si le mot est un strong, récupérer la définition directement
        Call Strong_Depuis_BetaCode_BaseNT(mot, str, defstrong)
        If str <> "" And str <> "-" Then codeStrong = True Else codeStrong = False

        '--- Si au moins un lexique a été trouvé, alors retourner la définition
        If codeStrong = False Then

            '--- Remplir la liste du dico grec Strong
            Call Remplir_Suggestion_DicoGR(mot, txtDBF)

            '--- Suggestion si le mot est introuvable
            If txtDBF = "" Then
                System.Windows.Forms.MessageBox.Show("Mot inconnu !", "Mot = " & mot, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If

        Else

            '--- Définition DBLG
            Call Definition_DBLG(str, defstrong)

            '--- Créer le lien fonctionnel avec la Bible
            If s_zod = "" And str <> "" Then
                Call MotUniGrec_Depuis_Strong(str, s_zod)
            End If

            '--- Définitions BdR
            Dim resp As String = defstrong

            '--- Nettoyage des chiffres
            Call ColoriserChiffres("chiffres", "vert", resp)

            '--- Nettoyage du résultat avant affichage
            resp = Replace(resp, "(", "(<font color = 'blue'>", , , CompareMethod.Text)
            resp = Replace(resp, ")", "<font color = 'black'>)", , , CompareMethod.Text)

            resp = Replace(resp, "[", "[<font color = 'gray'>", , , CompareMethod.Text)
            resp = Replace(resp, "]", "<font color = 'black'>]", , , CompareMethod.Text)

            '--- Enregistrer et afficher la définition
            Call EmplacementDuFichier(3, txtDBF)
            resp = "<font face = 'Gentium' size = '3'>" & resp
            Call EnregistreCeDocument(resp, txtDBF)
            ctlWeb.Navigate(txtDBF)
            lstMots.Text = s_zod

        End If

    End Sub

    ''' <summary>
    ''' Uses the same code lookup as DicoGR_ZOD, but the definition comes from
    ''' LN_Domaines_Depuis_StrongNT and frmReferences.Definition_LouwNida. These run before the code
    ''' is checked, so they also run for unknown words.
    ''' </summary>
    Private Sub DicoGR_LN(mot As String)

        Dim txtDBF As String = ""
        Dim codeStrong As Boolean = False
        Dim defstrong As String = ""
        Dim str As String = ""
        Dim s_zod As String = ""

        '--- Si le mot est un strong, récupérer la définition directement
        Call Strong_Depuis_BetaCode_BaseNT(mot, str, defstrong)
        If str <> "" And str <> "-" Then codeStrong = True Else codeStrong = False

        '--- Définitions Louw-Nida
        Dim semantic_dommaines As String = ""
        Dim str7 As String = str
        Dim le_dom_lex As String = ""
        Dim tab_def_ln() As String = Nothing
        Dim tab_ref() As String = Nothing
        LN_Domaines_Depuis_StrongNT(str7, le_dom_lex, semantic_dommaines, tab_def_ln, tab_ref)
        Dim definitionLN_strong As String = ""
        Dim tab_def_ln_strong() As String = Nothing
        Dim str50 As String = str
        Dim le_dom_lex50 As String = ""
        Dim semantic_dommaines50 As String = ""
        Dim tab_ref50() As String = Nothing
        LN_Domaines_Depuis_StrongNT(str50, le_dom_lex50, semantic_dommaines50, tab_def_ln_strong, tab_ref50)

        ' The tab_def_ln_strong array filled just above is what this call turns into the
        ' definitionLN_strong HTML.
        Call frmReferences.Definition_LouwNida(tab_def_ln_strong, definitionLN_strong)


        '--- Si au moins un lexique a été trouvé, alors retourner la définition
        If codeStrong = False Then

            '--- Remplir la liste du dico grec Strong
            Call Remplir_Suggestion_DicoGR(mot, txtDBF)

            '--- Suggestion si le mot est introuvable
            If txtDBF = "" Then
                System.Windows.Forms.MessageBox.Show("Mot inconnu !", "Mot = " & mot, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If

        Else

            '--- Créer le lien fonctionnel avec la Bible
            If s_zod = "" And str <> "" Then
                Call MotUniGrec_Depuis_Strong(str, s_zod)
            End If

            '--- Nettoyage du résultat avant affichage
            Dim titrelexique40 As String = definitionLN_strong
            ' A black-font double break shrinks to a single <br>, and the next line then doubles
            ' every break that precedes blue text.
            titrelexique40 = Replace(titrelexique40, "<font color = 'black'><br><br>", "<br>", , , CompareMethod.Text)
            titrelexique40 = Replace(titrelexique40, "<br><font color = 'blue'>", "<br><br><font color = 'blue'>", , , CompareMethod.Text)
            ' Together with the Mid on the next line, the first eight characters are dropped, e.g.
            ' a text beginning "<br><br>x" becomes "x".
            titrelexique40 = Mid(titrelexique40, 5, titrelexique40.Length)
            Call EmplacementDuFichier(3, txtDBF)
            titrelexique40 = "<font face = 'Gentium' size = '3'>" & Mid(titrelexique40, 5, titrelexique40.Length)
            Call EnregistreCeDocument(titrelexique40, txtDBF)
            ctlWeb.Navigate(txtDBF)


            lstMots.Text = s_zod

        End If

    End Sub

    ''' <summary>
    ''' Same structure as DicoGR_ZOD, with Remplir_Suggestion_DicoGR_Trench for suggestions and
    ''' Trench_SNT for the definition text.
    ''' </summary>
    Private Sub DicoGR_Trench(mot As String)

        Dim txtDBF As String = ""
        Dim codeStrong As Boolean = False
        Dim defstrong As String = ""
        Dim str As String = ""
        Dim s_zod As String = ""

        '--- Si le mot est un strong, récupérer la définition directement
        Call Strong_Depuis_BetaCode_BaseNT(mot, str, defstrong)
        If str <> "" And str <> "-" Then codeStrong = True Else codeStrong = False

        '--- Si au moins un lexique a été trouvé, alors retourner la définition
        If codeStrong = False Then

            '--- Remplir la liste du dico grec Strong
            Call Remplir_Suggestion_DicoGR_Trench(mot, txtDBF)

            '--- Suggestion si le mot est introuvable
            If txtDBF = "" Then
                System.Windows.Forms.MessageBox.Show("Mot inconnu !", "Mot = " & mot, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If

        Else

            '--- Définition Trench
            Call Trench_SNT(str, defstrong)

            '--- Créer le lien fonctionnel avec la Bible
            If s_zod = "" And str <> "" Then
                Call MotUniGrec_Depuis_Strong(str, s_zod)
            End If

            Dim resp As String = defstrong

            '--- Nettoyage du résultat avant affichage
            resp = "<font color = 'brown'><b>" & resp
            ' The text before the first <br> becomes a brown bold heading; every <br> closes bold
            ' and switches to black, so later ones only repeat the reset.
            resp = Replace(resp, "<br>", "</b><font color = 'black'><br>", , , CompareMethod.Text)

            '--- Enregistrer et afficher la définition
            Call EmplacementDuFichier(3, txtDBF)
            resp = "<font face = 'Gentium' size = '3'>" & resp
            Call EnregistreCeDocument(resp, txtDBF)
            ctlWeb.Navigate(txtDBF)
            lstMots.Text = s_zod

        End If

    End Sub

    ''' <summary>
    ''' Resolves mot through the code-800 index the same way Definition_Sophocles_New does, but
    ''' without converting mot first, then shows the code-801 line that starts with that headword.
    ''' If no index line matches, Remplir_Suggestion_DicoGR_GWK runs and only an empty result brings
    ''' the message.
    ''' </summary>
    Private Sub DicoGR_GWK(mot As String)

        Dim txtDBF As String = ""
        Dim txtLine As String = ""
        Dim res As String = ""
        Dim fs As System.IO.StreamReader = Nothing
        Dim found As Boolean = False
        Dim mot_trouve As String = ""
        Dim mot_vr As String = ""

        Try

            '--- Récupérer le mot à partir du BetaCode qui est sous forme "Grec_BetaCodeSansAccent"
            EmplacementDuFichier(800, txtDBF)
            fs = New System.IO.StreamReader(txtDBF)
            Do While fs.Peek <> -1
                txtLine = fs.ReadLine()
                If txtLine.ToLower.Contains(";" & mot & ";") Or txtLine.ToLower.Contains(";" & mot & " ;") Then
                    found = True
                    mot_trouve = Mid(txtLine, 2, txtLine.Length)
                    mot_trouve = Mid(mot_trouve, 1, InStr(mot_trouve, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop

        Catch ex As Exception

        End Try
        If fs IsNot Nothing Then fs.Close()
        ' When suggestions exist, this routine displays nothing further.
        If found = False Then
            Call Remplir_Suggestion_DicoGR_GWK(mot, mot_vr)
            If mot_vr = "" Then

                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If
        Else

            Dim txtline_tronc As String = ""
            Try
                EmplacementDuFichier(801, txtDBF)
                fs = New System.IO.StreamReader(txtDBF)
                Do While fs.Peek <> -1
                    txtLine = fs.ReadLine()
                    ' Only the first length+1 characters are tested, so the headword followed by
                    ' ';' or ',' must start the line: for "abc" the prefix "abc;" matches, while
                    ' "xabc;" is cut to "xabc" and fails. An empty line leaves the prefix empty,
                    ' because it is reset after each iteration.
                    If txtLine <> "" Then txtline_tronc = Mid(txtLine, 1, mot_trouve.Length + 1)
                    If InStr(txtline_tronc.ToLower, mot_trouve.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(txtline_tronc.ToLower, mot_trouve.ToLower & ",", CompareMethod.Text) <> 0 Then
                        res = txtLine
                        res = Replace(res, ";", " ", , , CompareMethod.Text)
                        Exit Do
                    End If
                    txtline_tronc = ""
                Loop
            Catch ex As Exception
                ' Unlike the other lookups, a failure here is reported with the exception message
                ' and ends the routine.
                fs.Close()
                MessageBox.Show(ex.Message, "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            fs.Close()

            '--- Nettoyage des chiffres
            Dim res_propre As String = res
            ' If no line matched, res is empty and an empty page is still saved and shown.
            Call ColoriserChiffres("chiffres", "vert", res_propre)

            '--- Nettoyage du résultat avant affichage
            res_propre = Replace(res_propre, "(", "(<font color = 'blue'>", , , CompareMethod.Text)
            res_propre = Replace(res_propre, ")", "<font color = 'black'>)", , , CompareMethod.Text)

            res_propre = Replace(res_propre, "[", "[<font color = 'gray'>", , , CompareMethod.Text)
            res_propre = Replace(res_propre, "]", "<font color = 'black'>]", , , CompareMethod.Text)

            Call EmplacementDuFichier(3, txtDBF)
            res_propre = "<font face = 'Gentium' size = '3'>" & res_propre
            Call EnregistreCeDocument(res_propre, txtDBF)
            ctlWeb.Navigate(txtDBF)

            ' lstMots shows the headword cut from the index line.
            lstMots.Text = mot_trouve

        End If

    End Sub

End Class
