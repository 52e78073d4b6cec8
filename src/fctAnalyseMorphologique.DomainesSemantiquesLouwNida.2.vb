' Looks up lexical data in line-based text files whose paths come from
' fctNavigationGenerale.EmplacementDuFichier with a numeric code, and returns every result through
' ByRef parameters. Strong numbers are turned into part-of-speech text, LN domain numbers and
' domain names, Greek or Hebrew words and lists of related entries, and domain ranges are turned
' back into word lists. Each routine opens a StreamReader, scans from the top until a matching
' line or the end, and closes the reader before returning. LN numbers are turned into names by
' LN_Nombre_Domaine, and Strong numbers into words by MotUniGrec_Depuis_Strong or Strong_To_Uni.
' Option Compare Text makes =, Select Case and InStr without a compare argument case-insensitive.
Option Compare Text

Imports System.IO

Partial Module fctAnalyseMorphologique

    ''' <summary>
    ''' Takes the first line of file 103 that contains " Str &lt;strong&gt;;" or " Str
    ''' &lt;strong&gt;,". If no line matches, all three outputs are set to empty. Otherwise def
    ''' receives the whole line, genre the part-of-speech text, and domainehebreu the distinct LN
    ''' domain names found in that line.
    ''' </summary>
    Public Sub DomaineGrec_Vers_DomaineHebreu(ByVal strong As String, ByVal domainegrec As String,
                                              ByRef genre As String, ByRef domainehebreu As String, ByRef def As String)

        'recherche la définition et les transcriptions les plus répandues.
        '---------------------------------
        Dim emplacement_strong As String = ""
        fctNavigationGenerale.EmplacementDuFichier(103, emplacement_strong)
        Dim rech1 = " Str " & strong & ";"
        Dim rech2 = " Str " & strong & ","
        Dim Ligne_A_Lire As StreamReader
        Dim ls_sourcerlsl As String
        Dim HebreuLN_Nombre_precedent As String = ""
        Dim HebreuLN_Nombre As String = ""
        Dim HebreuLNNombrePrefixe As String = ""
        Dim domaine_hebreu As String = ""
        Dim domaine_hebreu_complet As String = ""
        Ligne_A_Lire = New StreamReader(emplacement_strong)
        ls_sourcerlsl = ""
        Dim strongtrouve As Boolean = False
        Do While Ligne_A_Lire.Peek <> -1
            ls_sourcerlsl = Ligne_A_Lire.ReadLine()
            ls_sourcerlsl = Replace(ls_sourcerlsl, "ï»¿", "")
            ' Requiring ";" or "," after the number keeps Strong 12 from matching a line for 123.
            If InStr(1, ls_sourcerlsl, rech1, vbTextCompare) <> 0 Or InStr(1, ls_sourcerlsl, rech2, vbTextCompare) <> 0 Then
                strongtrouve = True
                Exit Do
            End If
        Loop
        Ligne_A_Lire.Close()
        If strongtrouve = False Then
            def = ""
            genre = ""
            domainehebreu = ""
            Exit Sub
        End If
        def = ls_sourcerlsl


        ' Takes the text after the first ":". If there is none, InStr gives 0 and the whole line
        ' is kept; the remainder must contain a ";" for the next step.
        genre = Mid(ls_sourcerlsl, InStr(1, ls_sourcerlsl, ":", vbTextCompare) + 1, Len(ls_sourcerlsl))
        genre = Mid(genre, 1, InStr(1, genre, ";", vbTextCompare) - 1)
        genre = genre
        genre = Replace(genre, ";", ".")
        genre = Trim(genre)
        ' The order of these replacements matters. "n.pr." is handled before "n.", so "n.pr.masc."
        ' becomes "nom propre masculin " rather than "nom pr.masculin ". "art." is first reduced
        ' to "art", so it ends up as "article " like a bare "art".
        genre = Replace(genre, "copulative conj.", "conjonction de coordination ")
        genre = Replace(genre, "v.", "verbe")
        genre = Replace(genre, "and", "et")
        genre = Replace(genre, "cj.", "conjonction")
        genre = Replace(genre, "n.pr.", "nom propre ")
        genre = Replace(genre, "n.", "nom ")
        genre = Replace(genre, "masc.", "masculin ")
        genre = Replace(genre, "fem.", "féminin ")
        genre = Replace(genre, "neu.", "neutre ")
        genre = Replace(genre, "art.", "art")
        genre = Replace(genre, "art", "article ")
        genre = Replace(genre, "prep.", "préposition")
        genre = Replace(genre, "pt.", "particule")
        genre = Replace(genre, "vb.", "verbe ")
        genre = Replace(genre, "adj.", "adjectif ")
        genre = Replace(genre, "adv.", "adverbe ")

        ' Everything from the first "[" onwards is dropped from the part-of-speech text.
        If InStr(1, genre, "[") <> 0 Then
            genre = Mid(genre, 1, InStr(1, genre, "[") - 1)
        End If


        '----------------------------------------
        'trouver les traits de définition en hébreux

        ls_sourcerlsl = Replace(ls_sourcerlsl, "â€", vbCrLf)
        ' Splitting before each " LN " puts every LN reference at the start of its own line. The
        ' text is then saved to the path for code 23 and read back from that path line by line.
        ls_sourcerlsl = Replace(ls_sourcerlsl, " LN ", vbCrLf & "LN ")

        fctNavigationGenerale.EmplacementDuFichier(23, emplacement_strong)
        fctNavigationGenerale.EnregistreCeDocument(ls_sourcerlsl, emplacement_strong)
        Dim caracplus As String = ""
        Dim sousbloc_lignes As String = ""
        Dim domaine_hebreu_num As String = ""
        Dim c As Integer = 0

        Ligne_A_Lire = New StreamReader(emplacement_strong)
        Try
        Do While Ligne_A_Lire.Peek <> -1

            ls_sourcerlsl = Ligne_A_Lire.ReadLine()
            ls_sourcerlsl = Trim(ls_sourcerlsl)
            ' Only lines that begin with "LN " after trimming are used. The text before the first
            ' " LN " is skipped unless the line itself starts with one.
            If Left(ls_sourcerlsl, 3) = "LN " Then

                'nettoyer la ligne LN
                'LN 41.8-pers.-pl. = LN 41.8
                If InStr(1, ls_sourcerlsl, "-pers.", vbTextCompare) <> 0 Then
                    ' The line is cut at its first "-", so "LN 41.8-pers.-pl." gives "LN 41.8".
                    ls_sourcerlsl = Mid(ls_sourcerlsl, 1, InStr(1, ls_sourcerlsl, "-", vbTextCompare) - 1)
                    domaine_hebreu_num = ls_sourcerlsl
                Else
                    ' Keeps only digits, spaces, ".", "-", "L" and "N", case-insensitively, and
                    ' stops at the second space. For example, "LN 33.1 word" gives "LN 33.1 ",
                    ' which trims to "LN 33.1".
                    For g As Integer = 1 To Len(ls_sourcerlsl)
                        caracplus = Mid(ls_sourcerlsl, g, 1)
                        Select Case caracplus
                            Case "0" To "9", " ", ".", "-", "L", "N"
                                sousbloc_lignes = sousbloc_lignes & caracplus
                        End Select
                        If caracplus = " " Then
                            c = c + 1
                        End If
                        If c = 2 Then Exit For
                    Next
                    domaine_hebreu_num = Trim(sousbloc_lignes)
                End If
                ' The counter and buffer are reset for every LN line because they are declared
                ' outside the loop.
                c = 0
                sousbloc_lignes = ""

                'si la ligne ne finit pas par un chiffre, retirer le dernier mot
                If IsNumeric(Right(domaine_hebreu_num, 1)) = False Then
                    ' Reversing the string, cutting through its first space and reversing it back
                    ' drops the last word. If there is no space, InStr gives 0 and the value stays
                    ' unchanged.
                    domaine_hebreu_num = StrReverse(domaine_hebreu_num)
                    domaine_hebreu_num = domaine_hebreu_num
                    domaine_hebreu_num = Mid(domaine_hebreu_num, InStr(1, domaine_hebreu_num, " ") + 1, Len(domaine_hebreu_num))
                    domaine_hebreu_num = StrReverse(domaine_hebreu_num)
                End If

                ' "LN 41" becomes "41.1" and "LN 41.8" stays "41.8". In both cases the prefix
                ' before the dot is "41".
                HebreuLN_Nombre = Replace(domaine_hebreu_num, "LN", "")
                HebreuLN_Nombre = Trim(HebreuLN_Nombre)
                If InStr(1, HebreuLN_Nombre, ".") = 0 Then HebreuLN_Nombre = HebreuLN_Nombre & ".1"
                If InStr(1, HebreuLN_Nombre, ".") <> 0 Then
                    HebreuLNNombrePrefixe = Mid(HebreuLN_Nombre, 1, InStr(1, HebreuLN_Nombre, ".") - 1)
                End If

                ' The lookup runs only when the prefix differs from the first word of the domain
                ' name found last time.
                If HebreuLN_Nombre_precedent <> HebreuLNNombrePrefixe Then

                    LN_Nombre_Domaine(HebreuLN_Nombre, domaine_hebreu)

                    ' Duplicates are found by substring search, so a name already contained in the
                    ' list is not added again. A non-empty result always starts with vbCrLf.
                    If InStr(1, domaine_hebreu_complet, domaine_hebreu) = 0 Then
                        domaine_hebreu_complet = domaine_hebreu_complet & vbCrLf & domaine_hebreu
                    End If
                    ' domaine_hebreu must contain a space here. Otherwise Mid gets a negative
                    ' length and the exception leaves the method once Finally has closed the
                    ' reader.
                    HebreuLN_Nombre_precedent = Mid(domaine_hebreu, 1, InStr(1, domaine_hebreu, " ") - 1)

                End If

            End If

        Loop
        Finally
            Ligne_A_Lire.Close()
        End Try
        domainehebreu = domaine_hebreu_complet
    End Sub

    ''' <summary>
    ''' Reads file 104 when etendue is "AT" and file 105 otherwise. For each line that starts with
    ''' "&lt;strong&gt;;" and contains no "etc", it takes the domain after the first ";", cut at any
    ''' "-". lst_domaines and premier_domaine are not reset, so they carry over whatever the caller
    ''' passed in. Errors while reading are logged, and everything collected so far is kept.
    ''' </summary>
    Public Sub Domaine_Semantique_Depuis_Strong(ByVal etendue As String, ByVal strong As String, ByRef premier_domaine As String, ByRef lst_domaines As String, ByRef tabl_noms_domaines() As String)
        Dim ls_chemin As String = ""
        If etendue = "AT" Then
            fctNavigationGenerale.EmplacementDuFichier(104, ls_chemin)
        Else
            fctNavigationGenerale.EmplacementDuFichier(105, ls_chemin)
        End If
        If strong = "1285" Then
            strong = strong
        End If
        Dim Ligne_A_Lire As StreamReader
        Dim ls_sourcerlsl, ls_domaine, lst_domaine_uni, lst_noms_domaines_uni As String
        Ligne_A_Lire = New StreamReader(ls_chemin)
        ls_sourcerlsl = ""
        ls_domaine = ""
        lst_domaine_uni = ""
        lst_noms_domaines_uni = ""
        Try

            Do While Ligne_A_Lire.Peek <> -1
                ls_sourcerlsl = Ligne_A_Lire.ReadLine()
                ' Comparing "<strong>;" at the start of the line keeps "12" from matching a line
                ' that begins "123;".
                If Left(ls_sourcerlsl, strong.Length + 1) = strong & ";" AndAlso InStr(ls_sourcerlsl, "etc", vbTextCompare) = 0 Then
                    ls_domaine = Mid(ls_sourcerlsl, InStr(ls_sourcerlsl, ";") + 1, ls_sourcerlsl.Length)
                    If InStr(ls_domaine, "-") <> 0 Then
                        ls_domaine = Mid(ls_domaine, 1, InStr(ls_domaine, "-") - 1)
                    End If
                    ' Every entry in lst_domaines ends with "|". Putting "|" in front of the whole
                    ' list lets "|57|" match in "|33|57|" without matching "157".
                    If InStr("|" & lst_domaines, "|" & ls_domaine & "|", vbTextCompare) = 0 Then
                        lst_domaines = lst_domaines & ls_domaine & "|"
                        If premier_domaine = "" Then
                            ' premier_domaine is set only if it is still empty, which means the
                            ' first new domain of the first call that fills it.
                            premier_domaine = ls_domaine
                        End If
                        lst_domaine_uni = ""
                        LN_Nombre_Domaine(ls_domaine, lst_domaine_uni)
                        ' Names are added in the same order as the domains in lst_domaines, one
                        ' entry per domain, each ending with "|".
                        lst_noms_domaines_uni = lst_noms_domaines_uni & lst_domaine_uni & "|"
                    End If
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)
        Finally
            Ligne_A_Lire.Close()
        End Try
        Try
            lst_domaines = Trim(lst_domaines)
            ' Because of the trailing "|", the array always ends with an empty element. With no
            ' match at all it holds a single empty string.
            tabl_noms_domaines = lst_noms_domaines_uni.Split("|"c)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)
        End Try
    End Sub


    'cette fonction sert a trouver tous les lemmes d'un domaine semantique
    Public Sub LemmesGrecs_Depuis_DomaineLN(ByVal ln As String, ByVal valmin As String _
                                            , ByVal valmax As String, ByVal toutprendre As Boolean, _
                                            ByRef lst_mots As String, ByRef lst_strong As String)

        Dim emplacement_strongmod As String = ""
        ' Reads file 107. The part of each line before its first ";" is the LN code, and the field
        ' between the first and second ";" is a Strong number or "-".
        fctNavigationGenerale.EmplacementDuFichier(107, emplacement_strongmod)

        Dim i, j As Integer
        Dim ls_ligne As String
        i = Val(valmin)
        j = Val(valmax)

        Dim mot_adetruire, strongsearch As String
        mot_adetruire = ""
        strongsearch = ""
        Dim ln1, domainegrec As String
        ln1 = ""
        domainegrec = ""

        ' The prefix keeps its dot: "41.8" gives "41.". Without a dot it is empty and every line
        ' with a ";" passes the test below.
        ln1 = Mid(ln, 1, InStr(ln, "."))

        Dim sr_strongmod As StreamReader
        sr_strongmod = New StreamReader(emplacement_strongmod)
        ls_ligne = ""
        Try

        Do While sr_strongmod.Peek <> -1

            ls_ligne = sr_strongmod.ReadLine
            mot_adetruire = ls_ligne

            If InStr(ls_ligne, ";") <> 0 AndAlso Left(Mid(ls_ligne, 1, InStr(ls_ligne, ";") - 1), ln1.Length) = ln1 Then

                ' All dots are removed before the number is read. "41.12;..." gives i = 4112, so
                ' valmin and valmax are compared with the code written without dots.
                ls_ligne = Replace(ls_ligne, ".", "")

                ls_ligne = Mid(ls_ligne, 1, InStr(ls_ligne, ";") - 1)
                i = Val(ls_ligne)

                If toutprendre = False Then

                    ' In range mode only codes from valmin to valmax inclusive are kept. The
                    ' strings are converted to numbers for the comparison.
                    If i <= valmax AndAlso i >= valmin Then

                        strongsearch = Mid(mot_adetruire, InStr(mot_adetruire, ";") + 1, mot_adetruire.Length)
                        strongsearch = Mid(strongsearch, 1, InStr(strongsearch, ";") - 1)
                        domainegrec = strongsearch
                        ' A "-" in the Strong field means there is no entry, so the line is
                        ' skipped.
                        If strongsearch = "-" Then
                        Else
                            ' strongsearch goes in holding the Strong number and comes back
                            ' holding the word if one is found. If not, it keeps the number, and
                            ' that number is what gets listed.
                            MotUniGrec_Depuis_Strong(domainegrec, strongsearch)
                            ' lst_mots is space-separated. The padding spaces make only whole
                            ' words count as duplicates. lst_strong grows only together with
                            ' lst_mots.
                            If InStr(lst_mots & " ", " " & strongsearch & " ") = 0 Then
                                ' In range mode the line must start with the prefix; the test
                                ' above already requires this.
                                If Left(mot_adetruire, ln1.Length) = ln1 Then
                                    lst_mots = lst_mots & " " & strongsearch
                                    lst_strong = lst_strong & " " & domainegrec
                                End If
                            End If
                        End If
                    End If

                Else

                    ' Unrestricted mode uses the same extraction and deduplication but ignores the
                    ' numeric range.
                    strongsearch = Mid(mot_adetruire, InStr(mot_adetruire, ";") + 1, mot_adetruire.Length)
                    strongsearch = Mid(strongsearch, 1, InStr(strongsearch, ";") - 1)
                    domainegrec = strongsearch
                    If strongsearch = "-" Then
                    Else

                        MotUniGrec_Depuis_Strong(domainegrec, strongsearch)
                        If InStr(lst_mots & " ", " " & strongsearch & " ") = 0 Then

                            lst_mots = lst_mots & " " & strongsearch
                            lst_strong = lst_strong & " " & domainegrec
                        End If

                    End If
                End If
            End If

        Loop
        Finally
            sr_strongmod.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Finds the first line of file 37 that ends with ", &lt;strong&gt;" and returns its second
    ''' comma-separated field, trimmed. For "a, b, 12" with strong "12" the result is "b". If no
    ''' line matches, motuni keeps its incoming value.
    ''' </summary>
    Sub MotUniGrec_Depuis_Strong(ByVal strong As String, ByRef motuni As String)
        Dim chemin_bdd As String = ""
        fctNavigationGenerale.EmplacementDuFichier(37, chemin_bdd)
        Dim LignelireStrong As StreamReader
        LignelireStrong = New StreamReader(chemin_bdd)
        Dim ls_sourcerlsl As String = ""
        Dim strongtrouve As Boolean = False

        ' This ending rewrite runs before the lookup. It only lasts when no line matches, because
        ' a match overwrites motuni.
        If Right(motuni, 4) = "ομαι" Then
            motuni = Mid(motuni, 1, motuni.Length - 4) & "ω"
        End If

        Do While LignelireStrong.Peek <> -1
            ls_sourcerlsl = LignelireStrong.ReadLine()
            If Right(ls_sourcerlsl, strong.Length + 2) = ", " & strong Then strongtrouve = True : Exit Do
        Loop
        LignelireStrong.Close()

        If strongtrouve = True Then
            motuni = Mid(ls_sourcerlsl, InStr(ls_sourcerlsl, ",") + 1, ls_sourcerlsl.Length)
            motuni = Mid(motuni, 1, InStr(motuni, ",") - 1)
            motuni = Trim(motuni)
        End If

    End Sub

    ''' <summary>
    ''' Reverse lookup in file 37: finds the first line that contains ", &lt;word&gt;," and returns
    ''' the text after its second comma. For "a, b, 12" with motuni "b" the result is "12". motuni
    ''' is trimmed in place, and strong is unchanged when nothing matches.
    ''' </summary>
    Public Sub Strong_Depuis_MotUniGrec(ByRef strong As String, ByRef motuni As String)
        Dim chemin_bdd As String = ""
        fctNavigationGenerale.EmplacementDuFichier(37, chemin_bdd)
        Dim LignelireStrong As StreamReader
        LignelireStrong = New StreamReader(chemin_bdd)
        Dim ls_sourcerlsl As String = ""
        Dim strongtrouve As Boolean = False
        motuni = Trim(motuni)

        Do While LignelireStrong.Peek <> -1

            ls_sourcerlsl = LignelireStrong.ReadLine()
            ' The lowercase comparison repeats the case-insensitive match that Option Compare Text
            ' already gives InStr.
            If InStr(ls_sourcerlsl, ", " & motuni & ",") <> 0 Or InStr(ls_sourcerlsl.ToLower, ", " & motuni.ToLower & ",") <> 0 Then
                strongtrouve = True

                Exit Do
            End If

        Loop
        LignelireStrong.Close()

        If strongtrouve = True Then
            strong = Mid(ls_sourcerlsl, InStr(ls_sourcerlsl, ",") + 1, ls_sourcerlsl.Length)
            strong = Mid(strong, InStr(strong, ",") + 1, strong.Length)
            strong = Trim(strong)
        End If

    End Sub


    ''' <summary>
    ''' !!!!le champ motuni doit contenir un mot grec déjà prêt à être analysé
    ''' cette méthode la carte des mots grecs creer une liste de mots grecs lié à un strong
    ''' </summary>
    Public Sub TrouverDerives_Strong(ByRef langue As String, ByRef motuni As String, ByRef strong As String, ByRef lst_strong As String,
                                         ByRef lst_mots As String)

        ' Hebrew uses list file 109 and reference prefix "H", and any other language uses file 110
        ' and "G". An empty strong is first derived from motuni by the matching analysis routine.
        Dim emplacement_StrongList As String = ""
        Dim let_type_langue As String = ""

        If langue = "hébreu" Then

            '--------fonctionnel----------------
            fctNavigationGenerale.EmplacementDuFichier(109, emplacement_StrongList)
            let_type_langue = "H"
            '--------------------------------------
            If strong = "" Then
                AnalyseMotHebreu_Strong(motuni, "", "", strong, "", "", "")
            End If

        Else

            If strong = "" Then AnalyseMotGrec_Strong(motuni, "", "", strong, "", "", "")

            '-----fonctionnel------
            fctNavigationGenerale.EmplacementDuFichier(110, emplacement_StrongList)
            let_type_langue = "G"
            '--------------------------------------

        End If

        Dim str_par_strongdansleslis As StreamReader
        str_par_strongdansleslis = New StreamReader(emplacement_StrongList)
        Dim ls_lignetestee As String = ""
        Dim ls_iddecomp As String
        ls_iddecomp = ""

        '----------------creation des dérivés---------------------

        If strong <> "" Then
            ' The base Strong number and its word are added directly, with no separator in front.
            ' SuppressionChiffres is then applied to the whole lst_mots.
            lst_strong = lst_strong & strong
            Strong_To_Uni(langue, strong, motuni)
            lst_mots = lst_mots & motuni
            fctNavigationGenerale.SuppressionChiffres(lst_mots)
        End If
        Try
            Do While str_par_strongdansleslis.Peek <> -1

                ls_lignetestee = str_par_strongdansleslis.ReadLine()
                If InStr(ls_lignetestee, "@") <> 0 Then
                    ' A line containing "@" starts a new entry. Its id, the text from the second
                    ' character on, is kept for the "Related Word" lines that follow.
                    ls_iddecomp = Mid(ls_lignetestee, 2, ls_lignetestee.Length)
                End If
                ' The added space lets a reference at the end of the line match "G12 ", and the
                ' same space keeps "G12" from matching "G123".
                ls_lignetestee = ls_lignetestee & " "
                If InStr(ls_lignetestee, "Related Word") <> 0 And InStr(ls_lignetestee, let_type_langue & strong & " ") <> 0 Then

                    ' One more leading character is removed from the entry id before it is looked
                    ' up as a Strong number.
                    Strong_To_Uni(langue, Mid(ls_iddecomp, 2, ls_iddecomp.Length), motuni)
                    ' Spaces are changed to "-" so that each word stays a single token in the
                    ' space-separated lst_mots.
                    motuni = Replace(motuni, " ", "-")
                    lst_mots = lst_mots & " " & motuni
                    lst_strong = lst_strong & " " & Trim(Mid(ls_iddecomp, 2, ls_iddecomp.Length))
                    ' Clearing motuni matters because Strong_To_Uni leaves it unchanged when it
                    ' finds nothing. Without this, the previous word would be listed again.
                    motuni = ""
                End If

            Loop

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)
        Finally
            str_par_strongdansleslis.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Looks up a Strong number in file 14 for Hebrew or file 15 otherwise. uni receives the field
    ''' between the first and second ";" of the first matching line, for example "word" from
    ''' "#0012;word;...". uni is unchanged when nothing matches.
    ''' </summary>
    Sub Strong_To_Uni(ByVal langue As String, ByVal strong As String, ByRef uni As String)
        Dim EmplacementBDD_Traduction As String = ""
        If langue = "hébreu" Then
            fctNavigationGenerale.EmplacementDuFichier(14, EmplacementBDD_Traduction)
        Else
            fctNavigationGenerale.EmplacementDuFichier(15, EmplacementBDD_Traduction)
        End If
        Dim Ligne_A_Lire As StreamReader
        Ligne_A_Lire = New StreamReader(EmplacementBDD_Traduction)
        Dim ls_sourcerlsl As String = ""
        Dim strongtrouve As Boolean = False

        ' These checks run one after another. After padding, the length is 6, so only one of them
        ' fires: "12" becomes "#0012;". Numbers of four or more characters are searched as they
        ' are, without "#" or ";".
        If strong.Length = 1 Then
            strong = "#000" & strong & ";"
        End If

        If strong.Length = 2 Then
            strong = "#00" & strong & ";"
        End If

        If strong.Length = 3 Then
            strong = "#0" & strong & ";"
        End If
        Try

            Do While Ligne_A_Lire.Peek <> -1 And strongtrouve = False

                ls_sourcerlsl = Ligne_A_Lire.ReadLine
                ' A line matches if the key appears anywhere in it, not just at the start.
                If Left(ls_sourcerlsl, strong.Length) = strong Or InStr(ls_sourcerlsl, strong) <> 0 Then
                    strongtrouve = True
                    Exit Do
                End If
            Loop


        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)
        Finally
            Ligne_A_Lire.Close()
        End Try

        If strongtrouve = True Then
            ls_sourcerlsl = Mid(ls_sourcerlsl, InStr(ls_sourcerlsl, ";") + 1, ls_sourcerlsl.Length)
            uni = Mid(ls_sourcerlsl, 1, InStr(ls_sourcerlsl, ";") - 1)
        End If

    End Sub

End Module
