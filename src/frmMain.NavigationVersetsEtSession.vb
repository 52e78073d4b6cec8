' Moves the main window's reading position between Bible verses, keeps the open reading windows in
' step with it, and stores small session values in files. Each navigation routine records the
' titles of the visible MDI child windows and closes the verse-bound ones. It then computes the
' new book, chapter and verse, writes them to the navigation bar and to a file, and walks the
' recorded titles to reopen each window through its toolbar button or, for version windows, btnGo.
' All routines share the cboLivres, txtChapitre, txtVerset and txtVersion boxes and the
' leversetencours field as state, so these must be filled before a button is clicked from code.
Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.fctGestionDesErreurs

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Bases historiques"

    ''' <summary>
    ''' Splits a context line into book, chapter and verse by working on the reversed text, so the
    ''' last colon and the space before the chapter are found first and a book name holding spaces
    ''' or digits stays whole. For "CTX - 1 Jean 2:3-5", the reversed "5-3:2 naeJ 1" gives verse
    ''' text "5-3", cut after the dash to "3", then chapter "2" and book "1 Jean"; a range keeps its
    ''' first verse. A line lacking a colon or the space before the chapter gives Mid a negative
    ''' length, which raises an error.
    ''' </summary>
    Public Sub MiseEnFormeCTXLigne(ByVal ligne As String, ByRef livre As String, ByRef chapitre As String, ByRef verset As String)
        ligne = Replace(ligne, "CTX - ", "")
        ligne = StrReverse(ligne)
        ligne = Trim(ligne)
        verset = Mid(ligne, 1, InStr(ligne, ":") - 1)
        If InStr(verset, "-") <> 0 Then verset = Mid(verset, InStr(verset, "-") + 1)
        verset = StrReverse(verset)
        ligne = Mid(ligne, InStr(ligne, ":") + 1)
        chapitre = Mid(ligne, 1, InStr(ligne, " ") - 1)
        chapitre = StrReverse(chapitre)
        ligne = Mid(ligne, InStr(ligne, " ") + 1)
        livre = StrReverse(Trim(ligne))

    End Sub

