<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChoisirMG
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChoisirMG))
        Me.lblMot = New System.Windows.Forms.Label()
        Me.lblTypeDeMot = New System.Windows.Forms.Label()
        Me.cbo1 = New System.Windows.Forms.ComboBox()
        Me.cbo2 = New System.Windows.Forms.ComboBox()
        Me.cbo3 = New System.Windows.Forms.ComboBox()
        Me.cbo4 = New System.Windows.Forms.ComboBox()
        Me.cbo5 = New System.Windows.Forms.ComboBox()
        Me.cbo6 = New System.Windows.Forms.ComboBox()
        Me.btnRechercher = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMot
        '
        Me.lblMot.AutoSize = True
        Me.lblMot.Font = New System.Drawing.Font("SPIonic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMot.Location = New System.Drawing.Point(37, 28)
        Me.lblMot.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMot.Name = "lblMot"
        Me.lblMot.Size = New System.Drawing.Size(49, 21)
        Me.lblMot.TabIndex = 0
        Me.lblMot.Text = "Mot"
        '
        'lblTypeDeMot
        '
        Me.lblTypeDeMot.AutoSize = True
        Me.lblTypeDeMot.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeDeMot.Location = New System.Drawing.Point(440, 28)
        Me.lblTypeDeMot.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTypeDeMot.Name = "lblTypeDeMot"
        Me.lblTypeDeMot.Size = New System.Drawing.Size(109, 23)
        Me.lblTypeDeMot.TabIndex = 3
        Me.lblTypeDeMot.Text = "TypeDeMot"
        '
        'cbo1
        '
        Me.cbo1.BackColor = System.Drawing.SystemColors.MenuBar
        Me.cbo1.Enabled = False
        Me.cbo1.Font = New System.Drawing.Font("Gentium", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo1.FormattingEnabled = True
        Me.cbo1.Location = New System.Drawing.Point(43, 97)
        Me.cbo1.Margin = New System.Windows.Forms.Padding(4)
        Me.cbo1.Name = "cbo1"
        Me.cbo1.Size = New System.Drawing.Size(249, 26)
        Me.cbo1.TabIndex = 4
        '
        'cbo2
        '
        Me.cbo2.BackColor = System.Drawing.SystemColors.MenuBar
        Me.cbo2.Enabled = False
        Me.cbo2.Font = New System.Drawing.Font("Gentium", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo2.FormattingEnabled = True
        Me.cbo2.Location = New System.Drawing.Point(43, 161)
        Me.cbo2.Margin = New System.Windows.Forms.Padding(4)
        Me.cbo2.Name = "cbo2"
        Me.cbo2.Size = New System.Drawing.Size(249, 26)
        Me.cbo2.TabIndex = 5
        '
        'cbo3
        '
        Me.cbo3.BackColor = System.Drawing.SystemColors.MenuBar
        Me.cbo3.Enabled = False
        Me.cbo3.Font = New System.Drawing.Font("Gentium", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo3.FormattingEnabled = True
        Me.cbo3.Location = New System.Drawing.Point(43, 228)
        Me.cbo3.Margin = New System.Windows.Forms.Padding(4)
        Me.cbo3.Name = "cbo3"
        Me.cbo3.Size = New System.Drawing.Size(249, 26)
        Me.cbo3.TabIndex = 6
        '
        'cbo4
        '
        Me.cbo4.BackColor = System.Drawing.SystemColors.MenuBar
        Me.cbo4.Enabled = False
        Me.cbo4.Font = New System.Drawing.Font("Gentium", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo4.FormattingEnabled = True
        Me.cbo4.Location = New System.Drawing.Point(335, 97)
        Me.cbo4.Margin = New System.Windows.Forms.Padding(4)
        Me.cbo4.Name = "cbo4"
        Me.cbo4.Size = New System.Drawing.Size(249, 26)
        Me.cbo4.TabIndex = 7
        '
        'cbo5
        '
        Me.cbo5.BackColor = System.Drawing.SystemColors.MenuBar
        Me.cbo5.Enabled = False
        Me.cbo5.Font = New System.Drawing.Font("Gentium", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo5.FormattingEnabled = True
        Me.cbo5.Location = New System.Drawing.Point(335, 161)
        Me.cbo5.Margin = New System.Windows.Forms.Padding(4)
        Me.cbo5.Name = "cbo5"
        Me.cbo5.Size = New System.Drawing.Size(249, 26)
        Me.cbo5.TabIndex = 8
        '
        'cbo6
        '
        Me.cbo6.BackColor = System.Drawing.SystemColors.MenuBar
        Me.cbo6.Enabled = False
        Me.cbo6.Font = New System.Drawing.Font("Gentium", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo6.FormattingEnabled = True
        Me.cbo6.Location = New System.Drawing.Point(335, 228)
        Me.cbo6.Margin = New System.Windows.Forms.Padding(4)
        Me.cbo6.Name = "cbo6"
        Me.cbo6.Size = New System.Drawing.Size(249, 26)
        Me.cbo6.TabIndex = 9
        '
        'btnRechercher
        '
        Me.btnRechercher.Image = Global.Bible_Parser.My.Resources.Resources.find
        Me.btnRechercher.Location = New System.Drawing.Point(647, 256)
        Me.btnRechercher.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRechercher.Name = "btnRechercher"
        Me.btnRechercher.Size = New System.Drawing.Size(44, 68)
        Me.btnRechercher.TabIndex = 11
        Me.btnRechercher.UseVisualStyleBackColor = True
        '
        'frmChoisirMG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(707, 338)
        Me.Controls.Add(Me.btnRechercher)
        Me.Controls.Add(Me.cbo6)
        Me.Controls.Add(Me.cbo5)
        Me.Controls.Add(Me.cbo4)
        Me.Controls.Add(Me.cbo3)
        Me.Controls.Add(Me.cbo2)
        Me.Controls.Add(Me.cbo1)
        Me.Controls.Add(Me.lblTypeDeMot)
        Me.Controls.Add(Me.lblMot)
        Me.Font = New System.Drawing.Font("Gentium", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChoisirMG"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Morphology Builder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMot As System.Windows.Forms.Label
    Friend WithEvents lblTypeDeMot As System.Windows.Forms.Label
    Friend WithEvents cbo1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo4 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo5 As System.Windows.Forms.ComboBox
    Friend WithEvents cbo6 As System.Windows.Forms.ComboBox
    Friend WithEvents btnRechercher As System.Windows.Forms.Button
End Class
