' Builds HTML pages for a references form: an atlas section of images whose index lines contain a
' search word, and a section of images tied to one Bible reference, each written to disk through
' EnregistreCeDocument. Both pages start with the page template read from the key-192 file of
' EmplacementDuFichier, and each image cell comes from the per-image template of key 193, whose
' lien_image and titre_image placeholders are replaced. Ajouter_MCB parses the reference and
' collects matching verse keys from an index file. It then prepends the figures found by
' Ajouter_Visuels_NBS and lays out cells from the comma lists filled by the Images_CSC_* helpers.
' Ajouter_Visuels_NBS walks a per-book text file with labelled jumps, and TraitementImageNBSNew
' turns each figure line it collects into a thumbnail link. Ajouter_MCB_RiceKittoPiercy matches
' number keys taken from a word list against image lines, either by numeric range or through
' LN_Nombre_Domaine.
Imports System.IO
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' mot is ByRef: when no index line contains it, it comes back prefixed with "!" and no page is
    ''' written; when at least one line matches, it is returned unchanged.
    ''' </summary>
    Public Sub Ajouter_Atlas(ByRef mot As String)

        Dim fic_atlas, fic_atlas_locals, ligne, entree, entree_x, livre, entrees, noms, chapitre, verset, titre, lien_image, trt, rep, fichier, contenu, _
        trt_modele, nom_fichier, texte2, aux, aux_end, aux_deb As String
        Dim fs As StreamReader
        Dim deb_entree As Integer = 0
        Dim reussi As Boolean = False

        fic_atlas = ""

        ' The form caption picks the atlas index, key 134 for the English references caption and
        ' key 197 otherwise; if that file is missing, the routine ends with mot unchanged.
        If Me.Text = "Recherche de Références Anglaises" Then
            EmplacementDuFichier(134, fic_atlas)
        Else
            EmplacementDuFichier(197, fic_atlas)
        End If
        If File.Exists(fic_atlas) = False Then Exit Sub
        fs = New StreamReader(fic_atlas)
        ligne = ""
        ' Matching ignores case because both the word and each index line are lowercased, so
        ' "jerusalem" finds a line beginning "JERUSALEM;".
        entree = mot.ToLower
        entree_x = ""
        noms = ""
        titre = ""
        lien_image = ""
        trt = ""
        livre = ""
        entrees = ""
        aux = ""
        rep = ""
        contenu = ""
        fic_atlas_locals = ""
        fichier = ""
        trt_modele = ""
        nom_fichier = ""
        texte2 = ""
        '/// Traitement de l'entrée cliquée et du modèle
        EmplacementDuFichier(192, fichier)
        ' The page template is read once here, while the per-image template named by key 193 is
        ' read again for every matching line, because each replacement consumes a fresh copy.
        EmplacementDuFichier(193, nom_fichier)
        Dim fs2 As New StreamReader(fichier)
        trt_modele = fs2.ReadToEnd
        fs2.Close()

        Try

            While fs.Peek <> -1
                ligne = fs.ReadLine

                texte2 = ligne
                ' Contains is a substring test, so a short word also matches longer names, e.g.
                ' "dan" matches a line starting "Jourdan;"; every matching line adds one image
                ' cell.
                If ligne.ToLower.Contains(entree) Then
                    '/// 20160522
                    Dim tmps_fic As String = ""
                    Dim fs3 As New StreamReader(nom_fichier)
                    tmps_fic = fs3.ReadToEnd
                    fs3.Close()
                    '////
                    ligne = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    texte2 = Mid(texte2, 1, InStr(texte2, ";") - 1)
                    noms = noms & "|" & Trim(ligne)
                    aux = Mid(texte2, 1, 1).ToUpper & Mid(texte2, 2, texte2.Length).ToLower
                    EmplacementDuFichier(128, fic_atlas_locals) ' Fichier d'images de l'Atlas (un fichier par image, avec appel au Modèle)
                    ' The image path is the folder given by key 128 plus the unlowered name, so
                    ' "Jourdan;..." gives <folder>\Jourdan.jpg.
                    fic_atlas_locals = fic_atlas_locals & "\" & ligne & ".jpg"
                    trt = Replace(Replace(tmps_fic, "lien_image", fic_atlas_locals), "titre_image", ligne)

                    trt = "<td width=''>" & trt & "</td>"
                    contenu = contenu & " " & trt
                End If
            End While

        Catch ex As Exception

        End Try

        fs.Close()
        ' trt only stays empty when no line matched, since every match wraps it in "<td>" even if
        ' the per-image template is empty.
        If trt = "" Then
            mot = "!" & mot
            Exit Sub
        End If
        ' All cells go into one table row, so the atlas images sit side by side with no wrapping
        ' row breaks.
        contenu = "<table width='' border='0'><tr>" & contenu & " </tr></table>"
        aux_end = ""

        Try
            EmplacementDuFichier(190, aux_end)
            ' The header is anchored as 'atlas' and links back to '#menu', with its icon taken
            ' from key 190.
            Dim aux_labels As String = "<a name = 'atlas'><a href = '#menu'><img alt = 'Atlas' src='" & aux_end & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Atlas géographique</font><font face = 'Gentium' size = '3'></b> "
            If noms = "" Then contenu = "<br>Aucune entrée."

            '/// 20160520 -- Simplification de l'image de l'Atlas
            contenu = trt_modele & aux_labels & contenu

            Dim fic As String = ""
            EmplacementDuFichier(191, fic)

            ' The finished page goes to the file named by key 191; any failure in this block is
            ' swallowed, and no page is written.
            EnregistreCeDocument(contenu, fic)

        Catch ex As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds the page for one verse reference and writes it to the file for key 1006, or writes
    ''' "&lt;br&gt;Aucune entrée." when neither the verse index nor the figure or image helpers
    ''' produced anything.
    ''' </summary>
    Public Sub Ajouter_MCB(ByVal mot As String)

        Dim fic_img, ligne, entree, entree_x, livre, entrees, noms, chapitre, verset, titre, lien_image, trt, rep, fichier, contenu, trt_modele, _
        nom_fichier, texte2, trt_ref, ref_csc_par_nt, ref_csc_par_nt_ordre, nt_avec_ref, nt_avec_ref_ordre, nt_avec_ref_sep, csc_pics_ag, _
        csc_pics_hz, csc_pics_ag_ordre, csc_pi_hz_ordre, versets_csc_txt, fic_imgs_csc_depuis_vers, contenu_vi, lien_vi, ok, regex_prn, strong_nt_pour_ref, ref_pour_strong, _
        liste As String

        Dim nbre As Integer = 0
        Dim check1 As String = ""
        Dim check2 As String = ""
        Dim vers As String = ""
        Dim res As Integer = 0
        Dim reussi As Boolean = False
        Dim ctr As Integer = 0
        Dim v As Integer = 0
        Dim fs As StreamReader

        fic_img = ""

        regex_prn = ""
        strong_nt_pour_ref = ""
        ref_pour_strong = ""

        Dim vers_top As String = mot
        EmplacementDuFichier(133, fic_img)
        ' The key-133 file only gates the routine: it is opened, closed unread, and the scan below
        ' reads the key-901 file instead.
        If File.Exists(fic_img) = False Then Exit Sub
        fs = New StreamReader(fic_img)
        ligne = ""
        entree = mot.ToLower
        entree_x = ""

        noms = ""
        titre = ""
        lien_image = ""
        trt = ""
        livre = ""
        entrees = ""
        rep = ""
        contenu = ""
        fichier = ""
        trt_modele = ""
        nom_fichier = ""
        texte2 = ""
        trt_ref = ""
        ref_csc_par_nt = ""
        ref_csc_par_nt_ordre = ""
        nt_avec_ref = ""
        nt_avec_ref_ordre = ""
        nt_avec_ref_sep = ""
        csc_pics_ag = ""
        csc_pics_hz = ""
        csc_pics_ag_ordre = ""
        csc_pi_hz_ordre = ""
        Dim trt_ref_txt As String = ""
        versets_csc_txt = ""
        fic_imgs_csc_depuis_vers = ""
        contenu_vi = ""
        lien_vi = ""
        ok = ""

        Dim fic_modele As String = ""
        EmplacementDuFichier(192, fic_modele)
        EmplacementDuFichier(193, fichier)
        Dim fs2 As New StreamReader(fic_modele)
        trt_modele = fs2.ReadToEnd
        fs2.Close()

        Dim nb_img As Integer = 0
        Dim ligne_txt As String = ""
        Dim livre_chap_verset As String = ""
        Dim livre_bible As String = ""
        Dim livre_court As String = ""
        Dim chapitre_bible As String = ""
        Dim verset_bible As String = ""
        Dim ntbl_livre_chap As String = ""
        Dim reussite_mcb As Boolean = False
        Dim csc_par_ref As String = ""
        Dim ntbl_livre_chap_temps As String = ""
        Dim ref_mcb As String = ""
        Dim ref_mcb_aux As String = ""
        Dim nb_verset_mcb As Integer = 0

        '/// Sous-routine adaptée de Versets_CSC() 20160528

        '/// Extraction du livre mentionné en entrée
        livre_chap_verset = vers_top

        ' Reversing lets InStr find the last ":" and the space before it, so book names containing
        ' spaces survive. "1 Jn 3:16" reverses to "61:3 nJ 1", loses "61:" and then "3 ", and
        ' reverses back to "1 Jn".
        livre_chap_verset = StrReverse(livre_chap_verset)
        livre_chap_verset = Mid(livre_chap_verset, InStr(livre_chap_verset, ":") + 1)
        livre_chap_verset = Mid(livre_chap_verset, InStr(livre_chap_verset, " ") + 1)
        livre_bible = StrReverse(livre_chap_verset)
        livre_chap_verset = ""
        DecodeAbrev(livre_bible, livre_chap_verset)
        ' After the book text is replaced by the DecodeAbrev result, the first three characters
        ' are dropped; the chapter is then the trimmed text before ":" and the verse is the rest.
        ' With a three-character book, "Gen 5:3" gives chapter "5" and verse "3".
        vers_top = Replace(vers_top, livre_bible, livre_chap_verset) ' Pour uniformiser ... 

        vers_top = Mid(vers_top, 4)
        chapitre_bible = Trim(Mid(vers_top, 1, InStr(vers_top, ":") - 1))
        verset_bible = Mid(vers_top, InStr(vers_top, ":") + 1)


        ' Two patterns are searched. entree, such as "|Gen 5:3|", matches the verse as a
        ' pipe-delimited item, while ntbl_livre_chap, such as "Gen 5:3-", catches ranges that
        ' start at this verse.
        ntbl_livre_chap = livre_chap_verset & " " & chapitre_bible & ":" & verset_bible & "-"
        vers = ""
        entree = "|" & livre_chap_verset & " " & chapitre_bible & ":" & verset_bible & "|"
        ntbl_livre_chap_temps = "|" & livre_chap_verset & " " & chapitre_bible & ":"


        fs.Close()
        EmplacementDuFichier(901, fic_img)
        fs = New StreamReader(fic_img)
        While fs.Peek <> -1

            ligne_txt = fs.ReadLine

            If ligne_txt.Contains(entree) Or ligne_txt.Contains(ntbl_livre_chap) Then

                ' The key of a matching line is its text before the first ";"; a matching line
                ' without ";" makes Mid fail, and no Catch surrounds this loop.
                ref_mcb = Mid(ligne_txt, 1, InStr(ligne_txt, ";") - 1)

                ligne_txt = Replace(ligne_txt, "|", " ")

                ligne_txt = Mid(ligne_txt, InStr(ligne_txt, ";") + 1)

                ' Each collected key is stored wrapped in commas, as in ",A,,B,", so looking for
                ' ",A," skips a key already collected.
                If InStr(versets_csc_txt, "," & ref_mcb & ",") = 0 Then

                    versets_csc_txt = versets_csc_txt & "," & ref_mcb & ","

                    reussite_mcb = True

                End If


            End If

        End While
        fs.Close()
        '////


        If InStr(versets_csc_txt, ",,") <> 0 Then
            ' ",A,,B," becomes ",A,B," and then "A,B". A single key ",A," contains no ",," and is
            ' passed on with its surrounding commas.
            versets_csc_txt = Replace(versets_csc_txt, ",,", ",")
            versets_csc_txt = Mid(versets_csc_txt, 2)
            versets_csc_txt = Mid(versets_csc_txt, 1, versets_csc_txt.Length - 1)

        End If
        Dim nbre_img_pics_intro As Integer = 0 '/// Pour les images de l'introduction
        Dim aux As String = ""
        ' Ajouter_Visuels_NBS prepends figure cells to contenu_vi and sets the count; any figure
        ' counts as success even when no other image is found.
        Ajouter_Visuels_NBS(contenu_vi, livre_bible, chapitre_bible, verset_bible, nbre_img_pics_intro)

        If nbre_img_pics_intro > 0 Then
            reussite_mcb = True
        End If

        Images_CSC_Depuis_Entrees(versets_csc_txt, csc_pics_ag_ordre, csc_pi_hz_ordre)
        frmMain.LireBible_BW(livre_bible, chapitre_bible, verset_bible, "LEB", versets_csc_txt, aux, False)

        '/// Extraction des mots-clés relatifs aux versets de versets_csc_txt...
        Dim mots_cles As String = ""

        Images_CSC_Depuis_VersetMotsCles(versets_csc_txt, csc_pics_ag_ordre, csc_pi_hz_ordre)

        ' The image list alone sets reussite_mcb here; a positive figure count from
        ' Ajouter_Visuels_NBS sets it back to True further down.
        If csc_pics_ag_ordre = "" Then
            reussite_mcb = False
        Else
            reussite_mcb = True

            Dim tabl_imgs() As String = Nothing
            Dim tabl_titres() As String = Nothing
            Dim lien_aux As String = ""
            Dim aux_label As String = ""


            ' A leading comma is stripped so that the first element after Split is a real entry.
            If Mid(csc_pics_ag_ordre, 1, 1) = "," Then csc_pics_ag_ordre = Mid(csc_pics_ag_ordre, 2)
            If Mid(csc_pi_hz_ordre, 1, 1) = "," Then csc_pi_hz_ordre = Mid(csc_pi_hz_ordre, 2)

            tabl_imgs = csc_pics_ag_ordre.Split(",")
            tabl_titres = csc_pi_hz_ordre.Split(",")

            ' The image names and titles are paired by index, so the title list must have at least
            ' as many entries as the image list.
            For q As Integer = LBound(tabl_imgs) To UBound(tabl_imgs)

                nom_fichier = tabl_imgs(q)
                aux_label = tabl_titres(q)

                trt_ref_txt = trt_ref_txt & "," & nom_fichier & ","

                ' The per-image template is re-read on every pass, because contenu is overwritten
                ' by the placeholder replacements.
                Dim fs5 As New StreamReader(fichier)
                contenu = fs5.ReadToEnd
                fs5.Close()

                ' The prefix up to and including the first "_" picks the folder: "AG_x.jpg" maps
                ' to pics\AG\x.jpg, and any other prefix, or a name without "_", maps to pics\HZ.
                Dim img_aux_aux As String = Mid(nom_fichier, 1, InStr(nom_fichier, "_"))

                nom_fichier = Mid(nom_fichier, InStr(nom_fichier, "_") + 1)

                If img_aux_aux = "AG_" Then
                    lien_aux = My.Application.Info.DirectoryPath & "\lex\dict\CSC\pics\AG\" & nom_fichier
                Else
                    lien_aux = My.Application.Info.DirectoryPath & "\lex\dict\CSC\pics\HZ\" & nom_fichier
                End If


                ' An image whose full path already appears in contenu_vi is skipped, which removes
                ' repeats, including those already added by earlier passes.
                If InStr(contenu_vi, lien_aux) = 0 Then
                    contenu = Replace(contenu, "lien_image", lien_aux) '/// Soit, le [lien_image] ...
                    contenu = Replace(contenu, "titre_image", aux_label & " (McClintock & Strong / Par mot)")
                    trt = contenu
                    '/// De 9 en 9, on ajoute un saut de ligne...
                    trt = "<td width=''>" & trt & "</td>"
                    ' Each cell is wrapped in "<td>" twice. Cells one to nine raise nb_img to 9;
                    ' the tenth gets "<tr>" appended before its outer wrapping and restarts the
                    ' count at 1, and the same happens at the nineteenth cell and so on.
                    If nb_img > 8 Then
                        nb_img = 0
                        trt = trt & "<tr>"
                        trt = "<td width=''>" & trt & "</td>"
                        nb_img = nb_img + 1
                    Else
                        trt = "<td width=''>" & trt & "</td>"
                        nb_img = nb_img + 1
                    End If
                    contenu_vi = contenu_vi & " " & trt

                End If


            Next

            ' Every "'50'" in contenu_vi becomes "'80'", which also enlarges the figure thumbnails
            ' prepended by Ajouter_Visuels_NBS.
            contenu_vi = Replace(contenu_vi, "'50'", "'80'")

        End If


        If nbre_img_pics_intro > 0 Then
            reussite_mcb = True
        End If

        If reussite_mcb = True Then
            ok = "x" '/// Au moins une image trouvée pour le verset recherché.
        End If

        contenu_vi = "<table width='' border='0'>" & contenu_vi & " </tr></table>"
        lien_vi = ""
        EmplacementDuFichier(1007, lien_vi)
        Dim aux_labels_vi As String = "<a name = 'MCB'><a href = '#menu'><img alt = 'Aux temps bibliques' src='" & lien_vi & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Aux temps bibliques</font><font face = 'Gentium' size = '3'></b> "
        contenu_vi = trt_modele & aux_labels_vi & contenu_vi
        ' When nothing was found, the whole page, template and header included, is replaced by the
        ' bare "no entry" text before being saved.
        If ok = "" Then contenu_vi = "<br>Aucune entrée."

        Dim fic_vi As String = ""
        EmplacementDuFichier(1006, fic_vi)

        EnregistreCeDocument(contenu_vi, fic_vi)

    End Sub

    ''' <summary>
    ''' txt receives the figure cells in front of its current content, and num is set to the figure
    ''' count only when at least one figure is found; otherwise both keep the values passed in. A
    ''' missing book file makes the constructor fail inside the Try, so nothing is added.
    ''' </summary>
    Public Sub Ajouter_Visuels_NBS(ByRef txt As String, livre As String, chapitre As String, verset As String, ByRef num As Integer)

        '/// Ajouté le 11 juillet 2014 : les images de la NBS ad loc...

        Dim fic_n As String = ""
        Dim ligne As String = ""
        Dim res As String = ""
        Dim figure As String = ""
        Dim total_NBS As String = ""
        Dim aux_n As String = ""
        EmplacementDuFichier(391, fic_n)

        ' Each book has its own file, <key-391 folder>\<livre>.txt.
        fic_n = fic_n & "\" & livre & ".txt" '/// Ajouté octobre 2014 -- chaque livre un fichier

        Dim refer As String = livre & " " & chapitre & ":" & verset
        Dim destination As String = "" 'Stocker les différentes figures
        Dim ref As String = ""
        Dim reussite_macro As Boolean = False

        Dim reader As StreamReader = Nothing
        Try
            reader = New StreamReader(fic_n)
            While reader.Peek <> -1
                ligne = reader.ReadLine

                ' After an "Introduction" line, label 1 reads on until a line contains the "—————"
                ' separator, collecting every "==> figure" line tagged " - Introduction". The
                ' separator line then falls through to the verse test below, and end of file jumps
                ' to end_1.
                If ligne = "Introduction" Then

