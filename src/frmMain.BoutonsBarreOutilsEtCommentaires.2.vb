' Groups main-form menu and toolbar handlers: module conversions, a lemma concordance search on
' right-click, and a commentary lookup. Each conversion reads a file line by line with a
' StreamReader and builds its output in one growing string. That string is saved by first calling
' fctNavigationGenerale.EmplacementDuFichier with an empty or reused path variable, then passing
' the same variable to EnregistreCeDocument, so the two calls must stay in that order. The
' handlers share no state; book, chapter and verse values live only inside each conversion loop
' and carry over from one line to the next.
Imports System.IO
Imports System
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Conversions"

    ''' <summary>
    ''' Turns a tagged file into lines of the form "Book C:V = word_sStrong | word_sStrong". Book,
    ''' Chapter and Verse are set from BIBLEBOOK, CHAPTER and VERS lines and kept for the lines that
    ''' follow. Nothing is added to the output until a book name has been decoded.
    ''' </summary>
    Private Sub ConvertirMorphologieZefaniaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertirMorphologieZefaniaToolStripMenuItem.Click

        Dim fd As New OpenFileDialog
        fd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        fd.Filter = "Fichiers Bible Parser (*.bpf)|*bpf|Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        fd.ShowDialog()

        Dim sFichier As String = ""
        ' A cancelled dialog leaves FileName empty, so the handler ends before any reader is
        ' opened.
        If fd.FileName = "" Then Exit Sub

        Dim sResult As String = ""
        Dim sStrong As String = ""
        Dim sMorpho As String = ""
        Dim StrFi As System.IO.StreamReader
        StrFi = New System.IO.StreamReader(fd.FileName)
        Dim Str As String = ""
        Dim Chaine As String = ""
        Dim ChaineTestSuppression As String = ""
        Dim Livre As String = ""
        Dim LivreDecode As String = ""
        Dim Chapitre As String = ""
        Dim Verset As String = ""
        Dim sReference As String = ""

        Try
            Do While StrFi.Peek <> -1
                Str = StrFi.ReadLine
                Str = Trim(Str)

                ' Keeps the trimmed original line because Str is rewritten below; the error
                ' message at the end shows this untouched copy.
                ChaineTestSuppression = Str

                'Extraction des infos
                If InStr(Str, "<BIBLEBOOK ", CompareMethod.Binary) <> 0 Then
                    Try
                        Livre = ""
                        Chaine = Trim(Str)
                        If InStr(Chaine, "bname=", CompareMethod.Binary) <> 0 Then
                            ' Example: <BIBLEBOOK bnumber="43" bname="X"> is cut to start at
                            ' bnumber=, quotes and ">" are removed, and the text between the first
                            ' "=" and the next space gives "43".
                            Chaine = Mid(Chaine, InStr(Chaine, "bnumber=", CompareMethod.Binary), Chaine.Length)
                            Chaine = Trim(Chaine)
                        End If
                        Chaine = Replace(Chaine, Chr(34), "", 1, -1, CompareMethod.Binary)
                        Chaine = Mid(Chaine, InStr(Chaine, "bnumber", CompareMethod.Binary), Chaine.Length)
                        Chaine = Replace(Chaine, "<BIBLEBOOK ", "", 1, -1, CompareMethod.Binary)
                        Chaine = Replace(Chaine, ">", "", 1, -1, CompareMethod.Binary)
                        Chaine = Trim(Chaine)

                        If InStr(Chaine, "=", CompareMethod.Binary) <> 0 Or InStr(Chaine, " ", CompareMethod.Binary) <> 0 Then
                            Chaine = Mid(Chaine, InStr(Chaine, "=", CompareMethod.Binary) + 1, Chaine.Length)
                            If InStr(Chaine, " ", CompareMethod.Binary) <> 0 Then Chaine = Mid(Chaine, 1, InStr(Chaine, " ", CompareMethod.Binary) - 1)
                        End If

                        ' The book number is turned into a name by TrouverNomLivreAPartirDuNumero,
                        ' and DecodeAbrev then produces the Livre value used in references.
                        TrouverNomLivreAPartirDuNumero(LivreDecode, Chaine)

                        fctNavigationGenerale.DecodeAbrev(LivreDecode, Livre)
                    Catch ex As Exception
                        BP_Log(ex.Message & ":" & ex.StackTrace)
                    End Try
                End If

                'Extraction des infos
                Try
                    ' Only matches when the attribute follows the tag after exactly one space;
                    ' <CHAPTER cnumber="3"> yields Chapitre = "3".
                    If InStr(Str, "<CHAPTER cnumber=", CompareMethod.Binary) <> 0 Then
                        Chaine = Trim(Str)
                        Chaine = Replace(Chaine, Chr(34), "", 1, -1, CompareMethod.Binary)
                        Chaine = Replace(Chaine, "<CHAPTER cnumber=", "", 1, -1, CompareMethod.Binary)
                        Chaine = Replace(Chaine, ">", "", 1, -1, CompareMethod.Binary)
                        Chapitre = Trim(Chaine)
                    End If
                Catch ex As Exception
                    BP_Log(ex.Message & ":" & ex.StackTrace)
                End Try

                If InStr(Str, "<VERS vnumber=", CompareMethod.Binary) <> 0 Then
                    Try
                        Str = Trim(Str)
                        Str = Replace(Str, Chr(34), "", 1, -1, CompareMethod.Binary)
                        Str = Replace(Str, "<VERS vnumber=", "", 1, -1, CompareMethod.Binary)
                        ' After quotes and the opening tag are removed, <VERS
                        ' vnumber="5">body</VERS> becomes 5>body, so Verset is "5" and Str keeps
                        ' only the body.
                        Verset = Mid(Str, 1, InStr(Str, ">", CompareMethod.Binary) - 1)

                        Str = Replace(Str, "</VERS>", "", 1, -1, CompareMethod.Binary)
                        Str = Mid(Str, InStr(Str, ">", CompareMethod.Binary) + 1, Str.Length)

                        If Livre = "" Then Livre = ""
                    Catch ex As Exception
                        BP_Log(ex.Message & ":" & ex.StackTrace)
                    End Try
                End If

                If InStr(Str, "<gr str=", CompareMethod.Binary) <> 0 And InStr(Str, "</gr>", CompareMethod.Binary) <> 0 Then
                    Try
                        ' Example: <gr str=3056 rmac=N-NSM>logos</gr> gives the text after the
                        ' first "=" cut at the next space, so sStrong is "3056".
                        sStrong = Mid(Str, InStr(Str, "=", CompareMethod.Binary) + 1, Str.Length)
                        sStrong = Replace(sStrong, Chr(34), "", 1, -1, CompareMethod.Binary)
                        sStrong = Mid(sStrong, 1, InStr(sStrong, " ", CompareMethod.Binary) - 1)
                    Catch ex As Exception
                        sStrong = "-%-"
                        BP_Log(ex.Message & ":" & ex.StackTrace)
                    End Try
                Else
                    ' Lines without both gr tags get "G0" as the number attached to any word found
                    ' below.
                    sStrong = "G0"
                End If

                Try
                    ' Example continued: the text after the first ">" and before the next "<" is
                    ' "logos", so sMorpho becomes "logos_3056". If no "<" follows, Mid gets length
                    ' -1 and throws, and sMorpho stays empty, so that line adds nothing.
                    Str = Mid(Str, InStr(Str, "rmac", CompareMethod.Binary) + 1)
                    Dim n As String = Mid(Str, InStr(Str, Chr(34), CompareMethod.Binary) + 1, Str.Length)
                    Str = Mid(Str, InStr(Str, ">", CompareMethod.Binary) + 1, Str.Length)
                    sMorpho = Trim(Mid(Str, 1, InStr(Str, "<", CompareMethod.Binary) - 1)) & "_" & sStrong
                Catch ex As Exception

                End Try

                ' The trailing " = " keeps "B 1:1 = " from matching inside "B 1:10 = " in the
                ' InStr test below.
                sReference = Livre & " " & Chapitre & ":" & Verset & " = "
                If sMorpho <> "" And Livre <> "" Then
                    ' The first word for a reference starts a new line; later words for the same
                    ' verse are appended with " | ". The text is read in order, so they land on
                    ' that verse's line.
                    If InStr(sResult, sReference, CompareMethod.Binary) = 0 Then
                        sResult = sResult & vbNewLine & sReference & sMorpho
                    Else
                        sResult = sResult & " | " & sMorpho
                    End If
                End If

                ' Reset on every line so a value from one line is never attached to the next.
                sStrong = ""
                sMorpho = ""
            Loop
        Catch ex As Exception
            MessageBox.Show("Une erreur est survenue : " & ChaineTestSuppression.ToString)
            Exit Sub
        Finally
            ' The save runs in Finally, so after an error the partial result is still written,
            ' even though the Catch exits before "Terminé" is shown.
            StrFi.Close()
            fctNavigationGenerale.EmplacementDuFichier(numDoc.Nouveau, sFichier)
            fctNavigationGenerale.EnregistreCeDocument(sResult, sFichier)
        End Try
        MessageBox.Show("Terminé")

    End Sub

    Private Sub ExporterUnModuleVersLogosToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExporterUnModuleVersLogosToolStripMenuItem.Click
        Dim fd As New OpenFileDialog
        fd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        fd.Filter = "Fichiers Bible Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        ' This second assignment replaces the Documents folder set above, so the dialog opens in
        ' the application's modules folder.
        fd.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"

        fd.ShowDialog()

        If fd.FileName = "" Then
            Exit Sub
        Else
            Info.Text = "Conversion initiée..."
            Dim SourceModule = fd.FileName
            If SourceModule = "" Then Exit Sub 'Pas de module

            Dim DestinationModule As String = ""
            ' DestinationModule is passed empty here; the path that is opened afterwards is the
            ' one EmplacementDuFichier returns for numDoc.Logos, and Process.Start opens it with
            ' its associated program.
            fctNavigationGenerale.Export_Vers_Logos_HTML(SourceModule, DestinationModule)

            'Ouverture
            fctNavigationGenerale.EmplacementDuFichier(numDoc.Logos, DestinationModule)
            Process.Start(DestinationModule)

        End If
    End Sub

    ''' <summary>
    ''' Reads a text module with one verse per line and writes it out again with each verse passed
    ''' through BetaVersUnicodeGrec.
    ''' </summary>
    Private Sub ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem.Click

        Dim nomFichier As String = ""

        Dim fd As New OpenFileDialog
        fd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        fd.Filter = "Fichiers BIble Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        fd.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"
        fd.ShowDialog()
        If fd.FileName = "" Then Exit Sub

        'Nom fichier et emplacement fichier destination
        Dim Livre As String = ""
        Dim StrFi As System.IO.StreamReader
        StrFi = New System.IO.StreamReader(fd.FileName)
        Info.Text = "Convesion en cours..."
        Me.Refresh()

        Dim Str As String = ""
        Dim Chap As String = ""
        Dim Vers As String = ""
        Dim LivreAbrv As String = ""

        Do While StrFi.Peek <> -1
            Str = StrFi.ReadLine
            ' Each line is expected as a three-character book code followed by "C:V text".
            ' Example: "ABC 1:2 text" gives LivreAbrv "ABC", Chap "1", Vers "2" and Str "text".
            LivreAbrv = Mid(Str, 1, 3)
            Str = Mid(Str, 4)
            Str = Trim(Str)
            'tb 1:1 texte
            Try
                ' With no ":" this Mid gets length -1 and throws, so Chap and Vers keep the
                ' previous line's values and Str is converted whole. With a ":" but no space after
                ' it, Chap updates but Vers does not.
                Chap = Mid(Str, 1, InStr(Str, ":", CompareMethod.Binary) - 1)
                Str = Mid(Str, InStr(Str, ":", CompareMethod.Binary) + 1)
                Vers = Mid(Str, 1, InStr(Str, " ", CompareMethod.Binary) - 1)
                Str = Mid(Str, InStr(Str, " ", CompareMethod.Binary) + 1)
            Catch ex As Exception

            End Try
            ' Source and target are the same variable, so the verse text is replaced by its
            ' converted form.
            fctNavigationGenerale.BetaVersUnicodeGrec(Str, Str)
            ' Livre starts empty, so the saved text begins with a blank line.
            Livre = Livre & vbNewLine & LivreAbrv & " " & Chap & ":" & Vers & " " & Str

        Loop
        StrFi.Close()

        'Enregistrement
        fctNavigationGenerale.EmplacementDuFichier(numDoc.Nouveau, nomFichier)
        ' nomFichier is empty until EmplacementDuFichier sets it for numDoc.Nouveau; the same path
        ' is then opened for display.
        fctNavigationGenerale.EnregistreCeDocument(Livre, nomFichier)
        MessageBox.Show("Terminé.")

        'Affichage
        System.Diagnostics.Process.Start(nomFichier)
        Info.Text = "Conversion terminée."
        Me.Refresh()
    End Sub

    'Provisoirement ici
    Private Sub btnAtlas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAtlas.Click
        frmAtlas.ShowDialog()
    End Sub

    Private Sub btnPersonnages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPersonnages.Click
        frmPersonnages.ShowDialog()
    End Sub

    Private Sub btnVisuels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVisuels.Click
        frmVisuels.ShowDialog()
    End Sub
    ''' <summary>
    ''' Right button only: the current book, chapter and verse text boxes are passed to
    ''' fctVisuels.Visuels_ReferenceExacte with a Nothing array and False; other buttons fall
    ''' through to the Click handler.
    ''' </summary>
    Private Sub btnVisuels_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnVisuels.MouseDown
        Dim Ar_IDIconeFenetre As Object() = Nothing
        If e.Button = Windows.Forms.MouseButtons.Right Then
            fctVisuels.Visuels_ReferenceExacte(cboLivres.Text, txtChapitre.Text, txtVerset.Text, Ar_IDIconeFenetre, False)
        End If
    End Sub

    Private Sub Fonction_Creation_Module()
        MessageBox.Show("Attention, fonction provisoire. Création Chouraqui")

        Dim Fichier As String = ""
        Fichier = My.Application.Info.DirectoryPath & "\modules\[NBS] Nouvelle Bible Segond\NBS.bpf"
        Dim fi As New System.IO.StreamReader(Fichier)
        Dim Str As String = ""
        Dim Livre As String = ""
        Dim Titres As String = ""

        Try
            Do While fi.Peek <> -1
                Str = fi.ReadLine
                Str = Trim(Str)

                If Str <> "" Then
                    ' A line containing "-" with a space as its fourth character starts a new
                    ' verse line. Example: "ABC 1-1 text" becomes "ABC 1:1 text", with the first
                    ' "-" replaced by ":".
                    If InStr(Str, "-", CompareMethod.Binary) <> 0 And Mid(Str, 4, 1) = " " Then
                        Dim c As String = Mid(Str, 1, InStr(Str, "-", CompareMethod.Binary) - 1)
                        Str = Mid(Str, InStr(Str, "-", CompareMethod.Binary) + 1, Str.Length)
                        Str = c & ":" & Str
                        Livre = Livre & vbNewLine & Str
                    Else
                        ' Any other non-empty line is treated as a continuation: the text after
                        ' its first space is appended to the current verse line. If it has no
                        ' space, the whole line is appended.
                        Livre = Livre & " " & Mid(Str, InStr(Str, " ", CompareMethod.Binary) + 1, Str.Length)
                    End If
                End If
            Loop
        Catch ex As Exception
            MessageBox.Show("Erreur : " & ex.Message.ToString)
        End Try
        fi.Close()

        ' Fichier still holds the input path; it is passed to EmplacementDuFichier again for each
        ' of the two saves.
        fctNavigationGenerale.EmplacementDuFichier(numDoc.Nouveau, Fichier)
        fctNavigationGenerale.EnregistreCeDocument(Livre, Fichier)

        fctNavigationGenerale.EmplacementDuFichier(numDoc.Francais_SystemeDeTitraille, Fichier)
        fctNavigationGenerale.EnregistreCeDocument(Titres, Fichier)

        MessageBox.Show("Tâche terminée.")
    End Sub

