' Tests of frmReferences opened from frmNew (the references report) and of the links of the result pages.
Public Class ReferencesTests

    Private Shared Function Page(cle As Integer) As String
        Dim chemin As String = ""
        EmplacementDuFichier(cle, chemin)
        Return File.ReadAllText(chemin)
    End Function

    ''' <summary>Opens frmReferences as the frmNew picture 'image' does (its Click handler) and
    ''' hands it to 'pendant'.</summary>
    Private Shared Sub Ouvrir(image As String, pendant As Action(Of frmReferences))
        Dim n As New frmNew
        Dim clic = GetType(frmNew).GetMethod(image & "_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        AvecDialogue(Sub() clic.Invoke(n, {n, EventArgs.Empty}), Sub(d) pendant(CType(d, frmReferences)))
    End Sub

    ''' <summary>Closes the report window whose title starts with 'debut'; returns its title.</summary>
    Private Shared Function FermerRapport(f As frmMain, debut As String) As String
        Dim w = f.MdiChildren.FirstOrDefault(Function(x) x.Text.StartsWith(debut))
        Assert.NotNull(w)
        Dim titre = w.Text
        w.Close()
        Attendre()
        Return titre
    End Function

    ''' <summary>Opens frmReferences as frmNew's Références picture does, types the word (first
    ''' followed by a space, for the suggestions), then OK; returns the report window's title.</summary>
    Private Shared Function Rechercher(f As frmMain, mot As String, ByRef suggestions As String) As String
        Dim s As String = ""
        Ouvrir("Reference", Sub(r)
                                r.txtMot.Text = mot & " "
                                s = Page(3)
                                r.txtMot.Text = mot
                                r.btnGo.PerformClick()
                            End Sub)
        suggestions = s
        Return FermerRapport(f, "Références Françaises")
    End Function

    <Fact>
    Public Sub Rapport_DUnMot()
        Dim f = Principal()
        Dim sugg As String = ""
        Assert.Equal("Références Françaises : abel", Rechercher(f, "abel", sugg))
        Assert.Contains("#*RRS_Abel", sugg)
        Dim html = Page(168)
        Assert.Contains("#*LSG_Gn 4:1", html)
        Assert.Contains("#*LSG_Mat 23:35-36", html)
        Assert.Contains("#*STR_H1893", html)
        Assert.Contains("#*PDB_Abel", html)
        Assert.Contains("Second fils d'Adam", html)
        Assert.Contains("#*Calmet_Babel", html)
        Assert.Contains("#*BIBLI_Calmet_Dictionnaire.pdf", html)
        Assert.DoesNotContain("Adam[[", html)
    End Sub

    ''' <summary>Each Strong link of the report opens the definition of its word (keys 14/15).</summary>
    <Fact>
    Public Sub Rapport_LiensStrong_OuvrentLeurDefinition()
        Dim f = Principal()
        Dim sugg As String = ""
        Rechercher(f, "abel", sugg)
        Dim liens = Text.RegularExpressions.Regex.Matches(Page(168), "#\*(STR_[HG]\d+)").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value).Distinct()
        Dim titres As New List(Of String)
        Dim w As New frmWeb With {.MdiParent = f}
        w.Show()
        For Each l In liens
            Lien(w, l)
            titres.Add(FermerRapport(f, "Dictionnaire d"))
        Next
        w.Close()
        Assert.Equal({"Dictionnaire d'Hébreu Biblique : הֶבֶל", "Dictionnaire de Grec Biblique : Ἄβελ", "Dictionnaire de Grec Biblique : ἀμνός", "Dictionnaire d'Hébreu Biblique : כֶּבֶשׂ"}, titres)
    End Sub

    ''' <summary>A Greek word found in the Septuagint but not in the New Testament concordance
    ''' still opens its definition.</summary>
    <Fact>
    Public Sub Lien_StrongGrecSansConcordanceNT_OuvreSaDefinition()
        AvecDonnees(New Dictionary(Of String, String()) From {{"#270;\lex\conc\NT_Strong.bpf", {"@2316", "2 versets", "Joh 1:1,Mat 1:23", "@"}}},
            Sub()
                Dim f = Principal()
                Dim w As New frmWeb With {.MdiParent = f}
                w.Show()
                Lien(w, "STR_G3056")
                w.Close()
                Assert.Equal("Dictionnaire de Grec Biblique : λόγος", FermerRapport(f, "Dictionnaire de Grec Biblique"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Rapport_DUnMotQuAucuneSourceNeTient()
        Dim f = Principal()
        Dim sugg As String = ""
        Rechercher(f, "xylophone", sugg)
        Dim html = Page(168)
        Assert.DoesNotContain("#*LSG_", html)
        Assert.DoesNotContain("#*PDB_", html)
        Assert.Contains("Aucune entrée", Page(162))
    End Sub

    ''' <summary>A Westphal entry without an article (Abiram) gives no Westphal section.</summary>
    <Fact>
    Public Sub Rapport_EntreeWestphalSansArticle_SansSection()
        Dim f = Principal()
        Dim sugg As String = ""
        Rechercher(f, "abiram", sugg)
        Assert.DoesNotContain("<a name = 'Westphal'>", Page(168))
        Assert.Contains("Aucune entrée", Page(Onglet_DEB))
    End Sub

    ''' <summary>The Excelsis icon, hovered, names its own dictionary, not Westphal.</summary>
    <Fact>
    Public Sub Rapport_IconeExcelsis_SurvolNommeSonDictionnaire()
        Dim icone = Path.Combine(Dossier, "tools", "pics", "icopng", "ExcelsisGDB.jpg")
        File.Copy(Path.Combine(Dossier, "tools", "pics", "icopng", "DEB.jpg"), icone, True)
        Try
            AvecDonnees(New Dictionary(Of String, String()) From {{"#1315;\ref\dico\ExcelsisGDB.txt", {"Abel", "Caïn"}}},
                Sub()
                    Using r As New frmReferences
                        GetType(frmReferences).GetMethod("Ajouter_GDB", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(r, {"abel"})
                        Dim image = r.flow.Controls.Cast(Of Control).Single()
                        GetType(Control).GetMethod("OnMouseHover", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(image, {EventArgs.Empty})
                        Assert.Equal("Grand Dictionnaire de la Bible : Abel", r.txtInfo.Text)
                    End Using
                End Sub)
        Finally
            File.Delete(icone)
        End Try
    End Sub

    ''' <summary>An NDB or BPT entry whose name holds an apostrophe links to its whole name.</summary>
    <Fact>
    Public Sub Rapport_EntreeNDBEtBPTAvecApostrophe_LienEntier()
        Dim icones = {"NDB.gif", "BPT.gif"}.Select(Function(n) Path.Combine(Dossier, "tools", "pics", "icopng", n)).ToArray()
        For Each i In icones : File.Copy(Path.Combine(Dossier, "tools", "pics", "icopng", "DEB.jpg"), i, True) : Next
        Try
            Dim definition = {"<data><h1>L'arche</h1>", "Coffre construit par Noé.", "</file>"}
            AvecDonnees(New Dictionary(Of String, String()) From {{"#1321;\ref\dico\NDB.txt", {"L'arche", "Abel"}}, {"#1324;\ref\dico\BPT.txt", {"L'arche"}}, {"#964;\ref\themes\regex_themes_bibliques.htm", definition}},
                Sub()
                    File.AppendAllText(Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf"), vbCrLf & "#956;\tools\tmp\ndb_def.txt" & vbCrLf)
                    File.WriteAllLines(Path.Combine(Dossier, "tools", "tmp", "ndb_def.txt"), definition)
                    Using r As New frmReferences
                        For Each s In {"Ajouter_NDB", "Ajouter_BPT"}
                            GetType(frmReferences).GetMethod(s, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(r, {"arche"})
                        Next
                    End Using
                    Assert.Contains("href = '#*THB/NDB_L&#39;arche'>", Page(DEB_NAVIGATION_html))
                    Assert.Contains("href = '#*THB/BPT_L&#39;arche'>", Page(BPT_NAVIGATION_html))
                End Sub)
        Finally
            For Each i In icones : File.Delete(i) : Next
        End Try
    End Sub

    ''' <summary>A verse that Tov's parallel holds without a row: its info page (key 448) says so.</summary>
    <Fact>
    Public Sub Tov_VersetSansLigne_PageInfoAucuneEntree()
        Dim tov = Path.Combine(Dossier, "modules", "[TOV] Parallel BHS LXX")
        Directory.CreateDirectory(Path.Combine(tov, "parallel"))
        File.WriteAllText(Path.Combine(tov, "parallel", "Genese"), "Gen 1:1" & vbCrLf & "    Gen 1:2" & vbCrLf)
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf"), avant = File.ReadAllBytes(lst)
        File.AppendAllText(lst, vbCrLf & "#448;\tools\tmp\tov_info.htm" & vbCrLf)
        Try
            Principal()
            LireTov("Genèse", "1", "1", "", "", False, 0, 0, "")
            Assert.Contains("<br>Aucune entrée", Page(448))
        Finally
            File.WriteAllBytes(lst, avant)
            Directory.Delete(tov, True)
        End Try
    End Sub

    ''' <summary>Points the locations list's lines (keys of 'donnees', e.g. "#337;\ref\dico\FauneFlore.txt")
    ''' at files of tools\tmp holding their values, runs 'test', then puts the list back.</summary>
    Private Shared Sub AvecDonnees(donnees As Dictionary(Of String, String()), test As Action)
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf")
        Dim avant = File.ReadAllBytes(lst)
        Dim texte = File.ReadAllText(lst)
        For Each d In donnees
            Dim nom = d.Key.Substring(d.Key.LastIndexOf("\") + 1)
            File.WriteAllLines(Path.Combine(Dossier, "tools", "tmp", nom), d.Value)
            texte = texte.Replace(d.Key, d.Key.Substring(0, d.Key.IndexOf(";") + 1) & "\tools\tmp\" & nom)
        Next
        File.WriteAllText(lst, texte)
        Try
            test()
        Finally
            File.WriteAllBytes(lst, avant)
        End Try
    End Sub

    ''' <summary>Faune & Flore: an entry of category 10 gets its own picture (101.png), and the entry
    ''' that follows its reference list directly is read too.</summary>
    <Fact>
    Public Sub Rapport_FauneFlore_Categorie10EtEntreeSuivante()
        AvecDonnees(New Dictionary(Of String, String()) From {{"#337;\ref\dico\FauneFlore.txt",
                        {"1. Animaux domestiques (bétail)", "1.2 Agneau : petit de la brebis, offert par Abel (Gen 4:4)", "-H3532", "",
                         "10. Oiseaux", "10.1 Colombe : lâchée par Noé (Gen 8:8)", "-H3123", "10.2 Corbeau : lâché par Noé avant la colombe (Gen 8:7)", "-H6158", ""}}},
            Sub()
                Dim sugg As String = ""
                Rechercher(Principal(), "colombe", sugg)
                Dim html = Page(339)
                Assert.Contains("FF\101.png", html)
                Assert.Contains("FF\102.png", html)
                Assert.Contains("lâché par Noé avant la colombe", html)
                Assert.DoesNotContain("FF\12.png", html)
            End Sub)
    End Sub

    ''' <summary>A word that only a group line of the fauna and flora catalogue holds ("1. Animaux
    ''' domestiques") shows no empty catalogue section in the report.</summary>
    <Fact>
    Public Sub Rapport_MotDUnTitreDeGroupeSeulement_SansSectionFauneFloreVide()
        Dim f = Principal()
        Dim sugg As String = ""
        Rechercher(f, "animaux", sugg)
        Assert.Contains("Aucune entrée", Page(339))
        Assert.DoesNotContain("<a name = 'FAU'>", Page(168))
    End Sub

    ' --- Mode "Dictionnaires linguistiques" (frmNew > Langues) ---

    <Fact>
    Public Sub Dictionnaires_SuggestionsEtRapport()
        Dim f = Principal()
        Dim auto As String = "", fr As String = "", vide As String = ""
        Ouvrir("Langues", Sub(r)
                              auto = String.Join("|", r.txtMot.AutoCompleteCustomSource.Cast(Of String)())
                              r.txtMot.Text = "f:lumière "
                              fr = Page(3)
                              r.txtMot.Text = "f:xylophone "
                              vide = Page(3)
                              r.txtMot.Text = "lumière"
                              r.btnGo.PerformClick()
                          End Sub)
        Assert.Equal(")lhym, אֱלֹהִים|)wr, אוֹר", auto)
        Assert.Contains("<a href = #*STR_H216>", fr)
        Assert.Contains("<a href = #*STR_G5457>", fr)
        Assert.Contains("Pas de résultat", vide)
        f.MdiChildren.Single(Function(x) x.Text = "Références Françaises : lumière").Close()
        Attendre()
        Assert.Contains("#*STR_G5457", Page(168))
    End Sub

    <Fact>
    Public Sub Dictionnaires_MotSuggere_OuvreSaDefinition()
        Dim f = Principal()
        ' The last entry of the BDBA lexicon is read up to the end of the file.
        Ouvrir("Langues", Sub(r) r.txtMot.Text = ")lhym, אֱלֹהִים ")
        Attendre()
        Dim w = f.MdiChildren.Single(Function(x) x.Text = "Dictionnaire d'Hébreu Biblique : אֱלֹהִים")
        w.Close()
        Attendre()
        Assert.Contains("pluriel de majesté", Page(198))
    End Sub

    ''' <summary>A word that the lexicon lacks opens no definition, not that of the lexicon's last word.</summary>
    <Fact>
    Public Sub Dictionnaires_MotAbsentDuLexique_AucuneDefinition()
        Dim f = Principal()
        Ouvrir("Langues", Sub(r) r.txtMot.Text = "xyz, אבג ")
        Attendre()
        Assert.DoesNotContain(f.MdiChildren, Function(x) x.Text.StartsWith("Dictionnaire d"))
    End Sub

    <Fact>
    Public Sub Dictionnaires_Entree_UnSeulRapportFrancaisALaFois()
        Dim f = Principal()
        Dim entree = GetType(frmReferences).GetMethod("TextBox1_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Enter runs the report and closes the window; while a French report is open, the next
        ' Enter closes the window without a second report, and the main window takes input again.
        For Each mot In {"abel", "adam"}
            Ouvrir("Langues", Sub(r)
                                  r.txtMot.Text = mot
                                  entree.Invoke(r, {r.txtMot, New KeyEventArgs(Keys.Enter)})
                              End Sub)
            Attendre()
            Assert.True(f.Enabled)
        Next
        Dim w = f.MdiChildren.Single(Function(x) x.Text.StartsWith("Références Françaises"))
        Assert.Equal("Références Françaises : abel", w.Text)
        w.Close()
        Attendre()
    End Sub

    ''' <summary>Hands a link to a result page as its timer does (the page address ending in the link).</summary>
    Private Shared Sub Lien(w As frmWeb, code As String)
        w.MenuContextuel_frmWeb("file:///tools/tmp/page.htm#*" & code)
        Attendre(1000)
    End Sub

    <Fact>
    Public Sub Liens_VersetDefinitionStatistiques()
        Dim f = Principal()
        Dim version = f.txtVersion.Text
        Dim w As New frmWeb With {.MdiParent = f}
        w.Show()
        Try
            Lien(w, "LSG_Gn 1:2")
            Dim verset = FenetreBible(f, "LSG - Genèse 1:2")
            Assert.NotNull(verset)
            verset.Close()
            Lien(w, "STR_G3056")
            Dim definition = f.MdiChildren.Single(Function(x) x.Text = "Dictionnaire de Grec Biblique : λόγος")
            definition.Close()
            Dim points As String = ""
            AvecDialogue(Sub() Lien(w, "STATS_abel,3|caïn,2@stats_equiv"),
                         Sub(d)
                             Dim serie = d.Controls.OfType(Of DataVisualization.Charting.Chart)().Single().Series(0)
                             points = String.Join(" ", serie.Points.Select(Function(p) p.AxisLabel & "=" & p.YValue))
                         End Sub)
            Assert.Equal("abel=3 caïn=2", points)
            ' An HTT_ link opens the page in a new window that is shown.
            Dim ouvertes = f.MdiChildren
            Lien(w, "HTT_" & Path.Combine(Dossier, "tools", "html", "dico_accueil.htm"))
            Dim page = f.MdiChildren.Except(ouvertes).Single()
            Assert.True(page.Visible)
            page.Close()
        Finally
            f.txtVersion.Text = version
            w.Close()
            Attendre()
        End Try
    End Sub

    ''' <summary>The link of the last theme of the themes file, with no line after its text, opens
    ''' that theme.</summary>
    <Fact>
    Public Sub Lien_DernierThemeDuFichier()
        Dim f = Principal()
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf"), avant = File.ReadAllBytes(lst)
        File.WriteAllLines(Path.Combine(Dossier, "tools", "tmp", "themes_fr.txt"), {"00012 \\Abel\\", "Le juste.", "00099 \\Sion\\", "La montagne sainte."})
        File.WriteAllText(lst, File.ReadAllText(lst).Replace("#175;\ref\dico\ThemesFR_Texte.txt", "#175;\tools\tmp\themes_fr.txt"))
        Dim w As New frmWeb With {.MdiParent = f}
        w.Show()
        Try
            ' Without the theme coming back, the test process stops instead of hanging.
            Using garde As New Threading.Timer(Sub(o)
                                                   File.WriteAllBytes(lst, avant)
                                                   Environment.FailFast("The theme does not return.")
                                               End Sub, Nothing, 60000, Threading.Timeout.Infinite)
                Lien(w, "TMB_99")
            End Using
            FermerRapport(f, "Thèmes Bibliques : 00099")
        Finally
            File.WriteAllBytes(lst, avant)
            w.Close()
            ' The link built the hidden frmReferences, whose browser Mono cannot navigate once
            ' another browser is closed: the next report gets a new one.
            Bible_Parser.My.MyProject.Forms.frmReferences.Dispose()
            Attendre()
        End Try
    End Sub

    ''' <summary>Each Trench synonym of a Greek definition links to its own Strong number.</summary>
    <Fact>
    Public Sub Lien_StrongGrec_SynonymesTrenchVersLeurPropreNumero()
        Dim f = Principal()
        Dim w As New frmWeb With {.MdiParent = f}
        w.Show()
        Lien(w, "STR_G3056")
        FermerRapport(f, "Dictionnaire de Grec Biblique")
        w.Close()
        Attendre()
        Assert.Contains("href = '#*STR_G4487'>", Page(198))
    End Sub

    ''' <summary>A Hebrew word that the Swanson dictionary (DBH) lacks gets no Swanson entry,
    ''' not the dictionary's last line (the entry of another word).</summary>
    <Fact>
    Public Sub Lien_StrongHebreuAbsentDuSwanson_SansEntreeSwanson()
        Dim f = Principal()
        Dim w As New frmWeb With {.MdiParent = f}
        w.Show()
        Lien(w, "STR_H430")
        FermerRapport(f, "Dictionnaire d'Hébreu Biblique")
        Assert.Contains("Str 430; Dieu, dieux", Page(198))
        Lien(w, "STR_H1893")
        FermerRapport(f, "Dictionnaire d'Hébreu Biblique")
        w.Close()
        Attendre()
        Dim html = Page(198)
        Assert.Contains("הֶבֶל", html)
        Assert.DoesNotContain("Str 430", html)
    End Sub

    ''' <summary>The Louw-Nida domain of a Hebrew word (12.1-12.50) lists the words of section 12.6.</summary>
    <Fact>
    Public Sub Lien_StrongHebreu_DomaineAvecSectionsADeuxChiffres()
        AvecDonnees(New Dictionary(Of String, String()) From {{"#104;\lex\dicos\LN_Strong_AT.bpf", {"430;12.1", "433;12.6"}}},
            Sub()
                Dim f = Principal()
                Dim w As New frmWeb With {.MdiParent = f}
                w.Show()
                Lien(w, "STR_H430")
                w.Close()
                FermerRapport(f, "Dictionnaire d'Hébreu Biblique")
                Assert.Contains("size = '4'><a title = 'Dieu' href = '#*STR_H433'>", Page(198))
            End Sub)
    End Sub

    ''' <summary>The Hebrew words of a Louw-Nida domain are read from the DBH lines that name it.</summary>
    <Fact>
    Public Sub DomainesSemantiquesHebreu_LesMotsDuDomaine()
        AvecDonnees(New Dictionary(Of String, String()) From {{"#103;\lex\dicos\DBH.bpf", {"אֱלֹהִים ≡ Str 430; Dieu, dieux. LN 12.1 Dieu", "אוֹר ≡ Str 216; lumière. LN 14.36 lumière"}}},
            Sub()
                Dim mots As Object = Nothing
                Dim t As New Threading.Thread(Sub() mots = Domaines_Semantiques_Hebreu("(12.1-12.50)")) With {.IsBackground = True}
                t.Start()
                Assert.True(t.Join(10000))
                Assert.Equal(" אֱלֹהִים", mots)
            End Sub)
    End Sub

    <Fact>
    Public Sub Lien_FichierAbsent_Message()
        Dim f = Principal()
        Dim w As New frmWeb With {.MdiParent = f}
        w.Show()
        Dim avant = f.MdiChildren.Length
        Dim message As String = ""
        AvecDialogue(Sub() Lien(w, "HTTP_\ref\bibli\absent.pdf"),
                     Sub(d) message = CStr(d.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d)))
        Assert.Equal("Fichier inexistant : " & vbCrLf & "\ref\bibli\absent.pdf", message)
        Assert.Equal(avant, f.MdiChildren.Length)
        w.Close()
        Attendre()
    End Sub

    <Fact>
    Public Sub Lien_Synopse_SansFenetreActive_PericopeAffichee()
        Dim f = Principal()
        Dim w As New frmWeb With {.MdiParent = f}
        w.Show()
        Lien(w, "SYNOPSEALAND")
        Dim s = Bible_Parser.My.MyProject.Forms.frmSynopse
        Try
            s.lstPericopes.Text = "3. Prédication de Jean-Baptiste"
            Assert.Equal(4, s.flow.Controls.Count)
        Finally
            s.Close()
        End Try
    End Sub

    ' The references report in its English mode (frmNew's Références anglaises picture), and library links.

    ''' <summary>Opens frmReferences in its English mode as frmNew does, types the word, then OK;
    ''' returns the report window's title and the report (key 168).</summary>
    Private Shared Function RechercherEN(f As frmMain, mot As String, ByRef html As String) As String
        Ouvrir("Media", Sub(r)
                            r.txtMot.Text = mot
                            r.btnGo.PerformClick()
                        End Sub)
        html = Page(168)
        Return FermerRapport(f, "Références Anglaises")
    End Function

    <Fact>
    Public Sub RapportAnglais_DeuxMots()
        Dim f = Principal()
        Dim html As String = ""
        Assert.Equal("Références Anglaises : Abel", RechercherEN(f, "abel", html))
        Assert.Contains("#*NET_Genesis 4:1", html)
        Assert.Contains("#*LSG_Gen 4:2", html)
        Assert.Contains("Slain by his brother Cain", html)
        Assert.Contains("Jesus speaks of the blood of Abel", html)
        Assert.DoesNotContain("The first man, placed in the garden", html)
        Assert.DoesNotContain("href = '#atlas'", html)
        Assert.Equal("Références Anglaises : Adam", RechercherEN(f, "ADAM", html))
        Assert.Contains("alt='adam'", html)
        Assert.Contains("href = '#atlas'", html)
        Assert.Contains("The first man, placed in the garden", html)
        Assert.DoesNotContain("Slain by his brother Cain", html)
    End Sub

    ''' <summary>The last entry of a dictionary (Smith), with no "@" line after it, is read up to
    ''' the end of the file.</summary>
    <Fact>
    Public Sub RapportAnglais_DerniereEntreeDuDictionnaire()
        Dim f = Principal()
        Dim html As String = ""
        ' Without the report coming back, the test process stops instead of hanging.
        Using garde As New Threading.Timer(Sub(o) Environment.FailFast("The English report does not return."), Nothing, 60000, Threading.Timeout.Infinite)
            RechercherEN(f, "aaron", html)
        End Using
        Assert.Contains("The elder brother of Moses", html)
    End Sub

    ''' <summary>A heading right after a matching entry that also starts with the word (Abel,
    ''' then Abel-meholah, in Easton and in Watson) keeps its entry; the capitalised word is
    ''' looked up in the Catholic Encyclopedia's first volume (A to L).</summary>
    <Fact>
    Public Sub RapportAnglais_EntreesVoisinesDuMemeMot()
        Dim f = Principal()
        Dim html As String = ""
        RechercherEN(f, "abel", html)
        Assert.Contains("Meadow of dancing, the birthplace of Elisha", html)
        Assert.Contains("The town where Elisha was called", html)
        Assert.Contains("honoured as a just man", html)
    End Sub

    <Fact>
    Public Sub RapportAnglais_DUnMotQuAucuneSourceNeTient()
        Dim f = Principal()
        Dim html As String = ""
        RechercherEN(f, "azazel", html)
        Assert.Contains("Aucun résultat", html)
        Assert.DoesNotContain("href = '#TPD'", html)
    End Sub

    ''' <summary>Two neighbouring headings that hold the word each give their entry, and the last
    ''' entry of a dictionary without an "@" line after it ends at the end of the file.</summary>
    <Fact>
    Public Sub RapportAnglais_EntreesVoisinesEtDerniereEntree()
        AvecDonnees(New Dictionary(Of String, String()) From {
                        {"#1151;\ref\dico\TPD.txt", {"@Abel", "Slain by his brother Cain (Gen 4:8).", "@Abel-Meholah", "Home of Elisha (1 Kings 19:16).", "@Adam", "The first man.", "@Abel-Mizraim", "Threshing floor of Atad (Gen 50:11)."}},
                        {"#1160;\ref\dico\BTD.txt", {"@ABEL", "A shepherd.", "@ABEL-MEHOLAH", "Town of Elisha.", "@ADAM", "The head of the race.", "@ABEL-MIZRAIM", "Mourning of the Egyptians."}}},
            Sub()
                Dim html As String = ""
                RechercherEN(Principal(), "abel", html)
                For Each entree In {"Home of Elisha", "Threshing floor of Atad", "Town of Elisha", "Mourning of the Egyptians"}
                    Assert.Contains(entree, html)
                Next
            End Sub)
    End Sub

    ''' <summary>A reference that begins another one (Gen 1:2, Gen 1:26) links each to its own verse.</summary>
    <Fact>
    Public Sub RapportAnglais_ReferenceQuiEnCommenceUneAutre()
        AvecDonnees(New Dictionary(Of String, String()) From {{"#336;\ref\dico\SOT.txt", {"@Abel", "Breath (Gen 1:2, Gen 1:26).", "@"}}},
            Sub()
                Dim html As String = ""
                RechercherEN(Principal(), "abel", html)
                Assert.Contains("<a href = '#*LSG_Gen 1:2'>Gen 1:2</a>, <a href = '#*LSG_Gen 1:26'>Gen 1:26</a>", html)
            End Sub)
    End Sub

    <Fact>
    Public Sub Liens_ProgrammesExterieurs_SansProgrammePourLesOuvrir()
        Dim f = Principal()
        Dim w As New frmWeb With {.MdiParent = f}
        w.Show()
        Dim journal As String = ""
        EmplacementDuFichier(eFichier.eBP_Log, journal)
        ' A book, a web page, a help file and a PDF page: each outside program fails here and is logged.
        For Each l In {"BIBLI_Calmet_Dictionnaire.pdf", "HTTP_http://www.codexsinaiticus.org/en/manuscript.aspx", "ECF_anf01\anf01-01.htm", "PDFOPEN_DanielRops_PalestineTempsJesus.pdf@12"}
            Dim avant = File.ReadAllText(journal).Length
            Lien(w, l)
            Assert.Contains("frmWeb.MenuContextuel_frmWeb", File.ReadAllText(journal).Substring(avant))
        Next
        ' A book that is nowhere: the folder list gives a path inside the library, with no file there.
        Dim message As String = ""
        AvecDialogue(Sub() Lien(w, "BIBLI_Absent_Livre.pdf"),
                     Sub(d) message = CStr(d.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d)))
        Assert.StartsWith("Ce fichier n'existe pas", message)
        w.Close()
        Attendre()
    End Sub

End Class
