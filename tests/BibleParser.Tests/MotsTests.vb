' Hovering a word of a passage window shows its gloss and morphology in the main window.
' Double-clicking a word opens the analysis pop-up; the word also has a context menu.
Public Class MotsTests

    Private Shared Function Ouvrir(version As String, livre As String) As frmRTF
        Dim f = Principal()
        f.txtVersion.Text = version
        f.cboLivres.Text = livre
        f.txtChapitre.Text = "1"
        f.txtVerset.Text = "1"
        f.btnGo.PerformClick()
        Attendre(500)
        Return f.MdiChildren.OfType(Of frmRTF)().First(Function(x) x.Text.StartsWith(version & " - " & livre & " 1:1"))
    End Function

    ''' <summary>Moves the mouse over 'mot' as the RTF's MouseMove event would, then closes the window.</summary>
    Private Shared Function Survol(version As String, livre As String, mot As String) As String
        Dim w = Ouvrir(version, livre)
        w.Activate()
        Dim p = w.RTF.GetPositionFromCharIndex(w.RTF.Text.IndexOf(mot) + 2)
        GetType(frmRTF).GetMethod("RTF_MouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(w, {w.RTF, New MouseEventArgs(MouseButtons.None, 0, p.X + 1, p.Y + 2, 0)})
        w.Close()
        Return Principal().txtMotSurvole.Text
    End Function

    ''' <summary>Selects 'mot' as a double click does, runs the handler and returns the pop-up's text.</summary>
    Private Shared Function DoubleClic(version As String, livre As String, mot As String) As String
        Dim w = Ouvrir(version, livre)
        w.Activate()
        w.RTF.Select(w.RTF.Text.IndexOf(mot, StringComparison.Ordinal), mot.Length)
        Dim texte As String = Nothing
        AvecDialogue(Sub() w.RTF_DoubleClick(w.RTF, EventArgs.Empty), Sub(d) texte = CType(d, frmAnalyseMorphologique_Grec).RTF.Text)
        w.Close()
        Return texte
    End Function

    <Fact>
    Public Sub G1_Grec_GlosseLemmeEtStrong()
        Assert.Equal("βίβλος : livre (βίβλος 976)", Survol("NA27", "Matthieu", "Βίβλος"))
        Assert.Contains("nnsf", Principal().Info.Text)
    End Sub

    <Fact>
    Public Sub G1_Francais_StrongDuVerset()
        Assert.Equal("רֵאשִׁית : commencement (7225)", Survol("LSG", "Genèse", "commencement"))
    End Sub

    <Fact>
    Public Sub G1_Hebreu_StrongEtDefinition()
        Assert.EndsWith(": bara (בָּרָא 1254)", Survol("BHS", "Genèse", "בָּרָא"))
        Assert.StartsWith("בָּרָא : verbe qal accompli 3ème personne masculin singulier >> bara", Principal().Info.Text)
        ' The last word of the line: under Mono the window's text ends it with a CR.
        Survol("BHS", "Genèse", "הָאָרֶץ׃")
        Assert.StartsWith("הָ : particule, article +  אָרֶץ : nom commun (des deux genres) singulier absolu", Principal().Info.Text)
    End Sub

    <Fact>
    Public Sub G1_MotAbsentDuLexique_LeMotSeul()
        Assert.Equal("Ἰησοῦ", Survol("NA27", "Matthieu", "Ἰησοῦ"))
    End Sub

    ''' <summary>Without the chapter's morphology file (key 969) the Hebrew analysis of a hovered word comes back empty.</summary>
    <Fact>
    Public Sub G1_Hebreu_SansFichierDeMorphologie_AnalyseVide()
        Principal()
        Dim cache As String = ""
        EmplacementDuFichier("969", cache)
        Dim contenu = If(File.Exists(cache), File.ReadAllBytes(cache), Nothing)
        File.Delete(cache)
        Try
            Dim args As Object() = {"בָּרָא", "1254", "", "bara"}
            Using w As New frmRTF
                GetType(frmRTF).GetMethod("AnalyseMorphologieHebreu_AuSurvol", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, args)
            End Using
            Assert.Equal("", args(2))
        Finally
            If contenu IsNot Nothing Then File.WriteAllBytes(cache, contenu)
        End Try
    End Sub

    ''' <summary>A Strong number is a person or place only when the list (key 886) holds that whole number.</summary>
    <Fact>
    Public Sub G1_PersonnageOuLieu_LeNumeroEntierSeulement()
        Principal()
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf")
        Dim avant = File.ReadAllBytes(lst)
        Dim liste = Path.Combine(Dossier, "tools", "tmp", "personnages_lieux.txt")
        File.WriteAllText(liste, "1138" & vbCrLf & "2424" & vbCrLf)
        File.AppendAllText(lst, vbCrLf & "#886;\tools\tmp\personnages_lieux.txt" & vbCrLf)
        Try
            Dim m = GetType(fctAnalyseMorphologique).GetMethod("Est_Ce_UnPersonnageUnLieu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            Dim entier As Object() = {"2424", False}, partie As Object() = {"242", False}
            m.Invoke(Nothing, entier)
            m.Invoke(Nothing, partie)
            Assert.True(CBool(entier(1)))
            Assert.False(CBool(partie(1)))
        Finally
            File.WriteAllBytes(lst, avant)
            File.Delete(liste)
        End Try
    End Sub

    <Fact>
    Public Sub G2_DoubleClic_AnalyseGrecqueEtHebraique()
        Assert.Equal("Βίβλος" & vbCrLf & "Lemme : βίβλος" & vbCrLf & "Strong : 976" & vbCrLf & "Analyse : nnsf" & vbCrLf & "Définition : livre",
                     DoubleClic("NA27", "Matthieu", "Βίβλος"))
        Assert.Contains("Analyse : verbe qal accompli 3ème personne masculin singulier", DoubleClic("BHS", "Genèse", "בָּרָא"))
        ' A word no lexicon holds: the pop-up shows the word with empty fields, not another word's lemma.
        Assert.StartsWith("Ἰησοῦ" & vbCrLf & "Lemme : " & vbCrLf & "Strong : " & vbCrLf, DoubleClic("NA27", "Matthieu", "Ἰησοῦ"))
    End Sub

    <Fact>
    Public Sub G3_Trouver_LemmeEtForme_ConcordanceDansUneFenetre()
        Dim f = Principal()
        For Each item In {"Lemme", "Forme"}
            Dim w = ClicDroit("NA27", "Matthieu", "ἐγέννησεν")
            Dim avant = f.MdiChildren.ToList()
            w.Trouver.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text.StartsWith(item)).PerformClick()
            Attendre(500)
            Dim resultat = f.MdiChildren.Except(avant).OfType(Of frmWeb)().Single()
            Dim page = File.ReadAllText(Path.Combine(Dossier, "tools", "tmp", "modele_html_temporaire.htm"))
            resultat.Close()
            w.Close()
            Assert.Contains(" 2 versets pour ", resultat.Text)
            Assert.Contains("Mat 1:2'", page)
            Assert.Contains("Mat 1:3'", page)
            Assert.DoesNotContain("Mat 1:1'", page)
        Next
    End Sub

    ''' <summary>Trouver > Forme on a pointed Hebrew word searches it without its points.</summary>
    <Fact>
    Public Sub G3_Trouver_Forme_Hebreu()
        Dim f = Principal()
        Dim w = ClicDroit("BHS", "Genèse", "בָּרָא")
        Dim avant = f.MdiChildren.ToList()
        ' A message box ("Aucun verset...") is closed, and no window of results is found.
        AvecDialogue(Sub() w.Trouver.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text.StartsWith("Forme")).PerformClick(), Nothing)
        Attendre(500)
        w.Close()
        Dim resultat = f.MdiChildren.Except(avant).OfType(Of frmWeb)().Single()
        resultat.Close()
        Assert.Equal("[ברא] 2 versets dans TM", resultat.Text)
    End Sub

    ''' <summary>Right-clicks 'mot' in a new window as the menu's opening does and returns the window.</summary>
    Private Shared Function ClicDroit(version As String, livre As String, mot As String) As frmRTF
        Dim w = Ouvrir(version, livre)
        w.Activate()
        Dim p = w.RTF.GetPositionFromCharIndex(w.RTF.Text.IndexOf(mot, StringComparison.Ordinal) + 2)
        Dim avant = Journal().Length
        GetType(frmRTF).GetMethod("RTF_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(w, {w.RTF, New MouseEventArgs(MouseButtons.Right, 1, p.X + 1, p.Y + 2, 0)})
        ' The version's picture loads (a failure is only logged).
        Assert.DoesNotContain("frmRTF_MouseDown", Journal().Substring(avant))
        Return w
    End Function

    ''' <summary>Runs 'test' with preference 12 set so that the menu offers the semantic functions
    ''' (Emplois, Dérivés, Famille, Equivalents), then restores the preferences.</summary>
    Private Shared Sub AvecFonctionsSemantiques(test As Action)
        Dim prefs = Path.Combine(Dossier, "tools", "lst", "lst_Preferences.bpf")
        Dim lignes = File.ReadAllLines(prefs)
        File.WriteAllLines(prefs, lignes.Select(Function(l, i) If(i = 11, "Inclure les fonctions sémantiques au Menu Contextuel", l)))
        Try
            test()
        Finally
            File.WriteAllLines(prefs, lignes)
        End Try
    End Sub

    <Fact>
    Public Sub G3_Emplois_StatistiquesDuStrong()
        AvecFonctionsSemantiques(
            Sub()
            Dim w = ClicDroit("LSG", "Genèse", "commencement")
            Assert.Equal("H7225", w.Emplois.ToolTipText)
            w.Emplois.PerformClick()
            Attendre()
            Dim stats = Application.OpenForms.OfType(Of frmStats)().Single()
            Assert.EndsWith(": emplois de commencement dans LSG", stats.Text)
            Dim emplois = File.ReadAllText(Path.Combine(Dossier, "tools", "tmp", "stats_resultats.txt"))
            stats.Close()
            w.Close()
            Assert.Contains("commencement, 18", emplois)
            Assert.Contains("prémices, 9", emplois)
            Assert.DoesNotContain("créer", emplois)
            End Sub)
    End Sub

    <Fact>
    Public Sub G3_Derives_Famille_Equivalents()
        AvecFonctionsSemantiques(
            Sub()
                Dim f = Principal()
                Dim w = ClicDroit("NA27", "Matthieu", "ἐγέννησεν")
                ' Dérivés: the root's words, then the concordance of all of them.
                Assert.Equal({"gen", "genesij", "gennaw", "Rechercher les 3 mots"}, w.Derives.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
                ' A root's word (γίνομαι, absent from the text) gives a message and logs nothing.
                Dim ecrit = Journal()
                AvecDialogue(Sub() w.Derives.DropDownItems(0).PerformClick(), Nothing)
                Assert.Equal(ecrit, Journal())
                Dim avant = f.MdiChildren.ToList()
                w.Derives.DropDownItems(3).PerformClick()
                Dim concordance = f.MdiChildren.Except(avant).OfType(Of frmWeb)().Single()
                Assert.StartsWith("3 résultats dans 3 versets", concordance.Text)
                concordance.Close()
                ' Famille: the word's semantic domain goes to the request builder.
                w.LN.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Processus physiologiques (23.1-23.200)").PerformClick()
                Dim saisie = Application.OpenForms.OfType(Of frmSaisieRequest)().Single()
                Assert.Equal("*23.1 ", saisie.txtMot.Text)
                saisie.Close()
                ' Equivalents: the Hebrew word of the same meaning.
                Dim equivalent = w.EquivalentsHG.DropDownItems.Cast(Of ToolStripItem)().Single()
                Assert.Equal("יָלַד", equivalent.Text)
                Dim message As String = Nothing
                AvecDialogue(Sub() equivalent.PerformClick(), Sub(d) message = d.Text & " " & CType(d, frmMsg).txtMsg.Text)
                Assert.Equal("Equivalents en hébreu 3205", message)
                w.Close()
            End Sub)
    End Sub

    ''' <summary>The page the definitions and references write (key 198 / 168).</summary>
    Private Shared Function PageEcrite(cle As Integer) As String
        Dim chemin As String = ""
        EmplacementDuFichier(cle, chemin)
        Return File.ReadAllText(chemin)
    End Function

    <Fact>
    Public Sub G3_Definir_GrecEtHebreu_EtMotSansStrong()
        AvecFonctionsSemantiques(
            Sub()
                Dim f = Principal()
                Dim journalAvant = Journal()
                For Each cas In {({"NA27", "Matthieu", "Βίβλος", "Dictionnaire de Grec Biblique : βίβλος", "du papyrus ; livre", "γεννάω, engendrer"}),
                                 ({"BHS", "Genèse", "בָּרָא", "Dictionnaire d'Hébreu Biblique : בָּרָא", "Dieu seul est le sujet du verbe", "Le début, les prémices"})}
                    Dim w = ClicDroit(cas(0), cas(1), cas(2))
                    Dim avant = Application.OpenForms.Cast(Of Form)().ToList()
                    w.Definir.PerformClick()
                    Attendre()
                    Dim definition = Application.OpenForms.Cast(Of Form)().Except(avant).Single()
                    Dim page = PageEcrite(198)
                    definition.Close()
                    w.Close()
                    Assert.Equal(cas(3), definition.Text)
                    Assert.Contains(cas(4), page)
                    Assert.DoesNotContain(cas(5), page)
                Next
                ' Nothing logged: the Greek usage chart (NT concordance), the Hebrew Nelson page.
                Assert.Equal(journalAvant, Journal())
                ' A word with no Strong number opens no definition.
                Dim sans = ClicDroit("NA27", "Matthieu", "Ἰησοῦ")
                Dim fenetres = Application.OpenForms.Count
                sans.Definir.PerformClick()
                Attendre()
                Assert.Equal(fenetres, Application.OpenForms.Count)
                sans.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub G3_References_RapportDuMot()
        Dim f = Principal()
        Dim w = ClicDroit("LSG", "Genèse", "commencement")
        Assert.Equal("Références", w.Analyser.Text)
        Dim avant = f.MdiChildren.ToList()
        w.Analyser.PerformClick()
        Attendre()
        Dim rapport = f.MdiChildren.Except(avant).Single()
        Dim page = PageEcrite(168)
        rapport.Close()
        w.Close()
        Assert.Equal("Références Françaises : commencement", rapport.Text)
        Assert.Contains(">Commencement<", page)
        Assert.DoesNotContain(">Lumière<", page)
    End Sub

    ''' <summary>The word that both hover routines find with the pointer on character 'index' of the window's text.</summary>
    Private Shared Function MotSous(w As frmRTF, index As Integer) As String()
        Dim p = w.RTF.GetPositionFromCharIndex(index)
        Return {Bible_Parser.fctNavigationGenerale.GetWordUnderMouse(w.RTF, p.X + 1, p.Y + 2), w.ObtenirMotSousLaSouris(w.RTF, p.X + 1, p.Y + 2)}
    End Function

    <Fact>
    Public Sub H1_MotSousLaSouris_PremiereLettre()
        Dim w = Ouvrir("BHS", "Genèse")
        Dim mot = MotSous(w, w.RTF.Text.IndexOf("בְּרֵאשִׁית"))
        w.Close()
        Assert.Equal("בְּרֵאשִׁית", mot(0))
    End Sub

    <Fact>
    Public Sub H1_ObtenirMotSousLaSouris_PremiereEtDerniereLettre()
        Dim w = Ouvrir("BHS", "Genèse")
        Dim premiere = MotSous(w, w.RTF.Text.IndexOf("בְּרֵאשִׁית"))
        Dim derniere = MotSous(w, w.RTF.TextLength - 1)
        w.Close()
        Assert.Equal("בְּרֵאשִׁית", premiere(1))
        Assert.Equal("וַיְהִי־אוֹר׃", derniere(1))
    End Sub

    ''' <summary>Lines ended by LF alone, as the box gives its text under Windows: the words at
    ''' either end of a line stop at the line break.</summary>
    <Fact>
    Public Sub H1_MotSousLaSouris_FinEtDebutDeLigne()
        Dim w = Ouvrir("BHS", "Genèse")
        w.RTF.Text = w.RTF.Text.Replace(vbCrLf, vbLf)
        Dim t = w.RTF.Text
        Dim fin = MotSous(w, t.IndexOf("הָאָרֶץ׃" & vbLf) + 2)
        Dim debut = MotSous(w, t.IndexOf(vbLf & "2") + 1)
        w.Close()
        Assert.Equal({"הָאָרֶץ׃", "הָאָרֶץ׃"}, fin)
        Assert.Equal({"", "2"}, debut)
    End Sub

End Class
