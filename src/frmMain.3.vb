Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.fctGestionDesErreurs

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Bases historiques"

    ''' <summary>
    ''' Parses a line such as "CTX - 1 Jean 3:16-18" from the right by reversing it, so book names
    ''' with spaces or digits stay whole. Reversed it is "81-61:3 naeJ 1", which gives verse "16" (a
    ''' range keeps its first verse), chapter "3" and book "1 Jean". The line must have a ":" and a
    ''' space before the chapter, or Mid gets a negative length and throws.
    ''' </summary>
    Public Sub MiseEnFormeCTXLigne(ByVal ligne As String, ByRef livre As String, ByRef chapitre As String, ByRef verset As String)
        ligne = Replace(ligne, "CTX - ", "")
        ligne = StrReverse(ligne)
        ligne = Trim(ligne)
        ' In the reversed text the first ":" is the last one of the line, so only the final
        ' chapter:verse pair is read.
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
    ''' Mode "consulter" reads tools\log\&lt;variable&gt;.log. Any other mode value goes to the
    ''' write branch. Failures are logged and not raised.
    ''' </summary>
    Public Sub MaSession(ByRef variable As String, ByRef valeur As String, ByVal mode As String)

        Try
            Dim fichier As String
            fichier = My.Application.Info.DirectoryPath & "\tools\log\" & variable & ".log"
            Select Case mode
                Case "consulter"
                    LitToutCeDocument(fichier, valeur)
                Case Else
                    EnregistreCeDocument(fichier, valeur)
            End Select
        Catch ex As Exception
            BP_Log("frmMain_MaSession : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Opens an editable rich-text MDI child in Gentium 14. The counter is only incremented.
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

    Private Sub MiseEnFormeLigneVersetUnbound(ByRef ligne As String)

        ' Every digit in the line is removed, not only the leading verse number.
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
        ' Trim removes spaces only, so a tab after the verse number is still present here. When a
        ' tab is found, the tabs are removed and the character after them is dropped too.
        ligne = Trim(ligne)
        If InStr(ligne, vbTab) <> 0 Then
            ligne = Replace(ligne, vbTab, "")
            ligne = Mid(ligne, 2, ligne.Length)
        End If

    End Sub

    Public Sub Aller_Au_Verset_Precedent()

        On Error Resume Next

        btnAudio.ToolTipText = "Lire le chapitre en cours"
        btnAudio.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\tools\pics\icopng\logoplay.jpg")
        ' Clears the media so the old chapter's audio does not keep playing. The button goes back
        ' to its play state.
        player.URL = ""

        Dim listeDesFenetres As String = ""
        Dim fenetre As String = ""
        Dim tblFenetre() As String

        Dim leversetAbrev As String = ""
        Dim levers As String = ""
        Dim levereven As String = ""

        Dim lelivre As String = cboLivres.Text
        Dim leVnAbrev As String = ""
        Dim leChap As String = ""
        Dim leVerset As String = ""
        Dim listeDesLigneAvecTiret As String = ""

        Call DecodeAbrev(lelivre, leVnAbrev)
        leversetAbrev = leVnAbrev & " " & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)

        ' Window titles are collected before the windows are closed, because the reopen loop below
        ' relies on them. Titles of windows that stay open are collected too.
        For Each frm As Form In Me.MdiChildren
            fenetre = frm.Text
            If frm.Visible = True Then
                If InStr(fenetre, "-") <> 0 Or InStr(fenetre, "Commentaires") <> 0 _
                    Or InStr(fenetre, "Exégèse") <> 0 Or InStr(fenetre, "TSK") <> 0 Or InStr(fenetre, "Thèmes") <> 0 _
                    Or InStr(fenetre, "CTX") <> 0 Then
                    frm.Close()
                End If
                ' The list starts with "|", so the first split element is always empty. It matches
                ' no branch below.
                listeDesFenetres = listeDesFenetres & "|" & fenetre
            End If
        Next frm

        If listeDesFenetres <> "" Then
            tblFenetre = listeDesFenetres.Split(New Char() {"|"c})
        End If

        Call IncrementationVersets(leversetAbrev, levers, levereven)

        ' IncrementationVersets is expected to return "abc 12:7": a three-character abbreviation,
        ' a space, then chapter:verse. Here that gives chapter "12", verse "7" and abbreviation
        ' "abc".
        leChap = Mid(levers, InStr(levers, " ") + 1, levers.Length)
        leChap = Mid(leChap, 1, InStr(leChap, ":") - 1)
        leVerset = Mid(levers, InStr(levers, ":") + 1, levers.Length)

        txtChapitre.Text = leChap
        txtVerset.Text = leVerset
        leVnAbrev = Mid(levers, 1, 3)

        ' The name is cleared and the abbreviation filled, the reverse of the first DecodeAbrev
        ' call, so the book name is rebuilt from the new abbreviation.
        lelivre = ""
        Call DecodeAbrev(lelivre, leVnAbrev)
        cboLivres.Text = lelivre

        Dim attend_themes As Boolean = False
        Call ATouNT2(lelivre, "", attend_themes)

        Dim strFichierTextePourIncremSuiv As String = ""
        Call EmplacementDuFichier(934, strFichierTextePourIncremSuiv)
        ' Stores the new position as "book chapter:verse" in the file given by slot 934.
        Call EnregistreCeDocument(lelivre & " " & leChap & ":" & leVerset, strFichierTextePourIncremSuiv)

        '*** Spécial TSK
        leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)

        For i As Integer = LBound(tblFenetre) To UBound(tblFenetre)
            fenetre = tblFenetre(i)

            If InStr(fenetre, "Thèmes") <> 0 Then
                ' Theme, exegesis, commentary and TSK windows reopen only when ATouNT2 set
                ' attend_themes. Otherwise they stay closed after the move.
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
                ' A reading window title starts with the version name before the first "-". It
                ' also names the image tools\pics\versions\<version>.jpg.
                fenetre = Trim(Mid(fenetre, 1, InStr(fenetre, "-") - 1))


                If InStr(listeDesLigneAvecTiret, "|" & fenetre & "|") = 0 Then
                    ' The toolbar fields are set again before each btnGo click, so every reopened
                    ' version gets the target verse even if an earlier click in this loop changed
                    ' them.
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
                    ' Only titles with "~" or ":" are saved, and dictionary, reference and result
                    ' windows are left out. Those are only counted with an "x", to tell "nothing
                    ' open" apart from "only excluded windows open".
                    If InStr(fenetre, "~") <> 0 Or InStr(fenetre, ":") <> 0 Then
                        If InStr(fenetre, "Dictionnaire") = 0 And InStr(fenetre, "Référence") = 0 And InStr(fenetre, "résultats") = 0 Then
                            listeDesFenetres = listeDesFenetres & vbCrLf & fenetre
                        Else

                            listeDesLigneAvecTiret = listeDesLigneAvecTiret & "x"
                        End If
                    End If
                End If
            Next frm

            ' When nothing at all is open, a default version is read from slot 1016 and one
            ' reading window is saved for the current toolbar verse. If only excluded windows are
            ' open, an empty session is written.
            If listeDesFenetres = "" And listeDesLigneAvecTiret = "" Then
                ToutLireFichier(1016, fenetre)
                listeDesFenetres = listeDesFenetres & vbCrLf & fenetre & " - " & Me.cboLivres.Text & " " & Me.txtChapitre.Text & ":" & Me.txtVerset.Text & " ~"
            End If

            ' Removes the leading vbCrLf (two characters) added before the first title.
            If listeDesFenetres <> "" Then listeDesFenetres = Mid(listeDesFenetres, 3)
            Call EmplacementDuFichier(31, strFichierMspr)
            Call EnregistreCeDocument(listeDesFenetres, strFichierMspr)

        Catch ex As Exception
            BP_Log("frmMain.EnregistreLaSession_New : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    Public Sub Aller_Au_Verset_Suivant()

        btnAudio.ToolTipText = "Lire le chapitre en cours"
        btnAudio.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\tools\pics\icopng\logoplay.jpg")
        player.URL = ""

        Dim listeDesFenetres As String = ""
        Dim fenetre As String = ""
        ' Starts empty so the loop below runs zero times when no child window is visible.
        Dim tblFenetre() As String = {}

        Dim leversetAbrev As String = ""
        Dim levers As String = ""
        Dim levereven As String = ""

        Dim lelivre As String = cboLivres.Text
        Dim leVnAbrev As String = ""
        Dim leChap As String = ""
        Dim leVerset As String = ""
        Dim listeDesLigneAvecTiret As String = ""

        Call DecodeAbrev(lelivre, leVnAbrev)
        leversetAbrev = leVnAbrev & " " & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)

        ' Only the window scan is guarded. Errors later in this method are not caught here.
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

        Call IncrementationVersets(leversetAbrev, levers, levereven)

        ' Same parsing as the previous-verse path, but it reads levereven (the following verse)
        ' instead of levers.
        leChap = Mid(levereven, InStr(levereven, " ") + 1, levereven.Length)
        leChap = Mid(leChap, 1, InStr(leChap, ":") - 1)
        leVerset = Mid(levereven, InStr(levereven, ":") + 1, levereven.Length)

        txtChapitre.Text = leChap
        txtVerset.Text = leVerset
        leVnAbrev = Mid(levereven, 1, 3)

        lelivre = ""
        Call DecodeAbrev(lelivre, leVnAbrev)
        cboLivres.Text = lelivre

        Dim strFichierTextePourIncremSuiv As String = ""
        Call EmplacementDuFichier(934, strFichierTextePourIncremSuiv)
        Call EnregistreCeDocument(lelivre & " " & leChap & ":" & leVerset, strFichierTextePourIncremSuiv)

        '*** Spécial TSK
        leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)

        For i As Integer = LBound(tblFenetre) To UBound(tblFenetre)
            fenetre = tblFenetre(i)

            If InStr(fenetre, "Thèmes") <> 0 Then
                ' Unlike the previous-verse and chosen-verse paths, these windows reopen without
                ' checking attend_themes.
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

    Public Sub Aller_Au_Verset_Indique(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)

        On Error Resume Next

        btnAudio.ToolTipText = "Lire le chapitre en cours"
        btnAudio.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\tools\pics\icopng\logoplay.jpg")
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
                If InStr(fenetre, "chapitre ") <> 0 Then
                    fenetreChapitre = True
                End If
                listeDesFenetres = listeDesFenetres & "|" & fenetre
            End If
        Next frm

        If listeDesFenetres <> "" Then
            tblFenetre = listeDesFenetres.Split(New Char() {"|"c})
        Else
            ' With no visible window, one reading title is built from the current version and
            ' toolbar. This keeps the chosen verse opening in the current version. It must be
            ' built before the fields are overwritten below.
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

            ' Skips the empty first element left by the leading "|".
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


    Private Sub btnVersetPrecedent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersetPrecedent.Click
        Call Aller_Au_Verset_Precedent()
    End Sub

    Private Sub btnVersetSuivant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersetSuivant.Click
        Call Aller_Au_Verset_Suivant()
    End Sub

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

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles pctVersion.Click
        Info.Text = ""
        Infos2.Text = ""
        frmChoixCorpus.Show()
    End Sub

    Private Sub txtConcordance_GotFocus(sender As Object, e As EventArgs) Handles txtConcordance.GotFocus
        frmSplash.Close()
        frmSplash.Dispose()
    End Sub

End Class
