<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSimilar
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSimilar))
        Me.cboCorpus = New System.Windows.Forms.ComboBox()
        Me.ctlWeb = New System.Windows.Forms.WebBrowser()
        Me.lstAdd = New System.Windows.Forms.ListBox()
        Me.btnRechercher = New System.Windows.Forms.Button()
        Me.lstMots = New System.Windows.Forms.CheckedListBox()
        Me.SuspendLayout()
        '
        'cboCorpus
        '
        Me.cboCorpus.FormattingEnabled = True
        Me.cboCorpus.Items.AddRange(New Object() {"Même corpus", "Corpus de même langue"})
        Me.cboCorpus.Location = New System.Drawing.Point(12, 12)
        Me.cboCorpus.Name = "cboCorpus"
        Me.cboCorpus.Size = New System.Drawing.Size(231, 24)
        Me.cboCorpus.TabIndex = 1
        Me.cboCorpus.Text = "Même corpus"
        '
        'ctlWeb
        '
        Me.ctlWeb.Location = New System.Drawing.Point(249, 249)
        Me.ctlWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.Size = New System.Drawing.Size(881, 387)
        Me.ctlWeb.TabIndex = 2
        Me.ctlWeb.WebBrowserShortcutsEnabled = False
        '
        'lstAdd
        '
        Me.lstAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstAdd.FormattingEnabled = True
        Me.lstAdd.ItemHeight = 16
        Me.lstAdd.Location = New System.Drawing.Point(249, 45)
        Me.lstAdd.Name = "lstAdd"
        Me.lstAdd.Size = New System.Drawing.Size(840, 194)
        Me.lstAdd.TabIndex = 3
        '
        'btnRechercher
        '
        Me.btnRechercher.Image = Global.Bible_Parser.My.Resources.Resources.find
        Me.btnRechercher.Location = New System.Drawing.Point(1096, 45)
        Me.btnRechercher.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRechercher.Name = "btnRechercher"
        Me.btnRechercher.Size = New System.Drawing.Size(44, 67)
        Me.btnRechercher.TabIndex = 11
        Me.btnRechercher.UseVisualStyleBackColor = True
        '
        'lstMots
        '
        Me.lstMots.FormattingEnabled = True
        Me.lstMots.Location = New System.Drawing.Point(12, 45)
        Me.lstMots.Name = "lstMots"
        Me.lstMots.Size = New System.Drawing.Size(231, 582)
        Me.lstMots.TabIndex = 12
        '
        'frmSimilar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1151, 646)
        Me.Controls.Add(Me.lstMots)
        Me.Controls.Add(Me.btnRechercher)
        Me.Controls.Add(Me.lstAdd)
        Me.Controls.Add(Me.ctlWeb)
        Me.Controls.Add(Me.cboCorpus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSimilar"
        Me.Text = "Versets Similaires"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboCorpus As System.Windows.Forms.ComboBox
    Friend WithEvents ctlWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents lstAdd As System.Windows.Forms.ListBox
    Friend WithEvents btnRechercher As System.Windows.Forms.Button
    Friend WithEvents lstMots As System.Windows.Forms.CheckedListBox
End Class
