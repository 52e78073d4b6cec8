' Drives the references window's embedded browser and builds the HTML pages it shows: library
' results, encyclopedia series, biblical expressions and word suggestions. Links in those pages
' carry a marker after "#*", such as LSG_, STR_, RRS_, BIBLI_ or HTTP_. Both the timer and the
' Navigated event pass any URL holding "#*" to MenuContextuel_frmReferences, which acts on LSG_,
' STR_ and RRS_ and sends every other marker back to the references summary. Each page builder
' resolves its locations with fctNavigationGenerale.EmplacementDuFichier, scans a text catalogue
' line by line with a StreamReader, appends links to a string and writes it with
' EnregistreCeDocument.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region " Méthodes "

#Region " Bulles d'aide "
    '------------------------------------------------------------------------------------------------
    ' ----------------------- S U R V O L   D E   L A   S O U R I S -----------------------------
    '------------------------------------------------------------------------------------------------
    Private Sub EP_SurvolSouris(ByVal sender As Object, ByVal e As System.EventArgs)

        ' sender is Object, so name is resolved late at run time; a sender without a name member
        ' throws here. The control's name is shown after the fixed prefix.
        Dim type_de_ref As String

        '' Le type de Notification
        type_de_ref = sender.name.ToString

        txtInfo.Text = "Etude Perpicace des Ecritures : " & type_de_ref

    End Sub
#End Region

#Region " Timer "
    '------------------------------------------------------------------------------------------------
    ' -------------------------------- T I M E R  Références --------------------------------------
    '------------------------------------------------------------------------------------------------
    Public Sub timer_References_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_References.Tick

        '' J'empeche le clignotement
        If IsNothing(web.Url) Then
        Else
            Dim src As String = web.Url.ToString
            Call frmMain.Focus()
            ' InStr returns 0 when "#*" is absent, and 0 compares equal to False, so the Else
            ' branch is the case where the marker is present.
            If InStr(src, "#*") = False Then
            Else
                ' The same URL is also dispatched by web_Navigated. After an LSG_ or fall-through
                ' dispatch, the browser ends on a URL without "#*", so later ticks do not dispatch
                ' it again.
                MenuContextuel_frmReferences(src)
            End If
        End If

    End Sub
#End Region

