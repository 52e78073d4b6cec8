' Drives the corpus chooser window. A right mouse-down on any version control copies its Name into
' frmMain as the active version, normalises the selected book name, and for LXX or TOV first
' remaps chapter and verse through Synchroniser_LXX_LSG. TOV is then read with LireTov and the MDI
' windows are tiled, while every other version goes through frmMain's toolbar handler; both paths
' hide this form and return focus to txtConcordance. The remaining handlers hide or close the
' form, work around Mono modal behaviour, and map an English book name to its French name from a
' lookup file.
Option Compare Text
Imports System.IO

Partial Public Class frmChoixCorpus
    Inherits System.Windows.Forms.Form

    Public Sub DoubleClic(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CLEM.MouseDown, VLA.MouseDown, NOV.MouseDown, VUL.MouseDown, HM.MouseDown, ALE.MouseDown, BHS.MouseDown, PS.MouseDown, TAR.MouseDown, PAR2.MouseDown, _
        TOV.MouseDown, LSG.MouseDown, TMN.MouseDown, BA.MouseDown, OLT.MouseDown, MRT.MouseDown, CRP.MouseDown, ZK.MouseDown, DRB.MouseDown, STA.MouseDown, _
        JER.MouseDown, TOB.MouseDown, BDE.MouseDown, BDL.MouseDown, BFC.MouseDown, FIL.MouseDown, GEN.MouseDown, GV.MouseDown, KJF.MouseDown, LAU.MouseDown, _
        NBS.MouseDown, NEG.MouseDown, PC.MouseDown, PG.MouseDown, PDV.MouseDown, RIL.MouseDown, S21.MouseDown, ROY.MouseDown, CAH.MouseDown, SEM.MouseDown, _
        SYN.MouseDown, TRE.MouseDown, BDP.MouseDown, CHO.MouseDown, STE.MouseDown, SCR.MouseDown, BYZ.MouseDown, VST.MouseDown, ALF.MouseDown, WH.MouseDown, _
        TIS.MouseDown, PAR.MouseDown, GM.MouseDown, LXX.MouseDown, SBL.MouseDown, NA27.MouseDown, BGR.MouseDown, NET.MouseDown, GIG.MouseDown, RIV.MouseDown, _
        SCH.MouseDown, SVD.MouseDown, RSB.MouseDown, CUT.MouseDown, VRV.MouseDown, PES.MouseDown, BOH.MouseDown, SAH.MouseDown, QSM.MouseDown, JOS.MouseDown, _
        PHI.MouseDown, CAG.MouseDown, APF.MouseDown, OTP.MouseDown, BRE.MouseDown, ASV.MouseDown, PHIE.MouseDown, APFE.MouseDown, BBE.MouseDown, BVT.MouseDown, _
        CJB.MouseDown, JPS.MouseDown, NHEB.MouseDown, ESV.MouseDown, NIV.MouseDown, SHT.MouseDown, APO.MouseDown, APG.MouseDown, AFP.MouseDown, JOE.MouseDown, _
        OPE.MouseDown, CAL.MouseDown, PEV.MouseDown, SHO.MouseDown, BAM.MouseDown, LEB.MouseDown, LEI.MouseDown, GRI.MouseDown, LOJ.MouseDown, GPE.MouseDown, _
        F35.MouseDown, VSX.MouseDown, QEB.MouseDown, ANF.MouseDown, VGH.MouseDown, VVF.MouseDown, SHY.MouseDown, NWT.MouseDown, LAB.MouseDown, APB.MouseDown, _
        OKE.MouseDown, PJE.MouseDown, ETH.MouseDown, PLA.MouseDown, PLE.MouseDown, MIS.MouseDown, BCI.MouseDown, BEZ.MouseDown, COR.MouseDown, WLC.MouseDown, _
        OAN.MouseDown, POR.MouseDown, PEE.MouseDown, BJC.MouseDown, LAM.MouseDown, PER.MouseDown, PEF.MouseDown, LXM.MouseDown, NWW.MouseDown, GBT.MouseDown, _
        TBA.MouseDown, TBE.MouseDown, TBY.MouseDown, TYE.MouseDown, MIH.MouseDown, MIE.MouseDown, TOS.MouseDown, TOE.MouseDown, SKG.MouseDown, DLZ.MouseDown, _
        NETS.MouseDown, BGB.MouseDown, BSB.MouseDown, BLB.MouseDown, BIB.MouseDown
        Dim Test As String = ""
        frmMain.LectureDesPreferences(7, Test)

        ' Only a right-button press does anything; a left press falls through without effect,
        ' whatever the handler's name suggests.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            ' The control's Name serves as the version code. TOV is displayed as TIV, but the
            ' local version keeps "TOV", so both the LXX/TOV and TOV/TIV branches below run for
            ' it.
            frmMain.txtVersion.Text = sender.name
            If frmMain.txtVersion.Text = "TOV" Then frmMain.txtVersion.Text = "TIV"

            Dim version = sender.name
            Dim txtSelectionLivre As String = frmMain.cboLivres.Text
            Dim txtSelectionChapitre As String = frmMain.txtChapitre.Text
            Dim txtSelectionVerset As String = frmMain.txtVerset.Text
            Dim txtSelectionChapitreR As String = "" : Dim txtSelectionVersetR As String = ""
            ' Abbreviated display names are expanded to full book names before they are passed on;
            ' Option Compare Text makes these comparisons, and the version tests below,
            ' case-insensitive.
            If txtSelectionLivre = "Ps.de Salomon" Then txtSelectionLivre = "Psaume de Salomon"
            If txtSelectionLivre = "Prol.du Siracide" Then txtSelectionLivre = "Prologue du Siracide"
            If txtSelectionLivre = "Cantique" Then txtSelectionLivre = "Cantique des cantiques"
            If txtSelectionLivre = "Isaïe" Then txtSelectionLivre = "Esaïe"

            'Si sélection du TOv ou LXX

            If version = "LXX" Or version = "TOV" Then
                ' The remapped chapter and verse come back through the ByRef R arguments. An empty
                ' result leaves frmMain's fields unchanged.
                Synchroniser_LXX_LSG(txtSelectionLivre, txtSelectionChapitre, txtSelectionVerset, txtSelectionChapitreR, txtSelectionVersetR, "")
                If txtSelectionChapitreR <> "" Then frmMain.txtChapitre.Text = txtSelectionChapitreR
                If txtSelectionVersetR <> "" Then frmMain.txtVerset.Text = txtSelectionVersetR
            End If

            'Si sélection du TOV ou TIV

            If version = "TOV" Or version = "TIV" Then 'ici avec LireTov car avec la fct ToutAfficher bug (trop de v et ...)
                ' LireTov receives the chapter and verse captured before the synchronisation
                ' above, not the remapped ones.
                LireTov(txtSelectionLivre, txtSelectionChapitre, txtSelectionVerset, "", "", True, 0, 0, "")
                ' Exit Sub skips the shared hide-and-focus step below. This path also tiles the
                ' MDI children vertically.
                Me.Hide() : frmMain.Focus() : frmMain.txtConcordance.Focus() : frmMain.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical) : Exit Sub

            Else 'Pour les autres corpus 
                ' Every other corpus is displayed by frmMain's toolbar handler, which receives
                ' this control as its sender.
                frmMain.ToolStripButton3_Click(sender, e)
            End If

            Me.Hide() : frmMain.Focus() : frmMain.txtConcordance.Focus()

        End If
    End Sub
    ''' <summary>
    ''' Hovering gives the panel focus, so mouse-wheel input scrolls it without a prior click.
    ''' </summary>
    Private Sub flow_MouseEnter(sender As Object, e As System.EventArgs) Handles flow.MouseEnter
        flow.Focus()
    End Sub
    Private Sub flow_grec_MouseEnter(sender As Object, e As System.EventArgs) Handles flow_grec.MouseEnter
        flow_grec.Focus()
    End Sub
    ''' <summary>
    ''' Hide rather than Close keeps the form instance and its controls alive.
    ''' </summary>
    Private Sub Label7_Click(sender As Object, e As System.EventArgs) Handles Label7.Click
        Me.Hide()
    End Sub
    Private Sub Label8_Click(sender As Object, e As System.EventArgs) Handles Label8.Click
        Me.Hide()
    End Sub
    Private Sub Label6_Click(sender As Object, e As System.EventArgs) Handles Label6.Click
        Me.Hide()
    End Sub
    Private Sub frmChoixCorpus_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub frmChoixCorpus_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Mono's ShowDialog disables every open form, this one too once Show() has opened it; a disabled form ignores Close.
        If Me.Modal And Me.Visible Then Me.Enabled = True
    End Sub
    Private Sub frmChoixCorpus_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Escape disposes the form and makes frmMain visible again, with focus on txtConcordance.
        If e.KeyCode = Keys.Escape Then
            Me.Dispose()
            frmMain.Visible = True
            frmMain.Focus()
            frmMain.txtConcordance.Focus()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets livre to the French name found for the English name livreen. livreen is also rewritten
    ''' in place, and livre keeps its incoming value when nothing matches.
    ''' </summary>
    Sub LivresENtoFR(ByRef livreen As String, ByRef livre As String)
        Dim ligne As String = ""
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(906, EmplacementDuFichier)
        Dim objReader As New System.IO.StreamReader(EmplacementDuFichier)
        ' A space is inserted after each digit 1 to 4, and doubled spaces are then collapsed:
        ' "2Samuel" becomes "2 Samuel", and "2 Samuel" passes through "2  Samuel" back to "2
        ' Samuel". Any of these digits elsewhere in the name is split the same way.
        livreen = Replace(livreen, "1", "1 ") : livreen = Replace(livreen, "2", "2 ") : livreen = Replace(livreen, "3", "3 ") : livreen = Replace(livreen, "4", "4 ") : livreen = Replace(livreen, "  ", " ")
        Dim trouvé As Boolean = False
        Try
            ' The loop does not stop on a match, so the last matching line wins. Any exception,
            ' such as a matching line with no ";", silently ends the scan.
            Do While objReader.Peek() <> -1
                ligne = objReader.ReadLine()
                ' Matching is a lowercase substring test on the name preceded by ";" or ",". For a
                ' line of the form French;English1,English2, either English name selects the line.
                If ligne.ToLower.Contains(";" & (livreen.ToLower)) Or ligne.ToLower.Contains("," & (livreen.ToLower)) Then
                    ' The French name is everything before the first ";".
                    livre = Mid(ligne, 1, (InStr(ligne, ";")) - 1) : trouvé = True
                End If
            Loop
        Catch ex As Exception : End Try
        ' The reader is closed after the scan whether or not it ended early. A miss is only
        ' logged, with the respaced English name.
        objReader.Close() : If trouvé = False Then BP_Log("fctLivresENtoFR : Livre pas trouvé : " & livreen)
    End Sub

End Class
