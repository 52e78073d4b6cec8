' Builds one HTML dictionary article for a Greek Strong number, saves it to a file and shows it in
' frmWeb. The method first calls many lexicon helpers, each filling a local string, and then turns
' every non-empty result into an anchored section appended to strReference2. It then builds an
' icon menu that re-tests the same conditions, so each menu link points at a section that exists.
' A summary block of derived words, synonyms, antonyms and statistics links goes between the menu
' and the sections. The method shares state with frmMain, frmStats, frmWeb and the system
' clipboard, and it closes and disposes its own form at the end.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    '********************************************
    '*********** CONSTRUCTION D'ARTICLE *********
    '**************** LEXIQUE GREC **************
    '********************************************

    Sub Lancer_Definition_Linguistique_Grec(ByVal strong As String)

        '1 - Variables
        frmMain.Info.Text = "Consultation du Dictionnaire Linguistique Grec en cours (G" & strong & ")..."
        ' An empty argument falls back to the hovered word in frmMain.txtMotSurvole. The status
        ' line above has already been written with the empty value, so it then shows "(G)".
        If strong = "" Then strong = frmMain.txtMotSurvole.Text

        ' Every result holder starts as an empty string. The section and menu tests further down
        ' rely on this, because they treat "" as "no entry" for sources whose lookups leave the
        ' string untouched.
        Dim CheminFichier As String = ""
        Dim AffContenuBiblio_Greek As String = ""
        Dim AffDefinitionSimplifiee As String = ""
        Dim fichierDeLarticle2 As String = ""
        Dim EnTete As String = ""
        Dim AffStr As String = ""
        Dim picture As String = ""
        Dim AffDefinition As String = ""
        Dim AffAG As String = ""
        Dim AffLSG As String = ""
        Dim Info_Morpho As String = ""
        Dim AffBailly As String = ""
        Dim grecutf8 As String = ""
        Dim MotCereAu As String = ""
        Dim AnalyseForme As String = ""
        Dim DefinitionM As String = ""
        Dim DefinitionL As String = ""
        Dim frlSA_temp As String = ""
        Dim RacinesExact As String = ""
        Dim EquivalentsHebreux As String = ""
        Dim DefinitionSimplifiee As String = ""
        Dim AffVGT As String = ""
        Dim AffOccurrences As String = ""
        Dim AffRacinesLE As String = ""
        ' This captures the value after the fallback on the hovered word but before the trim at
        ' 97. A later restore at 119 therefore brings back the untrimmed text. For example, with
        ' "1234 abc" the lookups use "1234", but a restore gives back "1234 abc".
        Dim strongInitial As String = strong
        Dim AffStrongComplet As String = ""
        Dim AffFormeMere As String = ""
        Dim FormesGrecques As String = ""
        Dim AffTotalOccur As String = ""
        Dim AffAutresFormes As String = ""
        Dim AffIdiomesAttiques As String = ""
        Dim AffTrench As String = ""
        Dim AffDBLG As String = ""
        Dim Synonyhmes2 As String = ""
        Dim AffSynonyhmes2 As String = ""
        Dim AffAntonymes_LN As String = ""
        Dim AffSOP As String = ""
        Dim AffThayer As String = ""
        Dim AffVine As String = ""
        Dim AffVineSyn As String = ""
        Dim AffTDNT As String = ""
        Dim DeriveTitre As String = ""
        Dim AffRacines As String = ""
        Dim AffExamPert As String = ""
        Dim DeriveStrong As String = ""
        Dim frlSA As String = ""
        Dim AffMounce As String = ""
        Dim Bionyme As String = ""
        Dim SYnonymestrench As String = ""
        Dim SYnonymestrenchdef As String = ""
        Dim AffVineSyn2 As String = ""
        ' plusdegrec2 counts the sections appended to strReference2, and the menu footer shows
        ' that count as the number of results.
        Dim ct As Integer = 0
        Dim plusdegrec2 As Integer = 0
        Dim AffConcordance As String = ""
        Dim AffParent As String = ""
        Dim Grecutf8_SS_NKJV_CAT As String = ""
        Dim AffSpicq As String = ""
        ' This style block is prepended to the saved page at 852. It makes every link black with
        ' no underline and red on hover, so the many internal "#..." links read as plain text.
        Dim CodeLienMorphoInfo As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Dim BP As String = ""
        Dim AnalyseMorpho As String = ""
        Dim PosPref As String = ""
        Dim PosSuff As String = ""
        Dim RacinesReference As String = ""
        Dim AffZodhiates As String = ""
        Dim AffMarsh As String = ""
        Dim AffDondys As String = ""
        Dim AffSIL As String = ""
        Dim AffBauer As String = ""
        Dim AffDodson As String = ""
        Dim AffWoitrain As String = ""
        Dim AffPape As String = ""
        Dim wk_ExpBib As String = ""

        ' The form is hidden before validation, so it stays hidden from here until the Close at
        ' 866.
        Me.Visible = False

        '2 - vérification du numéro Strong
        If IsNumeric(Mid(strong, 1, 1)) = False Then
            ' Only the first character is tested. "12a" passes, while an empty value gives Mid =
            ' "", which is not numeric, so the message is shown and the method returns before any
            ' lookup.
            MessageBox.Show("Pas de définition pour ce mot (Strong inconnu : " & strong & ").", "Dictionnaire Linguistique Grec", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Keeps the text up to the first space. For example, "1234 extra" becomes "1234", so every
        ' later helper receives just the number.
        If InStr(strong, " ") <> 0 Then strong = Trim(Mid(strong, 1, InStr(strong, " ") - 1))

        Dim strReference2 As String = ""

        '3 - traitement des définitions
        Definition_Strong_Simplifiee("grec", strong, AffDefinitionSimplifiee, AffDefinition, False)
        ' DefinitionSimplifiee keeps this headword for the page title, the header and several
        ' lookups. AffDefinitionSimplifiee is passed to the calls below.
        DefinitionSimplifiee = AffDefinitionSimplifiee
        ' wk_ExpBib is reduced to a single word here. That word is used only by Ajouter_DExB at
        ' 108, because 287 overwrites the variable with the file contents.
        wk_ExpBib = Trim(AffDefinition)
        Supprimer_ElementsInutiles_Definition(wk_ExpBib)
        ' The cut is made at the first comma and then at the first space. For example, "amour,
        ' charité" becomes "amour" after the comma cut, and "grand amour" becomes "grand" after
        ' the space cut.
        If InStr(wk_ExpBib, ",") <> 0 Then wk_ExpBib = Mid(wk_ExpBib, 1, InStr(wk_ExpBib, ",") - 1)
        If InStr(wk_ExpBib, " ") <> 0 Then wk_ExpBib = Mid(wk_ExpBib, 1, InStr(wk_ExpBib, " ") - 1)
        ' Only words longer than three characters are passed on. "amour" (5) is added, while "foi"
        ' (3) is skipped.
        If wk_ExpBib.Length > 3 Then Ajouter_DExB(wk_ExpBib)

        'définitions
        Definition_AMGL(strong, AffAG)
        Definition_DBLG(strong, AffDBLG)
        frmDicoGR.Definition_Woitrain(AffDefinitionSimplifiee, AffWoitrain)
        'affichage de l'analyse morphologique
        AnalyseMotGrec_Strong_New(AffDefinitionSimplifiee, Info_Morpho, "", strong, grecutf8, MotCereAu, AnalyseForme, AffRacinesLE)
        ' MotCereAu2 keeps grecutf8 as it is right after the morphological analysis, before the
        ' contraction retry at 237 may rewrite grecutf8. The LXX lookup at 123 therefore always
        ' sees the analysed form.
        Dim MotCereAu2 As String = grecutf8
        ' de_Strong keeps Info_Morpho for the affix analysis at 163 and for the affix-stripped
        ' link word derived from it.
        Dim de_Strong As String = Info_Morpho

        ' If strong is empty once the analysis call returns, the value captured at 40 is restored,
        ' so the remaining lookups still get a key.
        If strong = "" Then strong = strongInitial
        frmDicoGR.Definition_Bailly_New(AffDefinitionSimplifiee, AffBailly)
        Definition_MLS(MotCereAu, AffMounce)
        Definition_Dodson_DepuisStrong(strong, AffDondys, AffSIL, AffBauer, AffDodson)
        Definition_Strong_LXX(MotCereAu2, AffLSG)
        Dim libLSJ As String = ""
        frmDicoGR.Definition_LSJ(AffDefinitionSimplifiee, libLSJ)
        ' This first call fills only DefinitionL. The same helper is called again at 130 with
        ' other outputs to get the array for the domain section.
        LN_Domaines_Depuis_StrongNT(strong, "", DefinitionL, Nothing, Nothing)
        ' Only the text before the first pipe is kept. For example, "A|B" becomes "A".
        If InStr(DefinitionL, "|") <> 0 Then DefinitionL = Mid(DefinitionL, 1, InStr(DefinitionL, "|") - 1)
        Dim AffDomaines As String = ""
        Dim Analyse_PreSuf As String() = Nothing
        ' The second call passes an empty string for DefinitionL and reads back Analyse_PreSuf.
        ' Definition_LouwNida turns that array into AffDomaines, which is appended after
        ' DefinitionL in its section.
        LN_Domaines_Depuis_StrongNT(strong, "", "", Analyse_PreSuf, Nothing)
        Definition_LouwNida(Analyse_PreSuf, AffDomaines)
        ' DefinitionM and AffFormeMere, built from the cut DefinitionL, feed the "Champ
        ' sémantique" summary line at 780, where AffFormeMere is the link target.
        MiseEnForme_LN_DG(DefinitionL, DefinitionM, AffFormeMere)
        ' When DefinitionL begins with "93", DefinitionM is cleared, so the semantic-field line at
        ' 779 is not written. The domain section itself is unaffected.
        If Mid(DefinitionL, 1, 2) = "93" Then DefinitionM = ""
        Dim BHS As String = ""
        ' Three results are read back from this call. EquivalentsHebreux gates the equivalents
        ' section and summary line, Grecutf8_SS_NKJV_CAT is the Hebrew text shown at 798, and BHS
        ' is passed on to the graph call at 463.
        EquivalentsHebreuxGrec("hébreu", strong, AffDefinitionSimplifiee, EquivalentsHebreux, BHS, 0, Grecutf8_SS_NKJV_CAT)

        Definition_VGT(strong, AffVGT)
        Definition_ZOD(strong, AffZodhiates)
        Definition_MCDNT(strong, AffMarsh)
        Definition_TDNT(strong, AffTDNT)
        frmDicoGR.Definition_Pape(DefinitionSimplifiee, AffPape)

        ' Of these outputs, only frlSA_temp is read further down. It is the fallback derived list
        ' used at 183-197 and cleaned again at 689.
        TrouverDerives_Strong("grec", AffDefinitionSimplifiee, strong, RacinesExact, frlSA_temp)
        ' DeriveTitre, DeriveStrong and AffParent feed the derived-words section at 487 and the
        ' summary. AffRacines only decides whether the Etymologie line is written.
        RacinesGrecques_Decomposees(strong, DeriveTitre, AffRacines, DeriveStrong, AffParent)

        '4 - synonymes
        Dim AffSynonyme As String = ""
        Dim synonymeParttrouve2 As String = ""
        Synonymes_Grecs(strong, Synonyhmes2, synonymeParttrouve2, AffSynonyhmes2)
        ' The value "No Entry" counts as missing, the same as an empty string. AffSynonyme becomes
        ' the link target of the synonym line at 735.
        If AffSynonyhmes2 <> "" And AffSynonyhmes2 <> "No Entry" Then AffSynonyme = Synonyhmes2

        'recherche des bionymes dans le dictionnaire des synonymes de Custer
        Dim Bionyme2 As String = ""
        Synonymes_Custer(strong, Bionyme, Bionyme2)
        If Bionyme <> "" Then
            ' The join is made even when AffSynonyme is still empty, which then gives a leading
            ' comma. A trailing comma is trimmed at 731.
            AffSynonyme = AffSynonyme & "," & Bionyme2
        End If
        Synonymes_Trench(strong, SYnonymestrench, SYnonymestrenchdef)
        If SYnonymestrench <> "" Then
            AffSynonyme = AffSynonyme & "," & SYnonymestrenchdef
        End If

        ' PosSuff and PosPref come back as text and are turned into numbers with Val just below.
        ' Non-numeric text gives 0, which skips the stripping.
        AnalyserGrec(de_Strong, AnalyseMorpho, PosSuff, PosPref)
        Dim MotCereAuSansAffix As String = de_Strong
        Dim PosPrefixe As Integer = CInt(Val(PosPref))
        Dim LongSuffixe As Integer = CInt(Val(PosSuff))
        ' PosSuff is used as a count of characters to remove from the end. For example, "abcdefgh"
        ' with "2" becomes "abcdef".
        If LongSuffixe > 0 And MotCereAuSansAffix <> "" Then
            MotCereAuSansAffix = Mid(MotCereAuSansAffix, 1, MotCereAuSansAffix.Length - LongSuffixe)
        End If
        ' PosPref is used as the starting position of the part to keep. For example, "abcdef" with
        ' "3" gives Mid(...,3,6) = "cdef". A length past the end simply returns the rest of the
        ' string.
        If PosPrefixe > 0 And MotCereAuSansAffix <> "" Then
            MotCereAuSansAffix = Mid(MotCereAuSansAffix, PosPrefixe, MotCereAuSansAffix.Length)
        End If

        'BP
        Dim racinePrimaire As String = ""
        EmplacementDuFichier(766, racinePrimaire)
        ' Accents are removed from the stripped word before it is placed in the ROOTFINDER link
        ' target on the next line.
        EnleverAccentsGrec_BetaCode(MotCereAuSansAffix)
        ' RacinesReference is only used as the trailing icon of the derived-words section at 487.
        RacinesReference = "<a title = 'Cliquez pour ouvrir Root Finder' href = '#*ROOTFINDER_" & MotCereAuSansAffix & "*'><img height = '10' width = '10' border = '0' src = '" & racinePrimaire & "'/></a>"
        RacinesGrecques_BP(True, AffDefinitionSimplifiee, strong, "", BP, Nothing, Nothing, 0)

        'dérivés
        frlSA = BP
        ' If BP is empty, the fallback first takes frlSA_temp into both frlSA and BP, provided it
        ' differs from the headword. DeriveTitre then replaces frlSA whenever it differs from the
        ' headword, including when DeriveTitre is empty.
        If frlSA = "" Then
            If frlSA_temp <> "" And frlSA_temp <> DefinitionSimplifiee Then
                frlSA = frlSA_temp
                BP = frlSA_temp
            End If
            ' Example: with BP "", frlSA_temp "x y" and DeriveTitre "", frlSA first becomes "x y"
            ' and then "" again, while BP keeps "x y".
            If DeriveTitre <> DefinitionSimplifiee Then
                frlSA = DeriveTitre
            End If
        End If

        ' Pipes become list commas. For example, "c|d" becomes "c, d".
        BP = Replace(BP, "|", ", ")
        ' frlSA_temp is cleared when it is only the headword. This keeps the word out of its own
        ' derived list and out of the test at 484.
        If frlSA_temp = DefinitionSimplifiee Then frlSA_temp = ""
        frlSA_temp = Replace(frlSA_temp, " ", ", ")
        If frlSA_temp <> "" Then
            ' The fallback list goes in front, separated by " ; ". For example, frlSA_temp "a b"
            ' and BP "c|d" give "a, b ; c, d".
            BP = frlSA_temp & " ; " & BP
        End If

        'antonymes de Louw-Nida
        Antonymes_Grecs(strong, AffAntonymes_LN, "")

        'SPICQ
        References_Spicq(strong, AffSpicq)
        'TRENCH
        Trench_SNT(strong, AffTrench)

        'VINE
        Vine(strong, AffVine, AffVineSyn, AffVineSyn2)

        'sophocles
        frmDicoGR.Definition_Sophocles_New(DefinitionSimplifiee, AffSOP)

        'THAYER
        Thayer(strong, AffDefinitionSimplifiee, AffThayer)

        'concordance des corpus grecs
        Afficher_Concordance_CorpusGrecs(strong, AffExamPert, AffOccurrences, AffConcordance)
        Clipboard.Clear()
        ' Clipboard.SetText throws ArgumentNullException for an empty string, so it is only
        ' called when AffConcordance holds text. The Clear above also discards whatever the user
        ' had on the clipboard.
        If AffConcordance <> "" Then Clipboard.SetText(AffConcordance)
        ' The clipboard already holds AffConcordance as it was before this formatting call.
        ' Fromatge at 231 reads the clipboard, not this variable.
        MiseEnScript_ConcNT(AffConcordance)
        Ajouter_Bibli_Serie("#Dictionnaires / grec")
        ' frmStats is hidden while the word-usage statistics are produced, under the key "G" &
        ' strong & "_X". For example, strong "26" gives "G26_X".
        frmStats.Visible = False
        frmRTF.Afficher_Stats_Emplois_Mot(DefinitionSimplifiee, "G" & strong & "_X")
        Definition_Strong_Complet("grec", strong, AffStrongComplet)
        ' The form is closed and disposed right after use. frmStats is a default form instance, so
        ' its use at 809 goes through a new instance.
        frmStats.Close()
        frmStats.Dispose()
        ' Fromatge is whatever text is on the clipboard after the stats and Strong calls. It
        ' becomes the data of the emplois link at 833.
        Dim Fromatge As String = Clipboard.GetText()
        ' Line breaks become spaces because the text is placed inside an href attribute.
        Fromatge = Replace(Fromatge, vbCrLf, " ")

        '5 - formes du mot grec
        FormesUniGrecques_APartirDuLemmeBeta(grecutf8, FormesGrecques, AffTotalOccur)
        ' This retry runs only when no forms were found and the lemma ends in "w". The final "w"
        ' is replaced by "omai", so "abcw" becomes "abcomai", and the lookup is repeated with the
        ' same outputs.
        If FormesGrecques = "" And Strings.Right(grecutf8, 1) = "w" Then 'contraction
            grecutf8 = Mid(grecutf8, 1, grecutf8.Length - 1) & "omai"
            FormesUniGrecques_APartirDuLemmeBeta(grecutf8, FormesGrecques, AffTotalOccur)
        End If
        ' AffAutresFormes is the data of the forms statistics link at 828.
        Stats_Formes_MotsGrecs(FormesGrecques, AffAutresFormes, "")

        ' *** IDIOMES***
        Idiomes_Grecs(Info_Morpho, AffIdiomesAttiques)

        'expressions idiomatiques du grec biblique
        Dim ExpressionBib2 As String = ""
        ExpressionsIdiomatiques_Grec_DepuisStrong("NT", strong, ExpressionBib2)

        '6 - construction des articles
        'Strong
        If AffStrongComplet <> "" Then
            ' Each section follows the same pattern: an icon path from EmplacementDuFichier, a
            ' named anchor that the menu links to, a bold title, and the content in a table whose
            ' 39-pixel first cell indents it. The counter is then incremented.
            EmplacementDuFichier(205, picture)
            AffStr = "<br> <a name = 'STR'><p align = 'justify'><a title = 'Strong' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>J. Strong, Lexique grec-français</b>"
            ' strong is already a String, so ToString only returns the same text.
            Dim contenu_Str As String = "<p align = 'justify'><b><font color = 'red'>STR n°" & strong.ToString & "</b><font color = 'black'> : " & AffStrongComplet & "<br>"
            Dim aff01 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_Str & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff01
            ' Any section added or removed here needs the matching menu block at 539-666 with the
            ' same condition. Otherwise a menu icon points at a missing anchor, or a section has
            ' no icon.
            plusdegrec2 = plusdegrec2 + 1
        End If

        'Louw-Nida
        If DefinitionL <> "" Then
            ' A pipe is prefixed so the first entry gets the same blue break-and-dash marker that
            ' the Replace gives every pipe. The result is still non-empty for the menu test at
            ' 544.
            DefinitionL = "|" & DefinitionL
            DefinitionL = Replace(DefinitionL, "|", "<font color = 'blue'><br> &#8212; ")
            EmplacementDuFichier(213, picture)
            AffStr = "<br> <a name = 'LN'><p align = 'justify'><a title = 'Louw-Nida' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Louw-Nida, Greek-English Lexicon based on semantic domains</b>"
            Dim contenu_DG As String = DefinitionL & AffDomaines
            Dim aff01A As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_DG & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff01A
            plusdegrec2 = plusdegrec2 + 1
        End If

        'expressions idiomatiques du grec biblique
        If ExpressionBib2 <> "" Then
            EmplacementDuFichier(318, picture)
            AffStr = "<br> <a name = 'BAB'><p align = 'justify'><a title = 'Valnono, Les expressions idiomatiques du grec biblique' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Valnono, Les expressions idiomatiques du grec biblique</b>"
            Dim contenu_BSDG As String = ExpressionBib2
            Dim aff01B As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_BSDG & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff01B
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        Dim xmlFichier As String = ""
        EmplacementDuFichier(189, xmlFichier)

        '////////////////////////////////////
        'DEXB (Expressions Bibliques)
        LitToutCeDocument(xmlFichier, wk_ExpBib)
        ' Everything up to and including the first "<br>" is dropped. For example,
        ' "Titre<br>texte" becomes "texte". Without a "<br>", InStr gives 0 and Mid starts at 4,
        ' so the first three characters are dropped.
        wk_ExpBib = Mid(wk_ExpBib, InStr(wk_ExpBib, "<br>") + 4)
        ' The text "Aucune entrée" marks a missing entry. The menu test at 555 repeats this exact
        ' condition.
        If wk_ExpBib <> "" And InStr(wk_ExpBib, "Aucune entrée") = 0 Then
            EmplacementDuFichier(187, picture)
            AffStr = "<br> <a name = 'DEXB'><p align = 'justify'><a title = 'Dictionaire des Exbressions Bibliques' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Dictionnaire des Expressions Bibliques</b>"
            Dim contenu_DEXB As String = wk_ExpBib
            Dim aff01C As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_DEXB & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff01C
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'Swanson
        If AffDBLG <> "" Then
            EmplacementDuFichier(260, picture)
            AffStr = "<br> <a name = 'DBLG'><p align = 'justify'><a title = 'Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Greek' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Greek</b>"
            Dim contenu_OLG As String = AffDBLG
            Dim aff01C2 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_OLG & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff01C2
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'Bailly
        If AffBailly <> "" Then
            EmplacementDuFichier(207, picture)
            AffStr = "<br> <a name = 'BAIL'><p align = 'justify'><a title = 'Bailly' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Bailly, Abrégé du Dictionnaire Grec-Français</b>"
            Dim contenu_BAI As String = AffBailly
            Dim aff02 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_BAI & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff02
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'Moulton-Milligan
        If AffVGT <> "" And InStr(AffVGT, "No entry") = 0 Then
            ' InStr compares according to the file's Option Compare setting. These VGT tests look
            ' for "No entry", while the Zodhiates, Mounce, Trench and TDNT tests look for "No
            ' Entry".
            EmplacementDuFichier(212, picture)
            AffStr = "<br> <a name = 'MM'><p align = 'justify'><a title = 'Moulton-Milligan' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Moulton-Milligan, Vocabulary of the Greek Testament</b>"
            Dim contenu_MM As String = AffVGT
            Dim aff03 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_MM & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff03
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'Dodson
        If AffDodson <> "" Then
            EmplacementDuFichier(780, picture)
            AffStr = "<br> <a name = 'DOD'><p align = 'justify'><a title = 'Dodson' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Dodson, Greek-English Lexicon of the New Testament</b>"
            Dim contenu_DOD As String = AffDodson
            Dim aff03B As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_DOD & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff03B
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'Zodhiates
        If AffZodhiates <> "" And InStr(AffZodhiates, "No Entry") = 0 Then
            EmplacementDuFichier(768, picture)
            AffStr = "<br> <a name = 'ZOD'><p align = 'justify'><a title = 'Zodhiates' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Zodhiates, The Complete WordStudy Dictionary - New Testament</b>"
            Dim contenu_ZOD As String = AffZodhiates
            Dim aff03C As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_ZOD & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff03C
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'Woitrain
        If AffWoitrain <> "" Then
            EmplacementDuFichier(838, picture)
            AffStr = "<br> <a name = 'WOI'><p align = 'justify'><a title = 'Woitrain' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Woitrain, Vocabulaire de Grec Ancien</b>"
            Dim contenu_Wo As String = AffWoitrain
            Dim aff03n As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_Wo & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff03n
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'Mounce
        If AffMarsh <> "" And InStr(AffMarsh, "No Entry") = 0 Then
            EmplacementDuFichier(777, picture)
            AffStr = "<br> <a name = 'MCDNT'><p align = 'justify'><a title = 'Mounce' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Mounce, Concise Dictionary of the New Testament</b>"
            Dim contenu_CDNT As String = AffMarsh
            Dim aff04 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_CDNT & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff04
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'trench
        If AffTrench <> "" And InStr(AffTrench, "No Entry") = 0 Then
            EmplacementDuFichier(210, picture)
            AffStr = "<br> <a name = 'TRC'><p align = 'justify'><a title = 'Trench, Synonyms of the New Testament' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Trench, Synonyms of the New Testament</b>"
            Dim contenu_TRC As String = AffTrench
            Dim aff05 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_TRC & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff05
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'TDNT
        If AffTDNT <> "" And InStr(AffTDNT, "No Entry") = 0 Then
            EmplacementDuFichier(242, picture)
            AffStr = "<br> <a name = 'TDNT'><p align = 'justify'><a title = 'Theological Dictionary of the New Testament, Abridged' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Theological Dictionary of the New Testament, Abridged</b>"
            Dim contenu_TDNT As String = AffTDNT
            Dim aff06 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_TDNT & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff06
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'AMGL
        If AffAG <> "" Then
            EmplacementDuFichier(215, picture)
            AffStr = "<br> <a name = 'AMGL'><p align = 'justify'><a title = 'Abbott-Smith' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Abbott-Smith, A manual Greek lexicon of the New Testament</b>"
            Dim contenu_AMGL As String = AffAG
            Dim aff07 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_AMGL & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff07
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'lsj
        If libLSJ <> "" Then
            EmplacementDuFichier(211, picture)
            AffStr = "<br> <a name = 'LSJ'><p align = 'justify'><a title = 'LSJ' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Liddell-Scott-Jones, A Greek-Lexicon</b>"
            Dim contenu_LSJ As String = libLSJ
            Dim aff08 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_LSJ & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff08
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'LSJ simplifiée
        If AffLSG <> "" And AffLSG <> "-" Then
            EmplacementDuFichier(219, picture)
            AffStr = "<br> <a name = 'INT'><p align = 'justify'><a title = 'LSJ simplifié' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Liddell-Scott-Jones/Valnono, A Simplified Greek-Lexicon</b>"
            Dim contenu_LSJAbreg As String = AffLSG
            Dim aff08b As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_LSJAbreg & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff08b
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'MLS
        If AffMounce <> "" Then
            EmplacementDuFichier(644, picture)
            AffStr = "<br> <a name = 'MLS'><p align = 'justify'><a title = 'Liddell & Scott, An Intermediate Greek-English Lexicon' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Liddell & Scott, An Intermediate Greek-English Lexicon</b>"
            Dim contenu_MLS As String = AffMounce
            Dim aff09 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_MLS & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff09
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'pape
        If AffPape <> "" Then
            EmplacementDuFichier(840, picture)
            AffStr = "<br> <a name = 'PAP'><p align = 'justify'><a title = 'Pape, Handwörterbuch der griechischen Sprache' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Pape, Handwörterbuch der griechischen Sprache</b>"
            Dim contenu_AffPape As String = AffPape
            Dim aff09b As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_AffPape & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff09b
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'Vine
        If AffVine <> "" And AffVine <> "No Entry" Then
            EmplacementDuFichier(237, picture)
            AffStr = "<br> <a name = 'VIN'><p align = 'justify'><a title = 'Vine`s Expository of New Testament Words' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Vine's Expository Dictionary of New Testament Words</b>"
            Dim contenuVinfr As String = AffVine
            Dim AffVinfr As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenuVinfr & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & AffVinfr
            plusdegrec2 = plusdegrec2 + 1                                                                        'addition du nombre de commentaires trouvés
        End If

        'ECG
        If AffExamPert <> "" Then
            ' Every red font tag gets a line break in front of it, so each red-marked item in the
            ' concordance starts on its own line.
            Dim premierTiret As String = AffExamPert
            ' This section is built before the 3000-character cut at 692, so it carries the full
            ' concordance text.
            premierTiret = Replace(premierTiret, "<font color = 'red'>", "<br><font color = 'red'>")
            EmplacementDuFichier(276, picture)
            AffStr = "<br> <a name = 'ECG'><p align = 'justify'><a title = 'Concordance Exhaustive des Corpus Grecs' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Concordance Exhaustive des Corpus Grecs</b>"
            Dim contenuExamPert As String = premierTiret
            Dim AffExamPert2 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''><p align = 'justify'>" & contenuExamPert & "</p></td>  </tr></table>"
            strReference2 = strReference2 & AffStr & AffExamPert2
            plusdegrec2 = plusdegrec2 + 1
        End If

        ' strong_V1_DER_MO_BMP becomes the data of the equivalents statistics link at 838.
        ' strong_V1_DER_CO is the content of the LXX/BHS section.
        Dim strong_V1_DER_MO_BMP As String = ""
        Dim strong_V1_DER_CO As String = ""
        'DER
        Generer_Graphique_Equiv_LXXBHS(strong, BHS, strong_V1_DER_MO_BMP, strong_V1_DER_CO)

        'AFFICHAGE des EQUIVALENTS LXX/BHS
        If EquivalentsHebreux <> "" Then
            'BHS
            EmplacementDuFichier(449, picture)
            ' Any exception from Scripturize or the Replace is discarded. The section is then
            ' still added whenever strong_V1_DER_CO is non-empty.
            Try
                Scripturize(strong_V1_DER_CO)
                strong_V1_DER_CO = Replace(strong_V1_DER_CO, "*LSG", "*LXX")
            Catch ex As Exception
            End Try
            ' The menu test at 659 requires both EquivalentsHebreux and this string, so it mirrors
            ' the nested conditions used here.
            If strong_V1_DER_CO <> "" Then
                AffStr = "<br> <a name = 'BHSLXX'><p align = 'justify'><a title = 'Equivalents hébreux et grecs' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Tov, The Parallel Aligned Text of the Greek and Hebrew Bible</b>"
                Dim contenu_LXXBHS As String = strong_V1_DER_CO
                Dim aff11 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_LXXBHS & "</td>  </tr></table>"
                strReference2 = strReference2 & AffStr & aff11
                plusdegrec2 = plusdegrec2 + 1
            End If
        End If

        'dérivés
        If BP <> "" Or frlSA_temp <> "" Then
            ' This test matches the one at 643. Once BP is rebuilt on 487 it is never empty, so
            ' the menu test stays true.
            EmplacementDuFichier(277, picture)
            AffStr = "<br> <a name = 'DER'><p align = 'justify'><a title = 'Liste des dérivés' href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Valnono, Dérivés grecs</b>"
            ' The line is assembled as title, Strong list, a red "BP" label, BP and the
            ' root-finder icon. The summary at 717-718 later strips the label parts back out of
            ' this same BP.
            BP = DeriveTitre & " ; " & DeriveStrong & " ; <font color = 'red'>BP<font color = 'black'> : " & BP & " " & RacinesReference
            BP = Replace(BP, vbCrLf, "")
            BP = Replace(BP, vbCr, "")
            BP = Replace(BP, vbLf, "")
            BP = Replace(BP, ",", ", ")
            BP = Replace(BP, " ;  ; <font color = 'red'>BP<font color = 'black'> : ", ", ")
            ' For example, ", c, d" becomes " c, d", and the Trim on 494 removes the remaining
            ' space.
            If Mid(BP, 1, 1) = "," Then BP = Mid(BP, 2, BP.Length)
            Dim contenuURefUfr As String = Trim(BP)
            Dim AffURefUfr As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenuURefUfr & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & AffURefUfr
            plusdegrec2 = plusdegrec2 + 1
        End If

        'sophocles
        If AffSOP <> "No Entry" And AffSOP <> "" Then
            ' Both "No Entry" and "" hide this section, and the menu test at 648 is the same.
            EmplacementDuFichier(233, picture)
            AffStr = "<br> <a name = 'SOP'><p align = 'justify'><a title = 'Sophocles, Greek Lexicon of the Roman and Byzantine Periods from B.C. 146 to A.D. 1100'  href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Sophocles, Greek Lexicon of the Roman and Byzantine Periods from B.C. 146 to A.D. 1100 </b>"
            Dim contenu_LXXBPGRAPH As String = AffSOP
            Dim aff13 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_LXXBPGRAPH & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff13
            plusdegrec2 = plusdegrec2 + 1
        End If

        'THA
        If AffThayer <> "No Entry" Then
            ' This section is skipped only when AffThayer is exactly "No Entry". An empty
            ' AffThayer still adds it, and the menu test at 654 behaves the same way.
            EmplacementDuFichier(217, picture)
            AffStr = "<br> <a name = 'THA'><p align = 'justify'><a title = 'Thayer, Greek-English Lexicon of the New Testament'  href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Thayer, Greek-English Lexicon of the New Testament</b>"
            Dim contenu_Thayer As String = AffThayer
            Dim aff12 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & contenu_Thayer & "</td>  </tr></table>"
            strReference2 = strReference2 & AffStr & aff12
            plusdegrec2 = plusdegrec2 + 1
        End If

        'Bibliothèque
        EmplacementDuFichier(171, CheminFichier)
        ' The whole file is read at once. If the file is missing, the StreamReader constructor
        ' throws and the method stops before anything is saved.
        Dim strRef As New IO.StreamReader(CheminFichier)
        AffContenuBiblio_Greek = strRef.ReadToEnd
        strRef.Close()
        Dim aff14 As String = ""
        ' This section has no condition, so plusdegrec2 is at least 1 and the menu always ends
        ' with this icon.
        aff14 = aff14 & "<br>" & AffContenuBiblio_Greek
        EmplacementDuFichier(170, picture)
        AffStr = "<br> <a name = 'BIBLI'><p align = 'justify'><a title = 'Bibliothèque'  href = '#'><img src='" & picture & "' border='0' width='38' height='57' /></a>  <b>Bibliothèque</b>"
        Dim aff15 As String = "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & aff14 & "</td>  </tr></table>"
        strReference2 = strReference2 & AffStr & aff15
        plusdegrec2 = plusdegrec2 + 1

        'AFFICHAGE DU MENU ET DES DONNéES
        fichierDeLarticle2 = strReference2
        ' The table opened here is closed by the "</table>" that begins AffSynonymes at 843, which
        ' sits between the menu and the summary.
        EnTete = "<a name = 'menu'><table width='' border='0'><font face = 'SBL Greek' size = '7' color = 'blue'>" & DefinitionSimplifiee & "</font><br><font face = 'Gentium' size = '3' color = 'red'><i><b>" & AffDefinition & "</b></i><font size = '3'><br>"
        ' MenuCourt opens an 800-pixel table whose second cell collects one icon link per section.
        ' The order of the icons differs from the order of the sections.
        Dim MenuCourt As String = "<br><table width='800' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>"

        'MENU
        If AffStrongComplet <> "" Then    'strong
            ' The menu blocks re-fetch the same icon numbers as their sections, so each icon
            ' matches the one shown at its anchor.
            EmplacementDuFichier(205, picture)
            MenuCourt = MenuCourt & " <a title = 'Strong, Lexique grec-français du Nouveau Testament' href = '#STR'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        ' DefinitionL was rewritten at 262-263 but stays non-empty, so this test still matches the
        ' section condition.
        If DefinitionL <> "" Then       'Louw-Nida
            EmplacementDuFichier(213, picture)
            MenuCourt = MenuCourt & " <a title = 'Louw-Nida, Greek-English Lexicon based on semantic domains' href = '#LN'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If ExpressionBib2 <> "" Then        'EXPRESSIONS BIBLIQUES GREC
            EmplacementDuFichier(318, picture)
            MenuCourt = MenuCourt & " <a title = 'Valnono, Les expressions idiomatiques du grec biblique' href = '#BAB'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        'dico expressions bibliques
        If wk_ExpBib <> "" And InStr(wk_ExpBib, "Aucune entrée") = 0 Then
            EmplacementDuFichier(187, picture)
            MenuCourt = MenuCourt & " <a title = 'Dictionnaire des Expressions Bibliques' href = '#DEXB'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        'Woitrain
        If AffWoitrain <> "" Then
            EmplacementDuFichier(838, picture)
            MenuCourt = MenuCourt & " <a title = 'Woitrain, Vocabulaire de Grec Ancien' href = '#WOI'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffBailly <> "" Then
            EmplacementDuFichier(207, picture)                       'Abrégé Dictionnaire Grec-français
            MenuCourt = MenuCourt & " <a title = 'Bailly, Abrégé du Dictionnaire Grec-Français' href = '#BAIL'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffVGT <> "" And InStr(AffVGT, "No entry") = 0 Then
            EmplacementDuFichier(212, picture)
            MenuCourt = MenuCourt & " <a title = 'Moulton-Milligan, Vocabulary of the Greek Testament' href = '#MM'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffDodson <> "" Then
            EmplacementDuFichier(780, picture)
            MenuCourt = MenuCourt & " <a title = 'Dodson, Greek-English Lexicon of the New Testament' href = '#DOD'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffZodhiates <> "" And InStr(AffZodhiates, "No Entry") = 0 Then
            EmplacementDuFichier(768, picture)
            MenuCourt = MenuCourt & " <a title = 'Zodhiates, The Complete WordStudy Dictionary - New Testament' href = '#ZOD'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffMarsh <> "" And InStr(AffMarsh, "No Entry") = 0 Then
            EmplacementDuFichier(777, picture)
            MenuCourt = MenuCourt & " <a title = 'Mounce, Concise Dictionary of the New Testament' href = '#MCDNT'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffDBLG <> "" Then
            EmplacementDuFichier(260, picture)
            MenuCourt = MenuCourt & " <a title = 'Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Greek ' href = '#DBLG'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        'tdnt
        If AffTDNT <> "" And InStr(AffTDNT, "No Entry") = 0 Then
            EmplacementDuFichier(242, picture)
            MenuCourt = MenuCourt & " <a title = 'Theological Dictionary of the New Testament, Abridged' href = '#TDNT'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffAG <> "" Then
            EmplacementDuFichier(215, picture)
            MenuCourt = MenuCourt & " <a title = 'Abbott-Smith, A manual Greek lexicon of the New Testament' href = '#AMGL'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffTrench <> "" And InStr(AffTrench, "No Entry") = 0 Then
            EmplacementDuFichier(210, picture)
            MenuCourt = MenuCourt & " <a title = 'Trench, Synonyms of the New Testament' href = '#TRC'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If libLSJ <> "" Then
            EmplacementDuFichier(211, picture)
            MenuCourt = MenuCourt & " <a title = 'Liddell-Scott-Jones, A Greek-Lexicon' href = '#LSJ'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffLSG <> "" And AffLSG <> "-" Then
            EmplacementDuFichier(219, picture)
            MenuCourt = MenuCourt & " <a title = 'Liddell-Scott-Jones/Valnono, A Simplified Greek-Lexicon' href = '#INT'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffMounce <> "" Then
            EmplacementDuFichier(644, picture)
            MenuCourt = MenuCourt & " <a title = 'Liddell-Scott-Jones, An Intermediate Greek-English Lexicon' href = '#MLS'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        'pape
        If AffPape <> "" Then
            EmplacementDuFichier(840, picture)
            MenuCourt = MenuCourt & " <a title = 'Pape, Handwörterbuch der griechischen Sprache' href = '#PAP'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffVine <> "" And AffVine <> "No Entry" Then
            EmplacementDuFichier(237, picture)                       'Vines
            MenuCourt = MenuCourt & " <a title = 'Vine`s Expository of New Testament Words' href = '#VIN'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffExamPert <> "" Then
            EmplacementDuFichier(276, picture)                       'concordances
            MenuCourt = MenuCourt & " <a title = 'Concordance Exhaustive des Corpus Grecs' href = '#ECG'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If BP <> "" Or frlSA_temp <> "" Then
            EmplacementDuFichier(277, picture)                       'dérivés
            MenuCourt = MenuCourt & " <a title = 'Liste des dérivés' href = '#DER'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        If AffSOP <> "No Entry" And AffSOP <> "" Then
            EmplacementDuFichier(233, picture)
            MenuCourt = MenuCourt & " <a title = 'Sophocles, Greek Lexicon of the Roman and Byzantine Periods from B.C. 146 to A.D. 1100 ' href = '#SOP'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
            ct = ct + 1
        End If

        If AffThayer <> "No Entry" Then
            EmplacementDuFichier(217, picture)
            MenuCourt = MenuCourt & " <a title = 'Thayer, Greek-English Lexicon of the New Testament' href = '#THA'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        ' This requires both values, like the nested tests at 466 and 474.
        If EquivalentsHebreux <> "" And strong_V1_DER_CO <> "" Then
            EmplacementDuFichier(449, picture)        'équivalents hébreux
            MenuCourt = MenuCourt & " <a title = 'Equivalents hébreu/grecs (TOV)' href = '#BHSLXX'><img src='" & picture & "' border='0' width='38' height='57'/></a>"
        End If

        'biblio
        EmplacementDuFichier(170, picture)
        ' Like its section, the library icon has no condition.
        MenuCourt = MenuCourt & " <a title = 'Bibliothèque' href = '#BIBLI'><img src='" & picture & "' border='0' width='38' height='57'/></a>"

        ' This closes the menu table and adds the count line. For example, with only the Strong,
        ' Louw-Nida and library sections it reads "3 résultats".
        MenuCourt = MenuCourt & " </td>  </tr></table><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b>" & plusdegrec2.ToString & "</b> résultats.</td>  </tr></table><br>"

        Dim AffTemp As String = ""
        Dim AffSynonymes As String = ""
        Dim formesmotsgrecs As String = FormesGrecques
        ' The first character is dropped before the forms are passed to the statistics call at
        ' 809. An empty string stays empty because Mid returns "" when the start is past the end.
        formesmotsgrecs = Mid(formesmotsgrecs, 2, formesmotsgrecs.Length)

        '7 - données supplémentaires
        'statistiques de répartition
        Dim cheminfichierStatG As String = ""
        EmplacementDuFichier(221, cheminfichierStatG)
        ' WikketG holds the whole statistics file. It is split for the chart at 808 and reused,
        ' re-encoded, as link data at 816.
        Dim rStatch As New IO.StreamReader(cheminfichierStatG)
        Dim WikketG As String = rStatch.ReadToEnd
        rStatch.Close()

        ' The same path variable is reused for a second file, read the same way into wikketTempG.
        EmplacementDuFichier(222, cheminfichierStatG)
        Dim rStatliv As New IO.StreamReader(cheminfichierStatG)
        Dim wikketTempG As String = rStatliv.ReadToEnd
        rStatliv.Close()

        If AffOccurrences <> "" Then
            frlSA_temp = Trim(frlSA_temp)
            frlSA_temp = Replace(frlSA_temp, " ", ", ")
            frlSA_temp = Replace(frlSA_temp, ",,", ",")
            ' Only the first 3000 characters are kept, followed by a red "..." link to the full
            ' section at #ECG.
            If AffExamPert.Length > 3000 Then
                AffExamPert = Mid(AffExamPert, 1, 3000) & "  <b><font color = 'red'><a title = 'Voir tous les résultats' href = '#ECG'>...</a><font color = 'black'></b>"
            End If
            ' References are appended to AffConcordance before it is copied into both summary
            ' strings.
            If AffSpicq <> "" Then
                AffConcordance = AffConcordance & "<br><b><font color = 'red'>Références<font color = 'black'> </b> : " & AffSpicq
            End If
            ' AffTemp and AffSynonymes receive the same text throughout. AffSynonymes is the one
            ' placed in the page at 847, while AffTemp only has its tables renamed at 844.
            AffTemp = AffTemp & "<font color = 'black'></b><font size = '3'>" & AffConcordance.ToString & "<font size = '3'></b>"
            AffSynonymes = AffSynonymes & "<font color = 'black'></b><font size = '3'>" & AffConcordance.ToString & "<font size = '3'></b>"
        End If

        'informations supplémentaires
        Dim racinePrimaire2 As String = My.Application.Info.DirectoryPath & "\tools\pics\icopng\find.bmp"

        ' A non-empty parent list replaces both frlSA and BP, so it takes priority over every
        ' earlier derived-list result.
        If AffParent <> "" Then
            frlSA = AffParent
            BP = AffParent
        End If

        ' This test sees BP after the rebuild at 487, when that section was built. "No Entry" or
        ' "" skips the derived line.
        If BP <> "No Entry" And BP <> "" Then
            frlSA = Replace(frlSA, "|", ", ")                 'substitution des differentes entrées par une virgule
            ' IsNothing is checked first, and AndAlso skips the Length call when frlSA is Nothing.
            ' Over 200 characters, the line shows frlSA cut to 200 characters instead of BP.
            If IsNothing(frlSA) = False AndAlso frlSA.Length > 200 Then
                frlSA = Mid(frlSA, 1, 200)
                AffTemp = AffTemp & "</b><br><a href = '#*BGRLEM_" & frlSA & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & frlSA & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"
                AffSynonymes = AffSynonymes & "</b><br><a href = '#*BGRLEM_" & frlSA & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & frlSA & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"
            Else
                BP = Replace(BP, " ;  ; ", "")
                BP = Replace(BP, "<font color = 'red'>BP<font color = 'black'> :", "")
                AffTemp = AffTemp & "</b><br><a href = '#*BGRLEM_" & frlSA & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & BP & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"
                AffSynonymes = AffSynonymes & "</b><br><a href = '#*BGRLEM_" & frlSA & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Dérivés<font color = 'black'> </b> : " & BP & "<a href = '#DER' title = 'Consulter tous les résultats'> ++</a>"
            End If
        End If

        'étymologie
        If AffRacines <> "" Then
            ' The line is shown when AffRacines is non-empty, but its text is DeriveTitre and its
            ' link target is frlSA.
            AffTemp = AffTemp & "<br><a href = '#*BGRLEM_" & frlSA & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Etymologie</b><font color = 'black'> : " & DeriveTitre
            AffSynonymes = AffSynonymes & "<br><a href = '#*BGRLEM_" & frlSA & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Etymologie</b><font color = 'black'> : " & DeriveTitre
        End If

        ' synonymes Zodhiates
        If Strings.Right(AffSynonyme, 1) = "," Then
            AffSynonyme = Mid(AffSynonyme, 1, AffSynonyme.Length - 1)
        End If
        ' This uses the same test as 150, so the link word and the displayed list come from the
        ' same lookup.
        If AffSynonyhmes2 <> "" And AffSynonyhmes2 <> "No Entry" Then
            AffTemp = AffTemp & "<br><a href = '#*BGRLEM_" & AffSynonyme & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Synonymes<font color = 'black'> </b> : " & AffSynonyhmes2 & " (<a href = '#ZOD'>Z</a>) <b>  </b>"
            AffSynonymes = AffSynonymes & "<br><a href = '#*BGRLEM_" & AffSynonyme & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Synonymes<font color = 'black'> </b> : " & AffSynonyhmes2 & " (<a href = '#ZOD'>Z</a>) <b>  </b>"
        End If

        ' synonymes de Vine
        If AffVineSyn <> "" Then
            ' The Vine synonyms join the Zodhiates line with " ; " when that line was written.
            ' Otherwise a new Synonymes line is started. In the join branch AffTemp gets
            ' AffVineSyn and AffSynonymes gets AffVineSyn2.
            If AffSynonyhmes2 <> "" And AffSynonyhmes2 <> "No Entry" Then
                AffTemp = AffTemp & " ; " & AffVineSyn & " (<a href = '#VIN'>V</a>)"
                AffSynonymes = AffSynonymes & " ; " & AffVineSyn2 & " (<a href = '#VIN'>V</a>)"
            Else
                AffTemp = AffTemp & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> : " & AffVineSyn & " (<a href = '#VIN'>V</a>)"
                AffSynonymes = AffSynonymes & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> : " & AffVineSyn & " (<a href = '#VIN'>V</a>)"
            End If
        End If

        ' synonymes de Custer
        If Bionyme <> "" Then
            ' The whole accumulated text is searched for "Synonymes". If it is found, the Custer
            ' entry is joined with " ; "; otherwise a new Synonymes line is started.
            If InStr(AffSynonymes, "Synonymes") <> 0 Then
                AffTemp = AffTemp & " ; " & Bionyme & " (C)"
                AffSynonymes = AffSynonymes & " ; " & Bionyme & " (C)"
            Else
                AffTemp = AffTemp & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> :" & Bionyme & " (C)"
                AffSynonymes = AffSynonymes & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> :" & Bionyme & " (C)"
            End If
        End If

        ' synonymes de trench
        If SYnonymestrench <> "" Then
            ' Same rule as 755. The Trench entry either joins an existing Synonymes line or starts
            ' one.
            If InStr(AffSynonymes, "Synonymes") <> 0 Then
                AffTemp = AffTemp & " ; " & SYnonymestrench
                AffSynonymes = AffSynonymes & " ; " & SYnonymestrench
            Else
                AffTemp = AffTemp & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> :" & SYnonymestrench
                AffSynonymes = AffSynonymes & "<br><b><font color = 'red'>Synonymes<font color = 'black'> </b> :" & SYnonymestrench
            End If
        End If

        ' This collapses the empty gaps left when a synonym list item was empty.
        AffSynonymes = Replace(AffSynonymes, ", , ", ", ")                  'pour éviter les synonymes vides
        ' This removes the leftover Zodhiates fragment when "No Entry" was written as the synonym
        ' text.
        AffSynonymes = Replace(AffSynonymes, "No Entry (Z) <b>  </b> ;", "")                  'pour éviter les synonymes vides

        ' champ sémantique de Louw-Nida
        If DefinitionM <> "" Then
            ' AffFormeMere, from MiseEnForme_LN_DG, is the link target, and DefinitionM is the
            ' visible text.
            AffTemp = AffTemp & "<br><a href = '#*BGRLEM_" & AffFormeMere & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Champ sémantique<font color = 'black'> </b> : " & DefinitionM & " (<a href = '#LN'>LN</a>)"
            AffSynonymes = AffSynonymes & "<br><a href = '#*BGRLEM_" & AffFormeMere & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Champ sémantique<font color = 'black'> </b> : " & DefinitionM & " (<a href = '#LN'>LN</a>)"
        End If

        ' antonymes
        If AffAntonymes_LN <> "No Entry" Then
            ' Only "No Entry" hides this line. An empty AffAntonymes_LN still writes an empty
            ' Antonymes line.
            AffTemp = AffTemp & "<br><a href = '#*BGRLEM_" & AffAntonymes_LN & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Antonymes<font color = 'black'> </b> : " & AffAntonymes_LN
            AffSynonymes = AffSynonymes & "<br><a href = '#*BGRLEM_" & AffAntonymes_LN & "'><img src='" & racinePrimaire2 & "' border='0' width='20' height='20' /></a> <b><font color = 'red'>Antonymes<font color = 'black'> </b> : " & AffAntonymes_LN
        End If

        If AffIdiomesAttiques <> "" Then
            AffTemp = AffTemp & "<br><b><font color = 'red'>Expressions<font color = 'black'> </b> : " & AffIdiomesAttiques
            AffSynonymes = AffSynonymes & "<br><b><font color = 'red'>Expressions<font color = 'black'> </b> : " & AffIdiomesAttiques
        End If

        'équivalents hébreux
        If EquivalentsHebreux <> "" Then
            ' The Hebrew text from 135 is shown in a Hebrew font, followed by a "++" link to the
            ' #BHSLXX section.
            AffTemp = AffTemp & "<br><b><font color = 'red'>Equivalents hébreux<font color = 'black'> </b> : <font face = 'SBL Hebrew' size = '4'>" & Grecutf8_SS_NKJV_CAT & "</font><font face = 'Gentium' size = '3'><a href = '#BHSLXX' title = 'Détail'>&nbsp;++</a>"
            AffSynonymes = AffSynonymes & "<br><b><font color = 'red'>Equivalents hébreux<font color = 'black'> </b> : <font face = 'SBL Hebrew' size = '4'>" & Grecutf8_SS_NKJV_CAT & "</font><font face = 'Gentium' size = '3'><a href = '#BHSLXX' title = 'Détail'>&nbsp;++</a>"
        End If

        ' AffTotalOccur comes from the forms lookup at 235 or 238 and is always appended, even
        ' when empty.
        AffTemp = AffTemp & "<br>" & AffTotalOccur
        AffSynonymes = AffSynonymes & "<br>" & AffTotalOccur

        'stats-instances
        If WikketG <> "" Then
            ' The first two characters are dropped. A one- or two-character string becomes "".
            WikketG = Mid(WikketG, 3, WikketG.Length)
        End If
        ' The split is on CR only, so every entry after the first keeps the LF that followed it.
        ' For example, "a" CR LF "b" gives "a" and LF "b".
        Dim colDonnées() As String = WikketG.Split(CChar(vbCr))
        ' The key "stats_instances" matches the file name in the picture path on 810 and the
        ' "@stats_instances" suffix of the link at 817.
        frmStats.AfficherStats_Personnalise(colDonnées, "stats_instances", formesmotsgrecs, False)
        picture = My.Application.Info.DirectoryPath & "\tools\tmp\stats_instances.bmp"
        'suppression des espaces (par underscore)
        WikketG = Replace(WikketG, " ", "_")
        ' Spaces become underscores first and CRLF becomes a space second, so in the link text a
        ' space marks a line break and an underscore marks an original space. Reversing the order
        ' would turn line breaks into underscores.
        WikketG = Replace(WikketG, vbCrLf, " ")

        'STATS instances
        AffTemp = AffTemp & "<br><a title = '" & AffOccurrences & " pour " & DefinitionSimplifiee & "' href = '#*STATS_" & WikketG & "@stats_instances'><img src='" & picture & "' border='0' width='200' height='100' /></a>"
        ' Every statistics link has the form "#*STATS_" + data + "@" + key, and each image path
        ' uses the same key under tools\tmp.
        AffSynonymes = AffSynonymes & "<br><a title = '" & AffOccurrences & " pour " & DefinitionSimplifiee & "' href = '#*STATS_" & WikketG & "@stats_instances'><img src='" & picture & "' border='0' width='200' height='100' /></a>"

        'CORPUS
        picture = My.Application.Info.DirectoryPath & "\tools\tmp\corpus.bmp"
        Dim CorpusParBible As String = ""
        ' CorpusParBible is filled here and used only as the data of the corpus link.
        RecupererDonneesRepartionParCorpusGrec(CorpusParBible)
        AffTemp = AffTemp & "<a title = 'Répartition par corpus' href = '#*STATS_" & CorpusParBible & "@corpus'><img src='" & picture & "' border='0' width='200' height='100' /></a>"
        AffSynonymes = AffSynonymes & "<a title = 'Répartition par corpus' href = '#*STATS_" & CorpusParBible & "@corpus'><img src='" & picture & "' border='0' width='200' height='100' /></a>"

        'STATS pour les FORMES
        picture = My.Application.Info.DirectoryPath & "\tools\tmp\stats_formes.bmp"
        ' The forms list built at 240 is the data of this link.
        AffTemp = AffTemp & "<a title = 'Formes de " & DefinitionSimplifiee & "' href = '#*STATS_" & AffAutresFormes & "@stats_formes'><img src='" & picture & "' border='0' width='200' height='100' /></a>"
        AffSynonymes = AffSynonymes & "<a title = 'Formes de " & DefinitionSimplifiee & "' href = '#*STATS_" & AffAutresFormes & "@stats_formes'><img src='" & picture & "' border='0' width='200' height='100' /></a>"

        'STATS emplois
        picture = My.Application.Info.DirectoryPath & "\tools\tmp\emplois.bmp"
        ' Fromatge, read from the clipboard at 231, is the data of this link.
        AffTemp = AffTemp & "    <a title = 'Emplois de " & DefinitionSimplifiee & "' href = '#*STATS_" & Fromatge & "@stats_emplois'><img src='" & picture & "' border='0' width='200' height='100' /></a>"
        AffSynonymes = AffSynonymes & "    <a title = 'Emplois de " & DefinitionSimplifiee & "' href = '#*STATS_" & Fromatge & "@stats_emplois'><img src='" & picture & "' border='0' width='200' height='100' /></a>"

        'STATS equivalents hébreux
        picture = My.Application.Info.DirectoryPath & "\tools\tmp\stats_equiv.bmp"
        ' The string filled by the graph call at 463 is the data of this link.
        AffTemp = AffTemp & "    <a title = 'Equivalents hébreux' href = '#*STATS_" & strong_V1_DER_MO_BMP & "@stats_equiv'><img src='" & picture & "' border='0' width='200' height='100' /></a>"
        AffSynonymes = AffSynonymes & "    <a title = 'Equivalents hébreux' href = '#*STATS_" & strong_V1_DER_MO_BMP & "@stats_equiv'><img src='" & picture & "' border='0' width='200' height='100' /></a>"

        'assemblage
        AffTemp = "</table><table width='' border='0'> <tr>    <td width='25'>&nbsp;</td>    <td width=''>" & AffTemp & "</td>  </tr></table>"
        ' The leading "</table>" closes the table left open by EnTete at 535.
        AffSynonymes = "</table><table width='' border='0'> <tr>    <td width='25'>&nbsp;</td>    <td width=''>" & AffSynonymes & "</td>  </tr></table>"
        ' Only AffTemp has its tables renamed. AffSynonymes keeps real table tags and is the
        ' summary that goes into the page.
        AffTemp = Replace(AffTemp, "</table>", "</xable>")

        'ajout du menu et des lignes vides
        fichierDeLarticle2 = EnTete & MenuCourt & "<hr>" & AffSynonymes & "<hr>" & fichierDeLarticle2 & "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>"

        ' This collapses the empty list items left anywhere in the assembled page. The page is
        ' made of the header, the menu, the summary between two rules, the sections, and twenty
        ' empty paragraphs of trailing space.
        fichierDeLarticle2 = Replace(fichierDeLarticle2, ", ,", ", ")

        EmplacementDuFichier(198, CheminFichier)
        ' CheminFichier held the library file path until now and is reused here as the output
        ' path. The saved page starts with the link style block from 73.
        EnregistreCeDocument(CodeLienMorphoInfo & fichierDeLarticle2, CheminFichier)

        Me.Text = ""
        ' The browser control loads the file just written, so the save on 852 has to come first.
        frmWeb.ctlWeb.Navigate(CheminFichier)
        ' frmWeb becomes an MDI child of frmMain before it is shown, and the vertical tiling at
        ' 862 then includes it.
        frmWeb.MdiParent = frmMain
        Dim ldrTestWeb As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        frmWeb.Icon = ldrTestWeb
        frmWeb.Text = "Dictionnaire de Grec Biblique : " & DefinitionSimplifiee
        frmWeb.Show()

        frmMain.LayoutMdi(MdiLayout.TileVertical)
        frmMain.Info.Text = "Dictionnaire de Grec Biblique : " & DefinitionSimplifiee
        frmMain.Refresh()
        ' txtMot is cleared before the form closes and disposes itself on the next two lines.
        txtMot.Text = ""
        Close()
        MyBase.Dispose()

    End Sub
End Class
