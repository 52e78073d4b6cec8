Option Compare Text

Imports System.IO

Partial Module fctAnalyseMorphologique

    Public Sub FormesUniHebreu_APartirDuStrong(strong As String, ByRef lst_formes As String, ByRef formes As String)
        Dim ficFormes As String = ""
        Dim stringlu, str_a_trouver As String
        stringlu = ""
        str_a_trouver = ""
        Dim hebreu_uni As String = ""
        Dim hebreu_beta As String = ""
        Dim cpt As Integer = 0
        Dim lst_forms_dss_hm As String = ""
        Dim hebreu_uni_copie As String = ""
        'Recherche la forme
        'Recherche les formes unicode dans le fichier formes.txt
        EmplacementDuFichier(76, ficFormes)
        ' The leading ";" makes the suffix match the whole number field: for strong 123, a line
        ' ending in ";1123" is not taken. Under Option Compare Text the comparison ignores case.
        str_a_trouver = ";" & strong
        Dim sr As New StreamReader(ficFormes)

        Try
            Do While sr.Peek <> -1
                stringlu = sr.ReadLine
                stringlu = Trim(stringlu)
                If Right(stringlu, str_a_trouver.Length) = str_a_trouver Then
                    hebreu_uni = Mid(stringlu, 1, InStr(stringlu, ";", Microsoft.VisualBasic.CompareMethod.Text) - 1) 'Extrait uniquement la forme hébraïque Unicode
                    hebreu_uni_copie = hebreu_uni
                    HebreuUni_BetaSansAccents(hebreu_uni_copie) 'Convertit en BetaCode
                    OLBHEBtoUniRTF(hebreu_uni_copie, hebreu_uni_copie) 'Convertit en forme OLEB afin qu'il soit possible de faire des comparaison
                    lst_forms_dss_hm = lst_forms_dss_hm & "," & hebreu_uni_copie
                    lst_formes = lst_formes & "," & hebreu_uni_copie
                    formes = formes & ", <a title = '" & hebreu_beta & "' href = '#*BHS_" & hebreu_uni_copie & "'>" & hebreu_uni & "</a>" 'Rajoute la forme Unicode à la liste avec un renvoi vers la forme BHS du mot sur la page
                    cpt = cpt + 1
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' The reader is opened outside the Try, so a missing file throws to the caller. A read
        ' error is only logged, and the forms found so far are kept.
        sr.Close()


        Dim pic_ferme As String = My.Application.Info.DirectoryPath & "\tools\pics\icopng\ferme.jpg"
        Dim pic_chercher As String = My.Application.Info.DirectoryPath & "\tools\pics\icopng\find.bmp"

        ' Each entry was prefixed with a separator, and Mid drops the first character. Callers
        ' should pass lst_formes and formes empty, since text already in them is kept and its
        ' first character is what gets dropped.
        If formes <> "" Then
            formes = Mid(formes, 2, formes.Length - 1)
            lst_formes = Mid(lst_formes, 2, lst_formes.Length - 1)
            lst_forms_dss_hm = Mid(lst_forms_dss_hm, 2, lst_forms_dss_hm.Length - 1)
            formes = "<b><font color = 'red'>" & cpt.ToString & " formes</b> : <font color = 'black'>" & "<font face = 'SBL Hebrew' size = '4'>" & formes & "<font face = 'Gentium' size = '3'>"
            ' BHS links use lst_formes, which also holds whatever the caller passed in. The
            ' Targum, modern Hebrew and Qumran links use only the forms found here.
            formes = formes & "<br>" & "<img src='" & pic_chercher & "' border='0' width='20' height='20' /> " & "<img src='" & pic_ferme & "' border='0' width='10' height='10' /><a href = '#*BHS_" & lst_formes & "'>BHS</a>" & " <img src='" & pic_ferme & "' border='0' width='10' height='10' /><a href = '#*TAR_" & lst_forms_dss_hm & "'>Targums</a>" & " <img src='" & pic_ferme & "' border='0' width='10' height='10' /><a href = '#*HM_" & lst_forms_dss_hm & "'>Hébreu moderne</a>" & " <img src='" & pic_ferme & "' border='0' width='10' height='10' /><a href = '#*DSS_" & lst_forms_dss_hm & "'>Qumrân</a><font size = '3'>"
        End If
    End Sub

    Public Sub Stats_Formes_MotsHebreux(strong As String, ByRef stats_formes As String, ByRef path_image As String)
        Dim ficDico As String = ""
        EmplacementDuFichier(251, ficDico) 'path_fichier_type_dictionnaire

        Dim sr As New StreamReader(ficDico)
        Dim lu As String = ""

        Dim lst_strs_veri As String = "" 'cette variable sert à distinguer les strongs semblables dans la liste de vérifiication
        ' The trailing ";" limits the Left match to the whole first field: "12;" does not match a
        ' line starting "123;".
        Dim str_a_chercher As String = strong & ";"
        Dim gram As String = ""
        Dim lst_strs As String = ""

        Dim listmt As String = ""
        Dim copy_listmt As String = "" 'servira à avec une liste non modifié, et l'autre version sera comptée
        While sr.Peek <> -1
            lu = sr.ReadLine
            If Left(lu, str_a_chercher.Length) = str_a_chercher Then
                lst_strs = Mid(lu, InStr(lu, ";", Microsoft.VisualBasic.CompareMethod.Text) + 1, lu.Length)
                ' A matching line needs at least two ";". Otherwise InStr gives 0, Mid gets length
                ' -1 and throws, and nothing here catches it.
                lst_strs_veri = Mid(lst_strs, 1, InStr(lst_strs, ";", Microsoft.VisualBasic.CompareMethod.Text) - 1)
                gram = Trim(lst_strs_veri)
                lst_strs = Mid(lu, InStr(lu, ";", Microsoft.VisualBasic.CompareMethod.Text) + 1, lu.Length)
                lst_strs = Mid(lst_strs, InStr(lst_strs, ";", Microsoft.VisualBasic.CompareMethod.Text) + 1, lst_strs.Length)

                HebreuUni_BetaSansAccents(gram)
                copy_listmt = copy_listmt & " " & Trim(gram)

                ' Entries are joined by spaces and later split on spaces, so a field holding a
                ' space would become two entries. Example: the line "100;xyz;7" adds the beta form
                ' of xyz followed by ",7".
                listmt = listmt & " " & gram & "," & lst_strs

            End If
        End While
        sr.Close()

        If listmt <> "" Then
            listmt = Mid(listmt, 2, listmt.Length)
            stats_formes = listmt
            Dim betatmp As String = stats_formes
            SuppressionChiffres(betatmp)
            betatmp = Mid(betatmp, 1, betatmp.Length - 1)
            Dim matabl() As String = listmt.Split(" ")
            frmStats.AfficherStats_Personnalise(matabl, "stats_formes", betatmp, False)
            Exit Sub
        End If

    End Sub

    Public Sub Expressions_Idiomatiques_H(strong As String, ByRef babut As String)
        Dim ficexpr As String = ""
        EmplacementDuFichier(140, ficexpr) 'path_fichier_locutions_hebrai

        Dim sr As New StreamReader(ficexpr)
        Dim passage_correct As Boolean = False
        Dim lu As String = ""
        Dim retsuite As String = ""
        Dim hebreu As String = ""
        Dim hebreu_suite As String = ""
        Dim exph As String
        Dim lsthebreu As String = ""
        Dim def_exph As String = ""
        Dim def_lsthebreu As String = ""
        Dim expg As String = ""
        ' The BHS key matches the first word of an entry, after "num-". The LXX key matches the
        ' second word, between ";" and "@".
        Dim str_a_trouver_BHS As String = "-" & strong & ";"
        Dim str_a_trouver_LXX As String = ";" & strong & "@"
        Dim numexpr As String = ""
        Dim pic_ferme As String = My.Application.Info.DirectoryPath & "\tools\pics\icopng\ferme.jpg"
        Try
            While (sr.Peek <> -1)
                lu = sr.ReadLine
                lu = Trim(lu)
                If lu.Contains(str_a_trouver_BHS) Or lu.Contains(str_a_trouver_LXX) Then
                    passage_correct = True

                    exph = Mid(lu, InStr(lu, "-", Microsoft.VisualBasic.CompareMethod.Text) + 1, lu.Length)
                    exph = Mid(exph, 1, InStr(exph, ";", Microsoft.VisualBasic.CompareMethod.Text) - 1)
                    Definition_Strong_Simplifiee("hébreu", exph, hebreu, def_exph, False)

                    lsthebreu = Mid(lu, InStr(lu, ";", Microsoft.VisualBasic.CompareMethod.Text) + 1, lu.Length)
                    ' A matching line without "@" makes Mid throw. The Try surrounds the whole
                    ' loop, so the scan stops there, but entries already built are still returned.
                    lsthebreu = Mid(lsthebreu, 1, InStr(lsthebreu, "@", Microsoft.VisualBasic.CompareMethod.Text) - 1)
                    Definition_Strong_Simplifiee("hébreu", lsthebreu, hebreu_suite, def_lsthebreu, False)

                    expg = Mid(lu, InStr(lu, "@", Microsoft.VisualBasic.CompareMethod.Text) + 1, lu.Length)

                    numexpr = Mid(lu, 1, InStr(lu, "-", Microsoft.VisualBasic.CompareMethod.Text) - 1)

                    ' Duplicates are found by a case-insensitive substring test on the gloss, so a
                    ' gloss contained in an earlier one is also skipped.
                    If InStr(retsuite, expg, Microsoft.VisualBasic.CompareMethod.Text) = 0 Then
                        retsuite = retsuite & "<br><img src='" & pic_ferme & "' border='0' /> <font color = 'blue'>§" & numexpr & "<font color = 'black'> <a href = '#*STR_H" & exph & "' title = 'Etude de mot'><font face = 'SBL Hebrew' size = '4'>" & hebreu & "</a> + <a href = '#*STR_H" & lsthebreu & "' title = 'Etude de mot'>" & hebreu_suite & "</a> = <font face = 'Gentium' size = '3'><i>" & expg & "</i>"
                    End If

                End If
            End While
            sr.Close()
        Catch ex As Exception
            BP_Log(ex.Message.ToString)
        Finally
            sr.Close()
        End Try

        ' babut is left untouched when no entry matches.
        If passage_correct Then
            babut = retsuite & "<font face = 'Gentium' size = '3'>"
            babut = Replace(babut, "§XX", "BP", , , Microsoft.VisualBasic.CompareMethod.Text)
        End If
    End Sub

    Public Sub EnregistreLaMorphologieHebreuDuVerset(livre, chapitre, verset)
        'Cette manouvre sert à enregistrer le fichier en accord avec le fait qu'il lance le settext qui initialise un nouveau fichier nommé whm
        'il faut alors enregistrer sous l'ancien nom le nouveau fichier
        Dim sr As StreamReader = Nothing

        Dim fic_livre As String = ""
        frmMain.SymboleFichier_WHM(livre, fic_livre)
        Dim str_chap_verset As String = ">" & fic_livre & chapitre & ":" & verset
        Dim path As String = ""

        EmplacementDuFichier(614, path) 'path contenant le dossier WIVU
        path = path & "\" & fic_livre & ".whm"
        'entre ici le fichier est lu par la machine
        sr = New StreamReader(path)
        Dim lu As String = sr.ReadToEnd
        'le texte lu est enregistré dans le buffer (lu)
        sr.Close()

        Try
            'Le verset intégral est récupéré
            lu = Mid(lu, InStr(lu, str_chap_verset, Microsoft.VisualBasic.CompareMethod.Text) + 1, lu.Length)
            ' For the last verse of the file no ">" follows, so lu is kept up to its end.
            If InStr(lu, ">", Microsoft.VisualBasic.CompareMethod.Text) <> 0 Then lu = Mid(lu, 1, InStr(lu, ">", Microsoft.VisualBasic.CompareMethod.Text) - 1)

            'le verset ne doit pas contenir la ligne de description qui le précède
            lu = Mid(lu, InStr(lu, vbCrLf, Microsoft.VisualBasic.CompareMethod.Text) + 1, lu.Length)

        Catch ex As Exception

        End Try

        EmplacementDuFichier(615, path) 'path contenant le dossier EXPORT
        'le texte avec les tabulation est d'abord transformé en mot pour euxd même.
        EnregistreCeDocument(lu, path)


        'ouvre le nouveau document
        sr = New StreamReader(path)
        str_chap_verset = ""
        Dim verset_buffer As String = ""
        Do While sr.Peek <> -1
            'Lit la première ligne
            lu = sr.ReadLine

            ' Only lines with a space are kept. The first token is the verse reference, and the
            ' rest is the word and its morphology.
            If InStr(lu, " ", Microsoft.VisualBasic.CompareMethod.Text) <> 0 Then
                'la première ligne est déjà extraite. Contient la forme // XXX:1.1
                str_chap_verset = Mid(lu, 1, InStr(lu, " ", Microsoft.VisualBasic.CompareMethod.Text) - 1)
                'Le reste de l'enregistrement contient le mot et la description de sa morphologie
                lu = Mid(lu, InStr(lu, " ", Microsoft.VisualBasic.CompareMethod.Text) + 1, lu.Length)

                'transforme la morphologie en français
                ConvertirWHMtoBW(lu)

                'inscrit le tout dans un buffer
                verset_buffer = verset_buffer & vbCrLf & str_chap_verset & " " & lu

            End If
        Loop
        ' The same path is read and then rewritten, so the reader is closed first.
        sr.Close()

        'Le fichier est enregistré sous le même nom qu'au début.
        'C'est-à-dire qu'au lieu d'enregistrer au nom machin.whm.whm, il sera enregistré sous machin.whm
        'Le fichier rejeté par le logiciel sera ainsi supprimé lui-même.

        EnregistreCeDocument(verset_buffer, path)
    End Sub

    Public Sub TrouveLemmeBeta_MotAbsentNTLXX(path_url As String, mot As String, ByRef lemme_beta As String, ByRef definition As String)
        Dim sr As StreamReader
        Dim strlu As String = ""
        Dim str_a_trouver As String = " " 'cette variable comporte déjà un espace au début, car il serait impossible d'avoir deux espaces de suites vus qu'ils sont systematiquement effacés
        Dim verlu As String = ""
        ' Only a value holding "@" is treated as a corpus code and mapped to a file; otherwise
        ' path_url is used as given. Unknown codes fall to the last case.
        If InStr(path_url, "@", Microsoft.VisualBasic.CompareMethod.Text) Then
            path_url = Replace(path_url, "@", "", , , Microsoft.VisualBasic.CompareMethod.Text)
            Select Case path_url
                Case "LXX" : EmplacementDuFichier("42", path_url)
                Case "JOS" : EmplacementDuFichier(636, path_url)
                Case "PHI" : EmplacementDuFichier(637, path_url)
                Case "OTP", "OPM", "OTM" : EmplacementDuFichier(639, path_url)
                Case "APF", "APM" : EmplacementDuFichier(638, path_url)
                Case Else : EmplacementDuFichier("44", path_url)
            End Select
        End If

        Dim lettres_grec_majuscule As String = ""
        frmMain.ToutLireFichier(808, lettres_grec_majuscule) 'chaine_de_lettres_grec_majusculex

        ' String.Contains ignores Option Compare and is case-sensitive. An empty mot gives "",
        ' which every string contains, so it is left unconverted.
        If lettres_grec_majuscule.Contains(Mid(mot, 1, 1)) = False Then
            GrecUni_BetaSansAccents(mot)
        End If

        sr = New StreamReader(path_url)
        str_a_trouver = " " & mot & " "
        verlu = ""
        ' A final "j" is searched as "s", and the key's trailing space limits this to the word
        ' end. The reverse change is made on the lemma at the end.
        str_a_trouver = Replace(str_a_trouver, "j ", "s ", , , Microsoft.VisualBasic.CompareMethod.Text)
        Try
            While sr.Peek <> -1
                strlu = sr.ReadLine
                ' verlu keeps the raw line. Without a match it ends as the last line read, or ""
                ' for an empty file, and the word scan below runs on that.
                verlu = strlu
                EnleverAccentsGrec_BetaCode(strlu)
                strlu = Replace(strlu, ";", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
                strlu = Replace(strlu, ".", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
                strlu = Replace(strlu, ":", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
                strlu = Replace(strlu, ",", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
                If strlu.ToLower.Contains(str_a_trouver.ToLower) Then
                    Exit While
                End If
            End While

        Catch ex As Exception

        End Try
        sr.Close()

        ' Each line is read as word and lemma pairs: the token after the matched word is taken as
        ' its lemma.
        Dim mortab() As String = verlu.Split(" ")
        Dim tmp As String = ""
        Dim versetmult As String = ""
        For cpt As Integer = LBound(mortab) To UBound(mortab) Step 1
            tmp = mortab(cpt)
            versetmult = tmp
            EnleverAccentsGrec_BetaCode(tmp)
            tmp = Replace(tmp, ";", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
            tmp = Replace(tmp, ".", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
            tmp = Replace(tmp, ":", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
            tmp = Replace(tmp, ",", " ", , , Microsoft.VisualBasic.CompareMethod.Text)

            If Trim(tmp) = Trim(str_a_trouver) Then
                cpt = cpt + 1
                tmp = mortab(cpt)
                lemme_beta = tmp
                Exit For
            End If
        Next

        If lemme_beta <> "" Then
            ' The lemma token must contain "@", or Mid gets length -1 and throws outside any Try.
            ' Example: "logos@X" gives "logos", which is looked up as is and returned as "logoj".
            ' lemme_beta must come in empty.
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, "@", Microsoft.VisualBasic.CompareMethod.Text) - 1)
            Definition_Strong_LXX(lemme_beta, definition)
            If Right(lemme_beta, 1) = "s" Then
                lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 1) & "j"
            End If
        End If

    End Sub

    Public Sub ClasserTableau_DuPlusGrand_AuPlusPetit(ByRef tableau As String())
        Dim lstlem As String = ""
        Dim matabl() As String = Nothing
        Dim longueur As Integer = 0
        Dim chifplazerr As String = ""
        Dim lemm As String = ""
        For cp = LBound(tableau) To UBound(tableau) Step 1

            lemm = tableau(cp)

            If Trim(lemm) <> "" And IsNothing(lemm) = False Then
                longueur = lemm.Length 'Calcule la longueur du mot
                'permet de classer en ordre croissant, qui sera ensuite lu à l'envers par SB
                If longueur < 10 Then
                    chifplazerr = "0,0" & longueur.ToString
                Else
                    chifplazerr = "0," & longueur
                End If

                'le if sert à classer tous les lemmes en ordre décroissant de longueur.
                'Il n'est ainsi pas possible de faire de confusion dans le cas d'un pronom datif d'accusatives 'autos', ne contient pas le lemme a, identifié par '
                lemm = chifplazerr & ", " & lemm
                lstlem = lstlem & Trim(lemm) & "|"
            End If

        Next
        matabl = lstlem.Split("|")
        Array.Sort(matabl)
        Array.Reverse(matabl)
        lstlem = ""
        Try
            For cp = LBound(matabl) To UBound(matabl) Step 1
                lemm = matabl(cp)
                If IsNothing(lemm) = False Then
                    lemm = Replace(lemm, ",", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    SuppressionChiffres(lemm)
                    lstlem = lstlem & " " & Trim(lemm)
                End If
            Next
        Catch ex As Exception

        End Try
        lstlem = Trim(lstlem)
        ' Commas, spaces and "|" serve as separators here, so a lemma holding one comes back cut
        ' or merged. An empty or all-blank input gives a one-element array holding "".
        tableau = lstlem.Split(" ")
    End Sub

    Public Sub ColoriserCeTexteHTML(couleur As String, ByRef txt As String, matabl As String())
        Dim lemm As String = ""

        'supprime la ponctuation'
        txt = Replace(txt, "·", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
        txt = Replace(txt, ";", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
        txt = Replace(txt, ".", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
        txt = Replace(txt, "[", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
        txt = Replace(txt, "]", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
        txt = Replace(txt, ")", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
        txt = Replace(txt, "(", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
        txt = Replace(txt, ",", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
        txt = Replace(txt, "-", " ", , , Microsoft.VisualBasic.CompareMethod.Text)
        ' A single Replace pass turns three spaces into two, so runs of spaces can remain until
        ' the second pass below.
        txt = Replace(txt, "  ", " ", , , Microsoft.VisualBasic.CompareMethod.Text)

        Dim matxt() As String = txt.Split(vbCr)
        txt = ""
        For cp = LBound(matxt) To UBound(matxt) Step 1
            lemm = matxt(cp)
            If Trim(lemm) <> "" Then
                txt = txt & vbCrLf & lemm & " "
            End If
        Next
        ' The vbCrLf added in the loop is dropped, then the vbLf that a piece after the first
        ' keeps, since the text was split on vbCr alone.
        txt = Mid(txt, 3)
        If Left(txt, 1) = vbLf Then txt = Mid(txt, 2)
        txt = Replace(txt, "  ", " ", , , Microsoft.VisualBasic.CompareMethod.Text)

        Clipboard.Clear()
        ' Clipboard.SetText throws on an empty string and needs an STA thread. The clipboard's
        ' previous content is replaced by the cleaned text.
        Clipboard.SetText(txt)

        'convertir les lemmes en entrée html
        ClasserTableau_DuPlusGrand_AuPlusPetit(matabl) 'classe dans un tableau

        For cp = LBound(matabl) To UBound(matabl) Step 1
            lemm = matabl(cp)
            ' The match needs a space on both sides, which is why every line got a trailing space
            ' above. The lemma is moved to its own line between @ marks so the next split can find
            ' it and shorter lemmas no longer match inside it.
            txt = Replace(txt, " " & lemm & " ", vbCrLf & " @" & lemm & "@ " & vbCrLf, , , Microsoft.VisualBasic.CompareMethod.Text)
        Next

        'colorise les lemmes
        matxt = txt.Split(vbCr)
        txt = ""
        For cp = LBound(matxt) To UBound(matxt) Step 1
            lemm = matxt(cp)
            If lemm <> "" Then
                If InStr(lemm, "@", Microsoft.VisualBasic.CompareMethod.Text) = 0 Then
                    If InStr(lemm, "<a href =", Microsoft.VisualBasic.CompareMethod.Text) <> 0 Then
                        txt = txt & vbCrLf & "<br>" & lemm
                    Else
                        txt = txt & lemm
                    End If
                Else
                    lemm = Replace(lemm, "@", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    lemm = " §" & lemm & "% "
                    txt = txt & lemm
                End If
            End If

        Next

        ' § and % act as placeholders, so any § or % already in the text also turns into these
        ' tags.
        txt = Replace(txt, "§", "<b><font color = '" & couleur & "'>", , , Microsoft.VisualBasic.CompareMethod.Text)
        txt = Replace(txt, "%", "</b><font color = 'black'>", , , Microsoft.VisualBasic.CompareMethod.Text)
        If txt <> "" Then
            ' Six characters are the vbCrLf and "<br>" put before a line holding a link, so the
            ' cut assumes such a line comes first.
            txt = Mid(txt, 7)
        End If
    End Sub

    Private Sub Est_Ce_UnPersonnageUnLieu(strong As String, ByRef personnagelieu As Boolean)
        Dim lst_stron_haute_crit As String = ""
        frmMain.ToutLireFichier(886, lst_stron_haute_crit)

        ' The number must stand whole, so "12" is not found inside "123". personnagelieu is only
        ' ever set True, so the caller supplies the False default.
        If System.Text.RegularExpressions.Regex.IsMatch(lst_stron_haute_crit, "(?<![0-9])" & System.Text.RegularExpressions.Regex.Escape(strong) & "(?![0-9])") Then
            personnagelieu = True
            Exit Sub
        End If


    End Sub

    Public Sub AnalyseGrec_LemmeToCode(mot_sans_accent_beta As String, ByRef mot_accentue_beta As String, ByRef code As String, ByRef analyse As String)
        Dim ficGrec As String = ""
        Dim trouvelemme As Boolean = False
        Dim mot_copy As String = ""
        EmplacementDuFichier(850, ficGrec) 'path_fichier_grec_nt_mar_lemmes

        Dim sr As New StreamReader(ficGrec)

        'essaie de trouver un lemme d'abord sans cliquer sur le mot.
        Dim mot As String = ""
        Try
            While sr.Peek <> -1
                mot = sr.ReadLine
                ' Contains is case-sensitive whatever Option Compare says. This first pass needs
                ' the word as a whole field between two ";".
                If mot.Contains(";" & mot_sans_accent_beta & ";") Then 'un lemme est recherché dans le fichier des lemmes
                    trouvelemme = True
                    Exit While
                End If
            End While
        Catch ex As Exception
        End Try
        sr.Close()

        'Configure la recherche lorsqu'elle est cliquée. Il se peut donc que le lemme trouvé soit différent du lemme cliqué.
        If trouvelemme = False Then
            sr = New StreamReader(ficGrec)
            Try
                While sr.Peek <> -1
                    mot = sr.ReadLine

                    'Vérifie si des accents se sont glissés dans le texte du verset cliqué
                    mot = Replace(mot, ")", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    mot = Replace(mot, "(", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    mot = Replace(mot, "[", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    mot = Replace(mot, "]", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    mot = Replace(mot, "/", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    mot = Replace(mot, "\", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    mot = Replace(mot, "=", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    mot = Replace(mot, "^", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                    mot = Replace(mot, "|", "", , , Microsoft.VisualBasic.CompareMethod.Text)

                    If mot.Contains(";" & mot_sans_accent_beta & "@") Then 'un lemme est recherché dans le fichier des lemmes
                        trouvelemme = True
                        code = Mid(mot, InStr(mot, "@", Microsoft.VisualBasic.CompareMethod.Text) + 1)
                        mot_copy = Replace(code, "j;", "s", , , Microsoft.VisualBasic.CompareMethod.Text)
                        LireCodeMorph_BW(mot_copy, analyse)
                        analyse = code
                        code = mot_copy
                        sr.Close()
                        Exit Sub
                    End If
                End While
            Catch ex As Exception
            End Try
        End If
        sr.Close()

        'renvoie le lemme trouvé
        If trouvelemme = True Then
            ' The accented form is the fourth ";" field, read up to "@". A line without "@" makes
            ' Mid throw here.
            mot = Mid(mot, InStr(mot, ";", Microsoft.VisualBasic.CompareMethod.Text) + 1)
            mot = Mid(mot, InStr(mot, ";", Microsoft.VisualBasic.CompareMethod.Text) + 1)
            mot = Mid(mot, InStr(mot, ";", Microsoft.VisualBasic.CompareMethod.Text) + 1)
            mot_accentue_beta = Mid(mot, 1, InStr(mot, "@", Microsoft.VisualBasic.CompareMethod.Text) - 1)
            Dim mot_accentue_beta_copy As String = ""
            BetaVersUnicodeGrec(mot_accentue_beta, mot_accentue_beta_copy) 'redirige le mot beta dans la variable.
            code = Mid(mot, InStr(mot, "@", Microsoft.VisualBasic.CompareMethod.Text) + 1)

            mot_copy = Replace(code, ";", "", , , Microsoft.VisualBasic.CompareMethod.Text)

            LireCodeMorph_BW(code, analyse)
            analyse = code
            code = mot_copy
        End If

    End Sub


    End Module
