' This partial form builds HTML result sections for a searched word, writes them to files, and
' reacts to special "#*" links shown in its web browser. Ajouter_EP scans one text file for the
' word, adds a picture box to the flow panel whose Name holds the matches for the hover text, and
' saves its own section. Ajouter_Bibli and Ajouter_Bibli_Serie each first empty the file at index
' 171 and then rewrite it, from topic lists, a catalogue and an ISBD list, or from one named
' series. The links they emit carry "#*BIBLI_" or "#*HTTP_" anchors, and timer_References_Tick and
' web_Navigated pass any "#*" address to MenuContextuel_frmReferences, which routes it.
' btnGo_Click shows the form and then starts a search for words of at least five characters.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    Private Sub Ajouter_EP(ByVal mot As String)
        Dim EmplacementDuDocument As String = ""
        ' The file at index 158 is opened before the Try, so a missing file throws out of the
        ' method before any page is written.
        fctNavigationGenerale.EmplacementDuFichier(158, EmplacementDuDocument)
        Dim LecteurDeFichier As New IO.StreamReader(EmplacementDuDocument)
        Dim ligne As String = ""
        Dim picture_etude_pers_ecriture As PictureBox = Nothing
        Dim emp As String = ""
        ' The image at index 157 is loaded into the picture box below; the same index is read
        ' again for the saved header.
        fctNavigationGenerale.EmplacementDuFichier(157, emp)
        Dim mot_minuscule As String = mot.ToLower
        Dim valeur_tooltip_etude_pers_ecriture As String = ""
        Dim adresse_internet As String = ""
        Dim titre_a_afficher As String = ""
        Dim lien_complet As String = ""
        Dim id_sujet As String = ""
        'END : Autre variables

        'Parcourir le fichier
        Try
            ' Peek returns -1 at end of stream, so every line is tested.
            Do While LecteurDeFichier.Peek <> -1
                'Lire nouvelle ligne du fichier
                ligne = LecteurDeFichier.ReadLine

                ' The match ignores case, so "Temple" finds lines with "temple", "TEMPLE" or
                ' "tEmple".
                If ligne.ToLower.Contains(mot_minuscule) Then

                    ' Each matching line is added after a "|" separator, so the string starts with
                    ' "|"; that leading separator is dropped once the scan ends.
                    valeur_tooltip_etude_pers_ecriture = valeur_tooltip_etude_pers_ecriture & "|" & ligne

                    ' The full line is kept here because the text after ":" is needed for the link
                    ' after ligne is cut down to its title.
                    adresse_internet = ligne

                    ' Keeps the trimmed text before the first ":"; a line without ":" makes Mid
                    ' get a length of -1, which throws, and the Catch below then ends the whole
                    ' scan.
                    ligne = Trim(Mid(ligne, 1, InStr(ligne, ":") - 1))

                    ' Replace compares case-sensitively, so three spellings are bolded: as typed,
                    ' with a capital first letter, and in capitals. Other mixes match at the test
                    ' above but stay unbolded.
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>")
                    ligne = Replace(ligne, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    ligne = Replace(ligne, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")

                    'Fabriquer lien et titre
                    id_sujet = Mid(adresse_internet, InStr(adresse_internet, ":") + 2, adresse_internet.Length)
                    ' "it-1" and "it-2" are masked as "it1"/"it2" so the dash cut below keeps
                    ' them. Example: ": it-1 p. 5-7" gives "it-1 p. 5-7", then "it1 p. 5-7", cut
                    ' to "it1 p. 5", restored to "it-1 p. 5", then "it-1+p.+5".
                    id_sujet = Replace(id_sujet, "it-1", "it1")
                    id_sujet = Replace(id_sujet, "it-2", "it2")
                    ' Only a dash left after the masking can trigger the cut, so everything from
                    ' the first such dash onward is removed.
                    If InStr(1, id_sujet, "-") <> 0 Then
                        'S'il y a un tiret, supprimer toutes les caracteres après ce dernier.
                        id_sujet = Mid(id_sujet, 1, InStr(1, id_sujet, "-") - 1)
                    End If
                    id_sujet = Replace(id_sujet, "it1", "it-1")
                    id_sujet = Replace(id_sujet, "it2", "it-2")

                    ' Spaces become "+" because the id is placed in a query string.
                    id_sujet = Replace(id_sujet, " ", "+")
                    adresse_internet = "http://m.wol.jw.org/fr/wol/pl/r30/lp-f?q=" & id_sujet

                    ' The visible link text is the bolded title; the target is the search address
                    ' built from the id.
                    titre_a_afficher = "<a title = 'Consulter cette entrée' href = '" & adresse_internet & "'>" & Trim(ligne) & "</a>"

                    ' Links accumulate across all matches, each on its own line after a
                    ' "ferme.jpg" bullet.
                    lien_complet = lien_complet & "<br><img src='ferme.jpg' border='0' /> " & titre_a_afficher

                End If

            Loop
        Catch ex As Exception

        End Try

        ' Reached even after an exception, because the Catch swallows it; the reader is closed
        ' either way.
        LecteurDeFichier.Close()

        'Afficher les titre de livres ou articles
        If valeur_tooltip_etude_pers_ecriture <> "" Then

            'Corrige un bug d'affichage.
            valeur_tooltip_etude_pers_ecriture = Mid(valeur_tooltip_etude_pers_ecriture, 2, valeur_tooltip_etude_pers_ecriture.Length())
            ' With the leading "|" gone, each separator becomes a newline. For example, "|a|b"
            ' gives "a" and "b" on two lines.
            valeur_tooltip_etude_pers_ecriture = Replace(valeur_tooltip_etude_pers_ecriture, "|", ControlChars.NewLine)

            'Créer un nouveau visuel
            Dim pct_book As New PictureBox
            ' The picture box is created only when at least one line matched.
            pct_book.Width = 50
            pct_book.Height = 80

            ' FromFile is outside any Try, so a missing or unreadable image leaves the method
            ' before the section page is saved.
            pct_book.Image = System.Drawing.Image.FromFile(emp)


            pct_book.Visible = True
            pct_book.SizeMode = PictureBoxSizeMode.StretchImage

            'Ajouter valeur_tooltip_etude_pers_ecriture au visuel actuel
            pct_book.Name = valeur_tooltip_etude_pers_ecriture
            ' The picture box Name carries the newline-joined matches; EP_SurvolSouris reads it
            ' back for the info text.
            pct_book.Cursor = Cursors.Hand
            ' Each call with matches adds one more picture box to the flow panel; earlier ones are
            ' not removed here.
            Me.flow.Controls.Add(pct_book)

            'Ajouter gestion du click de la souris à ce pictureBox
            AddHandler pct_book.Click, AddressOf EP_Click
            ' Handlers are attached to this new control only, so each picture box gets its own
            ' Click and MouseHover handling.
            AddHandler pct_book.MouseHover, AddressOf EP_SurvolSouris

        End If

        'Créer la présentation HTML et enregistrer la page
        Try
            Dim img_etude_pers_ecriture As String = ""
            fctNavigationGenerale.EmplacementDuFichier(157, img_etude_pers_ecriture)
            ' The header anchors this section as "EP" and links its image back to "#menu".
            Dim add_etude_pers_ecriture As String = "<a name = 'EP'><a href = '#menu'><img alt = 'Etude Perspicace des Ecritures (2 vol.)' src='" & img_etude_pers_ecriture & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Etude Perspicace des Ecritures</font><font face = 'Gentium' size = '3'></b> "
            ' With no match, the accumulated links are replaced by the "Aucune entrée." line, so
            ' the section still has a header and a body.
            If valeur_tooltip_etude_pers_ecriture = "" Then lien_complet = "<br>Aucune entrée."
            lien_complet = add_etude_pers_ecriture & lien_complet
            Dim emp_et As String = ""
            fctNavigationGenerale.EmplacementDuFichier(167, emp_et)
            ' The finished section is written to the file at index 167; failures are swallowed
            ' with no logging.
            fctNavigationGenerale.EnregistreCeDocument(lien_complet, emp_et)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub EP_SurvolSouris(sender As Object, e As EventArgs)
        ' The sender is the picture box added by Ajouter_EP, whose Name holds the matched lines.
        Dim titre As String = sender.name.ToString
        txtInfo.Text = "Etude Perpicace des Ecritures : " & titre
    End Sub

    ''' <summary>
    ''' Polls the browser address; this catches "#*" addresses even when no Navigated event handles
    ''' them.
    ''' </summary>
    Public Sub timer_References_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_References.Tick
        'Attendre que le web object soit initialisé.
        If IsNothing(web.Url) Then Exit Sub
        Dim Adresse As String = web.Url.ToString
        'Gérer les liens contextuels
        If InStr(Adresse, "#*") Then
            MenuContextuel_frmReferences(Adresse)
        End If
    End Sub

    Public Sub MenuContextuel_frmReferences(ByVal adresse As String)
        ' Keeps the text from "*" onward, since InStr points at "#". Example:
        ' "page.htm#*LSG_amour" becomes "*LSG_amour".
        adresse = Mid(adresse, InStr(adresse, "#*") + 1, adresse.Length)
        Dim Nouveau_frmReferences As String = ""
        Dim Position_readme As String = ""

        ' LSG_ links fill the main form's concordance fields and run its search. The method then
        ' falls through to the final navigation with "#LSG".
        If InStr(adresse, "LSG_") <> 0 Then
            'Aller à la page des concordances de mots
            Position_readme = "LSG"
            ' Keeps the text after the first "_", so "*LSG_amour" gives "amour".
            adresse = Mid(adresse, InStr(adresse, "_") + 1, adresse.Length)
            frmMain.txtConcordance.Text = adresse
            frmMain.txtVersion.Text = "LSG"
            frmMain.btnConcordance_Click(Nothing, Nothing)
            Me.Show()
        End If

        ' This test runs on the already shortened address, so an LSG_ link that was cut down can
        ' still match here if its word contains "STR_".
        If InStr(adresse, "STR_") <> 0 Then
            'Aller à la page des définitions Strongs
            Dim mot_consulte As String = Mid(adresse, InStr(adresse, "_") + 1, adresse.Length)
            Lancer_Definition_Linguistique_frmReferences(mot_consulte)
            ' The form is closed and disposed after a definition lookup, and Exit Sub skips the
            ' navigation below, which would act on a disposed browser.
            Me.Close()
            Me.Dispose()
            Exit Sub
        End If

        'Ouvrir le programme de Readme
        fctNavigationGenerale.EmplacementDuFichier(168, Nouveau_frmReferences)
        ' Any other "#*" link, including the BIBLI_ and HTTP_ links built in this file, arrives
        ' here with Position_readme empty, so the browser goes to the index-168 page with a bare
        ' "#".
        Nouveau_frmReferences = Nouveau_frmReferences & "#" & Position_readme
        web.Navigate(Nouveau_frmReferences)
    End Sub

    Private Sub web_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles web.Navigated
        'Gérer les liens contextuels
        Dim adresse As String = web.Url.ToString
        ' The same routing as the timer, run right after each navigation.
        If InStr(adresse, "#*") Then
            MenuContextuel_frmReferences(adresse)
            ' The STR_ branch disposes the form, so Refresh and Focus run only when the form still
            ' exists.
            If Not Me.IsDisposed Then
                Me.Refresh()
                Me.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the section saved at index 171. In topic mode it first lists one section of the topic
    ''' file, and it stops there when the word names a "#" section. Otherwise it also searches the
    ''' catalogue at index 169 and the ISBD list at index 923.
    ''' </summary>
    Public Sub Ajouter_Bibli(ByVal mot As String)

        Dim EmplacementDuDocument As String = ""
        fctNavigationGenerale.EmplacementDuFichier(171, EmplacementDuDocument)
        ' The output file is emptied first, so a failure later leaves an empty section and not
        ' stale results.
        fctNavigationGenerale.EnregistreCeDocument("", EmplacementDuDocument)


        fctNavigationGenerale.EmplacementDuFichier(169, EmplacementDuDocument)
        ' The catalogue reader is opened before the topic block, so the early exit at
        ' Apres_rech_affinee must close it as well.
        Dim LecteurDeFichier As New IO.StreamReader(EmplacementDuDocument)

        Dim ligne As String = ""
        Dim mot_minuscule As String = mot.ToLower
        Dim mot_minuscule2 As String = ""
        Dim ligne_a_ajouter As String = ""
        Dim nom_ouvrage As String = ""
        Dim adresse_internet As String = ""
        Dim titre_a_afficher As String = ""
        Dim lien_complet As String = ""
        Dim Id_sujet As String = ""
        ' This is the default link tooltip until a catalogue match sets it.
        Dim fil_ariane As String = "Ouvrir cet ouvrage"
        Dim bibli_specifique As String = ""
        Dim bibli_specifique_existe As Boolean = False


        ' Preference 25 equal to "#BND#" hides books that are not on disk, both here and in the
        ' catalogue search.
        Dim mot_a_trouver_rech_affinee As String = ""

        'Afficher une bibliographie spécifique selon le sujet actuel.
        frmMain.LectureDesPreferences(25, mot_a_trouver_rech_affinee)
        ' The topic block runs in every mode except the one whose tooltip reads "Bibliothèque".
        If frmMain.btnMethodeConcordance.ToolTipText <> "Bibliothèque" Then
            Dim doc_a_trouver As String = ""
            fctNavigationGenerale.EmplacementDuFichier(496, doc_a_trouver)
            Dim mot_a_trouver As String = ""
            ' A word containing "#" is taken as a section name and ends the search after that
            ' section. Any other word lists the "#Encyclopédies" section and then carries on with
            ' the full search.
            If InStr(mot, "#") Then
                mot_a_trouver = mot
                bibli_specifique_existe = True
            Else
                mot_a_trouver = "#Encyclopédies"
                bibli_specifique_existe = False
            End If
            Dim LDF_rech_affinee As New IO.StreamReader(doc_a_trouver)
            Try
                Do While LDF_rech_affinee.Peek <> -1
                    ligne = LDF_rech_affinee.ReadLine
                    ' Only a header line without "http" starts a section. The entry loop always
                    ' leaves through Apres_rech_affinee, so only the first matching header is
                    ' used.
                    If ligne.Contains(mot_a_trouver) And InStr(ligne, "http") = 0 Then
Consulter_un_sujet:
                        ligne = LDF_rech_affinee.ReadLine
                        ' In VB a string compared with Nothing also equals "", so both end of file
                        ' and a blank line end the section.
                        If ligne = Nothing Then GoTo Apres_rech_affinee
                        ' The next "#" header ends the current section.
                        If Mid(ligne, 1, 1) = "#" Then GoTo Apres_rech_affinee
                        If ligne <> "" Then
                            Try
                                ' Without ";" the id becomes the whole line and the title cut
                                ' throws; the message is shown and the line is skipped.
                                Id_sujet = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                                ' The text before ";" is the displayed book name.
                                nom_ouvrage = Mid(ligne, 1, InStr(ligne, ";") - 1)
                                ' The text is reset before the lookup, so the file test below
                                ' depends only on this entry's id.
                                bibli_specifique = ""
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                                GoTo Consulter_un_sujet
                            End Try

                            ' bibli_specifique is passed with the id, and its value is then tested
                            ' as a file path.
                            frmWeb.EmplacementBibliotheque(Id_sujet, bibli_specifique)

                            ' Books that are present, or web ids, are always listed; books that are
                            ' not on disk get the placeholder icon and are listed only when
                            ' preference 25 is not "#BND#".
                            If Not IO.File.Exists(bibli_specifique) And (InStr(Id_sujet, "http")) = 0 Then
                                If mot_a_trouver_rech_affinee <> "#BND#" Then
                                    Dim provisoire As String = ""
                                    fctNavigationGenerale.EmplacementDuFichier(172, provisoire)

                                    ' The "#*BIBLI_" anchor makes a click on this link go through
                                    ' MenuContextuel_frmReferences.
                                    titre_a_afficher = "<img src='" & provisoire & "' width='16' height='16' /> <a title = 'Vous ne possédez pas cet ouvrage : " & ControlChars.NewLine & Id_sujet & "' href = '#*BIBLI_" & Id_sujet & "'>" & Trim(nom_ouvrage) & "</a>"
                                    ligne_a_ajouter = ligne_a_ajouter & " " & titre_a_afficher
                                    lien_complet = lien_complet & "<p><img src='ferme.jpg' border='0' /> " & titre_a_afficher
                                End If
                            Else
                                titre_a_afficher = "<a title = '" & nom_ouvrage & "' href = '#*BIBLI_" & Id_sujet & "'>" & Trim(nom_ouvrage) & "</a>"
                                ligne_a_ajouter = ligne_a_ajouter & " " & titre_a_afficher
                                lien_complet = lien_complet & "<p><img src='ferme.jpg' border='0' /> " & titre_a_afficher
                            End If
                        End If
                        ' Loops back to read the next entry line without returning to the header
                        ' search.
                        GoTo Consulter_un_sujet
                    End If
                Loop
            Catch ex As Exception
                ' An exception is logged, and the reader then reaches the close below through
                ' normal flow.
                fctGestionDesErreurs.BP_Log(ex.Message.ToString)
            End Try
Apres_rech_affinee:
            LDF_rech_affinee.Close()
            ' A named section skips the catalogue and ISBD searches. Enregistrer_la_page then
            ' saves only these links, with no header.
            If bibli_specifique_existe = True Then
                LecteurDeFichier.Close()
                GoTo Enregistrer_la_page
            End If
        End If

        If frmMain.btnMethodeConcordance.ToolTipText = "Bibliothèque" Then lien_complet = ""
        'Preparer la nouvelle entrée pour la fiche links\Bibliotheque.htm
        Dim ligneAAjouter As String = "<font color = 'black'></b><p><br>Résultats pour le mot <b>" & mot & "</b> : "
        titre_a_afficher = ""


Effectuer_rech_standart:
        'Parcourir le fichier
        fctNavigationGenerale.EmplacementDuFichier(169, EmplacementDuDocument)
        Dim redirection As Boolean = False
        Try
            ' This reader is still at the start of the catalogue, because the topic block used its
            ' own reader.
            Do While LecteurDeFichier.Peek <> -1
                'Lire nouvelle ligne du fichier
                ligne = LecteurDeFichier.ReadLine
                mot_minuscule2 = ligne.ToLower
                'Trouver le mot désiré.
                If InStr(mot_minuscule2, mot_minuscule.ToLower) <> 0 And InStr(mot_minuscule2, "\") = 0 And InStr(ligne, "http") = 0 Then
                    ' The title is kept unbolded for the tooltip before the bold tags are added.
                    nom_ouvrage = ligne
                    ligne = Replace(ligne, mot, "<b>" & mot & "</b>")
                    ligne = Replace(ligne, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                    ligne = Replace(ligne, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                    ' A fourth spelling is handled here: all lowercase.
                    ligne = Replace(ligne, mot.ToLower, "<b>" & mot.ToLower & "</b>")

                    adresse_internet = LecteurDeFichier.ReadLine

                    'Lire le chemin internet où se trouve le document.
                    If adresse_internet = "" Then
                        ' One blank line between a title and its location is skipped.
                        adresse_internet = LecteurDeFichier.ReadLine
                    End If
                    ' A location with no "http", "*" or "//" is treated as relative to the program
                    ' folder. Any other location is emitted as a "#*HTTP_" link at
                    ' Prepare_redirection.
                    If InStr(adresse_internet, "http") = 0 And InStr(adresse_internet, "*") = 0 And InStr(adresse_internet, "//") = 0 Then
                        'Cas d'un document situé sur le disque dur local
                        adresse_internet = My.Application.Info.DirectoryPath & adresse_internet
                    Else
                        'Cas d'un document situé sur internet
                        redirection = True
                        bibli_specifique = adresse_internet
                        GoTo Prepare_redirection
                    End If

                    'Le traitement qui suit ne doit pas fonctionner avec les fichiers joints dans le dossier Bib.
                    adresse_internet = StrReverse(adresse_internet)
                    ' Reverse, cut at the first "\" and reverse back to keep only the file name.
                    ' For example, "C:\App\Bib\livre.pdf" becomes "livre.pdf". A value without "\"
                    ' makes Mid throw, which ends the scan.
                    adresse_internet = Mid(adresse_internet, 1, InStr(adresse_internet, "\") - 1)
                    adresse_internet = StrReverse(adresse_internet) 'Extraire l'adresse du fichier situé sur le disque dur local
                    bibli_specifique = adresse_internet
                    ' The same variable is passed as both arguments, and its new value is what the
                    ' steps below test.
                    frmWeb.EmplacementBibliotheque(adresse_internet, adresse_internet)


                    ' For PDF and DjVu names, the value is cut down to its last path part once
                    ' more and looked up again.
                    If InStr(adresse_internet, ".pdf") <> 0 Or InStr(adresse_internet, ".djvu") <> 0 Then
                        adresse_internet = StrReverse(adresse_internet)
                        adresse_internet = Mid(adresse_internet, 1, InStr(adresse_internet, "\") - 1)
                        adresse_internet = StrReverse(adresse_internet) 'Extraire l'adresse du fichier situé sur le disque dur local
                        bibli_specifique = adresse_internet
                        frmWeb.EmplacementBibliotheque(adresse_internet, adresse_internet)
                    End If

                    ' A missing local file is listed under its title, with the placeholder icon.
                    ' With "#BND#" it is skipped.
                    If Not IO.File.Exists(adresse_internet) Or adresse_internet = "" Then
                        If InStr(adresse_internet, "http") = 0 And InStr(adresse_internet, "*") = 0 And InStr(adresse_internet, "//") = 0 Then
                            fil_ariane = nom_ouvrage
                            If mot_a_trouver_rech_affinee <> "#BND#" Then GoTo Ajouter_lien
                            GoTo Passer_ce_resultat
                        End If
                        fil_ariane = "En ligne"
                    Else
                        'Le document est présent sur le disque dur
                        fil_ariane = nom_ouvrage
                    End If
Ajouter_lien:
                    'Enregistrer cette adresse comme adresse secondaire
                    EmplacementDuDocument = My.Application.Info.DirectoryPath & "\ref\"
                    Dim pct_provisoire As String = ""
                    fctNavigationGenerale.EmplacementDuFichier(172, pct_provisoire)
                    ' This branch is taken only if fil_ariane holds that phrase.
                    If InStr(fil_ariane, "possédez pas") <> 0 Then
                        If mot_a_trouver_rech_affinee <> "#BND#" Then GoTo Ajouter
                        GoTo Passer_ce_resultat
                    End If

                    'Définir le lien de redirection
                    frmWeb.EmplacementBibliotheque(bibli_specifique, adresse_internet)
                    ' The file test after this second lookup decides whether the placeholder icon
                    ' is shown.
                    If IO.File.Exists(adresse_internet) Then
                        titre_a_afficher = "<a title = '" & fil_ariane & "' href = '#*BIBLI_" & bibli_specifique & "'>" & Trim(ligne) & "</a>"
                    Else
                        titre_a_afficher = "<img src='" & pct_provisoire & "' width='16' height='16' /> <a title = '" & fil_ariane & "' href = '#*BIBLI_" & bibli_specifique & "'>" & Trim(ligne) & "</a>"
                    End If


Ajouter:
                    ' A non-empty ligne_a_ajouter marks that at least one result exists, and this
                    ' is checked before saving.
                    ligne_a_ajouter = ligne_a_ajouter & " " & titre_a_afficher
Prepare_redirection:
                    ' Online locations skip the lookups above and get an "#*HTTP_" link to the raw
                    ' location.
                    If redirection = True Then
                        titre_a_afficher = "<a title = '" & fil_ariane & "' href = '#*HTTP_" & bibli_specifique & "'>" & Trim(ligne) & "</a>"
                        ligne_a_ajouter = ligne_a_ajouter & " " & titre_a_afficher
                        ' The flag is cleared so the next match follows the local path by default.
                        redirection = False
                    End If

                    'Ajouter le lien complet et l'image à côté, qui permet d'ouvrir un fichier.
                    ligneAAjouter = ligneAAjouter & "<p><img src='ferme.jpg' border='0' /> " & titre_a_afficher

                End If
' This label sits inside the loop, so GoTo Passer_ce_resultat moves on to the next line.
Passer_ce_resultat:
            Loop
        Catch ex As Exception
            ' The exception is logged; reading stops at the first failure.
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Bibli : " & ex.Message & ControlChars.NewLine & ex.StackTrace)
            ligne = ligne
        End Try

        ' Closed whether the loop ended normally or through the logged exception.
        LecteurDeFichier.Close()

        'Ajouter le résultat de la recherche des titres Bib_ISBD.
Effectuer_rech_ISBD:
        Dim EmpDoc_ISBD As String = ""
        Dim bibli_specifique_ISBD As String = ""

        fctNavigationGenerale.EmplacementDuFichier(923, EmpDoc_ISBD)
        ' The ISBD list follows the same layout: a title line, then its id on the next line.
        Dim LDF_BibliISBD As New IO.StreamReader(EmpDoc_ISBD)
        Dim ligne_ISBD As String = ""
        Dim ligne_ISBD_a_ajouter As String = ""

        Try
            Do While LDF_BibliISBD.Peek <> -1
                ligne_ISBD = LDF_BibliISBD.ReadLine
                ' The match rule is the same as in the catalogue search: ignore case, and skip
                ' lines with "\" or "http".
                If ligne_ISBD.ToLower.Contains(mot.ToLower) = True And ligne_ISBD.Contains("\") = False And ligne_ISBD.Contains("http") = False Then
                    ligne_ISBD_a_ajouter = ligne_ISBD
                    Id_sujet = LDF_BibliISBD.ReadLine
                    'Les 4 lignes suivantes permettent d'assurer que le mot sera écrit en gras.
                    ligne_ISBD_a_ajouter = Trim(ligne_ISBD_a_ajouter)
                    ' mot is trimmed so the bold replacements below can find it inside the trimmed
                    ' line.
                    mot = Trim(mot)
                    ' Two spellings are bolded here: capital first letter with the rest lowercase,
                    ' and all lowercase.
                    ligne_ISBD_a_ajouter = Replace(ligne_ISBD_a_ajouter, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower, "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower & "</b>")
                    ligne_ISBD_a_ajouter = Replace(ligne_ISBD_a_ajouter, mot.ToLower, "<b>" & mot.ToLower & "</b>")

                    titre_a_afficher = "<a title = '" & bibli_specifique_ISBD & "' href = '#*BIBLI_" & Id_sujet & "'>" & ligne_ISBD_a_ajouter & "</a>"
                    ' ISBD links go below the separator, after any topic links.
                    lien_complet = lien_complet & "<p><img src='ferme.jpg' border='0' /> " & titre_a_afficher

                    ' Any non-empty value here keeps the "Aucune entrée." replacement from firing.
                    ligne_a_ajouter = "x"
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)
        End Try

        LDF_BibliISBD.Close()

        'Créer la présentation HTML et enregistrer la page
        If titre_a_afficher = "" Then ligneAAjouter = ligneAAjouter & "Aucun résultat."

        ' "Aucun résultat." was added above only when the catalogue and ISBD searches built no
        ' link, because titre_a_afficher was reset before them.
        Dim image_de_separation As String = ""
        fctNavigationGenerale.EmplacementDuFichier(645, image_de_separation)
        ' Layout: the heading with the catalogue results, then the separator image at index 645,
        ' then the topic and ISBD links.
        lien_complet = "<font face = 'Gentium'>" & ligneAAjouter & "<br><br><img src = '" & image_de_separation & "' /><br>" & lien_complet


Enregistrer_la_page:
        Dim emp As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(170, emp)
            Dim add_bibli As String = ""
            ' A named section is saved without the library header.
            If bibli_specifique_existe Then
                add_bibli = ""
            Else
                add_bibli = "<a name = 'Bibli'><a href = '#menu'><img alt = 'Bibliothèque' src='" & emp & "' width='38' height='57' border = '0' /></a><b><font size = '4'> Bibliothèque</font><font face = 'Gentium' size = '3'></b> "
            End If
            ' With no result from any source, everything built so far is replaced by "Aucune
            ' entrée.".
            If ligne_a_ajouter = "" Then lien_complet = "<br>Aucune entrée."
            lien_complet = add_bibli & lien_complet
            Dim emp_bibli As String = ""
            fctNavigationGenerale.EmplacementDuFichier(171, emp_bibli)
            ' The file at index 171 is overwritten with the finished section.
            fctNavigationGenerale.EnregistreCeDocument(lien_complet, emp_bibli)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Bibli : " & ex.Message & ControlChars.NewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the entries of one series block from the topic file at index 496 into the index-171
    ''' page, with no header.
    ''' </summary>
    Public Sub Ajouter_Bibli_Serie(ByVal serie As String)

        Dim EmplacementDuDocument As String = ""
        Dim emp_bibliotheque As String = ""
        fctNavigationGenerale.EmplacementDuFichier(171, emp_bibliotheque)
        ' The output is emptied first, so a series that is never found leaves the page empty until
        ' the save below.
        fctNavigationGenerale.EnregistreCeDocument("", emp_bibliotheque)

        Dim identifiant_sujet As String = ""
        Dim nom_sujet As String = ""
        Dim titre_a_afficher As String = ""
        Dim adresse_internet As String = ""
        Dim image As String = ""
        ' The icon at index 383 marks books on disk, and the one at index 172 marks missing books.
        fctNavigationGenerale.EmplacementDuFichier(383, image)

        fctNavigationGenerale.EmplacementDuFichier(496, EmplacementDuDocument)
        Dim LecteurDeFichier_bibli As New IO.StreamReader(EmplacementDuDocument)

        Dim ligne As String = ""
        Dim bibli_specifique As String = ""
        Dim provisoire As String = ""
        fctNavigationGenerale.EmplacementDuFichier(172, provisoire)
        Dim preferences As String = ""
        frmMain.LectureDesPreferences(25, preferences)

        'Sauter jusqu'à la série de bibliographie
        Try
            Do While LecteurDeFichier_bibli.Peek <> -1
                ligne = LecteurDeFichier_bibli.ReadLine
                ' The whole line must equal serie exactly, case included.
                If ligne = serie Then
                    'Lire les lignes suivantes
Consulter_un_sujet:
                    ligne = LecteurDeFichier_bibli.ReadLine
                    ' A blank line or end of file ends the series, because a Nothing string equals
                    ' "" in VB.
                    If ligne = "" Then GoTo Fin_de_rech_affinee
                    Try
                        ' The part before ";" is shown as the title and the part after it is the
                        ' link target; a line without ";" throws, and it is logged and skipped.
                        identifiant_sujet = Mid(ligne, 1, InStr(ligne, ";") - 1)
                        nom_sujet = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    Catch ex As Exception
                        fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Bibli_Serie : " & ex.Message & ControlChars.NewLine & ex.StackTrace)
                        GoTo Consulter_un_sujet
                    End Try

                    ' bibli_specifique is passed with the part after ";" and then tested as a file
                    ' path.
                    frmWeb.EmplacementBibliotheque(nom_sujet, bibli_specifique)

                    ' A book on disk is always listed. A missing book is listed only when
                    ' preference 25 is not "#BND#" and its target has no "http"; web targets not
                    ' found on disk are dropped.
                    If IO.File.Exists(bibli_specifique) Then
                        titre_a_afficher = "<a title = '" & identifiant_sujet & "' href = '#*BIBLI_" & nom_sujet & "'>" & Trim(identifiant_sujet) & "</a>"
                        adresse_internet = adresse_internet & "<p><img src='" & image & "' border='0' /> " & titre_a_afficher
                    ElseIf preferences <> "#BND#" And InStr(nom_sujet, "http") = 0 Then
                        titre_a_afficher = "<img src='" & provisoire & "' width='16' height='16' /> <a title = 'Vous ne possédez pas cet ouvrage : " & ControlChars.NewLine & nom_sujet & "' href = '#*BIBLI_" & nom_sujet & "'>" & Trim(identifiant_sujet) & "</a>"
                        adresse_internet = adresse_internet & "<p>" & titre_a_afficher
                    End If
                    ' Loops back to read the next entry in the same series.
                    GoTo Consulter_un_sujet

                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Bibli_Serie : " & ex.Message & ControlChars.NewLine & ex.StackTrace)

        End Try
Fin_de_rech_affinee:

        LecteurDeFichier_bibli.Close()
        ' With no listed entry, the page body becomes "Aucune entrée.".
        If adresse_internet = "" Then adresse_internet = "<br>Aucune entrée."
        fctNavigationGenerale.EmplacementDuFichier(171, EmplacementDuDocument)
        ' The list is saved with only a black font tag in front.
        fctNavigationGenerale.EnregistreCeDocument("<font color = 'black'>" & adresse_internet, EmplacementDuDocument)


Enregistrer_la_page:
    End Sub

    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click

        'Chercher le mot indiqué dans la recherche.
        Try
            ' ShowDialog throws InvalidOperationException when the form is already visible, so the
            ' Catch falls back to Show and Focus. ShowDialog returns only once the dialog closes,
            ' so the search runs after that.
            ShowDialog()
        Catch ex As Exception
            Show()
            Me.Focus()
        End Try

        Dim le_mot As String = ""
        'Prendre le mot à chercher.
        le_mot = ""
        ' Surrounding spaces are removed before the length test.
        le_mot = Trim(txtMot.Text)

        'Remonter immédiatement dans l'autorité si le mot entré est trop petit.
        If le_mot.Length < 5 Then GoTo fin

        ' Only words of five characters or more are searched. For example, "amour" runs the search
        ' and "Dieu" does not.
        Ajouter_Visuels_References(le_mot)
fin:
    End Sub

End Class
