' Opens the Bible reference typed in the main form's book, chapter, verse and version fields. It
' records the reference to a file, reloads matching child windows unless the session preference is
' "#RVN#", and passes the versions VVF and VGH to their own buttons. For any version other than
' TOV, it reads that version's book list from tools\lst. It then parses a full reference typed in
' the book field, offers another version when the book is not in the list, or adds the reference
' to the pericope list and opens it. Many helper calls are wrapped so that failures go to BP_Log
' and the handler carries on.
Imports System.IO
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Reflection.Emit
Imports System.Net.Mail

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Cinquième partie du programme (par ordre alphabétique)"


#Region "T"

    Public Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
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
        ' v and v1_temp keep the version exactly as typed, before the "PAR" default below or the
        ' child-window loop can change txtVersion.
        v = txtVersion.Text
        v1_temp = txtVersion.Text
        Dim version_retour As String = ""
        Dim channelworklist As String = ""
        Dim v_lst_contents As String = ""
        Dim livre As String = cboLivres.Text
        ' An empty version falls back to "PAR" for the rest of the handler, except in the
        ' full-reference branch, which restores v1_temp.
        If txtVersion.Text = "" Then
            txtVersion.Text = "PAR"
        End If

        Dim nature_session_en_cours As String = ""
        ' Preference 3 decides whether open child windows are refreshed: the "#RVN#" session skips
        ' the loop below.
        LectureDesPreferences(3, nature_session_en_cours)
        Dim document_i As String = ""
        Dim ff_loupe As String = ""
        EmplacementDuFichier(CStr(934), ff_loupe)
        ' The reference is saved as "book chapter:verse", for example "Jean 3:16", to the file
        ' whose path EmplacementDuFichier gives for 934.
        EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, ff_loupe)
        If nature_session_en_cours = "#RVN#" Then

        Else
            ' Windows whose title contains the version and no "[" are closed and reloaded at the
            ' current reference.
            For Each ChildForm As Form In Me.MdiChildren
                document_i = ChildForm.Text
                If InStr(document_i, txtVersion.Text) <> 0 And InStr(document_i, "[") = 0 Then
                    ChildForm.Close()
                    If InStr(document_i, "-") <> 0 Then
                        ' The version code is the trimmed title text before the first "-". For a
                        ' title "LSG - Jean 3", it is "LSG", which has at most 4 characters, so it
                        ' becomes the version and the text is read again.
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
            ' VVF and VGH are not handled here. Their buttons take over and the handler returns.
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
        If txtVersion.Text <> "TOV" Then
            Infos_Versions(txtVersion.Text, "", False, False, channelworklist, "", "", "")
            ' Infos_Versions leaves a file name in channelworklist. That name is joined to the
            ' tools\lst folder under the application directory, and the whole file is read as one
            ' string to test book names against.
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
                ' The version field goes back to the value captured on entry, so "PAR" or a
                ' version taken from a child window does not stick.
                txtVersion.Text = v1_temp
                livre = livre
                ' For "Jean 13:5", the colon is removed, giving "Jean 135". The text then goes
                ' through SuppressionChiffres and is trimmed before being written back to the book
                ' field.
                livre = Replace(livre, ":", "")
                SuppressionChiffres(livre)
                livre = Trim(livre)
                cboLivres.Text = livre
                frmSplash.Close()
                frmSplash.Dispose()
                LancerNavigationVerset()
                Me.Focus()
                txtConcordance.Focus()
                MyBase.Show()
                Me.Focus()
                Exit Sub
            End If
            ' For BGR and LXX, the book Esaïe is renamed Isaïe in both the field and the local
            ' copy.
            Select Case txtVersion.Text
                Case "BGR", "LXX"
                    If cboLivres.Text = "Esaïe" Then
                        cboLivres.Text = "Isaïe"
                        livre = "Isaïe"
                    End If
            End Select
            ' livre was read from the book field on entry, so an empty field shows a message and
            ' opens the navigation dialog on its first tab.
            If livre = "" Then
                MessageBox.Show("Vous n'avez pas indiqué de livre à consulter.", "Livre absent", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                frmChoixCorpus.Hide()
                frmNavigationVerset.TabControl1.SelectedTab = frmNavigationVerset.TabPage1
                frmNavigationVerset.ShowDialog()
                Exit Sub
            End If
            ' InStr is a substring test, so a book counts as present when its name appears
            ' anywhere in the list text. For example, "Jean" is found inside "1 Jean".
            If InStr(v_lst_contents, livre) = 0 Or livre = "" Then '' Livre absent de cette version
                Dim concat_version_proposee As String = ""
                ' The abbreviated names are expanded before
                ' Determiner_Version_Appropriee_Depuis_Livre looks for a version that contains the
                ' book.
                If livre = "Ps.de Salomon" Then
                    livre = "Psaumes de Salomon"
                End If
                If livre = "Prol.du Siracide" Then
                    livre = "Prologue du Siracide"
                End If
                Determiner_Version_Appropriee_Depuis_Livre(livre, version_retour, concat_version_proposee)
                ' These replacements only change the version name shown in the message below: an
                ' empty field reads "la version en cours", and a number becomes "LSG".
                If txtVersion.Text = "" Then
                    txtVersion.Text = "la version en cours"
                End If
                If IsNumeric(txtVersion.Text) Then
                    txtVersion.Text = "LSG"
                End If
                ' EXE and COM open the exegesis or the commentaries instead of a Bible text. EXE
                ' first stores the reference as "book_chapter:verse" in leversetencours.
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
                    ' When another version is proposed, TSK starts its background worker without
                    ' asking. Every other version asks the user whether to switch.
                    If txtVersion.Text = "TSK" Then
                        Try
                            bgw_TSK.RunWorkerAsync()
                        Catch ex As Exception
                            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
                        End Try
                    Else
                        ' On Yes, the proposed version replaces the field and btnGo is clicked, so
                        ' the lookup runs again with that version. On No, the corpus chooser is
                        ' hidden and the navigation dialog opens.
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
                ' A book found in the list is added at the top of the pericope list as "version -
                ' book chapter:verse", for example "LSG - Jean 3:16", before the passage is
                ' opened.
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
                ' After the themes lookup, the form is shown, the concordance box gets focus, and
                ' the MDI children are tiled vertically.
                LayoutMdi(MdiLayout.TileVertical)
            End If
        End If

    End Sub
#End Region



#End Region

End Class
