' Looks up a version's settings in a delimited descriptor file and handles clicks on context-menu
' items for Greek and Hebrew semantic domains, derived words and equivalents. Each Clic_sur
' handler reads its data from the clicked ToolStripMenuItem's Name or Text. Depending on the
' handler, it either writes a query such as "*12.3 " into frmSaisieRequest after switching
' frmDonnees to the matching source, or shows text in frmMsg, or runs a lemma concordance.
' TacheDeFond_CS runs Concordance_Strong_NT_OU on the string handed to RunWorkerAsync. Its
' completion handler then opens an MDI frmWeb child and reads a result count from
' tools\tmp\tmp.txt. timer_BW and the status labels on frmMain are shared by these steps.
Imports System.IO

Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

#Region "INFORMATIONS SUR LES VERSIONS"


    ''' <summary>
    ''' Finds the first line of the descriptor file (location "57") that holds the version as a
    ''' ";"-delimited field, then copies fields three to nine into the ByRef outputs. Example:
    ''' "A;V1;Full Name;O;N;c.txt;F;fr;p.htm;" gives nomcomplet "Full Name", droiteagauche True,
    ''' betacodegrec False, fichierducanon "c.txt", police "F", langue "fr" and path_url "p.htm".
    ''' path_url is both input scratch and output: it first receives the descriptor file's location,
    ''' then the ninth field.
    ''' </summary>
    Public Sub Infos_DesVersions(ByVal version As String, ByRef nomcomplet As String, ByRef droiteagauche As Boolean, ByRef betacodegrec As Boolean, ByRef fichierducanon As String, ByRef police As String, ByRef langue As String, ByRef path_url As String)


        'Chemin vers le fichier de description des versions
        fctNavigationGenerale.EmplacementDuFichier("57", path_url)

        ' The reader is opened before the Try, so a missing or locked descriptor file raises to
        ' the caller instead of being logged.
        Dim cheminiDesVERSIONS As StreamReader
        Dim ligne As String

        'Ouverture et lecture du fichier
        cheminiDesVERSIONS = New StreamReader(path_url)

        Dim trouve As Boolean = False
        Dim enr As String = ""

        ' Wrapping the key in ";" keeps "AB" from matching inside ";ABC;", but the match can fall
        ' in any field of the line, not only the second.
        Dim critere As String = ";" & version & ";"

        Try

            ' Peek returns -1 at end of file; the loop stops at the first matching line, so later
            ' lines with the same version are ignored.
            Do While Not cheminiDesVERSIONS.Peek = -1 And Not trouve

                ligne = cheminiDesVERSIONS.ReadLine
                enr = ligne

                'Si la version est trouvée, on récupère les infos de cette version
                If InStr(enr, critere) Then
                    ligne = enr
                    trouve = True
                    Exit Do
                End If

            Loop

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace & vbNewLine & ex.StackTrace)
        Finally
            cheminiDesVERSIONS.Close()
        End Try

        ' With no match, every output keeps the caller's value except path_url, which still holds
        ' the descriptor file's own path.
        If Not trouve Then Exit Sub

        Try

            ' Tabs are removed from the whole line first, so a padded field such as "O<tab>" still
            ' compares equal to "O".
            ligne = Replace(ligne, vbTab, "")
            ' version is passed ByVal, so this second-field value stays local and does not reach
            ' the caller.
            version = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            version = Mid(version, 1, InStr(version, ";") - 1)

            ' Two cuts drop the first and second fields, leaving ligne positioned at the full
            ' name.
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            nomcomplet = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            ' Only an exact "O" sets right-to-left; any other value, including an empty field,
            ' gives False.
            If Mid(ligne, 1, InStr(ligne, ";") - 1) = "O" Then
                droiteagauche = True
            Else
                droiteagauche = False
            End If

            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            ligne = ligne

            ' The default here is the reverse: only an exact "N" gives False, so an empty or
            ' unknown value turns beta-code Greek on.
            If Mid(ligne, 1, InStr(ligne, ";") - 1) = "N" Then
                betacodegrec = False
            Else
                betacodegrec = True
            End If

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
            ' A field without its closing ";" makes Mid receive length -1 and throw. Outputs
            ' assigned before that field keep their new values, and the rest keep the caller's.
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace & vbNewLine & ex.StackTrace)
        End Try

    End Sub

