' Tests of the study buttons of the main toolbar, run through frmMain.
Public Class EtudeTests

    Private Shared Function Aller(livre As String, chapitre As String, verset As String) As frmMain
        Dim f = Principal()
        f.cboLivres.Text = livre
        f.txtChapitre.Text = chapitre
        f.txtVerset.Text = verset
        f.Info.Text = ""
        f.leversetencours = ""
        Return f
    End Function

    Private Shared Function Page(cle As Integer) As String
        Dim chemin As String = ""
        EmplacementDuFichier(cle, chemin)
        Return File.ReadAllText(chemin)
    End Function

    ''' <summary>Waits for the child window whose title starts with 'titre', then closes it.</summary>
    Private Shared Function Fenetre(f As frmMain, titre As String) As String
        Dim w = Attente(f, titre)
        Dim t = w.Text
        w.Close()
        Return t
    End Function

    ''' <summary>Waits for the child window whose title starts with 'titre'.</summary>
    Private Shared Function Attente(f As frmMain, titre As String) As Form
        Dim fin = Date.Now.AddSeconds(15)
        Dim w As Form = Nothing
        Do While w Is Nothing AndAlso Date.Now < fin
            Attendre(100)
            w = f.MdiChildren.FirstOrDefault(Function(x) x.Text.StartsWith(titre))
        Loop
        Assert.NotNull(w)
        Return w
    End Function

    <Fact>
    Public Sub Exegese_DuVerset_DansFrmExegese()
        Dim f = Aller("Genèse", "1", "2")
        f.btnInfoContextuelles.PerformClick()
        Fenetre(f, "Exégèse : Genèse 1:2")
        Dim html = Page(425)
        Assert.Contains("Treasury of Scriptural Knowledge", html)
        Assert.Contains("informe et vide", html)
        Assert.DoesNotContain("commencement", html)
        ' A verse link of another page, then that page closed: the next exegesis still opens.
        f.btnTSK.PerformClick()
        Dim tsk = Attente(f, "TSK - Genèse 1:2")
        CType(tsk, frmWeb).MenuContextuel_frmWeb("file:///tools/tmp/page.htm#*LSG_Gen_2:1")
        tsk.Close()
        f = Aller("Genèse", "1", "3")
        f.btnInfoContextuelles.PerformClick()
        Fenetre(f, "Exégèse : Genèse 1:3")
    End Sub

    ''' <summary>TSKe of the exegesis: the verse block that ends list 431, with no "@" line after it,
    ''' is read to the end of the file, and its note line without a label shows its own text.</summary>
    <Fact>
    Public Sub Exegese_TSKe_DernierBlocDuFichier_LigneSansEtiquette()
        Dim tske As String = "" : EmplacementDuFichier(431, tske)
        Dim avant = File.ReadAllBytes(tske)
        File.WriteAllLines(tske, {"@@Genesis 1", "Le récit de la création.", "@Genesis 1:2", "informe et vide: Gen_1:9", "Comparer avec Eden"})
        Try
            ' Without the page coming back, the test process stops instead of hanging.
            Using garde As New Threading.Timer(Sub(o) Environment.FailFast("The exegesis does not return."), Nothing, 60000, Threading.Timeout.Infinite)
                Exegese("Genèse", "1", "2")
            End Using
            Dim html = Page(433)
            Assert.Contains("Comparer avec Eden", html)
            Assert.Equal(1, html.Split({"informe et vide"}, StringSplitOptions.None).Length - 1)
        Finally
            File.WriteAllBytes(tske, avant)
        End Try
    End Sub

    <Fact>
    Public Sub ReferencesCroisees_DuVerset()
        Dim avant = Journal()
        Dim f = Aller("Genèse", "1", "1")
        f.btnTSK.PerformClick()
        Fenetre(f, "TSK - Genèse 1:1")
        Dim html = Page(60)
        Assert.Contains("#*LSG_Gen_2:4", html)
        Assert.Contains("#*LSG_Gen_2:3", html)
        Assert.DoesNotContain("Gen_1:9", html)
        ' The Second Temple corpus of the verse (Citations et Allusions Bibliques): Josephus, the
        ' scrolls of the whole chapter, the Mishna, not the entries of other verses.
        Assert.Contains(">Ant. 1.27</a>", html)
        Assert.Contains(">4Q422 (Paraphrase de la Genèse et de l'Exode)</a>", html)
        Assert.Contains(">Hagigah 2:1</b>", html)
        Assert.DoesNotContain("Ant. 1.34", html)
        Assert.Equal(avant, Journal())
    End Sub

    ''' <summary>OK with the TSK version reopens the open TSK window of the verse: its page is built
    ''' with no error, with the reference that starts a line of the entry and with the parallels.</summary>
    <Fact>
    Public Sub ReferencesCroisees_RouvertesParOK()
        Dim tske As String = "" : EmplacementDuFichier(431, tske)
        Dim avantTske = File.ReadAllBytes(tske)
        File.WriteAllText(tske, File.ReadAllText(tske).Replace("@Genesis 1:1" & vbCrLf, "@Genesis 1:1" & vbCrLf & "Gen_2:2" & vbCrLf))
        Try
            Dim f = Aller("Genèse", "1", "1")
            f.btnTSK.PerformClick()
            Attente(f, "TSK - Genèse 1:1")
            Dim avant = Journal()
            f.txtVersion.Text = "TSK"
            f.btnGo.PerformClick()
            Attendre()
            For Each w In f.MdiChildren
                w.Close()
            Next
            f.txtVersion.Text = "LSG"
            Assert.DoesNotContain("Strings.Mid", Journal().Substring(avant.Length))
            Dim html = Page(60)
            Assert.Contains("#*LSG_Gen_2:2", html)
            Assert.Contains("#*LSG_Gen_2:4", html)
            Assert.Contains("Parallèles Bibliques", html)
        Finally
            File.WriteAllBytes(tske, avantTske)
        End Try
    End Sub

    ''' <summary>The Josephus lines of Genèse 1:10 follow those of 1:1: they are no lines of 1:1.</summary>
    <Fact>
    Public Sub ReferencesCroisees_Josephe_PasLesLignesDuVerset10()
        Dim cab As String = "", index As String = ""
        EmplacementDuFichier(437, cab)
        EmplacementDuFichier(441, index)
        Dim avantCab = File.ReadAllBytes(cab), avantIndex = File.ReadAllBytes(index)
        File.AppendAllText(cab, "Gen 1:10;Ant. 1.31" & vbCrLf)
        File.AppendAllText(index, "Ant.Gen 1:10#1-31" & vbCrLf)
        Try
            Dim f = Aller("Genèse", "1", "1")
            f.btnTSK.PerformClick()
            Fenetre(f, "TSK - Genèse 1:1")
            Dim html = Page(60)
            Assert.Contains(">Ant. 1.27</a>", html)
            Assert.DoesNotContain("Ant. 1.31", html)
        Finally
            File.WriteAllBytes(cab, avantCab)
            File.WriteAllBytes(index, avantIndex)
        End Try
    End Sub

    ''' <summary>The same through OK with the TSK version, which builds the section itself.</summary>
    <Fact>
    Public Sub ReferencesCroisees_ParOK_Josephe_PasLesLignesDuVerset10()
        Dim cab As String = "", index As String = ""
        EmplacementDuFichier(437, cab)
        EmplacementDuFichier(441, index)
        Dim avantCab = File.ReadAllBytes(cab), avantIndex = File.ReadAllBytes(index)
        File.AppendAllText(cab, "Gen 1:10;Ant. 1.31" & vbCrLf)
        File.AppendAllText(index, "Ant.Gen 1:10#1-31" & vbCrLf)
        Dim f = Aller("Genèse", "1", "1")
        Try
            f.txtVersion.Text = "TSK"
            f.btnGo.PerformClick()
            Fenetre(f, "TSK - Genèse 1:1")
            Dim html = Page(60)
            Assert.Contains(">Ant. 1.27</a>", html)
            Assert.DoesNotContain("Ant. 1.31", html)
        Finally
            f.txtVersion.Text = "LSG"
            File.WriteAllBytes(cab, avantCab)
            File.WriteAllBytes(index, avantIndex)
        End Try
    End Sub

    <Fact>
    Public Sub InformationsChapitre_ClicDroitSurThemes()
        Dim avant = Journal()
        Dim f = Aller("Genèse", "1", "2")
        ' Reading the verse enables the button when the verse has themes (Genèse 1:2 has).
        f.txtVersion.Text = "LSG"
        f.btnGo.PerformClick()
        Attendre()
        Dim fenetres = f.MdiChildren
        GetType(ToolStripItem).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(f.btnThemes, {New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
        Dim infos = CType(f.MdiChildren.Except(fenetres).Single(), frmWeb)
        ' A rare word's link opens the definition of that word.
        infos.MenuContextuel_frmWeb("file:///tools/tmp/page.htm#*STR_H922")
        Fenetre(f, "Dictionnaire d'Hébreu Biblique : בֹּהוּ")
        infos.Close()
        Dim html = Page(1020)
        ' The pericope, the quotations and the rare words of Genèse 1, not those of other chapters.
        Assert.Contains("&raquo; <b>Genèse 1:1-2:3 : La création", html)
        Assert.Contains("#*VERSION(LSG) Heb 11:3", html)
        Assert.DoesNotContain("Mat 3:3", html)
        Assert.Contains("#*STR_H922", html)
        Assert.Equal(avant, Journal())
    End Sub

    ''' <summary>A book that has no heading in the pericope list (Matthieu here) gets no pericope links.</summary>
    <Fact>
    Public Sub InformationsChapitre_LivreSansPericope_AucunLien()
        Dim pericopes As String = Nothing
        Principal().MiseEnForme_Pericopes("1", "Matthieu", "", pericopes)
        Assert.Equal("", pericopes)
    End Sub

    ''' <summary>Each note comes from its own worker (NBS: thread 1, Sutcliffe: 7, Glaire-Vigouroux: 8,
    ''' Trapp: 9): a worker that throws leaves its note out, or the other verse's note in.</summary>
    <Fact>
    Public Sub Commentaires_DuVerset_EtVersetSansNote()
        Dim f = Aller("Genèse", "1", "1")
        f.btnCommentaires.PerformClick()
        Fenetre(f, "Commentaires : Genèse 1:1")
        Dim html = Page(168)
        For Each note In {"bara", "Moses opens with the creation", "quand le temps commença", "pre-existent matter"}
            Assert.Contains(note, html)
        Next
        Assert.DoesNotContain("unpolished lump", html)
        ' A verse cited in a note becomes a link to it, and the note keeps its accents.
        Assert.Contains("cf. <a href = '#*LSG_Jean 1:1'>Jean 1:1</a>", html)
        Assert.Contains("Dieu créa", html)
        ' A verse link of another page, then that page closed: the next commentary still opens.
        f.btnTSK.PerformClick()
        Dim tsk = Attente(f, "TSK - Genèse 1:1")
        CType(tsk, frmWeb).MenuContextuel_frmWeb("file:///tools/tmp/page.htm#*LSG_Gen_2:1")
        tsk.Close()
        f = Aller("Genèse", "1", "3")
        AvecDialogue(Sub() f.btnCommentaires.PerformClick(), Nothing)
        Fenetre(f, "Commentaires : Genèse 1:3")
        Assert.Contains("Aucun résultat", Page(168))
    End Sub

    ' The last note of the Sutcliffe file, with no "@" line after it, ends at the end of the file.
    <Fact>
    Public Sub Commentaires_DerniereNoteDuFichier()
        Dim sutcliffe As String = "" : EmplacementDuFichier(669, sutcliffe)
        File.WriteAllText(Path.Combine(Dossier, "tools", "tmp", "sutcliffe.txt"), File.ReadAllText(sutcliffe).TrimEnd().TrimEnd("@"c))
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf")
        Dim avant = File.ReadAllBytes(lst)
        File.WriteAllText(lst, File.ReadAllText(lst).Replace("#669;\ref\notes\Sutcliffe.txt", "#669;\tools\tmp\sutcliffe.txt"))
        Try
            Dim f = Aller("Genèse", "2", "4")
            f.btnCommentaires.PerformClick()
            Fenetre(f, "Commentaires : Genèse 2:4")
            Assert.Contains("These are the generations: the history now returns", Page(168))
        Finally
            File.WriteAllBytes(lst, avant)
        End Try
    End Sub

    ' A verse line of the Sutcliffe file that ends in a space still ends the note before it.
    <Fact>
    Public Sub Commentaires_LigneDeVersetSuivieDUnEspace()
        File.WriteAllLines(Path.Combine(Dossier, "tools", "tmp", "sutcliffe.txt"), {"@Genesis 1:1", "Note un", "Genesis 1:2 ", "Note deux", "@Genesis 2:4", "Autre"})
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf")
        Dim avant = File.ReadAllBytes(lst)
        File.WriteAllText(lst, File.ReadAllText(lst).Replace("#669;\ref\notes\Sutcliffe.txt", "#669;\tools\tmp\sutcliffe.txt"))
        Try
            Dim f = Aller("Genèse", "1", "1")
            f.btnCommentaires.PerformClick()
            Fenetre(f, "Commentaires : Genèse 1:1")
            Assert.Contains("Note un", Page(168))
            Assert.DoesNotContain("Note deux", Page(168))
        Finally
            File.WriteAllBytes(lst, avant)
        End Try
    End Sub

    ' A verse with no NBS note but a Sutcliffe note: the page's menu shows no NBS icon.
    <Fact>
    Public Sub Commentaires_VersetSansNoteNBS_PasDIconeNBS()
        File.WriteAllLines(Path.Combine(Dossier, "tools", "tmp", "sutcliffe.txt"), {"@Genesis 1:3", "Note trois", "@"})
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf")
        Dim avant = File.ReadAllBytes(lst)
        File.WriteAllText(lst, File.ReadAllText(lst).Replace("#669;\ref\notes\Sutcliffe.txt", "#669;\tools\tmp\sutcliffe.txt"))
        Try
            Dim f = Aller("Genèse", "1", "3")
            f.btnCommentaires.PerformClick()
            Fenetre(f, "Commentaires : Genèse 1:3")
            Assert.Contains("Note trois", Page(168))
            Assert.DoesNotContain("#NBSNOTES", Page(168))
        Finally
            File.WriteAllBytes(lst, avant)
        End Try
    End Sub

    ''' <summary>Adds commentary sources for the time of a test: their keys to the locations list,
    ''' their names to the chosen commentaries (#857), their files to tools\tmp; then puts both
    ''' lists back.</summary>
    Private Sub AvecCommentaires(cles As String(), noms As String(), fichiers As Dictionary(Of String, String()), test As Action)
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf")
        Dim choix As String = "" : EmplacementDuFichier(857, choix)
        Dim avantLst = File.ReadAllBytes(lst), avantChoix = File.ReadAllBytes(choix)
        For Each fichier In fichiers
            File.WriteAllLines(Path.Combine(Dossier, "tools", "tmp", fichier.Key), fichier.Value)
        Next
        Try
            File.AppendAllLines(lst, cles)
            File.AppendAllLines(choix, noms)
            test()
        Finally
            File.WriteAllBytes(lst, avantLst)
            File.WriteAllBytes(choix, avantChoix)
        End Try
    End Sub

    ''' <summary>Sources added to the list: Scofield's entry ends its file, Cambridge's chapter
    ''' entry holds a blank line and runs into the verse's entry, the Illustrator's range entry has
    ''' three lines, Broadus's entry two; for 1:2 Cambridge has only a range entry.</summary>
    <Fact>
    Public Sub Commentaires_SourcesAjoutees_FinDeFichierEtPlages()
        AvecCommentaires({"#690;\tools\tmp\sco.bpf", "#691;\tools\tmp\sco.htm", "#692;\tools\tmp\sco.png",
                          "#724;\tools\tmp\cbs.bpf", "#725;\tools\tmp\cbs.htm", "#726;\tools\tmp\cbs.png",
                          "#736;\tools\tmp\ebi.bpf", "#737;\tools\tmp\ebi.htm", "#738;\tools\tmp\ebi.png",
                          "#711;\tools\tmp\bcm.bpf", "#712;\tools\tmp\bcm.htm", "#713;\tools\tmp\bcm.png"},
                         {"Scofield", "Cambridge Bible", "Exell, Biblical Illustrator", "Broadus"},
                         New Dictionary(Of String, String()) From {
                             {"sco.bpf", {"@Genesis 1:2", "Autre note", "@Genesis 1:1", "Note de Scofield"}},
                             {"cbs.bpf", {"@Genesis 1", "Intro un", "", "Intro deux", "@Genesis 1:1", "Note du verset", "@Genesis 1:2-3", "Note de la plage"}},
                             {"ebi.bpf", {"@Genesis 1:1-2", "Ligne une", "Ligne deux", "Ligne trois", "@Genesis 1:3", "Autre"}},
                             {"bcm.bpf", {"Mat_1:1. Le livre", "Suite une", "Suite deux", "Mat_1:2. Autre"}}},
            Sub()
                Dim f = Aller("Genèse", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Genèse 1:1")
                Dim html = Page(168)
                For Each note In {"Note de Scofield", "Intro deux", "Note du verset", "Ligne une", "Ligne trois"}
                    Assert.Contains(note, html)
                Next
                f = Aller("Genèse", "1", "2")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Genèse 1:2")
                Assert.Contains("Note de la plage", Page(168))
                f = Aller("Matthieu", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Matthieu 1:1")
                html = Page(168)
                Assert.Equal(1, html.Split({"Suite une"}, StringSplitOptions.None).Length - 1)
            End Sub)
    End Sub

    ''' <summary>Cambridge Bible and Hampton added to the chosen commentaries: in each file the
    ''' entry of a range holding verse 1:1 comes just before the verse's own entry, which is still
    ''' read.</summary>
    <Fact>
    Public Sub Commentaires_PlageAvantLeVerset_EntreeDuVersetLue()
        AvecCommentaires({"#724;\tools\tmp\cbs.bpf", "#725;\tools\tmp\cbs.htm", "#726;\tools\tmp\cbs.png",
                          "#717;\tools\tmp\hpt.bpf", "#718;\tools\tmp\hpt.htm", "#719;\tools\tmp\hpt.png"},
                         {"Cambridge Bible", "Hampton"},
                         New Dictionary(Of String, String()) From {
                             {"cbs.bpf", {"@Genesis 1:1-2", "Plage de Cambridge", "@Genesis 1:1", "Verset de Cambridge"}},
                             {"hpt.bpf", {"@Genesis 1:1-2", "Plage de Hampton", "@Genesis 1:1", "Verset de Hampton"}}},
            Sub()
                Dim f = Aller("Genèse", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Genèse 1:1")
                Dim html = Page(168)
                For Each note In {"Plage de Cambridge", "Verset de Cambridge", "Plage de Hampton", "Verset de Hampton"}
                    Assert.Contains(note, html)
                Next
            End Sub)
    End Sub

    ''' <summary>Godet added to the chosen commentaries: the range entry that starts at the verse,
    ''' just after the verse's own entry, is read too.</summary>
    <Fact>
    Public Sub Commentaires_Godet_EntreeDePlageApresLEntreeDuVerset()
        AvecCommentaires({"#549;\tools\tmp\gcz.bpf", "#550;\tools\tmp\gcz.htm", "#551;\tools\tmp\gcz.png"}, {"Godet"},
                         New Dictionary(Of String, String()) From {{"gcz.bpf", {"@Luk 1:1", "Note du verset", "@Luk 1:1-4", "Note de la plage", "@Luk 1:5", "Cinquieme note"}}},
            Sub()
                Dim f = Aller("Luc", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Luc 1:1")
                Dim html = Page(168)
                Assert.Contains("Note du verset", html)
                Assert.Contains("Note de la plage", html)
                Assert.DoesNotContain("Cinquieme note", html)
            End Sub)
    End Sub

    ''' <summary>The Biblical Illustrator chosen under its old title, without "Exell": its note is
    ''' shown, with its icon, as well as searched.</summary>
    <Fact>
    Public Sub Commentaires_Illustrator_AncienIntitule()
        AvecCommentaires({"#736;\tools\tmp\ebi.bpf", "#737;\tools\tmp\ebi.htm", "#738;\tools\tmp\ebi.png"}, {"Biblical Illustrator"},
                         New Dictionary(Of String, String()) From {{"ebi.bpf", {"@Genesis 1:1", "Premiere note du recueil", "@Genesis 1:2", "Autre"}}},
            Sub()
                Dim f = Aller("Genèse", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Genèse 1:1")
                Dim html = Page(168)
                Assert.Contains("Premiere note du recueil", html)
                Assert.Contains("href = '#EBI'", html)
            End Sub)
    End Sub

    ''' <summary>Alford added to the chosen commentaries: the entry of verse 1:1 ends at the
    ''' heading of 1:10, and the chapter entry that follows is still read.</summary>
    <Fact>
    Public Sub Commentaires_Alford_VersetUnPasDix()
        AvecCommentaires({"#723;\tools\tmp\alf.bpf", "#344;\tools\tmp\alf.htm"}, {"Alford"},
                         New Dictionary(Of String, String()) From {{"alf.bpf", {"@Matthew 1:1", "Note un", "@Matthew 1:10", "Note dix", "@Matthew 1", "Intro"}}},
            Sub()
                Dim f = Aller("Matthieu", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Matthieu 1:1")
                Dim html = Page(344)
                Assert.Contains("Note un", html)
                Assert.Contains("Intro", html)
                Assert.DoesNotContain("Note dix", html)
            End Sub)
    End Sub

    ''' <summary>Alford added to the chosen commentaries: verse 1:1 has no note of its own but its
    ''' chapter introduction, which is shown.</summary>
    <Fact>
    Public Sub Commentaires_Alford_IntroductionSeule()
        AvecCommentaires({"#723;\tools\tmp\alf.bpf", "#344;\tools\tmp\alf.htm"}, {"Alford"},
                         New Dictionary(Of String, String()) From {{"alf.bpf", {"@Matthew 1:2", "Note deux", "@Matthew 1", "Intro du chapitre"}}},
            Sub()
                Dim f = Aller("Matthieu", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Matthieu 1:1")
                Assert.Contains("Intro du chapitre", Page(344))
                Assert.DoesNotContain("Note deux", Page(344))
            End Sub)
    End Sub

    ''' <summary>Haupt added to the chosen commentaries: the first line of the verse's entry is
    ''' shown, and the next entry's is not.</summary>
    <Fact>
    Public Sub Commentaires_Haupt_PremiereLigneDeLEntree()
        AvecCommentaires({"#918;\tools\tmp\hjo.bpf", "#916;\tools\tmp\hjo.htm"}, {"Haupt"},
                         New Dictionary(Of String, String()) From {{"hjo.bpf", {"@1 John 1:2", "Note deux", "@1 John 1:1", "Note un", "@1 John 1:3", "Note trois"}}},
            Sub()
                Dim f = Aller("1 Jean", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : 1 Jean 1:1")
                Dim html = Page(916)
                Assert.Contains("Note un", html)
                Assert.DoesNotContain("Note trois", html)
            End Sub)
    End Sub

    ''' <summary>Cambridge Greek added to the chosen commentaries: verse 1:1 has no note of its own
    ''' but its chapter introduction, which follows the notes of verse 1:2 under their heading.</summary>
    <Fact>
    Public Sub Commentaires_CambridgeGreek_IntroductionSeule()
        AvecCommentaires({"#349;\tools\tmp\cgs.bpf", "#350;\tools\tmp\cgs.htm", "#351;\tools\tmp\cgs.png"}, {"Cambridge Greek"},
                         New Dictionary(Of String, String()) From {{"cgs.bpf", {"@Matthew 1:2", "Note deux", "@Matthew 1", "Intro du chapitre"}}},
            Sub()
                Dim f = Aller("Matthieu", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Matthieu 1:1")
                Assert.Contains("Intro du chapitre", Page(350))
                Assert.DoesNotContain("Note deux", Page(350))
                f = Aller("Matthieu", "1", "2")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Matthieu 1:2")
                Dim html = Page(350)
                Assert.Contains("&#8212;&#8212;Matthew 1:2", html)
                Assert.Contains("Intro du chapitre", html)
            End Sub)
    End Sub

    ''' <summary>MacLaren (thread 4) and Rashi (thread 3) added to the chosen commentaries: the
    ''' verse's MacLaren entry ends its file, and its Rashi note names a Hebrew word.</summary>
    <Fact>
    Public Sub Commentaires_DerniereEntreeDuFichier_EtMotHebreu()
        AvecCommentaires({"#742;\tools\tmp\mcl.bpf", "#743;\tools\tmp\mcl.htm", "#657;\tools\tmp\rashi.bpf", "#658;\tools\tmp\rashi.htm"},
                         {"MacLaren", "Rashi"},
                         New Dictionary(Of String, String()) From {
                             {"mcl.bpf", {"@Genesis 1:2", "The Spirit moving.", "@Genesis 1:1", "God before all things."}},
                             {"rashi.bpf", {"@Genesis 1:1", "Heb. בְּרֵאשִׁית is a construct.", "@Genesis 1:2", "Other note."}}},
            Sub()
                Dim f = Aller("Genèse", "1", "1")
                f.btnCommentaires.PerformClick()
                Fenetre(f, "Commentaires : Genèse 1:1")
                Dim html = Page(168)
                Assert.Contains("God before all things", html)
                Assert.DoesNotContain("The Spirit moving", html)
                Assert.Contains("'SBL Hebrew'> בְּרֵאשִׁית", html)
            End Sub)
    End Sub

    <Fact>
    Public Sub VersionsFrancaises_DuVerset()
        Dim f = Aller("Genèse", "1", "1")
        f.btnVersionsFR.PerformClick()
        Fenetre(f, "VVF - Versions françaises : Genèse 1:1")
        Assert.Contains("commencement", Page(461))
    End Sub

    ''' <summary>Waits for the child window titled exactly 'titre'.</summary>
    Private Shared Function AttenteExacte(f As frmMain, titre As String) As Form
        Dim fin = Date.Now.AddSeconds(15)
        Do While Not f.MdiChildren.Any(Function(x) x.Text = titre) AndAlso Date.Now < fin
            Attendre(100)
        Loop
        Dim w = f.MdiChildren.FirstOrDefault(Function(x) x.Text = titre)
        Assert.NotNull(w)
        Return w
    End Function

    ''' <summary>The window of Genèse 1:10 open, the French versions of 1:1 still open.</summary>
    <Fact>
    Public Sub VersionsFrancaises_Verset1ApresVerset10()
        Dim f = Aller("Genèse", "1", "10")
        f.btnVersionsFR.PerformClick()
        Dim dix = AttenteExacte(f, "VVF - Versions françaises : Genèse 1:10")
        Try
            f = Aller("Genèse", "1", "1")
            f.btnVersionsFR.PerformClick()
            AttenteExacte(f, "VVF - Versions françaises : Genèse 1:1").Close()
            Assert.Contains("commencement", Page(461))
        Finally
            dix.Close()
        End Try
    End Sub

    ''' <summary>TSK of Genèse 1:1 with that of 1:10 open: its page is built, keeps the reference
    ''' that opens a line, and its parallels are those of 1:1, not of its last reference.</summary>
    <Fact>
    Public Sub ReferencesCroisees_Verset1ApresVerset10_DebutDeLigneEtParalleles()
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf")
        Dim paralleles As String = "" : EmplacementDuFichier(530, paralleles)
        Dim avantLst = File.ReadAllBytes(lst), avantParalleles = File.ReadAllBytes(paralleles)
        File.WriteAllLines(Path.Combine(Dossier, "tools", "tmp", "tske.bpf"), {"@Genesis 1:10", "mers: Gen_2:2", "@Genesis 1:1", "Gen_2:4 commencement: Gen_2:1", "@fin"})
        File.WriteAllText(lst, File.ReadAllText(lst).Replace("#431;\ref\tsk\tske.bpf", "#431;\tools\tmp\tske.bpf"))
        File.WriteAllText(paralleles, "Création|Gen 1:1|Psa 33:6" & vbCrLf & "Repos|Gen 2:1|Psa 95:5" & vbCrLf)
        Dim dix As Form = Nothing
        Try
            Dim f = Aller("Genèse", "1", "10")
            f.btnTSK.PerformClick()
            dix = AttenteExacte(f, "TSK - Genèse 1:10")
            f = Aller("Genèse", "1", "1")
            f.btnTSK.PerformClick()
            AttenteExacte(f, "TSK - Genèse 1:1").Close()
            Assert.Contains("#*LSG_Gen_2:4", Page(60))
            Assert.Contains("Psa 33:6", Page(532))
            Assert.DoesNotContain("Psa 95:5", Page(532))
        Finally
            If dix IsNot Nothing Then dix.Close()
            File.WriteAllBytes(lst, avantLst)
            File.WriteAllBytes(paralleles, avantParalleles)
        End Try
    End Sub

    <Fact>
    Public Sub InterlinearParser_DuVerset()
        Dim f = Aller("Genèse", "1", "1")
        f.InterlinearParserToolStripMenuItem.PerformClick()
        Attendre()
        Dim html = Page(3)
        Assert.Contains("'Strong = 7225'>בְּרֵאשִׁית</a>", html)
        Assert.Contains("Au commencement", html)
        f.MdiChildren.Last().Close()
    End Sub

    <Fact>
    Public Sub Audio_LitPuisMetEnPause()
        Dim f = Aller("Genèse", "1", "1")
        Dim version = f.txtVersion.Text
        f.txtVersion.Text = "BHS"
        f.player.URL = ""
        f.btnAudio.PerformClick()
        Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, f.player.playState)
        Assert.EndsWith("01.001.bereshit.1.mp3", f.player.URL)
        f.btnAudio.PerformClick()
        Assert.Equal(WMPLib.WMPPlayState.wmppsPaused, f.player.playState)
        f.player.URL = ""
        f.txtVersion.Text = version
    End Sub

    <Fact>
    Public Sub Audio_ApresOK_LitLeNouveauChapitre()
        Dim f = DemarrageTests.Aller("BHS", "Genèse", "1", "1")
        f.btnAudio.PerformClick()
        f.txtChapitre.Text = "2"
        f.btnGo.PerformClick()
        Attendre()
        f.btnAudio.PerformClick()
        Assert.EndsWith("01.002.bereshit.2.mp3", f.player.URL)
        f.btnFermerFenetres.PerformClick()
    End Sub

    <Fact>
    Public Sub Visuels_DepuisExegese_PreferenceReferenceExacte_Vignette()
        Dim f = Exegese("Genèse", "1", "2")
        Assert.True(f.btnVisuels.Enabled)
        Assert.Equal("1 visuel : Genèse 1:2 (référence exacte)", f.btnVisuels.ToolTipText)
        Dim vignettes As String() = Nothing
        AvecDialogue(Sub() f.btnVisuels.PerformClick(),
                     Sub(d) vignettes = DirectCast(d, frmVisuels).flow.Controls.Cast(Of Control).Select(Function(c) c.Name).ToArray())
        Assert.Equal({"esprit_eaux"}, vignettes)
    End Sub

    ''' <summary>Goes to the verse as navigation does (its buttons and galleries emptied), then runs its exegesis.</summary>
    Private Shared Function Exegese(livre As String, chapitre As String, verset As String) As frmMain
        Dim f = Aller(livre, chapitre, verset)
        ReinitialiserLesBoutonsContextuels()
        f.btnInfoContextuelles.PerformClick()
        Fenetre(f, "Exégèse : " & livre & " " & chapitre & ":" & verset)
        Return f
    End Function

    Private Shared Sub Cliquer(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Atlas_DepuisExegese_VignetteOuvreLaCarte()
        Dim f = Exegese("Exode", "1", "1")
        Assert.True(f.btnAtlas.Enabled)
        Assert.Equal("1 carte : Egypte", f.btnAtlas.ToolTipText)
        Assert.Contains("egypte.jpg", Page(191))
        AvecDialogue(Sub() f.btnAtlas.PerformClick(),
                     Sub(d)
                         Dim atlas = DirectCast(d, frmAtlas)
                         Assert.Equal({"egypte"}, atlas.flow.Controls.Cast(Of Control).Select(Function(c) c.Name))
                         Cliquer(atlas.flow.Controls(0))
                         Assert.Equal("  Atlas géographique : egypte", atlas.Text)
                         Assert.NotNull(atlas.PictureBox1.Image)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Personnages_DepuisExegese_VignetteOuvreLePortrait()
        Dim f = Exegese("Exode", "1", "2")
        Assert.True(f.btnPersonnages.Enabled)
        Assert.Equal("4 personnages : Ruben, Simeon, Levi, Juda", f.btnPersonnages.ToolTipText)
        Assert.Contains("Simeon.jpg", Page(427))
        AvecDialogue(Sub() f.btnPersonnages.PerformClick(),
                     Sub(d)
                         Dim p = DirectCast(d, frmPersonnages)
                         Assert.Equal(4, p.flow.Controls.Count)
                         Cliquer(p.flow.Controls(1))
                         Assert.Equal("  Personnages bibliques : Siméon", p.Text)
                         Assert.Equal(40, p.PictureBox1.Image.Height)
                     End Sub)
        ' Genèse 1:1 names nobody and no place: both buttons stay off.
        f = Exegese("Genèse", "1", "1")
        Assert.False(f.btnPersonnages.Enabled)
        Assert.False(f.btnAtlas.Enabled)
    End Sub

    ''' <summary>The single-pass search names the verse's characters in the button's tooltip.</summary>
    <Fact>
    Public Sub Personnages_New_Personnages_NommesDansLInfobulle()
        Dim f = Aller("Exode", "1", "2")
        ReinitialiserLesBoutonsContextuels()
        New_Personnages("Exode", "1", "2", Nothing, "", True)
        Assert.True(f.btnPersonnages.Enabled)
        Assert.Equal("4 personnages : Ruben,Simeon,Levi,Juda", f.btnPersonnages.ToolTipText)
    End Sub

    ''' <summary>A listed character with no portrait of its own gets the default one, and the
    ''' characters after it still get theirs.</summary>
    <Fact>
    Public Sub Personnages_SansPortrait_LesSuivantsOntLeurVignette()
        Dim f = Aller("Genèse", "1", "1")
        ReinitialiserLesBoutonsContextuels()
        AfficherPersonnagesBibliques("Genèse", "1", "1", {"Ruben", "Moïse", "Juda"}, "", True)
        Dim vignettes As String() = Nothing
        AvecDialogue(Sub() f.btnPersonnages.PerformClick(),
                     Sub(d) vignettes = DirectCast(d, frmPersonnages).flow.Controls.Cast(Of Control).Select(Function(c) c.Name).ToArray())
        Assert.Equal({"Ruben", "Moïse", "Juda"}, vignettes)
    End Sub

    ''' <summary>The caller's array receives the names of the verse's pictures.</summary>
    <Fact>
    Public Sub Visuels_ReferenceExacte_RendLesNomsTrouves()
        Aller("Genèse", "1", "2")
        ReinitialiserLesBoutonsContextuels()
        Dim noms As String() = Nothing
        Visuels_ReferenceExacte("Genèse", "1", "2", noms, "#VRE#")
        Assert.Equal({"esprit_eaux"}, noms)
    End Sub

    ''' <summary>The "Référence par chapitre" preference (#VPC#) gives the pictures of the whole chapter.</summary>
    <Fact>
    Public Sub Visuels_PreferenceParChapitre_ToutLeChapitre()
        Aller("Genèse", "1", "2")
        ReinitialiserLesBoutonsContextuels()
        Dim noms As String() = Nothing
        Visuels_ReferenceExacte("Genèse", "1", "2", noms, "#VPC#")
        Assert.Equal({"creation", "lumiere", "esprit_eaux"}, noms)
    End Sub

    ''' <summary>A verse or chapter of "Jean" takes no picture of "1 Jean", nor does its chapter page.</summary>
    <Fact>
    Public Sub Visuels_ReferenceExacte_PasLeLivreNumerote()
        Dim f = Aller("Genèse", "1", "2")
        Dim index = Path.Combine(Dossier, "ref", "visuels", "index_visuels.bpf")
        Dim avant = File.ReadAllBytes(index)
        Ecrire(index, Text.Encoding.UTF8.GetBytes("Amour, 1 Jean 3:16;lumiere" & vbCrLf & "Nicodème, Jean 3:16;creation" & vbCrLf))
        Try
            Dim noms As String() = Nothing
            Visuels_ReferenceExacte("Jean", "3", "16", noms, "#VRE#")
            Assert.Equal({"creation"}, noms)
            Visuels_ReferenceExacte("Jean", "3", "16", noms, "#VPC#")
            Assert.Equal({"creation"}, noms)
            Dim html As String = ""
            f.Ajouter_Visuels_IC("Jean", "3", "", html)
            Assert.DoesNotContain("lumiere", html)
        Finally
            Ecrire(index, avant)
        End Try
    End Sub

    ''' <summary>A keyword search and a verse's search leave the picture index free: it can be written again afterwards.</summary>
    <Fact>
    Public Sub Visuels_RechercheMot_IndexLibereApres()
        Aller("Genèse", "1", "2")
        ReinitialiserLesBoutonsContextuels()
        Dim index = Path.Combine(Dossier, "ref", "visuels", "index_visuels.bpf")
        Visuels_RechercheMot("motabsent")
        Visuels_ReferenceExacte("Genèse", "1", "2", Nothing, "#VRE#")
        Ecrire(index, File.ReadAllBytes(index))
    End Sub

    ''' <summary>Rewrites a file in place (under MONO_IOMAP, creating it could land in ref/Visuels).</summary>
    Private Shared Sub Ecrire(chemin As String, octets As Byte())
        Using fs As New FileStream(chemin, FileMode.Open, FileAccess.Write)
            fs.SetLength(0)
            fs.Write(octets, 0, octets.Length)
        End Using
    End Sub

    ''' <summary>A picture named inside a comma list of the index gets that line's description.</summary>
    <Fact>
    Public Sub Visuels_DescriptionDUneImageDansUneListe()
        Principal()
        Dim index = Path.Combine(Dossier, "ref", "visuels", "index_visuels.bpf")
        Dim avant = File.ReadAllBytes(index)
        Ecrire(index, Text.Encoding.UTF8.GetBytes("Deux images, Genèse 1:1;creation,esprit_eaux" & vbCrLf & "La lumière, Genèse 1:3;lumiere" & vbCrLf))
        Try
            Dim contenu As String = ""
            Visuels_NomDuFichier_Vers_Contenu("creation", contenu)
            Assert.Equal("Deux images, Genèse 1:1", contenu)
        Finally
            Ecrire(index, avant)
        End Try
    End Sub

    <Fact>
    Public Sub VersionsAnciennes_DuVerset()
        Dim f = Aller("Genèse", "1", "3")
        f.btnVersionsAnciennes.PerformClick()
        Fenetre(f, "VGH - Versions anciennes : Genèse 1:3")
        Dim html = Page(579)
        Assert.Contains("LXX</a> : </b><font face = 'Gentium' size = ''> καὶ εἶπεν ὁ θεός Γενηθήτω φῶς", html)
        Assert.Contains("וַיֹּאמֶר אֱלֹהִים", html)
        Assert.DoesNotContain("ἀρχῇ", html)
    End Sub

    <Fact>
    Public Sub ParallelesBibliques_DepuisExegese_LigneDuVersetSeulement()
        Dim onglets As String = "", paralleles As String = ""
        EmplacementDuFichier(855, onglets)
        EmplacementDuFichier(530, paralleles)
        Dim avantOnglets = File.ReadAllBytes(onglets), avantParalleles = File.ReadAllBytes(paralleles)
        File.AppendAllText(onglets, vbCrLf & "Parallèles Bibliques")
        File.WriteAllText(paralleles, "Esprit|Gen 1:2|Psa 104:30" & vbCrLf & "Oiseaux|Gen 1:20|Psa 148:10" & vbCrLf)
        Try
            Exegese("Genèse", "1", "2")
            ' The line for verse 20 is no line for verse 2.
            Dim html = Page(532)
            Assert.Contains("Parallèles (AT)</b> : <font color = 'red'><b>Gen 1:2</b><font color = 'black'> Psa 104:30", html)
            Assert.DoesNotContain("(AT)</b> : Gen 1:20", html)
        Finally
            File.WriteAllBytes(onglets, avantOnglets)
            File.WriteAllBytes(paralleles, avantParalleles)
        End Try
    End Sub

    ''' <summary>The exegesis of a New Testament verse with its tab "Versions anciennes": a word of
    ''' another edition that NA27 holds only inside a longer word is a variant, in red.</summary>
    <Fact>
    Public Sub VersionsGrecques_DepuisExegese_MotDansUnMotPlusLong()
        Dim onglets As String = "", versions As String = ""
        EmplacementDuFichier(855, onglets)
        EmplacementDuFichier(57, versions)
        Dim avantOnglets = File.ReadAllBytes(onglets), avantVersions = File.ReadAllBytes(versions)
        Dim sbl = Path.Combine(Dossier, "modules", "[SBL]")
        File.WriteAllText(onglets, "Versions anciennes")
        File.WriteAllText(versions, ";SBL;" & vbTab & "SBL Greek New Testament;N;N;lst_Bible_CP.bpf;Gentium;grec;\modules\[SBL]\SBL.bpf;" & vbCrLf & File.ReadAllText(versions))
        Directory.CreateDirectory(sbl)
        File.WriteAllText(Path.Combine(sbl, "SBL.bpf"), "Mat 1:2 Ἀβραὰμ ἐγέννησεν τὸ Ἰσαάκ Ἰσαὰκ δὲ" & vbCrLf)
        Try
            Exegese("Matthieu", "1", "2")
            ' NA27 reads "τὸν Ἰσαάκ,": τὸ is a variant, Ἰσαάκ is not.
            Dim html = Page(455)
            Assert.Contains("<font color = 'red'>τὸ<font color = 'black'>", html)
            Assert.DoesNotContain("red'>Ἰσαάκ", html)
        Finally
            File.WriteAllBytes(onglets, avantOnglets)
            File.WriteAllBytes(versions, avantVersions)
            Directory.Delete(sbl, True)
        End Try
    End Sub

    ''' <summary>The exegesis of an Old Testament verse with its tab "Biblia Mirecurensia": the
    ''' verse key of the apparatus ends with the subdivision letter d.</summary>
    <Fact>
    Public Sub Mirecurensia_DepuisExegese_VersetSubdivise()
        Dim onglets As String = "", mirecurensia As String = ""
        EmplacementDuFichier(855, onglets)
        EmplacementDuFichier(451, mirecurensia)
        Dim avantOnglets = File.ReadAllBytes(onglets), avantMirecurensia = File.ReadAllBytes(mirecurensia)
        File.WriteAllText(onglets, "Biblia Mirecurensia")
        File.WriteAllText(mirecurensia, "@Gen" & vbCrLf & "1:2d" & vbCrLf & ";תהו;תהוה;" & vbCrLf & "@Ex" & vbCrLf)
        Try
            Exegese("Genèse", "1", "2")
            Assert.Contains("→ <font color = 'blue'>תהוה", Page(452))
        Finally
            File.WriteAllBytes(onglets, avantOnglets)
            File.WriteAllBytes(mirecurensia, avantMirecurensia)
        End Try
    End Sub

    ''' <summary>The DSS variants of the file's last verse are read up to the end of the file.</summary>
    <Fact>
    Public Sub VariantesDSS_DepuisExegese_DernierVersetDuFichier()
        Dim onglets As String = "" : EmplacementDuFichier(855, onglets)
        Dim lst = Path.Combine(Dossier, "tools", "lst", "lst_Locations.bpf")
        Dim avantOnglets = File.ReadAllBytes(onglets), avantLst = File.ReadAllBytes(lst)
        File.AppendAllText(onglets, vbCrLf & "Variantes / DSS")
        ' The variants are a file of the test's own: a loop that never ends keeps it open, and it
        ' could not be written back.
        File.WriteAllLines(Path.Combine(Dossier, "tools", "tmp", "variantes_dss.bpf"), {"Gen 1:1", "1QGen (frg 1) vr sub a:b", "Gen 1:2", "4QGen (frg 2) vr plus c:d"})
        File.WriteAllText(lst, File.ReadAllText(lst).Replace("#139;\ref\contexte\variantes_dss.bpf", "#139;\tools\tmp\variantes_dss.bpf"))
        Dim remettre = Sub()
                           File.WriteAllBytes(onglets, avantOnglets)
                           File.WriteAllBytes(lst, avantLst)
                       End Sub
        Try
            ' Without the exegesis coming back, the test process stops instead of hanging.
            Using garde As New Threading.Timer(Sub(o)
                                                   remettre()
                                                   Environment.FailFast("The DSS variants do not return.")
                                               End Sub, Nothing, 60000, Threading.Timeout.Infinite)
                Exegese("Genèse", "1", "2")
            End Using
            Dim html = Page(421)
            Assert.Contains("Addition : 4QGen (frg 2)  c:d", html)
            Assert.DoesNotContain("1QGen", html)
        Finally
            remettre()
        End Try
    End Sub

    ''' <summary>Runs bgw_IC for the verse of file 934 (as the start does) and returns the tooltip.</summary>
    Private Shared Function InfosContextuelles(f As frmMain, reference As String) As String
        Dim courant As String = ""
        EmplacementDuFichier(934, courant)
        File.WriteAllText(courant, reference)
        f.bgw_IC.RunWorkerAsync()
        Do
            Attendre(100)
        Loop While f.bgw_IC.IsBusy
        Attendre(100)
        Return f.btnInfoContextuelles.ToolTipText
    End Function

    <Fact>
    Public Sub InfosContextuelles_PreferenceActive_BulleDuVerset()
        Dim f = Principal()
        Dim prefs As String = ""
        EmplacementDuFichier(22, prefs)
        Dim avant = File.ReadAllBytes(prefs)
        Dim lignes = File.ReadAllLines(prefs)
        lignes(19) = "#ICO#"
        File.WriteAllLines(prefs, lignes)
        Try
            Dim bulle = InfosContextuelles(f, "Genèse 1:1")
            Assert.Contains("Philon d'Alexeandrie (-25-50 AD) : Opif 26", bulle)
            Assert.Contains("Flavius Josèphe (37 - 100 AD) : Ant 1.27", bulle)
            Assert.DoesNotContain("Opif 29", bulle)
            ' No source covers Genèse 1:3: the tooltip is emptied.
            Assert.Equal("", InfosContextuelles(f, "Genèse 1:3"))
        Finally
            File.WriteAllBytes(prefs, avant)
        End Try
    End Sub

    ''' <summary>The parallels line of Genèse 1:1 is shown, not that of Genèse 1:10 read after it.</summary>
    <Fact>
    Public Sub InfosContextuelles_ParallelesDuVerset_PasDunVersetQuiLeProlonge()
        Dim f = Principal()
        Dim prefs As String = "", paralleles As String = ""
        EmplacementDuFichier(22, prefs)
        EmplacementDuFichier(530, paralleles)
        Dim avant = File.ReadAllBytes(prefs), avantParalleles = File.ReadAllBytes(paralleles)
        Dim lignes = File.ReadAllLines(prefs)
        lignes(19) = "#ICO#"
        File.WriteAllLines(prefs, lignes)
        File.WriteAllLines(paralleles, {"|Gen 1:1|Ps 33:6", "|Gen 1:10|Ps 95:5"})
        Try
            Dim bulle = InfosContextuelles(f, "Genèse 1:1")
            Assert.Contains("Parallèles Bibliques (AT) : Gen 1:1 Ps 33:6", bulle)
            Assert.DoesNotContain("Ps 95:5", bulle)
        Finally
            File.WriteAllBytes(prefs, avant)
            File.WriteAllBytes(paralleles, avantParalleles)
        End Try
    End Sub

    ''' <summary>Every index entry of the verse reaches the tooltip: two Josephus and Philo passages, a
    ''' range on the chapter's first line (Eusebius, Justin), the whole chapter's Bonsirven reference
    ''' beside the verse's.</summary>
    <Fact>
    Public Sub InfosContextuelles_IndexAnciens_ToutesLesEntreesDuVerset()
        Dim f = Principal()
        Dim prefs As String = "", josephe As String = "", eusebe As String = "", bonsirven As String = ""
        Dim philon As String = "", justin As String = ""
        EmplacementDuFichier(22, prefs)
        EmplacementDuFichier(983, josephe)
        EmplacementDuFichier(774, eusebe)
        EmplacementDuFichier(Fichiers_Donnees.Bonsirven, bonsirven)
        EmplacementDuFichier(982, philon)
        EmplacementDuFichier(769, justin)
        Dim fichiers = {prefs, josephe, eusebe, bonsirven, philon, justin}
        Dim avant = fichiers.Select(Function(x) File.ReadAllBytes(x)).ToArray()
        Dim lignes = File.ReadAllLines(prefs)
        lignes(19) = "#ICO#"
        File.WriteAllLines(prefs, lignes)
        File.WriteAllLines(josephe, {"Ant 1.27;Gen 1:2", "Ant 1.29;Gen 1:2", "Ant 1.34;Gen 2:7"})
        File.WriteAllLines(eusebe, {"Gen 1:1-3;III_5.2", "Gen 1:20;IV_1.1"})
        File.WriteAllLines(bonsirven, {"Gen 1:0;Ber 1a", "Gen 1:2;Yeb 6,6"})
        File.WriteAllLines(philon, {"Opif 29;Gen 1:2", "Leg 1:5;Gen 1:2"})
        File.WriteAllLines(justin, {"Gen 1:1-3;D12", "Gen 1:20;D15"})
        Try
            Dim bulle = InfosContextuelles(f, "Genèse 1:2")
            Assert.Contains("Flavius Josèphe (37 - 100 AD) : Ant 1.27 Ant 1.29", bulle)
            Assert.Contains("Histoire Ecclésiastique III_5.2", bulle)
            Assert.DoesNotContain("IV_1.1", bulle)
            Assert.Contains("Bonsirven 1955, Ber 1a,Yeb 6,6", bulle)
            Assert.Contains("Philon d'Alexeandrie (-25-50 AD) : Opif 29 Leg 1:5", bulle)
            Assert.Contains("Dialogue avec Tryphon §12", bulle)
            Assert.DoesNotContain("§15", bulle)
        Finally
            For i = 0 To fichiers.Length - 1 : File.WriteAllBytes(fichiers(i), avant(i)) : Next
        End Try
    End Sub

    ''' <summary>The HOTTP apparatus of the verse lists its factors as links with their meaning.</summary>
    <Fact>
    Public Sub InfosContextuelles_HOTTP_FacteursEnLiens()
        Dim f = Principal()
        Dim prefs As String = "", hottp As String = ""
        EmplacementDuFichier(22, prefs)
        EmplacementDuFichier(921, hottp)
        Dim avant = File.ReadAllBytes(prefs), avantHottp = File.ReadAllBytes(hottp)
        Dim lignes = File.ReadAllLines(prefs)
        lignes(19) = "#ICO#"
        File.WriteAllLines(prefs, lignes)
        File.WriteAllLines(hottp, {"Gen 1:1;bara [A];4,5;Rem.: HOTTP 1 : 3", "Gen 1:2;tohu [B];12;Rem.: HOTTP 1 : 4"})
        Try
            InfosContextuelles(f, "Genèse 1:1")
            Dim html = Page(919)
            Assert.Contains("Facteurs : <font color = 'black'> <a href = '#' title = 'Facteur 4 = Modification : Simplification du texte (leçon plus facile) (HOTTP 1 : xxiv)'>4</a>, <a href = '#' title = 'Facteur 5 = ", html)
            Assert.DoesNotContain("tohu", html)
        Finally
            File.WriteAllBytes(prefs, avant)
            File.WriteAllBytes(hottp, avantHottp)
        End Try
    End Sub

End Class
