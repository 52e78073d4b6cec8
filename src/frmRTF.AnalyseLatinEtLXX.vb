' Looks up a selected word in Latin or Septuagint text files and shows the result in the
' RichTextBox of frmAnalyseMorphologique_Grec. For Latin, AnalyseLatin_RTF finds the word's '*'
' header and gathers the lemma, the analysis lines and the English text that follow it, then calls
' DefinitionLatinFrançais to take that lemma's French entry from a second file. For the
' Septuagint, AnalyseLXX_RTF works out the passage and the word's position and calls
' RecupereCodeMorphMotGrecLXXUnicode. That method takes the verse line from one file, writes its
' tokens one per line to another, and picks the token at that position; the Strong number and
' definition then come through Fctnavigationgenerale. Both display methods build a labelled text
' block, colour the word blue and each label green, and move focus to frmMain.txtConcordance
' before the dialog is shown. File paths come from EmplacementDuFichier keyed by number strings,
' and errors raised while lines are read are logged with BP_Log rather than raised.
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Results come back through the ByRef parameters. lemme is set only when it arrives empty, and
    ''' definition_en is appended to, so callers should pass empty strings to get values for this
    ''' word alone.
    ''' </summary>
    Public Sub AnalyseLatin_RTF(ByVal mot As String, ByRef lemme As String, ByRef analyse As String, ByRef definition_fr As String, ByRef definition_en As String)

        Dim fichier_AnaMorph As String = ""
        Fctnavigationgenerale.EmplacementDuFichier("38", fichier_AnaMorph)

        Dim Lecteur_AnaMorph_Latin As New System.IO.StreamReader(fichier_AnaMorph)
        Dim fin_sens As Boolean = False
        Dim ligne As String = ""
        ' An entry header is the word prefixed with '*', alone on its line. The key is built here,
        ' before the 'que' stripping below, so the search uses the word as given.
        Dim mot_rech As String = "*" & mot
        Dim new_ligne As String = ""
        Dim new_analyse As String = ""

        'rq : Pas de pb de contradiction car tant que l'on a pas tronqué le suffixe, cette condition n'est pas activée
        If Microsoft.VisualBasic.Right(mot, 3) = "que" Then
            ' For 'rosaque' the heading shown becomes 'rosa', and only those four letters are
            ' coloured blue later.
            mot = Mid(mot, 1, mot.Length - 3)
        End If

        Try

            Do While Lecteur_AnaMorph_Latin.Peek <> -1

                ligne = Lecteur_AnaMorph_Latin.ReadLine
                new_ligne = ligne.ToLower

                ' A header matches only when it is exactly the key, because equal length plus
                ' containment means equality. The test is tried case-sensitively and then on
                ' lowercased copies, so '*Rosa' matches a search for 'rosa'.
                If (InStr(ligne, mot_rech) <> 0 And Len(ligne) = Len(mot_rech)) Or (InStr(new_ligne, mot_rech.ToLower) <> 0 And Len(new_ligne) = Len(mot_rech.ToLower)) Then

                    ' Reads the lines after the header until the next '*' header or the end of the
                    ' file. fin_sens is never set back to False, so this block runs for the first
                    ' matching header only.
                    Do While fin_sens = False
                        ligne = Lecteur_AnaMorph_Latin.ReadLine
                        If ligne Is Nothing Then Exit Do
                        ' The text before the first comma of the first line that has one becomes
                        ' the lemme, so 'rosa, rosae' gives 'rosa'.
                        If InStr(ligne, ",") <> 0 AndAlso lemme = "" Then
                            lemme = Mid(ligne, 1, InStr(ligne, ",") - 1)
                        End If
                        ' A line starting with '*' is the next entry's header and ends the scan
                        ' after this pass.
                        If Mid(ligne, 1, 1) = "*" Then
                            fin_sens = True
                        End If
                        If ligne <> "" Then
                            ligne = ligne & " "
                            AnalyseMorphoLatin(ligne)
                            ' The first non-empty line starts the analysis. After that, a line
                            ' with no '-', no lemme and no '*' is taken as English definition
                            ' text, and any other line is added to the analysis on its own line
                            ' after '> '.
                            If new_analyse <> "" Then
                                If InStr(ligne, "-") = 0 And InStr(ligne, lemme) = 0 And InStr(ligne, "*") = 0 Then
                                    definition_en = definition_en & " " & ligne
                                Else
                                    ' Reaching the next header once the analysis has begun leaves
                                    ' the loop without adding that header.
                                    If InStr(ligne, "*") <> 0 Then
                                        Exit Do
                                    End If
                                    new_analyse = new_analyse & vbNewLine & ">" & " " & ligne
                                End If
                            Else
                                new_analyse = ligne
                            End If
                        End If
                    Loop
                End If

            Loop

        Catch Err As Exception
            ' The error is only logged, so whatever was gathered before the failure is still
            ' displayed.
            BP_Log(Err.Message & Err.StackTrace & vbNewLine & Err.StackTrace)
        Finally
            Lecteur_AnaMorph_Latin.Close()
        End Try

        ' The French definition is looked up by the lemme found above, not by the word form.
        DefinitionLatinFrançais(lemme, definition_fr)

        analyse = new_analyse

        ' Each label follows a newline and precedes ' : '; the colouring loops below search for
        ' these label strings.
        Dim message As String = mot & vbNewLine & "Lemme" & " : " & lemme & vbNewLine & "Analyse" & " : " & analyse & vbNewLine & "Définition (fr)" & " : " & Trim(definition_fr) & vbNewLine & "Définition (en)" & " : " & Trim(definition_en)
        frmAnalyseMorphologique_Grec.RTF.Text = message
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = mot.Length
        ' The word heads the text, so selecting its first mot.Length characters colours exactly
        ' that word blue.
        frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue

        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        Dim end_file As Integer = frmAnalyseMorphologique_Grec.RTF.TextLength
        Dim init_position As Integer = 0
        mot_rech = "Lemme "
        ' Colours each occurrence of the label from the first to the last. Find selects the next
        ' match at or after init_position, and init_position then moves one past that match. With
        ' matches at 10 and 40: 0<40 colours 10 and moves to 11, then 11<40 colours 40 and moves
        ' to 41, and the loop stops. Definition text that happens to contain a label is coloured
        ' too.
        Dim last_occurence As Integer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_rech)
        While init_position < last_occurence ' Récupère le prochain iterator trouvé dans le doc
            frmAnalyseMorphologique_Grec.RTF.Find(mot_rech, init_position, end_file, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            init_position = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_rech, init_position) + 1 ' Réinitialise le point de démarrage de la recherche après la dernière occurence du mot recherché
        End While


        init_position = 0
        mot_rech = "Analyse "
        last_occurence = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_rech)
        While init_position < last_occurence ' Récupère le prochain iterator trouvé dans le doc
            frmAnalyseMorphologique_Grec.RTF.Find(mot_rech, init_position, end_file, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            init_position = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_rech, init_position) + 1 ' Réinitialise le point de démarrage de la recherche après la dernière occurence du mot recherché
        End While

        init_position = 0
        ' Unlike the other labels, this one has no trailing space, so the search string ends at
        ' the closing parenthesis.
        mot_rech = "Définition (fr)"
        last_occurence = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_rech)
        While init_position < last_occurence ' Récupère le prochain iterator trouvé dans le doc
            frmAnalyseMorphologique_Grec.RTF.Find(mot_rech, init_position, end_file, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            init_position = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_rech, init_position) + 1 ' Réinitialise le point de démarrage de la recherche après la dernière occurence du mot recherché
        End While

        init_position = 0
        mot_rech = "Définition (en)"
        last_occurence = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_rech)
        While init_position < last_occurence ' Récupère le prochain iterator trouvé dans le doc
            frmAnalyseMorphologique_Grec.RTF.Find(mot_rech, init_position, end_file, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            init_position = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_rech, init_position) + 1 ' Réinitialise le point de démarrage de la recherche après la dernière occurence du mot recherché
        End While



        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = 0
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()
        frmMain.txtConcordance.Focus()
        ' The dialog is shown modally only when frmDicoGR is hidden; otherwise the text is filled
        ' in but no dialog is opened here.
        If frmDicoGR.Visible = False Then frmAnalyseMorphologique_Grec.ShowDialog()

    End Sub

    ''' <summary>
    ''' The head line must start with '@ ', then the lemma, then one of ',', ':', ' :' or ' ('. With
    ''' latin 'rosa', '@ rosa, ae' matches but '@ rosarium' does not. The following lines, up to the
    ''' next line containing '@', are trimmed and joined with single spaces. If nothing matches,
    ''' definition keeps the value passed in.
    ''' </summary>
    Public Sub DefinitionLatinFrançais(ByVal latin As String, ByRef definition As String)

        Dim fichier_AnaMorph As String = ""
        Fctnavigationgenerale.EmplacementDuFichier("39", fichier_AnaMorph)

        Dim Lecteur_AnaMorph_Latin As New System.IO.StreamReader(fichier_AnaMorph)
        Dim ligne As String = ""
        Dim mot_rech_1 As String = "@ " & latin & ","
        Dim mot_rech_2 As String = "@ " & latin & ":"
        Dim mot_rech_3 As String = "@ " & latin & " :"
        Dim mot_rech_4 As String = "@ " & latin & " ("

        Try

            Do While Lecteur_AnaMorph_Latin.Peek <> -1
                ligne = Lecteur_AnaMorph_Latin.ReadLine

                If Mid(ligne, 1, Len(mot_rech_1)) = mot_rech_1 Or Mid(ligne, 1, Len(mot_rech_2)) = mot_rech_2 Or Mid(ligne, 1, Len(mot_rech_3)) = mot_rech_3 Or Mid(ligne, 1, Len(mot_rech_4)) = mot_rech_4 Then
                    definition = ligne
                    Do While True
                        ligne = Lecteur_AnaMorph_Latin.ReadLine
                        ' Exit Try leaves both loops at once, so only the first matching entry is
                        ' used and the rest of the file is not read.
                        If ligne Is Nothing Then Exit Try
                        If InStr(ligne, "@") <> 0 Then Exit Try
                        definition = definition & " " & Trim(ligne)
                    Loop
                End If

            Loop

        Catch Err As Exception
            BP_Log(Err.Message & Err.StackTrace & vbNewLine & Err.StackTrace)
        End Try
        ' This line runs after the Catch as well, so the reader is closed whether or not a read
        ' failed. The constructor above is outside the Try, so a missing file still raises to the
        ' caller.
        Lecteur_AnaMorph_Latin.Close()
        ' Removes every '@', including the one opening the head line, so '@ rosa, ae' becomes '
        ' rosa, ae'. AnalyseLatin_RTF trims the result for display.
        definition = Replace(definition, "@", "")
    End Sub


    Private Sub AnalyseLXX_RTF(ByVal mot As String, ByVal lemme As String, ByVal analyse As String, ByVal definition_fr As String)

        Dim fichier As String = ""
        Fctnavigationgenerale.EmplacementDuFichier("41", fichier)

        Dim abrev As String = ""
        Dim livre As String = ""
        Dim chapitre As String = ""
        Dim verset As String = ""
        Dim reference_passage As String = ""
        Dim compteur As Integer = 0
        Dim mot_beta As String = ""

        Dim mot_repere As String = "*" & mot
        Dim new_analyse As String = ""
        Dim strong As String = ""
        Dim code As String = ""
        Dim code_depart As String = ""
        Dim lemme_beta As String = ""
        Dim definition_grec As String = ""
        Dim savoir_comment_est_ecrit_lemme As String = ""
        Dim complement_definition As String = ""

        fctNavigationGenerale.DeterminerPassage_FeuilleActive(livre, chapitre, verset, reference_passage)
        fctNavigationGenerale.DecodeAbrev(livre, abrev)
        ' compteur, the word's position, chooses which '@' token
        ' RecupereCodeMorphMotGrecLXXUnicode returns. mot_beta fills the argument that callee
        ' places after the colon of its search key.
        DeterminePosition_MotSelectionne(mot, compteur, mot_beta)
        ' code_depart receives the raw code after '@', and code the value shown on the Analyse
        ' line. lemme_beta receives the lemma in the form the Strong lookups below take.
        RecupereCodeMorphMotGrecLXXUnicode(mot, lemme_beta, compteur, abrev, chapitre, mot_beta, code_depart, code)
        fctNavigationGenerale.BetaVersUnicodeGrec(lemme_beta, savoir_comment_est_ecrit_lemme)
        fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(lemme_beta, strong, definition_grec)
        ' If the first lookup returns '-' for the Strong number, a search within the current book
        ' is tried instead.
        If strong = "-" Then fctNavigationGenerale.Strong_Depuis_Livre_BaseTauberBeta(lemme_beta, livre, strong, definition_grec)
        If complement_definition <> "" Then definition_grec = definition_grec & vbNewLine & complement_definition
        Try
            ' Keeps only the trimmed text between the first and second ';', so 'x; y; z' gives
            ' 'y'. With a single ';', the second Mid gets length -1 and throws, and the empty
            ' Catch leaves the untrimmed text after the first ';'.
            If InStr(definition_grec, ";") <> 0 Then
                definition_grec = Mid(definition_grec, InStr(definition_grec, ";") + 1, definition_grec.Length)
                definition_grec = Mid(definition_grec, 1, InStr(definition_grec, ";") - 1)
                definition_grec = Trim(definition_grec)
            End If
        Catch ex As Exception
        End Try
        ' An empty definition, whether from the lookups or from the slicing above, falls back to
        ' Definition_Strong_LXX.
        If definition_grec = "" Then
            fctNavigationGenerale.Definition_Strong_LXX(lemme_beta, definition_grec)
        End If

        analyse = new_analyse

        Dim message As String = mot & vbNewLine & "Lemme" & " : " & savoir_comment_est_ecrit_lemme & vbNewLine & "Strong" & " : " & strong & vbNewLine & "Analyse" & " : " & code & vbNewLine & "Définition" & " : " & Trim(definition_grec)

        ' The font is set before the text is assigned, so the whole block uses SBL Greek 14.
        frmAnalyseMorphologique_Grec.RTF.Font = New Font("SBL Greek", 14)
        frmAnalyseMorphologique_Grec.RTF.Text = message
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = mot.Length
        frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue

        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        Dim end_file As Integer = frmAnalyseMorphologique_Grec.RTF.TextLength
        Dim init_position As Integer = 0
        mot_repere = "Lemme "
        Dim last_occurence As Integer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_repere)
        ' Same label colouring as in AnalyseLatin_RTF, applied here to the four labels of this
        ' block.
        While init_position < last_occurence ' Récupère le prochain iterator trouvé dans le doc
            frmAnalyseMorphologique_Grec.RTF.Find(mot_repere, init_position, end_file, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            init_position = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_repere, init_position) + 1 ' Réinitialise le point de démarrage de la recherche après la dernière occurence du mot recherché
        End While

        init_position = 0
        mot_repere = "Analyse "
        last_occurence = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_repere)
        While init_position < last_occurence ' Récupère le prochain iterator trouvé dans le doc
            frmAnalyseMorphologique_Grec.RTF.Find(mot_repere, init_position, end_file, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            init_position = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_repere, init_position) + 1 ' Réinitialise le point de démarrage de la recherche après la dernière occurence du mot recherché
        End While

        init_position = 0
        mot_repere = "Strong "
        last_occurence = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_repere)
        While init_position < last_occurence ' Récupère le prochain iterator trouvé dans le doc
            frmAnalyseMorphologique_Grec.RTF.Find(mot_repere, init_position, end_file, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            init_position = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_repere, init_position) + 1 ' Réinitialise le point de démarrage de la recherche après la dernière occurence du mot recherché
        End While

        init_position = 0
        mot_repere = "Définition "
        last_occurence = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_repere)
        While init_position < last_occurence ' Récupère le prochain iterator trouvé dans le doc
            frmAnalyseMorphologique_Grec.RTF.Find(mot_repere, init_position, end_file, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            init_position = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_repere, init_position) + 1 ' Réinitialise le point de démarrage de la recherche après la dernière occurence du mot recherché
        End While

        frmAnalyseMorphologique_Grec.RTF.DeselectAll()
        frmMain.txtConcordance.Focus()
        ' Unlike the Latin view, this dialog is shown whether or not frmDicoGR is visible.
        frmAnalyseMorphologique_Grec.ShowDialog()

    End Sub

    ''' <summary>
    ''' Returns, from the pos_du_mot-th token containing '@' in the matched verse line, the text
    ''' before '@' as the lemma and the text after it as the code.
    ''' </summary>
    Private Sub RecupereCodeMorphMotGrecLXXUnicode(ByVal mot As String, ByRef lemme_beta As String, ByVal pos_du_mot As Integer, ByVal abrev As String, ByVal chapitre As String, ByVal verset As String, ByRef code As String, ByRef code_decode As String)

        'Préparer un fichier temporaire ou seule la ligne correspondant aux masques sera enregistrée.
        Dim nom_fichier_lxx As String = ""
        Fctnavigationgenerale.EmplacementDuFichier("42", nom_fichier_lxx)
        Dim lecteur_Tischendorf As New System.IO.StreamReader(nom_fichier_lxx)
        Dim fin_sens As Boolean = False
        Dim ligne As String = ""
        ' The trailing space stops the key for verse 1 from matching the line of verse 10.
        Dim mot_rech As String = abrev & " " & chapitre & ":" & verset & " "
        Dim totalite_chapitre As String = ""

        Dim compteur As Integer
        Try

            While lecteur_Tischendorf.Peek <> -1 And fin_sens = False

                ligne = lecteur_Tischendorf.ReadLine
                ligne = Trim(ligne)
                If InStr(ligne, mot_rech) <> 0 Then
                    While fin_sens = False
                        ' The matched line always contains ':' because the key does, so it is
                        ' taken at once. Setting fin_sens then ends the outer loop too, so only
                        ' the first matching line is used.
                        If InStr(ligne, ":") <> 0 Or ligne = "" Then
                            totalite_chapitre = totalite_chapitre & ligne
                            fin_sens = True
                            Exit While
                        End If
                    End While

                End If
            End While

        Catch Err As Exception
            BP_Log(Err.Message & Err.StackTrace & vbNewLine & Err.StackTrace)
        Finally
            lecteur_Tischendorf.Close()
        End Try

        ' Removing the key leaves only the verse's tokens, and turning each space into a newline
        ' puts one token on each line for the counting loop below.
        totalite_chapitre = Replace(totalite_chapitre, mot_rech, "")
        totalite_chapitre = Trim(totalite_chapitre)
        totalite_chapitre = Replace(totalite_chapitre, " ", vbNewLine)

        Fctnavigationgenerale.EmplacementDuFichier("43", nom_fichier_lxx)

        ' The tokens are written to the file keyed '43' and read back with a new reader, since the
        ' first reader was closed in Finally.
        Fctnavigationgenerale.EnregistreCeDocument(totalite_chapitre, nom_fichier_lxx)
        lecteur_Tischendorf = New System.IO.StreamReader(nom_fichier_lxx)
        compteur = 0

        Try

            While lecteur_Tischendorf.Peek <> -1

                ligne = lecteur_Tischendorf.ReadLine
                ligne = Trim(ligne)
                If ligne <> "" Then
                    ' Only lines containing '@' are counted, so the word's position is its ordinal
                    ' among those tokens.
                    If InStr(ligne, "@") <> 0 Then
                        compteur = compteur + 1
                    End If
                    If compteur = pos_du_mot Then
                        ' Trace: the token 'abcs@XY' at the wanted position gives lemme_beta
                        ' 'abcj', because a final 's' becomes 'j', and code 'XY'.
                        lemme_beta = Mid(ligne, 1, InStr(ligne, "@") - 1)
                        If Microsoft.VisualBasic.Right(lemme_beta, 1) = "s" Then lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 1) & "j"
                        code = Mid(ligne, InStr(ligne, "@") + 1, ligne.Length)

                        Fctnavigationgenerale.LireCodeMorph_BW(code, code_decode)
                        code_decode = code
                        Exit While
                    End If
                End If
            End While

        Catch Err As Exception
            ' A failure is only logged, and lemme_beta and the codes keep whatever they held
            ' before.
            BP_Log(Err.Message & Err.StackTrace & vbNewLine & Err.StackTrace)
        End Try
        lecteur_Tischendorf.Close()

    End Sub
End Class
