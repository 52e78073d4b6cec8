' Looks up a Greek or French word in the program's analysis files and returns its lemma, Strong
' number and short definition through ByRef arguments. It also builds one HTML line of a verse
' with marked occurrences. The Greek routine tries two sources in turn: a morphological file
' matched on the accent-free BetaCode form, then the Strong analysis file. It falls back to the NT
' vocabulary file, then to the vocabulary and LXX definition lookups, only when lemma or Strong
' number is still missing. The French routine matches the word against two word-list files and
' takes the last token of the matching line as the Strong number. All string comparisons (=, Left,
' InStr) ignore case under Option Compare Text.
Option Compare Text

Partial Module fctAnalyseMorphologique

    ''' <summary>
    ''' Analyse morphologique des mots grecs, hébreux et araméens.
    ''' Affichage dans la barre des tâches en bas à gauche.
    ''' </summary>
    ''' <param name="mot_accentue">
    ''' string: mot accentué reconstitué
    ''' Ex: ἀπέθανον</param>
    ''' <param name="mot_beta">string retourné: mot en BetaCode</param>
    ''' <param name="mot_uni_sansaccents">string retourné: mot en Unicode sans accent</param>
    ''' <param name="strong">string: indice le numérotage de Strong du mot</param>
    ''' <param name="lemme_beta">string retourné: lemme en BetaCode</param>
    ''' <param name="lemme_uni_sans_accents">string retourné: lemme en unicode sans accent UTF-8</param>
    ''' <param name="definition">string retourné: définition du mot contenue dans un fichier d'analyse morphologique</param>
    Public Sub AnalyseMotGrec_Strong(ByRef mot_accentue As String,
                               ByRef mot_beta As String,
                               ByRef mot_uni_sansaccents As String,
                               ByRef strong As String,
                               ByRef lemme_beta As String,
                               ByRef lemme_uni_sans_accents As String,
                               ByRef definition As String)
        Dim cheminfichier As String = ""
        EmplacementDuFichier("83", cheminfichier)
        ' This reader on file 83 is only closed again before the 844 pass; the Strong-file pass
        ' further down opens its own reader.
        Dim MonFic As New IO.StreamReader(cheminfichier)
        Dim trouve As Boolean = False
        Dim line As String = ""
        Dim code_morph As String = ""
        Dim NewLangue As String = ""
        Dim lemme_accentue As String = ""
        ' The cleaned copy is taken before mot_accentue can be overwritten with the lemma, so the
        ' status text further down still shows the word the caller passed in.
        Dim mot_accentue_sans_espace As String = mot_accentue
        mot_accentue_sans_espace = Replace(mot_accentue_sans_espace, " ", "")
        mot_accentue_sans_espace = Replace(mot_accentue_sans_espace, vbTab, "")
        mot_accentue_sans_espace = Replace(mot_accentue_sans_espace, vbLf, "")
        mot_accentue_sans_espace = Replace(mot_accentue_sans_espace, vbCrLf, "")
        mot_accentue_sans_espace = Replace(mot_accentue_sans_espace, vbCr, "")
        Dim ligne_trouve As String = ""
        mot_uni_sansaccents = mot_accentue
        ' mot_beta is derived from the input only when the caller supplies none. If
        ' GrecUni_BetaSansAccents leaves it empty, the raw accented word becomes the search key.
        If mot_beta = "" Then
            mot_beta = mot_uni_sansaccents
            GrecUni_BetaSansAccents(mot_beta)
        End If
        If mot_beta = "" Then
            mot_beta = mot_accentue
        End If
        ' Together with the BetaVersUnicodeGrec call below, this round trip gives the accent-free
        ' Unicode form returned in mot_uni_sansaccents.
        GrecUni_BetaSansAccents(mot_uni_sansaccents)

        ' Spaces, tabs and line breaks are removed because the key is matched between delimiters
        ' (";key;", ";key@", "key;"), where any stray blank would prevent a match.
        Dim mot_beta_sans_espace As String = Trim(mot_beta)
        mot_beta_sans_espace = Replace(mot_beta_sans_espace, " ", "")
        mot_beta_sans_espace = Replace(mot_beta_sans_espace, vbTab, "")
        mot_beta_sans_espace = Replace(mot_beta_sans_espace, vbLf, "")
        mot_beta_sans_espace = Replace(mot_beta_sans_espace, vbCrLf, "")
        mot_beta_sans_espace = Replace(mot_beta_sans_espace, vbCr, "")
        BetaVersUnicodeGrec(mot_uni_sansaccents, mot_uni_sansaccents)

        ' ------------------------------------------------------------------------
        ' *Définition: variante BETA comprise dans les fichiers d'analyse morph. *
        ' ------------------------------------------------------------------------
        If trouve = False Then
            ' trouve is still False here, so this pass always runs; file 844 replaces file 83 for
            ' this search.
            MonFic.Close()
            EmplacementDuFichier(CStr(844), cheminfichier)
            MonFic = New System.IO.StreamReader(cheminfichier)
            Try
                While MonFic.Peek <> -1
                    line = MonFic.ReadLine()
                    ligne_trouve = line
                    ' Accents are stripped only from the working copy used for comparison. On a
                    ' match the original line is restored from ligne_trouve, so the lemma keeps
                    ' its accents.
                    EnleverAccentsGrec_BetaCode(line)
                    If line.ToLower.Contains(";" + mot_beta_sans_espace.ToLower + ";") _
                        Or line.ToLower.Contains(";" + mot_beta_sans_espace.ToLower + "@") Then
                        line = ligne_trouve
                        trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            Finally
                MonFic.Close()
            End Try
        End If
        If trouve = True Then
            ' Drops the first character, skips two ';' fields, then cuts at the next ';' and at
            ' '@'. For example, ";f1;f2;lem@code;" gives "f1;f2;lem@code;", then "f2;lem@code;",
            ' then "lem@code;", then "lem@code", then "lem".
            lemme_beta = Mid(line, 2, line.Length)
            lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";") + 1, lemme_beta.Length)
            lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";") + 1, line.Length)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, ";") - 1)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, "@") - 1)
            Pb_Sigma_Final(lemme_beta)
            ' Everything after the first '@' with all ';' removed; with the example line this
            ' gives "code".
            code_morph = Mid(line, InStr(line, "@") + 1, line.Length)
            code_morph = Replace(code_morph, ";", "")
            ' A final "j" in the morphology code is turned into "s" before LireCodeMorph_BW reads
            ' it.
            If Mid(code_morph, code_morph.Length, 1) = "j" Then
                code_morph = Mid(code_morph, 1, code_morph.Length - 1) + "s"
            End If
            LireCodeMorph_BW(code_morph, NewLangue)
            ' The caller's mot_accentue is overwritten here with the accented Unicode form of the
            ' lemma, not of the inflected word.
            BetaVersUnicodeGrec(lemme_beta, mot_accentue)
            BetaVersUnicodeGrec(lemme_beta, lemme_accentue)
            lemme_uni_sans_accents = lemme_accentue
            GrecUni_BetaSansAccents(lemme_uni_sans_accents)
            BetaVersUnicodeGrec(lemme_uni_sans_accents, lemme_uni_sans_accents)
            ' The status bar shows "word < lemma : code", using the cleaned original word saved at
            ' the start.
            frmMain.Info.Text = mot_accentue_sans_espace.ToString + " < " + lemme_accentue + " : " + code_morph
            Strong_Depuis_BetaCode_BaseNT(lemme_beta, strong, definition)
            If definition <> "" Then
                Try
                    ' Keeps the second ';'-separated field of the Strong entry. If no closing ';'
                    ' follows, the second Mid throws and the empty catch leaves the text after the
                    ' first ';'.
                    definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                    definition = Mid(definition, 1, InStr(definition, ";") - 1)
                    definition = Trim(definition)
                Catch ex As Exception

                End Try
                ' Only the first gloss is kept: the text is cut at the first comma, then at any
                ' ';' left.
                If InStr(definition, ",") <> 0 Then
                    definition = Mid(definition, 1, InStr(definition, ",") - 1)
                End If
                If InStr(definition, ";") <> 0 Then
                    definition = Mid(definition, 1, InStr(definition, ";") - 1)
                End If
            End If
        End If
        ' ------------------------------------------
        ' *Recherche dans les fichiers d'analyse Strong
        ' ------------------------------------------
        If trouve = False Then
            ' Second source, reached only when file 844 had no match: a line of file 83 whose
            ' first field equals the key.
            EmplacementDuFichier("83", cheminfichier)
            MonFic = New System.IO.StreamReader(cheminfichier)
            Try
                While MonFic.Peek <> -1 And trouve = False
                    line = MonFic.ReadLine()
                    ' Under Option Compare Text this test of the whole first field ignores case.
                    If Left(line, mot_beta_sans_espace.Length + 1) = mot_beta_sans_espace + ";" Then
                        trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            Finally
                MonFic.Close()
            End Try
            If trouve = True Then
                ' The line is read as "key;strong;morphology". For example, "w;1234;abc" gives
                ' strong "1234" and code_morph "abc".
                strong = Mid(line, InStr(line, ";") + 1, line.Length)
                strong = Mid(strong, 1, InStr(strong, ";") - 1)
                line = Mid(line, InStr(line, ";") + 1, line.Length)
                line = Mid(line, InStr(line, ";") + 1, line.Length)
                code_morph = line
                Dim code_langue As String = "grec"
                ' DefinitionStrong fills lemme_beta and definition from the Strong number. The
                ' definition is then trimmed to its third field and cut at the first comma or ';'.
                DefinitionStrong(code_langue, strong, lemme_beta, definition)
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Trim(definition)
                If InStr(definition, ",") <> 0 Then
                    definition = Mid(definition, 1, InStr(definition, ",") - 1)
                End If
                If InStr(definition, ";") <> 0 Then
                    definition = Mid(definition, 1, InStr(definition, ";") - 1)
                End If
            End If
        End If
        ' A "-" in the Strong field means no number and is treated as empty, which sends the
        ' search on to the vocabulary lookup below.
        If strong = "-" Then
            strong = ""
        End If
        ' -------------------------------------------------------
        ' *Recheche de la définition dans le vocabulaire grec NT
        ' -------------------------------------------------------
        If lemme_beta <> "" And strong <> "" Then Exit Sub
        ' Reached only when the lemma or the Strong number is still empty; otherwise the routine
        ' has already returned.
        trouve = False
        ' The search variable is reused as the key "strong;". With an empty Strong number the key
        ' is just ";", so any line starting with ';' matches.
        mot_beta_sans_espace = strong + ";"
        EmplacementDuFichier(CStr(84), cheminfichier)
        MonFic = New System.IO.StreamReader(cheminfichier)
        ' Unlike the other passes, errors while reading file 84 are swallowed without being
        ' logged.
        Try
            While MonFic.Peek <> -1 And trouve = False
                line = MonFic.ReadLine()
                If Left(line, mot_beta_sans_espace.Length) = mot_beta_sans_espace Then
                    trouve = True
                    Exit While
                End If
            End While
        Catch ex As Exception

        Finally
            MonFic.Close()
        End Try
        If trouve = True Then
            ' The lemma is the third ';'-separated field. The same value, without accents and
            ' converted to Unicode, becomes lemme_uni_sans_accents.
            lemme_beta = Mid(line, InStr(line, ";") + 1, line.Length)
            lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";") + 1, lemme_beta.Length)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, ";") - 1)
            lemme_uni_sans_accents = lemme_beta
            EnleverAccentsGrec_BetaCode(lemme_uni_sans_accents)
            BetaVersUnicodeGrec(lemme_uni_sans_accents, lemme_uni_sans_accents)
        End If
        If definition = "" Or strong = "" Then

            ' Runs when the definition or the Strong number is missing. The vocabulary definition
            ' is tried first and the LXX definition only if that gives nothing. strong is cleared
            ' in every case, even if a definition is found.
            Definition_VocGrec(lemme_beta, definition)
            If definition = "" Then
                Definition_Strong_LXX(lemme_beta, definition)
            End If
            strong = ""
        End If

    End Sub

    ''' <summary>
    ''' Analyse morphologique des mots français pour les langues originales du NT.
    ''' </summary>
    ''' <param name="mot_francais">mot français à analyser</param>
    ''' <param name="mot_beta">mot betacode vide retourné</param>
    ''' <param name="mot_uni_sansaccents">mot unicode sans accents vide retourné</param>
    ''' <param name="strong">mot strong vide retourné</param>
    ''' <param name="lemme_beta">lemme betacode vide retourné</param>
    ''' <param name="lemme_uni_sans_accents">lemme unicode vide retourné</param>
    ''' <param name="definition">définition vide retournée</param>
    ''' <param name="etendue">etendue: "AT" pour l'hébreu, sinon grec (NT)</param>
    Public Sub AnalyseMotFrancais_Strong(ByRef mot_francais As String,
                                    ByRef mot_beta As String,
                                    ByRef mot_uni_sansaccents As String,
                                    ByRef strong As String,
                                    ByRef lemme_beta As String,
                                    ByRef lemme_uni_sans_accents As String,
                                    ByRef definition As String,
                                    ByVal etendue As String)
        Dim cheminfichier As String = ""
        ' Only strong and definition are set by this routine itself. mot_beta, mot_uni_sansaccents
        ' and lemme_uni_sans_accents are left as passed; lemme_beta goes only to DefinitionStrong.
        EmplacementDuFichier("89", cheminfichier)
        Dim MonFic As New IO.StreamReader(cheminfichier)
        Dim trouve As Boolean = False
        Dim line As String = ""
        ' The word is padded with spaces and each file line too, so InStr matches whole words
        ' only. For example, " aimer " matches " aimer 25 " but not " aimerai ".
        Dim mot_francais_sansaccents As String = " " + Trim(mot_francais) + " "
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, vbCrLf, " ")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, vbLf, " ")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "  ", " ")
        ' Text from the first hyphen on is dropped, together with the trailing pad space. For
        ' example, " peut-être " becomes " peut", which then also matches words that start with
        ' "peut".
        If InStr(mot_francais_sansaccents, "-") <> 0 Then
            mot_francais_sansaccents = Mid(mot_francais_sansaccents, 1, InStr(mot_francais_sansaccents, "-") - 1)
        End If

        Try
            While MonFic.Peek <> -1 And trouve = False
                line = " " + MonFic.ReadLine() + " "
                ' InStr returns the match position, and any non-zero value counts as True.
                If InStr(line, mot_francais_sansaccents) Then
                    trouve = True
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            MonFic.Close()
        End Try
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, vbLf, " ")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, vbCrLf, " ")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "  ", " ")
        ' -----------------------------------------------------------------
        ' *Recherche de la correspondance dans le fichier 90 des synonymes
        ' -----------------------------------------------------------------
        If trouve = False Then
            ' The synonyms file 90 is searched with the same padded key only when file 89 has no
            ' match.
            EmplacementDuFichier("90", cheminfichier)
            MonFic = New System.IO.StreamReader(cheminfichier)
            Try
                While MonFic.Peek <> -1 And trouve = False
                    line = " " + MonFic.ReadLine() + " "
                    If InStr(line, mot_francais_sansaccents) <> 0 Then
                        trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            Finally
                MonFic.Close()
            End Try
        End If
        ' A second, looser key is built from the raw word. The listed elided prefixes with a
        ' typographic apostrophe are removed, then everything up to and including the first
        ' remaining ’. For example, "l’homme" gives "homme" and "qu’il" gives "il".
        mot_francais_sansaccents = mot_francais
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, vbCrLf, " ")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, vbLf, " ")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "  ", " ")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "l’", "")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "s’", "")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "d’", "")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "m’", "")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "n’", "")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "c’", "")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "j’", "")
        mot_francais_sansaccents = Replace(mot_francais_sansaccents, "t’", "")
        ' With no ’ left, InStr returns 0 and Mid starts at position 1, so the word is kept whole.
        mot_francais_sansaccents = Mid(mot_francais_sansaccents, InStr(mot_francais_sansaccents, "’") + 1, mot_francais_sansaccents.Length)
        ' -----------------------------------------------------------------
        ' *Recherche de la correspondance dans le fichier 90 des synonymes
        ' -----------------------------------------------------------------
        If trouve = False Then
            EmplacementDuFichier("90", cheminfichier)
            MonFic = New System.IO.StreamReader(cheminfichier)
            Try
                While MonFic.Peek <> -1 And trouve = False
                    line = " " + MonFic.ReadLine() + " "
                    ' This key is trimmed and not padded, so it also matches inside longer words;
                    ' for example, "homme" matches a line containing "hommes".
                    If InStr(line, Trim(mot_francais_sansaccents)) <> 0 Then
                        trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            Finally
                MonFic.Close()
            End Try
        End If
        ' ------------------
        ' *Recherche du Nbre
        ' ------------------
        If trouve = True Then
            ' The Strong number is the last space-separated token of the matched line. For
            ' example, " aimer x 26 " is reversed and trimmed to "62 x remia", cut to "62", and
            ' reversed back to "26".
            strong = StrReverse(line)
            strong = Trim(strong)
            strong = Mid(strong, 1, InStr(strong, " ") - 1)
            strong = StrReverse(strong)
            Dim code_langue As String
            ' "AT" selects the Hebrew dictionary; any other value of etendue selects Greek.
            If etendue = "AT" Then
                code_langue = "hébreu"
                DefinitionStrong(code_langue, strong, lemme_beta, definition)
                If InStr(definition, ";") <> 0 Then
                    ' For Hebrew the text after the first ';' is kept, with all remaining ';'
                    ' removed.
                    definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                    definition = Trim(definition)
                    definition = Replace(definition, ";", "")
                    Exit Sub
                End If
            Else
                code_langue = "grec"
                DefinitionStrong(code_langue, strong, lemme_beta, definition)
                If definition <> "" Then
                    ' For Greek, up to two leading ';' fields are dropped and the text is cut at
                    ' the next ';'. For example, "a;b;c;d" gives "c". Anything from « on is then
                    ' removed.
                    If InStr(definition, ";") <> 0 Then
                        definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                    End If
                    If InStr(definition, ";") <> 0 Then
                        definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                    End If
                    If InStr(definition, ";") <> 0 Then
                        definition = Mid(definition, 1, InStr(definition, ";") - 1)
                    End If

                    definition = Trim(definition)
                    If InStr(definition, "«") <> 0 Then
                        definition = Mid(definition, 1, InStr(definition, "«") - 1)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TraitementLine_RL(ByRef line As String,
                                  lemme_beta As String,
                                  ByRef lst_a_coloriser As String,
                                  ByRef nbre_occ As Integer)
        ' The reference runs up to the first space after the first colon. For example, in "Abc3:16
        ' w1 l1@c1" the colon is at 5 and the space at 8, so refBible is "Abc3:16". With no colon,
        ' the search starts at 1 and the reference ends at the first space.
        Dim n As Integer = InStr(InStr(line, ":") + 1, line, " ")
        Dim refBible As String = Mid(line, 1, n)
        refBible = Trim(refBible)
        Dim nline As String = ""
        Dim nformetexte As String = ""
        ' The version name from the main form becomes part of each link anchor.
        Dim ups As String = frmMain.txtVersion.Text

        Try
            line = Mid(line, refBible.Length + 1, line.Length)
            line = Trim(line)
            Dim Words As String() = Split(line, " ")
            Dim strIn As String = ""
            ' The words are read in pairs, "form lemma@code". The loop body advances k by one and
            ' Next by another, so each pass consumes one pair.
            For k As Integer = LBound(Words) To UBound(Words)
                strIn = Words(k)
                If InStr(strIn, "@") = 0 Then
                    ' The form is converted to Unicode and appended to the verse text. nformetexte
                    ' keeps the last converted form, which is what the lemma test below refers to.
                    BetaVersUnicodeGrec(strIn, nformetexte)
                    nline = nline + " " + nformetexte
                End If
                k = k + 1
                strIn = Words(k)
                If InStr(strIn, "@") <> 0 Then
                    ' The lemma field must begin with the searched lemma followed directly by '@',
                    ' so a longer lemma that only starts with it is not counted.
                    If Left(strIn, lemme_beta.Length + 1) = lemme_beta + "@" Then
                        SuppressionPonctuationCaracteresSpeciauxLangues(nformetexte)
                        ' Only the latest occurrence of this form in nline, the word just added,
                        ' is marked with § and %.
                        Dim p As Integer = InStrRev(nline, nformetexte)
                        If p > 0 And nformetexte <> "" Then
                            nline = Mid(nline, 1, p - 1) + " " + "§" + nformetexte + "%" + Mid(nline, p + nformetexte.Length)
                        End If
                        ' lst_a_coloriser holds space-padded forms. Each form is added once, and
                        ' the space padding keeps one form from matching inside another.
                        If InStr(lst_a_coloriser, " " + nformetexte + " ") = 0 Then
                            lst_a_coloriser = lst_a_coloriser + " " + nformetexte + " "
                        End If
                        ' nbre_occ is incremented, not reset, so it accumulates across the verse
                        ' lines passed in.
                        nbre_occ = nbre_occ + 1
                    End If
                End If
            Next
            refBible = Trim(refBible)
            ' The first three characters are taken as the book abbreviation. For example,
            ' "Abc3:16" shows the decoded book name followed by "3:16", while the anchor keeps the
            ' raw reference.
            Dim abrev As String = Mid(refBible, 1, 3)
            Dim nom_livre As String = ""
            DecodeAbrev(nom_livre, abrev)
            Dim nrefBible As String = nom_livre + Replace(refBible, abrev, "")
            line = "<b><a href = '#*" & ups + "_" & Trim(refBible) & "'>" + nrefBible + "</a></b> " + Trim(nline)
        Catch ex As Exception
            ' If anything throws, for example when the words do not come in pairs and Words(k)
            ' runs past the end, the line falls back to the bold reference with the text built so
            ' far and no link.
            line = "<b>" + Trim(refBible) + "</b> " + Trim(nline)
        End Try

    End Sub

End Module
