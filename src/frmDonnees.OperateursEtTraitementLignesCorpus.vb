' Part of the frmDonnees form. Small event handlers append comparison operators to the query box,
' let Enter in two text boxes run the matching button handler, and open the frmSaisieRequest input
' dialog after setting its title and txtMot's font from the selected version. The
' Donnees_TraitementLigne_* routines take a result line through a ByRef string and rewrite it in
' place: they parse a reference of the form "Abc 12:7 - ...", fetch verse text through
' frmMain.LireBible_BW, and rebuild the line. Preference 23 decides whether several of them add a
' second, labelled version. Option Compare Text makes the =, <> and Select Case string comparisons
' here, and the Replace and InStr calls, ignore case.
Option Compare Text


Partial Public Class frmDonnees
    Inherits System.Windows.Forms.Form

#Region "Propriétés"

#End Region

#Region "Evènements"
	Private Sub txtExclure_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtExclure.KeyUp
		' Enter calls btnRemove_Click with Nothing for both arguments, so that handler must not
		' read sender or e.
		If e.KeyCode = Keys.Enter Then
			btnRemove_Click(Nothing, Nothing)
		End If
	End Sub
	Private Sub btnMorpho_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMorpho.Click
		If txtMorfo.Text <> "" Then
		End If
	End Sub

#End Region

#Region "Insérer des opérateurs"
	Private Sub btnEgal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEgal.Click
		' InStr returns a position, and any nonzero position counts as True. Because comparison is
		' case-insensitive, "and regexp" also blocks the insertion, and the query is left
		' unchanged.
		If InStr(rtfRequete.Text, "AND REGEXP") Then
			MsgErr_Regex()
			Exit Sub
		End If
		' The leading space keeps the operator apart from the previous token, so "mot" becomes
		' "mot =".
		rtfRequete.Text = rtfRequete.Text & " ="
	End Sub

	Private Sub btnDifferent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDifferent.Click
		' Same guard as btnEgal_Click: once the query holds "AND REGEXP", no operator is appended.
		If InStr(rtfRequete.Text, "AND REGEXP") Then
			MsgErr_Regex()
			Exit Sub
		End If
		rtfRequete.Text = rtfRequete.Text & " <>"
	End Sub

#End Region

