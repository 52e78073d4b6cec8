' Mirrors a preferences text file into this options dialog and writes each change back to it. The
' file's path comes from fctNavigationGenerale.EmplacementDuFichier with key "22". On load, each
' control is set by whether a phrase or a #XXX# tag appears anywhere in the file's text. Each
' toggle handler builds two strings, the phrase to store and the opposite phrase it replaces, and
' passes them to EnregistreLesPreferences_Options. That method rereads the whole file, replaces
' the old phrase, aligns the font and concordance names, and saves. Every save starts from a fresh
' read, so later writes see the earlier ones.
Imports System.IO

Public Class frmOptions

    ''' <summary>
    ''' Every check is a case-sensitive substring search over the whole text, because InStr compares
    ''' in binary mode by default. A setting therefore depends only on whether its phrase appears
    ''' somewhere in the file, not on which line holds it. Setting Checked in code raises
    ''' CheckedChanged when the value changes, so the CheckedChanged handlers run here and rewrite
    ''' the file with the state just read. The Click-wired boxes are not affected.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim FileToLoad As String = ""
        fctNavigationGenerale.EmplacementDuFichier("22", FileToLoad)
        ' The StreamReader is built outside the Try, so an error opening the file is not logged
        ' here. Only errors raised by ReadToEnd reach the log.
        Dim srFichier As New StreamReader(FileToLoad)
        Dim StringVo As String = ""
        Try
            StringVo = srFichier.ReadToEnd()
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        Finally
            srFichier.Close()
        End Try
        ' InStr returns a position, and any nonzero position counts as True. Case matters here:
        ' "Ne pas ouvrir la dernière session" has a lowercase "ouvrir", so it does not match and
        ' the box stays unchecked. The same capital-letter difference keeps every positive and
        ' negative phrase pair below apart.
        If InStr(StringVo, "Ouvrir la dernière session") Then chkSession.Checked = True Else chkSession.Checked = False
        If InStr(StringVo, "BHS : Afficher la cantillation") Then chkCantillation.Checked = True Else chkCantillation.Checked = False
        If InStr(StringVo, "#RFO#") Then chkReplaceConcord.Checked = True Else chkReplaceConcord.Checked = False
        If InStr(StringVo, "#RVO#") Then chkReplaceNavig.Checked = True Else chkReplaceNavig.Checked = False
        If InStr(StringVo, "Synchroniser la numérotation des versions") Then chkSynchroNum.Checked = True Else chkSynchroNum.Checked = False
        If InStr(StringVo, "Afficher les variantes du Pentateuque Samaritain") Then chkPS.Checked = True Else chkPS.Checked = False
        If InStr(StringVo, "Détails Instantanés : afficher la traduction de Louis Segond") Then chkTradLSG.Checked = True Else chkTradLSG.Checked = False
        If InStr(StringVo, "Inclure les fonctions sémantiques au Menu Contextuel") Then chkMenuContextuel.Checked = True Else chkMenuContextuel.Checked = False
        If InStr(StringVo, "Activer l'Atlas géographique") Then chkAtlas.Checked = True Else chkAtlas.Checked = False
        If InStr(StringVo, "Afficher les personnages mentionnés") Then chkPersonnages.Checked = True Else chkPersonnages.Checked = False
        If InStr(StringVo, "Afficher l'écran de démarrage") Then chkSplash.Checked = True Else chkSplash.Checked = False
        If InStr(StringVo, "Ne pas afficher TSKe") Then chkTSKe.Checked = True Else chkTSKe.Checked = False
        ' This check works the other way round. The box is unchecked only when the negative phrase
        ' is present, so a file with neither phrase leaves update checking on.
        If InStr(StringVo, "Ne pas vérifier les mises à jour au démarrage") Then chkMAJ.Checked = False Else chkMAJ.Checked = True
        If InStr(StringVo, "#MGO#") Then chkMG.Checked = True Else chkMG.Checked = False
        If InStr(StringVo, "#ICO#") Then chkIC.Checked = True Else chkIC.Checked = False
        If InStr(StringVo, "#JOS#") Then chkJOS.Checked = True Else chkJOS.Checked = False
        If InStr(StringVo, "#CFO#") Then chkFermeture.Checked = True Else chkFermeture.Checked = False
        If InStr(StringVo, "#RBO#") Then chkRBO.Checked = True Else chkRBO.Checked = False
        If InStr(StringVo, "#CCO#") Then chk_ReferenceCompletes.Checked = True Else chk_ReferenceCompletes.Checked = False
        If InStr(StringVo, "#BND#") Then chkBibli.Checked = True Else chkBibli.Checked = False
        If InStr(StringVo, "#FMN#") Then chkFormeMain.Checked = True Else chkFormeMain.Checked = False
        If InStr(StringVo, "#PSO#") Then chkPSC.Checked = True Else chkPSC.Checked = False
        If InStr(StringVo, "#TMO#") Then chk_TMB.Checked = True Else chk_TMB.Checked = False

        ' Only the custom-font flag is read here. The font name itself comes from the font-name
        ' checks that follow.
        If InStr(StringVo, "Police personnalisée pour l'hébreu :") Then chkFontHebreu.Checked = True Else chkFontHebreu.Checked = False
        ' Later matches override earlier ones. If several mode markers are present, the last one
        ' checked wins: a text with both ": Like" and ": InStr" gives InStr. With no marker, the
        ' combo keeps its current text.
        If InStr(StringVo, ": Like") Then cboPrefConcord.Text = "Like"
        If InStr(StringVo, ": RegEx") Then cboPrefConcord.Text = "RegEx"
        If InStr(StringVo, ": InStr") Then cboPrefConcord.Text = "InStr"
        ' The stored key "BGR" is shown as "NA27 & LXX". The closing handler maps it back, so the
        ' value round-trips.
        If InStr(StringVo, "Préférer BGR") Then cboRP.Text = "NA27 & LXX"
        If InStr(StringVo, "Préférer SBL") Then cboRP.Text = "SBL"
        If InStr(StringVo, "Préférer LXX") Then cboRP.Text = "LXX"
        ' NA27 is chosen only when " & LXX" appears nowhere in the text. A file containing
        ' "Préférer NA27 & LXX" therefore keeps whatever the earlier checks set.
        If InStr(StringVo, "Préférer NA27") And InStr(StringVo, " & LXX") = 0 Then cboRP.Text = "NA27"
        ' Font names are matched anywhere in the file, not only on the font line, and the last
        ' match wins. A text containing both "Gentium" and "Cardo" selects Cardo.
        If InStr(StringVo, "SBL Hebrew") Then cboLangueHebreu.Text = "SBL Hebrew"
        If InStr(StringVo, "Gentium") Then cboLangueHebreu.Text = "Gentium"
        If InStr(StringVo, "Cardo") Then cboLangueHebreu.Text = "Cardo"
        If InStr(StringVo, "Ezra SIL") Then cboLangueHebreu.Text = "Ezra SIL"
        ' Assigning cboVisuels.Text raises TextChanged, and that handler checks chkVisuels.
        If InStr(StringVo, "#VRE#") Then cboVisuels.Text = "Référence exacte"
        If InStr(StringVo, "#VPC#") Then cboVisuels.Text = "Référence par chapitre"
        If InStr(StringVo, "#VPM#") Then cboVisuels.Text = "Référence par mot"
        If InStr(StringVo, "#PDV#") Then cboVisuels.Text = "Pas de visuels"
        cboLangueHebreu.Items.Clear()
        cboLangueHebreu.Items.AddRange(New Object() {"SBL Hebrew", "Gentium", "Ezra SIL", "Cardo"})     'remplir la liste déroulante des langues
        Me.Focus()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------PREFERENCES---------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub EnregistreLesPreferences_Options(ByRef prefs As String, ByRef pasok As String)
        ' This is the common save step for every toggle. It reads the whole file again on each
        ' call, so it always works on the current contents and never on a cached copy.
        Dim new_fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier("22", new_fichier)
        Dim srFichier As New StreamReader(new_fichier)
        Dim StringVo As String = ""
        Try
            StringVo = srFichier.ReadToEnd()
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        Finally
            srFichier.Close()
        End Try
        ' Replace is case-sensitive by default and replaces every occurrence; when pasok is
        ' absent, the text is unchanged. Example from chkSession being checked: "Ne pas ouvrir la
        ' dernière session" becomes "Ouvrir la dernière session". Unchecking it looks for
        ' "Ouvrir…" with a capital O, which does not match inside the negative phrase, so that
        ' phrase is not doubled.
        StringVo = Replace(StringVo, pasok, prefs)
        ' Font names are replaced across the whole text, not just on the font line. Example: a
        ' prefs ending in "Cardo" turns every "SBL Hebrew", "Gentium" and "Ezra SIL" in the file into "Cardo".
        If InStr(prefs, "SBL Hebrew") Then
            StringVo = Replace(StringVo, "Cardo", "SBL Hebrew")
            StringVo = Replace(StringVo, "Gentium", "SBL Hebrew")
            StringVo = Replace(StringVo, "Ezra SIL", "SBL Hebrew")
        End If
        If InStr(prefs, "Cardo") Then
            StringVo = Replace(StringVo, "SBL Hebrew", "Cardo")
            StringVo = Replace(StringVo, "Gentium", "Cardo")
            StringVo = Replace(StringVo, "Ezra SIL", "Cardo")
        End If
        If InStr(prefs, "Ezra SIL") Then
            StringVo = Replace(StringVo, "SBL Hebrew", "Ezra SIL")
            StringVo = Replace(StringVo, "Gentium", "Ezra SIL")

        End If
        If InStr(prefs, "Gentium") Then
            StringVo = Replace(StringVo, "Cardo", "Gentium")
            StringVo = Replace(StringVo, "SBL Hebrew", "Gentium")
        End If
        If InStr(prefs, "Gentium") Then
            StringVo = Replace(StringVo, "Ezra SIL", "Gentium")
            StringVo = Replace(StringVo, "SBL Hebrew", "Gentium")
            StringVo = Replace(StringVo, "Cardo", "Gentium")
        End If
        ' The concordance mode follows the same sweep. When prefs carries ": RegEx", every ":
        ' Like" and ": InStr" in the text becomes ": RegEx". The test is made on prefs, so a
        ' toggle whose phrase contains none of these markers leaves the mode alone.
        If InStr(prefs, ": Like") Then
            StringVo = Replace(StringVo, ": RegEx", ": Like")
            StringVo = Replace(StringVo, ": InStr", ": Like")

        End If
        If InStr(prefs, ": RegEx") Then
            StringVo = Replace(StringVo, ": Like", ": RegEx")
            StringVo = Replace(StringVo, ": InStr", ": RegEx")

        End If
        If InStr(prefs, ": InStr") Then
            StringVo = Replace(StringVo, ": RegEx", ": InStr")
            StringVo = Replace(StringVo, ": Like", ": InStr")
        End If

        frmMain.LectureDesPreferences(15, prefs)

        ' Resyncs the visuals combo from the edited text before it is saved. Each assignment
        ' raises TextChanged, which checks chkVisuels.
        If InStr(StringVo, "#VRE#") Then cboVisuels.Text = "Référence exacte"
        If InStr(StringVo, "#VPC#") Then cboVisuels.Text = "Référence par chapitre"
        If InStr(StringVo, "#VPM#") Then cboVisuels.Text = "Référence par mot"
        If InStr(StringVo, "#PDV#") Then cboVisuels.Text = "Pas de visuels"

        'au cas ou
        If chkTSKe.Checked = True Then StringVo = Replace(StringVo, "Afficher TSKe", "Ne pas afficher TSKe") Else StringVo = Replace(StringVo, "Ne pas afficher TSKe", "Afficher TSKe")

        ' Before this write, the TSKe phrase has been forced to match chkTSKe, whatever option
        ' triggered the save. The whole edited text is then written back to the same path read at
        ' the start.
        fctNavigationGenerale.EnregistreCeDocument(StringVo, new_fichier)

        ' The title briefly shows a confirmation. Sleep blocks the UI thread for 50 ms before the
        ' title is cleared.
        Me.Text = "Paramètre enregistré"
        System.Threading.Thread.Sleep(50)
        Me.Text = ""
    End Sub

    ''' <summary>
    ''' A CheckBox toggles Checked before raising Click, so Checked already holds the new state
    ''' here. prefs is the phrase to store and pasok is the opposite phrase it replaces. Setting
    ''' Checked in code does not raise Click, so Load never triggers this handler.
    ''' </summary>
    Private Sub chkSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSession.Click
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkSession.Checked = True Then
            prefs = "Ouvrir la dernière session"
            pasok = "Ne pas ouvrir la dernière session"
        Else
            prefs = "Ne pas ouvrir la dernière session"
            pasok = "Ouvrir la dernière session"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    ''' <summary>
    ''' Same pair scheme. The two phrases differ by "Ne pas" after "BHS : ", and the capital A keeps
    ''' the positive phrase from matching inside the negative one.
    ''' </summary>
    Private Sub chkCantillation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCantillation.Click
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkCantillation.Checked = True Then
            prefs = "BHS : Afficher la cantillation"
            pasok = "BHS : Ne pas afficher la cantillation"
        Else
            prefs = "BHS : Ne pas afficher la cantillation"
            pasok = "BHS : Afficher la cantillation"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    ''' <summary>
    ''' On the custom side, both phrases embed the combo's current font name. The file's line
    ''' therefore matches only when its stored name equals the current combo text. When the box is
    ''' checked, prefs carries that font name, so the font sweep in EnregistreLesPreferences_Options
    ''' renames the other fonts throughout the file.
    ''' </summary>
    Private Sub chkFontHebreu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFontHebreu.Click
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkFontHebreu.Checked = True Then
            prefs = "Police personnalisée pour l'hébreu : " & cboLangueHebreu.Text
            pasok = "Police non personnalisée pour l'hébreu"
        Else
            prefs = "Police non personnalisée pour l'hébreu"
            pasok = "Police personnalisée pour l'hébreu : " & cboLangueHebreu.Text
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    ''' <summary>
    ''' Runs on every close and persists three settings in turn: the reading preference through
    ''' RemplaceMoiCaDansCeFichier, then the custom font, then the concordance mode, each through
    ''' EnregistreLesPreferences_Options.
    ''' </summary>
    Private Sub frmOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A dialog that only hid itself has no DialogResult, and Mono then keeps disabled the windows it disabled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' From here on, any runtime error skips to the next statement, so a failed file step does
        ' not stop the close or the steps after it.
        On Error Resume Next
        Dim prefs As String = ""
        Dim pasok As String = ""
        Dim fichier_new As String = ""
        fctNavigationGenerale.EmplacementDuFichier("22", fichier_new)

        ' Unlike chkFontHebreu_Click, these phrases put a CRLF between the colon and the font
        ' name. They only match a file that stores the name on the following line.
        If chkFontHebreu.Checked = True Then
            prefs = "Police personnalisée pour l'hébreu : " & vbCrLf & cboLangueHebreu.Text
            pasok = "Police non personnalisée pour l'hébreu"
        Else
            prefs = "Police non personnalisée pour l'hébreu"
            pasok = "Police personnalisée pour l'hébreu : " & vbCrLf & cboLangueHebreu.Text
        End If
        ' Maps the displayed labels "NA27 & LXX" and "NT & LXX" back to the stored key "BGR",
        ' mirroring the mapping in Load.
        If cboRP.Text = "NA27 & LXX" Then cboRP.Text = "BGR"

        Select Case cboRP.Text
            Case "NT & LXX" : cboRP.Text = "BGR"
        End Select

        ' Each call rereads and rewrites the whole file. Whichever Préférer variant is present
        ' becomes "Préférer " followed by the combo text. Example: a file with "Préférer SBL" and
        ' the combo set to "LXX" becomes "Préférer LXX" at the second call, and the other calls
        ' find nothing to change.
        RemplaceMoiCaDansCeFichier("Préférer BGR", "Préférer " & cboRP.Text, fichier_new)
        RemplaceMoiCaDansCeFichier("Préférer SBL", "Préférer " & cboRP.Text, fichier_new)
        RemplaceMoiCaDansCeFichier("Préférer LXX", "Préférer " & cboRP.Text, fichier_new)
        RemplaceMoiCaDansCeFichier("Préférer NA27", "Préférer " & cboRP.Text, fichier_new)
        RemplaceMoiCaDansCeFichier("Préférer NA27 & LXX", "Préférer " & cboRP.Text, fichier_new)

        EnregistreLesPreferences_Options(prefs, pasok)

        ' This call passes the same pasok again. The first call has already replaced that phrase,
        ' so the concordance mode changes only through the ": Like", ": RegEx" and ": InStr" sweep
        ' keyed on prefs.
        prefs = "Concordance simple : " & cboPrefConcord.Text
        EnregistreLesPreferences_Options(prefs, pasok)

    End Sub

    Private Sub chkConcord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim prefs As String = ""
        Dim pasok As String = ""

        ' Like or InStr replaces the RegEx line with the chosen mode. The mode sweep in
        ' EnregistreLesPreferences_Options then aligns every other marker to it.
        If cboPrefConcord.Text = "Like" Or cboPrefConcord.Text = "InStr" Then
            prefs = "Concordance simple : " & cboPrefConcord.Text
            pasok = "Concordance simple : RegEx"

        Else : prefs = "Concordance simple : RegEx"""
            pasok = "Concordance simple : RegEx"

        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    ''' <summary>
    ''' Tag pairs such as #RFO# and #RFN# act as on and off markers, and Load looks only for the
    ''' #RFO# form. As a CheckedChanged handler, this also runs when Load sets the box, rewriting
    ''' the file with the state just read.
    ''' </summary>
    Private Sub chkReplaceConcord_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReplaceConcord.CheckedChanged
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkReplaceConcord.Checked = True Then
            prefs = "#RFO#"
            pasok = "#RFN#"
        Else
            prefs = "#RFN#"
            pasok = "#RFO#"
        End If

        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub


    ''' <summary>
    ''' Same Click pair scheme. The capital S of the positive phrase keeps it from matching inside
    ''' "Ne pas synchroniser…".
    ''' </summary>
    Private Sub chkSynchroNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSynchroNum.Click
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkSynchroNum.Checked = True Then
            prefs = "Synchroniser la numérotation des versions"
            pasok = "Ne pas synchroniser la numérotation des versions"
        Else
            prefs = "Ne pas synchroniser la numérotation des versions"
            pasok = "Synchroniser la numérotation des versions"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    ''' <summary>
    ''' This CheckedChanged handler also runs during Load whenever the read value differs from the
    ''' box's initial state.
    ''' </summary>
    Private Sub chkPS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPS.CheckedChanged
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkPS.Checked = True Then
            prefs = "Afficher les variantes du Pentateuque Samaritain"
            pasok = "Ne pas afficher les variantes du Pentateuque Samaritain"
        Else
            prefs = "Ne pas afficher les variantes du Pentateuque Samaritain"
            pasok = "Afficher les variantes du Pentateuque Samaritain"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    ''' <summary>
    ''' The two phrases differ in wording, not just by a "Ne pas" prefix. Load looks only for the
    ''' positive one.
    ''' </summary>
    Private Sub chkTradLSG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTradLSG.CheckedChanged
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkTradLSG.Checked = True Then
            prefs = "Détails Instantanés : afficher la traduction de Louis Segond"
            pasok = "Ne pas afficher la traduction Louis Segond dans les Détails Instantanés"
        Else
            prefs = "Ne pas afficher la traduction Louis Segond dans les Détails Instantanés"
            pasok = "Détails Instantanés : afficher la traduction de Louis Segond"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub
    ''' <summary>
    ''' Reads the given file line by line, replaces cequejeremplace in each line and rejoins the
    ''' lines with CRLF. The result overwrites the given file.
    ''' </summary>
    Public Sub RemplaceMoiCaDansCeFichier(ByVal cequejeremplace As String, ByVal parquoijeleremplace As String, ByVal dansquelfichier As String)
        ' With On Error Resume Next, a failing open, read or write is skipped silently and the
        ' method continues at the next statement.
        On Error Resume Next
        Dim srFichier As New StreamReader(dansquelfichier)
        Dim OneLine As String = ""
        Dim AllText As String = ""

        Do While srFichier.Peek <> -1
            OneLine = srFichier.ReadLine()
            If InStr(OneLine, cequejeremplace) Then OneLine = Replace(OneLine, cequejeremplace, parquoijeleremplace)
            ' Lines are rejoined with CRLF whatever their original endings. Empty lines at the
            ' start are dropped, because AllText is still "" when they are reached: lines "", "",
            ' "x" give "x". Empty lines after the first non-empty line are kept.
            If AllText = "" Then AllText = OneLine Else AllText = AllText & vbCrLf & OneLine
        Loop
        srFichier.Close()

        Dim writer As StreamWriter
        ' Append is False, so the file is overwritten. WriteLine adds one line terminator after
        ' the last line.
        writer = My.Computer.FileSystem.OpenTextFileWriter(dansquelfichier, False)
        writer.WriteLine(AllText)
        'Forcer le stockage :
        writer.Close()

    End Sub
    '-----------------------------------------------------------------------
    '--------------------Options cochées en direct--------------------------
    'Le clique
    Private Sub chkMenuContextuel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMenuContextuel.Click
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkMenuContextuel.Checked = True Then
            prefs = "Inclure les fonctions sémantiques au Menu Contextuel"
            pasok = "Ne pas inclure les fonctions sémantiques au Menu Contextuel"
        Else
            prefs = "Ne pas inclure les fonctions sémantiques au Menu Contextuel"
            pasok = "Inclure les fonctions sémantiques au Menu Contextuel"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    Private Sub chkAtlas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAtlas.Click
        ' Same Click pair scheme. "Activer" with a capital A does not match "activer" inside the
        ' negative phrase.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkAtlas.Checked = True Then
            prefs = "Activer l'Atlas géographique"
            pasok = "Ne pas activer l'Atlas géographique"
        Else
            prefs = "Ne pas activer l'Atlas géographique"
            pasok = "Activer l'Atlas géographique"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    Private Sub chkPersonnages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPersonnages.Click
        ' Same Click pair scheme. Load checks the box only on the capitalised "Afficher les
        ' personnages mentionnés".
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkPersonnages.Checked = True Then
            prefs = "Afficher les personnages mentionnés"
            pasok = "Ne pas afficher les personnages mentionnés"
        Else
            prefs = "Ne pas afficher les personnages mentionnés"
            pasok = "Afficher les personnages mentionnés"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    Private Sub cboVisuels_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVisuels.SelectedValueChanged
        ' The file is read without a Try, so a read error is not caught here. The four tags are
        ' mutually exclusive, and every other tag is turned into the chosen one: "Référence par
        ' mot" turns #VRE#, #VPC# and #PDV# into #VPM#. If the text matches no case, the file is
        ' still saved, unchanged.
        Dim fichier_new As String = ""
        fctNavigationGenerale.EmplacementDuFichier("22", fichier_new)
        'Lire le fichier RNF
        Dim StringVo As String = ""
        Dim srFichier As New StreamReader(fichier_new)
        StringVo = srFichier.ReadToEnd()
        srFichier.Close()

        Select Case cboVisuels.Text
            Case "Référence exacte"
                StringVo = Replace(StringVo, "#VPC#", "#VRE#")
                StringVo = Replace(StringVo, "#VPM#", "#VRE#")
                StringVo = Replace(StringVo, "#PDV#", "#VRE#")
            Case "Référence par chapitre"
                StringVo = Replace(StringVo, "#VRE#", "#VPC#")
                StringVo = Replace(StringVo, "#VPM#", "#VPC#")
                StringVo = Replace(StringVo, "#PDV#", "#VPC#")
            Case "Référence par mot"
                StringVo = Replace(StringVo, "#VRE#", "#VPM#")
                StringVo = Replace(StringVo, "#VPC#", "#VPM#")
                StringVo = Replace(StringVo, "#PDV#", "#VPM#")
            Case "Pas de visuels"
                StringVo = Replace(StringVo, "#VRE#", "#PDV#")
                StringVo = Replace(StringVo, "#VPC#", "#PDV#")
                StringVo = Replace(StringVo, "#VPM#", "#PDV#")
        End Select

        fctNavigationGenerale.EnregistreCeDocument(StringVo, fichier_new)
    End Sub

    Private Sub chkSplash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSplash.Click
        ' Same Click pair scheme. Load checks the box only on the capitalised positive phrase.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkSplash.Checked = True Then
            prefs = "Afficher l'écran de démarrage"
            pasok = "Ne pas afficher l'écran de démarrage"
        Else
            prefs = "Ne pas afficher l'écran de démarrage"
            pasok = "Afficher l'écran de démarrage"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    Private Sub chkTSKEe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTSKe.Click
        ' The meaning is inverted here: checked stores the negative phrase. This matches Load,
        ' which checks the box when "Ne pas afficher TSKe" is present.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkTSKe.Checked = True Then
            prefs = "Ne pas afficher TSKe"
            pasok = "Afficher TSKe"
        Else
            prefs = "Afficher TSKe"
            pasok = "Ne pas afficher TSKe"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    Private Sub chkMAJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMAJ.Click
        ' Checked stores the positive phrase, while Load looks only for the negative one, so a
        ' file missing both phrases reads as checked.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkMAJ.Checked = True Then
            prefs = "Vérifier les mises à jour au démarrage"
            pasok = "Ne pas vérifier les mises à jour au démarrage"
        Else
            prefs = "Ne pas vérifier les mises à jour au démarrage"
            pasok = "Vérifier les mises à jour au démarrage"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    Private Sub cboVisuels_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVisuels.TextUpdate
        ' Any typed edit in the visuals combo checks chkVisuels. Nothing in this form unchecks it.
        chkVisuels.Checked = True
    End Sub

    Private Sub cboVisuels_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVisuels.TextChanged
        ' This fires on every text change, including those made in code by Load and by the save
        ' step.
        chkVisuels.Checked = True
    End Sub

    Private Sub cboVisuels_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboVisuels.MouseClick
        ' A mouse click on the combo is enough to check chkVisuels, even if no value is picked.
        chkVisuels.Checked = True
    End Sub

    Private Sub chkMG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMG.CheckedChanged
        ' On and off tags #MGO# and #MGN#. Load checks the box on #MGO#.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkMG.Checked = True Then
            prefs = "#MGO#"
            pasok = "#MGN#"
        Else
            prefs = "#MGN#"
            pasok = "#MGO#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    Private Sub chkIC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIC.CheckedChanged
        ' On and off tags #ICO# and #ICN#. Load checks the box on #ICO#.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkIC.Checked = True Then
            prefs = "#ICO#"
            pasok = "#ICN#"
        Else
            prefs = "#ICN#"
            pasok = "#ICO#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    Private Sub chkJOS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkJOS.CheckedChanged

        ' On and off tags #JOS# and #JON#. Load checks the box on #JOS#.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkJOS.Checked = True Then
            prefs = "#JOS#"
            pasok = "#JON#"
        Else
            prefs = "#JON#"
            pasok = "#JOS#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)

    End Sub

    Private Sub chkFermeture_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFermeture.CheckedChanged

        ' On and off tags #CFO# and #CFN#. Load checks the box on #CFO#.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkFermeture.Checked = True Then
            prefs = "#CFO#"
            pasok = "#CFN#"
        Else
            prefs = "#CFN#"
            pasok = "#CFO#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)



    End Sub

    Private Sub chkRBO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRBO.CheckedChanged
        ' On and off tags #RBO# and #RBN#. Load checks the box on #RBO#.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkRBO.Checked = True Then
            prefs = "#RBO#"
            pasok = "#RBN#"
        Else
            prefs = "#RBN#"
            pasok = "#RBO#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)


    End Sub

    Private Sub chk_ReferenceCompletes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_ReferenceCompletes.CheckedChanged
        ' On and off tags #CCO# and #CCN#. Load checks the box on #CCO#.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chk_ReferenceCompletes.Checked = True Then
            prefs = "#CCO#"
            pasok = "#CCN#"
        Else
            prefs = "#CCN#"
            pasok = "#CCO#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)

    End Sub

    Private Sub chkFormeMain_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFormeMain.CheckedChanged
        ' The sense is inverted relative to the other tag pairs: checked stores #FMN#, which is
        ' the tag Load looks for when checking the box.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkFormeMain.Checked = True Then
            prefs = "#FMN#"
            pasok = "#FMO#"
        Else
            prefs = "#FMO#"
            pasok = "#FMN#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)

    End Sub

    Private Sub chkBibli_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBibli.CheckedChanged

        ' #BND# and #BBT# are the two states, and Load checks the box on #BND#.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkBibli.Checked = True Then
            prefs = "#BND#"
            pasok = "#BBT#"
        Else
            prefs = "#BBT#"
            pasok = "#BND#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)


    End Sub

    Private Sub chkReplaceNavig_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReplaceNavig.CheckedChanged
        ' On and off tags #RVO# and #RVN#. Load checks the box on #RVO#.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkReplaceNavig.Checked = True Then
            prefs = "#RVO#"
            pasok = "#RVN#"
        Else
            prefs = "#RVN#"
            pasok = "#RVO#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)

    End Sub

    Private Sub chkPSC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPSC.CheckedChanged

        ' On and off tags #PSO# and #PSN#. Load checks the box on #PSO#.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chkPSC.Checked = True Then
            prefs = "#PSO#"
            pasok = "#PSN#"
        Else
            prefs = "#PSN#"
            pasok = "#PSO#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)
    End Sub

    Private Sub btnPersExegese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPersExegese.Click
        ' ShowDialog blocks until the personalization form closes. Only the title differs between
        ' this button and btnPersComm.
        frmPersonnaliser.Text = "Personnaliser Bible Parser : Exégèse"
        frmPersonnaliser.ShowDialog()
        frmPersonnaliser.Focus()

    End Sub

    Private Sub btnPersComm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPersComm.Click
        ' Uses the same form instance as btnPersExegese. The title set here is the only
        ' difference.
        frmPersonnaliser.Text = "Personnaliser Bible Parser : Commentaires"
        frmPersonnaliser.ShowDialog()
        frmPersonnaliser.Focus()
    End Sub


    Private Sub chk_TMB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_TMB.CheckedChanged

        ' Same on and off tag scheme, with #TMO# and #TMN#. Like the other CheckedChanged
        ' handlers, it also fires when Load sets the box.
        Dim prefs As String = ""
        Dim pasok As String = ""
        If chk_TMB.Checked = True Then
            prefs = "#TMO#"
            pasok = "#TMN#"
        Else
            prefs = "#TMN#"
            pasok = "#TMO#"
        End If
        EnregistreLesPreferences_Options(prefs, pasok)


    End Sub
End Class
