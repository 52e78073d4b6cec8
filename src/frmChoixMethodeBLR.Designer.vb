<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmChoixMethodeBLR
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChoixMethodeBLR))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_CC_Close = New System.Windows.Forms.Button()
        Me.lblStrong = New System.Windows.Forms.Label()
        Me.btnStrong = New System.Windows.Forms.Button()
        Me.lblBibli = New System.Windows.Forms.Label()
        Me.btnPB = New System.Windows.Forms.Button()
        Me.lblA = New System.Windows.Forms.Label()
        Me.btnAtlas = New System.Windows.Forms.Button()
        Me.lblP = New System.Windows.Forms.Label()
        Me.btnPericopes = New System.Windows.Forms.Button()
        Me.lblC3 = New System.Windows.Forms.Label()
        Me.btnC3 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_CC_Close)
        Me.GroupBox1.Controls.Add(Me.lblStrong)
        Me.GroupBox1.Controls.Add(Me.btnStrong)
        Me.GroupBox1.Controls.Add(Me.lblBibli)
        Me.GroupBox1.Controls.Add(Me.btnPB)
        Me.GroupBox1.Controls.Add(Me.lblA)
        Me.GroupBox1.Controls.Add(Me.btnAtlas)
        Me.GroupBox1.Controls.Add(Me.lblP)
        Me.GroupBox1.Controls.Add(Me.btnPericopes)
        Me.GroupBox1.Controls.Add(Me.lblC3)
        Me.GroupBox1.Controls.Add(Me.btnC3)
        Me.GroupBox1.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(426, 268)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Barre de Lancement Rapide"
        '
        'btn_CC_Close
        '
        Me.btn_CC_Close.Image = CType(resources.GetObject("btn_CC_Close.Image"), System.Drawing.Image)
        Me.btn_CC_Close.Location = New System.Drawing.Point(391, 245)
        Me.btn_CC_Close.Name = "btn_CC_Close"
        Me.btn_CC_Close.Size = New System.Drawing.Size(35, 23)
        Me.btn_CC_Close.TabIndex = 0
        Me.btn_CC_Close.UseVisualStyleBackColor = True
        '
        'lblStrong
        '
        Me.lblStrong.AutoSize = True
        Me.lblStrong.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblStrong.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStrong.Location = New System.Drawing.Point(52, 42)
        Me.lblStrong.Name = "lblStrong"
        Me.lblStrong.Size = New System.Drawing.Size(232, 23)
        Me.lblStrong.TabIndex = 11
        Me.lblStrong.Text = "Concordance lemmatique"
        '
        'btnStrong
        '
        Me.btnStrong.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnStrong.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStrong.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStrong.ForeColor = System.Drawing.Color.White
        Me.btnStrong.Image = My.Resources.Resources.concordance_lemmatique
        Me.btnStrong.Location = New System.Drawing.Point(12, 34)
        Me.btnStrong.Name = "btnStrong"
        Me.btnStrong.Size = New System.Drawing.Size(37, 40)
        Me.btnStrong.TabIndex = 10
        Me.btnStrong.UseVisualStyleBackColor = True
        '
        'lblBibli
        '
        Me.lblBibli.AutoSize = True
        Me.lblBibli.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblBibli.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBibli.Location = New System.Drawing.Point(55, 235)
        Me.lblBibli.Name = "lblBibli"
        Me.lblBibli.Size = New System.Drawing.Size(122, 23)
        Me.lblBibli.TabIndex = 9
        Me.lblBibli.Text = "Bibliothèque"
        '
        'btnPB
        '
        Me.btnPB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPB.ForeColor = System.Drawing.Color.White
        Me.btnPB.Image = My.Resources.Resources.nwd
        Me.btnPB.Location = New System.Drawing.Point(12, 218)
        Me.btnPB.Name = "btnPB"
        Me.btnPB.Size = New System.Drawing.Size(37, 40)
        Me.btnPB.TabIndex = 8
        Me.btnPB.UseVisualStyleBackColor = True
        '
        'lblA
        '
        Me.lblA.AutoSize = True
        Me.lblA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblA.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblA.Location = New System.Drawing.Point(52, 134)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(343, 23)
        Me.lblA.TabIndex = 7
        Me.lblA.Text = "Atlas : carte géographique, historique"
        '
        'btnAtlas
        '
        Me.btnAtlas.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnAtlas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAtlas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAtlas.ForeColor = System.Drawing.Color.White
        Me.btnAtlas.Image = My.Resources.Resources.atlas
        Me.btnAtlas.Location = New System.Drawing.Point(12, 126)
        Me.btnAtlas.Name = "btnAtlas"
        Me.btnAtlas.Size = New System.Drawing.Size(37, 40)
        Me.btnAtlas.TabIndex = 6
        Me.btnAtlas.UseVisualStyleBackColor = True
        '
        'lblP
        '
        Me.lblP.AutoSize = True
        Me.lblP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblP.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblP.Location = New System.Drawing.Point(52, 88)
        Me.lblP.Name = "lblP"
        Me.lblP.Size = New System.Drawing.Size(276, 23)
        Me.lblP.TabIndex = 5
        Me.lblP.Text = "Péricope : passage, événément"
        '
        'btnPericopes
        '
        Me.btnPericopes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPericopes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPericopes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPericopes.ForeColor = System.Drawing.Color.White
        Me.btnPericopes.Image = My.Resources.Resources.pericope
        Me.btnPericopes.Location = New System.Drawing.Point(12, 80)
        Me.btnPericopes.Name = "btnPericopes"
        Me.btnPericopes.Size = New System.Drawing.Size(37, 40)
        Me.btnPericopes.TabIndex = 4
        Me.btnPericopes.UseVisualStyleBackColor = True
        '
        'lblC3
        '
        Me.lblC3.AutoSize = True
        Me.lblC3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblC3.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblC3.Location = New System.Drawing.Point(52, 189)
        Me.lblC3.Name = "lblC3"
        Me.lblC3.Size = New System.Drawing.Size(358, 23)
        Me.lblC3.TabIndex = 3
        Me.lblC3.Text = "Concordance Simple : RegEx, InStr, Like"
        '
        'btnC3
        '
        Me.btnC3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnC3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnC3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnC3.ForeColor = System.Drawing.Color.White
        Me.btnC3.Image = My.Resources.Resources.c3
        Me.btnC3.Location = New System.Drawing.Point(12, 172)
        Me.btnC3.Name = "btnC3"
        Me.btnC3.Size = New System.Drawing.Size(37, 40)
        Me.btnC3.TabIndex = 2
        Me.btnC3.UseVisualStyleBackColor = True
        '
        'frmChoixMethodeBLR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(434, 273)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmChoixMethodeBLR"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblC3 As System.Windows.Forms.Label
    Friend WithEvents btnC3 As System.Windows.Forms.Button
    Friend WithEvents lblP As System.Windows.Forms.Label
    Friend WithEvents btnPericopes As System.Windows.Forms.Button
    Friend WithEvents lblA As System.Windows.Forms.Label
    Friend WithEvents btnAtlas As System.Windows.Forms.Button
    Friend WithEvents lblBibli As System.Windows.Forms.Label
    Friend WithEvents btnPB As System.Windows.Forms.Button
    Friend WithEvents lblStrong As System.Windows.Forms.Label
    Friend WithEvents btnStrong As System.Windows.Forms.Button
    Friend WithEvents btn_CC_Close As System.Windows.Forms.Button
End Class
