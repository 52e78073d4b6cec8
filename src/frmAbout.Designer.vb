<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.LabelCopyright = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblOSUser = New System.Windows.Forms.Label()
        Me.lblNamePC = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.ctlWeb = New System.Windows.Forms.WebBrowser()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.lblNameUser = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblMemoirePhysique = New System.Windows.Forms.Label()
        Me.lblMemoirePhysiqueDispo = New System.Windows.Forms.Label()
        Me.lblEcran = New System.Windows.Forms.Label()
        Me.lblInternet = New System.Windows.Forms.Label()
        Me.lblUserProcessor = New System.Windows.Forms.Label()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelCopyright
        '
        Me.LabelCopyright.AutoSize = True
        Me.LabelCopyright.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCopyright.Location = New System.Drawing.Point(284, 38)
        Me.LabelCopyright.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCopyright.Name = "LabelCopyright"
        Me.LabelCopyright.Size = New System.Drawing.Size(102, 24)
        Me.LabelCopyright.TabIndex = 3
        Me.LabelCopyright.Text = "Copyright"
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersion.Location = New System.Drawing.Point(284, 62)
        Me.LabelVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(81, 24)
        Me.LabelVersion.TabIndex = 4
        Me.LabelVersion.Text = "Version"
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(863, 3)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(185, 210)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 15)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(260, 614)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblOSUser
        '
        Me.lblOSUser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOSUser.AutoSize = True
        Me.lblOSUser.Location = New System.Drawing.Point(288, 135)
        Me.lblOSUser.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOSUser.Name = "lblOSUser"
        Me.lblOSUser.Size = New System.Drawing.Size(66, 17)
        Me.lblOSUser.TabIndex = 6
        Me.lblOSUser.Text = "OS_User"
        '
        'lblNamePC
        '
        Me.lblNamePC.AutoSize = True
        Me.lblNamePC.Location = New System.Drawing.Point(288, 196)
        Me.lblNamePC.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNamePC.Name = "lblNamePC"
        Me.lblNamePC.Size = New System.Drawing.Size(71, 17)
        Me.lblNamePC.TabIndex = 7
        Me.lblNamePC.Text = "Name_PC"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(847, 228)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(56, 17)
        Me.LinkLabel1.TabIndex = 8
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Contact"
        '
        'ctlWeb
        '
        Me.ctlWeb.Location = New System.Drawing.Point(284, 299)
        Me.ctlWeb.Margin = New System.Windows.Forms.Padding(4)
        Me.ctlWeb.MinimumSize = New System.Drawing.Size(27, 25)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.ScrollBarsEnabled = False
        Me.ctlWeb.Size = New System.Drawing.Size(764, 330)
        Me.ctlWeb.TabIndex = 9
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(914, 228)
        Me.LinkLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(76, 17)
        Me.LinkLabel2.TabIndex = 10
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Site officiel"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(999, 228)
        Me.LinkLabel3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(36, 17)
        Me.LinkLabel3.TabIndex = 11
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Blog"
        '
        'lblNameUser
        '
        Me.lblNameUser.AutoSize = True
        Me.lblNameUser.Location = New System.Drawing.Point(288, 166)
        Me.lblNameUser.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNameUser.Name = "lblNameUser"
        Me.lblNameUser.Size = New System.Drawing.Size(83, 17)
        Me.lblNameUser.TabIndex = 13
        Me.lblNameUser.Text = "Name_User"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(284, 15)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(163, 24)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Bible Parser 2015"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Gentium", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(288, 102)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 22)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Informations système"
        '
        'lblMemoirePhysique
        '
        Me.lblMemoirePhysique.AutoSize = True
        Me.lblMemoirePhysique.Location = New System.Drawing.Point(288, 228)
        Me.lblMemoirePhysique.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMemoirePhysique.Name = "lblMemoirePhysique"
        Me.lblMemoirePhysique.Size = New System.Drawing.Size(181, 17)
        Me.lblMemoirePhysique.TabIndex = 17
        Me.lblMemoirePhysique.Text = "Machine_MemoirePhysique"
        '
        'lblMemoirePhysiqueDispo
        '
        Me.lblMemoirePhysiqueDispo.AutoSize = True
        Me.lblMemoirePhysiqueDispo.Location = New System.Drawing.Point(288, 244)
        Me.lblMemoirePhysiqueDispo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMemoirePhysiqueDispo.Name = "lblMemoirePhysiqueDispo"
        Me.lblMemoirePhysiqueDispo.Size = New System.Drawing.Size(217, 17)
        Me.lblMemoirePhysiqueDispo.TabIndex = 18
        Me.lblMemoirePhysiqueDispo.Text = "Machine_MemoirePhysiqueDispo"
        '
        'lblEcran
        '
        Me.lblEcran.AutoSize = True
        Me.lblEcran.Location = New System.Drawing.Point(288, 260)
        Me.lblEcran.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEcran.Name = "lblEcran"
        Me.lblEcran.Size = New System.Drawing.Size(120, 17)
        Me.lblEcran.TabIndex = 19
        Me.lblEcran.Text = "Ecran_Resolution"
        '
        'lblInternet
        '
        Me.lblInternet.AutoSize = True
        Me.lblInternet.Location = New System.Drawing.Point(288, 276)
        Me.lblInternet.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInternet.Name = "lblInternet"
        Me.lblInternet.Size = New System.Drawing.Size(130, 17)
        Me.lblInternet.TabIndex = 20
        Me.lblInternet.Text = "Internet_Disponible"
        '
        'lblUserProcessor
        '
        Me.lblUserProcessor.AutoSize = True
        Me.lblUserProcessor.Location = New System.Drawing.Point(288, 212)
        Me.lblUserProcessor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUserProcessor.Name = "lblUserProcessor"
        Me.lblUserProcessor.Size = New System.Drawing.Size(110, 17)
        Me.lblUserProcessor.TabIndex = 12
        Me.lblUserProcessor.Text = "User_Processor"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Location = New System.Drawing.Point(897, 657)
        Me.LinkLabel4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(136, 17)
        Me.LinkLabel4.TabIndex = 21
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Consulter la Licence"
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1087, 713)
        Me.Controls.Add(Me.LinkLabel4)
        Me.Controls.Add(Me.lblInternet)
        Me.Controls.Add(Me.lblEcran)
        Me.Controls.Add(Me.lblMemoirePhysiqueDispo)
        Me.Controls.Add(Me.lblMemoirePhysique)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblNameUser)
        Me.Controls.Add(Me.lblUserProcessor)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.ctlWeb)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lblNamePC)
        Me.Controls.Add(Me.lblOSUser)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelCopyright)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.Padding = New System.Windows.Forms.Padding(12, 11, 12, 11)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bible Parser 2015"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelCopyright As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents lblOSUser As System.Windows.Forms.Label
    Friend WithEvents lblNamePC As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents ctlWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNameUser As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMemoirePhysique As System.Windows.Forms.Label
    Friend WithEvents lblMemoirePhysiqueDispo As System.Windows.Forms.Label
    Friend WithEvents lblEcran As System.Windows.Forms.Label
    Friend WithEvents lblInternet As System.Windows.Forms.Label
    Friend WithEvents lblUserProcessor As System.Windows.Forms.Label
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel

End Class
