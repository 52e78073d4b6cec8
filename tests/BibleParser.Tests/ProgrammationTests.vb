Imports System.Reflection

' Tests of the programming tools: the hidden menu Outils > Modules Programmation,
' shown by typing "mnuProg" in the concordance box, and the converters and tools it holds. Each
' converter is run from its menu item; its file dialog is filled as a user fills it.
Public Class ProgrammationTests

    ''' <summary>A copy, in the temp folder, of the test input 'nom' (tests/BibleParser.Tests/data).</summary>
    Private Shared Function Entree(nom As String) As String
        Dim copie = Path.Combine(Path.GetTempPath(), "bp_prog_" & nom)
        File.Copy(Path.Combine(Dossier, "..", "..", "..", "data", nom), copie, True)
        Return copie
    End Function

    ''' <summary>The path of the data file for key 'cle'.</summary>
    Private Shared Function Cle(numero As String) As String
        Dim chemin As String = ""
        Bible_Parser.fctNavigationGenerale.EmplacementDuFichier(numero, chemin)
        Return chemin
    End Function

    Private Shared Iterator Function Tous(c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each x In Tous(k)
                Yield x
            Next
        Next
    End Function

    ''' <summary>Runs 'ouvrir' and answers each modal window it opens, in turn: a path fills the
    ''' file dialog and presses Open; "Yes", "No", "OK" or "Cancel" presses that button. Returns
    ''' the title|message of each window answered.</summary>
    Private Shared Function Repondre(ouvrir As Action, ParamArray reponses() As String) As List(Of String)
        Dim vus As New List(Of String)
        Dim traitees As New List(Of Form)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                Dim d = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not traitees.Contains(x))
                If d Is Nothing Then Exit Sub
                traitees.Add(d)
                Dim reponse = If(vus.Count < reponses.Length, reponses(vus.Count), "")
                Dim message = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                vus.Add(d.Text & "|" & If(message Is Nothing, "", CStr(message.GetValue(d))))
                If reponse.StartsWith("/") Then
                    Tous(d).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = reponse
                    reponse = "Open"
                End If
                Dim b = Tous(d).OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = reponse)
                If b IsNot Nothing Then b.PerformClick() Else d.Close()
            End Sub
        t.Start()
        Try
            ouvrir()
        Finally
            t.Stop()
        End Try
        Return vus
    End Function

    ''' <summary>Process.Start of a file needs a program that opens it, which this machine lacks:
    ''' the job has written its file when that call fails.</summary>
    Private Shared Sub SansVisionneuse(action As Action)
        Try
            action()
        Catch ex As ComponentModel.Win32Exception
        End Try
    End Sub

    Private Shared Function OutilsProg() As frmMain
        Dim f = Principal()
        If Not f.mnuProgTools.Available Then
            f.txtConcordance.Text = "mnuProg"
            f.btnConcordance.PerformClick()
        End If
        Return f
    End Function

    <Fact>
    Public Sub H0_mnuProg_AfficheLeMenu()
        Dim f = Principal()
        f.mnuProgTools.Visible = False
        f.txtConcordance.Text = "mnuProg"
        f.btnConcordance.PerformClick()
        Assert.True(f.mnuProgTools.Available)
        f.txtConcordance.Text = ""
    End Sub

    <Fact>
    Public Sub H1_VersionEnCSV_TXT_SQL()
        Dim f = OutilsProg()
        Dim fichier = Entree("version.bpf")
        Dim sortie = Path.Combine(Dossier, "tools", "sql", "bp_prog_version")
        Try
            Repondre(Sub() f.ConvertirUneVersionEnCSVToolStripMenuItem1.PerformClick(), fichier, "OK")
            Assert.Equal("Gen 1:1;Gen;1;1;""Au commencement, Dieu créa les cieux et la terre."";1" & vbCr &
                         "Gen 1:2;Gen;1;2;""La terre était informe et vide% l`Esprit de Dieu se mouvait."";2" & vbCr &
                         "Exo 1:1;Exo;1;1;""Voici les noms des fils d'Israël."";3" & vbCr, File.ReadAllText(sortie & ".csv"))

            Repondre(Sub() f.ConvertirUneVersionEnTXTTabuléToolStripMenuItem1.PerformClick(), fichier, "OK")
            Dim txt = File.ReadAllText(sortie & ".txt").Split({vbCrLf, vbCr}, StringSplitOptions.None)
            Assert.Equal("VerseID" & vbTab & "Reference" & vbTab & "Livre" & vbTab & "Chapitre" & vbTab & "Verset" & vbTab & "Corpus" & vbTab & "Passage", txt(0))
            Assert.Equal("1" & vbTab & "Gen 1:1" & vbTab & "Genèse" & vbTab & "1" & vbTab & "1" & vbTab & "Pentateuque" & vbTab & "Au commencement, Dieu créa les cieux et la terre.", txt(1))
            Assert.Equal(5, txt.Length)

            Repondre(Sub() f.ConvertirUneVersionEnSQLToolStripMenuItem1.PerformClick(), fichier, "OK")
            Dim sql = File.ReadAllText(sortie & ".sql")
            Assert.Contains("CREATE TABLE IF NOT EXISTS `bp_prog_version`", sql)
            Assert.Contains(" ('1','Gen 1:1','Gen',1,1,'Au commencement, Dieu créa les cieux et la terre.')," & vbCr, sql)
            Assert.Contains(" ('3','Exo 1:1','Exo',1,1,'Voici les noms des fils d""Israël.');", sql)
        Finally
            For Each ext In {".csv", ".txt", ".sql"}
                File.Delete(sortie & ext)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub H1_VersionEnCSV_UneLigneSansChapitreNArretePasLaLecture()
        Dim f = OutilsProg()
        Dim fichier = Path.Combine(Path.GetTempPath(), "bp_prog_titre.bpf")
        File.WriteAllText(fichier, "Gen Genèse" & vbCrLf & "Gen 1:1 Au commencement." & vbCrLf)
        Dim sortie = Path.Combine(Dossier, "tools", "sql", "bp_prog_titre.csv")
        Try
            Repondre(Sub() f.ConvertirUneVersionEnCSVToolStripMenuItem1.PerformClick(), fichier, "OK")
            Assert.Equal("Gen 1:1;Gen;1;1;""Au commencement."";1" & vbCr, File.ReadAllText(sortie))
        Finally
            File.Delete(sortie)
        End Try
    End Sub

    ' A file that cannot be read (here held open by another program) gives no file and no success message.
    <Fact>
    Public Sub H1_VersionEnCSV_FichierIlliblePasDeReussite()
        Dim f = OutilsProg()
        Dim fichier = Entree("version.bpf")
        Dim sortie = Path.Combine(Dossier, "tools", "sql", "bp_prog_version.csv")
        File.Delete(sortie)
        Using verrou As New FileStream(fichier, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Dim vus = Repondre(Sub() f.ConvertirUneVersionEnCSVToolStripMenuItem1.PerformClick(), fichier, "OK")
            Assert.DoesNotContain(vus, Function(v) v.Contains("La conversion a réussi"))
        End Using
        Assert.False(File.Exists(sortie))
    End Sub

    <Fact>
    Public Sub H1_ZefaniaMorphologie_MotsEtStrongParVerset()
        Dim f = OutilsProg()
        Repondre(Sub() f.ConvertirMorphologieZefaniaToolStripMenuItem1.PerformClick(), Entree("zefania_morph.xml"), "OK")
        Assert.Equal(vbCrLf & "Joh 1:1 = Ἐν_G1722 | ἀρχῇ_G746" & vbCrLf & "Joh 1:2 = οὗτος_G3778", File.ReadAllText(Cle("23")))
    End Sub

    <Fact>
    Public Sub H1_UnboundEtZefaniaXML_ConvertisSurPlace()
        Dim f = OutilsProg()
        Dim unbound = Entree("unbound.txt")
        Repondre(Sub() f.ConvertirUnModuleUnboundToolStripMenuItem1.PerformClick(), "OK", unbound, "OK")
        Dim lignes = File.ReadAllLines(unbound)
        Assert.Equal("#name" & vbTab & "Test Unbound", lignes(1))
        Assert.Equal("Gen 1:1 In the beginning God created the heaven and the earth.", lignes(3))
        Assert.Equal("Gen 1:2 And the earth was without form, and void.", lignes(4))
        Assert.Equal("Psa 23:1 The LORD is my shepherd; I shall not want.", lignes(5))

        Dim zefania = Entree("zefania.xml")
        Repondre(Sub() f.ConvertirUnModuleZefaniaXMLToolStripMenuItem.PerformClick(), "OK", zefania, "OK")
        Assert.Equal(vbCrLf & "Gen 1:1 Au commencement, Dieu créa les cieux et la terre." & vbCrLf & "Gen 1:2 La terre était informe et vide." &
                     vbCrLf & "Psa 23:1 L'Éternel est mon berger: je ne manquerai de rien.", File.ReadAllText(zefania))
    End Sub

    <Fact>
    Public Sub H1_TheWord_LivresRenommesDansLePressePapier()
        Dim f = OutilsProg()
        Dim vus = Repondre(Sub() f.ConvertirUnModuleTheWordToolStripMenuItem1.PerformClick(), Entree("theword.bpf"), "OK")
        Assert.Equal(vbCrLf & "Gen 1:1 Au commencement Dieu créa les cieux et la terre." & vbCrLf & "Act 2:4 Ils furent tous remplis du Saint-Esprit." &
                     vbCrLf & "Psa 23:1 L'Éternel est mon berger: je ne manquerai de rien.", Clipboard.GetText())
        Assert.Equal(2, vus.Count)
    End Sub

    ' A TheWord header without the version ("(Actes des Apôtres 2:4"), and a file with no verse
    ' for the SQL converter, end their conversion without an exception.
    <Fact>
    Public Sub H1_TheWordEnTeteSansVersion_SQLSansVerset()
        Dim f = OutilsProg()
        Dim fichier = Path.Combine(Path.GetTempPath(), "bp_prog_actes.bpf")
        File.WriteAllText(fichier, "(Actes des Apôtres 2:4" & vbCrLf & "Ils furent tous remplis du Saint-Esprit." & vbCrLf)
        Repondre(Sub() f.ConvertirUnModuleTheWordToolStripMenuItem1.PerformClick(), fichier, "OK")
        Assert.Equal(vbCrLf & "Act 2:4 Ils furent tous remplis du Saint-Esprit.", Clipboard.GetText())

        Repondre(Sub() f.ConvertirUneVersionEnSQLToolStripMenuItem1.PerformClick(), Entree("vide.bpf"))
        Assert.Equal("Aucun verset valide trouvé.", f.Info.Text)
    End Sub

    <Fact>
    Public Sub H1_BetaCodeVersUnicodeEtRetour()
        Dim f = OutilsProg()
        SansVisionneuse(Sub() Repondre(Sub() f.ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem1.PerformClick(), Entree("grec_beta.bpf"), "OK"))
        Dim uni = File.ReadAllText(Cle("23"))
        Assert.StartsWith(vbCrLf & "Joh 1:1 ", uni)
        Assert.Contains("ἀρχῇ ἦν ὁ λόγος", uni)

        Repondre(Sub() f.ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem1.PerformClick(), Entree("grec_uni.bpf"), "Yes", "No", "OK")
        Assert.Equal(vbCrLf & "Joh 1:1 en arxh hn o logos" & vbCrLf & "Joh 1:2 outos hn en arxh", File.ReadAllText(Cle("23")))
    End Sub

    ''' <summary>BetaCode to HTML references and to Unicode: the marks written after a vowel stay
    ''' on it when another vowel follows (καρδία, ἤα, ἱερόν, εἴη, δύο, ἰχθύι).</summary>
    <Fact>
    Public Sub H1_BetaCode_LesSignesRestentSurLaVoyelleQuIlsSuivent()
        Dim uni As String = ""
        Bible_Parser.fctNavigationGenerale.BetaToUni_Grec("kardi/a", uni)
        Assert.Equal("&#954;&#945;&#961;&#948;&#943;&#945;", uni)
        Bible_Parser.fctNavigationGenerale.BetaToUni_Grec("h)/a", uni)
        Assert.Equal("&#7972;&#945;", uni)
        Bible_Parser.fctNavigationGenerale.BetaToUni_Grec("i(ero/n ei)/h", uni)
        Assert.Equal("&#7985;&#949;&#961;&#8057;&#957; &#949;&#7988;&#951;", uni)
        Bible_Parser.fctNavigationGenerale.BetaVersUnicodeGrec("kardi/a h)/a i(ero/n ei)/h", uni)
        Assert.Equal("καρδία ἤα ἱερόν εἴη", uni)
        ' Before an iota, an omicron or an upsilon too (δύο, ἰχθύι).
        Bible_Parser.fctNavigationGenerale.BetaToUni_Grec("du/o i)xqu/i", uni)
        Assert.Equal("&#948;&#973;&#959; &#7984;&#967;&#952;&#973;&#953;", uni)
        Bible_Parser.fctNavigationGenerale.BetaVersUnicodeGrec("du/o i)xqu/i", uni)
        Assert.Equal("δύο ἰχθύι", uni)
    End Sub

    <Fact>
    Public Sub H1_TamponsDeReferences_TitresEtRefs()
        Dim f = OutilsProg()
        Dim fichier = Entree("version.bpf")
        Repondre(Sub() f.CréerUnTamponDeRéférencestitresToolStripMenuItem1.PerformClick(), fichier, "OK")
        Assert.Equal(vbCrLf & "Genèse" & vbCrLf & "Exode", Clipboard.GetText())
        Repondre(Sub() f.CréerUnFichierTamponDeRéférencesrefsToolStripMenuItem.PerformClick(), fichier, "OK")
        Assert.Equal(vbCrLf & "Gen 1:1" & vbCrLf & "Gen 1:2" & vbCrLf & "Exo 1:1", Clipboard.GetText())
    End Sub

    ''' <summary>An empty module: the titles tool copies nothing and raises nothing. A line without
    ''' a reference: the BetaCode converter gives it none of the line before it.</summary>
    <Fact>
    Public Sub H1_TamponTitresModuleVide_BetaCodeLigneSansReference()
        Dim f = OutilsProg()
        Dim vide = Path.Combine(Path.GetTempPath(), "bp_prog_vide.bpf")
        File.WriteAllText(vide, "")
        Assert.Equal(2, Repondre(Sub() f.CréerUnTamponDeRéférencestitresToolStripMenuItem1.PerformClick(), vide, "OK").Count)
        Dim beta = Path.Combine(Path.GetTempPath(), "bp_prog_beta_titre.bpf")
        File.WriteAllText(beta, "Joh 1:1 lo/gos" & vbCrLf & "Joh titre" & vbCrLf)
        SansVisionneuse(Sub() Repondre(Sub() f.ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem1.PerformClick(), beta, "OK"))
        Assert.Equal(1, File.ReadAllText(Cle("23")).Split({"Joh 1:1"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub H1_ReferencesRegExThemes_SectionEtReference()
        Dim f = OutilsProg()
        Repondre(Sub() f.CréerFichierRéférencesRegExThèmesBibliquesToolStripMenuItem.PerformClick(), "OK")
        Assert.Equal(vbCrLf & "<br />La création|Gen1:1" & vbCrLf & "<br />La création|Jn1:3" & vbCrLf & "<br />L'amour de Dieu|Jn3:16", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub H1_DialogueAnnule_RienNEstEcrit()
        Dim f = OutilsProg()
        Dim sortie = Cle("23")
        File.WriteAllText(sortie, "avant")
        Dim vus = Repondre(Sub() f.ConvertirMorphologieZefaniaToolStripMenuItem1.PerformClick(), "Cancel")
        Assert.Equal(1, vus.Count)
        Assert.Equal("avant", File.ReadAllText(sortie))
    End Sub

    ' With a book typed in the concordance box, Load also merges that book's annotated-Bible
    ' files (key 23) and lists them; opening the merged file (Process.Start) needs a program
    ' this machine lacks, which is logged.
    <Fact>
    Public Sub H2_ConcepteurDB_SuggereAjouteEtEnregistre()
        Dim f = OutilsProg()
        Dim base = Cle("64")
        Dim avant = File.ReadAllText(base)
        Try
            ' As the menu leaves it, the box names no book: the window opens with no file listed.
            f.txtConcordance.Text = "mnuProg"
            AvecDialogue(Sub() f.ConcepteurDeBaseDeDonnéesToolStripMenuItem1.PerformClick(), Sub(d) Assert.Empty(CType(d, frmConcepteurDB).ListBox1.Items))
            f.txtConcordance.Text = "Mat"
            AvecDialogue(Sub() f.ConcepteurDeBaseDeDonnéesToolStripMenuItem1.PerformClick(),
                Sub(d)
                    Dim c = CType(d, frmConcepteurDB)
                    Assert.Equal(2, c.ListBox1.Items.Count)
                    Assert.Contains("Mt 1:1 Livre de la genèse", File.ReadAllText(Cle("23")))
                    c.txtMot.Text = "λό"
                    Assert.Equal({"logos"}, c.lstSuggest.Items.Cast(Of String)().ToArray())
                    c.lstSuggest.SelectedIndex = 0
                    GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c.lstSuggest, {EventArgs.Empty})
                    c.btnSave.PerformClick()
                End Sub)
            Assert.Contains(vbNewLine & "@logos,λόγος|", File.ReadAllText(base))
        Finally
            File.WriteAllText(base, avant)
            f.txtConcordance.Text = ""
        End Try
    End Sub

    <Fact>
    Public Sub H3_ExpressionsIdiomatiques_VersetsDesStrong()
        Dim f = Principal()
        f.cboLivres.Text = "Genèse"
        Repondre(Sub() f.GénérerLesExpressionsIdiomatiquesGrecquesOuHébraïquesToolStripMenuItem.PerformClick(), "OK")
        Dim lignes = Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("1;אֱלֹהִים+ בָּרָא;Dieu créa|Gen 1:1|Gen 1:27|", lignes(0))
        Assert.Equal(2, lignes.Length)
    End Sub

    <Fact>
    Public Sub H3_ListerFichiers_FonctionPersonnalisee_VersetsSimilaires()
        Dim f = OutilsProg()
        Repondre(Sub() f.ListerLesFichiersDunRépertoireEtDeSesSousrépertoiresToolStripMenuItem.PerformClick(), "OK")
        Dim fichiers = Clipboard.GetText()
        Assert.Contains("abba.htm", fichiers)
        Assert.Contains("agape.htm", fichiers)

        f.FonctionPersonnaliséeToolStripMenuItem.PerformClick()
        Assert.Equal(vbCrLf & "Genèse;" & vbCrLf & "Exode;", Clipboard.GetText())

        f.VersetsSimilairesToolStripMenuItem.PerformClick()
        ' The four lists (BGB, BIB, BSB, BLB), one after another, a blank line between two lists.
        Assert.Equal(vbCrLf & "Joh 3:16 Car Dieu a tant aimé le monde" & vbCrLf & "1Jo 4:8 Dieu est amour" & vbCrLf & vbCrLf & "Joh 3:16 For God so loved the world" &
                     vbCrLf & vbCrLf & "1Jo 4:8 God is love" & vbCrLf & vbCrLf & "Rom 5:8 But God commendeth his love", Clipboard.GetText())
    End Sub

    ' A line without "|" stops the LS -> BW script: it says so and leaves the clipboard as it was.
    <Fact>
    Public Sub H3_RefsLSVersBW_LigneSansBarrePasDeReussite()
        Dim f = Principal()
        File.WriteAllText(Cle("1253"), "Création|Gen 1:1" & vbCrLf & "sans barre" & vbCrLf & "Exode|Exo 3:14" & vbCrLf)
        File.WriteAllText(Cle("1251"), "Gen;Gn" & vbCrLf & "Exo;Ex" & vbCrLf)
        Clipboard.SetText("avant")
        Dim vus = Repondre(Sub() GetType(frmMain).GetMethod("Remplacer_Refs_LS_BW", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing), "OK")
        Assert.Contains("La conversion a échoué", Assert.Single(vus))
        Assert.Equal("avant", Clipboard.GetText())
    End Sub

    ' A blank line in the S21 notes table is skipped: the entries after it still apply.
    <Fact>
    Public Sub H3_NotesS21_LigneVideDansLaTable()
        Dim f = Principal()
        Dim notes = Path.Combine(Dossier, "modules", "[COMMENTAIRES] Commentaires", "NOTES")
        File.WriteAllText(Path.Combine(notes, "S21_NOTES.bpf"), "Voir *GEN1V1 et r.php?v=S21&r=EXO3V14." & vbCrLf)
        File.WriteAllText(Cle("959"), "gen1v1;Gn 1:1" & vbCrLf & vbCrLf & "exo3v14;Ex 3:14" & vbCrLf)
        Repondre(Sub() GetType(frmMain).GetMethod("MyFoncGDB2", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing), "OK")
        Assert.Equal("Voir *Gn 1:1  et #*VERSION(S21) Ex 3:14 ." & vbCrLf, File.ReadAllText(Path.Combine(notes, "S21_NOTES2.bpf")))
    End Sub

    <Fact>
    Public Sub H3_ExporterUnModule_PageHTML()
        Dim f = Principal()
        SansVisionneuse(Sub() Repondre(Sub() f.ExporterUnModuleVersLogosToolStripMenuItem.PerformClick(), Entree("version.bpf"), "No", "Yes", "OK"))
        Dim page = File.ReadAllText(Cle("3"))
        Assert.Contains("<h1>Gen&egrave;se</h1>", page)
        Assert.Contains("<br>[[@Bible:Gen 1:2]]<b>2</b> La terre", page)
        Assert.Contains("<h2>Chapitre 1</h2>", page)
    End Sub

    ' 2 Jean follows 1 Jean 5: its chapter 1 gets one heading, not a second forced one.
    <Fact>
    Public Sub H3_ExporterUnModule_LivreSuivantUnAutreChapitre_UnSeulTitreChapitre1()
        Dim f = Principal()
        Dim fichier = Path.Combine(Path.GetTempPath(), "bp_prog_jean.bpf")
        File.WriteAllText(fichier, "1Jo 5:21 Petits enfants, gardez-vous des idoles." & vbCrLf & "2Jo 1:1 L'ancien, à Kyria l'élue." & vbCrLf)
        SansVisionneuse(Sub() Repondre(Sub() f.ExporterUnModuleVersLogosToolStripMenuItem.PerformClick(), fichier, "No", "Yes", "OK"))
        Dim page = File.ReadAllText(Cle("3"))
        Dim deuxJean = page.Substring(page.IndexOf("<h1>2 Jean</h1>"))
        Assert.Contains("<h2>Chapitre 1</h2>", deuxJean)
        Assert.Equal(deuxJean.IndexOf("<h2>Chapitre 1</h2>"), deuxJean.LastIndexOf("<h2>Chapitre 1</h2>"))
    End Sub

End Class
