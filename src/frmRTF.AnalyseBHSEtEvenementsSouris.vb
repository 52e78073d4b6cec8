' Gathers a Hebrew word's morphology, Strong key and English definition into a coloured text shown
' modally in frmAnalyseMorphologique_Grec, after locating the word's morphology code by counting
' marked lines in a data file. Two statistics routines work as a pair: IncrementationStats appends
' running "book,count" lines for consecutive references, and TraitementStats later reduces such a
' file by keeping the last line before each change of book. The event handlers keep frmMain in
' step with this window: showing it copies the active sheet's passage into the main form,
' selection changes set the search button's state and tooltip, and a right click picks the word
' under the mouse for the context menu. ObtenirMotSousLaSouris extracts the space-delimited word
' at a screen point.
Imports System.IO
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs its steps in order, each feeding the next through ByRef outputs: the active sheet's
    ''' passage, the word's position in the verse, the morphology code found at that position, its
    ''' decoded analysis, then the Strong key, root and English definition. The result is written as
    ''' five labelled lines into the analysis window, which is then shown modally.
    ''' </summary>
    Private Sub AnalyseBHS_RTF(ByVal mot As String, ByVal lemme As String, ByVal analyse As String, ByVal definition_fr As String)
        ' Analyse Hébreu
        Dim Fichier As String = ""
        EmplacementDuFichier("41", Fichier) ' ROOT
        Dim abrev As String = ""
        Dim passage As String = ""
        Dim version As String = ""
        Dim chapitre As String = ""
        Dim verset As String = ""
        Dim MotLu As String = ""
        Dim mot_a_lire As String = "*" & mot
        Dim Code As String = ""
        Dim cle As String = ""
        Dim lemme_beta As String = ""
        Dim racine As String = ""
        Dim definition_en As String = ""
        Dim posdumot As Integer = 0
        Dim Code_morph As String = ""

        ' The abbreviation filled here is turned by DecodeAbrev into passage, which the later
        ' lookups receive in place of the abbreviation.
        DeterminerPassage_FeuilleActive(abrev, chapitre, verset, version)
        DecodeAbrev(abrev, passage)
        ' Déterminer la position du mot en cours dans le verset
        DeterminePosition_MotSelectionne(mot, posdumot, MotLu)

        ' Faire l'analyse morphologique
        AnalyseMorphologiqueHebreu_WTM(abrev, chapitre, MotLu, 0, "", "")

        ' Only posdumot decides which data line supplies Code_morph; the other arguments do not
        ' affect the choice.
        RecupereCodeMorphMotHebreuBHSParPosition(mot, lemme_beta, posdumot, passage, chapitre, MotLu, Code_morph, Code)

        '========================================================
        '               Décoder le code_morph
        '========================================================
        LireCodeMorph_WHM(Code_morph, analyse)
        ' Recup du strong et de la définition anglaise
        Strong_Du_Mot_Hebreu_DepuisVersetPosition(passage, chapitre, MotLu, posdumot, cle, definition_en, racine)

        ' The word comes first, so the blue highlight below can cover exactly its first mot.Length
        ' characters; the labels match the strings searched for afterwards.
        Dim texte As String = ""
        texte = mot + vbCrLf
        texte = texte & "Lemme : " + racine + vbCrLf
        texte = texte & "Strong : " + cle + vbCrLf
        texte = texte & "Analyse : " + analyse + vbCrLf
        texte = texte & "Définition : " + Trim(definition_en) + vbCrLf

        ' The font is set before the text, so SBL Hebrew at 14 points applies to the whole box.
        frmAnalyseMorphologique_Grec.RTF.Font = New Font("SBL Hebrew", 14)
        frmAnalyseMorphologique_Grec.RTF.Text = texte

        ' Sélectionner le mot recherché
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = mot.Length
        frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()
        ' A, the full text length, bounds every Find below so each search may run to the end of
        ' the text.
        Dim A As Integer = frmAnalyseMorphologique_Grec.RTF.TextLength
        Dim debut As Integer = 0
        mot_a_lire = "Lemme "
        ' Each loop colours the label and its trailing space green. LastIndexOf gives -1 when the
        ' label is absent, so the loop is skipped. Example: with mot "X", "Lemme " sits at index
        ' 3, so fin_texte is 3; one pass finds and colours it, then debut becomes 4 and the loop
        ' stops.
        Dim fin_texte As Integer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_a_lire)
        Do While debut < fin_texte
            frmAnalyseMorphologique_Grec.RTF.Find(mot_a_lire, debut, A, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            debut = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_a_lire, debut) + 1
        Loop

        debut = 0 : mot_a_lire = "Analyse "
        fin_texte = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_a_lire)
        Do While debut < fin_texte
            frmAnalyseMorphologique_Grec.RTF.Find(mot_a_lire, debut, A, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            debut = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_a_lire, debut) + 1
        Loop

        debut = 0 : mot_a_lire = "Strong "
        fin_texte = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_a_lire)
        Do While debut < fin_texte
            frmAnalyseMorphologique_Grec.RTF.Find(mot_a_lire, debut, A, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            debut = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_a_lire, debut) + 1
        Loop

        ' This loop runs only if "Accent " occurs somewhere in the text, for example inside the
        ' analysis or the definition.
        debut = 0 : mot_a_lire = "Accent "
        fin_texte = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_a_lire)
        Do While debut < fin_texte
            frmAnalyseMorphologique_Grec.RTF.Find(mot_a_lire, debut, A, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            debut = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_a_lire, debut) + 1
        Loop

        debut = 0 : mot_a_lire = "Définition "
        fin_texte = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(mot_a_lire)
        Do While debut < fin_texte
            frmAnalyseMorphologique_Grec.RTF.Find(mot_a_lire, debut, A, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            debut = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(mot_a_lire, debut) + 1
        Loop

        ' Colours the characters between the first "[" and the first "]" that Find locates.
        ' Example: in "ab[cd]", Find("[") is 2, so X is 3, y is 5, and the two characters "cd"
        ' turn red.
        If InStr(texte, "[") <> 0 Then
            Dim X As Integer = frmAnalyseMorphologique_Grec.RTF.Find("[") + 1
            Dim y As Integer = frmAnalyseMorphologique_Grec.RTF.Find("]")
            frmAnalyseMorphologique_Grec.RTF.SelectionStart = X
            frmAnalyseMorphologique_Grec.RTF.SelectionLength = y - X
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Red
        End If
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()
        ' Focus goes to the concordance box before ShowDialog, which blocks until the analysis
        ' window is closed.
        frmMain.txtConcordance.Focus()
        frmAnalyseMorphologique_Grec.ShowDialog()
    End Sub

    Private Sub RecupereCodeMorphMotHebreuBHSParPosition(ByVal mot As String, ByRef lemme_beta As String, ByVal pos_du_mot As Integer, ByVal abrev As String, ByVal chapitre As String, ByVal verset As String, ByRef code As String, ByRef code_decode As String)
        Dim Fichier As String = ""
        Dim ligne As String = ""
        EmplacementDuFichier("50", Fichier) ' ROOT
        Dim fLecture As New StreamReader(Fichier)
        Dim pos As Integer = 0
        Try
            Do While fLecture.Peek() <> -1
                ligne = fLecture.ReadLine
                ligne = Trim(ligne)
                If ligne <> "" Then
                    If InStr(ligne, "@") <> 0 Then
                        If InStr(ligne, "+@") = 0 Then
                            pos = pos + 1
                        End If
                    End If
                    ' The test runs on every non-empty line, so a pos_du_mot of 0 matches the
                    ' first non-empty line before any "@" is counted; if that line has no "@",
                    ' InStr returns 0 and the whole line is taken.
                    If pos = pos_du_mot Then
                        code = Mid(ligne, InStr(ligne, "@") + 1, ligne.Length)
                        Exit Do
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Read errors are logged and the routine returns with whatever code already holds.
            BP_Log(ex.Message + ex.StackTrace + vbCrLf + ex.StackTrace)
        End Try
        fLecture.Close()
    End Sub

    ''' <summary>
    ''' Turns a reference line into a book name and counts how many consecutive calls have seen that
    ''' same book. alivre and nbredulivreencours carry this state between calls, so the caller must
    ''' pass the same variables each time.
    ''' </summary>
    Public Sub IncrementationStats(ByRef line As String, ByRef lelivreencours As String, ByRef alivre As String, ByRef nbredulivreencours As Integer, ByRef txtglobal As String)
        Dim ab As String = ""
        Try
            ' Example: "Genèse 1:3" gives "Genèse 1"; reversing, dropping up to the first space
            ' and reversing again removes the trailing chapter number. A line without ":" makes
            ' the length -1, Mid throws, and the empty Catch leaves every ByRef argument
            ' unchanged.
            ab = Mid(line, 1, InStr(line, ":") - 1) ' Livre, chapitre:vers ou Livre, chapitre
            ab = StrReverse(ab)
            ab = Mid(ab, InStr(ab, " ") + 1, ab.Length)
            ab = StrReverse(ab)
            ab = Trim(ab)
            Dim abrev As String = ""
            ' The converted value comes back in abrev and replaces ab, so the comparison with
            ' alivre uses the converted form.
            frmMain.DecodeAbrev_AbrevVersLivre(abrev, ab)
            ab = abrev
            ' Example: references in Genèse, Genèse, Exode append "Genèse,1", "Genèse,2",
            ' "Exode,1".
            If alivre <> ab Then
                nbredulivreencours = 1
            Else
                nbredulivreencours = nbredulivreencours + 1
            End If
            txtglobal = txtglobal + vbCrLf + ab + "," + nbredulivreencours.ToString
            alivre = ab
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reduces a file of "book,count" lines, as written from IncrementationStats output, and passes
    ''' the result to EnregistreCeDocument with the same path. When a line's book is new, the
    ''' previous line, held in nombre_en_attente, is emitted, so a change of book writes the last
    ''' count of the run before it. Example: "Genèse,1", "Genèse,2", "Exode,1" emits "Genèse,2" on
    ''' reaching Exode.
    ''' </summary>
    Public Sub TraitementStats(path_url As String)
        Dim fLecture As New StreamReader(path_url)
        Dim ligne As String = ""
        Dim ab_lecture As String = ""
        Dim nombre As String = ""
        Dim ab_en_attente As String = ""
        Dim Texte_Global_apres_traitement As String = ""
        Dim t_lignesepare As String = ""
        Dim nombre_en_attente As String = ""
        Try
            Do While fLecture.Peek() <> -1
                ligne = fLecture.ReadLine
                If ligne <> "" Then
                    ' Mémoriser le lu (livre et nombre associé)
                    ab_lecture = Mid(ligne, 1, InStr(ligne, ",") - 1) ' Apocalypse
                    ' Mémoriser le lu (nombre associé)
                    nombre = Mid(ligne, InStr(ligne, ",") + 1, ligne.Length) ' 140
                    ' InStr searches all earlier lines as one string, so only a book absent from
                    ' every earlier line counts as a change; the first line never emits, since
                    ' t_lignesepare is still empty then.
                    If InStr(t_lignesepare, ab_lecture) = 0 And t_lignesepare <> "" And ab_en_attente <> "" Then
                        Texte_Global_apres_traitement = Texte_Global_apres_traitement
                        nombre = Mid(nombre_en_attente, InStr(nombre_en_attente, ",") + 1, nombre_en_attente.Length)
                        Texte_Global_apres_traitement = Texte_Global_apres_traitement + vbCrLf + ab_en_attente + "," + nombre
                    End If
                    ' ab_en_attente ← Pas 1er ab_lecture
                    ab_en_attente = ab_lecture
                    ' Mémoriser le texte_separe
                    t_lignesepare = t_lignesepare + vbCrLf + ligne
                    ' Mémoriser le texte_separe + nombre_en_attente
                    nombre_en_attente = ligne
                End If
            Loop
        Catch ex As Exception
            ' A line without "," makes Mid throw; the error is logged, reading stops, and whatever
            ' was gathered is still passed on for saving.
            BP_Log(ex.Message + ex.StackTrace + vbCrLf + ex.StackTrace)
        Finally
            fLecture.Close()
        End Try

        EnregistreCeDocument(Texte_Global_apres_traitement, path_url)

    End Sub

    ''' <summary>
    ''' Showing the window tiles the MDI children, reads this window's preference and copies the
    ''' active sheet's book, chapter, verse and version into frmMain's fields; sheets that are not a
    ''' single-version passage stop before anything is copied.
    ''' </summary>
    Private Sub frmRTF_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Pour afficher les Fenêtres en mode Mosaïque
        ' ** Erreur */
        On Error Resume Next
        ' Any error here is ignored, so a failed step does not stop the window from showing.
        ' Mono also raises this event when the window closes; the passage is read back only
        ' from a window being shown.
        If Not Me.Visible Then Exit Sub
        frmMain.LayoutMdi(MdiLayout.TileVertical)
        Dim caseacocher9 As String = ""
        frmMain.LectureDesPreferences(Fenêtre.cwindowRTF, caseacocher9)
        Dim Livre As String = ""
        Dim chapitre As String = ""
        Dim verset As String = ""
        Dim version As String = ""
        Dim passage As String = ""
        DeterminerPassage_FeuilleActive(Livre, chapitre, verset, version)
        ' Pas de sélection de livre, chapitre ou verset pour la feuille "Versions" ni "Dictionnaire"
        If InStr(version, "Versions") <> 0 Then Exit Sub
        If InStr(version, "Dictionnaire") <> 0 Then Exit Sub
        If version = "Exégèse" Then Exit Sub
        If version = "Commentaire" Then Exit Sub
        If version = "" Then Exit Sub
        If chapitre = "" Then Exit Sub
        If verset = "" Then Exit Sub
        ' Pas de sélection de livre, chapitre ou verset pour les versions parallèles
        If IsNumeric(Mid(version, 1)) Then Exit Sub
        If InStr(version, "Exégèse") <> 0 Then Exit Sub
        If InStr(version, "Commentaire") <> 0 Then Exit Sub
        If InStr(version, "résultats") <> 0 Then Exit Sub
        If InStr(version, "Versions") <> 0 Then Exit Sub
        If InStr(version, "VVF") <> 0 Then Exit Sub
        If InStr(version, "VGH") <> 0 Then Exit Sub
        If InStr(version, "Dictionnaire") <> 0 Then Exit Sub
        If InStr(version, "Référence") <> 0 Then Exit Sub


        ' A book name containing "[" is not copied into the book list.
        If InStr(Livre, "[") = 0 And Livre <> "" Then
            frmMain.cboLivres.Text = Livre
        End If
        If chapitre <> "" Then frmMain.txtChapitre.Text = chapitre
        If verset <> "" Then frmMain.txtVerset.Text = verset
        If version <> "" Then frmMain.txtVersion.Text = version

        ' The preference matches only when it holds the exact caption of the Samaritan Pentateuch
        ' menu option, and the variants are then read only for the five books of the Pentateuch.
        If caseacocher9 = frmMain.mnuOptionAfficherLesVariantesDuPentateuqueSamaritain.Text Then
            If Livre = "Genèse" Or Livre = "Exode" Or Livre = "Nombres" Or Livre = "Lévitique" Or Livre = "Deutéronome" Then
                Dim abrévLivreEnGrec As String = Livre
                Dim ChapitreEnGrec As String = chapitre
                Dim VersetEnGrec As String = verset
                Dim TexteVerset As String = ""
                Dim PosDernierEspace As Integer = 0
                Dim PosDernierPonctuation_Space As Integer = 0
                Dim TexteAvant As String = ""
                Dim TexteApres As String = ""
                Dim IsremplissageSamTexte As Boolean = False
                Lecture_PentateuqueSamaritain(abrévLivreEnGrec, ChapitreEnGrec, VersetEnGrec, TexteVerset, PosDernierEspace, PosDernierPonctuation_Space, TexteAvant, TexteApres, IsremplissageSamTexte)
            End If
        End If
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
    End Sub

    ''' <summary>
    ''' Keeps the search button in step with the selection. A selection containing ":" and ending in
    ''' a digit is offered for consultation; any other text becomes a search, with a right-click
    ''' hint added when Infos_Versions reports the current version's language as "grec" or
    ''' "français". An empty selection disables the button.
    ''' </summary>
    Private Sub RTF_SelectionChanged(sender As Object, e As EventArgs) Handles RTF.SelectionChanged
        Dim Text As String = RTF.SelectedText
        Dim abrev As String = ""
        Dim Langue As String = ""
        Dim version As String = ""
        Dim Derivé As Boolean = False
        Dim histoiresengagement As Boolean = False
        Dim abrev_version As String = ""
        Dim abrev_commentaire As String = ""
        Dim NomDuFichier As String = ""
        version = frmMain.txtVersion.Text
        Infos_Versions(version, abrev, Derivé, histoiresengagement, abrev_version, abrev_commentaire, Langue, NomDuFichier)
        If Text <> "" Then
            ' Strong
            If InStr(Text, ":") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(Text, 1)) Then
                frmMain.btnSearchConcordance.ToolTipText = "Consulter " + Text
                frmMain.btnSearchConcordance.Enabled = True
            Else
                frmMain.btnSearchConcordance.ToolTipText = "Rechercher : " + Text
                frmMain.btnSearchConcordance.Enabled = True
                frmMain.btnSearchConcordance.Enabled = True
                If Langue = "grec" Then
                    ' Text is reused to hold the hint, since the selected text is already in the
                    ' tooltip.
                    Text = vbCrLf + "Clic droit pour une recherche lemmatique de la sélection (NA27/LXX)"
                    frmMain.btnSearchConcordance.ToolTipText = frmMain.btnSearchConcordance.ToolTipText & Text
                ElseIf Langue = "français" Then
                    Text = vbCrLf + "Clic droit pour une recherche lemmatique de la sélection (LSG)"
                    frmMain.btnSearchConcordance.ToolTipText = frmMain.btnSearchConcordance.ToolTipText & Text
                End If
            End If
        Else
            frmMain.btnSearchConcordance.Enabled = False
            frmMain.btnSearchConcordance.ToolTipText = "Sélectionnez une portion de texte à rechercher"
        End If
    End Sub

    ''' <summary>
    ''' A right click first puts the caret, with no selection, on the character under the mouse, so
    ''' GetWord reads the word there. The cleaned word goes to txtMotSurvole, then an elided prefix
    ''' is dropped for the menu: "l’homme" becomes "homme".
    ''' </summary>
    Private Sub RTF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RTF.MouseDown
        Dim mot As String = ""
        If e.Button = Windows.Forms.MouseButtons.Right Then
            RTF.Select(RTF.GetCharIndexFromPosition(New Point(e.X, e.Y)), 0)
            mot = GetWord(RTF.Text, RTF.SelectionStart)
            SuppressionChiffres(mot)
            SuppressionPonctuationCaracteresSpeciauxLangues(mot)
            frmMain.txtMotSurvole.Text = mot

            'Recherche : DÉRIVÉS - HISTOIRES D'ENGAGEMENT
            Derives.Enabled = False
            EquivalentsHG.Enabled = False
            LN.Enabled = False

            ' Only the text after the first apostrophe is kept; the typographic one is checked
            ' before the straight one.
            If InStr(mot, "’") <> 0 Then mot = Mid(mot, InStr(mot, "’") + 1, mot.Length)
            If InStr(mot, "'") <> 0 Then mot = Mid(mot, InStr(mot, "'") + 1, mot.Length)
            SuppressionPonctuationCaracteresSpeciauxLangues(mot)
            MiseAJour_MenuContextuel(mot)


            Dim Livre As String = ""
            Dim chapitre As String = ""
            Dim Verset As String = ""
            Dim version As String = ""
            DeterminerPassage_FeuilleActive(Livre, chapitre, Verset, version)

            ' Pas de sélection de livre, chapitre ou verset pour la feuille "Versions" ni "Dictionnaire"
            If InStr(version, "Versions") <> 0 Then Exit Sub
            If InStr(version, "Dictionnaire") <> 0 Then Exit Sub

            ' traitement & affichage de l'image de la version (VVF ou VGH ou Versions parallèles)
            If version = "Pentateuque" Then version = "PS"
            Dim fichier As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & version & ".jpg"
            ' Only names of one to five characters can have an image; longer sheet titles stop
            ' here.
            If version = "" Or Len(version) > 5 Then Exit Sub

            If File.Exists(fichier) Then
                If InStr(version, "Dictionnaire") = 0 Then
                    Try
                        ' The path is built with backslashes and converted to the platform
                        ' separator just before loading.
                        frmMain.pctVersion.Load(fichier.Replace("\"c, IO.Path.DirectorySeparatorChar))
                        frmMain.txtVersion.Text = version
                    Catch ex As Exception
                        BP_Log("frmRTF_MouseDown : " + ex.Message)
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the space-delimited word at a point in Rtf, trimmed, or Nothing when none is found.
    ''' It scans back from the character under the point to a space or line feed, forward to a
    ''' space, CR or LF, and takes the span between. Example: in "le roi dit", a point on "o" (index
    ''' 4) gives Curseur 5; the back scan stops at the space at 3, the forward scan at the space at
    ''' 7 so WordEnd is 8, Mid returns " roi " and Trim leaves "roi".
    ''' </summary>
    Public Function ObtenirMotSousLaSouris(ByRef Rtf As Windows.Forms.RichTextBox, X As Integer, Y As Integer) As String
        ' ** Erreur */
        On Error Resume Next

        Dim Cpos As Point
        Cpos = New Point
        Cpos.X = X
        Cpos.Y = Y
        ObtenirMotSousLaSouris = Nothing

        Dim Curseur As Integer
        Dim TextLen As Integer
        Dim WordStart As Integer
        Dim i As Integer
        Dim szWrap As String

        With Rtf
            TextLen = Len(.Text)
            szWrap = (.Text)
            ' The control's index is 0-based; Mid below takes a 1-based position.
            Curseur = .GetCharIndexFromPosition(Cpos) + 1

            If Curseur > 0 Then  ' #is-within-text?
                For i = Curseur To 1 Step -1  ' #search up to beginning of line
                    Select Case Mid(szWrap, i, 1)
                        Case Chr(32), Chr(10)  ' #space or ENTER
                            If Mid(szWrap, i, 1) = Chr(10) Then ' s'il s’agit d’un Enter
                                ' The box ends its lines with LF (after a CR or alone), so the
                                ' word starts one character after it.
                                WordStart = i + 1
                            Else
                                ' If the character under the point is itself a space, the scan
                                ' stops at once and the word starts at that space.
                                WordStart = i ' #keep the space at start
                            End If
                            Exit For
                        Case Else
                            If i = 1 Then ' # first char in the whole RTB!
                                WordStart = 1
                            End If
                    End Select
                Next i

                ' WordEnd stays 0 when the forward loop does not run; for empty text Curseur is 1
                ' and TextLen 0, so the check below fails and Nothing is returned.
                Dim WordEnd As Integer
                For i = Curseur To TextLen  ' #search forward to end of line
                    Select Case Mid(szWrap, i, 1)
                        Case Chr(32), Chr(13), Chr(10)  ' #space or ENTER
                            ' The end is one past the space or line break, so WordEnd - WordStart
                            ' is the span length and includes it; Trim drops it below.
                            WordEnd = i + 1  ' #keep the space at end.
                            Exit For
                        Case Else
                            ' With no delimiter ahead, the end is one past the last character so
                            ' Mid reaches the end of the text.
                            If i = TextLen Then ' #last char in the whole RichTextBox.
                                WordEnd = i + 1
                            End If
                    End Select
                Next i

                ' #Make sure you have found a word (start < end), not a line of blank spaces.
                If WordEnd >= WordStart Then
                    ObtenirMotSousLaSouris = Mid(szWrap, WordStart, WordEnd - WordStart).Trim()
                End If
            End If
        End With
    End Function

End Class
