' Tests of the main window's menus and window tools.
Public Class MenusTests

    Private Shared Function Modale(Of T As Form)(ouvrir As Action) As String
        Dim titre As String = ""
        AvecDialogue(ouvrir, Sub(d)
                                 Assert.IsType(Of T)(d)
                                 titre = d.Text
                             End Sub)
        Return titre
    End Function

    <Fact>
    Public Sub B1_Nouveau_OuvreFrmNew_EtSesChoix()
        Dim f = Principal()
        Modale(Of frmNew)(Sub() f.NewToolStripMenuItem.PerformClick())
        Modale(Of frmNew)(Sub() f.NewWindowToolStripMenuItem.PerformClick())
        ' Each choice opens its own modal window over frmNew, which closes after it.
        Dim vus As New List(Of String)
        For Each choix In {"Reference", "Langues", "Media", "Corpus"}
            AvecDialogue(Sub() f.NewToolStripMenuItem.PerformClick(),
                         Sub(d) AvecDialogue(Sub() DemarrageTests.Evenement(d.Controls.Find(choix, True)(0), "OnClick", EventArgs.Empty),
                                             Sub(r) vus.Add(r.GetType().Name & ":" & r.Text)))
        Next
        Assert.Equal({"frmReferences:Recherche de Références", "frmReferences:Dictionnaires linguistiques",
                      "frmReferences:Recherche de Références Anglaises", "frmConcordanceChoixCorpus:"}, vus)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(x) TypeOf x Is frmNew)
    End Sub

    <Fact>
    Public Sub B2_Ouvrir_UnFichierRtf_PuisAnnule()
        Dim f = Principal()
        Dim rtf = Path.Combine(Path.GetTempPath(), "bp_ouvrir.rtf")
        File.WriteAllText(rtf, "{\rtf1\ansi Premier paragraphe\par Second}")
        DemarrageTests.Repondre(Sub() f.OpenToolStripButton.PerformClick(), "/" & rtf.TrimStart("/"c))
        Attendre()
        Dim fen = f.MdiChildren.OfType(Of frmRTF)().First(Function(x) x.Text = rtf)
        Assert.Contains("Second", fen.RTF.Text)
        fen.Close()
        Dim avant = f.MdiChildren.Length
        DemarrageTests.Repondre(Sub() f.OpenToolStripButton.PerformClick(), "Cancel")
        Assert.Equal(avant, f.MdiChildren.Length)
    End Sub

    <Fact>
    Public Sub B3_EnregistrerSous_LeTexteDeLaFenetreActive()
        Dim f = DemarrageTests.Aller("LSG", "Exode", "1", "1")
        FenetreBible(f, "LSG - Exode 1:1").Activate()
        Attendre()
        Dim cible = Path.Combine(Path.GetTempPath(), "bp_enregistre.rtf")
        File.Delete(cible)
        DemarrageTests.Repondre(Sub() f.SaveToolStripButton.PerformClick(), "/" & cible.TrimStart("/"c))
        Assert.Contains("Voici les noms", File.ReadAllText(cible))
        Assert.Equal("Fichier enregistré.", f.Info.Text)
    End Sub

    <Fact>
    Public Sub B4_Quitter_DemandeConfirmation_NonGardeLaFenetre()
        Dim f = Principal()
        Dim vus As New List(Of String)
        DemarrageTests.AvecPreference(22, "#CFO#", Sub() vus = DemarrageTests.Repondre(Sub() f.btnQuitterApplication.PerformClick(), "No"))
        Assert.Contains("quitter Bible Parser", vus(0))
        Assert.True(f.Visible)
    End Sub

    <Fact>
    Public Sub B4_Quitter_FermeLaFenetreEtEnregistreLaSession()
        Dim f = DemarrageTests.Aller("LSG", "Exode", "1", "1")
        Dim session = Path.Combine(Dossier, "tools", "tmp", "session.bpf")
        Dim erreurs As New List(Of String)
        Dim h As Threading.ThreadExceptionEventHandler = Sub(s, e) erreurs.Add(e.Exception.Message)
        AddHandler Application.ThreadException, h
        Try
            f.btnQuitterApplication.PerformClick()
            Attendre()
        Finally
            RemoveHandler Application.ThreadException, h
        End Try
        Assert.Empty(erreurs)
        Assert.True(f.IsDisposed)
        Assert.Contains(File.ReadAllLines(session), Function(l) l.StartsWith("LSG - Exode 1:1"))
    End Sub

    <Fact>
    Public Sub B5_Edition_ToutSelectionnerCopierColler()
        Dim f = DemarrageTests.Aller("LSG", "Exode", "1", "3")
        Dim fen = FenetreBible(f, "LSG - Exode 1:3")
        fen.Activate() : fen.RTF.Focus()
        Attendre()
        f.SelectAllToolStripMenuItem.PerformClick()
        Assert.Contains("Ruben", fen.RTF.SelectedText)
        Clipboard.SetText("-")
        f.CopyToolStripMenuItem.PerformClick()
        Assert.Contains("Voici les noms", Clipboard.GetText())
        Assert.Contains("Issacar", Clipboard.GetText())
        Clipboard.SetText("Texte collé")
        Dim titre = f.StatusBarToolStripMenuItem.Text
        f.PasteToolStripMenuItem.PerformClick()
        Assert.EndsWith("Texte collé", fen.RTF.Text)
        Assert.Equal(titre, f.StatusBarToolStripMenuItem.Text)
        Assert.Equal("Le contenu du Presse-Papier a bien été collé.", f.Info.Text)
    End Sub

    <Fact>
    Public Sub B6_Fenetres_DispositionEtFermerTout()
        Dim f = Principal()
        DemarrageTests.Aller("LSG", "Genèse", "1", "1")
        DemarrageTests.Aller("BHS", "Exode", "1", "1")
        f.CascadeToolStripMenuItem.PerformClick()
        Dim fen = f.MdiChildren.Where(Function(x) x.Visible).ToArray()
        Assert.NotEqual(fen(0).Location, fen(1).Location)
        f.btnTileHorizontal.PerformClick()
        Assert.Equal(fen(0).Left, fen(1).Left)
        f.TileVerticalToolStripMenuItem.PerformClick()
        Assert.Equal(fen(0).Top, fen(1).Top)
        f.ArrangeIconsToolStripMenuItem.PerformClick()
        f.txtConcordance.Text = "terre"
        f.btnFermerFenetres.PerformClick()
        Attendre()
        Assert.Empty(f.MdiChildren.Where(Function(x) x.Visible))
        Assert.Equal("", f.txtConcordance.Text)
        Assert.Equal("BHS", f.txtVersion.Text)
    End Sub

    <Fact>
    Public Sub B7_Options_MenuEtBouton_OuvrentFrmOptions()
        Dim f = Principal()
        Modale(Of frmOptions)(Sub() f.OptionsToolStripMenuItem.PerformClick())
        Modale(Of frmOptions)(Sub() f.btnOptions.PerformClick())
    End Sub

    <Fact>
    Public Sub B8_Aide_DerniereErreurJournalEtAPropos()
        Dim f = Principal()
        fctGestionDesErreurs.BP_Log("Erreur de test des menus")
        Dim vus = DemarrageTests.Repondre(Sub() f.AfficherLaDernièreErreurToolStripMenuItem.PerformClick(), "OK")
        Assert.Contains("Erreur de test des menus", vus(0))
        f.AfficherLeFichierDévénementsToolStripMenuItem.PerformClick()
        Attendre()
        Assert.Contains(f.MdiChildren.OfType(Of frmRTF)(), Function(x) x.RTF.Text.Contains("Erreur de test des menus"))
        Modale(Of frmAbout)(Sub() f.AboutToolStripMenuItem.PerformClick())
    End Sub

    <Fact>
    Public Sub B8_Aide_JournalVide_SAfficheSansErreur()
        Dim f = Principal()
        Dim journal = Path.Combine(Dossier, "tools", "log", "BP_evenements.log")
        Dim avant = File.ReadAllText(journal)
        File.WriteAllText(journal, "")
        Try
            f.AfficherLeFichierDévénementsToolStripMenuItem.PerformClick()
            Assert.Equal("Le fichier événements a été copié au Presse-Papier", f.Info.Text)
        Finally
            File.WriteAllText(journal, avant & File.ReadAllText(journal))
        End Try
    End Sub

    ''' <summary>With no log at all, the last error shows without an exception.</summary>
    <Fact>
    Public Sub B8_Aide_SansJournal_DerniereErreurSansErreur()
        Dim f = Principal()
        Dim journal = Path.Combine(Dossier, "tools", "log", "BP_evenements.log")
        Dim avant = File.ReadAllText(journal)
        File.Delete(journal)
        Try
            Assert.Null(Record.Exception(Sub() f.AfficherLaDernièreErreurToolStripMenuItem.PerformClick()))
        Finally
            File.WriteAllText(journal, avant & If(File.Exists(journal), File.ReadAllText(journal), ""))
        End Try
    End Sub

    Private Shared Function Preferences() As String()
        Return File.ReadAllLines(Path.Combine(Dossier, "tools", "lst", "lst_Preferences.bpf"))
    End Function

    <Fact>
    Public Sub B7_Options_UneCaseCocheeEstEnregistreeEtRelue()
        Dim f = Principal()
        DemarrageTests.AvecPreference(1, "Ne pas ouvrir la dernière session",
            Sub()
                AvecDialogue(Sub() f.OptionsToolStripMenuItem.PerformClick(),
                             Sub(d) DemarrageTests.Evenement(CType(d, frmOptions).chkSession, "OnClick", EventArgs.Empty))
                Assert.Equal("Ouvrir la dernière session", Preferences()(0))
                Assert.Equal("BHS : Ne pas afficher la cantillation", Preferences()(1))
                Dim coche As Boolean
                AvecDialogue(Sub() f.btnOptions.PerformClick(), Sub(d) coche = CType(d, frmOptions).chkSession.Checked)
                Assert.True(coche)
            End Sub)
    End Sub

    <Fact>
    Public Sub B7_Options_CorpusGrecPrefereEnregistreALaFermeture()
        Dim f = Principal()
        DemarrageTests.AvecPreference(11, "Préférer NA27",
            Sub()
                AvecDialogue(Sub() f.OptionsToolStripMenuItem.PerformClick(),
                             Sub(d) CType(d, frmOptions).cboRP.SelectedItem = "LXX")
                Assert.Equal("Préférer LXX", Preferences()(10))
            End Sub)
    End Sub

    <Fact>
    Public Sub B7_Personnaliser_UneSourceAjouteeEstEnregistreeALaFermeture()
        Dim f = Principal()
        Dim fichier = Path.Combine(Dossier, "tools", "lst", "lst_Exegese_Onglets.bpf")
        Dim avant = File.ReadAllBytes(fichier)
        Dim vues As New List(Of String)
        Try
            AvecDialogue(Sub() f.OptionsToolStripMenuItem.PerformClick(),
                Sub(d) AvecDialogue(Sub()
                                        Dim o = CType(d, frmOptions)
                                        o.TabControl1.SelectedTab = o.TabPage3
                                        o.btnPersExegese.PerformClick()
                                    End Sub,
                    Sub(p)
                        Dim perso = CType(p, frmPersonnaliser)
                        vues.AddRange(perso.lst_Nominale.Items.Cast(Of String))
                        perso.lst_Nominale.SelectedItem = "Parallèles Bibliques"
                    End Sub))
            Assert.Contains("Analyse morphologique", vues)
            Assert.Equal({"TSKe", "Versions françaises", "Atlas", "Personnages Bibliques", "Parallèles Bibliques"},
                         File.ReadAllLines(fichier))
        Finally
            File.WriteAllBytes(fichier, avant)
        End Try
    End Sub

    <Fact>
    Public Sub B8_APropos_PresentationPuisLicence()
        Dim f = Principal()
        Dim page As String = ""
        Dim textes As New List(Of String)
        EmplacementDuFichier(3, page)
        AvecDialogue(Sub() f.AboutToolStripMenuItem.PerformClick(),
                     Sub(d)
                         textes.Add(File.ReadAllText(page))
                         Dim lien = CType(d, frmAbout).LinkLabel4
                         GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lien, {New LinkLabelLinkClickedEventArgs(lien.Links(0))})
                         textes.Add(File.ReadAllText(page) & lien.Text)
                     End Sub)
        Assert.Contains("logiciel d'étude biblique", textes(0))
        Assert.Contains("Licence d'utilisation", textes(1))
        Assert.EndsWith("Consulter la Présentation", textes(1))
    End Sub

    <Fact>
    Public Sub B8_DocumentationEnLigne_SansReseau_EchecConsigneAuJournal()
        Dim f = Principal()
        Dim journal As String = ""
        EmplacementDuFichier(eFichier.eBP_Log, journal)
        Dim avant = File.ReadAllText(journal).Length
        f.DocumentationEnLigneToolStripMenuItem.PerformClick()
        Assert.Contains("frmMain.DocumentationEnLigne", File.ReadAllText(journal).Substring(avant))
    End Sub

End Class
