' Builds HTML fragments for a verse or a Greek Strong number from plain-text reference files, each
' found by a numeric id through EmplacementDuFichier: facsimile image blocks for Codex Bezae
' (Greek and Latin pages) and Codex Alexandrinus, Dead Sea Scrolls variant lists, Louw-Nida
' definitions, Greek idiomatic expressions, and Custer and Trench synonym lists. Most methods scan
' a file line by line with a StreamReader, split each line on ';', '.', '@', '-' or '|'
' separators, and return results through ByRef strings that they either append to or overwrite.
' The manuscript routines share one search that walks an ordered page list and keeps the last page
' whose starting reference does not come after the verse, then fill the placeholders of two HTML
' template files. Read errors are mostly caught and either logged through BP_Log or ignored, so
' callers get partial or unchanged output rather than an exception.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.XPath


Imports Microsoft.VisualBasic

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up the facsimile page covering the current verse in two page lists (ids 574 and 575)
    ''' and, for each page whose image file exists, wraps it in the template blocks; the Greek block
    ''' goes into beza and the Latin block is appended after a space. If the Greek image is missing,
    ''' beza keeps whatever the caller passed in, and titre ends up holding the title of the last
    ''' pass that found an image.
    ''' </summary>
    Private Sub Apparat_Bezae(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef beza As String, ByRef titre As String)

        Dim txtRefAbrevSource As String = ""
        ' The abbreviation file (id 24) is read whole; its text serves as the ordered list of
        ' references that decides where the verse falls among the page starts.
        Call EmplacementDuFichier(24, txtRefAbrevSource)
        Dim sr_abrev As New StreamReader(txtRefAbrevSource)
        Dim txt_ref_abrev As String = sr_abrev.ReadToEnd
        sr_abrev.Close()

        Dim txtApparatBeza As String = ""
        Dim Beza_Latin As String = ""
        Call EmplacementDuFichier(574, txtApparatBeza)
        Dim sr_bez As New StreamReader(txtApparatBeza)
        Dim ligne As String = ""
        Dim ligne_stock_grec As String = ""
        Dim ligne_stock_latin As String = ""

        Dim ref_rech As String = ""
        Dim fin_ref As Boolean = False
        Dim chapitre_verset As String = ""
        Call DecodeAbrev(livre, chapitre_verset)
        ' The verse key comes from the main form's chapter and verse boxes; for example, a book
        ' text X with chapter 3 and verse 5 gives 'X 3:5'.
        Dim ref_complete As String = chapitre_verset & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text

        Try
            Do While sr_bez.Peek <> -1
                ligne = sr_bez.ReadLine

                ' Each page line has the form 'startref;image', and a range start such as 'a-b' is
                ' cut to 'a'. A line with no ';' makes Mid get a length of -1 and throw, which
                ' ends the scan through the Catch with the last kept line.
                ref_rech = Mid(ligne, 1, InStr(ligne, ";") - 1)

                If InStr(ref_rech, "-") Then
                    ref_rech = Mid(ref_rech, 1, InStr(ref_rech, "-") - 1)
                Else
                    ref_rech = ref_rech
                End If

                ' The reference text is cut just after the first character of the page's start
                ' reference; if the verse key appears in that prefix, the page starts after the
                ' verse and the scan stops. Otherwise the page is kept, so the last kept line is
                ' the page whose start is at or before the verse in the reference file's order. A
                ' start that is not found gives an empty prefix, so that page is kept.
                If InStr(Mid(txt_ref_abrev, 1, InStr(txt_ref_abrev, ref_rech)), ref_complete) Then
                    fin_ref = False
                Else
                    fin_ref = True
                End If

                If fin_ref = True Then
                    ligne_stock_grec = ligne
                Else
                    Exit Do
                End If

            Loop

        Catch ex As Exception
            BP_Log("Apparat_Bezae : " & ex.Message)
        End Try

        sr_bez.Close()

        Dim txt_canva_grec As String = ""
        Dim txt_canva_latin As String = ""
        Dim txt_canvas_beza As String = ""

        Call EmplacementDuFichier(192, txt_canva_grec)
        Call EmplacementDuFichier(193, txt_canva_latin)

        ' Template 192 is the outer wrapper placed before the image block; template 193 holds the
        ' 'lien_image' and 'titre_image' placeholders that are filled below.
        Dim srb As New StreamReader(txt_canva_grec)
        txt_canvas_beza = srb.ReadToEnd
        srb.Close()

        Dim lien_image As String = ""
        Dim txt_image As String = ""
        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
        ' The image file name is the text after ';' in the kept line. With no kept line it is
        ' empty, the path names the folder itself, File.Exists is false and no Greek block is
        ' built.
        ligne_stock_latin = Mid(ligne_stock_grec, InStr(ligne_stock_grec, ";") + 1, ligne_stock_grec.Length)

        lien_image = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Bezae\Grec\" & ligne_stock_latin
        If System.IO.File.Exists(lien_image) Then

            Dim sr_grec As New StreamReader(txt_canva_latin)
            txt_image = sr_grec.ReadToEnd
            sr_grec.Close()

            txt_image = Replace(txt_image, "lien_image", lien_image)

            Try
                ' The title is the start reference of the kept page; the Try leaves titre
                ' unchanged if the line has no ';'.
                titre = Mid(ligne_stock_grec, 1, InStr(ligne_stock_grec, ";") - 1)
            Catch ex As Exception

            End Try

            txt_image = Replace(txt_image, "titre_image", "Codex Bezae : " & titre & " (Grec)")

            beza = txt_image
            beza = txt_canvas_beza + beza
            ' The template's 50x50 size attributes are replaced so the page shows at 100x150.
            beza = Replace(beza, "width='50' height='50'", "width='100' height='150'")
        End If

        'Codex Bezae latin
        Call EmplacementDuFichier(575, txtApparatBeza)

        ' The Latin pass repeats the same search on page list 575, reusing the verse key and the
        ' reference text from the first pass.
        sr_bez = New StreamReader(txtApparatBeza)

        ligne = ""
        ligne_stock_grec = ""

        ref_rech = ""
        fin_ref = False
        chapitre_verset = ""
        Call DecodeAbrev(livre, chapitre_verset)
        Try
            Do While sr_bez.Peek <> -1
                ligne = sr_bez.ReadLine

                ref_rech = Mid(ligne, 1, InStr(ligne, ";") - 1)
                If InStr(ref_rech, "-") Then
                    ref_rech = Mid(ref_rech, 1, InStr(ref_rech, "-") - 1)
                Else
                    ref_rech = ref_rech
                End If
                If InStr(Mid(txt_ref_abrev, 1, InStr(txt_ref_abrev, ref_rech)), ref_complete) Then
                    fin_ref = False
                Else
                    fin_ref = True
                End If

                If fin_ref = True Then
                    ligne_stock_grec = ligne
                Else
                    Exit Do
                End If

            Loop

        Catch ex As Exception

            BP_Log(ex.Message & ex.StackTrace)

        End Try

        sr_bez.Close()

        txt_canva_grec = ""
        txt_canva_latin = ""
        txt_canvas_beza = ""
        ligne_stock_latin = ""

        Call EmplacementDuFichier(192, txt_canva_grec)
        Call EmplacementDuFichier(193, txt_canva_latin)

        Dim srb_latin As New StreamReader(txt_canva_grec)
        txt_canvas_beza = srb_latin.ReadToEnd
        srb_latin.Close()

        lien_image = "" : txt_image = ""


        ligne_stock_latin = Mid(ligne_stock_grec, InStr(ligne_stock_grec, ";") + 1, ligne_stock_grec.Length)

        lien_image = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Bezae\Latin\" & ligne_stock_latin
        If System.IO.File.Exists(lien_image) Then

            Dim sr_latin As New StreamReader(txt_canva_latin)
            txt_image = sr_latin.ReadToEnd
            sr_latin.Close()

            txt_image = Replace(txt_image, "lien_image", lien_image)

            titre = Mid(ligne_stock_grec, 1, InStr(ligne_stock_grec, ";") - 1)
            txt_image = Replace(txt_image, "titre_image", "Codex Bezae : " & titre & " (Latin)")

            Beza_Latin = txt_image
            Beza_Latin = txt_canvas_beza + Beza_Latin
            Beza_Latin = Replace(Beza_Latin, "width='50' height='50'", "width='100' height='150'")

        End If

        ' The Latin block is joined after a space even when one or both blocks are empty.
        beza = beza & " " & Beza_Latin

    End Sub

    ''' <summary>
    ''' Runs the same page search as Apparat_Bezae on the single list 576, with images taken from
    ''' the Alexandrinus folder. alex is overwritten only when the image exists and is otherwise
    ''' left as the caller passed it.
    ''' </summary>
    Private Sub Apparat_Alexandrinus(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef alex As String, ByRef titre As String)

        Dim txtRefAbrevSource As String = ""
        Call EmplacementDuFichier(24, txtRefAbrevSource)
        Dim sr_abrev As New StreamReader(txtRefAbrevSource)
        Dim txt_ref_abrev As String = sr_abrev.ReadToEnd
        sr_abrev.Close()

        Dim txtApparatAlex As String = ""
        Call EmplacementDuFichier(576, txtApparatAlex)
        Dim sr_alex As New StreamReader(txtApparatAlex)
        Dim ligne As String = ""
        Dim ligne_stock_grec As String = ""

        Dim ref_rech As String = ""
        Dim fin_ref As Boolean = False
        Dim chapitre_verset As String = ""
        Call DecodeAbrev(livre, chapitre_verset)
        Dim ref_complete As String = chapitre_verset & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text
        Try
            Do While sr_alex.Peek <> -1
                ligne = sr_alex.ReadLine

                ref_rech = Mid(ligne, 1, InStr(ligne, ";") - 1)

                If InStr(ref_rech, "-") Then
                    ref_rech = Mid(ref_rech, 1, InStr(ref_rech, "-") - 1)
                Else
                    ref_rech = ref_rech
                End If

                If InStr(Mid(txt_ref_abrev, 1, InStr(txt_ref_abrev, ref_rech)), ref_complete) Then
                    fin_ref = False
                Else
                    fin_ref = True
                End If

                If fin_ref = True Then
                    ligne_stock_grec = ligne
                Else
                    Exit Do
                End If

            Loop

        Catch ex As Exception
            BP_Log("Apparat_Alexandrinus : " & ex.Message)
        End Try

        sr_alex.Close()

        Dim txt_canvas_grec As String = "", txt_canva_grec As String = ""
        Dim txt_canva_latin As String = ""

        Call EmplacementDuFichier(192, txt_canva_grec)
        Call EmplacementDuFichier(193, txt_canva_latin)

        Dim srb As New StreamReader(txt_canva_grec)
        txt_canvas_grec = srb.ReadToEnd
        srb.Close()

        Dim lien_image As String = ""
        Dim txt_image_grec As String = ""

        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

        Dim ligne_stock_latin As String = Mid(ligne_stock_grec, InStr(ligne_stock_grec, ";") + 1, ligne_stock_grec.Length)

        lien_image = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Alexandrinus\" & ligne_stock_latin

        If System.IO.File.Exists(lien_image) Then

            Dim sr_grec As New StreamReader(txt_canva_latin)
            txt_image_grec = sr_grec.ReadToEnd
            sr_grec.Close()

            txt_image_grec = Replace(txt_image_grec, "lien_image", lien_image)

            Try
                titre = Mid(ligne_stock_grec, 1, InStr(ligne_stock_grec, ";") - 1)
            Catch ex As Exception

            End Try

            ' No language suffix is added to this title, unlike the Bezae blocks.
            txt_image_grec = Replace(txt_image_grec, "titre_image", "Codex Alexandrinus : " & titre)

            alex = txt_image_grec
            alex = txt_canvas_grec + alex
            alex = Replace(alex, "width='50' height='50'", "width='100' height='150'")

        End If

    End Sub

    ''' <summary>
    ''' Collects the variant lines listed under the verse's heading in file 139 and counts them. It
    ''' then saves an HTML page to the path of id 421 and returns a plain-text summary and the count
    ''' through its ByRef arguments.
    ''' </summary>
    Public Sub Variantes_DSS(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef variantesdss As String, ByRef nbrevariantesdss As Integer)

        'DSS

        Dim src As StreamReader = Nothing, stc As String = ""
        Dim ref_complete As String = "", lignes_variante_dss As String = ""
        Dim txtvariantedss As String = "", fichiervariantedss As String = ""
        Dim img_DSS As String = ""

        Call EmplacementDuFichier(139, fichiervariantedss)

        src = New StreamReader(fichiervariantedss)

        ' fin_dss is never reset, so only the first matching heading in the file is expanded.
        Dim fin_dss As Boolean = False

        Dim chapitre_verset_abrev As String = ""
        Call DecodeAbrev(livre, chapitre_verset_abrev)
        ' Unlike the manuscript routines, this key uses the chapter and verse arguments; ';' is
        ' stripped so the key can match headings such as 'X 3:5'.
        ref_complete = chapitre_verset_abrev & " " & chapitre & ":" & verset
        Dim nbr_variantesdss As Integer = 0

        ref_complete = Replace(ref_complete, ";", "")


        Try
            Do While src.Peek <> -1

                stc = src.ReadLine
                stc = Trim(stc)

                ' Lines are trimmed before the comparison, so a heading must equal the key exactly
                ' apart from surrounding spaces.
                If stc = ref_complete Then

                    Do While fin_dss = False And src.Peek <> -1
                        stc = src.ReadLine
                        ' A line with ':' but no '(' is taken as the next verse heading and ends
                        ' the block without being added. Lines that have both get their 'vr sub',
                        ' 'vr plus' or 'vr minus' marker removed and a French label put in front.
                        If InStr(stc, ":") <> 0 And InStr(stc, "(") = 0 Then
                            fin_dss = True
                            Exit Do
                        ElseIf InStr(stc, ":") <> 0 Then

                            If InStr(stc, "vr sub") Then
                                stc = "Substitution : " & Replace(stc, "vr sub", "")
                            End If
                            If InStr(stc, "vr plus") Then
                                stc = "Addition : " & Replace(stc, "vr plus", "")
                            End If

                            If InStr(stc, "vr minus") Then
                                stc = "Omission : " & Replace(stc, "vr minus", "")
                            End If

                        End If

                        ' Every non-empty line in the block counts as one variant, including lines
                        ' without ':'. Each line is prefixed with CRLF, so the summary starts with
                        ' a line break.
                        If stc <> "" Then
                            lignes_variante_dss = lignes_variante_dss + vbCrLf + stc
                            nbr_variantesdss += 1
                        End If
                    Loop


                End If

            Loop

        Catch ex As Exception
        Finally
            ' The Finally closes the reader even when a read fails; errors are otherwise ignored
            ' and the partial block is kept.
            src.Close()

        End Try

        Call EmplacementDuFichier(422, img_DSS)

        ' The HTML page opens with an anchor named DSS and an icon linking back to '#menu',
        ' followed by the collected lines.
        fichiervariantedss = "<a name = 'DSS'><a href = '#menu'><img alt = 'Variantes des Manuscrits de la Mer Morte' src='" & img_DSS & "' width='38' height='57' border = '0' /></a><b><font face = 'Gentium' size = '4'>" & "  Variantes des Manuscrits de la Mer Morte" & "</font><font face = 'Gentium' size = '3'></b> " & "<br>" & "<font face= 'Gentium'>" & lignes_variante_dss & "</b>" & "<font color = 'black'><font face = 'Gentium' size = '3'>"

        ' Only a non-zero count enables the main form's contextual-info button and fills the
        ' summary, for example 'DSS (2) : ' followed by the two lines. With no variants the page
        ' says 'Aucune entrée.' and the summary is empty.
        If nbr_variantesdss > 0 Then
            frmMain.btnInfoContextuelles.Enabled = True
            variantesdss = "DSS (" & nbr_variantesdss.ToString & ") : " & lignes_variante_dss
        Else
            fichiervariantedss = fichiervariantedss & "<br>" & "Aucune entrée."
            variantesdss = ""
        End If

        ' CRLFs become <br> only in the saved page; the ByRef summary keeps its CRLFs.
        fichiervariantedss = Replace(fichiervariantedss, vbCrLf, "<br>")

        nbrevariantesdss = nbr_variantesdss

        Call EmplacementDuFichier(421, txtvariantedss)
        Call EnregistreCeDocument(fichiervariantedss, txtvariantedss)


    End Sub

    ''' <summary>
    ''' For each key in tablelnc, finds 'key  @' in file 749 and appends the text up to the next
    ''' '@', minus its last line, to deflnc. It then passes the whole result through Scripturize.
    ''' </summary>
    Public Sub Definition_LouwNida(ByVal tablelnc() As String, ByRef deflnc As String)

        Dim tx_domaine_lnc As String = "", txtnumlnc As String = "", txtlnc As String = ""
        Dim txtfichiolncgrec As String = "", fichiolncgrec As String = "", stock_deflnc As String = ""
        Dim txtlnc2 As String = ""

        frmMain.ToutLireFichier(749, txtfichiolncgrec)

        ' On Error Resume Next makes any failing statement be skipped. As a result, a key without
        ' a closing '@' keeps the text after its '@' to the end of the file, minus the last line.
        On Error Resume Next

        For index_lnc As Integer = LBound(tablelnc) To UBound(tablelnc)

            txtlnc = tablelnc(index_lnc)

            ' The two spaces before '@' are part of the match, and an empty key is skipped.
            If InStr(txtfichiolncgrec, txtlnc & "  @") And txtlnc <> "" Then

                tx_domaine_lnc = Mid(txtfichiolncgrec, InStr(txtfichiolncgrec, txtlnc & "  @"), txtfichiolncgrec.Length)
                tx_domaine_lnc = Mid(tx_domaine_lnc, InStr(tx_domaine_lnc, "@") + 1, tx_domaine_lnc.Length)
                tx_domaine_lnc = Mid(tx_domaine_lnc, 1, InStr(tx_domaine_lnc, "@") - 1)
                ' Reversing the segment, dropping everything through the first LF and reversing
                ' back removes the segment's last line, which is the line holding the next key.
                ' For example, ' def LF more LF NEXT  ' becomes ' def LF more'. With no LF, InStr
                ' returns 0 and the segment is kept whole.
                tx_domaine_lnc = StrReverse(tx_domaine_lnc)
                tx_domaine_lnc = Mid(tx_domaine_lnc, InStr(tx_domaine_lnc, vbLf) + 1, tx_domaine_lnc.Length)
                tx_domaine_lnc = StrReverse(tx_domaine_lnc)

                Call LN_Nombre_Domaine(txtlnc, txtlnc2)
                ' deflnc is appended to, so any text the caller passed in stays in front. Each
                ' entry shows the key and the result of LN_Nombre_Domaine in blue, followed by the
                ' definition in black.
                deflnc = deflnc & "<font color = 'black'><br><br><font color = 'blue'>" & txtlnc & " - " & txtlnc2 & "<font color = 'black'> : " & tx_domaine_lnc & "<font color = 'black'>"

                tx_domaine_lnc = ""

            End If

        Next
        deflnc = deflnc
        Call Scripturize(deflnc)

    End Sub


    ''' <summary>
    ''' Finds every line in file 754 that lists the Strong number and builds one HTML line per
    ''' match. Each line holds the expression number, its lemmas, its French text and links to its
    ''' verses.
    ''' </summary>
    Public Sub ExpressionsIdiomatiques_Grec_DepuisStrong(ByVal atount As String, ByVal strong As String, ByRef expressions_idiomatiques As String)

        Dim fichier_exp_idiom As String = ""
        Dim ligne_exp_idiom As String = ""
        Dim ligne_exp_idiom_FR As String = ""

        ' The four patterns match the number only as a whole field: after '-' or ',' and before
        ' ';', or after ';' or '-' and before '@'. So 12 does not match inside 112.
        Dim strong_separe1 As String = "-" & strong & ";"
        Dim strong_separe2 As String = "," & strong & ";"
        Dim strong_separe3 As String = ";" & strong & "@"
        Dim strong_separe4 As String = "-" & strong & "@"

        Dim versets_exp_idiom As String = ""

        Dim liste_versets As String = ""
        Dim lignes_versets As String = ""

        Dim v As String

        Dim lignes() As String = Nothing
        Dim ligne As String = ""

        Dim num_exp_idiom_grec As String = ""

        Dim txt_verset As String = ""
        Dim txt_num_VS As String = ""

        'Espace du traitement du fichier "exp_idiom_grec"
        Call EmplacementDuFichier(754, fichier_exp_idiom)
        Dim sridiom As New StreamReader(fichier_exp_idiom)

        Dim fichier_Img_idiom As String = ""
        Call EmplacementDuFichier(383, fichier_Img_idiom)

        Try
            Do While sridiom.Peek <> -1

                ligne_exp_idiom = sridiom.ReadLine

                If ligne_exp_idiom.Contains(strong_separe1) Or ligne_exp_idiom.Contains(strong_separe2) Or ligne_exp_idiom.Contains(strong_separe3) Or ligne_exp_idiom.Contains(strong_separe4) Then

                    ' The expression number is the text before the first '-'. A line lacking '-'
                    ' makes Mid throw, and the Catch turns that into an early end of the scan with
                    ' the matches so far kept.
                    num_exp_idiom_grec = Mid(ligne_exp_idiom, 1, InStr(ligne_exp_idiom, "-") - 1)

                    ' txt_num_VS and txt_verset are filled only if the number is found, so they
                    ' are cleared after each match; otherwise the previous expression's lemmas and
                    ' verses would carry over.
                    Call ObtenirVersets_ExpressionsIdiomatiquesGrecques_DepuisNum(atount, num_exp_idiom_grec, txt_num_VS, txt_verset)

                    'On récupère ce que contient la ligne idiomatique
                    ligne_exp_idiom_FR = Mid(ligne_exp_idiom, InStr(ligne_exp_idiom, "@") + 1, ligne_exp_idiom.Length)

                    ' The verse list is separated by '|'; each non-empty verse becomes a '#*LSG_'
                    ' link prefixed with ', '.
                    lignes = txt_verset.Split("|")

                    For Each v In lignes
                        'Cette boucle sert à récupérer chaque ligne (verset)

                        ligne = v

                        If ligne <> "" Then lignes_versets = "<a href = '#*LSG_" & ligne & "'>" & ligne & "</a>"
                        If ligne <> "" Then liste_versets = liste_versets & ", " & lignes_versets

                    Next v


                    ligne_exp_idiom = "<img src = '" & fichier_Img_idiom & "' /> <font color = 'red'>§" & num_exp_idiom_grec & "<font color = 'black'> " & txt_num_VS & " : <font color = 'blue'>" & ligne_exp_idiom_FR & "<font color = 'black'> : " & liste_versets

                    versets_exp_idiom = versets_exp_idiom & "<br>" & ligne_exp_idiom
                    txt_verset = ""
                    ligne_exp_idiom_FR = ""
                    txt_num_VS = ""
                    liste_versets = ""

                End If

            Loop
        Catch ex As Exception
        End Try

        sridiom.Close()

        ' Each verse list starts with ', ', so the ': , ' left after the colon is collapsed to ':
        ' '.
        versets_exp_idiom = Replace(versets_exp_idiom, ": , ", ": ")
        expressions_idiomatiques = versets_exp_idiom

    End Sub

    ''' <summary>
    ''' Finds the first line in file 755 (when atount is NT) or 745 (for any other value) that
    ''' starts with 'num;'. It returns the second ';' field as lemmes and everything after the first
    ''' '|' as liste_versets. Comparing Left(num.Length + 1) with num &amp; ';' requires an exact
    ''' number, so '12;' does not match a line starting '123;'. With no match, both outputs stay as
    ''' passed in.
    ''' </summary>
    Private Sub ObtenirVersets_ExpressionsIdiomatiquesGrecques_DepuisNum(ByVal atount As String, ByRef num As String, ByRef lemmes As String, ByRef liste_versets As String)

        Dim grec_exp_idiom As String = "", ligne_exp_grec As String = ""

        If atount = "NT" Then
            Call EmplacementDuFichier(755, grec_exp_idiom)
        Else
            Call EmplacementDuFichier(745, grec_exp_idiom)
        End If

        Dim sridiom As New StreamReader(grec_exp_idiom)

        Try
            Do While sridiom.Peek <> -1
                ligne_exp_grec = sridiom.ReadLine
                If Microsoft.VisualBasic.Left(ligne_exp_grec, num.Length + 1) = num & ";" Then
                    lemmes = Mid(ligne_exp_grec, InStr(ligne_exp_grec, ";") + 1, ligne_exp_grec.Length)
                    ' If the second ';' is missing, Mid throws, and the Catch leaves lemmes as the
                    ' whole rest of the line and liste_versets untouched.
                    lemmes = Mid(lemmes, 1, InStr(lemmes, ";") - 1)
                    liste_versets = Mid(ligne_exp_grec, InStr(ligne_exp_grec, "|") + 1, ligne_exp_grec.Length)
                    Exit Do
                End If

            Loop
        Catch ex As Exception
        End Try

        sridiom.Close()

    End Sub

    ''' <summary>
    ''' Hides this form and finds the first line of file 758 that contains the Strong number as a
    ''' ';'-terminated item. It turns that line's items into tooltip links (syn_custer) and a comma
    ''' list of lemmas (lst_custer), both appended to what the caller passed.
    ''' </summary>
    Public Sub Synonymes_Custer(ByVal strong As String, ByRef syn_custer As String, ByRef lst_custer As String)

        Me.Visible = False

        Dim SRCH_Strong1 As String = ("." & strong & ";")
        Dim SRCH_Strong2 As String = (";" & strong & ";")

        Dim Strongnumber As String = ""

        Dim stc() As String = Nothing

        Dim txt_fichier_Custer As String = ""
        Call EmplacementDuFichier(758, txt_fichier_Custer)
        Dim src As New StreamReader(txt_fichier_Custer)

        Dim ligne As String = ""

        Dim rech As Boolean = False

        Try
            Do While src.Peek <> -1

                ligne = src.ReadLine

                ' A line has the form 'n.item;item;...', and the number must follow '.' or ';' and
                ' be followed by ';', which keeps 12 from matching 112. The searched number is
                ' itself one of the items, so its own lemma appears in the output.
                If ligne.Contains(SRCH_Strong1) Or ligne.Contains(SRCH_Strong2) Then

                    rech = True

                    ' If the match came from ';S;' and the line has no '.', Mid throws here; rech
                    ' is already True, so the whole line is split below.
                    Strongnumber = Mid(ligne, 1, InStr(ligne, ".") - 1)
                    ligne = Mid(ligne, InStr(ligne, ".") + 1, ligne.Length)

                    Exit Do
                End If

            Loop

        Catch ex As Exception

        End Try


        src.Close()

        Dim lemme As String = "", txtdef As String = ""

        If rech Then

            stc = ligne.Split(";")

            For Each ligne In stc

                ' Each item is looked up through Definition_Strong_Simplifiee. lemme and txtdef
                ' are read as they are left after the call, then cleared before the next item.
                Call Definition_Strong_Simplifiee("grec", ligne, lemme, txtdef, False)

                ' Apostrophes become backticks because the definition goes into a single-quoted
                ' title attribute.
                txtdef = Replace(txtdef, "'", "`")

                ' Empty items, such as the one after a trailing ';', add nothing.
                If ligne <> "" Then syn_custer = syn_custer & ", " & "<a class = 'interface' title = '" & txtdef & "'>" & lemme & "</a>"

                If ligne <> "" Then lst_custer = lst_custer & ", " & lemme

                lemme = ""
                txtdef = ""

            Next

            ' Dropping the first character removes the leading comma. The link list keeps the
            ' space after that comma, while the lemma list is trimmed.
            syn_custer = Mid(syn_custer, 2, syn_custer.Length)
            lst_custer = Trim(Mid(lst_custer, 2, lst_custer.Length))
        End If


    End Sub

    ''' <summary>
    ''' Does the same lookup as Synonymes_Custer on file 226, but each lemma links to '#*STR_G' plus
    ''' its number, and a '(T)' link to the Trench section is added.
    ''' </summary>
    Public Sub Synonymes_Trench(ByVal strong As String, ByRef syn_trench As String, ByRef liste_trench As String)

        Me.Visible = False

        Dim SRCH_Strong1 As String = ("." & strong & ";")
        Dim SRCH_Strong2 As String = (";" & strong & ";")

        Dim nb_Strongnumber As String = ""

        Dim stc() As String = Nothing

        Dim txt_fichier_trench_syn As String = ""
        Call EmplacementDuFichier(226, txt_fichier_trench_syn)
        Dim src As New StreamReader(txt_fichier_trench_syn)

        Dim ligne As String = ""

        Dim rech As Boolean = False

        Try
            Do While src.Peek <> -1

                ligne = src.ReadLine

                If ligne.Contains(SRCH_Strong1) Or ligne.Contains(SRCH_Strong2) Then
                    rech = True
                    nb_Strongnumber = Mid(ligne, 1, InStr(ligne, ".") - 1)
                    ligne = Mid(ligne, InStr(ligne, ".") + 1, ligne.Length)

                    Exit Do
                End If

            Loop

        Catch ex As Exception

        End Try


        src.Close()

        Dim lemme As String = "", txtdef As String = ""

        If rech Then

            stc = ligne.Split(";")

            For Each ligne In stc

                Call Definition_Strong_Simplifiee("grec", ligne, lemme, txtdef, False)

                txtdef = Replace(txtdef, "'", "`")

                If ligne <> "" Then syn_trench = syn_trench & ", " & "<a title = '" & txtdef & "' href = '#*STR_G" & ligne & "'>" & lemme & "</a>"
                ' Unlike syn_trench, every item adds ',' & lemme here, empty ones included.
                liste_trench = liste_trench & "," & lemme

                lemme = ""
                txtdef = ""

            Next

            ' The leading comma is dropped, and a '(T)' link to '#TRC' titled with the entry
            ' number is appended.
            syn_trench = Mid(syn_trench, 2, syn_trench.Length - 1) & " " & "<a href = '#TRC' title = 'Trench §" & nb_Strongnumber & "'>" & "(T)" & "</a>"
            ' Mid from position 2 with a length of Length minus 2 drops the leading comma and the
            ' final character. For example, items A, B and a trailing empty item with lemmas a and
            ' b give ',a,b,' (5 characters), which is cut to 'a,b'.
            liste_trench = Mid(liste_trench, 2, liste_trench.Length - 2)

        End If

    End Sub

End Class