#End Region

#Region "Concordance lemmatique SQL"

    Private Sub btnSearchConcordance_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSearchConcordance.MouseDown
        Dim Requete As String = ""
        Dim bi_StrongNo As String = ""

        Dim FChild As Form = ActiveMdiChild

        Dim LangueVersion As String
        Dim bi_NomEN As String = "" 'fenetre active
        Dim bi_NomFR As String = ""
        Dim bi_Dico As String = ""
        fctNavigationGenerale.DeterminerPassage_FeuilleActive(bi_NomEN, bi_NomFR, bi_Dico, bi_StrongNo)

        Requete = btnSearchConcordance.ToolTipText
        ' The query is the tooltip text starting two characters after its first ":". If the
        ' tooltip has no ":", InStr returns 0 and only the first character is dropped.
        Requete = Mid(Requete, InStr(Requete, ":", CompareMethod.Binary) + 2, Requete.Length)
        Requete = Trim(Requete)
        Requete = Replace(Requete, " ’", "'", 1, -1, CompareMethod.Binary)

        ' LangueVersion is cleared before Infos_Versions, so if that call leaves it empty, neither
        ' language branch below runs.
        LangueVersion = ""
        Dim Version As String = txtVersion.Text
        bi_Dico = ""
        Dim bInfo1 As Boolean = False
        Dim bInfo2 As Boolean = False
        bi_NomFR = ""
        bi_NomEN = ""
        Dim sInfo As String = ""
        fctNavigationGenerale.Infos_Versions(Version, bi_Dico, bInfo1, bInfo2, bi_NomFR, bi_NomEN, LangueVersion, sInfo)

        'Recherche
        If InStr(Requete, "Clic", CompareMethod.Binary) <> 0 Then
            ' Keeps only the text before "Clic". Example: "word Clic droit" becomes "word ", then
            ' trimmed.
            Requete = Mid(Requete, 1, InStr(Requete, "Clic", CompareMethod.Binary) - 1)
        End If

        Requete = Trim(Requete)
        Requete = Replace(Requete, vbNewLine, "")


        ' Only a right click searches. French queries lose their filler words and go to the French
        ' lemma concordance, any language other than Greek ends here, and Greek passes through
        ' GrecUni_BetaSansAccents and then BetaVersUnicodeGrec, in that order, before the NTG
        ' concordance.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If LangueVersion = "français" Then
                SupprimerMotsInutilesFrançais(Requete)
                Concordance_Lemmatique_Francais(Requete)
                Exit Sub
            ElseIf LangueVersion <> "grec" Then
                Exit Sub
            End If

            'Il ne reste plus que le grec
            fctNavigationGenerale.GrecUni_BetaSansAccents(Requete)
            fctNavigationGenerale.BetaVersUnicodeGrec(Requete, Requete)
            fctAnalyseMorphologique.Concordance_Lemmatique_NTG(Requete)
        End If
    End Sub

