' Runs the main MDI window's menu commands, its startup sequence and a routine that exports text
' to the clipboard. Load shows an optional timed splash and applies the border preference. It then
' fills cboLivres from a file and, when allowed, restores the last session's passages; each
' passage is opened by setting txtVersion, cboLivres, txtChapitre and txtVerset and then calling
' ToolStripButton3_Click. Opening an RTF file and creating a blank editor both add an frmRTF child
' and increment m_ChildFormNumber. Copte reads a file of numbered lines, prefixes each line with a
' book abbreviation from CopteLivre and copies the accumulated text to the clipboard.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads the file line by line and keeps only lines that contain a comma, taking their first
    ''' two characters as the book code. For example, "50,1,1 ..." becomes "Gen 50,1,1 ...".
    ''' strChaine grows across the whole file and starts with a newline. Each time the book changes,
    ''' the clipboard receives everything gathered so far, not just the new book.
    ''' </summary>
    Private Sub Copte()
        Dim STM As New StreamReader(My.Application.Info.DirectoryPath + "/modules/[BOH] Copte bohairique/BOH_AT_TEMP - Copie.bpf")
        Try
        Dim strLigneLue As String = ""
        Dim strLigneEnrichie As String = ""
        Dim strChaine As String = ""
        Dim strNumeroDuLivre As String = ""
        Dim StrLivre As String = ""
        Dim StrLivreVieux As String = "XXX"


        Do
            ' At end of file ReadLine returns Nothing; InStr on Nothing gives 0, so that final
            ' pass adds nothing before the loop exits.
            strLigneLue = STM.ReadLine

            If InStr(strLigneLue, ",") <> 0 Then

                strNumeroDuLivre = Mid(strLigneLue, 1, 2)
                CopteLivre(strNumeroDuLivre, StrLivre)


                strLigneEnrichie = StrLivre + " " + strLigneLue

                strChaine = strChaine + vbNewLine + strLigneEnrichie

                ' StrLivreVieux starts as "XXX", which CopteLivre never returns, so the first kept
                ' line always triggers a clipboard update.
                If StrLivre <> StrLivreVieux Then
                    Clipboard.SetText(strChaine)
                End If

                StrLivreVieux = StrLivre
            End If
        Loop Until strLigneLue Is Nothing
        If strChaine <> "" Then Clipboard.SetText(strChaine)

        Finally
            STM.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Maps a two-character code to an abbreviation through livre. The tests are independent Ifs
    ''' rather than an ElseIf chain, so when a code appears twice the later assignment wins: "55"
    ''' ends as "Hos".
    ''' </summary>
    Sub CopteLivre(ByVal num As String, ByRef livre As String)
        ' Clears the ByRef value first so that the fallback test below can tell a match from no
        ' match, whatever the caller passed in.
        livre = ""

        If num = "50" Then livre = "Gen"
        If num = "51" Then livre = "Exo"
        If num = "52" Then livre = "Lev"
        If num = "53" Then livre = "Num"
        If num = "54" Then livre = "Deu"
        If num = "55" Then livre = "Num"

        If num = "70" Then livre = "Job"
        If num = "72" Then livre = "Psa"
        If num = "69" Then livre = "Isa"
        If num = "71" Then livre = "Jer"
        If num = "73" Then livre = "Lam"
        If num = "59" Then livre = "Eze"
        If num = "60" Then livre = "Dan"
        If num = "55" Then livre = "Hos"
        If num = "56" Then livre = "Joe"
        If num = "57" Then livre = "Amo"
        If num = "58" Then livre = "Oba"
        If num = "61" Then livre = "Jon"
        If num = "62" Then livre = "Mic"
        If num = "63" Then livre = "Nah"
        If num = "64" Then livre = "Hab"
        If num = "65" Then livre = "Zep"
        If num = "66" Then livre = "Hag"
        If num = "67" Then livre = "Zec"
        If num = "68" Then livre = "Mal"

        ' An unknown code gets the fallback.
        If livre = "" Then livre = "XXXXXXXXXXXXX"
    End Sub

    Sub NouvelleFenetre(ByVal sender As Object, ByVal e As System.EventArgs)
        frmReferences.Close()
        frmReferences.Dispose()
        frmNew.Close()
        frmNew.Dispose()
        ' If ShowDialog throws, the form is shown modelessly instead.
        Try
            frmNew.ShowDialog()
        Catch ex As Exception
            frmNew.Show()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the chosen file with legacy file number 1, rebuilding its lines with vbNewLine. It
    ''' then hands the whole text to a new child window's RTF.Rtf. Any failure, including content
    ''' that the Rtf assignment rejects, goes to the Catch, which logs the message and stack trace
    ''' and shows the message with the full exception text.
    ''' </summary>
    Private Sub OpenFile(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim OpenFileDialog As New OpenFileDialog
        Dim strNomDuFichier As String
        Dim strTexteAenregistrer As String = ""
        Dim strLigne As String = ""

        OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFileDialog.Filter = "Fichiers RTF (*.rtf)|*.rtf|Tous les fichiers (*.*)|*.*"
        If OpenFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            strNomDuFichier = OpenFileDialog.FileName

            Try

                'Ouverture du fichier rtf en lecture pour pouvoir utiliser le contenu
                FileOpen(1, strNomDuFichier, OpenMode.Input)

                ' The loop runs until EOF on file 1, so an empty file yields an empty string.
                Do While Not EOF(1) = True
                    strLigne = LineInput(1)
                    strTexteAenregistrer += strLigne + vbNewLine
                Loop

                'Création d'une nouvelle fenêtre
                Dim ChildForm As New frmRTF
                ChildForm.MdiParent = Me
                m_ChildFormNumber += 1
                ChildForm.Text = strNomDuFichier
                ChildForm.RTF.Rtf = strTexteAenregistrer
                ChildForm.Show()

                Info.Text = "Fichier ouvert."

            Catch ex As Exception
                Dim StrMessage As String
                StrMessage = "Erreur lors de l'ouverture " & vbNewLine & ex.Message() & vbNewLine & ex.ToString()
                BP_Log(ex.Message.ToString + vbNewLine + ex.StackTrace.ToString())
                MessageBox.Show(StrMessage)
            Finally
                ' Runs on success and failure alike, releasing file number 1 for the next open.
                FileClose(1)
            End Try
        End If
    End Sub

    Sub ExitToolsStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim currentChild As Form = ActiveMdiChild

            Dim SelectedText As String = ""
            ' When no RichTextBox has focus, SelectedText stays empty and the message below is
            ' shown.
            If currentChild IsNot Nothing Then
                ' Only a RichTextBox that is the active control of the active child counts; any
                ' other focused control leaves the selection empty.
                Dim TB As RichTextBox = TryCast(currentChild.ActiveControl, RichTextBox)
                If TB IsNot Nothing Then

                    SelectedText = TB.SelectedText

                End If
            End If

            If SelectedText = "" Then
                Dim Message As String = "Vous n'avez pas sélectionné de texte à copier."
                Dim Caption As String = "Copier"
                Dim Buttons As MessageBoxButtons = MessageBoxButtons.OK
                Dim Icon As MessageBoxIcon = MessageBoxIcon.Information

                MessageBox.Show(Message, Caption, Buttons, Icon)

                Exit Sub
            End If

            ' The empty-selection exit above ensures SetText never receives an empty string.
            My.Computer.Clipboard.SetText(SelectedText)

            ' Str puts a leading space before a non-negative number, so 12 characters shows as ":
            ' 12 caractères" with two spaces.
            Info.Text = "La sélection a été copiée dans le Presse-Papier : " & Str(SelectedText.Length) & " caractères."

        Catch ex As Exception
            BP_Log(ex.Message + vbNewLine + ex.StackTrace)
        End Try
    End Sub


    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Public Sub TileVerticalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ''' <summary>
    ''' MdiChildren returns an array, so closing each child inside the loop does not disturb the
    ''' iteration. The text before the first space of a qualifying title is kept; for example, "LSG
    ''' Genèse 1" gives "LSG". A later qualifying child overwrites an earlier one, so txtVersion
    ''' gets the version from the last one in array order.
    ''' </summary>
    Public Sub CloseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim StrTitre As String = ""
        Dim StrVersionRecuperee As String = ""

        For Each ChildForm As Form In Me.MdiChildren
            StrTitre = ChildForm.Text


            If InStr(StrTitre, "Exégèse") = 0 And InStr(StrTitre, "Commentaires") = 0 And InStr(StrTitre, "résultat") = 0 And InStr(StrTitre, "Comparer") = 0 Then

                StrTitre = ChildForm.Text

                ' A title with no space leaves the previously recovered version unchanged.
                If StrTitre <> "" And InStr(StrTitre, " ") <> 0 Then
                    StrVersionRecuperee = Mid(StrTitre, 1, InStr(StrTitre, " ") - 1)
                End If

            End If


            Try

                ChildForm.Close()

            Catch ex As Exception
                BP_Log(ex.Message + vbNewLine + ex.StackTrace)
            End Try


        Next

        If StrVersionRecuperee <> "" Then
            txtVersion.Text = StrVersionRecuperee
        End If

    End Sub


    Private Sub frmMain_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            DemandeInfo("txtConcordance")
        End If
    End Sub

    ''' <summary>
    ''' The steps run in order: splash, border style, book list, then session restore or the default
    ''' passage.
    ''' </summary>
    Public Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strPreferenceSauvegardees As String = ""

        frmSplash.Visible = False
        Me.Show()
        txtConcordance.Focus()

        'Recupere la demande d'affichage du Splash Screen.
        Call LectureDesPreferences(16, strPreferenceSauvegardees)
        If InStr(strPreferenceSauvegardees, "Ne pas") = 0 Then
            Dim f As frmSplash

            Me.Hide()

            f = New frmSplash
            f.Show()
            ' Update paints the splash immediately, because the Sleep below blocks this thread and
            ' nothing else would be drawn during the wait.
            f.Update()

            'attend 2.5 s sans dépasser (environ)
            System.Threading.Thread.Sleep(2500)
            f.Close()

            Me.Visible = True
        End If
        'Fin de la procedure verification de l'affichage du Splash

        'Recupere la demande de retirer les bordures de fenetre.
        Dim StrBordure As String = ""
        Call LectureDesPreferences(26, StrBordure)
        ' Only the exact value "#FMN#" removes the borders; any other value, including empty,
        ' gives a sizable window.
        If StrBordure = "#FMN#" Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        End If

        'Chargement de la liste des livres
        Dim StrRechargementModules As String = ""
        Dim FichierAouvrirMM As String = ""
        Call EmplacementDuFichier(599, StrRechargementModules)
        Call EnregistreCeDocument(FichierAouvrirMM, StrRechargementModules)

        'Charge les livres dans la Combo Box des livres
        Dim STMLivres As String = ""
        Call EmplacementDuFichier("1", STMLivres)
        Dim STMr As StreamReader = Nothing
        ' A missing file is only logged here. The StreamReader below then throws, the Catch logs
        ' it and loading continues with an empty combo box.
        If Not System.IO.File.Exists(STMLivres) Then BP_Log("Fichier manquant : " + STMLivres + " n'existe pas.")
        Try
            STMr = New StreamReader(STMLivres)
            Dim strLigne As String
            ' Every line, blank ones included, becomes one combo item.
            Do While STMr.Peek() <> -1
                strLigne = STMr.ReadLine()
                cboLivres.Items.Add(strLigne)
            Loop
        Catch ex As Exception
            BP_Log(ex.Message + vbNewLine + ex.StackTrace)
        Finally
            If STMr IsNot Nothing Then STMr.Close()
        End Try

        'Recupere la demande d'affichage de la derniere navigation.

        Dim STMNavPrecedente As String = ""
        Dim STMNavContenu As String = ""
        Call EmplacementDuFichier("22", STMNavPrecedente)
        Call LitToutCeDocument(STMNavPrecedente, STMNavContenu)
        ' The lock button shows the preference: checked with the Lock image when the last session
        ' is not to be reopened, unchecked with Unlock otherwise.
        If InStr(STMNavContenu, "Ne pas ouvrir la dernière session") <> 0 Then
            btnReplace.Checked = True
            btnReplace.Image = My.Resources.Lock
        End If

        If InStr(STMNavContenu, "Ne pas ouvrir la dernière session") = 0 Then

            btnReplace.Checked = False
            btnReplace.Image = My.Resources.Unlock

            Call EmplacementDuFichier("31", STMNavPrecedente)
            Dim STMr1 As New StreamReader(STMNavPrecedente)

            Dim STMNavLigne As String = ""
            Dim StrNavVersion As String = ""
            Dim StrNavLivre As String = ""
            Dim StrNavChapitre As String = ""
            Dim StrNavVerset As String = ""

            Try
                ' Each line reads "version|livre|chapitre|verset"; for example, "LSG|Genèse|3|15"
                ' gives LSG, Genèse, 3 and 15. Each line opens its own passage in file order. A
                ' line with fewer than three "|" makes Mid receive a negative length and throw, so
                ' reading stops and the Catch logs it.
                Do While STMr1.Peek() <> -1

                    STMNavLigne = STMr1.ReadLine


                    StrNavVersion = Mid(STMNavLigne, 1, InStr(STMNavLigne, "|") - 1)
                    STMNavLigne = Mid(STMNavLigne, InStr(STMNavLigne, "|") + 1, Len(STMNavLigne))
                    StrNavLivre = Mid(STMNavLigne, 1, InStr(STMNavLigne, "|") - 1)
                    STMNavLigne = Mid(STMNavLigne, InStr(STMNavLigne, "|") + 1, Len(STMNavLigne))
                    StrNavChapitre = Mid(STMNavLigne, 1, InStr(STMNavLigne, "|") - 1)
                    STMNavLigne = Mid(STMNavLigne, InStr(STMNavLigne, "|") + 1, Len(STMNavLigne))
                    StrNavVerset = Trim(STMNavLigne)

                    txtVersion.Text = StrNavVersion
                    cboLivres.Text = StrNavLivre
                    txtChapitre.Text = StrNavChapitre
                    txtVerset.Text = StrNavVerset

                    Call ToolStripButton3_Click(sender, e)
                Loop

            Catch ex As Exception
                BP_Log(ex.Message + vbNewLine + ex.StackTrace)
            Finally
                STMr1.Close()
            End Try

            ' StrNavVersion is still empty when the file had no lines, so a default passage is
            ' opened instead.
            If StrNavVersion = "" Then
                txtVersion.Text = "BHS"
                cboLivres.Text = "Genèse"
                txtChapitre.Text = "1"
                txtVerset.Text = "1"
                Call ToolStripButton3_Click(sender, e)

                'on se repositionne sur la fenetre de commande
                txtConcordance.Focus()
                STMr1.Close()
                txtConcordance.Focus()
            Else
                Call LectureDesPreferences(18, strPreferenceSauvegardees)
                If InStr(strPreferenceSauvegardees, "Ne pas") = 0 Then
                    ' Called directly with Nothing for both arguments, so it runs synchronously
                    ' before Load returns.
                    Call bgw_MAJ_Load_DoWork(Nothing, Nothing)
                End If
            End If
        Else
            ' Runs with whatever the four navigation controls already hold, since this branch sets
            ' none of them.
            Call ToolStripButton3_Click(sender, e)
            'on se repositionne sur la fenetre de commande
            txtConcordance.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Creates an empty, editable child editor with a Gentium 14 font and counts it in
    ''' m_ChildFormNumber.
    ''' </summary>
    Private Sub AfficheUneNouvelleFenetre()
        Dim ChildForm As New frmRTF
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.RTF.Font = New System.Drawing.Font("Gentium", 14)
        ChildForm.RTF.ReadOnly = False
        ChildForm.Show()
    End Sub
    ''' <summary>
    ''' Removes every digit anywhere in the line, not only a leading reference. VB Trim strips only
    ''' spaces, so tabs survive it. When a tab is present, tabs are removed and the first remaining
    ''' character is dropped: ":" then a tab then "Au commencement" becomes "Au commencement".
    ''' </summary>
    Private Sub MiseEnFormeLigneVersetUnbound(ByRef ligne As String)
        ligne = Replace(ligne, "0", "")
        ligne = Replace(ligne, "1", "")
        ligne = Replace(ligne, "2", "")
        ligne = Replace(ligne, "3", "")
        ligne = Replace(ligne, "4", "")
        ligne = Replace(ligne, "5", "")
        ligne = Replace(ligne, "6", "")
        ligne = Replace(ligne, "7", "")
        ligne = Replace(ligne, "8", "")
        ligne = Replace(ligne, "9", "")
        ligne = Replace(ligne, "10", "")
        ligne = Trim(ligne)

        If InStr(ligne, vbTab) <> 0 Then
            ligne = Replace(ligne, vbTab, "")
            ligne = Mid(ligne, 2, ligne.Length)
        End If
    End Sub

End Class
