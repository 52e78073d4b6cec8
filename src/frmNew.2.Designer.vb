<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNew
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNew))
        Me.Media = New System.Windows.Forms.PictureBox()
        Me.Reference = New System.Windows.Forms.PictureBox()
        Me.Langues = New System.Windows.Forms.PictureBox()
        Me.Corpus = New System.Windows.Forms.PictureBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        CType(Me.Media, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Reference, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Langues, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Corpus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Media
        '
        Me.Media.BackColor = System.Drawing.Color.Transparent
        Me.Media.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Media.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Media.Image = CType(resources.GetObject("Media.Image"), System.Drawing.Image)
        Me.Media.Location = New System.Drawing.Point(321, 41)
        Me.Media.Name = "Media"
        Me.Media.Size = New System.Drawing.Size(182, 172)
        Me.Media.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Media.TabIndex = 1
        Me.Media.TabStop = False
        '
        'Reference
        '
        Me.Reference.BackColor = System.Drawing.Color.Transparent
        Me.Reference.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Reference.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Reference.Image = CType(resources.GetObject("Reference.Image"), System.Drawing.Image)
        Me.Reference.Location = New System.Drawing.Point(63, 41)
        Me.Reference.Name = "Reference"
        Me.Reference.Size = New System.Drawing.Size(182, 172)
        Me.Reference.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Reference.TabIndex = 0
        Me.Reference.TabStop = False
        '
        'Langues
        '
        Me.Langues.BackColor = System.Drawing.Color.Transparent
        Me.Langues.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Langues.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Langues.Image = CType(resources.GetObject("Langues.Image"), System.Drawing.Image)
        Me.Langues.Location = New System.Drawing.Point(63, 262)
        Me.Langues.Name = "Langues"
        Me.Langues.Size = New System.Drawing.Size(182, 172)
        Me.Langues.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Langues.TabIndex = 2
        Me.Langues.TabStop = False
        '
        'Corpus
        '
        Me.Corpus.BackColor = System.Drawing.Color.Transparent
        Me.Corpus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Corpus.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Corpus.Image = CType(resources.GetObject("Corpus.Image"), System.Drawing.Image)
        Me.Corpus.Location = New System.Drawing.Point(321, 262)
        Me.Corpus.Name = "Corpus"
        Me.Corpus.Size = New System.Drawing.Size(182, 172)
        Me.Corpus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Corpus.TabIndex = 3
        Me.Corpus.TabStop = False
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New System.Drawing.Font("Gentium", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(12, 439)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(0, 25)
        Me.lblInfo.TabIndex = 4
        '
        'frmNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(584, 482)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.Corpus)
        Me.Controls.Add(Me.Langues)
        Me.Controls.Add(Me.Media)
        Me.Controls.Add(Me.Reference)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(600, 518)
        Me.MinimumSize = New System.Drawing.Size(600, 518)
        Me.Name = "frmNew"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.Media, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Reference, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Langues, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Corpus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
