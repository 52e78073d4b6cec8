' Runs a partial-word concordance over a Bible version's text file and shows the hits in a new MDI
' child of this form type, with the searched text painted red. The search reads the file line by
' line and converts beta-code lines to Greek Unicode when the version calls for it. It rewrites
' each hit's reference with a decoded book name and feeds the stats and verse-list helpers, whose
' output goes to two files and the clipboard; if nothing matches, it re-reads once, with BHS and
' WLC mapped to TM. A separate path analyses a Greek word: its place in this form's text is
' counted, then a per-book Tauber file is searched, and the lemma, Strong number, morphology and
' definition are shown in a modal window. These routines read and update controls on frmMain, such
' as the version, book, chapter, verse and status text.
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form


#Region "Concordance classique par parties du mot (partie de la zone de texte)"
    ''' <summary>
    ''' Builds the result text by appending each hit to txt. txt is passed ByVal, so any text the
    ''' caller passes comes first in the window and the caller's string stays unchanged.
    ''' </summary>
    Public Sub Concordance_RTF_PartieDuMot(ByVal version As String, ByVal motcherche As String, ByVal txt As String)

        ' BHS_C yields nothing: the method returns before any status text, file or window is
        ' produced.
        If version = "BHS_C" Then
            Exit Sub
        End If

        frmMain.Info.Text = "Recherche de '" & motcherche.ToString & "' en cours..."
        frmMain.Refresh()

        Dim Fichiertotal As String = My.Application.Info.DirectoryPath
        Dim UNICODE As Boolean = False
        Dim UniHTMLLecture As Boolean = False
        Dim doc As String = ""
        Dim biblenamelong As String = ""
        Dim Biblename As String = ""
        Dim UniHTML As Boolean = False
        Dim LanguageVersion As String = ""
        Dim PoliceDeLaVersion As String = ""
        Dim abrevunbound As String = ""
        Dim nomduBook As String = ""
        Dim Livrecourant As String = ""


        ' The main form's version decides this switch, not the argument: LXX or LXM there always
        ' reads LXX_UNI, whatever was passed in.
        If frmMain.txtVersion.Text = "LXX" Or frmMain.txtVersion.Text = "LXM" Then
            version = "LXX_UNI"
        End If


        '2)Déterminer l'effet de la police
        frmMain.DeterminerMethodeLecture(version, UNICODE, UniHTMLLecture, doc)

        ' doc, as left by DeterminerMethodeLecture and then Infos_Versions, is appended to the
        ' application folder to form the path to read. The second call runs last, so whatever it
        ' writes wins.
        fctNavigationGenerale.Infos_Versions(version, biblenamelong, UNICODE, UniHTML, Biblename, PoliceDeLaVersion, LanguageVersion, doc)


        'C) Rechercher
        Fichiertotal &= doc
        ' The reader is closed in the Finally below. An exception on any line ends the scan early,
        ' and the hits already gathered are kept.
        Dim reader As New IO.StreamReader(Fichiertotal)
        Dim line As String
        Dim nomduBookStrong As String = ""
        Dim CompteurDOccurences As Integer = 0
        Dim LivreprotoCourant As String = ""
        Dim togglecompteur As Integer = 0
        Dim statsTexte As String = ""
        Dim lineStrongCleaned As String = ""
        Dim abrevStrong As String = ""
        Dim lineStrongLinkiNO_RTF As String = ""
        Dim ligne_RTF As String = ""
        Dim positionStrong As Integer = 0
        Dim textestats As String = ""
        Dim Infos_Du_Mot_Ligne As String = ""

        Try

            Do While reader.Peek() <> -1
                line = reader.ReadLine()
                ' The raw line is kept apart because the stats, the verse list and the reference
                ' split below all need it before any Greek conversion.
                lineStrongLinkiNO_RTF = line
                If UniHTML Then
                    fctNavigationGenerale.BetaVersUnicodeGrec(line, ligne_RTF)
                    line = ligne_RTF
                End If

                ' A hit is any occurrence of motcherche inside the line, so part of a word
                ' matches. Both tests always run, since Or does not short-circuit.
                If (InStr(line, motcherche) <> 0) Or (line.Contains(motcherche)) Then
                    CompteurDOccurences += 1
                    ' A matching line shorter than 15 characters is kept whole.
                    Infos_Du_Mot_Ligne = Mid(line, 1, 15)
                    ' statsTexte and textestats are written to files later, and in this method
                    ' they get their content only through these two calls.
                    IncrementationStats(lineStrongLinkiNO_RTF, LivreprotoCourant, abrevStrong, togglecompteur, statsTexte)
                    ConstitutionListeVersetsTrouves(lineStrongLinkiNO_RTF, LivreprotoCourant, abrevStrong, textestats)



                    If UniHTML Then
                        ' Splits the raw line after the first space that follows its first colon.
                        ' For 'Mat 1:1 biblos' that space is at 8, so the reference is 'Mat 1:1 '
                        ' and the abbreviation 'Mat'. Only 'biblos' is converted to Greek, then
                        ' prefixed with the decoded book name and '1:1'.
                        positionStrong = InStr(InStr(lineStrongLinkiNO_RTF, ":") + 1, lineStrongLinkiNO_RTF, " ")
                        lineStrongCleaned = Mid(lineStrongLinkiNO_RTF, 1, positionStrong)
                        abrevStrong = Mid(lineStrongCleaned, 1, 3)
                        lineStrongLinkiNO_RTF = Replace(lineStrongLinkiNO_RTF, lineStrongCleaned, "")
                        lineStrongCleaned = Replace(lineStrongCleaned, abrevStrong, "")
                        frmMain.DecodeAbrev_AbrevVersLivre(nomduBookStrong, abrevStrong)
                        lineStrongCleaned = Trim(nomduBookStrong) & lineStrongCleaned
                        fctNavigationGenerale.BetaVersUnicodeGrec(lineStrongLinkiNO_RTF, ligne_RTF)
                        line = Trim(lineStrongCleaned) & " " & ligne_RTF
                    End If
                    '********************************************************************************
                    '5) AFFICHAGE DES VERSETS TROUVES
                    '********************************************************************************

                    If frmMain.txtVersion.Text = "MIS" Then

                        ' For MIS the abbreviation is everything before the first space. A line
                        ' with no space makes Mid get length -1, which throws and ends the scan
                        ' through the Catch below.
                        abrevunbound = Mid(line, 1, InStr(line, " ") - 1)
                        line = Mid(line, InStr(line, " ") + 1, line.Length)
                    Else
                        ' Other versions use a fixed three-character abbreviation: 'Gen1:1 text'
                        ' gives 'Gen' and '1:1 text'.
                        abrevunbound = Mid(line, 1, 3)
                        line = Mid(line, 4, line.Length)
                    End If

                    ' Cleared first so that a book name from an earlier line cannot survive when
                    ' DecodeAbrev finds nothing; the raw abbreviation is shown instead.
                    nomduBook = ""
                    fctNavigationGenerale.DecodeAbrev(nomduBook, abrevunbound)
                    If nomduBook = "" Then
                        nomduBook = abrevunbound
                    End If


                    line = Trim(nomduBook) & " " & Trim(line)

                    ' The status bar is refreshed only when the abbreviation changes, so a long
                    ' file repaints once per book rather than once per hit.
                    If abrevunbound <> Livrecourant Then
                        frmMain.Info.Text = "Recherche dans " & nomduBook.ToString
                        frmMain.Refresh()
                        Livrecourant = abrevunbound
                    End If

                    ' Hits are joined with CRLF, and no separator goes before the first one.
                    If txt <> "" Then
                        txt = txt & vbCrLf & line
                    Else
                        txt = line
                    End If
                End If


            Loop

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            reader.Close()
        End Try


        ' This second pass runs for any version that gave no hit. Only BHS and WLC are changed, to
        ' TM, before the file is looked up again, and the changed name also appears in the window
        ' title.
        If CompteurDOccurences = 0 Then
            Try

                If version = "BHS" Or version = "WLC" Then
                    version = "TM"

                End If

                Dim versionBACK As String = ""
                Dim UNICODEtps As Boolean = False
                Dim UniHTMLtps As Boolean = False
                Dim Biblenametps As String = ""
                Dim LangueDeLaVersiond As String = ""
                Dim LanguageVersiontps As String = ""
                ' This pass reads the file found for the version as it now stands (TM).
                Call Infos_DesVersions(version, versionBACK, UNICODEtps, UniHTMLtps, Biblenametps, LangueDeLaVersiond, LanguageVersiontps, doc)
                Fichiertotal = My.Application.Info.DirectoryPath & doc
                ' The variable now holds a new reader on the second file; the Finally of this
                ' block closes it.
                reader = New IO.StreamReader(Fichiertotal)

                Do While reader.Peek() <> -1
                    line = reader.ReadLine
                    lineStrongLinkiNO_RTF = line

                    If UniHTMLtps Then
                        fctNavigationGenerale.BetaVersUnicodeGrec(line, ligne_RTF)
                        line = ligne_RTF
                    End If


                    If (InStr(line, motcherche) <> 0) Or (line.Contains(motcherche)) Then
                        CompteurDOccurences += 1
                        Infos_Du_Mot_Ligne = Mid(line, 1, 15)

                        IncrementationStats(lineStrongLinkiNO_RTF, LivreprotoCourant, abrevStrong, togglecompteur, statsTexte)


                        ConstitutionListeVersetsTrouves(lineStrongLinkiNO_RTF, LivreprotoCourant, abrevStrong, textestats)

                        '4) MISE EN FORME DES LIGNES TROUVEES
                        'Traitement des abréviations, du texte source (PesharimOuQumran, AntiquitesJudaiques,et Josephe) et des versets spéciaux

                        If UniHTMLtps Then
                            positionStrong = InStr(InStr(lineStrongLinkiNO_RTF, ":") + 1, lineStrongLinkiNO_RTF, " ")
                            lineStrongCleaned = Mid(lineStrongLinkiNO_RTF, 1, positionStrong)
                            abrevStrong = Mid(lineStrongCleaned, 1, 3)
                            lineStrongLinkiNO_RTF = Replace(lineStrongLinkiNO_RTF, lineStrongCleaned, "")
                            lineStrongCleaned = Replace(lineStrongCleaned, abrevStrong, "")
                            frmMain.DecodeAbrev_AbrevVersLivre(nomduBookStrong, abrevStrong)
                            lineStrongCleaned = Trim(nomduBookStrong) & lineStrongCleaned
                            fctNavigationGenerale.BetaVersUnicodeGrec(lineStrongLinkiNO_RTF, ligne_RTF)
                            line = Trim(lineStrongCleaned) & " " & ligne_RTF
                        End If

                        '5) AFFICHAGE DES VERSETS TROUVES

                        If txt <> "" Then
                            ' No MIS or three-letter abbreviation step runs in this pass, so hits
                            ' without UniHTMLtps are appended exactly as read.
                            txt = txt & vbCrLf & line
                        Else
                            txt = line
                        End If
                    End If


                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            Finally
                reader.Close()
            End Try

        End If

        ' doc is reused as an output path. The location keyed '58' receives the per-book counts
        ' plus one fixed closing line, and TraitementStats then works from that file.
        fctNavigationGenerale.EmplacementDuFichier("58", doc)
        fctNavigationGenerale.EnregistreCeDocument(statsTexte & vbCrLf & "Toto,0", doc)

        TraitementStats(doc)

        fctNavigationGenerale.EmplacementDuFichier("71", doc)

        ' Drops everything up to and including the first space of the list. With no space, InStr
        ' gives 0 and the whole list is kept; an empty list stays empty and skips the clipboard
        ' step.
        textestats = Mid(textestats, InStr(textestats, " ") + 1, textestats.Length)


        fctNavigationGenerale.EnregistreCeDocument(textestats, doc)

        If textestats <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            Clipboard.Clear()
            Clipboard.SetText(textestats)
            ' Str puts a leading space before a positive count, hence Trim. The note is appended
            ' to the existing tooltip, so it grows with each search.
            frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & Trim(Str(CompteurDOccurences)) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."

        End If

        Dim frmResultat As New frmRTF

        ' This font comes from the first Infos_Versions call; the whole text is given a font again
        ' below, after the main form's version is looked up.
        frmResultat.RTF.Font = New Font(PoliceDeLaVersion, 14)
        frmResultat.MdiParent = frmMain
        frmResultat.RTF.Text = txt

        Dim Versionnaissancecourt As String = frmMain.txtVersion.Text
        ' Looked up from the main form's version rather than the searched one, so the long name,
        ' LanguageVersion, font and UNICODE used from here on follow the main form.
        Call fctNavigationGenerale.Infos_Versions(Versionnaissancecourt, biblenamelong, UNICODE, UniHTML, Biblename, PoliceDeLaVersion, LanguageVersion, doc)

        Dim AunNT As String = ""


        ' PAR picks its font by the testament of the book selected on the main form: Gentium for
        ' NT, SBL Hebrew otherwise.
        If Versionnaissancecourt = "PAR" Then
            fctAnalyseMorphologique.ATouNT(frmMain.cboLivres.Text, AunNT)
            If AunNT = "NT" Then
                PoliceDeLaVersion = "Gentium"

            Else
                PoliceDeLaVersion = "SBL Hebrew"

            End If
        End If

        With frmResultat.RTF
            .SelectionStart = 0
            .SelectionLength = txt.Length
            .SelectionFont = New Font(PoliceDeLaVersion, 14)
            ' UNICODE switches the box to right-to-left.
            If UNICODE Then
                .RightToLeft = RightToLeft.Yes
            Else
                .RightToLeft = RightToLeft.No
            End If

            .SelectionStart = 0
            .SelectionLength = 0
        End With

        ' Indices come from RTF.Text rather than txt, so they match the control's own character
        ' positions.
        Dim text_len As Integer = frmResultat.RTF.TextLength
        Dim start_index As Integer = 0
        Dim last_index As Integer = frmResultat.RTF.Text.LastIndexOf(motcherche)

        ' For the text 'ab ab' and the word 'ab', last_index is 3. Find from 0 colours position 0
        ' and start becomes 1; Find from 1 colours position 3 and start becomes 4, which stops the
        ' loop. A sole occurrence at 0 gives last_index 0, and no occurrence gives -1; neither
        ' enters the loop.
        While start_index < last_index
            frmResultat.RTF.Find(motcherche, start_index, text_len, RichTextBoxFinds.MatchCase)
            frmResultat.RTF.SelectionColor = Color.Red
            start_index = frmResultat.RTF.Text.IndexOf(motcherche, start_index) + 1
        End While

        start_index = 0
        ' The same walk is repeated with the whole-word and reverse search options. Each pass only
        ' paints red, so a span that is painted twice looks the same.
        While start_index < last_index
            frmResultat.RTF.Find(motcherche, start_index, text_len, RichTextBoxFinds.WholeWord)
            frmResultat.RTF.SelectionColor = Color.Red
            start_index = frmResultat.RTF.Text.IndexOf(motcherche, start_index) + 1
        End While

        start_index = 0
        While start_index < last_index
            frmResultat.RTF.Find(motcherche, start_index, text_len, RichTextBoxFinds.Reverse)
            frmResultat.RTF.SelectionColor = Color.Red
            start_index = frmResultat.RTF.Text.IndexOf(motcherche, start_index) + 1
        End While

        ' The icon is read from the application folder outside any Try, so a missing file throws
        ' to the caller before the window is shown.
        Dim ICO As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")

        ' version here is the searched one after any change, for example LXX_UNI or TM.
        frmResultat.Text = Str(CompteurDOccurences) & " résultats (" & LanguageVersion & ") pour " & motcherche & " dans " & version & " [" & biblenamelong & "]"

        frmMain.btnStats.Enabled = True
        frmMain.btnStats.ToolTipText = Str(CompteurDOccurences) & " résultats (" & LanguageVersion & ") pour " & motcherche & " dans " & version & " [" & biblenamelong & "]"

        frmResultat.Icon = ICO

        frmResultat.RTF.SelectionStart = 0
        frmResultat.RTF.DeselectAll()
        ' The window is shown as an MDI child, then all children are tiled side by side.
        frmResultat.Show()
        frmMain.LayoutMdi(MdiLayout.TileVertical)

        frmMain.Info.Text = "Recherche terminée."
        frmMain.txtConcordance.Focus()
        frmMain.Refresh()

    End Sub

