' Builds the "Citations et Allusions Bibliques" HTML section for the verse reference stored at
' file location 934 and saves it. The reference is split into book, chapter and verse. Those parts
' are matched against several line-based lookup files and helper routines, some only for Old
' Testament ("AT") or New Testament ("NT") books. Each non-empty source becomes a table row with
' an icon, and the rows are joined in a fixed order before blank rows are stripped. Bibliography
' text is then appended and the result is written to location 439. The two RunWorkerCompleted
' handlers open the finished page in a new MDI child window, and the TMB DoWork handler parses the
' same reference before calling ThemesBibliques.
Imports System.ComponentModel, System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Every source is gathered into its own string first. Wrapping into rows, filling gaps with
    ''' placeholders and removing blank rows all happen afterwards, so the final table order never
    ''' depends on which lookups found something. Only the block that saves the page is inside a
    ''' Try: a failure while reading any lookup file leaves this method without logging.
    ''' </summary>
    Private Sub Ajouter_CAB_Threading()

        Dim fichier_livres As String = ""
        ' EmplacementDuFichier fills its second argument with the path that is read next. The same
        ' call pattern, with other numbers, supplies every lookup file, image and output path in
        ' this method.
        EmplacementDuFichier(934, fichier_livres)
        Dim livres_abrev As String = My.Computer.FileSystem.ReadAllText(fichier_livres)
        ' Reversing the text makes InStr find the last colon and the last space of the original.
        ' Example: "1 R 3:15" reverses to "51:3 R 1", which yields "15", then "3", then "1 R", so
        ' a book abbreviation that contains a space stays whole.
        livres_abrev = StrReverse(livres_abrev)
        Dim chapitre_inv As String = livres_abrev
        chapitre_inv = Mid(chapitre_inv, 1, InStr(chapitre_inv, ":") - 1)
        livres_abrev = Mid(livres_abrev, InStr(livres_abrev, ":") + 1, livres_abrev.Length)
        chapitre_inv = StrReverse(chapitre_inv)
        Dim verset_inv As String = Trim(Mid(livres_abrev, 1, InStr(livres_abrev, " ") - 1))
        verset_inv = StrReverse(verset_inv)
        livres_abrev = Mid(livres_abrev, InStr(livres_abrev, " ") + 1, livres_abrev.Length)
        ' Despite their names, chapitre_inv holds the part after the colon (15 in the example) and
        ' verset_inv holds the part before it (3). Every key built below uses them in that order.
        Dim Abrev_livre_inv As String = StrReverse(livres_abrev)

        ' This rebuilds the reference in its usual form, for example "Gn 3:15".
        Dim Reference_Bibl As String = Abrev_livre_inv & " " & verset_inv & ":" & chapitre_inv
        Dim Fichier_AccesRapide As String = ""
        Dim Ref_BibliquevoirSi As String = Reference_Bibl
        Dim Sec_Main_AccesCAB As String = ""
        Dim Text_Main_AccesCAB As String = ""
        Dim Texte_CAB As String = ""
        Dim Liste_fichier() As String = Nothing
        Dim Entree1_CAB As String = ""
        Dim Entree2_CAB As String = ""
        Dim Entree_Josephe As String = ""
        Dim str_brut_sup As String = ""
        Dim Sup_Ref_Bibl As String = ""
        Dim Entree_CAB As String = ""
        Dim Entree3_CAB As String = ""

        Dim Abrev_Josephe As String = ""
        DecodeAbrev(Abrev_livre_inv, Abrev_Josephe)
        ' DecodeAbrev supplies the abbreviation used by the Josephus file. Replace removes the
        ' book abbreviation from the reference, leaving " 3:15", so Entree_Josephe becomes that
        ' abbreviation followed by " 3:15;". The trailing ';' makes the prefix test below stop at
        ' the end of the reference field.
        Entree_Josephe = Abrev_Josephe & Replace(Reference_Bibl, Abrev_livre_inv, "", 1, -1, CompareMethod.Binary) & ";"

        ' The value here is the Josephus abbreviation plus " 3;". It is replaced by the anchor
        ' value whenever a Josephus line matches.
        Entree3_CAB = Mid(Entree_Josephe, 1, InStr(Entree_Josephe, ":") - 1) & ";"

        Dim Ref_Livres_Josephe As String = ""
        Dim Decode_Livre As String = ""
        Dim Entree4_CAB As String = ""
        ' ATouNT sets Ref_Livres_Josephe. Only the values "AT" and "NT" are tested below, and any
        ' other value skips every testament-specific block.
        ATouNT(Abrev_livre_inv, Ref_Livres_Josephe)

        ' The file at location 437 lists Josephus references, one per line, as "reference;link
        ' text". The file at location 441 holds the anchor values that the Try block looks up.
        If Ref_Livres_Josephe = "AT" Then 'Josèphe
            EmplacementDuFichier(437, Fichier_AccesRapide)
            Dim reader1 As New StreamReader(Fichier_AccesRapide)
            Texte_CAB = reader1.ReadToEnd
            reader1.Close()
            ' Each line is stripped of CR and LF characters before comparison, so stray line-break
            ' characters left by the split cannot stop the prefix match.
            Liste_fichier = Texte_CAB.Split(vbCrLf)
            EmplacementDuFichier(441, Sup_Ref_Bibl)
            Dim reader3 As New StreamReader(Sup_Ref_Bibl)
            str_brut_sup = reader3.ReadToEnd
            reader3.Close()

            ' Entree3 is the fixed start of the page path. A page name, ".html#" and an anchor are
            ' added per match, and the path is reset afterwards.
            Dim Entree3 As String = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\JOSEPHE\HTML\complete."

            For I As Integer = LBound(Liste_fichier) To UBound(Liste_fichier)
                Ref_BibliquevoirSi = Liste_fichier(I)
                Ref_BibliquevoirSi = Replace(Ref_BibliquevoirSi, vbLf, "", 1, -1, CompareMethod.Binary)
                Ref_BibliquevoirSi = Replace(Ref_BibliquevoirSi, vbCr, "", 1, -1, CompareMethod.Binary)
                ' Only lines that start with the full reference including its ';' match. A
                ' reference for verse 1 therefore does not also pick up lines for verse 10.
                If Strings.Left(Ref_BibliquevoirSi, Entree_Josephe.Length) = Entree_Josephe Then
                    Try
                        ' The ';' is dropped to build the key "." & ref & "#" searched in the 441
                        ' text. The value wanted runs from the next '#' to the end of that line.
                        ' Entree_Josephe keeps its ';' for the following lines of the loop.
                        Dim Cle_Josephe As String = Replace(Entree_Josephe, ";", "", 1, -1, CompareMethod.Binary)
                        ' If the key is absent, InStr returns 0 and Mid starts at 1, so the next
                        ' two steps then work on the 441 text from its first '#'.
                        Entree_CAB = Mid(str_brut_sup, InStr(str_brut_sup, "." & Cle_Josephe & "#") + 1, str_brut_sup.Length)
                        Entree_CAB = Mid(Entree_CAB, InStr(Entree_CAB, "#") + 1, Entree_CAB.Length)
                        ' If no CRLF follows, Mid receives a length of -1 and throws. The Catch
                        ' then leaves Entree_CAB holding whatever value it had before this line.
                        Entree_CAB = Mid(Entree_CAB, 1, InStr(Entree_CAB, vbCrLf) - 1)
                    Catch ex As Exception

                    End Try
                    ' The whole value serves as the anchor, and the part before its first '-'
                    ' serves as the page name. For a value "a-b", the link is
                    ' "...complete.a.html#a-b" and its title is "a".
                    Entree3_CAB = Entree_CAB
                    Entree_CAB = Mid(Entree_CAB, 1, InStr(Entree_CAB, "-") - 1)
                    Entree3 = Entree3 & Entree_CAB & ".html#" & Entree3_CAB
                    ' The visible link text is everything after the first ';' of the matched line.
                    ' Each link is prefixed with ", ", and those first two characters are removed
                    ' when the row is built.
                    Entree1_CAB = Entree1_CAB & ", <a title = '" & Entree_CAB & "' href = '" & Entree3 & "'>" & Mid(Ref_BibliquevoirSi, InStr(Ref_BibliquevoirSi, ";") + 1, Ref_BibliquevoirSi.Length) & "</a>"
                    ' The base path is reset so the next match does not append onto this match's
                    ' page and anchor.
                    Entree3 = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\JOSEPHE\HTML\complete."
                End If
            Next

        End If

        ' This block shares the Josephus test, so Philo links are built only for "AT" books. The
        ' lines of the file at location 438 are keyed by the plain book abbreviation rather than
        ' the Josephus one.
        If Ref_Livres_Josephe = "AT" Then 'Philon
            EmplacementDuFichier(438, Fichier_AccesRapide)
            Dim reader1 As New StreamReader(Fichier_AccesRapide)
            Texte_CAB = reader1.ReadToEnd
            reader1.Close()
            Liste_fichier = Texte_CAB.Split(vbCrLf)
            Dim reference_lfdf As String = ""
            Dim Entree As String = ""
            Dim Entree_lfdf As String = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\PHILON\HTML\"
            ' For the example the key is "Gn 3:15;", and it is matched as a line prefix in the
            ' same way as the Josephus key.
            reference_lfdf = Abrev_livre_inv & " " & verset_inv & ":" & chapitre_inv & ";"
            Dim Entree_Philon As String = ""

            For I As Integer = LBound(Liste_fichier) To UBound(Liste_fichier)
                Ref_BibliquevoirSi = Liste_fichier(I)
                Ref_BibliquevoirSi = Replace(Ref_BibliquevoirSi, vbLf, "", 1, -1, CompareMethod.Binary)
                Ref_BibliquevoirSi = Replace(Ref_BibliquevoirSi, vbCr, "", 1, -1, CompareMethod.Binary)
                If Strings.Left(Ref_BibliquevoirSi, reference_lfdf.Length) = reference_lfdf Then
                    ' The line is taken as ';'-separated fields. Example: "Gn 3:15;p.html;x;Texte"
                    ' gives the page "p.html" as Entree and, after the next steps, "Texte" as the
                    ' link text.
                    Entree = Mid(Ref_BibliquevoirSi, InStr(Ref_BibliquevoirSi, ";") + 1, Ref_BibliquevoirSi.Length)

                    Entree = Mid(Entree, 1, InStr(Entree, ";") - 1)

                    ' The page name is joined directly to the PHILON\HTML folder path, so the
                    ' field must carry its own extension.
                    Entree_lfdf = Entree_lfdf & Entree
                    ' Three cuts at successive ';' characters drop the reference, the page and the
                    ' third field. Anything after the fourth ';' stays in the link text.
                    Entree_Philon = Mid(Ref_BibliquevoirSi, InStr(Ref_BibliquevoirSi, ";") + 1, Ref_BibliquevoirSi.Length)
                    Entree_Philon = Mid(Entree_Philon, InStr(Entree_Philon, ";") + 1, Entree_Philon.Length)
                    Entree_Philon = Mid(Entree_Philon, InStr(Entree_Philon, ";") + 1, Entree_Philon.Length)
                    Entree2_CAB = Entree2_CAB & ", <a title = '" & Entree & "' href = '" & Entree_lfdf & "'>" & Entree_Philon & "</a>"

                    ' The folder path is reset so the next match builds a new href instead of
                    ' extending this one.
                    Entree_lfdf = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\PHILON\HTML\"
                End If
            Next
        End If

        Text_Main_AccesCAB = ""

        ' Every Mishna match links to the same Danby PDF. Only the text after the first ';' of the
        ' line differs between links.
        If Ref_Livres_Josephe = "AT" Then 'Manuscrits de la Mer Morte
            EmplacementDuFichier(508, Fichier_AccesRapide)
            Dim reader1 As New StreamReader(Fichier_AccesRapide)
            Texte_CAB = reader1.ReadToEnd
            reader1.Close()
            Liste_fichier = Texte_CAB.Split(vbCrLf)
            Dim reference_lfdf As String = ""
            Dim Entree_lfdf As String = My.Application.Info.DirectoryPath & "\ref\DVD_12\sup\Danby.pdf"
            reference_lfdf = Abrev_livre_inv & " " & verset_inv & ":" & chapitre_inv & ";"

            For I As Integer = LBound(Liste_fichier) To UBound(Liste_fichier)
                Ref_BibliquevoirSi = Liste_fichier(I)
                Ref_BibliquevoirSi = Replace(Ref_BibliquevoirSi, vbLf, "", 1, -1, CompareMethod.Binary)
                Ref_BibliquevoirSi = Replace(Ref_BibliquevoirSi, vbCr, "", 1, -1, CompareMethod.Binary)
                If Strings.Left(Ref_BibliquevoirSi, reference_lfdf.Length) = reference_lfdf Then
                    Decode_Livre = Mid(Ref_BibliquevoirSi, InStr(Ref_BibliquevoirSi, ";") + 1, Ref_BibliquevoirSi.Length)
                    Entree4_CAB = Entree4_CAB & ", <a title = 'Ouvrir la Mishna' href = '" & Entree_lfdf & "'>" & Decode_Livre & "</a>"
                End If

            Next

        End If

        Text_Main_AccesCAB = ""
        Dim ref_paralleles_Bonsirven As String = ""
        Dim Ref_AllusionBibl_Livres As String = ""

        '"overview" des livres Bibliques: Joseph Bell, Bonsirven
        If Ref_Livres_Josephe = "AT" Then
            ' The helper returns its text in ref_paralleles_Bonsirven. An empty string means
            ' nothing was found and no link is added.
            Bonsirven_TextesRabbiniques(Abrev_livre_inv, verset_inv, chapitre_inv, ref_paralleles_Bonsirven)
            If ref_paralleles_Bonsirven <> "" Then
                ' Like the other sources, the link is prefixed with ", ", and that prefix is
                ' removed when the row is built. The href begins with "#*" followed by a PDF name
                ' instead of a file path.
                Ref_AllusionBibl_Livres = Ref_AllusionBibl_Livres & ", <a title = 'Cliquez pour ouvrir' href = '#*BIBLI_Bonsirven_TextesRabbiniques.pdf'>" & ref_paralleles_Bonsirven & "</a>"
            End If
        End If

        Text_Main_AccesCAB = ""
        Dim Description_Bell_max As String = ""
        Dim Bell_Livre_Ent_Entree_Max As String
        Dim Bell_Livre_Ent_Entree_nonmax As String
        Dim Bell_Livre_presence_max As Boolean = False

        'Bell  
        EmplacementDuFichier(519, Fichier_AccesRapide)
        ' Unlike the blocks above, the Bell lookup at location 519 runs for every book, whatever
        ' ATouNT returned.
        Dim reader2 As New StreamReader(Fichier_AccesRapide)
        Texte_CAB = reader2.ReadToEnd
        reader2.Close()
        Liste_fichier = Texte_CAB.Split(vbCrLf)
        ' A whole-chapter entry uses verse 0, so for Gn 3:15 this key is "Gn 3:0".
        Bell_Livre_Ent_Entree_Max = Abrev_livre_inv & " " & verset_inv & ":0"
        ' The exact-reference key takes its chapter from the txtChapitre box on the form, not from
        ' the reference parsed from the file, and it ends with ';'.
        Bell_Livre_Ent_Entree_nonmax = Abrev_livre_inv & " " & Me.txtChapitre.Text & ":" & chapitre_inv & ";"
        Dim Bell_Entree_reference As String = ""

        For I As Integer = LBound(Liste_fichier) To UBound(Liste_fichier)
            Ref_BibliquevoirSi = Liste_fichier(I)
            ' Contains matches either key anywhere in the line, not only at its start, and no
            ' CR/LF stripping is done here. A line that matches both keys is labelled as a
            ' whole-chapter entry.
            If Ref_BibliquevoirSi.Contains(Bell_Livre_Ent_Entree_Max) Or Ref_BibliquevoirSi.Contains(Bell_Livre_Ent_Entree_nonmax) Then
                If Ref_BibliquevoirSi.Contains(Bell_Livre_Ent_Entree_Max) Then
                    Bell_Entree_reference = Bell_Entree_reference & ",<a title = 'Sectaire / Chapitre entier'>" & Mid(Ref_BibliquevoirSi, InStr(Ref_BibliquevoirSi, ";") + 1, Ref_BibliquevoirSi.Length) & "</a>"
                Else
                    Bell_Entree_reference = Bell_Entree_reference & ",<a title = 'Sectaire / Référence exacte'>" & Mid(Ref_BibliquevoirSi, InStr(Ref_BibliquevoirSi, ";") + 1, Ref_BibliquevoirSi.Length) & "</a>"
                End If
            End If

        Next
        ' Bell entries start with "," and no space, so Mid from 2 drops exactly one character.
        If Bell_Entree_reference <> "" Then
            Description_Bell_max = Description_Bell_max & Mid(Bell_Entree_reference, 2, Bell_Entree_reference.Length)
        End If

        'Parallèles Apoc Faibles dans les (Pères) Apoc. 
        Dim Ref_paralleles_Ehrman As String = ""

        ' Apostolic Fathers parallels are looked up only for "NT" books.
        If Ref_Livres_Josephe = "NT" Then
            Paralleles_APF(Abrev_livre_inv, verset_inv, chapitre_inv, Ref_paralleles_Ehrman)

            If Ref_paralleles_Ehrman <> "" Then
                Dim ref_titre_Ehrman As String = ""
                ' InStr returns a position, and any non-zero position counts as True. Text
                ' containing " II." links to the second PDF, and all other text links to the
                ' first.
                If InStr(Ref_paralleles_Ehrman, " II.") Then
                    ref_titre_Ehrman = "BIBLI_Ehrman_APF2"
                Else
                    ref_titre_Ehrman = "BIBLI_Ehrman_APF1"
                End If
                Ref_paralleles_Ehrman = "<a href = '#*" & ref_titre_Ehrman & ".pdf'>" & Ref_paralleles_Ehrman & "</a>"
            End If
        End If

        Dim Justin_index As String = ""
        ' The three patristic indexes are queried for every book. Each result is expected to carry
        ' a prefix ending in ':', which is cut off when its row is built.
        IndexBiblique_Justin(Abrev_livre_inv, verset_inv, chapitre_inv, Justin_index)

        Dim Irenee_index As String = ""
        IndexBiblique_Irenee(Abrev_livre_inv, verset_inv, chapitre_inv, Irenee_index)

        Dim Eusebe_index As String = ""
        IndexBiblique_Eusebe(Abrev_livre_inv, verset_inv, chapitre_inv, Eusebe_index)

        Text_Main_AccesCAB = ""

        ' The Bell cell has no row opener of its own. It closes the first table row, which the
        ' header below opens with a 40-pixel spacer cell.
        If Description_Bell_max <> "" Then '[Pas de Q] Descr. Bell_max
            If Bell_Livre_presence_max = True Then
                Description_Bell_max = Mid(Description_Bell_max, 3, Description_Bell_max.Length)
            End If
            Dim Sec_img_CAB_Bell As String = ""
            EmplacementDuFichier(510, Sec_img_CAB_Bell)
            Description_Bell_max = "<img alt = 'Manuscrits sectaires de la Mer Morte' src='" & Sec_img_CAB_Bell & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Description_Bell_max
            Description_Bell_max = "<td width='500'>" & Description_Bell_max & "</td></tr> "
        End If


        'Rem JOSEPHE
        If Entree1_CAB <> "" Then
            ' Mid from 3 removes the ", " that precedes the first Josephus link.
            Entree1_CAB = Mid(Entree1_CAB, 3, Entree1_CAB.Length)
            Dim Entree3_CAB_img As String = ""
            EmplacementDuFichier(434, Entree3_CAB_img)
            Entree1_CAB = "<img alt = 'Flavius Josèphe' src='" & Entree3_CAB_img & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Entree1_CAB
            Entree1_CAB = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td>" & Entree1_CAB & "</td>" &
                                       "  </tr>  "
        End If

        'Rem PHILON
        If Entree2_CAB <> "" Then
            Entree2_CAB = Mid(Entree2_CAB, 3, Entree2_CAB.Length)
            Dim Entree3_CAB_img As String = ""
            EmplacementDuFichier(435, Entree3_CAB_img)
            Entree2_CAB = "<img alt = 'Philo Judaeus' src='" & Entree3_CAB_img & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Entree2_CAB
            Entree2_CAB = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td>" & Entree2_CAB & "</td>" &
                                       "  </tr>  "
        End If

        'Rem APOCRYPHES
        If Ref_paralleles_Ehrman <> "" Then
            Dim Ehrman_img As String = ""
            EmplacementDuFichier(436, Ehrman_img)
            Ref_paralleles_Ehrman = "<img alt = 'Pères apostoliques' src='" & Ehrman_img & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Ref_paralleles_Ehrman
            Ref_paralleles_Ehrman = "<tr>" &
                                                         "    <td>&nbsp;</td>" &
                                                         "    <td>" & Ref_paralleles_Ehrman & "</td>" &
                                                         "  </tr>  "
        End If

        'Rem MISHNA
        If Entree4_CAB <> "" Then
            Entree4_CAB = Mid(Entree4_CAB, 3, Entree4_CAB.Length)
            Dim Entree3_CAB_img As String = ""
            EmplacementDuFichier(509, Entree3_CAB_img)
            Entree4_CAB = "<img alt = 'Mishna (Danby)' src='" & Entree3_CAB_img & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Entree4_CAB
            Entree4_CAB = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td>" & Entree4_CAB & "</td>" &
                                       "  </tr>  "
        End If


        If Ref_AllusionBibl_Livres <> "" Then
            Ref_AllusionBibl_Livres = Mid(Ref_AllusionBibl_Livres, 3, Ref_AllusionBibl_Livres.Length)
            Dim imgBonsirven_img As String = ""
            ' This row uses the same image location, 509, as the Mishna row.
            EmplacementDuFichier(509, imgBonsirven_img)
            Ref_AllusionBibl_Livres = "<img alt = 'Textes rabbiniques des deux premiers siècles chrétiens : Mishna, Tosephta' src='" & imgBonsirven_img & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Ref_AllusionBibl_Livres
            Ref_AllusionBibl_Livres = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td>" & Ref_AllusionBibl_Livres & "</td>" &
                                       "  </tr>  "
        End If


        If Justin_index <> "" Then

            Dim Justin_img As String = ""
            EmplacementDuFichier(772, Justin_img)
            ' Only the text after the first ':' of the index result is shown. For "x:y" the row
            ' shows "y".
            Justin_index = "<img alt = 'Justin de Naplouse (c.100-165 AD)' src='" & Justin_img & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Mid(Justin_index, InStr(Justin_index, ":") + 1, Justin_index.Length)
            Justin_index = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td>" & Justin_index & "</td>" &
                                       "  </tr>  "
        End If

        If Irenee_index <> "" Then

            Dim Irenee_img As String = ""
            EmplacementDuFichier(773, Irenee_img)
            Irenee_index = "<img alt = 'Irénée de Lyon (130-202 AD)' src='" & Irenee_img & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Mid(Irenee_index, InStr(Irenee_index, ":") + 1, Irenee_index.Length)
            Irenee_index = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td>" & Irenee_index & "</td>" &
                                       "  </tr>  "
        End If

        If Eusebe_index <> "" Then

            Dim Eusebe_img As String = ""
            EmplacementDuFichier(775, Eusebe_img)
            Eusebe_index = "<img alt = 'Eusèbe de Césarée (263-339 AD)' src='" & Eusebe_img & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Mid(Eusebe_index, InStr(Eusebe_index, ":") + 1, Eusebe_index.Length)
            Eusebe_index = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td>" & Eusebe_index & "</td>" &
                                       "  </tr>  "
        End If

        ' Sec_Main_AccesCAB records whether any source produced content. It is "x" when at least
        ' one did, and empty otherwise, which selects the "Aucune entrée." body later.
        If Entree1_CAB <> "" Or Entree2_CAB <> "" Or Entree4_CAB <> "" Or Description_Bell_max <> "" Or Ref_paralleles_Ehrman <> "" Or Ref_AllusionBibl_Livres <> "" Or Justin_index <> "" Or Irenee_index <> "" Or Eusebe_index <> "" Then
            Sec_Main_AccesCAB = "x"
            ' The header opens the table and its first row. The Bell cell, or its placeholder,
            ' completes that row.
            Text_Main_AccesCAB = "<table width='500' border='0'>" &
                                       "<tr>" &
                                       "  <td width='40'>&nbsp;</td>" &
                                       "  "
            ' The placeholder still closes the first row, so the table stays well formed when Bell
            ' found nothing.
            If Description_Bell_max = "" Then
                Description_Bell_max = "<td width='218'> </td></tr>  "
            End If

            ' Each empty source is replaced with the same blank row. This keeps the concatenation
            ' below uniform, and the blank rows are removed afterwards.
            If Entree1_CAB = "" Then
                Entree1_CAB = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  "
            End If

            If Entree2_CAB = "" Then
                Entree2_CAB = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  "
            End If

            If Ref_paralleles_Ehrman = "" Then
                Ref_paralleles_Ehrman = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  "
            End If

            If Entree4_CAB = "" Then
                Entree4_CAB = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  "
            End If

            If Justin_index = "" Then
                Justin_index = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  "
            End If

            If Irenee_index = "" Then
                Irenee_index = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  "
            End If

            If Eusebe_index = "" Then
                Eusebe_index = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  "
            End If

            If Ref_AllusionBibl_Livres = "" Then
                Ref_AllusionBibl_Livres = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  "
            End If

            ' The order is Bell, Josephus, Philo, Apostolic Fathers, Mishna, Justin, Irenaeus,
            ' Eusebius, then Bonsirven. The string ends with an extra "  </tr>" before "</table>".
            Text_Main_AccesCAB = Text_Main_AccesCAB & "<br>" & Description_Bell_max & Entree1_CAB & Entree2_CAB & Ref_paralleles_Ehrman & Entree4_CAB & Justin_index & Irenee_index & Eusebe_index & Ref_AllusionBibl_Livres & "  </tr> </table>"
        Else
            Sec_Main_AccesCAB = ""
        End If

        ' This pattern matches four blank rows followed by the extra "  </tr>", which can only
        ' happen at the end of the table. Removing it strips trailing blank rows together with
        ' that closing tag.
        Dim Vide_Main_CAB As String = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  " &
                                       "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  " &
                                       "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  " &
                                       "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  " & "  </tr>"

        Text_Main_AccesCAB = Replace(Text_Main_AccesCAB, Vide_Main_CAB, "", 1, -1, CompareMethod.Binary)


        Dim Vide_Main_CAB_same_Start As String = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  " &
                                       "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  " & "  </tr>"
        ' When the four-row pattern has already matched, the closing tag is gone and this shorter
        ' pattern finds nothing at the end. It only acts when exactly two or three blank rows
        ' trail.
        Text_Main_AccesCAB = Replace(Text_Main_AccesCAB, Vide_Main_CAB_same_Start, "", 1, -1, CompareMethod.Binary)
        Dim Vide_Main_CAB_same_Start_comp As String = "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  " & "  </tr>"
        ' After the two- and one-row patterns, a run of up to three trailing blank rows is gone
        ' along with the extra closing tag.
        Text_Main_AccesCAB = Replace(Text_Main_AccesCAB, Vide_Main_CAB_same_Start_comp, "", 1, -1, CompareMethod.Binary)

        ' The bibliography routine receives this section heading. It is called before the text at
        ' location 171 is read.
        Ajouter_Bibli_Serie_Threading("#Corpus de la période du Second Temple")

        Dim Texte_AllBibli_tmp As String = ""
        Dim Texte_AllBibli As String = ""

        ' The text stored at location 171 is appended after the table, separated by a <br>.
        EmplacementDuFichier(171, Texte_AllBibli_tmp)
        Dim reader_Bibl_tmp As New StreamReader(Texte_AllBibli_tmp)
        Texte_AllBibli = reader_Bibl_tmp.ReadToEnd
        reader_Bibl_tmp.Close()
        Text_Main_AccesCAB = Text_Main_AccesCAB & "<br>" & Texte_AllBibli

        Dim Chemin_image_J As String = ""

        Try

            EmplacementDuFichier(440, Chemin_image_J)

            Dim Text_Main_AccesCAB_Titre As String = "<font color = 'black'>" &
                                        "<a name = 'CAB'>" &
                                        "<a href = '#menu'>" &
                                        "<img alt = 'Citations et Allusions Bibliques (CAB)' src='" & Chemin_image_J & "' width='38' height='57' border = '0' /></a>" &
                                        "<b><font size = '4'>  Citations et Allusions Bibliques</font>" &
                                        "<font face = 'Gentium' size = '3'></b> "
            ' When no source produced content, the whole body is replaced. The bibliography text
            ' appended above is dropped along with the table.
            If Sec_Main_AccesCAB = "" Then
                Text_Main_AccesCAB = "<br>Aucune entrée."
            End If
            Text_Main_AccesCAB = Text_Main_AccesCAB_Titre & "<br><font face= 'Gentium' size = '3'>" & Text_Main_AccesCAB & "</b><font color = 'black'>"

            ' Any blank rows still left, including ones between real rows, are removed here.
            ' Replace already removes every occurrence on the first pass.
            Text_Main_AccesCAB = Replace(Text_Main_AccesCAB, "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  ", "", 1, -1, CompareMethod.Binary)
            Text_Main_AccesCAB = Replace(Text_Main_AccesCAB, "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  ", "", 1, -1, CompareMethod.Binary)
            Text_Main_AccesCAB = Replace(Text_Main_AccesCAB, "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  ", "", 1, -1, CompareMethod.Binary)
            Text_Main_AccesCAB = Replace(Text_Main_AccesCAB, "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  ", "", 1, -1, CompareMethod.Binary)
            Text_Main_AccesCAB = Replace(Text_Main_AccesCAB, "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  ", "", 1, -1, CompareMethod.Binary)
            Text_Main_AccesCAB = Replace(Text_Main_AccesCAB, "<tr>" &
                                       "    <td>&nbsp;</td>" &
                                       "    <td> </td>" &
                                       "  </tr>  ", "", 1, -1, CompareMethod.Binary)
            Dim Cabbrute As String = ""
            EmplacementDuFichier(439, Cabbrute)
            ' EnregistreCeDocument receives the finished HTML and the path from location 439.
            EnregistreCeDocument(Text_Main_AccesCAB, Cabbrute)

        Catch ex As Exception
            ' Errors from the title, cleanup or save steps are logged with the method name,
            ' message and stack trace, and the method then returns normally.
            BP_Log("frmMain.Ajouter_CAB_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' BackgroundWorker raises RunWorkerCompleted on the thread that started the worker. That is
    ''' why this handler can create the child window and read the form's combo box and text boxes.
    ''' </summary>
    Private Sub bgw_TSK_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_TSK.RunWorkerCompleted
        'Ici le thread en cours est terminé. 

        Dim Ico_TSK As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\cross.ico")
        Dim TFW As String = ""
        Dim Mywindow As New frmWeb

        Mywindow.Icon = Ico_TSK

        Mywindow.MdiParent = Me
        ' m_ChildFormNumber is a form-level counter that goes up by one for each child window
        ' opened.
        m_ChildFormNumber += 1
        Mywindow.Text = "TSK - " & Me.cboLivres.Text & " " & Me.txtChapitre.Text & ":" & Me.txtVerset.Text

        EmplacementDuFichier(60, TFW)
        ' The new window shows the page found at location 60.
        Mywindow.ctlWeb.Navigate(TFW)
        Mywindow.Show()

        ' Tiling rearranges every open MDI child, not just the new window, side by side.
        Me.LayoutMdi(MdiLayout.TileVertical)

        Info.Text = "Terminé."

    End Sub

    ''' <summary>
    ''' This handler follows the same steps as the TSK handler. The differences are the window title
    ''' and the page at location 890, whose location is looked up before the window is created.
    ''' </summary>
    Private Sub bgw_TMB_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_TMB.RunWorkerCompleted

        Dim Ico_TSK As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\cross.ico")
        Dim TFW As String = ""
        EmplacementDuFichier(890, TFW)
        Dim Mywindow As New frmWeb

        Mywindow.Icon = Ico_TSK

        Mywindow.MdiParent = Me
        m_ChildFormNumber += 1
        Mywindow.Text = "Thèmes Bibliques - " & Me.cboLivres.Text & " " & Me.txtChapitre.Text & ":" & Me.txtVerset.Text
        Mywindow.ctlWeb.Navigate(TFW)
        Mywindow.Show()

        Me.LayoutMdi(MdiLayout.TileVertical)

        Info.Text = "Terminé."
    End Sub

    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so the reference is parsed from the file at location
    ''' 934, using the same reversal steps as the CAB builder, rather than read from the form's
    ''' controls.
    ''' </summary>
    Private Sub bgw_TMB_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_TMB.DoWork
        'Thèmes Bibliques
        Dim fichier_livres As String = ""
        EmplacementDuFichier(934, fichier_livres)
        Dim livres_abrev As String = My.Computer.FileSystem.ReadAllText(fichier_livres)
        livres_abrev = StrReverse(livres_abrev)

        Dim chapitre_inv As String = livres_abrev
        chapitre_inv = Mid(chapitre_inv, 1, InStr(chapitre_inv, ":") - 1)
        livres_abrev = Mid(livres_abrev, InStr(livres_abrev, ":") + 1, livres_abrev.Length)
        chapitre_inv = StrReverse(chapitre_inv)
        Dim verset_inv As String = Trim(Mid(livres_abrev, 1, InStr(livres_abrev, " ") - 1))
        verset_inv = StrReverse(verset_inv)
        livres_abrev = Mid(livres_abrev, InStr(livres_abrev, " ") + 1, livres_abrev.Length)
        Dim Abrev_livre_inv As String = StrReverse(livres_abrev)
        Dim Livre_TMB As String = Abrev_livre_inv
        Dim Verset_TMB As String = verset_inv
        Dim Chapitre_TMB As String = chapitre_inv
        Dim HTMLText_ThemesBibliques As String = ""
        Dim HTMLText_ThemesBibliquesUniversels As String = ""
        ' The arguments follow the swapped naming above: Verset_TMB receives the chapter and
        ' Chapitre_TMB receives the verse.
        ThemesBibliques(Livre_TMB, Verset_TMB, Chapitre_TMB, HTMLText_ThemesBibliques, HTMLText_ThemesBibliquesUniversels)
    End Sub


End Class