#Region "Cadre de saisie"

	Private Sub lblGrec_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblGrec.Click

		' The form is hidden and then shown again before the modal dialog opens.
		Me.Visible = False
		Me.Show()
		' The title and txtMot's font are set before ShowDialog, which blocks until the dialog
		' closes, so the dialog opens with them already in place.
		frmSaisieRequest.Text = "Request Builder / Grec"
		txtMot.Font = New Font("SPIonic", 14)
		frmSaisieRequest.ShowDialog()

	End Sub

	Private Sub lblHebreu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHebreu.Click
		Me.Visible = False
		Me.Show()
		frmSaisieRequest.Text = "Request Builder / Hébreu"
		txtMot.Font = New Font("OLBHEB", 14)
		frmSaisieRequest.ShowDialog()

	End Sub

	Private Sub txtLivres_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtLivres.KeyUp
		' Enter calls btnListeLivres_Click with Nothing for both arguments, so that handler must
		' not read sender or e.
		If e.KeyCode = Keys.Enter Then
			btnListeLivres_Click(Nothing, Nothing)
		End If
	End Sub

	Public Sub txtMot_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMot.MouseClick
		Dim cbo0 As String
        ' The dialog is closed and disposed before it is reconfigured and shown modally again
        ' below.
        frmSaisieRequest.Close()
        frmSaisieRequest.Dispose()

		cbo0 = cboVersions.Text
		Try
			' An uninitialised Integer compares equal to 0, so this test means "a parenthesis was
			' found". For example, "Texte (NA27)" becomes "NA27)" after the Mid and "NA27" after
			' the Replace and Trim. Text without a parenthesis is matched as it stands.
			If InStr(cbo0, "(") <> Nothing Then
				cbo0 = Mid(cbo0, InStr(cbo0, "(") + 1, cbo0.Length)
				cbo0 = Trim(Replace(cbo0, ")", ""))
			End If
		Catch ex As Exception

		End Try

		' The comparison ignores case. Any value not listed here opens no dialog, and the dialog
		' stays closed.
		Select Case cbo0

			' This branch sets txtMot back to its designer font, clearing any font left by an earlier click.
			Case "LGS"
				frmSaisieRequest.Text = "Request Builder / Français"
				txtMot.Font = New Font("Gentium", 12)
				frmSaisieRequest.ShowDialog()

			Case "NA27", "LXX"
				frmSaisieRequest.Text = "Request Builder / Grec"
				txtMot.Font = New Font("SPIonic", 14)
				frmSaisieRequest.ShowDialog()

			Case "TM"
				frmSaisieRequest.Text = "Request Builder / Hébreu"
				txtMot.Font = New Font("OLBHEB", 14)
				frmSaisieRequest.ShowDialog()

			Case "Dérivés grecs"
				frmSaisieRequest.Text = "Request Builder / Dérivés grecs"
				txtMot.Font = New Font("SPIonic", 14)
				frmSaisieRequest.ShowDialog()

			Case "Dérivés hébreux"
				frmSaisieRequest.Text = "Request Builder / Dérivés hébreux"
				txtMot.Font = New Font("OLBHEB", 14)
				frmSaisieRequest.ShowDialog()

			Case "Synonymes grecs"
				frmSaisieRequest.Text = "Request Builder / Synonymes grecs"
				txtMot.Font = New Font("SPIonic", 14)
				frmSaisieRequest.ShowDialog()

			Case "Champs sémantiques grecs"
				frmSaisieRequest.Text = "Request Builder / Champs sémantiques grecs"
				txtMot.Font = New Font("SPIonic", 14)
				frmSaisieRequest.ShowDialog()

			Case "Champs sémantiques hébreux"
				frmSaisieRequest.Text = "Request Builder / Champs sémantiques hébreux"
				txtMot.Font = New Font("OLBHEB", 14)
				frmSaisieRequest.ShowDialog()

		End Select

	End Sub

	''' <summary>
	''' Cleans a line in place. Digit removal comes first, then tag markers and parentheses are
	''' stripped, then spaces are collapsed, and the space before , . ! ; is removed twice. Only
	''' those four punctuation marks are handled.
	''' </summary>
	Private Sub Donnees_TraitementLigne_LGS(ByRef ligne As String)

		'Suppression des chiffres
		fctNavigationGenerale.SuppressionChiffres(ligne)

		'Suppression des autres tags
		ligne = Replace(ligne, "<G", "")
		' Replace ignores case here, so "<g" and "<h" are removed as well.
		ligne = Replace(ligne, "<H", "")
		ligne = Replace(ligne, ">", "")
		ligne = Replace(ligne, "(", "")
		ligne = Replace(ligne, ")", "")

		'Espaces avant les ponctuations
		ligne = Replace(ligne, " ,", ",")
		' This first pass runs before spaces are collapsed, so a run of several spaces before a
		' mark leaves one space behind.
		ligne = Replace(ligne, " .", ".")
		ligne = Replace(ligne, " !", "!")
		ligne = Replace(ligne, " ;", ";")

		'Double espaces
		ligne = Replace(ligne, "   ", " ")
		ligne = Replace(ligne, "  ", " ")

		'Espaces avant les ponctuations
		ligne = Replace(ligne, " .", ".")
		ligne = Replace(ligne, " ,", ",")
		ligne = Replace(ligne, " .", ".")
		ligne = Replace(ligne, " !", "!")
		ligne = Replace(ligne, " ;", ";")

	End Sub
    ''' <summary>
    ''' Unlike txtMot_MouseClick, only the listed versions open the dialog. frmMain and this form
    ''' are shown before the modal call, and the font is set on txtMot, not on txtMorfo.
    ''' </summary>
    Private Sub txtMorfo_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMorfo.MouseClick

        Dim cbo0 As String
        frmSaisieRequest.Close()
        frmSaisieRequest.Dispose()

        cbo0 = cboVersions.Text
        Try
            ' The version is extracted from inside the parentheses exactly as in
            ' txtMot_MouseClick.
            If InStr(cbo0, "(") <> Nothing Then
                cbo0 = Mid(cbo0, InStr(cbo0, "(") + 1, cbo0.Length)
                cbo0 = Trim(Replace(cbo0, ")", ""))
            End If
        Catch ex As Exception

        End Try

        Select Case cbo0

            Case "NA27", "LXX", "APF", "JOS", "PHI", "OTP"
                frmSaisieRequest.Text = "Request Builder / Morphologie Grecque"
                txtMot.Font = New Font("SPIonic", 14)
                frmMain.Show()
                Me.Show()
                frmSaisieRequest.ShowDialog()

        End Select

    End Sub

#End Region

#Region "Fonctions de traitement des lignes des bibles (suite)"

    ''' <summary>
    ''' Worked example: "Abc 12:7 - texte" is cut to "Abc 12:7". Abrev1 becomes "Abc", decoded into
    ''' Abrev2, then "12:7" splits into Livre "12" and Verset "7". A line with no "-" or no ":"
    ''' makes Mid receive a length of -1 and throw; the error is logged, shown, and txt keeps
    ''' whatever it held at that point.
    ''' </summary>
    Private Sub Donnees_TraitementLigne_NTM(ByRef txt As String)

        Try
            Dim Abrev1 As String
            Dim Abrev2 As String
            Dim Livre As String
            Dim Verset As String
            Dim V1 As String
            Dim V2 As String

            'Sépare la référence de la ligne
            txt = Mid(txt, 1, InStr(txt, "-") - 1)
            txt = Trim(txt)

            'Décode l'abréviation du livre
            Abrev1 = ""
            Abrev2 = ""
            ' The first three characters are taken as the abbreviation, and position 5 below skips
            ' them plus one separator, so the reference must start with exactly three characters
            ' and a space.
            Abrev1 = Mid(txt, 1, 3)
            ' DecodeAbrev fills Abrev2 from Abrev1, and Abrev2 is the value passed to
            ' LireBible_BW.
            fctNavigationGenerale.DecodeAbrev(Abrev2, Abrev1)

            'La référence est extraite
            txt = Mid(txt, 5, txt.Length)

            'La référence est éclatée
            Livre = Mid(txt, 1, InStr(txt, ":") - 1)
            Verset = Mid(txt, InStr(txt, ":") + 1, txt.Length)

            'Retourne le verset de la NA27
            V1 = ""
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "NA27", V1, "", False)

            'Le traite
            Dim Ligne As String = ""
            ' If the preference value is "#RBO#", the result is two labelled lines ending in
            ' vbCrLf. Otherwise it is a single unlabelled line with no trailing line break, and
            ' the Exit Sub skips the second lookup.
            frmMain.LectureDesPreferences(23, Ligne)
            If Ligne = "#RBO#" Then
                txt = "NA27 : " & Abrev1 & " " & Livre & ":" & V1
            Else
                txt = Abrev1 & " " & Livre & ":" & V1
                Exit Sub
            End If

            'Retourne le verset de la LSG
            V2 = ""
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "LSG", V2, "", False)
            ' Each result line is rebuilt from Abrev1, Livre and the fetched text; Verset appears
            ' in no output line.
            txt = txt & vbCrLf & "LSG : " & Abrev1 & " " & Livre & ":" & V2

            txt = txt & vbCrLf
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmDonnees.Donnees_TraitementLigne_NTM : " & ex.Message & vbCrLf & ex.StackTrace)
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try

    End Sub
    Private Sub Donnees_TraitementLigne_APF(ByRef txt As String)
        Try
            Dim Abrev1 As String
            Dim Abrev2 As String
            Dim Livre As String
            Dim Verset As String
            Dim V1 As String
            Dim V2 As String

            'Sépare la référence de la ligne
            txt = Mid(txt, 1, InStr(txt, "-") - 1)
            txt = Trim(txt)

            'Décode l'abréviation du livre
            Abrev1 = ""
            Abrev2 = ""
            Abrev1 = Mid(txt, 1, 3)
            fctNavigationGenerale.DecodeAbrev(Abrev2, Abrev1)

            'La référence est extraite
            txt = Mid(txt, 5, txt.Length)

            'La référence est éclatée
            Livre = Mid(txt, 1, InStr(txt, ":") - 1)
            Verset = Mid(txt, InStr(txt, ":") + 1, txt.Length)

            'Retourne le verset de l'APF
            V1 = ""
            ' The parsing and the preference branch work exactly as in
            ' Donnees_TraitementLigne_NTM; only the first version read and its label differ.
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "APF", V1, "", False)

            'Le traite
            Dim Ligne As String = ""
            frmMain.LectureDesPreferences(23, Ligne)
            If Ligne = "#RBO#" Then
                txt = "APF : " & Abrev1 & " " & Livre & ":" & V1
            Else
                txt = Abrev1 & " " & Livre & ":" & V1
                Exit Sub
            End If

            'Ajoute le verset de la LSG
            V2 = ""
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "LSG", V2, "", False)
            txt = txt & vbCrLf & "LSG : " & Abrev1 & " " & Livre & ":" & V2


            txt = txt & vbCrLf
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmDonnees.Donnees_TraitementLigne_APF : " & ex.Message & vbCrLf & ex.StackTrace)
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try


    End Sub
    Private Sub Donnees_TraitementLigne_BHM(ByRef txt As String)
        Try
            Dim Abrev1 As String
            Dim Abrev2 As String
            Dim Livre As String
            Dim Verset As String
            Dim V1 As String
            Dim V2 As String

            'Sépare la référence de la ligne
            txt = Mid(txt, 1, InStr(txt, "-") - 1)
            txt = Trim(txt)

            'Décode l'abréviation du livre
            Abrev1 = ""
            Abrev2 = ""
            Abrev1 = Mid(txt, 1, 3)
            fctNavigationGenerale.DecodeAbrev(Abrev2, Abrev1)

            'La référence est extraite
            txt = Mid(txt, 5, txt.Length)

            'La référence est éclatée
            Livre = Mid(txt, 1, InStr(txt, ":") - 1)
            Verset = Mid(txt, InStr(txt, ":") + 1, txt.Length)

            'Retourne le verset de la BHS
            V1 = ""
            ' The version code passed to the reader here is "BHC", while the output label written
            ' below is "BHS".
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "BHC", V1, "", False)

            'Le traite
            Dim Ligne As String = ""
            frmMain.LectureDesPreferences(23, Ligne)
            If Ligne = "#RBO#" Then
                txt = "BHS : " & Abrev1 & " " & Livre & ":" & V1
            Else
                txt = Abrev1 & " " & Livre & ":" & V1
                Exit Sub
            End If

            'Ajoute le verset de la LSG
            V2 = ""
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "LSG", V2, "", False)
            txt = txt & vbCrLf & "LSG : " & Abrev1 & " " & Livre & ":" & V2


            txt = txt & vbCrLf
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmDonnees.Donnees_TraitementLigne_BHM : " & ex.Message & vbCrLf & ex.StackTrace)
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try

    End Sub
    Private Sub Donnees_TraitementLigne_LXM(ByRef txt As String)
        Try
            Dim Abrev1 As String
            Dim Abrev2 As String
            Dim Livre As String
            Dim Verset As String
            Dim V1 As String
            Dim V2 As String
            Dim Version4 As String

            'Sépare la référence de la ligne
            txt = Mid(txt, 1, InStr(txt, "-") - 1)
            txt = Trim(txt)

            'Décode l'abréviation du livre
            Abrev1 = ""
            Abrev2 = ""
            Abrev1 = Mid(txt, 1, 3)
            fctNavigationGenerale.DecodeAbrev(Abrev2, Abrev1)

            'La référence est extraite
            txt = Mid(txt, 5, txt.Length)

            'La référence est éclatée
            Livre = Mid(txt, 1, InStr(txt, ":") - 1)
            Verset = Mid(txt, InStr(txt, ":") + 1, txt.Length)

            'Retourne le verset de la LXX
            V1 = ""
            ' The LXX text is read first. The preference check that follows decides whether a
            ' second version is added at all.
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "LXX", V1, "", False)

            'Le traite
            V2 = ""
            Dim Ligne As String = ""
            frmMain.LectureDesPreferences(23, Ligne)
            If Ligne = "#RBO#" Then
                txt = "LXX : " & Abrev1 & " " & Livre & ":" & V1
            Else
                txt = Abrev1 & " " & Livre & ":" & V1
                Exit Sub
            End If

            'Ajoute le verset de la Vulgate
            Version4 = ""
            ' Qualifiers are removed from the decoded book name before the second lookup. For
            ' example, "Tobie (S)" becomes "Tobie", which then takes the JER branch.
            Abrev2 = Replace(Abrev2, "Juges A", "Juges")
            Abrev2 = Replace(Abrev2, "Josué A", "Josué")
            Abrev2 = Replace(Abrev2, "Daniel (Th)", "Daniel")
            Abrev2 = Replace(Abrev2, "Tobie (S)", "Tobie")
            ' Tobie, Tobit, Sagesse, Siracide and any name containing "Macc" are read from JER.
            ' All other books try GIG first and fall back to LSG when GIG returns an empty string.
            If Abrev2 <> "Tobie" And Abrev2 <> "Tobit" And Abrev2 <> "Sagesse" And Abrev2 <> "Siracide" And InStr(Abrev2, "Macc") = 0 Then
                frmMain.LireBible_BW(Abrev2, Livre, Verset, "GIG", Version4, "", False)
                ' Ligne is reused here to hold the label of whichever version supplied the text.
                Ligne = "GIG"
                If Version4 = "" Then
                    frmMain.LireBible_BW(Abrev2, Livre, Verset, "LSG", Version4, "", False)
                    Ligne = "LSG"
                End If
            Else
                frmMain.LireBible_BW(Abrev2, Livre, Verset, "JER", Version4, "", False)
                Ligne = "JER"
            End If

            ' An empty result from every lookup still yields a line, with "--" shown in place of
            ' the verse.
            If Version4 = "" Then Version4 = "--"
            txt = txt & vbCrLf & Ligne & " : " & Abrev1 & " " & Livre & ":" & Version4


            txt = txt & vbCrLf
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmDonnees.Donnees_TraitementLigne_LXM : " & ex.Message & vbCrLf & ex.StackTrace)
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' No preference check is made here, so the result is always a single unlabelled line with no
    ''' trailing line break.
    ''' </summary>
    Private Sub Donnees_TraitementLigne_APM(ByRef txt As String)
        Try
            Dim Abrev1 As String
            Dim Abrev2 As String
            Dim Livre As String
            Dim Verset As String

            'Sépare la référence de la ligne
            txt = Mid(txt, 1, InStr(txt, "-") - 1)
            txt = Trim(txt)

            'Décode l'abréviation du livre
            Abrev1 = ""
            Abrev2 = ""
            Abrev1 = Mid(txt, 1, 3)
            fctNavigationGenerale.DecodeAbrev(Abrev2, Abrev1)

            'La référence est extraite
            txt = Mid(txt, 5, txt.Length)

            'La référence est éclatée
            Livre = Mid(txt, 1, InStr(txt, ":") - 1)
            Verset = Mid(txt, InStr(txt, ":") + 1, txt.Length)

            'Retourne le verset de l'APF
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "APF", txt, "", False)

            'Le traite
            txt = Abrev1 & " " & Livre & ":" & txt

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmDonnees.Donnees_TraitementLigne_APF : " & ex.Message & vbCrLf & ex.StackTrace)
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' This is the same single-line pattern as Donnees_TraitementLigne_APM, reading version "JOS"
    ''' instead.
    ''' </summary>
    Private Sub Donnees_TraitementLigne_JOM(ByRef txt As String)
        Try
            Dim Abrev1 As String
            Dim Abrev2 As String
            Dim Livre As String
            Dim Verset As String

            'Sépare la référence de la ligne
            txt = Mid(txt, 1, InStr(txt, "-") - 1)
            txt = Trim(txt)

            'Décode l'abréviation du livre
            Abrev1 = ""
            Abrev2 = ""
            Abrev1 = Mid(txt, 1, 3)
            fctNavigationGenerale.DecodeAbrev(Abrev2, Abrev1)

            'La référence est extraite
            txt = Mid(txt, 5, txt.Length)

            'La référence est éclatée
            Livre = Mid(txt, 1, InStr(txt, ":") - 1)
            Verset = Mid(txt, InStr(txt, ":") + 1, txt.Length)

            'Retourne le verset de la JOS
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "JOS", txt, "", False)

            'Le traite
            txt = Abrev1 & " " & Livre & ":" & txt

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmDonnees.Donnees_TraitementLigne_JOS : " & ex.Message & vbCrLf & ex.StackTrace)
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' This is the same single-line pattern as Donnees_TraitementLigne_APM, reading version "PHI"
    ''' and reusing txt for the fetched text.
    ''' </summary>
    Private Sub Donnees_TraitementLigne_PHM(ByRef txt As String)
        Try
            Dim Abrev1 As String
            Dim Abrev2 As String
            Dim Livre As String
            Dim Verset As String

            'Sépare la référence de la ligne
            txt = Mid(txt, 1, InStr(txt, "-") - 1)
            txt = Trim(txt)

            'Décode l'abréviation du livre
            Abrev1 = ""
            Abrev2 = ""
            Abrev1 = Mid(txt, 1, 3)
            fctNavigationGenerale.DecodeAbrev(Abrev2, Abrev1)

            'La référence est extraite
            txt = Mid(txt, 5, txt.Length)

            'La référence est éclatée
            Livre = Mid(txt, 1, InStr(txt, ":") - 1)
            Verset = Mid(txt, InStr(txt, ":") + 1, txt.Length)

            'Retourne le verset de la PHI
            frmMain.LireBible_BW(Abrev2, Livre, Verset, "PHI", txt, "", False)

            'Le traite
            txt = Abrev1 & " " & Livre & ":" & txt

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmDonnees.Donnees_TraitementLigne_PHM : " & ex.Message & vbCrLf & ex.StackTrace)
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try
    End Sub


#End Region

End Class
