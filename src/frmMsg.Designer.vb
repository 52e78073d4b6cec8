<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMsg))
        Me.btnOui = New System.Windows.Forms.Button()
        Me.btnNon = New System.Windows.Forms.Button()
        Me.pctImage = New System.Windows.Forms.PictureBox()
        Me.txtMsg = New System.Windows.Forms.RichTextBox()
        CType(Me.pctImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOui
        '
        Me.btnOui.Location = New System.Drawing.Point(245, 121)
        Me.btnOui.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOui.Name = "btnOui"
        Me.btnOui.Size = New System.Drawing.Size(67, 36)
        Me.btnOui.TabIndex = 0
        Me.btnOui.Text = "Oui"
        Me.btnOui.UseVisualStyleBackColor = True
        '
        'btnNon
        '
        Me.btnNon.Location = New System.Drawing.Point(340, 121)
        Me.btnNon.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnNon.Name = "btnNon"
        Me.btnNon.Size = New System.Drawing.Size(67, 36)
        Me.btnNon.TabIndex = 1
        Me.btnNon.Text = "Non"
        Me.btnNon.UseVisualStyleBackColor = True
        '
        'pctImage
        '
        Me.pctImage.Image = CType(resources.GetObject("pctImage.Image"), System.Drawing.Image)
        Me.pctImage.Location = New System.Drawing.Point(16, 15)
        Me.pctImage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pctImage.Name = "pctImage"
        Me.pctImage.Size = New System.Drawing.Size(84, 98)
        Me.pctImage.TabIndex = 3
        Me.pctImage.TabStop = False
        '
        'txtMsg
        '
        Me.txtMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMsg.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsg.Location = New System.Drawing.Point(108, 15)
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtMsg.Size = New System.Drawing.Size(559, 96)
        Me.txtMsg.TabIndex = 4
        Me.txtMsg.Text = ""
        '
        'frmMsg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(679, 165)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.pctImage)
        Me.Controls.Add(Me.btnNon)
        Me.Controls.Add(Me.btnOui)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmMsg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.pctImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOui As System.Windows.Forms.Button
    Friend WithEvents btnNon As System.Windows.Forms.Button
    Friend WithEvents pctImage As System.Windows.Forms.PictureBox
    Friend WithEvents txtMsg As System.Windows.Forms.RichTextBox
End Class
