' Tests of the synopsis (frmSynopse) and of the library (frmBibliotheque, frmBibliAjout), run from the main window's menus.
Public Class SynopseBibliothequeTests

    Private Shared Function Page(cle As Integer) As String
        Dim chemin As String = ""
        EmplacementDuFichier(cle, chemin)
        Return File.ReadAllText(chemin)
    End Function

    <Fact>
    Public Sub Synopse_PericopeCoteACote()
        Dim f = Principal()
        AvecDialogue(Sub() f.SynopseToolStripMenuItem.PerformClick(),
                     Sub(d)
                         Dim s = CType(d, frmSynopse)
                         Assert.Equal(3, s.lstPericopes.Items.Count)
                         s.lstPericopes.Text = "3. Prédication de Jean-Baptiste"
                         Dim textes = s.flow.Controls.OfType(Of RichTextBox)().Select(Function(r) r.Text).ToList()
                         Assert.Equal(4, textes.Count)
                         Assert.StartsWith("Mar 1:2-3", textes(0))
                         Assert.Contains("voix de celui qui crie", textes(2))
                     End Sub)
    End Sub

    <Fact>
    Public Sub Synopse_ReferenceTrouveSaPericope()
        Dim f = Principal()
        AvecDialogue(Sub() f.SynopseToolStripMenuItem.PerformClick(),
                     Sub(d)
                         Dim s = CType(d, frmSynopse)
                         s.txtRef.Text = "Luc 3:24"
                         s.btnRechercher.PerformClick()
                         Assert.Equal("Luk 3:24", s.txtRef.Text)
                         Assert.Equal("2. Généalogie de Jésus", s.lstPericopes.Text)
                         Assert.Equal(2, s.flow.Controls.Count)
                         s.txtRef.Text = "Mat 5:1"
                         s.btnRechercher.PerformClick()
                         Assert.Equal("2. Généalogie de Jésus", s.lstPericopes.Text)
                     End Sub)
    End Sub

    ' A reference typed without the space before its chapter, or without a verse, is refused with a message.
    <Fact>
    Public Sub Synopse_ReferenceMalFormee_EstRefusee()
        Dim f = Principal()
        Dim messages As New List(Of String)
        For Each mode In {New Tuple(Of ToolStripMenuItem, String)(f.SynopseToolStripMenuItem, "Luc3:24"),
                          New Tuple(Of ToolStripMenuItem, String)(f.ParallèlesSamuelChroniquesRoisToolStripMenuItem, "1Sa 31")}
            AvecDialogue(Sub() mode.Item1.PerformClick(),
                         Sub(d)
                             CType(d, frmSynopse).txtRef.Text = mode.Item2
                             AvecDialogue(Sub() CType(d, frmSynopse).btnRechercher.PerformClick(), Sub(m) messages.Add(m.Text))
                             CType(d, frmSynopse).txtRef.Text = ""
                         End Sub)
        Next
        Assert.Equal({"Synopse", "Synopse"}, messages)
    End Sub

    ' A pericope whose John reference has no text in the version read.
    <Fact>
    Public Sub Synopse_PericopeSansTexteDeJean()
        Dim f = Principal()
        Dim liste As String = "" : EmplacementDuFichier(646, liste)
        Dim avant = File.ReadAllText(liste)
        File.WriteAllText(liste, avant & vbCrLf & "4. Épilogue||||Joh 21:25")
        Try
            AvecDialogue(Sub() f.SynopseToolStripMenuItem.PerformClick(),
                         Sub(d)
                             Dim s = CType(d, frmSynopse)
                             s.lstPericopes.Text = "4. Épilogue"
                             Assert.StartsWith("Joh 21:25", s.flow.Controls.OfType(Of RichTextBox)().Single().Text)
                         End Sub)
        Finally
            File.WriteAllText(liste, avant)
        End Try
    End Sub

    ''' <summary>Opens the Samuel/Chronicles/Kings mode from the menu, selects a pericope and gives the columns' text.</summary>
    Private Shared Function Paralleles(f As frmMain, pericope As String) As List(Of String)
        Dim textes As List(Of String) = Nothing
        AvecDialogue(Sub() f.ParallèlesSamuelChroniquesRoisToolStripMenuItem.PerformClick(),
                     Sub(d)
                         CType(d, frmSynopse).lstPericopes.Text = pericope
                         textes = CType(d, frmSynopse).flow.Controls.OfType(Of RichTextBox)().Select(Function(r) r.Text).ToList()
                     End Sub)
        Return textes
    End Function

    <Fact>
    Public Sub Paralleles_SamuelChroniquesRois_TexteDesVersets()
        Dim f = Principal()
        Dim version = f.txtVersion.Text, livre = f.cboLivres.Text
        Try
            f.txtVersion.Text = "BHS" : f.cboLivres.Text = "Genèse"
            Dim textes = Paralleles(f, "Mort de Saül et de ses fils")
            Assert.Equal(2, textes.Count)
            Assert.StartsWith("1Sa 31:1-2", textes(0))
            Assert.Contains("בְּהַר הַגִּלְבֹּעַ", textes(0))
            Assert.Contains("בְּהַר גִּלְבֹּעַ", textes(1))
            ' From a New Testament book, the parallels are read in LSG.
            f.txtVersion.Text = "NA27" : f.cboLivres.Text = "Matthieu"
            textes = Paralleles(f, "David oint roi sur Israël")
            Assert.Contains("tu seras le chef d'Israël", textes(0))
            Assert.Contains("Tout Israël s'assembla", textes(1))
        Finally
            f.txtVersion.Text = version : f.cboLivres.Text = livre
        End Try
    End Sub

    <Fact>
    Public Sub Bibliotheque_CatalogueRechercheEtFiltre()
        Dim f = Principal()
        f.BibliothèqueToolStripMenuItem.PerformClick()
        Dim b = Bible_Parser.My.MyProject.Forms.frmBibliotheque
        Try
            Dim html = Page(922)
            Assert.Contains("<b>4</b> ouvrages", html)
            Assert.Contains("#*BIBLI_Westphal_Dictionnaire.pdf", html)
            b.chkOption.Checked = True
            html = Page(922)
            Assert.Contains("#*BIBLI_Calmet_Dictionnaire.pdf", html)
            Assert.DoesNotContain("Westphal", html)
            b.chkOption.Checked = False
            b.txtMot.Text = "josèphe "
            html = Page(922)
            Assert.Contains("<b>1</b> ouvrages", html)
            Assert.Contains("#*BIBLI_Josephe_Histoire.pdf", html)
        Finally
            b.Close()
        End Try
    End Sub

    ' A personal list ending in blank lines: the blank lines are no books, and the personal book,
    ' which is on disk, stays listed when only the available books are shown.
    <Fact>
    Public Sub Bibliotheque_OuvragePersoCompteEtDisponible()
        Dim f = Principal()
        Dim perso As String = "" : EmplacementDuFichier(923, perso)
        Dim avant = File.ReadAllText(perso)
        File.WriteAllText(perso, avant & vbCrLf & vbCrLf & vbCrLf)
        f.BibliothèqueToolStripMenuItem.PerformClick()
        Dim b = Bible_Parser.My.MyProject.Forms.frmBibliotheque
        Try
            b.InitialiserLaBibliotheque()
            Assert.Contains("<b>4</b> ouvrages", Page(922))
            b.chkOption.Checked = True
            Assert.Contains("#*BIBLI_Notes_Genese.pdf", Page(922))
            b.txtMot.Text = "genèse "
            Assert.Contains("<b>1</b> ouvrages", Page(922))
            Assert.Contains("#*BIBLI_Notes_Genese.pdf", Page(922))
        Finally
            File.WriteAllText(perso, avant)
            b.chkOption.Checked = False
            b.Close()
        End Try
    End Sub

    ''' <summary>A PDF link whose file only the folder list (key 457) names, in a subfolder: the
    ''' reader (its command taken from the registry, here a script noting its arguments) gets that file.</summary>
    <Fact>
    Public Sub Bibliotheque_LienPDF_DossierDeLaListe()
        Principal()
        Dim dossiers = Path.Combine(Dossier, "ref", "bibli", "lst_Dossiers_Bibliotheque.bpf")
        Dim avant = File.ReadAllBytes(dossiers)
        Dim lecteur = Path.Combine(Path.GetTempPath(), "lecteur_pdf.sh"), notes = lecteur & ".txt"
        Const cle As String = "HKEY_CLASSES_ROOT\Applications\AcroRD32.exe\shell\Read\command"
        File.WriteAllText(lecteur, "#!/bin/sh" & vbLf & "printf '%s' ""$*"" > """ & notes & """" & vbLf)
        Process.Start("chmod", "+x " & lecteur).WaitForExit()
        File.Delete(notes)
        Microsoft.Win32.Registry.SetValue(cle, "", """" & lecteur & """ ""%1""")
        File.AppendAllText(dossiers, vbCrLf & "@ref\bibli\perso\" & vbCrLf & "Notes_Genese.pdf" & vbCrLf)
        Try
            Using w As New frmWeb
                w.MenuContextuel_frmWeb("file:///tools/tmp/page.htm#*PDFOPEN_Notes_Genese.pdf@3")
            End Using
            Dim fin = Date.Now.AddSeconds(10)
            Do While Not File.Exists(notes) AndAlso Date.Now < fin
                Attendre(100)
            Loop
            Assert.Equal("/A page=3 " & Dossier & "\ref\bibli\perso\Notes_Genese.pdf", File.ReadAllText(notes).Trim())
        Finally
            File.WriteAllBytes(dossiers, avant)
            Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree("Applications\AcroRD32.exe")
        End Try
    End Sub

    <Fact>
    Public Sub BibliAjout_AjouteUnTitreMaisPasSansTitre()
        Dim f = Principal()
        f.BibliothèqueToolStripMenuItem.PerformClick()
        Dim b = Bible_Parser.My.MyProject.Forms.frmBibliotheque
        Dim perso As String = "" : EmplacementDuFichier(923, perso)
        Dim avant = File.ReadAllText(perso)
        Dim livre = Path.Combine(Dossier, "ref", "bibli", "livres", "Calmet_Dictionnaire.pdf")
        Try
            AvecDialogue(Sub() b.btnNew.PerformClick(),
                         Sub(d)
                             Dim a = CType(d, frmBibliAjout)
                             a.txtEmplacement.Text = "\ref\bibli\livres\Calmet_Dictionnaire.pdf"
                             a.btnSave.PerformClick()
                         End Sub)
            Assert.Equal(avant, File.ReadAllText(perso))
            AvecDialogue(Sub() b.btnNew.PerformClick(),
                         Sub(d)
                             Dim a = CType(d, frmBibliAjout)
                             a.txtTitre.Text = "Calmet, second exemplaire"
                             DemarrageTests.Repondre(Sub() a.btnParcourir.PerformClick(), livre)
                             AvecDialogue(Sub() a.btnSave.PerformClick(), Nothing)
                         End Sub)
            ' Mono's file dialog gives the path with "/": the link still names the file alone.
            Assert.EndsWith("Calmet, second exemplaire" & vbCrLf & livre, File.ReadAllText(perso))
            Assert.Contains("<a href = '#*BIBLI_Calmet_Dictionnaire.pdf'>Calmet, second exemplaire</a>", Page(922))
            b.txtMot.Text = "second "
            Assert.Contains("<a href = '#*BIBLI_Calmet_Dictionnaire.pdf'>Calmet, <b>second</b> exemplaire</a>", Page(922))
        Finally
            File.WriteAllText(perso, avant)
            b.InitialiserLaBibliotheque()
            b.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Citations_SourceEtCitationCoteACote_RechercheParReference()
        Dim f = Principal()
        Dim avant = {f.txtVersion.Text, f.cboLivres.Text, f.txtChapitre.Text, f.txtVerset.Text}
        f.txtVersion.Text = "LSG" : f.cboLivres.Text = "Esaïe" : f.txtChapitre.Text = "40" : f.txtVerset.Text = "3"
        Try
            AvecDialogue(Sub() f.CitationsDeLAncienTestamentDansLeNouveauTestamentToolStripMenuItem.PerformClick(),
                         Sub(d)
                             Dim s = CType(d, frmSynopse)
                             Dim textes = Function() s.flow.Controls.OfType(Of RichTextBox)().Select(Function(r) r.Text).ToList()
                             Assert.Equal({"Matthieu 3:3", "Marc 1:2"}, s.lstPericopes.Items.Cast(Of String)())
                             Assert.Equal("Matthieu 3:3", s.lstPericopes.Text)
                             s.lstPericopes.Text = "Marc 1:2"
                             Assert.Equal(3, textes().Count)
                             Assert.Matches("^Marc 1:2\r?\n2 Selon ce qui est écrit dans Esaïe", textes()(0))
                             Assert.Matches("^Exode 23:20\r?\n20 Voici, j'envoie un ange", textes()(1))
                             Assert.Matches("^Malachie 3:1\r?\n1 Voici, j'enverrai mon messager", textes()(2))
                             s.txtRef.Text = "Mat 3:3"
                             DemarrageTests.Evenement(s.txtRef, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                             Assert.Equal("Matthieu 3:3", s.lstPericopes.Text)
                             Assert.Contains("Une voix crie: Préparez au désert", textes()(1))
                             s.txtRef.Text = "Gen 1:1"
                             s.btnRechercher.PerformClick()
                             Assert.Equal("Matthieu 3:3", s.lstPericopes.SelectedItem)
                             s.txtRef.Text = ""
                         End Sub)
        Finally
            f.txtVersion.Text = avant(0) : f.cboLivres.Text = avant(1) : f.txtChapitre.Text = avant(2) : f.txtVerset.Text = avant(3)
        End Try
    End Sub

End Class
