' Opening the search window selects, in the version list, the label matching the main form's
' current version code. It then starts a background thread that opens the version databases, greys
' out the controls that depend on that data, and removes from the list each version whose module
' folder is missing under the application's modules directory. Option Compare Text makes the
' string comparisons here ignore case. The list's change handler is detached before the removals
' and reattached only after the earlier choice is put back.
Option Compare Text

Imports System.Threading
Imports System.Runtime.InteropServices

Imports System.IO

Partial Public Class frmDonnees
    Inherits System.Windows.Forms.Form

    Public Sub frmDonnees_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failing statement is skipped. If the modules folder cannot be read, the joined name
        ' list stays at ";", so no bracketed name is found and every entry tested below is
        ' removed.
        On Error Resume Next
        Show()
        frmMain.Show()
        frmMain.Focus()

        ' Because comparison ignores case, "lsg" matches "LSG". Several codes share one label:
        ' "WLC" and "SHO" both show the BHS entry, and "JOM" shows Josèphe. A code not listed
        ' leaves the list text as it was.
        Select Case frmMain.txtVersion.Text
            Case "LSG"
                Me.cboVersions.Text = "Louis Segond avec numéros Strong (LGS)"
            Case "NA27"
                Me.cboVersions.Text = "Nestle-Aland, 27e ed. (NA27)"
            Case "LXX"
                Me.cboVersions.Text = "Septante (LXX)"
            Case "BHS", "WLC", "SHO"
                Me.cboVersions.Text = "Biblia Hebraica Stuttgartensia (BHS)"
            Case "TM", "TOV", "ALE"
                Me.cboVersions.Text = "BHS non vocalisée (TM)"
            Case "APF"
                Me.cboVersions.Text = "Pères apostoliques grecs (APF)"
            Case "JOS", "JOM", "JOF"
                Me.cboVersions.Text = "Flavius Josèphe (JOS)"
            Case "PHI"
                Me.cboVersions.Text = "Philon d'Alexandrie (PHI)"
            Case "OTP"
                Me.cboVersions.Text = "Pseudépigraphes grecs de l'AT (OTP)"
            Case "VUL", "NOV", "VLA"
                Me.cboVersions.Text = "Vulgate (VUL)"
            Case "TMN"
                Me.cboVersions.Text = "Traduction du Monde Nouveau (TMN)"
            Case "JER"
                Me.cboVersions.Text = "Bible de Jérusalem (JER)"
            Case "TOB"
                Me.cboVersions.Text = "Traduction OEcuménique de la Bible (TOB)"
            Case "NBS"
                Me.cboVersions.Text = "Nouvelle Bible Segond (NBS)"
        End Select

        ' Focus must be on the query box before SendKeys, since the END key goes to the focused
        ' control and moves the caret after any existing text.
        Me.rtfRequete.Focus()
        SendKeys.Send("{END}")


        ' The main form's database opening runs on its own thread, so the window is not held up.
        ' The thread only starts once it has been marked as a background thread below.
        Dim _th As New Thread(Sub() frmMain.OuvertureOptimisee_DB_Versions())
        Dim FilePathAndName As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(619, FilePathAndName)

        ' A background thread does not keep the process alive when the application exits.
        _th.IsBackground = True


        _th.Start()


        ' These controls are greyed out or disabled here, and nothing in this method turns them
        ' back on.
        With lblMorpho
            .ForeColor = Drawing.Color.Gray
        End With

        btnMorpho.Enabled = False
        btnRechercher.Enabled = False
        frmMain.btnStats.Enabled = False
        btnStats.Enabled = False
        btnClipboard.Enabled = False

        btnOR.FlatAppearance.BorderColor = Color.White

        lblGrec.Visible = False
        lblHebreu.Visible = False

        ' A new ToolTip component is created each time this method runs.
        Dim ToolTip1 As New ToolTip
        ToolTip1.SetToolTip(btnHisto, "Historique et Requêtes enregistrées")
        ToolTip1.SetToolTip(btnSave, "Enregistrer cette requête")


        'Récupération des données sur le disque.
        Dim FolderPath As String
        Dim FolderNames As String = ""

        ' The path is built from the executable's folder, so the modules directory must sit beside
        ' the application.
        FolderPath = My.Application.Info.DirectoryPath & "\modules\"

        ' The leading ";" and the ";" after each full path give, for example,
        ' ";C:\app\modules\[LXX];C:\app\modules\[BHS];". Each test below searches this string for
        ' a bracketed name.
        FolderNames = ";"
        Dim FolderNamesList() As String
        FolderNamesList = System.IO.Directory.GetDirectories(FolderPath)
        For Each s As String In FolderNamesList
            FolderNames += s.ToString + ";"
        Next
        FolderNames = FolderNames


        ' The test is a case-insensitive substring match on the bracketed folder name anywhere in
        ' the joined paths. An entry is removed by its whole label, as the list holds it; removing
        ' an item that is not in the list (WLC, SAT, SNT, LXM) does nothing. Mono's ComboBox,
        ' removing an item above the chosen one, picks another entry and raises
        ' SelectedIndexChanged, which rewrites the query: the choice is kept and put back.
        Dim choix As String = cboVersions.Text
        ' With the handler detached, neither the removals nor the later restore of the text run
        ' the query-rewriting handler.
        RemoveHandler cboVersions.SelectedIndexChanged, AddressOf cboVersions_SelectedIndexChanged
        If InStr(FolderNames, "[TMN]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Traduction du Monde Nouveau (TMN)")
        End If

        If InStr(FolderNames, "[LXX]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Septante (LXX)")
        End If

        ' One folder can govern several entries. The [LXX] folder controls LXX and LXU, [NA27]
        ' controls NTT and NAU, and [BHS] controls BHS and TM.
        If InStr(FolderNames, "[LXX]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Septante sans accents (LXU)")
        End If

        If InStr(FolderNames, "[NA27]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("NA27 avec transcriptions (NTT)")
        End If

        If InStr(FolderNames, "[NA27]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("NA27 sans accents (NAU)")
        End If

        If InStr(FolderNames, "[BHS]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Biblia Hebraica Stuttgartensia (BHS)")
        End If

        If InStr(FolderNames, "[WLC]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("WLC")
        End If

        If InStr(FolderNames, "[BHS]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("BHS non vocalisée (TM)")
        End If

        If InStr(FolderNames, "[LSG]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Louis Segond (LSG)")
        End If

        If InStr(FolderNames, "[LSG]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("SAT")
        End If

        If InStr(FolderNames, "[LSG]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("SNT")
        End If

        If InStr(FolderNames, "[JER]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Bible de Jérusalem (JER)")
        End If

        If InStr(FolderNames, "[TOB]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Traduction OEcuménique de la Bible (TOB)")
        End If

        If InStr(FolderNames, "[NBS]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Nouvelle Bible Segond (NBS)")
        End If

        If InStr(FolderNames, "[LXX]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("LXM")
        End If

        If InStr(FolderNames, "[APF]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Pères apostoliques grecs (APF)")
        End If

        If InStr(FolderNames, "[JOS]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Flavius Josèphe (JOS)")
        End If

        If InStr(FolderNames, "[PHI]", CompareMethod.Text) = 0 Then
            cboVersions.Items.Remove("Philon d'Alexandrie (PHI)")
        End If
        cboVersions.Text = choix
        ' The handler is reattached only after the choice is restored, so later user selections
        ' update the query as usual.
        AddHandler cboVersions.SelectedIndexChanged, AddressOf cboVersions_SelectedIndexChanged
    End Sub

End Class
