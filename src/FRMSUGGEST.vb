''' <summary>
''' Opens this window at a fixed screen position, 100 across and 73 down.
''' </summary>
Public Class frmSuggest

    Private Sub frmSuggest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 73
        Me.Left = 100
    End Sub
End Class
