<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNavigationVerset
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNavigationVerset))
        Me.txtConcordance = New System.Windows.Forms.TextBox()
        Me.lstSuggest = New System.Windows.Forms.ListBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lstVersets = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lstChapitres = New System.Windows.Forms.ListBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lstLivres = New System.Windows.Forms.ListBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.btn_CC_Close = New System.Windows.Forms.Button()
        Me.btn_CC_Back = New System.Windows.Forms.Button()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtConcordance
        '
        Me.txtConcordance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtConcordance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtConcordance.Font = New System.Drawing.Font("Gentium", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConcordance.Location = New System.Drawing.Point(1, 439)
        Me.txtConcordance.Margin = New System.Windows.Forms.Padding(4)
        Me.txtConcordance.Name = "txtConcordance"
        Me.txtConcordance.Size = New System.Drawing.Size(687, 29)
        Me.txtConcordance.TabIndex = 0
        '
        'lstSuggest
        '
        Me.lstSuggest.Font = New System.Drawing.Font("Gentium", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSuggest.FormattingEnabled = True
        Me.lstSuggest.ItemHeight = 23
        Me.lstSuggest.Location = New System.Drawing.Point(1, 465)
        Me.lstSuggest.Margin = New System.Windows.Forms.Padding(4)
        Me.lstSuggest.Name = "lstSuggest"
        Me.lstSuggest.Size = New System.Drawing.Size(796, 119)
        Me.lstSuggest.TabIndex = 3
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lstVersets)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Size = New System.Drawing.Size(789, 410)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Verset"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'lstVersets
        '
        Me.lstVersets.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVersets.FormattingEnabled = True
        Me.lstVersets.HorizontalScrollbar = True
        Me.lstVersets.ItemHeight = 24
        Me.lstVersets.Location = New System.Drawing.Point(4, 2)
        Me.lstVersets.Margin = New System.Windows.Forms.Padding(4)
        Me.lstVersets.MultiColumn = True
        Me.lstVersets.Name = "lstVersets"
        Me.lstVersets.Size = New System.Drawing.Size(777, 388)
        Me.lstVersets.TabIndex = 2
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lstChapitres)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(789, 410)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Chapitre"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lstChapitres
        '
        Me.lstChapitres.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstChapitres.FormattingEnabled = True
        Me.lstChapitres.HorizontalScrollbar = True
        Me.lstChapitres.ItemHeight = 24
        Me.lstChapitres.Location = New System.Drawing.Point(4, 2)
        Me.lstChapitres.Margin = New System.Windows.Forms.Padding(4)
        Me.lstChapitres.MultiColumn = True
        Me.lstChapitres.Name = "lstChapitres"
        Me.lstChapitres.Size = New System.Drawing.Size(777, 388)
        Me.lstChapitres.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lstLivres)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(789, 410)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Livre"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lstLivres
        '
        Me.lstLivres.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLivres.FormattingEnabled = True
        Me.lstLivres.HorizontalScrollbar = True
        Me.lstLivres.ItemHeight = 24
        Me.lstLivres.Location = New System.Drawing.Point(0, 1)
        Me.lstLivres.Margin = New System.Windows.Forms.Padding(4)
        Me.lstLivres.MultiColumn = True
        Me.lstLivres.Name = "lstLivres"
        Me.lstLivres.Size = New System.Drawing.Size(777, 388)
        Me.lstLivres.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(1, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(797, 439)
        Me.TabControl1.TabIndex = 0
        '
        'btn_CC_Close
        '
        Me.btn_CC_Close.Image = CType(resources.GetObject("btn_CC_Close.Image"), System.Drawing.Image)
        Me.btn_CC_Close.Location = New System.Drawing.Point(752, 439)
        Me.btn_CC_Close.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_CC_Close.Name = "btn_CC_Close"
        Me.btn_CC_Close.Size = New System.Drawing.Size(47, 28)
        Me.btn_CC_Close.TabIndex = 4
        Me.btn_CC_Close.UseVisualStyleBackColor = True
        '
        'btn_CC_Back
        '
        Me.btn_CC_Back.Image = CType(resources.GetObject("btn_CC_Back.Image"), System.Drawing.Image)
        Me.btn_CC_Back.Location = New System.Drawing.Point(697, 438)
        Me.btn_CC_Back.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_CC_Back.Name = "btn_CC_Back"
        Me.btn_CC_Back.Size = New System.Drawing.Size(47, 28)
        Me.btn_CC_Back.TabIndex = 5
        Me.btn_CC_Back.UseVisualStyleBackColor = True
        '
        'frmNavigationVerset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(803, 607)
        Me.Controls.Add(Me.btn_CC_Back)
        Me.Controls.Add(Me.btn_CC_Close)
        Me.Controls.Add(Me.lstSuggest)
        Me.Controls.Add(Me.txtConcordance)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmNavigationVerset"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtConcordance As System.Windows.Forms.TextBox
    Friend WithEvents lstSuggest As System.Windows.Forms.ListBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents lstVersets As System.Windows.Forms.ListBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lstChapitres As System.Windows.Forms.ListBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lstLivres As System.Windows.Forms.ListBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents btn_CC_Close As System.Windows.Forms.Button
    Friend WithEvents btn_CC_Back As System.Windows.Forms.Button
End Class
