<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegex_LemmeGrec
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegex_LemmeGrec))
        Me.txtMot = New System.Windows.Forms.TextBox()
        Me.lstMots = New System.Windows.Forms.ListBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnMorpho = New System.Windows.Forms.Button()
        Me.lstMotsSansAccents = New System.Windows.Forms.ListBox()
        Me.lstMotsUni = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'txtMot
        '
        Me.txtMot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMot.Font = New System.Drawing.Font("SPIonic", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(9, 12)
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(379, 33)
        Me.txtMot.TabIndex = 0
        '
        'lstMots
        '
        Me.lstMots.Font = New System.Drawing.Font("SPIonic", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMots.FormattingEnabled = True
        Me.lstMots.ItemHeight = 26
        Me.lstMots.Location = New System.Drawing.Point(422, 51)
        Me.lstMots.Name = "lstMots"
        Me.lstMots.Size = New System.Drawing.Size(379, 264)
        Me.lstMots.TabIndex = 1
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(302, 325)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(86, 40)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "Ajouter"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnMorpho
        '
        Me.btnMorpho.Location = New System.Drawing.Point(9, 325)
        Me.btnMorpho.Name = "btnMorpho"
        Me.btnMorpho.Size = New System.Drawing.Size(176, 40)
        Me.btnMorpho.TabIndex = 3
        Me.btnMorpho.Text = "...morphologie"
        Me.btnMorpho.UseVisualStyleBackColor = True
        '
        'lstMotsSansAccents
        '
        Me.lstMotsSansAccents.Font = New System.Drawing.Font("SPIonic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMotsSansAccents.FormattingEnabled = True
        Me.lstMotsSansAccents.ItemHeight = 22
        Me.lstMotsSansAccents.Location = New System.Drawing.Point(831, 51)
        Me.lstMotsSansAccents.Name = "lstMotsSansAccents"
        Me.lstMotsSansAccents.Size = New System.Drawing.Size(379, 268)
        Me.lstMotsSansAccents.TabIndex = 4
        '
        'lstMotsUni
        '
        Me.lstMotsUni.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMotsUni.FormattingEnabled = True
        Me.lstMotsUni.ItemHeight = 24
        Me.lstMotsUni.Location = New System.Drawing.Point(12, 51)
        Me.lstMotsUni.Name = "lstMotsUni"
        Me.lstMotsUni.Size = New System.Drawing.Size(376, 268)
        Me.lstMotsUni.TabIndex = 5
        '
        'frmRegex_LemmeGrec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(402, 378)
        Me.Controls.Add(Me.lstMotsUni)
        Me.Controls.Add(Me.lstMotsSansAccents)
        Me.Controls.Add(Me.btnMorpho)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lstMots)
        Me.Controls.Add(Me.txtMot)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRegex_LemmeGrec"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ajouter un lemme : Grec"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtMot As System.Windows.Forms.TextBox
    Friend WithEvents lstMots As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnMorpho As System.Windows.Forms.Button
    Friend WithEvents lstMotsSansAccents As System.Windows.Forms.ListBox
    Friend WithEvents lstMotsUni As System.Windows.Forms.ListBox
End Class
