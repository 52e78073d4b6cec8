' Looks up Hebrew and Latin words in text files whose paths come from EmplacementDuFichier by
' numeric key, cuts lemma, Strong number, morphology and definitions out of the matching lines
' with InStr and Mid, and writes a labelled summary into the RTF box of
' frmAnalyseMorphologique_Grec. AnalyseHebreu_RTF reads book, chapter and verse from frmMain and
' chains DefinitionStrong, the morphology helpers and LireCodeMorph_WHM.
' AnalyseGlobale_MotHebreuUnicode reads the block of a quoted word from another file, and
' AnalyseLatin_RTF passes the lemma it found to DefinitionLatinFrançais. Each reader is closed
' before its results are shown or passed on, and the dialog text must be set before the colouring
' passes that search it. ModifierTexteMorphChapitre rewrites a file, handing the filtered lines of
' the key "20" file to EnregistreCeDocument.
Imports System.IO

Partial Public Class frmRTF

    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------
    '
    'mots de la presentation
    '
    '------------------------------------------------------------------
    Private Sub AnalyseHebreu_RTF(ByVal mot As String, ByRef afficher As Boolean)

        'récupération du lemme, du strong et de la définition de ce lemme
        Dim livre As String = frmMain.cboLivres.Text
        ' Finds the line of the key "20" file that holds the current chapter reference and the
        ' word, takes the Strong number from it, then gathers lemma, definition and analysis
        ' through helpers into a four-line summary written to the dialog and the clipboard. When
        ' afficher is False the text is still written and copied, but the dialog is neither
        ' coloured nor shown; afficher is ByRef but never reassigned here.
        Dim chapitre As String = frmMain.txtChapitre.Text
        Dim verset As String = frmMain.txtVerset.Text

        'gestion du fichier BHS
        Dim Emplacement_texte_hebreu As String = ""
        Call EmplacementDuFichier("20", Emplacement_texte_hebreu)

        ' The reader is opened before the Try, so a missing or unreadable file raises to the
        ' caller instead of being logged by BP_Log.
        Dim RepHebreu As New IO.StreamReader(Emplacement_texte_hebreu)
        Dim lignetexte As String = ""
        ' The chapter is matched as a space, the number and a colon, so chapter 1 searches " 1:"
        ' and does not hit "11:", where the character before "1:" is a digit rather than a space.
        Dim recherche As String = " " & chapitre & ":"
        Dim carac As Integer = 0

        ' trouve ends the scan at the first line passing both tests; later matching lines in the
        ' file are never read.
        Dim trouve As Boolean = False
        Dim car As Integer = 0
        Dim nombre_mots As Integer = 0
        Dim caractere As String = ""

        Try

            While RepHebreu.Peek <> -1

                If trouve = True Then
                    Exit While
                End If

                lignetexte = RepHebreu.ReadLine

                ' Empty lines jump past the slash counting and cleanup straight to the match test,
                ' which an empty line can never pass.
                If lignetexte = "" Then GoTo fin
                'attention pas de moins de signe (-) à la fin des mots, sinon l'analyse morphologique ne se fait pas correctement
                'les codes morphologique se separent avec deux slashes, si le mot est coupé en deux, un moins (-) est ajoute à la fin du mot
                'on calcule ici le nombre de slash pour remonter correctement le nombre de mots
                For car = 1 To lignetexte.Length
                    ' Each "/" adds one to both carac and nombre_mots; these are running totals
                    ' across every line read so far, not per line.
                    caractere = Mid(lignetexte, car, 1)
                    If caractere = "/" Then
                        carac = carac + 1
                        nombre_mots = nombre_mots + 1
                    End If
                Next car
                ' Slashes and backslashes are stripped only after being counted, so the word test
                ' below sees segments joined, e.g. "ab/cd" becomes "abcd".
                lignetexte = Replace(lignetexte, "/", "")
                lignetexte = Replace(lignetexte, "\", "")
fin:
                ' carac also gains one per non-empty line, so at the match it equals the slashes
                ' plus the non-empty lines seen up to and including that line.
                If lignetexte <> "" Then carac = carac + 1

                ' Both tests must hold on the same line, and the word is tested as a substring, so
                ' a shorter word can match inside a longer one on a line with the right chapter.
                If InStr(lignetexte, recherche) <> 0 And InStr(lignetexte, mot) <> 0 Then
                    caractere = Mid(lignetexte, InStr(lignetexte, ".") + 1, Len(lignetexte))
                    caractere = Mid(caractere, 1, InStr(caractere, ";") - 1)

                    caractere = Mid(lignetexte, InStr(lignetexte, " ") + 1)
                    caractere = Mid(caractere, 1, InStr(caractere, ".") - 1)

                    trouve = True
                    Exit While
                End If

            End While

        Catch ex As Exception
            ' A read error is logged and swallowed; trouve keeps its value, so a failure before
            ' any match ends as "not found" with nothing shown.
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            RepHebreu.Close()
        End Try

        If trouve Then

            'code strong et analyse morphologique 
            Dim strong As String
            ' The Strong number is the second ";" field after the first "."; for "Gn
            ' 1:1.abc;7225;rest" the text after "." is "abc;7225;rest", after the first ";" it is
            ' "7225;rest", and cutting before the next ";" leaves "7225". Without that second ";"
            ' Mid gets a length of -1 and raises an ArgumentException outside the Try.
            strong = lignetexte.Substring(lignetexte.IndexOf(".") + 1)
            strong = Mid(strong, InStr(strong, ";") + 1, Len(strong))
            strong = Mid(strong, 1, InStr(strong, ";") - 1)
            strong = strong & ""

            Dim translitteration As String = ""
            Dim definition As String = ""
            Dim transcription As String = ""
            Dim semantique As String = ""
            ' translitteration and definition are read back after this call and shown as the lemma
            ' and the definition.
            Call DefinitionStrong("at", strong, translitteration, definition)

            definition = Trim(definition)
            ' Only one trailing ";" is dropped after trimming, so "beginning;" becomes "beginning"
            ' but "a;;" keeps one ";".
            If Microsoft.VisualBasic.Right(definition, 1) = ";" Then
                definition = Mid(definition, 1, definition.Length - 1)
            End If

            'RTF
            Dim annee As Integer = 0
            Dim position As Integer = 0
            ' annee and position are read back after this call; position is passed on to
            ' AnalyseMorphologiqueHebreu_WTM and both end up in the window title.
            Call DeterminerAnalyseMorphologiqueMotHebreu(mot, semantique, annee, position)
            Call AnalyseMorphologiqueHebreu_WTM(livre, chapitre, position, 0, "", "")

            'code livre
            Dim code_livre As String = ""
            Dim code_livre_strong As String = ""
            Dim code_morphologique As String = ""
            Call DecodeAbrev(livre, code_livre)
            ' semantique is cleared so the empty test below reflects only what LireCodeMorph_WHM
            ' produces from the transcription.
            semantique = ""

            ' The lemma goes to RecupereCodeMorphMotHebreuBHSUnicode together with the word, and
            ' the code returned in transcription, not code_morphologique, is what gets decoded
            ' next.
            code_livre_strong = translitteration

            'récupération du code morph à partir du mot
            Call RecupereCodeMorphMotHebreuBHSUnicode(mot, code_livre_strong, transcription, code_morphologique)

            'traduction du code morph en analyse morphologique
            Call LireCodeMorph_WHM(transcription, semantique)

            ' An empty analysis stops here with the blocking message keyed "BHS_PM", before the
            ' dialog text or the clipboard is touched.
            If semantique = "" Then
                MessageBloquant("BHS_PM")
                Exit Sub
            End If

            ' The labels "Lemme ", "Analyse ", "Strong " and "Définition " are what the colouring
            ' loops search for, so renaming one here needs the same change below.
            Dim phrase As String = mot & vbCrLf & "Lemme : " & translitteration & vbCrLf & _
                                   "Analyse : " & semantique & vbCrLf & _
                                   "Strong : " & strong & vbCrLf & _
                                   "Définition : " & definition
            frmAnalyseMorphologique_Grec.RTF.Text = phrase

            ' The clipboard receives the plain text whether or not the dialog is shown.
            Clipboard.SetText(phrase)

            If afficher = True Then
                frmAnalyseMorphologique_Grec.RTF.Font = New Font("SBL Hebrew", 14)
                ' The word occupies the first mot.Length characters, so selecting from 0 colours
                ' exactly the word blue.
                frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
                frmAnalyseMorphologique_Grec.RTF.SelectionLength = mot.Length
                frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue
                frmAnalyseMorphologique_Grec.RTF.DeselectAll()
            End If

            If afficher = True Then
                'grammaire
                Dim grammaire As String = ""
                Dim findstart As Integer = 0
                Dim findend As Integer = frmAnalyseMorphologique_Grec.RTF.TextLength()
                Dim pointer As Integer

                ' Each pass takes the label's last index as its bound, selects the next match from
                ' findstart with Find, colours it green and moves findstart one past the match, so
                ' a single occurrence at index p gives one pass ending with findstart = p + 1. A
                ' label at index 0 is never coloured, and a missing label gives -1, so the loop
                ' does not run.
                grammaire = "Lemme "
                pointer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(grammaire)
                While findstart < pointer
                    frmAnalyseMorphologique_Grec.RTF.Find(grammaire, findstart, findend, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    findstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(grammaire, findstart) + 1
                End While

                findstart = 0
                grammaire = "Analyse "
                pointer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(grammaire)
                While findstart < pointer
                    frmAnalyseMorphologique_Grec.RTF.Find(grammaire, findstart, findend, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    findstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(grammaire, findstart) + 1
                End While

                findstart = 0
                grammaire = "Strong "
                pointer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(grammaire)
                While findstart < pointer
                    frmAnalyseMorphologique_Grec.RTF.Find(grammaire, findstart, findend, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    findstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(grammaire, findstart) + 1
                End While

                findstart = 0
                grammaire = "Accent "
                pointer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(grammaire)
                While findstart < pointer
                    frmAnalyseMorphologique_Grec.RTF.Find(grammaire, findstart, findend, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    findstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(grammaire, findstart) + 1
                End While

                findstart = 0
                grammaire = "Définition "
                pointer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(grammaire)
                While findstart < pointer
                    frmAnalyseMorphologique_Grec.RTF.Find(grammaire, findstart, findend, RichTextBoxFinds.MatchCase)
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
                    findstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(grammaire, findstart) + 1
                End While

                ' The test uses phrase but the positions come from the box: Find("[") returns the
                ' bracket's index, so +1 starts just after it and the red span stops before "]";
                ' "[ab]" at index 10 colours characters 11 and 12.
                If InStr(phrase, "[") <> 0 Then
                    Dim pos_start As Integer = frmAnalyseMorphologique_Grec.RTF.Find("[") + 1
                    Dim pos_end As Integer = frmAnalyseMorphologique_Grec.RTF.Find("]")
                    frmAnalyseMorphologique_Grec.RTF.SelectionStart = pos_start
                    frmAnalyseMorphologique_Grec.RTF.SelectionLength = pos_end - pos_start
                    frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Red
                End If

                'deselectionne le texte
                frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
                frmAnalyseMorphologique_Grec.RTF.DeselectAll()

                ' The title shows position under "Verset" and annee under "Mot", exactly as they
                ' came back from DeterminerAnalyseMorphologiqueMotHebreu.
                frmAnalyseMorphologique_Grec.Text = "Verset : " & position.ToString & " , Mot : " & annee.ToString

                frmAnalyseMorphologique_Grec.RTF.DeselectAll()
                ' ShowDialog blocks until the window is closed, so the focus changes below take
                ' effect only after the user dismisses it.
                frmAnalyseMorphologique_Grec.ShowDialog()

                'On redonne le focus au concordance
                frmAnalyseMorphologique_Grec.TextBox1.Focus()
                frmAnalyseMorphologique_Grec.TextBox1.Visible = False
                frmMain.txtConcordance.Focus()

            End If
        End If
    End Sub

    '------------------------------------------------------------------
    '
    'mots de la concordance
    '
    '------------------------------------------------------------------
    Private Sub AnalyseGlobale_MotHebreuUnicode(ByVal mot As String, ByVal strong As String, ByVal uni As String, ByVal accent As String, ByVal versets As String, ByVal definition As String)

        ' Finds a concordance word in the key "12" file by its quoted form, collects the lines up
        ' to the closing "</w>" line, and extracts a digits-only Strong number and a
        ' comma-separated reference list. strong, uni, versets and definition are ByVal, so the
        ' values computed into them stay local; the summary appears in the non-modal dialog.
        Dim versetLignes As String

        Dim EmplacementHebreu_Codification As String = ""
        Call EmplacementDuFichier("12", EmplacementHebreu_Codification)

        Dim repHebreu As New IO.StreamReader(EmplacementHebreu_Codification)

        Dim ligneTexte As String = ""
        ' The word is wrapped in double quotes, so it matches only a complete quoted value: a
        ' search for abc finds "abc" but not "abcd".
        Dim recherche As String = """" & mot & """"

        Dim versetsEnLettre As String = ""

        '############################
        '
        ' RECUPERATION DES INFOS GLOBALES POUR LE MOT
        '
        '############################

        'Chercher le lemme dans classique
        Dim trouve As Boolean = False
        Try

            While repHebreu.Peek <> -1
                ligneTexte = repHebreu.ReadLine

                'on s'arrete lorsqu'on a trouve l'occurence du mot hebreu complet
                If trouve Then Exit While

                'trouver le mot dans le document
                If InStr(ligneTexte, recherche) Then
                    trouve = True

                    ' The matching line starts the block; following lines are appended with CRLF
                    ' until one containing "</w>", which is read but not kept.
                    versetLignes = ligneTexte

                    'compiler les lignes du verset dans la variable versets
                    While True
                        ligneTexte = repHebreu.ReadLine

                        If InStr(ligneTexte, "</w>") Then
                            Exit While
                        End If

                        versetLignes = versetLignes & vbCrLf & ligneTexte

                    End While

                End If

            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            repHebreu.Close()
            ' The assignment runs in Finally, so versetsEnLettre gets whatever was gathered even
            ' if reading stopped part-way.
            versetsEnLettre = versetLignes
        End Try

        'avertir si la cible a ete trouvee
        If trouve = False Then
            MessageBox.Show("Mot non trouvé", "Mot inconnu", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        '############
        'EXTRACTIONS DES INFOS GLOBALES
        '############

        ' strong
        strong = Mid(versetsEnLettre, InStr(versetsEnLettre, "a="), Len(versetsEnLettre))
        ' For a block holding a="1234"> the first Mid keeps the text from "a=", dropping three
        ' characters leaves 1234">, cutting up to and including the first ">" leaves 1234"> and
        ' the digit filter below reduces it to 1234.
        strong = Mid(strong, 4, Len(strong))
        strong = Mid(strong, 1, InStr(strong, ">"))

        'verifier qu'il s'agit bien d'un nombre
        Dim resultat = ""
        Dim compteur As Integer = 1
        Dim carac As String = ""

        ' Only characters that IsNumeric accepts are kept, in order, so quotes and ">" vanish; a
        ' value with no digits yields an empty string.
        For compteur = 1 To strong.Length
            carac = Mid(strong, compteur, 1)

            If IsNumeric(carac) Then
                resultat = resultat & carac
            End If

        Next compteur

        strong = resultat

        ' Everything up to the first ">" of the block is discarded, leaving the reference list.
        versetsEnLettre = Mid(versetsEnLettre, InStr(versetsEnLettre, ">") + 1, versetsEnLettre.Length)

        ' Lines "<r>1:1</r>" and "<r>2:3</r>" joined by CRLF become "1:1, 2:3, "; Trim removes the
        ' last space and Substring drops the final comma, giving "1:1, 2:3".
        versetsEnLettre = Replace(versetsEnLettre, "<r>", "")
        versetsEnLettre = Replace(versetsEnLettre, "</r>", ", ")
        versetsEnLettre = Replace(versetsEnLettre, vbTab & vbTab, " ")
        versetsEnLettre = Replace(versetsEnLettre, vbCrLf, "")

        versets = Trim(versetsEnLettre)
        versets = versets.Substring(0, versets.Length - 1)

        '------------------------------------------------------------------
        'translitteration
        'definition
        Call DefinitionStrong("at", strong, uni, definition)

        Dim phrase As String
        'mot etudie
        phrase = mot & vbCrLf & "Lemme : " & uni & vbCrLf & _
                 "Strong : " & strong & vbCrLf & _
                 "Définition : " & definition

        frmAnalyseMorphologique_Grec.RTF.Text = phrase
        frmAnalyseMorphologique_Grec.RTF.Font = New Font("SBL Hebrew", 14)
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()
        ' Show instead of ShowDialog leaves the window non-modal, so this method returns while the
        ' dialog stays open.
        frmAnalyseMorphologique_Grec.Show()
        frmAnalyseMorphologique_Grec.Focus()

    End Sub

    '------------------------------------------------------------------
    '
    'Recuperation de la morphologie de l'analyse à partir du code morph
    '
    '------------------------------------------------------------------
    Private Sub RecupereMorphologieHebreu(ByVal position As Integer, ByRef code As String, ByRef analyse As String)
        'position --> position du verset et du mot dans le document
        '-------------------------
        'ouverture du fichier
        Dim Emplacement_Bible_Morph As String = ""
        ' Counts non-blank lines of the key "21" file until the count equals position, takes that
        ' line's text after its first "@" as the morph code and lets LireCodeMorph_WHM turn it
        ' into analysis. position counts only non-blank trimmed lines from 1: with lines "a", "",
        ' "b", position 2 selects "b".
        Call EmplacementDuFichier("21", Emplacement_Bible_Morph)

        Dim RepMorph As New IO.StreamReader(Emplacement_Bible_Morph)
        Dim ligneTexte As String = ""
        Dim carac As Integer = 0

        Try

            'va chercher le numero de verset et du mot correspondant à sa position
            'analyse
            While RepMorph.Peek <> -1

                ligneTexte = RepMorph.ReadLine
                ligneTexte = Trim(ligneTexte)

                If ligneTexte <> "" Then carac = carac + 1
                ' The GoTo leaves the loop with ligneTexte holding the selected line; if position
                ' exceeds the non-blank line count, the loop runs out and ligneTexte is the last
                ' line read.
                If carac = position Then GoTo fin

            End While
fin:
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            RepMorph.Close()
        End Try

        'isoler le code morphologique
        code = ""
        ' With no "@" InStr returns 0 and Mid starts at 1, so the whole line becomes the code;
        ' "xx@ABC" gives "ABC".
        code = Mid(ligneTexte, InStr(ligneTexte, "@") + 1, ligneTexte.Length)
        'transformer le code morphologique en analyse morphologique
        Call LireCodeMorph_WHM(code, analyse)
    End Sub

    '------------------------------------------------------------------
    '
    ' Modifier la morphologie des versets selon la translitteration attribuee pour le grec
    ' Les recherches de signes grecs se font de facon litterale, l'utilisation de "$" n'est pas permise
    '
    '------------------------------------------------------------------
    Private Sub ModifierTexteMorphChapitre(ByVal car As String)
        ' Keeps only the lines of the key "20" file that contain car as a literal substring and
        ' hands them, with the same path, to EnregistreCeDocument. Each kept line is prefixed with
        ' CRLF, so the collected text begins with a line break.
        Dim morp As String = ""
        Call EmplacementDuFichier("20", morp)

        Dim RepLxx As New IO.StreamReader(morp)
        Dim ligneTexte As String = ""
        Dim rechercheMot As String = car
        Dim document As String = ""

        Try

            'va chercher le numero de verset et du mot correspondant à sa position
            'analyse
            While RepLxx.Peek <> -1

                ligneTexte = RepLxx.ReadLine

                If InStr(ligneTexte, rechercheMot) <> 0 Then
                    document = document & vbCrLf & ligneTexte
                End If

            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            RepLxx.Close()
        End Try

        ' The reader was closed in Finally before this call, so this method no longer holds the
        ' file open when its path is passed on.
        Call EnregistreCeDocument(document, morp)

    End Sub

    '------------------------------------------------------------------
    '
    ' Analyse Latin
    '
    '------------------------------------------------------------------
    Public Sub AnalyseLatin_RTF(ByVal mot As String, ByRef lemme As String, ByRef analyse As String, ByRef definition_fr As String, ByRef definition_en As String)
        '---------------------------------------------------------------------------
        'gestion de l'analyse morphologique

        Dim EmplacementBibleMorpho As String = ""
        ' Finds the entry for mot in the key "38" file, where an entry opens with a line "*" plus
        ' the word, and reads on to the next "*" line: the first non-empty line becomes the
        ' analysis, later ones become English definition or further analysis lines. The French
        ' definition comes from DefinitionLatinFrançais via the lemma, and all four results are
        ' returned ByRef and shown in the dialog.
        Call EmplacementDuFichier("38", EmplacementBibleMorpho)

        Dim RepMorpho As New IO.StreamReader(EmplacementBibleMorpho)
        Dim trouve As Boolean = False

        Dim ligneTexte As String = ""
        ' Rebuilt once the "que" ending is cut below, so the file lookup and the window both use
        ' the shortened word.
        Dim recherche As String = "*" & mot
        Dim texteMiniscule As String = ""

        Dim analyse_html As String = ""

        'Le mot est au pluriel, supprimer le pluriel pour avoir l'analyse grammaticale
        If Microsoft.VisualBasic.Right(mot, 3) = "que" Then
            ' "populusque" becomes "populus" and the search key "*populus"; mot itself is
            ' shortened, which affects the blue span later.
            mot = Mid(mot, 1, mot.Length - 3)
            recherche = "*" & mot
        End If

        '------------------------------
        Try

            While RepMorpho.Peek <> -1

                ligneTexte = RepMorpho.ReadLine
                ' And binds tighter than Or, so the test has two alternatives: containment with
                ' equal length, meaning the line equals the key exactly, or the same equality
                ' after lowercasing, which lets "*Populus" match key "*populus".
                texteMiniscule = ligneTexte.ToLower()

                'la ligne contient le mot recherche en caracteres minuscules ou majuscules
                If InStr(ligneTexte, recherche) <> 0 And Len(ligneTexte) = Len(recherche) _
                    Or InStr(texteMiniscule, recherche.ToLower) <> 0 And Len(texteMiniscule) = Len(recherche.ToLower) Then

                    'on verifie que l'on ne plus encore rencontre l'asterisque

                    'analyse grammaticale
                    While Not trouve
                        ' Reading stops at a line starting with "*" or at end of file; trouve then
                        ' stays True, so no later match re-enters this loop, although the outer
                        ' loop still reads to the end of the file.
                        ligneTexte = RepMorpho.ReadLine
                        If ligneTexte Is Nothing Then Exit While

                        ' The lemma is the text before the first comma of the first line that has
                        ' one, taken only while lemme is empty, so a non-empty lemme from the
                        ' caller is kept.
                        If InStr(ligneTexte, ",") <> 0 AndAlso lemme = "" Then lemme = Mid(ligneTexte, 1, InStr(ligneTexte, ",") - 1)

                        'si on est au debut d'un nouveau mot, on sort
                        If Mid(ligneTexte, 1, 1) = "*" Then trouve = True

                        ' Each non-empty line gets a trailing space and goes through
                        ' AnalyseMorphoLatin first. The first one becomes analyse_html; after that
                        ' a line with no "-", no lemma and no "*" goes to definition_en, one
                        ' containing "*" ends the loop, and anything else joins the analysis on a
                        ' new line prefixed "> ".
                        If ligneTexte <> "" Then
                            ligneTexte = ligneTexte & " "
                            Call AnalyseMorphoLatin(ligneTexte)
                            If analyse_html <> "" Then
                                If InStr(ligneTexte, "-") = 0 _
                                And InStr(ligneTexte, lemme) = 0 _
                                And InStr(ligneTexte, "*") = 0 Then
                                    definition_en = definition_en & " " & ligneTexte
                                ElseIf InStr(ligneTexte, "*") Then
                                    Exit While
                                Else
                                    analyse_html = analyse_html & vbCrLf & "> " & ligneTexte
                                End If
                            Else
                                analyse_html = ligneTexte
                            End If
                        End If
                    End While

                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            RepMorpho.Close()
        End Try

        ' The French definition is looked up with the lemma found above, not with mot.
        Call DefinitionLatinFrançais(lemme, definition_fr)
        analyse = analyse_html

        ' "Définition (fr)" and "Définition (en)" are searched below without a trailing space,
        ' unlike "Lemme " and "Analyse ".
        Dim phrase As String = mot & vbCrLf & "Lemme : " & lemme & vbCrLf & _
                               "Analyse : " & analyse & vbCrLf & _
                               "Définition (fr) : " & Trim(definition_fr) & vbCrLf & _
                               "Définition (en) : " & Trim(definition_en)
        frmAnalyseMorphologique_Grec.RTF.Text = phrase
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = mot.Length
        frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        'disposer la texte de grammaire en vert
        Dim grammaire As String = ""
        Dim findstart As Integer = 0
        Dim findend As Integer = frmAnalyseMorphologique_Grec.RTF.TextLength()
        Dim pointer As Integer

        grammaire = "Lemme "
        pointer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(grammaire)
        While findstart < pointer
            frmAnalyseMorphologique_Grec.RTF.Find(grammaire, findstart, findend, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            findstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(grammaire, findstart) + 1
        End While

        findstart = 0
        grammaire = "Analyse "
        pointer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(grammaire)
        While findstart < pointer
            frmAnalyseMorphologique_Grec.RTF.Find(grammaire, findstart, findend, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            findstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(grammaire, findstart) + 1
        End While

        findstart = 0
        grammaire = "Définition (fr)"
        pointer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(grammaire)
        While findstart < pointer
            frmAnalyseMorphologique_Grec.RTF.Find(grammaire, findstart, findend, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            findstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(grammaire, findstart) + 1
        End While

        findstart = 0
        grammaire = "Définition (en)"
        pointer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(grammaire)
        While findstart < pointer
            frmAnalyseMorphologique_Grec.RTF.Find(grammaire, findstart, findend, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            findstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(grammaire, findstart) + 1
        End While

        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = 0
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        'mettre le focus sur la concordance
        frmMain.txtConcordance.Focus()

        ' The dialog opens modally only while frmDicoGR is hidden; otherwise its text is prepared
        ' but it is not opened here.
        If Not frmDicoGR.Visible Then
            frmAnalyseMorphologique_Grec.ShowDialog()
        End If

    End Sub

    Public Sub DefinitionLatinFrançais(ByVal latin As String, ByRef definition As String)

        ' Finds in the key "39" file the first line starting with "@ ", the Latin word and one of
        ' ",", ":", " :" or " (", then appends each following line, trimmed and space-separated,
        ' until a line containing "@" or end of file. The separator keeps prefixes apart: for
        ' "amo", "@ amo, ..." matches but "@ amor, ..." does not. With no match, definition keeps
        ' the value it came in with.
        Dim Latin_Francais As String = ""
        Call EmplacementDuFichier("39", Latin_Francais)

        Dim rep_Latin_Francais As New IO.StreamReader(Latin_Francais)

        Dim ligne As String = ""
        Dim rechercheDefinition_virgule As String = "@ " & latin & ","
        Dim rechercheDefinition_deuxpoints As String = "@ " & latin & ":"
        Dim rechercheDefinition_espacedeuxpoints As String = "@ " & latin & " :"
        Dim rechercheDefinition_parenthese As String = "@ " & latin & " ("

        Try

            While rep_Latin_Francais.Peek <> -1
                ligne = rep_Latin_Francais.ReadLine

                If Mid(ligne, 1, Len(rechercheDefinition_virgule)) = rechercheDefinition_virgule _
                Or Mid(ligne, 1, Len(rechercheDefinition_deuxpoints)) = rechercheDefinition_deuxpoints _
                Or Mid(ligne, 1, Len(rechercheDefinition_espacedeuxpoints)) = rechercheDefinition_espacedeuxpoints _
                Or Mid(ligne, 1, Len(rechercheDefinition_parenthese)) = rechercheDefinition_parenthese Then

                    ' The header line is kept in definition; its "@" is removed at the end along
                    ' with any others.
                    definition = ligne

                    While True
                        ligne = rep_Latin_Francais.ReadLine
                        ' GoTo fin leaves both loops and the Try at once; fin is also reached
                        ' after the Catch, so the reader is closed on either path.
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then GoTo fin
                        definition = definition & " " & Trim(ligne)
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
fin:
        rep_Latin_Francais.Close()
        ' Every "@" is stripped, so "@ amo, aimer" becomes " amo, aimer" with its leading space
        ' kept; AnalyseLatin_RTF trims it for display.
        definition = Replace(definition, "@", "")

    End Sub


End Class