#End Region

#Region "Mise en forme de la ligne de la concordance par parties du mot"
    ''' <summary>
    ''' Rewrites line in place into display form, either from tab-separated fields (versionunbound)
    ''' or from a line led by a three-character abbreviation. An exception is logged, and line keeps
    ''' whatever was rewritten before it.
    ''' </summary>
    Private Sub MiseEnFormLigne_RTF_PartieDuMot(ByVal versionunbound As Boolean, ByRef line As String)


        Try


            If versionunbound = True Then

                Dim limite As String = ""
                Dim abrevclassique As String = ""
                Dim TitreAFF As String = frmMain.ActiveMdiChild.Text.ToString
                Dim abrev As String = ""

                ' InStr is 1-based, so the length equals the tab's position and the tab itself is
                ' taken, then removed. With no tab, the abbreviation is empty.
                abrev = line.Substring(0, InStr(line, vbTab))
                abrev = Replace(abrev, vbTab, "")
                fctNavigationGenerale.AbrevUnboundToAbrevClassique(abrev, abrevclassique)
                line = Replace(line, vbTab, ":")
                ' Tabs become colons, and 'abrev:' becomes the classic abbreviation plus a space:
                ' 'ab TAB 1 TAB 2 TAB text' turns into 'XX 1:2:text' for a classic 'XX'.
                line = Replace(line, abrev & ":", abrevclassique & " ")
                ' An empty field leaves '::'. That pair and the next field up to its colon are
                ' replaced by one space, so 'XX 1:2::5:text' becomes 'XX 1:2 text', and the method
                ' returns without the spacing passes.
                If InStr(line, "::") <> 0 Then
                    limite = line.Substring(line.IndexOf("::"))
                    limite = limite.Substring(2)
                    limite = Mid(limite, 1, InStr(limite, ":"))
                    line = Replace(line, "::" & limite, " ")
                    Exit Sub
                End If
                ' These passes drop a colon that stands just before ¶: 'XX 1:2:¶ text' ends as 'XX
                ' 1:2  ¶ text'. Other colons come back unchanged.
                line = Replace(line, ":", " : ")
                line = Replace(line, ": ¶", " ¶")
                line = Replace(line, " : ", ":")
                line = Replace(line, "::", " ")
                Exit Sub
            Else


                Dim nomdulivreCOMPLET As String = ""
                ' A line shorter than three characters throws here, is logged, and stays as it
                ' was.
                Dim abrevlivre As String = line.Substring(0, 3)
                frmMain.DecodeAbrev_AbrevVersLivre(nomdulivreCOMPLET, Trim(abrevlivre))
                line = nomdulivreCOMPLET & " " & line.Substring(3)
            End If

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.ToString)
        Finally

        End Try

    End Sub
#End Region

#Region "Analyse Morphologique Grec "
    ''' <summary>
    ''' Works out which word of this form's text mot is, counting from the token after the first
    ''' space. It then hands that place, with the main form's book, chapter and verse, to the Tauber
    ''' lookup, which shows the result itself.
    ''' </summary>
    Private Sub AnalyseGrec_RTF(ByVal mot As String)

        Dim count = 0
        Dim indice = 0
        ' Counts spaces in calvin, which is the text without its first token, up to the word's
        ' offset in calvin. For "Mt 1:1 Biblos geneseos" and "geneseos", the offset is 11 and
        ' "1:1 Biblos " holds two spaces, so the place is 3. A word that is not found gives
        ' place 1.
        Dim poscharform = RTF.Text.IndexOf(mot) - RTF.Text.IndexOf(" ") - 1
        Dim calvin As String = RTF.Text
        calvin = calvin.Substring(calvin.IndexOf(" ") + 1)
        Dim Calvin2 As String = ""
        Dim PlaceDuMot As Integer = 0
        Dim livre As String = ""
        Dim chapitre As String = ""
        Dim verset As String = ""
        Dim CodeMorphologiqueGrec As String = ""
        Dim LemmeGrec As String = ""
        Dim StrongGrec As String = ""
        Dim definition As String = ""

        '1) Cacluler la place du mot
        For count = 1 To poscharform
            ' Calvin2 is rebuilt one character at a time. Each space met is removed and counted,
            ' so indice ends as the number of spaces before the word.
            Calvin2 &= Mid(calvin, count, 1)
            If InStr(Calvin2, " ") Then
                Calvin2 = Replace(Calvin2, " ", "")
                indice += 1
            End If

        Next
        ' Adding one turns the space count into a 1-based word place.
        indice += 1


        PlaceDuMot = indice
        livre = frmMain.cboLivres.Text
        chapitre = frmMain.txtChapitre.Text
        verset = frmMain.txtVerset.Text

        ' The last four arguments are passed ByVal, so nothing comes back here.
        MorphologieGrec_Tauber_Tischendorf(mot, livre, chapitre, verset, PlaceDuMot, CodeMorphologiqueGrec, LemmeGrec, StrongGrec, definition)


    End Sub
