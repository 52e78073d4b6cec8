' Looks up dictionary data for a Greek or French word by scanning text files line by line, and
' builds an HTML verse line that marks the French words paired with a given Greek lemma. Each
' lookup gets a file path from EmplacementDuFichier using a numeric id, reads with a StreamReader
' until the first matching line, closes the reader in a Finally block, and then cuts fields out of
' that line with Mid and InStr around ';' and '@' separators. The Greek routine chains up to three
' scans: accent-stripped Beta code, then an exact first field, then a Strong-number key that fills
' in a missing lemma, with vocabulary and LXX definitions as fallbacks. Results go back through
' ByRef parameters. Option Compare Text makes '=', Left comparisons and InStr case-insensitive
' here, but not the .NET String.Contains calls.
Option Compare Text
Option Strict Off
Option Explicit On


Partial Module fctAnalyseMorphologique

    ''' <summary>
    ''' Every parameter is ByRef. When the first scan matches, mot_accentue is overwritten with the
    ''' Unicode lemma. The Strong number and definition come from either scan, or from the
    ''' completion step after label 666.
    ''' </summary>
    Public Sub AnalyseMotGrec_Strong(ByRef mot_accentue As String, ByRef mot_beta As String, ByRef mot_uni_sansaccents As String, ByRef strong As String, ByRef lemme_beta As String, ByRef lemme_uni_sans_accents As String, ByRef definition As String)
        'Grec: Strong, lemme Beta, lemme uni, sans accents et definition

        Dim fichier_durchmusterung As String = ""
        fctNavigationGenerale.EmplacementDuFichier("83", fichier_durchmusterung)
        Dim StreamLecteur_morphologie As New System.IO.StreamReader(fichier_durchmusterung)

        Dim trouve As Boolean = False
        Dim ligne As String = ""
        Dim CODE_MORPH As String = ""
        Dim TEXTE_ANALYSE_MORPH As String = ""
        Dim MOT As String = ""

        ' mot_trim has all spaces, tabs and line breaks removed and is used only in the status
        ' text.
        Dim mot_trim As String
        mot_trim = mot_accentue
        mot_trim = Replace(mot_trim, " ", "")
        mot_trim = Replace(mot_trim, vbTab, "")
        mot_trim = Replace(mot_trim, vbLf, "")
        mot_trim = Replace(mot_trim, vbCrLf, "")
        mot_trim = Replace(mot_trim, vbCr, "")

        Dim ligne2 As String = ""

        'conversion en Beta si nécessaire
        mot_uni_sansaccents = mot_accentue
        ' Derives the Beta form from the Unicode word when the caller supplied none, and falls
        ' back to the raw text if the conversion leaves it empty.
        If mot_beta = "" Then
            mot_beta = mot_uni_sansaccents
            fctNavigationGenerale.GrecUni_BetaSansAccents(mot_beta)
        End If
        If mot_beta = "" Then mot_beta = mot_accentue

        ' Together with the BetaVersUnicodeGrec call below, this round-trips the word through
        ' GrecUni_BetaSansAccents and back to Unicode, so anything the Beta step drops is gone
        ' from mot_uni_sansaccents.
        fctNavigationGenerale.GrecUni_BetaSansAccents(mot_uni_sansaccents)
        ' The whitespace-free Beta form is the search key for both scans.
        Dim mot_beta_sansblanc As String = Trim(mot_beta)
        mot_beta_sansblanc = Replace(mot_beta_sansblanc, " ", "")
        mot_beta_sansblanc = Replace(mot_beta_sansblanc, vbTab, "")
        mot_beta_sansblanc = Replace(mot_beta_sansblanc, vbLf, "")
        mot_beta_sansblanc = Replace(mot_beta_sansblanc, vbCrLf, "")
        mot_beta_sansblanc = Replace(mot_beta_sansblanc, vbCr, "")
        fctNavigationGenerale.BetaVersUnicodeGrec(mot_uni_sansaccents, mot_uni_sansaccents)

        '1er essai datygrec
        If Not trouve Then
            fctNavigationGenerale.EmplacementDuFichier(CStr(844), fichier_durchmusterung)
            StreamLecteur_morphologie.Close()
            StreamLecteur_morphologie = New System.IO.StreamReader(fichier_durchmusterung)
            Try
                While StreamLecteur_morphologie.Peek <> -1
                    ligne = StreamLecteur_morphologie.ReadLine

                    ' EnleverAccentsGrec_BetaCode changes ligne in place, so the unchanged line is
                    ' kept in ligne2. The match is tested on the stripped text, but fields are cut
                    ' from the restored original.
                    ligne2 = ligne
                    fctNavigationGenerale.EnleverAccentsGrec_BetaCode(ligne)
                    ' String.Contains ignores Option Compare Text, hence ToLower on both sides.
                    ' The key must follow a ';' and be followed by ';' or '@', so "abc" matches
                    ' ";abc;" or ";abc@" but not ";abcd;".
                    If ligne.ToLower.Contains(";" & mot_beta_sansblanc.ToLower & ";") Or ligne.ToLower.Contains(";" & mot_beta_sansblanc.ToLower & "@") Then
                        ligne = ligne2
                        trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            Finally
                StreamLecteur_morphologie.Close()

            End Try
        End If

        If trouve Then
            ' Skips the first character and two ';'-separated fields, then cuts at ';' and at '@'.
            ' For ";abc;def;ghi@jk;" the steps give "abc;def;ghi@jk;", "def;ghi@jk;", "ghi@jk;",
            ' "ghi@jk" and "ghi". The last two steps need their separator, because Mid rejects a
            ' negative length.
            lemme_beta = Mid(ligne, 2, ligne.Length)
            lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";") + 1, lemme_beta.Length)
            lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";") + 1, ligne.Length)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, ";") - 1)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, "@") - 1)
            fctNavigationGenerale.Pb_Sigma_Final(lemme_beta)

            ' Takes everything after the first '@' with every ';' removed, so the example line
            ' gives "jk".
            CODE_MORPH = Mid(ligne, InStr(ligne, "@") + 1, ligne.Length)
            CODE_MORPH = Replace(CODE_MORPH, ";", "")

            ' A final "j" in the code becomes "s" before it is read, e.g. "abj" becomes "abs".
            If Mid(CODE_MORPH, CODE_MORPH.Length, 1) = "j" Then CODE_MORPH = Mid(CODE_MORPH, 1, CODE_MORPH.Length - 1) & "s"

            'conversion du code morpho en texte lisible
            fctNavigationGenerale.LireCodeMorph_BW(CODE_MORPH, TEXTE_ANALYSE_MORPH)

            ' This overwrites the caller's accented word with the Unicode lemma. MOT receives the
            ' same conversion for the status text.
            fctNavigationGenerale.BetaVersUnicodeGrec(lemme_beta, mot_accentue)
            fctNavigationGenerale.BetaVersUnicodeGrec(lemme_beta, MOT)
            lemme_uni_sans_accents = MOT
            fctNavigationGenerale.GrecUni_BetaSansAccents(lemme_uni_sans_accents)
            fctNavigationGenerale.BetaVersUnicodeGrec(lemme_uni_sans_accents, lemme_uni_sans_accents)
            frmMain.Info.Text = mot_trim.ToString & " < " & MOT & " : " & CODE_MORPH

            'recherche du Strong + définition
            'lemme accentue -> Beta -> Strong
            fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(lemme_beta, strong, definition)

            ' The jump skips only the definition trimming. trouve is already True here, so the
            ' second scan would not run anyway.
            If definition = "" Then GoTo 666

            Try
                'extraction de la définition
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Mid(definition, 1, InStr(definition, ";") - 1)
                definition = Trim(definition)
            Catch ex As Exception
            End Try
            ' Keeps only the part before the first comma, then before any remaining ';', e.g.
            ' "word, other" gives "word".
            If InStr(definition, ",") Then
                definition = Mid(definition, 1, InStr(definition, ",") - 1)
            End If
            If InStr(definition, ";") Then
                definition = Mid(definition, 1, InStr(definition, ";") - 1)
            End If

        End If

        '2eme essai staezndurch
        If trouve = False Then
            fctNavigationGenerale.EmplacementDuFichier("83", fichier_durchmusterung)
            StreamLecteur_morphologie = New System.IO.StreamReader(fichier_durchmusterung)
            Try
                While (StreamLecteur_morphologie.Peek <> -1) And Not trouve
                    ligne = StreamLecteur_morphologie.ReadLine

                    'Recherche par correspondance parfaite
                    If Left(ligne, mot_beta_sansblanc.Length + 1) = mot_beta_sansblanc & ";" Then
                        trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            Finally
                StreamLecteur_morphologie.Close()
            End Try

            If trouve Then
                ' strong is the second field and CODE_MORPH the rest after the second ';', so
                ' "abc;123;xyz" gives "123" and "xyz".
                strong = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                strong = Mid(strong, 1, InStr(strong, ";") - 1)

                ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                CODE_MORPH = ligne
                fctNavigationGenerale.DefinitionStrong("grec", strong, lemme_beta, definition)
                ' Drops up to two leading fields. When no ';' remains, InStr returns 0, so Mid
                ' starts at 1 and keeps the whole string.
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Trim(definition)
                If InStr(definition, ",") Then
                    definition = Mid(definition, 1, InStr(definition, ",") - 1)
                End If
                If InStr(definition, ";") Then
                    definition = Mid(definition, 1, InStr(definition, ";") - 1)
                End If
            End If
        End If

666:

        ' A "-" in the Strong field counts as no Strong number.
        If strong = "-" Then strong = ""

        ' The Then branch is empty, so completion runs only when the lemma or the Strong number is
        ' still missing.
        If lemme_beta <> "" And strong <> "" Then
        Else
            'on essaie de compléter le lemm_beta s'il y a une valeur de strong Grec
            trouve = False

            ' The key is the Strong number plus ';'. When strong is empty, the key is just ";", so
            ' any line starting with ';' matches.
            Dim str_strong As String = strong & ";"

            fctNavigationGenerale.EmplacementDuFichier(CStr(84), fichier_durchmusterung)
            StreamLecteur_morphologie = New System.IO.StreamReader(fichier_durchmusterung)
            Try
                While (StreamLecteur_morphologie.Peek <> -1) And Not trouve
                    ligne = StreamLecteur_morphologie.ReadLine

                    If Left(ligne, str_strong.Length) = str_strong Then
                        trouve = True
                        Exit While
                    End If
                End While
            Catch
            Finally
                StreamLecteur_morphologie.Close()
            End Try

            If trouve Then
                lemme_beta = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";") + 1, lemme_beta.Length)
                lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, ";") - 1)

                'lemme_uni
                lemme_uni_sans_accents = lemme_beta
                fctNavigationGenerale.EnleverAccentsGrec_BetaCode(lemme_uni_sans_accents)
                fctNavigationGenerale.BetaVersUnicodeGrec(lemme_uni_sans_accents, lemme_uni_sans_accents)
            End If

            'recherche de la définition par vocalogie grec
            If definition = "" Or strong = "" Then
                fctNavigationGenerale.Definition_VocGrec(lemme_beta, definition)
                If definition = "" Then fctNavigationGenerale.Definition_Strong_LXX(lemme_beta, definition) 'dernier recours
                strong = ""
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only strong, lemme_beta and definition are written. etendue "AT" selects the Hebrew Strong
    ''' definitions, and anything else selects the Greek ones.
    ''' </summary>
    Public Sub AnalyseMotFrancais_Strong(ByRef mot_francais As String, ByRef mot_beta As String, ByRef mot_uni_sansaccents As String, ByRef strong As String, ByRef lemme_beta As String, ByRef lemme_uni_sans_accents As String, ByRef definition As String, ByVal etendue As String)
        'français: strong uniquement

        Dim fichier_durchmusterung As String = ""
        fctNavigationGenerale.EmplacementDuFichier("89", fichier_durchmusterung)
        Dim StreamLecteur_morphologie As New System.IO.StreamReader(fichier_durchmusterung)

        Dim trouve As Boolean = False
        Dim ligne As String = ""

        'recherche du mot complet
        Dim mot_solo As String = " " & Trim(mot_francais) & " "
        mot_solo = Replace(mot_solo, vbCrLf, " ")
        mot_solo = Replace(mot_solo, vbLf, " ")
        mot_solo = Replace(mot_solo, "  ", " ")

        ' Cuts at the first hyphen, which also drops the trailing space: " va-t-il " becomes "
        ' va", which then matches any word starting with "va".
        If InStr(mot_solo, "-") Then mot_solo = Mid(mot_solo, 1, InStr(mot_solo, "-") - 1)

        'on essaie de retrouver le mot complet
        Try
            While (StreamLecteur_morphologie.Peek <> -1) And Not trouve
                ligne = " " & StreamLecteur_morphologie.ReadLine & " "
                If InStr(ligne, mot_solo) Then
                    trouve = True
                    Exit While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        Finally
            StreamLecteur_morphologie.Close()
        End Try

        mot_solo = Replace(mot_solo, vbLf, " ")
        mot_solo = Replace(mot_solo, vbCrLf, " ")
        mot_solo = Replace(mot_solo, "  ", " ")

        If Not trouve Then
            '2eme essai
            fctNavigationGenerale.EmplacementDuFichier("90", fichier_durchmusterung)
            StreamLecteur_morphologie = New System.IO.StreamReader(fichier_durchmusterung)
            Try
                While (StreamLecteur_morphologie.Peek <> -1) And Not trouve
                    ligne = " " & StreamLecteur_morphologie.ReadLine & " "
                    If InStr(ligne, mot_solo) Then
                        trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            Finally
                StreamLecteur_morphologie.Close()
            End Try
        End If

        'si pas trouvé: on essaie d'enlever les prefixes
        mot_solo = mot_francais
        mot_solo = Replace(mot_solo, vbCrLf, " ")
        mot_solo = Replace(mot_solo, vbLf, " ")
        mot_solo = Replace(mot_solo, "  ", " ")
        mot_solo = Replace(mot_solo, "l’", "")
        mot_solo = Replace(mot_solo, "s’", "")
        mot_solo = Replace(mot_solo, "d’", "")
        mot_solo = Replace(mot_solo, "m’", "")
        mot_solo = Replace(mot_solo, "n’", "")
        mot_solo = Replace(mot_solo, "c’", "")
        mot_solo = Replace(mot_solo, "j’", "")
        mot_solo = Replace(mot_solo, "t’", "")
        mot_solo = Mid(mot_solo, InStr(mot_solo, "’") + 1, mot_solo.Length)

        If Not trouve Then
            fctNavigationGenerale.EmplacementDuFichier("90", fichier_durchmusterung)
            StreamLecteur_morphologie = New System.IO.StreamReader(fichier_durchmusterung)
            Try
                While (StreamLecteur_morphologie.Peek <> -1) And Not trouve
                    ligne = " " & StreamLecteur_morphologie.ReadLine & " "
                    ' Without the padding spaces this third scan is a plain substring match, so
                    ' "homme" also matches "hommes".
                    If InStr(ligne, Trim(mot_solo)) Then
                        trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            Finally
                StreamLecteur_morphologie.Close()
            End Try
        End If

        If trouve Then

            ' Reversing the line lets the last token be cut at its first space: " amour 26 "
            ' reversed and trimmed is "62 ruoma", cut to "62", then reversed to "26". The line
            ' needs at least two tokens, or Mid gets a negative length.
            strong = StrReverse(ligne)
            strong = Trim(strong)
            strong = Mid(strong, 1, InStr(strong, " ") - 1)
            strong = StrReverse(strong)

            If etendue = "AT" Then
                fctNavigationGenerale.DefinitionStrong("hébreu", strong, lemme_beta, definition)
                'si définition de strong français, on retire l'entier du début de la définition
                If InStr(definition, ";") Then
                    definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                    definition = Trim(definition)
                    definition = Replace(definition, ";", "")
                    Exit Sub
                End If
            Else
                fctNavigationGenerale.DefinitionStrong("grec", strong, lemme_beta, definition)

                If definition <> "" Then

                    ' The Greek branch drops up to two leading fields and then cuts at the next
                    ' ';': "a;b;c;d" gives "b;c;d", then "c;d", then "c". Each step is skipped
                    ' when no ';' remains.
                    If InStr(definition, ";") Then
                        definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                    End If

                    If InStr(definition, ";") Then
                        definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                    End If

                    If InStr(definition, ";") Then
                        definition = Mid(definition, 1, InStr(definition, ";") - 1)
                    End If

                    Trim(definition)
                    definition = Trim(definition)
                    ' Drops everything from the first '«' onward.
                    If InStr(definition, "«") Then
                        definition = Mid(definition, 1, InStr(definition, "«") - 1)
                    End If

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' line holds a verse reference followed by alternating French and Greek tokens, and is
    ''' replaced by HTML. lst_a_coloriser and nbre_occ accumulate across calls.
    ''' </summary>
    Private Sub TraitementLine_RL(ByRef line As String, ByVal lemme_beta As String, ByRef lst_a_coloriser As String, ByRef nbre_occ As Integer)
        ' The reference ends at the first space after the first ':': for "Mat5:3 a b@x", ':' is at
        ' 5 and the space at 7, giving "Mat5:3".
        Dim intMiddle As Integer = InStr(InStr(line, ":") + 1, line, " ") 'français
        Dim chaine_verset As String = Mid(line, 1, intMiddle)
        chaine_verset = Trim(chaine_verset)

        Dim line_francais As String = ""
        Dim a_inserer As String = ""
        Dim abrev As String = ""
        Dim livre As String = ""
        Dim version As String = frmMain.txtVersion.Text

        Try
            'Ajout dans la ligne voulue, le mot soulmé
            line = Mid(line, chaine_verset.Length + 1, line.Length) 'partie français + Grec + Strong
            line = Trim(line)
            Dim str_split() As String = Split(line, " ")
            Dim str_tmp As String = ""
            For k As Integer = LBound(str_split) To UBound(str_split)
                str_tmp = str_split(k)
                ' a_inserer keeps the converted form of the last French token, which the following
                ' Greek token may mark.
                If InStr(str_tmp, "@") = 0 Then 'français
                    fctNavigationGenerale.BetaVersUnicodeGrec(str_tmp, a_inserer)
                    line_francais = line_francais & " " & a_inserer
                End If
                ' Advancing k inside the loop makes each pass consume one French/Greek pair. With
                ' an odd token count, str_split(k) goes past the end, and the Catch falls back to
                ' the plain line.
                k = k + 1
                str_tmp = str_split(k)
                If InStr(str_tmp, "@") Then 'grec: on insere ici dans la partie française
                    ' The Greek token matches when it starts with the lemma followed by '@'.
                    If Left(str_tmp, lemme_beta.Length + 1) = lemme_beta & "@" Then
                        fctNavigationGenerale.SuppressionPonctuationCaracteresSpeciauxLangues(a_inserer)
                        ' Only the French token paired with this Greek token is wrapped in §
                        ' and %.
                        Dim pos_mot As Integer = InStrRev(line_francais, " ")
                        ' Searching from the last space keeps earlier identical French words
                        ' unmarked. The count of 1 and the text comparison mark only the first hit
                        ' in that last token.
                        line_francais = Mid(line_francais, 1, pos_mot - 1) & Replace(Mid(line_francais, pos_mot), a_inserer, " " & "§" & a_inserer & "%", , 1, CompareMethod.Text)
                        ' Each marked word is stored once, space-delimited, while nbre_occ counts
                        ' every marked pair, repeats included.
                        If InStr(lst_a_coloriser, " " & a_inserer & " ") = 0 Then
                            lst_a_coloriser = lst_a_coloriser & " " & a_inserer & " "
                        End If
                        nbre_occ = nbre_occ + 1
                    End If
                End If
            Next
            chaine_verset = Trim(chaine_verset)
            ' The first three characters are taken as the book abbreviation. DecodeAbrev fills
            ' livre, which replaces every occurrence of the abbreviation in the visible link text,
            ' e.g. "Mat5:3" shows as livre followed by "5:3".
            abrev = Mid(chaine_verset, 1, 3)
            Call fctNavigationGenerale.DecodeAbrev(livre, abrev)
            Dim verset As String = livre & Replace(chaine_verset, abrev, "")
            ' The anchor target is "#*" plus the version text, '_' and the raw reference.
            line = "<b><a href = '#*" & version & "_" & Trim(chaine_verset) & "'>" & verset & "</a></b> " & Trim(line_francais)
        Catch ex As Exception
            line = "<b>" & Trim(chaine_verset) & "</b> " & Trim(line)
        End Try


    End Sub

End Module
