<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDicoGR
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDicoGR))
        Me.txtMot = New System.Windows.Forms.TextBox()
        Me.cboDicos = New System.Windows.Forms.ComboBox()
        Me.ctlWeb = New System.Windows.Forms.WebBrowser()
        Me.lstMots = New System.Windows.Forms.ListBox()
        Me.timer_DicoGR = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtMot
        '
        Me.txtMot.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMot.Font = New System.Drawing.Font("SPIonic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(3, 32)
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(720, 25)
        Me.txtMot.TabIndex = 0
        '
        'cboDicos
        '
        Me.cboDicos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDicos.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDicos.FormattingEnabled = True
        Me.cboDicos.Location = New System.Drawing.Point(3, -1)
        Me.cboDicos.Name = "cboDicos"
        Me.cboDicos.Size = New System.Drawing.Size(720, 27)
        Me.cboDicos.TabIndex = 1
        '
        'ctlWeb
        '
        Me.ctlWeb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlWeb.IsWebBrowserContextMenuEnabled = False
        Me.ctlWeb.Location = New System.Drawing.Point(194, 63)
        Me.ctlWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.ScriptErrorsSuppressed = True
        Me.ctlWeb.Size = New System.Drawing.Size(529, 386)
        Me.ctlWeb.TabIndex = 2
        Me.ctlWeb.WebBrowserShortcutsEnabled = False
        '
        'lstMots
        '
        Me.lstMots.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstMots.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMots.FormattingEnabled = True
        Me.lstMots.ItemHeight = 19
        Me.lstMots.Location = New System.Drawing.Point(3, 56)
        Me.lstMots.Name = "lstMots"
        Me.lstMots.Size = New System.Drawing.Size(185, 403)
        Me.lstMots.TabIndex = 3
        '
        'timer_DicoGR
        '
        Me.timer_DicoGR.Enabled = True
        Me.timer_DicoGR.Interval = 1
        '
        'frmDicoGR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(723, 461)
        Me.Controls.Add(Me.lstMots)
        Me.Controls.Add(Me.ctlWeb)
        Me.Controls.Add(Me.cboDicos)
        Me.Controls.Add(Me.txtMot)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDicoGR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
