' Looks up Greek and Hebrew lexical data in delimited text files found through
' fctNavigationGenerale.EmplacementDuFichier by numeric key, reading each file whole or line by
' line and slicing fields with InStr and Mid around ';', ',', '@', '|' and CrLf. The routines
' share no module state: each opens its own reader and returns results through ByRef strings, and
' some of them append to whatever the caller passes in rather than resetting it.
' FormesUniGrecques_APartirDuLemmeBeta builds a comma-led list of forms, the shape that
' Stats_Formes_MotsGrecs expects, since it drops the first character before splitting on commas.
' Option Compare Text makes the = and Left comparisons case-insensitive, while String.Contains
' stays case-sensitive, which is why some searches also test a lowercased copy.
Option Compare Text

Imports System.IO
Imports Bible_Parser.fctNavigationGenerale


Partial Module fctAnalyseMorphologique

    ''' <summary>
    ''' Reads the whole file for key 119 into memory once, then for each Strong number in tabl_se
    ''' finds its block and extracts one lemma. It writes one "number,lemma" line per entry, in
    ''' array order, to the file for key 58. The button is disabled for the whole run and re-enabled
    ''' only when the file has been written.
    ''' </summary>
    Public Sub Stats_EquivalentsHebreux(ByVal tabl_se() As Object, ByVal langue As Object)
        '*****************************************************************************************************************************************************
        '  MODIFIE LE 20 janvier 18
        'FUNCTION : Sélectionne les équivalents hébreux ou grec d'un numéro strong donné
        'INPUT : un tableau de strongs ( tabl_se() )
        'OUPUT : Un tableau de strongs n° + équivalents hébreux parfaitement triés (strong_equiv_heb_C())
        '        L'opération de création de ce tableau est très longue (de 30 à 50 secondes environ)



        frmMain.btnStats.Enabled = False
        'Le tableau doit donc estre trié en allant de 1 à 26142
        Dim n_se As String = ""

        ' The marker searched for belongs to the other language: "hébreu" searches "@G" entries
        ' and "grec" searches "@H" entries, and langue is switched to match before being passed to
        ' Strong_To_Uni.
        If langue = "hébreu" Then
            'ICI on élimine l'hébreux
            langue = "grec"
            n_se = "@G"
        ElseIf langue = "grec" Then
            langue = "hebreu"
            n_se = "@H"
        End If
        Dim i_le_sign_c As String = ""

        ' Reuses i_le_sign_c for the input path here and for the output path later, so its value
        ' changes between the two calls.
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(119), i_le_sign_c)

        Dim cr_50 As New System.IO.StreamReader(i_le_sign_c)
        Dim n_tl_so As String = ""
        Dim so_sign_c As Integer = 0
        ' The whole file is held as one string so that each lookup in the loop is a single InStr
        ' rather than a new pass over the file.
        n_tl_so = cr_50.ReadToEnd
        cr_50.Close()
        Dim les_eq_heb As String = ""
        Dim strong_equiv_he As String = ""
        Dim equi_heb_uni As String = ""

        Dim lemme_heb As String


        Try

            For so_sign_c = LBound(tabl_se) To UBound(tabl_se)
                ' Each entry is a Strong number used both as part of the search key and as the
                ' first field of the output line.
                equi_heb_uni = tabl_se(so_sign_c)
                'sélectionne leseq heb 
                les_eq_heb = Mid(n_tl_so, InStr(n_tl_so, n_se & equi_heb_uni & vbCrLf))
                ' The lemma is the text after the first ":" that follows the marker, up to the
                ' next CrLf; with "@G12" + CrLf + "abc: lemma" + CrLf the result after Trim is
                ' "lemma".
                lemme_heb = Mid(les_eq_heb, InStr(les_eq_heb, ":") + 1, les_eq_heb.Length)
                lemme_heb = Mid(lemme_heb, 1, InStr(lemme_heb, vbCrLf) - 1)
                'Tous les codes morphos sont effacés
                lemme_heb = Trim(lemme_heb)
                'b- L'hébreu est converti de stong à uni (EQUIV_HEB_c().txt) assemblés par ligne
                Call Strong_To_Uni(langue, equi_heb_uni, equi_heb_uni)
                ' Every line is prefixed with CrLf, so the two leading characters are stripped
                ' once the loop ends.
                strong_equiv_he = strong_equiv_he & vbCrLf & equi_heb_uni & "," & lemme_heb


            Next
            'VOICI le nouveau fichier des équivalents hébreux trié par ligne et par ordre strong (même si le traitement initial du tableau est semblable à cekui de BIOS
            strong_equiv_he = Mid(strong_equiv_he, 3, strong_equiv_he.Length)
            Call fctNavigationGenerale.EmplacementDuFichier(CStr(58), i_le_sign_c)
            Call fctNavigationGenerale.EnregistreCeDocument(strong_equiv_he, i_le_sign_c)
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = "Afficher les différents emplois des équivalents hébreux"
        Catch ex As Exception
            Call BP_Log(ex.Message.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Scans the file for key 120, whose lines look like "strong;value", and appends every value
    ''' for the given Strong number to lst_ln and each new domain name to lst_noms_dom, both
    ''' "|"-separated. Results accumulate onto the strings passed in, and both arrays are rebuilt
    ''' from those strings at the end.
    ''' </summary>
    Public Sub LN_Domaines_Depuis_StrongNT(ByVal strong As String, _
                                                ByRef lst_ln As String, _
                                                ByRef lst_noms_dom As String, _
                                                ByRef tabl_ln() As String, _
                                                ByRef tabl_noms_dom As String())

        'Permet d'obtenir les différentes divisions de catégories sémantiques de l'ouvrage dit de LOUW&NIDA ord.
        '10/2/14

        Dim gjk_fichier As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(120), gjk_fichier)
        Dim cr_k As New StreamReader(gjk_fichier)
        Dim iko_n As String = ""
        Dim li_ll As String = ""

        Try
            While cr_k.Peek <> -1
                iko_n = cr_k.ReadLine()
                ' A line without ";" is skipped, so the scan goes on with the next line.
                If InStr(iko_n, ";") > 0 AndAlso Mid(iko_n, 1, InStr(iko_n, ";") - 1) = strong Then
                    lst_ln = lst_ln & "|" & Mid(iko_n, InStr(iko_n, ";") + 1, iko_n.Length)
                    'Obtient le nom du domaine de l' UBS Dictionnnaire
                    Call LN_Nombre_Domaine(Mid(iko_n, InStr(iko_n, ";") + 1, iko_n.Length), li_ll)
                    ' Duplicate domain names are skipped by a test on whole entries of the list,
                    ' case-insensitive under Option Compare Text.
                    If InStr(lst_noms_dom & "|", "|" & li_ll & "|") = 0 Then
                        lst_noms_dom = lst_noms_dom & "|" & li_ll

                    End If
                End If
            End While
        Catch ex As Exception
            Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            ' Closing in Finally releases the file even when a read or a lookup fails partway
            ' through.
            cr_k.Close()
        End Try
        ' Each append put "|" before the value, so the first character is dropped before
        ' splitting; with no match the string is empty and Split returns one empty element.
        lst_noms_dom = Mid(lst_noms_dom, 2, lst_noms_dom.Length)
        tabl_noms_dom = lst_noms_dom.Split("|")
        lst_ln = Mid(lst_ln, 2, lst_ln.Length)
        tabl_ln = lst_ln.Split("|")


    End Sub

    ''' <summary>
    ''' Resolves a Greek word to its lemma, morphology code, Strong number and short definition. It
    ''' tries three lookups in order: a match of the word as a middle field of the file for key 81,
    ''' then a match as the leading field of the file for key 83, and finally, if the lemma or
    ''' Strong number is still missing, a lookup by Strong number in the file for key 84. Several
    ''' ByRef arguments, mot_accentue among them, are overwritten with lemma data.
    ''' </summary>
    Public Sub AnalyseMotGrec_Strong_New(ByRef mot_accentue As String, _
                                                ByRef mot_beta As String, _
                                                ByRef mot_uni_sansaccents As String, _
                                                ByRef strong As String, _
                                                ByRef lemme_beta As String, _
                                                ByRef lemme_uni_sans_accents As String, _
                                                ByRef definition As String, _
                                                ByRef code As String)

        'DEBUT ici on cherche le lemme dans la colonne ec mot_beta 

        'Vient d'une autre fonction 

        Dim path81 As String = ""     'fichier des flexions morphologiques du grec dans Programmation 
        Call EmplacementDuFichier("83", path81)
        ' This reader is opened on the file for key 83 but is closed and replaced before any read,
        ' once path81 points to the file for key 81.
        Dim cr_grec_83 As New StreamReader(path81)    'fichier des signification des codes morphologiques
        Dim en_cours As Boolean = False
        Dim ligne_k As String = ""
        Dim reponse As String = ""
        Dim lemme_uni_for_sans_accent As String = ""

        Dim code_candidat As String

        '2/ On enlève tous les espaces, tabulations et signes de fin de lignes du mot_accentue
        '1/ ce bloc doit être placé avant celui sur le préfixe OU


        code_candidat = mot_accentue
        ' code_candidat is the input word with all blanks and line breaks removed; it is used only
        ' in the text shown in frmMain.Info.
        code_candidat = Replace(code_candidat, " ", "")
        code_candidat = Replace(code_candidat, vbTab, "")
        code_candidat = Replace(code_candidat, vbLf, "")
        code_candidat = Replace(code_candidat, vbCrLf, "")
        code_candidat = Replace(code_candidat, vbCr, "")


        '3/ Convertit UNi sans accents du mot_accentué
        mot_uni_sansaccents = mot_accentue
        ' When the caller gives no beta code, it is derived from the accented word, and the
        ' accented word itself is the fallback if the conversion yields nothing.
        If mot_beta = "" Then
            mot_beta = mot_uni_sansaccents

            Call fctNavigationGenerale.GrecUni_BetaSansAccents(mot_beta)
        End If
        If mot_beta = "" Then mot_beta = mot_accentue

        ' Converting to beta without accents and then back to Unicode produces the unaccented
        ' Unicode form returned in mot_uni_sansaccents.
        Call fctNavigationGenerale.GrecUni_BetaSansAccents(mot_uni_sansaccents)

        '4/ On enleve toutes les tabulations, espaces, signs de fin de ligne
        Dim code_Candidte_uni As String
        code_Candidte_uni = Trim(mot_beta)
        code_Candidte_uni = Replace(code_Candidte_uni, " ", "")
        code_Candidte_uni = Replace(code_Candidte_uni, vbTab, "")
        code_Candidte_uni = Replace(code_Candidte_uni, vbLf, "")
        code_Candidte_uni = Replace(code_Candidte_uni, vbCrLf, "")
        code_Candidte_uni = Replace(code_Candidte_uni, vbCr, "")

        '4/ Renvoit le mot_uni_sansaccents (sous la forme mot_beta) en mot_uni_sans_accents


        Call fctNavigationGenerale.BetaVersUnicodeGrec(mot_uni_sansaccents, mot_uni_sansaccents)

        ' The search key is normalised first: a trailing "s" becomes "j", and a trailing "omai"
        ' becomes "w", so "ercomai" is searched as "ercw".
        If Right(code_Candidte_uni, 1) = "s" Then code_Candidte_uni = Mid(code_Candidte_uni, 1, code_Candidte_uni.Length - 1) & "j"
        If Right(code_Candidte_uni, 4) = "omai" Then code_Candidte_uni = Mid(code_Candidte_uni, 1, code_Candidte_uni.Length - 4) & "w"


        Dim code_Candidte_uni_sans_access As String = ""
        Dim code_Candidte_uni_sans_access1 As String
        code_Candidte_uni_sans_access1 = code_Candidte_uni

        'On enlève les accents et les esprits du mot_uni :
        '*****************************************
        Call fctNavigationGenerale.EnleverAccentsGrec_BetaCode(code_Candidte_uni_sans_access1)


        '******************************************
        'DEBUT Ici on sélectionne le mot grec tel quel à partir du fichier Codes_Btcd_Morph...
        '*************************************************
        If Not en_cours Then
            ' path81 is switched to the file for key 81 before the reader is reopened, so the
            ' first search runs on that file.
            Call fctNavigationGenerale.EmplacementDuFichier(CStr(81), path81)
            Call fctNavigationGenerale.EmplacementDuFichier(CStr(81), path81)
            cr_grec_83.Close()
            cr_grec_83 = New StreamReader(path81)
            Try
                While cr_grec_83.Peek <> -1
                    ligne_k = cr_grec_83.ReadLine
                    code_Candidte_uni_sans_access = ligne_k
                    Call fctNavigationGenerale.EnleverAccentsGrec_BetaCode(code_Candidte_uni_sans_access)

                    ' The word must appear as a whole ";"-delimited field anywhere in the line;
                    ' the lowercased test covers case differences that String.Contains would miss.
                    ' The first matching line is kept in ligne_k.
                    If ligne_k.Contains(";" & code_Candidte_uni & ";") Or ligne_k.ToLower.Contains(";" & code_Candidte_uni.ToLower & ";") Then
                        en_cours = True

                        Exit While
                    End If
                End While
            Catch ex As Exception
                Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            Finally
                cr_grec_83.Close()
            End Try
        End If



        If en_cours Then
            ' For a line ";A;B;C@D;" the steps below give "A;B;C@D;", then "B;C@D;", then "C@D;",
            ' then "C@D", and finally lemma "C". The line must contain "@" in that field, or the
            ' last Mid gets a negative length and raises an error.
            lemme_beta = Mid(ligne_k, 2, ligne_k.Length)
            lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";") + 1, lemme_beta.Length)
            lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";") + 1, ligne_k.Length)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, ";") - 1)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, "@") - 1)
            Call fctNavigationGenerale.Pb_Sigma_Final(lemme_beta)
            'code est retourné sous la forme d'un code alphabétique morphorlogique
            code = Mid(ligne_k, InStr(ligne_k, "@") + 1, ligne_k.Length)
            code = Replace(code, ";", "")
            'CORRECTIF POUR DES ERREURS DANS LE FICHIER 81 ....
            If Mid(code, code.Length, 1) = "j" Then code = Mid(code, 1, code.Length - 1) & "s"


            Call fctNavigationGenerale.LireCodeMorph_BW(code, reponse)
            ' The caller's mot_accentue is replaced by the lemma in Unicode, not kept as the form
            ' that was looked up.
            Call fctNavigationGenerale.BetaVersUnicodeGrec(lemme_beta, mot_accentue)
            Call fctNavigationGenerale.BetaVersUnicodeGrec(lemme_beta, lemme_uni_for_sans_accent)
            lemme_uni_sans_accents = lemme_uni_for_sans_accent
            Call fctNavigationGenerale.GrecUni_BetaSansAccents(lemme_uni_sans_accents)
            'Le lemme uni accentué est mis en retour dans mot acc
            Call fctNavigationGenerale.BetaVersUnicodeGrec(lemme_beta, lemme_uni_sans_accents)

            'Now send to the parent textbox
            frmMain.Info.Text = code_candidat.ToString & " < " & lemme_uni_for_sans_accent & " : " & code

            'DEBUT Ici on sélectionne la définition
            Call fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(lemme_beta, strong, definition)

            ' The definition keeps only its second ";" field, trimmed and cut at the first comma:
            ' "x;word, other;y" gives "word".
            If definition <> "" Then
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Mid(definition, 1, InStr(definition, ";") - 1)

                definition = Trim(definition)
                If InStr(definition, ",") Then definition = Mid(definition, 1, InStr(definition, ",") - 1)
                If InStr(definition, ";") Then definition = Mid(definition, 1, InStr(definition, ";") - 1)
            End If
        End If

        ' Fallback when the first file had no match: the line must now start with the normalised
        ' word followed by ";".
        If Not en_cours Then

            '*********************************************************************************
            'DEBUT Ici du HARD CODE POUR TRAITER LES PREFLXIONS DE MOTS GREC
            '*********************************************************************************
            Call EmplacementDuFichier("83", path81)
            cr_grec_83 = New StreamReader(path81)
            Try
                ' The loop stops either at end of file or on the first line that matches.
                While cr_grec_83.Peek <> -1 And Not en_cours
                    ligne_k = cr_grec_83.ReadLine
                    'DEBUT Lecture du fichier, sélection du code Morphologique correspondant
                    If Left(ligne_k, code_Candidte_uni.Length + 1) = code_Candidte_uni & ";" Then
                        en_cours = True
                        Exit While
                    End If
                End While

            Catch ex As Exception
                Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)
            Finally
                cr_grec_83.Close()
            End Try
            'FIN Ici du HARD CODE POUR TRAITER LES PREFLXIONS DE MOTS GREC

            If en_cours Then
                ' For a line "A;B;C" the Strong number is the second field "B", and the code is
                ' everything after the second ";", here "C".
                strong = Mid(ligne_k, InStr(ligne_k, ";") + 1, ligne_k.Length)
                strong = Mid(strong, 1, InStr(strong, ";") - 1)




                ligne_k = Mid(ligne_k, InStr(ligne_k, ";") + 1, ligne_k.Length)
                ligne_k = Mid(ligne_k, InStr(ligne_k, ";") + 1, ligne_k.Length)

                code = ligne_k
                ' DefinitionStrong fills both lemme_beta and definition, which are then cut the
                ' same way, keeping the text after the second ";" up to a comma.
                Call fctNavigationGenerale.DefinitionStrong("grec", strong, lemme_beta, definition)

                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)

                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)

                definition = Trim(definition)

                If InStr(definition, ",") Then definition = Mid(definition, 1, InStr(definition, ",") - 1)
                If InStr(definition, ";") Then definition = Mid(definition, 1, InStr(definition, ";") - 1)
            End If

            '******************************************
        End If

        ' A Strong value of "-" means no number and is cleared so that the search by Strong number
        ' below is triggered.
        If strong = "-" Then strong = ""

        '***************************
        If Not (lemme_beta <> "" And strong <> "") Then


            'SI ON N'A PAS TROUVE LE LEMME OU LE STRONG ON CHERCHE A PARTIR DU STRONG
            en_cours = False
            ' The file for key 84 is searched by a leading "strong;" prefix; with an empty Strong
            ' number the prefix is just ";".
            code_Candidte_uni = strong & ";"

            '****************************************
            Call fctNavigationGenerale.EmplacementDuFichier(CStr(84), path81)

            cr_grec_83 = New StreamReader(path81)

            Try
                While cr_grec_83.Peek <> -1 And en_cours = False
                    ligne_k = cr_grec_83.ReadLine
                    If Left(ligne_k, code_Candidte_uni.Length) = code_Candidte_uni Then
                        en_cours = True
                        Exit While
                    End If
                End While

            Catch

            Finally
                ' Any read error in this search is ignored, and the reader is still closed here.
                cr_grec_83.Close()
            End Try

            If en_cours Then
                ' The lemma is the third ";" field: "S;X;L;..." gives "L". It is then stripped of
                ' accents and returned in Unicode.
                lemme_beta = Mid(ligne_k, InStr(ligne_k, ";") + 1, ligne_k.Length)
                lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";") + 1, lemme_beta.Length)
                lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, ";") - 1)
                lemme_uni_sans_accents = lemme_beta
                Call fctNavigationGenerale.EnleverAccentsGrec_BetaCode(lemme_uni_sans_accents)
                Call fctNavigationGenerale.BetaVersUnicodeGrec(lemme_uni_sans_accents, lemme_uni_sans_accents)

            End If

            ' The definition sources are tried in order, and each later one only while the
            ' definition is still empty; the simplified Strong definition is asked for only when a
            ' Strong number exists.
            If definition = "" Or strong = "" Then

                Call Definition_VocGrec(lemme_beta, definition)
                If definition = "" And strong <> "" Then Call Definition_Strong_Simplifiee("grec", strong, "", definition, False)
                If definition = "" Then Call Definition_Strong_LXX(lemme_beta, definition)
            End If

        End If
        'FIN ici on cherche le lemme dans la colonne de mot_xxx_sans_accents pour obtenir le lemme_Beta et le code


    End Sub

    ''' <summary>
    ''' Lists every form of a lemma found in the file for key 81, matching ";lemma@" exactly or
    ''' without accents in lower case. Each form is appended to lst_formes after a comma and to
    ''' formes as an HTML anchor, then formes gets a count header and a row of corpus links. Both
    ''' outputs accumulate onto the strings passed in.
    ''' </summary>
    Public Sub FormesUniGrecques_APartirDuLemmeBeta(ByVal lemmebeta As String, _
                                                     ByRef lst_formes As String, _
                                                     ByRef formes As String)

        '20/04/16
        Dim gui_fichier As String = ""
        Dim ligne_formeuni As String = ""
        Dim lemme_avec_deux_art As String = ""

        Dim mot_n As String = ""
        Dim code_morphologique As String = ""
        Dim code_lu As String = ""
        Dim ligne_sans_accents As String = ""
        Dim i As Integer = 0

        Call fctNavigationGenerale.EmplacementDuFichier(CStr(81), gui_fichier)
        ' Framing the lemma with ";" and "@" matches it only as the whole field that precedes the
        ' morphology code.
        lemme_avec_deux_art = ";" & lemmebeta & "@"
        Dim ze_tt As New StreamReader(gui_fichier)
        Dim lemme_sans_accents As String = lemme_avec_deux_art.ToLower
        Call fctNavigationGenerale.EnleverAccentsGrec_BetaCode(lemme_sans_accents)


        Try
            While ze_tt.Peek <> -1
                ligne_formeuni = ze_tt.ReadLine()
                ligne_formeuni = Trim(ligne_formeuni)
                ligne_sans_accents = ligne_formeuni.ToLower
                Call fctNavigationGenerale.EnleverAccentsGrec_BetaCode(ligne_sans_accents)
                If ligne_formeuni.Contains(lemme_avec_deux_art) Or ligne_sans_accents.Contains(lemme_sans_accents) Then
                    ' The form is the second ";" field: ";A;B;C@D;" gives "B", which is converted
                    ' to Unicode and then stripped of brackets.
                    ligne_formeuni = Mid(ligne_formeuni, 2, ligne_formeuni.Length)
                    ligne_formeuni = Mid(ligne_formeuni, InStr(ligne_formeuni, ";") + 1, ligne_formeuni.Length)
                    code_lu = Mid(ligne_formeuni, 1, InStr(ligne_formeuni, ";") - 1)

                    Call fctNavigationGenerale.BetaVersUnicodeGrec(code_lu, code_lu)

                    ' The morphology code is everything after "@" with ";" removed, and a trailing
                    ' "j" is rewritten to "s" before it is read.
                    code_morphologique = Mid(ligne_formeuni, InStr(ligne_formeuni, "@") + 1, ligne_formeuni.Length)
                    'remplacer ; par rien du tout car il a encore une erreur dans le fichier courant!!!!!
                    code_morphologique = Replace(code_morphologique, ";", "")
                    'ATTENTION ERREUR DANS LE FICHIER B)
                    If Right(code_morphologique, 1) = "j" Then code_morphologique = Mid(code_morphologique, 1, code_morphologique.Length - 1) & "s"
                    Call fctNavigationGenerale.LireCodeMorph_BW(code_morphologique, mot_n)
                    ' i counts the matching lines and becomes the number shown in the header.
                    i = i + 1
                    code_lu = Replace(code_lu, "[", "")
                    code_lu = Replace(code_lu, "]", "")

                    lst_formes = lst_formes & "," & code_lu


                    ' Each form becomes a link whose tooltip is its morphology code and whose
                    ' target is "#*BGR_" followed by the form.
                    formes = formes & ", <a title = '" & code_morphologique & "' href = '#*BGR_" & code_lu & "'>" & code_lu & "</a>"


                End If
            End While

        Catch ex As Exception
            Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' The reader is closed after the Try block, which the Catch always reaches because it
        ' swallows every exception.
        ze_tt.Close()

        Dim chemin_ferme As String = My.Application.Info.DirectoryPath & "\tools\pics\icopng\ferme.jpg"
        Dim chemin_find As String = My.Application.Info.DirectoryPath & "\tools\pics\icopng\find.bmp"

        ' Only the first character of formes is dropped, while lst_formes keeps its leading comma,
        ' which also goes into the link targets.
        If formes <> "" Then
            formes = Mid(formes, 2, formes.Length)
            formes = "<b><font color = 'red'>" & i.ToString & " formes</b> : <font color = 'black'>" & formes
            ' Adds seven corpus links, each with a different "#*XXX_" prefix followed by the whole
            ' comma-led lst_formes, so one click searches every form.
            formes = formes & "<br><img src='" & chemin_find & "' border='0' width='20' height='20' /> " _
                      & "<img src='" & chemin_ferme & "' border='0' width='10' height='10' /><a href = '#*BGR_" & lst_formes & "'>Biblia Graeca</a>" & _
                      " <img src='" & chemin_ferme & "' border='0' width='10' height='10' /><a href = '#*JOS_" & lst_formes & "'>Josèphe</a>" & _
                      " <img src='" & chemin_ferme & "' border='0' width='10' height='10' /><a href = '#*PHI_" & lst_formes & "'>Philon</a>" & _
                        " <img src='" & chemin_ferme & "' border='0' width='10' height='10' /><a title = 'Pseudépigraphes grec (Ancien Testament)' href = '#*OTP_" & _
                            lst_formes & "'>Pseudépigraphes AT</a>" & _
                      " <img src='" & chemin_ferme & "' border='0' width='10' height='10' /><a title = 'Pères apostoliques grecs' href = '#*APF_" & lst_formes & "'>Pères apostoliques</a>" & _
                      " <img src='" & chemin_ferme & "' border='0' width='10' height='10' /><a href = '#*APO_" & lst_formes & "' title = 'Apocryphes du NT'>Apocryphes du NT</a>" & _
                      " <img src='" & chemin_ferme & "' border='0' width='10' height='10' /><a href = '#*CAG_" & lst_formes & "' title = 'Corpus Auteurs Grecs (Homère, Hésiode, Platon, Xénophon, Aristophane, Thucydide, Sophocle, Démosthène, Athénagore, Epictète, Démosthène, Appollonius de Rhodes,Irénée, Clément Alexandrie, Eusèbe de Césarée, Théophile Antioche...)'>Corpus d'Auteurs Grecs</a>"
        End If


    End Sub
    ''' <summary>
    ''' Finds the unaccented beta code and Strong number of a Unicode word in the file for key 37,
    ''' using its first line that begins with "word,". When nothing matches, both outputs are left
    ''' as they were.
    ''' </summary>
    Public Sub BetaSansAccent_Depuis_MotUni(ByVal motuni As String, _
                                            ByRef betasansaccent As String, _
                                            ByRef strong As String)
        'Cette fonction permet d'obtenir un equivalent betacodesans accent ,strong depuis un mot_uni
        ' 19/12/14 ne fonctionne pas sur les mot_uni avec des accents 

        Dim pathlex As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(37), pathlex)
        Dim crlex As New StreamReader(pathlex)
        Dim lingrk As String = ""
        Dim entrouvee As Boolean = False
        '21/9/16
        If Right(motuni, 4) = "ομαι" Then
            motuni = Mid(motuni, 1, motuni.Length - 4) & "ω"
        End If
        Call fctNavigationGenerale.GrecUni_BetaSansAccents(motuni)
        Dim recherch As String = motuni & ","
        While crlex.Peek <> -1
            lingrk = crlex.ReadLine

            ' The trailing comma in the key makes the test match a whole first field, not a prefix
            ' of a longer word.
            If Left(lingrk, recherch.Length) = recherch Then
                entrouvee = True
                Exit While
            End If
        End While
        crlex.Close()
        If entrouvee Then
            ' betasansaccent is the first comma field, which is the search key itself without the
            ' comma, after Trim.
            betasansaccent = Mid(lingrk, 1, InStr(lingrk, ",") - 1)


            betasansaccent = Trim(betasansaccent)
            ' The Strong number is everything after the second comma: "abc,def,123" gives "123";
            ' with only one comma, it is everything after that comma.
            strong = Mid(lingrk, InStr(lingrk, ",") + 1, lingrk.Length)

            strong = Mid(strong, InStr(strong, ",") + 1, strong.Length)

            strong = Trim(strong)

        End If
    End Sub

    ''' <summary>
    ''' Looks up statistics lines for each form in the comma list mots, as built by
    ''' FormesUniGrecques_APartirDuLemmeBeta, in the file for key 220, and shows them in frmStats.
    ''' stats_formes is set only when at least one line matches.
    ''' </summary>
    Public Sub Stats_Formes_MotsGrecs(ByVal mots As String, _
                                      ByRef stats_formes As String, _
                                      ByRef path_image As String)
        '20/04/16
        mots = Mid(mots, 2, mots.Length)
        Dim paths_formes As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(220), paths_formes)
        Dim crstformes As New StreamReader(paths_formes)
        Dim lignest As String = ""
        Dim codstats As String = ""
        Dim nuplget As String = ""
        Dim letmfi() As String = mots.Split(",")
        While crstformes.Peek <> -1
            lignest = crstformes.ReadLine
            For j As Integer = LBound(letmfi) To UBound(letmfi)
                nuplget = letmfi(j)
                ' A line matches when it begins with the form followed by a space; every form is
                ' tested against every line, so a form listed twice adds its lines twice.
                If Left(lignest, nuplget.Length + 1) = nuplget & " " Then
                    nuplget = lignest
                    ' Spaces inside a matched line become commas, so "abc 12 3" is stored as
                    ' "abc,12,3", and the space-joined result splits back into one entry per line.
                    nuplget = Replace(nuplget, " ", ",")
                    codstats = codstats & " " & nuplget
                End If

            Next
        End While
        crstformes.Close()

        If codstats <> "" Then
            ' The leading space added by the first append is removed before the result is returned
            ' and split for display.
            codstats = Mid(codstats, 2, codstats.Length)

            stats_formes = codstats

            Dim leresultat() As String = codstats.Split(" ")
            Call frmStats.AfficherStats_Personnalise(leresultat, "stats_formes", mots, False)
        End If
    End Sub
    ''' <summary>
    ''' Collects the text after "motbeta;" from each matching line of the file for key 224 and
    ''' returns it in Unicode, joined by ", ". When no line matches, expressionsgrecques is left as
    ''' it was.
    ''' </summary>
    Public Sub Idiomes_Grecs(ByVal motbeta As String, _
                             ByRef expressionsgrecques As String)
        '18/05/15
        'Renvoie une liste d'idiomes grecs dans le cadre d'une requête hypertexte lancées par l'utilsiateur.

        Dim ext As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(CStr(224), ext)

        Dim crext As New StreamReader(ext)
        Dim ligne As String = ""
        Dim lignetrouve As String = ""
        While crext.Peek <> -1
            ligne = crext.ReadLine
            ' The prefix test is case-insensitive under Option Compare Text, and the ";" keeps a
            ' longer word that begins with motbeta from matching.
            If Left(ligne, motbeta.Length + 1) = motbeta & ";" Then
                lignetrouve = lignetrouve & vbCrLf & Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            End If
        End While
        crext.Close()

        If lignetrouve <> "" Then
            ' The two leading characters are the CrLf added before the first match; all matches
            ' are converted in one call, and the CrLf separators are then turned into ", ".
            expressionsgrecques = Mid(lignetrouve, 3, lignetrouve.Length)
            Call fctNavigationGenerale.BetaVersUnicodeGrec(expressionsgrecques, expressionsgrecques)

            expressionsgrecques = Replace(expressionsgrecques, vbCrLf, ", ")
        End If
    End Sub
End Module
