' Context-menu handlers on the RTF text window take the word under the caret, clean it, and send
' it to a grammatical analysis, a form concordance or a lemma concordance. The route depends on
' the version code of the active sheet and on whether the book is Old or New Testament, as given
' by ATouNT. Each handler first gets the code from DeterminerPassage_FeuilleActive and copies it
' into frmMain.txtVersion. It then goes on only when the code is one to five characters long and a
' matching picture exists under tools\pics\versions, which is shown in frmMain.pctVersion.
' Infos_DesVersions reads a version's row from a semicolon-separated settings file, and the
' analysis handler uses that row's language field to title its fallback reference search.
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form


#Region " Menu Contextuel "
    ''' <summary>
    ''' Sends the word to the grammatical analyser that matches the text code in the active window's
    ''' title, or to a reference search when no analyser fits.
    ''' </summary>
    Private Sub AnalyseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Analyser.Click
        ReinitialiserLesBoutonsContextuels()   '31.03.09
        Dim Langue As String = "" '31.03.09
        Dim fct_ouvrirfichier, UrlAJPEG, Motarechercher, NTouAT, Concitation As String
        Dim Livre As String = ""
        Dim Chapitre As String = ""
        Dim Verset As String = ""
        DeterminerPassage_FeuilleActive(Livre, Chapitre, Verset, Langue)
        frmMain.txtVersion.Text = Langue
        fct_ouvrirfichier = ""
        Dim version_complet As String = ""
        Dim path_url As String = ""
        Dim aDroiteAGauche As Boolean = False
        Dim aBetacodegrec As Boolean = False
        Dim aFichierDuCanon As String = ""
        Dim aPolice As String = ""
        ' Only the language field, received in fct_ouvrirfichier, is used below; Langue is passed
        ' by value and stays unchanged.
        Infos_DesVersions(Langue, version_complet, aDroiteAGauche, aBetacodegrec, aFichierDuCanon, aPolice, fct_ouvrirfichier, path_url)
        ' 'Pentateuque' is longer than five characters and would fail the length test below, so it
        ' is mapped to its short picture name PS, while txtVersion keeps the long name.
        If Langue = "Pentateuque" Then Langue = "PS"
        UrlAJPEG = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & Langue & ".jpg"
        Dim pos1, pos2, pos3, pos4 As String
        ' Nothing happens unless the code is non-empty, at most five characters long and has a
        ' picture file; a failure while loading the picture is ignored.
        If Not Langue = "" And Not Len(Langue) > 5 Then
            If IO.File.Exists(UrlAJPEG) = True Then
                Try
                    frmMain.pctVersion.Load(UrlAJPEG)
                Catch ex As Exception
                End Try

                Motarechercher = GetWord(RTF.Text, RTF.SelectionStart)

                SuppressionChiffres(Motarechercher)
                SuppressionPonctuationCaracteresSpeciauxLangues(Motarechercher)


                ' Concordance needs a window title of the form 'CODE - ...'; any other window is
                ' rejected with a status message and the selection is cleared.
                If InStr(frmMain.ActiveMdiChild.Text, " - ") = 0 Then
                    RTF.DeselectAll()
                    frmMain.Info.Text = "Concordance non accessible depuis cette fenêtre."
                    Exit Sub
                End If

                Concitation = frmMain.ActiveMdiChild.Text.ToString

                ' Keeps the text before the first hyphen, so 'NA27 - Jean 3' gives 'NA27 ' and,
                ' after the trim below, 'NA27'.
                If InStr(Concitation, "-") <> 0 Then
                    Concitation = Mid(Concitation, 1, InStr(Concitation, "-") - 1)
                End If
                If InStr(Concitation, "BHS_C") <> 0 Then
                    fctGestionDesErreurs.MessageBloquant("BHSNC")
                    Exit Sub
                End If

                Concitation = Trim(Concitation)
                pos1 = "" : pos2 = "" : pos3 = "" : pos4 = ""

                ' Only the first space-separated token is analysed, and everything up to and
                ' including an apostrophe is dropped, so "l'amour" becomes 'amour'.
                If InStr(Motarechercher, " ") <> 0 Then
                    Motarechercher = Motarechercher.Substring(0, Motarechercher.IndexOf(" "))
                End If
                If InStr(Motarechercher, "'") <> 0 Then Motarechercher = Motarechercher.Substring(Motarechercher.IndexOf("'") + 1)
                NTouAT = ""
                ' NTouAT is filled from the book selected in frmMain.cboLivres, and it decides
                ' which original-language text replaces the title code for PAR, PAR2 and BGR.
                fctAnalyseMorphologique.ATouNT(frmMain.cboLivres.Text, NTouAT)

                If Langue = "PAR" Or Langue = "PAR2" Then ' On force la version UBS, version UBS Hebr.
                    If NTouAT = "NT" Then Concitation = "NA27" Else Concitation = "BHS"
                End If
                If Langue = "BGR" Then ' On force la version UBS, version UBS grecque
                    If NTouAT = "NT" Then Concitation = "NA27" Else Concitation = "LXX"
                End If

                ' pos1 to pos4 are passed in empty, and the Hebrew analyser receives only the
                ' word.
                If Concitation = "NA27" Or Concitation = "SBL" Or Concitation = "WH" Or Concitation = "VST" Or
                    Concitation = "BGR" Or Concitation = "TIS" Or Concitation = "BYZ" Or Concitation = "STE" Or
                    Concitation = "GPE" Or Concitation = "BAM" Or Concitation = "GRI" Or Concitation = "F35" Then
                    AnalyseNA27_RTF(Motarechercher, pos1, pos2, pos3)
                ElseIf Concitation = "BHS" Or Concitation = "WLC" Then
                    AnalyseHebreu_RTF(Motarechercher, True)
                ElseIf Concitation = "LXX" Or Concitation = "LXM" Then
                    AnalyseLXX_RTF(Motarechercher, pos1, pos2, pos3)
                ElseIf Concitation = "VUL" Or Concitation = "CLEM" Or Concitation = "VLA" Or Concitation = "NOV" Then
                    AnalyseLatin_RTF(Motarechercher, pos1, pos2, pos3, pos4)
                Else
                    ' Any other title code falls back to a reference search, titled in English
                    ' when the version's language field is 'anglais'.
                    If fct_ouvrirfichier = "anglais" Then
                        frmReferences.Text = "Recherche de Références Anglaises"
                    Else
                        frmReferences.Text = "Recherche de Références"
                    End If
                    frmReferences.Ajouter_Visuels_References(Motarechercher)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks up occurrences of the exact form under the caret, using a different search for each
    ''' script family.
    ''' </summary>
    Private Sub FormeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormeToolStripMenuItem1.Click
        Dim Langue As String = "" '31.03.09
        Dim UrlAJPEG, Motarechercher As String
        Dim Livre As String = ""
        Dim Chapitre As String = ""
        Dim Verset As String = ""
        DeterminerPassage_FeuilleActive(Livre, Chapitre, Verset, Langue)
        frmMain.txtVersion.Text = Langue

        If Langue = "Pentateuque" Then Langue = "PS"
        UrlAJPEG = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & Langue & ".jpg"
        If Not Langue = "" And Not Len(Langue) > 5 Then
            If IO.File.Exists(UrlAJPEG) = True Then
                Try
                    frmMain.pctVersion.Load(UrlAJPEG)
                Catch ex As Exception
                End Try
                fctNavigationGenerale.ReinitialiserLesBoutonsContextuels()

                Motarechercher = GetWord(RTF.Text, RTF.SelectionStart)
                SuppressionChiffres(Motarechercher)
                fctNavigationGenerale.SuppressionPonctuationCaracteresSpeciauxLangues(Motarechercher)

                ' The select uses the mapped code, so PS and any code that is not listed go to the
                ' generic search through btnSearchConcordance.
                Select Case Langue
                    Case "BHS", "WLC"
                        ' Hebrew is first reduced to unaccented betacode and then converted back
                        ' for the concordance, which is started with the version forced to BHS.
                        HebreuUni_BetaSansAccents(Motarechercher)
                        OLBHEBtoUniRTF(Motarechercher, Motarechercher)
                        frmMain.txtConcordance.Text = Motarechercher
                        frmMain.txtVersion.Text = "BHS"
                        frmMain.btnConcordance_Click(sender, e)
                    Case "NA27", "LXX", "SBL", "GPE", "WH", "VST", "ALF", "LXM"
                        Motarechercher = Trim(Motarechercher)
                        ' Greek forms are split on spaces so that each token is looked up;
                        ' txtVersion still holds the unmapped code.
                        Dim tabmot() As String = Motarechercher.Split(" ")
                        TrouverFormesAccentuees_NT_LXX(frmMain.txtVersion.Text, tabmot)
                    Case "PAR", "PAR2"
                        Dim Livre_liste As String = frmMain.cboLivres.Text
                        Dim NTouAT As String = ""
                        ' For PAR texts, a New Testament book in cboLivres goes to the Greek form
                        ' search and any other result goes to the Hebrew concordance.
                        ATouNT(Livre_liste, NTouAT)
                        If NTouAT = "NT" Then
                            Motarechercher = Trim(Motarechercher)
                            TrouverFormesAccentuees_NT_LXX(frmMain.txtVersion.Text, Motarechercher.Split(" "))
                        Else
                            HebreuUni_BetaSansAccents(Motarechercher)
                            OLBHEBtoUniRTF(Motarechercher, Motarechercher)
                            frmMain.txtConcordance.Text = Motarechercher
                            frmMain.txtVersion.Text = "BHS"
                            frmMain.btnConcordance_Click(sender, e)
                        End If
                    Case Else
                        frmMain.btnSearchConcordance.ToolTipText = "Trouver : " & Motarechercher
                        frmMain.btnSearchConcordance_Click(sender, e)
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs a lemma concordance for the word under the caret; the route comes from
    ''' frmMain.txtVersion, which holds the code before the Pentateuque mapping, so 'Pentateuque'
    ''' matches no case and nothing is searched.
    ''' </summary>
    Private Sub LemmeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LemmeToolStripMenuItem1.Click
        Dim Langue As String = "" '31.03.09
        Dim ANT As String = ""
        Dim UrlAJPEG, Motarechercher As String
        Dim Livre As String = ""
        Dim Chapitre As String = ""
        Dim Verset As String = ""
        DeterminerPassage_FeuilleActive(Livre, Chapitre, Verset, Langue)
        frmMain.txtVersion.Text = Langue

        If Langue = "Pentateuque" Then Langue = "PS"
        UrlAJPEG = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & Langue & ".jpg"
        If Not Langue = "" And Not Len(Langue) > 5 Then
            If IO.File.Exists(UrlAJPEG) = True Then
                Try
                    frmMain.pctVersion.Load(UrlAJPEG)
                Catch ex As Exception
                End Try

                fctNavigationGenerale.ReinitialiserLesBoutonsContextuels()  '31.03.09

                Motarechercher = GetWord(RTF.Text, RTF.SelectionStart)
                SuppressionChiffres(Motarechercher)
                fctNavigationGenerale.SuppressionPonctuationCaracteresSpeciauxLangues(Motarechercher)


                ' Unlike the other handlers, the testament is taken from the passage's own book;
                ' only the PAR branch reads it, and the French branch overwrites it.
                fctAnalyseMorphologique.ATouNT(Livre, ANT)

                Select Case frmMain.txtVersion.Text
                    Case "SBL", "NA27", "LXX", "BGR", "ALF", "GPE", "JOS", "PHI", "OTP", "APF", "CAG"  'ok
gotoNTnumber:
                        GrecUni_BetaSansAccents(Motarechercher)
                        fctAnalyseMorphologique.Concordance_Lemmatique_NTG(Motarechercher)
                    Case "WH", "VST", "LXM"
                        GrecUni_BetaSansAccents(Motarechercher)
                        fctAnalyseMorphologique.Concordance_Lemmatique_NTG(Motarechercher)
                    Case "BHS", "ALE", "WLC"  '26.04.15
gotoATnumber:
                        Dim motHebreu As String = "" : Dim sortie As String = ""
                        Dim sens As String
                        Dim HebGrec, motGrec, racine, etat As String
                        HebGrec = "" : motGrec = "" : racine = "" : etat = ""
                        ' The Strong analysis fills motHebreu, which is the key for the BHS lemma
                        ' concordance; its other outputs are not used here.
                        AnalyseMotHebreu_Strong(Motarechercher, sortie, HebGrec, motHebreu, motGrec, racine, etat)
                        sens = ""
                        Concordance_Lemmatique_Strong_BHS_OU(motHebreu, True, sens) '21.04.16 tagzone

                    ' LSG, DRB and ZK jump to the same French Strong lookup as the list below.
                    Case "LSG", "DRB", "ZK" : GoTo gotoFR

                    Case "CHOU", "OLT", "STA", "TMN", "JER", "TOB", "SYN", "BFC", "BA", "CRP", "MRT"
gotoFR:
                        ' The Strong number comes from the menu item's own caption, not from the
                        ' selected word: for 'Lemme (H1234)', Mid starting two characters after
                        ' the parenthesis gives '1234)' and the Replace leaves '1234', so the H or
                        ' G prefix is skipped.
                        Dim HebGrec As String = LemmeToolStripMenuItem1.Text
                        HebGrec = Mid(HebGrec, InStr(HebGrec, "(") + 2, HebGrec.Length)
                        HebGrec = Replace(HebGrec, ")", "")
                        ' A caption containing '(H' marks a Hebrew number and therefore the Old
                        ' Testament; any other caption is treated as New Testament.
                        If InStr(LemmeToolStripMenuItem1.Text, "(H") Then
                            ANT = "AT" ' spécifique Français
                        Else
                            ANT = "NT" ' idem
                        End If

                        Dim motTrouve As String = ""
                        Concordance_Lemmatique_FR_Strong(HebGrec, motTrouve, ANT)

                    Case "PAR", "PAR2"
                        ' PAR texts reuse the Greek or Hebrew branch above according to the
                        ' testament, and any value other than NT goes to Hebrew.
                        If ANT = "NT" Then GoTo gotoNTnumber
                        GoTo gotoATnumber

                End Select '26.04.15
            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Finds the settings row for a version code and returns its fields through the ByRef
    ''' parameters; if no row matches, every output keeps the value it came in with.
    ''' </summary>
    Public Sub Infos_DesVersions(ByVal version As String, ByRef nomcomplet As String, ByRef droiteagauche As Boolean, ByRef betacodegrec As Boolean, ByRef fichierducanon As String, ByRef police As String, ByRef langue As String, ByRef path_url As String)
        Dim vers_reperes As String = ";" & version & ";"
        ' path_url first receives the location of settings file 57 and is later overwritten by the
        ' row's own path field.
        fctNavigationGenerale.EmplacementDuFichier("57", path_url)

        Dim sr As New IO.StreamReader(path_url)
        Dim ligne_trouvee As Boolean = False
        Dim ligne As String = ""
        Try
            ' Lines are read until the first one that contains the code between semicolons, so
            ' 'GLD' matches ';GLD;' but not ';GLDX;'; a read error is logged and the reader is
            ' still closed in Finally.
            While Not sr.Peek = -1 And ligne_trouvee = False
                ligne = sr.ReadLine()
                If InStr(ligne, vers_reperes) <> 0 Then ' ex.: chaine contenant le repère "GLD". Ex.: ";GLD;"
                    ligne_trouvee = True
                    Exit While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        Finally
            sr.Close()
        End Try
        If Not ligne_trouvee Then Exit Sub

        Try
            ' After tabs are removed, a row holds a leading field, then the code, full name,
            ' right-to-left flag, betacode flag, canon file, font, language and path, each ending
            ' in ';'.
            ligne = Replace(ligne, vbTab, "")

            ' version is a ByVal copy, so rewriting it here has no effect for the caller.
            version = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            version = Mid(version, 1, InStr(version, ";") - 1)

            ' Two cuts drop the leading field and the code, so 'x;GLD;Name;O;N;...' becomes
            ' 'Name;O;N;...'.
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            ' If a field lacks its closing ';', InStr returns 0 and Mid gets a length of -1, which
            ' throws; the error is logged, and any output not yet set keeps its incoming value.
            nomcomplet = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            ' 'O' means right-to-left, and any other value means left-to-right.
            If Mid(ligne, 1, InStr(ligne, ";") - 1) = "O" Then droiteagauche = True Else droiteagauche = False
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            ligne = ligne
            ' Betacode is assumed unless the flag is exactly 'N'.
            If Mid(ligne, 1, InStr(ligne, ";") - 1) = "N" Then betacodegrec = False Else betacodegrec = True
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            fichierducanon = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            police = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            langue = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            path_url = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & Chr(13) & Chr(10) & ex.StackTrace)
        End Try
    End Sub

End Class
