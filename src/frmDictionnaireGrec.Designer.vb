<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDictionnaireGrec
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtMot = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.RTF_DefinitionFR = New System.Windows.Forms.RichTextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.lstVerses = New System.Windows.Forms.ListBox
        Me.lstSuggest = New System.Windows.Forms.ListBox
        Me.btnRecherche = New System.Windows.Forms.Button
        Me.txtMotBeta = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtMot
        '
        Me.txtMot.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtMot.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtMot.Font = New System.Drawing.Font("SPIonic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(0, 1)
        Me.txtMot.Multiline = True
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(447, 48)
        Me.txtMot.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 48)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(461, 389)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.RTF_DefinitionFR)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(453, 363)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Définition"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'RTF_DefinitionFR
        '
        Me.RTF_DefinitionFR.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RTF_DefinitionFR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTF_DefinitionFR.Font = New System.Drawing.Font("SBL Greek", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTF_DefinitionFR.Location = New System.Drawing.Point(3, 3)
        Me.RTF_DefinitionFR.Name = "RTF_DefinitionFR"
        Me.RTF_DefinitionFR.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RTF_DefinitionFR.Size = New System.Drawing.Size(447, 357)
        Me.RTF_DefinitionFR.TabIndex = 0
        Me.RTF_DefinitionFR.Text = ""
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(453, 363)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Mots apparentés"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lstVerses
        '
        Me.lstVerses.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVerses.FormattingEnabled = True
        Me.lstVerses.ItemHeight = 23
        Me.lstVerses.Location = New System.Drawing.Point(467, 70)
        Me.lstVerses.Name = "lstVerses"
        Me.lstVerses.Size = New System.Drawing.Size(216, 372)
        Me.lstVerses.TabIndex = 2
        '
        'lstSuggest
        '
        Me.lstSuggest.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSuggest.FormattingEnabled = True
        Me.lstSuggest.ItemHeight = 23
        Me.lstSuggest.Location = New System.Drawing.Point(0, 48)
        Me.lstSuggest.Name = "lstSuggest"
        Me.lstSuggest.Size = New System.Drawing.Size(447, 395)
        Me.lstSuggest.TabIndex = 3
        Me.lstSuggest.Visible = False
        '
        'btnRecherche
        '
        Me.btnRecherche.Image = Global.Bible_Parser.My.Resources.Resources.find
        Me.btnRecherche.Location = New System.Drawing.Point(459, 1)
        Me.btnRecherche.Name = "btnRecherche"
        Me.btnRecherche.Size = New System.Drawing.Size(32, 41)
        Me.btnRecherche.TabIndex = 4
        Me.btnRecherche.UseVisualStyleBackColor = True
        '
        'txtMotBeta
        '
        Me.txtMotBeta.Location = New System.Drawing.Point(782, 574)
        Me.txtMotBeta.Name = "txtMotBeta"
        Me.txtMotBeta.Size = New System.Drawing.Size(120, 20)
        Me.txtMotBeta.TabIndex = 5
        '
        'frmDictionnaireGrec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(900, 606)
        Me.Controls.Add(Me.txtMotBeta)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnRecherche)
        Me.Controls.Add(Me.lstVerses)
        Me.Controls.Add(Me.txtMot)
        Me.Controls.Add(Me.lstSuggest)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpButton = True
        Me.Name = "frmDictionnaireGrec"
        Me.Text = "Dictionnaire Grec"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtMot As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lstVerses As System.Windows.Forms.ListBox
    Friend WithEvents lstSuggest As System.Windows.Forms.ListBox
    Friend WithEvents btnRecherche As System.Windows.Forms.Button
    Friend WithEvents RTF_DefinitionFR As System.Windows.Forms.RichTextBox
    Friend WithEvents txtMotBeta As System.Windows.Forms.TextBox
End Class
