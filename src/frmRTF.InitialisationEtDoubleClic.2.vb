' Shows a read-only rich text box whose context menu offers search, reference and definition
' entries, and turns a double-clicked selection into a lookup. The double-click handler reads
' shared state on frmMain (version box, book combo, active MDI child title), resets the contextual
' buttons, then sends the word to a notes display, a language-specific analysis routine or a
' partial-word concordance. The wait cursor is set first and put back to default before each exit
' that follows it. GetWord pulls out the space- or CRLF-bounded word around a given cursor
' position.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    Public curWord$ = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRTF))
        Me.RTF = New System.Windows.Forms.RichTextBox()
        Me.Contextuel_NTG = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Trouver = New System.Windows.Forms.ToolStripMenuItem()
        Me.LemmeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Derives = New System.Windows.Forms.ToolStripMenuItem()
        Me.LN = New System.Windows.Forms.ToolStripMenuItem()
        Me.Equivalents = New System.Windows.Forms.ToolStripMenuItem()
        Me.EquivalentsHG = New System.Windows.Forms.ToolStripMenuItem()
        Me.Analyser = New System.Windows.Forms.ToolStripMenuItem()
        Me.Definir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Emplois = New System.Windows.Forms.ToolStripMenuItem()
        Me.TacheDeFond_CS = New System.ComponentModel.BackgroundWorker()
        Me.timerSurvolSouris = New System.Windows.Forms.Timer(Me.components)
        Me.timer_BW = New System.Windows.Forms.Timer(Me.components)
        Me.Contextuel_NTG.SuspendLayout()
        Me.SuspendLayout()
        '
        'RTF
        '
        Me.RTF.AutoWordSelection = True
        Me.RTF.BackColor = System.Drawing.Color.White
        Me.RTF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RTF.ContextMenuStrip = Me.Contextuel_NTG
        Me.RTF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTF.Font = New System.Drawing.Font("SBL Hebrew", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTF.Location = New System.Drawing.Point(0, 0)
        Me.RTF.Name = "RTF"
        Me.RTF.ReadOnly = True
        Me.RTF.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RTF.Size = New System.Drawing.Size(390, 339)
        Me.RTF.TabIndex = 0
        Me.RTF.Text = ""
        '
        'Contextuel_NTG
        '
        Me.Contextuel_NTG.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.Contextuel_NTG.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Trouver, Me.Analyser, Me.Definir, Me.Emplois})
        Me.Contextuel_NTG.Name = "Contextuel_NTG"
        Me.Contextuel_NTG.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.Contextuel_NTG.Size = New System.Drawing.Size(148, 156)
        '
        'Trouver
        '
        Me.Trouver.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LemmeToolStripMenuItem1, Me.FormeToolStripMenuItem1, Me.Derives, Me.LN, Me.Equivalents, Me.EquivalentsHG})
        Me.Trouver.Image = My.Resources.Resources.find
        Me.Trouver.Name = "Trouver"
        Me.Trouver.Size = New System.Drawing.Size(147, 38)
        Me.Trouver.Text = "Trouver"
        '
        'LemmeToolStripMenuItem1
        '
        Me.LemmeToolStripMenuItem1.Image = My.Resources.Resources.Racine
        Me.LemmeToolStripMenuItem1.Name = "LemmeToolStripMenuItem1"
        Me.LemmeToolStripMenuItem1.Size = New System.Drawing.Size(146, 22)
        Me.LemmeToolStripMenuItem1.Text = "Lemme"
        '
        'FormeToolStripMenuItem1
        '
        Me.FormeToolStripMenuItem1.Image = My.Resources.Resources.Flechi1
        Me.FormeToolStripMenuItem1.Name = "FormeToolStripMenuItem1"
        Me.FormeToolStripMenuItem1.Size = New System.Drawing.Size(146, 22)
        Me.FormeToolStripMenuItem1.Text = "Forme"
        '
        'Derives
        '
        Me.Derives.Image = My.Resources.Resources.Lemme
        Me.Derives.Name = "Derives"
        Me.Derives.Size = New System.Drawing.Size(146, 22)
        Me.Derives.Text = "Dérivés"
        '
        'LN
        '
        Me.LN.Image = My.Resources.Resources.Semantique
        Me.LN.Name = "LN"
        Me.LN.Size = New System.Drawing.Size(146, 22)
        Me.LN.Text = "Famille"
        '
        'Equivalents
        '
        Me.Equivalents.Image = My.Resources.Resources.EquivalentsFR
        Me.Equivalents.Name = "Equivalents"
        Me.Equivalents.Size = New System.Drawing.Size(146, 22)
        Me.Equivalents.Text = "Mots proches"
        Me.Equivalents.Visible = False
        '
        'EquivalentsHG
        '
        Me.EquivalentsHG.Image = My.Resources.Resources.Equivalents
        Me.EquivalentsHG.Name = "EquivalentsHG"
        Me.EquivalentsHG.Size = New System.Drawing.Size(146, 22)
        Me.EquivalentsHG.Text = "Equivalents"
        '
        'Analyser
        '
        Me.Analyser.Image = My.Resources.Resources.nwd
        Me.Analyser.Name = "Analyser"
        Me.Analyser.Size = New System.Drawing.Size(147, 38)
        Me.Analyser.Text = "Références"
        '
        'Definir
        '
        Me.Definir.Image = My.Resources.Resources.c3
        Me.Definir.Name = "Definir"
        Me.Definir.Size = New System.Drawing.Size(147, 38)
        Me.Definir.Text = "Définir"
        '
        'Emplois
        '
        Me.Emplois.Image = CType(resources.GetObject("Emplois.Image"), System.Drawing.Image)
        Me.Emplois.Name = "Emplois"
        Me.Emplois.Size = New System.Drawing.Size(147, 38)
        Me.Emplois.Text = "Emplois"
        Me.Emplois.Visible = False
        '
        'TacheDeFond_CS
        '
        '
        'timerSurvolSouris
        '
        Me.timerSurvolSouris.Interval = 200
        '
        'timer_BW
        '
        Me.timer_BW.Interval = 5000
        '
        'frmRTF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 339)
        Me.Controls.Add(Me.RTF)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRTF"
        Me.Contextuel_NTG.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Positions are 1-based, as used by Mid. If no delimiter follows the cursor, the forward loop
    ''' ends at Len+1, and if none comes before, the backward loop ends at 0, so the whole text is
    ''' returned. For example, with "ab cd" and position 4, the forward loop ends at 6 and the
    ''' backward loop stops on the space at 3, giving Mid(text, 4, 2) = "cd".
    ''' </summary>
    Public Function GetWord(strText$, lngCursorPosition&) As String
        Dim lngNextSpacePos&, lngPreviousSpacePos&, lngLen&

        lngLen = Len(strText)

        For lngNextSpacePos = lngCursorPosition + 1 To lngLen
            If Mid(strText, lngNextSpacePos, 1) = " " _
                    Or Mid(strText, lngNextSpacePos, 2) = vbCrLf Then Exit For

        Next lngNextSpacePos

        ' At position p, a CR at p-1 and LF at p stop the scan on the LF, so the word starts just
        ' after the line break. With position 0 this loop never runs and the word starts at 1.
        For lngPreviousSpacePos = lngCursorPosition To 1 Step -1
            If Mid(strText, lngPreviousSpacePos, 1) = " " _
                    Or (lngPreviousSpacePos > 1 AndAlso Mid(strText, lngPreviousSpacePos - 1, 2) = vbCrLf) Then Exit For
        Next lngPreviousSpacePos

        GetWord = Mid(strText, lngPreviousSpacePos + 1, lngNextSpacePos - lngPreviousSpacePos - 1)

    End Function

    Public Sub RTF_DoubleClick(sender As Object, e As EventArgs) Handles RTF.DoubleClick
        Dim strSelectedText As String, [Interface] As String
        strSelectedText = RTF.SelectedText
        [Interface] = ""

        ' With AutoWordSelection on, a double-click normally selects the whole word under the
        ' pointer. An empty selection does nothing.
        If strSelectedText <> "" Then

            Me.Cursor = Cursors.WaitCursor

            frmMain.btnInfoContextuelles.ToolTipText = ""
            ReinitialiserLesBoutonsContextuels()

            ' Si c'est une version sans les notes du saint-nom, alors peut-être sommes-nous dans SHY en train de demander le pourquoi d'un nombre
            If frmMain.txtVersion.Text = "SHY" And IsNumeric(strSelectedText) = True Then
                Afficher_NotesSHY(strSelectedText)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            If frmMain.txtVersion.Text = "BJC" And strSelectedText <> "" Then
                Afficher_NotesBJC(strSelectedText)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Si le mot retrouvé est plus grand que 4 caractère ou bien que le mot n'existe pas dans la base verbale ET que le nt grec, alors on l'envoie dans la
            ' concordance (via une requete SQL LIKE, ce sera alors le regroupement des mots qui permettra de convertir ce mot en code de Strong ou de Gray)
            If strSelectedText.Length <= 4 Then
                Dim result As DialogResult
                result = MessageBox.Show("Êtes-vous sûr de vouloir rechercher '" & strSelectedText & "' ?", "Concordance/Mot court", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.No Then Me.Cursor = Cursors.Default : Exit Sub
            End If

            ' The active child's title must contain " - " because the version code is read from
            ' the text before it.
            If InStr(frmMain.ActiveMdiChild.Text, " - ") = 0 Then
                RTF.DeselectAll()
                frmMain.Info.Text = "Concordance non accessible depuis cette fenêtre."
                Me.Cursor = Cursors.Default
                Exit Sub
            Else

                Dim MotTraduction$ = frmMain.ActiveMdiChild.Text.ToString
                ' For example, the title "NA27 - Jean" gives "NA27 " here and "NA27" after Trim.
                If InStr(MotTraduction, "-") <> 0 Then MotTraduction = Mid(MotTraduction, 1, InStr(MotTraduction, "-") - 1)
                If InStr(MotTraduction, "BHS_C") <> 0 Then Me.Cursor = Cursors.Default : Call MessageBloquant("BHSNC") : Exit Sub

                MotTraduction = Trim(MotTraduction)

                Dim ValS$ = ""
                Dim ValST$ = "" ' Peut enregistrer un sens fort dans l'Ancien Testament...
                Dim ValL$ = ""
                Dim ValLC$ = ""

                ' Only the part before the first space is kept, and then only the part after the
                ' first apostrophe, so "l'homme" becomes "homme".
                If InStr(strSelectedText, " ") <> 0 Then strSelectedText = Microsoft.VisualBasic.Left(strSelectedText, strSelectedText.IndexOf(" "))
                If InStr(strSelectedText, "'") <> 0 Then strSelectedText = Microsoft.VisualBasic.Right(strSelectedText, strSelectedText.Length - (strSelectedText.IndexOf("'") + 1))
                ' ATouNT fills nt_Ocuration_Livre from the chosen book, and only the value "NT" is
                ' tested below.
                Dim LivreChoisit$ = Trim(frmMain.cboLivres.Text), nt_Ocuration_Livre$ = "" : Call ATouNT(LivreChoisit, nt_Ocuration_Livre)
                ' Parallel views resolve to the Greek NT text or the Hebrew text, depending on the
                ' book's testament.
                If MotTraduction = "PAR" Or MotTraduction = "PAR2" Then
                    If nt_Ocuration_Livre = "NT" Then MotTraduction = "NA27" Else MotTraduction = "BHS"
                End If
                ' BGR is rewritten here, so the tests below see NA27 or LXX instead.
                If MotTraduction = "BGR" Then If nt_Ocuration_Livre = "NT" Then MotTraduction = "NA27" Else MotTraduction = "LXX"

                If MotTraduction = "NA27" Or MotTraduction = "SBL" Or MotTraduction = "WH" Or MotTraduction = "VST" Or MotTraduction = "BGR" Or MotTraduction = "TIS" _
                    Or MotTraduction = "BYZ" Or MotTraduction = "STE" Or MotTraduction = "GPE" Or MotTraduction = "BAM" Or MotTraduction = "GRI" _
                    Or MotTraduction = "F35" Or MotTraduction = "LXM" Then

                    ' ValS, ValST and ValL are passed empty. Any values the analysis routines may
                    ' set are not read afterwards.
                    AnalyseNA27_RTF(strSelectedText, ValS, ValST, ValL)
                    Me.Cursor = Cursors.Default
                    Exit Sub

                ElseIf MotTraduction = "BHS" Or MotTraduction = "WLC" Then

                    AnalyseHebreu_RTF(strSelectedText)
                    Me.Cursor = Cursors.Default
                    Exit Sub

                ElseIf MotTraduction = "LXX" Or MotTraduction = "BGR" Or MotTraduction = "LXM" Then
                    AnalyseLXX_RTF(strSelectedText, ValS, ValST, ValL)
                    Me.Cursor = Cursors.Default
                    Exit Sub

                ElseIf MotTraduction = "VUL" Or MotTraduction = "CLEM" Or MotTraduction = "VLA" Or MotTraduction = "NOV" Then
                    AnalyseLatin_RTF(strSelectedText, ValS, ValST, ValL, ValLC)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Else
                    ' Any other version code goes to the partial-word concordance with an empty
                    ' interface string. Nothing else runs after this in the handler, so no Exit
                    ' Sub is needed.
                    Concordance_RTF_PartieDuMot(MotTraduction, strSelectedText, [Interface])
                    Me.Cursor = Cursors.Default
                End If
            End If
        End If

    End Sub

End Class
