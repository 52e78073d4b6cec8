' Tests of the query builder: frmDonnees and its helpers, opened from frmMain.
Public Class RequeteTests

    ' Files that the query builder writes beside the exe; each test puts them back.
    Private Shared ReadOnly Ecrits As String() = {"tools/sql/queries/historique_requetes.log", "tools/sql/queries/requetes_enregistrees.log",
                                                  "tools/tmp/requete_resultats.txt", "tools/tmp/stats_recherche.txt", "tools/tmp/versets_trouves.txt"}

    ''' <summary>Opens the query builder as btnRequete does, hands it to 'pendant', closes it and
    ''' restores the files it wrote.</summary>
    Private Shared Sub AvecRequeteur(pendant As Action(Of frmDonnees))
        Dim copies = Ecrits.ToDictionary(Function(f) f, Function(f) File.ReadAllText(Path.Combine(Dossier, f)))
        Try
            ' The pointer is kept off the Bible windows: hovering them runs the hover analysis.
            Cursor.Position = New Drawing.Point(0, 0)
            Dim f = Principal()
            ' The query's error box ("Request Builder") is closed and makes the test fail, instead of blocking it.
            Dim boite As String = Nothing
            Dim t As New Timer With {.Interval = 500}
            AddHandler t.Tick, Sub()
                                   Dim m = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Text = "Request Builder" AndAlso TypeOf x IsNot frmDonnees)
                                   If m Is Nothing Then Exit Sub
                                   boite = m.Controls.Cast(Of Control)().Aggregate("", Function(a, c) a & c.Text)
                                   m.Close()
                               End Sub
            t.Start()
            AvecDialogue(Sub() f.btnRequete.PerformClick(), Sub(d) pendant(CType(d, frmDonnees)))
            t.Stop()
            Assert.Null(boite)
        Finally
            For Each kv In copies
                File.WriteAllText(Path.Combine(Dossier, kv.Key), kv.Value)
            Next
        End Try
    End Sub

    ' The program's default form instances, as its own code reaches them.
    Private Shared ReadOnly Property Formes As Bible_Parser.My.MyProject.MyForms
        Get
            Return Bible_Parser.My.MyProject.Forms
        End Get
    End Property

    Private Shared Sub Ajouter(d As frmDonnees, version As String, mot As String)
        d.cboVersions.Text = version
        d.txtMot.Text = mot
        d.btnAdd.PerformClick()
    End Sub

    <Fact>
    Public Sub F1_UnMotDansLSG_DonneSesVersetsSurlignesComptesEtCopies()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Louis Segond (LSG)", "lumière")
                          d.txtLivre.Text = "Joh"
                          d.btnAjoutLivre.PerformClick()
                          Assert.Equal("SELECT * FROM LSG WHERE Passage LIKE '%lumière%' Livre = 'Joh'", d.rtfRequete.Text)
                          d.btnRechercher.PerformClick()
                          Assert.Equal("Joh 1:4- En elle était la vie, et la vie était la lumière des hommes." & vbLf &
                                       "Joh 1:5- La lumière luit dans les ténèbres, et les ténèbres ne l'ont point reçue.", d.rtfDonnees.Text.Replace(vbCr, ""))
                          Assert.StartsWith("2 résultats", d.lblInfo.Text)
                          d.rtfDonnees.Select(d.rtfDonnees.Text.IndexOf("lumière"), 1)
                          Assert.Equal(Drawing.Color.Red.ToArgb, d.rtfDonnees.SelectionColor.ToArgb)
                          Assert.Contains("Jean,2", File.ReadAllText(Path.Combine(Dossier, "tools/tmp/stats_recherche.txt")))
                          d.btnClipboard.PerformClick()
                          Assert.Equal("Jean 1:4-, 1:5-", d.rtfDonnees.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub F1_UnLivrePuisUnVerset_DonneCeVerset()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Louis Segond (LSG)", "lumière")
                          d.txtLivre.Text = "Joh"
                          d.btnAjoutLivre.PerformClick()
                          d.txtVerset.Text = "5"
                          d.btnAjoutVerset.PerformClick()
                          d.btnRechercher.PerformClick()
                          Assert.Equal("Joh 1:5- La lumière luit dans les ténèbres, et les ténèbres ne l'ont point reçue.", d.rtfDonnees.Text.Replace(vbCr, ""))
                      End Sub)
    End Sub

    <Fact>
    Public Sub F1_UnMotAvecApostrophe_DonneSonVerset()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Louis Segond (LSG)", "l'ont")
                          d.btnRechercher.PerformClick()
                          Assert.StartsWith("Joh 1:5- La lumière luit", d.rtfDonnees.Text)
                          Assert.StartsWith("1 résultats", d.lblInfo.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub F1_UnMotVide_NAjouteRien()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Vulgate (VUL)", "")
                          Assert.Equal("SELECT * FROM VUL WHERE", d.rtfRequete.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub F1_RespecterLaCasse_DistingueMajuscules()
        AvecRequeteur(Sub(d)
                          d.chkCasse.Checked = True
                          Ajouter(d, "Vulgate (VUL)", "verbum")
                          d.btnRechercher.PerformClick()
                          Assert.Equal("Pas de résultat", d.rtfDonnees.Text.Replace(vbCr, ""))
                      End Sub)
    End Sub

    <Fact>
    Public Sub F3_ExpressionReguliere_FiltreLesLignes()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Louis Segond (LSG)", "lumière")
                          Formes.frmRegEx.txtExpression.Text = "lumière (fut|luit)"
                          Formes.frmRegEx.btnValidationExpression_Click(Nothing, Nothing)
                          Assert.EndsWith(" AND REGEXP 'lumière (fut|luit)'", d.rtfRequete.Text)
                          d.btnRechercher.PerformClick()
                          Assert.Equal("Gen 1:3- Dieu dit: Que la lumière soit! Et la lumière fut." & vbLf &
                                       "Joh 1:5- La lumière luit dans les ténèbres, et les ténèbres ne l'ont point reçue.", d.rtfDonnees.Text.Replace(vbCr, ""))
                      End Sub)
    End Sub

    <Fact>
    Public Sub F3_ExpressionReguliere_PlusSansCaractereChoisi_GardeLExpression()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Louis Segond (LSG)", "lumière")
                          d.btnRegex.PerformClick()
                          Formes.frmRegEx.txtExpression.Text = "lumière"
                          ' The single-character box is still empty: its "+" adds nothing.
                          Formes.frmRegEx.Button1.PerformClick()
                          Formes.frmRegEx.btnValidationExpression_Click(Nothing, Nothing)
                          Assert.EndsWith(" AND REGEXP 'lumière'", d.rtfRequete.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub F2_ChoisirMG_AjouteMotEtCode()
        AvecRequeteur(Sub(d)
                          d.cboVersions.Text = "Nestle-Aland, 27e ed. (NA27)"
                          Formes.frmChoisirMG.lblMot.Text = "lo/goj"
                          Formes.frmChoisirMG.lblTypeDeMot.Text = "n"
                          AvecDialogue(Sub() Formes.frmChoisirMG.ShowDialog(), Sub(m)
                                                                          Dim c = CType(m, frmChoisirMG)
                                                                          c.cbo1.SelectedItem = "Nominatif (N)"
                                                                          c.cbo2.SelectedItem = "Singulier (S)"
                                                                          c.btnRechercher.PerformClick()
                                                                      End Sub)
                          Assert.Equal("SELECT * FROM NTM WHERE Passage LIKE '%lo/goj@nNS_%'", d.rtfRequete.Text)
                      End Sub)
    End Sub

    ' The last word class of the grammar file, with no "@" line after it, ends at the end of the file.
    <Fact>
    Public Sub F2_ChoisirMG_DerniereClasseDuFichier()
        Dim grammaire As String = "" : EmplacementDuFichier(626, grammaire)
        Dim avant = File.ReadAllText(grammaire)
        File.WriteAllText(grammaire, avant.Replace("@fin", "").TrimEnd())
        Try
            AvecRequeteur(Sub(d)
                              d.cboVersions.Text = "Nestle-Aland, 27e ed. (NA27)"
                              Formes.frmChoisirMG.lblMot.Text = "e)ge/nnhsen"
                              Formes.frmChoisirMG.lblTypeDeMot.Text = "v"
                              AvecDialogue(Sub() Formes.frmChoisirMG.ShowDialog(), Sub(m)
                                                                              Dim c = CType(m, frmChoisirMG)
                                                                              Assert.Equal(3, c.cbo3.Items.Count)
                                                                              c.cbo1.SelectedItem = "Aoriste (A)"
                                                                              c.cbo2.SelectedItem = "Active (A)"
                                                                              c.cbo3.SelectedItem = "Indicatif (I)"
                                                                              c.btnRechercher.PerformClick()
                                                                          End Sub)
                              Assert.Equal("SELECT * FROM NTM WHERE Passage LIKE '%e)ge/nnhsen@vAAI%'", d.rtfRequete.Text)
                          End Sub)
        Finally
            File.WriteAllText(grammaire, avant)
        End Try
    End Sub

    <Fact>
    Public Sub F4_EnregistrerPuisOuvrirUneRequete()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Vulgate (VUL)", "lux")
                          d.btnRechercher.PerformClick()
                          AvecDialogue(Sub() d.btnSave.PerformClick(), Sub(s)
                                                                           CType(s, frmSaveRequest).txtMot.Text = "Lux"
                                                                           AvecDialogue(Sub() CType(s, frmSaveRequest).btnSave.PerformClick(), Nothing)
                                                                       End Sub)
                          Assert.StartsWith("Lux;SELECT * FROM VUL WHERE Passage LIKE '%lux%'", File.ReadAllText(Path.Combine(Dossier, "tools/sql/queries/requetes_enregistrees.log")))
                          AvecDialogue(Sub() d.OuvrirToolStripMenuItem.PerformClick(), Sub(o) CType(o, frmOuvrirRequest).lst_Requete.SelectedItem = "La lumière")
                          Assert.Equal("SELECT * FROM LSG WHERE Passage LIKE '%lumière%'", d.rtfRequete.Text)
                          Assert.Equal("LSG", d.cboVersions.Text)
                      End Sub)
    End Sub

    ' A click in the name box clears its hint, and the history gets the saved query alone.
    <Fact>
    Public Sub F4_EnregistrerUnNomTapeApresUnClic()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Vulgate (VUL)", "lux")
                          d.btnRechercher.PerformClick()
                          Dim historique = Path.Combine(Dossier, "tools/sql/queries/historique_requetes.log")
                          Dim avant = File.ReadAllText(historique)
                          AvecDialogue(Sub() d.btnSave.PerformClick(), Sub(s)
                                                                           Dim r = CType(s, frmSaveRequest)
                                                                           r.txtMot.Select(r.txtMot.TextLength, 0)
                                                                           DemarrageTests.Evenement(r.txtMot, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                                                           r.txtMot.SelectedText = "Lux"
                                                                           AvecDialogue(Sub() r.btnSave.PerformClick(), Nothing)
                                                                       End Sub)
                          Assert.StartsWith("Lux;SELECT * FROM VUL WHERE Passage LIKE '%lux%'" & vbCrLf & "La lumière;", File.ReadAllText(Path.Combine(Dossier, "tools/sql/queries/requetes_enregistrees.log")))
                          Assert.Equal("Lux;SELECT * FROM VUL WHERE Passage LIKE '%lux%'" & vbCrLf & avant, File.ReadAllText(historique))
                      End Sub)
    End Sub

    <Fact>
    Public Sub F2_SaisieFrancais_UnClicAjouteSonStrong()
        AvecRequeteur(Sub(d)
                          d.cboVersions.Text = "Louis Segond avec numéros Strong (LGS)"
                          AvecDialogue(Sub() d.txtMot_MouseClick(Nothing, Nothing), Sub(s)
                                                                                         Dim r = CType(s, frmSaisieRequest)
                                                                                         r.txtMot.Text = "lumière "
                                                                                         Dim page = Path.Combine(Dossier, "tools", "tmp", "modele_html_temporaire.htm")
                                                                                         Assert.Contains("href = '#*Request_φῶς@G5457'", File.ReadAllText(page))
                                                                                         Cliquer(r.ctlWeb, "file://" & page & "#*Request_φῶς@G5457")
                                                                                         r.timer.Enabled = True
                                                                                         Attendre()
                                                                                     End Sub)
                          Assert.Equal("SELECT * FROM LGS WHERE ( Passage LIKE '%G5457>%')", d.rtfRequete.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub F3_LemmeGrec_AjouteALExpression()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Nestle-Aland, 27e ed. (NA27)", "lo/goj")
                          d.btnRegex.PerformClick()
                          ' The designer hides this button and no code shows it: the test shows it to click it.
                          Formes.frmRegEx.btnLemmeGrec.Visible = True
                          Formes.frmRegEx.btnLemmeGrec.PerformClick()
                          Formes.frmRegex_LemmeGrec.lstMots.SelectedItem = "lo/goj"
                          Assert.Equal("λόγος", Formes.frmRegex_LemmeGrec.lstMotsUni.Text)
                          Formes.frmRegex_LemmeGrec.btnAdd.PerformClick()
                          Formes.frmRegEx.btnValidationExpression_Click(Nothing, Nothing)
                          Assert.EndsWith(" AND REGEXP 'lo.goj@.'", d.rtfRequete.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub F3_LemmeGrec_ChoisiAuClavier_AjouteCeMot()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Nestle-Aland, 27e ed. (NA27)", "lo/goj")
                          d.btnRegex.PerformClick()
                          Formes.frmRegEx.btnLemmeGrec.Visible = True
                          Formes.frmRegEx.btnLemmeGrec.PerformClick()
                          ' Chosen in the visible list as the arrow keys do, without a click.
                          Formes.frmRegex_LemmeGrec.lstMotsUni.SelectedItem = "λόγος"
                          Formes.frmRegex_LemmeGrec.btnAdd.PerformClick()
                          Formes.frmRegEx.btnValidationExpression_Click(Nothing, Nothing)
                          Assert.EndsWith(" AND REGEXP 'lo.goj@.'", d.rtfRequete.Text)
                      End Sub)
    End Sub

    ' --- Morphology: the word pickers hand a word@code to the query.

    ''' <summary>Picks Nominatif and Singulier in frmChoisirMG and builds the code.</summary>
    Private Shared Sub NominatifSingulier(m As Form)
        Dim c = CType(m, frmChoisirMG)
        c.cbo1.SelectedItem = "Nominatif (N)"
        c.cbo2.SelectedItem = "Singulier (S)"
        c.btnRechercher.PerformClick()
    End Sub

    <Fact>
    Public Sub F2_SaisieMorphologie_UnTypeDeMotDonneSesFormesDansLaRequete()
        AvecRequeteur(Sub(d)
                          d.cboVersions.Text = "Nestle-Aland, 27e ed. (NA27)"
                          AvecDialogue(Sub() DemarrageTests.Evenement(d.txtMorfo, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)),
                                       Sub(s)
                                           Dim r = CType(s, frmSaisieRequest)
                                           r.txtMot.Text = "* "
                                           AvecDialogue(Sub()
                                                            Cliquer(r.ctlWeb, "file://" & Path.Combine(Dossier, "tools", "html", "morphologie_grecque.htm") & "#*MGTOUT_MGTOUT_n")
                                                            r.timer.Enabled = True
                                                            Attendre()
                                                        End Sub, AddressOf NominatifSingulier)
                                       End Sub)
                          Assert.Equal("SELECT * FROM NTM WHERE Passage LIKE '%%@nNS_%'", d.rtfRequete.Text)
                          d.btnRechercher.PerformClick()
                          Assert.Equal("Mat 1:1 Βίβλος γενέσεως Ἰησοῦ Χριστοῦ υἱοῦ Δαυὶδ υἱοῦ Ἀβραάμ." & vbLf &
                                       "Mat 1:3 Ἰούδας δὲ ἐγέννησεν τὸν Φαρὲς καὶ τὸν Ζάρα ἐκ τῆς Θαμάρ, Φαρὲς δὲ ἐγέννησεν τὸν Ἑσρώμ, Ἑσρὼμ δὲ ἐγέννησεν τὸν Ἀράμ,", d.rtfDonnees.Text.Replace(vbCr, ""))
                      End Sub)
    End Sub

    ' One word's link (#*MORPHOLOGIE_) opens frmChoisirMG, which hides the picker: the picker is
    ' closed first, as a hidden modal picker would keep the query builder disabled.
    <Fact>
    Public Sub F2_SaisieMorphologie_UnMotDonneSonCodeEtLaRequeteTourne()
        AvecRequeteur(Sub(d)
                          d.cboVersions.Text = "Nestle-Aland, 27e ed. (NA27)"
                          Dim ferme = False, fermeParLui = False
                          DemarrageTests.Repondre(Sub() DemarrageTests.Evenement(d.txtMorfo, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)),
                              New Action(Of Form)(Sub(s)
                                                      Dim r = CType(s, frmSaisieRequest)
                                                      AddHandler r.FormClosed, Sub() ferme = True
                                                      r.txtMot.Text = "egennhsen "
                                                      AvecDialogue(Sub()
                                                                       Cliquer(r.ctlWeb, "file://" & Path.Combine(Dossier, "tools", "tmp", "modele_html_temporaire.htm") & "#*MORPHOLOGIE_genna/w@G")
                                                                       r.timer.Enabled = True
                                                                       Attendre()
                                                                   End Sub, Sub(m)
                                                                                Dim c = CType(m, frmChoisirMG)
                                                                                c.cbo1.SelectedItem = "Aoriste (A)"
                                                                                c.cbo2.SelectedItem = "Active (A)"
                                                                                c.cbo3.SelectedItem = "Indicatif (I)"
                                                                                c.btnRechercher.PerformClick()
                                                                            End Sub)
                                                      fermeParLui = ferme
                                                      If Not ferme Then r.Close()
                                                  End Sub))
                          Assert.True(fermeParLui)
                          Assert.Equal("SELECT * FROM NTM WHERE Passage LIKE '%genna/w@vAAI%'", d.rtfRequete.Text)
                          d.btnRechercher.PerformClick()
                          Assert.StartsWith("2 résultats", d.lblInfo.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub F3_LemmeGrecMorphologie_AjouteMotEtCodeALExpression()
        AvecRequeteur(Sub(d)
                          Ajouter(d, "Nestle-Aland, 27e ed. (NA27)", "bi/bloj")
                          d.btnRegex.PerformClick()
                          Formes.frmRegEx.btnLemmeGrec.Visible = True
                          Formes.frmRegEx.btnLemmeGrec.PerformClick()
                          Formes.frmRegex_LemmeGrec.lstMots.SelectedItem = "bi/bloj"
                          AvecDialogue(Sub() Formes.frmRegex_LemmeGrec.btnMorpho.PerformClick(), AddressOf NominatifSingulier)
                          Formes.frmRegEx.btnValidationExpression_Click(Nothing, Nothing)
                          Assert.Equal("SELECT * FROM NA27 WHERE Passage LIKE '%bi/bloj%' AND REGEXP 'bi.bloj@nNS..*'", d.rtfRequete.Text)
                          ' The chooser's next word goes to the query again, not to the expression.
                          Assert.Equal("Morphology Builder", Formes.frmChoisirMG.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub F4_Historique_RechargeLaRequeteChoisie()
        AvecRequeteur(Sub(d)
                          d.btnHisto.PerformClick()
                          Dim items = d.HistoriqueRécentToolStripMenuItem.DropDownItems
                          Assert.Equal("SansTitre [02/03/2024 11:00:00]", items(items.Count - 2).Text)
                          items(items.Count - 1).PerformClick()
                          d.ContextMenuStrip1.Close()
                          Assert.Equal("SELECT * FROM VUL WHERE Passage LIKE '%lux%'", d.rtfRequete.Text)
                          Assert.Equal("VUL", d.cboVersions.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub F4_Historique_UneRequeteSurDeuxLignesGardeLesAutres()
        AvecRequeteur(Sub(d)
                          File.WriteAllText(Path.Combine(Dossier, "tools/sql/queries/historique_requetes.log"),
                                            "Lux;SELECT * FROM VUL WHERE Passage LIKE '%lux%'" & vbCrLf &
                                            "Deux;SELECT * FROM LSG WHERE" & vbCrLf & "Passage LIKE '%lumière%'" & vbCrLf &
                                            "Lumière;SELECT * FROM LSG WHERE Passage LIKE '%lumière%'")
                          d.btnHisto.PerformClick()
                          Dim items = d.HistoriqueRécentToolStripMenuItem.DropDownItems
                          Assert.Equal({"Lumière", "Deux", "Lux"}, items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
                          items(0).PerformClick()
                          d.ContextMenuStrip1.Close()
                          Assert.Equal("SELECT * FROM LSG WHERE Passage LIKE '%lumière%'", d.rtfRequete.Text)
                      End Sub)
    End Sub

    ''' <summary>Opens the word picker as a click in txtMot does for the chosen version, types 'mot' and
    ''' returns the page written to key 3; 'liens' are then clicked one after the other.</summary>
    Private Shared Function Saisir(d As frmDonnees, version As String, mot As String, ParamArray liens As String()) As String
        Dim page = Path.Combine(Dossier, "tools", "tmp", "modele_html_temporaire.htm")
        Dim html = ""
        d.cboVersions.Text = version
        AvecDialogue(Sub() d.txtMot_MouseClick(Nothing, Nothing), Sub(s)
                                                                       Dim r = CType(s, frmSaisieRequest)
                                                                       r.txtMot.Text = mot
                                                                       html = File.ReadAllText(page)
                                                                       For Each l In liens
                                                                           Cliquer(r.ctlWeb, "file://" & page & l)
                                                                           r.timer.Enabled = True
                                                                           Attendre()
                                                                       Next
                                                                   End Sub)
        Return html
    End Function

    <Fact>
    Public Sub F2_SaisieGrecEtHebreu_UnClicAjouteLeMot()
        AvecRequeteur(Sub(d)
                          Assert.Contains("href = '#*Request_βίβλος@G976'", Saisir(d, "Nestle-Aland, 27e ed. (NA27)", "bi/blos ", "#*Request_βίβλος@G976"))
                          Assert.Equal("SELECT * FROM NA27 WHERE ( Passage LIKE '%Βίβλος>%' OR Passage LIKE '%βίβλος>%')", d.rtfRequete.Text)
                          Assert.Contains("href = '#*BHS_אוֹר@H216'", Saisir(d, "BHS non vocalisée (TM)", "awr ", "#*BHS_אוֹר@H216"))
                          Assert.Equal("SELECT * FROM TM WHERE AND Passage LIKE '%H216>%'", d.rtfRequete.Text)
                          ' The verse found is read in the consonantal BHS (BHC).
                          d.btnRechercher.PerformClick()
                          Assert.Equal("Gen 1:3 ויאמר אלהים יהי אור ויהי־אור׃", d.rtfDonnees.Text.Replace(vbCr, ""))
                      End Sub)
    End Sub

    ' A Strong number typed in the Greek picker: its digits leave the box as typed, the space finds the word.
    <Fact>
    Public Sub F2_SaisieGrec_UnNumeroStrongTape()
        AvecRequeteur(Sub(d)
                          d.cboVersions.Text = "Nestle-Aland, 27e ed. (NA27)"
                          AvecDialogue(Sub() d.txtMot_MouseClick(Nothing, Nothing), Sub(s)
                                                                                         Dim r = CType(s, frmSaisieRequest)
                                                                                         r.txtMot.Text = "3056"
                                                                                         r.txtMot.Text = "3056 "
                                                                                     End Sub)
                          Assert.Contains("href = '#*Request_λόγος@G3056'", File.ReadAllText(Path.Combine(Dossier, "tools", "tmp", "modele_html_temporaire.htm")))
                      End Sub)
    End Sub

    <Fact>
    Public Sub F1_UnMotDansLaBHSPreselectionnee_DonneSesVersetsLusDansLaBHC()
        Dim avant = Journal()
        AvecRequeteur(Sub(d)
                          Assert.Equal("Biblia Hebraica Stuttgartensia (BHS)", d.cboVersions.Text)
                          ' No [LXX] module folder ships: its entry is removed.
                          Assert.DoesNotContain("Septante (LXX)", d.cboVersions.Items.Cast(Of String)())
                          d.txtMot.Text = "ברא"
                          d.btnAdd.PerformClick()
                          d.btnRechercher.PerformClick()
                          Assert.Equal("Gen 1:1 בראשית ברא אלהים את השמים ואת הארץ׃" & vbLf &
                                       "Gen 2:3 ויברך אלהים את־יום השביעי ויקדש אתו כי בו שבת מכל־מלאכתו אשר־ברא אלהים לעשות׃", d.rtfDonnees.Text.Replace(vbCr, ""))
                      End Sub)
        Assert.Equal(avant, Journal())
    End Sub

    <Fact>
    Public Sub F2_DerivesGrecsEtHebreux_LaFamilleEtSesVersets()
        Dim avant = Journal()
        AvecRequeteur(Sub(d)
                          Saisir(d, "Dérivés grecs", "fw=s ", "#*TOUT")
                          d.btnRechercher.PerformClick()
                          Assert.Contains("NA27: Joh 1:5 καὶ τὸ φῶς ἐν τῇ σκοτίᾳ φαίνει", d.rtfDonnees.Text)
                          d.rtfRequete.Text = ""
                          Saisir(d, "Dérivés hébreux", "alhym ", "#*DVH_אֱלֹהִיםDVH_@H430", "#*TOUT")
                          Assert.Equal("SELECT * FROM Dérivés hébreux WHERE ( Passage LIKE '%<H430>>%' OR Passage LIKE '%<H433>>%')", d.rtfRequete.Text)
                          d.btnRechercher.PerformClick()
                          Assert.Contains("BHS: Gen 1:3 וַיֹּאמֶר אֱלֹהִים", d.rtfDonnees.Text)
                      End Sub)
        Assert.Equal(avant, Journal())
    End Sub

    <Fact>
    Public Sub F2_ChampsSemantiquesGrecs_UnDomaineDonneSesMots()
        AvecRequeteur(Sub(d)
                          Assert.Contains("href = '#*LN_LN_33.1-33.489'", Saisir(d, "Champs sémantiques grecs", "*comm ", "#*LN_LN_33.1-33.489", "#*TOUT"))
                          Assert.Equal("SELECT * FROM Champs sémantiques grecs WHERE ( Passage LIKE '%<G3056>>%' OR Passage LIKE '%<G4487>>%')", d.rtfRequete.Text)
                      End Sub)
    End Sub

    ''' <summary>A click on a link of the page: Mono's WebBrowser keeps its address in its field 'url'.</summary>
    Private Shared Sub Cliquer(w As WebBrowser, adresse As String)
        GetType(WebBrowser).GetField("url", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(w, adresse)
    End Sub

    <Fact>
    Public Sub F2_ChampsSemantiquesHebreux_UnMotDuDomaineDonneSesVersets()
        AvecRequeteur(Sub(d)
                          Dim page = Path.Combine(Dossier, "tools", "tmp", "modele_html_temporaire.htm")
                          Dim domaine = ""
                          Dim message = ""
                          d.cboVersions.Text = "Champs sémantiques hébreux"
                          AvecDialogue(Sub() d.txtMot_MouseClick(Nothing, Nothing), Sub(s)
                                                                                         Dim r = CType(s, frmSaisieRequest)
                                                                                         r.txtMot.Text = "alhym "
                                                                                         Assert.Contains("href = '#*DSH_אֱלֹהִיםDSH_@H430'", File.ReadAllText(page))
                                                                                         Cliquer(r.ctlWeb, "file://" & page & "#*DSH_אֱלֹהִיםDSH_@H430")
                                                                                         r.timer.Enabled = True
                                                                                         Attendre()
                                                                                         domaine = File.ReadAllText(page)
                                                                                         ' A click on one word of the domain adds it and says so in a message box.
                                                                                         Cliquer(r.ctlWeb, "file://" & page & "#*Request_CHAMPS_SEMANTIQUES_HEBREUX_@H430")
                                                                                         AvecDialogue(Sub()
                                                                                                          r.timer.Enabled = True
                                                                                                          Attendre()
                                                                                                      End Sub, Sub(m) message = m.Text)
                                                                                     End Sub)
                          Assert.Contains("Entités surnaturelles (12.1-12.50)", domaine)
                          Assert.Contains("@H433'>אֱלוֹהַּ", domaine)
                          Assert.DoesNotContain("@H216'", domaine)
                          Assert.Equal("Champs sémantiques hébreux", message)
                          Assert.Equal("SELECT * FROM Champs sémantiques hébreux WHERE OR Passage LIKE '%H430>%'", d.rtfRequete.Text)
                          d.btnRechercher.PerformClick()
                          Assert.Equal("SELECT * FROM LGS WHERE Passage LIKE '%H430>%'", d.rtfRequete.Text)
                          Assert.StartsWith("2 résultats", d.lblInfo.Text)
                          Assert.Equal({"LSG : Gen 1:1", "LSG : Gen 1:3"}, d.rtfDonnees.Lines.Where(Function(l) l.StartsWith("LSG")).Select(Function(l) Strings.Left(l, 13)))
                          d.rtfDonnees.Select(d.rtfDonnees.Text.IndexOf("אֱלֹהִים"), 1)
                          Assert.Equal(Drawing.Color.Red.ToArgb, d.rtfDonnees.SelectionColor.ToArgb)
                      End Sub)
    End Sub

    ' A Hebrew domain from 12.1 to 12.50 holds a word of section 12.6.
    <Fact>
    Public Sub F2_ChampsSemantiquesHebreux_UnDomaineDonneLesMotsDeSesSections()
        Dim ln As String = "" : EmplacementDuFichier(104, ln)
        Dim avant = File.ReadAllBytes(ln)
        File.WriteAllText(ln, File.ReadAllText(ln).Replace("433;12.1", "433;12.6"))
        Try
            AvecRequeteur(Sub(d)
                              Assert.Contains("href = '#*LH_LH_12.1-12.50'", Saisir(d, "Champs sémantiques hébreux", "*ent ", "#*LH_LH_12.1-12.50"))
                              Assert.Contains("@H433'>", File.ReadAllText(Path.Combine(Dossier, "tools", "tmp", "modele_html_temporaire.htm")))
                          End Sub)
        Finally
            File.WriteAllBytes(ln, avant)
        End Try
    End Sub

    <Fact>
    Public Sub F2_MorphologieGrecque_UneFormeAbsenteDe81EstLueDans83()
        AvecRequeteur(Sub(d)
                          d.cboVersions.Text = "Nestle-Aland, 27e ed. (NA27)"
                          AvecDialogue(Sub() DemarrageTests.Evenement(d.txtMorfo, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)),
                                       Sub(s) CType(s, frmSaisieRequest).txtMot.Text = "egennhqh ")
                          Assert.Contains("<a title = 'viap3s' href = '#*MORPHOLOGIE_γεννάω@G'>", File.ReadAllText(Path.Combine(Dossier, "tools", "tmp", "modele_html_temporaire.htm")))
                      End Sub)
    End Sub

End Class
