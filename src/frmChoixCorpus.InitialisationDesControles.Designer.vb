Partial Class frmChoixCorpus
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChoixCorpus))
        Me.imgCC = New System.Windows.Forms.ImageList(Me.components)
        Me.Latin = New System.Windows.Forms.TabPage()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.VUL = New System.Windows.Forms.PictureBox()
        Me.CLEM = New System.Windows.Forms.PictureBox()
        Me.NOV = New System.Windows.Forms.PictureBox()
        Me.VLA = New System.Windows.Forms.PictureBox()
        Me.VSX = New System.Windows.Forms.PictureBox()
        Me.lblInfoLat = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.FlowLayoutPanel5 = New System.Windows.Forms.FlowLayoutPanel()
        Me.PAR2 = New System.Windows.Forms.PictureBox()
        Me.BHS = New System.Windows.Forms.PictureBox()
        Me.WLC = New System.Windows.Forms.PictureBox()
        Me.SHO = New System.Windows.Forms.PictureBox()
        Me.ALE = New System.Windows.Forms.PictureBox()
        Me.TOV = New System.Windows.Forms.PictureBox()
        Me.CAL = New System.Windows.Forms.PictureBox()
        Me.TAR = New System.Windows.Forms.PictureBox()
        Me.PEE = New System.Windows.Forms.PictureBox()
        Me.PES = New System.Windows.Forms.PictureBox()
        Me.PS = New System.Windows.Forms.PictureBox()
        Me.HM = New System.Windows.Forms.PictureBox()
        Me.SKG = New System.Windows.Forms.PictureBox()
        Me.DLZ = New System.Windows.Forms.PictureBox()
        Me.SHT = New System.Windows.Forms.PictureBox()
        Me.PEV = New System.Windows.Forms.PictureBox()
        Me.LEI = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblInfoHeb = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.flow = New System.Windows.Forms.FlowLayoutPanel()
        Me.LSG = New System.Windows.Forms.PictureBox()
        Me.TMN = New System.Windows.Forms.PictureBox()
        Me.NBS = New System.Windows.Forms.PictureBox()
        Me.JER = New System.Windows.Forms.PictureBox()
        Me.BA = New System.Windows.Forms.PictureBox()
        Me.TOB = New System.Windows.Forms.PictureBox()
        Me.S21 = New System.Windows.Forms.PictureBox()
        Me.BFC = New System.Windows.Forms.PictureBox()
        Me.OLT = New System.Windows.Forms.PictureBox()
        Me.FIL = New System.Windows.Forms.PictureBox()
        Me.CRP = New System.Windows.Forms.PictureBox()
        Me.GBT = New System.Windows.Forms.PictureBox()
        Me.ZK = New System.Windows.Forms.PictureBox()
        Me.CAH = New System.Windows.Forms.PictureBox()
        Me.PDV = New System.Windows.Forms.PictureBox()
        Me.DRB = New System.Windows.Forms.PictureBox()
        Me.STA = New System.Windows.Forms.PictureBox()
        Me.PG = New System.Windows.Forms.PictureBox()
        Me.MRT = New System.Windows.Forms.PictureBox()
        Me.RIL = New System.Windows.Forms.PictureBox()
        Me.BDE = New System.Windows.Forms.PictureBox()
        Me.BDL = New System.Windows.Forms.PictureBox()
        Me.GEN = New System.Windows.Forms.PictureBox()
        Me.GV = New System.Windows.Forms.PictureBox()
        Me.KJF = New System.Windows.Forms.PictureBox()
        Me.LAU = New System.Windows.Forms.PictureBox()
        Me.NEG = New System.Windows.Forms.PictureBox()
        Me.PC = New System.Windows.Forms.PictureBox()
        Me.ROY = New System.Windows.Forms.PictureBox()
        Me.SEM = New System.Windows.Forms.PictureBox()
        Me.SYN = New System.Windows.Forms.PictureBox()
        Me.TRE = New System.Windows.Forms.PictureBox()
        Me.BDP = New System.Windows.Forms.PictureBox()
        Me.CHO = New System.Windows.Forms.PictureBox()
        Me.GIG = New System.Windows.Forms.PictureBox()
        Me.VVF = New System.Windows.Forms.PictureBox()
        Me.BJC = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Autre = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.flow_grec = New System.Windows.Forms.FlowLayoutPanel()
        Me.PAR = New System.Windows.Forms.PictureBox()
        Me.BGR = New System.Windows.Forms.PictureBox()
        Me.NA27 = New System.Windows.Forms.PictureBox()
        Me.SBL = New System.Windows.Forms.PictureBox()
        Me.LXX = New System.Windows.Forms.PictureBox()
        Me.LXM = New System.Windows.Forms.PictureBox()
        Me.WH = New System.Windows.Forms.PictureBox()
        Me.TIS = New System.Windows.Forms.PictureBox()
        Me.ALF = New System.Windows.Forms.PictureBox()
        Me.VST = New System.Windows.Forms.PictureBox()
        Me.SCR = New System.Windows.Forms.PictureBox()
        Me.STE = New System.Windows.Forms.PictureBox()
        Me.GM = New System.Windows.Forms.PictureBox()
        Me.BAM = New System.Windows.Forms.PictureBox()
        Me.BYZ = New System.Windows.Forms.PictureBox()
        Me.GRI = New System.Windows.Forms.PictureBox()
        Me.GPE = New System.Windows.Forms.PictureBox()
        Me.F35 = New System.Windows.Forms.PictureBox()
        Me.VGH = New System.Windows.Forms.PictureBox()
        Me.BEZ = New System.Windows.Forms.PictureBox()
        Me.BGB = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblnfoGr = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.NET = New System.Windows.Forms.PictureBox()
        Me.LEB = New System.Windows.Forms.PictureBox()
        Me.APB = New System.Windows.Forms.PictureBox()
        Me.NETS = New System.Windows.Forms.PictureBox()
        Me.BRE = New System.Windows.Forms.PictureBox()
        Me.ASV = New System.Windows.Forms.PictureBox()
        Me.QEB = New System.Windows.Forms.PictureBox()
        Me.CJB = New System.Windows.Forms.PictureBox()
        Me.NHEB = New System.Windows.Forms.PictureBox()
        Me.JPS = New System.Windows.Forms.PictureBox()
        Me.ESV = New System.Windows.Forms.PictureBox()
        Me.NIV = New System.Windows.Forms.PictureBox()
        Me.BBE = New System.Windows.Forms.PictureBox()
        Me.NWW = New System.Windows.Forms.PictureBox()
        Me.NWT = New System.Windows.Forms.PictureBox()
        Me.OKE = New System.Windows.Forms.PictureBox()
        Me.PJE = New System.Windows.Forms.PictureBox()
        Me.ETH = New System.Windows.Forms.PictureBox()
        Me.LAM = New System.Windows.Forms.PictureBox()
        Me.OAN = New System.Windows.Forms.PictureBox()
        Me.BSB = New System.Windows.Forms.PictureBox()
        Me.BLB = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblInfoEn = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.SAH = New System.Windows.Forms.PictureBox()
        Me.RIV = New System.Windows.Forms.PictureBox()
        Me.SVD = New System.Windows.Forms.PictureBox()
        Me.SCH = New System.Windows.Forms.PictureBox()
        Me.CUT = New System.Windows.Forms.PictureBox()
        Me.VRV = New System.Windows.Forms.PictureBox()
        Me.RSB = New System.Windows.Forms.PictureBox()
        Me.BOH = New System.Windows.Forms.PictureBox()
        Me.BCI = New System.Windows.Forms.PictureBox()
        Me.COR = New System.Windows.Forms.PictureBox()
        Me.POR = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblInfoAutre = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.CAG = New System.Windows.Forms.PictureBox()
        Me.PLA = New System.Windows.Forms.PictureBox()
        Me.PLE = New System.Windows.Forms.PictureBox()
        Me.OTP = New System.Windows.Forms.PictureBox()
        Me.OPE = New System.Windows.Forms.PictureBox()
        Me.JOS = New System.Windows.Forms.PictureBox()
        Me.JOSF = New System.Windows.Forms.PictureBox()
        Me.JOE = New System.Windows.Forms.PictureBox()
        Me.BVT = New System.Windows.Forms.PictureBox()
        Me.PHI = New System.Windows.Forms.PictureBox()
        Me.PHIE = New System.Windows.Forms.PictureBox()
        Me.APF = New System.Windows.Forms.PictureBox()
        Me.AFP = New System.Windows.Forms.PictureBox()
        Me.APFE = New System.Windows.Forms.PictureBox()
        Me.APG = New System.Windows.Forms.PictureBox()
        Me.APO = New System.Windows.Forms.PictureBox()
        Me.PER = New System.Windows.Forms.PictureBox()
        Me.PEF = New System.Windows.Forms.PictureBox()
        Me.ANF = New System.Windows.Forms.PictureBox()
        Me.LOJ = New System.Windows.Forms.PictureBox()
        Me.SHY = New System.Windows.Forms.PictureBox()
        Me.LAB = New System.Windows.Forms.PictureBox()
        Me.QSM = New System.Windows.Forms.PictureBox()
        Me.MIS = New System.Windows.Forms.PictureBox()
        Me.TBA = New System.Windows.Forms.PictureBox()
        Me.TBE = New System.Windows.Forms.PictureBox()
        Me.TBY = New System.Windows.Forms.PictureBox()
        Me.TYE = New System.Windows.Forms.PictureBox()
        Me.MIH = New System.Windows.Forms.PictureBox()
        Me.MIE = New System.Windows.Forms.PictureBox()
        Me.TOS = New System.Windows.Forms.PictureBox()
        Me.TOE = New System.Windows.Forms.PictureBox()
        Me.lblNB = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BIB = New System.Windows.Forms.PictureBox()
        Me.Latin.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        CType(Me.VUL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CLEM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NOV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VLA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VSX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.FlowLayoutPanel5.SuspendLayout()
        CType(Me.PAR2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WLC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SHO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ALE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TOV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TAR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SKG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DLZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SHT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LEI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.flow.SuspendLayout()
        CType(Me.LSG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TMN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NBS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JER, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TOB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.S21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BFC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OLT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FIL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GBT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ZK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CAH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PDV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DRB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.STA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MRT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RIL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BDE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BDL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GEN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KJF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LAU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NEG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ROY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SYN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TRE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BDP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CHO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GIG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VVF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BJC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Autre.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.flow_grec.SuspendLayout()
        CType(Me.PAR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NA27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LXX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LXM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ALF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VST, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SCR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.STE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BAM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BYZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GRI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GPE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.F35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VGH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BEZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        CType(Me.NET, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LEB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.APB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NETS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BRE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ASV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QEB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CJB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NHEB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ESV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NIV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BBE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NWW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NWT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OKE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PJE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ETH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LAM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OAN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BSB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BLB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.SAH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RIV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SVD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SCH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CUT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VRV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RSB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BOH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BCI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.COR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.CAG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PLA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PLE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OPE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JOS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JOSF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JOE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BVT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PHI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PHIE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.APF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AFP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.APFE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.APG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.APO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PER, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ANF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LOJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SHY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LAB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QSM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TYE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MIH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MIE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TOS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TOE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BIB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgCC
        '
        Me.imgCC.ImageStream = CType(resources.GetObject("imgCC.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCC.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCC.Images.SetKeyName(0, "BA.jpg")
        Me.imgCC.Images.SetKeyName(1, "BDE.jpg")
        Me.imgCC.Images.SetKeyName(2, "BDL.jpg")
        Me.imgCC.Images.SetKeyName(3, "BDP.jpg")
        Me.imgCC.Images.SetKeyName(4, "BFC.jpg")
        Me.imgCC.Images.SetKeyName(5, "BJ.jpg")
        Me.imgCC.Images.SetKeyName(6, "CAH.jpg")
        Me.imgCC.Images.SetKeyName(7, "CHO.jpg")
        Me.imgCC.Images.SetKeyName(8, "COL.jpg")
        Me.imgCC.Images.SetKeyName(9, "CRP.jpg")
        Me.imgCC.Images.SetKeyName(10, "DRB.jpg")
        Me.imgCC.Images.SetKeyName(11, "FIL.jpg")
        Me.imgCC.Images.SetKeyName(12, "GEN.jpg")
        Me.imgCC.Images.SetKeyName(13, "GIG.jpg")
        Me.imgCC.Images.SetKeyName(14, "Glaire.png")
        Me.imgCC.Images.SetKeyName(15, "GV.jpg")
        Me.imgCC.Images.SetKeyName(16, "JFB.jpg")
        Me.imgCC.Images.SetKeyName(17, "KAD.jpg")
        Me.imgCC.Images.SetKeyName(18, "KJF.jpg")
        Me.imgCC.Images.SetKeyName(19, "LAU.jpg")
        Me.imgCC.Images.SetKeyName(20, "LSG.jpg")
        Me.imgCC.Images.SetKeyName(21, "LXX.jpg")
        Me.imgCC.Images.SetKeyName(22, "MAR.jpg")
        Me.imgCC.Images.SetKeyName(23, "MHC.jpg")
        Me.imgCC.Images.SetKeyName(24, "MRT.jpg")
        Me.imgCC.Images.SetKeyName(25, "NBS.jpg")
        Me.imgCC.Images.SetKeyName(26, "NEG.jpg")
        Me.imgCC.Images.SetKeyName(27, "NIV.jpg")
        Me.imgCC.Images.SetKeyName(28, "OLT.jpg")
        Me.imgCC.Images.SetKeyName(29, "OST.jpg")
        Me.imgCC.Images.SetKeyName(30, "PC.jpg")
        Me.imgCC.Images.SetKeyName(31, "PDV.jpg")
        Me.imgCC.Images.SetKeyName(32, "PES.jpg")
        Me.imgCC.Images.SetKeyName(33, "PG.jpg")
        Me.imgCC.Images.SetKeyName(34, "P-G.png")
        Me.imgCC.Images.SetKeyName(35, "PV.jpg")
        Me.imgCC.Images.SetKeyName(36, "RAB.jpg")
        Me.imgCC.Images.SetKeyName(37, "RIL.jpg")
        Me.imgCC.Images.SetKeyName(38, "RWP.jpg")
        Me.imgCC.Images.SetKeyName(39, "S21.jpg")
        Me.imgCC.Images.SetKeyName(40, "SAC.jpg")
        Me.imgCC.Images.SetKeyName(41, "SBLGNT.jpg")
        Me.imgCC.Images.SetKeyName(42, "SEM.jpg")
        Me.imgCC.Images.SetKeyName(43, "STA.jpg")
        Me.imgCC.Images.SetKeyName(44, "SYN.jpg")
        Me.imgCC.Images.SetKeyName(45, "TMN.jpg")
        Me.imgCC.Images.SetKeyName(46, "TOB.jpg")
        Me.imgCC.Images.SetKeyName(47, "TRE.jpg")
        '
        'Latin
        '
        Me.Latin.Controls.Add(Me.FlowLayoutPanel4)
        Me.Latin.Controls.Add(Me.lblInfoLat)
        Me.Latin.Controls.Add(Me.Label4)
        Me.Latin.Location = New System.Drawing.Point(4, 25)
        Me.Latin.Margin = New System.Windows.Forms.Padding(4)
        Me.Latin.Name = "Latin"
        Me.Latin.Padding = New System.Windows.Forms.Padding(4)
        Me.Latin.Size = New System.Drawing.Size(911, 457)
        Me.Latin.TabIndex = 3
        Me.Latin.Text = "Latin"
        Me.Latin.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.AutoScroll = True
        Me.FlowLayoutPanel4.Controls.Add(Me.VUL)
        Me.FlowLayoutPanel4.Controls.Add(Me.CLEM)
        Me.FlowLayoutPanel4.Controls.Add(Me.NOV)
        Me.FlowLayoutPanel4.Controls.Add(Me.VLA)
        Me.FlowLayoutPanel4.Controls.Add(Me.VSX)
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(11, 7)
        Me.FlowLayoutPanel4.Margin = New System.Windows.Forms.Padding(4)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(856, 415)
        Me.FlowLayoutPanel4.TabIndex = 15
        '
        'VUL
        '
        Me.VUL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.VUL.Image = CType(resources.GetObject("VUL.Image"), System.Drawing.Image)
        Me.VUL.Location = New System.Drawing.Point(4, 4)
        Me.VUL.Margin = New System.Windows.Forms.Padding(4)
        Me.VUL.Name = "VUL"
        Me.VUL.Size = New System.Drawing.Size(113, 153)
        Me.VUL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.VUL.TabIndex = 11
        Me.VUL.TabStop = False
        '
        'CLEM
        '
        Me.CLEM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CLEM.Image = CType(resources.GetObject("CLEM.Image"), System.Drawing.Image)
        Me.CLEM.Location = New System.Drawing.Point(125, 4)
        Me.CLEM.Margin = New System.Windows.Forms.Padding(4)
        Me.CLEM.Name = "CLEM"
        Me.CLEM.Size = New System.Drawing.Size(113, 153)
        Me.CLEM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CLEM.TabIndex = 14
        Me.CLEM.TabStop = False
        '
        'NOV
        '
        Me.NOV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NOV.Image = CType(resources.GetObject("NOV.Image"), System.Drawing.Image)
        Me.NOV.Location = New System.Drawing.Point(246, 4)
        Me.NOV.Margin = New System.Windows.Forms.Padding(4)
        Me.NOV.Name = "NOV"
        Me.NOV.Size = New System.Drawing.Size(113, 153)
        Me.NOV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NOV.TabIndex = 12
        Me.NOV.TabStop = False
        '
        'VLA
        '
        Me.VLA.Cursor = System.Windows.Forms.Cursors.No
        Me.VLA.Image = CType(resources.GetObject("VLA.Image"), System.Drawing.Image)
        Me.VLA.Location = New System.Drawing.Point(367, 4)
        Me.VLA.Margin = New System.Windows.Forms.Padding(4)
        Me.VLA.Name = "VLA"
        Me.VLA.Size = New System.Drawing.Size(113, 153)
        Me.VLA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.VLA.TabIndex = 13
        Me.VLA.TabStop = False
        Me.VLA.Visible = False
        '
        'VSX
        '
        Me.VSX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.VSX.Image = CType(resources.GetObject("VSX.Image"), System.Drawing.Image)
        Me.VSX.Location = New System.Drawing.Point(488, 4)
        Me.VSX.Margin = New System.Windows.Forms.Padding(4)
        Me.VSX.Name = "VSX"
        Me.VSX.Size = New System.Drawing.Size(113, 153)
        Me.VSX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.VSX.TabIndex = 15
        Me.VSX.TabStop = False
        '
        'lblInfoLat
        '
        Me.lblInfoLat.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblInfoLat.AutoSize = True
        Me.lblInfoLat.Font = New System.Drawing.Font("Georgia", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoLat.Location = New System.Drawing.Point(27, 426)
        Me.lblInfoLat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfoLat.Name = "lblInfoLat"
        Me.lblInfoLat.Size = New System.Drawing.Size(469, 29)
        Me.lblInfoLat.TabIndex = 10
        Me.lblInfoLat.Text = "XXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(880, 0)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 29)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "X"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.FlowLayoutPanel5)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.lblInfoHeb)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Size = New System.Drawing.Size(911, 457)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Hébreu"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel5
        '
        Me.FlowLayoutPanel5.AutoScroll = True
        Me.FlowLayoutPanel5.Controls.Add(Me.PAR2)
        Me.FlowLayoutPanel5.Controls.Add(Me.BHS)
        Me.FlowLayoutPanel5.Controls.Add(Me.WLC)
        Me.FlowLayoutPanel5.Controls.Add(Me.SHO)
        Me.FlowLayoutPanel5.Controls.Add(Me.ALE)
        Me.FlowLayoutPanel5.Controls.Add(Me.TOV)
        Me.FlowLayoutPanel5.Controls.Add(Me.CAL)
        Me.FlowLayoutPanel5.Controls.Add(Me.TAR)
        Me.FlowLayoutPanel5.Controls.Add(Me.PEE)
        Me.FlowLayoutPanel5.Controls.Add(Me.PES)
        Me.FlowLayoutPanel5.Controls.Add(Me.PS)
        Me.FlowLayoutPanel5.Controls.Add(Me.HM)
        Me.FlowLayoutPanel5.Controls.Add(Me.SKG)
        Me.FlowLayoutPanel5.Controls.Add(Me.DLZ)
        Me.FlowLayoutPanel5.Controls.Add(Me.SHT)
        Me.FlowLayoutPanel5.Controls.Add(Me.PEV)
        Me.FlowLayoutPanel5.Controls.Add(Me.LEI)
        Me.FlowLayoutPanel5.Location = New System.Drawing.Point(11, 7)
        Me.FlowLayoutPanel5.Margin = New System.Windows.Forms.Padding(4)
        Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
        Me.FlowLayoutPanel5.Size = New System.Drawing.Size(873, 411)
        Me.FlowLayoutPanel5.TabIndex = 21
        '
        'PAR2
        '
        Me.PAR2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PAR2.Image = My.Resources.Resources.PAR
        Me.PAR2.Location = New System.Drawing.Point(4, 4)
        Me.PAR2.Margin = New System.Windows.Forms.Padding(4)
        Me.PAR2.Name = "PAR2"
        Me.PAR2.Size = New System.Drawing.Size(113, 153)
        Me.PAR2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PAR2.TabIndex = 12
        Me.PAR2.TabStop = False
        '
        'BHS
        '
        Me.BHS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BHS.Image = CType(resources.GetObject("BHS.Image"), System.Drawing.Image)
        Me.BHS.Location = New System.Drawing.Point(125, 4)
        Me.BHS.Margin = New System.Windows.Forms.Padding(4)
        Me.BHS.Name = "BHS"
        Me.BHS.Size = New System.Drawing.Size(113, 153)
        Me.BHS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BHS.TabIndex = 1
        Me.BHS.TabStop = False
        '
        'WLC
        '
        Me.WLC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.WLC.Image = CType(resources.GetObject("WLC.Image"), System.Drawing.Image)
        Me.WLC.Location = New System.Drawing.Point(246, 4)
        Me.WLC.Margin = New System.Windows.Forms.Padding(4)
        Me.WLC.Name = "WLC"
        Me.WLC.Size = New System.Drawing.Size(113, 153)
        Me.WLC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.WLC.TabIndex = 21
        Me.WLC.TabStop = False
        '
        'SHO
        '
        Me.SHO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SHO.Image = CType(resources.GetObject("SHO.Image"), System.Drawing.Image)
        Me.SHO.Location = New System.Drawing.Point(367, 4)
        Me.SHO.Margin = New System.Windows.Forms.Padding(4)
        Me.SHO.Name = "SHO"
        Me.SHO.Size = New System.Drawing.Size(113, 153)
        Me.SHO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SHO.TabIndex = 19
        Me.SHO.TabStop = False
        '
        'ALE
        '
        Me.ALE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ALE.Image = CType(resources.GetObject("ALE.Image"), System.Drawing.Image)
        Me.ALE.Location = New System.Drawing.Point(488, 4)
        Me.ALE.Margin = New System.Windows.Forms.Padding(4)
        Me.ALE.Name = "ALE"
        Me.ALE.Size = New System.Drawing.Size(113, 153)
        Me.ALE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ALE.TabIndex = 2
        Me.ALE.TabStop = False
        '
        'TOV
        '
        Me.TOV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TOV.Image = CType(resources.GetObject("TOV.Image"), System.Drawing.Image)
        Me.TOV.Location = New System.Drawing.Point(609, 4)
        Me.TOV.Margin = New System.Windows.Forms.Padding(4)
        Me.TOV.Name = "TOV"
        Me.TOV.Size = New System.Drawing.Size(113, 153)
        Me.TOV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TOV.TabIndex = 13
        Me.TOV.TabStop = False
        '
        'CAL
        '
        Me.CAL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CAL.Image = CType(resources.GetObject("CAL.Image"), System.Drawing.Image)
        Me.CAL.Location = New System.Drawing.Point(730, 4)
        Me.CAL.Margin = New System.Windows.Forms.Padding(4)
        Me.CAL.Name = "CAL"
        Me.CAL.Size = New System.Drawing.Size(113, 153)
        Me.CAL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CAL.TabIndex = 17
        Me.CAL.TabStop = False
        '
        'TAR
        '
        Me.TAR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TAR.Image = CType(resources.GetObject("TAR.Image"), System.Drawing.Image)
        Me.TAR.Location = New System.Drawing.Point(4, 165)
        Me.TAR.Margin = New System.Windows.Forms.Padding(4)
        Me.TAR.Name = "TAR"
        Me.TAR.Size = New System.Drawing.Size(113, 153)
        Me.TAR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TAR.TabIndex = 10
        Me.TAR.TabStop = False
        '
        'PEE
        '
        Me.PEE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PEE.Image = CType(resources.GetObject("PEE.Image"), System.Drawing.Image)
        Me.PEE.Location = New System.Drawing.Point(125, 165)
        Me.PEE.Margin = New System.Windows.Forms.Padding(4)
        Me.PEE.Name = "PEE"
        Me.PEE.Size = New System.Drawing.Size(113, 153)
        Me.PEE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PEE.TabIndex = 22
        Me.PEE.TabStop = False
        '
        'PES
        '
        Me.PES.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PES.Image = CType(resources.GetObject("PES.Image"), System.Drawing.Image)
        Me.PES.Location = New System.Drawing.Point(246, 165)
        Me.PES.Margin = New System.Windows.Forms.Padding(4)
        Me.PES.Name = "PES"
        Me.PES.Size = New System.Drawing.Size(113, 153)
        Me.PES.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PES.TabIndex = 15
        Me.PES.TabStop = False
        '
        'PS
        '
        Me.PS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PS.Image = CType(resources.GetObject("PS.Image"), System.Drawing.Image)
        Me.PS.Location = New System.Drawing.Point(367, 165)
        Me.PS.Margin = New System.Windows.Forms.Padding(4)
        Me.PS.Name = "PS"
        Me.PS.Size = New System.Drawing.Size(113, 153)
        Me.PS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PS.TabIndex = 9
        Me.PS.TabStop = False
        '
        'HM
        '
        Me.HM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HM.Image = CType(resources.GetObject("HM.Image"), System.Drawing.Image)
        Me.HM.Location = New System.Drawing.Point(488, 165)
        Me.HM.Margin = New System.Windows.Forms.Padding(4)
        Me.HM.Name = "HM"
        Me.HM.Size = New System.Drawing.Size(113, 153)
        Me.HM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.HM.TabIndex = 7
        Me.HM.TabStop = False
        '
        'SKG
        '
        Me.SKG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SKG.Image = CType(resources.GetObject("SKG.Image"), System.Drawing.Image)
        Me.SKG.Location = New System.Drawing.Point(609, 165)
        Me.SKG.Margin = New System.Windows.Forms.Padding(4)
        Me.SKG.Name = "SKG"
        Me.SKG.Size = New System.Drawing.Size(113, 153)
        Me.SKG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SKG.TabIndex = 23
        Me.SKG.TabStop = False
        '
        'DLZ
        '
        Me.DLZ.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DLZ.Image = CType(resources.GetObject("DLZ.Image"), System.Drawing.Image)
        Me.DLZ.Location = New System.Drawing.Point(730, 165)
        Me.DLZ.Margin = New System.Windows.Forms.Padding(4)
        Me.DLZ.Name = "DLZ"
        Me.DLZ.Size = New System.Drawing.Size(113, 153)
        Me.DLZ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.DLZ.TabIndex = 24
        Me.DLZ.TabStop = False
        '
        'SHT
        '
        Me.SHT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SHT.Image = CType(resources.GetObject("SHT.Image"), System.Drawing.Image)
        Me.SHT.Location = New System.Drawing.Point(4, 326)
        Me.SHT.Margin = New System.Windows.Forms.Padding(4)
        Me.SHT.Name = "SHT"
        Me.SHT.Size = New System.Drawing.Size(113, 153)
        Me.SHT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SHT.TabIndex = 16
        Me.SHT.TabStop = False
        '
        'PEV
        '
        Me.PEV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PEV.Image = CType(resources.GetObject("PEV.Image"), System.Drawing.Image)
        Me.PEV.Location = New System.Drawing.Point(125, 326)
        Me.PEV.Margin = New System.Windows.Forms.Padding(4)
        Me.PEV.Name = "PEV"
        Me.PEV.Size = New System.Drawing.Size(113, 153)
        Me.PEV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PEV.TabIndex = 18
        Me.PEV.TabStop = False
        '
        'LEI
        '
        Me.LEI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LEI.Image = CType(resources.GetObject("LEI.Image"), System.Drawing.Image)
        Me.LEI.Location = New System.Drawing.Point(246, 326)
        Me.LEI.Margin = New System.Windows.Forms.Padding(4)
        Me.LEI.Name = "LEI"
        Me.LEI.Size = New System.Drawing.Size(113, 153)
        Me.LEI.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LEI.TabIndex = 20
        Me.LEI.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(880, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 29)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "X"
        '
        'lblInfoHeb
        '
        Me.lblInfoHeb.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblInfoHeb.AutoSize = True
        Me.lblInfoHeb.Font = New System.Drawing.Font("Georgia", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoHeb.Location = New System.Drawing.Point(27, 422)
        Me.lblInfoHeb.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfoHeb.Name = "lblInfoHeb"
        Me.lblInfoHeb.Size = New System.Drawing.Size(469, 29)
        Me.lblInfoHeb.TabIndex = 6
        Me.lblInfoHeb.Text = "XXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.flow)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.lblInfo)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(911, 457)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Français"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'flow
        '
        Me.flow.AutoScroll = True
        Me.flow.Controls.Add(Me.LSG)
        Me.flow.Controls.Add(Me.TMN)
        Me.flow.Controls.Add(Me.NBS)
        Me.flow.Controls.Add(Me.JER)
        Me.flow.Controls.Add(Me.BA)
        Me.flow.Controls.Add(Me.TOB)
        Me.flow.Controls.Add(Me.S21)
        Me.flow.Controls.Add(Me.BFC)
        Me.flow.Controls.Add(Me.OLT)
        Me.flow.Controls.Add(Me.FIL)
        Me.flow.Controls.Add(Me.CRP)
        Me.flow.Controls.Add(Me.GBT)
        Me.flow.Controls.Add(Me.ZK)
        Me.flow.Controls.Add(Me.CAH)
        Me.flow.Controls.Add(Me.PDV)
        Me.flow.Controls.Add(Me.DRB)
        Me.flow.Controls.Add(Me.STA)
        Me.flow.Controls.Add(Me.PG)
        Me.flow.Controls.Add(Me.MRT)
        Me.flow.Controls.Add(Me.RIL)
        Me.flow.Controls.Add(Me.BDE)
        Me.flow.Controls.Add(Me.BDL)
        Me.flow.Controls.Add(Me.GEN)
        Me.flow.Controls.Add(Me.GV)
        Me.flow.Controls.Add(Me.KJF)
        Me.flow.Controls.Add(Me.LAU)
        Me.flow.Controls.Add(Me.NEG)
        Me.flow.Controls.Add(Me.PC)
        Me.flow.Controls.Add(Me.ROY)
        Me.flow.Controls.Add(Me.SEM)
        Me.flow.Controls.Add(Me.SYN)
        Me.flow.Controls.Add(Me.TRE)
        Me.flow.Controls.Add(Me.BDP)
        Me.flow.Controls.Add(Me.CHO)
        Me.flow.Controls.Add(Me.GIG)
        Me.flow.Controls.Add(Me.VVF)
        Me.flow.Controls.Add(Me.BJC)
        Me.flow.Location = New System.Drawing.Point(4, 4)
        Me.flow.Margin = New System.Windows.Forms.Padding(4)
        Me.flow.Name = "flow"
        Me.flow.Size = New System.Drawing.Size(876, 412)
        Me.flow.TabIndex = 28
        '
        'LSG
        '
        Me.LSG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LSG.Image = CType(resources.GetObject("LSG.Image"), System.Drawing.Image)
        Me.LSG.Location = New System.Drawing.Point(4, 4)
        Me.LSG.Margin = New System.Windows.Forms.Padding(4)
        Me.LSG.Name = "LSG"
        Me.LSG.Size = New System.Drawing.Size(113, 153)
        Me.LSG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LSG.TabIndex = 16
        Me.LSG.TabStop = False
        '
        'TMN
        '
        Me.TMN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TMN.Image = My.Resources.Resources.TMN
        Me.TMN.Location = New System.Drawing.Point(125, 4)
        Me.TMN.Margin = New System.Windows.Forms.Padding(4)
        Me.TMN.Name = "TMN"
        Me.TMN.Size = New System.Drawing.Size(113, 153)
        Me.TMN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TMN.TabIndex = 17
        Me.TMN.TabStop = False
        '
        'NBS
        '
        Me.NBS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NBS.Image = CType(resources.GetObject("NBS.Image"), System.Drawing.Image)
        Me.NBS.Location = New System.Drawing.Point(246, 4)
        Me.NBS.Margin = New System.Windows.Forms.Padding(4)
        Me.NBS.Name = "NBS"
        Me.NBS.Size = New System.Drawing.Size(113, 153)
        Me.NBS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NBS.TabIndex = 41
        Me.NBS.TabStop = False
        '
        'JER
        '
        Me.JER.Cursor = System.Windows.Forms.Cursors.Hand
        Me.JER.Image = CType(resources.GetObject("JER.Image"), System.Drawing.Image)
        Me.JER.Location = New System.Drawing.Point(367, 4)
        Me.JER.Margin = New System.Windows.Forms.Padding(4)
        Me.JER.Name = "JER"
        Me.JER.Size = New System.Drawing.Size(113, 153)
        Me.JER.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.JER.TabIndex = 31
        Me.JER.TabStop = False
        '
        'BA
        '
        Me.BA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BA.Image = CType(resources.GetObject("BA.Image"), System.Drawing.Image)
        Me.BA.Location = New System.Drawing.Point(488, 4)
        Me.BA.Margin = New System.Windows.Forms.Padding(4)
        Me.BA.Name = "BA"
        Me.BA.Size = New System.Drawing.Size(113, 153)
        Me.BA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BA.TabIndex = 18
        Me.BA.TabStop = False
        '
        'TOB
        '
        Me.TOB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TOB.Image = CType(resources.GetObject("TOB.Image"), System.Drawing.Image)
        Me.TOB.Location = New System.Drawing.Point(609, 4)
        Me.TOB.Margin = New System.Windows.Forms.Padding(4)
        Me.TOB.Name = "TOB"
        Me.TOB.Size = New System.Drawing.Size(113, 153)
        Me.TOB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TOB.TabIndex = 32
        Me.TOB.TabStop = False
        '
        'S21
        '
        Me.S21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.S21.Image = CType(resources.GetObject("S21.Image"), System.Drawing.Image)
        Me.S21.Location = New System.Drawing.Point(730, 4)
        Me.S21.Margin = New System.Windows.Forms.Padding(4)
        Me.S21.Name = "S21"
        Me.S21.Size = New System.Drawing.Size(113, 153)
        Me.S21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.S21.TabIndex = 48
        Me.S21.TabStop = False
        '
        'BFC
        '
        Me.BFC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BFC.Image = CType(resources.GetObject("BFC.Image"), System.Drawing.Image)
        Me.BFC.Location = New System.Drawing.Point(4, 165)
        Me.BFC.Margin = New System.Windows.Forms.Padding(4)
        Me.BFC.Name = "BFC"
        Me.BFC.Size = New System.Drawing.Size(113, 153)
        Me.BFC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BFC.TabIndex = 35
        Me.BFC.TabStop = False
        '
        'OLT
        '
        Me.OLT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OLT.Image = CType(resources.GetObject("OLT.Image"), System.Drawing.Image)
        Me.OLT.Location = New System.Drawing.Point(125, 165)
        Me.OLT.Margin = New System.Windows.Forms.Padding(4)
        Me.OLT.Name = "OLT"
        Me.OLT.Size = New System.Drawing.Size(113, 153)
        Me.OLT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.OLT.TabIndex = 22
        Me.OLT.TabStop = False
        '
        'FIL
        '
        Me.FIL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FIL.Image = CType(resources.GetObject("FIL.Image"), System.Drawing.Image)
        Me.FIL.Location = New System.Drawing.Point(246, 165)
        Me.FIL.Margin = New System.Windows.Forms.Padding(4)
        Me.FIL.Name = "FIL"
        Me.FIL.Size = New System.Drawing.Size(113, 153)
        Me.FIL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.FIL.TabIndex = 36
        Me.FIL.TabStop = False
        '
        'CRP
        '
        Me.CRP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CRP.Image = CType(resources.GetObject("CRP.Image"), System.Drawing.Image)
        Me.CRP.Location = New System.Drawing.Point(367, 165)
        Me.CRP.Margin = New System.Windows.Forms.Padding(4)
        Me.CRP.Name = "CRP"
        Me.CRP.Size = New System.Drawing.Size(113, 153)
        Me.CRP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CRP.TabIndex = 27
        Me.CRP.TabStop = False
        '
        'GBT
        '
        Me.GBT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GBT.Image = CType(resources.GetObject("GBT.Image"), System.Drawing.Image)
        Me.GBT.Location = New System.Drawing.Point(488, 165)
        Me.GBT.Margin = New System.Windows.Forms.Padding(4)
        Me.GBT.Name = "GBT"
        Me.GBT.Size = New System.Drawing.Size(113, 153)
        Me.GBT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GBT.TabIndex = 59
        Me.GBT.TabStop = False
        '
        'ZK
        '
        Me.ZK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ZK.Image = CType(resources.GetObject("ZK.Image"), System.Drawing.Image)
        Me.ZK.Location = New System.Drawing.Point(609, 165)
        Me.ZK.Margin = New System.Windows.Forms.Padding(4)
        Me.ZK.Name = "ZK"
        Me.ZK.Size = New System.Drawing.Size(113, 153)
        Me.ZK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ZK.TabIndex = 28
        Me.ZK.TabStop = False
        '
        'CAH
        '
        Me.CAH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CAH.Image = CType(resources.GetObject("CAH.Image"), System.Drawing.Image)
        Me.CAH.Location = New System.Drawing.Point(730, 165)
        Me.CAH.Margin = New System.Windows.Forms.Padding(4)
        Me.CAH.Name = "CAH"
        Me.CAH.Size = New System.Drawing.Size(113, 153)
        Me.CAH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CAH.TabIndex = 50
        Me.CAH.TabStop = False
        '
        'PDV
        '
        Me.PDV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PDV.Image = CType(resources.GetObject("PDV.Image"), System.Drawing.Image)
        Me.PDV.Location = New System.Drawing.Point(4, 326)
        Me.PDV.Margin = New System.Windows.Forms.Padding(4)
        Me.PDV.Name = "PDV"
        Me.PDV.Size = New System.Drawing.Size(113, 153)
        Me.PDV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PDV.TabIndex = 45
        Me.PDV.TabStop = False
        '
        'DRB
        '
        Me.DRB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DRB.Image = CType(resources.GetObject("DRB.Image"), System.Drawing.Image)
        Me.DRB.Location = New System.Drawing.Point(125, 326)
        Me.DRB.Margin = New System.Windows.Forms.Padding(4)
        Me.DRB.Name = "DRB"
        Me.DRB.Size = New System.Drawing.Size(113, 153)
        Me.DRB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.DRB.TabIndex = 29
        Me.DRB.TabStop = False
        '
        'STA
        '
        Me.STA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.STA.Image = CType(resources.GetObject("STA.Image"), System.Drawing.Image)
        Me.STA.Location = New System.Drawing.Point(246, 326)
        Me.STA.Margin = New System.Windows.Forms.Padding(4)
        Me.STA.Name = "STA"
        Me.STA.Size = New System.Drawing.Size(113, 153)
        Me.STA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.STA.TabIndex = 30
        Me.STA.TabStop = False
        '
        'PG
        '
        Me.PG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PG.Image = CType(resources.GetObject("PG.Image"), System.Drawing.Image)
        Me.PG.Location = New System.Drawing.Point(367, 326)
        Me.PG.Margin = New System.Windows.Forms.Padding(4)
        Me.PG.Name = "PG"
        Me.PG.Size = New System.Drawing.Size(113, 153)
        Me.PG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PG.TabIndex = 44
        Me.PG.TabStop = False
        '
        'MRT
        '
        Me.MRT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MRT.Image = CType(resources.GetObject("MRT.Image"), System.Drawing.Image)
        Me.MRT.Location = New System.Drawing.Point(488, 326)
        Me.MRT.Margin = New System.Windows.Forms.Padding(4)
        Me.MRT.Name = "MRT"
        Me.MRT.Size = New System.Drawing.Size(113, 153)
        Me.MRT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MRT.TabIndex = 23
        Me.MRT.TabStop = False
        '
        'RIL
        '
        Me.RIL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RIL.Image = CType(resources.GetObject("RIL.Image"), System.Drawing.Image)
        Me.RIL.Location = New System.Drawing.Point(609, 326)
        Me.RIL.Margin = New System.Windows.Forms.Padding(4)
        Me.RIL.Name = "RIL"
        Me.RIL.Size = New System.Drawing.Size(113, 153)
        Me.RIL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.RIL.TabIndex = 47
        Me.RIL.TabStop = False
        '
        'BDE
        '
        Me.BDE.Cursor = System.Windows.Forms.Cursors.No
        Me.BDE.Image = CType(resources.GetObject("BDE.Image"), System.Drawing.Image)
        Me.BDE.Location = New System.Drawing.Point(730, 326)
        Me.BDE.Margin = New System.Windows.Forms.Padding(4)
        Me.BDE.Name = "BDE"
        Me.BDE.Size = New System.Drawing.Size(113, 153)
        Me.BDE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BDE.TabIndex = 33
        Me.BDE.TabStop = False
        Me.BDE.Visible = False
        '
        'BDL
        '
        Me.BDL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BDL.Image = CType(resources.GetObject("BDL.Image"), System.Drawing.Image)
        Me.BDL.Location = New System.Drawing.Point(4, 487)
        Me.BDL.Margin = New System.Windows.Forms.Padding(4)
        Me.BDL.Name = "BDL"
        Me.BDL.Size = New System.Drawing.Size(113, 153)
        Me.BDL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BDL.TabIndex = 34
        Me.BDL.TabStop = False
        '
        'GEN
        '
        Me.GEN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GEN.Image = CType(resources.GetObject("GEN.Image"), System.Drawing.Image)
        Me.GEN.Location = New System.Drawing.Point(125, 487)
        Me.GEN.Margin = New System.Windows.Forms.Padding(4)
        Me.GEN.Name = "GEN"
        Me.GEN.Size = New System.Drawing.Size(113, 153)
        Me.GEN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GEN.TabIndex = 37
        Me.GEN.TabStop = False
        '
        'GV
        '
        Me.GV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GV.Image = CType(resources.GetObject("GV.Image"), System.Drawing.Image)
        Me.GV.Location = New System.Drawing.Point(246, 487)
        Me.GV.Margin = New System.Windows.Forms.Padding(4)
        Me.GV.Name = "GV"
        Me.GV.Size = New System.Drawing.Size(113, 153)
        Me.GV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GV.TabIndex = 38
        Me.GV.TabStop = False
        '
        'KJF
        '
        Me.KJF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KJF.Image = CType(resources.GetObject("KJF.Image"), System.Drawing.Image)
        Me.KJF.Location = New System.Drawing.Point(367, 487)
        Me.KJF.Margin = New System.Windows.Forms.Padding(4)
        Me.KJF.Name = "KJF"
        Me.KJF.Size = New System.Drawing.Size(113, 153)
        Me.KJF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.KJF.TabIndex = 39
        Me.KJF.TabStop = False
        '
        'LAU
        '
        Me.LAU.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LAU.Image = CType(resources.GetObject("LAU.Image"), System.Drawing.Image)
        Me.LAU.Location = New System.Drawing.Point(488, 487)
        Me.LAU.Margin = New System.Windows.Forms.Padding(4)
        Me.LAU.Name = "LAU"
        Me.LAU.Size = New System.Drawing.Size(113, 153)
        Me.LAU.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LAU.TabIndex = 40
        Me.LAU.TabStop = False
        '
        'NEG
        '
        Me.NEG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NEG.Image = CType(resources.GetObject("NEG.Image"), System.Drawing.Image)
        Me.NEG.Location = New System.Drawing.Point(609, 487)
        Me.NEG.Margin = New System.Windows.Forms.Padding(4)
        Me.NEG.Name = "NEG"
        Me.NEG.Size = New System.Drawing.Size(113, 153)
        Me.NEG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NEG.TabIndex = 42
        Me.NEG.TabStop = False
        '
        'PC
        '
        Me.PC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PC.Image = CType(resources.GetObject("PC.Image"), System.Drawing.Image)
        Me.PC.Location = New System.Drawing.Point(730, 487)
        Me.PC.Margin = New System.Windows.Forms.Padding(4)
        Me.PC.Name = "PC"
        Me.PC.Size = New System.Drawing.Size(113, 153)
        Me.PC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PC.TabIndex = 43
        Me.PC.TabStop = False
        '
        'ROY
        '
        Me.ROY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ROY.Image = CType(resources.GetObject("ROY.Image"), System.Drawing.Image)
        Me.ROY.Location = New System.Drawing.Point(4, 648)
        Me.ROY.Margin = New System.Windows.Forms.Padding(4)
        Me.ROY.Name = "ROY"
        Me.ROY.Size = New System.Drawing.Size(113, 153)
        Me.ROY.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ROY.TabIndex = 49
        Me.ROY.TabStop = False
        '
        'SEM
        '
        Me.SEM.Cursor = System.Windows.Forms.Cursors.No
        Me.SEM.Image = CType(resources.GetObject("SEM.Image"), System.Drawing.Image)
        Me.SEM.Location = New System.Drawing.Point(125, 648)
        Me.SEM.Margin = New System.Windows.Forms.Padding(4)
        Me.SEM.Name = "SEM"
        Me.SEM.Size = New System.Drawing.Size(113, 153)
        Me.SEM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SEM.TabIndex = 51
        Me.SEM.TabStop = False
        Me.SEM.Visible = False
        '
        'SYN
        '
        Me.SYN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SYN.Image = CType(resources.GetObject("SYN.Image"), System.Drawing.Image)
        Me.SYN.Location = New System.Drawing.Point(246, 648)
        Me.SYN.Margin = New System.Windows.Forms.Padding(4)
        Me.SYN.Name = "SYN"
        Me.SYN.Size = New System.Drawing.Size(113, 153)
        Me.SYN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SYN.TabIndex = 52
        Me.SYN.TabStop = False
        '
        'TRE
        '
        Me.TRE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TRE.Image = CType(resources.GetObject("TRE.Image"), System.Drawing.Image)
        Me.TRE.Location = New System.Drawing.Point(367, 648)
        Me.TRE.Margin = New System.Windows.Forms.Padding(4)
        Me.TRE.Name = "TRE"
        Me.TRE.Size = New System.Drawing.Size(113, 153)
        Me.TRE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TRE.TabIndex = 53
        Me.TRE.TabStop = False
        '
        'BDP
        '
        Me.BDP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BDP.Image = CType(resources.GetObject("BDP.Image"), System.Drawing.Image)
        Me.BDP.Location = New System.Drawing.Point(488, 648)
        Me.BDP.Margin = New System.Windows.Forms.Padding(4)
        Me.BDP.Name = "BDP"
        Me.BDP.Size = New System.Drawing.Size(113, 153)
        Me.BDP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BDP.TabIndex = 54
        Me.BDP.TabStop = False
        '
        'CHO
        '
        Me.CHO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CHO.Image = CType(resources.GetObject("CHO.Image"), System.Drawing.Image)
        Me.CHO.Location = New System.Drawing.Point(609, 648)
        Me.CHO.Margin = New System.Windows.Forms.Padding(4)
        Me.CHO.Name = "CHO"
        Me.CHO.Size = New System.Drawing.Size(113, 153)
        Me.CHO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CHO.TabIndex = 55
        Me.CHO.TabStop = False
        '
        'GIG
        '
        Me.GIG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GIG.Image = CType(resources.GetObject("GIG.Image"), System.Drawing.Image)
        Me.GIG.Location = New System.Drawing.Point(730, 648)
        Me.GIG.Margin = New System.Windows.Forms.Padding(4)
        Me.GIG.Name = "GIG"
        Me.GIG.Size = New System.Drawing.Size(113, 153)
        Me.GIG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GIG.TabIndex = 56
        Me.GIG.TabStop = False
        '
        'VVF
        '
        Me.VVF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.VVF.Image = CType(resources.GetObject("VVF.Image"), System.Drawing.Image)
        Me.VVF.Location = New System.Drawing.Point(4, 809)
        Me.VVF.Margin = New System.Windows.Forms.Padding(4)
        Me.VVF.Name = "VVF"
        Me.VVF.Size = New System.Drawing.Size(113, 153)
        Me.VVF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.VVF.TabIndex = 57
        Me.VVF.TabStop = False
        Me.VVF.Visible = False
        '
        'BJC
        '
        Me.BJC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BJC.Image = CType(resources.GetObject("BJC.Image"), System.Drawing.Image)
        Me.BJC.Location = New System.Drawing.Point(125, 809)
        Me.BJC.Margin = New System.Windows.Forms.Padding(4)
        Me.BJC.Name = "BJC"
        Me.BJC.Size = New System.Drawing.Size(113, 153)
        Me.BJC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BJC.TabIndex = 58
        Me.BJC.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(880, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 29)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "X"
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New System.Drawing.Font("Georgia", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(27, 420)
        Me.lblInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(469, 29)
        Me.lblInfo.TabIndex = 3
        Me.lblInfo.Text = "XXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Autre
        '
        Me.Autre.Controls.Add(Me.TabPage1)
        Me.Autre.Controls.Add(Me.TabPage2)
        Me.Autre.Controls.Add(Me.TabPage3)
        Me.Autre.Controls.Add(Me.Latin)
        Me.Autre.Controls.Add(Me.TabPage5)
        Me.Autre.Controls.Add(Me.TabPage6)
        Me.Autre.Controls.Add(Me.TabPage4)
        Me.Autre.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Autre.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Autre.Location = New System.Drawing.Point(0, 0)
        Me.Autre.Margin = New System.Windows.Forms.Padding(4)
        Me.Autre.Name = "Autre"
        Me.Autre.SelectedIndex = 0
        Me.Autre.Size = New System.Drawing.Size(919, 486)
        Me.Autre.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.flow_grec)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.lblnfoGr)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(911, 457)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Grec"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'flow_grec
        '
        Me.flow_grec.AutoScroll = True
        Me.flow_grec.Controls.Add(Me.PAR)
        Me.flow_grec.Controls.Add(Me.BGR)
        Me.flow_grec.Controls.Add(Me.NA27)
        Me.flow_grec.Controls.Add(Me.SBL)
        Me.flow_grec.Controls.Add(Me.LXX)
        Me.flow_grec.Controls.Add(Me.LXM)
        Me.flow_grec.Controls.Add(Me.WH)
        Me.flow_grec.Controls.Add(Me.TIS)
        Me.flow_grec.Controls.Add(Me.ALF)
        Me.flow_grec.Controls.Add(Me.VST)
        Me.flow_grec.Controls.Add(Me.SCR)
        Me.flow_grec.Controls.Add(Me.STE)
        Me.flow_grec.Controls.Add(Me.GM)
        Me.flow_grec.Controls.Add(Me.BAM)
        Me.flow_grec.Controls.Add(Me.BYZ)
        Me.flow_grec.Controls.Add(Me.GRI)
        Me.flow_grec.Controls.Add(Me.GPE)
        Me.flow_grec.Controls.Add(Me.F35)
        Me.flow_grec.Controls.Add(Me.VGH)
        Me.flow_grec.Controls.Add(Me.BEZ)
        Me.flow_grec.Controls.Add(Me.BGB)
        Me.flow_grec.Location = New System.Drawing.Point(4, 4)
        Me.flow_grec.Margin = New System.Windows.Forms.Padding(4)
        Me.flow_grec.Name = "flow_grec"
        Me.flow_grec.Size = New System.Drawing.Size(876, 412)
        Me.flow_grec.TabIndex = 20
        '
        'PAR
        '
        Me.PAR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PAR.Image = CType(resources.GetObject("PAR.Image"), System.Drawing.Image)
        Me.PAR.Location = New System.Drawing.Point(4, 4)
        Me.PAR.Margin = New System.Windows.Forms.Padding(4)
        Me.PAR.Name = "PAR"
        Me.PAR.Size = New System.Drawing.Size(113, 153)
        Me.PAR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PAR.TabIndex = 11
        Me.PAR.TabStop = False
        '
        'BGR
        '
        Me.BGR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BGR.Image = CType(resources.GetObject("BGR.Image"), System.Drawing.Image)
        Me.BGR.Location = New System.Drawing.Point(125, 4)
        Me.BGR.Margin = New System.Windows.Forms.Padding(4)
        Me.BGR.Name = "BGR"
        Me.BGR.Size = New System.Drawing.Size(113, 153)
        Me.BGR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BGR.TabIndex = 22
        Me.BGR.TabStop = False
        '
        'NA27
        '
        Me.NA27.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NA27.Image = CType(resources.GetObject("NA27.Image"), System.Drawing.Image)
        Me.NA27.Location = New System.Drawing.Point(246, 4)
        Me.NA27.Margin = New System.Windows.Forms.Padding(4)
        Me.NA27.Name = "NA27"
        Me.NA27.Size = New System.Drawing.Size(113, 153)
        Me.NA27.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NA27.TabIndex = 2
        Me.NA27.TabStop = False
        '
        'SBL
        '
        Me.SBL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SBL.Image = CType(resources.GetObject("SBL.Image"), System.Drawing.Image)
        Me.SBL.Location = New System.Drawing.Point(367, 4)
        Me.SBL.Margin = New System.Windows.Forms.Padding(4)
        Me.SBL.Name = "SBL"
        Me.SBL.Size = New System.Drawing.Size(113, 153)
        Me.SBL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SBL.TabIndex = 3
        Me.SBL.TabStop = False
        '
        'LXX
        '
        Me.LXX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LXX.Image = CType(resources.GetObject("LXX.Image"), System.Drawing.Image)
        Me.LXX.Location = New System.Drawing.Point(488, 4)
        Me.LXX.Margin = New System.Windows.Forms.Padding(4)
        Me.LXX.Name = "LXX"
        Me.LXX.Size = New System.Drawing.Size(113, 153)
        Me.LXX.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LXX.TabIndex = 6
        Me.LXX.TabStop = False
        '
        'LXM
        '
        Me.LXM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LXM.Image = CType(resources.GetObject("LXM.Image"), System.Drawing.Image)
        Me.LXM.Location = New System.Drawing.Point(609, 4)
        Me.LXM.Margin = New System.Windows.Forms.Padding(4)
        Me.LXM.Name = "LXM"
        Me.LXM.Size = New System.Drawing.Size(113, 153)
        Me.LXM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LXM.TabIndex = 29
        Me.LXM.TabStop = False
        '
        'WH
        '
        Me.WH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.WH.Image = CType(resources.GetObject("WH.Image"), System.Drawing.Image)
        Me.WH.Location = New System.Drawing.Point(730, 4)
        Me.WH.Margin = New System.Windows.Forms.Padding(4)
        Me.WH.Name = "WH"
        Me.WH.Size = New System.Drawing.Size(113, 153)
        Me.WH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.WH.TabIndex = 13
        Me.WH.TabStop = False
        '
        'TIS
        '
        Me.TIS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TIS.Image = CType(resources.GetObject("TIS.Image"), System.Drawing.Image)
        Me.TIS.Location = New System.Drawing.Point(4, 165)
        Me.TIS.Margin = New System.Windows.Forms.Padding(4)
        Me.TIS.Name = "TIS"
        Me.TIS.Size = New System.Drawing.Size(113, 153)
        Me.TIS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TIS.TabIndex = 12
        Me.TIS.TabStop = False
        '
        'ALF
        '
        Me.ALF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ALF.Image = CType(resources.GetObject("ALF.Image"), System.Drawing.Image)
        Me.ALF.Location = New System.Drawing.Point(125, 165)
        Me.ALF.Margin = New System.Windows.Forms.Padding(4)
        Me.ALF.Name = "ALF"
        Me.ALF.Size = New System.Drawing.Size(113, 153)
        Me.ALF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ALF.TabIndex = 14
        Me.ALF.TabStop = False
        '
        'VST
        '
        Me.VST.Cursor = System.Windows.Forms.Cursors.Hand
        Me.VST.Image = CType(resources.GetObject("VST.Image"), System.Drawing.Image)
        Me.VST.Location = New System.Drawing.Point(246, 165)
        Me.VST.Margin = New System.Windows.Forms.Padding(4)
        Me.VST.Name = "VST"
        Me.VST.Size = New System.Drawing.Size(113, 153)
        Me.VST.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.VST.TabIndex = 15
        Me.VST.TabStop = False
        '
        'SCR
        '
        Me.SCR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SCR.Image = CType(resources.GetObject("SCR.Image"), System.Drawing.Image)
        Me.SCR.Location = New System.Drawing.Point(367, 165)
        Me.SCR.Margin = New System.Windows.Forms.Padding(4)
        Me.SCR.Name = "SCR"
        Me.SCR.Size = New System.Drawing.Size(113, 153)
        Me.SCR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SCR.TabIndex = 17
        Me.SCR.TabStop = False
        '
        'STE
        '
        Me.STE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.STE.Image = CType(resources.GetObject("STE.Image"), System.Drawing.Image)
        Me.STE.Location = New System.Drawing.Point(488, 165)
        Me.STE.Margin = New System.Windows.Forms.Padding(4)
        Me.STE.Name = "STE"
        Me.STE.Size = New System.Drawing.Size(113, 153)
        Me.STE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.STE.TabIndex = 18
        Me.STE.TabStop = False
        '
        'GM
        '
        Me.GM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GM.Image = CType(resources.GetObject("GM.Image"), System.Drawing.Image)
        Me.GM.Location = New System.Drawing.Point(609, 165)
        Me.GM.Margin = New System.Windows.Forms.Padding(4)
        Me.GM.Name = "GM"
        Me.GM.Size = New System.Drawing.Size(113, 153)
        Me.GM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GM.TabIndex = 7
        Me.GM.TabStop = False
        '
        'BAM
        '
        Me.BAM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BAM.Image = CType(resources.GetObject("BAM.Image"), System.Drawing.Image)
        Me.BAM.Location = New System.Drawing.Point(730, 165)
        Me.BAM.Margin = New System.Windows.Forms.Padding(4)
        Me.BAM.Name = "BAM"
        Me.BAM.Size = New System.Drawing.Size(113, 153)
        Me.BAM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BAM.TabIndex = 23
        Me.BAM.TabStop = False
        '
        'BYZ
        '
        Me.BYZ.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BYZ.Image = CType(resources.GetObject("BYZ.Image"), System.Drawing.Image)
        Me.BYZ.Location = New System.Drawing.Point(4, 326)
        Me.BYZ.Margin = New System.Windows.Forms.Padding(4)
        Me.BYZ.Name = "BYZ"
        Me.BYZ.Size = New System.Drawing.Size(113, 153)
        Me.BYZ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BYZ.TabIndex = 16
        Me.BYZ.TabStop = False
        '
        'GRI
        '
        Me.GRI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GRI.Image = CType(resources.GetObject("GRI.Image"), System.Drawing.Image)
        Me.GRI.Location = New System.Drawing.Point(125, 326)
        Me.GRI.Margin = New System.Windows.Forms.Padding(4)
        Me.GRI.Name = "GRI"
        Me.GRI.Size = New System.Drawing.Size(113, 153)
        Me.GRI.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GRI.TabIndex = 24
        Me.GRI.TabStop = False
        '
        'GPE
        '
        Me.GPE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GPE.Image = CType(resources.GetObject("GPE.Image"), System.Drawing.Image)
        Me.GPE.Location = New System.Drawing.Point(246, 326)
        Me.GPE.Margin = New System.Windows.Forms.Padding(4)
        Me.GPE.Name = "GPE"
        Me.GPE.Size = New System.Drawing.Size(113, 153)
        Me.GPE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GPE.TabIndex = 25
        Me.GPE.TabStop = False
        '
        'F35
        '
        Me.F35.Cursor = System.Windows.Forms.Cursors.Hand
        Me.F35.Image = CType(resources.GetObject("F35.Image"), System.Drawing.Image)
        Me.F35.Location = New System.Drawing.Point(367, 326)
        Me.F35.Margin = New System.Windows.Forms.Padding(4)
        Me.F35.Name = "F35"
        Me.F35.Size = New System.Drawing.Size(113, 153)
        Me.F35.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.F35.TabIndex = 26
        Me.F35.TabStop = False
        '
        'VGH
        '
        Me.VGH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.VGH.Image = CType(resources.GetObject("VGH.Image"), System.Drawing.Image)
        Me.VGH.Location = New System.Drawing.Point(488, 326)
        Me.VGH.Margin = New System.Windows.Forms.Padding(4)
        Me.VGH.Name = "VGH"
        Me.VGH.Size = New System.Drawing.Size(113, 153)
        Me.VGH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.VGH.TabIndex = 27
        Me.VGH.TabStop = False
        Me.VGH.Visible = False
        '
        'BEZ
        '
        Me.BEZ.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BEZ.Image = CType(resources.GetObject("BEZ.Image"), System.Drawing.Image)
        Me.BEZ.Location = New System.Drawing.Point(609, 326)
        Me.BEZ.Margin = New System.Windows.Forms.Padding(4)
        Me.BEZ.Name = "BEZ"
        Me.BEZ.Size = New System.Drawing.Size(113, 153)
        Me.BEZ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BEZ.TabIndex = 28
        Me.BEZ.TabStop = False
        '
        'BGB
        '
        Me.BGB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BGB.Image = CType(resources.GetObject("BGB.Image"), System.Drawing.Image)
        Me.BGB.Location = New System.Drawing.Point(730, 326)
        Me.BGB.Margin = New System.Windows.Forms.Padding(4)
        Me.BGB.Name = "BGB"
        Me.BGB.Size = New System.Drawing.Size(113, 153)
        Me.BGB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BGB.TabIndex = 30
        Me.BGB.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(880, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 29)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "X"
        '
        'lblnfoGr
        '
        Me.lblnfoGr.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblnfoGr.AutoSize = True
        Me.lblnfoGr.Font = New System.Drawing.Font("Georgia", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnfoGr.Location = New System.Drawing.Point(27, 420)
        Me.lblnfoGr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblnfoGr.Name = "lblnfoGr"
        Me.lblnfoGr.Size = New System.Drawing.Size(469, 29)
        Me.lblnfoGr.TabIndex = 5
        Me.lblnfoGr.Text = "XXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.FlowLayoutPanel3)
        Me.TabPage5.Controls.Add(Me.Label7)
        Me.TabPage5.Controls.Add(Me.lblInfoEn)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Size = New System.Drawing.Size(911, 457)
        Me.TabPage5.TabIndex = 6
        Me.TabPage5.Text = "Anglais"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoScroll = True
        Me.FlowLayoutPanel3.Controls.Add(Me.NET)
        Me.FlowLayoutPanel3.Controls.Add(Me.LEB)
        Me.FlowLayoutPanel3.Controls.Add(Me.APB)
        Me.FlowLayoutPanel3.Controls.Add(Me.NETS)
        Me.FlowLayoutPanel3.Controls.Add(Me.BRE)
        Me.FlowLayoutPanel3.Controls.Add(Me.ASV)
        Me.FlowLayoutPanel3.Controls.Add(Me.QEB)
        Me.FlowLayoutPanel3.Controls.Add(Me.CJB)
        Me.FlowLayoutPanel3.Controls.Add(Me.NHEB)
        Me.FlowLayoutPanel3.Controls.Add(Me.JPS)
        Me.FlowLayoutPanel3.Controls.Add(Me.ESV)
        Me.FlowLayoutPanel3.Controls.Add(Me.NIV)
        Me.FlowLayoutPanel3.Controls.Add(Me.BBE)
        Me.FlowLayoutPanel3.Controls.Add(Me.NWW)
        Me.FlowLayoutPanel3.Controls.Add(Me.NWT)
        Me.FlowLayoutPanel3.Controls.Add(Me.OKE)
        Me.FlowLayoutPanel3.Controls.Add(Me.PJE)
        Me.FlowLayoutPanel3.Controls.Add(Me.ETH)
        Me.FlowLayoutPanel3.Controls.Add(Me.LAM)
        Me.FlowLayoutPanel3.Controls.Add(Me.OAN)
        Me.FlowLayoutPanel3.Controls.Add(Me.BSB)
        Me.FlowLayoutPanel3.Controls.Add(Me.BLB)
        Me.FlowLayoutPanel3.Controls.Add(Me.BIB)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(4, 7)
        Me.FlowLayoutPanel3.Margin = New System.Windows.Forms.Padding(4)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(879, 411)
        Me.FlowLayoutPanel3.TabIndex = 26
        '
        'NET
        '
        Me.NET.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NET.Image = CType(resources.GetObject("NET.Image"), System.Drawing.Image)
        Me.NET.Location = New System.Drawing.Point(4, 4)
        Me.NET.Margin = New System.Windows.Forms.Padding(4)
        Me.NET.Name = "NET"
        Me.NET.Size = New System.Drawing.Size(113, 153)
        Me.NET.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NET.TabIndex = 15
        Me.NET.TabStop = False
        '
        'LEB
        '
        Me.LEB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LEB.Image = CType(resources.GetObject("LEB.Image"), System.Drawing.Image)
        Me.LEB.Location = New System.Drawing.Point(125, 4)
        Me.LEB.Margin = New System.Windows.Forms.Padding(4)
        Me.LEB.Name = "LEB"
        Me.LEB.Size = New System.Drawing.Size(113, 153)
        Me.LEB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LEB.TabIndex = 25
        Me.LEB.TabStop = False
        '
        'APB
        '
        Me.APB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.APB.Image = CType(resources.GetObject("APB.Image"), System.Drawing.Image)
        Me.APB.Location = New System.Drawing.Point(246, 4)
        Me.APB.Margin = New System.Windows.Forms.Padding(4)
        Me.APB.Name = "APB"
        Me.APB.Size = New System.Drawing.Size(113, 153)
        Me.APB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.APB.TabIndex = 28
        Me.APB.TabStop = False
        '
        'NETS
        '
        Me.NETS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NETS.Image = CType(resources.GetObject("NETS.Image"), System.Drawing.Image)
        Me.NETS.Location = New System.Drawing.Point(367, 4)
        Me.NETS.Margin = New System.Windows.Forms.Padding(4)
        Me.NETS.Name = "NETS"
        Me.NETS.Size = New System.Drawing.Size(113, 153)
        Me.NETS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NETS.TabIndex = 35
        Me.NETS.TabStop = False
        '
        'BRE
        '
        Me.BRE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BRE.Image = CType(resources.GetObject("BRE.Image"), System.Drawing.Image)
        Me.BRE.Location = New System.Drawing.Point(488, 4)
        Me.BRE.Margin = New System.Windows.Forms.Padding(4)
        Me.BRE.Name = "BRE"
        Me.BRE.Size = New System.Drawing.Size(113, 153)
        Me.BRE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BRE.TabIndex = 17
        Me.BRE.TabStop = False
        '
        'ASV
        '
        Me.ASV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ASV.Image = CType(resources.GetObject("ASV.Image"), System.Drawing.Image)
        Me.ASV.Location = New System.Drawing.Point(609, 4)
        Me.ASV.Margin = New System.Windows.Forms.Padding(4)
        Me.ASV.Name = "ASV"
        Me.ASV.Size = New System.Drawing.Size(113, 153)
        Me.ASV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ASV.TabIndex = 18
        Me.ASV.TabStop = False
        '
        'QEB
        '
        Me.QEB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QEB.Image = CType(resources.GetObject("QEB.Image"), System.Drawing.Image)
        Me.QEB.Location = New System.Drawing.Point(730, 4)
        Me.QEB.Margin = New System.Windows.Forms.Padding(4)
        Me.QEB.Name = "QEB"
        Me.QEB.Size = New System.Drawing.Size(113, 153)
        Me.QEB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.QEB.TabIndex = 26
        Me.QEB.TabStop = False
        '
        'CJB
        '
        Me.CJB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CJB.Image = CType(resources.GetObject("CJB.Image"), System.Drawing.Image)
        Me.CJB.Location = New System.Drawing.Point(4, 165)
        Me.CJB.Margin = New System.Windows.Forms.Padding(4)
        Me.CJB.Name = "CJB"
        Me.CJB.Size = New System.Drawing.Size(113, 153)
        Me.CJB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CJB.TabIndex = 20
        Me.CJB.TabStop = False
        '
        'NHEB
        '
        Me.NHEB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NHEB.Image = CType(resources.GetObject("NHEB.Image"), System.Drawing.Image)
        Me.NHEB.Location = New System.Drawing.Point(125, 165)
        Me.NHEB.Margin = New System.Windows.Forms.Padding(4)
        Me.NHEB.Name = "NHEB"
        Me.NHEB.Size = New System.Drawing.Size(113, 153)
        Me.NHEB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NHEB.TabIndex = 22
        Me.NHEB.TabStop = False
        '
        'JPS
        '
        Me.JPS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.JPS.Image = CType(resources.GetObject("JPS.Image"), System.Drawing.Image)
        Me.JPS.Location = New System.Drawing.Point(246, 165)
        Me.JPS.Margin = New System.Windows.Forms.Padding(4)
        Me.JPS.Name = "JPS"
        Me.JPS.Size = New System.Drawing.Size(113, 153)
        Me.JPS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.JPS.TabIndex = 21
        Me.JPS.TabStop = False
        '
        'ESV
        '
        Me.ESV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ESV.Image = CType(resources.GetObject("ESV.Image"), System.Drawing.Image)
        Me.ESV.Location = New System.Drawing.Point(367, 165)
        Me.ESV.Margin = New System.Windows.Forms.Padding(4)
        Me.ESV.Name = "ESV"
        Me.ESV.Size = New System.Drawing.Size(113, 153)
        Me.ESV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ESV.TabIndex = 23
        Me.ESV.TabStop = False
        '
        'NIV
        '
        Me.NIV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NIV.Image = CType(resources.GetObject("NIV.Image"), System.Drawing.Image)
        Me.NIV.Location = New System.Drawing.Point(488, 165)
        Me.NIV.Margin = New System.Windows.Forms.Padding(4)
        Me.NIV.Name = "NIV"
        Me.NIV.Size = New System.Drawing.Size(113, 153)
        Me.NIV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NIV.TabIndex = 24
        Me.NIV.TabStop = False
        '
        'BBE
        '
        Me.BBE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BBE.Image = CType(resources.GetObject("BBE.Image"), System.Drawing.Image)
        Me.BBE.Location = New System.Drawing.Point(609, 165)
        Me.BBE.Margin = New System.Windows.Forms.Padding(4)
        Me.BBE.Name = "BBE"
        Me.BBE.Size = New System.Drawing.Size(113, 153)
        Me.BBE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BBE.TabIndex = 19
        Me.BBE.TabStop = False
        '
        'NWW
        '
        Me.NWW.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NWW.Image = CType(resources.GetObject("NWW.Image"), System.Drawing.Image)
        Me.NWW.Location = New System.Drawing.Point(730, 165)
        Me.NWW.Margin = New System.Windows.Forms.Padding(4)
        Me.NWW.Name = "NWW"
        Me.NWW.Size = New System.Drawing.Size(113, 153)
        Me.NWW.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NWW.TabIndex = 34
        Me.NWW.TabStop = False
        '
        'NWT
        '
        Me.NWT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NWT.Image = CType(resources.GetObject("NWT.Image"), System.Drawing.Image)
        Me.NWT.Location = New System.Drawing.Point(4, 326)
        Me.NWT.Margin = New System.Windows.Forms.Padding(4)
        Me.NWT.Name = "NWT"
        Me.NWT.Size = New System.Drawing.Size(113, 153)
        Me.NWT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.NWT.TabIndex = 27
        Me.NWT.TabStop = False
        '
        'OKE
        '
        Me.OKE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OKE.Image = CType(resources.GetObject("OKE.Image"), System.Drawing.Image)
        Me.OKE.Location = New System.Drawing.Point(125, 326)
        Me.OKE.Margin = New System.Windows.Forms.Padding(4)
        Me.OKE.Name = "OKE"
        Me.OKE.Size = New System.Drawing.Size(113, 153)
        Me.OKE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.OKE.TabIndex = 29
        Me.OKE.TabStop = False
        '
        'PJE
        '
        Me.PJE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PJE.Image = CType(resources.GetObject("PJE.Image"), System.Drawing.Image)
        Me.PJE.Location = New System.Drawing.Point(246, 326)
        Me.PJE.Margin = New System.Windows.Forms.Padding(4)
        Me.PJE.Name = "PJE"
        Me.PJE.Size = New System.Drawing.Size(113, 153)
        Me.PJE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PJE.TabIndex = 30
        Me.PJE.TabStop = False
        '
        'ETH
        '
        Me.ETH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ETH.Image = CType(resources.GetObject("ETH.Image"), System.Drawing.Image)
        Me.ETH.Location = New System.Drawing.Point(367, 326)
        Me.ETH.Margin = New System.Windows.Forms.Padding(4)
        Me.ETH.Name = "ETH"
        Me.ETH.Size = New System.Drawing.Size(113, 153)
        Me.ETH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ETH.TabIndex = 31
        Me.ETH.TabStop = False
        '
        'LAM
        '
        Me.LAM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LAM.Image = CType(resources.GetObject("LAM.Image"), System.Drawing.Image)
        Me.LAM.Location = New System.Drawing.Point(488, 326)
        Me.LAM.Margin = New System.Windows.Forms.Padding(4)
        Me.LAM.Name = "LAM"
        Me.LAM.Size = New System.Drawing.Size(113, 153)
        Me.LAM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LAM.TabIndex = 33
        Me.LAM.TabStop = False
        '
        'OAN
        '
        Me.OAN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OAN.Image = CType(resources.GetObject("OAN.Image"), System.Drawing.Image)
        Me.OAN.Location = New System.Drawing.Point(609, 326)
        Me.OAN.Margin = New System.Windows.Forms.Padding(4)
        Me.OAN.Name = "OAN"
        Me.OAN.Size = New System.Drawing.Size(113, 153)
        Me.OAN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.OAN.TabIndex = 32
        Me.OAN.TabStop = False
        '
        'BSB
        '
        Me.BSB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BSB.Image = CType(resources.GetObject("BSB.Image"), System.Drawing.Image)
        Me.BSB.Location = New System.Drawing.Point(730, 326)
        Me.BSB.Margin = New System.Windows.Forms.Padding(4)
        Me.BSB.Name = "BSB"
        Me.BSB.Size = New System.Drawing.Size(113, 153)
        Me.BSB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BSB.TabIndex = 36
        Me.BSB.TabStop = False
        '
        'BLB
        '
        Me.BLB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BLB.Image = CType(resources.GetObject("BLB.Image"), System.Drawing.Image)
        Me.BLB.Location = New System.Drawing.Point(4, 487)
        Me.BLB.Margin = New System.Windows.Forms.Padding(4)
        Me.BLB.Name = "BLB"
        Me.BLB.Size = New System.Drawing.Size(113, 153)
        Me.BLB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BLB.TabIndex = 37
        Me.BLB.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(880, 0)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 29)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "X"
        '
        'lblInfoEn
        '
        Me.lblInfoEn.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblInfoEn.AutoSize = True
        Me.lblInfoEn.Font = New System.Drawing.Font("Georgia", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoEn.Location = New System.Drawing.Point(11, 422)
        Me.lblInfoEn.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfoEn.Name = "lblInfoEn"
        Me.lblInfoEn.Size = New System.Drawing.Size(469, 29)
        Me.lblInfoEn.TabIndex = 14
        Me.lblInfoEn.Text = "XXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.FlowLayoutPanel2)
        Me.TabPage6.Controls.Add(Me.Label8)
        Me.TabPage6.Controls.Add(Me.lblInfoAutre)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Size = New System.Drawing.Size(911, 457)
        Me.TabPage6.TabIndex = 7
        Me.TabPage6.Text = "Autres versions"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoScroll = True
        Me.FlowLayoutPanel2.Controls.Add(Me.SAH)
        Me.FlowLayoutPanel2.Controls.Add(Me.RIV)
        Me.FlowLayoutPanel2.Controls.Add(Me.SVD)
        Me.FlowLayoutPanel2.Controls.Add(Me.SCH)
        Me.FlowLayoutPanel2.Controls.Add(Me.CUT)
        Me.FlowLayoutPanel2.Controls.Add(Me.VRV)
        Me.FlowLayoutPanel2.Controls.Add(Me.RSB)
        Me.FlowLayoutPanel2.Controls.Add(Me.BOH)
        Me.FlowLayoutPanel2.Controls.Add(Me.BCI)
        Me.FlowLayoutPanel2.Controls.Add(Me.COR)
        Me.FlowLayoutPanel2.Controls.Add(Me.POR)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(8, 7)
        Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(4)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(859, 409)
        Me.FlowLayoutPanel2.TabIndex = 26
        '
        'SAH
        '
        Me.SAH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SAH.Image = CType(resources.GetObject("SAH.Image"), System.Drawing.Image)
        Me.SAH.Location = New System.Drawing.Point(4, 4)
        Me.SAH.Margin = New System.Windows.Forms.Padding(4)
        Me.SAH.Name = "SAH"
        Me.SAH.Size = New System.Drawing.Size(113, 153)
        Me.SAH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SAH.TabIndex = 24
        Me.SAH.TabStop = False
        '
        'RIV
        '
        Me.RIV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RIV.Image = CType(resources.GetObject("RIV.Image"), System.Drawing.Image)
        Me.RIV.Location = New System.Drawing.Point(125, 4)
        Me.RIV.Margin = New System.Windows.Forms.Padding(4)
        Me.RIV.Name = "RIV"
        Me.RIV.Size = New System.Drawing.Size(113, 153)
        Me.RIV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.RIV.TabIndex = 16
        Me.RIV.TabStop = False
        '
        'SVD
        '
        Me.SVD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SVD.Image = CType(resources.GetObject("SVD.Image"), System.Drawing.Image)
        Me.SVD.Location = New System.Drawing.Point(246, 4)
        Me.SVD.Margin = New System.Windows.Forms.Padding(4)
        Me.SVD.Name = "SVD"
        Me.SVD.Size = New System.Drawing.Size(113, 153)
        Me.SVD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SVD.TabIndex = 19
        Me.SVD.TabStop = False
        '
        'SCH
        '
        Me.SCH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SCH.Image = CType(resources.GetObject("SCH.Image"), System.Drawing.Image)
        Me.SCH.Location = New System.Drawing.Point(367, 4)
        Me.SCH.Margin = New System.Windows.Forms.Padding(4)
        Me.SCH.Name = "SCH"
        Me.SCH.Size = New System.Drawing.Size(113, 153)
        Me.SCH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SCH.TabIndex = 18
        Me.SCH.TabStop = False
        '
        'CUT
        '
        Me.CUT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CUT.Image = CType(resources.GetObject("CUT.Image"), System.Drawing.Image)
        Me.CUT.Location = New System.Drawing.Point(488, 4)
        Me.CUT.Margin = New System.Windows.Forms.Padding(4)
        Me.CUT.Name = "CUT"
        Me.CUT.Size = New System.Drawing.Size(113, 153)
        Me.CUT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CUT.TabIndex = 21
        Me.CUT.TabStop = False
        '
        'VRV
        '
        Me.VRV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.VRV.Image = CType(resources.GetObject("VRV.Image"), System.Drawing.Image)
        Me.VRV.Location = New System.Drawing.Point(609, 4)
        Me.VRV.Margin = New System.Windows.Forms.Padding(4)
        Me.VRV.Name = "VRV"
        Me.VRV.Size = New System.Drawing.Size(113, 153)
        Me.VRV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.VRV.TabIndex = 22
        Me.VRV.TabStop = False
        '
        'RSB
        '
        Me.RSB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RSB.Image = CType(resources.GetObject("RSB.Image"), System.Drawing.Image)
        Me.RSB.Location = New System.Drawing.Point(730, 4)
        Me.RSB.Margin = New System.Windows.Forms.Padding(4)
        Me.RSB.Name = "RSB"
        Me.RSB.Size = New System.Drawing.Size(113, 153)
        Me.RSB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.RSB.TabIndex = 20
        Me.RSB.TabStop = False
        '
        'BOH
        '
        Me.BOH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BOH.Image = CType(resources.GetObject("BOH.Image"), System.Drawing.Image)
        Me.BOH.Location = New System.Drawing.Point(4, 165)
        Me.BOH.Margin = New System.Windows.Forms.Padding(4)
        Me.BOH.Name = "BOH"
        Me.BOH.Size = New System.Drawing.Size(113, 153)
        Me.BOH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BOH.TabIndex = 25
        Me.BOH.TabStop = False
        '
        'BCI
        '
        Me.BCI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BCI.Image = CType(resources.GetObject("BCI.Image"), System.Drawing.Image)
        Me.BCI.Location = New System.Drawing.Point(125, 165)
        Me.BCI.Margin = New System.Windows.Forms.Padding(4)
        Me.BCI.Name = "BCI"
        Me.BCI.Size = New System.Drawing.Size(113, 153)
        Me.BCI.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BCI.TabIndex = 26
        Me.BCI.TabStop = False
        '
        'COR
        '
        Me.COR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.COR.Image = CType(resources.GetObject("COR.Image"), System.Drawing.Image)
        Me.COR.Location = New System.Drawing.Point(246, 165)
        Me.COR.Margin = New System.Windows.Forms.Padding(4)
        Me.COR.Name = "COR"
        Me.COR.Size = New System.Drawing.Size(113, 153)
        Me.COR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.COR.TabIndex = 27
        Me.COR.TabStop = False
        '
        'POR
        '
        Me.POR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.POR.Image = CType(resources.GetObject("POR.Image"), System.Drawing.Image)
        Me.POR.Location = New System.Drawing.Point(367, 165)
        Me.POR.Margin = New System.Windows.Forms.Padding(4)
        Me.POR.Name = "POR"
        Me.POR.Size = New System.Drawing.Size(113, 153)
        Me.POR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.POR.TabIndex = 28
        Me.POR.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(880, 0)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(31, 29)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "X"
        '
        'lblInfoAutre
        '
        Me.lblInfoAutre.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblInfoAutre.AutoSize = True
        Me.lblInfoAutre.Font = New System.Drawing.Font("Georgia", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoAutre.Location = New System.Drawing.Point(4, 420)
        Me.lblInfoAutre.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfoAutre.Name = "lblInfoAutre"
        Me.lblInfoAutre.Size = New System.Drawing.Size(469, 29)
        Me.lblInfoAutre.TabIndex = 17
        Me.lblInfoAutre.Text = "XXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.FlowLayoutPanel1)
        Me.TabPage4.Controls.Add(Me.lblNB)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Size = New System.Drawing.Size(911, 457)
        Me.TabPage4.TabIndex = 8
        Me.TabPage4.Text = "Non bibliques"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.CAG)
        Me.FlowLayoutPanel1.Controls.Add(Me.PLA)
        Me.FlowLayoutPanel1.Controls.Add(Me.PLE)
        Me.FlowLayoutPanel1.Controls.Add(Me.OTP)
        Me.FlowLayoutPanel1.Controls.Add(Me.OPE)
        Me.FlowLayoutPanel1.Controls.Add(Me.JOS)
        Me.FlowLayoutPanel1.Controls.Add(Me.JOSF)
        Me.FlowLayoutPanel1.Controls.Add(Me.JOE)
        Me.FlowLayoutPanel1.Controls.Add(Me.BVT)
        Me.FlowLayoutPanel1.Controls.Add(Me.PHI)
        Me.FlowLayoutPanel1.Controls.Add(Me.PHIE)
        Me.FlowLayoutPanel1.Controls.Add(Me.APF)
        Me.FlowLayoutPanel1.Controls.Add(Me.AFP)
        Me.FlowLayoutPanel1.Controls.Add(Me.APFE)
        Me.FlowLayoutPanel1.Controls.Add(Me.APG)
        Me.FlowLayoutPanel1.Controls.Add(Me.APO)
        Me.FlowLayoutPanel1.Controls.Add(Me.PER)
        Me.FlowLayoutPanel1.Controls.Add(Me.PEF)
        Me.FlowLayoutPanel1.Controls.Add(Me.ANF)
        Me.FlowLayoutPanel1.Controls.Add(Me.LOJ)
        Me.FlowLayoutPanel1.Controls.Add(Me.SHY)
        Me.FlowLayoutPanel1.Controls.Add(Me.LAB)
        Me.FlowLayoutPanel1.Controls.Add(Me.QSM)
        Me.FlowLayoutPanel1.Controls.Add(Me.MIS)
        Me.FlowLayoutPanel1.Controls.Add(Me.TBA)
        Me.FlowLayoutPanel1.Controls.Add(Me.TBE)
        Me.FlowLayoutPanel1.Controls.Add(Me.TBY)
        Me.FlowLayoutPanel1.Controls.Add(Me.TYE)
        Me.FlowLayoutPanel1.Controls.Add(Me.MIH)
        Me.FlowLayoutPanel1.Controls.Add(Me.MIE)
        Me.FlowLayoutPanel1.Controls.Add(Me.TOS)
        Me.FlowLayoutPanel1.Controls.Add(Me.TOE)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(8, 7)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(875, 399)
        Me.FlowLayoutPanel1.TabIndex = 41
        '
        'CAG
        '
        Me.CAG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CAG.Image = CType(resources.GetObject("CAG.Image"), System.Drawing.Image)
        Me.CAG.Location = New System.Drawing.Point(4, 4)
        Me.CAG.Margin = New System.Windows.Forms.Padding(4)
        Me.CAG.Name = "CAG"
        Me.CAG.Size = New System.Drawing.Size(113, 153)
        Me.CAG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CAG.TabIndex = 24
        Me.CAG.TabStop = False
        '
        'PLA
        '
        Me.PLA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PLA.Image = CType(resources.GetObject("PLA.Image"), System.Drawing.Image)
        Me.PLA.Location = New System.Drawing.Point(125, 4)
        Me.PLA.Margin = New System.Windows.Forms.Padding(4)
        Me.PLA.Name = "PLA"
        Me.PLA.Size = New System.Drawing.Size(113, 153)
        Me.PLA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PLA.TabIndex = 44
        Me.PLA.TabStop = False
        '
        'PLE
        '
        Me.PLE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PLE.Image = CType(resources.GetObject("PLE.Image"), System.Drawing.Image)
        Me.PLE.Location = New System.Drawing.Point(246, 4)
        Me.PLE.Margin = New System.Windows.Forms.Padding(4)
        Me.PLE.Name = "PLE"
        Me.PLE.Size = New System.Drawing.Size(113, 153)
        Me.PLE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PLE.TabIndex = 45
        Me.PLE.TabStop = False
        '
        'OTP
        '
        Me.OTP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OTP.Image = CType(resources.GetObject("OTP.Image"), System.Drawing.Image)
        Me.OTP.Location = New System.Drawing.Point(367, 4)
        Me.OTP.Margin = New System.Windows.Forms.Padding(4)
        Me.OTP.Name = "OTP"
        Me.OTP.Size = New System.Drawing.Size(113, 153)
        Me.OTP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.OTP.TabIndex = 20
        Me.OTP.TabStop = False
        '
        'OPE
        '
        Me.OPE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OPE.Image = CType(resources.GetObject("OPE.Image"), System.Drawing.Image)
        Me.OPE.Location = New System.Drawing.Point(488, 4)
        Me.OPE.Margin = New System.Windows.Forms.Padding(4)
        Me.OPE.Name = "OPE"
        Me.OPE.Size = New System.Drawing.Size(113, 153)
        Me.OPE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.OPE.TabIndex = 37
        Me.OPE.TabStop = False
        '
        'JOS
        '
        Me.JOS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.JOS.Image = CType(resources.GetObject("JOS.Image"), System.Drawing.Image)
        Me.JOS.Location = New System.Drawing.Point(609, 4)
        Me.JOS.Margin = New System.Windows.Forms.Padding(4)
        Me.JOS.Name = "JOS"
        Me.JOS.Size = New System.Drawing.Size(113, 153)
        Me.JOS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.JOS.TabIndex = 25
        Me.JOS.TabStop = False
        '
        'JOSF
        '
        Me.JOSF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.JOSF.Image = CType(resources.GetObject("JOSF.Image"), System.Drawing.Image)
        Me.JOSF.Location = New System.Drawing.Point(730, 4)
        Me.JOSF.Margin = New System.Windows.Forms.Padding(4)
        Me.JOSF.Name = "JOSF"
        Me.JOSF.Size = New System.Drawing.Size(113, 153)
        Me.JOSF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.JOSF.TabIndex = 39
        Me.JOSF.TabStop = False
        '
        'JOE
        '
        Me.JOE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.JOE.Image = CType(resources.GetObject("JOE.Image"), System.Drawing.Image)
        Me.JOE.Location = New System.Drawing.Point(4, 165)
        Me.JOE.Margin = New System.Windows.Forms.Padding(4)
        Me.JOE.Name = "JOE"
        Me.JOE.Size = New System.Drawing.Size(113, 153)
        Me.JOE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.JOE.TabIndex = 38
        Me.JOE.TabStop = False
        '
        'BVT
        '
        Me.BVT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BVT.Image = CType(resources.GetObject("BVT.Image"), System.Drawing.Image)
        Me.BVT.Location = New System.Drawing.Point(125, 165)
        Me.BVT.Margin = New System.Windows.Forms.Padding(4)
        Me.BVT.Name = "BVT"
        Me.BVT.Size = New System.Drawing.Size(113, 153)
        Me.BVT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BVT.TabIndex = 33
        Me.BVT.TabStop = False
        '
        'PHI
        '
        Me.PHI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PHI.Image = CType(resources.GetObject("PHI.Image"), System.Drawing.Image)
        Me.PHI.Location = New System.Drawing.Point(246, 165)
        Me.PHI.Margin = New System.Windows.Forms.Padding(4)
        Me.PHI.Name = "PHI"
        Me.PHI.Size = New System.Drawing.Size(113, 153)
        Me.PHI.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PHI.TabIndex = 26
        Me.PHI.TabStop = False
        '
        'PHIE
        '
        Me.PHIE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PHIE.Image = CType(resources.GetObject("PHIE.Image"), System.Drawing.Image)
        Me.PHIE.Location = New System.Drawing.Point(367, 165)
        Me.PHIE.Margin = New System.Windows.Forms.Padding(4)
        Me.PHIE.Name = "PHIE"
        Me.PHIE.Size = New System.Drawing.Size(113, 153)
        Me.PHIE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PHIE.TabIndex = 31
        Me.PHIE.TabStop = False
        '
        'APF
        '
        Me.APF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.APF.Image = CType(resources.GetObject("APF.Image"), System.Drawing.Image)
        Me.APF.Location = New System.Drawing.Point(488, 165)
        Me.APF.Margin = New System.Windows.Forms.Padding(4)
        Me.APF.Name = "APF"
        Me.APF.Size = New System.Drawing.Size(113, 153)
        Me.APF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.APF.TabIndex = 23
        Me.APF.TabStop = False
        '
        'AFP
        '
        Me.AFP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AFP.Image = CType(resources.GetObject("AFP.Image"), System.Drawing.Image)
        Me.AFP.Location = New System.Drawing.Point(609, 165)
        Me.AFP.Margin = New System.Windows.Forms.Padding(4)
        Me.AFP.Name = "AFP"
        Me.AFP.Size = New System.Drawing.Size(113, 153)
        Me.AFP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.AFP.TabIndex = 36
        Me.AFP.TabStop = False
        '
        'APFE
        '
        Me.APFE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.APFE.Image = CType(resources.GetObject("APFE.Image"), System.Drawing.Image)
        Me.APFE.Location = New System.Drawing.Point(730, 165)
        Me.APFE.Margin = New System.Windows.Forms.Padding(4)
        Me.APFE.Name = "APFE"
        Me.APFE.Size = New System.Drawing.Size(113, 153)
        Me.APFE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.APFE.TabIndex = 32
        Me.APFE.TabStop = False
        '
        'APG
        '
        Me.APG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.APG.Image = CType(resources.GetObject("APG.Image"), System.Drawing.Image)
        Me.APG.Location = New System.Drawing.Point(4, 326)
        Me.APG.Margin = New System.Windows.Forms.Padding(4)
        Me.APG.Name = "APG"
        Me.APG.Size = New System.Drawing.Size(113, 153)
        Me.APG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.APG.TabIndex = 35
        Me.APG.TabStop = False
        '
        'APO
        '
        Me.APO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.APO.Image = CType(resources.GetObject("APO.Image"), System.Drawing.Image)
        Me.APO.Location = New System.Drawing.Point(125, 326)
        Me.APO.Margin = New System.Windows.Forms.Padding(4)
        Me.APO.Name = "APO"
        Me.APO.Size = New System.Drawing.Size(113, 153)
        Me.APO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.APO.TabIndex = 34
        Me.APO.TabStop = False
        '
        'PER
        '
        Me.PER.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PER.Image = CType(resources.GetObject("PER.Image"), System.Drawing.Image)
        Me.PER.Location = New System.Drawing.Point(246, 326)
        Me.PER.Margin = New System.Windows.Forms.Padding(4)
        Me.PER.Name = "PER"
        Me.PER.Size = New System.Drawing.Size(113, 153)
        Me.PER.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PER.TabIndex = 47
        Me.PER.TabStop = False
        '
        'PEF
        '
        Me.PEF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PEF.Image = CType(resources.GetObject("PEF.Image"), System.Drawing.Image)
        Me.PEF.Location = New System.Drawing.Point(367, 326)
        Me.PEF.Margin = New System.Windows.Forms.Padding(4)
        Me.PEF.Name = "PEF"
        Me.PEF.Size = New System.Drawing.Size(113, 153)
        Me.PEF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PEF.TabIndex = 48
        Me.PEF.TabStop = False
        '
        'ANF
        '
        Me.ANF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ANF.Image = CType(resources.GetObject("ANF.Image"), System.Drawing.Image)
        Me.ANF.Location = New System.Drawing.Point(488, 326)
        Me.ANF.Margin = New System.Windows.Forms.Padding(4)
        Me.ANF.Name = "ANF"
        Me.ANF.Size = New System.Drawing.Size(113, 153)
        Me.ANF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ANF.TabIndex = 41
        Me.ANF.TabStop = False
        '
        'LOJ
        '
        Me.LOJ.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LOJ.Image = CType(resources.GetObject("LOJ.Image"), System.Drawing.Image)
        Me.LOJ.Location = New System.Drawing.Point(609, 326)
        Me.LOJ.Margin = New System.Windows.Forms.Padding(4)
        Me.LOJ.Name = "LOJ"
        Me.LOJ.Size = New System.Drawing.Size(113, 153)
        Me.LOJ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LOJ.TabIndex = 40
        Me.LOJ.TabStop = False
        '
        'SHY
        '
        Me.SHY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SHY.Image = CType(resources.GetObject("SHY.Image"), System.Drawing.Image)
        Me.SHY.Location = New System.Drawing.Point(730, 326)
        Me.SHY.Margin = New System.Windows.Forms.Padding(4)
        Me.SHY.Name = "SHY"
        Me.SHY.Size = New System.Drawing.Size(113, 153)
        Me.SHY.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SHY.TabIndex = 42
        Me.SHY.TabStop = False
        '
        'LAB
        '
        Me.LAB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LAB.Image = CType(resources.GetObject("LAB.Image"), System.Drawing.Image)
        Me.LAB.Location = New System.Drawing.Point(4, 487)
        Me.LAB.Margin = New System.Windows.Forms.Padding(4)
        Me.LAB.Name = "LAB"
        Me.LAB.Size = New System.Drawing.Size(113, 153)
        Me.LAB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LAB.TabIndex = 43
        Me.LAB.TabStop = False
        '
        'QSM
        '
        Me.QSM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QSM.Image = CType(resources.GetObject("QSM.Image"), System.Drawing.Image)
        Me.QSM.Location = New System.Drawing.Point(125, 487)
        Me.QSM.Margin = New System.Windows.Forms.Padding(4)
        Me.QSM.Name = "QSM"
        Me.QSM.Size = New System.Drawing.Size(113, 153)
        Me.QSM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.QSM.TabIndex = 27
        Me.QSM.TabStop = False
        '
        'MIS
        '
        Me.MIS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MIS.Image = CType(resources.GetObject("MIS.Image"), System.Drawing.Image)
        Me.MIS.Location = New System.Drawing.Point(246, 487)
        Me.MIS.Margin = New System.Windows.Forms.Padding(4)
        Me.MIS.Name = "MIS"
        Me.MIS.Size = New System.Drawing.Size(113, 153)
        Me.MIS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MIS.TabIndex = 46
        Me.MIS.TabStop = False
        '
        'TBA
        '
        Me.TBA.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TBA.Image = CType(resources.GetObject("TBA.Image"), System.Drawing.Image)
        Me.TBA.Location = New System.Drawing.Point(367, 487)
        Me.TBA.Margin = New System.Windows.Forms.Padding(4)
        Me.TBA.Name = "TBA"
        Me.TBA.Size = New System.Drawing.Size(113, 153)
        Me.TBA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TBA.TabIndex = 49
        Me.TBA.TabStop = False
        '
        'TBE
        '
        Me.TBE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TBE.Image = CType(resources.GetObject("TBE.Image"), System.Drawing.Image)
        Me.TBE.Location = New System.Drawing.Point(488, 487)
        Me.TBE.Margin = New System.Windows.Forms.Padding(4)
        Me.TBE.Name = "TBE"
        Me.TBE.Size = New System.Drawing.Size(113, 153)
        Me.TBE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TBE.TabIndex = 50
        Me.TBE.TabStop = False
        '
        'TBY
        '
        Me.TBY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TBY.Image = CType(resources.GetObject("TBY.Image"), System.Drawing.Image)
        Me.TBY.Location = New System.Drawing.Point(609, 487)
        Me.TBY.Margin = New System.Windows.Forms.Padding(4)
        Me.TBY.Name = "TBY"
        Me.TBY.Size = New System.Drawing.Size(113, 153)
        Me.TBY.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TBY.TabIndex = 51
        Me.TBY.TabStop = False
        '
        'TYE
        '
        Me.TYE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TYE.Image = CType(resources.GetObject("TYE.Image"), System.Drawing.Image)
        Me.TYE.Location = New System.Drawing.Point(730, 487)
        Me.TYE.Margin = New System.Windows.Forms.Padding(4)
        Me.TYE.Name = "TYE"
        Me.TYE.Size = New System.Drawing.Size(113, 153)
        Me.TYE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TYE.TabIndex = 52
        Me.TYE.TabStop = False
        '
        'MIH
        '
        Me.MIH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MIH.Image = CType(resources.GetObject("MIH.Image"), System.Drawing.Image)
        Me.MIH.Location = New System.Drawing.Point(4, 648)
        Me.MIH.Margin = New System.Windows.Forms.Padding(4)
        Me.MIH.Name = "MIH"
        Me.MIH.Size = New System.Drawing.Size(113, 153)
        Me.MIH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MIH.TabIndex = 53
        Me.MIH.TabStop = False
        '
        'MIE
        '
        Me.MIE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MIE.Image = CType(resources.GetObject("MIE.Image"), System.Drawing.Image)
        Me.MIE.Location = New System.Drawing.Point(125, 648)
        Me.MIE.Margin = New System.Windows.Forms.Padding(4)
        Me.MIE.Name = "MIE"
        Me.MIE.Size = New System.Drawing.Size(113, 153)
        Me.MIE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MIE.TabIndex = 54
        Me.MIE.TabStop = False
        '
        'TOS
        '
        Me.TOS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TOS.Image = CType(resources.GetObject("TOS.Image"), System.Drawing.Image)
        Me.TOS.Location = New System.Drawing.Point(246, 648)
        Me.TOS.Margin = New System.Windows.Forms.Padding(4)
        Me.TOS.Name = "TOS"
        Me.TOS.Size = New System.Drawing.Size(113, 153)
        Me.TOS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TOS.TabIndex = 55
        Me.TOS.TabStop = False
        '
        'TOE
        '
        Me.TOE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TOE.Image = CType(resources.GetObject("TOE.Image"), System.Drawing.Image)
        Me.TOE.Location = New System.Drawing.Point(367, 648)
        Me.TOE.Margin = New System.Windows.Forms.Padding(4)
        Me.TOE.Name = "TOE"
        Me.TOE.Size = New System.Drawing.Size(113, 153)
        Me.TOE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TOE.TabIndex = 56
        Me.TOE.TabStop = False
        '
        'lblNB
        '
        Me.lblNB.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblNB.AutoSize = True
        Me.lblNB.Font = New System.Drawing.Font("Georgia", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNB.Location = New System.Drawing.Point(3, 422)
        Me.lblNB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNB.Name = "lblNB"
        Me.lblNB.Size = New System.Drawing.Size(469, 29)
        Me.lblNB.TabIndex = 29
        Me.lblNB.Text = "XXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(880, 0)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 29)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "X"
        '
        'BIB
        '
        Me.BIB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BIB.Image = CType(resources.GetObject("BIB.Image"), System.Drawing.Image)
        Me.BIB.Location = New System.Drawing.Point(125, 487)
        Me.BIB.Margin = New System.Windows.Forms.Padding(4)
        Me.BIB.Name = "BIB"
        Me.BIB.Size = New System.Drawing.Size(113, 153)
        Me.BIB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BIB.TabIndex = 38
        Me.BIB.TabStop = False
        '
        'frmChoixCorpus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(919, 486)
        Me.Controls.Add(Me.Autre)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmChoixCorpus"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmChoixCorpus"
        Me.TopMost = True
        Me.Latin.ResumeLayout(False)
        Me.Latin.PerformLayout()
        Me.FlowLayoutPanel4.ResumeLayout(False)
        CType(Me.VUL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CLEM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NOV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VLA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VSX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.FlowLayoutPanel5.ResumeLayout(False)
        CType(Me.PAR2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WLC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SHO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ALE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TOV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TAR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SKG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DLZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SHT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LEI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.flow.ResumeLayout(False)
        CType(Me.LSG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TMN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NBS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JER, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TOB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.S21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BFC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OLT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FIL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GBT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ZK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CAH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PDV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DRB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.STA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MRT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RIL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BDE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BDL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GEN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KJF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LAU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NEG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ROY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SYN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BDP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CHO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GIG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VVF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BJC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Autre.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.flow_grec.ResumeLayout(False)
        CType(Me.PAR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NA27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LXX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LXM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ALF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SCR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.STE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BAM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BYZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GRI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GPE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.F35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VGH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BEZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        CType(Me.NET, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LEB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.APB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NETS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BRE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ASV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QEB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CJB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NHEB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ESV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NIV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BBE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NWW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NWT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OKE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PJE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ETH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LAM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OAN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BSB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BLB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        CType(Me.SAH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RIV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SVD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SCH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CUT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VRV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RSB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BOH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BCI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.COR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.CAG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PLA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PLE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OPE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JOS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JOSF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JOE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BVT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PHI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PHIE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.APF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AFP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.APFE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.APG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.APO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PER, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ANF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LOJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SHY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LAB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QSM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TYE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MIH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MIE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TOS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TOE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BIB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
