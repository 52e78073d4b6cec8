<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSuggest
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
        Me.lstSuggest = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'lstSuggest
        '
        Me.lstSuggest.Font = New System.Drawing.Font("Gentium", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSuggest.FormattingEnabled = True
        Me.lstSuggest.ItemHeight = 19
        Me.lstSuggest.Location = New System.Drawing.Point(2, 0)
        Me.lstSuggest.Name = "lstSuggest"
        Me.lstSuggest.Size = New System.Drawing.Size(546, 327)
        Me.lstSuggest.TabIndex = 0
        '
        'frmSuggest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 344)
        Me.Controls.Add(Me.lstSuggest)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSuggest"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstSuggest As System.Windows.Forms.ListBox
End Class
