Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Double-click handler: shows the edition's notes for the selected word, or runs the
    ''' morphological analysis or concordance that fits the active window's edition.
    ''' </summary>
    Public Sub RTF_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTF.DoubleClick

        'on récupère le mot sur lequel on a double-cliqué
        Dim MoA As String = RTF.SelectedText
        Dim MoS As String = ""

        'SI ON A DOUBLE CLIQUE SUR UN MOT ALORS ON FAIT UNE RECHERCHE : ON EXCLUT les double clique sur les passages.
        If MoA <> "" Then

            Me.Cursor = Cursors.WaitCursor
            frmMain.btnInfoContextuelles.ToolTipText = ""
            Call ReinitialiserLesBoutonsContextuels()

            ' SHY notes only open on a numeric selection; any other SHY word falls through to the
            ' concordance.
            If frmMain.txtVersion.Text = "SHY" And IsNumeric(MoA) Then
                Call Afficher_NotesSHY(MoA)
            ElseIf frmMain.txtVersion.Text = "BJC" And MoA <> "" Then
                Call Afficher_NotesBJC(MoA)
            ElseIf frmMain.txtVersion.Text = "GBT" And MoA <> "" Then
                Call Afficher_NotesGBT(MoA)
            Else

                'On ne peut exclure les mot de 5 lettres et plus, car sinon on ne peut plus avoir la concordance des suffixes pronominaux.
                If MoA.Length > 4 Then
                    'alors on ne demande pas si on veut afficher la concordance
                Else
                    'sinon on demande avant d'afficher la concordance
                    If MessageBox.Show("Êtes-vous sûr de vouloir rechercher '" & MoA & "' ?", "Concordance/Mot court", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Me.Cursor = Cursors.Default : Exit Sub
                End If

                'on vérifie qu'on est bien dans un passage et pas autre chose.
                If InStr(frmMain.ActiveMdiChild.Text, " - ") = 0 Then
                    ' Windows whose title lacks " - " are not passages, so no concordance is run
                    ' from them.
                    RTF.DeselectAll()
                    frmMain.Info.Text = "Concordance non accessible depuis cette fenêtre."
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Else
                    Dim VersetEtVersionActifBoucle As String = frmMain.ActiveMdiChild.Text
                    If InStr(VersetEtVersionActifBoucle, "-") <> 0 Then
                        ' Passage window titles read "VERSION - ...", so the text before the first
                        ' hyphen is the edition code.
                        VersetEtVersionActifBoucle = Mid(VersetEtVersionActifBoucle, 1, InStr(VersetEtVersionActifBoucle, "-") - 1)
                    End If
                    If InStr(VersetEtVersionActifBoucle, "BHS_C") Then
                        Call MessageBloquant("BHSNC")
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If

                    ' Trim drops the space left before the hyphen, so "BHS - ..." gives "BHS".
                    Dim VersionActiveBoucle As String = Trim(VersetEtVersionActifBoucle)

                    'Déclaration des variables servant à la recherche de la concordance
                    Dim signeCantillation As String = "" 'signe hébreux des accents toniques
                    Dim signeMassore As String = "" 'signe hébreux du Qéré Kétiv
                    Dim strongEtMorpho As String = "" 'numéro Strong et morphologie grecque (LXX)
                    Dim lettreFouAM As String = "" 'lettre(s) de formation latines

                    ' Only the first word is kept, then the part after its first apostrophe, e.g.
                    ' "l'homme est" gives "l'homme", then "homme".
                    If InStr(MoA, " ") <> 0 Then MoA = MoA.Substring(0, MoA.IndexOf(" "))
                    If InStr(MoA, "'") <> 0 Then MoA = MoA.Substring(MoA.IndexOf("'") + 1)

                    'on récupère le nom du livre
                    Dim nomLivre As String = Trim(frmMain.cboLivres.Text)

                    'on regarde si c'est un livre du nouveau testament pour choisir le texte grec par défaut
                    Dim ancienOuNouveau As String = ""
                    Call ATouNT(nomLivre, ancienOuNouveau)
                    ' Parallel windows have no analysis of their own, so NT books use NA27 and all
                    ' other books use BHS.
                    If VersionActiveBoucle = "PAR" Or VersionActiveBoucle = "PAR2" Then
                        If ancienOuNouveau = "NT" Then
                            VersionActiveBoucle = "NA27"
                        Else
                            VersionActiveBoucle = "BHS"
                        End If
                    End If
                    ' BGR resolves to NA27 for NT books and to LXX otherwise.
                    If VersionActiveBoucle = "BGR" Then
                        If ancienOuNouveau = "NT" Then
                            VersionActiveBoucle = "NA27"
                        Else
                            VersionActiveBoucle = "LXX"
                        End If
                    End If

                    ' The first matching test wins, so LXM is analysed here with the NT Greek
                    ' editions.
                    If VersionActiveBoucle = "NA27" Or VersionActiveBoucle = "SBL" Or VersionActiveBoucle = "WH" Or VersionActiveBoucle = "VST" Or VersionActiveBoucle = "BGR" Or VersionActiveBoucle = "TIS" Or VersionActiveBoucle = "BYZ" Or VersionActiveBoucle = "STE" Or VersionActiveBoucle = "GPE" Or VersionActiveBoucle = "BAM" Or VersionActiveBoucle = "GRI" Or VersionActiveBoucle = "F35" Or VersionActiveBoucle = "LXM" Or VersionActiveBoucle = "BGB" Then
                        Call AnalyseNA27_RTF(MoA, signeCantillation, signeMassore, strongEtMorpho)
                    ElseIf VersionActiveBoucle = "BHS" Or VersionActiveBoucle = "WLC" Then
                        Call AnalyseHebreu_RTF(MoA, True)
                    ElseIf VersionActiveBoucle = "LXX" Or VersionActiveBoucle = "BGR" Or VersionActiveBoucle = "LXM" Then
                        Call AnalyseLXX_RTF(MoA, signeCantillation, signeMassore, strongEtMorpho)
                    ElseIf VersionActiveBoucle = "VUL" Or VersionActiveBoucle = "CLEM" Or VersionActiveBoucle = "VLA" Or VersionActiveBoucle = "NOV" Then
                        Call AnalyseLatin_RTF(MoA, signeCantillation, signeMassore, strongEtMorpho, lettreFouAM)
                    Else
                        Select Case VersionActiveBoucle
                            ' These editions use the main form's concordance button instead of an
                            ' analysis.
                            Case "MIE", "MIH", "MIS", "TOE", "TOS", "TYE", "TBY", "TBA", "TBE"
                                frmMain.txtConcordance.Text = MoA
                                frmMain.btnConcordance.PerformClick()
                                Exit Sub
                            Case Else
                                ' MoS is always empty here.
                                Call Concordance_RTF_PartieDuMot(VersionActiveBoucle, MoA, MoS)
                        End Select
                    End If
                End If
            End If
            Me.Cursor = Cursors.Default
        Else
            'si la zone de texte est vide alors ...
        End If

    End Sub

End Class