#End Region

    ''' <summary>
    ''' Reads or writes one named session value, kept as the file tools\log\&lt;variable&gt;.log
    ''' under the application folder. Mode "consulter" loads the file into valeur; any other mode,
    ''' including an empty one, saves valeur to the file. Exceptions are logged through BP_Log and
    ''' not raised, so the caller gets no sign of a failure other than the log entry.
    ''' </summary>
    Public Sub MaSession(ByRef variable As String, ByRef valeur As String, ByVal mode As String)

        Try
            Dim fichier As String
            fichier = My.Application.Info.DirectoryPath & "\tools\log\" & variable & ".log"
            Select Case mode
                Case "consulter"
                    ' The two helpers take their arguments in opposite order: the path comes first
                    ' for reading, and the content comes first for saving, as in every other
                    ' EnregistreCeDocument call here.
                    LitToutCeDocument(fichier, valeur)
                Case Else
                    EnregistreCeDocument(valeur, fichier)
            End Select
        Catch ex As Exception
            BP_Log("frmMain_MaSession : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Opens an empty, editable frmRTF child window inside this MDI form with a 14-point Gentium
    ''' font, and counts it in the shared m_ChildFormNumber field.
    ''' </summary>
    Private Sub AfficheUneNouvelleFenetre()
        ' Créer une nouvelle instance du formulaire enfant.

        Dim ChildForm As New frmRTF
        ' En faire un enfant MDI de ce formulaire.
        ChildForm.MdiParent = Me

        m_ChildFormNumber += 1
        ChildForm.RTF.Font = New Font("Gentium", 14)
        ChildForm.RTF.ReadOnly = False

        ChildForm.Show()
    End Sub

    ''' <summary>
    ''' Strips every digit from a verse line, wherever it appears, then trims spaces. Trim removes
    ''' only spaces, so a tab left behind by a stripped verse number is still present. In that case
    ''' all tabs are removed and the first remaining character is dropped as well.
    ''' </summary>
    Private Sub MiseEnFormeLigneVersetUnbound(ByRef ligne As String)

        ligne = Replace(ligne, "0", "")
        ligne = Replace(ligne, "1", "")
        ligne = Replace(ligne, "2", "")
        ligne = Replace(ligne, "3", "")
        ligne = Replace(ligne, "4", "")
        ligne = Replace(ligne, "5", "")
        ligne = Replace(ligne, "6", "")
        ligne = Replace(ligne, "7", "")
        ligne = Replace(ligne, "8", "")
        ligne = Replace(ligne, "9", "")
        ligne = Replace(ligne, "10", "")
        ligne = Trim(ligne)
        If InStr(ligne, vbTab) <> 0 Then
            ligne = Replace(ligne, vbTab, "")
            ligne = Mid(ligne, 2, ligne.Length)
        End If

    End Sub

    ''' <summary>
    ''' Steps back one verse and restores the reading windows around it. On Error Resume Next
    ''' continues at the next statement after any failure, so a failed step, such as loading a
    ''' missing icon, leaves only its own effect undone and the rest still runs.
    ''' </summary>
    Public Sub Aller_Au_Verset_Precedent()

        On Error Resume Next

        ' Resets the audio button to its play state and empties the player URL, since the chapter
        ' that was playing no longer matches the new position.
        btnAudio.ToolTipText = "Lire le chapitre en cours"
        btnAudio.Image = Image.FromFile((My.Application.Info.DirectoryPath & "\tools\pics\icopng\logoplay.jpg").Replace("\"c, IO.Path.DirectorySeparatorChar))
        player.URL = ""

        Dim listeDesFenetres As String = ""
        Dim fenetre As String = ""
        Dim tblFenetre() As String

        Dim leversetAbrev As String = ""
        Dim levers As String = ""
        Dim leVersetSuivant As String = ""

        Dim lelivre As String = cboLivres.Text
        Dim leVnAbrev As String = ""
        Dim leChap As String = ""
        Dim leVerset As String = ""
        Dim listeDesLigneAvecTiret As String = ""

        ' DecodeAbrev is called here with the book name set and the abbreviation empty, and later
        ' with the name emptied and the abbreviation set; the code relies on it filling whichever
        ' side is blank.
        Call DecodeAbrev(lelivre, leVnAbrev)
        leversetAbrev = leVnAbrev & " " & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)

        ' Every visible child title is recorded in a "|"-joined list, but only verse-bound windows
        ' are closed: those with a dash in the title or one of the listed tags. The loop at the
        ' end reopens them at the new verse.
        For Each frm As Form In Me.MdiChildren
            fenetre = frm.Text
            If frm.Visible = True Then
                If InStr(fenetre, "-") <> 0 Or InStr(fenetre, "Commentaires") <> 0 _
                    Or InStr(fenetre, "Exégèse") <> 0 Or InStr(fenetre, "TSK") <> 0 Or InStr(fenetre, "Thèmes") <> 0 _
                    Or InStr(fenetre, "CTX") <> 0 Then
                    frm.Close()
                End If
                listeDesFenetres = listeDesFenetres & "|" & fenetre
            End If
        Next frm

        If listeDesFenetres <> "" Then
            ' The list starts with "|", so the first array element is empty and matches no branch
            ' in the reopen loop.
            tblFenetre = listeDesFenetres.Split(New Char() {"|"c})
        End If

        ' IncrementationVersets receives the abbreviated reference. This routine takes its second
        ' output (levers) as the verse to go to, while Aller_Au_Verset_Suivant takes the third.
        Call IncrementationVersets(leversetAbrev, levers, leVersetSuivant)

        ' For a result "Abc 13:4", the text after the first space is "13:4", which is cut before
        ' the colon to give chapter "13". The verse is everything after the colon, "4", and the
        ' first three characters, "Abc", are taken as the abbreviation.
        leChap = Mid(levers, InStr(levers, " ") + 1, levers.Length)
        leChap = Mid(leChap, 1, InStr(leChap, ":") - 1)
        leVerset = Mid(levers, InStr(levers, ":") + 1, levers.Length)

        txtChapitre.Text = leChap
        txtVerset.Text = leVerset
        leVnAbrev = Mid(levers, 1, 3)

        lelivre = ""
        Call DecodeAbrev(lelivre, leVnAbrev)
        cboLivres.Text = lelivre

        Dim attend_themes As Boolean = False
        ' ATouNT2 sets attend_themes for the new book. When it stays False, the theme, context,
        ' commentary and TSK windows closed above are not reopened.
        Call ATouNT2(lelivre, "", attend_themes)

        Dim strFichierTextePourIncremSuiv As String = ""
        Call EmplacementDuFichier(934, strFichierTextePourIncremSuiv)
        ' The new position is saved as "book chapter:verse" to the file that EmplacementDuFichier
        ' returns for 934; btnGo and the other navigation routines write the same file.
        Call EnregistreCeDocument(lelivre & " " & leChap & ":" & leVerset, strFichierTextePourIncremSuiv)

        '*** Spécial TSK
        leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)

        ' Reopens each recorded window at the new verse. A title is matched on the first tag
        ' tested, so "VVF" and "VGH" titles go to their buttons before the generic dash case, and
        ' CTX windows stay closed.
        For i As Integer = LBound(tblFenetre) To UBound(tblFenetre)
            fenetre = tblFenetre(i)

            If InStr(fenetre, "Thèmes") <> 0 Then
                If attend_themes Then btnThemes.PerformClick()
            ElseIf InStr(fenetre, "CTX") <> 0 Then
            ElseIf InStr(fenetre, "Exégèse") <> 0 Then
                If attend_themes Then btnInfoContextuelles.PerformClick()
            ElseIf InStr(fenetre, "Commentaires") <> 0 Then
                If attend_themes Then btnCommentaires.PerformClick()
            ElseIf InStr(fenetre, "TSK") <> 0 Then
                If attend_themes Then btnTSK.PerformClick()
            ElseIf InStr(fenetre, "VVF") <> 0 Then
                btnVersionsFR.PerformClick()
            ElseIf InStr(fenetre, "VGH") <> 0 Then
                btnVersionsAnciennes.PerformClick()
            ElseIf InStr(fenetre, "-") <> 0 Then
                ' A version window title reads "CODE - reference", so the text before the first
                ' dash is the version code. The navigation bar is set to that code, and btnGo
                ' reopens that version at the new verse.
                fenetre = Trim(Mid(fenetre, 1, InStr(fenetre, "-") - 1))


                If InStr(listeDesLigneAvecTiret, "|" & fenetre & "|") = 0 Then
                    txtVersion.Text = fenetre
                    pctVersion.ImageLocation = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & fenetre & ".jpg"
                    Info.Text = "Consultation de " & fenetre
                    cboLivres.Text = lelivre
                    txtChapitre.Text = leChap
                    txtVerset.Text = leVerset

                    btnGo.PerformClick()
                End If
            End If

        Next i


    End Sub

    ''' <summary>
    ''' Saves the current session to the file EmplacementDuFichier gives for 31, as the list of
    ''' reading-window titles with one title per line.
    ''' </summary>
    Public Sub EnregistreLaSession_New()

        Dim listeDesFenetres As String = ""
        Dim fenetre As String = ""

        Dim lelivre As String = Me.cboLivres.Text
        Dim leVnAbrev As String = ""

        Dim strFichierMspr As String = ""

        Call DecodeAbrev(lelivre, leVnAbrev)

        Dim listeDesLigneAvecTiret As String = ""

        Try

            For Each frm As Form In Me.MdiChildren
                If frm.Visible = True Then
                    fenetre = frm.Text
                    ' Only titles containing "~" or ":" count as verse windows. Dictionary,
                    ' reference and result windows among them are left out but marked with an "x",
                    ' so the fallback below runs only when no such window is open at all.
                    If InStr(fenetre, "~") <> 0 Or InStr(fenetre, ":") <> 0 Then
                        If InStr(fenetre, "Dictionnaire") = 0 And InStr(fenetre, "Référence") = 0 And InStr(fenetre, "résultats") = 0 Then
                            listeDesFenetres = listeDesFenetres & vbCrLf & fenetre
                        Else

                            listeDesLigneAvecTiret = listeDesLigneAvecTiret & "x"
                        End If
                    End If
                End If
            Next frm

            If listeDesFenetres = "" And listeDesLigneAvecTiret = "" Then
                ' With no window to save, a single entry is built from the value ToutLireFichier
                ' reads for 1016, followed by the current reference and a closing "~", in the
                ' "CODE - reference ~" form of version titles.
                ToutLireFichier(1016, fenetre)
                listeDesFenetres = listeDesFenetres & vbCrLf & fenetre & " - " & Me.cboLivres.Text & " " & Me.txtChapitre.Text & ":" & Me.txtVerset.Text & " ~"
            End If

            ' Each title was added with a leading vbCrLf, so dropping the first two characters
            ' leaves one title per line with no empty first line.
            If listeDesFenetres <> "" Then listeDesFenetres = Mid(listeDesFenetres, 3)
            Call EmplacementDuFichier(31, strFichierMspr)
            Call EnregistreCeDocument(listeDesFenetres, strFichierMspr)

        Catch ex As Exception
            BP_Log("frmMain.EnregistreLaSession_New : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Steps forward one verse and restores the reading windows, like Aller_Au_Verset_Precedent but
    ''' with differences. There is no On Error Resume Next, and only the window loop is guarded. CTX
    ''' windows are closed only when their title has a dash. Theme, context, commentary and TSK
    ''' windows are reopened without the ATouNT2 check.
    ''' </summary>
    Public Sub Aller_Au_Verset_Suivant()

        btnAudio.ToolTipText = "Lire le chapitre en cours"
        btnAudio.Image = Image.FromFile((My.Application.Info.DirectoryPath & "\tools\pics\icopng\logoplay.jpg").Replace("\"c, IO.Path.DirectorySeparatorChar))
        player.URL = ""

        Dim listeDesFenetres As String = ""
        Dim fenetre As String = ""
        ' Starting from an empty array makes the reopen loop run zero times when no window is
        ' visible (LBound 0, UBound -1).
        Dim tblFenetre() As String = {}

        Dim leversetAbrev As String = ""
        Dim levers As String = ""
        Dim leVersetSuivant As String = ""

        Dim lelivre As String = cboLivres.Text
        Dim leVnAbrev As String = ""
        Dim leChap As String = ""
        Dim leVerset As String = ""
        Dim listeDesLigneAvecTiret As String = ""

        Call DecodeAbrev(lelivre, leVnAbrev)
        leversetAbrev = leVnAbrev & " " & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)

        Try

            For Each frm As Form In Me.MdiChildren
                fenetre = frm.Text
                If frm.Visible = True Then
                    If InStr(fenetre, "-") <> 0 Or InStr(fenetre, "Commentaires") <> 0 _
                        Or InStr(fenetre, "Exégèse") <> 0 Or InStr(fenetre, "TSK") <> 0 Or InStr(fenetre, "Thèmes") <> 0 Then
                        frm.Close()
                    End If
                    listeDesFenetres = listeDesFenetres & "|" & fenetre
                End If
            Next frm

        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

        If listeDesFenetres <> "" Then
            tblFenetre = listeDesFenetres.Split(New Char() {"|"c})
        End If

        Call IncrementationVersets(leversetAbrev, levers, leVersetSuivant)

        ' Same parsing as the previous-verse path, but it reads leVersetSuivant (the following verse)
        ' instead of levers.
        leChap = Mid(leVersetSuivant, InStr(leVersetSuivant, " ") + 1, leVersetSuivant.Length)
        leChap = Mid(leChap, 1, InStr(leChap, ":") - 1)
        leVerset = Mid(leVersetSuivant, InStr(leVersetSuivant, ":") + 1, leVersetSuivant.Length)

        txtChapitre.Text = leChap
        txtVerset.Text = leVerset
        leVnAbrev = Mid(leVersetSuivant, 1, 3)

        lelivre = ""
        Call DecodeAbrev(lelivre, leVnAbrev)
        cboLivres.Text = lelivre

        Dim strFichierTextePourIncremSuiv As String = ""
        Call EmplacementDuFichier(934, strFichierTextePourIncremSuiv)
        Call EnregistreCeDocument(lelivre & " " & leChap & ":" & leVerset, strFichierTextePourIncremSuiv)

        '*** Spécial TSK
        leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)

        ' Titles are matched in the same order as in Aller_Au_Verset_Precedent, but here each
        ' tagged window is reopened whenever it was visible before.
        For i As Integer = LBound(tblFenetre) To UBound(tblFenetre)
            fenetre = tblFenetre(i)

            If InStr(fenetre, "Thèmes") <> 0 Then
                btnThemes.PerformClick()
            ElseIf InStr(fenetre, "CTX") <> 0 Then
            ElseIf InStr(fenetre, "Exégèse") <> 0 Then
                btnInfoContextuelles.PerformClick()
            ElseIf InStr(fenetre, "Commentaires") <> 0 Then
                btnCommentaires.PerformClick()
            ElseIf InStr(fenetre, "TSK") <> 0 Then
                btnTSK.PerformClick()
            ElseIf InStr(fenetre, "VVF") <> 0 Then
                btnVersionsFR.PerformClick()
            ElseIf InStr(fenetre, "VGH") <> 0 Then
                btnVersionsAnciennes.PerformClick()
            ElseIf InStr(fenetre, "-") <> 0 Then
                fenetre = Trim(Mid(fenetre, 1, InStr(fenetre, "-") - 1))


                If InStr(listeDesLigneAvecTiret, "|" & fenetre & "|") = 0 Then
                    txtVersion.Text = fenetre
                    pctVersion.ImageLocation = My.Application.Info.DirectoryPath + "\tools\pics\versions\" + fenetre + ".jpg"
                    Info.Text = "Consultation de " & fenetre
                    cboLivres.Text = lelivre
                    txtChapitre.Text = leChap
                    txtVerset.Text = leVerset

                    btnGo.PerformClick()

                End If


            End If


        Next i
    End Sub

    ''' <summary>
    ''' Jumps to a given book, chapter and verse and restores the reading windows there. Besides the
    ''' windows the other navigation routines close, chapter windows are closed too. The verse is
    ''' applied directly, without IncrementationVersets, and On Error Resume Next keeps later steps
    ''' running after a failure.
    ''' </summary>
    Public Sub Aller_Au_Verset_Indique(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)

        On Error Resume Next

        btnAudio.ToolTipText = "Lire le chapitre en cours"
        btnAudio.Image = Image.FromFile((My.Application.Info.DirectoryPath & "\tools\pics\icopng\logoplay.jpg").Replace("\"c, IO.Path.DirectorySeparatorChar))
        player.URL = ""

        Dim listeDesFenetres As String = ""
        Dim fenetre As String = ""
        Dim tblFenetre() As String

        Dim leVnAbrev As String = ""
        Dim listeDesLigneAvecTiret As String = ""
        Dim fenetreChapitre As Boolean = False

        Call DecodeAbrev(livre, leVnAbrev)

        For Each frm As Form In Me.MdiChildren
            fenetre = frm.Text
            If frm.Visible = True Then
                If InStr(fenetre, "-") <> 0 Or InStr(fenetre, "Commentaires") <> 0 _
                    Or InStr(fenetre, "Exégèse") <> 0 Or InStr(fenetre, "TSK") <> 0 Or InStr(fenetre, "Thèmes") <> 0 _
                    Or InStr(fenetre, "CTX") <> 0 Or InStr(fenetre, "chapitre") <> 0 Then
                    frm.Close()
                End If
                ' fenetreChapitre requires "chapitre " with a trailing space, a stricter test than
                ' the one used for closing.
                If InStr(fenetre, "chapitre ") <> 0 Then
                    fenetreChapitre = True
                End If
                listeDesFenetres = listeDesFenetres & "|" & fenetre
            End If
        Next frm

        If listeDesFenetres <> "" Then
            tblFenetre = listeDesFenetres.Split(New Char() {"|"c})
        Else
            ' When no window is visible, one version title is built from the current version and
            ' position, so the loop below still opens the target verse in txtVersion. Only the
            ' part before the dash is used, and the trailing "~" lets it pass the chapter-window
            ' filter.
            listeDesFenetres = "|" & txtVersion.Text & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text & " ~"
            tblFenetre = listeDesFenetres.Split(New Char() {"|"c})
        End If

        txtChapitre.Text = chapitre
        txtVerset.Text = verset
        cboLivres.Text = livre

        Dim attend_themes As Boolean = False
        Call ATouNT2(livre, "", attend_themes)

        Dim strFichierTextePourIncremSuiv As String = ""
        Call EmplacementDuFichier(934, strFichierTextePourIncremSuiv)
        Call EnregistreCeDocument(livre & " " & chapitre & ":" & verset, strFichierTextePourIncremSuiv)

        '*** Spécial TSK
        leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)

        For i As Integer = LBound(tblFenetre) To UBound(tblFenetre)
            fenetre = tblFenetre(i)

            ' The leading "|" of the list makes the first element empty, and it is skipped here.
            If Trim(fenetre) = "" Then
                Continue For
            End If

            If InStr(fenetre, "Thèmes") <> 0 Then
                If attend_themes Then btnThemes.PerformClick()
            ElseIf (InStr(fenetre, "CTX") <> 0 Or fenetreChapitre) And InStr(fenetre, "~") = 0 Then
                Continue For
            ElseIf InStr(fenetre, "Exégèse") <> 0 Then
                If attend_themes Then btnInfoContextuelles.PerformClick()
            ElseIf InStr(fenetre, "Commentaires") <> 0 Then
                If attend_themes Then btnCommentaires.PerformClick()
            ElseIf InStr(fenetre, "TSK") <> 0 Then
                If attend_themes Then btnTSK.PerformClick()
            ElseIf InStr(fenetre, "VVF") <> 0 Then
                btnVersionsFR.PerformClick()
            ElseIf InStr(fenetre, "VGH") <> 0 Then
                btnVersionsAnciennes.PerformClick()
            ElseIf InStr(fenetre, "-") <> 0 And InStr(fenetre, "CTX") = 0 Then
                fenetre = Trim(Mid(fenetre, 1, InStr(fenetre, "-") - 1))

                If InStr(listeDesLigneAvecTiret, "|" & fenetre & "|") = 0 Then
                    txtVersion.Text = fenetre
                    pctVersion.ImageLocation = My.Application.Info.DirectoryPath + "\tools\pics\versions\" + fenetre + ".jpg"
                    Info.Text = "Consultation de " & fenetre
                    cboLivres.Text = livre
                    txtChapitre.Text = chapitre
                    txtVerset.Text = verset

                    btnGo.PerformClick()

                End If
            End If

        Next i

    End Sub


    ''' <summary>
    ''' Handles btnGo by opening the navigation bar's reference in the chosen version. It refreshes
    ''' the open windows of that version at the current reference and sends VVF and VGH to their own
    ''' views. It then checks that the version's book list holds the book, and either opens the
    ''' verse or proposes another version.
    ''' </summary>
    Public Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Me.Focus()
        Dim v As String
        Dim v1_temp As String

        Try
            ReinitialiserLesBoutonsContextuels()
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        Try
            VerifierSiMethodeDeRechercheApproprieeALaVersion(txtVersion.Text, "")
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' v and v1_temp keep the version as typed, before an empty value is replaced by "PAR".
        ' v1_temp is restored when a full reference was typed in the book field.
        v = txtVersion.Text
        v1_temp = txtVersion.Text
        Dim version_retour As String = ""
        Dim channelworklist As String = ""
        Dim v_lst_contents As String = ""
        Dim livre As String = cboLivres.Text
        If txtVersion.Text = "" Then
            txtVersion.Text = "PAR"
        End If

        Dim nature_session_en_cours As String = ""
        ' A session preference equal to "#RVN#" skips the refresh of open windows below.
        LectureDesPreferences(3, nature_session_en_cours)
        Dim document_i As String = ""
        Dim ff_loupe As String = ""
        EmplacementDuFichier(CStr(934), ff_loupe)
        EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, ff_loupe)
        If nature_session_en_cours = "#RVN#" Then

        Else
            For Each ChildForm As Form In Me.MdiChildren
                document_i = ChildForm.Text
                ' A window counts as belonging to the version when its title contains the code
                ' anywhere and holds no "[". It is closed, and when the text before its dash has
                ' at most four characters, it is reopened at the navigation bar's reference
                ' through LireBible_BW.
                If InStr(document_i, txtVersion.Text) <> 0 And InStr(document_i, "[") = 0 Then
                    ChildForm.Close()
                    If InStr(document_i, "-") <> 0 Then
                        document_i = Trim(Mid(document_i, 1, InStr(document_i, "-") - 1))
                        If Len(document_i) <= 4 Then
                            txtVersion.Text = document_i
                            Try
                                LireBible_BW(cboLivres.Text, txtChapitre.Text, txtVerset.Text, document_i, "", "", True)
                            Catch ex As Exception
                                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                            End Try
                        End If
                    End If
                End If
            Next
        End If
        Try
            ' VVF and VGH are handled by their own click handlers and end this handler before the
            ' book list is read.
            If txtVersion.Text = "VVF" Or txtVersion.Text = "VGH" Then
                If txtVersion.Text = "VVF" Then
                    btnVersionsFR_Click(Nothing, Nothing)
                Else
                    btnVersionsAnciennes_Click(Nothing, Nothing)
                End If
                Exit Sub
            End If
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' TOV skips everything below, so for it only the refresh of open windows above takes
        ' place.
        If txtVersion.Text <> "TOV" Then
            ' Infos_Versions fills channelworklist with the name of the version's book-list file
            ' under tools\lst, and the whole text of that file is searched below for the book
            ' name.
            Infos_Versions(txtVersion.Text, "", False, False, channelworklist, "", "", "")
            channelworklist = My.Application.Info.DirectoryPath & "\tools\lst\" & channelworklist

            Dim SR As New System.IO.StreamReader(channelworklist)
            v_lst_contents = SR.ReadToEnd
            SR.Close()
            ' A full reference typed in the book field overrides the chapter and verse fields. For
            ' "Jean 13:5", the verse is "5". The reversed text "5:31 naeJ" gives "31", which is
            ' reversed back to chapter "13". Without a space before the chapter number, the whole
            ' text before the colon is taken as the chapter.
            If InStr(livre, ":") <> 0 Then ''Indiquée directement dans le formulaire
                Dim verset_tmp As String
                verset_tmp = Mid(livre, InStr(livre, ":") + 1, Len(livre))
                verset_tmp = Trim(verset_tmp)
                txtVerset.Text = verset_tmp
                Dim chapitre_tmp As String
                chapitre_tmp = StrReverse(livre)
                chapitre_tmp = Mid(chapitre_tmp, InStr(chapitre_tmp, ":") + 1, Len(chapitre_tmp))
                chapitre_tmp = Mid(chapitre_tmp, 1, InStr(chapitre_tmp & " ", " ") - 1)
                chapitre_tmp = StrReverse(chapitre_tmp)
                txtChapitre.Text = chapitre_tmp
                txtVersion.Text = v1_temp
                livre = livre
                livre = Replace(livre, ":", "")
                ' After the colon is removed, SuppressionChiffres is applied and the trimmed
                ' remainder becomes the book name in cboLivres.
                SuppressionChiffres(livre)
                livre = Trim(livre)
                cboLivres.Text = livre
                ' The splash form is closed and the verse is opened directly, without the
                ' book-list check that follows.
                frmSplash.Close()
                frmSplash.Dispose()
                LancerNavigationVerset()
                Me.Focus()
                txtConcordance.Focus()
                MyBase.Show()
                Me.Focus()
                Exit Sub
            End If
            Select Case txtVersion.Text
                Case "BGR", "LXX"
                    ' For BGR and LXX, the book name "Esaïe" is replaced by "Isaïe" both in the
                    ' box and in the search key.
                    If cboLivres.Text = "Esaïe" Then
                        cboLivres.Text = "Isaïe"
                        livre = "Isaïe"
                    End If
            End Select
            If livre = "" Then
                MessageBox.Show("Vous n'avez pas indiqué de livre à consulter.", "Livre absent", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                frmChoixCorpus.Hide()
                frmNavigationVerset.TabControl1.SelectedTab = frmNavigationVerset.TabPage1
                frmNavigationVerset.ShowDialog()
                Exit Sub
            End If
            ' The book test is a plain substring search in the list text, so a name found inside a
            ' longer name also counts as present.
            If InStr(v_lst_contents, livre) = 0 Or livre = "" Then '' Livre absent de cette version
                Dim concat_version_proposee As String = ""
                ' Two abbreviated names are expanded before
                ' Determiner_Version_Appropriee_Depuis_Livre looks for a version holding the book.
                If livre = "Ps.de Salomon" Then
                    livre = "Psaumes de Salomon"
                End If
                If livre = "Prol.du Siracide" Then
                    livre = "Prologue du Siracide"
                End If
                Determiner_Version_Appropriee_Depuis_Livre(livre, version_retour, concat_version_proposee)
                ' An empty or numeric version code is replaced by readable text for the message
                ' below.
                If txtVersion.Text = "" Then
                    txtVersion.Text = "la version en cours"
                End If
                If IsNumeric(txtVersion.Text) Then
                    txtVersion.Text = "LSG"
                End If
                ' EXE and COM still open exegesis or commentaries for a book missing from the
                ' list. TSK starts its background worker only when another version was proposed.
                If txtVersion.Text = "EXE" Then
                    Try
                        leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
                        Afficher_Exegese(cboLivres.Text, txtChapitre.Text, txtVerset.Text)
                    Catch ex As Exception
                        BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                ElseIf txtVersion.Text = "COM" Then
                    Try
                        btnCommentaires_Click(sender, e)
                    Catch ex As Exception
                        BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                ElseIf txtVersion.Text = "TOV" Then

                ElseIf concat_version_proposee <> "" Then
                    If txtVersion.Text = "TSK" Then
                        Try
                            bgw_TSK.RunWorkerAsync()
                        Catch ex As Exception
                            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                        End Try
                    Else
                        ' Yes sets the proposed version and clicks btnGo again, so this handler
                        ' runs anew with it. No opens the navigation dialog instead.
                        If MessageBox.Show(livre & " ne fait pas partie de " & txtVersion.Text & "." & vbCrLf & "Voulez-vous consulter la version " & concat_version_proposee.ToString & " ?", "Livre inconnu", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Try
                                txtVersion.Text = concat_version_proposee
                                btnGo.PerformClick()
                            Catch ex As Exception
                                BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                            End Try
                        Else
                            If v = "NONE" Then
                                v = "LSG"
                            End If
                            Try
                                frmChoixCorpus.Visible = False
                                frmNavigationVerset.ShowDialog()
                            Catch ex As Exception
                                BP_Log("frmMain.btnGo_Click :" & ex.Message & vbCrLf & ex.StackTrace)
                            End Try
                        End If

                    End If
                End If
            Else
                ' With the book present, the reference is added at the top of the pericope list as
                ' "CODE - book chapter:verse". The verse is then opened, its themes are looked up,
                ' and the windows are tiled vertically.
                Dim pericope As String = txtVersion.Text & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
                frmPericopes.lstPericopes.Items.Insert(0, pericope)
                frmPericopes.lstPericopes.Focus()
                Try
                    LancerNavigationVerset()
                Catch ex As Exception
                    BP_Log("frmMain.btnGo_Click :" & ex.Message & vbCrLf & ex.StackTrace)
                End Try
                Dim themestype As String = ""
                Dim themeslibelle As String = ""
                Try
                    ThemesBibliques(cboLivres.Text, txtChapitre.Text, txtVerset.Text, themestype, themeslibelle)
                Catch ex As Exception
                    BP_Log("frmMain.btnGo_Click :" & ex.Message & vbCrLf & ex.StackTrace)
                End Try
                MyBase.Show()
                txtConcordance.Focus()
                LayoutMdi(MdiLayout.TileVertical)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the book, chapter and verse of the navigation bar in the version of txtVersion in a
    ''' reading window, and keeps that verse as the current one, as the other Aller_Au_Verset
    ''' routines do. A window of this version already reopened at this verse by btnGo is only
    ''' brought to the front.
    ''' </summary>
    Public Sub LancerNavigationVerset()
        leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
        For Each ChildForm As Form In Me.MdiChildren
            ' "= 1" means the title must begin with "CODE - book chapter:verse"; a title that
            ' contains it only further along does not count.
            If InStr(ChildForm.Text, txtVersion.Text & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text) = 1 Then
                ChildForm.Activate()
                Exit Sub
            End If
        Next
        ' Otherwise a new reading window is opened at the reference through LireBible_BW.
        LireBible_BW(cboLivres.Text, txtChapitre.Text, txtVerset.Text, txtVersion.Text, "", "", True)
    End Sub

    ''' <summary>
    ''' The previous and next verse buttons only delegate to the navigation routines, which other
    ''' code can also call directly.
    ''' </summary>
    Private Sub btnVersetPrecedent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersetPrecedent.Click
        Call Aller_Au_Verset_Precedent()
    End Sub

    Private Sub btnVersetSuivant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersetSuivant.Click
        Call Aller_Au_Verset_Suivant()
    End Sub

    ''' <summary>
    ''' The hover handlers put a hint for the field under the mouse into the Info label, and
    ''' hovering over the toolbar itself clears it.
    ''' </summary>
    Private Sub cboLivres_MouseHover(sender As System.Object, e As System.EventArgs) Handles cboLivres.MouseHover
        Info.Text = "Choisissez un livre"
    End Sub

    Private Sub ToolStrip1_MouseHover(sender As Object, e As System.EventArgs) Handles ToolStrip1.MouseHover
        Info.Text = ""
    End Sub

    Private Sub txtChapitre_MouseHover(sender As Object, e As System.EventArgs) Handles txtChapitre.MouseHover
        Info.Text = "Choisissez un chapitre"
    End Sub

    Private Sub txtVerset_MouseHover(sender As Object, e As System.EventArgs) Handles txtVerset.MouseHover
        Info.Text = "Choisissez un verset"
    End Sub

    ''' <summary>
    ''' Clicking the version picture clears both status labels and shows the corpus chooser form.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles pctVersion.Click
        Info.Text = ""
        Infos2.Text = ""
        frmChoixCorpus.Show()
    End Sub

    ''' <summary>
    ''' The splash form is closed once the concordance box gets focus, which the btnGo handler gives
    ''' it after opening a verse.
    ''' </summary>
    Private Sub txtConcordance_GotFocus(sender As Object, e As EventArgs) Handles txtConcordance.GotFocus
        frmSplash.Close()
        frmSplash.Dispose()
    End Sub

End Class
