<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaisieRequest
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaisieRequest))
    Me.txtMot = New System.Windows.Forms.TextBox()
    Me.ctlWeb = New System.Windows.Forms.WebBrowser()
    Me.timer = New System.Windows.Forms.Timer(Me.components)
    Me.lstStrong = New System.Windows.Forms.ListBox()
    Me.SuspendLayout()
    '
    'txtMot
    '
    Me.txtMot.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtMot.Location = New System.Drawing.Point(0, 1)
    Me.txtMot.Name = "txtMot"
    Me.txtMot.Size = New System.Drawing.Size(626, 26)
    Me.txtMot.TabIndex = 0
    '
    'ctlWeb
    '
    Me.ctlWeb.Location = New System.Drawing.Point(0, 31)
    Me.ctlWeb.MinimumSize = New System.Drawing.Size(20, 20)
    Me.ctlWeb.Name = "ctlWeb"
    Me.ctlWeb.Size = New System.Drawing.Size(624, 343)
    Me.ctlWeb.TabIndex = 1
    '
    'timer
    '
    Me.timer.Interval = 1
    '
    'lstStrong
    '
    Me.lstStrong.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lstStrong.FormattingEnabled = True
    Me.lstStrong.ItemHeight = 19
    Me.lstStrong.Location = New System.Drawing.Point(30, 397)
    Me.lstStrong.Name = "lstStrong"
    Me.lstStrong.Size = New System.Drawing.Size(136, 118)
    Me.lstStrong.TabIndex = 2
    '
    'frmSaisieRequest
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(628, 378)
    Me.Controls.Add(Me.lstStrong)
    Me.Controls.Add(Me.ctlWeb)
    Me.Controls.Add(Me.txtMot)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.Name = "frmSaisieRequest"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "frmSaisieRequest"
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
End Class
