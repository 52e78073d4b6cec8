' Handles mouse movement over the RTF box, so that pointing at a word in a supported text shows
' that word's lexical details in frmMain. It first finds the passage and version of the window,
' returns early for version names that are not analysed, and sets the audio and context buttons of
' frmMain. For a whitelisted version it picks the verse language, which can be overridden by the
' window title. It then reads the word under the pointer, strips digits and punctuation, and
' passes it to the Hebrew, French or Greek analysis. The resulting text (word, meaning, morphology
' or transliteration, number and optional French gloss) is written into txtMotSurvole,
' txtInfosLangue, Infos2 and Info.
Partial Public Class frmRTF
    Inherits Form

    Private Sub RTF_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles RTF.MouseMove
        'Gestion des Erreurs
        On Error Resume Next
        ' The form is activated on every move, so the later reads of frmMain.ActiveMdiChild refer
        ' to this form when it is an MDI child of frmMain.
        Me.Activate()
        ' Déclaration des variables
        Dim GlosseFrancaiseRTF As String = ""
        Dim GlosseFrancaise As String = ""
        Dim NomLivre As String = ""
        Dim NumeroChapitre As String = ""
        Dim NumeroVerset As String = ""
        Dim MotisoleReconnu As String = ""
        Dim NomVersion As String = ""
        Dim InfosPresentesPourCeMotAnalyse As String = ""
        Dim LangueDuVerset As String = ""
        Dim MotLatin As String = ""
        Dim Nombre_Pour_Strong As String = ""
        Dim Morphologie_Pour_Strong As String = ""
        Dim InfosMesuresAAfficher As String = ""
        Dim InfosRois As String = ""
        Dim InfosCalendrier As String = ""
        Dim InfosMesuresAAffichernv As String = ""
        Dim InfosMorphologique As String = ""

        ' Preference 10 decides whether a French gloss is looked up; only the exact opt-out text
        ' compared against later turns the lookup off.
        Call frmMain.LectureDesPreferences(10, GlosseFrancaiseRTF)
        ' Appel d'une procedure
        Call DeterminerPassage_FeuilleActive(NomLivre, NumeroChapitre, NumeroVerset, NomVersion)

        ' Si le texte est une version directement affichée
        If InStr(NomVersion, "Versions") Then Exit Sub
        If InStr(NomVersion, "Dictionnaire") Then Exit Sub
        If InStr(NomVersion, "Exégèse") Then Exit Sub
        If InStr(NomVersion, "Commentaire") Then Exit Sub
        If InStr(NomVersion, "Bibliothèque") Then Exit Sub
        If InStr(NomVersion, "Thèmes") Then Exit Sub
        ' Result windows still get the context-info button enabled before leaving.
        If InStr(NomVersion, "résultats") Then
            frmMain.btnInfoContextuelles.Enabled = True
            Exit Sub
        End If

        Dim Test_Fichier_AT_NT As Boolean
        Dim Fichier_AT_NT As String = ""
        ' The audio button follows the flag returned here; Fichier_AT_NT filled by this call is
        ' also read by the tooltip test below.
        Call frmMain.ATouNT2(NomLivre, Fichier_AT_NT, Test_Fichier_AT_NT)
        If Test_Fichier_AT_NT = False Then
            frmMain.BtnAudio.Enabled = False
        Else
            frmMain.BtnAudio.Enabled = True
        End If

        Dim Defois As Boolean = False

        If NomLivre <> "" Then
            ' The second call passes an empty string for the file argument, so only its flag is
            ' kept. With no book name Defois stays False and the five buttons keep whatever state
            ' they had.
            Call frmMain.ATouNT2(NomLivre, "", Defois)

            If Defois = False Then
                frmMain.btnInfoContextuelles.Enabled = False
                frmMain.BtnCommentaires.Enabled = False
                frmMain.BtnVersionsFR.Enabled = False
                frmMain.BtnVersionsAnciennes.Enabled = False
                frmMain.BtnTSK.Enabled = False
            Else
                frmMain.btnInfoContextuelles.Enabled = True
                frmMain.BtnCommentaires.Enabled = True
                frmMain.BtnVersionsFR.Enabled = True
                frmMain.BtnVersionsAnciennes.Enabled = True
                frmMain.BtnTSK.Enabled = True
            End If
        End If

        ' The tooltip announces verse playback only for PAR or PAR2 in an "AT" file when Defois is
        ' set; every other case says chapter.
        If Defois = True And (frmMain.txtVersion.Text = "PAR" Or frmMain.txtVersion.Text = "PAR2") And Fichier_AT_NT = "AT" Then
            frmMain.BtnAudio.ToolTipText = "Lire le verset en cours"
        Else
            frmMain.BtnAudio.ToolTipText = "Lire le chapitre en cours"
        End If

        ' Only the version name and LangueDuVerset are passed as variables here, so the verse
        ' language is the one result this handler uses from the call.
        Call Infos_Versions(NomVersion, _
                            "", _
                            False, _
                            False, _
                            "", _
                            "", _
                            LangueDuVerset, _
                            "")

        ' An empty version clears the hover box, so no word from an earlier window stays visible.
        If NomVersion = "" Then
            frmMain.txtMotSurvole.Text = ""
            Exit Sub
        End If

        ' Works as a whitelist: the listed cases have empty bodies and go on past End Select,
        ' while any other version name exits.
        Select Case NomVersion
            Case "BHS", "HM", "GM", "SHT", "PAR", "PAR2", "ALE"
            Case "TM", "NA27", "WH", "ALF", "TIS"
            Case "BYZ", "SCR", "SBL", "TAR", "LXX", "LXM", "OTP", "APO", "APG", "APF", "FJ", "JOS", "PHI"
            Case "VST", "STE", "LSG", "CAG", "BGR", "BAM", "LEI", "GPE"
            Case "F35", "PLA", "PLE", "BEZ", "WLC", "BGB"
            Case Else
                Exit Sub
        End Select

        If Defois = True Then
            ' Records the Strong data of the passage read from the active sheet. The Hebrew branch
            ' below records them again from the book, chapter and verse fields of frmMain.
            Call EnregistrerLesStrongsDuVerset(NomLivre, NumeroChapitre, NumeroVerset)
        End If

        ' Determination de la zone de travaille --> Fichier_AT_NT
        Call ATouNT(NomLivre, Fichier_AT_NT)
        ' Nothing compared as an Integer is 0, so each test means "found in the title". A matching
        ' title overrides the language from Infos_Versions, and a title containing " dans NA27 &
        ' LXX" also matches the NA27 test; both lead to grec.
        If InStr(frmMain.ActiveMdiChild.Text, " dans ALE") <> Nothing Then LangueDuVerset = "hébreu"
        If InStr(frmMain.ActiveMdiChild.Text, " dans BHS") <> Nothing Then LangueDuVerset = "hébreu"
        If InStr(frmMain.ActiveMdiChild.Text, " dans NA27") <> Nothing Then LangueDuVerset = "grec"
        If InStr(frmMain.ActiveMdiChild.Text, " dans SBL") <> Nothing Then LangueDuVerset = "grec"
        If InStr(frmMain.ActiveMdiChild.Text, " dans NA27 & LXX") <> Nothing Then LangueDuVerset = "grec"

        ' Only these five language values go on to word analysis; any other language leaves the
        ' hover box as it was.
        If LangueDuVerset = "français" Or LangueDuVerset = "hébreu" Or LangueDuVerset = "grec" Or LangueDuVerset = "hébreu/grec" Or LangueDuVerset = "syriaque" Then
            If LangueDuVerset = "hébreu" Then
                frmMain.txtMotSurvole.Font = New Font("SBL Hebrew", 16)
            ElseIf LangueDuVerset = "copte" Then
                frmMain.txtMotSurvole.Font = New Font("New Athena Unicode", 16)
            ElseIf LangueDuVerset = "syriaque" Then
                frmMain.txtMotSurvole.Font = New Font("Estrangelo Edessa", 16)
            ElseIf LangueDuVerset = "hébreu/grec" Then
                ' A mixed hebrew/greek version is reduced to a single language by file, so that
                ' exactly one analysis branch below applies.
                If Fichier_AT_NT = "NT" Then
                    frmMain.txtMotSurvole.Font = New Font("Gentium", 16)
                    LangueDuVerset = "grec"
                Else
                    frmMain.txtMotSurvole.Font = New Font("SBL Hebrew", 16)
                    LangueDuVerset = "hébreu"
                End If
            ElseIf LangueDuVerset = "français" Then
                ' French text keeps its language but gets the font of the original-language word
                ' its analysis will show.
                If Fichier_AT_NT = "NT" Then
                    frmMain.txtMotSurvole.Font = New Font("Gentium", 16)
                Else
                    frmMain.txtMotSurvole.Font = New Font("SBL Hebrew", 16)
                End If
            Else
                ' The remaining values reaching here are grec and syriaque, which both get the
                ' Gentium font.
                frmMain.txtMotSurvole.Font = New Font("Gentium", 16)
            End If
            ' The word is shown at once, after digits and punctuation are removed, so every early
            ' exit below still leaves at least the bare word. Syriaque has no analysis branch and
            ' shows only this.
            MotisoleReconnu = GetWordUnderMouse(RTF, e.X, e.Y)
            ' Supression des chiffres
            Call SuppressionChiffres(MotisoleReconnu)
            ' Supression de la ponctuation
            Call SuppressionPonctuationCaracteresSpeciauxLangues(MotisoleReconnu)
            frmMain.txtMotSurvole.Text = MotisoleReconnu

            ' The result fields are reset so that nothing from the previous hover leaks into this
            ' one.
            Nombre_Pour_Strong = ""
            InfosMesuresAAfficher = ""
            InfosMorphologique = ""
            InfosPresentesPourCeMotAnalyse = ""
            If MotisoleReconnu = "" Then Exit Sub
            ' A copy of the cleaned word is kept for the morphology analysis, since
            ' MotisoleReconnu is used again for display.
            MotLatin = MotisoleReconnu

            If LangueDuVerset = "hébreu" Then
                Call EnregistrerLesStrongsDuVerset(frmMain.cboLivres.Text, frmMain.txtChapitre.Text, frmMain.txtVerset.Text)
                Morphologie_Pour_Strong = ""
                ' The empty strings fill unused slots; the number, the morphology code and the
                ' meaning text come back in the three named variables that are read later.
                Call AnalyseMotHebreu_Strong(MotisoleReconnu, _
                                            "", _
                                            "", _
                                            Nombre_Pour_Strong, _
                                            Morphologie_Pour_Strong, _
                                            "", _
                                            InfosMesuresAAfficher)
                ' Adds the morphology details that are shown in frmMain.Info at the end of this
                ' branch.
                Call AnalyseMorphologieHebreu_AuSurvol(MotLatin, _
                                                        Nombre_Pour_Strong, _
                                                        InfosPresentesPourCeMotAnalyse, _
                                                        InfosMesuresAAfficher)

                ' The meaning starts as "", so this exit only happens if a callee set it to
                ' Nothing.
                If IsNothing(InfosMesuresAAfficher) Then Exit Sub
                ' Keeps only the text before the first comma, so "a, b" becomes "a".
                If InStr(InfosMesuresAAfficher, Chr(44)) <> Nothing Then InfosMesuresAAfficher = Mid$(InfosMesuresAAfficher, 1, InStr(InfosMesuresAAfficher, Chr(44)) - 1)

                If GlosseFrancaiseRTF <> "Ne pas afficher la traduction Louis Segond dans les Détails Instantanés" Then Call MotFrancais_PourCeStrong(Nombre_Pour_Strong, GlosseFrancaise)
                If Fichier_AT_NT = "AT" Then
                    ' Comparing a String with Nothing in VB treats Nothing as "", so these tests
                    ' mean "a number was found".
                    If Nombre_Pour_Strong <> Nothing Then Call Information_RoisIsrael(Nombre_Pour_Strong, InfosRois)
                    If Nombre_Pour_Strong <> Nothing Then Call Information_Calendrier(Nombre_Pour_Strong, InfosCalendrier)
                End If
                If Nombre_Pour_Strong <> Nothing Then
                    ' Removes the "le ème " fragment, cuts at the first space and drops commas;
                    ' for example, "roi de" becomes "roi".
                    InfosMesuresAAfficher = Replace(InfosMesuresAAfficher, "le ème ", "")
                    If InStr(InfosMesuresAAfficher, " ") Then
                        InfosMesuresAAfficher = Mid(InfosMesuresAAfficher, 1, InStr(InfosMesuresAAfficher, " ") - 1)
                    End If
                    InfosMesuresAAfficher = Replace(InfosMesuresAAfficher, ",", "")
                    ' Builds "word : meaning (morphology number)"; for example, a word with
                    ' meaning "roi", morphology "N" and number "4428" gives "… : roi (N 4428)".
                    frmMain.txtMotSurvole.Text = MotisoleReconnu & " : " & InfosMesuresAAfficher & " (" & Morphologie_Pour_Strong & " " & Nombre_Pour_Strong & ")"
                    frmMain.txtInfosLangue.Text = frmMain.txtMotSurvole.Text
                    frmMain.txtInfosLangue.Font = frmMain.txtMotSurvole.Font
                    InfosMorphologique = MotisoleReconnu & " : " & InfosMesuresAAfficher & " (" & Morphologie_Pour_Strong & " " & Nombre_Pour_Strong & ")"
                Else
                    frmMain.txtMotSurvole.Text = MotisoleReconnu
                    frmMain.txtInfosLangue.Text = frmMain.txtMotSurvole.Text
                    frmMain.txtInfosLangue.Font = frmMain.txtMotSurvole.Font

                    InfosMorphologique = MotisoleReconnu

                    If InStr(MotisoleReconnu, "tuf") Then
                        MotisoleReconnu = MotisoleReconnu
                    End If
                End If

                If GlosseFrancaise <> "" Then
                    ' The gloss is appended after another " : ". It is also appended to
                    ' InfosMorphologique, but there with no separator.
                    frmMain.txtMotSurvole.Text = frmMain.txtMotSurvole.Text & " : " & GlosseFrancaise.ToString
                    InfosMorphologique = InfosMorphologique & GlosseFrancaise.ToString
                    ' The Definir tooltip receives the number with an "H" prefix; the Greek branch
                    ' uses "G".
                    If Nombre_Pour_Strong <> "" Then Definir.ToolTipText = "H" & Nombre_Pour_Strong
                    frmMain.txtInfosLangue.Text = frmMain.txtMotSurvole.Text
                    frmMain.txtInfosLangue.Font = frmMain.txtMotSurvole.Font
                End If

                ' Infos2 is updated only while the concordance box contains "***". The Greek
                ' branch updates it on every analysed word.
                If InStr(frmMain.txtConcordance.Text, "***") Then frmMain.Infos2.Text = InfosMorphologique
                frmMain.txtInfosLangue.ToolTipText = frmMain.txtInfosLangue.Text
                frmMain.Info.Text = InfosPresentesPourCeMotAnalyse

            ElseIf LangueDuVerset = "français" Then
                Dim MotaAnalyser As String = ""
                ' The French analysis returns MotaAnalyser, and that word, not the hovered one, is
                ' what gets displayed.
                Call AnalyseMotFrancais_Strong(MotisoleReconnu, "", "", Nombre_Pour_Strong, MotaAnalyser, "", InfosMesuresAAfficher, Fichier_AT_NT)

                If IsNothing(InfosMesuresAAfficher) Then Exit Sub
                If InStr(InfosMesuresAAfficher, Chr(44)) <> Nothing Then InfosMesuresAAfficher = Mid$(InfosMesuresAAfficher, 1, InStr(InfosMesuresAAfficher, Chr(44)) - 1)

                ' An empty meaning or the number "tuf" leaves only the bare word displayed.
                If InfosMesuresAAfficher = "" Or Nombre_Pour_Strong = "tuf" Then
                    InfosMesuresAAfficher = InfosMesuresAAfficher
                Else
                    ' Without a number, txtMotSurvole keeps the bare word, and that is what gets
                    ' copied into the language box.
                    If Nombre_Pour_Strong <> "" Then
                        frmMain.txtMotSurvole.Text = MotaAnalyser & " : " & InfosMesuresAAfficher & " (" & Nombre_Pour_Strong & ")"
                    End If
                    frmMain.txtInfosLangue.Text = frmMain.txtMotSurvole.Text
                    frmMain.txtInfosLangue.Font = frmMain.txtMotSurvole.Font
                    If Nombre_Pour_Strong <> "" Then InfosMorphologique = MotaAnalyser & " : " & InfosMesuresAAfficher & " (" & Nombre_Pour_Strong & ")"

                    If Fichier_AT_NT = "AT" Then
                        If Nombre_Pour_Strong <> "" Then Call Information_RoisIsrael(Nombre_Pour_Strong, InfosRois)
                        If Nombre_Pour_Strong <> "" Then Call Information_Calendrier(Nombre_Pour_Strong, InfosCalendrier)
                    End If
                    If Nombre_Pour_Strong <> "" Then Call Information_PoidsMesures(NomLivre, Nombre_Pour_Strong, InfosMesuresAAffichernv)
                    ' Semicolons in the kings information become spaces before it and the calendar
                    ' text are appended, space-separated, to the text sent to Infos2.
                    If InfosRois <> "" Then InfosRois = Replace(InfosRois, ";", " ")
                    If InfosRois <> "" Then InfosMorphologique = InfosMorphologique & " " & InfosRois
                    If InfosCalendrier <> "" Then InfosMorphologique = InfosMorphologique & " " & InfosCalendrier
                    If InStr(InfosMesuresAAfficher, " ") Then
                        InfosMesuresAAfficher = Mid(InfosMesuresAAfficher, 1, InStr(InfosMesuresAAfficher, " ") - 1)
                    End If
                    InfosMesuresAAfficher = Replace(InfosMesuresAAfficher, ",", "")
                    frmMain.Infos2.Text = InfosMorphologique
                End If
            ElseIf LangueDuVerset = "grec" Then
                Dim Translitteration As String = ""
                Dim TranslitterationHTML As String = ""
                Call AnalyseMotGrec_Strong(MotisoleReconnu, "", "", Nombre_Pour_Strong, TranslitterationHTML, "", InfosMesuresAAfficher)
                If IsNothing(InfosMesuresAAfficher) Then Exit Sub
                ' Truncation at the first comma is skipped when the text contains ", -". In that
                ' case the branch below shows only the bare word.
                If InStr(InfosMesuresAAfficher, Chr(44)) > 0 AndAlso InStr(InfosMesuresAAfficher, ", -") = 0 Then InfosMesuresAAfficher = Mid$(InfosMesuresAAfficher, 1, InStr(InfosMesuresAAfficher, Chr(44)) - 1)

                ' Converts the transliteration returned by the Greek analysis, which is shown in
                ' parentheses.
                Call BetaVersUnicodeGrec(TranslitterationHTML, Translitteration)

                If InStr(InfosMesuresAAfficher, ", -") Then
                    frmMain.txtMotSurvole.Text = MotisoleReconnu
                    frmMain.txtInfosLangue.Text = frmMain.txtMotSurvole.Text
                    frmMain.txtInfosLangue.Font = frmMain.txtMotSurvole.Font
                Else
                    If InfosMesuresAAfficher = "" Then
                        InfosMesuresAAfficher = InfosMesuresAAfficher
                    End If
                    ' With no number and a meaning under three characters, the handler exits and
                    ' leaves the bare word.
                    If Nombre_Pour_Strong = "" And InfosMesuresAAfficher.Length < 3 Then
                        Exit Sub
                    End If
                    ' The number is added inside the parentheses only when one was found;
                    ' otherwise only the transliteration appears.
                    If Nombre_Pour_Strong <> "" Then
                        frmMain.txtMotSurvole.Text = MotisoleReconnu & " : " & InfosMesuresAAfficher & " (" & Translitteration & " " & Nombre_Pour_Strong & ")"
                        InfosMorphologique = MotisoleReconnu & " : " & InfosMesuresAAfficher & " (" & Translitteration & " " & Nombre_Pour_Strong & ")"
                    Else
                        frmMain.txtMotSurvole.Text = MotisoleReconnu & " : " & InfosMesuresAAfficher & " (" & Translitteration & ")"
                        InfosMorphologique = MotisoleReconnu & " : " & InfosMesuresAAfficher & " (" & Translitteration & ")"
                    End If
                    frmMain.txtInfosLangue.Text = frmMain.txtMotSurvole.Text
                    frmMain.txtInfosLangue.Font = frmMain.txtMotSurvole.Font
                    ' The gloss is looked up even when the number is empty, so whether a gloss
                    ' appears then depends on what MotFrancais_PourCeStrong returns for an empty
                    ' number.
                    If GlosseFrancaiseRTF <> "Ne pas afficher la traduction Louis Segond dans les Détails Instantanés" Then Call MotFrancais_PourCeStrong(Nombre_Pour_Strong, GlosseFrancaise)
                    If GlosseFrancaise <> "" Then
                        frmMain.txtMotSurvole.Text = frmMain.txtMotSurvole.Text & " : " & GlosseFrancaise.ToString
                        If Nombre_Pour_Strong <> "" Then Definir.ToolTipText = "G" & Nombre_Pour_Strong
                        frmMain.txtInfosLangue.Text = frmMain.txtMotSurvole.Text
                        frmMain.txtInfosLangue.Font = frmMain.txtMotSurvole.Font
                    End If

                    frmMain.Infos2.Text = InfosMorphologique
                End If
            End If
        End If

    End Sub
End Class
