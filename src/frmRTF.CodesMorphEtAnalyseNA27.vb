' Translates English grammar terms in a morphology string into French, finds which verse and which
' word in that verse the selected word of the text box belongs to, reads a word's lemma and morph
' code from the verse data file, and shows a word's analysis in a modal dialog.
' RecupereCodeMorphMotGrecNA27Unicode reads the file located by key "44", writes the matching
' verse's words one per line to the file at key "47", then rereads that file. In that reread,
' entries are counted by their "@" separator until the count reaches the given word position.
' DeterminePosition_MotSelectionne returns a 1-based word index and a verse reference, which are
' the kind of values that method takes.
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each Replace rewrites every occurrence in turn, so order matters: multi-word phrases come
    ''' before their single words, so "conjunctive particle" becomes "particule conjonctive" rather
    ''' than being translated word by word.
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
        code = Replace(code, "indefinite article", "article indéfini")
        code = Replace(code, "definite article", "article défini")
        code = Replace(code, "disjunctive particle", "particule disjonctive")
        code = Replace(code, "adjective", "adjectif")
        code = Replace(code, "noun", "nom")
        ' Replacing "verb" here also turns "adverb" into "adverbe", so the later "adverb" rule
        ' produces "adverbee", which the "adverbee" rule near the end folds back to "adverbe".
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
        ' This has to run before " or ", "passive" and "middle", or the phrase would be split into
        ' separately translated words.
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
        ' "pluperfect" must go before "perfect", otherwise it would become "pluparfait".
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
        code = Replace(code, "attic form", "(forme attique)")
        code = Replace(code, "contracted", "contracte")
        code = Replace(code, "inpure", "impropre")
        code = Replace(code, "irregular", "irrégulière")
        ' The spaces keep the "or" inside words such as "form" or "contracted" from being
        ' rewritten.
        code = Replace(code, " or ", " ou ")
        code = Replace(code, "form", "forme")
        ' "form" also matches inside the already produced "(forme attique)", giving "formee",
        ' which this line restores.
        code = Replace(code, "formee", "forme")
        code = Replace(code, "negative", "négatif")
        code = Replace(code, "indeclinable", "indéclinable")
        code = Replace(code, "definite", "défini")
        code = Replace(code, "indefinite", "indéfini")
        code = Replace(code, "article", "article")
        code = Replace(code, "combined", "combiné")
        code = Replace(code, "and", "et")
        code = Replace(code, "particle", "particule")
        code = Replace(code, "adverbee", "adverbe")
        code = Replace(code, "disjunctive", "disjonctif")
    End Sub

    ''' <summary>
    ''' Outputs a 1-based word index in pos_du_mot and appends the verse reference to verset_du_mot,
    ''' so the caller should pass that string empty. On any failure in the second stage, the index
    ''' is 0.
    ''' </summary>
    Private Sub DeterminePosition_MotSelectionne(ByVal mot As String, ByRef pos_du_mot As Integer, ByRef verset_du_mot As String)
        Dim j As Integer = 0
        Dim i_long As Integer = 0
        Dim courant As String = ""
        Dim trouvé As Boolean = False
        Dim texte As String = ""

        Try
            ' For windows whose title contains "BHS" or "WLC", the word is padded with spaces so
            ' Find matches it only as a whole word.
            If InStr(frmMain.ActiveMdiChild.Text, "BHS") <> 0 Or InStr(frmMain.ActiveMdiChild.Text, "WLC") <> 0 Then
                mot = " " & mot & " "
            End If
            ' Searching from one word length before the caret finds the occurrence that is
            ' selected rather than an earlier one. Find returns -1 if there is no match.
            pos_du_mot = RTF.Find(mot, Math.Max(0, RTF.SelectionStart - mot.Length), RichTextBoxFinds.None)


            texte = RTF.Text

            ' Keeping only the text before the word and reversing it lets the loop below walk
            ' backwards from the word toward the nearest verse reference.
            texte = Mid(texte, 1, pos_du_mot)
            texte = StrReverse(texte)

            ' The first digit met going backwards starts the reference. Characters are then
            ' collected until a space or line feed, which trims to empty. For example, "... 1:3
            ' word" reversed gives "3:1", then the space stops the scan.
            For j = 1 To texte.Length
                If trouvé = True Then Exit For
                courant = Mid(texte, j, 1)
                If IsNumeric(courant) Then
                    texte = Mid(texte, j, texte.Length)
                    verset_du_mot = verset_du_mot & courant
                    For i_long = 2 To texte.Length
                        courant = Mid(texte, i_long, 1)
                        courant = Replace(courant, vbLf, "")
                        courant = Trim(courant)
                        If courant <> "" Then
                            verset_du_mot = verset_du_mot & courant
                        Else
                            trouvé = True
                            Exit For
                        End If
                    Next
                End If
            Next


            ' Puts the collected reference back in reading order, e.g. "3:1" becomes "1:3".
            verset_du_mot = StrReverse(verset_du_mot)

        Catch err_log As Exception
            BP_Log(err_log.Message & err_log.StackTrace & vbNewLine & err_log.StackTrace)
        End Try

        texte = RTF.Text
        ' This first-occurrence position is kept only when the text is empty; otherwise it is
        ' replaced below.
        pos_du_mot = RTF.Find(mot)

        If texte <> "" Then
            Try
                ' Cuts the text at the first "verse " match. If the reference is absent, InStr
                ' gives 0 and Mid throws on a zero start, so the Catch sets the index to 0.
                texte = Mid(texte, InStr(texte, verset_du_mot & " "), texte.Length)
                texte = Replace(texte, vbTab, "")
                ' Drops everything up to the first space, i.e. the reference itself, leaving only
                ' the verse words.
                texte = Mid(texte, InStr(texte, " ") + 1, texte.Length)
                texte = Trim(texte)

                ' The variable holds the word's character position, not its length. Counting
                ' spaces up to it gives the number of preceding words; for "a b mot c" that is 2,
                ' so the index is 3. If the word is absent, InStr gives 0 and the index is 1.
                Dim taille_du_mot As Integer = InStr(texte, mot)
                Dim i As Integer = 0
                pos_du_mot = 0
                For i = 1 To taille_du_mot
                    If Mid(texte, i, 1) = " " Then
                        pos_du_mot = pos_du_mot + 1
                    End If
                Next
                pos_du_mot = pos_du_mot + 1

            Catch err_log As Exception
                BP_Log(err_log.Message & err_log.StackTrace & vbNewLine & err_log.StackTrace)
                pos_du_mot = 0
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The analyse argument is replaced by the looked-up morphology before display.
    ''' </summary>
    Private Sub AnalyseNA27_RTF(ByVal mot As String, ByVal lemme As String, ByVal analyse As String, ByVal definition_fr As String)
        'Syntaxe du fichier NA27
        'Abréviation + chapitre + ":" + verset + " " + lemme en bêta '@' + id strong '@' + code morph'@'.
        'On peut rechercher sur le code morph.

        Dim mot_copy As String = mot
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier("44", emplacement)
        Dim out_mot As String = ""
        Dim recherche As String = "*" & mot
        Dim strong As String = ""
        Dim formeMorpho As String = ""
        Dim mot_beta As String = ""
        Dim definition_en As String = ""
        Dim lemme_unicode As String = ""
        Dim lemme_Strong As String = ""

        fctAnalyseMorphologique.AnalyseMotGrec_Strong_New(mot, "", "", strong, mot_beta, "", definition_en, formeMorpho)
        analyse = formeMorpho
        If strong <> "" Then fctAnalyseMorphologique.Strong_To_Uni("grec", strong, lemme_unicode)
        ' When the first lookup yields "-", a second lookup by the beta form is tried to fill
        ' strong and the English definition.
        If strong = "-" Then fctNavigationGenerale.Strong_Depuis_Livre_BaseTauberBeta(mot_beta, out_mot, strong, definition_en)
        Dim definition_en_sauvegarde As String = definition_en
        Try
            ' Keeps only the second ";"-separated field: "a; b; c" gives "b". With a single ";"
            ' the second Mid gets length -1 and throws, leaving " b", which is trimmed later. An
            ' empty field such as "a;;c" is restored to the full text by Finally.
            If InStr(definition_en, ";") <> 0 Then
                definition_en = Mid(definition_en, InStr(definition_en, ";") + 1, definition_en.Length)
                definition_en = Mid(definition_en, 1, InStr(definition_en, ";") - 1)
                definition_en = definition_en.Trim
            End If
        Catch

        Finally
            If definition_en = "" Then definition_en = definition_en_sauvegarde
        End Try

        If strong <> "" And strong <> "-" Then fctNavigationGenerale.Definition_AMGL(strong, lemme_Strong)
        ' The word comes first so that selecting its length from position 0 colours exactly the
        ' word blue.
        Dim mot_lemme_def As String = mot_copy & vbNewLine & "Lemme : " & lemme_unicode & vbNewLine & "Strong : " & strong & vbNewLine & "Analyse : " & analyse & vbNewLine & "Définition : " & Trim(definition_en)

        frmAnalyseMorphologique_Grec.RTF.Font = New Font("SBL Greek", 14)
        frmAnalyseMorphologique_Grec.RTF.Text = mot_lemme_def
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = mot_copy.Length
        frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        ' Used as the end position for Find, so every search runs to the end of the text.
        Dim caracteresRestants As Integer = frmAnalyseMorphologique_Grec.RTF.TextLength
        Dim posActuelle As Integer = 0
        recherche = "Lemme "
        Dim posFinalRecherche As Integer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(recherche)

        ' Find selects each match, so setting SelectionColor colours it. posActuelle moves one
        ' past each match until it passes the last one. With the label at index 12, one pass
        ' colours it and sets posActuelle to 13. A missing label gives -1 and the loop is skipped.
        While posActuelle < posFinalRecherche
            frmAnalyseMorphologique_Grec.RTF.Find(recherche, posActuelle, caracteresRestants, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            posActuelle = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(recherche, posActuelle) + 1
        End While

        posActuelle = 0
        recherche = "Analyse "
        posFinalRecherche = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(recherche)
        While posActuelle < posFinalRecherche
            frmAnalyseMorphologique_Grec.RTF.Find(recherche, posActuelle, caracteresRestants, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            posActuelle = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(recherche, posActuelle) + 1
        End While

        posActuelle = 0
        recherche = "Strong "
        posFinalRecherche = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(recherche)
        While posActuelle < posFinalRecherche
            frmAnalyseMorphologique_Grec.RTF.Find(recherche, posActuelle, caracteresRestants, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            posActuelle = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(recherche, posActuelle) + 1
        End While

        posActuelle = 0
        recherche = "Définition "
        posFinalRecherche = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(recherche)
        While posActuelle < posFinalRecherche
            frmAnalyseMorphologique_Grec.RTF.Find(recherche, posActuelle, caracteresRestants, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            posActuelle = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(recherche, posActuelle) + 1
        End While

        frmAnalyseMorphologique_Grec.RTF.DeselectAll()
        frmMain.txtConcordance.Focus()
        ' The dialog is modal, so this method returns only once it is closed.
        frmAnalyseMorphologique_Grec.ShowDialog()

    End Sub

    Public Sub RecupereCodeMorphMotGrecNA27Unicode(ByVal mot As String, ByRef lemme_beta As String, ByVal pos_du_mot As Integer, ByVal abrev As String, ByVal chapitre As String, ByVal verset As String, ByRef code As String, ByRef code_decode As String)
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier("44", emplacement)
        Dim read_file As New IO.StreamReader(emplacement)
        Dim est_verset_trouve As Boolean = False
        Dim texte_verset As String = ""
        ' The trailing space keeps "1:1 " from matching a line for verse "1:10".
        Dim recherche_abrege_chap_verset As String = abrev & " " & chapitre & ":" & verset & " "
        Dim emplacement_racine As String = ""
        Dim compteur_mot_de_versets As Integer

        Try
            ' Reading stops at the first line that contains the key. The inner check always
            ' succeeds on its first pass because the key itself contains ":".
            Do While read_file.Peek <> -1 And Not est_verset_trouve
                texte_verset = read_file.ReadLine
                texte_verset = Trim(texte_verset)
                If InStr(texte_verset, recherche_abrege_chap_verset) <> 0 Then
                    Do While Not est_verset_trouve
                        If InStr(texte_verset, ":") <> 0 Or texte_verset = "" Then
                            emplacement_racine = emplacement_racine & texte_verset
                            est_verset_trouve = True
                            Exit Do
                        End If
                    Loop
                End If

            Loop

        Catch err_log As Exception
            BP_Log(err_log.Message & err_log.StackTrace & vbNewLine & err_log.StackTrace)
        Finally
            read_file.Close()
        End Try
        ' Removes the reference and puts each space-separated entry on its own line for the file
        ' written next.
        emplacement_racine = Replace(emplacement_racine, recherche_abrege_chap_verset, "")
        emplacement_racine = Trim(emplacement_racine)
        emplacement_racine = Replace(emplacement_racine, " ", vbCrLf)

        fctNavigationGenerale.EmplacementDuFichier("47", emplacement)
        fctNavigationGenerale.EnregistreCeDocument(emplacement_racine, emplacement)

        ' The first reader was closed in Finally, so the variable can be reused for the newly
        ' written file.
        read_file = New IO.StreamReader(emplacement)

        compteur_mot_de_versets = 0
        Try
            ' Only lines containing "@" advance the count. The line where the count equals
            ' pos_du_mot is taken, so the position is 1-based like the one computed by
            ' DeterminePosition_MotSelectionne.
            Do While read_file.Peek <> -1
                texte_verset = read_file.ReadLine
                texte_verset = Trim(texte_verset)
                If texte_verset <> "" Then
                    If InStr(texte_verset, "@") <> 0 Then
                        compteur_mot_de_versets = compteur_mot_de_versets + 1
                    End If
                    If compteur_mot_de_versets = pos_du_mot Then
                        ' The lemma is the text before the first "@", and a trailing "s" on it is
                        ' swapped for "j".
                        lemme_beta = Mid(texte_verset, 1, InStr(texte_verset, "@") - 1)

                        'MOTS A LA FIN
                        If Microsoft.VisualBasic.Right(lemme_beta, 1) = "s" Then lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 1) & "j"

                        ' Everything after the first "@" is kept, so for "abc@12@XYZ@" the code is
                        ' "12@XYZ@", the id and morph code with their separators.
                        code = Mid(texte_verset, InStr(texte_verset, "@") + 1, texte_verset.Length)
                        fctNavigationGenerale.LireCodeMorph_BW(code, code_decode)
                        code_decode = code

                        Exit Do

                    End If
                End If
            Loop
        Catch err_log As Exception
            BP_Log(err_log.Message & err_log.StackTrace & vbNewLine & err_log.StackTrace)
        End Try
        read_file.Close()
    End Sub

End Class