#Region " Menu Contextuel "
    '------------------------------------------------------------------------------------------------
    ' ---------------- M E N U   C O N T E X T U E L ------------------------------
    '------------------------------------------------------------------------------------------------
    Public Sub MenuContextuel_frmReferences(ByVal adresse As String)

        ' Mid starts one past the "#", so the marker keeps its star: "page.htm#*RRS_roi" becomes
        ' "*RRS_roi". The InStr tests below do not depend on that star.
        adresse = Mid(adresse, InStr(adresse, "#*") + 1, adresse.Length)
        '' D'abord je liste pour ne pas tomber dans les exceptions
        Dim uri As String = ""
        Dim Concordance As String = ""
        Call frmMain.Focus()
        ' LSG_ does not exit. adresse is cut after its first "_" ("*LSG_Jean 3:16" becomes "Jean
        ' 3:16") and run as an LSG concordance on the main form. Control then falls through, so
        ' the remaining text is also tested for STR_ and RRS_ before the summary navigation with
        ' "#LSG".
        If InStr(adresse, "LSG_") Then
            Concordance = "LSG"
            adresse = Mid(adresse, InStr(adresse, "_") + 1, adresse.Length)
            frmMain.txtConcordance.Text = adresse
            frmMain.txtVersion.Text = "LSG"
            frmMain.btnConcordance_Click(Nothing, Nothing)
            Me.Show()

        End If

        ' A Strong number is everything after the first "_". The form is closed and disposed
        ' before returning, which is why web_Navigated tests IsDisposed after the call.
        If InStr(adresse, "STR_") Then
            '' J'ai cliqué sur un mot Strong
            Dim zNumMot_Strong As String = Mid(adresse, InStr(adresse, "_") + 1, adresse.Length)
            Call frmMain.Focus()
            Lancer_Definition_Linguistique_frmReferences(zNumMot_Strong)
            Call Close()
            Call Dispose()
            Call frmMain.Focus()
            Exit Sub
        End If

        ' RRS_ links come from RemplirSuggestionsEncy. Putting the word in txtMot and clicking
        ' btnGo goes through btnGo_Click's three-character check before searching.
        If InStr(adresse, "RRS_") Then
            Dim rechercherCeMot As String = Mid(adresse, InStr(adresse, "_") + 1, adresse.Length)
            txtMot.Text = rechercherCeMot
            btnGo.PerformClick()
            Exit Sub
        End If

        ' Reached after LSG_ and for every other marker, such as BIBLI_ or HTTP_. The browser
        ' returns to the references summary, with "#LSG" after a concordance or a bare "#"
        ' otherwise, and that URL carries no "#*".
        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_SommaireReferences, uri)

        uri &= "#" & Concordance

        web.Navigate(uri)
        Call frmMain.Focus()
    End Sub

    ''' <summary>
    ''' Runs the same "#*" dispatch as the timer each time a navigation completes.
    ''' </summary>
    Private Sub web_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles web.Navigated
        Dim src As String = web.Url.ToString
        If InStr(src, "#*") = False Then
        Else
            '' Décodage du Menu Contextuel
            Call MenuContextuel_frmReferences(src)
            ' The STR_ branch disposes this form inside the call, so refreshing and focusing are
            ' skipped then.
            If Not Me.IsDisposed Then
                Me.Refresh()
                Me.Focus()
            End If
        End If
    End Sub

#End Region

#Region " Bibliothèque "

    '------------------------------------------------------------------------------------------------
    ' -------------------------------- A J O U T E R   B I B L I O --------------------------------
    '------------------------------------------------------------------------------------------------
    Public Sub Ajouter_Bibli(ByVal mot As String)
        ''------------------------------------------------------------------------------------------------
        Dim EP_tampon As String = ""
        ' Builds the library page for mot and writes it to the Ref_BibliEncyclosMots location.
        ' Unless the concordance method's tooltip is "Bibliothèque", it first lists one section of
        ' the series catalogue at location 496. When mot contains "#", the method stops after that
        ' list; otherwise it goes on to search the Ref_Bibli catalogue and then the personal
        ' library for titles containing mot. Preference 25 equal to "#BND#" hides works whose
        ' local file is missing.
        Dim uri As String
        ' -------------------------------- Préparation du terrain --------------------------------------
        '------------------------------------------------------------------------------------------------
        Dim EP_Texte_onglets, EP_TexteDOnglet, EP_lien, EP_texte_Mot_actuel As String
        EP_TexteDOnglet = ""

        ' -------------------------------- Emplacement des fichiers --------------------------------------
        Dim Ressource As String = ""
        ' The output document is emptied first, so a later exception leaves an empty page rather
        ' than the previous search's results.
        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_BibliEncyclosMots, Ressource)
        Call fctNavigationGenerale.EnregistreCeDocument("", Ressource)

        Dim s As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_Bibli, s)

        ' Opened before the encyclopedia pass and closed on both paths: at the GoTo in
        ' encyclopedia mode, or after the word search.
        Dim flux_infos_Bible As New StreamReader(s)

        '' Je vais sauvegarder les chemins cliquables trouvés dans une Chaine Temp
        Dim cheminsQueLUtilisateurPossede As String = ""

        Dim scanLigneTexteEnMinuscule As String = mot.ToLower
        Dim PossedeOuPas As String = ""
        ' Default link title. HTTP entries keep whatever value is current, because their GoTo
        ' jumps past the assignments of PossedeOuPas_2.
        Dim PossedeOuPas_2 As String = "Ouvrir cet ouvrage"

        Dim CheminActuel As String = ""
        Dim Line_Tampon As String
        Dim Archie_NomDuFichier As String = ""
        Dim EP_CheminAGARDER As String = ""
        Dim NomTitre As String = ""
        Dim encyclopediesMonters As Boolean = False
        Dim lienAAsimiler As String = ""
        Dim preferencesPage As String = ""
        Call frmMain.LectureDesPreferences(25, preferencesPage)

        If Not frmMain.btnMethodeConcordance.ToolTipText = "Bibliothèque" Then
            '' J'affiche d'Abord les encyclopedies
            Dim s2 As String = ""
            Call fctNavigationGenerale.EmplacementDuFichier(496, s2)

            Dim scanLigneTempon As String = ""

            Dim nomDelEncyclopedieARechercher As String = ""

            ' A "#" anywhere in mot makes mot the section name and switches to encyclopedia-only
            ' mode. With a plain word such as "grâce", the "#Encyclopédies" section is listed and
            ' the word search follows.
            If InStr(mot, "#") Then
                nomDelEncyclopedieARechercher = mot
                encyclopediesMonters = True
            Else

                nomDelEncyclopedieARechercher = "#Encyclopédies"
                encyclopediesMonters = False

            End If
            Dim lecteur2 As New StreamReader(s2)


            Try
                '' I ) No=0 / Mots/ EP_texte_onglets = "Pas de mot"
                While lecteur2.Peek <> -1


                    scanLigneTempon = lecteur2.ReadLine

                    ''Trouver dans quelle encyclopedie je suis
                    If scanLigneTempon.Contains(nomDelEncyclopedieARechercher) And InStr(scanLigneTempon, "http") = False Then
                        ' A header is a line that contains the name (case-sensitive) and no
                        ' "http". Entries run until a line starting with "#", an empty line or end
                        ' of file. ReadLine gives Nothing at the end, and a string equal to
                        ' Nothing also equals "", so an empty line stops the list too. Exit Try
                        ' leaves both loops, so only the first matching section is read.
                        While True
                            scanLigneTempon = lecteur2.ReadLine
                            If scanLigneTempon = Nothing Then Exit Try
                            If Mid(scanLigneTempon, 1, 1) = "#" Then
                                '' J'ai trouvé une autre encyclopedie
                                Exit Try
                            End If
                            If scanLigneTempon <> "" Then
                                Try
                                    ' Lines are "title;path": the path is the text after the first
                                    ' ";" and the title is the text before it.
                                    lienAAsimiler = Mid(scanLigneTempon, InStr(scanLigneTempon, ";") + 1, scanLigneTempon.Length) '' Le chemin
                                    ' Without ";" InStr gives 0, the length becomes -1 and Mid
                                    ' throws. The message is shown, and the line is skipped.
                                    PossedeOuPas = Mid(scanLigneTempon, 1, InStr(scanLigneTempon, ";") - 1)
                                    NomTitre = ""
                                Catch ex As Exception
                                    MessageBox.Show(ex.Message & ex.StackTrace)
                                    Continue While
                                End Try

                                ' NomTitre, as filled by this call, is what File.Exists tests
                                ' next. Paths holding "http" are listed as present even when no
                                ' file exists.
                                Call frmWeb.EmplacementBibliotheque(lienAAsimiler, NomTitre)

                                If File.Exists(NomTitre) = False And InStr(lienAAsimiler, "http") = False Then
                                    '' Fichier Non Existant
                                    If preferencesPage <> "#BND#" Then
                                        Dim Ressource_ajout_bouton_jaune As String = ""
                                        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_CheminInaccessible, Ressource_ajout_bouton_jaune)
                                        ' The href carries the "#*BIBLI_" marker with the
                                        ' catalogue path, and the title attribute puts a line
                                        ' break before the path.
                                        EP_TexteDOnglet = "<img src='" & Ressource_ajout_bouton_jaune & "' width='16' height='16' /> <a title = 'Vous ne possédez pas cet ouvrage : " & vbNewLine & lienAAsimiler & "' href = '#*BIBLI_" & lienAAsimiler & "'>" & Trim(PossedeOuPas) & "</a>"
                                        cheminsQueLUtilisateurPossede &= " " & EP_TexteDOnglet
                                        EP_Texte_onglets &= "<p><img src='ferme.jpg' border='0' /> " & EP_TexteDOnglet
                                    End If
                                Else
                                    ' Existing or online entries are always listed. Missing local
                                    ' ones are listed only when preference 25 is not "#BND#", with
                                    ' the inaccessible-path icon.
                                    EP_TexteDOnglet = "<a title = '" & PossedeOuPas & "' href = '#*BIBLI_" & lienAAsimiler & "'>" & Trim(PossedeOuPas) & "</a>"
                                    cheminsQueLUtilisateurPossede &= " " & EP_TexteDOnglet
                                    EP_Texte_onglets &= "<p><img src='ferme.jpg' border='0' /> " & EP_TexteDOnglet
                                End If
                            End If
                        End While
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            lecteur2.Close()
            ' Encyclopedia mode closes the still-unread Ref_Bibli reader and jumps to
            ' BibliEnCours, which then writes the list without the Bibliothèque header.
            If encyclopediesMonters Then
                flux_infos_Bible.Close()
                GoTo BibliEnCours
            End If
        End If

        If frmMain.btnMethodeConcordance.ToolTipText = "Bibliothèque" Then EP_Texte_onglets = ""

        ' Header of the word-search results. Matches are appended here, while EP_Texte_onglets
        ' keeps the encyclopedia list and personal entries for placement after the book icon.
        Dim EP_Texte_Mot_Actuel_Bibli = "<font color = 'black'></b><p><br>Résultats pour le mot <b>" & mot & "</b> : "
        EP_TexteDOnglet = ""

        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_Bibli, s)
        Dim ExisteFichier_HTTP_RepertoireExterieur As Boolean = False

        Try

            '' I ) No=0 / Mots/ EP_texte_onglets = "Pas de mot"
            While flux_infos_Bible.Peek <> -1


                Line_Tampon = flux_infos_Bible.ReadLine

                CheminActuel = Line_Tampon.ToLower

                ' A title line contains mot case-insensitively and has no "\" or "http". The line
                ' after it is the work's path, and a path line containing mot is excluded by its
                ' "\".
                If InStr(CheminActuel, scanLigneTexteEnMinuscule.ToLower) <> 0 And InStr(CheminActuel, "\") = 0 And InStr(Line_Tampon, "http") = 0 Then '' Patch pour récuperer les chemins de fichier HTTP

                    Archie_NomDuFichier = Line_Tampon
                    ' Bolds the word in four spellings, each with a case-sensitive Replace: as
                    ' typed, first letter upper, all upper and all lower.
                    Line_Tampon = Replace(Line_Tampon, mot, "<b>" & mot & "</b>", , , CompareMethod.Binary)
                    Line_Tampon = Replace(Line_Tampon, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>", , , CompareMethod.Binary)
                    Line_Tampon = Replace(Line_Tampon, mot.ToUpper, "<b>" & mot.ToUpper & "</b>", , , CompareMethod.Binary)
                    Line_Tampon = Replace(Line_Tampon, mot.ToLower, "<b>" & mot.ToLower & "</b>", , , CompareMethod.Binary)

                    '' ligne suivante ;
                    lienAAsimiler = flux_infos_Bible.ReadLine

                    ' One blank line between a title and its path is tolerated. With two blank
                    ' lines, the second one is taken as the path.
                    If lienAAsimiler = "" Then
                        lienAAsimiler = flux_infos_Bible.ReadLine
                    End If

                    ' Paths with "http", "*" or "//" skip file resolution and go straight to
                    ' debut2, where a "#*HTTP_" link is built. Other paths are appended directly
                    ' to the program directory.
                    If InStr(lienAAsimiler, "http") = 0 And InStr(lienAAsimiler, "*") = 0 And InStr(lienAAsimiler, "//") = 0 Then
                        lienAAsimiler = My.Application.Info.DirectoryPath & lienAAsimiler '' Je rajoute le texte de la location de Bible Parser
                        '' C'est un doc de plein pied dans le répertoire Bible Parser Encyclos
                    Else
                        ExisteFichier_HTTP_RepertoireExterieur = True
                        NomTitre = lienAAsimiler
                        '' Je viens de trouver un fichier dans un répertoire en dehors de Bible Parser
                        GoTo debut2
                    End If

                    '' Patch pour les fichiers .PDF
                    lienAAsimiler = StrReverse(lienAAsimiler)
                    ' Reversing, cutting at the first "\" and reversing back keeps the last path
                    ' segment: "C:\BP\encyclos\livre.htm" gives "livre.htm".
                    lienAAsimiler = Mid(lienAAsimiler, 1, InStr(lienAAsimiler, "\") - 1)
                    lienAAsimiler = StrReverse(lienAAsimiler)
                    NomTitre = lienAAsimiler

                    ' The same variable is passed as both arguments, so the file name is replaced
                    ' by what this call resolves it to. For ".pdf" or ".djvu", that result is cut
                    ' back to its name and resolved a second time.
                    Call frmWeb.EmplacementBibliotheque(lienAAsimiler, lienAAsimiler)

                    If InStr(lienAAsimiler, ".pdf") Or InStr(lienAAsimiler, ".djvu") Then
                        lienAAsimiler = StrReverse(lienAAsimiler)
                        lienAAsimiler = Mid(lienAAsimiler, 1, InStr(lienAAsimiler, "\") - 1)
                        lienAAsimiler = StrReverse(lienAAsimiler)
                        NomTitre = lienAAsimiler
                        Call frmWeb.EmplacementBibliotheque(lienAAsimiler, lienAAsimiler)
                    End If


                    ' A missing local file is dropped when preference 25 is "#BND#". A missing
                    ' online path is titled "En ligne", and any other file takes the catalogue
                    ' title line.
                    If File.Exists(lienAAsimiler) = False Or lienAAsimiler = "" Then
                        '' Fichier Non Existant
                        If InStr(lienAAsimiler, "http") = 0 And InStr(lienAAsimiler, "*") = 0 And InStr(lienAAsimiler, "//") = 0 Then
                            PossedeOuPas_2 = Archie_NomDuFichier
                            If preferencesPage = "#BND#" Then
                                '' Je n'ajoute pas si je n'ai pas le mot recherché dans le dictionnaire on ajoute pas !
                                Continue While
                            End If
                        Else
                            PossedeOuPas_2 = "En ligne"
                        End If
                    Else
                        PossedeOuPas_2 = Archie_NomDuFichier
                    End If
debut:
                    EP_CheminAGARDER = My.Application.Info.DirectoryPath & "\ref\" '' Pour éviter des répétitions
                    Dim Ressource_ajout_bouton_rouge As String = ""
                    Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_CheminInaccessible, Ressource_ajout_bouton_rouge)

                    ' A title line holding "possédez pas" is skipped entirely under "#BND#".
                    If InStr(PossedeOuPas_2, "possédez pas") Then
                        '' Fichier Non Existant
                        If preferencesPage = "#BND#" Then
                            '' Je n'ajoute pas si je n'ai pas le mot recherché dans le dictionnaire on ajoute pas !
                            Continue While
                        End If
                    Else

                        ' The bare file name in NomTitre is resolved again. An existing file gets
                        ' a plain link and a missing one gets the red inaccessible icon, and both
                        ' links carry the file name after "#*BIBLI_".
                        Call frmWeb.EmplacementBibliotheque(NomTitre, lienAAsimiler)
                        If File.Exists(lienAAsimiler) Then
                            EP_lien = "<a title = '" & PossedeOuPas_2 & "' href = '#*BIBLI_" & NomTitre & "'>" & Trim(Line_Tampon) & "</a>"
                        Else
                            EP_lien = "<img src='" & Ressource_ajout_bouton_rouge & "' width='16' height='16' /> <a title = '" & PossedeOuPas_2 & "' href = '#*BIBLI_" & NomTitre & "'>" & Trim(Line_Tampon) & "</a>"
                        End If

                    End If

                    ' Any listed entry makes this string non-empty, which later decides against
                    ' "Aucune entrée.".
                    cheminsQueLUtilisateurPossede &= " " & EP_lien
debut2:
                    ' Also reached by GoTo for online or external paths. The flag is reset so that
                    ' the next match is treated as local unless it sets the flag again.
                    If ExisteFichier_HTTP_RepertoireExterieur Then
                        '' J'ai trouvé un fichier dans HTTP, alors je l'ajoute à la liste
                        EP_lien = "<a title = '" & PossedeOuPas_2 & "' href = '#*HTTP_" & NomTitre & "'>" & Trim(Line_Tampon) & "</a>"
                        cheminsQueLUtilisateurPossede &= " " & EP_lien
                        ExisteFichier_HTTP_RepertoireExterieur = False
                    End If

                    EP_Texte_Mot_Actuel_Bibli &= "<p><img src='ferme.jpg' border='0' /> " & EP_lien
                End If
            End While


        Catch ex As Exception
            '' bug erroné !
            BP_Log("frmReferences.Ajouter_Bibli : " & ex.Message & vbNewLine & ex.StackTrace)
            Line_Tampon = Line_Tampon
        End Try

        flux_infos_Bible.Close()
        '' Ajout des bibliothèques perso


        Dim PathEncyclo As String = ""
        Dim Archie_NomDuFichier2 As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_BibliPerso, PathEncyclo)
        ' The personal library has the same title-then-path layout. Its path line is used as read,
        ' with no resolution or existence check, and its matches go to EP_Texte_onglets after the
        ' icon, not under the results header.
        Dim flux2_infos_Bible2 As New StreamReader(PathEncyclo)

        EP_TexteDOnglet = ""

        Try
            '' I ) No=0 / Mots/ EP_texte_onglets = "Pas de mot"
            While flux2_infos_Bible2.Peek <> -1

                Line_Tampon = flux2_infos_Bible2.ReadLine



                '' On scan chaque ligne du document
                If Line_Tampon.ToLower.Contains(mot.ToLower) And InStr(Line_Tampon, "\") = False And InStr(Line_Tampon, "http") = False Then
                    '' Rechercher les mots

                    Archie_NomDuFichier = Line_Tampon
                    Archie_NomDuFichier2 = flux2_infos_Bible2.ReadLine

                    Archie_NomDuFichier = Trim(Archie_NomDuFichier)
                    mot = Trim(mot)
                    ' Only two spellings are bolded here, capitalised and all lower, after both
                    ' the title and mot are trimmed.
                    Archie_NomDuFichier = Replace(Archie_NomDuFichier, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower, "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower & "</b>", , , CompareMethod.Binary)
                    Archie_NomDuFichier = Replace(Archie_NomDuFichier, mot.ToLower, "<b>" & mot.ToLower & "</b>", , , CompareMethod.Binary)

                    '' -------------------------------------------------------------------------
                    EP_lien = "<a title = '" & EP_texte_Mot_actuel & "' href = '#*BIBLI_" & Archie_NomDuFichier2 & "'>" & Archie_NomDuFichier & "</a>"
                    EP_Texte_onglets &= "<p><img src='ferme.jpg' border='0' /> " & EP_lien

                    ' Any personal match sets the marker to "x", so the page then never becomes
                    ' "Aucune entrée.".
                    cheminsQueLUtilisateurPossede = "x"
                End If

            End While

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        flux2_infos_Bible2.Close()
        ' EP_lien is Nothing until a catalogue or personal match sets it, and Nothing equals ""
        ' here. A personal match alone therefore also suppresses "Aucun résultat.".
        If EP_lien = "" Then EP_Texte_Mot_Actuel_Bibli &= "Aucun résultat."

        Dim Ressource_icone As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.In_Livre_Ref_Bibli, Ressource_icone)
        ' Final order: Gentium font, results header with its matches, the In_Livre_Ref_Bibli icon,
        ' then the encyclopedia list and personal matches.
        EP_Texte_onglets = "<font face = 'Gentium'>" & EP_Texte_Mot_Actuel_Bibli & "<br><br><img src = '" & Ressource_icone & "' /><br>" & EP_Texte_onglets


' Target of the encyclopedia-mode jump. From here both modes share the header choice and the save.
BibliEnCours:
        Try

            '' Rassembler dans un Seul fichier
            ''------------------------------------------------------------------------------------------------
            Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_BibliEncyclosMots_Titre, EP_tampon)

            Dim TitreEncyclo As String = ""

            ' No header in encyclopedia mode. Otherwise the header is an anchor named "Bibli",
            ' with a link back to "#menu" around the library image.
            If encyclopediesMonters Then
                TitreEncyclo = ""
            Else

                TitreEncyclo = "<a name = 'Bibli'>" &
                    "<a href = '#menu'>" &
                    "<img alt = 'Bibliothèque' src='" & EP_tampon & "' width='38' height='57' border = '0' />" &
                    "</a>" &
                    "<b><font size = '4'> Bibliothèque</font><font face = 'Gentium' size = '3'></b> "
            End If

            ' Every listed entry, or any personal-library match through "x", fills this string.
            ' When there is none, the whole text is replaced by "Aucune entrée.", including the
            ' results header.
            If cheminsQueLUtilisateurPossede = "" Then
                EP_Texte_onglets = "<br>Aucune entrée."
            End If
            EP_Texte_onglets = TitreEncyclo & EP_Texte_onglets

            Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_BibliEncyclosMots, uri)
            ' Overwrites the document emptied at the start. An exception here is logged and leaves
            ' that page empty.
            Call fctNavigationGenerale.EnregistreCeDocument(EP_Texte_onglets, uri)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Bibli : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    '------------------------------------------------------------------------------------------------
    ' -------------------------------- F I N   A J O U T E R   B I B L I O -------------------------
    '------------------------------------------------------------------------------------------------
    ''------------------------------------------------------------------------------------------------
#Region " Bibliothèque "
    '------------------------------------------------------------------------------------------------
    ' -------------------------------- A J O U T E R   B I B L I O  M O T  - S E R I E ------------
    '------------------------------------------------------------------------------------------------
    Public Sub Ajouter_Bibli_Serie(ByVal serie As String)
        ' Lists the works of one series from the catalogue at location 496 and writes them to
        ' Ref_BibliEncyclosMots. serie must equal the header line exactly, case and spacing
        ' included, whereas Ajouter_Bibli matches headers with Contains.
        Dim EP_Texte_onglets, EP_lien As String

        '' On va écraser le fichier
        EP_Texte_onglets = ""
        Dim flux As String = ""

        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_BibliEncyclosMots, flux)
        ' The output is emptied first, so a later exception leaves an empty page.
        Call fctNavigationGenerale.EnregistreCeDocument(EP_Texte_onglets, flux) '' Avant le patch de bug : Le fichier est vidé

        EP_lien = ""
        Dim EP_Icone = ""
        Dim EP_Icone_Red = ""

        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.In_Bibli_Redirection, EP_Icone)
        ' flux is reused three times: first for the output location, now for the catalogue, and at
        ' the end for the output again.
        Call fctNavigationGenerale.EmplacementDuFichier(496, flux)

        Dim flux_infos_Bible As New StreamReader(flux)
        Dim CheminEnCours As String = ""
        Dim PossedeOuPas As String = ""

        Dim NomTitre As String = ""
        Dim CheminComplet As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_CheminInaccessible, EP_Icone_Red)
        Dim preferencesPage As String = ""
        Call frmMain.LectureDesPreferences(25, preferencesPage)

        Try

            '' I ) No=0 / Mots/ EP_texte_onglets = "Pas de mot"
            While flux_infos_Bible.Peek <> -1


                CheminEnCours = flux_infos_Bible.ReadLine

                If CheminEnCours = serie Then

                    While True

                        CheminEnCours = flux_infos_Bible.ReadLine
                        ' Only an empty line or end of file ends the section, since ReadLine's
                        ' Nothing equals "" here, and Exit Try leaves both loops. A following "#"
                        ' header without ";" is logged and skipped by the inner Catch, so listing
                        ' carries on into the next section.
                        If CheminEnCours = "" Then Exit Try


                        '' [Titre Oeuvre];[Chemin]
                        '' pour le titre :
                        Try
                            ' A line without ";" throws here. The Catch logs it and skips that
                            ' line.
                            PossedeOuPas = Mid(CheminEnCours, 1, InStr(CheminEnCours, ";") - 1)
                            '' Pas du chemin
                            NomTitre = Mid(CheminEnCours, InStr(CheminEnCours, ";") + 1, CheminEnCours.Length)
                        Catch ex As Exception
                            BP_Log("frmReferences.Ajouter_Bibli_Serie : " & ex.Message & vbNewLine & ex.StackTrace)
                            ' Continue While applies to the inner While True, so the scan moves on
                            ' to the next line of the same section.
                            Continue While
                        End Try

                        Call frmWeb.EmplacementBibliotheque(NomTitre, CheminComplet)
                        If File.Exists(CheminComplet) Then
                            EP_lien = "<a title = '" & PossedeOuPas & "' href = '#*BIBLI_" & NomTitre & "'>" & Trim(PossedeOuPas) & "</a>"
                            EP_Texte_onglets &= "<p><img src='" & EP_Icone & "' border='0' /> " & EP_lien
                        Else
                            ' Missing works get the red icon unless preference 25 is "#BND#". A
                            ' missing entry whose path holds "http" is never listed here.
                            If (preferencesPage <> "#BND#") And (InStr(NomTitre, "http") = 0) Then
                                EP_lien = "<img src='" & EP_Icone_Red & "' width='16' height='16' /> <a title = 'Vous ne possédez pas cet ouvrage : " & vbNewLine & NomTitre & "' href = '#*BIBLI_" & NomTitre & "'>" & Trim(PossedeOuPas) & "</a>"
                                EP_Texte_onglets &= "<p>" & EP_lien
                            End If
                        End If
                    End While
                End If

            End While

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Bibli_Serie : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        flux_infos_Bible.Close()

        If EP_Texte_onglets = "" Then EP_Texte_onglets = "<br>Aucune entrée."

        '' Fin de l'écriture dans le fichier
        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_BibliEncyclosMots, flux)
        ' The black font tag is prepended to both the list and the "Aucune entrée." text.
        Call fctNavigationGenerale.EnregistreCeDocument("<font color = 'black'>" & EP_Texte_onglets, flux)
    End Sub
#End Region
    '------------------------------------------------------------------------------------------------
    ' -------------------------------- F I N   A J O U T E R   B I B L I O  M O T  - S E R I E ------------
    '------------------------------------------------------------------------------------------------


    '------------------------------------------------------------------------------------------------
    ' ------------------------------------G O ! --------------------------------------
    '------------------------------------------------------------------------------------------------
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Dim MotAlChercAlPrtigone As String = ""
        MotAlChercAlPrtigone = Trim(txtMot.Text)

        ' Input is trimmed and needs at least three characters: "  roi " searches "roi", while
        ' "ab" does nothing.
        If MotAlChercAlPrtigone.Length >= 3 Then Ajouter_Visuels_References(MotAlChercAlPrtigone)
    End Sub

#End Region

    '------------------------------------------------------------------------------------------------
    ' S U G G E S T I O N   D E CHOSES  -----------------------------------------------
    '------------------------------------------------------------------------------------------------
    Public Sub RemplirSuggestionsEncy(ByRef wb As String)
        ' Builds the suggestion HTML into wb from a per-letter word list. Each word containing
        ' txtMot's text gets a "#*RRS_" link, so clicking it runs the search through
        ' MenuContextuel_frmReferences. The form title chooses between the English and French
        ' lists.
        Dim fl As StreamReader = Nothing
        Dim list3 As AutoCompleteStringCollection = New AutoCompleteStringCollection
        Dim mot As String = ""
        Dim buffer As String = ""
        Dim flux As String = ""

        frmMain.Info.Text = "Initialisation de l'auto-complétion..."
        frmMain.Refresh()
        Try

            If Me.Text = "Recherche de Références Anglaises" Then
                ' mot first holds the list location, then receives the first letter and ".bpf".
                ' For example, input "élie" gives the location followed by "e.bpf"; only lowercase
                ' "é" and "è" are mapped.
                Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_mots_Anglais, mot)
            Else
                Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_mots_Francais, mot)
            End If

            Dim conteneurInputText As String = txtMot.Text

            ' An empty box exits at once: wb is left unchanged and frmMain.Info keeps the
            ' initialisation text.
            If conteneurInputText.Length < 1 Then Exit Sub

            Dim PremiereLettre As String = Mid(conteneurInputText, 1, 1)

            If PremiereLettre = "é" OrElse PremiereLettre = "è" Then
                PremiereLettre = "e"
            End If

            mot = mot & PremiereLettre & ".bpf"

            flux = vbNewLine
            conteneurInputText = Trim(conteneurInputText)

            ' When the list file is missing, wb is still set, to the style block with an empty
            ' list.
            If File.Exists(mot) Then
                fl = File.OpenText(mot)

                'lis chaque ligne du ficher mots bibliques

                While fl.EndOfStream = False
                    buffer = fl.ReadLine
                    ' This is a case-insensitive substring test, so input "Roi" matches "roitelet"
                    ' as well as "roi".
                    If InStr(buffer.ToLower, conteneurInputText.ToLower) Then
                        flux &= "<br/>&nbsp;&nbsp;▪&nbsp;<a href = '" & "#*RRS_" & buffer & "'>" & buffer & "</a>" & vbNewLine
                    End If
                End While
                fl.Close()

            End If
        Catch ex As Exception
            BP_Log("frmReferences.RemplirSuggestionsEncy : " & ex.Message)
        End Try
        frmMain.Info.Text = "Recherche de Références"
        frmMain.Refresh()

        Dim renvoi As String
        renvoi = ""

        ' Links show without underline in black and turn red on hover.
        renvoi = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        wb = renvoi & "<font face = 'Gentium'>" & flux & "</font>"

    End Sub
#Region " Dictionnaire des Expressions bibliques "
    '------------------------------------------------------------------------------------------------
    ' ---------------- A J O U T E R  D E X B ------------
    '------------------------------------------------------------------------------------------------
    Public Sub Ajouter_DExB(ByVal mot As String)

        '' Rechercher les mots
        ''------------------------------------------------------------------------------------------------
        ' -------------------------------- D E X B --------------------------------------------
        '------------------------------------------------------------------------------------------------
        Dim EP_Texte = ""
        ' Searches the Dictionnaire des Expressions Bibliques file for lines containing mot
        ' (case-insensitive) and writes the matches under a DExB header to Ref_DExB_Fichier.
        ' EP_Texte holds the input location first and the output location later.
        Dim EP_Texte_Mot_Actuel As String = ""

        Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_DExB, EP_Texte)
        Dim flux_infos_Bible As New StreamReader(EP_Texte)
        Dim ligneActuelle = ""
        Dim scanLigneTexteEnMinuscule = mot.ToLower
        ' tampon collects the matching lines joined by "|", and its only use is the empty test
        ' that produces "Aucune entrée.".
        Dim tampon = ""
        Dim tampon2 = ""
        Dim titre = ""

        '' I ) No=0 / Mots/ EP_texte_onglets = "Pas de mot"
        Try
            While flux_infos_Bible.Peek <> -1

                ligneActuelle = flux_infos_Bible.ReadLine

                '' On scan chaque ligne du document
                If ligneActuelle.ToLower.Contains(scanLigneTexteEnMinuscule) Then
                    '' Rechercher les mots
                    tampon &= "|" & Trim(ligneActuelle)

                    ' Lines are "expression;reference", and the reference goes into a "#*LSG_"
                    ' link that opens the LSG concordance. A line without ";" makes Mid throw, and
                    ' the Catch logs it and ends the scan with the entries found so far.
                    titre = Mid(ligneActuelle, InStr(ligneActuelle, ";") + 1, ligneActuelle.Length)

                    ' With "Pain de vie;Jean 6:35" and mot "vie", titre becomes "Jean 6:35", the
                    ' text becomes "Pain de <b>vie</b>" and the link is "#*LSG_Jean 6:35".
                    ligneActuelle = Mid(ligneActuelle, 1, InStr(ligneActuelle, ";") - 1)
                    ligneActuelle = Replace(ligneActuelle, mot, "<b>" & mot & "</b>", , , CompareMethod.Binary)
                    ligneActuelle = Replace(ligneActuelle, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>", , , CompareMethod.Binary)

                    '' -------------------------------------------------------------------------
                    tampon2 = "<a title = 'Consulter un exemple en " & Trim(titre) & "' href = '#*LSG_" & titre & "'>" & Trim(ligneActuelle) & "</a>"
                    EP_Texte_Mot_Actuel &= "<br><img src='ferme.jpg' border='0' /> " & tampon2
                End If

            End While


        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_DExB : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        flux_infos_Bible.Close()


        '' Rassembler dans un Seul fichier
        ''------------------------------------------------------------------------------------------------
        Dim EP_tampon As String = ""

        Try
            ' The Catch below is empty, so a failure while resolving the header image or saving
            ' leaves the output unchanged and is not logged.
            Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_DExB_Titre, EP_tampon)

            Dim TitreEncyclo = "<a name = 'DExB'>" &
                "<a href = '#menu'>" &
                "<img alt = 'Dictionnaire des Expressions Bibliques (1996 entrées)' src='" & EP_tampon & "' width='38' height='57' border = '0' />" &
                "</a>" &
                "<b><font size = '4'>  Dictionnaire des Expressions Bibliques</font><font face = 'Gentium' size = '3'></b> "

            If tampon = "" Then EP_Texte_Mot_Actuel = "<br>Aucune entrée."
            EP_Texte_Mot_Actuel = TitreEncyclo & EP_Texte_Mot_Actuel

            Call fctNavigationGenerale.EmplacementDuFichier(EPS.BPE.Ref_DExB_Fichier, EP_Texte)
            Call fctNavigationGenerale.EnregistreCeDocument(EP_Texte_Mot_Actuel, EP_Texte)

        Catch ex As Exception

        End Try
    End Sub
#End Region

#End Region

End Class
