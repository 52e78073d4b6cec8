' Builds the "Citations et Allusions Bibliques" HTML section for one verse reference, and
' separately lists Dead Sea Scroll attestations of a verse. Ajouter_CAB splits the reference into
' book and verse, asks ATouNT for a category, then scans several semicolon-delimited index files
' found through EmplacementDuFichier. It also calls lookup routines on frmMain, which read the
' chapter and verse from frmMain's text boxes rather than from the argument. Each source yields
' one HTML row, and the rows are assembled into a table. Blank placeholder rows are then stripped,
' a header is prepended, and the result is written out with EnregistreCeDocument.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sources are gated by category: Josephus, Philo, Mishna and midrash only when ATouNT yields
    ''' "AT"; apostolic fathers only for "NT"; sectarian, Justin, Irenaeus and Eusebius for every
    ''' reference. Each list is built as ", item, item", trimmed, wrapped with an icon, then turned
    ''' into a table row.
    ''' </summary>
    Public Sub Ajouter_CAB(ByVal mot As String)

        Dim chemin_fichier As String = ""
        ' The parameter mot is reused below as the loop variable for file lines, so the original
        ' reference is kept here for the Philo and Mishna prefix searches.
        Dim Débuts_des_citations As String = mot
        Dim tableau As String = ""
        Dim Fragment_de_texte As String = ""
        Dim le_texte As String = ""
        Dim credenda_a_colliger() As String = Nothing
        Dim entree_josephe As String = ""
        Dim entree_philon As String = ""
        Dim reference_verset As String = ""
        Dim txt_fichier_josephe As String = ""
        Dim chemin_josephe As String = ""
        Dim phrase_simplifiee As String = ""
        Dim verset_simplifie As String = ""
        Dim zone_de_recherche As String = mot

        ' Reversing, cutting at the first space and reversing back keeps everything before the
        ' last space, e.g. "1 Sam 3:4" gives "1 Sam". With no space, InStr returns 0 and the whole
        ' string is kept.
        zone_de_recherche = StrReverse(zone_de_recherche)
        zone_de_recherche = Mid(zone_de_recherche, InStr(zone_de_recherche, " ") + 1, zone_de_recherche.Length)
        zone_de_recherche = StrReverse(zone_de_recherche)
        Dim code_abrev As String = ""
        ' DecodeAbrev fills code_abrev through its second argument from the book text.
        DecodeAbrev(zone_de_recherche, code_abrev)

        ' The book text is replaced by its code and a ";" is appended. For "1 Sam 3:4" this is the
        ' code followed by " 3:4;", the key used for the Josephus index.
        reference_verset = code_abrev & Replace(mot, zone_de_recherche, "", 1, -1) & ";"

        ' The text before the first colon plus ";". The reference is expected to contain a colon.
        verset_simplifie = Mid(reference_verset, 1, InStr(reference_verset, ":") - 1) & ";"

        Dim categorie_identifiant As String = ""
        Dim fragment_mishna As String = ""
        Dim entree_mishna As String = ""

        ' ATouNT fills categorie_identifiant; only the values "AT" and "NT" are tested below.
        ATouNT(zone_de_recherche, categorie_identifiant)

        If categorie_identifiant = "AT" Then

            'Recherche de la référence aux livres de Josephe

            EmplacementDuFichier(437, chemin_fichier)
            Dim objReader0 As New System.IO.StreamReader(chemin_fichier)
            le_texte = objReader0.ReadToEnd
            objReader0.Close()
            ' Splitting on CR alone leaves the LF at the start of each following line, which is
            ' why each line is stripped of both characters before comparing.
            credenda_a_colliger = le_texte.Split(Chr(13))
            EmplacementDuFichier(441, chemin_josephe)

            Dim Reader_Josephe As New StreamReader(chemin_josephe)
            txt_fichier_josephe = Reader_Josephe.ReadToEnd
            Reader_Josephe.Close()

            Dim lien_josephe As String = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\JOSEPHE\HTML\complete."

            For index_josephe As Integer = LBound(credenda_a_colliger) To UBound(credenda_a_colliger)

                mot = credenda_a_colliger(index_josephe)
                mot = Replace(mot, Chr(10), "")
                mot = Replace(mot, Chr(13), "")

                ' The key ends with ";", so a search for 3:4 does not match index lines for 3:40.
                If Strings.Left(mot, reference_verset.Length) = reference_verset Then

                    Try

                        reference_verset = Replace(reference_verset, ";", "")
                        ' The three steps take the text after "." & key, then after the next "#",
                        ' then up to the next CRLF. Any failure leaves phrase_simplifiee with
                        ' whatever it held before.
                        phrase_simplifiee = Mid(txt_fichier_josephe, InStr(txt_fichier_josephe, "." & reference_verset & "#") + 1, txt_fichier_josephe.Length)
                        phrase_simplifiee = Mid(phrase_simplifiee, InStr(phrase_simplifiee, "#") + 1, phrase_simplifiee.Length)
                        phrase_simplifiee = Mid(phrase_simplifiee, 1, InStr(phrase_simplifiee, Chr(13) & Chr(10)) - 1)

                    Catch ex As Exception

                    End Try

                    reference_verset = reference_verset & ";"

                    verset_simplifie = phrase_simplifiee
                    ' The full value becomes the page anchor and the part before "-" the file
                    ' part. For a value "12-3" the link ends in "complete.12.html#12-3".
                    phrase_simplifiee = Mid(phrase_simplifiee, 1, InStr(phrase_simplifiee, "-") - 1)

                    lien_josephe = lien_josephe & phrase_simplifiee & ".html#" & verset_simplifie

                    ' The visible text is the index line after its first ";"; the title shows the
                    ' file part.
                    entree_josephe = entree_josephe & ", <a title = '" & phrase_simplifiee & "' href = '" & lien_josephe & "'>" & Mid(mot, InStr(mot, ";") + 1, mot.Length) & "</a>"

                    ' The base path is restored so the next match does not append to this link.
                    lien_josephe = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\JOSEPHE\HTML\complete."

                End If

            Next

        End If

        If categorie_identifiant = "AT" Then

            EmplacementDuFichier(438, chemin_fichier)
            Dim objReader1 As New System.IO.StreamReader(chemin_fichier)
            le_texte = objReader1.ReadToEnd
            objReader1.Close()

            credenda_a_colliger = le_texte.Split(Chr(13))
            Dim Rcherche As String = ""
            Dim ajoute_mot As String = ""
            Dim chemin_philon As String = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\PHILON\HTML\"

            ' Philo and Mishna indexes are keyed on the original reference text plus ";", not on
            ' the abbreviation code.
            Rcherche = Débuts_des_citations & ";"
            Dim liste_philon As String = ""

            For index_philon As Integer = LBound(credenda_a_colliger) To UBound(credenda_a_colliger)

                mot = credenda_a_colliger(index_philon)
                mot = Replace(mot, Chr(10), "")
                mot = Replace(mot, Chr(13), "")

                If Strings.Left(mot, Rcherche.Length) = Rcherche Then

                    ' For a line "R;F;X;T", the second field F becomes the file name appended to
                    ' the Philo folder.
                    ajoute_mot = Mid(mot, InStr(mot, ";") + 1, mot.Length)
                    ajoute_mot = Mid(ajoute_mot, 1, InStr(ajoute_mot, ";") - 1)
                    chemin_philon = chemin_philon & ajoute_mot

                    ' Dropping the first three fields leaves T, which becomes the link text.
                    liste_philon = Mid(mot, InStr(mot, ";") + 1, mot.Length)
                    liste_philon = Mid(liste_philon, InStr(liste_philon, ";") + 1, liste_philon.Length)
                    liste_philon = Mid(liste_philon, InStr(liste_philon, ";") + 1, liste_philon.Length)

                    entree_philon = entree_philon & ", <a title = '" & ajoute_mot & "' href = '" & chemin_philon & "'>" & liste_philon & "</a>"

                    ' The folder path is reset for the next matching line.
                    chemin_philon = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\PHILON\HTML\"

                End If

            Next

        End If

        Fragment_de_texte = ""

        'Recherche de la Mishna

        If categorie_identifiant = "AT" Then

            EmplacementDuFichier(508, chemin_fichier)
            Dim objReader2 As New System.IO.StreamReader(chemin_fichier)
            le_texte = objReader2.ReadToEnd
            objReader2.Close()

            credenda_a_colliger = le_texte.Split(Chr(13))
            Dim Rcherche As String = ""
            Dim chemin_mishna As String = My.Application.Info.DirectoryPath & "\ref\DVD_12\sup\Danby.pdf"

            Rcherche = Débuts_des_citations & ";"

            For index_mishna As Integer = LBound(credenda_a_colliger) To UBound(credenda_a_colliger)

                mot = credenda_a_colliger(index_mishna)
                mot = Replace(mot, Chr(10), "")
                mot = Replace(mot, Chr(13), "")

                If Strings.Left(mot, Rcherche.Length) = Rcherche Then

                    ' Every Mishna match links to the same PDF; only the text after the first ";"
                    ' differs.
                    fragment_mishna = Mid(mot, InStr(mot, ";") + 1, mot.Length)

                    entree_mishna = entree_mishna & ", <a title = 'Ouvrir la Mishna' href = '" & chemin_mishna & "'>" & fragment_mishna & "</a>"

                End If

            Next

        End If

        'Recheche des renvois midrashiques

        Fragment_de_texte = ""

        Dim liste_midrash As String = ""
        Dim ajout_midrash As String = ""

        If categorie_identifiant = "AT" Then

            ' The chapter and verse come from frmMain's text boxes, so the result depends on what
            ' that form currently shows. liste_midrash is filled through the last argument.
            Call frmMain.Bonsirven_TextesRabbiniques(zone_de_recherche, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, liste_midrash)

            If liste_midrash <> "" Then

                ajout_midrash = ajout_midrash & ", <a title = 'Cliquez pour ouvrir' href = '#*BIBLI_Bonsirven_TextesRabbiniques.pdf'>" & liste_midrash & "</a>"

            End If

        End If

        'Recherche des renvois sectaires

        Fragment_de_texte = ""

        Dim liste_sectaire As String = ""
        Dim Sectaire As Boolean = False

        ' This search runs for every category, unlike the AT-only sources above.
        EmplacementDuFichier(519, chemin_fichier)
        Dim objSect As New System.IO.StreamReader(chemin_fichier)
        le_texte = objSect.ReadToEnd
        objSect.Close()
        credenda_a_colliger = le_texte.Split(Chr(13))

        ' Rch finds whole-chapter entries written as chapter ":0"; Rch2 finds the exact verse,
        ' terminated by ";".
        Dim Rch As String = zone_de_recherche & " " & frmMain.txtChapitre.Text & ":0"
        Dim Rch2 As String = zone_de_recherche & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text & ";"
        Dim Ajt As String = ""

        For index_sectaire As Integer = LBound(credenda_a_colliger) To UBound(credenda_a_colliger)

            mot = credenda_a_colliger(index_sectaire)

            If mot.Contains(Rch) Or mot.Contains(Rch2) = True Then

                ' The chapter-wide test comes first, so a line matching both forms is labelled as
                ' whole chapter.
                If mot.Contains(Rch) Then

                    Ajt = Ajt & ",<a title = '" & "Sectaire / Chapitre entier" & "'>" & Mid(mot, InStr(mot, ";") + 1, mot.Length) & "</a>"

                Else

                    Ajt = Ajt & ",<a title = '" & "Sectaire / Référence exacte" & "'>" & Mid(mot, InStr(mot, ";") + 1, mot.Length) & "</a>"

                End If

            End If

        Next

        If Ajt <> "" Then

            ' Each entry was prefixed with ","; Mid from position 2 drops the first one.
            liste_sectaire = liste_sectaire & Mid(Ajt, 2, Ajt.Length)

        End If

        'Recherche des renvois aux textes judéens des premiers chrétiens

        Dim liste_papas_ecrivains As String = ""

        If categorie_identifiant = "NT" Then

            Call frmMain.Paralleles_APF(zone_de_recherche, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, liste_papas_ecrivains)
            If liste_papas_ecrivains <> "" Then

                Dim texte_vol As String = ""

                ' InStr is compared with Nothing, which is 0 for an Integer, so this branch means
                ' " II." was found and volume 2 is linked.
                If InStr(liste_papas_ecrivains, " II.") <> Nothing Then

                    texte_vol = "BIBLI_Ehrman_APF2"

                Else

                    texte_vol = "BIBLI_Ehrman_APF1"

                End If

                liste_papas_ecrivains = "<a href = '#*" & texte_vol & ".pdf" & "'>" & liste_papas_ecrivains & "</a>"

            End If

        End If

        'Bible Justin de Naplouse

        Dim liste_index_justin As String = ""

        ' The three index lookups run for both categories. Their results are later shown only from
        ' after the first ":", and kept whole when there is no colon.
        Call frmMain.IndexBiblique_Justin(zone_de_recherche, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, liste_index_justin)

        'Bible Irénée de Lyon

        Dim liste_index_irénée As String = ""

        Call frmMain.IndexBiblique_Irenee(zone_de_recherche, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, liste_index_irénée)

        'Bible Eusèbe de Césarée

        Dim liste_index_eusebe As String = ""

        Call frmMain.IndexBiblique_Eusebe(zone_de_recherche, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, liste_index_eusebe)

        Fragment_de_texte = ""

        If liste_sectaire <> "" Then

            If Sectaire = True Then liste_sectaire = Mid(liste_sectaire, 3, liste_sectaire.Length)

            Dim image_sect As String = ""

            EmplacementDuFichier(510, image_sect)

            liste_sectaire = "<img alt = 'Manuscrits sectaires de la Mer Morte' src='" & image_sect & _
            "' width='45' height='45' border = '0' /></a><font face = 'Gentium' " & _
            "size = '3' color = 'black'>&nbsp;&nbsp;" & liste_sectaire

            liste_sectaire = "<td width='500'>" & liste_sectaire & "</td></tr> "

        End If

        If entree_josephe <> "" Then

            ' Removes the leading ", " left by the accumulation loop.
            entree_josephe = Mid(entree_josephe, 3, entree_josephe.Length)

            Dim image_joseph As String = ""

            EmplacementDuFichier(434, image_joseph)

            entree_josephe = "<img alt = 'Flavius Josèphe' src='" & image_joseph & _
            "' width='45' height='45' border = '0' /></a><font face = 'Gentium' " & _
            "size = '3' color = 'black'>&nbsp;&nbsp;" & entree_josephe

            entree_josephe = "<tr>    <td>&nbsp;</td>    <td>" & entree_josephe & "</td>  </tr>  "

        End If

        If entree_philon <> "" Then

            entree_philon = Mid(entree_philon, 3, entree_philon.Length)

            Dim image_philo As String = ""

            EmplacementDuFichier(435, image_philo)

            entree_philon = "<img alt = 'Philo Judaeus' src='" & image_philo & _
            "' width='45' height='45' border = '0' /></a><font face = 'Gentium' " & _
            "size = '3' color = 'black'>&nbsp;&nbsp;" & entree_philon

            entree_philon = "<tr>    <td>&nbsp;</td>    <td>" & entree_philon & "</td>  </tr>  "

        End If

        ' No trimming here: this list was wrapped in a single link and has no leading comma.
        If liste_papas_ecrivains <> "" Then

            Dim image_pere As String = ""

            EmplacementDuFichier(436, image_pere)

            liste_papas_ecrivains = "<img alt = 'Pères apostoliques' src='" & image_pere & _
            "' width='45' height='45' border = '0' /></a><font face = 'Gentium' " & _
            "size = '3' color = 'black'>&nbsp;&nbsp;" & liste_papas_ecrivains

            liste_papas_ecrivains = "<tr>    <td>&nbsp;</td>    <td>" & liste_papas_ecrivains & "</td>  </tr>  "

        End If

        If entree_mishna <> "" Then

            entree_mishna = Mid(entree_mishna, 3, entree_mishna.Length)

            Dim image_mishna As String = ""

            EmplacementDuFichier(509, image_mishna)

            entree_mishna = "<img alt = 'Mishna (Danby)' src='" & image_mishna & _
            "' width='45' height='45' border = '0' /></a><font face = 'Gentium' " & _
            "size = '3' color = 'black'>&nbsp;&nbsp;" & entree_mishna

            entree_mishna = "<tr>    <td>&nbsp;</td>    <td>" & entree_mishna & "</td>  </tr>  "

        End If

        If ajout_midrash <> "" Then

            ajout_midrash = Mid(ajout_midrash, 3, ajout_midrash.Length)

            Dim image_rabbin As String = ""

            ' The same image slot as the Mishna row is used.
            EmplacementDuFichier(509, image_rabbin)

            ajout_midrash = "<img alt = 'Textes rabbiniques des deux premiers siècles chrétiens : Mishna, Tosephta' src='" & image_rabbin & _
            "' width='45' height='45' border = '0' /></a><font face = 'Gentium' " & _
            "size = '3' color = 'black'>&nbsp;&nbsp;" & ajout_midrash

            ajout_midrash = "<tr>    <td>&nbsp;</td>    <td>" & ajout_midrash & "</td>  </tr>  "

        End If

        If liste_index_justin <> "" Then

            Dim image_index_justin As String = ""

            EmplacementDuFichier(772, image_index_justin)

            liste_index_justin = "<img alt = 'Justin de Naplouse (c.100-165 AD)' src='" & image_index_justin & _
            "' width='45' height='45' border = '0' /></a><font face = 'Gentium' " & _
            "size = '3' color = 'black'>&nbsp;&nbsp;" & Mid(liste_index_justin, InStr(liste_index_justin, ":") + 1, liste_index_justin.Length)

            liste_index_justin = "<tr>    <td>&nbsp;</td>    <td>" & liste_index_justin & "</td>  </tr>  "

        End If

        If liste_index_irénée <> "" Then

            Dim image_index_irenee As String = ""

            EmplacementDuFichier(773, image_index_irenee)

            liste_index_irénée = "<img alt = 'Irénée de Lyon (130-202 AD)' src='" & image_index_irenee & _
            "' width='45' height='45' border = '0' /></a><font face = 'Gentium' " & _
            "size = '3' color = 'black'>&nbsp;&nbsp;" & Mid(liste_index_irénée, InStr(liste_index_irénée, ":") + 1, liste_index_irénée.Length)

            liste_index_irénée = "<tr>    <td>&nbsp;</td>    <td>" & liste_index_irénée & "</td>  </tr>  "

        End If

        If liste_index_eusebe <> "" Then

            Dim image_index_eusebe As String = ""

            EmplacementDuFichier(775, image_index_eusebe)

            liste_index_eusebe = "<img alt = 'Eusèbe de Césarée (263-339 AD)' src='" & image_index_eusebe & _
            "' width='45' height='45' border = '0' /></a><font face = 'Gentium' " & _
            "size = '3' color = 'black'>&nbsp;&nbsp;" & Mid(liste_index_eusebe, InStr(liste_index_eusebe, ":") + 1, liste_index_eusebe.Length)

            liste_index_eusebe = "<tr>    <td>&nbsp;</td>    <td>" & liste_index_eusebe & "</td>  </tr>  "

        End If

        If entree_josephe <> "" Or entree_philon <> "" Or entree_mishna <> "" Or _
        liste_sectaire <> "" Or liste_papas_ecrivains <> "" Or ajout_midrash <> "" _
        Or liste_index_justin <> "" Or liste_index_irénée <> "" _
        Or liste_index_eusebe <> "" Then

            tableau = "x"

            Fragment_de_texte = "<table width='500' border='0'><tr>  <td width='40'>&nbsp;</td>  "

            ' Empty sources get placeholder rows so the concatenation below always has the same
            ' shape; the placeholders are removed afterwards.
            If liste_sectaire = "" Then liste_sectaire = "<td width='218'> </td></tr>  "

            If entree_josephe = "" Then entree_josephe = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "

            If entree_philon = "" Then entree_philon = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "

            If liste_papas_ecrivains = "" Then liste_papas_ecrivains = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "

            If entree_mishna = "" Then entree_mishna = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "

            If liste_index_justin = "" Then liste_index_justin = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "

            If liste_index_irénée = "" Then liste_index_irénée = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "

            If liste_index_eusebe = "" Then liste_index_eusebe = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "

            If ajout_midrash = "" Then ajout_midrash = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "

            ' Row order here fixes the display order: sectarian, Josephus, Philo, apostolic
            ' fathers, Mishna, Justin, Irenaeus, Eusebius, midrash.
            Fragment_de_texte = Fragment_de_texte & "<br>" & liste_sectaire & entree_josephe & entree_philon & _
            liste_papas_ecrivains & entree_mishna & liste_index_justin & liste_index_irénée & liste_index_eusebe & _
            ajout_midrash & "  </tr> </table>"

        Else

            tableau = ""

        End If

        ' These patterns match runs of four, two and one trailing placeholder rows together with
        ' the "    </tr>" that follows them, applied longest first.
        Dim tableau_vide As String = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  " & _
        "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  <tr>    <td>&nbsp;</td>    <td> </td>  </tr>" & _
        "  <tr>    <td>&nbsp;</td>    <td> </td>  </tr>    </tr>"

        Fragment_de_texte = Replace(Fragment_de_texte, tableau_vide, "")

        Dim tableau_vide_bis As String = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>" & _
        "  <tr>    <td>&nbsp;</td>    <td> </td>  </tr>    </tr>"

        Fragment_de_texte = Replace(Fragment_de_texte, tableau_vide_bis, "")

        Dim tableau_vide_ter As String = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>    </tr>"

        Fragment_de_texte = Replace(Fragment_de_texte, tableau_vide_ter, "")

        ' Called after the table is built and before the Acts commentary is appended.
        Ajouter_Bibli_Serie("#Corpus de la période du Second Temple")

        Dim chemin_fichier_actes As String = ""

        Dim commentaire_actes As String = ""

        EmplacementDuFichier(171, chemin_fichier_actes)
        Dim objReader_actes As New System.IO.StreamReader(chemin_fichier_actes)
        commentaire_actes = objReader_actes.ReadToEnd
        objReader_actes.Close()

        Fragment_de_texte = Fragment_de_texte & "<br>" & commentaire_actes

        Dim chemin As String = ""

        ' Only the header and save steps are covered; errors from the file reads above propagate
        ' to the caller.
        Try

            EmplacementDuFichier(440, chemin)

            Dim entete_CAB As String = "<font color = 'black'><a name = 'CAB'>" & "<a href = '#menu'>" & _
            "<img alt = 'Citations et Allusions Bibliques (CAB)' src='" & chemin & _
            "' width='38' height='57' border = '0' /></a>" & _
            "<b><font size = '4'>  Citations et Allusions Bibliques</font>" & _
            "<font face = 'Gentium' size = '3'></b> "

            If tableau = "" Then Fragment_de_texte = "<br>Aucune entrée."

            Fragment_de_texte = entete_CAB & "<br><font face= 'Gentium' " & _
            "size = '3'>" & Fragment_de_texte & "</b><font color = 'black'>"

            Fragment_de_texte = Replace(Fragment_de_texte, _
            "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Fragment_de_texte = Replace(Fragment_de_texte, _
            "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Fragment_de_texte = Replace(Fragment_de_texte, _
            "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Fragment_de_texte = Replace(Fragment_de_texte, _
            "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Fragment_de_texte = Replace(Fragment_de_texte, _
            "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")
            Fragment_de_texte = Replace(Fragment_de_texte, _
            "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  ", "")

            Dim chemin_fichier_CAB_page_web As String = ""

            EmplacementDuFichier(439, chemin_fichier_CAB_page_web)

            ' The finished HTML goes to the path given by EmplacementDuFichier slot 439.
            EnregistreCeDocument(Fragment_de_texte, chemin_fichier_CAB_page_web)

        Catch ex As Exception

            ' Errors are logged with message and stack trace and are not rethrown.
            BP_Log("frmReferences.Ajouter_CAB : " & ex.Message & vbCrLf & ex.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Finds the line equal to "livre chapitre:verset" in the scroll index, then reads the lines
    ''' after it while they contain "#". Each such line gives a link to the local DSS page plus an
    ''' asterisk link to the online archive search. attestation_dss is changed only when at least
    ''' one line was found.
    ''' </summary>
    Public Sub Attestation_DSS_Biblique(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef attestation_dss As String)

        Dim chemin_fichier As String = ""
        Dim texte_fichier As String = ""
        Dim tableau() As String = Nothing
        Dim ligne_actuelle As String = ""

        EmplacementDuFichier(511, chemin_fichier)
        Dim objReader11 As New System.IO.StreamReader(chemin_fichier)
        texte_fichier = objReader11.ReadToEnd
        objReader11.Close()
        ' As in Ajouter_CAB, splitting on CR leaves a leading LF on each following line.
        tableau = texte_fichier.Split(Chr(13))

        Dim identifiant As String = ""
        Dim ajout_dss As String = ""
        Dim mot_simplifie As String = ""
        Dim reference_verset_recherchee As String = ""
        Dim Lien_Dss As String = My.Application.Info.DirectoryPath & "\ref\DVD_10\DSS\DSS.html"
        Dim lien_Phot As String = ""

        reference_verset_recherchee = livre & " " & chapitre & ":" & verset

        For index As Integer = LBound(tableau) To UBound(tableau)

            ligne_actuelle = tableau(index)
            ligne_actuelle = Replace(ligne_actuelle, Chr(10), "")
            ligne_actuelle = Replace(ligne_actuelle, Chr(13), "")

            ' The match is exact, so the heading line must carry nothing but the reference.
            If ligne_actuelle = reference_verset_recherchee Then

                Do

                    ' The inner loop advances the For variable itself, so the outer loop resumes
                    ' after the line that ended the block. Lines read here keep their LF, which is
                    ' harmless because only the text after "#" is used.
                    index = index + 1
                    If index > UBound(tableau) Then Exit Do
                    ligne_actuelle = tableau(index)
                    If InStr(ligne_actuelle, "#") <> Nothing Then

                        ' For "#ABC def", identifiant is "ABC def" and the link text is "ABC", the
                        ' part before the first space.
                        identifiant = Mid(ligne_actuelle, InStr(ligne_actuelle, "#") + 1, ligne_actuelle.Length)
                        mot_simplifie = Mid(identifiant, 1, InStr(identifiant, " ") - 1)

                        lien_Phot = "http://www.deadseascrolls.org.il/explore-the-archive/search#q=" & mot_simplifie

                        ajout_dss = ajout_dss & ", <a title = 'Manuscrits bibliques de la Mer Morte / " & identifiant & "' href = '" & Lien_Dss & "'>" & mot_simplifie & "</a><a title = 'Consulter les images du manuscrits*' href = '#*HTTP_" & lien_Phot & "'><sup>*</sup></a>"

                    Else

                        Exit Do

                    End If

                Loop

            End If

        Next

        If ajout_dss <> "" Then

            ' Dropping the leading "," leaves the result starting with a space.
            attestation_dss = Mid(ajout_dss, 2, ajout_dss.Length)

        End If

    End Sub

End Class
