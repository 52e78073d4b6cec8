' Runs lemma-based concordance searches over a Greek corpus text file and shows the hits in an
' HTML window. Both procedures follow one path. The typed words are analysed into lemmas, and each
' corpus line is tested for " lemma@" markers. Matching lines are reshaped, counted and passed to
' frmRTF for book statistics and a reference list. The derived forms of the lemmas are then
' coloured red, and the page is saved and opened in a frmWeb MDI child. Concordance_Lemmatique_NTG
' keeps a line only when every lemma occurs and picks its corpus from a stored preference, while
' Concordance_Lemmatique_NTG_OU keeps a line when any lemma occurs and takes the corpus from the
' version box.
Option Compare Text
Imports System.IO
Partial Module fctAnalyseMorphologique

    ''' <summary>
    ''' Searches for lines that contain all the lemmas of the typed words. mots is space-separated,
    ''' and each word is reduced to a lemma before the scan, so different inflected forms of one
    ''' lemma match the same lines.
    ''' </summary>
    Public Sub Concordance_Lemmatique_NTG(ByVal mots As String)
        ' With On Error Resume Next a failing statement is skipped. If the corpus file cannot be
        ' opened, sr stays Nothing, the While guard below ends the scan at once, and the
        ' no-results message is shown.
        On Error Resume Next
        Dim motcorr As String = ""
        Dim Formes_Dérivées As String = ""
        Dim Cl As String = ""
        Dim Cs As String = ""
        Dim LaLigne As String = ""
        Dim EmplacDuFichier As String = ""
        Dim ConcordanceOptions As String = ""

        ' Preference 3 holding #RFO# means all open windows are closed before the new result
        ' window opens, and the status line says so.
        Call frmMain.LectureDesPreferences(3, ConcordanceOptions)
        If ConcordanceOptions = "#RFO#" Then : frmMain.Info.Text = frmMain.Info.Text & " (remplacer les fenêtres lors des recherches activé > Options)" : frmMain.Refresh() : frmMain.CloseAllToolStripMenuItem_Click(Nothing, Nothing) : End If

        Dim temp As String = frmMain.txtVersion.Text

        ' Because of Option Compare Text these Case labels ignore case, so "lxx" selects the same
        ' file as "LXX".
        Select Case frmMain.txtVersion.Text
            Case "LXX" : EmplacementDuFichier(42, EmplacDuFichier)
            Case "BGR" : EmplacementDuFichier(106, EmplacDuFichier)
            Case "JOS" : EmplacementDuFichier(636, EmplacDuFichier)
            Case "PHI" : EmplacementDuFichier(637, EmplacDuFichier)
            Case "OTP", "OPM" : EmplacementDuFichier(639, EmplacDuFichier)
            Case "APF", "APM" : EmplacementDuFichier(638, EmplacDuFichier)
            Case Else : EmplacementDuFichier("44", EmplacDuFichier)
        End Select

        Dim LectureDesPreferencesNTG As String = ""
        Dim NumDInstance As String = ""
        ' Preference 11 sets the corpus slot used for the scan and the label temp, which appears
        ' in the window title and is passed to the form lookup. NA27 and SBL both read slot 44.
        Call frmMain.LectureDesPreferences(11, LectureDesPreferencesNTG)
        Select Case LectureDesPreferencesNTG
            Case "Préférer NA27" : NumDInstance = 44 : temp = "NA27"
            Case "Préférer LXX" : NumDInstance = 42 : temp = "LXX"
            Case "Préférer BGR" : NumDInstance = 106 : temp = "BGR (LXX + NA27)"
            Case "Préférer SBL" : NumDInstance = 44 : temp = "SBL"
        End Select

        Select Case LectureDesPreferencesNTG
            Case "Préférer SBL" : NumDInstance = 44
        End Select

        ' This call replaces the path chosen from the version box, so the scan and the fallback
        ' lemma lookup in the loop below both use the preferred corpus.
        Call EmplacementDuFichier(NumDInstance, EmplacDuFichier)
        Dim sr As StreamReader = New StreamReader(EmplacDuFichier), VersetTrouve As Boolean = False, LaLigneToutSeule As String = ""
        Dim NombreOccurrences As Integer = 0, Datas As String = ""
        Dim rep As String = ""
        Dim Ref As String = "", NumDeChapitre As Integer = 0, NumDeVerset As Integer = 0, CompteurDeVersets As Integer = 0
        Dim NumDeLivre As String = ""
        Dim ListeBook As String = ""
        Dim Clrtf As String = ""
        Dim laCoupure() As String

        'Section morphologique

        Dim i As String = "", o As String = "", s As String = "", motcorr1 As String = ""
        Dim lemmes() As String
        Dim motcourt As String = ""

        ' Words ending in s are rewritten to end in j, matching the s@ to j@ rewrite applied to
        ' each corpus line, so the final letter is compared in one form on both sides. Example:
        ' "logos theou" becomes "logoj theou". The Text compare applies this to S as well.
        mots = Replace(mots, "s ", "j ", , , CompareMethod.Text)
        If Right(mots, 1) = "s" Then : mots = Mid(mots, 1, mots.Length - 1) & "j" : End If
        ' Splitting on single spaces turns doubled spaces into empty words, which still go through
        ' the analysis below.
        laCoupure = Split(mots, " ", , CompareMethod.Text)
        VersetTrouve = False
        Dim Verset_Corr2 As String = "", Lemmes_Corr2 As String = "", Formes_Corr2 As String = "", LemmesTrouvés As String = "", tempFormes_Dérivées As String = ""

        For i2 As Integer = LBound(laCoupure) To UBound(laCoupure)
            motcourt = laCoupure(i2)
            Dim border As String = ""
            Dim attributionletexte As String = ""
            Dim Strong As String = ""

            ' The form comes back in o, the lemma in motcorr1 and a third value in s. When no
            ' lemma is returned, the lookup is retried against the corpus file itself.
            Call AnalyseMotGrec_Strong(motcourt, border, attributionletexte, o, motcorr1, Strong, s)
            If motcorr1 = "" Then : Call TrouveLemmeBeta_MotAbsentNTLXX(EmplacDuFichier, motcourt, motcorr1, s) : End If
            ' The three lists grow in step, one space-prefixed entry per typed word. They are
            ' trimmed after the loop.
            Lemmes_Corr2 = Lemmes_Corr2 & " " & motcorr1
            Formes_Corr2 = Formes_Corr2 & " " & o
            Verset_Corr2 = Verset_Corr2 & " " & s

        Next i2
        Lemmes_Corr2 = Trim(Lemmes_Corr2)
        lemmes = Split(Lemmes_Corr2, " ", , CompareMethod.Text)

        ' Each corpus line marks its lemmas as " lemma@". The raw line is kept in LaLigneToutSeule
        ' because the statistics and the reference list need it unchanged.
        While sr IsNot Nothing AndAlso sr.Peek <> -1
            LaLigne = sr.ReadLine
            LaLigneToutSeule = LaLigne
            LaLigne = Replace(LaLigne, "s@", "j@", , , CompareMethod.Text)
            ' A line is kept only if every lemma is found, and the first missing lemma jumps to
            ' NEM to skip the line. Example: lemmas logoj and qeoj keep a line holding both
            ' markers and drop a line holding only logoj.
            For i1 As Integer = LBound(lemmes) To UBound(lemmes)
                motcorr1 = lemmes(i1)

                If InStr(LaLigne, " " & motcorr1 & "@", CompareMethod.Text) Then
                    VersetTrouve = True
                Else
                    VersetTrouve = False
                    GoTo NEM
                End If
            Next i1


            If VersetTrouve Then
                LemmesTrouvés = LemmesTrouvés & vbCrLf & LaLigne

                ' After the loop motcorr1 holds the last lemma of the list, and that lemma is the
                ' one passed here.
                Call TraitementLine_RL(LaLigne, motcorr1, Formes_Dérivées, NumDeChapitre) 'verifie si le lemme de LaLigne = motcorr puis retourne LaLigne modifiée (coloriage des formes verbales)

                rep = rep & vbCrLf & LaLigne

                ' NombreOccurrences and CompteurDeVersets both rise once per kept line, so the
                ' title shows the same number twice.
                NombreOccurrences = NombreOccurrences + 1

                ' frmRTF accumulates per-book data in ListeBook and the reference list in Clrtf
                ' across these calls. Both are used after the scan.
                Call frmRTF.IncrementationStats(LaLigneToutSeule, Datas, NumDeLivre, NumDeVerset, ListeBook)
                Call frmRTF.ConstitutionListeVersetsTrouves(LaLigneToutSeule, Datas, NumDeLivre, Clrtf)

                CompteurDeVersets = CompteurDeVersets + 1

            End If
NEM:
        End While

        sr.Close()

        ' Collects every form of the lemmas into a space-separated string, and these forms are
        ' coloured red in the page.
        Call TrouverToutesLesFormes_TousCorpusGrecs(lemmes, tempFormes_Dérivées, temp)

        rep = rep

        ' An empty rep means no line matched. The message shows the searched lemmas converted to
        ' Greek script, followed by the forms returned by the analysis.
        If rep = "" Then

            Call BetaVersUnicodeGrec(Lemmes_Corr2, Lemmes_Corr2)
            MessageBox.Show("Pas de résultats. Causes possibles : " & vbCrLf & vbCrLf & "1) Saisie incorrecte. Vérifiez l'orthographe de votre saisie (saisir de préférence une forme fléchie), en vous aidant de la complétion automatique, " & vbCrLf & vbCrLf & "2) Aucun résultat pour cette recherche." & vbCrLf & vbCrLf & "Lemme(s) rechercherché(s) : " & Lemmes_Corr2 & " (" & Trim(Formes_Corr2.ToString) & ")", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else

            tempFormes_Dérivées = Trim(tempFormes_Dérivées)
            Dim tmp As String() = Split(tempFormes_Dérivées, " ", , CompareMethod.Text)
            Call ColoriserCeTexteHTML("red", rep, tmp)

            Dim fen As New frmWeb()
            fen.MdiParent = frmMain
            Dim icone As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")
            fen.Icon = icone

            ' The style removes link underlines and turns links red on hover. It is prepended with
            ' a Gentium font tag before the page is saved to slot 3 and loaded into the browser
            ' control.
            Dim Css As String = "<style>" & "A:link {text-decoration:none; color:black} " & "A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}" & "</style>" & vbCrLf
            Call EmplacementDuFichier(3, EmplacDuFichier)
            Call EnregistreCeDocument("<font face = 'Gentium' size = '4'>" & Css & rep, EmplacDuFichier)
            fen.ctlWeb.Navigate(EmplacDuFichier)
            fen.Show()

            ' The title and the concordance box show the last lemma in Greek script, prefixed with
            ' √, together with the corpus label from the preference.
            Call BetaVersUnicodeGrec(motcorr1, i)
            fen.Text = NombreOccurrences.ToString & " résultats dans " & CompteurDeVersets.ToString & " versets pour " & "√" & i & " dans " & temp
            frmMain.txtConcordance.Text = i
            frmMain.txtConcordance.Focus()

            frmMain.LayoutMdi(MdiLayout.TileVertical)

            Call EmplacementDuFichier("58", EmplacDuFichier)
            ' A final "Toto,0" line is added to the book list before it is saved to slot 58 and
            ' read back by TraitementStats.
            Call EnregistreCeDocument(ListeBook & vbCrLf & "Toto,0", EmplacDuFichier)
            Call frmRTF.TraitementStats(EmplacDuFichier)

            Call EmplacementDuFichier("71", EmplacDuFichier)
            ' Drops everything up to and including the first space of the reference list. If there
            ' is no space, InStr gives 0 and Mid keeps the whole string.
            Clrtf = Mid(Clrtf, InStr(Clrtf, " ", CompareMethod.Text) + 1, Clrtf.Length)

            Call EnregistreCeDocument(Clrtf, EmplacDuFichier)
            ' A non-empty list also goes to the clipboard. The tooltip grows by one sentence on
            ' each such search, because the sentence is appended to the existing text.
            If Clrtf <> "" Then
                frmMain.btnInfoContextuelles.Enabled = True
                Clipboard.Clear()
                Clipboard.SetText(Clrtf)
                frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & Trim(CompteurDeVersets.ToString) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
            End If

            If CompteurDeVersets > 0 Then
                frmMain.btnStats.Enabled = True
                frmMain.btnStats.ToolTipText = NombreOccurrences.ToString & " résultats dans " & CompteurDeVersets.ToString & " versets pour " & "√" & i & " dans " & temp
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the same search but keeps lines that hold at least one of the lemmas. It reads the
    ''' corpus chosen by the version box without consulting preferences, and it heads the page with
    ''' the count of distinct lemmas.
    ''' </summary>
    Public Sub Concordance_Lemmatique_NTG_OU(ByVal mots As String)
        On Error Resume Next
        Dim Formes_Dérivées As String = ""
        Dim Cl As String = ""
        Dim Cs As String = ""
        Dim LaLigne As String = ""
        Dim EmplacDuFichier As String = ""
        Select Case frmMain.txtVersion.Text
            Case "LXX" : EmplacementDuFichier(42, EmplacDuFichier)
            Case "BGR" : EmplacementDuFichier(106, EmplacDuFichier)
            Case "JOS" : EmplacementDuFichier(636, EmplacDuFichier)
            Case "PHI" : EmplacementDuFichier(637, EmplacDuFichier)
            Case "OTP", "OPM" : EmplacementDuFichier(639, EmplacDuFichier)
            Case "APF", "APM" : EmplacementDuFichier(638, EmplacDuFichier)
            Case Else : EmplacementDuFichier("44", EmplacDuFichier)
        End Select
        ' The file chosen above serves both the scan and the fallback lemma lookup in the loop
        ' below.
        Dim sr As StreamReader = New StreamReader(EmplacDuFichier), VersetTrouve As Boolean = False, LaLigneToutSeule As String = ""
        Dim NombreOccurrences As Integer = 0, Datas As String = ""
        Dim rep As String = ""
        Dim Ref As String = "", NumDeChapitre As Integer = 0, NumDeVerset As Integer = 0, CompteurDeVersets As Integer = 0
        Dim NumDeLivre As String = ""
        Dim ListeBook As String = ""
        Dim Clrtf As String = ""
        Dim boolProbmot As Boolean = False, tempFormes_Dérivées As String = ""
        'Section morphologique
        Dim laCoupure() As String
        Dim i As String = "", o As String = "", s As String = "", motcorr As String = ""
        Dim lemmes() As String
        Dim motcourt As String = ""
        mots = Replace(mots, "s ", "j ", , , CompareMethod.Text)
        If Right(mots, 1) = "s" Then : mots = Mid(mots, 1, mots.Length - 1) & "j" : End If
        laCoupure = Split(mots, " ", , CompareMethod.Text)
        VersetTrouve = False
        Dim Verset_Corr2 As String = "", Lemmes_Corr2 As String = "", Formes_Corr2 As String = "", LemmesTrouvés As String = ""

        ' The status line is set before the analysis and is reset to "Recherche terminée." only in
        ' the results branch.
        frmMain.Info.Text = "Recherche lemmatique en cours..." : frmMain.Refresh()
        'liste de lemmes dans ce verset
        For i2 As Integer = LBound(laCoupure) To UBound(laCoupure)
            motcourt = laCoupure(i2)
            Dim border As String = ""
            Dim attributionletexte As String = ""
            Dim Strong As String = ""
            Call AnalyseMotGrec_Strong(motcourt, border, attributionletexte, o, motcorr, Strong, s)
            If motcorr = "" Then : Call TrouveLemmeBeta_MotAbsentNTLXX(EmplacDuFichier, motcourt, motcorr, s) : End If
            Lemmes_Corr2 = Lemmes_Corr2 & " " & motcorr
            Formes_Corr2 = Formes_Corr2 & " " & o
            Verset_Corr2 = Verset_Corr2 & " " & s
        Next i2
        Lemmes_Corr2 = Trim(Lemmes_Corr2)
        lemmes = Split(Lemmes_Corr2, " ", , CompareMethod.Text)
        'Fin liste de lemmes

        While sr IsNot Nothing AndAlso sr.Peek <> -1
            LaLigne = sr.ReadLine
            LaLigneToutSeule = LaLigne
            LaLigne = Replace(LaLigne, "s@", "j@", , , CompareMethod.Text)
            ' Any found lemma sets VersetTrouve, and the flag is cleared after each kept line so
            ' the next line starts fresh. Example: lemmas logoj and qeoj keep a line holding only
            ' qeoj@.
            For i1 As Integer = LBound(lemmes) To UBound(lemmes)
                motcorr = lemmes(i1)

                If InStr(LaLigne, " " & motcorr & "@", CompareMethod.Text) Then
                    VersetTrouve = True
                End If
            Next
            If VersetTrouve Then
                LemmesTrouvés = LemmesTrouvés & vbCrLf & LaLigne
                VersetTrouve = False
                ' motcorr here is the last lemma of the list, whichever lemma actually matched.
                Call TraitementLine_RL(LaLigne, motcorr, Formes_Dérivées, NumDeChapitre)
                rep = rep & vbCrLf & LaLigne
                NombreOccurrences = NombreOccurrences + 1
                Call frmRTF.IncrementationStats(LaLigneToutSeule, Datas, NumDeLivre, NumDeVerset, ListeBook)
                Call frmRTF.ConstitutionListeVersetsTrouves(LaLigneToutSeule, Datas, NumDeLivre, Clrtf)
                CompteurDeVersets = CompteurDeVersets + 1
            End If

        End While
        sr.Close()

        Call TrouverToutesLesFormes_TousCorpusGrecs(lemmes, tempFormes_Dérivées, frmMain.txtVersion.Text)

        rep = rep

        If rep = "" Then

            Call BetaVersUnicodeGrec(Lemmes_Corr2, Lemmes_Corr2)
            MessageBox.Show("Pas de résultats. Causes possibles : " & vbCrLf & vbCrLf & "1) Saisie incorrecte. Vérifiez l'orthographe de votre saisie (saisir de préférence une forme fléchie), en vous aidant de la complétion automatique, " & vbCrLf & vbCrLf & "2) Aucun résultat pour cette recherche." & vbCrLf & vbCrLf & "Lemme(s) rechercherché(s) : " & Lemmes_Corr2 & " (" & Trim(Formes_Corr2.ToString) & ")", "", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Else

            tempFormes_Dérivées = Trim(tempFormes_Dérivées)
            Dim tmp As String() = Split(tempFormes_Dérivées, " ", , CompareMethod.Text)
            Call ColoriserCeTexteHTML("red", rep, tmp)

            Dim fen As New frmWeb()
            fen.MdiParent = frmMain
            Dim icone As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")
            fen.Icon = icone

            Dim Css As String = "<style>" & "A:link {text-decoration:none; color:black} " & "A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}" & "</style>" & vbCrLf

            'nombre de lemmes
            Call BetaVersUnicodeGrec2(Lemmes_Corr2, Lemmes_Corr2)

            Dim Nombre_Derives As Integer = 0
            ' Counts distinct lemmas by storing each new one wrapped in spaces and searching for
            ' that wrapped form, so a lemma cannot match inside a longer one. Example: lemmas a b
            ' a give liste_derives " a  b " and Nombre_Derives 2.
            Dim Liste_Lemmes As String() = Lemmes_Corr2.Split(" "c)
            Dim mot_temp As String = "", liste_derives As String = ""
            For i3 As Integer = LBound(Liste_Lemmes) To UBound(Liste_Lemmes)
                mot_temp = Liste_Lemmes(i3)
                If InStr(liste_derives, " " & mot_temp & " ", CompareMethod.Text) = 0 Then
                    liste_derives = liste_derives & " " & mot_temp & " " : Nombre_Derives = Nombre_Derives + 1
                End If
            Next
            liste_derives = Trim(liste_derives)
            Call BetaVersUnicodeGrec2(liste_derives, liste_derives)
            ' The count and the lemma list head the page above a rule, before the matched lines.
            rep = "<b>" & Nombre_Derives.ToString & " Dérivés</b> : " & liste_derives & "<br></b><hr>" & rep
            'fin du nombre de lemmes

            Call EmplacementDuFichier(3, EmplacDuFichier)
            Call EnregistreCeDocument("<font face = 'Gentium' size = '4'>" & Css & rep, EmplacDuFichier)
            fen.ctlWeb.Navigate(EmplacDuFichier)
            fen.Show()

            Call BetaVersUnicodeGrec(motcorr, i)
            fen.Text = NombreOccurrences.ToString & " résultats dans " & CompteurDeVersets.ToString & " versets pour " & "√" & i & " dans " & frmMain.txtVersion.Text

            frmMain.LayoutMdi(MdiLayout.TileVertical)

            frmMain.txtConcordance.Text = i
            frmMain.txtConcordance.Focus()

            Call EmplacementDuFichier("58", EmplacDuFichier)
            Call EnregistreCeDocument(ListeBook & vbCrLf & "Toto,0", EmplacDuFichier)
            Call frmRTF.TraitementStats(EmplacDuFichier)
            ' Slot 71 receives the reference list below, after everything up to its first space is
            ' dropped.
            Call EmplacementDuFichier("71", EmplacDuFichier)

            frmMain.Info.Text = "Recherche terminée." : frmMain.Refresh()
            Clrtf = Mid(Clrtf, InStr(Clrtf, " ", CompareMethod.Text) + 1, Clrtf.Length)
            Call EnregistreCeDocument(Clrtf, EmplacDuFichier)

            If Clrtf <> "" Then
                frmMain.btnInfoContextuelles.Enabled = True
                Clipboard.Clear()
                Clipboard.SetText(Clrtf)
                frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & Trim(CompteurDeVersets.ToString) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
            End If

            ' The stats button is enabled only when at least one line matched, and its tooltip
            ' repeats the window title.
            If CompteurDeVersets > 0 Then
                frmMain.btnStats.Enabled = True
                frmMain.btnStats.ToolTipText = NombreOccurrences.ToString & " résultats dans " & CompteurDeVersets.ToString & " versets pour " & "√" & i & " dans " & frmMain.txtVersion.Text
            End If
            frmMain.Info.Text = "Recherche terminée." : frmMain.Refresh()
        End If
    End Sub
End Module
