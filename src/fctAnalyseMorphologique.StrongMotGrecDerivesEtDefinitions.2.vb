' Suggests Strong-numbered Hebrew and Greek words for a French term, and gathers definitions,
' related words and Greek derivatives by reading semicolon-separated text files whose paths come
' from EmplacementDuFichier. Results go back through ByRef parameters as delimited strings.
' DefinitionFr_To_SuggestionsMotsHebreuxGrecs scans one file for lines containing the term, and
' for each match calls Definition_Strong_Simplifiee, which fills the Unicode word through
' Strong_To_Uni and, for Greek, replaces the definition through Definition_Strong_NT.
' EquivalentsHebreuxGrec lists the entries under a zero-padded number, and RacinesGrecques_BP
' collects a root line marked by "@" and the lines that follow it. With Option Compare Text,
' comparisons with "=" and InStr ignore case, while String.Contains stays case-sensitive. Every
' method opens its own StreamReader, closes it in Finally and sends exceptions to BP_Log instead
' of raising them.
Option Compare Text

Imports System.Data.OleDb
Imports System.IO
Imports System.IO.File

Partial Module fctAnalyseMorphologique

    'Objectif : Donner des suggestions de mots hébreux ou grecs basés sur la définition en Français
    Public Sub DefinitionFr_To_SuggestionsMotsHebreuxGrecs(ByVal def_fr As String, ByRef lst_mots As String, ByRef lst_strong As String, ByRef lst_defs As String)

        'Stoper si aucune définition
        If def_fr = "-" Then
            ' A definition of "-" disables frmRTF.Equivalents and returns at once, so the ByRef
            ' lists keep the values the caller passed in.
            frmRTF.Equivalents.Enabled = False
            Exit Sub
        End If

        'Mise en minuscules de la définition
        def_fr = def_fr.ToLower
        ' The message shows the lowercased term before its article is removed. Refresh repaints
        ' the form so the message is visible during the synchronous scan below.
        frmMain.Infos2.Text = "Recherche de mots contenant le terme '" & def_fr & "'..."
        frmMain.Refresh()

        'Supression des articles dans la définition
        If Left(def_fr, 4) = "une " Then def_fr = Mid(def_fr, 5, def_fr.Length)
        ' Each test runs on the already shortened string, so the order matters: "de l'eau" becomes
        ' "l'eau" and not "eau", because the "l'" test comes before the "de " test. Mid with a
        ' length past the end simply returns the rest of the string.
        If Left(def_fr, 3) = "un " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 3) = "le " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 3) = "la " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 4) = "les " Then def_fr = Mid(def_fr, 5, def_fr.Length)
        If Left(def_fr, 2) = "s'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "c'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "d'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "j'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "l'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "m'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "n'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 2) = "t'" Then def_fr = Mid(def_fr, 3, def_fr.Length)
        If Left(def_fr, 4) = "des " Then def_fr = Mid(def_fr, 5, def_fr.Length)
        If Left(def_fr, 3) = "au " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 3) = "de " Then def_fr = Mid(def_fr, 4, def_fr.Length)
        If Left(def_fr, 3) = "du " Then def_fr = Mid(def_fr, 4, def_fr.Length)

        'Declaration des variables
        Dim ligne_strong As String = ""
        ' EmplacementDuFichier puts the dictionary path into ligne_strong through its ByRef
        ' argument. The reader opened below is closed in the Finally block.
        EmplacementDuFichier(114, ligne_strong)
        Dim ligne As String = ""
        Dim dico As StreamReader = New StreamReader(ligne_strong)
        Dim num_strong As String = ""
        Dim mot_uni As String = ""
        Dim def As String = ""
        Dim mot_strong As String = ""
        Dim langue As String = ""
        Dim ligne_trimmed As String = ""

        ' All inner whitespace is removed, so a multi-word term such as "eau vive" is searched for
        ' as the single token "eauvive".
        def_fr = Trim(def_fr)
        def_fr = Replace(def_fr, " ", "")
        def_fr = Replace(def_fr, vbCrLf, "")
        def_fr = Replace(def_fr, vbLf, "")
        def_fr = Replace(def_fr, Chr(9), "")
        def_fr = Replace(def_fr, ChrW(160), "")

        'Recherche de definitions
        Try
            Do While dico.Peek <> -1

                'Extraction d'une ligne
                ligne = dico.ReadLine
                ligne_trimmed = ligne

                'Nettoyage du texte à comparer
                ligne_trimmed = Replace(ligne, ",", " ")
                ligne_trimmed = Replace(ligne_trimmed, ".", " ")
                ligne_trimmed = Replace(ligne_trimmed, ";", " ")
                ligne_trimmed = Replace(ligne_trimmed, ".", " ")
                ligne_trimmed = Replace(ligne_trimmed, "(", " ")
                ligne_trimmed = Replace(ligne_trimmed, ")", " ")
                ligne_trimmed = Replace(ligne_trimmed, ";", " ")
                ligne_trimmed = Replace(ligne_trimmed, ":", " ")
                ligne_trimmed = Replace(ligne_trimmed, "[", " ")
                ligne_trimmed = Replace(ligne_trimmed, "]", " ")
                ligne_trimmed = ligne_trimmed.ToLower

                ' A line matches when the term appears between spaces, or anywhere followed by a
                ' space. The second test also matches the term at the start of a line or at the
                ' end of a longer word: "eau" matches "peau ".
                If ligne_trimmed.Contains((" " & Trim(def_fr) & " ")) Or InStr(ligne_trimmed, (Trim(def_fr) & " ")) <> 0 Then

                    'Extraction de la définition
                    mot_strong = Mid(ligne, 1, (InStr(ligne, ";") - 1))

                    ' mot_strong is the text before the first ";" of the raw line, for example
                    ' "H4325". A leading H selects Hebrew and anything else selects Greek, and
                    ' num_strong keeps the digits without the letter. A matching line with no ";"
                    ' makes Mid throw, which ends the scan through the Catch.
                    If Mid(mot_strong, 1, 1) = "H" Then
                        langue = "hébreu"
                    Else
                        langue = "grec"
                    End If

                    num_strong = Mid(mot_strong, 2, mot_strong.Length)

                    'Extraction de la définition
                    Definition_Strong_Simplifiee(langue, num_strong, mot_uni, def, False)

                    'Ajout unique du mot dans les listes
                    If InStr(lst_strong, (", " & mot_strong & " ")) = 0 Then
                        ' Duplicates are detected by searching for ", H4325 " in lst_strong. The
                        ' trailing space stops an existing "H4325" from hiding a new "H43".
                        ' Definitions end with "|" and words are joined with ", ".
                        lst_defs = lst_defs & def.ToString & "|"
                        lst_mots = lst_mots & ", " & mot_uni
                        lst_strong = lst_strong & ", " & mot_strong & " "
                    End If

                    'Préparation à la prochaine définition
                    num_strong = ""
                    ' These are cleared because Definition_Strong_Simplifiee leaves motuni and
                    ' definition untouched when a Hebrew number is not found, so the next match
                    ' would otherwise reuse the previous values.
                    mot_uni = ""
                    def = ""
                End If
            Loop

        Catch ex As Exception
            ' The first exception ends the scan. The entries gathered so far are still finalized
            ' below.
            BP_Log(ex.Message.ToString)
        Finally

            'Fermer le document original
            dico.Close()
        End Try

        'Finalisation des résultats
        If lst_mots <> "" Then lst_mots = Mid(lst_mots, 3, lst_mots.Length)
        ' The leading ", " is removed from the word list. In the number list all spaces also go:
        ' ", H1 , G2 " becomes "H1 , G2 ", then "H1 ,G2 ", then "H1,G2".
        If lst_strong <> "" Then
            lst_strong = Mid(lst_strong, 3, lst_strong.Length)
            lst_strong = Replace(lst_strong, ", ", ",")
            lst_strong = Replace(lst_strong, " ", "")
        End If

        ' Each definition was followed by "|". Spaces before a separator and the final separator
        ' are removed, so "a |b|" becomes "a|b".
        If lst_defs <> "" Then
            lst_defs = Trim(lst_defs)
            lst_defs = Replace(lst_defs, " |", "|")
            lst_defs = Mid(lst_defs, 1, (lst_defs.Length - 1))
        End If

        'Reinitialiser la barre d'infos
        frmMain.Infos2.Text = ""
    End Sub

    ''' <summary>
    ''' Finds the first line containing "H&lt;n&gt;;" or "G&lt;n&gt;;" and also reads the line after
    ''' it. The definition is built from the text after the first "-" of that line and the text
    ''' after the first ";" of the next one. When defcomplete is False, only the part before the
    ''' first comma is kept. For Greek, the result is then replaced by the text from
    ''' Definition_Strong_NT.
    ''' </summary>
    Public Sub Definition_Strong_Simplifiee(ByVal langue As String, ByVal strong As String, ByRef motuni As String, ByRef definition As String, ByRef defcomplete As Boolean)

        'Definition d'un mot sans balise

        'Verifier l'emplacement du dico
        Dim ligne_strong As String = ""
        EmplacementDuFichier(115, ligne_strong)

        'Ouverture du fichier avec comme TEXT
        Dim deb As StreamReader = New StreamReader(ligne_strong)

        'Declarer les variables
        Dim ligne1 As String = ""
        Dim ligne2 As String = ""
        Dim danslefichier As Boolean = False

        'Trimmer en "G…" ou "H…" le strong passé en argument de fonction
        If langue = "hébreu" Then
            ' The trailing ";" stops "G12;" from matching a line for "G123;". Greek number "25"
            ' becomes "G25;".
            strong = "H" & strong & ";"
        Else
            strong = "G" & strong & ";"
        End If

        'Rechercher la définition
        Try
            ' The loop stops at the first line containing the key. ligne2 is the line after it, or
            ' Nothing at the end of the stream, which Trim later turns into "".
            Do While deb.Peek <> -1 And Not danslefichier
                ligne1 = deb.ReadLine
                If ligne1.Contains(strong) Then
                    danslefichier = True
                    ligne2 = deb.ReadLine
                    Exit Do

                End If
            Loop

        Catch ex As Exception
            ' A read error is logged and the reader is still closed. danslefichier then tells
            ' whether the entry was reached.
            BP_Log(ex.Message.ToString & vbCrLf)
        Finally
            deb.Close()
        End Try

        'Le strong a t'il été trouvé
        If danslefichier Then
            ' When the key is missing, motuni is left as it was, and so is definition for Hebrew.
            Try

                'Déclarer la définition
                '---------------------------------------------------

                'Concigner la définition
                ligne1 = Mid(ligne1, (InStr(ligne1, "-") + 1), ligne1.Length)

                'Nettoyer la première définition
                ligne1 = Trim(ligne1)
                ' If ligne1 has no "-", InStr returns 0 and Mid starts at 1, so the whole line is
                ' kept. One trailing ",", ";" or "." is removed by each test, in that order, so
                ' "abc;." becomes "abc;".
                SuppressionChiffres(ligne1)
                ligne1 = Replace(ligne1, "(", "")
                ligne1 = Replace(ligne1, ")", "")
                ligne1 = Replace(ligne1, "...", "")
                ligne1 = Replace(ligne1, "\", "")
                If Right(ligne1, 1) = "," Then ligne1 = Mid(ligne1, 1, (ligne1.Length - 1))
                If Right(ligne1, 1) = ";" Then ligne1 = Mid(ligne1, 1, (ligne1.Length - 1))
                If Right(ligne1, 1) = "." Then ligne1 = Mid(ligne1, 1, (ligne1.Length - 1))

                'Nettoyer la deuxième définition
                ligne2 = Trim(ligne2)
                ' A leading parenthesised part of ligne2 is dropped through its first ")". The
                ' text up to the first ";" is dropped next, and if there is no ";" nothing is cut.
                If Left(ligne2, 1) = "(" Then ligne2 = Mid(ligne2, (InStr(ligne2, ")") + 1), ligne2.Length)
                ligne2 = Replace(ligne2, "(", "")
                ligne2 = Replace(ligne2, ")", "")
                ligne2 = Replace(ligne2, "...", "")
                ligne2 = Replace(ligne2, "\", "")
                ligne2 = Mid(ligne2, (InStr(ligne2, ";") + 1), ligne2.Length)
                If Right(ligne2, 1) = "," Then ligne2 = Mid(ligne2, 1, (ligne2.Length - 1))
                If Right(ligne2, 1) = ";" Then ligne2 = Mid(ligne2, 1, (ligne2.Length - 1))
                If Right(ligne2, 1) = "." Then ligne2 = Mid(ligne2, 1, (ligne2.Length - 1))

                'Compiler les deux définitions
                definition = Trim(ligne1) & " ; " & ligne2

                'Reduire simplifier la définition
                If Not defcomplete Then
                    ' The short form keeps only the first comma-separated part of ligne1, so "eau,
                    ' pluie" gives "eau".
                    definition = Trim(ligne1)
                    If InStr(definition, ",") <> 0 Then definition = (Mid(definition, 1, (InStr(definition, ",") - 1)))
                End If

                'Determiner le mot en Unicode
                strong = Mid(strong, 2, strong.Length)
                ' The key "G25;" becomes "25", so Strong_To_Uni receives the bare number.
                strong = Mid(strong, 1, (strong.Length - 1))
                Strong_To_Uni(langue, strong, motuni)

            Catch ex As Exception
                BP_Log(ex.Message.ToString)
            End Try
        End If

        'Mettre à jour la définition pour les grecs
        If langue = "grec" Then
            ' The Greek definition from Definition_Strong_NT is cut after its first two ";":
            ' "a;b;c;d" gives "c;d". The short form then keeps the text before the next ";", the
            ' next "," and any "«", which gives "c".
            Definition_Strong_NT(strong, definition)

            'Simplification de la définition
            definition = Mid(definition, (InStr(definition, ";") + 1), (definition.Length))
            definition = Mid(definition, (InStr(definition, ";") + 1), (definition.Length))
            If Not defcomplete Then
                If InStr(definition, ";") <> 0 Then definition = (Mid(definition, 1, (InStr(definition, ";") - 1)))
                If InStr(definition, ",") <> 0 Then definition = (Mid(definition, 1, (InStr(definition, ",") - 1)))
                If InStr(definition, "«") <> 0 Then definition = (Mid(definition, 1, (InStr(definition, "«") - 1)))
            End If
        End If

        'Exception
        definition = Replace(definition, ", ;", ";")
        ' The pair ", ;" left by joining the two parts collapses into ";". Apostrophes become
        ' backticks in every returned definition.
        definition = Replace(definition, "'", "`")

    End Sub

    ''' <summary>
    ''' Finds a line equal to the padded number, then reads each following line until a blank one.
    ''' Each line's number goes into lst_strong_equivalents, and numbers under five digits also add
    ''' a Unicode word, a link and one to nbre_equiv, which keeps counting from the caller's value.
    ''' </summary>
    Public Sub EquivalentsHebreuxGrec(ByVal langue As String, ByVal strong As String, ByVal motuni As String, ByRef lst_equivalents As String, ByRef lst_strong_equivalents As String, ByRef nbre_equiv As Integer, ByRef equiv_ref As String)

        'Déclaration des variables
        Dim equiv_ref_liens As String = ""
        Dim num_strong As String = ""
        Dim langue_chr As String = ""
        Dim ligne_strong As String = ""

        If langue = "hébreu" Then
            EmplacementDuFichier(116, ligne_strong)
            langue_chr = "H"
        Else
            EmplacementDuFichier(117, ligne_strong)
            langue_chr = "G"
        End If

        Dim dico As StreamReader = New StreamReader(ligne_strong)
        Dim trouve As Boolean = False
        Dim ligne As String = ""

        'Ajustement de la longueur du strong à chercher
        Select Case strong.Length
            ' Numbers are left-padded to five digits, so "25" becomes "00025". Numbers with five
            ' or more digits are left unchanged. The comparison is against the trimmed line.
            Case 1
                strong = "0000" & strong
            Case 2
                strong = "000" & strong
            Case 3
                strong = "00" & strong
            Case 4
                strong = "0" & strong
        End Select

        'Recherche des informations
        Try
            ' After the header is found, the inner loop also stops at the end of the stream,
            ' because ReadLine then returns Nothing and Nothing = "" is True in Visual Basic.
            Do While dico.Peek <> -1 And Not trouve
                ligne = dico.ReadLine
                ligne = Trim(ligne)
                If ligne = strong Then
                    trouve = True
                    Do
                        'Ajout de ce mot dans la liste des mots hebreux ou grecs apparentés
                        ligne = dico.ReadLine

                        'Analyse de la ligne récupérée
                        If ligne = "" Then Exit Do

                        'Nettoyage et préparation a la recherche
                        num_strong = ligne
                        ' Up to four leading zeros are stripped, so "00025" becomes "25" and
                        ' "00000" becomes "0". The number is added to the list even when it is too
                        ' long to get a word and a link.
                        SuppressionLettres(num_strong)
                        If Mid(num_strong, 1, 1) = "0" Then num_strong = Mid(num_strong, 2, num_strong.Length)
                        If Mid(num_strong, 1, 1) = "0" Then num_strong = Mid(num_strong, 2, num_strong.Length)
                        If Mid(num_strong, 1, 1) = "0" Then num_strong = Mid(num_strong, 2, num_strong.Length)
                        If Mid(num_strong, 1, 1) = "0" Then num_strong = Mid(num_strong, 2, num_strong.Length)
                        lst_strong_equivalents = lst_strong_equivalents & "," & Trim(num_strong)

                        'Le mot hebreux est-il trop long ?
                        If num_strong.Length < 5 Then

                            'Recherche du mot en unicode
                            Strong_To_Uni(langue, num_strong, motuni)

                            'Groupage de la liste de mots équivalents
                            lst_equivalents = lst_equivalents & "," & motuni
                            ' The link targets "#*STR_" plus the language letter and the number,
                            ' for example "#*STR_G25". motuni is ByVal, so Strong_To_Uni only
                            ' overwrites this method's copy.
                            equiv_ref_liens = equiv_ref_liens & ", <a href = '#*STR_" & langue_chr & num_strong & "' title = 'Etude de mot'>" & motuni & "</a>" 'liens cliquables pour les lexiques hebreux ou grec
                            nbre_equiv += 1
                        End If
                    Loop
                End If

            Loop

            dico.Close()

            'Extraction du premierd caractère qui est une virgule
            If trouve Then
                ' Each list starts with a comma, which is removed here. The link list started with
                ' ", ", so it keeps a leading space. equiv_ref is assigned only when the header
                ' line was found.
                lst_equivalents = Mid(lst_equivalents, 2, lst_equivalents.Length)
                lst_strong_equivalents = Mid(lst_strong_equivalents, 2, lst_strong_equivalents.Length)
                equiv_ref_liens = Mid(equiv_ref_liens, 2, equiv_ref_liens.Length)
                equiv_ref = equiv_ref_liens 'retourneur de la valeur pour l'extraction du déplacement dans la section "Etude de mots"
            End If

        Catch ex As Exception
            BP_Log(ex.Message.ToString)
        Finally

            'Fermer le dictionnaire
            dico.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Finds a Greek number's root in two passes: text search first, then a line scan that collects
    ''' the root line and every following line up to the next "@". The results are pipe-separated
    ''' lists, and nbre_derives gains one per derived line plus one at the end, even when nothing is
    ''' found.
    ''' </summary>
    Public Sub RacinesGrecques_BP(ByRef par_strong_ou_non As Boolean, ByRef motuni As String, ByVal strong As String, ByRef definition As String, ByRef lst_derives As String, ByRef lst_derives_strong As String, ByRef lst_defs_derives As String, ByRef nbre_derives As Integer)

        'Verfifier l'emplacement des dérivés grecs
        Dim derives_grecs As String = ""

        EmplacementDuFichier(118, derives_grecs)

        'Ouverture du fichier avec comme TEXT
        Dim deb As StreamReader = New StreamReader(derives_grecs)

        'Déclarer les variables
        Dim ligne1 As String = ""
        Dim derives_grecs_total As String = ""
        Dim danslefichier As Boolean = False
        Dim definition_root As String = ""
        Dim strong_derive As String = ""
        Dim definition_derive As String = ""
        Dim first_letter_in_derives As Boolean = False

        'Trouver les derives totaux du mot grec
        derives_grecs_total = deb.ReadToEnd

        ' Only the text ending five characters before "G<strong>;" is kept. Reversing it puts the
        ' nearest preceding "@" first, so the text after that "@", turned back and cut at its
        ' first ";", is the root's first field.
        If InStr(derives_grecs_total, ("G" & strong & ";")) <> 0 Then

            'Copier tout avant la ligne
            derives_grecs_total = Mid(derives_grecs_total, 1, (InStr(derives_grecs_total, ("G" & strong & ";"))) - 5)

            'Inverser l'article
            derives_grecs_total = StrReverse(derives_grecs_total)

            'Suprimer toutes les lignes superflues avant la racine
            definition_root = Mid(derives_grecs_total, 1, (InStr(derives_grecs_total, "@") - 1))
            definition_root = StrReverse(definition_root) 'reinverser le mot de la racine
            definition_root = Mid(definition_root, 1, (InStr(definition_root, ";") - 1))
            definition_root = definition_root
        End If


        'Fermer le document
        deb.Close()

        'Rechercher la définition
        Try
            'Re-ouverture du document
            deb = New StreamReader(derives_grecs)

            Do While deb.Peek <> -1 And Not first_letter_in_derives

                'Sauvegarder la ligne en cours dans le document
                ligne1 = deb.ReadLine

                ' When the number was not found, definition_root is still empty and this test
                ' looks for "@;". Because Contains is case-sensitive, the root must match exactly.
                If ligne1.Contains("@" & definition_root & ";") Then
                    danslefichier = True

                    'mentionner le mot racine
                    strong_derive = Mid(ligne1, 2, ligne1.Length)
                    ' For a line such as "@logos;a;G3056;parole", the root word is "logos". The
                    ' number is taken from the first ";G": "3056". The definition is the text
                    ' after the third ";": "parole".
                    strong_derive = Mid(strong_derive, 1, (InStr(strong_derive, ";") - 1))
                    lst_derives = lst_derives & "|" & strong_derive
                    strong = Mid(ligne1, InStr(ligne1, ";G"), ligne1.Length)
                    strong = Mid(strong, 3, strong.Length)
                    strong = Mid(strong, 1, (InStr(strong, ";") - 1))
                    lst_derives_strong = lst_derives_strong & "|" & strong

                    definition_derive = Mid(ligne1, (InStr(ligne1, ";") + 1), ligne1.Length)
                    definition_derive = Mid(definition_derive, (InStr(definition_derive, ";") + 1), definition_derive.Length)
                    definition_derive = Mid(definition_derive, (InStr(definition_derive, ";") + 1), definition_derive.Length)
                    lst_defs_derives = lst_defs_derives & "|" & definition_derive

                    ' Derived lines use the same layout without "@". The next "@" line is read and
                    ' ends both loops but is not added. Each derived line adds one to
                    ' nbre_derives.
                    While Not first_letter_in_derives And Not deb.Peek = -1
                        ligne1 = deb.ReadLine
                        If ligne1.Contains("@") Then
                            first_letter_in_derives = True
                            Exit While
                        End If

                        strong_derive = Mid(ligne1, 1, (InStr(ligne1, ";") - 1))
                        lst_derives = lst_derives & "|" & strong_derive

                        strong = Mid(ligne1, InStr(ligne1, ";G"), ligne1.Length)
                        strong = Mid(strong, 3, strong.Length)
                        strong = Mid(strong, 1, (InStr(strong, ";") - 1))
                        lst_derives_strong = lst_derives_strong & "|" & strong

                        definition_derive = Mid(ligne1, (InStr(ligne1, ";") + 1), ligne1.Length)
                        definition_derive = Mid(definition_derive, (InStr(definition_derive, ";") + 1), definition_derive.Length)
                        definition_derive = Mid(definition_derive, (InStr(definition_derive, ";") + 1), definition_derive.Length)
                        lst_defs_derives = lst_defs_derives & "|" & definition_derive
                        nbre_derives += 1
                    End While

                    Exit Do
                End If
            Loop

            deb.Close()
        Catch ex As Exception
            BP_Log(ex.Message.ToString)
        Finally
            deb.Close()
        End Try
        ' ChaineComplete receives a path only when the root was found.
        Dim ChaineComplete As String = ""

        If danslefichier Then

            'Enregistrement du mot decomposé et des fichiers associés
            Dim chainereduite As String = Replace((Mid(lst_derives, 2, lst_derives.Length)), "|", ", ")
            ' The word list "|a|b" becomes "a, b" and is passed to EnregistreCeDocument along with
            ' the path from EmplacementDuFichier.
            EmplacementDuFichier(121, ChaineComplete)

            EnregistreCeDocument(Trim(chainereduite), ChaineComplete)

            'Toiletage des removs de lignes inutiles
            lst_derives_strong = Mid(lst_derives_strong, 2, lst_derives_strong.Length)
            ' Each list built with a leading "|" loses it here, so the three lists line up index
            ' by index.
            If Mid(lst_derives, 1, 1) = "|" Then lst_derives = Mid(lst_derives, 2, lst_derives.Length)
            If Mid(lst_defs_derives, 1, 1) = "|" Then lst_defs_derives = Mid(lst_defs_derives, 2, lst_defs_derives.Length)
        End If

        'Ajout du mot de la racine dans le compteur
        nbre_derives += 1
    End Sub

End Module
