' Builds the morphology pop-up for a Greek or Hebrew word, reads per-word codes from line-based
' data files, condenses per-book counts, and handles selection and right-clicks in the RTF box.
' For Greek, AnalyseNA27_RTF gets lemma, Strong and analysis from fctAnalyseMorphologique and
' writes labelled lines into frmAnalyseMorphologique_Grec.RTF. For Hebrew, AnalyseBHS_RTF first
' finds the word's position, then RecupereCodeMorphMotHebreuBHSParPosition reads its code by
' counting '@' lines. Both colour the word blue and the labels green, then open that form modally.
' IncrementationStats appends 'book,n' lines that TraitementStats later condenses, and the mouse
' handlers drive frmMain's search button, context menu and version picture.
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

#Region "Linguistique"

    ''' <summary>
    ''' Builds the Greek pop-up from mot alone, because analyse is replaced by the freshly computed
    ''' value. The lemma is converted to Unicode by Strong_To_Uni. The definition shown is the
    ''' second ';'-separated field of the raw definition when there is one. ShowDialog makes this
    ''' call return only after the user closes the form.
    ''' </summary>
    Private Sub AnalyseNA27_RTF(ByVal mot As String, ByVal lemme As String, ByVal analyse As String, ByVal definition_fr As String)

        Dim motdecode As String = mot
        Dim emplacement_fichier As String = ""

        fctNavigationGenerale.EmplacementDuFichier("44", emplacement_fichier) 'NA27 Unicode

        Dim adresse As String = ""
        Dim title As String = "*" & mot

        'initialisation de la fiche de données
        Dim lemmebeta As String = ""
        Dim analyse_calc As String = ""
        Dim strongbeta As String = ""
        Dim definition As String = ""
        Dim lemmegrec As String = ""
        Dim definition_amgl As String = ""
        Dim lemmedef As String
        Dim definitionaffichage As String
        Dim lastIndex As Integer
        Dim textstart As Integer
        Dim maxLength As Integer
        Dim lemmegrec_calc As String = ""
        Dim lemmedef_calc As String = ""
        Dim code_decode As String = ""

        ' Fills every ByRef output in one call; analyse_calc then replaces the caller's analyse.
        fctAnalyseMorphologique.AnalyseMotGrec_Strong_New(mot, lemmegrec_calc, lemmedef_calc, lemmebeta, strongbeta, code_decode, definition, analyse_calc)
        analyse = analyse_calc

        ' When the analyser returns '-' as lemma, a second lookup by the Strong value refills
        ' lemmebeta and definition before the Unicode conversion below.
        If lemmebeta = "-" Then
            fctNavigationGenerale.Strong_Depuis_Livre_BaseTauberBeta(strongbeta, adresse, lemmebeta, definition)
        End If
        fctAnalyseMorphologique.Strong_To_Uni("grec", lemmebeta, lemmegrec)

        ' Keeps the full definition so the Finally block can restore it if the extraction fails or
        ' leaves nothing.
        lemmedef = definition

        Try
            'Traitement des définitions
            If InStr(definition, ";") <> 0 Then
                ' Example: 'x; y; z' becomes ' y; z', then ' y', then 'y'. With a single ';', as
                ' in 'x; y', the next Mid gets a length of -1 and throws, so definition stays ' y'
                ' and is trimmed at display.
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Mid(definition, 1, InStr(definition, ";") - 1)
                definition = Trim(definition)
            End If
        Catch ex As Exception
            lemmedef = lemmedef
        Finally
            ' Restores the full text when extraction emptied it, e.g. 'x;;z' gives '' after the
            ' second Mid.
            If definition = "" Then definition = lemmedef
        End Try

        ' Filled only for a real lemma; definition_amgl is not part of the displayed text.
        If lemmebeta <> "" AndAlso lemmebeta <> "-" Then
            fctNavigationGenerale.Definition_AMGL(lemmebeta, definition_amgl)
        End If

        ' The colouring loops below find the labels 'Lemme ', 'Strong ', 'Analyse ' and
        ' 'Définition ' by text, so these labels must keep exactly this spelling.
        definitionaffichage = motdecode & vbCrLf & "Lemme : " & lemmegrec & vbCrLf & "Strong : " & lemmebeta & vbCrLf & "Analyse : " & analyse & vbCrLf & "Définition : " & Trim(definition)

        frmAnalyseMorphologique_Grec.RTF.Font = New Font("SBL Greek", 14)
        frmAnalyseMorphologique_Grec.RTF.Text = definitionaffichage
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        ' The word is the first line, so selecting from index 0 for its length covers exactly it
        ' before it is coloured blue.
        frmAnalyseMorphologique_Grec.RTF.SelectionLength = (motdecode.Length)
        frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        ' lastIndex bounds every Find below to the whole text.
        lastIndex = frmAnalyseMorphologique_Grec.RTF.TextLength
        textstart = 0

        title = "Lemme "
        ' maxLength is the last position of the label, or -1 when it is absent, in which case the
        ' loop does not run.
        maxLength = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(title)

        ' Each pass selects the next match from textstart, colours it green and moves textstart
        ' one past its start. With matches at 10 and 50, passes colour both and stop at textstart
        ' 51. Every occurrence is coloured, including any inside the definition.
        While textstart < maxLength
            frmAnalyseMorphologique_Grec.RTF.Find(title, textstart, lastIndex, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            textstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(title, textstart) + 1
        End While

        textstart = 0

        title = "Analyse "
        maxLength = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(title)

        While textstart < maxLength
            frmAnalyseMorphologique_Grec.RTF.Find(title, textstart, lastIndex, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            textstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(title, textstart) + 1
        End While

        textstart = 0

        title = "Strong "
        maxLength = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(title)

        While textstart < maxLength
            frmAnalyseMorphologique_Grec.RTF.Find(title, textstart, lastIndex, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            textstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(title, textstart) + 1
        End While

        textstart = 0

        title = "Définition "
        maxLength = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(title)

        While textstart < maxLength
            frmAnalyseMorphologique_Grec.RTF.Find(title, textstart, lastIndex, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            textstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(title, textstart) + 1
        End While

        ' Clears the last green selection so the box opens with nothing highlighted.
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        frmMain.txtConcordance.Focus()

        ' Modal: blocks until the analysis form is closed.
        frmAnalyseMorphologique_Grec.ShowDialog()

    End Sub

    ''' <summary>
    ''' Finds the verse line containing 'abrev chapitre:verset ' in the file for key '44' and saves
    ''' its words one per line to the file for key '47'. It then rereads that file to pick the
    ''' pos_du_mot-th entry holding '@'. The text before '@' goes into lemme_beta and the text after
    ''' it into code. The file for key '47' is overwritten on every call.
    ''' </summary>
    Public Sub RecupereCodeMorphMotGrecNA27Unicode(ByVal mot As String, _
                                                   ByRef lemme_beta As String, _
                                                   ByVal pos_du_mot As Integer, _
                                                   ByVal abrev As String, _
                                                   ByVal chapitre As String, _
                                                   ByVal verset As String, _
                                                   ByRef code As String, _
                                                   ByRef code_decode As String)
        'Lecture de code morphologique du mot grec par son livre, chapitre, versets, position, mot
        'et recherche du code morphologique du mot grec

        Dim prec As String = ""

        fctNavigationGenerale.EmplacementDuFichier("44", prec) 'NA27 Unicode

        Dim sr_7 As New System.IO.StreamReader(prec)
        Dim fin_doc As Boolean = False
        Dim aline As String = ""
        ' The trailing space keeps 'Mt 5:1 ' from matching a line for 'Mt 5:12'.
        Dim ref_livre_versets As String = abrev & " " & chapitre & ":" & verset & " "

        Dim versets_livre As String = ""

        'Comparaison de ref_livre_versets avec ZTextBible
        Try
            ' fin_doc ends both loops once the first line containing the reference has been taken.
            While (sr_7.Peek <> -1) And (fin_doc = False)
                aline = sr_7.ReadLine
                aline = Trim(aline)
                If InStr(aline, ref_livre_versets) <> 0 Then
                    While fin_doc = False
                        ' The matched line always contains the ':' of the reference itself, so it
                        ' is appended and the inner loop exits on its first pass.
                        If InStr(aline, ":") <> 0 Or aline = "" Then
                            versets_livre = versets_livre & aline
                            fin_doc = True
                            Exit While
                        End If
                    End While
                End If
            End While

        Catch ex As Exception
            ' Errors are logged and processing goes on with whatever text was gathered.
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            sr_7.Close()
        End Try

        'on élimine la partie commune ref_livre_versets et on supprime les espaces
        versets_livre = Replace(versets_livre, ref_livre_versets, "")
        ' Example: 'Mt 5:1 a@X b@Y' loses its reference, then becomes the two lines 'a@X' and
        ' 'b@Y'.
        versets_livre = Trim(versets_livre)
        versets_livre = Replace(versets_livre, " ", vbCr & vbLf)

        'enregistrement
        fctNavigationGenerale.EmplacementDuFichier("47", prec) 'NA27Temp
        ' The scratch file must be saved before the reader below opens it.
        fctNavigationGenerale.EnregistreCeDocument(versets_livre, prec)

        'lecture jusqu'au mot à analyser
        sr_7 = New System.IO.StreamReader(prec)
        ' l counts '@' entries read so far. It is 1-based, so pos_du_mot 1 selects the first word.
        Dim l As Integer = 0

        Try
            While sr_7.Peek <> -1
                aline = sr_7.ReadLine
                aline = Trim(aline)

                If aline <> "" Then 'on ne traite pas les lignes vides

                    If InStr(aline, "@") <> 0 Then
                        l = l + 1
                    End If

                    If l = pos_du_mot Then
                        'Récupération du lemme grec
                        lemme_beta = Mid(aline, 1, InStr(aline, "@") - 1)

                        'remplace le "s" final
                        If Microsoft.VisualBasic.Right(lemme_beta, 1) = "s" Then
                            ' A trailing 's' is rewritten as 'j', e.g. 'logos' becomes 'logoj'.
                            lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 1) & "j" ' BP 4.5.2 gestion du sigma grec
                        End If

                        'Récupération du numéro lexical
                        code = Mid(aline, InStr(aline, "@") + 1, aline.Length)

                        'Récupération de la définition du code morphologique
                        fctNavigationGenerale.LireCodeMorph_BW(code, code_decode)

                        code_decode = code

                        Exit While
                    End If
                End If

            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' Closed after the Try so it runs both after a match and after a logged error.
        sr_7.Close()

    End Sub

    ''' <summary>
    ''' Builds the Hebrew pop-up. The active sheet gives the book and chapter, and
    ''' DeterminePosition_MotSelectionne gives the word's position and ch_concord. Every later
    ''' lookup receives ch_concord as its verse argument. The code read by position is decoded into
    ''' analyse. The Strong number, definition and lemma come from a separate position-based lookup.
    ''' </summary>
    Private Sub AnalyseBHS_RTF(ByVal mot As String, ByVal lemme As String, ByVal analyse As String, ByVal definition_fr As String)
        '##################################################################################################################
        'Gestion des mots hébreux.

        'Il s'agit d'afficher dans une fenêtre mémo l'analyse morphologique du mot hébreu selon le codage du fichier
        'Bdeuhtxt.txt

        Dim emplacement_fich As String = ""

        fctNavigationGenerale.EmplacementDuFichier("41", emplacement_fich)

        'initialisation de la fiche de données
        Dim lelivre As String = ""
        Dim abrev As String = ""
        Dim chapitre As String = ""
        Dim verset As String = ""
        Dim texte As String = ""
        Dim pos_du_mot As Integer = 0
        Dim ch_concord As String = ""
        Dim title As String = "*" & mot
        Dim strong As String = ""
        Dim code_decode As String = ""
        Dim code As String = ""
        Dim lemmebeta As String = ""
        Dim definition As String = ""
        Dim lemme_calc As String = ""

        ' Fills abrev, chapitre and verset. DecodeAbrev then expands abrev into lelivre for the
        ' lookups that take a book name.
        fctNavigationGenerale.DeterminerPassage_FeuilleActive(abrev, chapitre, verset, texte)
        fctNavigationGenerale.DecodeAbrev(abrev, lelivre)

        ' Must come first: pos_du_mot and ch_concord feed all the lookups below.
        DeterminePosition_MotSelectionne(mot, pos_du_mot, ch_concord)

        fctLectureDesModulesBibliques.AnalyseMorphologiqueHebreu_WTM(abrev, chapitre, ch_concord, 0, "", "")
        RecupereCodeMorphMotHebreuBHSParPosition(mot, lemmebeta, pos_du_mot, lelivre, chapitre, ch_concord, code, code_decode)

        ' Overwrites the analyse parameter with the decoded form of code.
        fctLectureDesModulesBibliques.LireCodeMorph_WHM(code, analyse)
        fctNavigationGenerale.Strong_Du_Mot_Hebreu_DepuisVersetPosition(lelivre, chapitre, ch_concord, pos_du_mot, strong, definition, lemme_calc)

        ' Unlike the Greek text, it ends with a line break, and the lemma comes from the Strong
        ' lookup rather than from the morphology file.
        Dim definitionaffichage As String = mot & vbCrLf & "Lemme : " & lemme_calc & vbCrLf & "Strong : " & strong & vbCrLf & "Analyse : " & analyse & vbCrLf & "Définition : " & Trim(definition) & vbCrLf

        frmAnalyseMorphologique_Grec.RTF.Font = New Font("SBL Hebrew", 14)
        frmAnalyseMorphologique_Grec.RTF.Text = definitionaffichage
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0

        frmAnalyseMorphologique_Grec.RTF.SelectionLength = (mot.Length)
        frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Blue

        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        Dim lastIndex As Integer
        Dim textstart As Integer
        Dim maxLength As Integer

        lastIndex = frmAnalyseMorphologique_Grec.RTF.TextLength
        textstart = 0

        title = "Lemme "
        maxLength = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(title)

        While textstart < maxLength
            frmAnalyseMorphologique_Grec.RTF.Find(title, textstart, lastIndex, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            textstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(title, textstart) + 1
        End While

        textstart = 0

        title = "Analyse "
        maxLength = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(title)

        While textstart < maxLength
            frmAnalyseMorphologique_Grec.RTF.Find(title, textstart, lastIndex, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            textstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(title, textstart) + 1
        End While

        textstart = 0

        title = "Strong "
        maxLength = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(title)

        While textstart < maxLength
            frmAnalyseMorphologique_Grec.RTF.Find(title, textstart, lastIndex, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            textstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(title, textstart) + 1
        End While

        textstart = 0

        ' 'Accent ' is not among the labels written above, so this loop colours something only if
        ' the definition text contains it.
        title = "Accent "
        maxLength = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(title)

        While textstart < maxLength
            frmAnalyseMorphologique_Grec.RTF.Find(title, textstart, lastIndex, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            textstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(title, textstart) + 1
        End While

        textstart = 0

        title = "Définition "
        maxLength = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(title)

        While textstart < maxLength
            frmAnalyseMorphologique_Grec.RTF.Find(title, textstart, lastIndex, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            textstart = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(title, textstart) + 1
        End While

        ' Colours red the characters between the first '[' and the first ']'. With '[' at 40 and
        ' ']' at 45, positions 41 to 44 are selected.
        If InStr(definitionaffichage, "[") <> 0 Then
            Dim index As Integer = frmAnalyseMorphologique_Grec.RTF.Find("[") + 1
            Dim ind_fin As Integer = frmAnalyseMorphologique_Grec.RTF.Find("]")
            frmAnalyseMorphologique_Grec.RTF.SelectionStart = index
            frmAnalyseMorphologique_Grec.RTF.SelectionLength = ind_fin - index
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Red
        End If

        ' Resets the caret to the start before deselecting so the dialog opens at the top.
        frmAnalyseMorphologique_Grec.RTF.SelectionStart = 0
        frmAnalyseMorphologique_Grec.RTF.DeselectAll()

        frmMain.txtConcordance.Focus()


        frmAnalyseMorphologique_Grec.ShowDialog()

    End Sub

    Private Sub RecupereCodeMorphMotHebreuBHSParPosition(ByVal mot As String, _
                                                   ByRef lemme_beta As String, _
                                                   ByVal pos_du_mot As Integer, _
                                                   ByVal abrev As String, _
                                                   ByVal chapitre As String, _
                                                   ByVal verset As String, _
                                                   ByRef code As String, _
                                                   ByRef code_decode As String)
        'Lecture de code morphologique du de a base de données unicode
        Dim document As String = ""
        Dim aline As String = ""

        '50 hbo = Westminster Leningrad Codex 
        fctNavigationGenerale.EmplacementDuFichier("50", document)

        Dim sr_50 As System.IO.StreamReader = New System.IO.StreamReader(document)
        Dim compteur As Integer = 0

        'on recherche le mot demandé 
        Try
            While sr_50.Peek <> -1
                aline = sr_50.ReadLine
                aline = Trim(aline)

                If aline <> "" Then 'on ne traite pas les lignes vides

                    If InStr(aline, "@") <> 0 AndAlso InStr(aline, "+@") = 0 Then
                        compteur = compteur + 1
                    End If

                    If compteur = pos_du_mot Then
                        'Récupération du numéro lexical
                        code = Mid(aline, InStr(aline, "@") + 1, aline.Length)
                        Exit While
                    End If
                End If
            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        sr_50.Close() 'fermeture du fichier de traitement

    End Sub
#End Region

#Region "Statistiques"

    ''' <summary>
    ''' Turns a reference line into a 'book,n' entry appended to txtglobal. n restarts at 1 whenever
    ''' the book differs from alivre, and grows by one for consecutive lines of the same book. Any
    ''' exception, e.g. a line without ':', is swallowed, leaving all ByRef values unchanged.
    ''' </summary>
    Public Sub IncrementationStats(ByRef line As String, _
                                   ByRef lelivreencours As String, _
                                   ByRef alivre As String, _
                                   ByRef nbredulivreencours As Integer, _
                                   ByRef txtglobal As String)

        Dim k As String = ""
        Try

            'Recherche du livre
            k = Mid(line, 1, InStr(line, ":") - 1)
            ' Reversing, cutting at the first space and reversing back drops the chapter: '1 Co
            ' 13:4' gives '1 Co 13', then '31 oC 1', then 'oC 1', then '1 Co'.
            k = StrReverse(k)
            k = Mid(k, InStr(k, " ") + 1, k.Length)
            k = Trim(StrReverse(k))

            Dim txt As String = ""
            ' The book name is read back from txt, the first argument.
            frmMain.DecodeAbrev_AbrevVersLivre(txt, k)
            k = txt

            ' Example: three lines of the same book in a row give ',1', ',2', ',3'; a different
            ' book restarts at ',1'.
            If alivre <> k Then
                nbredulivreencours = 1
            Else
                nbredulivreencours = nbredulivreencours + 1
            End If

            txtglobal = txtglobal & vbCr & vbLf & k & "," & nbredulivreencours.ToString
            alivre = k

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites path_url from its 'name,value' lines. A line whose name does not yet occur anywhere
    ''' in the text read so far emits the previous name with the value of the line before it. A run
    ''' 'Mt,1', 'Mt,2', 'Mc,1' therefore yields 'Mt,2' when 'Mc' appears. Because the test is a
    ''' substring match, a name seen earlier does not start a new group.
    ''' </summary>
    Public Sub TraitementStats(ByVal path_url As String)
        'Traitement statistique 

        Dim itexte As New System.IO.StreamReader(path_url)
        Dim aLine As String = ""
        Dim lelivreencours As String = ""
        Dim ref_livre As String = ""

        Dim hetairie_li As String = ""
        Dim txtglobal As String = ""
        Dim txtstats As String = ""
        Dim concatenation_liste As String = ""

        Try
            While itexte.Peek <> -1

                aLine = itexte.ReadLine
                If aLine <> "" Then

                    'traitement
                    '----------

                    'Récupération de la reférence du livre
                    lelivreencours = Mid(aLine, 1, InStr(aLine, ",") - 1)
                    ref_livre = Mid(aLine, InStr(aLine, ",") + 1, aLine.Length)

                    'si livreencours <> de la reférence, on est sur une autre hétairie
                    If (InStr(txtstats, lelivreencours) = 0 And txtstats <> "" And hetairie_li <> "") Then
                        txtglobal = txtglobal

                        ' Value after the first comma of the previous line, i.e. that run's last
                        ' count.
                        ref_livre = Mid(concatenation_liste, InStr(concatenation_liste, ",") + 1, concatenation_liste.Length)

                        txtglobal = txtglobal & vbCr & vbLf & hetairie_li & "," & ref_livre
                    End If

                    hetairie_li = lelivreencours
                    txtstats = txtstats & vbCr & vbLf & aLine

                    concatenation_liste = aLine

                End If

            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            itexte.Close()
        End Try

        ' Overwrites the input file with the summary, after the reader was closed in Finally.
        fctNavigationGenerale.EnregistreCeDocument(txtglobal, path_url)

    End Sub
#End Region

#Region "Délégués"

    ''' <summary>
    ''' Keeps frmMain's search button in step with the selection. Text holding ':' and ending in a
    ''' digit, like 'Jn 3:16', is offered for consultation. Any other text is offered as a search
    ''' term, and an empty selection disables the button. For modules whose language Infos_Versions
    ''' reports as Greek or French, a right-click hint is appended to the tooltip.
    ''' </summary>
    Private Sub RTF_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RTF.SelectionChanged

        'Initialisation des variables
        Dim mot As String = RTF.SelectedText
        Dim strModeModule As String = frmMain.txtVersion.Text
        Dim langue As String = ""
        Dim acc As String = ""

        ' Only langue is read from this call's outputs.
        fctNavigationGenerale.Infos_Versions(strModeModule, acc, False, False, "", "", langue, "")

        If mot <> "" Then
            If InStr(mot, ":") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(mot, 1)) Then
                frmMain.btnSearchConcordance.ToolTipText = "Consulter " & mot
                frmMain.btnSearchConcordance.Enabled = True

            Else
                'Gestion de la langue des différents modules
                frmMain.btnSearchConcordance.ToolTipText = "Rechercher : " & mot
                frmMain.btnSearchConcordance.Enabled = True

                frmMain.btnSearchConcordance.Enabled = True

                If langue = "grec" Then
                    ' mot is reused here to hold the hint line, not the selection.
                    mot = vbCrLf & "Clic droit pour une recherche lemmatique de la sélection (NA27/LXX)"
                    frmMain.btnSearchConcordance.ToolTipText = frmMain.btnSearchConcordance.ToolTipText & mot

                ElseIf langue = "français" Then
                    mot = vbCrLf & "Clic droit pour une recherche lemmatique de la sélection (LSG)"
                    frmMain.btnSearchConcordance.ToolTipText = frmMain.btnSearchConcordance.ToolTipText & mot

                End If
            End If
        Else
            frmMain.btnSearchConcordance.Enabled = False
            frmMain.btnSearchConcordance.ToolTipText = "Sélectionnez une portion de texte à rechercher"
        End If

    End Sub

    ''' <summary>
    ''' Acts on right-clicks only. It takes the word under the pointer, strips digits and
    ''' punctuation, shows it in txtMotSurvole, keeps only the text after an apostrophe, and
    ''' refreshes the context menu with it. It then shows the picture for the active sheet's version
    ''' code.
    ''' </summary>
    Private Sub RTF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RTF.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' A zero-length selection puts the caret at the clicked character so SelectionStart
            ' gives GetWord its index.
            RTF.Select(Me.RTF.GetCharIndexFromPosition(New Point(e.X, e.Y)), 0)
            Dim theword As String = GetWord(RTF.Text, RTF.SelectionStart)

            fctNavigationGenerale.SuppressionChiffres(theword)
            fctNavigationGenerale.SuppressionPonctuationCaracteresSpeciauxLangues(theword)
            ' Set before the apostrophe split, so txtMotSurvole keeps any prefix the cleanup left.
            frmMain.txtMotSurvole.Text = theword

            ' Disabled before MiseAJour_MenuContextuel runs, so they stay off unless that call
            ' re-enables them.
            Derives.Enabled = False
            EquivalentsHG.Enabled = False
            LN.Enabled = False

            ' Example: 'l’homme' becomes 'homme'; the straight apostrophe is handled the same way
            ' just below.
            If InStr(theword, "’") <> 0 Then
                theword = Mid(theword, InStr(theword, "’") + 1, theword.Length)
            End If

            If InStr(theword, "'") <> 0 Then
                theword = Mid(theword, InStr(theword, "'") + 1, theword.Length)
            End If

            fctNavigationGenerale.SuppressionPonctuationCaracteresSpeciauxLangues(theword)
            MiseAJour_MenuContextuel(theword)

            '--------------------------------------------------------
            'Ajout BP 4.5.2 : onglets multi versions 
            '30/01/2021

            Dim codevers As String = ""
            Dim abrev As String = ""
            Dim chapitre As String = ""
            Dim verset As String = ""
            fctNavigationGenerale.DeterminerPassage_FeuilleActive(abrev, chapitre, verset, codevers)
            ' 'Pentateuque' is mapped to 'PS' to build the picture file name.
            If (codevers = "Pentateuque") Then
                codevers = "PS"
            End If

            Dim path_pctvers As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & codevers & ".jpg"

            ' Empty codes, codes over five characters and missing files are skipped. txtVersion
            ' changes only after the picture loads, so the two stay in step.
            If Not (codevers = "" Or Len(codevers) > 5) Then
                If System.IO.File.Exists(path_pctvers) Then
                    Try
                        frmMain.pctVersion.Load(path_pctvers)
                        frmMain.txtVersion.Text = codevers
                    Catch ex As Exception
                        fctGestionDesErreurs.BP_Log("frmRTF_MouseDown : " & ex.Message.ToString)
                    End Try
                End If
            End If
            '--------------------------------------------------------

        End If

    End Sub

    ''' <summary>
    ''' Takes the second space-separated token of aline and appends it to liste, prefixed with
    ''' alivre only if alivre is not yet found in liste (substring match). Example: 'Mt 5:3 x' then
    ''' 'Mt 5:4 y' give ', Mt 5:3, 5:4'. aline needs at least two spaces, otherwise Mid gets a
    ''' negative length and throws to the caller.
    ''' </summary>
    Public Sub ConstitutionListeVersetsTrouves(ByVal aline As String, _
                                               ByVal lelivreencours As String, _
                                               ByVal alivre As String, _
                                               ByRef liste As String)
        lelivreencours = Mid(aline, InStr(aline, " ") + 1, aline.Length)
        lelivreencours = Mid(lelivreencours, 1, InStr(lelivreencours, " ") - 1)

        If Mid(aline, 1, 1) <> "#" Then
            If InStr(liste, alivre) = 0 Then
                liste = liste & ", " & alivre & " " & lelivreencours
            Else
                liste = liste & ", " & lelivreencours
            End If
        Else
            If InStr(liste, alivre) = 0 Then
                liste = liste & ", " & alivre & " " & lelivreencours
            Else
                liste = liste & ", " & lelivreencours
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same token extraction, but lines starting with '#' are skipped and alivre prefixes every
    ''' entry, giving ', Mt 5:3, Mt 5:4'.
    ''' </summary>
    Public Sub ConstitutionListeVersetsTrouves_CCO(ByVal aline As String, _
                                                   ByVal lelivreencours As String, _
                                                   ByVal alivre As String, _
                                                   ByRef liste As String)
        lelivreencours = Mid(aline, InStr(aline, " ") + 1, aline.Length)
        lelivreencours = Mid(lelivreencours, 1, InStr(lelivreencours, " ") - 1)

        If Mid(aline, 1, 1) <> "#" Then
            liste = liste & ", " & alivre & " " & lelivreencours

        End If
    End Sub

#End Region

End Class
