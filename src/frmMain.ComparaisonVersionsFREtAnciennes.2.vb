' Builds two HTML comparison pages for the current verse and shows each one in an MDI browser
' child window. The first page lists the text of every French version; the second gathers Hebrew,
' Greek and Latin witnesses. For each page, a BackgroundWorker DoWork handler parses the
' reference, reads each version through LireBible_BW_Threading and saves the HTML with
' EnregistreCeDocument. The matching RunWorkerCompleted handler then opens a frmWeb on the saved
' file and tiles the windows. EmplacementDuFichier maps numbers to paths, so the number a worker
' saves to must equal the number its completion handler navigates to: 461 for the French page, 579
' for the Old Testament page.
Imports Bible_Parser.frmMain
Imports Bible_Parser.modMain
Imports Bible_Parser.fctNavigationGenerale
Imports Bible_Parser.frmEditeur
Imports Bible_Parser.frmMdiEditeurTSK
Imports Bible_Parser.frmWeb
Imports System.Math
Imports System.IO
Imports System.Management
Imports Bible_Parser.modGrec
Imports System.text.RegularExpressions
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the French-version worker when a window with the same title is already open, and read
    ''' by bgw_VVF_RunWorkerCompleted to skip opening a duplicate. bgw_VVF_DoWork resets it to False
    ''' before every run.
    ''' </summary>
    Private VVF_DejaOuverte As Boolean

    ''' <summary>
    ''' Signature used with Me.Invoke so that Fenetre_VVF_Ouverte, which reads MdiChildren, runs on
    ''' the UI thread rather than on the worker thread.
    ''' </summary>
    Private Delegate Function VerifierFenetreVVF(ByVal titre As String) As Boolean

    ''' <summary>
    ''' Returns True as soon as one MDI child's title contains titre anywhere, so a title ending in
    ''' 'Jean 3:1' also matches an open window titled '... Jean 3:16'.
    ''' </summary>
    Private Function Fenetre_VVF_Ouverte(ByVal titre As String) As Boolean
        For Each frm As Form In MdiChildren

            If InStr(frm.Text, titre) <> 0 Then
                Return True
            End If

        Next
        Return False
    End Function

    ''' <summary>
    ''' Intégration des versions françaises
    ''' Thread
    ''' </summary>
    Private Sub Ajouter_Comparer_VersionsFR_Threading()

        ' Counts only the versions that returned non-empty text, and is shown on the page as 'N
        ' versions.'.
        Dim Compteur As Integer

        Dim FichierAlire As String = ""
        Dim Fichier_Base_de_Donnees As String = ""
        Dim FichierAEnregistrer As String = ""
        Dim contenuDuFichierComparerLesVersions As String = ""
        Dim Instance As String = ""

        Dim Versions() As String

        Dim Version1 As String = ""
        Dim VersionReelle1 As String = ""
        Dim Texte1 As String = ""
        Dim Titre_Onglet_Wiki As String = ""

        Dim Version2 As String = ""

        Dim ReferenceVerset As String = ""
        Dim titre1 As String

        'Déterminer la version source, le livre, le chapitre et le verset
        Dim AncienneListeCombo As String
        Dim Versetweb As String
        Dim ChapitreWeb As String
        Dim LivreWeb As String
        Dim Grec As String = ""

        Dim CheminWeb As String = ""
        'Determiner la version sur laquelle se trouve le curseur
        EmplacementDuFichier(CStr(934), CheminWeb)
        ' The file at location 934 holds a reference such as '1 Jean 3:16'. Reversing it to '61:3
        ' naeJ 1' lets the first ':' and the following space split off verse '16' and chapter '3',
        ' while a book name containing spaces ('1 Jean') stays whole.
        AncienneListeCombo = My.Computer.FileSystem.ReadAllText(CheminWeb)

        AncienneListeCombo = StrReverse(AncienneListeCombo)
        Versetweb = AncienneListeCombo
        Versetweb = Mid(Versetweb, 1, InStr(Versetweb, ":") - 1)
        AncienneListeCombo = Mid(AncienneListeCombo, InStr(AncienneListeCombo, ":") + 1, AncienneListeCombo.Length)
        Versetweb = StrReverse(Versetweb)
        ChapitreWeb = Trim(Mid(AncienneListeCombo, 1, InStr(AncienneListeCombo, " ") - 1))
        ChapitreWeb = StrReverse(ChapitreWeb)
        AncienneListeCombo = Mid(AncienneListeCombo, InStr(AncienneListeCombo, " ") + 1, AncienneListeCombo.Length)
        'Retirer la référence livre du reste de la chaîne

        'Déterminer le livre, le chapitre et le verset à traiter
        LivreWeb = StrReverse(AncienneListeCombo)

        ' A non-empty leversetencours overrides the parsed reference and is read as
        ' 'Livre_Chapitre:Verset'. For example, 'Jean_3:16' gives book 'Jean', chapter '3' and
        ' verse '16'.
        If leversetencours <> "" Then
            LivreWeb = leversetencours
            LivreWeb = Mid(LivreWeb, 1, InStr(LivreWeb, "_") - 1)
            ChapitreWeb = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            ChapitreWeb = Mid(ChapitreWeb, 1, InStr(ChapitreWeb, ":") - 1)
            Versetweb = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        DecodeAbrev(LivreWeb, Grec)

        ' The duplicate check compares this title with open MDI child titles;
        ' bgw_VVF_RunWorkerCompleted titles its window with the same prefix, built from the form's
        ' book, chapter and verse controls.
        titre1 = "VVF - Versions françaises : " & LivreWeb & " " & ChapitreWeb & ":" & Versetweb

        'Vérifier que la fenêtre n'est pas déjà ouverte
        VVF_DejaOuverte = CBool(Me.Invoke(New VerifierFenetreVVF(AddressOf Fenetre_VVF_Ouverte), titre1))
        If VVF_DejaOuverte Then
            Exit Sub
        End If

        'Isoler les versions françaises
        EmplacementDuFichier(CStr(57), FichierAlire)
        ' Each line of the file at location 57 that contains 'français' contributes one version
        ' code, namely the text before its first tab with ';' removed. Read errors are swallowed,
        ' and Finally closes the reader in every case.
        Dim FichierBDD As New System.IO.StreamReader(FichierAlire)
        Try

            While FichierBDD.Peek <> -1
                Instance = FichierBDD.ReadLine

                If InStr(Instance, "français") <> 0 Then

                    ' The length passed to Mid equals the tab's position, so the tab itself is
                    ' kept; VB Trim removes only spaces, so the tab is stripped inside the loop
                    ' instead. A line with no tab yields an empty code.
                    Instance = Mid(Instance, 1, InStr(Instance, vbTab))
                    Instance = Replace(Instance, ";", "")
                    Version1 = Version1 & "," & Trim(Instance)

                End If

            End While
        Catch ex As Exception

        Finally
            FichierBDD.Close()
        End Try
        ' Drops the leading comma added by the first append. If no line matched, Version1 is empty
        ' and Versions holds a single empty string.
        Version1 = Mid(Version1, 2, Version1.Length)
        Versions = Version1.Split(",")
        ' From here on, Version1 is reused to accumulate the HTML table.
        Version1 = "<table width='1000' border='0'> "
        Compteur = 0

        'Compteur compte le nombre de versions
        'Le texte est inscrit directement sur une ligne unique
        For A = LBound(Versions) To UBound(Versions)

            'Interogation de la BDD
            VersionReelle1 = Versions(A)
            VersionReelle1 = Replace(VersionReelle1, vbTab, "")
            ' Texte1 receives this version's verse text, and Version2 receives the description
            ' used below as the image alt text.
            LireBible_BW_Threading(LivreWeb, ChapitreWeb, Versetweb, VersionReelle1, Texte1, "", False)
            Infos_Versions(VersionReelle1, Version2, False, False, "", "", "", "")
            SuppressionChiffres(Texte1)
            Titre_Onglet_Wiki = Trim(Texte1)

            ' Each row shows the version's picture, taken from tools\pics\versions\<code>.jpg,
            ' followed by the verse text.
            Titre_Onglet_Wiki = "<img alt = '" & Version2 & "' src='" & My.Application.Info.DirectoryPath & "\tools\pics\versions\" & VersionReelle1.ToString & ".jpg" & "' width='38' height='57' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Titre_Onglet_Wiki

            Texte1 = Trim(Texte1)
            ' A version with no text for this verse gets no row and is not counted.
            If Texte1 <> "" Then Version1 = Version1 & "<td width='40'>&nbsp;</td>  <td width='1000'>" & Titre_Onglet_Wiki & "</td></tr> "

            If Texte1 <> "" Then Compteur = Compteur + 1
            ' Cleared so that a version whose lookup leaves these variables untouched does not
            ' inherit the previous version's text.
            Texte1 = ""
            Version2 = ""
        Next

        'Fermer la cellule
        Version1 = Version1 & "  </tr> </table>"
        'Afficher les résultats dans un onglet Web 
        ReferenceVerset = "x"


        Try
            ' Prepends a header with the icon at location 460 and the version count, then saves
            ' the page to location 461, which bgw_VVF_RunWorkerCompleted opens. An exception here
            ' is only logged, and this run then writes no page.
            EmplacementDuFichier(CStr(460), Fichier_Base_de_Donnees)

            'Mise en forme de l'historique
            contenuDuFichierComparerLesVersions = "<a name = 'CPF'><a href = '#menu'><img alt = 'Comparer les versions françaises' src='" & Fichier_Base_de_Donnees & "' width='38' height='57' border = '0' /></a>" & _
            "<b><font size = '4'>  Comparer les versions françaises</font>" & "<font face = 'Gentium' size = '3'></b> "
            'Ajouter une info si aucune concordance
            If ReferenceVerset = "" Then Version1 = "<br>Aucune entrée."

            'Construire la page html de compariason des versions
            Version1 = contenuDuFichierComparerLesVersions & "<br><font face= 'Gentium' size = '3'><td width='40'>&nbsp;</td>" & Compteur.ToString & " versions." & Version1 & "</b><font color = 'black'>"

            'Enregistrer cette partie de l'historique
            EmplacementDuFichier(CStr(461), FichierAEnregistrer)
            EnregistreCeDocument(Version1, FichierAEnregistrer)
        Catch excpt1 As Exception
            BP_Log("frmMain.Ajouter_Comparer_VersionsFr_Threading : " & excpt1.Message & vbCrLf & excpt1.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this event on the UI thread after DoWork ends, so it can create and
    ''' show forms directly.
    ''' </summary>
    Private Sub bgw_VVF_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_VVF.RunWorkerCompleted

        ' When the worker found the window already open, only the status text is cleared.
        If VVF_DejaOuverte Then
            Info.Text = ""
            Exit Sub
        End If

        Dim Comparer_Versions_FR As New frmWeb

        'Lancer la requete de comparaison
        Dim AdresseDuFichier As String = ""
        EmplacementDuFichier(CStr(461), AdresseDuFichier)
        Comparer_Versions_FR.ctlWeb.Navigate(AdresseDuFichier)
        ' The window's title is rebuilt from cboLivres, txtChapitre and txtVerset rather than from
        ' the reference the worker parsed.
        Comparer_Versions_FR.MdiParent = Me

        'Changer l'icone pour mieux différencier les navigations
        Dim newIcon As Icon = _
       New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        Comparer_Versions_FR.Icon = newIcon

        'Rennomer la fenêtre
        Comparer_Versions_FR.Text = "VVF - Versions françaises : " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text

        'Afficher la fenêtre
        Comparer_Versions_FR.Show()

        'Dispose original control positions
        Me.LayoutMdi(MdiLayout.TileVertical)

        ' After the windows are tiled, the status text is cleared and focus returns to the
        ' concordance box.
        Info.Text = ""
        Me.Refresh()

        'Replacer le focus sur la recherche courante
        Me.Focus()
        txtConcordance.Focus()
        Me.Refresh()

    End Sub

    Private Sub bgw_VVF_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_VVF.DoWork

        ' Reset before the work starts, so a True left by an earlier run cannot suppress this one.
        VVF_DejaOuverte = False
        Ajouter_Comparer_VersionsFR_Threading()

    End Sub

    Private Sub bgw_VA_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_VA.RunWorkerCompleted
        'Ajout de l'onglet web complété en arrière plan

        Dim New_Browser As New frmWeb
        Dim cheminWeb As String = ""
        Dim Grec As String = ""
        ' ATouNT classifies the book shown in cboLivres. 'NT' opens the page at location 455; any
        ' other result opens location 579, where Apparat_HEB_Threading saves its page.
        ATouNT(cboLivres.Text, Grec)
        If Grec = "NT" Then
            EmplacementDuFichier(CStr(455), cheminWeb)
        Else
            EmplacementDuFichier(CStr(579), cheminWeb)
        End If
        New_Browser.ctlWeb.Navigate(cheminWeb)
        New_Browser.MdiParent = Me
        Dim newIcon As Icon = _
      New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")

        New_Browser.Icon = newIcon
        ' The 'VGH' prefix distinguishes this window from the French comparison windows.
        New_Browser.Text = "VGH - Versions anciennes : " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        New_Browser.Show()

        'Dispose original control positions
        Me.LayoutMdi(MdiLayout.TileVertical)
        Info.Text = ""
        Me.Refresh()
        Me.Focus()
        txtConcordance.Focus()
    End Sub

    Private Sub bgw_VA_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_VA.DoWork
        Dim CheminWeb As String = ""

        ' Parses book, chapter and verse from the file at location 934 in the same reversed way as
        ' the French comparison, but ignores leversetencours.
        EmplacementDuFichier(CStr(934), CheminWeb)
        Dim versetencours As String = My.Computer.FileSystem.ReadAllText(CheminWeb)
        versetencours = StrReverse(versetencours)
        Dim Verset As String = versetencours

        Verset = Mid(Verset, 1, InStr(Verset, ":") - 1)
        versetencours = Mid(versetencours, InStr(versetencours, ":") + 1, versetencours.Length)
        Verset = StrReverse(Verset)
        Dim Chapitre As String = StrReverse(Trim(Mid(versetencours, 1, InStr(versetencours, " ") - 1)))
        versetencours = Mid(versetencours, InStr(versetencours, " ") + 1, versetencours.Length)
        Dim Livre As String = StrReverse(versetencours)

        'Déterminer s'il s'agit de l'AT ou du NT
        Dim AncienTOuNouveauT As String = ""
        Dim Exactitude As Boolean = False
        ATouNT2(Livre, AncienTOuNouveauT, Exactitude)


        ' Nothing is generated when ATouNT2 reports Exactitude False, yet the completion handler
        ' still opens whatever page exists at its chosen location.
        If Exactitude = True Then
            If AncienTOuNouveauT = "NT" Then
                Apparat_GRK_Threading()
            Else
                Apparat_HEB_Threading()
            End If
        End If

    End Sub

    Private Sub Apparat_HEB_Threading()
        Dim cheminWeb As String = ""
        Dim Instance As String = ""
        ' Same reversed parse of the reference file; for example, 'Genèse 1:1' yields verse '1',
        ' chapter '1' and book 'Genèse'.
        EmplacementDuFichier(CStr(934), cheminWeb)
        Dim versetencours As String = My.Computer.FileSystem.ReadAllText(cheminWeb)
        versetencours = StrReverse(versetencours)
        Dim Verset As String = versetencours

        Verset = Mid(Verset, 1, InStr(Verset, ":") - 1)
        versetencours = Mid(versetencours, InStr(versetencours, ":") + 1, versetencours.Length)
        Verset = StrReverse(Verset)
        Dim Chapitre As String = Trim(Mid(versetencours, 1, InStr(versetencours, " ") - 1))

        Chapitre = StrReverse(Chapitre)

        versetencours = Mid(versetencours, InStr(versetencours, " ") + 1, versetencours.Length)
        Dim Livre As String = StrReverse(versetencours)

        ' A three-letter book name other than 'Job' or 'Luc' is cleared, so only a non-empty
        ' leversetencours can then supply the book.
        If Livre.Length = 3 And Livre <> "Job" And Livre <> "Luc" Then
            Livre = ""
        End If

        ' Same 'Livre_Chapitre:Verset' override as in the French comparison.
        If leversetencours <> "" Then
            Livre = leversetencours
            Livre = Mid(Livre, 1, InStr(Livre, "_") - 1)
            Chapitre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            Chapitre = Mid(Chapitre, 1, InStr(Chapitre, ":") - 1)
            Verset = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        Dim AncienTOuNouveauT As String = ""
        ATouNT(Livre, AncienTOuNouveauT)

        ' This style block is prefixed to the saved page, so links render black without underline
        ' and turn red on hover.
        Dim Variable As String = "<style>A:link {text-decoration:none; color:black } " & _
        "A:visited {text-decoration:none; color:black } " & _
        "A:hover {text-decoration:none; color:red}</style>"

        'Texte hébreu explicité
        Dim Synthese As String = ""
        Dim ReferenceWEB As String = ""
        Dim Lien_TexteA As String = ""

        'Concordances
        Dim Lien_Texte As String = ""
        Dim Lien_Strunk As String = ""
        Dim Lien_Lie_Textuel As String = ""
        Dim Samar As String = ""
        Dim VLSAL As String = ""
        Dim LivreCORR As String = ""
        Dim LivreCOR As String = ""
        Dim LivreMDC As String = ""
        Dim CHH As String = ""
        Dim AWA As String = ""
        Dim BIWDSS As String = ""
        Dim LEI As String = ""
        Dim VUS As String = ""
        Dim ApparatWLC As String = ""
        Dim TexteQumran As String = ""
        Dim texte_BHS_BW_LXXNETS As String = ""
        Dim texte_BHS_BW_LXXBRE As String = ""


        Dim EmplacementDuFichiers As String = ""

        Try

            ' Each version goes into its own variable, and the names do not follow the codes: BHC
            ' fills Lien_Texte, ALE Lien_Strunk, SHO LivreCOR, TAR LivreCORR, CAL LivreMDC, HM
            ' BIWDSS, GIG Samar, BRE VLSAL and NETS AWA.
            LireBible_BW_Threading(Livre, Chapitre, Verset, "BHS", Lien_TexteA, "", False)
            LireBible_BW_Threading(Livre, Chapitre, Verset, "WLC", ApparatWLC, "", False)
            LireBible_BW_Threading(Livre, Chapitre, Verset, "BHC", Lien_Texte, "", False)
            LireBible_BW_Threading(Livre, Chapitre, Verset, "ALE", Lien_Strunk, "", False)

            LireBible_BW_Threading(Livre, Chapitre, Verset, "LXM", Lien_Lie_Textuel, "", False)
            LireBible_BW_Threading(Livre, Chapitre, Verset, "SHO", LivreCOR, "", False)
            LireBible_BW_Threading(Livre, Chapitre, Verset, "TAR", LivreCORR, "", False)
            LireBible_BW_Threading(Livre, Chapitre, Verset, "CAL", LivreMDC, "", False)
            LireBible_BW_Threading(Livre, Chapitre, Verset, "HM", BIWDSS, "", False)
            LireBible_BW_Threading(Livre, Chapitre, Verset, "VUS", VUS, "", False)

            'Supprimer les guillemets sur la Vulgate
            If InStr(VUS, "-") <> 0 And InStr(VUS, ")") <> 0 Then
                ' When the Vulgate text contains '-' and ')', everything up to the first ')' is
                ' dropped. For example, '(Gn 1-1) In principio' becomes ' In principio'.
                VUS = Mid(VUS, InStr(VUS, ")") + 1, VUS.Length)

            End If

            LireBible_BW_Threading(Livre, Chapitre, Verset, "GIG", Samar, "", False)
            LireBible_BW_Threading(Livre, Chapitre, Verset, "BRE", VLSAL, "", False)
            ' The two values this call fills are passed as chapter and verse to the NETS lookup,
            ' in place of the parsed ones.
            Synchroniser_LXX_LSG(Livre, Chapitre, Verset, texte_BHS_BW_LXXNETS, texte_BHS_BW_LXXBRE, "LXM")

            LireBible_BW_Threading(Livre, texte_BHS_BW_LXXNETS, texte_BHS_BW_LXXBRE, "NETS", AWA, "", False)
            If InStr(AWA, "(") <> 0 And InStr(AWA, ")") <> 0 Then
                ' Same trimming for NETS, applied when both '(' and ')' are present.
                AWA = Mid(AWA, InStr(AWA, ")") + 1, AWA.Length)

            End If

            ' The PS reading is requested only for these five book names; for every other book CHH
            ' stays empty and the PS row is omitted.
            If Livre = "Genèse" Or Livre = "Exode" Or Livre = "Lévitique" Or Livre = "Nombres" Or Livre = "Deutéronome" Then LireBible_BW_Threading(Livre, Chapitre, Verset, "PS", CHH, "", False)

            Dim MegaSplit() As String


            MegaSplit = Lien_Texte.Split(" ")
            Dim Lien_Sain As String = ""

            MegaSplit = Lien_Strunk.Split(" ")

            'Ajout
            Lien_Strunk = ""
            Lien_Sain = ""


            'Synthèse des versions



            For E As Integer = LBound(MegaSplit) To UBound(MegaSplit)
                ' Each word of the ALE text for which MotPresent returns False against the BHC
                ' text is wrapped in a red font and followed by a black one. For example, if BHC
                ' lacks 'b', then 'a b c' becomes ' a <red>b<black> c', with a leading space.
                Lien_Sain = MegaSplit(E)
                If Not frmReferences.MotPresent(Lien_Texte, Lien_Sain) Then
                    Lien_Sain = "<font color = 'red'>" & Lien_Sain & "<font color = 'black'>"
                End If
                Lien_Strunk = Lien_Strunk + " " & Lien_Sain
            Next

            'Synthèse sans la version GIG
            If Samar = "" Then
                ' The two templates differ only by the GIG row, which appears when Samar is
                ' non-empty. Both templates keep the '#PS##QEB##LEI#' placeholders before the TAR
                ' row, and the steps below replace them with rows or remove them, so any template
                ' change must keep them in both branches.
                Synthese = Synthese & "<b><a title = 'BHS (vocalisée)'>BHS</a> : </b>" & "<font face = 'SBL Hebrew' size = '6'>" & Lien_TexteA & "<font face = 'Gentium' size = '3'>" & _
                         "<br>" _
                        & "<b><a title = 'Westminster Leningrad Codex'>WLC</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & ApparatWLC & "<font face = 'Gentium' size = '3'>" & _
                         "<br>" _
 & "<b><a title = 'BHS (consonantique)'>BHC</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & Lien_Texte & "<font face = 'Gentium' size = '3'>" & _
                         "<br><b><a title = 'Codex Aleppo'>ALE</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & Lien_Strunk & "<font face = 'Gentium' size = '3'>" & _
                         "<br><b><a title = 'Shoroshim'>SHO</a> : </b>" _
& "<font face = 'SBL Hebrew' size = '16'>" & LivreCOR & "<font face = 'Gentium' size = '3'>" & _
"<br><b><a title = 'Hébreu moderne'>HM</a> : </b>" _
& "<font face = 'SBL Hebrew' size = '16'>" & BIWDSS & "<font face = 'Gentium' size = '3'>" & _
"<br>#PS##QEB##LEI#" _
& "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums'>TAR</a> : </b>" & LivreCORR & "<font face = 'Gentium' size = '3'>" & _
"<br>" _
& "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums (CAL)'>CAL</a> : </b>" & LivreMDC & "<font face = 'Gentium' size = '3'>" & _
"<br><br><b><a title = 'Septante'>LXX</a> : </b>" _
& "<font face = 'Gentium' size = '3'>" & Lien_Lie_Textuel & "<font face = 'Gentium' size = '3'>" & _
"<br><b><a title = 'New English Translation of the Septuagint'>NETS</a> : </b>" _
& "<font face = 'Gentium' size = '3'>" & AWA & "<font face = 'Gentium' size = '3'>" _
 & "<br><b><a title = 'Brenton&#39;s translation of the Septuagint'>BRE</a> : </b>" _
& "<font face = 'Gentium' size = '3'>" & VLSAL & "<font face = 'Gentium' size = '3'>" & _
"<br><b><a title = 'Vulgate'>VUL</a> : </b>" & "<font face = 'Gentium' size = '3'>" & VUS & "<font face = 'Gentium' size = '3'>" & _
"<br>"


            Else
                'Synthèse avec la version GIG
                Synthese = Synthese & "<b><a title = 'BHS (vocalisée)'>BHS</a> : </b>" & "<font face = 'SBL Hebrew' size = '6'>" & Lien_TexteA & "<font face = 'Gentium' size = '3'>" & _
                          "<br><b><a title = 'Westminster Leningrad Codex'>WLC</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & ApparatWLC & "<font face = 'Gentium' size = '3'>" & _
                          "<br><b><a title = 'BHS (consonantique)'>BHC</a> : </b>" _
& "<font face = 'SBL Hebrew' size = '16'>" & Lien_Texte & "<font face = 'Gentium' size = '3'>" & _
                          "<br><b><a title = 'Codex Aleppo'>ALE</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & Lien_Strunk & "<font face = 'Gentium' size = '3'>" & _
 "<br><b><a title = 'Shoroshim'>SHO</a> : </b>" _
& "<font face = 'SBL Hebrew' size = '16'>" & LivreCOR & "<font face = 'Gentium' size = '3'>" & _
"<br><b><a title = 'Hébreu moderne'>HM</a> : </b>" _
& "<font face = 'SBL Hebrew' size = '16'>" & BIWDSS & "<font face = 'Gentium' size = '3'>" & _
"<br>#PS##QEB##LEI#" _
& "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums'>TAR</a> : </b>" & LivreCORR & "<font face = 'Gentium' size = '3'>" & _
          "<br>" _
& "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums (CAL)'>CAL</a> : </b>" & LivreMDC & "<font face = 'Gentium' size = '3'>" & _
         "<br><br><b><a title = 'Septante'>LXX</a> : </b>" _
& "<font face = 'Gentium' size = '3'>" & Lien_Lie_Textuel & "<font face = 'Gentium' size = '3'>" & _
"<br><b><a title = 'Giguet'>GIG</a> : </b>" _
& "<font face = 'Gentium' size = '3'>" & Samar & "<font face = 'Gentium' size = '3'>" & _
"<br><b><a title = 'New English Translation of the Septuagint'>NETS</a> : </b>" _
& "<font face = 'Gentium' size = '3'>" & AWA & "<font face = 'Gentium' size = '3'>" _
& "<br><b><a title = 'Brenton&#39;s translation of the Septuagint'>BRE</a> : </b>" _
& "<font face = 'Gentium' size = '3'>" & VLSAL & "<font face = 'Gentium' size = '3'>" & _
"<br><b><a title = 'Vulgate'>VUL</a> : </b>" & "<font face = 'Gentium' size = '3'>" & VUS & "<font face = 'Gentium' size = '3'>" & _
"<br>"

            End If


            ' The PS text is marked against BHC in the same way as ALE. Without a PS reading, the
            ' placeholder is simply removed.
            If CHH <> "" Then

                MegaSplit = CHH.Split(" ")
                CHH = ""
                Lien_Sain = ""
                For E As Integer = LBound(MegaSplit) To UBound(MegaSplit)
                    Lien_Sain = MegaSplit(E)
                    If Not frmReferences.MotPresent(Lien_Texte, Lien_Sain) Then
                        Lien_Sain = "<font color = 'red'>" & Lien_Sain & "<font color = 'black'>"
                    End If
                    CHH = CHH & " " & Lien_Sain
                Next


                Synthese = Replace(Synthese, "#PS#", "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Pentateuque Samaritain'>PS</a> : </b>" & CHH & "<font face = 'Gentium' size = '3'>" & _
                          "<br>")

            Else
                Synthese = Replace(Synthese, "#PS#", "")

            End If

            EmplacementDuFichier(CStr(581), EmplacementDuFichiers)

            ' The DSS row appears only if the file at location 581 exists. An empty reading shows
            ' 'Texte non attesté', and the label links to '#*BIBLI_DSS.html'.
            If IO.File.Exists(EmplacementDuFichiers) Then

                LireBible_BW_Threading(Livre, Chapitre, Verset, "QEB", TexteQumran, "", False)

                TexteQumran = Trim(TexteQumran)
                SuppressionChiffres(TexteQumran)
                If TexteQumran = "" Then TexteQumran = "<i>Texte non attesté</i>"

                Synthese = Replace(Synthese, "#QEB#", "<b><font face = 'SBL Hebrew' size = '6'><a href = '#*BIBLI_DSS.html' " & _
                "title = 'Manuscrits bibliques de la Mer Morte (cliquer pour consulter)'>DSS</a> : </b>" & TexteQumran & "<font face = 'Gentium' size = '3'>" & _
                           "<br>")

            Else
                Synthese = Replace(Synthese, "#QEB#", "")

            End If

            Dim EmplacementDesFichiersPeshitta As String = ""
            EmplacementDuFichier(CStr(583), EmplacementDesFichiersPeshitta)

            ' The LEI row likewise depends on the file at location 583 existing.
            If IO.File.Exists(EmplacementDesFichiersPeshitta) Then

                LireBible_BW_Threading(Livre, Chapitre, Verset, "LEI", LEI, "", False)
                Synthese = Replace(Synthese, "#LEI#", "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Leiden Peshitta'>LEI</a> : </b>" & LEI & "<font face = 'Gentium' size = '3'>" & _
                           "<br>")
            Else
                Synthese = Replace(Synthese, "#LEI#", "")

            End If


            ' SuppressionChiffres runs once over the whole assembled synthesis, after all
            ' placeholders have been resolved.
            SuppressionChiffres(Synthese)


        Catch excpt1 As Exception

            ' An exception is only logged. Synthese keeps whatever was built before it, which may
            ' be empty and then leads to 'Aucune entrée.'.
            BP_Log(excpt1.Message & vbCrLf & excpt1.Message & vbCrLf & excpt1.StackTrace)
        End Try

        ' The 'x' marker records whether any synthesis was produced before the header is added.
        If Synthese <> "" Then
            ReferenceWEB = "x"
        Else
            ReferenceWEB = ""
        End If

        Dim Reference5 As String = ""
        'Mise en forme de l'historique
        Try
            ' Adds a header with the icon at location 456, then saves the style block and the
            ' synthesis to location 579, the page bgw_VA_RunWorkerCompleted opens for non-NT
            ' books.
            EmplacementDuFichier(CStr(456), Reference5)
            Dim contenuDuFichierVersionsHebr As String = "<a name = 'HEB'><a href = '#menu'><img alt = 'Versions hébraïques, grecques et latines' src='" & Reference5 & _
           "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  Versions hébraïques, grecques et latines</font>" _
           & "</b><font face = 'Gentium' size = '3'><br> "
            'Ajouter une info si aucune concordance
            If ReferenceWEB = "" Then Synthese = "<br>Aucune entrée."

            'Construire la page html du chapitre
            Synthese = contenuDuFichierVersionsHebr & "<br>" & Synthese & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"
            'Enregistrer cette partie de l'historique
            EmplacementDuFichier(CStr(579), Instance)
            EnregistreCeDocument(Variable & Synthese, Instance)
        Catch excpt1 As Exception
            BP_Log("frmMain.Apparat_HEB_Threading : " & excpt1.Message & vbCrLf & excpt1.StackTrace)
        End Try


    End Sub

End Class
