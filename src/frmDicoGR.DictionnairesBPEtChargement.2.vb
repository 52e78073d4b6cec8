' Looks up Greek and Hebrew words, or French words marked with "f:", and shows the result as HTML
' in ctlWeb. It also fills the word list lstMots for the dictionary chosen in cboDicos, and copies
' a selected list word into txtMot. Helper routines fill ByRef strings with the definition,
' derivatives, synonyms and concordance. These strings are joined into markup, saved to the file
' located by EmplacementDuFichier(3, ...), and then ctlWeb navigates to that file. Option Compare
' Text makes the =, <> and Select Case string comparisons here case-insensitive, so the "w" test
' and the dictionary names also match other casing.
Option Compare Text
Imports System.IO
Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

#Region "DicoGR_BP"
    ''' <summary>
    ''' For a Greek beta-code word, the Strong number is looked up first. If there is none, the
    ''' LXX/LSJ definition is tried, then a suggestion list. If there is one, the headword,
    ''' inflection rule, deduplicated derivatives, Trench synonyms, lexicon entry and corpus
    ''' concordance are assembled. French input leaves its suggestions in prmResultat and shares the
    ''' final style/save/navigate steps.
    ''' </summary>
    Private Sub DicoGR_BP(ByVal mot As String)

        Dim prmStrong As String = ""
        Dim prmRegle As String = ""
        Dim prmMotDefinition As String = ""
        Dim prmEntreeLexique As String = ""
        Dim prmResultat As String = ""
        Dim prmSuggest As String = ""
        Dim prmDocument As String = ""
        ' Keeps the untouched input so the contract-verb retry below can put it back.
        Dim prmMotOriginel As String = mot

        ' Location 3 is also where Remplir_Suggestion_DicoGR writes its page, so the two routines
        ' show their output in the same document.
        EmplacementDuFichier(3, prmDocument)

        'Mot français
        If InStr(mot, "f:", CompareMethod.Text) <> 0 Then
            ' Drops the first two characters, so "f:amour" becomes "amour".
            mot = Mid(mot, 3)
            ' prmMotDefinition stays empty on this path, so lstMots.Text is cleared at the end.
            Suggestions_FrancaisGrec(mot, prmResultat)

        Else 'Mot grec
            'Adapter le format du mot 
            Strong_Depuis_BetaCode_BaseNT(mot, prmStrong, prmRegle)
            ' An empty Strong number or "-" enters this branch only when the word ends in "w".
            If (prmStrong = "" Or prmStrong = "-") And Microsoft.VisualBasic.Right(mot, 1) = "w" Then
                ' Retries as a middle form, so "poiew" becomes "poieomai" before the second Strong
                ' lookup.
                mot = Mid(mot, 1, mot.Length - 1) & "omai"       'Il s'agit du verbe contract
                Strong_Depuis_BetaCode_BaseNT(mot, prmStrong, prmRegle)
                ' This test is true for every retry result except "-", so the "omai" form is kept
                ' only when the retry returns "-".
                If prmStrong = "" Or prmStrong <> "-" Then
                    mot = prmMotOriginel
                End If
            End If

            'Numéro Strong inexistant ou déridable
            If prmStrong = "" Or prmStrong = "-" Then
                ' With no Strong number, a non-empty prmRegle after this call is taken as a found
                ' LXX definition.
                Definition_Strong_LXX_DepuisBetaSansAccents(mot, prmMotDefinition, prmRegle)

                If prmRegle <> "" Then
                    ' This page is saved without the link style header used at the end, and
                    ' lstMots is not updated, because the Sub exits here.
                    prmResultat = "<font face = 'Gentium' size = '4'><b>" & prmMotDefinition & "</b><font size = '3'> - <font color = 'gray'>Mot absent du NT<font color = 'black'></a><br>→ Liddell Scott Jones, <i>Simplified Edition</i> : " & prmRegle

                    EnregistreCeDocument(prmResultat, prmDocument)
                    ctlWeb.Navigate(prmDocument)
                    Exit Sub
                End If

                ' Remplir_Suggestion_DicoGR saves and navigates its own page of substring matches.
                Remplir_Suggestion_DicoGR(mot, prmSuggest)

                If prmSuggest = "" Then
                    ' By this point the suggestion routine has already navigated to a page holding
                    ' only its style header, so the message appears over an empty page.
                    MessageBox.Show("Mot inconnu !", "Strong = " & prmStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' Jumps past the final save/navigate, which would otherwise overwrite the
                ' suggestion page with an empty prmResultat.
                GoTo affichageFinal
            End If

            Dim StrongLSJ As String = prmStrong

            'Définition brève + règle de flexion
            Definition_Strong_Simplifiee("grec", StrongLSJ, prmMotDefinition, prmRegle, True)

            'Définitions multiples
            Definition_Strong_Complet("grec", prmStrong, prmEntreeLexique)

            'Dérivés/Racines
            Dim prmDerives As String = "", prmPrefixeDerive As String = ""
            ' prmDerives is filled here and handed on to RacinesGrecques_BP together with the
            ' Greek synonyms.
            Derives_Grecs(prmStrong, prmDerives, prmPrefixeDerive)
            Dim prmSynonymesEnGrec As String = ""
            ' prmSynonymesEnGrec is passed both as an input and as an output argument.
            Synonymes_Grecs(prmStrong, prmSynonymesEnGrec, "", prmSynonymesEnGrec)
            RacinesGrecques_BP(True, "", prmStrong, "", prmDerives, "", prmSynonymesEnGrec, 0)
            ' Turns "|" separators into ", ", so the split on spaces below yields items that carry
            ' trailing commas.
            prmDerives = Replace(prmDerives, "|", ", ")

            'Dérivés dans Dodson
            Dim prmMotGrec As String = ""
            ' Only the Greek headword prmMotGrec is used from this call; it is the bold title at
            ' the start of the page.
            Definition_Dodson_DepuisStrong(prmStrong, "", prmMotGrec, "", "")

            Dim prmTotalDerives As String = "", prmDeriveUnique As String = ""
            ' Deduplication trace: "a, b, a" splits to "a,", "b,", "a"; the commas are removed,
            ' and the first and second items give ";a;;b;". Then ";;" becomes ";", giving ";a;b;",
            ' then ", a, b, ". Mid from 2, Trim and the trailing-comma cut leave "a, b".
            If prmDerives <> "" Then
                Dim PrmDerive() As String = prmDerives.Split(" "c)
                Dim iDebut As Integer = LBound(PrmDerive)
                Dim iFin As Integer = UBound(PrmDerive)
                Dim iDerive As Integer = 0

                For iDerive = iDebut To iFin
                    prmDeriveUnique = PrmDerive(iDerive)
                    prmDeriveUnique = Replace(prmDeriveUnique, ",", "")
                    ' Wrapping each item in semicolons makes the test match whole items only, so
                    ' ";ab;" never blocks a later "a".
                    If InStr(prmTotalDerives, ";" & prmDeriveUnique & ";", CompareMethod.Text) = 0 Then
                        prmTotalDerives = prmTotalDerives & ";" & prmDeriveUnique & ";"
                    End If
                Next iDerive

                prmTotalDerives = Replace(prmTotalDerives, ";;", ";")
                prmTotalDerives = Replace(prmTotalDerives, ";", ", ")
                prmTotalDerives = Mid(prmTotalDerives, 2, prmTotalDerives.Length)
                prmTotalDerives = Trim(prmTotalDerives)
                If Microsoft.VisualBasic.Right(prmTotalDerives, 1) = "," Then
                    prmTotalDerives = Mid(prmTotalDerives, 1, prmTotalDerives.Length - 1)
                End If
            End If

            'Afficher les synonymes de Trench pour les numéros strong concernés
            Dim prmSynonymesTrench As String = ""
            frmReferences.Synonymes_Trench(prmStrong, prmSynonymesTrench, "")

            'Afficher la concordance pour corpus grecs
            Dim prmConcordanceTitre As String = "", prmConcordanceListe As String = ""
            frmReferences.Afficher_Concordance_CorpusGrecs(prmStrong, prmConcordanceTitre, "", prmConcordanceListe)

            If prmConcordanceListe <> "" Then
                ' Keeps the text after the first ":" and then after the first "'>", dropping the
                ' title prefix. If either marker is missing, InStr gives 0 and Mid(..., 1) or
                ' Mid(..., 2) keeps the string from its start.
                prmConcordanceListe = Mid(prmConcordanceListe, InStr(prmConcordanceListe, ":", CompareMethod.Text) + 1)
                prmConcordanceListe = Mid(prmConcordanceListe, InStr(prmConcordanceListe, "'>", CompareMethod.Text) + 2)
            End If

            ' The "S" prefix plus the Strong number sits in a tooltip anchor; prmRegle follows on
            ' its own line after the arrow.
            prmResultat = "<font face = 'Gentium' size = '4'><b>" & prmMotGrec & "</b><font size = '3'> - <font color = 'gray'><a title = 'Numéro Strong'>S" & prmStrong & "<font color = 'black'></a><br>→ " & prmRegle
            If prmTotalDerives <> "" Then
                prmResultat = prmResultat & "<br><br><font size = '2' color = 'gray'>Dérivés : " & Trim(prmTotalDerives)
            End If
            If prmSynonymesTrench <> "" Then
                ' Turns "href =" into "hrez =", an attribute the browser ignores, so the synonym
                ' anchors are no longer clickable links.
                prmSynonymesTrench = Replace(prmSynonymesTrench, "href ", "hrez ")
                prmResultat = prmResultat & "<br><br><font size = '2' color = 'gray'>Synonymes : " & Trim(prmSynonymesTrench)
            End If
            prmResultat = prmResultat & "<font color = 'black' size = '3'><br><br>" & prmEntreeLexique

            'Mise en page
            prmResultat = Replace(prmResultat, "(T)", "")
            ' Shrinks the concordance to size 2, removes the "++" all-corpora link and adds a size
            ' to each color attribute.
            prmConcordanceListe = Replace(prmConcordanceListe, "'3'", "'2'")
            prmConcordanceListe = Replace(prmConcordanceListe, "<a href = '#ECG' title = 'Voir les résultats pour tous les corpus'> ++</a>", "")
            prmConcordanceListe = Replace(prmConcordanceListe, "color ", "size = '2' color ")

            If prmConcordanceListe <> "" Then
                prmResultat = prmResultat & "<p align = 'justify'><font face = 'Gentium' size = '2'>Concordance : " & prmConcordanceListe
            End If
        End If

        ' Both the French and the Greek paths reach this point. The style removes underlines and
        ' turns hovered links red.
        prmResultat = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'SBL Hebrew' size = '4'>" & prmResultat
        EnregistreCeDocument(prmResultat, prmDocument)
        ctlWeb.Navigate(prmDocument)

        ' Shows the looked-up headword in lstMots; this is empty for French input.
        lstMots.Text = prmMotDefinition

' Target of the GoTo after suggestions, so that the suggestion page stays displayed.
affichageFinal:

    End Sub

    ''' <summary>
    ''' Hebrew counterpart of DicoGR_BP. The Strong number comes from a uniform nominal lemma form.
    ''' If there is none, the lemma suggestions from a beta-code form are shown as they are. If
    ''' there is one, the page combines the short definition, derivatives, lexicon entry, verse
    ''' count and BKK concordance.
    ''' </summary>
    Private Sub DicoHEB_BP(ByVal mot As String)

        Dim prmStrong As String = ""
        Dim prmRegle As String = ""
        Dim prmMotDefinition As String = ""
        Dim prmEntreeLexique As String = ""
        Dim prmResultat As String = ""
        Dim prmSuggest As String = ""
        Dim prmDocument As String = ""
        Dim prmLemmeOriginel As String = ""

        EmplacementDuFichier(3, prmDocument)

        ' As in the Greek lookup, "f:" input has its first two characters dropped and goes to the
        ' French-to-Hebrew suggestions, which are saved at the end.
        If InStr(mot, "f:", CompareMethod.Text) <> 0 Then
            mot = Mid(mot, 3)
            Suggestions_FrancaisHebreu(mot, prmResultat)
        Else
            'On teste pour voir si c'est un lemme de la BKK
            StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(Trim(mot), prmStrong)

            If prmStrong = "" Or prmStrong = "-" Then
                Suggestions_LemmesHebreu_DepuisFormeBetaCode(mot, prmLemmeOriginel, prmEntreeLexique)
                ' A found lemma means prmEntreeLexique already holds displayable markup; it is
                ' saved without the style header.
                If prmLemmeOriginel <> "" Then
                    prmResultat = prmEntreeLexique
                    EnregistreCeDocument(prmResultat, prmDocument)
                    ctlWeb.Navigate(prmDocument)
                    Exit Sub
                End If
                MessageBox.Show("Mot inconnu !", "Strong = " & prmStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'Définition du numéro Strong
            Definition_Strong_Simplifiee("hébreu", prmStrong, prmMotDefinition, prmRegle, True)

            'Définitions multiples
            Definition_Strong_Complet("hébreu", prmStrong, prmEntreeLexique)

            'Dérivés
            Dim prmDerives As String = ""
            frmReferences.TrouverDerivesHebreu_Strong_BP(prmStrong, prmDerives, "")
            If prmDerives <> "" Then
                ' Shrinks the derivative markup to size 2 and rewrites "BHS" markers as "HEB'"
                ' before it is placed under the rule line.
                prmDerives = Replace(prmDerives, "'4'", "'2'")
                prmDerives = Replace(prmDerives, "BHS", "HEB'")
                prmDerives = "<br><font face = 'SBL Hebrew' size = '2'><font color = 'gray'>Dérivés : " & prmDerives & "</font>"
            End If

            'Diverses adaptations
            Try
                ' Keeps the rule only up to its first comma, then up to its first semicolon, so
                ' "nom masc., pl.; x" gives "nom masc".
                If InStr(prmRegle, ",") <> 0 Then
                    prmRegle = Mid(prmRegle, 1, InStr(prmRegle, ",") - 1)
                End If
                If InStr(prmRegle, ";") <> 0 Then
                    prmRegle = Mid(prmRegle, 1, InStr(prmRegle, ";") - 1)
                End If
            Catch ex As Exception
            End Try

            'Concordance pour la BKK
            Dim prmConcordance As String = ""
            ' The first call fills prmConcordance; MiseEnForme_CG then formats it for "BKK".
            frmReferences.AfficherListePassages_Hebreu(prmStrong, "", prmConcordance, "", "", "", "")

            'Mise en forme de la concordance
            Dim prmConcordanceMiseEnForme As String = ""
            frmReferences.MiseEnForme_CG(prmConcordanceMiseEnForme, prmConcordance, "BKK")
            prmConcordanceMiseEnForme = Replace(prmConcordanceMiseEnForme, "'3'", "'2'")

            'Nombre de références
            Dim prmNbRef As String = ""
            If prmStrong <> "" Then
                ' Same call again, this time reading the reference count from the fifth argument;
                ' it is prefixed as "N versets. ".
                frmReferences.AfficherListePassages_Hebreu(prmStrong, "", prmConcordance, "", prmNbRef, "", "")
                If prmNbRef <> "" Then
                    prmConcordanceMiseEnForme = prmNbRef.ToString & " versets. " & prmConcordanceMiseEnForme
                End If
            End If

            'Texte complet
            prmResultat = "<font face = 'SBL Hebrew' size = '4'><b>" & prmMotDefinition & "</b><font size = '3'> - <font color = 'gray'><a title = 'Numéro Strong'>S" & prmStrong & "<font color = 'black'></a><br>→ " & prmRegle & prmDerives
            prmResultat = prmResultat & "<font color = 'black' size = '3'><br><br>" & prmEntreeLexique & "<br><p align = 'justify'><font face = 'Gentium' size = '2'>Concordance : " & prmConcordanceMiseEnForme

        End If

        'Afficher
        EnregistreCeDocument("<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'SBL Hebrew' size = '4'>" & prmResultat, prmDocument)
        ctlWeb.Navigate(prmDocument)
    End Sub

    ''' <summary>
    ''' First shows the page from location 783. It then loads lstMots with the loader that matches
    ''' the dictionary name in cboDicos. Several names share one loader, for example Zodhiates and
    ''' the Bible Parser Greek group, or the three Hebrew lexicons with "860". A name with no Case
    ''' leaves the list as it was.
    ''' </summary>
    Public Sub frmDicoGR_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim prmFichier As String = ""

        EmplacementDuFichier(783, prmFichier)
        ctlWeb.Navigate(prmFichier)

        Dim cDico As String = cboDicos.Text
        Select Case cDico
            Case "Bible Parser, Dictionnaire Grec - Français du Nouveau Testament", "Abbott-Smith, A manual Lexicon of the New Testament", "Dodson, Greek-English Lexicon of the New Testament", "Thayer, Greek-English Lexicon of the New Testament", "Mounce, Concise Greek-English Dictionary of the New Testament", "Kittel, Theological Dictionary of the New Testament (Abridged)", "Swanson, A Dictionary of Biblical Languages w/ Semantic Domains : Greek", "Louw & Nida, Greek - English Lexicon Based on Semantic Domains"
                Remplir_ListeDicoGR_BP()
            Case "Byl, Vocabulaire Grec de Base"
                Remplir_ListeDicoGR_Byl()
            Case "Liddell Scott Jones, A Greek-English Lexicon"
                Remplir_ListeDicoGR_LSJ()
            Case "Liddell Scott Jones, A Greek-English Lexicon (Simplified Edition)"
                Remplir_ListeDicoGR_LSJ_SE()
            Case "Supplément au Bailly pour le NT et la LXX"
                Remplir_ListeDicoGR_LXXNT()
            Case "Liddell Scott, An Intermediate Greek-English Lexicon"
                Remplir_ListeDicoGR_MLS()
            Case "Moulton Milligan, Vocabulary of the Greek Testament"
                Remplir_ListeDicoGR_VGT()
            Case "Bailly, Abrégé du Dictionnaire Grec - Français"
                Remplir_ListeDicoGR_Bailly()
            Case "Wiktionnaire Grec Ancien"
                Remplir_ListeDicoGR_GWK()
            Case "Pape, Handwörterbuch der griechischen Sprache"
                Remplir_ListeDicoGR_Pape()
            Case "Zodhiates, Complete WordStudy Dictionary of the New Testament"
                Remplir_ListeDicoGR_BP()
            Case "Trench, Synonyms of the New Testament"
                Remplir_ListeDicoGR_Trench()
            Case "Sophocles, Greek Lexicon of the Roman and Byzantine Periods (From B. C. 146 to A. D. 1100)"
                Remplir_ListeDicoGR_Sophocles()
            Case "Jeanneau, Dictionnaire Latin - Français"
                Remplir_ListeDicoGR_Jeanneau()
            Case "Lewis & Short, A Latin Dictionary"
                Remplir_ListeDicoGR_LewisShort()
            Case "Littré, Dictionnaire de la langue française"
                Remplir_ListeDicoGR_Littre()
            Case "DELAF, Dictionnaire électronique des formes fléchies du français"
                Remplir_ListeDicoGR_DELAF()
            Case "CNRTL, Dictionnaire des synonymes français"
                Remplir_ListeDicoGR_SynFR()
            Case "Dictionnaire de l'Académie Française"
                Remplir_ListeDicoGR_AcadFR()
            Case "Dictionnaire Anglais - Français"
                Remplir_ListeDicoGR_GENERIQUE("826")
            Case "Dictionnaire Français - Anglais"
                Remplir_ListeDicoGR_GENERIQUE("828")
            Case "Dictionnaire Allemand - Français"
                Remplir_ListeDicoGR_GENERIQUE("830")
            Case "Oxford Dictionary of English"
                Remplir_ListeDicoGR_GENERIQUE("832")
            Case "Woitrain, Vocabulaire de grec ancien"
                Remplir_ListeDicoGR_GENERIQUE("837")
            Case "Bible Parser, Dictionnaire Hébreu - Français de l'Ancien Testament", "Swanson, A Dictionary of Biblical Languages w/ Semantic Domains : Hebrew", "Brown-Driver-Briggs, Hebrew and English Lexicon"
                Remplir_ListeDicoGR_GENERIQUE("860")
            Case "Harris-Archer-Waltke, Theological Wordbook of the Old Testament"
                Remplir_ListeDicoGR_GENERIQUE("862")
            Case "Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)"
                Remplir_ListeDicoGR_GENERIQUE("150")
            Case "Calmet, Encyclopédie Théologique"
                Remplir_ListeDicoGR_GENERIQUE("152")
            Case "Bost, Dictionnaire de la Bible"
                Remplir_ListeDicoGR_GENERIQUE("154")
            Case "International Standard Bible Encyclopedia"
                Remplir_ListeDicoGR_GENERIQUE("869")
            Case "McClintock & Strong, Cyclopedia of Biblical, Theological and Ecclesiastical Literature"
                Remplir_ListeDicoGR_GENERIQUE("868")
            Case "The Catholic Encyclopedia"
                Remplir_ListeDicoGR_GENERIQUE("872")
            Case "Hastings Dictionary of the Bible"
                Remplir_ListeDicoGR_GENERIQUE("873")
            Case "Fausset Bible Dictionary"
                Remplir_ListeDicoGR_GENERIQUE("874")
            Case "Watson, Biblical and Theological Dictionary"
                Remplir_ListeDicoGR_GENERIQUE("875")
            Case "Hastings Dictionary of the Apostolic Church"
                Remplir_ListeDicoGR_GENERIQUE("876")
            Case "Hastings Dictionary of Christ and the Gospels"
                Remplir_ListeDicoGR_GENERIQUE("878")
            Case "Kitto, A Popular Cyclopedia of Biblical Literature"
                Remplir_ListeDicoGR_GENERIQUE("877")
            Case "Smith Bible Dictionary"
                Remplir_ListeDicoGR_GENERIQUE("880")
            Case "Easton Bible Dictionary"
                Remplir_ListeDicoGR_GENERIQUE("879")
            Case "Woodhouse, A Vocabulary of the Attic Language (English-Greek)"
                Remplir_ListeDicoGR_GENERIQUE("884")
        End Select

        ' A title containing "Hébreu" switches both controls to Hebrew fonts; all other forms use
        ' the Greek fonts.
        If InStr(Me.Text, "Hébreu", CompareMethod.Text) <> 0 Then
            lstMots.Font = New Font("SBL Hebrew", 14)
            txtMot.Font = New Font("OLBHEB", 12)
        Else
            lstMots.Font = New Font("Gentium", 12)
            txtMot.Font = New Font("SPIonic", 12)
        End If
        txtMot.Text = ""
        txtMot.Focus()
    End Sub

    ''' <summary>
    ''' Each line's list entry is the text after its last ";". The line is reversed, cut at the
    ''' first ";", and reversed back, so "x;y;agaph" gives "hpaga", then "hpaga" again, then
    ''' "agaph".
    ''' </summary>
    Private Sub Remplir_ListeDicoGR_BP()
        'Déclarer le chemin d'accès du fichier à lire
        Dim prmFichierDicoEN As String = ""
        EmplacementDuFichier(84, prmFichierDicoEN)

        'Déclarer la variable stockage
        Dim prmItem As String = ""

        'Déclarer la variable pour le flux de lecture
        Dim objReader As IO.StreamReader
        objReader = New IO.StreamReader(prmFichierDicoEN)

        'Importer
        lstMots.Items.Clear()
        Try
            While objReader.Peek() <> -1
                prmItem = objReader.ReadLine()
                prmItem = StrReverse(prmItem)
                ' On a line without ";", InStr gives 0 and Mid gets a length of -1, which throws.
                ' The Catch then ends loading silently at that line, and the reader is still
                ' closed below.
                prmItem = Mid(prmItem, 1, InStr(prmItem, ";") - 1)
                prmItem = StrReverse(prmItem)
                lstMots.Items.Add(prmItem)
            End While
        Catch ex As Exception
        End Try
        objReader.Close()
    End Sub

    Private Sub lstMots_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMots.SelectedIndexChanged
        Dim cMot As String = lstMots.Text, cStrong As String = ""
        Dim prmAlphabet As String = ""

        ' The text read from location 808 is used only to test the first character of the chosen
        ' word.
        frmMain.ToutLireFichier(808, prmAlphabet)

        'Reconvertir en beta code
        If InStr(Me.Text, "Hébreu", CompareMethod.Text) = 0 And InStr(Me.Text, "Encyclopédies", CompareMethod.Text) = 0 Then
            ' Outside Hebrew and encyclopedia forms, a word whose first letter is not found in
            ' that text is converted from Greek Unicode to unaccented beta code for txtMot.
            If InStr(prmAlphabet, Mid(cMot, 1, 1), CompareMethod.Text) = 0 Then
                Strong_Depuis_MotUniGrec(cStrong, cMot)
                GrecUni_BetaSansAccents(cMot)
            End If
        End If

        'Afficher
        txtMot.Text = cMot & " "
    End Sub

    ''' <summary>
    ''' Collects every line from location 112 that contains the trimmed word once accents are
    ''' removed. Lines also present in the location 760 file become links to "#*DGB_" plus their
    ''' accent-stripped reference. Other lines are marked LXX and shown without a link. suggest is
    ''' appended to, so the caller passes it empty.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR(ByVal mot As String, ByRef suggest As String)
        'Message
        Dim prmFichier As String = ""
        EmplacementDuFichier(760, prmFichier)
        Dim prmLireFichierCRB As String = ""
        LitToutCeDocument(prmFichier, prmLireFichierCRB)
        ' Doubling the text guarantees every line is framed by newlines: "A" CRLF "B" becomes "A"
        ' CRLF "B" CRLF "A" CRLF "B" CRLF, where CRLF "A" CRLF and CRLF "B" CRLF both occur.
        prmLireFichierCRB = prmLireFichierCRB & vbNewLine & prmLireFichierCRB & vbNewLine

        'Analyse le fichier dictionnaire et affiche les délimiteurs de résultats.
        Dim objReader As System.IO.StreamReader
        Dim prmItem As String = ""
        Dim prmItemCRB As String = ""
        Dim ItemLXXonly As Boolean = False
        Dim Resultat As String = ""

        EmplacementDuFichier(112, prmFichier)
        objReader = New StreamReader(prmFichier)

        mot = Trim(mot)

        Try
            While objReader.Peek() <> -1
                prmItem = objReader.ReadLine()
                prmItemCRB = prmItem
                ' prmItem loses its accents for matching, while prmItemCRB keeps the raw line for
                ' the membership test and for display.
                EnleverAccentsGrec_BetaCode(prmItem)

                If InStr(prmItem, mot, CompareMethod.Text) <> 0 Then
                    If InStr(prmLireFichierCRB, vbNewLine & prmItemCRB & vbNewLine, CompareMethod.Text) = 0 Then
                        ItemLXXonly = True
                    Else
                        ItemLXXonly = False
                    End If

                    'Mise en forme
                    prmItemCRB = Replace(prmItemCRB, "@", " < ")
                    ' The "@" separator is shown as " < " in the Unicode Greek text.
                    BetaVersUnicodeGrec(prmItemCRB, prmItemCRB)

                    'Extraire le ref
                    Resultat = prmItemCRB
                    ' The link target is the accent-stripped text after the first "@"; with no
                    ' "@", InStr gives 0 and the whole line is kept.
                    prmItem = Mid(prmItem, InStr(prmItem, "@", CompareMethod.Text) + 1, prmItem.Length)

                    If ItemLXXonly Then
                        Resultat = Resultat & " <sup>LXX</sup>"
                        suggest = suggest & vbNewLine & "<br> " & Resultat
                    Else
                        'Création du lien
                        suggest = suggest & vbNewLine & "<br> <a href = '#*DGB_" & prmItem & "'>" & Resultat & "</a>"
                    End If
                End If
            End While
        Catch ex As Exception
        End Try
        objReader.Close()

        'Affichage des résultats
        Dim prmStyle As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"
        ' Each entry begins with a newline (2 characters) plus "<br> " (5 characters), so Mid from
        ' 7 drops the leading newline and "<br>" of the first entry.
        If suggest <> "" Then suggest = Mid(suggest, 7, suggest.Length)
        EmplacementDuFichier(3, prmFichier)
        ' The page is written and shown even when nothing matched; DicoGR_BP then checks the empty
        ' suggest.
        EnregistreCeDocument(prmStyle & suggest, prmFichier)
        ctlWeb.Navigate(prmFichier)
    End Sub
#End Region


End Class
