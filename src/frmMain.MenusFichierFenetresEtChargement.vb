' Handles the main window's file, edit and window menus, and restores the previous reading session
' when the form loads. OpenFile and SaveFile move text between disk and the RichTextBox of an MDI
' child. The window items arrange or close those children, and closing all of them copies a short
' version code from a title back into txtVersion. On load, preferences decide the splash screen
' and the border style, the book list fills cboLivres, and each line of a saved session file
' reopens a panel or a version at a book, chapter and verse. The last parsed reference becomes the
' bookmark. Copte and CopteLivre turn a Coptic module file into lines tagged with book
' abbreviations and put them on the clipboard.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a fixed module file under modules and keeps only the lines that contain a comma. Each
    ''' kept line gets the abbreviation that CopteLivre gives for its first two characters, so a
    ''' line starting with "51" becomes "Exo " followed by the line. Lines are joined with CRLF
    ''' before each one, so the copied text starts with a line break.
    ''' </summary>
    Private Sub Copte()

        ' The reader is opened before the Try, so a missing file throws out of the method without
        ' reaching the Finally.
        Dim MonStream As New IO.StreamReader(My.Application.Info.DirectoryPath & "/modules/" & "[BOH] Copte bohairique/" & "BOH_AT_TEMP - Copie.bpf")
        Try
        Dim ligne As String = ""
        Dim ligne2 As String = ""
        Dim retour As String = ""
        Dim num As String = ""
        Dim livre As String = ""
        Dim ancien_livre As String = ""

        Do
            ligne = MonStream.ReadLine
            If ligne Is Nothing Then Exit Do
            If InStr(ligne, ",") = 0 Then Continue Do

            ' Mid is 1-based, so this takes the first two characters as the book code.
            num = Mid(ligne, 1, 2)
            CopteLivre(num, livre)
            ligne2 = livre & " " & ligne

            retour &= vbCrLf & ligne2
            ' The clipboard is refreshed when the book changes, and once more after the loop
            ' so the last book is copied too.
            If livre <> ancien_livre Then
                Clipboard.SetText(retour)
            End If
            ancien_livre = livre

        Loop
        If retour <> "" Then Clipboard.SetText(retour)
        Finally
            MonStream.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the abbreviation through the ByRef livre, testing every If in turn rather than
    ''' stopping at the first match. Codes not listed get the marker string set at the end, so such
    ''' lines stand out in the copied text.
    ''' </summary>
    Public Sub CopteLivre(ByVal num As String, ByRef livre As String)
        ' Cleared first so the fallback test at the end sees an empty value when num matches no
        ' code.
        livre = ""

        If num = "50" Then livre = "Gen" '50 Gen
        If num = "51" Then livre = "Exo" '51 Exo
        If num = "52" Then livre = "Lev" '52 Lev
        If num = "53" Then livre = "Num" '53 Nomb
        If num = "54" Then livre = "Deu" '54 Deut
        If num = "55" Then livre = "Num"


        If num = "70" Then livre = "Job"
        If num = "72" Then livre = "Psa"
        If num = "69" Then livre = "Isa"
        If num = "71" Then livre = "Jer"
        If num = "73" Then livre = "Lam"


        If num = "59" Then livre = "Eze"
        If num = "60" Then livre = "Dan"

        If num = "55" Then livre = "Hos" '55 Hos
        If num = "56" Then livre = "Joe" '56 Joe
        If num = "57" Then livre = "Amo" '57 Amo
        If num = "58" Then livre = "Oba" '58 Oba
        If num = "61" Then livre = "Jon" '61 Jonas
        If num = "62" Then livre = "Mic" '62 Micha
        If num = "63" Then livre = "Nah" '63 Nahoum
        If num = "64" Then livre = "Hab" '64 Habacu
        If num = "65" Then livre = "Zep" '65 Zeph
        If num = "66" Then livre = "Hag" '66 Hag
        If num = "67" Then livre = "Zec" '67 Zac
        If num = "68" Then livre = "Mal" '68 Mal

        If livre = "" Then livre = "XXXXXXXXXXXXX"
    End Sub


    ''' <summary>
    ''' Closes and disposes the default instances of frmReferences and frmNew. With My.Forms default
    ''' instances, the next use of frmNew after Dispose creates a fresh form, so the dialog opens
    ''' with reset state.
    ''' </summary>
    Public Sub NouvelleFenetre(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click, NewWindowToolStripMenuItem.Click, NewToolStripMenuItem.Click

        frmReferences.Close()
        frmReferences.Dispose()
        frmNew.Close()
        frmNew.Dispose()
        ' If ShowDialog throws, the Catch shows the form modeless instead.
        Try
            frmNew.ShowDialog()

        Catch ex As Exception
            frmNew.Show()
        End Try

    End Sub

    Private Sub OpenFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click

        Dim ofd As New OpenFileDialog()
        ofd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        ofd.Filter = "Fichiers RTF (*.rtf)|*.rtf|Tous les fichiers (*.*)|*.*"

        ' The chosen file is read line by line with the file-number I/O functions, and the text is
        ' rebuilt with CRLF after every line, including the last.
        If ofd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim FileName As String = ofd.FileName
            Dim content As String = ""
            Dim ligne As String = ""

            ' File number 1 is fixed, and FileClose in the Finally releases it on both paths so
            ' the next open can reuse it.
            Const monFichier As Integer = 1

            Try


                FileOpen(monFichier, FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

                Do While Not EOF(monFichier)
                    ligne = LineInput(monFichier)

                    content &= ligne & vbCrLf
                Loop

                ' The child is attached to this MDI parent before it is shown, and
                ' m_ChildFormNumber is incremented for each opened window.
                Dim ChildForm As New frmRTF
                ChildForm.MdiParent = Me
                m_ChildFormNumber += 1
                ChildForm.Text = FileName

                ' Text that is not valid RTF makes this assignment throw; the catch below logs and
                ' reports it, and no child window is shown.
                ChildForm.RTF.Rtf = content
                ChildForm.Show()

                Info.Text = "Fichier ouvert."

            Catch ex As Exception
                Dim reponse As String = "Erreur lors de l'ouverture " & vbCrLf & ex.Message & vbCrLf & ex.ToString
                MessageBox.Show(reponse, "Ouvrir", MessageBoxButtons.OK, MessageBoxIcon.Error)
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
            Finally
                FileClose(monFichier)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Enregistrer sous... : saves the text of the active window to a file the user picks, as RTF
    ''' (read back by OpenFile) or as plain UTF-8 text.
    ''' </summary>
    Private Sub SaveFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click, SaveToolStripButton.Click

        ' The focused control is tried first, then the RTF box of a frmRTF child, so saving still
        ' works when focus is on another control of that window.
        Dim theForm As Form = Me.ActiveMdiChild
        Dim textBox As RichTextBox = Nothing
        If Not theForm Is Nothing Then
            textBox = TryCast(theForm.ActiveControl, RichTextBox)
            If textBox Is Nothing And TypeOf theForm Is frmRTF Then textBox = CType(theForm, frmRTF).RTF
        End If
        If textBox Is Nothing Then
            MessageBox.Show("Aucune fenêtre de texte à enregistrer.", "Enregistrer sous", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim sfd As New SaveFileDialog()
        sfd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        sfd.Filter = "Fichiers RTF (*.rtf)|*.rtf|Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"

        If sfd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Try
                ' FilterIndex is 1-based, so 2 is the "Fichiers texte" entry and saves only the
                ' plain Text. The other two entries save RTF.
                If sfd.FilterIndex = 2 Then
                    My.Computer.FileSystem.WriteAllText(sfd.FileName, textBox.Text, False)
                Else
                    textBox.SaveFile(sfd.FileName, RichTextBoxStreamType.RichText)
                End If
                Info.Text = "Fichier enregistré."
            Catch ex As Exception
                ' A failure only updates the status bar and goes to the log; no message box is
                ' shown.
                Info.Text = "Erreur lors de l'enregistrement."
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

    End Sub

    Public Sub ExitToolsStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Public Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            Dim theForm As Form = Me.ActiveMdiChild
            Dim texteSelectionne As String = ""
            If Not theForm Is Nothing Then
                Dim textBox As RichTextBox
                ' Only a RichTextBox that has focus gives a selection; otherwise texteSelectionne stays empty.
                textBox = TryCast(theForm.ActiveControl, RichTextBox)
                If Not textBox Is Nothing Then

                    texteSelectionne = textBox.SelectedText
                End If
            End If 'Form
            If texteSelectionne = "" Then
                MessageBox.Show("Vous n'avez pas sélectionné de texte à copier.", "Copier", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            My.Computer.Clipboard.SetText(texteSelectionne)
            ' Str puts a space before a positive number, so Str(12) gives " 12" in the message.
            Info.Text = "La sélection a été copiée dans le Presse-Papier : " & Str(texteSelectionne.Length) & " caractères."
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Public Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ''' <summary>
    ''' Closes every MDI child. Before that, it keeps the first word of the title of each window
    ''' whose title holds none of the four listed words. The last such title in MdiChildren order
    ''' wins, and a title without a space leaves the previous value. For example, "BHS Genèse 1"
    ''' gives "BHS", which has fewer than four characters and is copied to txtVersion; a first word
    ''' of four characters is not copied.
    ''' </summary>
    Public Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click

        Dim titre As String = ""
        Dim vers As String = ""

        ' MdiChildren returns an array, so closing children inside the loop does not disturb the
        ' enumeration.
        For Each ChildForm As Form In Me.MdiChildren
            titre = ChildForm.Text
            If InStr(titre, "Exégèse") = 0 And InStr(titre, "Commentaires") = 0 And InStr(titre, "résultat") = 0 And InStr(titre, "Comparer") = 0 Then
                titre = ChildForm.Text
                If titre <> "" AndAlso InStr(titre, " ") > 0 Then
                    vers = Mid(titre, 1, InStr(titre, " ") - 1)
                End If

            End If


            ' A child that fails to close is logged, and the loop moves on to the next one.
            Try
                ChildForm.Close()
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        Next
        If vers <> "" Then
            If vers.Length < 4 Then Me.txtVersion.Text = vers
        End If
    End Sub

#Region "Touche F1 actionne InfoBulle 'Aide'"
    Private Sub frmMain_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' F1 asks fctNavigationGenerale for the help entry tied to txtConcordance.
        If e.KeyCode = Keys.F1 Then
            fctNavigationGenerale.DemandeInfo("txtConcordance")
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The load order matters: preferences first, then the book list, then the session file.
    ''' Restoring a session writes into cboLivres, txtChapitre and txtVerset and clicks btnGo.
    ''' </summary>
    Public Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        frmSplash.Visible = False
        MyBase.Show()

        txtConcordance.Focus()

        Dim monEnregistrement As String = ""

        ' If preference 16 contains "Ne pas", the splash is skipped. Otherwise the main form is
        ' hidden while a new splash instance stays on screen for 2.5 seconds, blocking the UI
        ' thread.
        LectureDesPreferences(16, monEnregistrement)

        If InStr(monEnregistrement, "Ne pas") = 0 Then
            Me.Hide()
            Dim frmSplash As New frmSplash
            frmSplash.Show()
            frmSplash.Update()
            System.Threading.Thread.Sleep(2500)
            frmSplash.Close()

            Me.Visible = True
        End If

        Dim maForme As String = ""

        ' "#FMN#" in preference 26 gives a borderless window. Any other value, including an empty
        ' one, gives a sizable border.
        LectureDesPreferences(26, maForme)
        If maForme = "#FMN#" Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        End If

        Dim monFichierDeTempsEnRAM As String = ""
        Dim monFichierEnregistrementDernièreSessionPuisOuvertureAuDémarrage As String = ""
        ' Passes an empty string with the location returned for 599. The call near the end uses
        ' the same argument order, with the text first and the location second.
        fctNavigationGenerale.EmplacementDuFichier(599, monFichierDeTempsEnRAM)
        fctNavigationGenerale.EnregistreCeDocument(monFichierEnregistrementDernièreSessionPuisOuvertureAuDémarrage, monFichierDeTempsEnRAM)

        Dim monFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier("1", monFichier)

        Dim monStream As IO.StreamReader = Nothing

        ' A missing list is only logged here. The StreamReader constructor then throws, the Catch
        ' logs again, and cboLivres stays empty.
        If Not IO.File.Exists(monFichier) Then
            fctGestionDesErreurs.BP_Log("Fichier manquant : " & monFichier & " n'existe pas.")
        End If

        Try
            monStream = New IO.StreamReader(monFichier)
            ' Each line of the list becomes one combo item, in file order.
            Do While monStream.Peek() <> -1

                Dim maLigne As String = monStream.ReadLine()
                cboLivres.Items.Add(maLigne)
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        Finally
            If monStream IsNot Nothing Then monStream.Close()
        End Try

        '=============================================================================
        '                          AU DÉMARRAGE
        '=============================================================================

        Dim content As String = ""
        Dim ligne As String = ""
        Dim bookmarkL As String = ""
        Dim bookmarkC As String = ""
        Dim bookmarkV As String = ""
        Dim sommaire As String = ""

        fctNavigationGenerale.EmplacementDuFichier("22", sommaire)
        fctNavigationGenerale.LitToutCeDocument(sommaire, content)
        If InStr(content, "Ne pas ouvrir la dernière session") <> 0 Then
            btnReplace.Checked = True
            btnReplace.Image = My.Resources.Lock
        End If

        ' Location 31 holds the saved session: one window per line, with its version or panel name
        ' as the first word.
        fctNavigationGenerale.EmplacementDuFichier("31", sommaire)

        ' Opened outside the Try, so a missing session file throws out of Load before the defaults
        ' below are applied.
        Dim MonStream2 As New IO.StreamReader(sommaire)

        Dim L_ligne As String = ""
        Dim L_version As String = ""
        Dim L_livre As String = ""
        Dim L_chap As String = ""
        Dim L_verset As String = ""


        Try
            Do While MonStream2.Peek() <> -1 'Loop until the end of the file

                ' A space is appended so InStr always finds one, and the first word can be cut
                ' even from a line with no space.
                L_ligne = MonStream2.ReadLine() & " "
                L_version = Mid(L_ligne, 1, InStr(L_ligne, " ") - 1)

                ' These panel names carry no reference, so parsing is skipped for them. Other
                ' names, including "Dictionnaire" and "Recherche", still go through it.
                If L_version = "Commentaires" _
                    Or L_version = "Thèmes" _
                    Or L_version = "Références" _
                    Or L_version = "Résultats" _
                    Or L_version = "Exégèse" _
                    Or L_version = "Bibliothèque" _
                    Or L_version = "CTX" Then

                Else

                    'Lecture et mise en place de la version, du livre, du chapitre, verset
                    Try

                        ' Trace for "ABC - 1 Rois 2:4": after the dash the text is "1 Rois 2:4".
                        ' The part before the colon, "1 Rois 2", is reversed to "2 sioR 1", cut
                        ' after its first space and reversed back to "1 Rois". Reversing drops
                        ' only the last word, so book names with spaces survive. Removing the book
                        ' leaves "2:4", which gives chapter "2" and verse "4".
                        L_ligne = Trim(Mid(L_ligne, InStr(L_ligne, "-") + 1))
                        L_livre = Mid(L_ligne, 1, InStr(L_ligne, ":") - 1)
                        L_livre = StrReverse(L_livre)
                        L_livre = Mid(L_livre, InStr(L_livre, " ") + 1)
                        L_livre = StrReverse(L_livre)
                        L_ligne = Replace(L_ligne, L_livre & " ", "")
                        L_chap = Mid(L_ligne, 1, InStr(L_ligne, ":") - 1)
                        L_verset = Mid(L_ligne, InStr(L_ligne, ":") + 1)
                        ' The added space lets the verse end at its first space, dropping any text
                        ' after it.
                        L_verset &= " "
                        L_verset = Mid(L_verset, 1, InStr(L_verset, " ") - 1)
                    Catch

                    End Try
                    ' A line without a colon makes Mid throw, and the empty Catch leaves L_livre,
                    ' L_chap and L_verset as the previous line set them. The bookmark therefore
                    ' takes the last line whose chapter is non-empty.
                    If L_chap <> "" Then
                        bookmarkL = L_livre
                        bookmarkC = L_chap
                        bookmarkV = L_verset
                    End If

                End If

                'Ouverture de toutes les fenêtres pour la version enregistrée.

                leversetencours = leversetencours 'si debug on arrete.

                ' Each saved window is reopened by replaying its button click. A Bible version is
                ' reopened by filling the reference fields and clicking btnGo.
                If L_version = "Thèmes" Then
                    btnThemes.PerformClick()

                ElseIf L_version = "CTX" Then

                    MiseEnFormeCTXLigne(L_ligne, L_livre, L_chap, L_verset)

                    txtVersion.Text = L_version
                    cboLivres.Text = L_livre
                    txtChapitre.Text = L_chap
                    txtVerset.Text = L_verset
                    leversetencours = L_livre & "_" & L_chap & ":" & L_verset
                    Dim bookmark As String = ""
                    Informations_Chapitre(L_livre, L_chap, bookmark)

                ElseIf L_version = "TSK" Then
                    ' RunWorkerAsync throws if the worker is already busy, and that case is
                    ' ignored, so a second TSK line does nothing.
                    Try
                        bgw_TSK.RunWorkerAsync()
                    Catch
                    End Try

                ElseIf L_version = "Commentaires" Then
                    btnCommentaires.PerformClick()

                ElseIf L_version = "Exégèse" Then
                    btnInfoContextuelles.PerformClick()

                ElseIf L_version = "VVF" Then
                    btnVersionsFR.PerformClick()

                ElseIf L_version = "VGH" Then
                    btnVersionsAnciennes.PerformClick()

                ElseIf L_version = "Bibliothèque" Then

                ElseIf L_version = "Dictionnaire" Then

                ElseIf L_version = "Résultats" Then

                ElseIf L_version = "Recherche" Then

                ElseIf L_version = "Versions" Then


                Else
                    ' Any first word not listed above is treated as a version code, and its
                    ' picture is loaded from tools\pics\versions under that name.
                    pctVersion.ImageLocation = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & L_version & ".jpg"
                    Info.Text = "Consultation de " & L_version

                    txtVersion.Text = L_version
                    cboLivres.Text = L_livre
                    txtChapitre.Text = L_chap
                    txtVerset.Text = L_verset

                    btnGo.PerformClick()
                    leversetencours = L_livre & "_" & L_chap & ":" & L_verset

                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        Finally
            MonStream2.Close()
        End Try

        ' With no restored verse, the form falls back to BHS, Genèse 1 and returns early, skipping
        ' the focus call at the end.
        If bookmarkV = "" Then
            bookmarkV = "1"
            bookmarkC = "1"
            bookmarkL = "Genèse"
            txtVersion.Text = "BHS"
            txtChapitre.Text = bookmarkC
            cboLivres.Text = bookmarkL
            btnGo.PerformClick()
            Exit Sub
        Else
            txtVerset.Text = bookmarkV
            txtChapitre.Text = bookmarkC
            cboLivres.Text = bookmarkL
            Try
                Dim S3 As String = ""
                fctNavigationGenerale.EmplacementDuFichier(934, S3)
                ' Stores the reference from the last session line at location 934, then starts
                ' bgw_IC. Errors from either step, such as a busy worker, are swallowed.
                fctNavigationGenerale.EnregistreCeDocument(L_livre & " " & L_chap & ":" & L_verset, S3)

                bgw_IC.RunWorkerAsync()
            Catch

            End Try

        End If
        txtConcordance.Focus()
    End Sub

End Class
