<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWeb2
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
        Me.timer_Web2 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ctlWeb
        '
        Me.ctlWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlWeb.Location = New System.Drawing.Point(0, 0)
        Me.ctlWeb.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ctlWeb.MinimumSize = New System.Drawing.Size(27, 25)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.Size = New System.Drawing.Size(675, 479)
        Me.ctlWeb.TabIndex = 0
        '
        'timer_Web2
        '
        Me.timer_Web2.Interval = 1
        '
        'frmWeb2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(675, 479)
        Me.Controls.Add(Me.ctlWeb)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmWeb2"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents timer_Web2 As System.Windows.Forms.Timer
End Class