#End Region

#Region "DOMAINES SEMANTIQUES GRECS DEPUIS LN_A_GREC"

    ''' <summary>
    ''' Handles a Greek semantic-domain menu item whose Text carries the domain in parentheses. It
    ''' switches frmDonnees to Greek semantic fields, puts "*&lt;domain&gt; " in the request
    ''' builder, and shows either the builder or frmDonnees.
    ''' </summary>
    Private Sub Clic_sur_LN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' sender is typed Object, so .Text here is resolved by late binding at run time.
        Dim domaineensemantique As String = sender.Text
        Dim nomduterme As String = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Name
        Dim nomProposeMot As String = nomduterme
        Dim vStrResult As String = ""
        Dim vStrMsg As String = ""
        Dim graphe As String = ""
        Dim morphologie As String = ""
        Dim testreq As String

        'Recherche du domaine en dehors des paranthèses
        '//////////////////////////////////////////////

        If InStr(domaineensemantique, "(") = 0 Then
            ' Items whose text has no "(" leave every form untouched.
            Exit Sub
        Else
            ' Keeps the text from "(" on, then cuts before ")", so "Word (12.3-4.5) x" becomes
            ' "(12.3-4.5".
            domaineensemantique = Mid(domaineensemantique, InStr(domaineensemantique, "("))
            domaineensemantique = Mid(domaineensemantique, 1, InStr(domaineensemantique, ")") - 1)
            ' The menu text must contain "(" and ")" after it, or Mid gets a negative length and
            ' throws; nothing here catches it. Example "(12.3-4.5)": graphe "12.3-" becomes "123",
            ' morphologie "4.5" becomes "45". A single number, "(12.3)", is kept whole in graphe.
            graphe = Mid(domaineensemantique, 2, If(InStr(domaineensemantique, "-") > 0, InStr(domaineensemantique, "-") - 1, domaineensemantique.Length))
            morphologie = Mid(domaineensemantique, InStr(domaineensemantique, "-") + 1, domaineensemantique.Length)
            graphe = Replace(graphe, ".", "")
            graphe = Replace(graphe, "-", "")
            morphologie = Replace(morphologie, ".", "")
        End If


        Dim testForumRM As String = ""
        Dim bForum As Boolean = False
        Dim nomDelaSource As String = frmMain.cboLivres.Text
        Dim nomtype As String = ""
        fctAnalyseMorphologique.ATouNT(nomDelaSource, nomtype)

        ' Continuing the example: "(12.3-4.5" becomes "12.3-4.5", and the cut below at "-" leaves
        ' "12.3", which later becomes the query "*12.3 ".
        domaineensemantique = Replace(domaineensemantique, "(", "")

        If InStr(domaineensemantique, "-") <> 0 Then
            domaineensemantique = Mid(domaineensemantique, 1, InStr(domaineensemantique, "-") - 1)
        End If

        'Dans le cas où il y a eu un mémo imlicatif, on enlève la partie droite
        '///////////////////////////////////

        frmDonnees.cboVersions.Text = "Champs sémantiques grecs"
        ' The selection handler is called directly rather than relying on the Text assignment to
        ' raise it, so frmDonnees is reconfigured before the builder text is set.
        frmDonnees.cboVersions_SelectedIndexChanged(sender, e)

        frmDonnees.btnRechercher.Enabled = True

        frmSaisieRequest.Text = "Request Builder / Champs sémantiques grecs"

        If InStr(domaineensemantique, "-") <> 0 Then
            domaineensemantique = Mid(domaineensemantique, 1, InStr(domaineensemantique, "-") - 1)
        End If

        frmSaisieRequest.txtMot.Text = "*" & domaineensemantique & " "

        frmMain.Show()

        ' If the current request text in frmDonnees lacks "WHERE OR", the request builder is
        ' opened; otherwise frmDonnees is brought up instead.
        If InStr(frmDonnees.rtfRequete.Text, "WHERE OR") = 0 Then
            frmSaisieRequest.Show()
        Else
            frmDonnees.Show()
        End If

        If domaineensemantique <> domaineensemantique Then

            Dim livre As String = ""
            Dim chap As String = ""
            Dim vers As String = ""

            fctNavigationGenerale.DeterminerPassage_FeuilleActive(livre, chap, vers, testForumRM)

            Select Case testForumRM
                Case "LXX", "NA27", "SBL", "LXM", "BGB"

                    Dim test As String = ""

                    frmMain.txtMotSurvole.Text = "Recherche des lemmes associés au domaine sémantique..."
                    frmMain.Refresh()

                    fctAnalyseMorphologique.LemmesGrecs_Depuis_DomaineLN(nomProposeMot, graphe, morphologie, bForum, vStrResult, vStrMsg)

                    frmMain.txtMotSurvole.Text = ""
                    frmMain.Refresh()

                    If fctNavigationGenerale.MaMsgBox("Voulez-vous rechercher l'ensemble de ces mots : " & Trim(vStrResult.ToString) & " ?", "Domaine " & nomduterme, "Gentium", 14, "") Then

                        frmMain.Cursor = Cursors.WaitCursor
                        frmMain.UseWaitCursor = True
                        frmMain.txtMotSurvole.Text = "Veuillez patienter..."

                        fctNavigationGenerale.GrecUni_BetaSansAccents(vStrResult)

                        vStrResult = Trim(vStrResult)

                        'redéfinit les termes recherchés
                        Dim tabMots() As String = vStrResult.Split(" ")


                        frmMain.Infos2.Text = "Opération démarrée en tâche de fond..."
                        frmMain.Refresh()
                        Try
                            TacheDeFond_CS.RunWorkerAsync(vStrMsg)
                        Catch ex As Exception
                        End Try

                    Else
                        Exit Sub
                    End If

                Case "PAR", "PAR2"

                    If nomtype = "NT" Then

                        frmMain.txtMotSurvole.Text = "Recherche des lemmes associés au domaine sémantique..."
                        frmMain.Refresh()

                        fctAnalyseMorphologique.LemmesGrecs_Depuis_DomaineLN(nomProposeMot, graphe, morphologie, bForum, vStrResult, vStrMsg)

                        frmMain.txtMotSurvole.Text = ""
                        frmMain.Refresh()

                        If fctNavigationGenerale.MaMsgBox("Voulez-vous rechercher l'ensemble de ces mots : " & Trim(vStrResult.ToString) & " ?", "Domaine " & nomduterme, "Gentium", 14, "") Then

                            frmMain.Cursor = Cursors.WaitCursor
                            frmMain.UseWaitCursor = True
                            frmMain.txtMotSurvole.Text = "Veuillez patienter..."

                            fctNavigationGenerale.GrecUni_BetaSansAccents(vStrResult)

                            vStrResult = Trim(vStrResult)

                            'redéfinit les termes recherchés
                            Dim tabMots() As String = vStrResult.Split(" ")

                            frmMain.Infos2.Text = "Opération démarrée en tâche de fond..."
                            frmMain.Refresh()
                            TacheDeFond_CS.RunWorkerAsync(vStrMsg)

                        Else
                            Exit Sub
                        End If
                    End If
                Case "BHS", "ALE", "WLC"

                    Dim ty As String = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Name.ToString
                    MessageBox.Show(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Name & " " & sender.Text, "Domaine sémantique", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Case Else
                    MessageBox.Show(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Name & " " & sender.Text, "Domaine sémantique", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select

            frmMain.txtMotSurvole.Text = ""
            frmMain.UseWaitCursor = False
            frmMain.Cursor = Cursors.Default

        End If


    End Sub

    ''' <summary>
    ''' BackgroundWorker raises DoWork on a worker thread, so this handler must not touch forms or
    ''' controls. e.Argument is the string passed to RunWorkerAsync.
    ''' </summary>
    Private Sub TacheDeFond_CS_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles TacheDeFond_CS.DoWork

        ' This event handler is where the actual work is done.

        If 1 = 1 Then

            Dim tabMots As String = e.Argument.ToString()
            Dim bForum As Boolean = False
            Dim vStr_ConcordanceStrongAvecMemo As String = ""
            fctConcordances.Concordance_Strong_NT_OU(tabMots, bForum, vStr_ConcordanceStrongAvecMemo)

        End If


    End Sub

    ''' <summary>
    ''' Raised on the thread that called RunWorkerAsync, which lets it create the frmWeb MDI child,
    ''' navigate it to file location 3 and update frmMain's buttons from the summary in
    ''' tools\tmp\tmp.txt.
    ''' </summary>
    Private Sub TacheDeFond_CS_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles TacheDeFond_CS.RunWorkerCompleted

        'RTF resultat
        Dim vStrResultats As String = "<font face = 'Gentium' size = '4'>"
        Dim vStr_lien As String = ""

        fctNavigationGenerale.EmplacementDuFichier(3, vStr_lien)
        Dim nouv_Form As New frmWeb

        ' The icon path is built from the application directory; if the file is absent, the Icon
        ' constructor throws and nothing below runs.
        Dim x As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")
        nouv_Form.Icon = x
        nouv_Form.MdiParent = frmMain
        nouv_Form.ctlWeb.Navigate(vStr_lien)
        frmMain.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)

        ' This event handler deals with the results of the
        ' background operation.

        'Récupérer le total de résultats
        Dim myRTF As New IO.StreamReader(My.Application.Info.DirectoryPath & "\tools\tmp\tmp.txt")
        ' The whole file is read as one string, e.g. "42 occurrences", and it is reused below as
        ' button text and window title.
        vStrResultats = myRTF.ReadToEnd
        myRTF.Close()

        ' Val reads the text before the first space as the count: "42 occurrences" gives 42, which
        ' enables both buttons with "Afficher les 42 occurrences". The file must contain a space,
        ' or Mid gets length -1 and throws.
        If CInt(Val(Mid(vStrResultats, 1, InStr(vStrResultats, " ") - 1))) > 0 Then
            frmMain.btnInfoContextuelles.Text = "Afficher les " & vStrResultats
            frmMain.btnInfoContextuelles.Enabled = True
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = "Afficher la liste des " & vStrResultats
        Else
            frmMain.btnInfoContextuelles.Enabled = False
            frmMain.btnStats.Enabled = False
        End If

        'Fichier résultat
        fctNavigationGenerale.EmplacementDuFichier(23, vStr_lien)

        ' The result window's title is the full summary text read from tmp.txt.
        nouv_Form.Text = vStrResultats.ToString
        frmMain.Info.Text = ""
        nouv_Form.Show()

        frmMain.Infos2.Text = "Opération terminée."
        ' Calling the tick handler directly empties Infos2 at once and leaves timer_BW disabled.
        timer_BW_Tick(sender, e)
        frmMain.Refresh()

        frmMain.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)


    End Sub

    ''' <summary>
    ''' Clears the frmMain status line and disables the timer itself, so each enabling of timer_BW
    ''' produces a single tick.
    ''' </summary>
    Private Sub timer_BW_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_BW.Tick
        frmMain.Infos2.Text = ""
        timer_BW.Enabled = False
    End Sub
    ''' <summary>
    ''' Handles a Hebrew semantic-field item: its Name, cut at the first "-", becomes the query, so
    ''' "abc-1" gives "*abc ". frmDonnees is switched to Hebrew semantic fields first.
    ''' </summary>
    Private Sub Clic_sur_DerivesHebreu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim nomduterme As String = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Name
        frmDonnees.cboVersions.Text = "Champs sémantiques hébreux"
        frmDonnees.cboVersions_SelectedIndexChanged(sender, e)

        frmMain.Show()
        frmDonnees.Show()

        frmSaisieRequest.Text = "Request Builder / Champs sémantiques hébreux"
        If InStr(nomduterme, "-") <> 0 Then
            nomduterme = Mid(nomduterme, 1, InStr(nomduterme, "-") - 1)
        End If
        frmSaisieRequest.txtMot.Text = "*" & nomduterme & " "

        Try
            ' ShowDialog throws InvalidOperationException when the form is already visible, for
            ' instance after a non-modal Show elsewhere; the Catch then falls back to a plain
            ' Show.
            frmSaisieRequest.ShowDialog()
        Catch ex As Exception
            frmSaisieRequest.Show()
        End Try


    End Sub

    ''' <summary>
    ''' Displays the clicked item's Name in a bare message box, with no title or icon.
    ''' </summary>
    Private Sub Clic_sur_Equivalents(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Name.ToString)
    End Sub

    Public Sub MiseAJour_EquivalentsFrancais()

        On Error Resume Next
        Exit Sub

        If Equivalents.ToolTipText = "" Then
            Exit Sub
        End If

        Dim definition As String = Equivalents.ToolTipText
        Dim vStrEquivalents As String = ""
        Dim vStrEquivalents_ID As String = ""
        Dim vStrEquivalents_Uni As String = ""

        If definition = "" Then
            MessageBox.Show("Impossible de trouver des équivalents (français) : pas de définition du mot pour le moment.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            fctAnalyseMorphologique.DefinitionFr_To_SuggestionsMotsHebreuxGrecs(Trim(definition), vStrEquivalents, vStrEquivalents_ID, vStrEquivalents_Uni)

            If vStrEquivalents = "" Then
                Equivalents.Enabled = False
            Else
                Dim tabEquivalents() As String = vStrEquivalents.Split(",")
                Dim tabEquivalents_ID() As String = vStrEquivalents_ID.Split(",")
                Dim tabEquivalents_Uni() As String = vStrEquivalents_Uni.Split("|")
                Dim a_Term_ID As String = ""
                Dim a_Terme As String = ""
                Dim tempString As String = ""
                Dim tempString_Uni As String = ""

                On Error Resume Next
                If vStrEquivalents <> "" Then

                    Dim new_Terme As ToolStripMenuItem
                    tempString_Uni = ""
                    tempString = ""
                    For v As Integer = 0 To tabEquivalents.Count - 1

                        a_Terme = tabEquivalents(v).ToString
                        a_Terme = Trim(a_Terme)
                        a_Term_ID = tabEquivalents_ID(v)
                        tempString_Uni = tabEquivalents_Uni(v)

                        new_Terme = New ToolStripMenuItem(a_Terme & ", " & tempString_Uni.ToString, My.Resources.mdr_strong, AddressOf Clic_sur_Equivalents, a_Term_ID)

                        If InStr(tempString, a_Terme) = 0 Then
                            Equivalents.DropDownItems.Add(new_Terme)
                            Equivalents.DropDownItems(v).ToolTipText = a_Term_ID.ToString
                            AddHandler new_Terme.Click, AddressOf Clic_sur_Equivalents
                        End If

                        tempString = tempString & " " & a_Terme

                    Next

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Has two modes. An item whose text contains "dérivés" shows the memo file at location 121.
    ''' Any other item treats its Name as Strong numbers and runs one lemma concordance over their
    ''' converted forms.
    ''' </summary>
    Private Sub Clic_sur_Derives_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim phraseAConcorder As String = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Name

        ' ToolStripMenuItem.ToString returns the item's Text, so this tests the visible caption,
        ' not the Name.
        If InStr(sender.ToString, "dérivés") <> 0 Then
            Dim vs_fmemos As String = ""
            Dim vstrID As String = sender.ToString
            ' The caption must contain ":"; without it Mid gets length -1 and throws, since
            ' nothing here catches it.
            vstrID = Mid(vstrID, 1, InStr(vstrID, ":") - 1)

            Dim vstrDefinitionLemme As String = LemmeToolStripMenuItem1.Text
            ' Example: caption "5 dérivés: ..." and lemma item text "Lemme : X" give the dialog
            ' title "5 dérivés pour X".
            vstrDefinitionLemme = Trim(vstrID) & " pour " & Replace(vstrDefinitionLemme, "Lemme : ", "")
            fctNavigationGenerale.EmplacementDuFichier(121, vs_fmemos)
            Dim myRTF As New IO.StreamReader(vs_fmemos)
            Dim input As String = myRTF.ReadToEnd
            myRTF.Close()

            frmMsg.txtMsg.Text = input.ToString
            frmMsg.btnNon.Visible = False
            frmMsg.btnOui.Visible = False
            frmMsg.txtMsg.SelectionStart = 0
            frmMsg.txtMsg.DeselectAll()
            frmMsg.Text = vstrDefinitionLemme
            ' Both answer buttons are hidden, so the modal dialog serves only to read the memo
            ' text.
            frmMsg.ShowDialog()
            Exit Sub
        End If

        ' "|XXX" markers are removed before the other separators become spaces, so "A|XXX|B"
        ' becomes "A|B" and then "A B".
        If InStr(phraseAConcorder, "|") <> 0 Then
            phraseAConcorder = Replace(phraseAConcorder, "|XXX", "")
            phraseAConcorder = Replace(phraseAConcorder, "|", " ")
        End If

        'rechercher successivements toutes les variantes de ce mot
        Dim vStr_mot As String = phraseAConcorder
        ' Splitting on single spaces leaves empty entries where spaces repeat; the check below
        ' skips them.
        Dim tabMot() As String = vStr_mot.Split(" ")
        Dim mot As String = ""
        Dim motUni As String = ""
        Dim variante_testBeta As String = ""

        For i As Integer = LBound(tabMot) To UBound(tabMot)
            mot = tabMot(i)
            If mot <> "" Then

                ' Each token goes through Strong_To_Uni with "grec", and the result is appended
                ' after a space; the leading space is trimmed once the loop ends.
                fctAnalyseMorphologique.Strong_To_Uni("grec", mot, motUni)
                variante_testBeta = variante_testBeta & " " & motUni

            End If
        Next

        variante_testBeta = Trim(variante_testBeta)
        ' All converted forms are passed together as one space-separated string, giving a single
        ' OR concordance rather than one search per word.
        fctAnalyseMorphologique.Concordance_Lemmatique_NTG_OU(variante_testBeta)

    End Sub

    ''' <summary>
    ''' A Name of "#BP_stats" acts as a sentinel that clicks frmMain's statistics button. Any other
    ''' Name is itself the Hebrew text, which is shown read-only in frmMsg.
    ''' </summary>
    Private Sub Clic_sur_EquivalentsHG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim phraseAConcorder As String = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Name

        If phraseAConcorder = "#BP_stats" Then
            frmMain.btnStats.PerformClick()
        Else
            frmMsg.txtMsg.Text = phraseAConcorder.ToString
            ' The font is set on the shared frmMsg instance and is not restored here, so later
            ' uses of frmMsg start with this Hebrew font at size 14.
            frmMsg.txtMsg.Font = New Font("SBL Hebrew", 14)
            frmMsg.btnNon.Visible = False
            frmMsg.btnOui.Visible = False
            frmMsg.txtMsg.SelectionStart = 0
            frmMsg.txtMsg.DeselectAll()
            frmMsg.Text = "Equivalents en hébreu"
            frmMsg.ShowDialog()
        End If

    End Sub

#End Region


End Class
