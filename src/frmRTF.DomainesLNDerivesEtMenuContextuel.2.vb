' Builds the right-click menu of the RTF text view for Greek and Hebrew words and handles clicks
' on its items. MenuContextuel_RTF_MAJGrec resets fonts and empties the LN, Derives and
' Equivalents submenus. The Ajoute… methods then fill those submenus with ToolStripMenuItems whose
' Name carries a Strong list, a word list or a domain code, and the click handlers read that Name
' back to start a search or open a message window. A click on a semantic-domain item sets up
' frmDonnees and frmSaisieRequest for a semantic-field request, and can start a concordance on
' TacheDeFond_CS. When that worker completes, a frmWeb child opens and frmMain's buttons are
' updated from a count read in tools\tmp\tmp.txt.
Imports System.ComponentModel
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.Win32.Registry
Imports System.IO.StreamWriter

Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

#Region "Analyse de texte en langue grecque"

    ''' <summary>
    ''' Handles a click on a semantic-domain item: takes the domain number range from the item text,
    ''' prefills the "Champs sémantiques grecs" request, and shows either the request builder or the
    ''' data form.
    ''' </summary>
    Private Sub Clic_sur_LN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '--------------------------------------------------------------------------
        Dim sender_txtdom As String
        ' Late-bound read of Text, so sender must be a control such as the ToolStripMenuItem cast
        ' on the next line.
        sender_txtdom = sender.Text
        Dim sender_nomdom As String
        sender_nomdom = DirectCast(sender, ToolStripMenuItem).Name()
        Dim un_sender_nomdom = sender_nomdom
        Dim domaine_1, strongdéb_1, strongfin_1 As String
        domaine_1 = ""
        strongdéb_1 = ""
        strongfin_1 = ""
        Dim motsdom_1 As String
        motsdom_1 = ""
        '
        If InStr(sender_txtdom, "(") <> 0 Then
            ' Worked example: text "Nom (15.1-15.17)" becomes "(15.1-15.17" after these two lines,
            ' giving strongdéb_1 "151" and strongfin_1 "1517" once dots and dashes are removed. A
            ' closing parenthesis is expected after the opening one, otherwise Mid gets a negative
            ' length.
            sender_txtdom = Mid(sender_txtdom, InStr(sender_txtdom, "("))
            sender_txtdom = Mid(sender_txtdom, 1, InStr(sender_txtdom, ")") - 1)
            strongdéb_1 = Mid(sender_txtdom, 2, If(InStr(sender_txtdom, "-") > 0, InStr(sender_txtdom, "-") - 1, sender_txtdom.Length))
            strongfin_1 = Mid(sender_txtdom, InStr(sender_txtdom, "-") + 1, sender_txtdom.Length)
            strongdéb_1 = Replace(strongdéb_1, ".", "")
            strongdéb_1 = Replace(strongdéb_1, "-", "")
            strongfin_1 = Replace(strongfin_1, ".", "")
            Dim nom_de_version As String = ""
            Dim est_NT As Boolean = False
            Dim langue As String = frmMain.cboLivres.Text
            Dim nom_testament As String = ""
            ' ATouNT fills nom_testament from the book name in frmMain.cboLivres; only the
            ' PAR/PAR2 branch below reads it.
            ATouNT(langue, nom_testament)
            ' Continuing the example, "(15.1-15.17" loses its parenthesis and is cut at the dash,
            ' leaving the first domain number "15.1".
            sender_txtdom = Replace(sender_txtdom, "(", "")
            If InStr(sender_txtdom, "-") <> 0 Then
                sender_txtdom = Mid(sender_txtdom, 1, InStr(sender_txtdom, "-") - 1)
            End If
            'Met à jours les variables de formulaire
            frmDonnees.cboVersions.Text = "Champs sémantiques grecs"
            ' Calling the combo's handler directly applies the version change, since setting Text
            ' alone is not relied on to raise it here.
            frmDonnees.cboVersions_SelectedIndexChanged(sender, e)
            frmDonnees.btnRechercher.Enabled = True
            frmSaisieRequest.Text = "Request Builder / Champs sémantiques grecs"
            If InStr(sender_txtdom, "-") <> 0 Then
                sender_txtdom = Mid(sender_txtdom, 1, InStr(sender_txtdom, "-") - 1)
            End If
            ' The request word takes the form "*15.1 ", with a leading asterisk and a trailing
            ' space.
            frmSaisieRequest.txtMot.Text = "*" & sender_txtdom & " "
            frmMain.Show()
            ' A request that already contains "WHERE OR" sends the user to the data form instead
            ' of the request builder.
            If InStr(frmDonnees.rtfRequete.Text, "WHERE OR") = 0 Then
                frmSaisieRequest.Show()
            Else
                frmDonnees.Show()
            End If
            If sender_txtdom <> sender_txtdom Then
                Dim s_livre, s_chapitre, s_verset As String
                s_livre = ""
                s_chapitre = ""
                s_verset = ""
                DeterminerPassage_FeuilleActive(s_livre, s_chapitre, s_verset, nom_de_version)
                ' The version of the active passage picks the action: Greek versions search
                ' straight away, PAR/PAR2 search only inside the New Testament, and Hebrew or
                ' other versions only show the item's name and text.
                Select Case nom_de_version
                    Case "LXX", "NA27", "SBL", "LXM"
                        frmMain.txtMotSurvole.Text = "Recherche des lemmes associés au domaine sémantique..."
                        frmMain.Refresh()
                        ' Fills domaine_1 with the domain's lemmas for the confirmation prompt and
                        ' motsdom_1 with the argument later handed to the background worker.
                        LemmesGrecs_Depuis_DomaineLN(un_sender_nomdom, strongdéb_1, strongfin_1, est_NT, domaine_1, motsdom_1)
                        frmMain.txtMotSurvole.Text = ""
                        frmMain.Refresh()
                        ' A refusal leaves the Sub at once; the wait cursor is only set after a
                        ' yes, so nothing needs resetting on that path.
                        If MaMsgBox("Voulez-vous rechercher l'ensemble de ces mots : " & Trim(domaine_1.ToString) & " ?", "Domaine " & sender_nomdom, "Gentium", 14, "") = True Then
                            frmMain.Cursor = Cursors.WaitCursor
                            frmMain.UseWaitCursor = True
                            frmMain.txtMotSurvole.Text = "Veuillez patienter..."
                            GrecUni_BetaSansAccents(domaine_1)
                            domaine_1 = Trim(domaine_1)
                            domaine_1.Split(" ")
                            frmMain.Infos2.Text = "Opération démarrée en tâche de fond..."
                            frmMain.Refresh()
                            Try
                                ' RunWorkerAsync throws while the worker is still busy with an
                                ' earlier run, and the empty Catch drops this second request.
                                TacheDeFond_CS.RunWorkerAsync(motsdom_1)
                            Catch ex As Exception
                            End Try
                        Else
                            Exit Sub
                        End If
                    Case "PAR", "PAR2"
                        If nom_testament = "NT" Then
                            frmMain.txtMotSurvole.Text = "Recherche des lemmes associés au domaine sémantique..."
                            frmMain.Refresh()
                            LemmesGrecs_Depuis_DomaineLN(un_sender_nomdom, strongdéb_1, strongfin_1, est_NT, domaine_1, motsdom_1)
                            frmMain.txtMotSurvole.Text = ""
                            frmMain.Refresh()
                            If MaMsgBox("Voulez-vous rechercher l'ensemble de ces mots : " & Trim(domaine_1.ToString) & " ?", "Domaine " & sender_nomdom, "Gentium", 14, "") = True Then
                                frmMain.Cursor = Cursors.WaitCursor
                                frmMain.UseWaitCursor = True
                                frmMain.txtMotSurvole.Text = "Veuillez patienter..."
                                GrecUni_BetaSansAccents(domaine_1)
                                domaine_1 = Trim(domaine_1)
                                domaine_1.Split(" ")
                                frmMain.Infos2.Text = "Opération démarrée en tâche de fond..."
                                frmMain.Refresh()
                                TacheDeFond_CS.RunWorkerAsync(motsdom_1)
                            Else
                                Exit Sub
                            End If
                        End If
                    Case "BHS", "ALE", "WLC"
                        Dim clic_passage As String
                        clic_passage = DirectCast(sender, ToolStripMenuItem).Name.ToString
                        MessageBox.Show(DirectCast(sender, ToolStripMenuItem).Name & " " & sender.Text, "Domaine sémantique", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case Else
                        MessageBox.Show(DirectCast(sender, ToolStripMenuItem).Name & " " & sender.Text, "Domaine sémantique", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
                frmMain.txtMotSurvole.Text = ""
                frmMain.UseWaitCursor = False
                frmMain.Cursor = Cursors.Default
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on the BackgroundWorker thread; it must not touch controls, which is why every screen
    ''' update is done in RunWorkerCompleted.
    ''' </summary>
    Private Sub TacheDeFond_CS_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles TacheDeFond_CS.DoWork
        '--------------------------------------------------------------------------
        ' Do the actual work here, on BackgroundWorker thread.
        '--------------------------------------------------------------------------
        Dim mots_de_domaine_concordance As String
        ' The argument is the motsdom_1 string passed to RunWorkerAsync; a Nothing argument would
        ' throw here.
        mots_de_domaine_concordance = e.Argument.ToString()
        Dim decrire_resultat As Boolean = False
        Dim resultat As String = ""
        ' Nothing is stored in e.Result, so the completion handler reads its text from
        ' tools\tmp\tmp.txt instead.
        Concordance_Strong_NT_OU(mots_de_domaine_concordance, decrire_resultat, resultat)
    End Sub
    ''' <summary>
    ''' Runs back on the UI thread once the concordance ends: opens a browser child window on the
    ''' result file and updates frmMain's counter buttons.
    ''' </summary>
    Private Sub TacheDeFond_CS_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles TacheDeFond_CS.RunWorkerCompleted
        '--------------------------------------------------------------------------
        Dim resultat As String = "<font face = 'Gentium' size = '4'>"
        Dim emplacement_du_fichier As String = ""
        ' Location code 3 yields the page the new frmWeb navigates to.
        EmplacementDuFichier(3, emplacement_du_fichier)
        Dim f As New frmWeb
        Dim monIcone As System.Drawing.Icon
        ' The icon is loaded from the application folder, so a missing searchp.ico throws before
        ' the window is shown.
        monIcone = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")
        f.Icon = monIcone
        f.MdiParent = frmMain
        f.ctlWeb.Navigate(emplacement_du_fichier)
        frmMain.LayoutMdi(MdiLayout.TileVertical)
        Dim fic As String = My.Application.Info.DirectoryPath & "\tools\tmp\tmp.txt"
        Dim lfic As New StreamReader(fic)
        resultat = lfic.ReadToEnd()
        lfic.Close()
        'Gestion du compteur dans le menu
        Dim chif As Integer = CInt(Val(Mid(resultat, 1, InStr(resultat, " ") - 1)))
        If chif > 0 Then
            frmMain.btnInfoContextuelles.Text = "Afficher les " & resultat
            frmMain.btnInfoContextuelles.Enabled = True
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = "Afficher la liste des " & resultat
        Else
            frmMain.btnInfoContextuelles.Enabled = False
            frmMain.btnStats.Enabled = False
        End If
        '
        EmplacementDuFichier(23, emplacement_du_fichier)
        f.Text = resultat.ToString
        frmMain.Info.Text = ""
        f.Show()
        frmMain.Infos2.Text = "Opération terminée."
        ' Calling the tick handler directly clears Infos2 and stops timer_BW at once.
        timer_BW_Tick(sender, e)
        frmMain.Refresh()
        frmMain.LayoutMdi(MdiLayout.TileVertical)
    End Sub
    ''' <summary>
    ''' Clears the status text and turns the timer off, so each start of timer_BW gives one tick.
    ''' </summary>
    Private Sub timer_BW_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_BW.Tick
        '-------------------------------------------------------------------------- 
        frmMain.Infos2.Text = ""
        timer_BW.Enabled = False
    End Sub
    ''' <summary>
    ''' Handles a click on a Hebrew semantic-domain item: selects the Hebrew semantic fields and
    ''' prefills the request with the part of the item Name before any dash, for example "12-3"
    ''' gives "*12 ".
    ''' </summary>
    Private Sub Clic_sur_DerivesHebreu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '--------------------------------------------------------------------------
        Dim sender_nom As String
        sender_nom = DirectCast(sender, ToolStripMenuItem).Name()
        '
        frmDonnees.cboVersions.Text = "Champs sémantiques hébreux"
        frmDonnees.cboVersions_SelectedIndexChanged(sender, e)
        frmMain.Show()
        frmDonnees.Show()
        frmSaisieRequest.Text = "Request Builder / Champs sémantiques hébreux"
        If InStr(sender_nom, "-") <> 0 Then
            sender_nom = Mid(sender_nom, 1, InStr(sender_nom, "-") - 1)
        End If
        frmSaisieRequest.txtMot.Text = "*" & sender_nom & " "
        Try
            ' ShowDialog throws if the form is already visible, so the Catch falls back to a
            ' non-modal Show.
            frmSaisieRequest.ShowDialog()
        Catch ex As Exception
            frmSaisieRequest.Show()
        End Try
    End Sub
#End Region
#Region "Gestion de menu contextuels"

    ''' <summary>
    ''' Only shows the clicked item's Name in a message box.
    ''' </summary>
    Private Sub Clic_sur_Equivalents(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '--------------------------------------------------------------------------
        '   Décrit l'action de clic sur un sous-mot du sous-menu
        '   Répartis sur 2 clic : le premier clic sélectionne un sous-menu
        '   Le second clic sélectionne le mot derivé de la liste du sous-menu
        '----- Clic sur le 1er sous-menu "Dérivés"
        MessageBox.Show(DirectCast(sender, ToolStripMenuItem).Name.ToString)
    End Sub
    ''' <summary>
    ''' Handles the items built by MenuContextuel_RTF_AjouteLesDerives: the header item whose text
    ''' contains "dérivés" shows the list file, and every other item searches the Strong numbers
    ''' stored in its Name.
    ''' </summary>
    Private Sub Clic_sur_Derives_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '--------------------------------------------------------------------------
        '   Décrit l'action de clic sur un sous-mot du sous-menu
        '   Répartis sur 2 clic : le premier clic sélectionne un sous-menu
        '   Le second clic sélectionne le mot derivé de la liste du sous-menu
        '----- Clic sur le 1er sous-menu "Dérivés"
        Dim sender_nom As String
        sender_nom = DirectCast(sender, ToolStripMenuItem).Name()
        '
        If InStr(sender.ToString, "dérivés") <> 0 Then
            Dim emplacement_du_fichier As String = ""
            Dim un_derive_du_clic As String = sender.ToString
            ' The header text "N dérivés : …" is cut before the colon, so the title reads "N
            ' dérivés pour <lemme>", with the "Lemme : " prefix set by
            ' MenuContextuel_RTF_AjouteLeLemme removed.
            un_derive_du_clic = Mid(un_derive_du_clic, 1, InStr(un_derive_du_clic, ":") - 1)
            Dim titre As String = LemmeToolStripMenuItem1.Text
            titre = Trim(un_derive_du_clic) & " pour " & Replace(titre, "Lemme : ", "", 1)
            ' Location code 121 is the same file MenuContextuel_RTF_AjouteLesDerives reads for the
            ' header text.
            EmplacementDuFichier(121, emplacement_du_fichier)
            Dim ligne As String
            Dim lfic As New System.IO.StreamReader(emplacement_du_fichier)
            ligne = lfic.ReadToEnd()
            lfic.Close()
            frmMsg.txtMsg.Text = ligne.ToString
            frmMsg.btnNon.Visible = False
            frmMsg.btnOui.Visible = False
            frmMsg.txtMsg.SelectionStart = 0
            frmMsg.txtMsg.DeselectAll()
            frmMsg.Text = titre
            frmMsg.ShowDialog()
        Else
            '----- gestion des pipes
            If InStr(sender_nom, "|") <> 0 Then
                ' Example: a Name "a|b|XXX" becomes "a|b" and then "a b".
                sender_nom = Replace(sender_nom, "|XXX", "")
                sender_nom = Replace(sender_nom, "|", " ")
            End If
            '----- Isoler les valeurs Strong 
            Dim tabl1() As String
            tabl1 = sender_nom.Split(" ")
            Dim derive_separe_strong As String = ""
            Dim derive_sender_nom As String = ""
            sender_nom = ""
            '-----ISOLER LES STRONG UN par UN   
            Dim y As Integer
            ' Empty pieces from double spaces are skipped; each Strong number is turned into its
            ' Greek Unicode form and the results are joined with single spaces.
            For y = LBound(tabl1) To UBound(tabl1)
                derive_separe_strong = tabl1(y)
                If derive_separe_strong <> "" Then
                    Strong_To_Uni("grec", derive_separe_strong, derive_sender_nom)
                    sender_nom = sender_nom & " " & derive_sender_nom
                End If
            Next
            sender_nom = Trim(sender_nom)
            ' The space-separated Unicode words are searched as alternatives in the lemma
            ' concordance.
            Concordance_Lemmatique_NTG_OU(sender_nom)
        End If
    End Sub
    ''' <summary>
    ''' Handles equivalent items: the "#BP_stats" item clicks frmMain's statistics button, and any
    ''' other item shows its Name in a Hebrew font.
    ''' </summary>
    Private Sub Clic_sur_EquivalentsHG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '--------------------------------------------------------------------------
        '   Décrit l'action de clic sur un sous-mot du sous-menu
        '   Répartis sur 2 clic : le premier clic sélectionne un sous-menu
        '   Le second clic sélectionne le mot derivé de la liste du sous-menu
        '----- Clic sur le 1er sous-menu "Dérivés"
        Dim sender_nom_mot As String
        sender_nom_mot = DirectCast(sender, ToolStripMenuItem).Name()
        If sender_nom_mot = "#BP_stats" Then
            frmMain.btnStats.PerformClick()
        Else
            ' In the short list the Name is the item's Strong number; in the long list it is the
            ' whole comma-separated word list.
            frmMsg.txtMsg.Text = sender_nom_mot.ToString
            frmMsg.txtMsg.Font = New Font("SBL Hebrew", 14)
            frmMsg.btnNon.Visible = False
            frmMsg.btnOui.Visible = False
            frmMsg.txtMsg.SelectionStart = 0
            frmMsg.txtMsg.DeselectAll()
            frmMsg.Text = "Equivalents en hébreu"
            frmMsg.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Fills the EquivalentsHG submenu with words of the other language matching a Strong number,
    ''' as one summary item for more than 10 matches or one item per word with a tooltip holding its
    ''' Strong number and definition.
    ''' </summary>
    Private Sub MenuContextuel_RTF_AjouteLesEquivalentsHebreuxGrec(ByVal langue As String, ByVal astrong As String)
        'ajoute les mots équivalents comme sous menu
        Dim mot_derive, strong_derive, defini_derive As String
        mot_derive = ""
        strong_derive = ""
        defini_derive = ""
        Dim nb_derive As Integer = 0
        ' Clearing first keeps Item(0) and Item(u) below aligned with the items this call adds.
        EquivalentsHG.DropDownItems.Clear()
        Dim cl As String = ""
        ' Any value other than "hébreu" is treated as Greek, so the equivalents are looked up in
        ' Hebrew.
        If langue = "hébreu" Then
            cl = "grec"
        Else
            cl = "hébreu"
        End If
        Try
            EquivalentsHebreuxGrec(cl, astrong, "", mot_derive, strong_derive, nb_derive, "")
            Dim tabl1() As String
            ' Words and Strong numbers come back as parallel comma-separated lists; item u of one
            ' goes with item u of the other.
            tabl1 = mot_derive.Split(",")
            Dim tabl_derive() As String
            tabl_derive = strong_derive.Split(",")
            Dim strong_deriv As String = ""
            Dim un_sous_menu As System.Windows.Forms.ToolStripMenuItem = Nothing
            Dim defini_deriv As String = ""
            ' Example: with 25 equivalents and a 300-character list, one item shows the first 100
            ' characters plus "..." and keeps the full list as its Name.
            If nb_derive > 10 Then
                EquivalentsHG.Enabled = True
                Dim derive_trunc As String = mot_derive
                If derive_trunc.Length > 100 Then derive_trunc = Mid(derive_trunc, 1, 100) & "..."
                un_sous_menu = New System.Windows.Forms.ToolStripMenuItem(derive_trunc, My.Resources.Equivalents, Nothing, mot_derive)
                un_sous_menu.Font = New Font("Gentium", 10)
                EquivalentsHG.DropDownItems.Add(un_sous_menu)
                AddHandler un_sous_menu.Click, AddressOf Clic_sur_EquivalentsHG_Click
                EquivalentsHG.DropDownItems.Item(0).ToolTipText = "Voir les " & nb_derive.ToString & " équivalents"
                Stats_EquivalentsHebreux(tabl_derive, langue)
            Else
                If mot_derive <> "" Then
                    EquivalentsHG.Enabled = True
                    Dim u As Integer
                    For u = LBound(tabl1) To UBound(tabl1)
                        strong_derive = tabl1(u)
                        ' A Strong list shorter than the word list throws here; the Catch logs it
                        ' and leaves the items added so far.
                        strong_deriv = tabl_derive(u)
                        un_sous_menu = New System.Windows.Forms.ToolStripMenuItem(strong_derive, My.Resources.Equivalents, Nothing, strong_deriv)
                        un_sous_menu.Font = New Font("SBL Hebrew", 10)
                        EquivalentsHG.DropDownItems.Add(un_sous_menu)
                        Dim iStrong As String = strong_deriv
                        defini_derive = ""
                        DefinitionStrong(cl, iStrong, "", defini_deriv)
                        ' A Nothing definition is replaced by "" so ToString on the next line
                        ' cannot fail.
                        If defini_deriv = String.Empty Or defini_deriv = Nothing Then defini_deriv = ""
                        EquivalentsHG.DropDownItems.Item(u).ToolTipText = strong_deriv & ", " & defini_deriv.ToString
                        AddHandler un_sous_menu.Click, AddressOf Clic_sur_EquivalentsHG_Click
                    Next
                Else
                    EquivalentsHG.Enabled = False
                End If
            End If
        Catch ex As Exception
            ' Any failure is only logged; the submenu keeps whatever state it had reached.
            BP_Log(ex.Message.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Converts the beta-code lemma to Unicode in place, so the caller's variable holds the Unicode
    ''' form afterwards, and labels or disables the "Lemme" item.
    ''' </summary>
    Private Sub MenuContextuel_RTF_AjouteLeLemme(ByRef lemme_beta As String, ByVal strong As String)
        '--------------------------------------------------------------------------
        '◊DOC! mise en place du sous menu "Lemme"
        '--------------------------------------------------------------------------
        '----- mise de la transliteration du lemme dans le sous-menu "Lemme"
        BetaVersUnicodeGrec(lemme_beta, lemme_beta)
        If lemme_beta <> "" Then
            ' The "Lemme : " prefix is stripped again by Clic_sur_Derives_Click to build its
            ' window title.
            LemmeToolStripMenuItem1.Text = "Lemme : " & lemme_beta
            LemmeToolStripMenuItem1.Enabled = True
        Else
            LemmeToolStripMenuItem1.Text = "Lemme inconnu"
            LemmeToolStripMenuItem1.Enabled = False
        End If
        '----- desactive le sous-menu s'il n'y a pas de lemme    
        If lemme_beta = "" Then
            LemmeToolStripMenuItem1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Fills the Derives submenu from three parallel "|"-separated lists (words, Strong numbers,
    ''' definitions). Each item's Name is a Strong number or the whole Strong list, which
    ''' Clic_sur_Derives_Click searches. The ByRef word, Strong number and arrays are overwritten,
    ''' so the caller gets the split arrays and the last derived word.
    ''' </summary>
    Public Sub MenuContextuel_RTF_AjouteLesDerives(ByRef mot As String, ByRef strong As String, ByRef lst_strong_derives As String, ByRef lst_mots_derives As String, ByRef lst_defs_derives As String, ByRef tabl_deriv() As String, ByRef tabl_strong_deriv() As String, ByVal nbre_derives As Integer)
        '--------------------------------------------------------------------------- 
        '----- Ajoute en tête une ligne "mot dérivé [strong]"
        '
        '-----cas ou il existe plus de 10 derivés
        If nbre_derives > 10 Then
            '-----Mise de l'entete, lisible en cas de grande quantite de derives 
            Dim emplacement_du_fichier As String = ""
            ' More than 10 derived words get a header built from the text of file 121 plus a
            ' "Rechercher tout" item; this branch leaves Derives.Enabled unchanged.
            EmplacementDuFichier(121, emplacement_du_fichier)
            Dim ligne As String
            Using lecteur As New System.IO.StreamReader(emplacement_du_fichier)
                ligne = lecteur.ReadToEnd()
            End Using
            ' Only text longer than 150 characters is cut: a 200-character text becomes its first
            ' 100 characters plus "...", while one of 120 stays whole.
            If ligne.Length > 150 Then ligne = Mid(ligne, 1, 100) & "..."
            '
            Dim un_sous_menu = New System.Windows.Forms.ToolStripMenuItem(nbre_derives.ToString & " dérivés : " & ligne.ToString, My.Resources.mdr_strong, Nothing, lst_strong_derives)
            '
            Derives.DropDownItems.Add(un_sous_menu)
            ' Item(0) is the header only if Derives was emptied first, as
            ' MenuContextuel_RTF_MAJGrec does.
            Derives.DropDownItems.Item(0).ToolTipText = "Voir la liste des dérivés"
            AddHandler un_sous_menu.Click, AddressOf Clic_sur_Derives_Click
            ' Carries the full Strong list as its Name, so a click searches every derived word at
            ' once.
            un_sous_menu = New System.Windows.Forms.ToolStripMenuItem("Rechercher tout", My.Resources.find, Nothing, lst_strong_derives)
            Derives.DropDownItems.Add(un_sous_menu)
            AddHandler un_sous_menu.Click, AddressOf Clic_sur_Derives_Click
        Else
            Try
                Dim un_sous_menu = New System.Windows.Forms.ToolStripMenuItem(lst_mots_derives, My.Resources.mdr_strong, Nothing, lst_strong_derives)
                '----- Ajoute chaque derive au sous-menu "Dérivés"
                If lst_mots_derives <> "" Then
                    Derives.Enabled = True
                    '------ mise en place de l'entête du sous-menu "dérivés" 
                    Dim defini_deriv As String = ""
                    '-----liste des mots derives dans un tableau
                    tabl_deriv = lst_mots_derives.Split("|")
                    ' The three lists must have the same number of "|" pieces; a shorter Strong or
                    ' definition list throws inside the loop and is logged by the Catch.
                    tabl_strong_deriv = lst_strong_derives.Split("|")
                    '-----Liste des definitions dans un tableau
                    Dim tabl_defini_deriv() As String
                    tabl_defini_deriv = lst_defs_derives.Split("|")
                    Dim z As Integer
                    For z = LBound(tabl_deriv) To UBound(tabl_deriv)
                        mot = tabl_deriv(z) 'mot dérivé
                        strong = tabl_strong_deriv(z) 'strong du mot dérivé
                        defini_deriv = tabl_defini_deriv(z) ' definition du mot dérivé 
                        ' "DXXX" in the definition list marks a word absent from the corpus and is
                        ' replaced by a readable note.
                        If defini_deriv = "DXXX" Then defini_deriv = "Terme non présent dans le corpus"
                        '------ pour chaque mot dérivé, ajoute un sous-sous-menu  
                        un_sous_menu = New System.Windows.Forms.ToolStripMenuItem(mot, My.Resources.Lemme, Nothing, strong)
                        Derives.DropDownItems.Add(un_sous_menu)
                        ' Index z matches the item just added only when the submenu started empty.
                        Derives.DropDownItems.Item(z).ToolTipText = defini_deriv
                        AddHandler un_sous_menu.Click, AddressOf Clic_sur_Derives_Click
                    Next
                    '----- Ajoute un mot de liaison common à chaque sous-sous-menu et recherche PAR mot dérivé
                    Derives.DropDownItems.Add(un_sous_menu)
                    Dim nb = Derives.DropDownItems.Count
                    nb = nb + 1
                    '---Sous menu de recherche de toute la liste de mot deriv
                    un_sous_menu = New ToolStripMenuItem("Rechercher les " & nbre_derives.ToString & " mots", My.Resources.find, Nothing, lst_strong_derives)
                    Derives.DropDownItems.Add(un_sous_menu)
                    '---action sur le noeud ajouté
                    AddHandler un_sous_menu.Click, AddressOf Clic_sur_Derives_Click
                Else
                    Derives.Enabled = False
                End If
            Catch ex As Exception
                BP_Log(ex.Message.ToString)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Converts the beta-code lemma to Unicode into lemme and uses it, in the Greek font, as the
    ''' label of the "Définir" item; any error is logged with its stack trace.
    ''' </summary>
    Private Sub MenuContextuel_RTF_AjouteDefinirGrec(ByVal lemme_beta As String, ByVal lemme As String, ByVal policegrec As Font)
        '--------------------------------------------------------------------------
        '◊DOC! MAJ des menus grecs 
        '--------------------------------------------------------------------------
        'met a jour la police du menu contextuel du RTF
        '----- Ajoute la definition transliteree 
        Try
            BetaVersUnicodeGrec(lemme_beta, lemme)
            Definir.Text = "Définir " & lemme
            Definir.Font = policegrec
            Definir.Enabled = True
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the Greek menu items before they are refilled: it sets the Greek font, enables
    ''' Analyser, LN and Lemme, and empties the LN, Derives and Equivalents submenus so later
    ''' index-based tooltips start at 0.
    ''' </summary>
    Private Sub MenuContextuel_RTF_MAJGrec(ByVal policegrec As Font, ByVal definition As String)
        '--------------------------------------------------------------------------
        '◊DOC! MAJ des menus grecs 
        '--------------------------------------------------------------------------
        Trouver.Font = policegrec
        'met a jour la police du menu contextuel du RTF
        '----- Ajoute "Analyse" et sous-menus
        Analyser.Enabled = True
        Analyser.Font = policegrec
        '----- Ajoute/met à jour le sous-menu "LN"
        LN.Enabled = True
        ' LN is emptied and forced to left-to-right layout so the Greek labels added later read
        ' correctly.
        LN.DropDownItems.Clear()
        LN.Font = policegrec
        LN.Alignment = ToolStripItemAlignment.Left
        LN.RightToLeft = Windows.Forms.RightToLeft.No
        '----- Ajoute "Lemme" et sous-menus
        LemmeToolStripMenuItem1.Enabled = True
        LemmeToolStripMenuItem1.Font = policegrec
        '----- Ajoute/met a jour "Derives"
        Derives.DropDownItems.Clear()
        Derives.Font = policegrec
        Equivalents.ToolTipText = definition.ToString
        '----- Ajoute/met a jour "Equivalents"
        Equivalents.DropDownItems.Clear()
        Equivalents.Font = policegrec
        Analyser.ToolTipText = definition
    End Sub
#End Region
End Class
