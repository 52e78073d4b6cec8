' Builds a corpus-selection form that shows only the version controls whose module folder is
' installed, and loads a chosen version into the main form. On load it joins the full paths of
' every subfolder of the application's modules directory into one semicolon-separated string. It
' then hides each control whose bracketed tag appears nowhere in that string, and reports the
' folder count on frmMain. CC_LancerVersion takes a version code, loads that version's picture
' from tools\pics\versions, refills the book list and picks the reading method from
' frmMain.txtVersion.Text. Hovering over any of the three tab pages clears the information labels
' and that same text box, so CC_LancerVersion sees an empty version text unless the box is filled
' again after the last hover.
Imports System.IO

Partial Public Class frmChoixCorpus
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs each time the form loads: it positions the form, clears the labels, scans the modules
    ''' folder, hides controls and reports the count. This handler only ever sets Visible to False
    ''' and nothing in it makes a control visible again, so each control keeps its designer
    ''' visibility unless its tag is missing.
    ''' </summary>
    Private Sub frmChoixCorpus_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Load runs before the form is first shown, so the form appears directly at this fixed
        ' position.
        Top = 86
        Left = 79
        ' Every info label starts empty, so no description is shown until one is set again; lblNB
        ' is emptied along with them.
        lblInfo.Text = ""
        lblnfoGr.Text = ""
        lblInfoHeb.Text = ""
        lblInfoLat.Text = ""
        lblInfoAutre.Text = ""
        lblInfoEn.Text = ""
        lblNB.Text = ""

        ' sFolder ends with a backslash. sFile starts as a lone ";" so that each path added below
        ' is bounded by semicolons, as in ";<full path>;<full path>;". GetDirectories throws if
        ' the modules folder does not exist, and the handler then stops before any control is
        ' hidden or the count is shown.
        Dim sFolder As String = My.Application.Info.DirectoryPath & "\modules\" : Dim sFile As String = ";"
        ' Counts every subfolder found; it is used only for the module count shown at the end.
        Dim icpt As Integer = 0
        ' GetDirectories returns the full paths of immediate subfolders only, not nested ones.
        ' With no subfolders the loop never runs, sFile stays ";" and every tag test below hides
        ' its control.
        For Each name As String In System.IO.Directory.GetDirectories(sFolder)
            sFile &= name.ToString & ";"
            icpt = icpt + 1
        Next
        ' Each test is a case-insensitive substring search over all the joined paths: InStr
        ' returns 0 when the tag is absent, and only then is the control hidden. The brackets are
        ' part of the tag, so "[NET]" does not match a folder carrying "[NETS]", while a folder
        ' with "[net]" does match "[NET]". The tag may appear anywhere in a path, not only at the
        ' start of the folder name.
        If InStr(sFile, "[TMN]", CompareMethod.Text) = 0 Then
            TMN.Visible = False
        End If
        If InStr(sFile, "[JER]", CompareMethod.Text) = 0 Then
            JER.Visible = False
        End If
        If InStr(sFile, "[TOB]", CompareMethod.Text) = 0 Then
            TOB.Visible = False
        End If

        If InStr(sFile, "[BDE]", CompareMethod.Text) = 0 Then
            BDE.Visible = False
        End If
        If InStr(sFile, "[BDL]", CompareMethod.Text) = 0 Then
            BDL.Visible = False
        End If
        If InStr(sFile, "[BFC]", CompareMethod.Text) = 0 Then
            BFC.Visible = False
        End If
        If InStr(sFile, "[NBS]", CompareMethod.Text) = 0 Then
            NBS.Visible = False
        End If
        If InStr(sFile, "[NEG]", CompareMethod.Text) = 0 Then
            NEG.Visible = False
        End If
        If InStr(sFile, "[TMN]", CompareMethod.Text) = 0 Then
            TMN.Visible = False
        End If
        If InStr(sFile, "[PDV]", CompareMethod.Text) = 0 Then
            PDV.Visible = False
        End If
        If InStr(sFile, "[SEM]", CompareMethod.Text) = 0 Then
            SEM.Visible = False
        End If
        If InStr(sFile, "[TRE]", CompareMethod.Text) = 0 Then
            TRE.Visible = False
        End If
        If InStr(sFile, "[BDP]", CompareMethod.Text) = 0 Then
            BDP.Visible = False
        End If
        If InStr(sFile, "[CHO]", CompareMethod.Text) = 0 Then
            CHO.Visible = False
        End If
        If InStr(sFile, "[KJF]", CompareMethod.Text) = 0 Then
            KJF.Visible = False
        End If

        If InStr(sFile, "[ROY]", CompareMethod.Text) = 0 Then
            ROY.Visible = False
        End If
        If InStr(sFile, "[VLA]", CompareMethod.Text) = 0 Then
            VLA.Visible = False
        End If
        If InStr(sFile, "[QSM]", CompareMethod.Text) = 0 Then
            QSM.Visible = False
        End If
        If InStr(sFile, "[PES]", CompareMethod.Text) = 0 Then
            PEV.Visible = False
        End If
        If InStr(sFile, "[SHO]", CompareMethod.Text) = 0 Then
            SHO.Visible = False
        End If
        If InStr(sFile, "[BAM]", CompareMethod.Text) = 0 Then
            BAM.Visible = False
        End If
        If InStr(sFile, "[LEB]", CompareMethod.Text) = 0 Then
            LEB.Visible = False
        End If
        ' Tags are not limited to three letters: [ZK], [NA27], [CLEM] and [NHEB] follow the same
        ' rule, and only an exact bracketed match within some path keeps the control shown.
        If InStr(sFile, "[ZK]", CompareMethod.Text) = 0 Then
            ZK.Visible = False
        End If
        If InStr(sFile, "[PAR]", CompareMethod.Text) = 0 Then
            PAR.Visible = False
        End If
        ' A control can depend on another control's tag. PAR2 is hidden along with PAR when no
        ' folder carries [PAR], and the same pairing holds below for PEF with [PER], TBE with
        ' [TBA], TYE with [TBY], MIE with [MIH] and TOE with [TOS].
        If InStr(sFile, "[PAR]", CompareMethod.Text) = 0 Then
            PAR2.Visible = False
        End If
        If InStr(sFile, "[JOS]", CompareMethod.Text) = 0 Then
            JOSF.Visible = False
        End If
        ' APG is tested against the [APF] tag, as are APFE and APF further down, so all three
        ' vanish together when that tag is missing.
        If InStr(sFile, "[APF]", CompareMethod.Text) = 0 Then
            APG.Visible = False
        End If
        If InStr(sFile, "[APF]", CompareMethod.Text) = 0 Then
            APFE.Visible = False
        End If
        If InStr(sFile, "[ANF]", CompareMethod.Text) = 0 Then
            ANF.Visible = False
        End If
        If InStr(sFile, "[MIS]", CompareMethod.Text) = 0 Then
            MIS.Visible = False
        End If
        If InStr(sFile, "[BCI]", CompareMethod.Text) = 0 Then
            BCI.Visible = False
        End If

        If InStr(sFile, "[COR]", CompareMethod.Text) = 0 Then
            COR.Visible = False
        End If
        If InStr(sFile, "[WLC]", CompareMethod.Text) = 0 Then
            WLC.Visible = False
        End If
        If InStr(sFile, "[QEB]", CompareMethod.Text) = 0 Then
            QEB.Visible = False
        End If
        If InStr(sFile, "[POR]", CompareMethod.Text) = 0 Then
            POR.Visible = False
        End If
        If InStr(sFile, "[BJC]", CompareMethod.Text) = 0 Then
            BJC.Visible = False
        End If
        If InStr(sFile, "[LAM]", CompareMethod.Text) = 0 Then
            LAM.Visible = False
        End If
        If InStr(sFile, "[PER]", CompareMethod.Text) = 0 Then
            PER.Visible = False
        End If
        If InStr(sFile, "[PER]", CompareMethod.Text) = 0 Then
            PEF.Visible = False
        End If
        ' LXM and NWW are driven by the [LXX] and [NWT] tags; the LXX and NWT controls are tested
        ' against those same tags further down, so each pair shows or hides as one.
        If InStr(sFile, "[LXX]", CompareMethod.Text) = 0 Then
            LXM.Visible = False
        End If
        If InStr(sFile, "[NWT]", CompareMethod.Text) = 0 Then
            NWW.Visible = False
        End If
        If InStr(sFile, "[GBT]", CompareMethod.Text) = 0 Then
            GBT.Visible = False
        End If
        If InStr(sFile, "[TBA]", CompareMethod.Text) = 0 Then
            TBA.Visible = False
        End If
        If InStr(sFile, "[TBA]", CompareMethod.Text) = 0 Then
            TBE.Visible = False
        End If
        If InStr(sFile, "[TBY]", CompareMethod.Text) = 0 Then
            TBY.Visible = False
        End If
        If InStr(sFile, "[TBY]", CompareMethod.Text) = 0 Then
            TYE.Visible = False
        End If
        If InStr(sFile, "[MIH]", CompareMethod.Text) = 0 Then
            MIH.Visible = False
        End If
        If InStr(sFile, "[MIH]", CompareMethod.Text) = 0 Then
            MIE.Visible = False
        End If
        If InStr(sFile, "[TOS]", CompareMethod.Text) = 0 Then
            TOS.Visible = False
        End If
        If InStr(sFile, "[TOS]", CompareMethod.Text) = 0 Then
            TOE.Visible = False
        End If
        If InStr(sFile, "[NETS]", CompareMethod.Text) = 0 Then
            NETS.Visible = False
        End If
        ' One missing tag can hide several controls at once: without [BSB], the controls BIB, BGB,
        ' BLB and BSB are all hidden.
        If InStr(sFile, "[BSB]", CompareMethod.Text) = 0 Then
            BIB.Visible = False
        End If
        If InStr(sFile, "[BSB]", CompareMethod.Text) = 0 Then
            BGB.Visible = False
        End If
        If InStr(sFile, "[BSB]", CompareMethod.Text) = 0 Then
            BLB.Visible = False
        End If
        If InStr(sFile, "[BSB]", CompareMethod.Text) = 0 Then
            BSB.Visible = False
        End If
        If InStr(sFile, "[S21]", CompareMethod.Text) = 0 Then
            S21.Visible = False
        End If
        If InStr(sFile, "[LSG]", CompareMethod.Text) = 0 Then
            LSG.Visible = False
        End If
        If InStr(sFile, "[BA]", CompareMethod.Text) = 0 Then
            BA.Visible = False
        End If
        If InStr(sFile, "[OLT]", CompareMethod.Text) = 0 Then
            OLT.Visible = False
        End If
        If InStr(sFile, "[BA]", CompareMethod.Text) = 0 Then
            BA.Visible = False
        End If
        If InStr(sFile, "[MRT]", CompareMethod.Text) = 0 Then
            MRT.Visible = False
        End If
        If InStr(sFile, "[CRP]", CompareMethod.Text) = 0 Then
            CRP.Visible = False
        End If
        If InStr(sFile, "[CHO]", CompareMethod.Text) = 0 Then
            CHO.Visible = False
        End If
        If InStr(sFile, "[DRB]", CompareMethod.Text) = 0 Then
            DRB.Visible = False
        End If
        If InStr(sFile, "[STA]", CompareMethod.Text) = 0 Then
            STA.Visible = False
        End If
        If InStr(sFile, "[BDE]", CompareMethod.Text) = 0 Then
            BDE.Visible = False
        End If
        If InStr(sFile, "[FIL]", CompareMethod.Text) = 0 Then
            FIL.Visible = False
        End If
        If InStr(sFile, "[SHT]", CompareMethod.Text) = 0 Then
            SHT.Visible = False
        End If
        If InStr(sFile, "[GEN]", CompareMethod.Text) = 0 Then
            GEN.Visible = False
        End If
        If InStr(sFile, "[GV]", CompareMethod.Text) = 0 Then
            GV.Visible = False
        End If
        If InStr(sFile, "[KJF]", CompareMethod.Text) = 0 Then
            KJF.Visible = False
        End If
        If InStr(sFile, "[LAU]", CompareMethod.Text) = 0 Then
            LAU.Visible = False
        End If
        If InStr(sFile, "[PC]", CompareMethod.Text) = 0 Then
            PC.Visible = False
        End If
        If InStr(sFile, "[PG]", CompareMethod.Text) = 0 Then
            PG.Visible = False
        End If
        If InStr(sFile, "[RIL]", CompareMethod.Text) = 0 Then
            RIL.Visible = False
        End If
        If InStr(sFile, "[ROY]", CompareMethod.Text) = 0 Then
            ROY.Visible = False
        End If
        If InStr(sFile, "[CAH]", CompareMethod.Text) = 0 Then
            CAH.Visible = False
        End If
        If InStr(sFile, "[SYN]", CompareMethod.Text) = 0 Then
            SYN.Visible = False
        End If
        If InStr(sFile, "[TRE]", CompareMethod.Text) = 0 Then
            TRE.Visible = False
        End If
        If InStr(sFile, "[CHO]", CompareMethod.Text) = 0 Then
            CHO.Visible = False
        End If
        If InStr(sFile, "[GIG]", CompareMethod.Text) = 0 Then
            GIG.Visible = False
        End If
        If InStr(sFile, "[VSX]", CompareMethod.Text) = 0 Then
            VSX.Visible = False
        End If
        If InStr(sFile, "[QEB]", CompareMethod.Text) = 0 Then
            QEB.Visible = False
        End If
        If InStr(sFile, "[OAN]", CompareMethod.Text) = 0 Then
            OAN.Visible = False
        End If
        If InStr(sFile, "[PEE]", CompareMethod.Text) = 0 Then
            PEV.Visible = False
        End If
        If InStr(sFile, "[SKG]", CompareMethod.Text) = 0 Then
            SKG.Visible = False
        End If
        If InStr(sFile, "[DLZ]", CompareMethod.Text) = 0 Then
            DLZ.Visible = False
        End If
        If InStr(sFile, "[PAR]", CompareMethod.Text) = 0 Then
            PAR.Visible = False
        End If
        If InStr(sFile, "[BGR]", CompareMethod.Text) = 0 Then
            BGR.Visible = False
        End If
        If InStr(sFile, "[NA27]", CompareMethod.Text) = 0 Then
            NA27.Visible = False
        End If
        If InStr(sFile, "[SBL]", CompareMethod.Text) = 0 Then
            SBL.Visible = False
        End If
        If InStr(sFile, "[LXX]", CompareMethod.Text) = 0 Then
            LXX.Visible = False
        End If
        If InStr(sFile, "[WH]", CompareMethod.Text) = 0 Then
            WH.Visible = False
        End If
        If InStr(sFile, "[TIS]", CompareMethod.Text) = 0 Then
            TIS.Visible = False
        End If
        If InStr(sFile, "[ALF]", CompareMethod.Text) = 0 Then
            ALF.Visible = False
        End If
        If InStr(sFile, "[VST]", CompareMethod.Text) = 0 Then
            VST.Visible = False
        End If
        If InStr(sFile, "[SCR]", CompareMethod.Text) = 0 Then
            SCR.Visible = False
        End If
        If InStr(sFile, "[STE]", CompareMethod.Text) = 0 Then
            STE.Visible = False
        End If
        If InStr(sFile, "[GM]", CompareMethod.Text) = 0 Then
            GM.Visible = False
        End If
        If InStr(sFile, "[BYZ]", CompareMethod.Text) = 0 Then
            BYZ.Visible = False
        End If
        If InStr(sFile, "[GPE]", CompareMethod.Text) = 0 Then
            GPE.Visible = False
        End If
        If InStr(sFile, "[F35]", CompareMethod.Text) = 0 Then
            F35.Visible = False
        End If
        If InStr(sFile, "[BEZ]", CompareMethod.Text) = 0 Then
            BEZ.Visible = False
        End If
        If InStr(sFile, "[BHS]", CompareMethod.Text) = 0 Then
            BHS.Visible = False
        End If
        If InStr(sFile, "[ALE]", CompareMethod.Text) = 0 Then
            ALE.Visible = False
        End If
        If InStr(sFile, "[PS]", CompareMethod.Text) = 0 Then
            PS.Visible = False
        End If
        If InStr(sFile, "[TAR]", CompareMethod.Text) = 0 Then
            TAR.Visible = False
        End If
        If InStr(sFile, "[HM]", CompareMethod.Text) = 0 Then
            HM.Visible = False
        End If
        If InStr(sFile, "[TOV]", CompareMethod.Text) = 0 Then
            TOV.Visible = False
        End If
        If InStr(sFile, "[PES]", CompareMethod.Text) = 0 Then
            PES.Visible = False
        End If
        If InStr(sFile, "[SHT]", CompareMethod.Text) = 0 Then
            SHT.Visible = False
        End If
        If InStr(sFile, "[VUL]", CompareMethod.Text) = 0 Then
            VUL.Visible = False
        End If
        If InStr(sFile, "[CLEM]", CompareMethod.Text) = 0 Then
            CLEM.Visible = False
        End If
        If InStr(sFile, "[VLA]", CompareMethod.Text) = 0 Then
            VLA.Visible = False
        End If
        If InStr(sFile, "[NOV]", CompareMethod.Text) = 0 Then
            NOV.Visible = False
        End If
        If InStr(sFile, "[NET]", CompareMethod.Text) = 0 Then
            NET.Visible = False
        End If
        If InStr(sFile, "[BRE]", CompareMethod.Text) = 0 Then
            BRE.Visible = False
        End If
        If InStr(sFile, "[ASV]", CompareMethod.Text) = 0 Then
            ASV.Visible = False
        End If
        If InStr(sFile, "[BBE]", CompareMethod.Text) = 0 Then
            BBE.Visible = False
        End If
        If InStr(sFile, "[CJB]", CompareMethod.Text) = 0 Then
            CJB.Visible = False
        End If
        If InStr(sFile, "[JPS]", CompareMethod.Text) = 0 Then
            JPS.Visible = False
        End If
        If InStr(sFile, "[NHEB]", CompareMethod.Text) = 0 Then
            NHEB.Visible = False
        End If
        If InStr(sFile, "[ESV]", CompareMethod.Text) = 0 Then
            ESV.Visible = False
        End If
        If InStr(sFile, "[NIV]", CompareMethod.Text) = 0 Then
            NIV.Visible = False
        End If
        If InStr(sFile, "[SAH]", CompareMethod.Text) = 0 Then
            SAH.Visible = False
        End If
        If InStr(sFile, "[BOH]", CompareMethod.Text) = 0 Then
            BOH.Visible = False
        End If
        If InStr(sFile, "[RIV]", CompareMethod.Text) = 0 Then
            RIV.Visible = False
        End If
        If InStr(sFile, "[SCH]", CompareMethod.Text) = 0 Then
            SCH.Visible = False
        End If
        If InStr(sFile, "[SVD]", CompareMethod.Text) = 0 Then
            SVD.Visible = False
        End If
        If InStr(sFile, "[RSB]", CompareMethod.Text) = 0 Then
            RSB.Visible = False
        End If
        If InStr(sFile, "[VRV]", CompareMethod.Text) = 0 Then
            VRV.Visible = False
        End If
        If InStr(sFile, "[CUT]", CompareMethod.Text) = 0 Then
            CUT.Visible = False
        End If
        If InStr(sFile, "[CAL]", CompareMethod.Text) = 0 Then
            CAL.Visible = False
        End If
        If InStr(sFile, "[CAG]", CompareMethod.Text) = 0 Then
            CAG.Visible = False
        End If
        If InStr(sFile, "[OTP]", CompareMethod.Text) = 0 Then
            OTP.Visible = False
        End If
        If InStr(sFile, "[JOS]", CompareMethod.Text) = 0 Then
            JOS.Visible = False
        End If
        If InStr(sFile, "[PHI]", CompareMethod.Text) = 0 Then
            PHI.Visible = False
        End If
        If InStr(sFile, "[APF]", CompareMethod.Text) = 0 Then
            APF.Visible = False
        End If
        If InStr(sFile, "[APO]", CompareMethod.Text) = 0 Then
            APO.Visible = False
        End If
        If InStr(sFile, "[APF]", CompareMethod.Text) = 0 Then
            APF.Visible = False
        End If
        ' PHIE shares the [PHI] tag with PHI, OPE shares [OTP] with OTP, and PLE shares [PLA] with
        ' PLA below, so each pair depends on a single folder.
        If InStr(sFile, "[PHI]", CompareMethod.Text) = 0 Then
            PHIE.Visible = False
        End If
        If InStr(sFile, "[APF]", CompareMethod.Text) = 0 Then
            APFE.Visible = False
        End If
        If InStr(sFile, "[BVT]", CompareMethod.Text) = 0 Then
            BVT.Visible = False
        End If
        If InStr(sFile, "[OTP]", CompareMethod.Text) = 0 Then
            OPE.Visible = False
        End If
        ' [JOS] governs JOSF, JOS and JOE, so all three show or hide together.
        If InStr(sFile, "[JOS]", CompareMethod.Text) = 0 Then
            JOE.Visible = False
        End If
        If InStr(sFile, "[GRI]", CompareMethod.Text) = 0 Then
            GRI.Visible = False
        End If
        If InStr(sFile, "[LOJ]", CompareMethod.Text) = 0 Then
            LOJ.Visible = False
        End If
        If InStr(sFile, "[LEI]", CompareMethod.Text) = 0 Then
            LEI.Visible = False
        End If
        If InStr(sFile, "[SHY]", CompareMethod.Text) = 0 Then
            SHY.Visible = False
        End If
        If InStr(sFile, "[NWT]", CompareMethod.Text) = 0 Then
            NWT.Visible = False
        End If
        If InStr(sFile, "[LAB]", CompareMethod.Text) = 0 Then
            LAB.Visible = False
        End If
        If InStr(sFile, "[APB]", CompareMethod.Text) = 0 Then
            APB.Visible = False
        End If
        If InStr(sFile, "[OKE]", CompareMethod.Text) = 0 Then
            OKE.Visible = False
        End If
        If InStr(sFile, "[PJE]", CompareMethod.Text) = 0 Then
            PJE.Visible = False
        End If
        If InStr(sFile, "[ETH]", CompareMethod.Text) = 0 Then
            ETH.Visible = False
        End If
        If InStr(sFile, "[PLA]", CompareMethod.Text) = 0 Then
            PLA.Visible = False
        End If
        If InStr(sFile, "[PLA]", CompareMethod.Text) = 0 Then
            PLE.Visible = False
        End If


        ' Every subfolder is counted, including any whose tag has no control on this form. For
        ' example, 12 subfolders found give a label reading "9 modules.".
        icpt = icpt - 3 'Pour retirer les trois répertoires standard
        ' The text goes to frmMain's Info control. Refresh repaints frmMain immediately, so the
        ' count is visible while this form is still loading.
        Bible_Parser.frmMain.Info.Text = icpt.ToString & " modules."
        frmMain.Refresh()
    End Sub

    ''' <summary>
    ''' p1 is the picture's file name without extension, so "LSG" gives
    ''' ...\tools\pics\versions\LSG.jpg. The form is hidden first, so it stays hidden even when the
    ''' picture is missing and the method returns early.
    ''' </summary>
    Private Sub CC_LancerVersion(ByVal p1 As String)
        Me.Hide()
        Dim chemin As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & p1 & ".jpg"
        ' When the picture file is absent, the method stops after the message. No book list is
        ' filled and no version is read, so nothing on the main form is changed by this call.
        If Not File.Exists(chemin) Then
            MessageBox.Show("Le fichier " & chemin & " n'existe pas.", "Fichier inexistant", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' On Windows the directory separator is already a backslash, so Replace leaves the path
        ' unchanged there. PictureBox.Load reads the file synchronously and throws if the file
        ' cannot be read as an image.
        Bible_Parser.frmMain.pctVersion.Load(chemin.Replace("\"c, IO.Path.DirectorySeparatorChar))

        ' Reached only after the picture check has passed, so a version without a picture never
        ' refills the book list.
        Call fctNavigationGenerale.RemplirLivres()

        'On vérifie s'il s'agit d'une version Unbound ou non
        Me.Visible = False
        ' The three values start as False, False and an empty string, and are passed to
        ' frmMain.DeterminerMethodeLecture together with frmMain.txtVersion.Text rather than p1.
        ' Only bolUnbound is tested afterwards, so the classic reader runs unless that call
        ' changes it.
        Dim bolUnbound As Boolean = False
        Dim bolSQLite As Boolean = False
        Dim strNomVersion As String = ""
        ' The version text comes from the main form's text box, which SurvolTabChoixCorpus empties
        ' on every tab hover.
        frmMain.DeterminerMethodeLecture(frmMain.txtVersion.Text, bolSQLite, bolUnbound, strNomVersion)
        ' Exactly one reader runs: LireBibleViaUnbound when bolUnbound is True,
        ' LireBibleViaClassique otherwise; bolSQLite plays no part in this choice.
        If bolUnbound Then
            frmMain.LireBibleViaUnbound()
        Else
            frmMain.LireBibleViaClassique()
        End If
        ' LayoutMdi is called on this form and tiles its MDI child windows side by side. Focus
        ' then moves to the main form's concordance box, so typing goes there next.
        LayoutMdi(MdiLayout.TileVertical)
        frmMain.txtConcordance.Focus()
    End Sub


    ''' <summary>
    ''' One handler serves the MouseHover event of all three tab pages. WinForms raises that event
    ''' once the pointer rests on a page, and again only after it leaves and comes back. The handler
    ''' clears the same info labels as the load handler.
    ''' </summary>
    Sub SurvolTabChoixCorpus(sender As Object, e As System.EventArgs) Handles TabPage3.MouseHover, TabPage2.MouseHover, TabPage1.MouseHover
        lblInfo.Text = ""
        lblnfoGr.Text = ""
        lblInfoHeb.Text = ""
        lblInfoEn.Text = ""
        lblInfoLat.Text = ""
        ' Clearing this box on the main form discards any version text set before the hover. A
        ' later CC_LancerVersion call then hands an empty string to DeterminerMethodeLecture
        ' unless the box is filled again.
        frmMain.txtVersion.Text = ""
        lblNB.Text = ""
        lblInfoAutre.Text = ""
    End Sub

End Class
