<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBibliotheque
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBibliotheque))
        Me.txtMot = New System.Windows.Forms.TextBox()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.ctlWeb = New System.Windows.Forms.WebBrowser()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.chkOption = New System.Windows.Forms.CheckBox()
        Me.timer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtMot
        '
        Me.txtMot.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(17, 10)
        Me.txtMot.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(775, 31)
        Me.txtMot.TabIndex = 0
        '
        'btnGo
        '
        Me.btnGo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGo.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnGo.Image = My.Resources.Resources.find
        Me.btnGo.Location = New System.Drawing.Point(801, 10)
        Me.btnGo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(39, 32)
        Me.btnGo.TabIndex = 6
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'ctlWeb
        '
        Me.ctlWeb.Location = New System.Drawing.Point(19, 71)
        Me.ctlWeb.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ctlWeb.MinimumSize = New System.Drawing.Size(27, 25)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.Size = New System.Drawing.Size(856, 577)
        Me.ctlWeb.TabIndex = 7
        '
        'btnNew
        '
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNew.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(837, 10)
        Me.btnNew.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(39, 32)
        Me.btnNew.TabIndex = 8
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'chkOption
        '
        Me.chkOption.AutoSize = True
        Me.chkOption.Location = New System.Drawing.Point(17, 43)
        Me.chkOption.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkOption.Name = "chkOption"
        Me.chkOption.Size = New System.Drawing.Size(245, 21)
        Me.chkOption.TabIndex = 9
        Me.chkOption.Text = "Ouvrages disponibles uniquement"
        Me.chkOption.UseVisualStyleBackColor = True
        '
        'timer
        '
        Me.timer.Enabled = True
        Me.timer.Interval = 1
        '
        'frmBibliotheque
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(892, 677)
        Me.Controls.Add(Me.chkOption)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.ctlWeb)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.txtMot)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBibliotheque"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bibliothèque"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtMot As System.Windows.Forms.TextBox
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents ctlWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents chkOption As System.Windows.Forms.CheckBox
    Friend WithEvents timer As System.Windows.Forms.Timer
End Class
