' Handles the corpus-choice window, where each flag control stands for a version and its Name is
' the version code. Hovering a flag shows that version's description from a list file and writes
' the code into the main form's version box. Clicking a flag loads its picture into the main form,
' sets up the navigation dialog and shows it modally, then closes this window. Text comparison
' mode makes string tests here, such as the Select Case and the TOV check, ignore case.
Option Compare Text

Partial Public Class frmChoixCorpus
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any of the four labels hides this window without disposing it and gives focus back to the
    ''' main form.
    ''' </summary>
    Public Sub QuitterFenetreCC(sender As Object, e As System.EventArgs) Handles Label1.Click, Label2.Click, Label3.Click, Label4.Click
        Me.Hide()
        frmMain.Focus()

    End Sub

    ''' <summary>
    ''' The clicked control's Name is the version code and drives the image path, the version box
    ''' and the list layout.
    ''' </summary>
    Public Sub BouterCliqueChoixCorpus(sender As Object, e As System.EventArgs) Handles CLEM.Click, VLA.Click, NOV.Click, VUL.Click, HM.Click, ALE.Click, BHS.Click, PS.Click, TAR.Click, PAR2.Click, TOV.Click, LSG.Click, TMN.Click, BA.Click, OLT.Click, MRT.Click, CRP.Click, ZK.Click, DRB.Click, STA.Click, JER.Click, TOB.Click, BDE.Click, BDL.Click, BFC.Click, FIL.Click, GEN.Click, GV.Click, KJF.Click, LAU.Click, NBS.Click, NEG.Click, PC.Click, PG.Click, PDV.Click, RIL.Click, S21.Click, ROY.Click, CAH.Click, SEM.Click, SYN.Click, TRE.Click, BDP.Click, CHO.Click, STE.Click, SCR.Click, BYZ.Click, VST.Click, ALF.Click, WH.Click, TIS.Click, PAR.Click, GM.Click, LXX.Click, SBL.Click, NA27.Click, BGR.Click, NET.Click, GIG.Click, RIV.Click, SCH.Click, SVD.Click, RSB.Click, CUT.Click, VRV.Click, PES.Click, BOH.Click, SAH.Click, QSM.Click, JOS.Click, PHI.Click, CAG.Click, APF.Click, OTP.Click, BRE.Click, ASV.Click, PHIE.Click, APFE.Click, BBE.Click, BVT.Click, CJB.Click, JPS.Click, NHEB.Click, ESV.Click, NIV.Click, SHT.Click, APO.Click, APG.Click, AFP.Click, JOE.Click, OPE.Click, JOSF.Click, CAL.Click, PEV.Click, SHO.Click, BAM.Click, LEB.Click, LEI.Click, GRI.Click, LOJ.Click, GPE.Click, F35.Click, VSX.Click, QEB.Click, ANF.Click, VGH.Click, VVF.Click, SHY.Click, NWT.Click, LAB.Click, APB.Click, OKE.Click, PJE.Click, ETH.Click, PLA.Click, PLE.Click, MIS.Click, BCI.Click, BEZ.Click, COR.Click, WLC.Click, OAN.Click, POR.Click, PEE.Click, BJC.Click, LAM.Click, PER.Click, PEF.Click, LXM.Click, NWW.Click, GBT.Click, TBA.Click, TBE.Click, TBY.Click, TYE.Click, MIH.Click, MIE.Click, TOS.Click, TOE.Click, SKG.Click, DLZ.Click, NETS.Click, BGB.Click, BSB.Click, BLB.Click, BIB.Click ' Clique sur un des drapeaux
        Me.Hide()
        ' From here on, a failing step is skipped and the next line runs, so a bad image or dialog
        ' error does not stop the sequence.
        On Error Resume Next
        ' The path is built from the application folder, for example version NET gives
        ' tools\pics\versions\NET.jpg.
        Dim sPic As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" + sender.name + ".jpg"
        ' With no picture for the version, the handler stops here: the window stays hidden, and
        ' the version box and dialog are left untouched.
        If IO.File.Exists(sPic) = False Then Exit Sub
        ' Backslashes are swapped for the platform's separator before loading.
        frmMain.pctVersion.Load(sPic.Replace("\"c, IO.Path.DirectorySeparatorChar))
        frmMain.txtVersion.Text = sender.name.ToString
        frmNavigationVerset.TabControl1.SelectedTab = frmNavigationVerset.TabPage1

        RemplirLivres()
        frmNavigationVerset.txtConcordance.Focus()

        ' Codes in this list get a single-column book list and all others a multi-column one. The
        ' status text is the same either way.
        Select Case sender.name.ToString
            Case "OTP", "OPE", "JOS", "JOE", "PHI", "APF", "CAG", "APFF", "AFP", "AFE", "JOSE", "JOSF", "PHIE", "APFE", "BVT", "JOSF", "LOJ", "ANF", "SHY", "LAB", "PLA", "PLE", "MIS", "PER", "PEF"
                frmMain.Info.Text = "Consultation de " & sender.name.ToString
                frmNavigationVerset.lstLivres.MultiColumn = False
            Case Else
                frmNavigationVerset.lstLivres.MultiColumn = True
                frmMain.Info.Text = "Consultation de " & sender.name.ToString
        End Select
        frmMain.AfficherRefDST = False ' Revient au mode de lecture normale
        frmMain.Refresh()
        ' ShowDialog blocks until the navigation dialog closes; only then is this window closed
        ' and disposed.
        frmNavigationVerset.ShowDialog()
        Me.Close()
        frmMain.Focus()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Hovering also overwrites the main form's version box, even if the user never clicks.
    ''' </summary>
    Public Sub SurvolSouris(ByVal sender As Object, ByVal e As System.EventArgs) Handles CLEM.MouseHover, VLA.MouseHover, NOV.MouseHover, VUL.MouseHover, HM.MouseHover, ALE.MouseHover, BHS.MouseHover, PS.MouseHover, TAR.MouseHover, PAR2.MouseHover, TOV.MouseHover, LSG.MouseHover, TMN.MouseHover, BA.MouseHover, OLT.MouseHover, MRT.MouseHover, CRP.MouseHover, ZK.MouseHover, DRB.MouseHover, STA.MouseHover, JER.MouseHover, TOB.MouseHover, BDE.MouseHover, BDL.MouseHover, BFC.MouseHover, FIL.MouseHover, GEN.MouseHover, GV.MouseHover, KJF.MouseHover, LAU.MouseHover, NBS.MouseHover, NEG.MouseHover, PC.MouseHover, PG.MouseHover, PDV.MouseHover, RIL.MouseHover, S21.MouseHover, ROY.MouseHover, CAH.MouseHover, SEM.MouseHover, SYN.MouseHover, TRE.MouseHover, BDP.MouseHover, CHO.MouseHover, STE.MouseHover, SCR.MouseHover, BYZ.MouseHover, VST.MouseHover, ALF.MouseHover, WH.MouseHover, TIS.MouseHover, PAR.MouseHover, GM.MouseHover, LXX.MouseHover, SBL.MouseHover, NA27.MouseHover, BGR.MouseHover, NET.MouseHover, GIG.MouseHover, RIV.MouseHover, SCH.MouseHover, SVD.MouseHover, RSB.MouseHover, CUT.MouseHover, VRV.MouseHover, PES.MouseHover, BOH.MouseHover, SAH.MouseHover, QSM.MouseHover, JOS.MouseHover, PHI.MouseHover, CAG.MouseHover, APF.MouseHover, OTP.MouseHover, BRE.MouseHover, ASV.MouseHover, PHIE.MouseHover, APFE.MouseHover, BBE.MouseHover, BVT.MouseHover, CJB.MouseHover, JPS.MouseHover, NHEB.MouseHover, ESV.MouseHover, NIV.MouseHover, SHT.MouseHover, APO.MouseHover, APG.MouseHover, AFP.MouseHover, JOE.MouseHover, OPE.MouseHover, JOSF.MouseHover, CAL.MouseHover, PEV.MouseHover, SHO.MouseHover, BAM.MouseHover, LEB.MouseHover, LEI.MouseHover, GRI.MouseHover, LOJ.MouseHover, GPE.MouseHover, F35.MouseHover, VSX.MouseHover, QEB.MouseHover, ANF.MouseHover, VGH.MouseHover, VVF.MouseHover, SHY.MouseHover, NWT.MouseHover, LAB.MouseHover, APB.MouseHover, OKE.MouseHover, PJE.MouseHover, ETH.MouseHover, PLA.MouseHover, PLE.MouseHover, MIS.MouseHover, BCI.MouseHover, BEZ.MouseHover, COR.MouseHover, WLC.MouseHover, OAN.MouseHover, POR.MouseHover, PEE.MouseHover, BJC.MouseHover, LAM.MouseHover, PER.MouseHover, PEF.MouseHover, LXM.MouseHover, NWW.MouseHover, GBT.MouseHover, TBA.MouseHover, TBE.MouseHover, TBY.MouseHover, TYE.MouseHover, MIH.MouseHover, MIE.MouseHover, TOS.MouseHover, TOE.MouseHover, SKG.MouseHover, DLZ.MouseHover, NETS.MouseHover, BGB.MouseHover, BSB.MouseHover, BLB.MouseHover, BIB.MouseHover ' accéder à des info sur le corpus
        frmMain.Info.Text = "Consultation de " & sender.name.ToString
        ' Each line of the list file is expected to be a code, a semicolon, then descriptive text.
        Dim MonFLV As New IO.StreamReader(My.Application.Info.DirectoryPath & "\tools\lst\lst_NV.bpf")
        Dim strLigne As String = ""
        Dim strCle As String = sender.name.ToString
        Dim valeur As String = ""
        Try
            While MonFLV.Peek <> -1
                strLigne = MonFLV.ReadLine()
                ' The test is a case-insensitive substring search for the code followed by a
                ' semicolon, so the first line containing it wins. For example, code NET matches a
                ' line "NET;New English Translation".
                If InStr(strLigne, strCle & ";", CompareMethod.Text) <> 0 Then
                    ' The value is everything after the first semicolon of the matched line. If no
                    ' line matches, it stays empty and every label is cleared.
                    valeur = strLigne.Substring(strLigne.IndexOf(";") + 1)
                    Exit While
                End If
            End While
        Catch ex As Exception
            ' Read errors are logged, and the labels still receive whatever value was found before
            ' the failure.
            BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.ToString)
        End Try

        ' The same text goes into every language label.
        lblInfo.Text = valeur
        lblnfoGr.Text = valeur
        lblInfoHeb.Text = valeur
        lblInfoLat.Text = valeur
        lblNB.Text = valeur
        lblInfoEn.Text = valeur
        lblInfoAutre.Text = valeur

        frmMain.txtVersion.Text = sender.name.ToString
        ' TOV is shown and copied to the clipboard as TIV, replacing any previous clipboard
        ' content.
        If frmMain.txtVersion.Text = "TOV" Then
            Clipboard.Clear()
            Clipboard.SetText("TIV")
            frmMain.txtVersion.Text = "TIV"
        End If
    End Sub

    ''' <summary>
    ''' Checks whether the book currently chosen on the main form exists in the canon file for the
    ''' given version. If it does not, the choice is cleared and the book list is rebuilt.
    ''' </summary>
    Public Sub VerifierPertinenceDuLivre(ByVal version As String)
        ' permet de vérifier si le bon livre/chapitre est affiché
        Dim CheminFichier As String = ""
        Dim strligne As String = ""
        ' The canon file path comes from QuelCanonPourMaVersion, through CheminFichier.
        QuelCanonPourMaVersion(version, CheminFichier)
        Dim monFLV As New IO.StreamReader(CheminFichier)
        strligne = monFLV.ReadToEnd()
        monFLV.Close()
        ' The whole file is searched as one case-insensitive string, so a book name appearing
        ' anywhere in it counts as present.
        If InStr(strligne, frmMain.cboLivres.Text, CompareMethod.Text) = 0 Then
            frmMain.cboLivres.Text = ""
            RemplirLivres()
        End If
    End Sub

End Class
