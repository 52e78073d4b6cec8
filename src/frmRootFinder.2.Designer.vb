<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRootFinder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRootFinder))
        Me.cboVersions = New System.Windows.Forms.ComboBox
        Me.txtMot = New System.Windows.Forms.TextBox
        Me.ctlWeb = New System.Windows.Forms.WebBrowser
        Me.btnRechercher = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cboVersions
        '
        Me.cboVersions.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboVersions.FormattingEnabled = True
        Me.cboVersions.Items.AddRange(New Object() {"NT + LXX", "NT", "LXX", "Classiques"})
        Me.cboVersions.Location = New System.Drawing.Point(3, 12)
        Me.cboVersions.Name = "cboVersions"
        Me.cboVersions.Size = New System.Drawing.Size(209, 31)
        Me.cboVersions.TabIndex = 0
        Me.cboVersions.Text = "NT + LXX"
        '
        'txtMot
        '
        Me.txtMot.Font = New System.Drawing.Font("Gentium", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMot.Location = New System.Drawing.Point(218, 12)
        Me.txtMot.Name = "txtMot"
        Me.txtMot.Size = New System.Drawing.Size(281, 29)
        Me.txtMot.TabIndex = 0
        '
        'ctlWeb
        '
        Me.ctlWeb.Location = New System.Drawing.Point(8, 51)
        Me.ctlWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.Size = New System.Drawing.Size(531, 240)
        Me.ctlWeb.TabIndex = 2
        '
        'btnRechercher
        '
        Me.btnRechercher.Image = My.Resources.Resources.find
        Me.btnRechercher.Location = New System.Drawing.Point(505, 8)
        Me.btnRechercher.Name = "btnRechercher"
        Me.btnRechercher.Size = New System.Drawing.Size(34, 33)
        Me.btnRechercher.TabIndex = 11
        Me.btnRechercher.UseVisualStyleBackColor = True
        '
        'frmRootFinder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(551, 339)
        Me.Controls.Add(Me.btnRechercher)
        Me.Controls.Add(Me.ctlWeb)
        Me.Controls.Add(Me.txtMot)
        Me.Controls.Add(Me.cboVersions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmRootFinder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Root Finder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
