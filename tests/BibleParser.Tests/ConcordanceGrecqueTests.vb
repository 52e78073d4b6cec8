Imports System.Reflection

' Test of the Greek lemmatic concordance: frmConcordanceGrec as Outils > Concordance lemmatique : Grec opens it.
Public Class ConcordanceGrecqueTests

    Private Shared Function Lire(cle As Integer) As String
        Dim chemin As String = ""
        EmplacementDuFichier(cle, chemin)
        Return File.ReadAllText(chemin)
    End Function

    ''' <summary>Follows a link of the suggestions page: Mono's WebBrowser keeps the address it
    ''' shows in its field 'url', which ctlWeb_Navigated reads.</summary>
    Private Shared Sub Suivre(d As frmConcordanceGrec, lien As String)
        Dim page As String = ""
        EmplacementDuFichier(Script_JavaScript, page)
        Assert.Contains("href = " & lien & ">", Lire(Script_JavaScript))
        GetType(WebBrowser).GetField("url", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(d.ctlWeb, New Uri(page.Replace("\", "/")).AbsoluteUri & lien)
        GetType(frmConcordanceGrec).GetMethod("ctlWeb_Navigated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {d.ctlWeb, Nothing})
    End Sub

    <Fact>
    Public Sub C5_DeuxLemmesDonnentLeursVersetsCommuns_UnMotAbsentAucuneSuggestion()
        Dim f = Principal()
        Dim suggestions As String = "", liste As String = ""
        Dim avant = Journal()
        AvecDialogue(Sub() f.ConcordanceLemmatiqueGrecToolStripMenuItem.PerformClick(),
                     Sub(x)
                         Dim d = CType(x, frmConcordanceGrec)
                         d.txtMot.Text = "genna "
                         suggestions = Lire(Script_JavaScript)
                         Suivre(d, "#*CCG_G1080")
                         d.txtMot.Text = "iouda "
                         Suivre(d, "#*CCG_G2455")
                         liste = String.Join(" ", d.lstMotsSelectionnes.Items.Cast(Of String))
                         d.btnGo.PerformClick()
                         d.txtMot.Text = "xyzw "
                     End Sub)
        Assert.Contains("γεννάω : γεννάω	(engendrer, 1080)", suggestions)
        Assert.Equal("1080 2455", liste)
        Dim resultat = Lire(3)
        Assert.StartsWith("<font face = 'Gentium' size = '3'>2 résultats : <br><br><b>Matthieu 1:2</b> Ἀβραὰμ <b><font color = 'red'>ἐγέννησεν<font color = 'black'></b> τὸν", resultat)
        Assert.Contains("<b>Matthieu 1:3</b> <b><font color = 'orange'>Ἰούδας<font color = 'black'></b> δὲ", resultat)
        Assert.DoesNotContain("1:1", resultat)
        Assert.Equal("<b> Pas de résultat.</b>", Lire(Script_JavaScript))
        Assert.Equal(0, Bible_Parser.My.MyProject.Forms.frmConcordanceGrec.lstMotsSelectionnes.Items.Count)
        ' Each selected Strong's word is analysed (nothing logged).
        Assert.Equal(avant, Journal())
    End Sub

    ''' <summary>A suggested word followed from a page whose path holds "_" adds that word only.</summary>
    <Fact>
    Public Sub C5_MotSuggere_CheminAvecSouligne()
        Dim f = Principal()
        Dim liste As String = ""
        AvecDialogue(Sub() f.ConcordanceLemmatiqueGrecToolStripMenuItem.PerformClick(),
                     Sub(x)
                         Dim d = CType(x, frmConcordanceGrec)
                         GetType(WebBrowser).GetField("url", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(d.ctlWeb, "file:///opt/bible_parser/tools/tmp/page.htm#*CCG_G1080")
                         GetType(frmConcordanceGrec).GetMethod("ctlWeb_Navigated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {d.ctlWeb, Nothing})
                         liste = String.Join(" ", d.lstMotsSelectionnes.Items.Cast(Of String))
                         d.lstMotsSelectionnes.Items.Clear()
                     End Sub)
        Assert.Equal("1080", liste)
    End Sub

    ''' <summary>Three words: a verse must hold all three; βίβλος is in no verse with the other two.</summary>
    <Fact>
    Public Sub C5_TroisLemmes_AucunVersetCommun()
        Dim f = Principal()
        Dim messages As List(Of String) = Nothing
        AvecDialogue(Sub() f.ConcordanceLemmatiqueGrecToolStripMenuItem.PerformClick(),
                     Sub(x)
                         Dim d = CType(x, frmConcordanceGrec)
                         d.lstMotsSelectionnes.Items.AddRange({"1080", "2455", "976"})
                         messages = DemarrageTests.Repondre(Sub() d.btnGo.PerformClick(), "OK")
                         ' The words stay chosen after "Pas de résultat"; a double click on the box clears them.
                         DemarrageTests.Evenement(d.txtMot, "OnDoubleClick", EventArgs.Empty)
                     End Sub)
        Assert.Equal({"|Pas de résultat."}, messages)
    End Sub

    <Fact>
    Public Sub C5_DepuisNouveauCorpusGrec_LaFenetrePrincipaleReprendLaMain()
        Dim f = Principal()
        ' Each window is closed only if it did not close or hide itself.
        DemarrageTests.Repondre(Sub() f.NewToolStripMenuItem.PerformClick(), New Action(Of Form)(
            Sub(n) DemarrageTests.Repondre(Sub() DemarrageTests.Evenement(n.Controls.Find("Corpus", True)(0), "OnClick", EventArgs.Empty), New Action(Of Form)(
                Sub(c) DemarrageTests.Repondre(Sub() DemarrageTests.Evenement(CType(c, frmConcordanceChoixCorpus).btnCorpusGrec, "OnClick", EventArgs.Empty), New Action(Of Form)(Sub(g) g.Close()))))))
        Assert.True(f.Enabled)
    End Sub

End Class
