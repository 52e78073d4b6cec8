<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPericopes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPericopes))
        Me.lstPericopes = New System.Windows.Forms.ListBox()
        Me.btn_CC_Close = New System.Windows.Forms.Button()
        Me.btnEffacer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstPericopes
        '
        Me.lstPericopes.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPericopes.FormattingEnabled = True
        Me.lstPericopes.ItemHeight = 19
        Me.lstPericopes.Location = New System.Drawing.Point(1, 0)
        Me.lstPericopes.Name = "lstPericopes"
        Me.lstPericopes.Size = New System.Drawing.Size(599, 213)
        Me.lstPericopes.TabIndex = 0
        '
        'btn_CC_Close
        '
        Me.btn_CC_Close.Image = CType(resources.GetObject("btn_CC_Close.Image"), System.Drawing.Image)
        Me.btn_CC_Close.Location = New System.Drawing.Point(565, 190)
        Me.btn_CC_Close.Name = "btn_CC_Close"
        Me.btn_CC_Close.Size = New System.Drawing.Size(35, 23)
        Me.btn_CC_Close.TabIndex = 0
        Me.btn_CC_Close.UseVisualStyleBackColor = True
        '
        'btnEffacer
        '
        Me.btnEffacer.Image = CType(resources.GetObject("btnEffacer.Image"), System.Drawing.Image)
        Me.btnEffacer.Location = New System.Drawing.Point(524, 190)
        Me.btnEffacer.Name = "btnEffacer"
        Me.btnEffacer.Size = New System.Drawing.Size(35, 23)
        Me.btnEffacer.TabIndex = 6
        Me.btnEffacer.UseVisualStyleBackColor = True
        '
        'frmPericopes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(604, 215)
        Me.Controls.Add(Me.btnEffacer)
        Me.Controls.Add(Me.btn_CC_Close)
        Me.Controls.Add(Me.lstPericopes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPericopes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub

End Class
