' Builds the CAB section of an HTML page for one Bible reference and saves it, and handles two
' worker completions by opening generated pages in tiled MDI child windows. Ajouter_CAB_Threading
' first parses a reference read from a file. It looks that reference up in several index files
' (Josephus, Philo, Mishna, Dead Sea scrolls) and through helper routines (Bonsirven, Apostolic
' Fathers, Justin, Irenaeus, Eusebius), turning each hit into an HTML link. Each source's links
' become one table row with an icon. Empty rows are then stripped, and the result, with a header
' and text read from another file, is written through EnregistreCeDocument. Four of the sources
' run only when ATouNT sets its output to "AT".
Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Global variables and properties"

#End Region

    ''' <summary>
    ''' Reads one reference, gathers citations of it from every source into per-source strings of
    ''' links, and writes the finished section. Lookups read whole files into memory and scan them
    ''' line by line. Only the final assembly and save are inside the Try, so errors from the
    ''' earlier file reads propagate to the caller.
    ''' </summary>
    Private Sub Ajouter_CAB_Threading()

        'Build the CAB (Citations et Allusions Bibliques) section

        Dim fichier_src As String = ""
        ' The file at this path must hold exactly one reference such as "Book Chapter:Verse". The
        ' parse below works from the right end, so book names that contain spaces stay whole.
        EmplacementDuFichier(934, fichier_src)
        Dim contenu_src As String = My.Computer.FileSystem.ReadAllText(fichier_src)

        'Process the reference to only keep the reference in English
        contenu_src = StrReverse(contenu_src)
        ' Worked example with "1 Sam 3:10": reversed, it is "01:3 maS 1". The part before the
        ' first ":", reversed back, gives Reste = "10". The remainder "3 maS 1" gives "3" before
        ' its first space (Verset_) and "maS 1" after it, reversed to Livre_ = "1 Sam".
        Dim Reste As String = contenu_src
        Reste = Mid$(Reste, 1, InStr(Reste, ":") - 1)
        contenu_src = Mid$(contenu_src, InStr(contenu_src, ":") + 1, contenu_src.Length)
        Reste = StrReverse(Reste)
        ' Verset_ receives the chapter number, not the verse; Reste holds the verse. Both are
        ' passed in that order to the helper routines further down.
        Dim Verset_ As String = Trim(Mid$(contenu_src, 1, InStr(contenu_src, " ") - 1)) : Verset_ = StrReverse(Verset_)
        contenu_src = Mid$(contenu_src, InStr(contenu_src, " ") + 1, contenu_src.Length)
        Dim Livre_ As String = StrReverse(contenu_src)
        Dim NPVersetEnAnglais As String = Livre_ & " " & Verset_ & ":" & Reste

        Dim fichier_source As String = ""
        ' reference_source keeps the rebuilt reference because NPVersetEnAnglais is reused as the
        ' current-line buffer in every scan loop below. Philo and Mishna match against this copy.
        Dim reference_source As String = NPVersetEnAnglais
        Dim Trouve As String = ""
        Dim di_bottom As String = ""
        Dim contenu_source As String = ""
        Dim tableau_source() As String = Nothing
        Dim retour_texte As String = ""
        Dim retour_Philo As String = ""
        Dim verset_english As String = ""
        Dim contenu_dest As String = ""
        Dim fichier_dest As String = ""
        Dim Test_Irenee_DVue As String = ""
        Dim verset_french As String = ""
        Dim DiagnosticLivre As String = ""

        'Recuperation du livre
        DecodeAbrev(Livre_, DiagnosticLivre)
        ' The name from DecodeAbrev replaces Livre_, giving for example "<decoded name> 3:10;".
        ' The trailing ";" makes the prefix test end on a field boundary, so "3:1;" never matches
        ' a line starting with "3:10;".
        verset_english = DiagnosticLivre & Replace(NPVersetEnAnglais, Livre_, "") & ";" 'De la forme Amos 5.14; (Act. 13.21)
        verset_french = Mid$(verset_english, 1, InStr(verset_english, ":") - 1) & ";" ''De la forme " Amos 5;"

        Dim Test As String = ""
        Dim Dessein As String = ""
        Dim retour_Mis As String = ""
        ' ATouNT sets Test from the book. The Josephus, Philo, Mishna and Bonsirven blocks run
        ' only when Test is "AT". The Dead Sea scrolls scan and the five helper lookups run for
        ' every book.
        ATouNT(Livre_, Test)

        ''JOSEPHE
        If Test = "AT" Then

            EmplacementDuFichier(437, fichier_source) ''Edition premiere du Joseph Grec
            Dim Adresse As New System.IO.StreamReader(fichier_source)
            contenu_source = Adresse.ReadToEnd
            Adresse.Close()
            tableau_source = contenu_source.Split(vbCrLf)

            EmplacementDuFichier(441, fichier_dest) ''Fichier d'Index de Joseph Grec pour BP (dest)
            Dim Adresse_dest As New System.IO.StreamReader(fichier_dest)
            contenu_dest = Adresse_dest.ReadToEnd
            Adresse_dest.Close()

            Dim OuJosephe As String = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\JOSEPHE\HTML\complete."

            For key As Integer = LBound(tableau_source) To UBound(tableau_source)

                NPVersetEnAnglais = tableau_source(key)
                ' Each line is cleared of CR and LF characters before the prefix test, so
                ' line-break characters cannot stop a match.
                NPVersetEnAnglais = Replace(NPVersetEnAnglais, vbLf, "")
                NPVersetEnAnglais = Replace(NPVersetEnAnglais, vbCr, "")
                If Strings.Left(NPVersetEnAnglais, verset_english.Length) = verset_english Then

                    Try
                        ' Looks up the entry in the index file: it finds "." followed by the
                        ' reference without ";" and then "#", skips past that "#", and keeps the
                        ' rest of that line. A line ending in "<ref>#A-B" yields "A-B". If a step
                        ' throws, the catch keeps whatever value was reached.
                        Test_Irenee_DVue = Mid$(contenu_dest, InStr(contenu_dest, "." & Replace(verset_english, ";", "") & "#") + 1, contenu_dest.Length)
                        Test_Irenee_DVue = Mid$(Test_Irenee_DVue, InStr(Test_Irenee_DVue, "#") + 1, Test_Irenee_DVue.Length)
                        Test_Irenee_DVue = Mid$(Test_Irenee_DVue, 1, InStr(Test_Irenee_DVue, vbCrLf) - 1)
                    Catch ex As Exception

                    End Try

                    ' The full anchor ("A-B") becomes the URL fragment, and the part before "-"
                    ' ("A") picks the page, giving href = base & "A.html#A-B". The page part also
                    ' serves as the link title.
                    verset_french = Test_Irenee_DVue
                    Test_Irenee_DVue = Mid$(Test_Irenee_DVue, 1, InStr(Test_Irenee_DVue, "-") - 1)
                    OuJosephe = OuJosephe & Test_Irenee_DVue & ".html#" & verset_french

                    ' The visible text is everything after the first ";" of the source line. Each
                    ' link starts with ", ", and those two characters are cut from the joined
                    ' string when the row is built.
                    retour_texte = retour_texte & ", <a title = '" & Test_Irenee_DVue & "' href = '" & OuJosephe & "'>" & Mid$(NPVersetEnAnglais, InStr(NPVersetEnAnglais, ";") + 1, NPVersetEnAnglais.Length) & "</a>"
                    ' Reset to the base path so the next match does not append to the previous
                    ' href.
                    OuJosephe = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\JOSEPHE\HTML\complete."
                End If

            Next

        End If

        ''PHILON
        If Test = "AT" Then

            EmplacementDuFichier(438, fichier_source) ''Edition premiere de Philon
            Dim Adresse As New System.IO.StreamReader(fichier_source)
            contenu_source = Adresse.ReadToEnd
            Adresse.Close()
            tableau_source = contenu_source.Split(vbCrLf)

            Dim verset_Philo As String = ""
            Dim AGFPhilo As String = ""
            Dim ServeurPhilo As String = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\PHILON\HTML\"
            ' Philo lines are matched on the reference as read from the file, with its original
            ' book spelling. Josephus uses the DecodeAbrev name instead.
            verset_Philo = reference_source & ";"
            Dim Vue As String = ""

            For key As Integer = LBound(tableau_source) To UBound(tableau_source)

                NPVersetEnAnglais = tableau_source(key)
                NPVersetEnAnglais = Replace(NPVersetEnAnglais, vbLf, "")
                NPVersetEnAnglais = Replace(NPVersetEnAnglais, vbCr, "")
                If Strings.Left(NPVersetEnAnglais, verset_Philo.Length) = verset_Philo Then
                    ' Line layout is ref;A;B;C. Field A is both the title and the file name
                    ' appended to the base folder, and the text after the third ";" is the link
                    ' text. For "R;p.html;x;Text 2", the link is titled "p.html", points to base &
                    ' "p.html" and reads "Text 2".
                    AGFPhilo = Mid$(NPVersetEnAnglais, InStr(NPVersetEnAnglais, ";") + 1, NPVersetEnAnglais.Length)
                    AGFPhilo = Mid$(AGFPhilo, 1, InStr(AGFPhilo, ";") - 1)
                    ServeurPhilo = ServeurPhilo & AGFPhilo
                    Vue = Mid$(NPVersetEnAnglais, InStr(NPVersetEnAnglais, ";") + 1, NPVersetEnAnglais.Length)
                    Vue = Mid$(Vue, InStr(Vue, ";") + 1, Vue.Length)
                    Vue = Mid$(Vue, InStr(Vue, ";") + 1, Vue.Length)
                    retour_Philo = retour_Philo & ", <a title = '" & AGFPhilo & "' href = '" & ServeurPhilo & "'>" & Vue & "</a>"
                    ServeurPhilo = My.Application.Info.DirectoryPath & "\modules\[COMMENTAIRES] Commentaires\PHILON\HTML\"
                End If

            Next

        End If

        ''MISHNA
        di_bottom = ""

        If Test = "AT" Then

            ' Unlike the other sources, this index path is fixed under the application folder
            ' rather than resolved through EmplacementDuFichier.
            Dim Adresse As New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\tools\lst\IndexBiblique_MIS.bpf")
            contenu_source = Adresse.ReadToEnd
            Adresse.Close()
            tableau_source = contenu_source.Split(vbCrLf)

            Dim verset_Mis As String = ""
            verset_Mis = reference_source & ";"
            Dim Chercher_Abr As String = ""
            Dim Abrev_Livre As String = ""

            For key As Integer = LBound(tableau_source) To UBound(tableau_source)

                NPVersetEnAnglais = tableau_source(key)
                NPVersetEnAnglais = Replace(NPVersetEnAnglais, vbLf, "")
                NPVersetEnAnglais = Replace(NPVersetEnAnglais, vbCr, "")
                If Strings.Left(NPVersetEnAnglais, verset_Mis.Length) = verset_Mis Then
                    ' Dessein is everything after the reference field. Chercher_Abr is all of it
                    ' before the last space, found with the reverse trick. Dessein is then cut
                    ' after its first space, so for "X 2:3" the name is "X" and the verse part is
                    ' "2:3".
                    Dessein = Mid$(NPVersetEnAnglais, InStr(NPVersetEnAnglais, ";") + 1, NPVersetEnAnglais.Length)
                    Chercher_Abr = StrReverse(Dessein)
                    Chercher_Abr = Mid$(Chercher_Abr, InStr(Chercher_Abr, " ") + 1)
                    Chercher_Abr = StrReverse(Chercher_Abr)
                    ' DecodeAbrev turns the name into Abrev_Livre, which is used only inside the
                    ' href. The bold link text shows the name as found in the index.
                    DecodeAbrev(Chercher_Abr, Abrev_Livre)
                    Dessein = Mid$(Dessein, InStr(Dessein, " ") + 1) 'Verset seulement
                    ' The href is a "#*VERSION(MIS)" token followed by book and verse, not a file
                    ' path.
                    retour_Mis = retour_Mis & ", <a class = 'interface' title = 'Consulter ce passage' href = '#*VERSION(MIS) " & Abrev_Livre & " " & Dessein & "'><b>" & Chercher_Abr & " " & Dessein & "</b></a>"

                    ' Both are cleared so each match starts from empty values.
                    Chercher_Abr = ""
                    Abrev_Livre = ""
                End If

            Next
        End If

        'Text from Bonsirven's "Literature rabbiniques - Textes Fondamentaux du Judaisme"
        di_bottom = ""
        Dim Diagnostic2 As String = ""
        Dim retour_Bonsirven As String = ""

        If Test = "AT" Then

            ' Bonsirven_TextesRabbiniques gets book, chapter and verse separately. A non-empty
            ' Diagnostic2 becomes one link to the Bonsirven PDF token.
            Bonsirven_TextesRabbiniques(Livre_, Verset_, Reste, Diagnostic2)
            If Diagnostic2 <> "" Then
                retour_Bonsirven = retour_Bonsirven & ", <a title = 'Cliquez pour ouvrir' href = '#*BIBLI_Bonsirven_TextesRabbiniques.pdf'>" & Diagnostic2 & "</a>"
            End If

        End If

        'Manuscrits de la Mer Morte
        di_bottom = ""
        Dim retour_Qumran As String = ""
        Dim Courant As Boolean = False

        EmplacementDuFichier(519, fichier_source)
        Dim contenu_manuscrits As New System.IO.StreamReader(fichier_source)
        contenu_source = contenu_manuscrits.ReadToEnd
        contenu_manuscrits.Close() : tableau_source = contenu_source.Split(vbCrLf)
        ' Ref_Abr matches entries with verse 0, which the code labels as a whole chapter. Ref_Abr3
        ' matches the exact verse but takes the chapter from txtChapitre.Text rather than the
        ' parsed Verset_, and ends with ";".
        Dim Ref_Abr As String = Livre_ & " " & Verset_ & ":0"
        Dim Ref_Abr3 As String = Livre_ & " " & txtChapitre.Text & ":" & Reste & ";" ''From the Hebrew Index
        Dim Compare As String = ""

        For key As Integer = LBound(tableau_source) To UBound(tableau_source)

            NPVersetEnAnglais = tableau_source(key)
            ' This scan uses Contains instead of a prefix test and does not strip CR/LF, so the
            ' reference may appear anywhere in the line.
            If NPVersetEnAnglais.Contains(Ref_Abr) Or NPVersetEnAnglais.Contains(Ref_Abr3) Then

                ' A line matching both patterns is labelled as a whole chapter, since that test
                ' comes first.
                If NPVersetEnAnglais.Contains(Ref_Abr) Then
                    Compare = Compare & ",<a title = 'Sectaire / Chapitre entier'>" & Mid$(NPVersetEnAnglais, InStr(NPVersetEnAnglais, ";") + 1, NPVersetEnAnglais.Length) & "</a>"
                Else : Compare = Compare & ",<a title = 'Sectaire / Référence exacte'>" & Mid$(NPVersetEnAnglais, InStr(NPVersetEnAnglais, ";") + 1, NPVersetEnAnglais.Length) & "</a>"
                End If

            End If

        Next
        ' Links here are joined with "," and no space, so only one character is cut. The other
        ' sources cut the two characters of ", ".
        If Compare <> "" Then
            retour_Qumran = retour_Qumran & Mid$(Compare, 2, Compare.Length) ''Erase the first comma.
        End If

        '''APF
        Dim Passage_APF As String = ""
        Dim Dessein_APF As String = ""
        ' The helper lookups report through their last two arguments, which are tested when the
        ' rows are built below.
        Paralleles_APF_New(Livre_, Verset_, Reste, Passage_APF, Dessein_APF)

        '''Index TBA
        Dim Passage_TBA As String = ""
        Dim Dessein_TBA As String = ""
        IndexBiblique_TBA(Livre_, txtChapitre.Text, txtVerset.Text, Passage_TBA, Dessein_TBA)

        '''Justin
        Dim Passage_Justin As String = ""
        Dim Dessein_Justin As String = ""
        IndexBiblique_Justin(Livre_, Verset_, Reste, Passage_Justin, Dessein_Justin)

        '''Irenee
        Dim Passage_Irenee As String = ""
        Dim Dessein_Irenee As String = ""
        IndexBiblique_Irenee(Livre_, Verset_, Reste, Passage_Irenee, Dessein_Irenee)

        '''Eusebe
        Dim Passage_Eusebe As String = ""
        Dim Dessein_Eusebe As String = ""
        IndexBiblique_Eusebe(Livre_, Verset_, Reste, Passage_Eusebe, Dessein_Eusebe)

        'Manuscrits sectaires Qumran / Mer Morte
        di_bottom = ""
        If retour_Qumran <> "" Then

            If Courant = True Then retour_Qumran = Mid$(retour_Qumran, 3, retour_Qumran.Length)
            Dim manuscrits_src As String = ""
            EmplacementDuFichier(510, manuscrits_src)
            ' The Qumran block is a cell, not a row: it closes the first row that the table header
            ' opens beside its fixed 40-pixel cell.
            retour_Qumran = "<img alt = 'Manuscrits sectaires de la Mer Morte' src='" & manuscrits_src & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & retour_Qumran
            retour_Qumran = "<td width='500'>" & retour_Qumran & "</td></tr> "

        End If
        If retour_texte <> "" Then
            ' Cuts the leading ", " from the first link; Philo, Mishna and Bonsirven get the same
            ' Mid from position 3.
            retour_texte = Mid$(retour_texte, 3, retour_texte.Length)
            Dim josephe_src As String = ""
            EmplacementDuFichier(434, josephe_src)
            retour_texte = "<img alt = 'Flavius Josèphe' src='" & josephe_src & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & retour_texte
            retour_texte = "<tr>    <td>&nbsp;</td>    <td>" & retour_texte & "</td>  </tr>  "
        End If
        If retour_Philo <> "" Then
            retour_Philo = Mid$(retour_Philo, 3, retour_Philo.Length)
            Dim philon_src As String = ""
            EmplacementDuFichier(435, philon_src)
            retour_Philo = "<img alt = 'Philo Judaeus' src='" & philon_src & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & retour_Philo
            retour_Philo = "<tr>    <td>&nbsp;</td>    <td>" & retour_Philo & "</td>  </tr>  "
        End If
        ' APF gets a row when either output is non-empty, but the row shows only Dessein_APF.
        If Passage_APF <> "" Or Dessein_APF <> "" Then
            Dim apf_src As String = ""
            EmplacementDuFichier(436, apf_src)
            Passage_APF = "<img alt = 'Pères apostoliques' src='" & apf_src & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Dessein_APF
            Passage_APF = "<tr>    <td>&nbsp;</td>    <td>" & Passage_APF & "</td>  </tr>  "
        End If
        If retour_Mis <> "" Then
            retour_Mis = Mid$(retour_Mis, 3, retour_Mis.Length)
            Dim mischna_src As String = ""
            EmplacementDuFichier(509, mischna_src)
            retour_Mis = "<img alt = 'Mishna (Danby)' src='" & mischna_src & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & retour_Mis
            retour_Mis = "<tr>    <td>&nbsp;</td>    <td>" & retour_Mis & "</td>  </tr>  "
        End If
        If retour_Bonsirven <> "" Then
            retour_Bonsirven = Mid$(retour_Bonsirven, 3, retour_Bonsirven.Length)
            Dim mischna_src As String = ""
            ' The Bonsirven row uses the same icon path as the Mishna row.
            EmplacementDuFichier(509, mischna_src)
            retour_Bonsirven = "<img alt = 'Textes rabbiniques des deux premiers siècles chrétiens : Mishna, Tosephta' src='" & mischna_src & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & retour_Bonsirven
            retour_Bonsirven = "<tr>    <td>&nbsp;</td>    <td>" & retour_Bonsirven & "</td>  </tr>  "
        End If
        If Passage_Justin <> "" Then
            Dim Tournedos_src As String = ""
            EmplacementDuFichier(772, Tournedos_src)
            ' For Justin, Irenee and Eusebe, only the text after the first ":" of the helper's
            ' result is shown.
            Passage_Justin = "<img alt = 'Justin de Naplouse (c.100-165 AD)' src='" & Tournedos_src & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Mid$(Passage_Justin, InStr(Passage_Justin, ":") + 1, Passage_Justin.Length)
            Passage_Justin = "<tr>    <td>&nbsp;</td>    <td>" & Passage_Justin & "</td>  </tr>  "
        End If
        If Passage_Irenee <> "" Then
            Dim Little_IRENEE As String = ""
            EmplacementDuFichier(773, Little_IRENEE)
            Passage_Irenee = "<img alt = 'Irénée de Lyon (130-202 AD)' src='" & Little_IRENEE & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Mid$(Passage_Irenee, InStr(Passage_Irenee, ":") + 1, Passage_Irenee.Length)
            Passage_Irenee = "<tr>    <td>&nbsp;</td>    <td>" & Passage_Irenee & "</td>  </tr>  "
        End If
        If Passage_Eusebe <> "" Then
            Dim EUSEBE As String = ""
            EmplacementDuFichier(775, EUSEBE)
            Passage_Eusebe = "<img alt = 'Eusèbe de Césarée (263-339 AD)' src='" & EUSEBE & "' width='45' height='45' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & Mid$(Passage_Eusebe, InStr(Passage_Eusebe, ":") + 1, Passage_Eusebe.Length)
            Passage_Eusebe = "<tr>    <td>&nbsp;</td>    <td>" & Passage_Eusebe & "</td>  </tr>  "
        End If

        ' Trouve records whether any source produced content. It later decides between the table
        ' and "Aucune entrée.".
        If retour_texte <> "" Or retour_Philo <> "" Or retour_Mis <> "" Or retour_Qumran <> "" Or Passage_APF <> "" Or retour_Bonsirven <> "" Or Passage_Justin <> "" Or Passage_Irenee <> "" Or Passage_Eusebe <> "" Then ''That's a Row data for sure

            Trouve = "x"
            di_bottom = "<table width='500' border='0'><tr>  <td width='40'>&nbsp;</td>  "
            ' Empty sources get placeholder rows so the row order stays fixed; the placeholders
            ' are removed again below.
            If retour_Qumran = "" Then retour_Qumran = "<td width='218'> </td></tr>  "
            If retour_texte = "" Then retour_texte = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            If retour_Philo = "" Then retour_Philo = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            If Passage_APF = "" Then Passage_APF = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            If retour_Mis = "" Then retour_Mis = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            If Passage_Justin = "" Then Passage_Justin = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            If Passage_Irenee = "" Then Passage_Irenee = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            If Passage_Eusebe = "" Then Passage_Eusebe = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            If retour_Bonsirven = "" Then retour_Bonsirven = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "

            ' Final order: Qumran cell, Josephus, Philo, APF, Mishna, Justin, Irenee, Eusebe,
            ' Bonsirven, then "  </tr> </table>".
            di_bottom = di_bottom & "<br>" & retour_Qumran & retour_texte & retour_Philo & Passage_APF & retour_Mis & Passage_Justin & Passage_Irenee & Passage_Eusebe & retour_Bonsirven & "  </tr> </table>"

        Else
            Trouve = ""
        End If

        ' Removes trailing placeholder rows together with the closing "</tr>" added after
        ' Bonsirven. A placeholder ends in two spaces and that closing starts with two, giving
        ' "</tr>    </tr>". Four, then two, then one are tried, longest first. If Eusebe and
        ' Bonsirven are both empty, the tail matches TP.
        Dim E_tableaux_V As String = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  <tr>    <td>&nbsp;</td>    <td> </td>  </tr>  <tr>    <td>&nbsp;</td>    <td> </td>  </tr>  <tr>    <td>&nbsp;</td>    <td> </td>  </tr>    </tr>"

        di_bottom = Replace(di_bottom, E_tableaux_V, "", 1, -1, CompareMethod.Binary)

        Dim TP As String = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  <tr>    <td>&nbsp;</td>    <td> </td>  </tr>    </tr>"
        di_bottom = Replace(di_bottom, TP, "", 1, -1, CompareMethod.Binary)

        Dim SP As String = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>    </tr>"
        di_bottom = Replace(di_bottom, SP, "", 1, -1, CompareMethod.Binary)

        Ajouter_Bibli_Serie_Threading("#Corpus de la période du Second Temple")

        'On procede au remplacement de la div footer et on sauvegarde tout.
        Dim Ajout_fichier As String = ""
        Dim Ajout_Texte_ As String = ""
        ' The text from this file is placed after the table. It survives only when Trouve is set,
        ' because otherwise di_bottom is replaced wholesale below.
        EmplacementDuFichier(171, Ajout_fichier)
        Dim adresse_Slug_Url As New System.IO.StreamReader(Ajout_fichier)
        Ajout_Texte_ = adresse_Slug_Url.ReadToEnd
        adresse_Slug_Url.Close()

        di_bottom = di_bottom & "<br>" & Ajout_Texte_
        Dim Entete As String = ""
        Try

            EmplacementDuFichier(440, Entete)
            Dim entete_cab As String = "<font color = 'black'><a name = 'CAB'><a href = '#menu'><img alt = 'Citations et Allusions Bibliques (CAB)' src='" & Entete & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Citations et Allusions Bibliques</font><font face = 'Gentium' size = '3'></b> "
            If Trouve = "" Then di_bottom = "<br>Aucune entrée."
            ' Wraps the body with the CAB anchor and a header icon that links back to "#menu".
            di_bottom = entete_cab & "<br><font face= 'Gentium' size = '3'>" & di_bottom & "</b><font color = 'black'>"

            ''On finit par retirer les lignes Footer qui sont VIDE.
            Const foot_Empty As String = "<tr>    <td>&nbsp;</td>    <td> </td>  </tr>  "
            ' Replace removes every occurrence, so placeholder rows left in the middle of the
            ' table go too, leaving only sections with content.
            di_bottom = Replace(di_bottom, foot_Empty, "", 1, -1, CompareMethod.Binary)
            di_bottom = Replace(di_bottom, foot_Empty, "", 1, -1, CompareMethod.Binary)
            di_bottom = Replace(di_bottom, foot_Empty, "", 1, -1, CompareMethod.Binary)
            di_bottom = Replace(di_bottom, foot_Empty, "", 1, -1, CompareMethod.Binary)
            di_bottom = Replace(di_bottom, foot_Empty, "", 1, -1, CompareMethod.Binary)
            di_bottom = Replace(di_bottom, foot_Empty, "", 1, -1, CompareMethod.Binary)

            Dim Sajoute As String = ""
            EmplacementDuFichier(439, Sajoute)
            ' Writes the finished section through EnregistreCeDocument to the path resolved from
            ' 439.
            EnregistreCeDocument(di_bottom, Sajoute)

        Catch ex As Exception
            ' Any error in the header, cleanup or save is logged with the method name and stack
            ' trace and is not rethrown.
            BP_Log("frmMain.Ajouter_CAB_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

#Region "RunWorkerCompleted handlers"

    ''' <summary>
    ''' Runs when bgw_TSK finishes. It opens a frmWeb MDI child with the cross icon, titled with the
    ''' current book, chapter and verse, and navigates its ctlWeb to the path resolved from 60.
    ''' </summary>
    Private Sub bgw_TSK_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgw_TSK.RunWorkerCompleted

        Dim App_Path As System.Drawing.Icon = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\cross.ico")
        Dim Entete As String = ""
        Dim frm As New frmWeb
        frm.Icon = App_Path
        frm.MdiParent = Me
        ' m_ChildFormNumber is incremented for each child window opened.
        m_ChildFormNumber += 1
        ' The title reads the form's controls at completion time, so it reflects any change made
        ' while the worker ran.
        frm.Text = "TSK - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        EmplacementDuFichier(60, Entete)
        frm.ctlWeb.Navigate(Entete)
        frm.Show()
        ' Every open MDI child is re-tiled vertically once the new one is shown.
        Me.LayoutMdi(MdiLayout.TileVertical)

    End Sub

    ''' <summary>
    ''' Follows the same pattern as the TSK handler for bgw_TMB, with the page from 890, a Thèmes
    ''' Bibliques title, and a "Terminé." status message at the end.
    ''' </summary>
    Private Sub bgw_TMB_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgw_TMB.RunWorkerCompleted

        Dim App_Path As System.Drawing.Icon = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\cross.ico")
        Dim Entete As String = ""
        EmplacementDuFichier(890, Entete)
        Dim frm As New frmWeb
        frm.Icon = App_Path
        frm.MdiParent = Me
        m_ChildFormNumber += 1
        frm.Text = "Thèmes Bibliques - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        frm.ctlWeb.Navigate(Entete)
        frm.Show()
        Me.LayoutMdi(MdiLayout.TileVertical)
        Info.Text = "Terminé."

    End Sub

#End Region

End Class