#End Region

#Region "Analyse Morphologique Morphologie Grec d'apres le fichier de Tauber "

    ''' <summary>
    ''' Takes the first line of the book's Tauber file that holds both the chapter marker and the
    ''' word. It splits that line into lemma, Strong number and morphology code, and shows them with
    ''' the decoded analysis and definition in a modal window.
    ''' </summary>
    Private Sub MorphologieGrec_Tauber_Tischendorf(ByVal mot As String, ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByVal placedumot As Integer, ByVal codemorphologique As String, ByVal lemme As String, ByVal strong As String, ByVal definition As String)

        Dim Emplacement As String = ""
        Dim Lereturn_Tauber As String = ""

        '1) Lecture du fichier de Tauber du livre concerné
        Call fctNavigationGenerale.EmplacementDuFichier("8", Emplacement)

        ' There is one file per book: the folder keyed '8', plus the main form's book text and
        ' '.txt'. The reader is opened before the Try, so a missing file throws to the caller.
        Dim fichier As String = Emplacement & livre & ".txt"
        Dim ligneLue As String = ""
        ' The leading space and trailing colon make chapter 5 match ' 5:12' but not '15:12'.
        Dim partieChapitre As String = " " & chapitre & ":"

        Dim partieversminuscule As String = "." & Str(placedumot) & " "
        partieChapitre = Replace(partieChapitre, ". ", ".")
        Dim readerTauber As New IO.StreamReader(fichier)
        Dim onareçulaligne As Boolean = False

        Try

            ' A read error is logged; with no line taken, it is then reported as not found.
            Do While readerTauber.Peek <> -1
                ligneLue = readerTauber.ReadLine
                If InStr(ligneLue, partieChapitre) <> 0 And InStr(ligneLue, mot) <> 0 Then
                    onareçulaligne = True
                    Exit Do
                End If
            Loop


        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            readerTauber.Close()
        End Try
        '2) Décomposition de la ligne de Tauber 
        If onareçulaligne = False Then
            MessageBox.Show("Ce code n'a pas été trouvé dans le fichier de Tauber")
            Exit Sub
        End If

        ' The form is hidden first because ShowDialog below cannot be called on a form that is
        ' already visible.
        frmAnalyseMorphologique_Grec.Hide()
        ' The lemma is all the text after the first '!'.
        lemme = ligneLue.Substring(ligneLue.IndexOf("!") + 1)
        lemme = Trim(lemme)
        ' The rest is read from the end. After reversing, the token just before the last '!' is
        ' skipped, the next is the Strong number, and the one before it is the code, each reversed
        ' back. 'A C S X ! L' gives lemma L, Strong S and code C. A code with no token before it
        ' comes out empty.
        ligneLue = StrReverse(ligneLue)
        ligneLue = ligneLue.Substring(InStr(ligneLue, "!") + 1)
        ligneLue = Trim(ligneLue)
        ligneLue = ligneLue.Substring(InStr(ligneLue, " "))
        ligneLue = Trim(ligneLue)
        strong = Mid(ligneLue, 1, InStr(ligneLue, " "))
        strong = Trim(strong)
        strong = StrReverse(strong)
        ligneLue = ligneLue.Substring(InStr(ligneLue, " "))
        codemorphologique = Mid(ligneLue, 1, InStr(ligneLue, " "))
        codemorphologique = Trim(codemorphologique)
        codemorphologique = StrReverse(codemorphologique)

        '3) Recherche de la définition de ce code
        fctNavigationGenerale.Definition_Strong_NT(strong, definition)

        'DECODAGE DU CODE MORPHOLOGIQUE
        fctNavigationGenerale.DecoderLeCodeMorphologique_Grec_Tauber(codemorphologique, Lereturn_Tauber)

        Dim info As String = ""

        ' Only the part of the definition after its first ';' is shown; with no ';', the whole
        ' definition is kept.
        info = mot & vbCrLf & "Lemme : " & lemme & vbCrLf & "Analyse : " & Lereturn_Tauber & vbCrLf & "Strong : " & strong & vbCrLf & "Définition : " & Mid(definition, InStr(definition, ";") + 1, definition.Length)
        Dim pL As Integer = InStr(info, "Lemme :")
        Dim pA As Integer = InStr(info, "Analyse :")
        Dim pS As Integer = InStr(info, "Strong :")
        Dim pD As Integer = InStr(info, "Définition :")


        '5) Afffichage de la fenêtre d'analyse morphologique
        frmAnalyseMorphologique_Grec.RTF.Text = info
        ' The word opens the text, so its first mot.Length characters are coloured blue.
        With frmAnalyseMorphologique_Grec.RTF
            .SelectionStart = 0
            .SelectionLength = mot.Length
            .SelectionColor = Color.Blue
            .DeselectAll()
        End With

        Dim LemmeSTR As String = ""
        Dim len As Integer = frmAnalyseMorphologique_Grec.RTF.TextLength
        Dim start_index As Integer = 0
        LemmeSTR = "Lemme "
        ' Each label occurs once after the word, so each loop runs one time: Find from 0 selects
        ' the label, it turns green, and start_index moves past last_index.
        Dim last_index As Integer = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(LemmeSTR)
        start_index = 0
        While start_index < last_index
            frmAnalyseMorphologique_Grec.RTF.Find(LemmeSTR, start_index, len, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            start_index = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(LemmeSTR, start_index) + 1
        End While

        start_index = 0
        LemmeSTR = "Analyse "
        last_index = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(LemmeSTR)
        While start_index < last_index
            frmAnalyseMorphologique_Grec.RTF.Find(LemmeSTR, start_index, len, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            start_index = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(LemmeSTR, start_index) + 1
        End While


        start_index = 0
        LemmeSTR = "Strong "
        last_index = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(LemmeSTR)
        While start_index < last_index
            frmAnalyseMorphologique_Grec.RTF.Find(LemmeSTR, start_index, len, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            start_index = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(LemmeSTR, start_index) + 1
        End While

        start_index = 0
        LemmeSTR = "Définition "
        last_index = frmAnalyseMorphologique_Grec.RTF.Text.LastIndexOf(LemmeSTR)
        While start_index < last_index
            frmAnalyseMorphologique_Grec.RTF.Find(LemmeSTR, start_index, len, RichTextBoxFinds.MatchCase)
            frmAnalyseMorphologique_Grec.RTF.SelectionColor = Color.Green
            start_index = frmAnalyseMorphologique_Grec.RTF.Text.IndexOf(LemmeSTR, start_index) + 1
        End While
        With frmAnalyseMorphologique_Grec.RTF
            .SelectionStart = 0
            .SelectionLength = 0
            .DeselectAll()

        End With
        frmMain.txtConcordance.Focus()

        ' ShowDialog blocks until the window closes, so the size and the hidden TextBox1 set after
        ' it take effect on the form's next showing.
        frmAnalyseMorphologique_Grec.ShowDialog()
        frmAnalyseMorphologique_Grec.Width = 415
        frmAnalyseMorphologique_Grec.Height = 297

        Me.Focus()
        frmAnalyseMorphologique_Grec.TextBox1.Visible = False
    End Sub

#End Region

End Class
