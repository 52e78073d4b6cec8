' Builds two HTML fragments for one verse and saves each through
' fctNavigationGenerale.EnregistreCeDocument. Apparat_HEB reads the verse in many Hebrew, Greek,
' Aramaic and Latin versions through frmMain.LireBible_BW and marks Aleppo and PS words not found
' in the BHC text in red. It then fills a fixed template whose #PS#, #QEB# and #LEI# placeholders
' are later replaced by a row or removed. Ajouter_Comparer_VersionsFR takes its version codes from
' the lines of a list file that contain "français" and writes one table row for each version with
' text. Both methods depend on frmMain: Apparat_HEB briefly sets frmMain.txtVersion to "LXX" and
' restores the saved value afterwards.
Imports System.IO
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Errors in the reading phase are logged and the page is still written with whatever txt
    ''' holds, so a failure never stops the save step.
    ''' </summary>
    Public Sub Apparat_HEB(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim num_livre As String = ""
        fctAnalyseMorphologique.ATouNT(livre, num_livre)
        ' Kept apart from txt and added only at save time, so it does not affect the test of
        ' whether txt is empty.
        Dim tempTEXTE As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Dim txt As String = ""
        Dim flag_present As String = ""
        Dim bhs_heb As String = "", ale_heb As String = ""
        Dim shor_heb As String = "", bhc_heb As String = ""
        Dim tar_1_heb As String = "", latin_text As String = ""

        Dim greek_text As String = "", vul_latin As String = ""
        Dim original_latin As String = "", gig_text As String = ""
        Dim ps As String = ""
        Dim hm_heb As String = "", bre_gr As String = "", net_gr As String = "", wlc As String = ""
        Dim sept_chapitre As String = ""
        Dim sept_verset As String = ""

        ' txtVersion is switched to "LXX" for the Septuagint reads; this copy restores the user's
        ' version once those reads are done.
        Dim tempORIGINAL_lang As String = frmMain.txtVersion.Text

        Dim qeb As String = ""
        Dim file_name As String = ""

        Try
            Dim arrMot() As String
            Dim mot As String
            Dim vEmplacementLexique As String

            frmMain.LireBible_BW(livre, chapitre, verset, "BHS", bhs_heb, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "WLC", wlc, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "BHC", bhc_heb, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "ALE", ale_heb, "", False)

            frmMain.txtVersion.Text = "LXX"
            ' Fills sept_chapitre and sept_verset, which the LXX and NETS reads use in place of
            ' chapitre and verset.
            fctNavigationGenerale.Synchroniser_LXX_LSG(livre, chapitre, verset, sept_chapitre, sept_verset, "")

            frmMain.LireBible_BW(livre, sept_chapitre, sept_verset, "LXX", greek_text, "", False)

            frmMain.txtVersion.Text = tempORIGINAL_lang

            frmMain.LireBible_BW(livre, chapitre, verset, "SHO", shor_heb, "", False)

            frmMain.LireBible_BW(livre, chapitre, verset, "TAR", tar_1_heb, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "CAL", original_latin, "", False)

            frmMain.LireBible_BW(livre, chapitre, verset, "HM", hm_heb, "", False)

            frmMain.LireBible_BW(livre, chapitre, verset, "VUS", latin_text, "", False)
            ' When the Vulgate text holds both "-" and ")", everything up to and including the
            ' first ")" is dropped, e.g. "(3-4) In principio" becomes " In principio".
            If InStr(latin_text, "-") <> 0 And InStr(latin_text, ")") <> 0 Then
                latin_text = Mid(latin_text, InStr(latin_text, ")") + 1, latin_text.Length)
            End If

            frmMain.LireBible_BW(livre, chapitre, verset, "GIG", gig_text, "", False)

            frmMain.LireBible_BW(livre, chapitre, verset, "BRE", bre_gr, "", False)

            frmMain.LireBible_BW(livre, sept_chapitre, sept_verset, "NETS", net_gr, "", False)
            ' Same trimming for NETS, keyed on "(" and ")": "(1) text" becomes " text".
            If InStr(net_gr, "(") <> 0 And InStr(net_gr, ")") <> 0 Then
                net_gr = Mid(net_gr, InStr(net_gr, ")") + 1, net_gr.Length)
            End If

            ' PS is read only for these five book names; for any other book ps stays empty and the
            ' #PS# placeholder is removed below.
            If livre = "Genèse" Or livre = "Exode" Or livre = "Lévitique" Or livre = "Nombres" Or livre = "Deutéronome" Then
                frmMain.LireBible_BW(livre, chapitre, verset, "PS", ps, "", False)
            End If

            arrMot = bhc_heb.Split(CChar(" "))
            mot = ""

            ' Each ALE word is looked up as a whole word of the BHC text. Words not found are
            ' shown in red, so a word that sits only inside a longer BHC word is red too.
            arrMot = ale_heb.Split(CChar(" "))
            ale_heb = ""

            mot = ""
            ' Rebuilds ale_heb word by word with a space before each word, so the result always
            ' starts with a space, e.g. "a b" becomes " a b".
            For i As Integer = LBound(arrMot) To UBound(arrMot)
                mot = arrMot(i)
                If Not MotPresent(bhc_heb, mot) Then
                    ' The red span is closed by switching the colour back to black, not by closing
                    ' the font tag.
                    mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                End If
                ale_heb = ale_heb & " " & mot
            Next

            ' Both templates are the same except that the GIG row sits between LXX and NETS only
            ' when Giguet text exists. The #PS##QEB##LEI# marker sits between HM and TAR, so these
            ' rows appear in that order when present.
            If gig_text = "" Then
                txt = txt & "<b><a title = 'BHS (vocalisée)'>BHS</a> : </b><font face = 'SBL Hebrew' size = '6'>" & bhs_heb &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Westminster Leningrad Codex'>WLC</a> : </b><font face = 'SBL Hebrew' size = '16'>" & wlc &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'BHS (consonantique)'>BHC</a> : </b><font face = 'SBL Hebrew' size = '16'>" & bhc_heb &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Codex Aleppo'>ALE</a> : </b><font face = 'SBL Hebrew' size = '16'>" & ale_heb &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Shoroshim'>SHO</a> : </b><font face = 'SBL Hebrew' size = '16'>" & shor_heb &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Hébreu moderne'>HM</a> : </b><font face = 'SBL Hebrew' size = '16'>" & hm_heb &
                    "<font face = 'Gentium' size = '3'><br>#PS##QEB##LEI#<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums'>TAR</a> : </b>" & tar_1_heb &
                    "<font face = 'Gentium' size = '3'><br><b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums (CAL)'>CAL</a> : </b>" & original_latin &
                    "<font face = 'Gentium' size = '3'><br><br><b><a title = 'Septante'>LXX</a> : </b><font face = 'Gentium' size = '3'>" & greek_text &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'New English Translation of the Septuagint'>NETS</a> : </b><font face = 'Gentium' size = '3'>" & net_gr &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Brenton&#39;s translation of the Septuagint'>BRE</a> : </b><font face = 'Gentium' size = '3'>" & bre_gr &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Vulgate'>VUL</a> : </b><font face = 'Gentium' size = '3'>" & latin_text &
                    "<font face = 'Gentium' size = '3'><br>"
            Else
                txt = txt & "<b><a title = 'BHS (vocalisée)'>BHS</a> : </b><font face = 'SBL Hebrew' size = '6'>" & bhs_heb &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Westminster Leningrad Codex'>WLC</a> : </b><font face = 'SBL Hebrew' size = '16'>" & wlc &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'BHS (consonantique)'>BHC</a> : </b><font face = 'SBL Hebrew' size = '16'>" & bhc_heb &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Codex Aleppo'>ALE</a> : </b><font face = 'SBL Hebrew' size = '16'>" & ale_heb &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Shoroshim'>SHO</a> : </b><font face = 'SBL Hebrew' size = '16'>" & shor_heb &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Hébreu moderne'>HM</a> : </b><font face = 'SBL Hebrew' size = '16'>" & hm_heb &
                    "<font face = 'Gentium' size = '3'><br>#PS##QEB##LEI#<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums'>TAR</a> : </b>" & tar_1_heb &
                    "<font face = 'Gentium' size = '3'><br><b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums (CAL)'>CAL</a> : </b>" & original_latin &
                    "<font face = 'Gentium' size = '3'><br><br><b><a title = 'Septante'>LXX</a> : </b><font face = 'Gentium' size = '3'>" & greek_text &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Giguet'>GIG</a> : </b><font face = 'Gentium' size = '3'>" & gig_text &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'New English Translation of the Septuagint'>NETS</a> : </b><font face = 'Gentium' size = '3'>" & net_gr &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Brenton&#39;s translation of the Septuagint'>BRE</a> : </b><font face = 'Gentium' size = '3'>" & bre_gr &
                    "<font face = 'Gentium' size = '3'><br><b><a title = 'Vulgate'>VUL</a> : </b><font face = 'Gentium' size = '3'>" & latin_text &
                    "<font face = 'Gentium' size = '3'><br>"
            End If

            ' PS words get the same red marking as ALE, checked against the BHC text.
            If ps <> "" Then
                arrMot = ps.Split(CChar(" "))
                ps = ""
                mot = ""
                For i As Integer = LBound(arrMot) To UBound(arrMot)
                    mot = arrMot(i)
                    If Not MotPresent(bhc_heb, mot) Then
                        mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                    End If
                    ps = ps & " " & mot
                Next
                txt = Replace(txt, "#PS#", "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Pentateuque Samaritain'>PS</a> : </b>" & ps & "<font face = 'Gentium' size = '3'><br>")
            Else
                txt = Replace(txt, "#PS#", "")
            End If

            ' The DSS row appears only when the file for location 581 exists. An answer that is
            ' empty after trimming and SuppressionChiffres is shown as italic "Texte non attesté".
            fctNavigationGenerale.EmplacementDuFichier(581, file_name)
            If File.Exists(file_name) Then
                frmMain.LireBible_BW(livre, chapitre, verset, "QEB", qeb, "", False)
                qeb = Trim(qeb)
                fctNavigationGenerale.SuppressionChiffres(qeb)
                If qeb = "" Then
                    qeb = "<i>" & "Texte non attesté" & "</i>"
                End If
                txt = Replace(txt, "#QEB#", "<b><font face = 'SBL Hebrew' size = '6'><a href = '" & "#" & "*BIBLI_DSS.html' title = 'Manuscrits bibliques de la Mer Morte (cliquer pour consulter)'>DSS</a> : </b>" & qeb & "<font face = 'Gentium' size = '3'><br>")
            Else
                txt = Replace(txt, "#QEB#", "")
            End If

            vEmplacementLexique = ""
            ' Unlike QEB, the LEI row is shown whenever the file exists, even if the Peshitta text
            ' for this verse is empty.
            fctNavigationGenerale.EmplacementDuFichier(583, vEmplacementLexique)
            If File.Exists(vEmplacementLexique) Then
                frmMain.LireBible_BW(livre, chapitre, verset, "LEI", vul_latin, "", False)
                txt = Replace(txt, "#LEI#", "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Leiden Peshitta'>LEI</a> : </b>" & vul_latin & "<font face = 'Gentium' size = '3'><br>")
            Else
                txt = Replace(txt, "#LEI#", "")
            End If

            ' Runs SuppressionChiffres on the whole assembled HTML, not just on a single version's
            ' text.
            fctNavigationGenerale.SuppressionChiffres(txt)

        Catch ex As Exception
            ' Any failure while reading or assembling ends up here, leaving txt as built so far,
            ' possibly with placeholders still in it.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        ' Because both templates are non-empty, txt is empty here only when an exception came
        ' before the template was assigned; only then does "Aucune entrée." replace it.
        If txt <> "" Then
            flag_present = "x"
        Else
            flag_present = ""
        End If

        Dim images_tableau As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(456, images_tableau)
            ' The 'HEB' anchor lets the menu jump to this section, and the logo links back to
            ' '#menu'.
            Dim LogoHebreu As String = "<a name = 'HEB'><a href = '#menu'><img alt = 'Versions hébraïques, grecques et latines' src='" & images_tableau & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Versions hébraïques, grecques et latines</font></b><font face = 'Gentium' size = '3'><br> "
            If flag_present = "" Then
                txt = "<br>Aucune entrée."
            End If
            ' Closing bold and resetting colour and font after the body keeps later content from
            ' inheriting formatting from unclosed tags in the version texts.
            txt = LogoHebreu & "<br>" & txt & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            Dim vHEB As String = ""
            fctNavigationGenerale.EmplacementDuFichier(579, vHEB)
            ' The link-style block is prefixed only here, so it heads the saved document at
            ' location 579.
            fctNavigationGenerale.EnregistreCeDocument(tempTEXTE & txt, vHEB)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Apparat_HEB : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the French comparison section to the file at location 461, with one row per French
    ''' version whose verse text is not empty and a count of those rows.
    ''' </summary>
    Public Sub Ajouter_Comparer_VersionsFR(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim vers As String = ""
        Dim texte_fichier As String = ""
        Dim ALS As String = ""
        Dim v_fichier As String = ""
        Dim lecture_ligne As String = ""
        Dim arrVersions() As String = Nothing
        Dim txt As String = ""
        Dim Titre As String = ""
        Dim version As String = ""
        Dim LangFR As String = ""

        fctNavigationGenerale.DecodeAbrev(livre, LangFR)

        fctNavigationGenerale.EmplacementDuFichier(57, vers)

        ' The reader is opened outside the Try, so if opening the list file fails, the exception
        ' leaves this method.
        Dim fichier As New StreamReader(vers)

        Try

            While fichier.Peek <> -1
                lecture_ligne = fichier.ReadLine
                ' For each line mentioning "français", keeps the text up to and including the
                ' first tab and strips ";". "ABC;\tfrançais" yields "ABC" plus a tab, since Trim
                ' removes only spaces. A line without a tab yields an empty code.
                If InStr(lecture_ligne, "français") <> 0 Then
                    lecture_ligne = Mid(lecture_ligne, 1, InStr(lecture_ligne, vbTab))
                    lecture_ligne = Replace(lecture_ligne, ";", "")
                    v_fichier = v_fichier & "," & Trim(lecture_ligne)
                End If
            End While
        Catch ex As Exception
        Finally
            ' Read errors are swallowed, so the codes collected before the failure are still used.
            fichier.Close()
        End Try

        ' Drops the leading comma. If no line matched, the split gives one empty code and the loop
        ' still runs once.
        v_fichier = Mid(v_fichier, 2, v_fichier.Length)
        arrVersions = v_fichier.Split(CChar(","))

        ' v_fichier now holds the HTML table, replacing the code list.
        v_fichier = "<table width='1000' border='0'> "

        ' Counts the versions that produce a row; the count is shown in the header.
        Dim i As Integer = 0

        For j As Integer = LBound(arrVersions) To UBound(arrVersions)
            version = arrVersions(j)

            ' Removes the tab kept from the list line, which Trim left in place.
            version = Replace(version, vbTab, "")

            Call frmMain.LireBible_BW(livre, chapitre, verset, version, texte_fichier, "", False)

            ' Fills Titre, which becomes the image's alt text.
            fctNavigationGenerale.Infos_Versions(version, Titre, False, False, "", "", "", "")

            fctNavigationGenerale.SuppressionChiffres(texte_fichier)

            txt = Trim(texte_fichier)

            ' The image is named after the version code, e.g. code "ABC" gives "<app
            ' dir>\tools\pics\versions\ABC.jpg".
            Dim imageV As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & version.ToString & ".jpg"
            txt = "<img alt = '" & Titre & "' src='" & imageV & "' width='38' height='57' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & txt
            texte_fichier = Trim(texte_fichier)
            ' A row is added and counted only when the verse text is non-empty after trimming.
            ' Rows open with td cells and end with </tr>.
            If texte_fichier <> "" Then
                v_fichier = v_fichier & "<td width='40'>&nbsp;</td>  <td width='1000'>" & txt & "</td></tr> "
            End If
            If texte_fichier <> "" Then
                i = i + 1
            End If
            ' Cleared so a version's text and title do not carry into the next one.
            texte_fichier = ""
            Titre = ""
        Next
        v_fichier = v_fichier & "  </tr> </table>"

        ALS = "x"

        Dim file_name As String = ""


        Try
            fctNavigationGenerale.EmplacementDuFichier(460, file_name)
            Dim logo_als As String = "<a name = 'CPF'><a href = '#menu'><img alt = 'Comparer les versions françaises' src='" & file_name & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Comparer les versions françaises</font><font face = 'Gentium' size = '3'></b> "

            If ALS = "" Then
                v_fichier = "<br>Aucune entrée."
            End If

            ' Prefixes the logo and the count, e.g. i = 3 gives "3 versions." before the table.
            v_fichier = logo_als & "<br><font face= 'Gentium' size = '3'><td width='40'>&nbsp;</td>" & i.ToString & " versions." & v_fichier & "</b><font color = 'black'>"

            Dim vFR_CPF As String = ""
            fctNavigationGenerale.EmplacementDuFichier(461, vFR_CPF)
            ' Saved without a style prefix, unlike the Hebrew section.
            fctNavigationGenerale.EnregistreCeDocument(v_fichier, vFR_CPF)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Comparer_VersionsFr : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
End Class