1:                  ligne = reader.ReadLine '/// Pour isoler les images du texte de l'Introduction
                    If ligne Is Nothing Then GoTo end_1
                    If InStr(ligne, "—————") = 0 Then
                        If InStr(ligne, "==> figure") = 0 Then
                            GoTo 1
                        Else
2:
                            aux_n = Mid(ligne, InStr(ligne, "figure ") + 1)
                            aux_n = Mid(aux_n, InStr(aux_n, " ") + 1)
                            ligne = Replace(ligne, """", "`") '/// Pour le test du JS d'insertion par les guillemets qui encadrent le morceau isolé
                            destination = destination & "|" & Replace(ligne, "==>", " - Introduction ==>")
                            ref = ""
                            aux_n = ""
                            GoTo 1
                        End If

                    End If

                End If

                ' refer is matched as a substring, so "Jn 3:1" is also found inside "Jn 3:16".
                ' After a hit, label 3 collects figure lines until the first line containing
                ' "NBS_", which ends the whole scan. A new "Introduction" line jumps to label 1
                ' instead.
                If InStr(ligne, refer) <> 0 Then '/// Isolement du verset jusqu'au symbole macro
3:                  ligne = reader.ReadLine
                    If ligne Is Nothing Then GoTo end_1
                    If ligne = "Introduction" Then
                        GoTo 1
                    End If
                    If InStr(ligne, "NBS_") = 0 Then
                        If InStr(ligne, "==> figure") <> 0 Then
                            ligne = Replace(ligne, """", "`")
                            destination = destination & "|" & ligne
                            aux_n = ""
                        End If
                        GoTo 3
                    End If
                    GoTo end_1

                End If


            End While
        Catch

        End Try
' This point is reached by the jumps above, by the end of the While loop, or after any exception
' caught by the empty Catch, so the reader is closed on every path.
end_1:

        If reader IsNot Nothing Then reader.Close()

        If destination <> "" Then
            destination = Mid(destination, 2) ' Suppression du "|" à gauche...
            Dim tabl() As String = destination.Split("|")
            ' num counts the collected figure lines, one per "|"-separated entry.
            num = tabl.Length '/// Retour du nombre de figures associées...
            For n As Integer = LBound(tabl) To UBound(tabl)
                figure = tabl(n)
                TraitementImageNBSNew(figure) ' Boucle une à une pour créer les labels et intégration des vignettes
                ' Mid from the first "<" keeps only the thumbnail markup produced by
                ' TraitementImageNBSNew and drops the caption text in front of it.
                aux_n = aux_n & "<td width=''>" & "<td width=''>" & Mid(figure, InStr(figure, "<"))
            Next

        End If

        If aux_n <> "" Then
            txt = aux_n & "</td>" & txt

        End If

    End Sub

    ''' <summary>
    ''' A line "Temple ==&gt; figure 12" has "Temple" as its caption and i12.jpg in the key-391 pics
    ''' folder as its image. The "==&gt; figure" text is removed, and every "12" left in the line is
    ''' replaced by the thumbnail markup. A caption containing the same digits is therefore replaced
    ''' as well.
    ''' </summary>
    Private Sub TraitementImageNBSNew(ByRef ligne As String)

        Dim entree As String = ""
        Try
            If InStr(ligne, "==> figure") = 0 Then Exit Sub
            entree = Mid(ligne, 1, InStr(ligne, "=") - 1)
            entree = Trim(entree)
            AccentsHTML(entree)

            Dim lien_image As String = Mid(ligne, InStr(ligne, "==> figure "), ligne.Length)
            lien_image = Replace(lien_image, "==> figure ", "")
            ligne = Replace(ligne, "==> figure", "")

            lien_image = "i" & Trim(lien_image) & ".jpg"

            Dim lien_image2 As String = ""
            EmplacementDuFichier(391, lien_image2)

            lien_image2 = lien_image2 & "\pics\" & lien_image

            Dim img As String = "<div class='highslide-gallery'><a title = '" & entree & " (NBS ad loc)' border = '0' href = '" & lien_image2 & "' " _
            & "class='highslide' onclick='return hs.expand(this)'>" & "<img src='" & lien_image2 & "' alt='" & entree & " (NBS ad loc)' height='50' width='50' /> </a>"

            ' "i12.jpg" is cut to "12." and then to "12", giving back the bare figure number to
            ' substitute.
            lien_image = Mid(lien_image, 2, InStr(lien_image, ".") - 1)
            lien_image = Replace(lien_image, ".", "")
            ligne = Replace(ligne, lien_image, img)

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Reads the key-89 word list and takes the last space-separated word of each line that has no
    ''' ":" but does have a space, e.g. "word 12" gives "12". Each value is mapped through
    ''' LN_Domaines_Depuis_StrongNT, and the results are compared with the image lines of the
    ''' key-1009 file.
    ''' </summary>
    Public Sub Ajouter_MCB_RiceKittoPiercy(ByRef txt As String, livre As String, chapitre As String, verset As String)
        '/// Retouche 20171023 : intégration de la recherche des images selon les White Numbers.

        Dim fic_anglais, ligne_anglais_txt, ligne_anglais As String
        Dim fs_anglais As StreamReader = Nothing
        Dim csc_pour_entree As String = ""
        Dim tabl_csc_pour_entree() As String = Nothing
        Dim strong_anglais_pour_mot As String = ""
        Dim img_RKP_pour_mot As String = ""
        Dim new_images_RKP As String = ""
        Dim stng_nt_pour_mot As String = ""
        Dim fic_start_en As String = ""
        Dim new_images_RKP_traitees As String = ""

        Dim fic_images_rkp As String = ""
        Dim ss_domaine_rkp As String = ""
        Dim fic_images_rkp_bl As String = ""
        Dim domaine_rkp_deb As String = ""
        Dim domaine_rkp_fin As String = ""
        Dim presence_img_rkp As Boolean = False
        Dim nb_dom_rkp As String = ""
        Dim nb_dom_vers As String = ""
        Dim lien_traite As String = ""

        fic_anglais = ""
        ligne_anglais_txt = ""
        Dim vers_vrai_top As String = ""

        '/// 20171023
        Dim deb_vrs As Boolean = False
        frmMain.ATouNT2(livre, vers_vrai_top, deb_vrs)
        '///

        EmplacementDuFichier(89, fic_anglais)
        fs_anglais = New StreamReader(fic_anglais)

        Try
            While fs_anglais.Peek <> -1
                ligne_anglais_txt = fs_anglais.ReadLine
                ligne_anglais_txt = Trim(ligne_anglais_txt)
                If InStr(ligne_anglais_txt, ":") = 0 And InStr(ligne_anglais_txt, " ") <> 0 Then ' Force la sortie d'une entrée par ligne
                    '/// Traitement d'un mot à la fois
                    '/// Premier détachement du mot anglais
                    ligne_anglais_txt = StrReverse(ligne_anglais_txt)
                    ligne_anglais_txt = Mid(ligne_anglais_txt, 1, InStr(ligne_anglais_txt, " ") - 1)
                    ligne_anglais_txt = StrReverse(ligne_anglais_txt)
                    ligne_anglais_txt = Trim(ligne_anglais_txt)
                    If new_images_RKP = "" Then
                        new_images_RKP = ligne_anglais_txt
                    Else
                        new_images_RKP = new_images_RKP & "," & ligne_anglais_txt
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        fs_anglais.Close()

        ' The trailing comma makes Split yield one extra empty element, which is also passed
        ' through the mapping loop.
        new_images_RKP = new_images_RKP & ","


        tabl_csc_pour_entree = new_images_RKP.Split(",")


        ligne_anglais = ""
        Dim tabl_x() As String = Nothing
        Dim ss_domaine = ""
        Dim csc_pour_entree_aux_Ref As String = ""

        For z As Integer = LBound(tabl_csc_pour_entree) To UBound(tabl_csc_pour_entree)
            strong_anglais_pour_mot = tabl_csc_pour_entree(z)
            Dim domaine_tmps As String = strong_anglais_pour_mot
            Dim domaine_tmps_aux As String = ""
            Dim domaines_tabl_nt() As String = Nothing

            LN_Domaines_Depuis_StrongNT(domaine_tmps, ligne_anglais, domaine_tmps_aux, tabl_x, domaines_tabl_nt) 'Nouveau 20170409
            ' The first of tabl_x(0) to tabl_x(2) that is neither empty nor starts with "." is
            ' kept. The Try absorbs a tabl_x shorter than three entries.
            strong_anglais_pour_mot = tabl_x(0)

            Try
                If Mid(strong_anglais_pour_mot, 1, 1) = "." Or strong_anglais_pour_mot = "" Then
                    strong_anglais_pour_mot = tabl_x(1)
                End If
                If Mid(strong_anglais_pour_mot, 1, 1) = "." Or strong_anglais_pour_mot = "" Then
                    strong_anglais_pour_mot = tabl_x(2)
                End If
            Catch ex As Exception
            End Try

            ' A chosen value containing no "." is replaced by tabl_x(1) whenever that entry
            ' exists.
            If InStr(strong_anglais_pour_mot, ".") = 0 Then
                Try
                    strong_anglais_pour_mot = tabl_x(1)
                Catch ex As Exception
                End Try
            End If

            If strong_anglais_pour_mot <> "" And Mid(strong_anglais_pour_mot, 1, 1) <> "." Then
                ' csc_pour_entree_aux_Ref keeps each value wrapped in commas for the duplicate
                ' test, while stng_nt_pour_mot receives each distinct value once, with a leading
                ' comma.
                If InStr(csc_pour_entree_aux_Ref, "," & strong_anglais_pour_mot & ",") = 0 Then
                    stng_nt_pour_mot = stng_nt_pour_mot & "," & strong_anglais_pour_mot
                End If


                csc_pour_entree_aux_Ref = csc_pour_entree_aux_Ref & "," & strong_anglais_pour_mot & "," '/// csc_pour_entree_aux_Ref a le rôle classique de constante, pendant que stng_nt_pour_mot va passer une longue liste de correspondances possibles...
            End If
        Next

        If stng_nt_pour_mot <> "" Then

            Dim deb_livre As String = ""
            Dim fin_livre As String = ""
            Dim deb_chapitre As String = ""
            Dim fin_chapitre As String = ""
            Dim deb_verset As String = ""
            Dim fin_verset As String = ""
            Dim csc_par_verset As String = ""
            Dim livre_bible As String = ""
            Dim fichier As String = ""
            Dim contenu As String = ""


            Dim presence_entree_rkp As Boolean = False
            EmplacementDuFichier(1009, fic_start_en)
            Dim sr As New StreamReader(fic_start_en)
            contenu = sr.ReadToEnd()
            sr.Close()
            Dim tabl_aux_aux() As String = contenu.Split(vbCrLf)
            Dim ligne_traitee As String = ""

            Try
                ' The leading comma is removed so that the split list starts with a real value.
                stng_nt_pour_mot = Mid(stng_nt_pour_mot, 2)

                tabl_csc_pour_entree = stng_nt_pour_mot.Split(",")

                For y As Integer = LBound(tabl_csc_pour_entree) To UBound(tabl_csc_pour_entree)

                    strong_anglais_pour_mot = tabl_csc_pour_entree(y)

                    For v As Integer = LBound(tabl_aux_aux) To UBound(tabl_aux_aux)

                        ligne_traitee = tabl_aux_aux(v)
                        ligne_traitee = Replace(ligne_traitee, vbLf, "") '/// Suppression du lf restant après le découpage
                        If InStr(ligne_traitee, "_") = 0 Then Continue For
                        ' The key of an image line is the text before its first "_". A line
                        ' without "_" is skipped.
                        img_RKP_pour_mot = Mid(ligne_traitee, 1, InStr(ligne_traitee, "_") - 1)
                        img_RKP_pour_mot = Replace(img_RKP_pour_mot, vbLf, "")

                        ' A key containing "-" is read as an inclusive range. Key "100-150"
                        ' matches values 120 and 150 but not 151, with Val reading leading digits
                        ' and giving 0 for text.
                        If InStr(img_RKP_pour_mot, "-") <> 0 Then
                            domaine_rkp_deb = Mid(img_RKP_pour_mot, 1, InStr(img_RKP_pour_mot, "-") - 1)
                            domaine_rkp_fin = Mid(img_RKP_pour_mot, InStr(img_RKP_pour_mot, "-") + 1)
                        Else
                            domaine_rkp_deb = ""
                            domaine_rkp_fin = ""
                        End If

                        If domaine_rkp_deb <> "" Then '/// Cette condition est le type d'entrée global...
                            If Val(strong_anglais_pour_mot) >= Val(domaine_rkp_deb) And Val(strong_anglais_pour_mot) <= Val(domaine_rkp_fin) Then
                                presence_img_rkp = True
                            Else
                                presence_img_rkp = False
                            End If

                        Else
                            ' A key without "-" matches when LN_Nombre_Domaine gives the same
                            ' result for the key and for the value.
                            LN_Nombre_Domaine(img_RKP_pour_mot, nb_dom_rkp)
                            LN_Nombre_Domaine(strong_anglais_pour_mot, nb_dom_vers)

                            If nb_dom_vers = nb_dom_rkp Then
                                presence_img_rkp = True
                            Else
                                presence_img_rkp = False
                            End If
                        End If

                        If presence_img_rkp = True Then
                            lien_traite = Mid(ligne_traitee, InStr(ligne_traitee, "@") + 1)
                            lien_traite = Mid(lien_traite, 1, InStr(lien_traite, ".") - 1)
                            new_images_RKP_traitees = new_images_RKP_traitees & "," & ligne_traitee
                            fic_images_rkp = fic_images_rkp & "," & lien_traite
                        End If

                    Next

                Next

            Catch ex As Exception

            End Try

            ' presence_img_rkp is overwritten at every comparison, so here it holds only the
            ' outcome for the last image line against the last value; both branches end the Sub.
            Select Case presence_img_rkp
                Case True
                    Exit Sub
                Case False

            End Select
        End If
    End Sub


    ''' <summary>
    ''' range_domaine receives domaine only when domaine contains "-", as in "100-150"; otherwise it
    ''' keeps the value passed in.
    ''' </summary>
    Public Sub LN_Domaine_Vers_Range(domaine As String, ByRef range_domaine As String)

        '/// Il faut tester si le domaine est un range

        If InStr(domaine, "-") <> 0 Then
            range_domaine = domaine

        End If


    End Sub


End Class
