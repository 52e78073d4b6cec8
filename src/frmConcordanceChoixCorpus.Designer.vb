<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcordanceChoixCorpus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConcordanceChoixCorpus))
        Me.btnCorpusGrec = New System.Windows.Forms.PictureBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.btnRequete = New System.Windows.Forms.PictureBox()
        CType(Me.btnCorpusGrec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRequete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCorpusGrec
        '
        Me.btnCorpusGrec.BackColor = System.Drawing.Color.Transparent
        Me.btnCorpusGrec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnCorpusGrec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCorpusGrec.Image = CType(resources.GetObject("btnCorpusGrec.Image"), System.Drawing.Image)
        Me.btnCorpusGrec.Location = New System.Drawing.Point(67, 48)
        Me.btnCorpusGrec.Name = "btnCorpusGrec"
        Me.btnCorpusGrec.Size = New System.Drawing.Size(182, 172)
        Me.btnCorpusGrec.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnCorpusGrec.TabIndex = 4
        Me.btnCorpusGrec.TabStop = False
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New System.Drawing.Font("Gentium", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(4, 444)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(0, 25)
        Me.lblInfo.TabIndex = 5
        '
        'btnRequete
        '
        Me.btnRequete.BackColor = System.Drawing.Color.Transparent
        Me.btnRequete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnRequete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRequete.Image = CType(resources.GetObject("btnRequete.Image"), System.Drawing.Image)
        Me.btnRequete.Location = New System.Drawing.Point(300, 48)
        Me.btnRequete.Name = "btnRequete"
        Me.btnRequete.Size = New System.Drawing.Size(182, 172)
        Me.btnRequete.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnRequete.TabIndex = 6
        Me.btnRequete.TabStop = False
        '
        'frmConcordanceChoixCorpus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 480)
        Me.Controls.Add(Me.btnRequete)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnCorpusGrec)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConcordanceChoixCorpus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.btnCorpusGrec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRequete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCorpusGrec As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents btnRequete As System.Windows.Forms.PictureBox
End Class
