' Hands any browser address containing "#*" to frmWeb.MenuContextuel_frmWeb, and sends focus back
' to frmMain.txtConcordance when this form lays out, shows, hides or closes. Each navigation
' re-arms the timer, which switches itself off after one hand-off.
Option Compare Text
Public Class frmWeb2

    Private Sub timer_Web2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer_Web2.Tick
        If Not IsNothing(ctlWeb.Url) Then
            Dim QueryAString As String = ctlWeb.Url.ToString
            ' Disabling the timer before the call makes each navigation trigger at most one
            ' hand-off.
            If InStr(QueryAString, "#*") <> 0 Then
                timer_Web2.Enabled = False
                frmWeb.MenuContextuel_frmWeb(QueryAString)
            End If
        End If
    End Sub

    Private Sub ctlWeb_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        timer_Web2.Enabled = True
    End Sub

    Private Sub frmWeb2_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        frmMain.txtConcordance.Focus()
    End Sub

    Private Sub frmWeb2_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        frmMain.txtConcordance.Focus()
    End Sub

    Private Sub frmWeb2_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
    End Sub

    Private Sub frmWeb2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With no active child window there is no document name to save.
        If IsNothing(frmMain.ActiveMdiChild) Then GoTo SORTIE
        Dim NOM_DOCUMENT_ACTIF As String = frmMain.ActiveMdiChild.Text
        If InStr(NOM_DOCUMENT_ACTIF, " ") <> 0 Then
            ' Only the first word of the title is kept, so "ABC notes" becomes "ABC". A first word
            ' longer than four characters exits without saving.
            NOM_DOCUMENT_ACTIF = Mid(NOM_DOCUMENT_ACTIF, 1, InStr(NOM_DOCUMENT_ACTIF, " ") - 1)
            NOM_DOCUMENT_ACTIF = Trim(NOM_DOCUMENT_ACTIF)
            If NOM_DOCUMENT_ACTIF.Length > 4 Then GoTo SORTIE
        End If
        ' Option Compare Text makes this check match "ctx" in any letter case.
        If NOM_DOCUMENT_ACTIF <> "CTX" Then
            Dim EmplacementTempo As String = ""
            EmplacementDuFichier(CStr(1016), EmplacementTempo)
            ' A four-character name gets past the earlier check but is not saved here.
            If NOM_DOCUMENT_ACTIF.Length < 4 Then EnregistreCeDocument(NOM_DOCUMENT_ACTIF, EmplacementTempo)
        End If
SORTIE:
    End Sub
End Class
