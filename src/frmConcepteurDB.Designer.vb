<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcepteurDB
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtMot = New System.Windows.Forms.TextBox()
        Me.lstSuggest = New System.Windows.Forms.ListBox()
        Me.rtfDB = New System.Windows.Forms.RichTextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtManuel = New System.Windows.Forms.TextBox()
        Me.rtfAjout = New System.Windows.Forms.RichTextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lstNormal = New System.Windows.Forms.ListBox()
        Me.txtMotManuel = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'txtMot
        '
        Me.txtMot.Font = New System.Drawing.Font("SPIonic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(1, 3)
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(289, 31)
        Me.txtMot.TabIndex = 0
        '
        'lstSuggest
        '
        Me.lstSuggest.Font = New System.Drawing.Font("SPIonic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSuggest.FormattingEnabled = True
        Me.lstSuggest.ItemHeight = 23
        Me.lstSuggest.Location = New System.Drawing.Point(1, 85)
        Me.lstSuggest.Name = "lstSuggest"
        Me.lstSuggest.Size = New System.Drawing.Size(320, 349)
        Me.lstSuggest.TabIndex = 1
        '
        'rtfDB
        '
        Me.rtfDB.Location = New System.Drawing.Point(857, 71)
        Me.rtfDB.Name = "rtfDB"
        Me.rtfDB.Size = New System.Drawing.Size(231, 343)
        Me.rtfDB.TabIndex = 4
        Me.rtfDB.Text = ""
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 489)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(130, 23)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Ajout manuel racine"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtManuel
        '
        Me.txtManuel.Font = New System.Drawing.Font("SPIonic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtManuel.Location = New System.Drawing.Point(12, 454)
        Me.txtManuel.Name = "txtManuel"
        Me.txtManuel.Size = New System.Drawing.Size(130, 29)
        Me.txtManuel.TabIndex = 6
        '
        'rtfAjout
        '
        Me.rtfAjout.Location = New System.Drawing.Point(636, 82)
        Me.rtfAjout.Name = "rtfAjout"
        Me.rtfAjout.Size = New System.Drawing.Size(215, 343)
        Me.rtfAjout.TabIndex = 7
        Me.rtfAjout.Text = ""
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(1, 39)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(82, 29)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "Enregistrer"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lstNormal
        '
        Me.lstNormal.Font = New System.Drawing.Font("SBL Greek", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstNormal.FormattingEnabled = True
        Me.lstNormal.ItemHeight = 28
        Me.lstNormal.Location = New System.Drawing.Point(327, 85)
        Me.lstNormal.Name = "lstNormal"
        Me.lstNormal.Size = New System.Drawing.Size(303, 340)
        Me.lstNormal.TabIndex = 9
        '
        'txtMotManuel
        '
        Me.txtMotManuel.Font = New System.Drawing.Font("SPIonic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMotManuel.Location = New System.Drawing.Point(191, 454)
        Me.txtMotManuel.Name = "txtMotManuel"
        Me.txtMotManuel.Size = New System.Drawing.Size(130, 29)
        Me.txtMotManuel.TabIndex = 11
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(191, 489)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(130, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Ajout manuel mot"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(-6, 454)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.ScrollAlwaysVisible = True
        Me.ListBox1.Size = New System.Drawing.Size(1106, 95)
        Me.ListBox1.TabIndex = 12
        '
        'frmConcepteurDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 577)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.txtMotManuel)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lstNormal)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.rtfAjout)
        Me.Controls.Add(Me.txtManuel)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.rtfDB)
        Me.Controls.Add(Me.lstSuggest)
        Me.Controls.Add(Me.txtMot)
        Me.Name = "frmConcepteurDB"
        Me.Text = "Concepteur de Base de Données..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtMot As System.Windows.Forms.TextBox
    Friend WithEvents lstSuggest As System.Windows.Forms.ListBox
    Friend WithEvents rtfDB As System.Windows.Forms.RichTextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtManuel As System.Windows.Forms.TextBox
    Friend WithEvents rtfAjout As System.Windows.Forms.RichTextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lstNormal As System.Windows.Forms.ListBox
    Friend WithEvents txtMotManuel As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
