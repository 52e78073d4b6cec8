' Looks up and displays the grammar of a Greek word selected in the form's RTF text.
' AnalyseLXX_RTF drives the flow. It reads the book, chapter and verse of the active sheet and
' asks DeterminePosition_MotSelectionne for the word's verse number and its 1-based index within
' that verse. RecupereCodeMorphMotGrecLXXUnicode then uses book, chapter, verse and index to pull
' the lemma and morphology code from the interlinear data file. The lemma is converted to Unicode
' and matched to a Strong number and definition, and the report is shown modally in
' frmAnalyseMorphologique_Grec. TraduireCodeMorph maps English morphology terms to French by
' ordered substring replacement.
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    Private Sub AnalyseLXX_RTF(ByVal mot As String, ByVal lemme As String, ByVal analyse As String,
                               ByVal definition_fr As String) 'recherche de la grammaire du Grec Massoretique ou LXX

        'ouvrir le fichier interlineaire LXX
        'Rechercher le mot et afficher sa grammaire
        Dim SourceFichier As String = ""
        EmplacementDuFichier("41", SourceFichier)

        Dim abrev As String = ""
        Dim verset As String = ""
        Dim chapitre As String = ""
        Dim livre As String = ""
        Dim versetBHS As String = ""
        'recupère les abreviations actuelles du livre

        Dim pos As Integer = 0
        Dim verset_mot As String = ""
        Dim texte_recherche As String = "*" & mot
        Dim analyse_morph As String = ""
        Dim strong As String = ""
        Dim code_decode As String = ""
        Dim code_morph As String = ""
        Dim lemme_beta As String = ""
        Dim strong_decode As String = ""
        Dim lemmeRTF As String = ""
        Dim definition_complement As String = ""

        ' The chapter comes from the active sheet, but the verse used for the lookup is
        ' verset_mot, the one found next to the selected word, not the verse returned here.
        DeterminerPassage_FeuilleActive(abrev, chapitre, verset, versetBHS)
        ' livre, the decoded book name, is what the interlinear file is searched by, while abrev
        ' is still used for the Tauber fallback below.
        DecodeAbrev(abrev, livre)  'ABREVIATION AND BOOKS HAVE BOTH A DECODE ROUTINE

        DeterminePosition_MotSelectionne(mot, pos, verset_mot)

        'recherche l'analyse du mot selectionne dans la fiche grammaire du livre
        RecupereCodeMorphMotGrecLXXUnicode(mot, lemme_beta, pos, livre, chapitre, verset_mot, code_morph,
                                           code_decode)

        BetaVersUnicodeGrec(lemme_beta, lemmeRTF)
        Strong_Depuis_BetaCode_BaseNT(lemme_beta, strong, strong_decode)
        ' A Strong value of "-" means the NT base had no entry for the lemma, so the book-specific
        ' Tauber base is tried instead.
        If strong = "-" Then
            Strong_Depuis_Livre_BaseTauberBeta(lemme_beta, abrev, strong, strong_decode)
        End If
        If definition_complement <> "" Then
            strong_decode = strong_decode & vbCrLf & definition_complement
        End If

        Dim texte_point As String
        Dim fin, debut, dernier As Integer
        ' Keeps only the text between the first and second semicolons, trimmed, so "a; b; c"
        ' becomes "b". With a single semicolon the second Mid gets a negative length and throws,
        ' and the Catch leaves the text after the first semicolon, untrimmed.
        Try
            If InStr(strong_decode, ";") <> 0 Then
                strong_decode = Mid(strong_decode, InStr(strong_decode, ";") + 1, strong_decode.Length)
                strong_decode = Mid(strong_decode, 1, InStr(strong_decode, ";") - 1)
                strong_decode = Trim(strong_decode)
            End If
        Catch ex As Exception
        End Try
        ' An empty definition at this point falls back to the LXX definition looked up from the
        ' beta-code lemma.
        If strong_decode = "" Then Definition_Strong_LXX(lemme_beta, strong_decode)
        analyse = analyse_morph

        texte_point = mot & vbCrLf & "Lemme : " & lemmeRTF & vbCrLf & "Strong : " & strong & vbCrLf &
            "Analyse : " & code_decode & vbCrLf & "Définition : " & Trim(strong_decode)
        With frmAnalyseMorphologique_Grec
            .RTF.Font = New Font("SBL Greek", 14) 'choisit la font à utiliser pour afficher le resultat
            .RTF.Text = texte_point
            .RTF.SelectionStart = 0
            ' The selected word is the first line of the report, so its first mot.Length
            ' characters are coloured blue.
            .RTF.SelectionLength = mot.Length
            .RTF.SelectionColor = Color.Blue
            .RTF.DeselectAll()

            ' Each label loop colours occurrences of its label up to the last one. Each label
            ' appears once here, so Find selects it, it turns green, and debut jumps one past it,
            ' which ends the loop. A label missing from the text gives dernier = -1, and the loop
            ' is skipped.
            fin = .RTF.TextLength
            debut = 0
            texte_recherche = "Lemme "
            dernier = .RTF.Text.LastIndexOf(texte_recherche)
            While (debut < dernier)
                .RTF.Find(texte_recherche, debut, fin, RichTextBoxFinds.MatchCase)
                .RTF.SelectionColor = System.Drawing.Color.Green
                debut = .RTF.Text.IndexOf(texte_recherche, debut) + 1
            End While
            debut = 0
            texte_recherche = "Analyse "
            dernier = .RTF.Text.LastIndexOf(texte_recherche)
            While (debut < dernier)
                .RTF.Find(texte_recherche, debut, fin, RichTextBoxFinds.MatchCase)
                .RTF.SelectionColor = System.Drawing.Color.Green
                debut = .RTF.Text.IndexOf(texte_recherche, debut) + 1
            End While
            debut = 0
            texte_recherche = "Strong "
            dernier = .RTF.Text.LastIndexOf(texte_recherche)
            While (debut < dernier)
                .RTF.Find(texte_recherche, debut, fin, RichTextBoxFinds.MatchCase)
                .RTF.SelectionColor = System.Drawing.Color.Green
                debut = .RTF.Text.IndexOf(texte_recherche, debut) + 1
            End While
            debut = 0
            texte_recherche = "Définition "
            dernier = .RTF.Text.LastIndexOf(texte_recherche)
            While (debut < dernier)
                .RTF.Find(texte_recherche, debut, fin, RichTextBoxFinds.MatchCase)
                .RTF.SelectionColor = System.Drawing.Color.Green
                debut = .RTF.Text.IndexOf(texte_recherche, debut) + 1
            End While

            .RTF.DeselectAll()

            frmMain.txtConcordance.Focus()

            ' ShowDialog blocks until the analysis window is closed.
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Finds the reference line "book chapter:verse " in the interlinear file and splits its tokens
    ''' one per line. It returns the lemma and code of the pos_du_mot-th token containing "@", taken
    ''' from before and after the "@". If the reference is absent, the ByRef outputs keep their
    ''' incoming values.
    ''' </summary>
    Private Sub RecupereCodeMorphMotGrecLXXUnicode(ByVal mot As String, ByRef lemme_beta As String, ByVal pos_du_mot As Integer,
                                            ByVal abrev As String, ByVal chapitre As String, ByVal verset As String,
                                            ByRef code As String, ByRef code_decode As String)
        'recupere l'identificateur morphologique du mot

        Dim fichier As String = ""
        EmplacementDuFichier("42", fichier)


        Dim objReader2 As New System.IO.StreamReader(fichier)
        Dim trouve As Boolean = False
        Dim rtxt As String = ""
        ' The trailing space keeps verse 1 from matching verses 10 to 19, e.g. "Gen 1:1 " does not
        ' occur in "Gen 1:10 ".
        Dim mot_recherche As String = abrev & " " & chapitre & ":" & verset & " "
        Dim resultat As String = ""

        Try
            Do While objReader2.Peek() <> -1 And trouve = False
                rtxt = objReader2.ReadLine()
                rtxt = Trim(rtxt)
                If InStr(rtxt, mot_recherche) <> 0 Then 'trouve le verset recherche
                    ' The matched line always contains the ":" of the reference, so this inner
                    ' loop runs once and stores that line, and reading stops at the first match.
                    Do Until trouve = True
                        If InStr(rtxt, ":") <> 0 Or rtxt = "" Then
                            resultat = resultat & rtxt
                            trouve = True
                            Exit Do
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        Finally
            objReader2.Close()
        End Try

        ' Strips the reference and puts each space-separated token on its own line, e.g. "Gen 1:1
        ' a@X b@Y" becomes "a@X" and "b@Y" on two lines.
        resultat = Replace(resultat, mot_recherche, "")
        resultat = Trim(resultat)
        resultat = Replace(resultat, " ", vbCrLf)

        EmplacementDuFichier("43", fichier)
        ' The tokens are written to a file and then read back line by line.
        EnregistreCeDocument(resultat, fichier) 'ajout le verset recherche dans ce fichier
        objReader2 = New System.IO.StreamReader(fichier) 'ouvre le fichier contenant le verset recherche
        Dim compteur As Integer = 0
        Try
            Do While objReader2.Peek() <> -1
                rtxt = objReader2.ReadLine()
                rtxt = Trim(rtxt)
                If rtxt <> "" Then
                    ' Only tokens containing "@" are counted, so the count follows the word index;
                    ' with pos_du_mot = 2 the second "@" token is taken.
                    If InStr(rtxt, "@") <> 0 Then
                        compteur = compteur + 1
                    End If
                    ' If pos_du_mot is 0 and the first non-empty token has no "@", it matches
                    ' before any count, and Mid with a negative length throws; the Catch logs it
                    ' and the outputs keep their values.
                    If compteur = pos_du_mot Then
                        lemme_beta = Mid(rtxt, 1, InStr(rtxt, "@") - 1)
                        ' A trailing "s" on the lemma is replaced by "j", e.g. "logos" becomes
                        ' "logoj".
                        If Microsoft.VisualBasic.Right(lemme_beta, 1) = "s" Then
                            lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 1) & "j"
                        End If
                        code = Mid(rtxt, InStr(rtxt, "@") + 1, rtxt.Length)
                        LireCodeMorph_BW(code, code_decode)
                        ' code_decode ends up equal to code as it stands after LireCodeMorph_BW
                        ' has run.
                        code_decode = code
                        Exit Do
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        End Try
        objReader2.Close()
    End Sub

    ''' <summary>
    ''' Replacements run in order on raw substrings, so some compound terms must come first. "middle
    ''' or passive" is replaced before "middle", "active" and "passive", and "pluperfect" before
    ''' "perfect", which would otherwise leave "plu" followed by "parfait".
    ''' </summary>
    Private Sub TraduireCodeMorph(ByRef code As String)
        code = Replace(code, "conjunctive particle", "particule conjonctive")
        code = Replace(code, "proper noun", "nom propre")
        code = Replace(code, "personal pronoun", "pronom personnel")
        code = Replace(code, "relative pronoun", "pronom relatif")
        code = Replace(code, "demonstrative pronoun", "pronom démonstratif")
        code = Replace(code, "reflexive pronoun", "pronom réfléchi")
        code = Replace(code, "personal adjective", "adjectif personnel")
        code = Replace(code, "relative adjective", "adjectif relatif")
        code = Replace(code, "demonstrative adjective", "adjectif démonstratif")
        code = Replace(code, "reflexive adjective", "adjectif réfléchi")
        code = Replace(code, "definite article", "article défini")
        code = Replace(code, "indefinite article", "article indéfini")
        code = Replace(code, "disjunctive particle", "particule disjonctive")

        code = Replace(code, "adjective", "adjectif")
        ' Replacing "noun" also covers "pronoun", which already becomes "pronom" here before the
        ' "pronoun" line runs.
        code = Replace(code, "noun", "nom")
        code = Replace(code, "verb", "verbe")
        code = Replace(code, "pronoun", "pronom")
        code = Replace(code, "adverb", "adverbe")
        code = Replace(code, "preposition", "préposition")
        code = Replace(code, "participle", "participe")
        code = Replace(code, "nominative", "nominatif")
        code = Replace(code, "accusative", "accusatif")
        code = Replace(code, "dative", "datif")
        code = Replace(code, "genitive", "genitif")
        code = Replace(code, "vocative", "vocatif")
        code = Replace(code, "masculine", "masculin")
        code = Replace(code, "feminine", "feminin")
        code = Replace(code, "neuter", "neutre")
        code = Replace(code, "singular", "singulier")
        code = Replace(code, "plural", "pluriel")
        code = Replace(code, "middle or passive", "moyen ou passif")
        code = Replace(code, "active", "actif")
        code = Replace(code, "passive", "passif")
        code = Replace(code, "middle", "moyen")
        code = Replace(code, "deponent", "déponent")
        code = Replace(code, "relative", "relatif")
        code = Replace(code, "demonstrative", "demonstratif")
        code = Replace(code, "reflexive", "réfléchi")
        code = Replace(code, "personal", "personnel")
        code = Replace(code, "interrogative", "interrogatif")
        code = Replace(code, "first person", "1ère pers.")
        code = Replace(code, "second person", "2ème pers.")
        code = Replace(code, "third person", "3ème pers.")
        code = Replace(code, "present", "présent")
        code = Replace(code, "aorist", "aoriste")
        code = Replace(code, "future", "futur")
        code = Replace(code, "pluperfect", "p-q-p")
        code = Replace(code, "perfect", "parfait")
        code = Replace(code, "indicative", "indicatif")
        code = Replace(code, "imperative", "imperatif")
        code = Replace(code, "subjunctive", "subjonctif")
        code = Replace(code, "infinitive", "infinitif")
        code = Replace(code, "comparative", "comparatif")
        code = Replace(code, "superlative", "superlatif")
        code = Replace(code, "particle", "particule")
        code = Replace(code, "conjunction", "conjonction ")
        code = Replace(code, "indefinite", "indéfini")
        code = Replace(code, "attic form", "(form attique)")
        code = Replace(code, "contracted", "contracte")
        code = Replace(code, "inpure", "impropre")
        code = Replace(code, "irregular", "irrégulière")
        code = Replace(code, " or ", " ou ")
        code = Replace(code, "form", "forme")
        code = Replace(code, "negative", "négatif")
        code = Replace(code, "indeclinable", "indéclinable")
        code = Replace(code, "definite", "défini")
        code = Replace(code, "indefinite", "indéfini")
        code = Replace(code, "article", "article")
        code = Replace(code, "combined", "combiné")
        code = Replace(code, "and", "et")
        code = Replace(code, "particle", "particule")
        ' By this point "adverb" has been rewritten twice, first by the "verb" replacement and
        ' then by the "adverb" one, giving "adverbee"; this restores "adverbe".
        code = Replace(code, "adverbee", "adverbe")
        code = Replace(code, "disjunctive", "disjonctif")
    End Sub
    ''' <summary>
    ''' Returns two values: in pos_du_mot, the 1-based index of the selected word inside its verse,
    ''' and in verset_du_mot, the verse number written nearest before the selection. verset_du_mot
    ''' is appended to, so the caller passes it empty.
    ''' </summary>
    Private Sub DeterminePosition_MotSelectionne(ByVal mot As String, ByRef pos_du_mot As Integer,
                                                 ByRef verset_du_mot As String)
        Dim texte As String
        Try
            ' With no active MDI child, F is Nothing; the exception is logged, and the verse
            ' number stays empty.
            Dim F As Form = frmMain.ActiveMdiChild

            ' A bare-word search in BHS or WLC windows would also hit the word inside longer
            ' words, so the word is padded with spaces.
            If InStr(F.Text, "BHS") <> 0 Or
                InStr(F.Text, "WLC") <> 0 Then
                mot = " " & mot & " "
            End If
            ' Searching from mot.Length before the caret finds the selected occurrence rather than
            ' an earlier one, and Math.Max keeps the start at 0 near the top. This index only cuts
            ' the text for the verse search and is replaced further down.
            pos_du_mot = RTF.Find(mot, Math.Max(0, RTF.SelectionStart - mot.Length), RichTextBoxFinds.None)

            'recuperer le numéro du verset non point
            Dim rtxt As String = ""
            rtxt = RTF.Text
            ' Reversing the text before the word lets a forward scan find the nearest digit before
            ' it. For "3 foo 12 bar" with bar selected, the reversed prefix " 21 oof 3" yields
            ' "21", which is reversed back to "12".
            rtxt = Mid(rtxt, 1, pos_du_mot)
            rtxt = StrReverse(rtxt)
            Dim j As Integer = 0
            Dim compteur As Integer = 0
            Dim car As String = ""
            Dim trouve As Boolean = False

            For j = 1 To rtxt.Length
                If trouve Then Exit For
                car = Mid(rtxt, j, 1)
                If IsNumeric(car) Then 'recuperer le numero du verset non ponctue
                    rtxt = Mid(rtxt, j, rtxt.Length)
                    verset_du_mot = verset_du_mot & car

                    For compteur = 2 To rtxt.Length
                        car = Mid(rtxt, compteur, 1)
                        ' A line feed or space becomes empty here and ends the number.
                        car = Replace(car, vbLf, "")
                        car = Trim(car)
                        If car <> "" Then
                            verset_du_mot = verset_du_mot & car
                        Else
                            trouve = True
                            Exit For
                        End If
                    Next compteur
                End If
            Next j
            verset_du_mot = StrReverse(verset_du_mot)
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        End Try

        'ensuite, rechercher la position du mot selectionne en BHS à partir de TouteLaBible BHS
        texte = RTF.Text
        ' This character index from the start of the text is the result only when the text is
        ' empty; otherwise the verse search below replaces it.
        pos_du_mot = RTF.Find(mot)
        If texte <> "" Then
            Try
                ' If the verse number is not found, Mid throws and the Catch sets pos_du_mot to 0,
                ' which selects no word.
                texte = Mid(texte, InStr(texte, verset_du_mot & " "), texte.Length)
                texte = Replace(texte, vbTab, "") 'fait problème dans le calcul il faut donc l'eliminer
                texte = Mid(texte, InStr(texte, " ") + 1, texte.Length) 'supprime le numéro du verset comme problème à retourner la position
                texte = Trim(texte)

                ' The word index is one more than the number of spaces up to the match. In "alpha
                ' beta gamma", "gamma" starts at 12 with two spaces before it, so pos_du_mot is 3.
                ' A space-padded word starts on its leading space, which is counted, giving the
                ' same index, and a word that is not found gives 1.
                Dim pos_texte As Integer = InStr(texte, mot)
                Dim compteur As Integer = 0
                pos_du_mot = 0
                For compteur = 1 To pos_texte
                    If Mid(texte, compteur, 1) = " " Then
                        pos_du_mot = pos_du_mot + 1
                    End If
                Next compteur
                pos_du_mot = pos_du_mot + 1
            Catch
                pos_du_mot = 0
            End Try
        End If
    End Sub
End Class
