' Handles several main-window commands: copying all the text of the active child's rich text box
' to the clipboard, mapping a few Latin letters to Hebrew, flagging Greek betacode versions,
' opening the exegesis for the current verse, and showing the statistics and options dialogs. It
' also picks the concordance box font as the user types and switches the active version. The verse
' handlers read the book, chapter and verse fields and refresh the shared leversetencours key. The
' concordance handler first asks Infos_Versions for the language and font of the active text, then
' branches on that language.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Sélectionner tout"


    ' ! Déclencheur " tout sélectionner "

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        ' Only a RichTextBox that is the active control of the active MDI child is used; anything
        ' else leaves selection empty and falls to the message below.
        Dim enfantActif As Form
        Dim selection As String
        enfantActif = ActiveMdiChild
        selection = ""
        If Not enfantActif Is Nothing Then
            Dim zoneTexte As System.Windows.Forms.RichTextBox
            zoneTexte = TryCast(enfantActif.ActiveControl, RichTextBox)
            ' La propriété Rtf n'est pas supporté par la classe TextBoxBase
            If Not zoneTexte Is Nothing Then
                ' Ajout de .Rtf pour prendre également en charge les caractères spéciaux (sous RTF)
                zoneTexte.SelectionStart = 0
                ' RTF markup is always longer than the plain text it encodes, so this length
                ' reaches past the last character; the control clamps the selection to its text,
                ' so the whole text ends up selected.
                zoneTexte.SelectionLength = zoneTexte.Rtf.Length
                selection = zoneTexte.SelectedText
                If selection = "" Then
                    MessageBox.Show("Il n'y a rien à sélectionner.", "Tout sélectionner", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
        End If
        ' Reached with selection still empty when there is no active child or its active control
        ' is not a RichTextBox.
        If selection = "" Then
            MessageBox.Show("Il n'y a rien à sélectionner.", "Tout sélectionner", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        My.Computer.Clipboard.SetText(selection)
        ' Str puts a leading space before a positive number, so copying 3 characters shows ":  3
        ' caractères." with two spaces.
        Info.Text = "La sélection a été copiée dans le Presse-Papier : " & Str(selection.Length) & " caractères."
    End Sub

#End Region

#Region "Conversion 1 car, pour éditeur simple"

    ' Conversion de l'hébreu (betacode --> Unicode !)
    Private Sub ConversionHebreuBeta_Uni(ByRef line As String)
        ' Replace compares case-sensitively by default, so only lowercase letters change; "abg"
        ' becomes "אבג" and "ABG" is left as is. The Hebrew results never match a later search
        ' letter, so the order of the calls does not matter.
        line = Replace(line, "a", "א")
        line = Replace(line, "b", "ב")
        line = Replace(line, "g", "ג")
        line = Replace(line, "d", "ד")
        line = Replace(line, "h", "ה")
        line = Replace(line, "w", "ו")
        line = Replace(line, "z", "ז")
    End Sub


#End Region


    Private Sub DeterminerSiBetacode(ByVal vversion As String, ByRef betacodegrec As Boolean)
        ' The flag is set to True only for these exact version codes; every other code, including
        ' an empty one, gives False.
        Select Case vversion
            Case "LXX", "NA27", "SBL GNT", "LXM"
                betacodegrec = True
            Case Else
                betacodegrec = False
        End Select
    End Sub


    Private Sub btnInfoContextuelles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoContextuelles.Click

        Dim codeVersion As String
        Dim titreExegese As String
        Dim entreeHistorique As String
        ' The key uses an underscore and trimmed numbers, for example "Gn_1:3", while the window
        ' title and lookups below use a space and the untrimmed fields.
        leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
        titreExegese = "Exégèse : " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        btnInfoContextuelles.ToolTipText = "Informations contextuelles disponibles."
        codeVersion = txtVersion.Text

        ' Vérifier qu'il ne s'agit pas d'une version NON biblique
        Select Case codeVersion
            ' Rejected before anything is logged or saved, so these versions leave no history
            ' entry and write nothing to a file.
            Case "APO", "APF", "AFP", "JOS", "QSM", "DSS", "PHI", "APE", "APFE", "CAG", "OTP", "JOE", "OPE", "PHIE", "JOSF"
                MessageBox.Show("Version non biblique : Exégèse non disponible.", "Exégèse", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
        End Select

        ' Vérifier qu'il n'est pas déjà ouvert :
        Dim fenetre As Form
        ' Any child whose title contains "Exégèse : Book c:v ~ " stops the handler, so no second
        ' notes window opens for the same verse.
        For Each fenetre In MdiChildren
            If InStr(fenetre.Text, titreExegese & " ~ ") <> 0 Then
                Exit Sub
            End If
        Next

        Try
            ' The leading line break separates entries, and inserting at index 0 keeps the newest
            ' consultation at the top of the list.
            entreeHistorique = vbCrLf & "EXE - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
            frmPericopes.lstPericopes.Items.Insert(0, entreeHistorique)
            frmPericopes.lstPericopes.Focus()

            ' Protection du contenu du fichier :
            Dim lvetmp As String

            '5.1.5.8.Pericopes2.vb
            ' Fonction permettant l'enregistrement dans le fichier XML
            lvetmp = "" : EmplacementDuFichier(934, lvetmp)
            ' The reference is saved through EnregistreCeDocument into the file whose path
            ' EmplacementDuFichier returns for 934.
            Call EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, lvetmp)


            ' The inner Try logs a failure of Afficher_Exegese and carries on, so the
            ' contextual-information lookup below still runs.
            Try
                ' Mise à jour de la variable "leversetencours"
                leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
                Call Afficher_Exegese(cboLivres.Text, txtChapitre.Text, txtVerset.Text)
            Catch ex As Exception
                BP_Log(ex.StackTrace & ex.Message & vbCrLf & ex.StackTrace)
            End Try

            Dim cheminInfosContexte As String
            cheminInfosContexte = ""

            Dim rivFont As StreamReader
            Dim infosContexte As String

            '5.1.XX.pngf
            EmplacementDuFichier(746, cheminInfosContexte)
            rivFont = New StreamReader(cheminInfosContexte)
            infosContexte = rivFont.ReadToEnd
            rivFont.Close()

            ' The file must contain the reference between @ signs, for example "@Gn 1:3@". If it
            ' does, Mid starts at the line feed of the first CrLf, which drops the first line.
            ' Removing the line feeds then turns "head\r\nA\r\nB" into "A\rB", which becomes the
            ' tooltip.
            If InStr(infosContexte, "@" & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text & "@") <> 0 Then
                infosContexte = Mid(infosContexte, InStr(infosContexte, vbCrLf) + 1, infosContexte.Length)
                infosContexte = Replace(infosContexte, vbLf, "")
                btnInfoContextuelles.ToolTipText = infosContexte.ToString
                ' Leaving here skips the restore of txtVersion below; that line runs only when the
                ' marker is missing or an exception was logged.
                Exit Sub
            End If

        Catch ex As Exception
            BP_Log(ex.StackTrace & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        txtVersion.Text = codeVersion
    End Sub


    Public Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStats.Click
        ' Closing first means ShowDialog is never called on a form that is still shown; the
        ' statistics are computed before the dialog opens.
        frmStats.Close()
        frmStats.AfficherStats("stats")
        frmStats.ShowDialog()
    End Sub

    ' ++++++++++++++++ Concordance ++++++++++++++++++++++++++++++++++++++

    Private Sub txtConcordance_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConcordance.TextChanged
        ' Any failing call, such as a missing font, silently moves on to the next statement, so
        ' the handler never raises an error while the user types.
        On Error Resume Next

        Dim cheminImage As String = ""
        Dim laligneConcordance As String = txtConcordance.Text
        Dim depart As String = ""
        Dim betacode As String = ""
        Dim langueVersion As String = ""
        Dim testament As String = ""
        Dim police As String = ""
        Dim vtestament As Boolean = False


        ' ================================================================================================
        ' ========== Détermination du mode d'affichage en fonction de la langue / du lemme.
        ' ================================================================================================
        ATouNT2(depart, testament, vtestament)
        Dim var01 As String = ""
        Dim vlivr As String = ""
        ' The betacode filled here is what Infos_Versions receives to report the version's
        ' language in langueVersion and its font in police.
        DeterminerPassage_FeuilleActive(depart, var01, vlivr, betacode)
        Dim var02 As String = betacode
        ' Modifié le 08/09/2010
        Dim vers1 As String = ""
        Dim vlstl As Boolean = False
        Dim voption As Boolean = False
        Dim var06 As String = ""
        Dim var05 As String = ""
        Infos_Versions(var02, vers1, vlstl, voption, var06, police, langueVersion, var05)

        ' Concordance normale (ie. pas de concordance lemmatique)

        ' Modif le 09/03/2009 12:16
        ' Changer la fonte pour celle d'un texte quelconque si "?" (pour pouvoir taper des mots en français)
        If InStr(txtConcordance.Text, "?") Then
            txtConcordance.Font = New Font("Gentium", 14)

        Else

            ' ========== Concordance normale :

            var05 = btnMethodeConcordance.ToolTipText

            ' The value returned by Infos_Versions in var05 is replaced by the button tooltip, and
            ' that tooltip alone chooses lemmatic mode.
            If var05 = "Concordance lemmatique" Then GoTo Concordancelemmatique

            ' Hebrew is the only branch that does not exit or jump elsewhere, so only a Hebrew
            ' version reaches ConcordanceExecute and the version-switch check.
            If langueVersion = "hébreu" Then
                txtConcordance.Font = New Font("OLBHeb", 16)
            ElseIf langueVersion = "grec" Then
                txtConcordance.Font = New Font("SPIonic", 14)
                Exit Sub
            ElseIf langueVersion = "hébreu/grec" Then
                GoTo HebreuGrec
            ElseIf langueVersion = "copte" Then
                GoTo CopteSyriaque
            ElseIf langueVersion = "syriaque" Then
                GoTo CopteSyriaque
            Else
                ' Modif le 24/04/2011 12:22
                txtConcordance.Font = New Font("Gentium", 14)
                Exit Sub
            End If


            GoTo ConcordanceExecute

            ' ========== Concordance lemmatique :
Concordancelemmatique:
            If langueVersion = "grec" Then
                ' Modif le 24/04/2011 12:22
                txtConcordance.Font = New Font("SPIonic", 14)
                Exit Sub
            Else
                ' Modif le 24/04/2011 12:22
                txtConcordance.Font = New Font("Gentium", 14)
                Exit Sub
            End If

HebreuGrec:
            ' Uses the testament reported by ATouNT2: SPIonic for "NT", and the Hebrew font for
            ' any other value, including an empty one.
            If testament = "NT" Then
                txtConcordance.Font = New Font("SPIonic", 14)
            Else
                txtConcordance.Font = New Font("OLBHeb", 16)
            End If
            Exit Sub

CopteSyriaque:
            ' The font family name is the one Infos_Versions returns in police.
            txtConcordance.Font = New Font(police, 16)
            Exit Sub


ConcordanceExecute:
            ' Ajout le 17/02/2010 14:06
            ' Retirer les : suivis de chiffres de la fonte gentium
            If InStr(txtConcordance.Text, ":") Then
                txtConcordance.Font = New Font("Gentium", 14)
            End If

            ' Each code ends with a space, so a switch fires only once the user types the code and
            ' then a space. Typing "bhs " becomes "BHS ", sets txtVersion to "BHS" and points to
            ' tools\pics\versions\BHS.jpg.
            var01 = laligneConcordance.ToUpper
            Select Case var01
                Case "NA27 ", "BHS ", "SBL ", "ALE ", "LXX ", "LSG ", "DRB ", "BA ", "CRP ", "OLT ", "SYN ", "STA ", "HM ", "COH ", "SAH ", "PES ", "GM ", "VUL ", "NOV ", "CLEM ", "VLA ", "TMN ", "TOV ", "PAR ", "PS ", "TAR ", "VST ", "FJ ", "BJ ", "TOB ", "BDE ", "BDL ", "BFC ", "GV ", "KJF ", "LAU ", "NBS ", "NEG ", "PC ", "PG ", "PDV ", "RIL ", "S21 ", "SACI ", "CAHEN ", "SCR ", "TIS ", "LXX_TRU "
                    txtVersion.Text = Trim(laligneConcordance).ToUpper
                    cheminImage = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & Trim(laligneConcordance).ToUpper & ".jpg"
            End Select


            ' When nothing matched, cheminImage is still empty and File.Exists returns False, so
            ' neither the image nor the status line changes. A matched code without an image also
            ' leaves them unchanged, although txtVersion was already updated.
            If System.IO.File.Exists(cheminImage) Then
                pctVersion.Load(cheminImage.Replace("\"c, IO.Path.DirectorySeparatorChar))
                Info.Text = "Version " & Trim(laligneConcordance) & " activée."

                ' Clearing the box raises TextChanged again with empty text, which only resets the
                ' font and matches no version code.
                txtConcordance.Text = ""
                txtConcordance.Focus()
            End If

        End If

    End Sub

#Region "Options utilisateur"

    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click, OptionsToolStripMenuItem.Click
        ' Shared by the toolbar button and the menu item; the dialog is modal, so the main window
        ' waits until it closes.
        frmOptions.ShowDialog()
    End Sub

#End Region


End Class
