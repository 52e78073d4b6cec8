<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSynopse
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSynopse))
        Me.split = New System.Windows.Forms.SplitContainer()
        Me.btnRechercher = New System.Windows.Forms.Button()
        Me.txtRef = New System.Windows.Forms.TextBox()
        Me.lstPericopes = New System.Windows.Forms.ListBox()
        Me.flow = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.split.Panel1.SuspendLayout()
        Me.split.Panel2.SuspendLayout()
        Me.split.SuspendLayout()
        Me.SuspendLayout()
        '
        'split
        '
        Me.split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.split.Location = New System.Drawing.Point(0, 0)
        Me.split.Name = "split"
        '
        'split.Panel1
        '
        Me.split.Panel1.Controls.Add(Me.btnRechercher)
        Me.split.Panel1.Controls.Add(Me.txtRef)
        Me.split.Panel1.Controls.Add(Me.lstPericopes)
        '
        'split.Panel2
        '
        Me.split.Panel2.Controls.Add(Me.flow)
        Me.split.Size = New System.Drawing.Size(1328, 589)
        Me.split.SplitterDistance = 396
        Me.split.TabIndex = 0
        '
        'btnRechercher
        '
        Me.btnRechercher.Image = My.Resources.Resources.find
        Me.btnRechercher.Location = New System.Drawing.Point(363, 556)
        Me.btnRechercher.Name = "btnRechercher"
        Me.btnRechercher.Size = New System.Drawing.Size(33, 32)
        Me.btnRechercher.TabIndex = 11
        Me.btnRechercher.UseVisualStyleBackColor = True
        '
        'txtRef
        '
        Me.txtRef.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRef.Location = New System.Drawing.Point(0, 560)
        Me.txtRef.Name = "txtRef"
        Me.txtRef.Size = New System.Drawing.Size(357, 26)
        Me.txtRef.TabIndex = 1
        '
        'lstPericopes
        '
        Me.lstPericopes.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPericopes.FormattingEnabled = True
        Me.lstPericopes.ItemHeight = 19
        Me.lstPericopes.Location = New System.Drawing.Point(0, 0)
        Me.lstPericopes.Name = "lstPericopes"
        Me.lstPericopes.Size = New System.Drawing.Size(396, 555)
        Me.lstPericopes.TabIndex = 0
        '
        'flow
        '
        Me.flow.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flow.BackColor = System.Drawing.Color.White
        Me.flow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flow.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flow.Location = New System.Drawing.Point(0, 0)
        Me.flow.Name = "flow"
        Me.flow.Size = New System.Drawing.Size(928, 589)
        Me.flow.TabIndex = 0
        '
        'frmSynopse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1328, 589)
        Me.Controls.Add(Me.split)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSynopse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Synopse des Quatre Evangiles"
        Me.split.Panel1.ResumeLayout(False)
        Me.split.Panel1.PerformLayout()
        Me.split.Panel2.ResumeLayout(False)
        CType(Me.split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.split.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents split As System.Windows.Forms.SplitContainer
    Friend WithEvents lstPericopes As System.Windows.Forms.ListBox
    Friend WithEvents flow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents txtRef As System.Windows.Forms.TextBox
    Friend WithEvents btnRechercher As System.Windows.Forms.Button
End Class