#End Region

#Region "Commentaires"
    Public Sub btnCommentaires_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommentaires.Click
        Info.Text = "Consultation des commentaires terminée."
        Me.Refresh()

        Dim L1 As String = cboLivres.Text
        Dim L2 As String = ""

        Dim C As String = txtChapitre.Text
        Dim V As String = txtVerset.Text
        Dim Version As String = txtVersion.Text

        ' The version codes listed here get an information message and no lookup, history entry or
        ' background work.
        Select Case Version
            Case "APO", "APF", "AFP", "JOS", "QSM", "DSS", "PHI", "APE", "APFE", "CAG", "OTP", "JOE", "OPE", "PHIE", "JOSF"
                MessageBox.Show("Version non biblique : Commentaires non disponibles.", "Exégèse", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
        End Select

        fctNavigationGenerale.DecodeAbrev(L1, L2) 'Seulement !!! 
        Dim LV As String = L2 & " " & C & ":" & V


        'Insertion historique
        Dim Reference As String = vbNewLine & "COM" & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        ' Inserted at index 0, so the newest lookup is shown first in the pericope list.
        frmPericopes.lstPericopes.Items.Insert(0, Reference)
        frmPericopes.lstPericopes.Focus()


        'Historique
        Info.Text = "Consultation des commentaires..."
        Me.Refresh()

        Dim sFi As String = ""
        fctNavigationGenerale.EmplacementDuFichier(numDoc.Biblia_HistoriqueDesRequetes, sFi)
        ' The reference is saved to the request-history location before the lookup starts.
        fctNavigationGenerale.EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, sFi)

        ' A click while the worker is still running records the history entries but starts no
        ' second run; RunWorkerAsync would otherwise throw on a busy worker.
        If Not bgw_Commentaires.IsBusy Then
            Try
                bgw_Commentaires.RunWorkerAsync()
            Catch ex As Exception
                BP_Log("frmMain.btnCommentaires_bgw_Commentaires.RunWorkerAsync : " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If

    End Sub


#End Region

End Class
