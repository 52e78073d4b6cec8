Imports System.Reflection

' Tests of the start and of reading: the main window, its navigation bar, the version
' chooser (frmChoixCorpus, frmNavigationVerset), the concordance box, the history (frmPericopes)
' and the session.
Public Class DemarrageTests

    ''' <summary>Opens a passage from the navigation bar, as a user does with OK.</summary>
    Friend Shared Function Aller(version As String, livre As String, chapitre As String, verset As String) As frmMain
        Dim f = Principal()
        f.txtVersion.Text = version : f.cboLivres.Text = livre : f.txtChapitre.Text = chapitre : f.txtVerset.Text = verset
        f.btnGo.PerformClick()
        Attendre()
        Return f
    End Function

    ''' <summary>The colour of the text 'morceau' in the window.</summary>
    Private Shared Function Couleur(rtf As frmRTF, morceau As String) As Drawing.Color
        rtf.RTF.Select(rtf.RTF.Text.IndexOf(morceau), morceau.Length)
        Return rtf.RTF.SelectionColor
    End Function

    ''' <summary>Raises a mouse or key event of a control as Windows Forms does.</summary>
    Friend Shared Sub Evenement(c As Control, nom As String, e As EventArgs)
        GetType(Control).GetMethod(nom, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Runs 'ouvrir' and answers each modal window it opens, in turn: a String presses the
    ''' button of that text (a path fills a file dialog and presses Open), an Action(Of Form) acts in
    ''' the window (the window is closed after it if still open). Returns title|message of each.</summary>
    Friend Shared Function Repondre(ouvrir As Action, ParamArray reponses() As Object) As List(Of String)
        Dim vus As New List(Of String)
        Dim traitees As New List(Of Form)
        Dim erreur As Exception = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                Dim d = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not traitees.Contains(x))
                If d Is Nothing Then Exit Sub
                traitees.Add(d)
                Dim reponse = If(vus.Count < reponses.Length, reponses(vus.Count), "")
                Dim message = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                vus.Add(d.Text & "|" & If(message Is Nothing, "", CStr(message.GetValue(d))))
                Try
                    If TypeOf reponse Is Action(Of Form) Then
                        CType(reponse, Action(Of Form))(d)
                        If d.Visible Then d.Close()
                        Exit Sub
                    End If
                    If CStr(reponse).StartsWith("/") Then
                        Tous(d).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = reponse
                        reponse = If(Tous(d).OfType(Of Button)().Any(Function(x) x.Text.Replace("&", "") = "Save"), "Save", "Open")
                    End If
                    Dim b = Tous(d).OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = CStr(reponse))
                    If b IsNot Nothing Then b.PerformClick() Else d.Close()
                Catch ex As Exception
                    erreur = ex
                    d.Close()
                End Try
            End Sub
        t.Start()
        Try
            ouvrir()
        Finally
            t.Stop()
        End Try
        If erreur IsNot Nothing Then Throw New Exception("Dans le dialogue : " & erreur.Message, erreur)
        Return vus
    End Function

    Friend Shared Iterator Function Tous(c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each x In Tous(k)
                Yield x
            Next
        Next
    End Function

    ''' <summary>Picks an item of a list box as a click does.</summary>
    Private Shared Sub Choisir(l As ListBox, texte As String)
        l.SelectedItem = texte
        Evenement(l, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub A1_Demarrage_AfficheGenese1DansUneFenetreFille_VersetEnBleu()
        Dim f = Principal()
        If FenetreBible(f, "BHS - Genèse 1:1") Is Nothing Then
            ' Other tests ran first: the start is run again on an empty session.
            f.btnFermerFenetres.PerformClick()
            File.WriteAllText(Path.Combine(Dossier, "tools", "tmp", "session.bpf"), "")
            f.frmMain_Load(f, EventArgs.Empty)
            Attendre()
        End If
        Assert.True(f.Visible)
        Dim rtf = FenetreBible(f, "BHS - Genèse 1:1")
        Assert.NotNull(rtf)
        Assert.StartsWith("1 ", rtf.RTF.Text)
        Assert.Contains(vbLf & "2 ", rtf.RTF.Text)
        Assert.Equal(Drawing.Color.Blue, Couleur(rtf, "בְּרֵאשִׁית"))
        Assert.NotEqual(Drawing.Color.Blue, Couleur(rtf, "וְהָאָרֶץ הָיְתָה"))
    End Sub

    ''' <summary>Without the book list (#1) the start logs it and still opens the first passage.</summary>
    <Fact>
    Public Sub A1_ListeDesLivresAbsente_LeDemarrageSePoursuit()
        Dim f = Principal()
        Dim livres = ""
        EmplacementDuFichier("1", livres)
        f.btnFermerFenetres.PerformClick()
        File.WriteAllText(Path.Combine(Dossier, "tools", "tmp", "session.bpf"), "")
        File.Move(livres, livres & ".bak")
        Try
            f.frmMain_Load(f, EventArgs.Empty)
            Attendre()
        Finally
            File.Move(livres & ".bak", livres)
        End Try
        Assert.Contains("Fichier manquant : " & livres, Journal())
        Assert.NotNull(FenetreBible(f, "BHS - Genèse 1:1"))
    End Sub

    <Fact>
    Public Sub A2_BarreDeNavigation_OuvreLePassage_EnPlaceDeLaFenetreDeLaVersion()
        Aller("LSG", "Genèse", "1", "1")
        Dim f = Aller("LSG", "Exode", "1", "2")
        Dim rtf = FenetreBible(f, "LSG - Exode 1:2")
        Assert.NotNull(rtf)
        Assert.Null(FenetreBible(f, "LSG - Genèse"))
        Assert.Equal(Drawing.Color.Blue, Couleur(rtf, "Ruben, Siméon"))
        Assert.NotEqual(Drawing.Color.Blue, Couleur(rtf, "Issacar"))
    End Sub

    <Fact>
    Public Sub A2_ChapitreAbsentDuModule_VersetNonTrouve()
        Dim f = Aller("LSG", "Exode", "9", "1")
        Assert.Equal("Verset non trouvé !", f.Info.Text)
        Assert.Null(FenetreBible(f, "LSG - Exode 9:1"))
    End Sub

    <Fact>
    Public Sub A2_LivreAbsentDeLaVersion_ProposeUneAutreVersion()
        Dim f = Principal()
        f.btnFermerFenetres.PerformClick()
        f.txtVersion.Text = "BHS" : f.cboLivres.Text = "Matthieu" : f.txtChapitre.Text = "1" : f.txtVerset.Text = "2"
        Dim vus = Repondre(Sub() f.btnGo.PerformClick(), "Yes")
        Attendre()
        Assert.Contains("Matthieu ne fait pas partie de BHS", vus(0))
        Assert.NotNull(FenetreBible(f, "LSG - Matthieu 1:2"))
    End Sub

    <Fact>
    Public Sub A3_VersetSuivantPuisPrecedent()
        Principal().btnFermerFenetres.PerformClick()
        Dim f = Aller("LSG", "Genèse", "1", "2")
        f.btnVersetSuivant.PerformClick()
        Attendre()
        Assert.NotNull(FenetreBible(f, "LSG - Genèse 1:3"))
        Assert.Null(FenetreBible(f, "LSG - Genèse 1:2"))
        f.btnVersetPrecedent.PerformClick()
        Attendre()
        Assert.NotNull(FenetreBible(f, "LSG - Genèse 1:2"))
        Assert.Equal("2", f.txtVerset.Text)
    End Sub

    ''' <summary>The next verse is the next line of the verse index (#24), here in another chapter.</summary>
    <Fact>
    Public Sub A3_VersetSuivant_ChapitreSuivantDeLIndex()
        Principal().btnFermerFenetres.PerformClick()
        Dim f = Aller("LSG", "Matthieu", "1", "3")
        f.btnVersetSuivant.PerformClick()
        Attendre()
        Assert.NotNull(FenetreBible(f, "LSG - Matthieu 3:1"))
    End Sub

    <Fact>
    Public Sub A4_ChoixDuCorpus_VersionsAbsentesCachees_ClicGaucheNavigue()
        Dim f = Principal()
        Evenement(f.pctVersion, "OnClick", EventArgs.Empty)
        Dim cc = Bible_Parser.My.MyProject.Forms.frmChoixCorpus
        Assert.True(cc.Visible)
        Assert.True(cc.LSG.Visible)
        Assert.False(cc.TOB.Visible)
        Repondre(Sub() Evenement(cc.LSG, "OnClick", EventArgs.Empty),
                 New Action(Of Form)(Sub(d)
                                         Dim nv = CType(d, frmNavigationVerset)
                                         Choisir(nv.lstLivres, "Exode")
                                         Choisir(nv.lstChapitres, "1")
                                         Assert.Equal({"1", "2", "3"}, nv.lstVersets.Items.Cast(Of String)())
                                         Choisir(nv.lstVersets, "3")
                                     End Sub))
        Attendre()
        Assert.NotNull(FenetreBible(f, "LSG - Exode 1:3"))
    End Sub

    <Fact>
    Public Sub A4_ChoixDuCorpus_ClicDroitOuvreLePassageDansCetteVersion()
        Dim f = Aller("LSG", "Genèse", "2", "1")
        Evenement(f.pctVersion, "OnClick", EventArgs.Empty)
        Dim cc = Bible_Parser.My.MyProject.Forms.frmChoixCorpus
        Evenement(cc.BHS, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        Attendre()
        Assert.False(cc.Visible)
        Assert.NotNull(FenetreBible(f, "BHS - Genèse 2:1"))
    End Sub

    ''' <summary>The PAR button shows when its module folder [PAR] is there, with no [BIB] folder.</summary>
    <Fact>
    Public Sub A4_ChoixDuCorpus_DossierPARSansBIB_BoutonPARVisible()
        Principal()
        Dim dossierPAR = Path.Combine(Dossier, "modules", "[PAR]")
        Directory.CreateDirectory(dossierPAR)
        Dim cc As New frmChoixCorpus
        Try
            cc.Show()
            CType(cc.TabPage2.Parent, TabControl).SelectedTab = cc.TabPage2
            Assert.True(cc.PAR.Visible)
        Finally
            cc.Close()
            Directory.Delete(dossierPAR)
        End Try
    End Sub

    ''' <summary>"Changer de corpus" in the navigation dialog opens the chooser over it; a flag there
    ''' sets the version of the dialog's lists, and afterwards the windows take clicks again.</summary>
    <Fact>
    Public Sub A4_ChoixDuCorpus_ChangerDeCorpusDansLaNavigation()
        Dim f = Principal()
        Dim avant = Journal()
        Dim cc = Bible_Parser.My.MyProject.Forms.frmChoixCorpus
        Evenement(f.pctVersion, "OnClick", EventArgs.Empty)
        Dim choixActif = False
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               If Not cc.Visible Then Exit Sub
                               t.Stop()
                               choixActif = cc.Enabled
                               cc.Enabled = True ' a pick in a disabled chooser never ends its loop: choixActif tells it
                               Evenement(cc.NA27, "OnClick", EventArgs.Empty)
                           End Sub
        Repondre(Sub() Evenement(cc.LSG, "OnClick", EventArgs.Empty),
                 New Action(Of Form)(Sub(d)
                                         Dim nv = CType(d, frmNavigationVerset)
                                         t.Start()
                                         nv.btn_CC_Back.PerformClick()
                                         Assert.True(choixActif)
                                         Assert.True(nv.Enabled)
                                         Assert.Equal("NA27", f.txtVersion.Text)
                                         Choisir(nv.lstLivres, "Matthieu")
                                         Choisir(nv.lstChapitres, "1")
                                         Choisir(nv.lstVersets, "3")
                                     End Sub))
        t.Stop()
        Attendre()
        Assert.NotNull(FenetreBible(f, "NA27 - Matthieu 1:3"))
        Assert.True(f.Enabled)
        Evenement(f.pctVersion, "OnClick", EventArgs.Empty)
        Assert.True(Bible_Parser.My.MyProject.Forms.frmChoixCorpus.Visible)
        Bible_Parser.My.MyProject.Forms.frmChoixCorpus.Hide()
        Assert.Equal(avant, Journal())
    End Sub

    ''' <summary>Runs 'action' with line 'n' of the preferences (#22) set to 'valeur', then puts the file back.</summary>
    Friend Shared Sub AvecPreference(n As Integer, valeur As String, action As Action)
        Dim fichier = Path.Combine(Dossier, "tools", "lst", "lst_Preferences.bpf")
        Dim avant = File.ReadAllBytes(fichier)
        Dim lignes = File.ReadAllLines(fichier)
        lignes(n - 1) = valeur
        File.WriteAllLines(fichier, lignes)
        Try
            action()
        Finally
            File.WriteAllBytes(fichier, avant)
        End Try
    End Sub

    <Fact>
    Public Sub A5_ReferenceTapeeDansLaConcordance()
        Dim f = Aller("LSG", "Genèse", "1", "1")
        f.txtConcordance.Text = "Exo 1:3"
        AvecPreference(6, "Concordance simple : InStr",
                       Sub() Evenement(f.txtConcordance.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter)))
        Attendre()
        Assert.NotNull(FenetreBible(f, "LSG - Exode 1:3"))
        Assert.Equal("", f.txtConcordance.Text)
    End Sub

    <Fact>
    Public Sub A5_MethodeRegExPreferee_LaReferenceNOuvrePasDePassage()
        Dim f = Aller("LSG", "Genèse", "1", "1")
        f.txtConcordance.Text = "Exo 1:2"
        ' The text is searched as words instead (a result or message window may open).
        AvecPreference(6, "Concordance simple : RegEx",
                       Sub() Repondre(Sub() Evenement(f.txtConcordance.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter)), "OK"))
        Attendre()
        Assert.Null(FenetreBible(f, "LSG - Exode 1:2"))
        f.txtConcordance.Text = ""
    End Sub

    <Fact>
    Public Sub A6_Historique_ListeEtRouvreUnPassage()
        Dim f = Principal()
        f.btnFermerFenetres.PerformClick()
        Aller("LSG", "Genèse", "2", "3")
        Aller("BHS", "Exode", "1", "1")
        Repondre(Sub() f.ToolStripButton1.PerformClick(),
                 New Action(Of Form)(Sub(d)
                                         Dim p = CType(d, frmPericopes)
                                         Assert.Equal("BHS - Exode 1:1", p.lstPericopes.Items(0))
                                         p.lstPericopes.SelectedItem = "LSG - Genèse 2:3"
                                     End Sub))
        Attendre()
        Assert.NotNull(FenetreBible(f, "LSG - Genèse 2:3"))
        Assert.Equal("Genèse", f.cboLivres.Text)
        Assert.True(f.Enabled)
    End Sub

    <Fact>
    Public Sub A7_Session_EnregistreeALaFermeture_RouverteAuDemarrage()
        Dim f = Principal()
        Dim session = Path.Combine(Dossier, "tools", "tmp", "session.bpf")
        f.btnFermerFenetres.PerformClick()
        Aller("LSG", "Exode", "1", "2")
        Aller("BHS", "Genèse", "2", "1")
        f.EnregistreLaSession_New()
        Dim lignes = File.ReadAllLines(session)
        Assert.Contains(lignes, Function(l) l.StartsWith("LSG - Exode 1:2"))
        Assert.Contains(lignes, Function(l) l.StartsWith("BHS - Genèse 2:1"))
        Try
            f.btnFermerFenetres.PerformClick()
            f.frmMain_Load(f, EventArgs.Empty)
            Attendre(1500)
            Assert.NotNull(FenetreBible(f, "LSG - Exode 1:2"))
            Assert.NotNull(FenetreBible(f, "BHS - Genèse 2:1"))
        Finally
            File.WriteAllText(session, "")
        End Try
    End Sub

    ''' <summary>A session value stored by MaSession is read back by it.</summary>
    <Fact>
    Public Sub MaSession_ValeurEnregistreePuisRelue()
        Dim f = Principal()
        Dim fichier = Path.Combine(Dossier, "tools", "log", "essai_session.log")
        Dim lue As String = ""
        Try
            f.MaSession("essai_session", "Exode 1:2", "enregistrer")
            f.MaSession("essai_session", lue, "consulter")
            Assert.Equal("Exode 1:2", lue)
        Finally
            File.Delete(fichier)
        End Try
    End Sub

    ''' <summary>Of two verses of the verse index (#24), the one read before the other is not after it.</summary>
    <Fact>
    Public Sub CeVersetEstIlApresCeluiLa_SelonLOrdreDeLIndex()
        Dim f = Principal()
        Dim index As String = "" : EmplacementDuFichier(24, index)
        Dim avant = File.ReadAllBytes(index)
        File.WriteAllLines(index, {"Gen 1:1 | Au commencement", "Gen 1:2 | La terre", "Gen 1:3 | Dieu dit"})
        Try
            Dim apres As Boolean
            f.CeVersetEstIlApresCeluiLa("Gen 1:3", "Gen 1:2", apres)
            Assert.True(apres)
            f.CeVersetEstIlApresCeluiLa("Gen 1:1", "Gen 1:2", apres)
            Assert.False(apres)
        Finally
            File.WriteAllBytes(index, avant)
        End Try
    End Sub

End Class
