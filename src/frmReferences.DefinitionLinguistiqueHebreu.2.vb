' Builds one HTML page that gathers the lexicon entries found for a Hebrew Strong number and opens
' it in the embedded browser window. Lancer_Definition_Linguistique_Hebreu first calls helper
' modules for the gloss, derivatives, frequency, semantic domain, Greek equivalents, synonyms and
' several dictionaries, and each call fills a local string. Each non-empty result then becomes an
' anchored section appended to texterib and counted in Nb_Def. A menu of icon links, built under
' the same conditions, points to those anchors, and a summary paragraph with chart thumbnails sits
' between the menu and the sections. The page is saved to a file, frmWeb2 shows it as an MDI child
' of frmMain, and this form closes itself.
Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "LEXIQUE LINGUISTIQUE"
    ''' <summary>
    ''' strong is the bare number: "H" is prepended only where a prefixed key is built (the usage
    ''' statistics key and the equivalents chart). The method returns nothing; its output is the
    ''' saved page file, the state of frmWeb2 and frmMain, and the closing of this form.
    ''' </summary>
    Public Sub Lancer_Definition_Linguistique_Hebreu(ByVal strong As String)
        ' Hides this form and brings frmMain forward before the lookups start, so the main window
        ' stays in front while the page is being built.
        Me.Visible = False
        frmMain.Visible = True
        frmMain.Focus()
        frmMain.Show()
        Dim f As String = ""
        Dim i As String = ""
        Dim Definition_Strong_H As String = ""
        Dim tmp As String = ""
        Dim l As String = ""
        Dim STR As String = ""
        Dim Emplacement_Temps As String = ""
        Dim Synonymes_H_N As String = ""
        Dim cat As String = ""
        Dim LN_H As String = ""
        Dim Corresp_LXX As String = ""
        Dim Mot_Hebreu As String = ""
        Dim Freq As Integer = 0
        Dim Strong_S As String = ""
        Dim Strong_Initial As String = strong
        Dim Definition_Longue As String = ""
        Dim EL_H As String = ""
        Dim Forme_Unicode As String = ""
        Dim Suffixe_Unicode As String = ""
        Dim forme_hebreu_sansaccents2 As String = ""
        Dim Definition_TWOT_H As String = ""
        Dim Param_Formes As String = ""
        Dim Nb_Def As Integer = 0
        Dim Tableau_LN As String = ""
        Dim Definition_Nelson_H As String = ""
        Dim Definition_DBH_H As String = ""
        Dim Definition_BDBA_H As String = ""
        Dim Definition_BDB_H As String = ""
        ' Prepended to the page only when it is saved. It removes link underlines, colours links
        ' black and turns them red on hover, so the icon and "++" links do not stand out as
        ' default blue links.
        Dim En_tete As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Dim derives As String = ""
        Dim LCobetEtFabr As String = ""
        Dim Synonymes_H As String = ""
        Dim Exp_H As String = ""
        Dim Equivalents_LXX_BHS_RTF As String = ""
        Dim Definition_LS_H As String = ""
        Dim NEL_Nelson As String = ""
        Dim Synonymes_H_NEL As String = ""
        Dim DEXB As String = ""
        ' Refresh forces the caption to repaint now, because the lookups that follow run
        ' synchronously and would otherwise block the repaint until the end.
        Me.Text = " Recherche en cours..."
        Me.Refresh()
        frmStats.Visible = False
        Dim texterib As String = ""
        Dim langue As String = "hébreu"
        ' tt receives the gloss lookup below, so whatever that call does with its argument leaves
        ' strong itself untouched.
        Dim tt As String = strong
        '--------------------------------------------------------------------------
        'Lexique d'hébreu biblique / Strong
        Dim forme2 As Boolean = False
        ' Definition_Strong_H receives the Hebrew word and Synonymes_H_N the short gloss. The
        ' word, copied to Mot_Hebreu, keys the frequency, BDBA and statistics calls and appears in
        ' every title; the gloss is shown under the word in the page header.
        fctAnalyseMorphologique.Definition_Strong_Simplifiee(langue, tt, Definition_Strong_H, Synonymes_H_N, forme2)
        Mot_Hebreu = Definition_Strong_H
        DEXB = Synonymes_H_N
        ' Reduces the gloss to its first word to use as a search key: cut at the first comma, then
        ' at the first space. For example "parole divine, oracle" becomes "parole divine", then
        ' "parole".
        If InStr(DEXB, ",") <> 0 Then
            DEXB = Mid(DEXB, 1, InStr(DEXB, ",") - 1)
        End If
        If InStr(DEXB, " ") <> 0 Then
            DEXB = Mid(DEXB, 1, InStr(DEXB, " ") - 1)
        End If
        ' Keys of three characters or fewer are not sent to Ajouter_DExB, so a very short first
        ' word produces no expression lookup.
        If DEXB.Length > 3 Then
            Ajouter_DExB(DEXB)
        End If
        'Dérivés
        TrouverDerivesHebreu_Strong_BP(strong, derives, Strong_S)
        'Fréquences
        Freq_Hebreu_DepuisMotUni(Mot_Hebreu, Freq)

        'LN (domaine sémantique)
        If strong = "" Then
            ' If strong is empty at this point, the value saved at entry is restored, so the
            ' domain, equivalents, synonyms and dictionary calls below still receive a number.
            strong = Strong_Initial
        End If
        ' cat and EL_H are filled from the Old Testament ("AT") domain data. EL_H is turned into
        ' the HTML table Tableau_LN for the LN section, and cat is turned into the label LN_H,
        ' which ends with a parenthesised number.
        fctAnalyseMorphologique.Domaine_Semantique_Depuis_Strong("AT", strong, cat, EL_H, Nothing)
        MiseEnForme_LN_Hebreu(EL_H, Tableau_LN)
        fctAnalyseMorphologique.LN_Nombre_Domaine(cat, LN_H)
        Dim nom_LN_detail As String = ""
        Dim nombre_LN As String = ""
        ' Extracts the number between the parentheses of LN_H. For "Parole (33)", "(" is at 8, so
        ' Mid from 9 gives "33)" and dropping the last character gives "33". Without a "(",
        ' nombre_LN stays empty.
        If InStr(LN_H, "(") <> 0 Then
            nombre_LN = Mid(LN_H, InStr(LN_H, "(") + 1, LN_H.Length)
            nombre_LN = Mid(nombre_LN, 1, nombre_LN.Length - 1)
        End If
        'Noms détaillés des domaines sémantiques
        Try
            ' Any exception here is discarded and nom_LN_detail stays empty. The LN section then
            ' shows only the table, and the "Champ sémantique" line of the summary is skipped.
            LN_NomDomaine_Detail(nombre_LN, nom_LN_detail)
        Catch ex As Exception

        End Try

        'Lancer rapidement le lexique des équivalents hébreu->grec
        fctAnalyseMorphologique.EquivalentsHebreuxGrec("grec", strong, Definition_Strong_H, Corresp_LXX, LCobetEtFabr, 0, Equivalents_LXX_BHS_RTF)
        ' The list argument is replaced by the formatted equivalents output. LCobetEtFabr, filled
        ' by the same call, is passed on later to the chart generator.
        Corresp_LXX = Equivalents_LXX_BHS_RTF

        'Synonymes hébreux
        Synonymes_Hebreux_New(strong, Synonymes_H)

        'Synonymes Nelson
        Synonymes_Hebreux_Nelson(strong, NEL_Nelson, Synonymes_H_NEL)

        'Définition Nelson
        fctEncyclopedies.Definition_Nelson(strong, Definition_Nelson_H)

        Dim Synonymes_H_1 As String = ""
        ' Keeps only the part before the first "@" for the summary. "a b@c d" gives "a b". When
        ' there is no "@", or the string starts with one, the whole string is used instead; the
        ' full list goes to the SYN section.
        If InStr(Synonymes_H, "@") <> 0 Then
            Synonymes_H_1 = Mid(Synonymes_H, 1, InStr(Synonymes_H, "@") - 1)
        End If
        If Synonymes_H_1 = "" Then
            Synonymes_H_1 = Synonymes_H
        End If

        'Expressions idiomatiques (Babut & Fontaine)
        fctAnalyseMorphologique.Expressions_Idiomatiques_H(strong, Exp_H)

        ' After this prefix Corresp_LXX is never empty. The summary later compares it with this
        ' exact prefix to tell whether any equivalents were found, so the two literals must stay
        ' identical.
        Corresp_LXX = "<font face = 'Gentium' size = '3'>" & Corresp_LXX
        'Index des encyclopédies.
        frmMain.Ajouter_BibliParCategorie("#Dictionnaires / hébreu")

        ' The dictionary calls each fill one definition string, and an empty string means no
        ' section. BDBA is looked up by the Hebrew word, the others by the Strong number.
        fctEncyclopedies.Definition_TWOT(strong, Definition_TWOT_H)
        fctEncyclopedies.Definition_DBH(strong, Definition_DBH_H)
        fctEncyclopedies.Definition_BDBA(Mot_Hebreu, Definition_BDBA_H)
        fctEncyclopedies.Definition_BDB(strong, Definition_BDB_H)
        fctEncyclopedies.Definition_Jastrow(strong, Definition_LS_H)
        'Définition STRONG DETAILLEE
        '---------------------------------------------------------------------
        'Emplois du mot
        frmRTF.Afficher_Stats_Emplois_Mot(Mot_Hebreu, "H" & strong & "_X")
        fctEncyclopedies.Definition_Strong_Complet("hébreu", strong, Definition_Longue)
        ' frmStats was hidden at the start. It is closed and disposed here, once the statistics
        ' call that precedes it has run.
        frmStats.Close()
        frmStats.Dispose()

        'Emplois du mot
        Dim stats_emplois_fichier As String = System.Windows.Forms.Clipboard.GetText
        ' Whatever text the clipboard holds after the statistics call is embedded in the "emplois"
        ' link at the end. Line breaks become spaces so the href stays on one line.
        stats_emplois_fichier = Replace(stats_emplois_fichier, vbCrLf, " ")
        '-----------------------------------------------
        'Stats formes
        fctAnalyseMorphologique.FormesUniHebreu_APartirDuStrong(strong, Forme_Unicode, Suffixe_Unicode)
        ' forme_hebreu_sansaccents2 is filled here, converted later by OLBHEBtoUniRTF, and
        ' embedded in the "formes" chart link.
        fctAnalyseMorphologique.Stats_Formes_MotsHebreux(strong, forme_hebreu_sansaccents2, Param_Formes)
        '-----------------------------------------------

        'Section STRONG H
        If Definition_Longue <> "" Then
            ' Every section follows one pattern: get an icon path from a numeric code, open an
            ' anchor whose name matches a menu href, show icon and title, then place the content
            ' in a two-cell table whose 39-pixel blank cell indents it under the icon.
            fctNavigationGenerale.EmplacementDuFichier(205, Emplacement_Temps)
            STR = "<br> <a name = 'STR'><p align = 'justify'><a title = 'Strong' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>J. Strong, Lexique hébreu-français</b>"
            Dim Definition_Longue_sans_rect As String = "<p align = 'justify'><b><font color = 'red'>STR n°" + strong.ToString + "</b><font color = 'black'> : " & Definition_Longue & "<br>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Definition_Longue_sans_rect & "</td>  </tr></table>"
            ' Nb_Def counts the sections appended, and the menu shows it as the number of results.
            Nb_Def = Nb_Def + 1
        End If

        'Section Expressions idiomatiques
        If Exp_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(318, Emplacement_Temps)
            STR = "<br> <a name = 'Babut'><p align = 'justify'><a title = 'Babut & Fontaine, Expressions idiomatiques hébreu biblique' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Babut & Fontaine, Les expressions idiomatiques de l'hébreu biblique</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Exp_H & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section DEXB
        Dim Chemin As String
        ' DEXB no longer holds the search key. It is replaced by the whole document at path 189,
        ' read only after Ajouter_DExB has received the key.
        Chemin = ""
        fctNavigationGenerale.EmplacementDuFichier(189, Chemin)
        fctNavigationGenerale.LitToutCeDocument(Chemin, DEXB)
        '-----------------------------------------------
        DEXB = Mid(DEXB, InStr(DEXB, "<br>") + 4)
        ' A text containing "Aucune entrée" counts as no result, so neither the section nor its
        ' menu icon is produced.
        If DEXB <> "" And InStr(DEXB, "Aucune entrée") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(187, Emplacement_Temps)
            STR = "<br> <a name = 'DEXB'><p align = 'justify'><a title = 'Dictionaire des Exbressions Bibliques' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Dictionnaire des Expressions Bibliques</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & DEXB & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section LN
        If LN_H <> "" Then
            ' The leading "|" makes the replacement below also start the first entry on its own
            ' line. "a|b" becomes "|a|b", which renders as two blue lines, each starting with an
            ' em dash. The section body uses Tableau_LN; LN_H only decides whether the section
            ' appears.
            LN_H = "|" + LN_H
            LN_H = Replace(LN_H, "|", "<font color = 'blue'><br> &#8212; ")
            fctNavigationGenerale.EmplacementDuFichier(213, Emplacement_Temps)
            STR = "<br> <a name = 'LN'><p align = 'justify'><a title = 'Louw-Nida' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Louw-Nida, Greek-English Lexicon based on semantic domains : Hebrew Equivalents</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Tableau_LN & "<br><br>" & nom_LN_detail & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section Synonymes H
        Dim Synonymes_H_2 As String
        ' Every "@" separator is removed for the full listing, which keeps all synonym groups,
        ' unlike Synonymes_H_1.
        Synonymes_H_2 = Replace(Synonymes_H, "@", "")
        ' And binds tighter than Or, so the section appears when Synonymes_H is non-empty or
        ' NEL_Nelson is non-empty. The menu and the summary repeat this same test.
        If Synonymes_H <> "" And Not IsNothing(Synonymes_H) Or NEL_Nelson <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(858, Emplacement_Temps)
            STR = "<br> <a name = 'SYN'><p align = 'justify'><a title = 'Synonymes' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Synonymes hébreux, basés sur les équivalents grecs</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Synonymes_H_2 & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section TWOT
        If Definition_TWOT_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(253, Emplacement_Temps)
            STR = "<br> <a name = 'TWOT'><p align = 'justify'><a title = 'TWOT' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Theological Wordbook of the Old Testament</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Definition_TWOT_H & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section BDBA
        If Definition_BDBA_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(264, Emplacement_Temps)
            STR = "<br> <a name = 'BDBA'><p align = 'justify'><a title = 'BDBA' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Brown-Driver-Briggs, Hebrew and English Lexicon, Abridged</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Definition_BDBA_H & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section NEL
        If Definition_Nelson_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(258, Emplacement_Temps)
            STR = "<br> <a name = 'NEL'><p align = 'justify'><a title = 'NEL' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Nelson Expository of Old Testament Words</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Definition_Nelson_H & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section DBH
        If Definition_DBH_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(259, Emplacement_Temps)
            STR = "<br> <a name = 'DBH'><p align = 'justify'><a title = 'DBH' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Hebrew</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Definition_DBH_H & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section BDB
        If Definition_BDB_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(218, Emplacement_Temps)
            STR = "<br> <a name = 'BDB'><p align = 'justify'><a title = 'BDB' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Brown-Driver-Briggs, Hebrew and English Lexicon, Full</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Definition_BDB_H & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section Jastrow
        If Definition_LS_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(864, Emplacement_Temps)
            STR = "<br> <a name = 'JAS'><p align = 'justify'><a title = 'Jastrow' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Jastrow, A Dictionary of the Targumim, the Talmud Babli and Yerushalmi and the Midrashic Literature</b>"
            texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Definition_LS_H & "</td>  </tr></table>"
            Nb_Def = Nb_Def + 1
        End If

        'Section Equivalents hébreu->grec
        Dim img_equiv As String = ""
        Dim Corresp_LXX_BHS As String = ""
        ' Because of the font prefix added earlier, this test always passes. Whether the section
        ' appears depends on the Corresp_LXX_BHS test inside.
        If Corresp_LXX <> "" Then
            ' Fills img_equiv, which the "Equivalents grecs" chart link in the summary uses, and
            ' Corresp_LXX_BHS, the section text. The key takes the "H" prefix here.
            Generer_Graphique_Equiv_LXXBHS("H" + strong, LCobetEtFabr, img_equiv, Corresp_LXX_BHS)
            fctNavigationGenerale.EmplacementDuFichier(449, Emplacement_Temps)
            ' If Scripturize throws, the marker replacement is skipped as well, and the text keeps
            ' what the chart call produced.
            Try
                Scripturize(Corresp_LXX_BHS)
                Corresp_LXX_BHS = Replace(Corresp_LXX_BHS, "*LSG", "*BKK")
            Catch ex As Exception

            End Try

            ' Corresp_LXX_BHS is also tested by the menu, so the icon appears only when this
            ' section does.
            If Corresp_LXX_BHS <> "" Then
                STR = "<br> <a name = 'BHSLXX'><p align = 'justify'><a title = 'Equivalents hébreux et grecs' href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Tov, The Parallel Aligned Text of the Greek and Hebrew Bible</b>"
                texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Corresp_LXX_BHS & "</td>  </tr></table>"
                Nb_Def = Nb_Def + 1
            End If
        End If

        ' The library section is appended unconditionally, so Nb_Def is at least 1. Its body is
        ' the whole file at path 171, preceded by a line break.
        Ajouter_Bibli_Serie("#Dictionnaires / hébreu")
        fctNavigationGenerale.EmplacementDuFichier(171, f)
        Dim MyStreamReader As New System.IO.StreamReader(f)
        i = MyStreamReader.ReadToEnd
        MyStreamReader.Close()
        Dim b As String = ""
        b = b + "<br>" + i
        fctNavigationGenerale.EmplacementDuFichier(170, Emplacement_Temps)
        STR = "<br> <a name = 'BIBLI'><p align = 'justify'><a title = 'Bibliothèque'  href = '#'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57' /></a>  <b>Bibliothèque</b>"
        texterib = texterib & STR & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & b & "</td>  </tr></table>"
        Nb_Def = Nb_Def + 1

        ' tmp now holds only the sections. It is assembled later after the header, menu and
        ' summary.
        tmp = texterib
        'SECTION MENU SUPERIEUR
        l = "<a name = 'menu'><table width='' border='0'><font face = 'SBL Greek' size = '7' color = 'blue'>" + Mot_Hebreu + "</font><br><font face = 'Gentium' size = '3' color = 'red'><i><b>" + Synonymes_H_N + "</b></i><font size = '3'><br>"
        ' The menu is an 800-pixel-wide row of icons. Each icon links to the anchor of one section
        ' built above.
        Dim menusup As String = "<br><table width='800' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>"
        ' Each menu test repeats the test of its section, including the trimmed DEXB and the
        ' synonyms precedence, so an icon never points to a missing anchor. A condition changed in
        ' one place must be changed in the other.
        If Definition_Longue <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(205, Emplacement_Temps)
            menusup = menusup & " <a title = 'Strong, Lexique grec-français du Nouveau Testament' href = '#STR'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If

        'Section Expressions idiomatiques
        If Exp_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(318, Emplacement_Temps)
            menusup = menusup & " <a title = 'Babut, Expressions idiomatiques hébreu biblique' href = '#Babut'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If

        If DEXB <> "" And InStr(DEXB, "Aucune entrée") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(187, Emplacement_Temps)
            menusup = menusup & " <a title = 'Dictionnaire des Expressions Bibliques' href = '#DEXB'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If
        If LN_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(213, Emplacement_Temps)
            menusup = menusup & " <a title = 'Louw-Nida, Greek-English Lexicon based on semantic domains' href = '#LN'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If
        If Synonymes_H <> "" And Not IsNothing(Synonymes_H) Or NEL_Nelson <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(858, Emplacement_Temps)
            menusup = menusup & " <a title = 'Synonymes hébreux basés sur les équivalents grecs' href = '#SYN'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If
        If Definition_TWOT_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(253, Emplacement_Temps)
            menusup = menusup & " <a title = 'Theological Wordbook of the Old Testament' href = '#TWOT'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If
        If Definition_BDBA_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(264, Emplacement_Temps)
            menusup = menusup & " <a title = 'Brown-Driver-Briggs, Hebrew and English Lexicon, Abridged' href = '#BDBA'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If
        If Definition_Nelson_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(258, Emplacement_Temps)
            menusup = menusup & " <a title = 'Nelson Expository Dictionary of Old Testament Words' href = '#NEL'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If
        If Definition_DBH_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(259, Emplacement_Temps)
            menusup = menusup & " <a title = 'Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Hebrew ' href = '#DBH'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If
        If Definition_BDB_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(218, Emplacement_Temps)
            menusup = menusup & " <a title = 'Brown-Driver-Briggs, Hebrew and English Lexicon, Full' href = '#BDB'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If

        'Section Jastrow
        If Definition_LS_H <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(864, Emplacement_Temps)
            menusup = menusup & " <a title = 'Jastrow, A Dictionary of the Targumim, the Talmud Babli and Yerushalmi, and the Midrashic Literature' href = '#JAS'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If

        If Corresp_LXX_BHS <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(449, Emplacement_Temps)
            menusup = menusup & " <a title = 'Equivalents hébreu/grecs (TOV)' href = '#BHSLXX'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        End If
        fctNavigationGenerale.EmplacementDuFichier(170, Emplacement_Temps)
        menusup = menusup & " <a title = 'Bibliothèque' href = '#BIBLI'><img src='" + Emplacement_Temps + "' border='0' width='38' height='57'/></a>"
        ' Closes the icon row and adds a line with the number of sections counted in Nb_Def.
        menusup = menusup & " </td>  </tr></table><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b>" & Nb_Def.ToString & " résultats.</b></td>  </tr></table><br>"
        '-------------------------------------------------------------------
        'Partie 2
        'FREQUENCES
        '-----------------------------------------------------------------------
        Dim Paragraphe_General As String = ""
        Dim Intro_BH_0 As String = Forme_Unicode
        Dim PsauO As String = ""
        Dim Freq_nb2 As String = ""
        Dim Nb_Pass_nb As String = ""
        Intro_BH_0 = Mid(Intro_BH_0, 2, Intro_BH_0.Length)
        Dim Nombre As String = ""
        ' Fills PsauO, the passage list; Freq_nb2, the verse count; and Nombre, which the
        ' instances chart link uses. Forme_Unicode is passed again here.
        AfficherListePassages_Hebreu(strong, Mot_Hebreu, PsauO, Forme_Unicode, Freq_nb2, Nb_Pass_nb, Nombre)
        Dim Freq_nb20 As String = ""
        ' Formats the passage list PsauO into Freq_nb20 with the "BKK" code. Only this formatted
        ' text goes into the summary.
        MiseEnForme_CG(Freq_nb20, PsauO, "BKK")
        If Freq_nb2 <> "" Then
            ' The frequency line appears only when a verse count came back. Its count of results
            ' is Strong_S, filled earlier by the derivatives lookup.
            Paragraphe_General = Paragraphe_General + "<b><font color = 'red'>" + Strong_S + " résultats dans " + Freq_nb2 + " versets <font color = 'black'> : </b><font size = '2'>" & Freq_nb20.ToString & "<font size = '3'>"
        End If
        If derives <> "" Then
            Paragraphe_General = Paragraphe_General & "<br><font face = 'Gentium' size = '3' color = 'red'><b>Dérivés </b> : <font color = 'black'>" & derives
        End If
        '----------------------------------------------------------------------------------
        'LOUW-NIDA
        Dim LN_t2 As String = ""
        If nom_LN_detail <> "" Then
            ' Skips the first "<br>" and the character after it. "Titre<br> champ" gives "champ",
            ' because "<" is at 6 and Mid starts at 11.
            LN_t2 = Mid(nom_LN_detail, InStr(nom_LN_detail, "<br>") + 5)
        End If
        If nom_LN_detail <> "" Then
            Paragraphe_General = Paragraphe_General & "<br><font face = 'Gentium' size = '3' color = 'red'><b>Champ sémantique </b> : <font color = 'black'>" & LN_t2 & " <a title = 'Louw-Nida (adapté)' href = '#LN'>(LN)</a>"
        End If
        Dim Synonymes_H_3 As String
        ' The summary shows only the first synonym group, without "@". The "++" link leads to the
        ' full SYN section.
        Synonymes_H_3 = Replace(Synonymes_H_1, "@", "")

        'Section Synonymes H
        If Synonymes_H <> "" And Not IsNothing(Synonymes_H) Or NEL_Nelson <> "" Then
            ' When Nelson synonyms exist, they are placed in front of the first group in the same
            ' line.
            If NEL_Nelson <> "" Then
                Paragraphe_General = Paragraphe_General & "<br><font face = 'SBL Hebrew' size = '3' color = 'red'><b>Synonymes</b> : <font color = 'black'>" & NEL_Nelson & Synonymes_H_3 & " <a title = 'Consulter tous les synonymes' href = '#SYN'><font size = '1'>++</font></a> <font face = 'Gentium'>"
            Else
                Paragraphe_General = Paragraphe_General & "<br><font face = 'SBL Hebrew' size = '3' color = 'red'><b>Synonymes</b> : <font color = 'black'>" & Synonymes_H_3 & " <a title = 'Consulter tous les synonymes' href = '#SYN'><font size = '1'>++</font></a> <font face = 'Gentium'>"
            End If
        End If
        ' Equal to the bare prefix means no equivalents were found, and the line is omitted.
        If Corresp_LXX <> "<font face = 'Gentium' size = '3'>" Then
            Paragraphe_General = Paragraphe_General & "<br><b><font size = '3' face = 'Gentium' color = 'red'>Equivalents grecs<font color = 'black'> </b> : <font face = 'SBL Hebrew' size = '4'>" & Corresp_LXX & "</font><a href = '#BHSLXX' title = 'Détail'>&nbsp;++</a><font face = 'Gentium' size = '3'>"
        End If
        ' Suffixe_Unicode is always appended on its own line, even when empty.
        Paragraphe_General = Paragraphe_General & "<br>" & Suffixe_Unicode
        ' Four thumbnails read fixed image files from tools\tmp. Each link has the form "#*STATS_"
        ' plus a payload plus "@" plus the chart kind, for example "#*STATS_33@affiche_stats" when
        ' Nombre is "33".
        Emplacement_Temps = My.Application.Info.DirectoryPath + "\tools\tmp\stats_instances.bmp"
        Paragraphe_General = Paragraphe_General & "<br><a title = 'Instances de " & Mot_Hebreu & "' href = '#*STATS_" & Nombre & "@affiche_stats" & "'><img src='" + Emplacement_Temps + "' border='0' width='200' height='100' /></a>"
        Emplacement_Temps = My.Application.Info.DirectoryPath + "\tools\tmp\stats_equiv.bmp"
        Paragraphe_General = Paragraphe_General & "<a title = 'Equivalents grecs' href = '#*STATS_" & img_equiv & "@stats_equiv'><img src='" + Emplacement_Temps + "' border='0' width='200' height='100' /></a>"

        ' The same variable is both source and target, so the converted form replaces the raw one
        ' before it is put in the link.
        fctNavigationGenerale.OLBHEBtoUniRTF(forme_hebreu_sansaccents2, forme_hebreu_sansaccents2)
        Emplacement_Temps = My.Application.Info.DirectoryPath + "\tools\tmp\stats_formes.bmp"
        Paragraphe_General = Paragraphe_General & "<a title = 'Formes de " & Mot_Hebreu & "' href = '#*STATS_" & forme_hebreu_sansaccents2 & "@stats_formes'><img src='" + Emplacement_Temps + "' border='0' width='200' height='100' /></a>"

        Emplacement_Temps = My.Application.Info.DirectoryPath + "\tools\tmp\emplois.bmp"
        Paragraphe_General = Paragraphe_General + "    <a title = 'Emplois de " & Mot_Hebreu & "' href = '#*STATS_" & stats_emplois_fichier & "@stats_emplois'><img src='" + Emplacement_Temps + "' border='0' width='200' height='100' /></a>"

        ' Wraps the summary in an indented table cell. The string starts with a closing table tag
        ' placed before that table.
        Paragraphe_General = "</table><table width='' border='0'> <tr>    <td width='25'>&nbsp;</td>    <td width=''>" & Paragraphe_General & "</td>  </tr></table>"
        ' Final order: header, menu, rule, summary, rule, sections, then twenty empty paragraphs.
        tmp = l & menusup & "<hr>" & Paragraphe_General & "<hr>" & tmp & "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>"
        '--------------------------------------------------------------------------------------------------
        fctNavigationGenerale.EmplacementDuFichier(198, f)
        ' The style header is prepended and the page is written to path 198 before the browser
        ' navigates to that same path.
        fctNavigationGenerale.EnregistreCeDocument(En_tete + tmp, f)
        Me.Text = ""
        ' Navigation happens before frmWeb2 is attached to frmMain and shown. The window title and
        ' frmMain's info bar both show the Hebrew word.
        frmWeb2.ctlWeb.Navigate(f)
        frmWeb2.MdiParent = frmMain
        ' The icon file is read from disk on every call, so a missing file throws here, after the
        ' page has already been saved.
        Dim ic As System.Drawing.Icon = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        frmWeb2.Icon = ic
        frmWeb2.Text = "Dictionnaire d'Hébreu Biblique : " & Mot_Hebreu
        frmWeb2.Show()
        frmMain.Info.Text = "Dictionnaire d'Hébreu Biblique : " & Mot_Hebreu
        txtMot.Text = ""
        ' txtMot is cleared before this form closes and is disposed. The windows are then tiled,
        ' so the newly shown frmWeb2 takes part in the vertical layout.
        Me.Close()
        MyBase.Dispose()
        frmMain.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)
        frmWeb2.Refresh()
    End Sub
#End Region

End Class
