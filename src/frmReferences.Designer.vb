<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReferences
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
    'Peut être modifié à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReferences))
        Me.txtMot = New System.Windows.Forms.TextBox()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.lblFermer = New System.Windows.Forms.Label()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.flow = New System.Windows.Forms.FlowLayoutPanel()
        Me.web = New System.Windows.Forms.WebBrowser()
        Me.timer_References = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtMot
        '
        Me.txtMot.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtMot.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtMot.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(16, 15)
        Me.txtMot.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(944, 35)
        Me.txtMot.TabIndex = 0
        '
        'txtInfo
        '
        Me.txtInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtInfo.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInfo.Location = New System.Drawing.Point(652, 346)
        Me.txtInfo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInfo.Size = New System.Drawing.Size(747, 59)
        Me.txtInfo.TabIndex = 2
        Me.txtInfo.Visible = False
        '
        'lblFermer
        '
        Me.lblFermer.AutoSize = True
        Me.lblFermer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFermer.Font = New System.Drawing.Font("Gentium", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFermer.Location = New System.Drawing.Point(761, 596)
        Me.lblFermer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFermer.Name = "lblFermer"
        Me.lblFermer.Size = New System.Drawing.Size(33, 32)
        Me.lblFermer.TabIndex = 3
        Me.lblFermer.Text = "X"
        '
        'btnGo
        '
        Me.btnGo.Image = Global.Bible_Parser.My.Resources.Resources.find
        Me.btnGo.Location = New System.Drawing.Point(968, 15)
        Me.btnGo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(55, 42)
        Me.btnGo.TabIndex = 4
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'flow
        '
        Me.flow.AutoScroll = True
        Me.flow.Location = New System.Drawing.Point(652, 102)
        Me.flow.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.flow.Name = "flow"
        Me.flow.Size = New System.Drawing.Size(747, 236)
        Me.flow.TabIndex = 1
        Me.flow.Visible = False
        '
        'web
        '
        Me.web.AllowWebBrowserDrop = False
        Me.web.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.web.IsWebBrowserContextMenuEnabled = False
        Me.web.Location = New System.Drawing.Point(16, 70)
        Me.web.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.web.MinimumSize = New System.Drawing.Size(27, 25)
        Me.web.Name = "web"
        Me.web.ScriptErrorsSuppressed = True
        Me.web.Size = New System.Drawing.Size(1007, 636)
        Me.web.TabIndex = 5
        Me.web.WebBrowserShortcutsEnabled = False
        '
        'timer_References
        '
        Me.timer_References.Interval = 1
        '
        'frmReferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(1039, 721)
        Me.Controls.Add(Me.web)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.lblFermer)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.flow)
        Me.Controls.Add(Me.txtMot)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmReferences"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtMot As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblFermer As System.Windows.Forms.Label
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents flow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents web As System.Windows.Forms.WebBrowser
    Friend WithEvents timer_References As System.Windows.Forms.Timer
End Class
