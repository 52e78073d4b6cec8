<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcordanceGrec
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConcordanceGrec))
        Me.ctlWeb = New System.Windows.Forms.WebBrowser
        Me.lstMotsSelectionnes = New System.Windows.Forms.ListBox
        Me.lstFormes = New System.Windows.Forms.ListBox
        Me.btnGo = New System.Windows.Forms.Button
        Me.txtMot = New System.Windows.Forms.TextBox
        Me.txtRef = New System.Windows.Forms.TextBox
        Me.txtDeux = New System.Windows.Forms.TextBox
        Me.btnEffacer = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ctlWeb
        '
        Me.ctlWeb.Location = New System.Drawing.Point(2, 40)
        Me.ctlWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.Size = New System.Drawing.Size(575, 438)
        Me.ctlWeb.TabIndex = 0
        '
        'lstMotsSelectionnes
        '
        Me.lstMotsSelectionnes.FormattingEnabled = True
        Me.lstMotsSelectionnes.Location = New System.Drawing.Point(2, 404)
        Me.lstMotsSelectionnes.Name = "lstMotsSelectionnes"
        Me.lstMotsSelectionnes.Size = New System.Drawing.Size(180, 43)
        Me.lstMotsSelectionnes.TabIndex = 2
        Me.lstMotsSelectionnes.Visible = False
        '
        'lstFormes
        '
        Me.lstFormes.FormattingEnabled = True
        Me.lstFormes.Location = New System.Drawing.Point(181, 408)
        Me.lstFormes.Name = "lstFormes"
        Me.lstFormes.Size = New System.Drawing.Size(157, 30)
        Me.lstFormes.TabIndex = 3
        Me.lstFormes.Visible = False
        '
        'btnGo
        '
        Me.btnGo.Image = My.Resources.Resources.find
        Me.btnGo.Location = New System.Drawing.Point(536, 0)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(41, 34)
        Me.btnGo.TabIndex = 5
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'txtMot
        '
        Me.txtMot.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtMot.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtMot.Font = New System.Drawing.Font("SPIonic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(2, 2)
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(528, 29)
        Me.txtMot.TabIndex = 0
        '
        'txtRef
        '
        Me.txtRef.Location = New System.Drawing.Point(344, 408)
        Me.txtRef.Multiline = True
        Me.txtRef.Name = "txtRef"
        Me.txtRef.Size = New System.Drawing.Size(112, 40)
        Me.txtRef.TabIndex = 7
        Me.txtRef.Visible = False
        '
        'txtDeux
        '
        Me.txtDeux.Location = New System.Drawing.Point(460, 408)
        Me.txtDeux.Multiline = True
        Me.txtDeux.Name = "txtDeux"
        Me.txtDeux.Size = New System.Drawing.Size(112, 40)
        Me.txtDeux.TabIndex = 8
        Me.txtDeux.Visible = False
        '
        'btnEffacer
        '
        Me.btnEffacer.Image = CType(resources.GetObject("btnEffacer.Image"), System.Drawing.Image)
        Me.btnEffacer.Location = New System.Drawing.Point(489, 0)
        Me.btnEffacer.Name = "btnEffacer"
        Me.btnEffacer.Size = New System.Drawing.Size(41, 34)
        Me.btnEffacer.TabIndex = 9
        Me.btnEffacer.UseVisualStyleBackColor = True
        Me.btnEffacer.Visible = False
        '
        'frmConcordanceGrec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 482)
        Me.Controls.Add(Me.btnEffacer)
        Me.Controls.Add(Me.txtDeux)
        Me.Controls.Add(Me.txtRef)
        Me.Controls.Add(Me.txtMot)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.lstFormes)
        Me.Controls.Add(Me.lstMotsSelectionnes)
        Me.Controls.Add(Me.ctlWeb)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConcordanceGrec"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ctlWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents lstMotsSelectionnes As System.Windows.Forms.ListBox
    Friend WithEvents lstFormes As System.Windows.Forms.ListBox
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents txtMot As System.Windows.Forms.TextBox
    Friend WithEvents txtRef As System.Windows.Forms.TextBox
    Friend WithEvents txtDeux As System.Windows.Forms.TextBox
    Friend WithEvents btnEffacer As System.Windows.Forms.Button

End Class
