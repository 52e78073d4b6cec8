' Builds and shows an HTML dictionary page for one Hebrew Strong number passed as strong. The
' single method hides this form, fills a set of local strings from lookup helpers
' (fctAnalyseMorphologique, fctEncyclopedies and the form's own routines), and then appends one
' titled section to html for each result that is not empty, counting the sections in nbr_res. It
' then builds a header (MotRechercheT), an icon menu (LienHaut) whose entries repeat the section
' tests, and a summary block b. The page is assembled in this order and written to a file, and
' frmWeb2 then navigates to that file. The menu is built after the sections so that nbr_res
' already holds the final count, and the file is saved before frmWeb2.ctlWeb.Navigate loads it.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    Public Sub Lancer_Definition_Linguistique_Hebreu(ByVal strong As String)

        ' This form is hidden and frmMain is brought forward before any lookup runs, so the main
        ' window stays visible while the page is built.
        Me.Visible = False
        frmMain.Visible = True
        frmMain.Focus()
        frmMain.Show()

        ' Every result holder starts as an empty string. The code treats a value that is still
        ' empty after its lookup as "nothing found", and that hides both its section and its menu
        ' icon.
        Dim BibliJ As String = ""
        Dim J As String = ""
        Dim Domaines As String = ""
        Dim SynthesesChapitres As String = ""
        Dim MotRechercheT As String = ""
        Dim Topbas As String = ""
        Dim Emplacement As String = ""
        Dim motrecherch_lu As String = ""
        Dim LN As String = ""
        Dim NbDomaine As String = ""
        Dim LXX_Equiv As String = ""
        Dim MotrechercheU As String = ""
        Dim Freq As String = ""
        Dim cpt_AT As String = ""
        ' Keeps the caller's Strong number so it can be put back if a later call leaves strong
        ' empty.
        Dim strong_reel As String = strong
        Dim Strong_ID As String = ""
        Dim LNHT As String = ""
        Dim Forme_Hebr_G As String = ""
        Dim Formes_Hebr_Stats As String = ""
        Dim Veteronome As String = ""
        Dim Encyclopedies_Lexico_TWOT As String = ""
        Dim MotHebreu_Stats As String = ""
        ' Counts the sections added to html. The number is printed in the menu as "N résultats."
        Dim nbr_res As Integer = 0
        Dim ListeMots As String = ""
        Dim Ency_Nelson As String = ""
        Dim Ency_DBH As String = ""
        Dim Encyclopedies_Lexico_BDBA As String = ""
        Dim Encyclopedies_Lexico_BDB As String = ""
        ' This style block is put in front of the saved page, so links show black with no
        ' underline and turn red on hover.
        Dim bk_All_CleScripture As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Dim derives As String = ""
        Dim Matrice As String = ""
        Dim SynsH_New As String = ""
        Dim ExpressionsIdiomatiques As String = ""
        Dim GR As String = ""
        Dim Encyclopedies_Lexico_H As String = ""
        Dim SynsH_Nelson As String = ""
        Dim Syns_Nelson As String = ""
        Dim Motrecherch_Simpl As String = ""
        'Partie Encyclopédies
        Dim Mots_Apparentes As String = ""

        ' The title bar shows a busy message until the page is saved, and it is cleared
        ' afterwards.
        Me.Text = " Recherche en cours..."

        frmStats.Visible = False

        ' Collects the detailed sections in display order. It is later copied to
        ' SynthesesChapitres and placed after the header, menu and summary.
        Dim html As String = ""

        '------------------------------
        'Debut de la Réecriture (29.08.2013)
        Dim OT As String = "hébreu"

        'Déclaration de variables (c'est bien aussi!!)
        Dim Champ_MM As String
        Dim Champ_MM_Detail As String
        Dim MM_Detail As String
        Dim icone As System.Drawing.Icon

        'Definition_Strong simplifié
        'A partir du strong reel, on doit pourvoir obtenir MotrechercheU (Forme moyenne) / Strong (avec lettre devant) / MotrechercheL (minuscules)
        Dim Definition_Base As Boolean = False
        ' The code reads Domaines (the word form, later copied to MotrechercheU) and
        ' motrecherch_lu (the readable gloss) from this call, so it must run before anything that
        ' uses them.
        fctAnalyseMorphologique.Definition_Strong_Simplifiee(OT, strong, Domaines, motrecherch_lu, Definition_Base)

        ' Strips a leading two-character "l`" from the gloss, so "l`alliance" becomes "alliance".
        If Mid(motrecherch_lu, 1, 2) = "l`" Then
            'Elimination de l`
            motrecherch_lu = Mid(motrecherch_lu, 3)
        End If

        'RECUP de MOT majuscules
        MotrechercheU = Domaines

        ' Motrecherch_Simpl is cut down to its first word for the DEXB lookup. Its variable is
        ' reused later to hold the DEXB file text.
        Motrecherch_Simpl = motrecherch_lu

        ' The comma cut runs first and then the space cut. For example, "grand roi, souverain"
        ' becomes "grand roi" and then "grand". When there is no comma or space, the text is left
        ' as it is.
        If InStr(Motrecherch_Simpl, ",") <> 0 Then Motrecherch_Simpl = Mid(Motrecherch_Simpl, 1, InStr(Motrecherch_Simpl, ",") - 1)
        If InStr(Motrecherch_Simpl, " ") <> 0 Then Motrecherch_Simpl = Mid(Motrecherch_Simpl, 1, InStr(Motrecherch_Simpl, " ") - 1)

        '---> Enregistrement de l'expression dans la table DEXB
        If Motrecherch_Simpl.Length > 3 Then Ajouter_DExB(Motrecherch_Simpl)

        '----> Pour les Articles Encyclopediques (TWOT, DBH, BDBA)... Mais ici, il FAUT le Strong !!!
        TrouverDerivesHebreu_Strong_BP(strong, derives, cpt_AT)

        ' The frequency lookup is keyed on the word form and not on the Strong number.
        Freq_Hebreu_DepuisMotUni(MotrechercheU, Freq)

        ' Restores strong from strong_reel if an earlier call emptied it. Every lookup below is
        ' keyed on strong.
        If strong = "" Then strong = strong_reel

        ' LN and LNHT are read back from this call. LNHT is formatted into ListeMots for the LN
        ' section, and LN gives NbDomaine.
        fctAnalyseMorphologique.Domaine_Semantique_Depuis_Strong("AT", strong, LN, LNHT, Nothing)
        MiseEnForme_LN_Hebreu(LNHT, ListeMots)

        fctAnalyseMorphologique.LN_Nombre_Domaine(LN, NbDomaine)
        'Portion MM
        Dim MMDomaineDetail As String = ""
        Dim MMDomaineCode As String = ""

        ' Takes the code inside the first "(" and drops the last character. For example, "Nom
        ' (12)" gives "12)" and then "12". With no "(", MMDomaineCode stays empty.
        If InStr(NbDomaine, "(") <> 0 Then
            MMDomaineCode = Mid(NbDomaine, InStr(NbDomaine, "(") + 1, NbDomaine.Length)
            MMDomaineCode = Mid(MMDomaineCode, 1, MMDomaineCode.Length - 1)
        End If
        ' Any error while reading the domain detail is ignored. MMDomaineDetail then stays empty,
        ' and that hides the semantic-field line in the summary.
        Try
            LN_NomDomaine_Detail(MMDomaineCode, MMDomaineDetail)
        Catch ex As Exception
        End Try

        'Pour les 2 tables NT/AT
        'Ici, LXX via BHS
        fctAnalyseMorphologique.EquivalentsHebreuxGrec("grec", strong, Domaines, LXX_Equiv, Matrice, 0, GR)
        ' GR replaces whatever the call put in LXX_Equiv. Matrice is kept for the chart built in
        ' the equivalents section.
        LXX_Equiv = GR

        'Nouvelle glosse unifiée
        Synonymes_Hebreux_New(strong, SynsH_New)
        ' SynsH_Nelson is used both in the synonym tests and in the summary line. Syns_Nelson is
        ' filled but not placed in the page.
        Synonymes_Hebreux_Nelson(strong, SynsH_Nelson, Syns_Nelson)
        'Pour Nelson
        fctEncyclopedies.Definition_Nelson(strong, Ency_Nelson)
        'Pour les mots apparentés
        fctEncyclopedies.Mots_Apparentes_AT(strong, Mots_Apparentes)
        Mots_Apparentes = Mots_Apparentes

        ' Champ_MM holds the text of SynsH_New before its first "@".
        Champ_MM = ""

        ' For example, "a, b@c" gives "a, b". When "@" is the first character, the prefix is
        ' empty, so the next test falls back to the whole string "@c".
        If Not InStr(SynsH_New, "@") = 0 Then
            Champ_MM = Mid(SynsH_New, 1, InStr(SynsH_New, "@") - 1)
        End If

        If Champ_MM = "" Then
            Champ_MM = SynsH_New
        End If

        ' When ExpressionsIdiomatiques is not empty, it adds both the anchored section and its
        ' menu icon.
        Fctanalysemorphologique.Expressions_Idiomatiques_H(strong, ExpressionsIdiomatiques)

        'Equivalents hébreux
        LXX_Equiv = "<font face = 'Gentium' size = '3'>" & LXX_Equiv
        'dico
        frmMain.Ajouter_BibliParCategorie("#Dictionnaires / hébreu")
        '-------------------------

        Fctencyclopedies.Definition_TWOT(strong, Encyclopedies_Lexico_TWOT)

        ' The DBH and BDB lookups are keyed on strong, but BDBA is keyed on the word form
        ' MotrechercheU.
        Fctencyclopedies.Definition_DBH(strong, Ency_DBH)

        Fctencyclopedies.Definition_BDBA(MotrechercheU, Encyclopedies_Lexico_BDBA)

        Fctencyclopedies.Definition_BDB(strong, Encyclopedies_Lexico_BDB)

        ' The JAS section and its menu icon are shown when Encyclopedies_Lexico_H is not empty.
        Fctencyclopedies.Definition_Jastrow(strong, Encyclopedies_Lexico_H)

        'Stats
        frmRTF.Afficher_Stats_Emplois_Mot(MotrechercheU, "H" & strong & "_X")

        'Récup du Strong Complet HEBREU
        Fctencyclopedies.Definition_Strong_Complet("hébreu", strong, Strong_ID)

        ' frmStats is closed and disposed only after the usage statistics call above. It was
        ' hidden at the start of the method.
        frmStats.Close()
        frmStats.Dispose()

        ' Stats_Emplois comes from the clipboard text at this point. Line breaks are turned into
        ' spaces because the text is later put inside a single href.
        Dim Stats_Emplois As String = Clipboard.GetText
        Stats_Emplois = Replace(Stats_Emplois, vbCrLf, " ")

        'Fin de la Recherche
        fctAnalyseMorphologique.FormesUniHebreu_APartirDuStrong(strong, Forme_Hebr_G, Formes_Hebr_Stats)

        'Recupération des Stats Hébreu (Version Mot unique)
        fctAnalyseMorphologique.Stats_Formes_MotsHebreux(strong, Veteronome, MotHebreu_Stats)

        ' Runs before the file at Visuels_Definition is read into K below.
        Ajouter_Visuels_D(Trim(motrecherch_lu))

        'Structure du fichier (et tableaux)
        If Not Strong_ID = "" Then
            'Varible Emplacement
            EmplacementDuFichier(205, Emplacement)
            ' Every section uses the same header: a named anchor that menu links target, a 38×57
            ' icon whose path comes from EmplacementDuFichier, and a bold title.
            Topbas = "<br> <a name = 'STR'><p align = 'justify'><a title = 'Strong' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>J. Strong, Lexique hébreu-français</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            Dim Deuxieme As String = "<p align = 'justify'><b><font color = 'red'>STR n°" & strong.ToString & "</b><font color = 'black'> : " & Strong_ID & "<br>"

            ' The body sits in a two-cell table whose 39-pixel empty first cell indents it under
            ' the icon.
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Deuxieme & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If

        'Synthèse Biblique
        EmplacementDuFichier(Visuels_Definition, BibliJ)
        ' K holds the visuals text. It is tested again when the menu is built, so the Visuels
        ' section and its icon depend on the same content.
        Dim SynthBibli As New System.IO.StreamReader(BibliJ)
        Dim K As String = SynthBibli.ReadToEnd
        SynthBibli.Close()
        'END Synthèse Biblique

        'Visuels
        Dim Emplacement_Visuels As String = ""
        EmplacementDuFichier(194, Emplacement_Visuels)
        ' The section is left out when K contains the "<br>Aucune entrée" marker.
        If InStr(K, "<br>Aucune entrée") = 0 Then
            nbr_res = nbr_res + 1
            Topbas = "<br> <a name = 'Visuels'><p align = 'justify'><a title = 'Visuels' href = '#'><img src='" & Emplacement_Visuels & "' border='0' width='38' height='57' /></a>  <b>Visuels</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & K & "</td>  </tr></table>"
        End If

        If Not ExpressionsIdiomatiques = "" Then
            EmplacementDuFichier(318, Emplacement)

            Topbas = "<br> <a name = 'Babut'><p align = 'justify'><a title = 'Babut & Fontaine, Expressions idiomatiques hébreu biblique' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Babut & Fontaine, Les expressions idiomatiques de l'hébreu biblique</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & ExpressionsIdiomatiques & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If

        '-----------------------------------

        'Pour DEXB
        Dim Emplacement_DEXB As String = ""
        ' Motrecherch_Simpl is overwritten with the full DEXB file text read from this path.
        EmplacementDuFichier(189, Emplacement_DEXB)
        LitToutCeDocument(Emplacement_DEXB, Motrecherch_Simpl)

        ' Keeps the text after the first "<br>". For example, "Titre<br>Texte" gives InStr = 6 and
        ' a start of 10, which is "Texte". With no "<br>", InStr is 0, so the first three
        ' characters are dropped.
        Motrecherch_Simpl = Mid(Motrecherch_Simpl, InStr(Motrecherch_Simpl, "<br>") + 4)

        ' The menu repeats this exact test on the same variable, so the DEXB icon appears only
        ' when this section exists.
        If Not Motrecherch_Simpl = "" And InStr(Motrecherch_Simpl, "Aucune entrée") = 0 Then
            EmplacementDuFichier(187, Emplacement)

            Topbas = "<br> <a name = 'DEXB'><p align = 'justify'><a title = 'Dictionaire des Exbressions Bibliques' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Dictionnaire des Expressions Bibliques</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Motrecherch_Simpl & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If

        '--------------------------------

        'Partie Louw-Nida (REECRITE 27.08.2013) - EVO 23.04.2017
        If Not NbDomaine = "" Then

            ' The LN section depends only on NbDomaine being non-empty. Its body is ListeMots
            ' followed by MMDomaineDetail.
            NbDomaine = "|" & NbDomaine
            NbDomaine = Replace(NbDomaine, "|", "<font color = 'blue'><br> &#8212; ")

            EmplacementDuFichier(213, Emplacement)

            Topbas = "<br> <a name = 'LN'><p align = 'justify'><a title = 'Louw-Nida' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Louw-Nida, Greek-English Lexicon based on semantic domains : Hebrew Equivalents</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & ListeMots & "<br><br>" & MMDomaineDetail & "</td>  </tr></table>"

            nbr_res = nbr_res + 1
        End If

        'Partie SynsHéb_New (REECRITE 16.08.2013) - EVO 23.04.2017
        Champ_MM_Detail = Replace(SynsH_New, "@", "")
        ' And binds tighter than Or, so this reads as (SynsH_New non-empty) Or (SynsH_Nelson
        ' non-empty).
        If Not SynsH_New = "" And Not IsNothing(SynsH_New) Or Not SynsH_Nelson = "" Then

            ' This section uses the same condition as the SYN menu icon and the Synonymes summary
            ' line. Its body is SynsH_New with every "@" removed.
            EmplacementDuFichier(858, Emplacement)

            Topbas = "<br> <a name = 'SYN'><p align = 'justify'><a title = 'Synonymes' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Synonymes hébreux, basés sur les équivalents grecs</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Champ_MM_Detail & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If

        'TWOT
        If Not Encyclopedies_Lexico_TWOT = "" Then

            ' Each encyclopedia section below follows one pattern: it is added only when its
            ' lookup text is non-empty, and the menu repeats the same test so that every icon
            ' points to an anchor that exists.
            EmplacementDuFichier(253, Emplacement)

            Topbas = "<br> <a name = 'TWOT'><p align = 'justify'><a title = 'TWOT' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Theological Wordbook of the Old Testament</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Encyclopedies_Lexico_TWOT & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If
        'BDBA
        If Not Encyclopedies_Lexico_BDBA = "" Then

            EmplacementDuFichier(264, Emplacement)

            Topbas = "<br> <a name = 'BDBA'><p align = 'justify'><a title = 'BDBA' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Brown-Driver-Briggs, Hebrew and English Lexicon, Abridged</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Encyclopedies_Lexico_BDBA & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If
        'Nelson
        If Not Ency_Nelson = "" Then

            EmplacementDuFichier(258, Emplacement)

            Topbas = "<br> <a name = 'NEL'><p align = 'justify'><a title = 'NEL' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Nelson Expository of Old Testament Words</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Ency_Nelson & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If

        'DBH
        If Not Ency_DBH = "" Then

            EmplacementDuFichier(259, Emplacement)

            Topbas = "<br> <a name = 'DBH'><p align = 'justify'><a title = 'DBH' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Hebrew</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Ency_DBH & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If

        'BDB
        If Not Encyclopedies_Lexico_BDB = "" Then

            EmplacementDuFichier(218, Emplacement)

            Topbas = "<br> <a name = 'BDB'><p align = 'justify'><a title = 'BDB' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Brown-Driver-Briggs, Hebrew and English Lexicon, Full</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Encyclopedies_Lexico_BDB & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If

        'JASTROW
        If Not Encyclopedies_Lexico_H = "" Then

            EmplacementDuFichier(864, Emplacement)
            Topbas = "<br> <a name = 'JAS'><p align = 'justify'><a title = 'Jastrow' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Jastrow, A Dictionary of the Targumim, the Talmud Babli and Yerushalmi and the Midrashic Literature</b>"
            'Partie Strong ET partie Restreinte Livres Classiques
            html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Encyclopedies_Lexico_H & "</td>  </tr></table>"
            nbr_res = nbr_res + 1
        End If

        'Graphique LXX
        Dim C As String = ""
        Dim C1 As String = ""

        If Not LXX_Equiv = "" Then

            ' Fills C and C1 from Matrice. C1 becomes the body of the BHSLXX section, and C is
            ' placed in the stats_equiv chart link in the summary.
            Generer_Graphique_Equiv_LXXBHS("H" & strong, Matrice, C, C1)

            EmplacementDuFichier(449, Emplacement)

            ' If Scripturize throws, the "*LSG" to "*BKK" replacement is skipped and C1 keeps its
            ' earlier value.
            Try
                Scripturize(C1)
                C1 = Replace(C1, "*LSG", "*BKK")
            Catch ex As Exception

            End Try

            ' An empty C1 suppresses both this section and its menu icon.
            If Not C1 = "" Then

                Topbas = "<br> <a name = 'BHSLXX'><p align = 'justify'><a title = 'Equivalents hébreux et grecs' href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Tov, The Parallel Aligned Text of the Greek and Hebrew Bible</b>"
                'Partie Strong ET partie Restreinte Livres Classiques
                html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & C1 & "</td>  </tr></table>"
                nbr_res = nbr_res + 1
            End If
        End If

        ' The library file for this category is read right after this call, from the path returned
        ' for key 171.
        Ajouter_Bibli_Serie("#Dictionnaires / hébreu")

        'Bibliothèque
        EmplacementDuFichier(171, BibliJ)

        Dim Bibli As New System.IO.StreamReader(BibliJ)
        J = Bibli.ReadToEnd
        Bibli.Close()

        'mis en dernier
        Dim Info_Ouverture As String = ""
        ' The library text follows a leading "<br>".
        Info_Ouverture = Info_Ouverture & "<br>" & J

        EmplacementDuFichier(170, Emplacement)

        Topbas = "<br> <a name = 'BIBLI'><p align = 'justify'><a title = 'Bibliothèque'  href = '#'><img src='" & Emplacement & "' border='0' width='38' height='57' /></a>  <b>Bibliothèque</b>"
        'Partie Strong ET partie Restreinte Livres Classiques
        html = html & Topbas & "<table width='' border='0'>  <tr>    <td width='39'>&nbsp;</td>    <td width=''>" & Info_Ouverture & "</td>  </tr></table>"

        ' The library section is added on every call, so nbr_res is at least 1.
        nbr_res = nbr_res + 1

        ' SynthesesChapitres takes the finished sections now and is rebuilt later with the header,
        ' menu and summary in front.
        SynthesesChapitres = html

        Dim LogoPart As String = ""
        EmplacementDuFichier(766, LogoPart)

        ' Turns the trimmed gloss into a link key: one trailing "s" is removed and the word is
        ' capitalised. For example, " maisons " gives "maisons", then "maison", then "Maison". An
        ' empty gloss stays empty.
        Dim Verif_Pronom As String
        Verif_Pronom = Trim(motrecherch_lu) 'Récupère le mot original
        If Microsoft.VisualBasic.Right(Verif_Pronom, 1) = "s" Then
            Verif_Pronom = Mid(Verif_Pronom, 1, Verif_Pronom.Length - 1)
        End If
        Verif_Pronom = Mid(Verif_Pronom, 1, 1).ToUpper & Mid(Verif_Pronom, 2).ToLower

        ' This small icon link uses a "#*ENCYFR_" href carrying the key. The statistics links
        ' below use the same "#*" prefix.
        Dim lien_LN As String = " <a title = 'Consulter les Références Françaises' href = '#*ENCYFR_" & Verif_Pronom & "'><img height = '10' width = '10' border = '0' src = '" & LogoPart & "'/></a>"
        ' Opens a table that is not closed here. The summary block b starts with "</table>", which
        ' closes it.
        MotRechercheT = "<a name = 'menu'><table width='' border='0'>" & _
        "<font face = 'SBL Greek' size = '7' color = 'blue'>" & MotrechercheU & "</font><br>" & _
         "<font face = 'Gentium' size = '3' color = 'red'><i><b>" & motrecherch_lu & lien_LN & "</b></i><font size = '3'><br>"

        ' Each icon test below matches the test of its section and uses the same
        ' EmplacementDuFichier key, so every menu entry links to an anchor that is in the page.
        Dim LienHaut As String = "<br><table width='800' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>"

        'Partie Strong
        If Not Strong_ID = "" Then
            EmplacementDuFichier(205, Emplacement)
            LienHaut = LienHaut & " <a title = 'Strong, Lexique grec-français du Nouveau Testament' href = '#STR'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If

        ' Unlike the Visuels section test, this one also needs K to be non-empty and looks for
        ' "Aucune entrée" without the leading "<br>".
        If Not K = "" And InStr(K, "Aucune entrée") = 0 Then
            EmplacementDuFichier(194, Emplacement)
            LienHaut = LienHaut & " <a title = 'Visuels' href = '#Visuels'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If

        If Not ExpressionsIdiomatiques = "" Then
            EmplacementDuFichier(318, Emplacement)
            LienHaut = LienHaut & " <a title = 'Babut, Expressions idiomatiques hébreu biblique' href = '#Babut'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If
        '*****************************
        If Not Motrecherch_Simpl = "" And InStr(Motrecherch_Simpl, "Aucune entrée") = 0 Then
            EmplacementDuFichier(187, Emplacement)
            LienHaut = LienHaut & " <a title = 'Dictionnaire des Expressions Bibliques' href = '#DEXB'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If
        'LN
        If Not NbDomaine = "" Then
            EmplacementDuFichier(213, Emplacement)
            LienHaut = LienHaut & " <a title = 'Louw-Nida, Greek-English Lexicon based on semantic domains' href = '#LN'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If
        If Not SynsH_New = "" And Not IsNothing(SynsH_New) Or Not SynsH_Nelson = "" Then
            EmplacementDuFichier(858, Emplacement)
            LienHaut = LienHaut & " <a title = 'Synonymes hébreux basés sur les équivalents grecs' href = '#SYN'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If

        'TWOT
        If Not Encyclopedies_Lexico_TWOT = "" Then
            EmplacementDuFichier(253, Emplacement)
            LienHaut = LienHaut & " <a title = 'Theological Wordbook of the Old Testament' href = '#TWOT'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If
        'BDBA
        If Not Encyclopedies_Lexico_BDBA = "" Then
            EmplacementDuFichier(264, Emplacement)
            LienHaut = LienHaut & " <a title = 'Brown-Driver-Briggs, Hebrew and English Lexicon, Abridged' href = '#BDBA'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If

        'Nelson
        If Not Ency_Nelson = "" Then
            EmplacementDuFichier(258, Emplacement)
            LienHaut = LienHaut & " <a title = 'Nelson Expository Dictionary of Old Testament Words' href = '#NEL'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If

        If Not Ency_DBH = "" Then
            EmplacementDuFichier(259, Emplacement)
            LienHaut = LienHaut & " <a title = 'Swanson, A Dictionary of Biblical Languages w/ Semantic Domains: Hebrew ' href = '#DBH'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If
        If Not Encyclopedies_Lexico_BDB = "" Then
            EmplacementDuFichier(218, Emplacement)
            LienHaut = LienHaut & " <a title = 'Brown-Driver-Briggs, Hebrew and English Lexicon, Full' href = '#BDB'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If

        If Not Encyclopedies_Lexico_H = "" Then
            EmplacementDuFichier(864, Emplacement)
            LienHaut = LienHaut & " <a title = 'Jastrow, A Dictionary of the Targumim, the Talmud Babli and Yerushalmi, and the Midrashic Literature' href = '#JAS'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If
        If Not C1 = "" Then
            EmplacementDuFichier(449, Emplacement)
            LienHaut = LienHaut & " <a title = 'Equivalents hébreu/grecs (TOV)' href = '#BHSLXX'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"
        End If
        '*****************************
        EmplacementDuFichier(170, Emplacement)
        LienHaut = LienHaut & " <a title = 'Bibliothèque' href = '#BIBLI'><img src='" & Emplacement & "' border='0' width='38' height='57'/></a>"

        ' Closes the icon row and adds the final count. The count is complete because all sections
        ' were appended above.
        LienHaut = LienHaut & " </td>  </tr></table>" & _
        "<table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b>" & nbr_res.ToString & " résultats.</b></td>  </tr></table><br>"

        'Récupération passage Hebreu--------------*******************
        '---------------------------------------------------------------

        Dim b As String = ""
        Dim ListePassagesOriginaux As String = Forme_Hebr_G
        Dim ListePassagesFrancais As String = ""
        Dim Nb_Versets As String = ""
        Dim Nb_Passages As String = ""

        ListePassagesOriginaux = Mid(ListePassagesOriginaux, 2, ListePassagesOriginaux.Length)

        Dim Raw_Data As String = ""

        ' Among the values this call produces, ListePassagesFrancais feeds the verse list,
        ' Nb_Versets controls the count line, and Raw_Data goes into the instances chart link.
        AfficherListePassages_Hebreu(strong, MotrechercheU, ListePassagesFrancais, Forme_Hebr_G, Nb_Versets, Nb_Passages, Raw_Data)

        'Mise en Forme CG (Zebre)
        Dim ChaineNumerique As String = ""
        ' Formats ListePassagesFrancais into ChaineNumerique with the "BKK" tag, which is then
        ' shown after the verse count.
        MiseEnForme_CG(ChaineNumerique, ListePassagesFrancais, "BKK")

        'Pour les versets
        If Nb_Versets <> "" Then
            ' cpt_AT was filled by the derived-words lookup near the start. It is shown only when
            ' Nb_Versets is non-empty.
            b = b & "<b><font color = 'red'>" & cpt_AT & " résultats dans " & Nb_Versets & " versets <font color = 'black'> : </b><font size = '2'>" & ChaineNumerique.ToString & "<font size = '3'>"
        End If

        'Derivés dans FR
        If Not derives = "" Then
            b = b & "<br><font face = 'Gentium' size = '3' color = 'red'><b>Dérivés </b> : <font color = 'black'>" & derives
        End If

        'Champ Sémantique Restreint
        Dim champ_MossSimplifie As String = ""

        If Not MMDomaineDetail = "" Then

            ' Skips five characters past the first "<br>", that is the tag plus one more
            ' character. For example, "Code<br> Détail" gives InStr = 5 and a start of 10, which
            ' is "Détail".
            champ_MossSimplifie = Mid(MMDomaineDetail, InStr(MMDomaineDetail, "<br>") + 5)

        End If

        If Not MMDomaineDetail = "" Then
            b = b & "<br><font face = 'Gentium' size = '3' color = 'red'><b>Champ sémantique </b> : <font color = 'black'>" & champ_MossSimplifie & " <a title = 'Louw-Nida (adapté)' href = '#LN'>(LN)</a>"
        End If

        ' Champ_MM is normally the text before the first "@". Removing "@" here only matters when
        ' the fallback kept the whole string.
        MM_Detail = Replace(Champ_MM, "@", "")

        ' Same test as the SYN section. The Nelson synonyms, when present, come before MM_Detail.
        If Not SynsH_New = "" And Not IsNothing(SynsH_New) Or Not SynsH_Nelson = "" Then
            If Not SynsH_Nelson = "" Then
                b = b & "<br><font face = 'SBL Hebrew' size = '3' color = 'red'><b>Synonymes</b> : <font color = 'black'>" & SynsH_Nelson & MM_Detail & " <a title = 'Consulter tous les synonymes' href = '#SYN'><font size = '1'>++</font></a> <font face = 'Gentium'>"
            Else
                b = b & "<br><font face = 'SBL Hebrew' size = '3' color = 'red'><b>Synonymes</b> : <font color = 'black'>" & MM_Detail & " <a title = 'Consulter tous les synonymes' href = '#SYN'><font size = '1'>++</font></a> <font face = 'Gentium'>"
            End If
        End If

        If Not Mots_Apparentes = "" Then
            b = b & "<br><b><font face = 'Gentium' size = '3' color = 'red'>Mots apparentés</b><font color = 'black'> : <font face = 'Gentium' size = '3'>" & Mots_Apparentes & "</font>"
        End If

        ' LXX_Equiv always starts with the font prefix added earlier. Comparing it to that prefix
        ' alone therefore detects an empty GR result.
        If Not LXX_Equiv = "<font face = 'Gentium' size = '3'>" Then
            b = b & "<br><b><font size = '3' face = 'Gentium' color = 'red'>Equivalents grecs<font color = 'black'> </b> : <font face = 'SBL Hebrew' size = '4'>" & LXX_Equiv & "</font><a href = '#BHSLXX' title = 'Détail'>&nbsp;++</a><font face = 'Gentium' size = '3'>"
        End If

        'Stats d'absence
        b = b & "<br>" & Formes_Hebr_Stats

        'Graphiques
        Emplacement = My.Application.Info.DirectoryPath & "\tools\tmp\stats_instances.bmp"
        ' Each chart is a 200×100 image from tools\tmp that links to "#*STATS_" followed by its
        ' data and an "@" tag naming the chart. The data is inserted into the href as it is.
        b = b & "<br><a title = 'Instances de " & MotrechercheU & "' href = '#*STATS_" & Raw_Data & "@affiche_stats'><img src='" & Emplacement & "' border='0' width='200' height='100' /></a>"

        'Stats equiv grecs
        Emplacement = My.Application.Info.DirectoryPath & "\tools\tmp\stats_equiv.bmp"
        b = b & "<a title = 'Equivalents grecs' href = '#*STATS_" & C & "@stats_equiv'>" & "<img src='" & Emplacement & "' border='0' width='200' height='100' /></a>"

        'Stats formes
        OLBHEBtoUniRTF(Veteronome, Veteronome)

        ' Veteronome was converted by OLBHEBtoUniRTF just before and is inserted into the href of
        ' the stats_formes link.
        Emplacement = My.Application.Info.DirectoryPath & "\tools\tmp\stats_formes.bmp"
        b = b & "<a title = 'Formes de " & MotrechercheU & "' href = '#*STATS_" & Veteronome & "@stats_formes'>" & _
        "<img src='" & Emplacement & "' border='0' width='200' height='100' /></a>"

        'Lien vers les Emplois
        Emplacement = My.Application.Info.DirectoryPath & "\tools\tmp\emplois.bmp"
        b = b & "    <a title = 'Emplois de " & MotrechercheU & "' href = '#*STATS_" & Stats_Emplois & "@stats_emplois'><img src='" & Emplacement & "' border='0' width='200' height='100' /></a>"

        ' The leading "</table>" closes the table opened in MotRechercheT. The summary is then
        ' indented by a 25-pixel cell.
        b = "</table>" & "<table width='' border='0'> <tr>    <td width='25'>&nbsp;</td>    <td width=''>" & b & "</td>  </tr></table>"

        '*************---------------****************************
        SynthesesChapitres = MotRechercheT & LienHaut & "<hr>" & b & "<hr>" & SynthesesChapitres & "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>"

        ' The page is saved to the path for key 198, and frmWeb2 then navigates to that same path,
        ' so the save must come first. The trailing empty paragraphs follow the sections.
        EmplacementDuFichier(198, BibliJ)

        ' bk_All_CleScripture is placed in front here, so its link styles apply to the whole saved
        ' page.
        EnregistreCeDocument(bk_All_CleScripture & SynthesesChapitres, BibliJ)

        Me.Text = ""

        'Pour Web2
        frmWeb2.ctlWeb.Navigate(BibliJ)
        ' frmWeb2 is shown as an MDI child of frmMain with a new icon loaded from
        ' tools\pics\icopng on each call.
        frmWeb2.MdiParent = frmMain
        icone = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        frmWeb2.Icon = icone
        frmWeb2.Text = "Dictionnaire d'Hébreu Biblique : " & MotrechercheU
        frmWeb2.Show()
        ' The status text on frmMain repeats the window title.
        frmMain.Info.Text = "Dictionnaire d'Hébreu Biblique : " & MotrechercheU

        ' This form is closed and disposed before the tiling. The remaining lines only use frmMain
        ' and frmWeb2.
        txtMot.Text = ""
        Me.Close()
        MyBase.Dispose()

        ' Tiles the MDI children vertically after frmWeb2 is shown, then redraws frmWeb2.
        frmMain.LayoutMdi(MdiLayout.TileVertical)
        frmWeb2.Refresh()

    End Sub

End Class
