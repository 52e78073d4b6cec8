' Builds the Greek word-study page for one Strong number and opens it in the web window. The input
' is cut to its first token, rejected unless it starts with a digit, and then passed to many
' lookup routines that fill local strings through output arguments. Those strings decide which
' titled sections, which menu icons and which lines of the summary block appear. The page is
' assembled in a fixed order: header, icon menu, summary block, source sections, then the library
' section. It is saved to the file found under id 198 and shown in frmWeb as an MDI child of
' frmMain, after which this form closes itself. The system clipboard and frmStats are shared with
' the statistics routines during the run, so the order of those calls matters.
Imports System.IO
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' strong may arrive empty, in which case the word in frmMain.txtMotSurvole is used instead.
    ''' The routine runs start to finish on the UI thread, reading several data files and lookup
    ''' routines before it shows anything, and it ends by closing and disposing this form unless it
    ''' exits early.
    ''' </summary>
    Public Sub Lancer_Definition_Linguistique_Grec(ByVal strong As String)

        ' The status text is written before the empty-argument fallback just below, so a call with
        ' an empty string shows "(G)" here, not the hovered word.
        frmMain.Info.Text = "Consultation du Dictionnaire Linguistique Grec en cours (G" & strong & ")..."

        If strong = "" Then
            ' Fallback only. Any text is accepted at this point; the digit test and the
            ' first-token cut further down decide whether it is usable.
            strong = frmMain.txtMotSurvole.Text
        End If
        Dim Fichier As String = ""
        Dim Livre_BP As String = ""
        Dim RacineLangueOriginale As String = ""
        Dim HTML As String = ""
        Dim AncreMenu As String = ""
        Dim IconeTitre As String = ""
        Dim Icone As String = ""
        Dim StrongSimplifie As String = ""
        Dim V_MotMGL As String = ""
        Dim V_Strong_LXX As String = ""
        Dim V_Lexique_Liddell As String = ""
        Dim V_Bailly As String = ""
        Dim RacineLangueOriginale_BetaCode As String = ""
        Dim MorphoGrec As String = ""
        Dim PartieDiscoursGrec As String = ""
        Dim V_LN_Grec As String = ""
        Dim Domaine_LN_Grec_Texte As String = ""
        Dim V_Derives As String = ""
        Dim V_DicoDeriveGrec As String = ""
        Dim Def_EQUIV_HEB As String = ""
        Dim MotRecherché As String = ""
        Dim V_VGT As String = ""
        Dim NB_Instances As String = ""
        Dim MorphoGrec_Formatee As String = ""
        ' LemmeGrec captures strong after the fallback but before it is cut to its first token. It
        ' is read back only if strong is found empty after the morphological analysis.
        Dim LemmeGrec As String = strong
        Dim Strong_Entree_HTML As String = ""
        Dim Domaine_LN_Grec_Nombre As String = ""
        Dim V_FormesDuMot_BETA As String = ""
        Dim V_FormesDuMot_UNICODE As String = ""
        Dim Occurrences_Totales As String = ""
        Dim V_ExpressionsGrecques As String = ""
        Dim V_Trench_SNT As String = ""
        Dim V_DBLG As String = ""
        Dim Resume_Synonymes As String = ""
        Dim V_Voysson As String = ""
        Dim V_Antonymes_Grecs As String = ""
        Dim V_Sophoclès As String = ""
        Dim Dictionnaire_Thayer_SNT As String = ""
        Dim V_Vine_Def As String = ""
        Dim V_Vine_Origine As String = ""
        Dim V_TDNT As String = ""
        Dim V_EED As String = ""
        Dim RacineDuMot_Beta As String = ""
        Dim V_ECG_RechercheExhaustive As String = ""
        Dim RacineDefinie_Etymologie As String = ""
        Dim EquivalentAffixe As String = ""
        Dim V_MLS As String = ""
        Dim Synonymes_Custer_EntreeHTML As String = ""
        Dim Synonymes_Trench_GR As String = ""
        Dim Synonymes_Trench_GR_Titre As String = ""
        Dim Resume_Antonymes As String = ""
        Dim TotalAncres As Integer = 0
        Dim TotalResultats As Integer = 0
        Dim nombre_de_resultats As String = ""
        Dim V_Echantillon_30K_Grec As String = ""
        Dim Strongutie_Hebreu As String = ""
        Dim V_Spicq As String = ""

        ' Stylesheet that removes link underlines and colours links black, red on hover. It is not
        ' part of the assembled HTML; it is prepended only when the page is written to disk at the
        ' end.
        Dim Style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        Dim V_DefRacineGrecque As String = ""
        Dim V_FabreGrec As String = ""
        Dim VariableDeSortieNbTokensDebutStripper As String = ""
        Dim VariableDeSortieNbTokensStripper As String = ""
        Dim rootFinderImage As String = ""
        Dim V_Zodhiates As String = ""
        Dim V_MCDNT As String = ""
        Dim V_Dodson_Def As String = ""
        Dim V_Dodson_Etym As String = ""
        Dim V_MotApparenteGrec_Dodson As String = ""
        Dim V_Dodson As String = ""
        Dim V_Woitrain As String = ""
        Dim V_Pape As String = ""
        Dim DefinitionUnitex As String = ""
        Dim V_MotApparenteGrec_Boisacq As String = ""

        ' The form is hidden before any work starts. On the early exits (the unknown-number
        ' message or the jump to Sortir) it stays hidden and is neither closed nor disposed.
        Me.Visible = False

        '' Vérifier si numérique
        If Not IsNumeric(Mid(strong, 1, 1)) Then

            ' Only the first character is tested: "3056" and "3056 logos" pass, while "G3056" ends
            ' here. An empty string also ends here, because Mid gives "" and IsNumeric("") is
            ' False.
            MessageBox.Show("Pas de définition pour ce mot (Strong inconnu : " & strong & ").", "Dictionnaire Linguistique Grec", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Exit Sub

        End If


        ' Keeps only the text before the first space, so "3056 logos" becomes "3056". Every later
        ' lookup, anchor label and statistics key uses this reduced number.
        If InStr(strong, " ") <> 0 Then
            strong = Trim(Mid(strong, 1, InStr(strong, " ") - 1))
        End If

        Dim Strong_Affichage As String = ""

        Dim RechercheStrong As Boolean = False

        ' Fills RacineLangueOriginale, the Greek lemma used as the page title and as the key for
        ' several dictionaries, and StrongSimplifie, the short French gloss shown under the title.
        ' RechercheStrong is passed in as False here; it is set to True before the root lookup
        ' further down.
        Definition_Strong_Simplifiee("grec", strong, RacineLangueOriginale, StrongSimplifie, RechercheStrong)

        StrongSimplifie = Trim(StrongSimplifie)

        ' Cuts the gloss before the first "(" and then before the first "/". For example, "la
        ' parole (de Dieu)/discours" becomes "la parole " and, after the trim, "la parole".
        If InStr(StrongSimplifie, "(") <> 0 Then
            StrongSimplifie = Mid(StrongSimplifie, 1, InStr(StrongSimplifie, "(") - 1)
        End If

        If InStr(StrongSimplifie, "/") <> 0 Then
            StrongSimplifie = Mid(StrongSimplifie, 1, InStr(StrongSimplifie, "/") - 1)
        End If

        StrongSimplifie = Trim(StrongSimplifie)
        ' Removes French articles wherever they occur followed by a space, not only at the start.
        ' Continuing the example, "la parole" becomes "parole". This cleaned gloss feeds the
        ' header, the Visuels lookup and the link to the French references.
        StrongSimplifie = Replace(StrongSimplifie, "le ", "",,,)
        StrongSimplifie = Replace(StrongSimplifie, "la ", "",,,)
        StrongSimplifie = Replace(StrongSimplifie, "les ", "",,,)
        StrongSimplifie = Replace(StrongSimplifie, "un ", "",,,)
        StrongSimplifie = Replace(StrongSimplifie, "une ", "",,,)
        StrongSimplifie = Replace(StrongSimplifie, "des ", "",,,)


        ' MotRecherché holds the Greek lemma for the rest of the routine. It is used in window
        ' titles, in the Pape and Sophocles lookups, in chart labels, and in comparisons that
        ' blank derivatives equal to the word itself.
        MotRecherché = RacineLangueOriginale

        Dim mdic As Form

        ' If any MDI child of this form already has a title containing the lemma, the routine
        ' jumps to Sortir and builds nothing. An empty lemma matches any title, because InStr
        ' returns 1 for an empty search string.
        For Each mdic In Me.MdiChildren

            If InStr(mdic.Text, RacineLangueOriginale) <> 0 Then

                GoTo Sortir

            End If

        Next

        ' DefinitionUnitex is reduced to the first word of the cleaned gloss, cut at the first
        ' comma and then at the first space. For example, "parole, discours" becomes "parole".
        DefinitionUnitex = Trim(StrongSimplifie)

        Supprimer_ElementsInutiles_Definition(DefinitionUnitex)


        If InStr(DefinitionUnitex, ",") <> 0 Then
            DefinitionUnitex = Mid(DefinitionUnitex, 1, InStr(DefinitionUnitex, ",") - 1)
        End If

        If InStr(DefinitionUnitex, " ") <> 0 Then
            DefinitionUnitex = Mid(DefinitionUnitex, 1, InStr(DefinitionUnitex, " ") - 1)
        End If


        ' Only words longer than three characters are passed to Ajouter_DExB. "parole" (6) is
        ' passed; "foi" (3) is not. Later the same variable is overwritten with the contents of
        ' the expressions file.
        If DefinitionUnitex.Length > 3 Then
            Ajouter_DExB(DefinitionUnitex)
        End If

        ' From here the lookups run one after another. Each fills its own output string, and the
        ' section-building code later treats an empty string, or a marker such as "No Entry" or
        ' "-", as no result for that source.
        Definition_AMGL(strong, V_MotMGL)

        Definition_DBLG(strong, V_DBLG)

        frmDicoGR.Definition_Woitrain(RacineLangueOriginale, V_Woitrain)

        Dim AnalyseMorpho_Def As String = ""

        ' The analysis fills the lemma form used by the Liddell routines, the Beta Code lemma,
        ' MorphoGrec (used below by Definition_MLS) and the formatted morphology. Its lemma output
        ' is copied next to feed AnalyserGrec and the root-finder link.
        AnalyseMotGrec_Strong_New(RacineLangueOriginale, V_Lexique_Liddell, AnalyseMorpho_Def, strong, RacineLangueOriginale_BetaCode, MorphoGrec, PartieDiscoursGrec, MorphoGrec_Formatee)
        Dim Racine_Beta_LXX As String = RacineLangueOriginale_BetaCode
        Dim LemmeGrec_Analyse As String = V_Lexique_Liddell

        If strong = "" Then
            strong = LemmeGrec
        End If


        frmDicoGR.Definition_Bailly_New(RacineLangueOriginale, V_Bailly)


        Definition_MLS(MorphoGrec, V_MLS)

        Definition_Dodson_DepuisStrong(strong, V_Dodson_Def, V_Dodson_Etym, V_MotApparenteGrec_Dodson, V_Dodson)


        ' Uses the copy of the Beta Code lemma taken right after the analysis. The original
        ' variable can still be rewritten later by the "omai" retry for word forms.
        Definition_Strong_LXX(Racine_Beta_LXX, V_Strong_LXX)

        Dim Definition_LSJ_Entree As String = ""

        frmDicoGR.Definition_LSJ(RacineLangueOriginale, Definition_LSJ_Entree)

        ' The first call returns the Louw-Nida domain text. Only the part before the first "|" is
        ' kept, so "a|b" becomes "a", and that single domain drives both the LN section and its
        ' menu icon.
        LN_Domaines_Depuis_StrongNT(strong, "", Domaine_LN_Grec_Texte, Nothing, Nothing)

        If InStr(Domaine_LN_Grec_Texte, "|") <> 0 Then
            Domaine_LN_Grec_Texte = Mid(Domaine_LN_Grec_Texte, 1, InStr(Domaine_LN_Grec_Texte, "|") - 1)
        End If


        Dim DomaineSemantique_Domaines_LN_Grec_Texte As String = ""

        Dim DomainesTraduits_Locaux As String() = Nothing


        ' The same routine is called a second time, this time for the array of translated domains.
        ' Definition_LouwNida turns that array into the extra text shown after the domain in the
        ' LN section.
        LN_Domaines_Depuis_StrongNT(strong, "", "", DomainesTraduits_Locaux, Nothing)
        Definition_LouwNida(DomainesTraduits_Locaux, DomaineSemantique_Domaines_LN_Grec_Texte)


        ' Produces V_LN_Grec and Domaine_LN_Grec_Nombre for the "Champ sémantique" line of the
        ' summary block. When the domain text starts with "93", V_LN_Grec is cleared so that line
        ' is omitted, while the LN section itself still depends only on Domaine_LN_Grec_Texte.
        MiseEnForme_LN_DG(Domaine_LN_Grec_Texte, V_LN_Grec, Domaine_LN_Grec_Nombre)

        If Mid(Domaine_LN_Grec_Texte, 1, 2) = "93" Then
            V_LN_Grec = ""
        End If

        Dim V_Woodhouse As String = ""
        Dim EquivalentsHebreux As String = ""


        ' Fills Def_EQUIV_HEB, which gates both the BHSLXX section and the "Equivalents hébreux"
        ' summary line. It also fills EquivalentsHebreux, which is passed to the chart builder,
        ' and Strongutie_Hebreu, the Hebrew text shown in that summary line.
        EquivalentsHebreuxGrec("hébreu", strong, RacineLangueOriginale, Def_EQUIV_HEB, EquivalentsHebreux, 0, Strongutie_Hebreu)

        Definition_VGT(strong, V_VGT)

        Definition_ZOD(strong, V_Zodhiates)

        Definition_MCDNT(strong, V_MCDNT)
        Definition_TDNT(strong, V_TDNT)
        ' Fills the related-words text that appears as the "Mots apparentés" line of the summary
        ' block, and only when it is not empty.
        Mots_Apparentes_NT(strong, V_MotApparenteGrec_Boisacq)
        V_MotApparenteGrec_Boisacq = V_MotApparenteGrec_Boisacq

        Definition_Woodhouse("", V_Woodhouse)


        frmDicoGR.Definition_Pape(MotRecherché, V_Pape)

        ' The derived-words list and the decomposed roots feed the derivatives logic below. V_EED
        ' becomes the etymology text, RacineDuMot_Beta gates the "Etymologie" line, and
        ' V_Echantillon_30K_Grec, when present, replaces the derivative list in the summary.
        TrouverDerives_Strong("grec", RacineLangueOriginale, strong, V_DicoDeriveGrec, V_Derives)

        RacinesGrecques_Decomposees(strong, V_EED, RacineDuMot_Beta, RacineDefinie_Etymologie, V_Echantillon_30K_Grec)

        Dim SynonymesGrecsRevu As String = ""
        Dim SynonymesGrecsRevuTexte As String = ""

        ' SynonymesGrecsRevu is built as a comma list: the synonyms summary only when V_Voysson is
        ' a real entry, then ",Custer part" and ",Trench title" when those exist. For example, "x"
        ' plus Custer "a" gives "x,a". The list is used as the search-link argument of the
        ' "Synonymes" line.
        Synonymes_Grecs(strong, Resume_Synonymes, SynonymesGrecsRevuTexte, V_Voysson)

        If V_Voysson <> "" And V_Voysson <> "No Entry" Then
            SynonymesGrecsRevu = Resume_Synonymes
        End If


        ' Runs before the Visuels file is read further down and receives the same cleaned gloss as
        ' the header.
        Ajouter_Visuels_D(StrongSimplifie)

        Dim Synonymes_Custer_PartieVisible As String = ""

        Synonymes_Custer(strong, Synonymes_Custer_EntreeHTML, Synonymes_Custer_PartieVisible)

        If Synonymes_Custer_EntreeHTML <> "" Then
            SynonymesGrecsRevu = SynonymesGrecsRevu & "," & Synonymes_Custer_PartieVisible
        End If


        Synonymes_Trench(strong, Synonymes_Trench_GR, Synonymes_Trench_GR_Titre)

        If Synonymes_Trench_GR <> "" Then
            SynonymesGrecsRevu = SynonymesGrecsRevu & "," & Synonymes_Trench_GR_Titre
        End If


        ' AnalyserGrec returns two token counts as text; Val turns them into integers, and
        ' non-numeric text gives 0, which skips the trimming. Example: lemma "abcdef" with an end
        ' count of 2 becomes "abcd"; a start count of 2 then gives Mid from position 2, "bcd", so
        ' a start value n drops n-1 characters.
        AnalyserGrec(LemmeGrec_Analyse, V_FabreGrec, VariableDeSortieNbTokensStripper, VariableDeSortieNbTokensDebutStripper)

        Dim LemmeGrec_Decoupe As String = LemmeGrec_Analyse

        Dim NbStripper As Integer = Val(VariableDeSortieNbTokensDebutStripper)
        Dim NbFinStripper As Integer = Val(VariableDeSortieNbTokensStripper)

        If NbFinStripper > 0 And LemmeGrec_Decoupe <> "" Then

            LemmeGrec_Decoupe = Mid(LemmeGrec_Decoupe, 1, LemmeGrec_Decoupe.Length - NbFinStripper)

        End If

        If NbStripper > 0 And LemmeGrec_Decoupe <> "" Then

            LemmeGrec_Decoupe = Mid(LemmeGrec_Decoupe, NbStripper, LemmeGrec_Decoupe.Length)

        End If

        Dim PathToRFfile As String = ""
        ' The path under id 766 is used for the small icon of the root-finder link, and the same
        ' id is fetched again later for the French-references link icon.
        EmplacementDuFichier(766, PathToRFfile)

        EnleverAccentsGrec_BetaCode(LemmeGrec_Decoupe)

        ' The link fragment '#*ROOTFINDER_...*' carries the trimmed, accent-stripped lemma. It is
        ' appended to the derivatives section text further down, not shown on its own.
        rootFinderImage = " <a title = 'Cliquez pour ouvrir Root Finder' href = '#*ROOTFINDER_" & LemmeGrec_Decoupe & "*'><img height = '10' width = '10' border = '0' src = '" & PathToRFfile & "'/></a>"
        RechercheStrong = True

        ' RechercheStrong is switched to True for this call. Its result is the preferred source
        ' for both the affix equivalent and the derivatives text.
        RacinesGrecques_BP(RechercheStrong, RacineLangueOriginale, strong, "", V_DefRacineGrecque, Nothing, Nothing, 0)

        EquivalentAffixe = V_DefRacineGrecque

        ' Fallback order when the root lookup gave nothing: the derived list is used if it differs
        ' from the lemma, and then V_EED overrides EquivalentAffixe whenever it differs from the
        ' lemma. Because that second test has no emptiness check, an empty V_EED also replaces it.
        If EquivalentAffixe = "" Then

            If V_Derives <> "" And V_Derives <> MotRecherché Then
                EquivalentAffixe = V_Derives
                V_DefRacineGrecque = V_Derives

            End If
            If V_EED <> MotRecherché Then
                EquivalentAffixe = V_EED
            End If
        End If

        ' Turns "|" separators into commas, then blanks a derived list equal to the lemma and
        ' spreads its space-separated words with commas. Example: root "a|b" and derivatives "c d"
        ' give "c, d ; a, b".
        V_DefRacineGrecque = Replace(V_DefRacineGrecque, "|", ", ",,,)

        If V_Derives = MotRecherché Then
            V_Derives = ""
        End If

        V_Derives = Replace(V_Derives, " ", ", ",,,)

        If V_Derives <> "" Then
            V_DefRacineGrecque = V_Derives & " ; " & V_DefRacineGrecque
        End If

        Antonymes_Grecs(strong, V_Antonymes_Grecs, "")

        References_Spicq(strong, V_Spicq)
        Trench_SNT(strong, V_Trench_SNT)
        Vine(strong, V_Vine_Def, V_Vine_Origine, Resume_Antonymes)
        frmDicoGR.Definition_Sophocles_New(MotRecherché, V_Sophoclès)
        Thayer(strong, RacineLangueOriginale, Dictionnaire_Thayer_SNT)
        ' Fills the exhaustive concordance HTML for the ECG section and NB_Instances, which gates
        ' the count line and titles the instances chart. It also fills nombre_de_resultats, which
        ' goes to the clipboard here and into the summary block later.
        Afficher_Concordance_CorpusGrecs(strong, V_ECG_RechercheExhaustive, NB_Instances, nombre_de_resultats)
        ' The clipboard carries data between steps here. It is cleared and set to the concordance
        ' count text, then the usage statistics run, and the text read back from it further down
        ' becomes the data for the 'stats_emplois' chart. The user's clipboard content is lost.
        ' Clipboard.SetText throws ArgumentNullException for an empty string, so it is only
        ' called when nombre_de_resultats holds text.
        System.Windows.Forms.Clipboard.Clear()
        If nombre_de_resultats <> "" Then System.Windows.Forms.Clipboard.SetText(nombre_de_resultats)
        MiseEnScript_ConcNT(nombre_de_resultats)
        Ajouter_Bibli_Serie("#Dictionnaires / grec")
        frmStats.Visible = False
        ' Runs with frmStats hidden. The key is "G", the number and "_X", for example "G3056_X".
        ' frmStats is closed and disposed right after, so any later code that uses frmStats works
        ' with a fresh instance.
        frmRTF.Afficher_Stats_Emplois_Mot(MotRecherché, "G" & strong & "_X")
        Definition_Strong_Complet("grec", strong, Strong_Entree_HTML)
        frmStats.Close()
        frmStats.Dispose()

        Dim Emplois As String = Clipboard.GetText
        ' CR-LF pairs become spaces so the usage data fits inside a single
        ' '#*STATS_...@stats_emplois' link further down.
        Emplois = Replace(Emplois, vbCrLf, " ")

        FormesUniGrecques_APartirDuLemmeBeta(RacineLangueOriginale_BetaCode, V_FormesDuMot_BETA, V_FormesDuMot_UNICODE)
        ' When no forms are found for a Beta Code lemma ending in "w", the final letter is
        ' replaced by "omai" and the lookup is retried once. For example, "luw" becomes "luomai".
        ' The modified Beta Code is kept and is also the one used in the Perseus search strings
        ' below.
        If V_FormesDuMot_BETA = "" And Strings.Right(RacineLangueOriginale_BetaCode, 1) = "w" Then
            RacineLangueOriginale_BetaCode = Mid(RacineLangueOriginale_BetaCode, 1, RacineLangueOriginale_BetaCode.Length - 1) & "omai"
            FormesUniGrecques_APartirDuLemmeBeta(RacineLangueOriginale_BetaCode, V_FormesDuMot_BETA, V_FormesDuMot_UNICODE)
        End If

        Dim Locale_Formes_GR As String = V_FormesDuMot_BETA

        ' Occurrences_Totales becomes the data carried by the 'stats_formes' chart link.
        Stats_Formes_MotsGrecs(Locale_Formes_GR, Occurrences_Totales, "")

        ' The idioms found here fill the "Expressions" line of the summary block; the NT idioms
        ' fetched next fill the BAB section instead.
        Idiomes_Grecs(V_Lexique_Liddell, V_ExpressionsGrecques)


        Dim Bailly_Locutions_GR As String = ""

        ExpressionsIdiomatiques_Grec_DepuisStrong("NT", strong, Bailly_Locutions_GR)


        ' Every source section follows the same pattern: an anchor name, an icon looked up by
        ' numeric id, a bold title, and a two-cell table with a 39-wide spacer, and each one adds
        ' 1 to TotalResultats. The icon menu repeats each test with the same id and a matching
        ' href, so a new source needs both parts kept in step.
        If Strong_Entree_HTML <> "" Then
            EmplacementDuFichier(205, Icone)

            IconeTitre = "<br> <a name = 'STR'><p align = 'justify'><a title = 'Strong' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>J. Strong, Lexique grec-français</b>"
            ' The label shows the reduced number, for example "STR n°3056".
            Dim Strong_Affichage_BIS As String = "<p align = 'justify'><b><font color = 'red'>STR n°" & strong.ToString & "</b><font color = 'black'> : " & Strong_Entree_HTML & "<br>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & Strong_Affichage_BIS & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If

        If Domaine_LN_Grec_Texte <> "" Then
            ' Because only one domain survived the earlier "|" cut, prefixing "|" and replacing it
            ' yields exactly one blue line. "x" becomes "<font color = 'blue'><br> &#8212; x", and
            ' the translated-domain text is appended after it.
            Domaine_LN_Grec_Texte = "|" & Domaine_LN_Grec_Texte
            Domaine_LN_Grec_Texte = Replace(Domaine_LN_Grec_Texte, "|", "<font color = 'blue'><br> &#8212; ",,,)


            EmplacementDuFichier(213, Icone)

            IconeTitre = "<br> <a name = 'LN'><p align = 'justify'><a title = 'Louw-Nida' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Louw-Nida, Greek-English Lexicon based on semantic domains</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & Domaine_LN_Grec_Texte & DomaineSemantique_Domaines_LN_Grec_Texte & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If


        If Bailly_Locutions_GR <> "" Then
            EmplacementDuFichier(318, Icone)

            IconeTitre = "<br> <a name = 'BAB'><p align = 'justify'><a title = 'Valnono, Les expressions idiomatiques du grec biblique' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Valnono, Les expressions idiomatiques du grec biblique</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & Bailly_Locutions_GR & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If


        Dim FichierDicoExpressionsBibliques As String = ""

        EmplacementDuFichier(189, FichierDicoExpressionsBibliques)

        ' DefinitionUnitex is reused here: it now holds the whole file found under id 189, and
        ' only the text after its first "<br>" is kept. If there is no "<br>", InStr gives 0, the
        ' start position is 4, and the first three characters are dropped.
        LitToutCeDocument(FichierDicoExpressionsBibliques, DefinitionUnitex)

        DefinitionUnitex = Mid(DefinitionUnitex, InStr(DefinitionUnitex, "<br>") + 4)


        ' The section is skipped when the text is empty or contains "Aucune entrée" anywhere. The
        ' DEXB menu icon repeats this same test.
        If DefinitionUnitex <> "" And InStr(DefinitionUnitex, "Aucune entrée") = 0 Then

            EmplacementDuFichier(187, Icone)

            IconeTitre = "<br> <a name = 'DEXB'><p align = 'justify'><a title = 'Dictionaire des Exbressions Bibliques' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Dictionnaire des Expressions Bibliques</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & DefinitionUnitex & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If

        EmplacementDuFichier(Visuels_Definition, Fichier)

        ' The Visuels file under the id Visuels_Definition is read in full. Its section is added
        ' unless it contains "<br>Aucune entrée", and it is counted before the section text is
        ' built.
        Dim LesVisuels As New StreamReader(Fichier)
        Dim DefinitionVisuels As String = LesVisuels.ReadToEnd
        LesVisuels.Close()

        Dim LesVisuelsTitre As String = ""


        EmplacementDuFichier(194, LesVisuelsTitre)

        If InStr(DefinitionVisuels, "<br>Aucune entrée") = 0 Then
            TotalResultats = TotalResultats + 1

            IconeTitre = "<br> <a name = 'Visuels'><p align = 'justify'><a title = 'Visuels' href = '#'><img src=" & Chr(39) & LesVisuelsTitre & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Visuels</b>"

            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & DefinitionVisuels & "</td>  </tr></table>"

        End If


        If V_DBLG <> "" Then
            EmplacementDuFichier(260, Icone)

            IconeTitre = "<br> <a name = 'DBLG'><p align = 'justify'><a title = 'Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Greek' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Greek</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_DBLG & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If


        If V_Bailly <> "" Then
            EmplacementDuFichier(207, Icone)

            IconeTitre = "<br> <a name = 'BAIL'><p align = 'justify'><a title = 'Bailly' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Bailly, Abrégé du Dictionnaire Grec-Français</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Bailly & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If


        ' The marker checked here is "No entry" with a lowercase e, unlike the "No Entry" used for
        ' other sources. The MM menu test uses the same spelling, so both must change together.
        If V_VGT <> "" And InStr(V_VGT, "No entry") = 0 Then

            EmplacementDuFichier(212, Icone)

            IconeTitre = "<br> <a name = 'MM'><p align = 'justify'><a title = 'Moulton-Milligan' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Moulton-Milligan, Vocabulary of the Greek Testament</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_VGT & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If


        If V_Dodson <> "" Then
            EmplacementDuFichier(780, Icone)

            IconeTitre = "<br> <a name = 'DOD'><p align = 'justify'><a title = 'Dodson' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Dodson, Greek-English Lexicon of the New Testament</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Dodson & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If

        If V_Zodhiates <> "" And InStr(V_Zodhiates, "No Entry") = 0 Then
            EmplacementDuFichier(768, Icone)

            IconeTitre = "<br> <a name = 'ZOD'><p align = 'justify'><a title = 'Zodhiates' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Zodhiates, The Complete WordStudy Dictionary - New Testament</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Zodhiates & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If

        If V_Woitrain <> "" Then

            EmplacementDuFichier(838, Icone)

            IconeTitre = "<br> <a name = 'WOI'><p align = 'justify'><a title = 'Woitrain' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Woitrain, Vocabulaire de Grec Ancien</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Woitrain & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If

        If V_MCDNT <> "" And InStr(V_MCDNT, "No Entry") = 0 Then
            EmplacementDuFichier(777, Icone)

            IconeTitre = "<br> <a name = 'MCDNT'><p align = 'justify'><a title = 'Mounce' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Mounce, Concise Dictionary of the New Testament</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_MCDNT & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If


        If V_Trench_SNT <> "" And InStr(V_Trench_SNT, "No Entry") = 0 Then


            EmplacementDuFichier(210, Icone)

            IconeTitre = "<br> <a name = 'TRC'><p align = 'justify'><a title = 'Trench, Synonyms of the New Testament' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Trench, Synonyms of the New Testament</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Trench_SNT & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If

        If V_TDNT <> "" And InStr(V_TDNT, "No Entry") = 0 Then
            EmplacementDuFichier(242, Icone)

            IconeTitre = "<br> <a name = 'TDNT'><p align = 'justify'><a title = 'Theological Dictionary of the New Testament, Abridged' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Theological Dictionary of the New Testament, Abridged</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_TDNT & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If

        If V_MotMGL <> "" Then
            EmplacementDuFichier(215, Icone)

            IconeTitre = "<br> <a name = 'AMGL'><p align = 'justify'><a title = 'Abbott-Smith' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Abbott-Smith, A manual Greek lexicon of the New Testament</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_MotMGL & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If


        If Definition_LSJ_Entree <> "" Then
            EmplacementDuFichier(211, Icone)

            IconeTitre = "<br> <a name = 'LSJ'><p align = 'justify'><a title = 'LSJ' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Liddell-Scott-Jones, A Greek-Lexicon</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & Definition_LSJ_Entree & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If


        ' A value of "-" counts as no entry for this source, both here and in its menu test.
        If V_Strong_LXX <> "" And V_Strong_LXX <> "-" Then
            EmplacementDuFichier(219, Icone)

            IconeTitre = "<br> <a name = 'INT'><p align = 'justify'><a title = 'LSJ simplifié' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Liddell-Scott-Jones/Valnono, A Simplified Greek-Lexicon</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Strong_LXX & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If

        If V_MLS <> "" Then
            EmplacementDuFichier(644, Icone)

            IconeTitre = "<br> <a name = 'MLS'><p align = 'justify'><a title = 'Liddell & Scott, An Intermediate Greek-English Lexicon' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Liddell & Scott, An Intermediate Greek-English Lexicon</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_MLS & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If


        If V_Pape <> "" Then
            EmplacementDuFichier(840, Icone)

            IconeTitre = "<br> <a name = 'PAP'><p align = 'justify'><a title = 'Pape, Handwörterbuch der griechischen Sprache' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Pape, Handwörterbuch der griechischen Sprache</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Pape & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If

        If V_Vine_Def <> "" And V_Vine_Def <> "No Entry" Then
            EmplacementDuFichier(237, Icone)

            IconeTitre = "<br> <a name = 'VIN'><p align = 'justify'><a title = 'Vine`s Expository of New Testament Words' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Vine's Expository Dictionary of New Testament Words</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Vine_Def & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If


        If V_Woodhouse <> "" Then
            EmplacementDuFichier(1015, Icone)

            IconeTitre = "<br> <a name = 'WOO'><p align = 'justify'><a title = 'Woodhouse, English-Greek Dictionary' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Woodhouse, English-Greek Dictionary</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Woodhouse & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If

        If V_ECG_RechercheExhaustive <> "" Then

            Dim ECGnova As String = V_ECG_RechercheExhaustive

            ' A line break is inserted before every red-font tag, so each concordance hit that
            ' starts with that tag begins on its own line inside the justified paragraph.
            ECGnova = Replace(ECGnova, "<font color = 'red'>", "<br><font color = 'red'>",,,)


            EmplacementDuFichier(276, Icone)

            IconeTitre = "<br> <a name = 'ECG'><p align = 'justify'><a title = 'Concordance Exhaustive des Corpus Grecs' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Concordance Exhaustive des Corpus Grecs</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & "><p align = 'justify'>" & ECGnova & "</p></td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If

        Dim StatsEquiv As String = ""
        Dim TitreStatsEquiv As String = ""

        ' Produces StatsEquiv, the data for the 'stats_equiv' chart link, and TitreStatsEquiv, the
        ' body of the BHSLXX section. The chart link is added whether or not Def_EQUIV_HEB is set.
        Generer_Graphique_Equiv_LXXBHS(strong, EquivalentsHebreux, StatsEquiv, TitreStatsEquiv)

        If Def_EQUIV_HEB <> "" Then
            EmplacementDuFichier(449, Icone)

            ' Any exception from Scripturize is swallowed, so the section still shows whatever
            ' TitreStatsEquiv holds. The "*LSG" to "*LXX" replacement runs only when Scripturize
            ' returns normally.
            Try
                ''Necessaire 09/03/2013
                Scripturize(TitreStatsEquiv)
                TitreStatsEquiv = Replace(TitreStatsEquiv, "*LSG", "*LXX",,,)
            Catch ex As Exception


            End Try


            ' The section and its menu icon need both Def_EQUIV_HEB and a non-empty
            ' TitreStatsEquiv.
            If TitreStatsEquiv <> "" Then

                IconeTitre = "<br> <a name = 'BHSLXX'><p align = 'justify'><a title = 'Equivalents hébreux et grecs' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Tov, The Parallel Aligned Text of the Greek and Hebrew Bible</b>"
                Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & TitreStatsEquiv & "</td>  </tr></table>"
                TotalResultats = TotalResultats + 1

            End If

        End If

        If V_DefRacineGrecque <> "" Or V_Derives <> "" Then
            EmplacementDuFichier(277, Icone)

            IconeTitre = "<br> <a name = 'DER'><p align = 'justify'><a title = 'Liste des dérivés' href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Valnono, Dérivés grecs</b>"

            ' Worked case with an empty V_EED and an empty etymology: " ;  ; <font…>BP<font…> : x
            ' img". The joined-separator replace gives ", x img", the leading comma is removed,
            ' and the final Trim leaves "x img". The comma-spacing step turns an existing ", "
            ' into ",  ", a double space.
            V_DefRacineGrecque = V_EED & " ; " & RacineDefinie_Etymologie & " ; <font color = 'red'>BP<font color = 'black'> : " & V_DefRacineGrecque & " " & rootFinderImage

            V_DefRacineGrecque = Replace(V_DefRacineGrecque, vbCrLf, "",,,)
            V_DefRacineGrecque = Replace(V_DefRacineGrecque, vbCr, "",,,)
            V_DefRacineGrecque = Replace(V_DefRacineGrecque, vbLf, "",,,)

            V_DefRacineGrecque = Replace(V_DefRacineGrecque, ",", ", ",,,)

            V_DefRacineGrecque = Replace(V_DefRacineGrecque, " ;  ; <font color = 'red'>BP<font color = 'black'> : ", ", ",,,)

            If Mid(V_DefRacineGrecque, 1, 1) = "," Then

                V_DefRacineGrecque = Mid(V_DefRacineGrecque, 2, V_DefRacineGrecque.Length)

            End If


            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & Trim(V_DefRacineGrecque) & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If

        ' Both an empty result and the exact text "No Entry" hide the Sophocles section.
        If V_Sophoclès <> "No Entry" And V_Sophoclès <> "" Then
            EmplacementDuFichier(233, Icone)

            IconeTitre = "<br> <a name = 'SOP'><p align = 'justify'><a title = 'Sophocles, Greek Lexicon of the Roman and Byzantine Periods from B.C. 146 to A.D. 1100'  href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Sophocles, Greek Lexicon of the Roman and Byzantine Periods from B.C. 146 to A.D. 1100 </b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Sophoclès & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1
        End If

        ' For Thayer only the exact text "No Entry" hides the section, so an empty result still
        ' adds a section, a menu icon and a count.
        If Dictionnaire_Thayer_SNT <> "No Entry" Then
            EmplacementDuFichier(217, Icone)

            IconeTitre = "<br> <a name = 'THA'><p align = 'justify'><a title = 'Thayer, Greek-English Lexicon of the New Testament'  href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Thayer, Greek-English Lexicon of the New Testament</b>"
            Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & Dictionnaire_Thayer_SNT & "</td>  </tr></table>"
            TotalResultats = TotalResultats + 1

        End If


        ' The library section is built from the file under id 171 with no condition, so
        ' TotalResultats is at least 1 and the BIBLI menu icon is always present.
        EmplacementDuFichier(171, Fichier)

        Dim Le_Coran As New StreamReader(Fichier)
        Livre_BP = Le_Coran.ReadToEnd
        Le_Coran.Close()

        Dim V_Bible As String = ""

        V_Bible = V_Bible & "<br>" & Livre_BP

        EmplacementDuFichier(170, Icone)

        IconeTitre = "<br> <a name = 'BIBLI'><p align = 'justify'><a title = 'Bibliothèque'  href = '#'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57' /></a>  <b>Bibliothèque</b>"
        Strong_Affichage = Strong_Affichage & IconeTitre & "<table width=" & Chr(39) & Chr(39) & " border='0'>  <tr>    <td width=" & Chr(39) & "39" & Chr(39) & ">&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & V_Bible & "</td>  </tr></table>"
        TotalResultats = TotalResultats + 1

        HTML = Strong_Affichage

        Dim ImageApparentes As String = ""

        EmplacementDuFichier(766, ImageApparentes)

        ' Builds the French-references key from the gloss: one trailing "s" is removed, then the
        ' first letter is upper-cased and the rest lower-cased. "paroles" becomes "Parole". An
        ' empty gloss stays empty.
        Dim Lemme As String = Trim(StrongSimplifie)

        If Strings.Right(Lemme, 1) = "s" Then

            Lemme = Mid(Lemme, 1, Lemme.Length - 1)

        End If

        Lemme = Mid(Lemme, 1, 1).ToUpper & Mid(Lemme, 2).ToLower


        Dim Mots_Apparentes_ImageGrec As String = " <a title = 'Consulter les Références Françaises' href = '#*ENCYFR_" & Lemme & "'><img height = '10' width = '10' border = '0' src = '" & ImageApparentes & "'/></a>"

        ' The header shows the lemma in a large blue font and the italic gloss with the
        ' French-references link. It opens a <table> that it does not close; the summary block
        ' closes it later with its leading "</table>".
        AncreMenu = " <a name = 'menu'><table width=" & Chr(39) & Chr(39) & " border='0'><font face = 'SBL Greek' size = '7' color = 'blue'>" & MotRecherché & "</font><br><font face = 'Gentium' size = '3' color = 'red'><i><b>" & StrongSimplifie & Mots_Apparentes_ImageGrec & "</b></i><font size = '3'><br>"

        ' AncreMenu1 is the row of icons that jump to the sections above. Each href such as '#STR'
        ' targets the matching <a name = 'STR'> anchor, and each test mirrors the one used when
        ' that section was built.
        Dim AncreMenu1 As String = "<br><table width='800' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">"

        If Strong_Entree_HTML <> "" Then
            EmplacementDuFichier(205, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Strong, Lexique grec-français du Nouveau Testament' href = '#STR'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If


        If DefinitionVisuels <> "" And InStr(DefinitionVisuels, "Aucune entrée") = 0 Then
            EmplacementDuFichier(194, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Visuels' href = '#Visuels'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If Domaine_LN_Grec_Texte <> "" Then
            EmplacementDuFichier(213, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Louw-Nida, Greek-English Lexicon based on semantic domains' href = '#LN'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If Bailly_Locutions_GR <> "" Then
            EmplacementDuFichier(318, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Valnono, Les expressions idiomatiques du grec biblique' href = '#BAB'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If


        If DefinitionUnitex <> "" And InStr(DefinitionUnitex, "Aucune entrée") = 0 Then
            EmplacementDuFichier(187, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Dictionnaire des Expressions Bibliques' href = '#DEXB'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_Woitrain <> "" Then
            EmplacementDuFichier(838, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Woitrain, Vocabulaire de Grec Ancien' href = '#WOI'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_Bailly <> "" Then
            EmplacementDuFichier(207, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Bailly, Abrégé du Dictionnaire Grec-Français' href = '#BAIL'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_VGT <> "" And InStr(V_VGT, "No entry") = 0 Then

            EmplacementDuFichier(212, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Moulton-Milligan, Vocabulary of the Greek Testament' href = '#MM'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_Dodson <> "" Then
            EmplacementDuFichier(780, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Dodson, Greek-English Lexicon of the New Testament' href = '#DOD'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If


        If V_Zodhiates <> "" And InStr(V_Zodhiates, "No Entry") = 0 Then
            EmplacementDuFichier(768, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Zodhiates, The Complete WordStudy Dictionary - New Testament' href = '#ZOD'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_MCDNT <> "" And InStr(V_MCDNT, "No Entry") = 0 Then
            EmplacementDuFichier(777, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Mounce, Concise Dictionary of the New Testament' href = '#MCDNT'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_DBLG <> "" Then
            EmplacementDuFichier(260, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Greek ' href = '#DBLG'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_TDNT <> "" And InStr(V_TDNT, "No Entry") = 0 Then
            EmplacementDuFichier(242, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Theological Dictionary of the New Testament, Abridged' href = '#TDNT'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_MotMGL <> "" Then
            EmplacementDuFichier(215, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Abbott-Smith, A manual Greek lexicon of the New Testament' href = '#AMGL'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If


        If V_Trench_SNT <> "" And InStr(V_Trench_SNT, "No Entry") = 0 Then
            EmplacementDuFichier(210, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Trench, Synonyms of the New Testament' href = '#TRC'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If Definition_LSJ_Entree <> "" Then
            EmplacementDuFichier(211, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Liddell-Scott-Jones, A Greek-Lexicon' href = '#LSJ'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_Strong_LXX <> "" And V_Strong_LXX <> "-" Then
            EmplacementDuFichier(219, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Liddell-Scott-Jones/Valnono, A Simplified Greek-Lexicon' href = '#INT'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_MLS <> "" Then
            EmplacementDuFichier(644, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Liddell-Scott-Jones, An Intermediate Greek-English Lexicon' href = '#MLS'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_Pape <> "" Then
            EmplacementDuFichier(840, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Pape, Handwörterbuch der griechischen Sprache' href = '#PAP'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_Vine_Def <> "" And V_Vine_Def <> "No Entry" Then
            EmplacementDuFichier(237, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Vine`s Expository of New Testament Words' href = '#VIN'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_Woodhouse <> "" Then
            EmplacementDuFichier(1015, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Woodhouse, English-Greek Dictionary' href = '#WOO'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_ECG_RechercheExhaustive <> "" Then
            EmplacementDuFichier(276, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Concordance Exhaustive des Corpus Grecs' href = '#ECG'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_DefRacineGrecque <> "" Or V_Derives <> "" Then
            EmplacementDuFichier(277, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Liste des dérivés' href = '#DER'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        If V_Sophoclès <> "No Entry" And V_Sophoclès <> "" Then
            EmplacementDuFichier(233, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Sophocles, Greek Lexicon of the Roman and Byzantine Periods from B.C. 146 to A.D. 1100 ' href = '#SOP'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

            ' TotalAncres is incremented here only, for the Sophocles icon.
            TotalAncres = TotalAncres + 1
        End If

        If Dictionnaire_Thayer_SNT <> "No Entry" Then
            EmplacementDuFichier(217, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Thayer, Greek-English Lexicon of the New Testament' href = '#THA'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If



        If Def_EQUIV_HEB <> "" And TitreStatsEquiv <> "" Then


            EmplacementDuFichier(449, Icone)
            AncreMenu1 = AncreMenu1 & " <a title = 'Equivalents hébreu/grecs (TOV)' href = '#BHSLXX'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        End If

        EmplacementDuFichier(170, Icone)
        AncreMenu1 = AncreMenu1 & " <a title = 'Bibliothèque' href = '#BIBLI'><img src=" & Chr(39) & Icone & Chr(39) & " border='0' width='38' height='57'/></a>"

        ' The menu ends with the total of sections added above, for example "<b>7</b> résultats."
        AncreMenu1 = AncreMenu1 & " </td>  </tr></table><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & "><b>" & TotalResultats.ToString & "</b> résultats.</td>  </tr></table><br>"

        Dim Blockquote_Strong_Synonymes As String = ""
        Dim Blockquote_Custer_Synonymes As String = ""
        Dim DefinitionMotGrec As String = V_FormesDuMot_BETA


        ' Drops the first character of the Beta Code form list. A list written ",a,b" becomes
        ' "a,b", which is then passed as the label of the instances chart.
        DefinitionMotGrec = Mid(DefinitionMotGrec, 2, DefinitionMotGrec.Length)


        Dim FichierExemples_GrecClassique As String = ""
        ' The file under id 221 is read in full; after its first two characters are removed, its
        ' lines become the data for the instances chart and its link.
        EmplacementDuFichier(221, FichierExemples_GrecClassique)
        Dim ExemplesGrecClassique As New StreamReader(FichierExemples_GrecClassique)
        Dim Exemples_GrecClassique As String = ExemplesGrecClassique.ReadToEnd
        ExemplesGrecClassique.Close()

        EmplacementDuFichier(222, FichierExemples_GrecClassique)
        Dim Locutions_NT As New StreamReader(FichierExemples_GrecClassique)
        Locutions_NT.ReadToEnd()
        Locutions_NT.Close()


        ' With concordance results, the summary block starts with the count text and, when
        ' present, a "Références" line for the Spicq references. Otherwise the block starts with
        ' the derivatives or the later lines.
        If NB_Instances <> "" Then

            V_Derives = Trim(V_Derives)
            V_Derives = Replace(V_Derives, " ", ", ",,,)
            V_Derives = Replace(V_Derives, ",,", ",",,,)

            If V_ECG_RechercheExhaustive.Length > 3000 Then
                V_ECG_RechercheExhaustive = Mid(V_ECG_RechercheExhaustive, 1, 3000) & "  <b><font color = 'red'><a title = 'Voir tous les résultats' href = '#ECG'>...</a><font color = 'black'></b>"
            End If

            If V_Spicq <> "" Then
                nombre_de_resultats = nombre_de_resultats & "<br><b><font color = 'red'>Références<font color = 'black'> </b> : " & V_Spicq
            End If


            Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<font color = 'black'></b><font size = '3'>" & nombre_de_resultats.ToString & "<font size = '3'></b>"
            Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<font color = 'black'></b><font size = '3'>" & nombre_de_resultats.ToString & "<font size = '3'></b>"


        End If


        ' ImageFind is the small search icon placed before the derivatives, etymology, synonyms,
        ' semantic-field and antonyms lines. Each of those links carries its argument in a
        ' '#*BGRLEM_...' fragment.
        Dim ImageFind As String = My.Application.Info.DirectoryPath & "\tools\pics\icopng\find.bmp"


        ' A non-empty 30K sample replaces both the affix equivalent and the derivatives text, so
        ' the summary line below shows the sample instead of the root and derivative lists.
        If V_Echantillon_30K_Grec <> "" Then

            EquivalentAffixe = V_Echantillon_30K_Grec
            V_DefRacineGrecque = V_Echantillon_30K_Grec

        End If


        ' The "Dérivés" line is added unless the text is empty or "No Entry". Its search link uses
        ' EquivalentAffixe with "|" turned into commas.
        If V_DefRacineGrecque <> "No Entry" And V_DefRacineGrecque <> "" Then

            EquivalentAffixe = Replace(EquivalentAffixe, "|", ", ",,,)

            If Not IsNothing(EquivalentAffixe) Then

                ' Lists longer than 200 characters are cut to 200, shown with a "++" link to the
                ' DER section, and the full-text line below is skipped by jumping to Sauter. For
                ' example, a 250-character list shows only its first 200 characters.
                If EquivalentAffixe.Length > 200 Then

                    EquivalentAffixe = Mid(EquivalentAffixe, 1, 200)
                    Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "</b><br><a href = '#*BGRLEM_" + EquivalentAffixe + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & EquivalentAffixe & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"
                    Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "</b><br><a href = '#*BGRLEM_" + EquivalentAffixe + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & EquivalentAffixe & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"
                    GoTo Sauter

                Else
                    If IsNothing(EquivalentAffixe) Then

                        Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "</b><br><a href = '#*BGRLEM_" + EquivalentAffixe + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & EquivalentAffixe & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"
                        Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "</b><br><a href = '#*BGRLEM_" + EquivalentAffixe + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & EquivalentAffixe & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"
                        GoTo Sauter

                    End If

                End If

            End If


            ' The full-length line shows the derivatives text with the joined " ;  ; " separators
            ' and the "BP :" label removed, while its search link still uses EquivalentAffixe.
            V_DefRacineGrecque = Replace(V_DefRacineGrecque, " ;  ; ", "",,,)
            V_DefRacineGrecque = Replace(V_DefRacineGrecque, "<font color = 'red'>BP<font color = 'black'> :", "",,,)

            Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "</b><br><a href = '#*BGRLEM_" + EquivalentAffixe + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & V_DefRacineGrecque & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"
            Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "</b><br><a href = '#*BGRLEM_" + EquivalentAffixe + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & V_DefRacineGrecque & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"

        End If
Sauter:

        ' The etymology line depends on RacineDuMot_Beta but displays V_EED, and its search link
        ' reuses EquivalentAffixe.
        If RacineDuMot_Beta <> "" Then

            Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><a href = '#*BGRLEM_" + EquivalentAffixe + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Etymologie</b><font color = 'black'> : " & V_EED

            Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><a href = '#*BGRLEM_" + EquivalentAffixe + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Etymologie</b><font color = 'black'> : " & V_EED

        End If

        ' Removes one trailing comma from the synonym list used in the search link; "x,a," becomes
        ' "x,a". A leading comma, as in ",a", is left in place.
        If Strings.Right(SynonymesGrecsRevu, 1) = "," Then

            SynonymesGrecsRevu = Mid(SynonymesGrecsRevu, 1, SynonymesGrecsRevu.Length - 1)

        End If

        ' The synonyms line is started only when V_Voysson holds a real entry, with a "Z" link to
        ' the ZOD section. Later synonym sources either join this line or start their own.
        If V_Voysson <> "" And V_Voysson <> "No Entry" Then
            Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><a href = '#*BGRLEM_" + SynonymesGrecsRevu + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Synonymes<font color = 'black'> </b> : " & V_Voysson & " (<a href = '#ZOD'>Z</a>) <b>  </b>"
            Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><a href = '#*BGRLEM_" + SynonymesGrecsRevu + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Synonymes<font color = 'black'> </b> : " & V_Voysson & " (<a href = '#ZOD'>Z</a>) <b>  </b>"

        End If

        ' When Voysson gave no synonyms line, the Vine origin starts its own "Synonymes" line;
        ' otherwise it is appended to that line after " ; ".
        If V_Vine_Origine <> "" Then

            ' On the joining path the Strong block appends the Vine origin, but the Custer block
            ' appends Resume_Antonymes from the Vine lookup. Only the Custer block is placed on
            ' the page.
            If V_Voysson <> "" And V_Voysson <> "No Entry" Then
                Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & " ; " & V_Vine_Origine & " (<a href = '#VIN'>V</a>)"
                Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & " ; " & Resume_Antonymes & " (<a href = '#VIN'>V</a>)"
            Else
                Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> : " & V_Vine_Origine & " (<a href = '#VIN'>V</a>)"
                Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> : " & V_Vine_Origine & " (<a href = '#VIN'>V</a>)"
            End If

        End If


        ' The test looks for the word "Synonymes" in the Custer block. If an earlier line already
        ' has it, the Custer entry joins that line after " ; " with a "(C)" mark; otherwise it
        ' opens a new "Synonymes" line.
        If Synonymes_Custer_EntreeHTML <> "" Then

            If InStr(Blockquote_Custer_Synonymes, "Synonymes") <> 0 Then
                Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & " ; " & Synonymes_Custer_EntreeHTML & " (C)"

                Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & " ; " & Synonymes_Custer_EntreeHTML & " (C)"
            Else
                Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> :" & Synonymes_Custer_EntreeHTML & " (C)"
                Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> :" & Synonymes_Custer_EntreeHTML & " (C)"
            End If

        End If


        ' Trench synonyms use the same join-or-start rule. Because the test checks for the word
        ' anywhere in the block, a Custer line added just above is enough to make Trench join it.
        If Synonymes_Trench_GR <> "" Then
            If InStr(Blockquote_Custer_Synonymes, "Synonymes") <> 0 Then
                Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & " ; " & Synonymes_Trench_GR
                Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & " ; " & Synonymes_Trench_GR

            Else
                Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> :" & Synonymes_Trench_GR
                Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> :" & Synonymes_Trench_GR

            End If
        End If


        ' Tidies the displayed block: doubled ", , " separators are collapsed, and a "No Entry
        ' (Z)" fragment followed by " ;" is removed.
        Blockquote_Custer_Synonymes = Replace(Blockquote_Custer_Synonymes, ", , ", ", ",,,)
        Blockquote_Custer_Synonymes = Replace(Blockquote_Custer_Synonymes, "No Entry (Z) <b>  </b> ;", "",,,)


        ' The semantic-field line shows the formatted domain with an "LN" jump link, and its
        ' search link carries Domaine_LN_Grec_Nombre. It is absent when the domain began with
        ' "93", because V_LN_Grec was cleared then.
        If V_LN_Grec <> "" Then
            Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><a href = '#*BGRLEM_" + Domaine_LN_Grec_Nombre + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Champ sémantique<font color = 'black'> </b> : " & V_LN_Grec & " (<a href = '#LN'>LN</a>)"
            Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><a href = '#*BGRLEM_" + Domaine_LN_Grec_Nombre + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Champ sémantique<font color = 'black'> </b> : " & V_LN_Grec & " (<a href = '#LN'>LN</a>)"
        End If

        ' Only the exact text "No Entry" hides the antonyms line; an empty result still adds the
        ' label with nothing after it.
        If V_Antonymes_Grecs <> "No Entry" Then
            Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><a href = '#*BGRLEM_" + V_Antonymes_Grecs + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Antonymes<font color = 'black'> </b> : " & V_Antonymes_Grecs
            Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><a href = '#*BGRLEM_" + V_Antonymes_Grecs + "'><img src='" + ImageFind + "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Antonymes<font color = 'black'> </b> : " & V_Antonymes_Grecs

        End If


        If V_ExpressionsGrecques <> "" Then
            Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><b><font color = 'red'>Expressions<font color = 'black'> </b> : " & V_ExpressionsGrecques
            Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><b><font color = 'red'>Expressions<font color = 'black'> </b> : " & V_ExpressionsGrecques
        End If

        Dim Papy As String = "<a href = '#*HTTP_http://papyri.info/search?STRING=(LEX+" & MorphoGrec & ")&no_caps=on&no_marks=on&target=text&DATE_MODE=LOOSE&DOCS_PER_PAGE=15'>Papyri.info</a>"

        Dim V_Def_TLG As String = Replace(V_FormesDuMot_BETA, ",", " OR ")
        Dim Locale_V_Def_TLG As String = ""
        If V_Def_TLG <> "" Then
            V_Def_TLG = "https://www.google.fr/webhp?sourceid=chrome-instant&ion=1&espv=2&ie=UTF-8#q=" & Mid(V_Def_TLG, 5, V_Def_TLG.Length) & "+site:http://greek-texts.example/ftp/greek.txt/&start=10"

        End If

        Dim TLG As String = "<a href = '#*HTTP_" & Locale_V_Def_TLG & "'>TLG</a>"
        Dim V_Def_REM As String = ""

        If V_Def_TLG <> "" Then
            V_Def_REM = "https://www.google.fr/webhp?sourceid=chrome-instant&ion=1&espv=2&ie=UTF-8#q=" & Mid(V_Def_TLG, 5, V_Def_TLG.Length) & "+site:http://remacle.org/"

        End If

        Dim Remacle As String = "<a href = '#*HTTP_" & V_Def_REM & "'>Remacle</a>"

        Dim RacineGrecBeta_Perseus As String = RacineLangueOriginale_BetaCode

        SuppressionPonctuationCaracteresSpeciauxLangues(RacineGrecBeta_Perseus)
        RacineGrecBeta_Perseus = Replace(RacineGrecBeta_Perseus, "j", "s",,,)

        Dim Perseus As String = "http://www.perseus.tufts.edu/hopper/morph?l=" & RacineGrecBeta_Perseus & "&la=greek"

        Dim Def_Perseus As String = "<a title = 'Définition' href = '#*HTTP_" & Perseus & "'>Perseus (D)</a>"

        Dim Phi As String = ""

        If V_Def_TLG <> "" Then
            Phi = "https://www.google.fr/webhp?sourceid=chrome-instant&ion=1&espv=2&ie=UTF-8#q=" & Mid(V_Def_TLG, 5, V_Def_TLG.Length) & "+site:site:http://epigraphy.packhum.org/inscriptions/main"

        End If

        Dim PCG As String = "<a href = '#*HTTP_" & Phi & "'>PHI Greek Inscriptions</a>"

        Dim Logeion As String = "http://logeion.uchicago.edu/index.html#" & MorphoGrec

        Dim Logeion_GR As String = "<a href = '#*HTTP_" & Logeion & "'>Λογειον</a>"


        Dim PhiloLogic As String = "http://perseus.uchicago.edu/perseus-cgi/search3torth?dbname=GreekFeb2011&lemma=" & MorphoGrec & "&OUTPUT=kwic&ORTHMODE=ORG&CONJUNCT=PHRASE&DISTANCE=3&author=&title=&POLESPAN=5&THMPRTLIMIT=1&KWSS=1&KWSSPRLIM=500&trsortorder=author%2C+title&editor=&pubdate=&language=&shrtcite=&filename=&genre=&sortorder=author%2C+title&dgdivhead=&dgdivtype=&dgsubdivwho=&dgsubdivn=&dgsubdivtag=&dgsubdivtype="


        Dim PhiloLogic_GR As String = "<a href = '#*HTTP_" & PhiloLogic & "'>PhiloLogic</a>"

        Dim Racine_Beta2 As String = RacineLangueOriginale_BetaCode
        Racine_Beta2 = Replace(Racine_Beta2, "j", "s",,,)

        Dim Perseus2 As String = "http://www.perseus.tufts.edu/hopper/searchresults?q=" & Racine_Beta2 & "&target=greek&doc="

        Dim Def_Perseus2 As String = "<a title = 'Concordance' href = '#*HTTP_" & Perseus2 & "'>Perseus (C)</a>"


        RacineGrecBeta_Perseus = Replace(RacineGrecBeta_Perseus, "^", "=",,,)
        Racine_Beta2 = Replace(Racine_Beta2, "^", "=",,,)


        Dim ferme As String = My.Application.Info.DirectoryPath & "\tools\pics\icopng\ferme.jpg"

        Dim END_Analogiciabiblique As String = "<img src=" & Chr(39) & ferme & Chr(39) & " border='0' width='10' height='10' />  "

        ' The related-words line uses the text filled earlier by Mots_Apparentes_NT.
        If V_MotApparenteGrec_Boisacq <> "" Then
            Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><b><font color = 'red'>Mots apparentés</b><font color = 'black'> : " & V_MotApparenteGrec_Boisacq
            Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><b><font color = 'red'>Mots apparentés</b><font color = 'black'> : " & V_MotApparenteGrec_Boisacq
        End If

        If Def_EQUIV_HEB <> "" Then
            ' The Hebrew equivalents are set in a Hebrew font and followed by a "++" jump to the
            ' BHSLXX anchor. The font is switched back to Gentium for the rest of the block.
            Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><b><font color = 'red'>Equivalents hébreux<font color = 'black'> </b> : <font face = 'SBL Hebrew' size = '4'>" & Strongutie_Hebreu & "</font><font face = 'Gentium' size = '3'><a href = '#BHSLXX' title = 'Détail'>&nbsp;++</a>"
            Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><b><font color = 'red'>Equivalents hébreux<font color = 'black'> </b> : <font face = 'SBL Hebrew' size = '4'>" & Strongutie_Hebreu & "</font><font face = 'Gentium' size = '3'><a href = '#BHSLXX' title = 'Détail'>&nbsp;++</a>"
        End If


        ' The Unicode word forms are appended with no label and no condition, so an empty result
        ' adds just a line break.
        Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br>" & V_FormesDuMot_UNICODE
        Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br>" & V_FormesDuMot_UNICODE

        If Exemples_GrecClassique <> "" Then
            ' The first two characters of the examples text are dropped before it is split on
            ' carriage returns. Each later element keeps the line feed that followed its CR.
            Exemples_GrecClassique = Mid(Exemples_GrecClassique, 3, Exemples_GrecClassique.Length)
        End If

        Dim Tableau() As String = Exemples_GrecClassique.Split(vbCr)

        ' The chart name "stats_instances" matches the image path set next, which the link below
        ' displays at 200×100.
        frmStats.AfficherStats_Personnalise(Tableau, "stats_instances", DefinitionMotGrec, False)

        Icone = My.Application.Info.DirectoryPath & "\tools\tmp\stats_instances.bmp"

        ' Spaces become underscores and CR-LF pairs become spaces so the data fits in one link
        ' fragment. For example, "a b" CR-LF "c d" becomes "a_b c_d".
        Exemples_GrecClassique = Replace(Exemples_GrecClassique, " ", "_",,,)

        Exemples_GrecClassique = Replace(Exemples_GrecClassique, vbCrLf, " ",,,)
        ' Chart links follow the pattern '#*STATS_<data>@<chart name>'. The title combines
        ' NB_Instances and the lemma, and the same form is used for the corpus, forms, usage and
        ' equivalents charts that follow.
        Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<br><a title = '" & NB_Instances & " pour " & MotRecherché & "' href = '#*STATS_" & Exemples_GrecClassique & "@stats_instances'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"
        Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<br><a title = '" & NB_Instances & " pour " & MotRecherché & "' href = '#*STATS_" & Exemples_GrecClassique & "@stats_instances'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"

        Icone = My.Application.Info.DirectoryPath & "\tools\tmp\corpus.bmp"


        Dim Tableau_des_corpus As String = ""

        ' Tableau_des_corpus is filled here and used as the data of the 'corpus' chart link.
        RecupererDonneesRepartionParCorpusGrec(Tableau_des_corpus)

        Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<a title = 'Répartition par corpus' href = '#*STATS_" & Tableau_des_corpus & "@corpus'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"
        Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<a title = 'Répartition par corpus' href = '#*STATS_" & Tableau_des_corpus & "@corpus'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"

        Icone = My.Application.Info.DirectoryPath & "\tools\tmp\stats_formes.bmp"
        ' The forms chart carries Occurrences_Totales from the form statistics computed earlier.
        Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "<a title = 'Formes de " & MotRecherché & "' href = '#*STATS_" & Occurrences_Totales & "@stats_formes'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"
        Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "<a title = 'Formes de " & MotRecherché & "' href = '#*STATS_" & Occurrences_Totales & "@stats_formes'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"

        Icone = My.Application.Info.DirectoryPath & "\tools\tmp\emplois.bmp"
        ' Emplois is the text read back from the clipboard after the usage statistics ran, with
        ' line breaks already flattened to spaces.
        Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "    <a title = 'Emplois de " & MotRecherché & "' href = '#*STATS_" & Emplois & "@stats_emplois'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"
        Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "    <a title = 'Emplois de " & MotRecherché & "' href = '#*STATS_" & Emplois & "@stats_emplois'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"

        Icone = My.Application.Info.DirectoryPath & "\tools\tmp\stats_equiv.bmp"
        Blockquote_Strong_Synonymes = Blockquote_Strong_Synonymes & "    <a title = 'Equivalents hébreux' href = '#*STATS_" & StatsEquiv & "@stats_equiv'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"
        Blockquote_Custer_Synonymes = Blockquote_Custer_Synonymes & "    <a title = 'Equivalents hébreux' href = '#*STATS_" & StatsEquiv & "@stats_equiv'><img src='" + Icone + "' border='0' width='200' height='100' /></a>"

        Blockquote_Strong_Synonymes = "</table><table width='' border='0'> <tr>    <td width='25'>&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & Blockquote_Strong_Synonymes & "</td>  </tr></table>"
        ' The leading "</table>" closes the table the header left open, and the block is then
        ' wrapped in its own table with a 25-wide spacer.
        Blockquote_Custer_Synonymes = "</table><table width='' border='0'> <tr>    <td width='25'>&nbsp;</td>    <td width=" & Chr(39) & Chr(39) & ">" & Blockquote_Custer_Synonymes & "</td>  </tr></table>"


        Blockquote_Strong_Synonymes = Replace(Blockquote_Strong_Synonymes, "</table>", "</xable>",,,)

        ' Final order of the page: header, icon menu, rule, summary block, rule, source sections,
        ' then twenty empty paragraphs. Only the Custer version of the summary block is used.
        HTML = AncreMenu & AncreMenu1 & "<hr>" & Blockquote_Custer_Synonymes & "<hr>" & HTML & "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>"


        ' Collapses ", ," anywhere in the assembled HTML, including the dictionary texts
        ' themselves.
        HTML = Replace(HTML, ", ,", ", ",,,)

        EmplacementDuFichier(198, Fichier)
        ' The stylesheet is prepended here, and the file is written under id 198 before frmWeb
        ' navigates to that same path, so the save has to come first.
        EnregistreCeDocument(Style & HTML, Fichier)

        Me.Text = ""

        frmWeb.ctlWeb.Navigate(Fichier)

        ' The results window becomes a child of frmMain, not of this form, and the MDI children
        ' are then tiled vertically.
        frmWeb.MdiParent = frmMain

        Dim Icone_H As New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        frmWeb.Icon = Icone_H

        frmWeb.Text = "Dictionnaire de Grec Biblique : " & MotRecherché

        frmWeb.Show()

        frmMain.LayoutMdi(MdiLayout.TileVertical)
        frmMain.Info.Text = "Dictionnaire de Grec Biblique : " & MotRecherché
        frmMain.Refresh()

        ' Clears the input box, then closes and disposes this form. Nothing in this form may be
        ' used after these calls.
        txtMot.Text = ""

        Me.Close()
        Me.Dispose()


' Target of the jump taken when a matching MDI child already exists; reaching it that way skips
' every lookup and leaves the form hidden.
Sortir:

    End Sub

End Class
