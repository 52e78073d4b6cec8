' Toolbar handlers for the main MDI window. Most of them read the current book, chapter, verse and
' version from the main form's controls. The concordance button is driven by its own tooltip text:
' a left click either jumps to a passage written there or searches the word it holds, and a right
' click runs a lemma concordance chosen by the version's language. Other handlers arrange or close
' child windows, open modal dialogs, export a module, or rewrite a module file. Commentaries start
' on a background worker, and a separate routine runs ten comment threads in three waves, each
' wave waiting for the one before.
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml
Imports Bible_Parser.fctAnalyseMorphologique
Imports Bible_Parser.fctConcordanceArabe
Imports Bible_Parser.fctConcordanceFrancais
Imports Bible_Parser.fctConcordanceGrec
Imports Bible_Parser.fctConcordanceHebreu
Imports Bible_Parser.fctConcordanceLatin
Imports Bible_Parser.fctConfiguration
Imports Bible_Parser.fctConversionsASCII
Imports Bible_Parser.fctConversionsUnicode
Imports Bible_Parser.fctConvTechnique
Imports Bible_Parser.fctCopyPaste
Imports Bible_Parser.fctExeges
Imports Bible_Parser.fctGestFichiers
Imports Bible_Parser.fctGestionDesErreurs
Imports Bible_Parser.fctInit
Imports Bible_Parser.fctISOLatin1
Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.fctParallelisme
Imports Bible_Parser.fctPericopes
Imports Bible_Parser.fctSonNavigation
Imports Bible_Parser.fctTablesGrecFrancais
Imports Bible_Parser.fctVisuels
Imports Bible_Parser.modEnums
Imports System.Media
Imports System.IO


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ' # ----------------------------------------------------------------------------------------------------

    Public Sub btnSearchConcordance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchConcordance.Click


        ' Commande qui lance la recherche. 

        Dim pref = ""

        ' pstr is never filled here, so the partial-word concordance below always receives an
        ' empty string as its third argument.
        Dim pstr = ""
        Dim pstr2 = ""

        Dim bttext = ""

        ' Read before any work so the results-window check below tests the child window that was
        ' active when the button was pressed.
        Dim actfe As Form = Me.ActiveMdiChild

        ' Chemin XML de la description longue du bouton...
        Dim orig = ""
        Dim vers = ""
        Dim lang = ""

        ' Voir fonction centralisée :
        DeterminerPassage_FeuilleActive(orig, vers, lang, pref)

        ' Drops everything up to and including the first space of the tooltip, so a tooltip such
        ' as "Aller Jean 3:16" becomes "Jean 3:16".
        bttext = btnSearchConcordance.ToolTipText
        bttext = Trim(Mid(bttext, InStr(bttext, " ") + 1, bttext.Length))

        Try

            ' Treated as a passage reference only when the text ends in a digit and contains a
            ' colon. Any exception while parsing is swallowed by the empty Catch, and the code
            ' falls through to the word search.
            If IsNumeric(Microsoft.VisualBasic.Strings.Right(bttext, 1)) And InStr(bttext, ":") <> 0 Then
                ' Correspond à un verset... Hop : 

                Dim pstr_livre = ""
                Dim pstr_chapitre = ""
                Dim pstr_verset = ""

                ' Worked example with "Jean 3:16": the verse is "16" and the text becomes "Jean
                ' 3". Reversing gives "3 naeJ", the part before its first space is "3", and
                ' reversing that back gives the chapter "3". Removing " 3" then leaves "Jean" as
                ' the book.
                pstr_verset = Mid(bttext, InStr(bttext, ":") + 1, bttext.Length)
                bttext = Mid(bttext, 1, InStr(bttext, ":") - 1)
                pstr_chapitre = StrReverse(bttext)
                pstr_chapitre = Mid(pstr_chapitre, 1, InStr(pstr_chapitre, " ") - 1)
                pstr_chapitre = StrReverse(pstr_chapitre)
                pstr_livre = Replace(bttext, " " & pstr_chapitre, "")

                Me.cboLivres.Text = Trim(pstr_livre)
                Me.txtChapitre.Text = Trim(pstr_chapitre)
                Me.txtVerset.Text = Trim(pstr_verset)
                ' Navigation is delegated to the Go button, and the handler returns so that no
                ' concordance search follows a jump.
                Me.btnGo.PerformClick()

                Exit Sub


            End If

        Catch
        End Try


        ' Word search path: the tooltip is read again from the start because the parsing above may
        ' have altered bttext. The term begins two characters after the first colon, which skips
        ' the colon and the space after it. If there is no colon, InStr gives 0 and the text
        ' starts at its second character.
        bttext = btnSearchConcordance.ToolTipText
        bttext = Mid(bttext, InStr(bttext, ":") + 2, bttext.Length)
        ' Only the first line of a multi-line tooltip is kept as the search term.
        If InStr(bttext, vbCrLf) Then
            bttext = Mid(bttext, 1, InStr(bttext, vbCrLf) - 1)
        End If
        bttext = Trim(bttext)

        Call SuppressionPonctuationCaracteresSpeciauxLangues(bttext)

        ' A window title containing "[" marks a results window, and searching from one is refused
        ' before any search starts.
        If actfe IsNot Nothing AndAlso InStr(actfe.Text, "[") Then
            MessageBox.Show("Vous ne pouvez pas lancer une recherche depuis une fenêtre de résultats.", "Concordance", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' pref comes from DeterminerPassage_FeuilleActive. For the listed codes, the term is
        ' wrapped in double quotes and run through the normal concordance box and button. Every
        ' other code goes to the partial-word RTF concordance.
        Select Case pref
            Case "TOS", "TOE", "MIS", "MIH", "MIE", "TBA", "TBY", "TYE"


                bttext = Chr(34) & bttext & Chr(34)
                Me.txtConcordance.Text = bttext

                Me.btnConcordance.PerformClick()
            Case Else
                frmRTF.Concordance_RTF_PartieDuMot(pref, bttext, pstr)

        End Select

    End Sub

    Private Sub btnQuitterApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuitterApplication.Click
        ExitToolsStripMenuItem_Click(sender, e)
    End Sub

    Private Sub btnTileCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTileCascade.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Public Sub btnTileVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTileVertical.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub btnTileHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTileHorizontal.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub btnFermerFenetres_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFermerFenetres.Click

        Try

            Me.txtMotSurvole.Text = ""
            Me.txtInfosLangue.Text = ""

            CloseAllToolStripMenuItem_Click(sender, e)

            Me.btnAudio.ToolTipText = "Lire le chapitre en cours"
            ' The play icon path is built with backslashes, which are then replaced by the
            ' platform separator so the same string resolves on any OS.
            Me.btnAudio.Image = Image.FromFile((My.Application.Info.DirectoryPath & "\tools\pics\icopng\logoplay.jpg").Replace("\"c, IO.Path.DirectorySeparatorChar))
            ' Clearing the player URL together with the reset icon and tooltip leaves the audio
            ' button in its idle "read chapter" state after all windows close.
            player.URL = ""

            Me.txtConcordance.Text = ""
            Me.txtConcordance.Focus()


        Catch ex As Exception
            ' Any failure in this sequence is logged, and the steps after the failing one are
            ' skipped.
            BP_Log(ex.StackTrace & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    Private Sub btnMethodeConcordance_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMethodeConcordance.MouseHover
        ' Sur MouseHover, tooltip

        Dim csmethc2 = btnMethodeConcordance.Text
        ' Only the short label "C3" is expanded. Once replaced, the text no longer equals "C3", so
        ' later hovers change nothing.
        Select Case csmethc2
            Case "C3"
                ' C3 = version BLR !
                btnMethodeConcordance.Text = "BLR / Concordances : RegEx, InStr, Like"
                btnMethodeConcordance.ToolTipText = "BLR / Concordances : RegEx, InStr, Like"
        End Select


    End Sub

    Private Sub btnMethodeConcordance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMethodeConcordance.Click

        ' Méthode de concordance choisie par l'utilisateur ? 


        Me.txtConcordance.Text = ""
        ' The search box and its autocomplete list are cleared before the method dialog opens, so
        ' no suggestion from the previous method remains.
        Me.txtConcordance.AutoCompleteCustomSource = Nothing


        frmChoixMethodeBLR.ShowDialog()

    End Sub

    Sub VerifierSiMethodeDeRechercheApproprieeALaVersion(ByVal vversion As String, ByRef pref As String)

        ' The choice is made on txtVersion.Text. For the listed versions, pref is overwritten and
        ' the status bar shows the method with an asterisk. For any other version, pref keeps the
        ' value the caller passed in.
        Select Case txtVersion.Text
            Case "SBL", "LXX", "ALE", "GM", "HM", "NA27", "SHT", "TAR", "BOH", "SAH", "BGR", "WLC", "LXM", "BHS"

                Info.Text = "Méthode : InStr*"
                pref = "Méthode : InStr"

                Exit Select
        End Select


    End Sub

    Private Sub ExporterUnModuleVersLogosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExporterUnModuleVersLogosToolStripMenuItem.Click

        Dim idlgx As New OpenFileDialog
        idlgx.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        idlgx.Filter = "Fichiers Bible Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        ' This second assignment replaces the Documents folder set just above, so the dialog opens
        ' in the modules folder.
        idlgx.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"
        idlgx.ShowDialog()
        ' A cancelled dialog leaves FileName empty, and the handler stops before any conversion.
        If idlgx.FileName = "" Then Exit Sub

        Info.Text = "Conversion initiée..."

        Dim ctemp = idlgx.FileName

        If Not ctemp = "" Then

            Dim emplacement_tmp = ""

            Call fctNavigationGenerale.Export_Vers_Logos_HTML(ctemp, emplacement_tmp)

            ' Ouverture avec le logiciel du système
            fctNavigationGenerale.EmplacementDuFichier(3, emplacement_tmp)
            ' The exported file's location is filled by the export call and then passed through
            ' EmplacementDuFichier with code 3. The result is opened with the application the
            ' system associates with it.
            Process.Start(emplacement_tmp)

        End If

    End Sub

    Private Sub btnAtlas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAtlas.Click
        frmAtlas.ShowDialog()
    End Sub

    Private Sub btnPersonnages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPersonnages.Click

        frmPersonnages.ShowDialog()


    End Sub

    Private Sub btnVisuels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVisuels.Click

        ' S'ils existent...

        frmVisuels.ShowDialog()


    End Sub

    Private Sub btnVisuels_MouseDown(sender As Object, e As MouseEventArgs) Handles btnVisuels.MouseDown

        ' Ouvrir au passage exact...

        Dim pt3 As Object() = Nothing

        ' A right click opens the visuals at the exact book, chapter and verse shown on the main
        ' form. A left click also raises Click, which opens the general visuals dialog.
        If e.Button = MouseButtons.Right Then
            Call Visuels_ReferenceExacte(cboLivres.Text, txtChapitre.Text, txtVerset.Text, pt3, False)
        End If


    End Sub


    ''' <summary>
    ''' Rewrites one fixed module file into one line per verse, then writes the result and a second,
    ''' empty text to the locations returned for codes 23 and 77. I1 is reused as the output path.
    ''' </summary>
    Private Sub Fonction_Creation_Module()

        MessageBox.Show("Attention, fonction provisoire. Création Chouraqui")

        ' Chargement du fichier...
        Dim I1 = ""
        I1 = My.Application.Info.DirectoryPath & "\modules\[NBS] Nouvelle Bible Segond\NBS.bpf"


        Dim streader As New StreamReader(I1)
        Dim strTemp = ""

        Dim strSortie = ""
        Dim strNotasBP = ""
        ' texte uniquement


        Try
            ' CHOUTRAIL
            Do While streader.Peek <> -1
                strTemp = streader.ReadLine
                strTemp = Trim(strTemp)
                If Not strTemp = "" Then
                    ' A verse-start line contains "-" and has a space as its fourth character. The
                    ' text before the first "-" is kept, and "-" becomes ":". For example, "Gen
                    ' 1-Au commencement" becomes "Gen 1:Au commencement" on a new output line.
                    If InStr(strTemp, "-") <> 0 And Mid(strTemp, 4, 1) = " " Then
                        ' Son...
                        Dim son As String = Mid(strTemp, 1, InStr(strTemp, "-") - 1)
                        strTemp = Mid(strTemp, InStr(strTemp, "-") + 1, strTemp.Length)
                        strTemp = son & ":" & strTemp
                        strSortie = strSortie & vbCrLf & strTemp
                    Else
                        ' Any other non-empty line is a continuation. Its first word, up to the
                        ' first space, is dropped, and the rest is joined to the current verse
                        ' with a space.
                        strSortie = strSortie & " " & Mid(strTemp, InStr(strTemp, " ") + 1, strTemp.Length)
                    End If
                End If
            Loop

        Catch ex As Exception
            MessageBox.Show("Erreur : " & ex.Message)
        End Try

        ' The reader is closed after the Try block, so it is closed whether the read loop ends
        ' normally or the Catch has reported an error.
        streader.Close()

        Call fctNavigationGenerale.EmplacementDuFichier(23, I1)
        Call fctNavigationGenerale.EnregistreCeDocument(strSortie, I1)

        Call fctNavigationGenerale.EmplacementDuFichier(77, I1)
        Call fctNavigationGenerale.EnregistreCeDocument(strNotasBP, I1)

        MessageBox.Show("Tâche terminée.")


    End Sub


    ' Le clic droit aussi

    Private Sub btnSearchConcordance_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSearchConcordance.MouseDown

        ' Motif de concordance

        Dim deuxchiffres = ""
        Dim clettre = ""
        Dim pstr = ""
        Dim pstr2 = ""
        Dim concmark = ""

        Dim actfe As Form = Me.ActiveMdiChild
        Dim concsearch_out As String

        ' Chemin XML de la description longue du bouton...
        Dim orig = ""
        Dim vers = ""
        Dim lang = ""

        ' Voir fonction centralisée :
        DeterminerPassage_FeuilleActive(orig, vers, lang, clettre)

        ' The term is taken from the tooltip after its first colon and space. The apostrophe that
        ' follows a space is replaced by a plain apostrophe.
        deuxchiffres = btnSearchConcordance.ToolTipText
        deuxchiffres = Mid(deuxchiffres, InStr(deuxchiffres, ":") + 2, deuxchiffres.Length)
        deuxchiffres = Trim(deuxchiffres)
        deuxchiffres = Replace(deuxchiffres, " ’", "'")

        concsearch_out = ""

        ' Version localisée de ce résultat :
        Dim langid2 = clettre
        Dim vers_alias = txtVersion.Text

        lang = ""
        Dim deuterocanonique = False
        Dim surnum = False

        vers = ""
        orig = ""

        ' pour compatibilité
        pstr2 = ""

        ' vers, orig and lang are cleared before this call. concsearch_out receives the language
        ' name that selects the concordance below.
        Call fctNavigationGenerale.Infos_Versions(vers_alias, lang, deuterocanonique, surnum, vers, orig, concsearch_out, pstr2)


        ' Text from "Clic" onward is cut off, and line breaks are then removed, so that only the
        ' word reaches the search.
        If InStr(deuxchiffres, "Clic") Then
            deuxchiffres = Mid(deuxchiffres, 1, InStr(deuxchiffres, "Clic") - 1)
        End If

        deuxchiffres = Trim(deuxchiffres)
        deuxchiffres = Replace(deuxchiffres, vbCrLf, "")

        ' MouseDown fires for every button, but only a right click launches a search. A language
        ' other than French or Greek does nothing.
        If e.Button = MouseButtons.Right Then

            ' Clic droit 
            Select Case concsearch_out

                Case "français"

                    Call SupprimerMotsInutilesFrançais(deuxchiffres)

                    ' Concordance "big one"
                    Concordance_Lemmatique_Francais(deuxchiffres)


                Case "grec"

                    ' The Greek word passes through GrecUni_BetaSansAccents and then
                    ' BetaVersUnicodeGrec. That call writes its result back into the same variable
                    ' before the NTG lemma concordance runs.
                    Call fctNavigationGenerale.GrecUni_BetaSansAccents(deuxchiffres)

                    Call BetaVersUnicodeGrec(deuxchiffres, deuxchiffres)
                    Concordance_Lemmatique_NTG(deuxchiffres)

            End Select


        End If

    End Sub


    Public Sub btnCommentaires_Click(sender As Object, e As EventArgs) Handles btnCommentaires.Click

        ' Création d'un threading 
        Info.Text = "Consultation des commentaires terminée."
        Me.Refresh()

        Dim Livre_Exeg = cboLivres.Text
        Dim Abr_Livre_Exeg = ""
        Dim Chap_Exeg = txtChapitre.Text
        Dim Verset_Exeg = txtVerset.Text

        ' Versions in this list stop the handler with a message before anything is added to the
        ' pericope list or saved.
        Select Case txtVersion.Text

            Case "APO", "APF", "AFP", "JOS", "QSM", "DSS", "PHI", "APE", "APFE", "CAG", "OTP", "JOE", "OPE", "PHIE", "JOSF"

                MessageBox.Show("Version non biblique : Commentaires non disponibles.", "Exégèse", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub

        End Select

        ' DecodeAbrev fills Abr_Livre_Exeg from the full book name shown in the combo box.
        Call DecodeAbrev(Livre_Exeg, Abr_Livre_Exeg)

        Dim nomix = Abr_Livre_Exeg & " " & Chap_Exeg & ":" & Verset_Exeg

        ' The entry shown in the pericope list uses the full book name with a "COM - " prefix and
        ' is inserted at the top, so the newest lookup appears first.
        Dim nom_ajoute = vbCrLf & "COM - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text

        frmPericopes.lstPericopes.Items.Insert(0, nom_ajoute)
        frmPericopes.lstPericopes.Focus()

        Info.Text = "Consultation des commentaires..."
        Me.Refresh()

        Dim emplacement_f As String = ""

        ' Ajout à la fin du fichier des pericopes 

        Call fctNavigationGenerale.EmplacementDuFichier(934, emplacement_f)
        ' The same reference, without the prefix, is passed to EnregistreCeDocument with the
        ' location returned for code 934.
        Call fctNavigationGenerale.EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, emplacement_f)


        ' While the worker is still busy, another click only adds the list entry and saves the
        ' reference. No second run starts.
        If Not bgw_Commentaires.IsBusy Then
            Try
                bgw_Commentaires.RunWorkerAsync()
            Catch ex As Exception
                Call BP_Log("frmMain.btnCommentaires_bgw_Commentaires.RunWorkerAsync : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If


    End Sub


    ''' <summary>
    ''' Ten comment routines run in three waves: threads 1 to 4, then 5 to 8, then 9 and 10. Each
    ''' wave starts only after every thread of the previous wave has been joined. Join blocks the
    ''' calling thread until then.
    ''' </summary>
    Public Sub Ajouter_Commentaires_Threading()

        ' A lancer par thread uniquement

        Try

            Dim thCommentaires1 As New Thread(AddressOf Commentaires_Thread1)
            ' IsBackground is set before Start: on a thread that has already ended it throws, and
            ' the Catch below would skip every later thread. These threads do not keep the process
            ' alive at exit.
            thCommentaires1.IsBackground = True
            thCommentaires1.Start()

            Dim thCommentaires2 As New Thread(AddressOf Commentaires_Thread2)
            thCommentaires2.IsBackground = True
            thCommentaires2.Start()

            Dim thCommentaires3 As New Thread(AddressOf Commentaires_Thread3)
            thCommentaires3.IsBackground = True
            thCommentaires3.Start()

            Dim thCommentaires4 As New Thread(AddressOf Commentaires_Thread4)
            thCommentaires4.IsBackground = True
            thCommentaires4.Start()

            ' Each Join has its own Try, so a failure while waiting on one thread is logged and
            ' the remaining joins still run. Join does not rethrow exceptions raised inside a
            ' thread's own routine.
            Try
                thCommentaires1.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            Try
                thCommentaires2.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            Try
                thCommentaires3.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            Try
                thCommentaires4.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            ' The second wave starts only after all four first-wave threads have finished.
            Dim thCommentaires5 As New Thread(AddressOf Commentaires_Thread5)
            thCommentaires5.IsBackground = True
            thCommentaires5.Start()

            Dim thCommentaires6 As New Thread(AddressOf Commentaires_Thread6)
            thCommentaires6.IsBackground = True
            thCommentaires6.Start()

            Dim thCommentaires7 As New Thread(AddressOf Commentaires_Thread7)
            thCommentaires7.IsBackground = True
            thCommentaires7.Start()

            Dim thCommentaires8 As New Thread(AddressOf Commentaires_Thread8)
            thCommentaires8.IsBackground = True
            thCommentaires8.Start()

            Try
                thCommentaires5.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            Try
                thCommentaires6.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            Try
                thCommentaires7.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            Try
                thCommentaires8.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            ' The last wave holds two threads, and the routine returns once both have been joined.
            Dim thCommentaires9 As New Thread(AddressOf Commentaires_Thread9)
            thCommentaires9.IsBackground = True
            thCommentaires9.Start()

            Dim thCommentaires10 As New Thread(AddressOf Commentaires_Thread10)
            thCommentaires10.IsBackground = True
            thCommentaires10.Start()

            Try
                thCommentaires9.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

            Try
                thCommentaires10.Join()
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub

End Class
