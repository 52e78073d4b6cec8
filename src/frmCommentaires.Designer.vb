<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommentaires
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
        Me.ctlWeb = New System.Windows.Forms.WebBrowser()
        Me.timer_Commentaires = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ctlWeb
        '
        Me.ctlWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlWeb.Location = New System.Drawing.Point(0, 0)
        Me.ctlWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.Size = New System.Drawing.Size(585, 452)
        Me.ctlWeb.TabIndex = 0
        '
        'timer_Commentaires
        '
        Me.timer_Commentaires.Interval = 1
        '
        'frmCommentaires
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(585, 452)
        Me.Controls.Add(Me.ctlWeb)
        Me.Name = "frmCommentaires"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents timer_Commentaires As System.Windows.Forms.Timer
End Class
