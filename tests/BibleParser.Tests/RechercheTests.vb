' Tests of the searches: the concordance box of frmMain and the forms it opens.
Public Class RechercheTests

    Private Shared Function Lire(cle As Integer) As String
        Dim chemin As String = ""
        EmplacementDuFichier(cle, chemin)
        Return File.ReadAllText(chemin)
    End Function

    ''' <summary>Picks a method in frmChoixMethodeBLR as btnMethodeConcordance opens it, types the
    ''' text in the concordance box and presses OK; 'pendant' gets the modal window it opens.
    ''' The method and version are put back afterwards and the result windows closed.</summary>
    Private Shared Sub Chercher(bouton As String, mot As String, pendant As Action(Of Form), Optional laVersion As String = "LSG")
        Cursor.Position = New Drawing.Point(5, 5)
        Dim f = Principal()
        Dim version = f.txtVersion.Text
        Dim fenetres = f.MdiChildren
        Try
            f.txtVersion.Text = laVersion
            DemarrageTests.Repondre(Sub() f.btnMethodeConcordance.PerformClick(),
                                    New Action(Of Form)(Sub(d) CType(d.Controls.Find(bouton, True)(0), Button).PerformClick()))
            Assert.True(f.Enabled)
            f.txtConcordance.Text = mot
            AvecDialogue(Sub() f.btnConcordance.PerformClick(), pendant)
        Finally
            f.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
            f.txtVersion.Text = version
            For Each c In f.MdiChildren.Except(fenetres)
                c.Close()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub C1_UnMotDonneSesVersetsDansLSG_UnMotAbsentUnMessage()
        Dim titre As String = ""
        Chercher("btnC3", "lumière", Nothing)
        Assert.Contains("<a href = '#*LSG_Genèse 1:3'>Genèse 1:3</a></b> Dieu dit: Que la lumière soit!", Lire(3))
        Assert.DoesNotContain("Genèse 1:1", Lire(3))
        Assert.Equal("[lumière] 1 versets dans LSG", Principal().btnStats.ToolTipText)
        Chercher("btnC3", "Babylone", Sub(d) titre = d.Text)
        Assert.Equal("Concordance", titre)
    End Sub

    <Fact>
    Public Sub C2_AtlasMontreLesCartesDuLieu_UnLieuAbsentUnMessage()
        Dim cartes As String = "", titre As String = ""
        Chercher("btnAtlas", "Nazareth Bethléem", Sub(d) cartes = String.Join(" ", CType(d, frmAtlas).flow.Controls.Cast(Of Control).Select(Function(c) c.Name)))
        Bible_Parser.My.MyProject.Forms.frmAtlas.flow.Controls.Clear()
        Assert.Equal("nazareth bethleem", cartes)
        Chercher("btnAtlas", "Rome", Sub(d) titre = d.Text)
        Assert.Equal("Atlas", titre)
    End Sub

    <Fact>
    Public Sub C2_PericopesMontreLesVisuelsDuMot()
        Dim visuels As String = ""
        Chercher("btnPericopes", "lumière", Sub(d) visuels = String.Join(" ", CType(d, frmVisuels).flow.Controls.Cast(Of Control).Select(Function(c) c.Name)))
        Assert.Equal("lumiere", visuels)
    End Sub

    <Fact>
    Public Sub C2_BibliothequeListeLesOuvragesDuMot()
        Chercher("btnPB", "lumière", Nothing)
        Assert.Contains("#*BIBLI_\ref\bibli\carnet_lumiere.htm", Lire(171))
        Assert.DoesNotContain("notes_creation", Lire(171))
    End Sub

    <Fact>
    Public Sub C2_BibliothequeUnOuvrageEnLigneSeulement()
        Chercher("btnPB", "atlas", Nothing)
        Assert.Contains("#*HTTP_http://www.bibleatlas.org", Lire(171))
    End Sub

    <Fact>
    Public Sub C6_StatistiquesDeLaDerniereRecherche_ClicDroitLaListe()
        Dim f = Principal()
        Chercher("btnC3", "Dieu", Nothing)
        Dim image = Path.Combine(Dossier, "tools", "tmp", "stats.bmp")
        File.Delete(image)
        Dim graphique As Control = Nothing
        AvecDialogue(Sub() f.btnStats.PerformClick(), Sub(d) graphique = d.Controls.OfType(Of DataVisualization.Charting.Chart).Last)
        Assert.Equal("Genèse,5", String.Join(" ", CType(graphique, DataVisualization.Charting.Chart).Series(0).Points.Select(Function(p) p.AxisLabel & "," & p.YValue)).Split(" "c)(0))
        Assert.True(File.Exists(image))
        Dim fenetres = f.MdiChildren
        GetType(frmMain).GetMethod("btnStats_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(f, {f.btnStats, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
        Dim liste = f.MdiChildren.Except(fenetres).Single
        Assert.Equal("Liste des versets", liste.Text)
        liste.Close()
        Assert.Contains("2:3", Lire(3))
    End Sub

    <Fact>
    Public Sub C2_LemmatiqueNA27_LesVersetsDuLemme_UnMotSansLemmeUnMessage()
        Dim vu As Boolean = False
        Chercher("btnStrong", "ἐγέννησεν", Nothing, "NA27")
        Assert.Contains("'#*NA27_Mat 1:3'>Matthieu 1:3</a></b> Ἰούδας δὲ <b><font color = 'red'>ἐγέννησεν</b>", Lire(3))
        Assert.DoesNotContain("Mat 1:1", Lire(3))
        Assert.Equal("2 résultats dans 2 versets pour √γεννάω dans NA27", Principal().btnStats.ToolTipText)
        Chercher("btnStrong", "logos", Sub(d) vu = True, "NA27")
        Assert.True(vu)
    End Sub

    <Fact>
    Public Sub C2_LemmatiqueNA27_UneFormeDeuxFoisDansLeVerset_ChacuneEnRougeUneFois()
        Chercher("btnStrong", "υἱοῦ", Nothing, "NA27")
        Assert.Contains("Χριστοῦ <b><font color = 'red'>υἱοῦ</b><font color = 'black'> Δαυὶδ <b><font color = 'red'>υἱοῦ</b><font color = 'black'> Ἀβραάμ", Lire(3))
    End Sub

    <Fact>
    Public Sub C2_LemmatiqueAvecLXXPrefereeSansSonFichier_UnMessageEtLaMain()
        Dim titre As String = Nothing
        Dim prefs = Path.Combine(Dossier, "tools", "lst", "lst_Preferences.bpf"), avant = File.ReadAllBytes(prefs)
        ' Sans retour de la recherche, le processus de test s'arrête au lieu de rester bloqué.
        Using garde As New Threading.Timer(Sub(o)
                                               File.WriteAllBytes(prefs, avant)
                                               Environment.FailFast("La recherche lemmatique ne rend pas la main.")
                                           End Sub, Nothing, 60000, Threading.Timeout.Infinite)
            DemarrageTests.AvecPreference(11, "Préférer LXX", Sub() Chercher("btnStrong", "ἐγέννησεν", Sub(d) titre = d.Text, "NA27"))
        End Using
        Assert.Equal("", titre)
    End Sub

    <Fact>
    Public Sub C3_LemmatiqueGrecqueEtoile_LaFamilleDuMotDansNA27()
        Chercher("btnC3", "*biblos", Nothing, "NA27")
        Assert.Contains("'#*NA27_Mat 1:1'>Matthieu 1:1</a></b> <b><font color = 'red'>Βίβλος</b>", Lire(3))
        Assert.Equal("1 résultats dans 1 versets pour √βίβλος dans NA27", Principal().btnStats.ToolTipText)
    End Sub

    <Fact>
    Public Sub C3_LemmatiqueFrancaise_LesVersetsDesStrongDesMots()
        Dim titre As String = Nothing
        Dim d = Bible_Parser.My.MyProject.Forms.frmDonnees
        ' Les Strong sont hébreux (H) pour un passage de l'Ancien Testament.
        Principal().cboLivres.Text = "Genèse"
        ' Les mots du verset lu et leurs Strong, comme le survol du texte les enregistre.
        EnregistrerLesStrongsDuVerset("Genèse", "1", "1")
        Chercher("btnC3", "?Dieu créa", Nothing)
        Assert.Equal("SELECT * FROM LGS WHERE (Passage LIKE '%H1254>%') AND (Passage LIKE '%H430>%')", d.rtfRequete.Text)
        Assert.Equal("Gen 1:1- Au commencement, Dieu créa les cieux et la terre.", d.rtfDonnees.Text.Trim)
        Assert.StartsWith("1 résultats pour", Principal().btnStats.ToolTipText)
        d.Hide()
        Chercher("btnC3", "?Babylone", Sub(m) titre = m.Text)
        Assert.Equal("", titre)
    End Sub

    <Fact>
    Public Sub C3_ClicDroitSurRechercher_ConcordanceLemmatiqueGrecque()
        Dim f = Principal()
        Dim version = f.txtVersion.Text
        Dim fenetres = f.MdiChildren
        f.txtVersion.Text = "NA27"
        f.btnSearchConcordance.ToolTipText = "Rechercher : ἐγέννησεν" & vbCrLf & "Clic droit pour une recherche lemmatique de la sélection (NA27/LXX)"
        GetType(frmMain).GetMethod("btnSearchConcordance_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(f, {f.btnSearchConcordance, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
        Dim resultat = f.MdiChildren.Except(fenetres).Single
        Assert.Equal("2 résultats dans 2 versets pour √γεννάω dans NA27", resultat.Text)
        resultat.Close()
        f.txtVersion.Text = version
    End Sub

    <Fact>
    Public Sub C4_RechercherLeMotSelectionne_UnMotAbsentUnMessage()
        Cursor.Position = New Drawing.Point(5, 5)
        Dim f = Principal()
        Dim fenetres = f.MdiChildren
        Dim message As Boolean = False
        f.txtVersion.Text = "LSG" : f.cboLivres.Text = "Genèse" : f.txtChapitre.Text = "1" : f.txtVerset.Text = "1"
        f.btnGo.PerformClick()
        Attendre()
        Dim bible = f.MdiChildren.Except(fenetres).Single
        Try
            ' Comme frmRTF le fait quand un mot est sélectionné.
            f.btnSearchConcordance.ToolTipText = "Rechercher : lumière" & vbCrLf & "Clic droit pour une recherche lemmatique de la sélection (LSG)"
            f.btnSearchConcordance.PerformClick()
            Dim resultat = CType(f.MdiChildren.Except(fenetres).Except({bible}).Single, frmRTF)
            Assert.Contains("1 résultats (français) pour lumière dans LSG", resultat.Text)
            Assert.Contains("Genèse 1:3 Dieu dit: Que la lumière soit!", resultat.RTF.Text)
            resultat.Close()
            bible.Activate()
            f.btnSearchConcordance.ToolTipText = "Rechercher : Babylone"
            ' The second reading of the module, after a first one without a match, logs nothing.
            Dim avant = Journal()
            AvecDialogue(Sub() f.btnSearchConcordance.PerformClick(), Sub(d) message = True)
            Assert.True(message)
            Assert.Equal(avant, Journal())
        Finally
            For Each c In f.MdiChildren.Except(fenetres)
                c.Close()
            Next
        End Try
    End Sub

    ''' <summary>A word without points, absent from BHS, is searched again in TM (the text without points).</summary>
    <Fact>
    Public Sub C4_RechercherDansBHS_UnMotSansPointsTrouveDansTM()
        Dim f = Principal()
        Dim fenetres = f.MdiChildren, version = f.txtVersion.Text
        f.txtVersion.Text = "BHS" : f.cboLivres.Text = "Genèse" : f.txtChapitre.Text = "1" : f.txtVerset.Text = "1"
        f.btnGo.PerformClick()
        Attendre()
        Try
            f.btnSearchConcordance.ToolTipText = "Rechercher : ברא"
            AvecDialogue(Sub() f.btnSearchConcordance.PerformClick(), Nothing)
            Dim resultat = f.MdiChildren.Except(fenetres).OfType(Of frmRTF)().Single(Function(w) w.Text.Contains("résultats"))
            Assert.Contains("2 résultats (hébreu) pour ברא dans TM", resultat.Text)
            Assert.Contains("Gen 1:1 בראשית ברא", resultat.RTF.Text)
        Finally
            For Each c In f.MdiChildren.Except(fenetres)
                c.Close()
            Next
            f.txtVersion.Text = version
        End Try
    End Sub

    ' With no window open, Rechercher searches the word in the toolbar's version.
    <Fact>
    Public Sub C4_RechercherSansFenetreOuverte()
        Dim f = Principal()
        f.txtVersion.Text = "LSG"
        For Each c In f.MdiChildren
            c.Close()
        Next
        Attendre()
        f.btnSearchConcordance.ToolTipText = "Rechercher : lumière" & vbCrLf & "Clic droit pour une recherche lemmatique de la sélection (LSG)"
        f.btnSearchConcordance.PerformClick()
        Dim resultat = CType(f.MdiChildren.Single, frmRTF)
        Assert.Contains("Genèse 1:3 Dieu dit: Que la lumière soit!", resultat.RTF.Text)
        resultat.Close()
    End Sub

    <Fact>
    Public Sub C7_MethodePericope_LaSaisieProposeLesPericopes()
        Dim f = Principal()
        Try
            AvecDialogue(Sub() f.btnMethodeConcordance.PerformClick(), Sub(d) CType(d.Controls.Find("btnPericopes", True)(0), Button).PerformClick())
            f.txtConcordance.Text = "création"
            GetType(frmMain).GetMethod("txtConcordance_KeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(f, {f.txtConcordance, New KeyEventArgs(Keys.N)})
            Assert.Equal({"Gen 1:1 La création"}, f.txtConcordance.AutoCompleteCustomSource.Cast(Of String).ToArray)
            Assert.Equal(AutoCompleteSource.CustomSource, f.txtConcordance.AutoCompleteSource)
        Finally
            f.btnMethodeConcordance.ToolTipText = "Concordance Simple : RegEx, InStr, Like"
            f.txtConcordance.Text = ""
        End Try
    End Sub

End Class
