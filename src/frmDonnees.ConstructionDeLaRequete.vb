Option Compare Text

Imports System.Data.SqlClient
Imports System.Threading
Imports System.Math


Partial Public Class frmDonnees
    Inherits System.Windows.Forms.Form

#Region " Nouvelle saisie "

    Public Sub cboVersions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVersions.SelectedIndexChanged
        Dim versions As String
        Dim requete_Init As String

        rtfDonnees.Text = ""
        versions = cboVersions.Text

        Try
            If InStr(versions, "(") <> 0 Then
                versions = Mid(versions, InStr(versions, "(") + 1, versions.Length)
                versions = Trim(Replace(versions, ")", ""))
            End If

        Catch ex As Exception

        End Try


        'REF : nt:NA27; ancien testament:LXX; 
        Select Case versions
            Case "NA27", "LXX", "SBL", "PHI", "JOS", "OTP", "APF", "JOM"
                'affichage de la recherche des parsing
                lblMorpho.ForeColor = Color.Black
                lblMorpho.Enabled = True
                txtMorfo.Enabled = True
                btnMorpho.Enabled = True
                txtMot.Enabled = False
            Case Else
                lblMorpho.ForeColor = Color.Gray
                lblMorpho.Enabled = False
                txtMorfo.Enabled = False
                btnMorpho.Enabled = False
                txtMot.Enabled = True
        End Select

        'Modification du libellé du label du 
        'textbox pour la recherche du mot
        Select Case versions
            Case "Champs sémantiques grecs", "Champs sémantiques hébreux"
                Label5.Text = "Ajouter un mot ou un domaine"
            Case Else
                Label5.Text = "Ajouter un mot"
        End Select


        Select Case versions

            Case "JOS", "APF", "OTP", "PHI", "Dérivés grecs", "Synonymes grecs", "Champs sémantiques grecs", "Champs sémantiques hébreux"
                'Sauf pour les dérivés
                '@ntm, les champs, les livres n'ont pas de corpus
                cboCorpus.Enabled = False
            Case Else
                cboCorpus.Enabled = True

        End Select

        requete_Init = "SELECT * FROM " & versions & " WHERE"
        rtfRequete.Text = requete_Init

        cboCorpus.Enabled = True

        Select Case versions

            Case "NA27", "NAU", "SBL", "OLT", "STA", "NTM"
                cboCorpus.Items.Clear()
                cboCorpus.Items.Add("Évangiles")
                cboCorpus.Items.Add("Actes")
                cboCorpus.Items.Add("Corpus paulinien")
                cboCorpus.Items.Add("Épîtres catholiques")
                cboCorpus.Items.Add("Révélation")
            Case "LXX", "TM", "BHS", "LXU", "WLC"
                cboCorpus.Items.Clear()
                cboCorpus.Items.Add("Pentateuque")
                cboCorpus.Items.Add("Livres historiques")
                cboCorpus.Items.Add("Livres poétiques")
                cboCorpus.Items.Add("Grands prophètes")
                cboCorpus.Items.Add("Petits prophètes")
            Case "JOS", "PHI", "APF", "OTP", "Dérivés grecs", "Synonymes grecs", "Champs sémantiques grecs", "Champs sémantiques hébreux" 'pas de corpus pour joséphe
                cboCorpus.Enabled = False
            Case Else
                cboCorpus.Items.Clear()
                cboCorpus.Items.Add("Pentateuque")
                cboCorpus.Items.Add("Livres historiques")
                cboCorpus.Items.Add("Livres poétiques")
                cboCorpus.Items.Add("Grands prophètes")
                cboCorpus.Items.Add("Petits prophètes")

                cboCorpus.Items.Add("Évangiles")
                cboCorpus.Items.Add("Actes")
                cboCorpus.Items.Add("Corpus paulinien")
                cboCorpus.Items.Add("Épîtres catholiques")
                cboCorpus.Items.Add("Révélation")

        End Select

    End Sub

    Public Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim test As Boolean = True
        Dim Req As String = rtfRequete.Text
        Dim operateur As String = ""
        Dim partie_requete As String = ""

        btnRechercher.Enabled = True
        'Si opérateur inclusif (∀x | ∃x) est ajouté avec '@'
        '   -> ajouter NCH ou OSHB ou snttm
        '   -> supprimer version
        '   -> replace('@quelque chose', 'quelque , chose') 
        ' sauf si c'est une recherche multiple dans plusieurs livres

        If cboVersions.Text <> "" AndAlso txtMot.Text <> "" Then
            If Mid(txtMot.Text, 1, 1) = "@" Then
                txtMot.Text = Mid(txtMot.Text, 2, txtMot.Text.Length)
                Req = Req & " (" & txtMot.Text & ")"
                'on desactive le timer pour ne pas lancer le debug de la requete lié à l'écriture dans le rtfRequete
                frmSaisieRequest.timer.Enabled = False
            Else

                'On supprime le retour chariot, s'il y a ajout 
                'd'une marque de paragraphe, dans le textbox
                Dim mot As String = txtMot.Text
                mot = Replace(mot, vbCrLf, "")
                txtMot.Text = Trim(mot)

                Select Case chkCasse.Checked

                    Case test
                        'respecter la casse
                        partie_requete = "Passage LIKE BINARY '%" & Replace(txtMot.Text, "'", "''") & "%'"

                    Case Else
                        's'affranchir de la casse
                        partie_requete = "Passage LIKE '%" & Replace(txtMot.Text, "'", "''") & "%'"

                End Select

                If Strings.Right(Req, 5) = "WHERE" _
                    Or Strings.Right(Req, 1) <> ")" _
                    Or Strings.Right(Req, 1) <> ")" And Not IsNumeric(Strings.Right(Req, 1)) Then
                    Req = Req & " " & partie_requete
                Else

                    QuelOperateur(operateur)

                    Req = Req & " " & operateur.ToString & " " & partie_requete

                End If

            End If

            'Opérateurs
            If InStr(Req, "@") <> 0 Then
                Req = Replace(Req, "NA27", "NTM")
                Req = Replace(Req, "BHS", "ATM")
                Req = Replace(Req, "WLC", "ATM")
                Req = Replace(Req, "LXX", "LXM")
                Req = Replace(Req, "PHI", "PHM")
                Req = Replace(Req, "JOS", "JOM")
                Req = Replace(Req, "OTP", "OTM")
                Req = Replace(Req, "APF", "APM")
            End If


            Req = Replace(Req, "*", "_")
            Req = Replace(Req, "  ", " ")

            Req = Replace(Req, "SELECT _", "SELECT *")

            txtMot.Text = ""
            rtfRequete.Text = Req

            txtMot.Focus()

        End If

    End Sub

    Private Sub btnBetween_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnBetween.MouseMove
        'remet la couleur "non-selectionnée" des radio
        btnOR.FlatAppearance.BorderColor = Color.White
        btnAND.FlatAppearance.BorderColor = Color.White
    End Sub

    Private Sub cboCorpus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCorpus.SelectedIndexChanged
        Dim Req As String = rtfRequete.Text
        Dim operateur As String = ""

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        If cboVersions.Text <> "" Then

            If Strings.Right(Req, 5) = "WHERE" _
                Or Strings.Right(Req, 1) <> ")" _
                Or Strings.Right(Req, 1) <> ")" And Not IsNumeric(Strings.Right(Req, 1)) Then
                Req = Req & " Corpus = '" & cboCorpus.Text & "'"
            Else
                QuelOperateur(operateur)
                Req = Req & " " & operateur.ToString & " Corpus = '" & cboCorpus.Text & "'"
            End If

            Req = Replace(Req, "  ", " ")

            rtfRequete.Text = Req

        End If

    End Sub

    Sub QuelOperateur(ByRef operateur As String)
        Dim LOpérateur As String = lblInfo.Text
        If LOpérateur <> "" Then
            LOpérateur = Mid(LOpérateur, InStr(LOpérateur, ":") + 1, LOpérateur.Length)
            LOpérateur = Trim(LOpérateur)
        End If

        Select Case LOpérateur

            Case "ET"
                operateur = "AND"
            Case "OU", "OR"
                operateur = "OR"
            Case "ENTRE"
                operateur = "BETWEEN"

        End Select

    End Sub

    Public Sub btnListeLivres_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListeLivres.Click


        Dim Req As String = rtfRequete.Text
        Dim operateur As String = ""

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If


        If cboVersions.Text <> "" AndAlso txtLivres.Text <> "" Then

            'suppression des retours chariots
            Dim str As String = txtLivres.Text
            str = Replace(str, vbCrLf, "")
            txtLivres.Text = str

            Dim csvLivres() As String = txtLivres.Text.Split(","c)
            Dim livre As String = ""
            Dim CSV As String = ""

            For i As Integer = LBound(csvLivres) To UBound(csvLivres)
                livre = csvLivres(i)
                CSV = CSV & ",'" & Trim(livre) & "'"
            Next

            If CSV <> "" Then
                CSV = Mid(CSV, 2, CSV.Length)
            End If

            If Strings.Right(Req, 5) = "WHERE" _
                Or Strings.Right(Req, 1) <> ")" _
                Or Strings.Right(Req, 1) <> ")" And Not IsNumeric(Strings.Right(Req, 1)) Then
                Req = Req & " Livre IN (" & CSV & ")"

            Else

                QuelOperateur(operateur)
                Req = Req & " " & operateur.ToString & " Livre IN (" & CSV & ")"

            End If

            Req = Replace(Req, "  ", " ")

            rtfRequete.Text = Req
            txtLivres.Text = ""

        End If

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

        If cboVersions.Text <> "" Then
            rtfRequete.Text = rtfRequete.Text & " Livre "
        End If

    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        If cboVersions.Text <> "" Then
            rtfRequete.Text = rtfRequete.Text & " Chapitre "
        End If

    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click

        If cboVersions.Text <> "" Then
            rtfRequete.Text = rtfRequete.Text & " Verset "
        End If

    End Sub

    Private Sub btnPO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPO.Click
        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        rtfRequete.Text = rtfRequete.Text & " ("

    End Sub

    Private Sub MsgErr_Regex()

        MessageBox.Show("Vous ne pouvez pas compléter votre requête lorsqu'un filtre par expression régulière a été ajouté.", "Requête", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        rtfRequete.Text = rtfRequete.Text & " )"
    End Sub

    Private Sub btnNOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNOT.Click

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        rtfRequete.Text = rtfRequete.Text & " NOT"

    End Sub

    Private Sub btnInferieur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInferieur.Click

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        rtfRequete.Text = rtfRequete.Text & " >"

    End Sub

    Private Sub btnSuperieur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuperieur.Click

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        rtfRequete.Text = rtfRequete.Text & " <"

    End Sub

    Private Sub txtMot_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMot.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnAdd_Click(Nothing, Nothing)
        End If

    End Sub

    Public Sub btnAjoutLivre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAjoutLivre.Click

        Dim Req As String = rtfRequete.Text
        Dim partie_requete As String = ""
        Dim operateur As String = ""

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        If cboVersions.Text <> "" AndAlso txtLivre.Text <> "" Then

            btnRechercher.Enabled = True

            'De même, il est possible d'ajouter un caractère retour-chariot
            Dim livre As String = ""
            livre = txtLivre.Text
            livre = Replace(livre, vbCrLf, "")
            txtLivre.Text = Trim(livre)

            partie_requete = "Livre = '" & txtLivre.Text & "'"

            If Strings.Right(Req, 5) = "WHERE" _
                Or Strings.Right(Req, 1) <> ")" _
                Or Strings.Right(Req, 1) <> ")" And Not IsNumeric(Strings.Right(Req, 1)) Then
                Req = Req & " " & partie_requete
            Else
                QuelOperateur(operateur)
                Req = Req & " " & operateur.ToString & " " & partie_requete

            End If

            Req = Replace(Req, "  ", " ")

            txtLivre.Text = ""
            rtfRequete.Text = Req
            txtLivre.Focus()

        End If

    End Sub

    Private Sub txtLivre_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLivre.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnAjoutLivre_Click(Nothing, Nothing)
        End If
    End Sub

    Public Sub btnAjoutChapitre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAjoutChapitre.Click

        Dim Req As String = rtfRequete.Text
        Dim partie_requete As String = ""
        Dim operateur As String = ""

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        If cboVersions.Text <> "" AndAlso txtChapitre.Text <> "" Then
            btnRechercher.Enabled = True

            'Il est très facile d'ajouter un caractère
            'retour chariot avec le trim
            'c'est pourquoi, je voulais interdire cette action dans un champ numérique
            Dim chapitre As String = ""
            chapitre = txtChapitre.Text
            chapitre = Replace(chapitre, vbCrLf, "")

            If Not IsNumeric(chapitre) Then
                MessageBox.Show("Le chapitre doit être un chiffre.", "Erreur de saisie", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtChapitre.Text = ""
                Exit Sub
            Else
                txtChapitre.Text = Trim(chapitre)
            End If


            partie_requete = "Chapitre = " & txtChapitre.Text

            If Strings.Right(Req, 5) = "WHERE" _
                Or Strings.Right(Req, 1) <> ")" _
                Or Strings.Right(Req, 1) <> ")" And Not IsNumeric(Strings.Right(Req, 1)) _
                Or Strings.Right(Req, 1) <> ")" _
                Or Strings.Right(Req, 1) <> ")" And Not IsNumeric(Strings.Right(Req, 1)) Then
                Req = Req & " " & partie_requete
            Else
                QuelOperateur(operateur)
                Req = Req & " " & operateur.ToString & " " & partie_requete

            End If

            Req = Replace(Req, "  ", " ")
            txtChapitre.Text = ""
            rtfRequete.Text = Req
            txtChapitre.Focus()

        End If

    End Sub

    Private Sub txtChapitre_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChapitre.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnAjoutChapitre_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub txtVerset_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVerset.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnAjoutVerset_Click(Nothing, Nothing)
        End If

    End Sub

    Public Sub btnAjoutVerset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAjoutVerset.Click

        Dim Req As String = rtfRequete.Text
        Dim partie_requete As String = ""
        Dim operateur As String = ""

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        If cboVersions.Text <> "" AndAlso txtVerset.Text <> "" Then

            btnRechercher.Enabled = True


            Dim verset As String = ""
            verset = txtVerset.Text
            verset = Replace(verset, vbCrLf, "")

            If Not IsNumeric(verset) Then
                MessageBox.Show("Le verset doit être un chiffre.", "Erreur de saisie", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtVerset.Text = ""
                Exit Sub
            Else
                txtVerset.Text = Trim(verset)
            End If

            partie_requete = "Verset = " & txtVerset.Text

            If Strings.Right(Req, 5) = "WHERE" _
                Or Strings.Right(Req, 1) <> ")" _
                Or Strings.Right(Req, 1) <> ")" And Not IsNumeric(Strings.Right(Req, 1)) Then
                Req = Req & " " & partie_requete
            Else
                QuelOperateur(operateur)
                Req = Req & " " & operateur.ToString & " " & partie_requete
            End If

            Req = Replace(Req, "  ", " ")
            txtVerset.Text = ""
            rtfRequete.Text = Req
            txtVerset.Focus()

        End If

    End Sub

#End Region

    Private Sub rtfRequete_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtfRequete.DoubleClick

        'lorsque la méthode Load est appelée "sender" est Nothing
        frmDonnees_Load(Nothing, Nothing)
        btnSave.Enabled = False
        rtfDonnees.Text = ""
        cboVersions.Text = ""
        cboCorpus.Text = ""
        txtMot.Text = ""
        txtLivre.Text = ""
        txtChapitre.Text = ""
        txtVerset.Text = ""
        txtExclure.Text = ""
        rtfRequete.Text = ""
        txtLivres.Text = ""

        cboVersions.Focus()
        Dim TT As New ToolTip
        TT.SetToolTip(rtfRequete, "")

    End Sub

    Private Sub btnAND_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAND.Click

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        rtfRequete.Text = rtfRequete.Text & " AND"

        btnOR.FlatAppearance.BorderColor = Color.White
        btnAND.FlatAppearance.BorderColor = Color.Black

        lblInfo.Text = "Opérateur : ET"

    End Sub

    Private Sub btnOR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOR.Click

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        rtfRequete.Text = rtfRequete.Text & " OR"

        btnAND.FlatAppearance.BorderColor = Color.White
        btnOR.FlatAppearance.BorderColor = Color.Black

        lblInfo.Text = "Opérateur : OR"

    End Sub

    Private Sub btnBetween_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBetween.Click

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If

        rtfRequete.Text = rtfRequete.Text & " BETWEEN"
    End Sub

    Public Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        Dim Req As String = rtfRequete.Text
        Dim partie_requete As String = ""
        Dim operateur As String = ""

        If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
            MsgErr_Regex()
            Exit Sub
        End If


        btnRechercher.Enabled = True


        If cboVersions.Text <> "" AndAlso txtExclure.Text <> "" Then

            Dim exclure As String = ""
            exclure = txtExclure.Text
            exclure = Replace(exclure, vbCrLf, "")
            txtExclure.Text = Trim(exclure)


            partie_requete = "Passage NOT LIKE '%" & Replace(txtExclure.Text, "'", "''") & "%'"

            If Strings.Right(Req, 5) = "WHERE" _
                Or Strings.Right(Req, 1) <> ")" _
                Or Strings.Right(Req, 1) <> ")" And Not IsNumeric(Strings.Right(Req, 1)) Then
                Req = Req & " " & partie_requete
            Else
                QuelOperateur(operateur)
                Req = Req & " " & operateur.ToString & " " & partie_requete
            End If

            Req = Replace(Req, "  ", " ")

            txtExclure.Text = ""
            rtfRequete.Text = Req
            txtExclure.Focus()
        End If

    End Sub

End Class
