' Looks up Greek and Hebrew lexical data in text files whose paths come from EmplacementDuFichier,
' and returns results through ByRef strings. It covers the equivalents of a Strong number in the
' other language, Greek root families with their derivatives, usage counts of equivalents, the
' domains of a Strong number, and the lemma, Strong number, morphology code and short definition
' of an inflected Greek word. Each sub parses lines with InStr and Mid on ";"-separated fields,
' builds lists with a leading separator, and strips that separator at the end. Option Compare Text
' makes "=" and InStr comparisons case-insensitive, and the Strong and prefix matches rely on
' that. Most read errors are passed to BP_Log.
Option Compare Text
Imports System.IO.File
Partial Module fctAnalyseMorphologique
    ''' <summary>
    ''' Outputs are appended to the ByRef strings and the leading separator is then cut off, so the
    ''' caller must pass lst_equivalents, lst_strong_equivalents and equiv_ref empty, with
    ''' nbre_equiv at the starting count.
    ''' </summary>
    Public Sub EquivalentsHebreuxGrec(ByVal langue As String, ByVal strong As String, ByVal motuni As String, ByRef lst_equivalents As String, ByRef lst_strong_equivalents As String _
        , ByRef nbre_equiv As Integer, ByRef equiv_ref As String)
        '=== Lire le document, trouver les considérés grecs et les traduire en hébreux
        ' -- Paramètres
        Dim db As String = "", dbStrong As String = "", doc As String = ""
        ' -- Simplifier
        If langue = "hébreu" Then
            ' Any langue other than "hébreu" takes the Greek branch; dbStrong becomes the letter
            ' prefix used in the link anchors built below.
            EmplacementDuFichier(116, doc)
            dbStrong = "H"
        Else
            EmplacementDuFichier(117, doc)
            dbStrong = "G"
        End If
        Dim lire As New System.IO.StreamReader(doc)
        Dim trouve As Boolean = False, ligne As String = "", equiv As String = ""
        ' -- Remplir le Strong avec des zéros
        Select Case strong.Length()
            Case 1
                strong = "0000" & strong
            Case 2
                strong = "000" & strong
            Case 3
                strong = "00" & strong
            Case 4
                strong = "0" & strong
        End Select
        '*** Boucle principale
        Try
            ' The file holds a line with the padded Strong alone, followed by one equivalent per
            ' line up to a blank line; trouve stops the scan after the first matching block.
            While lire.Peek() <> -1 And trouve = False
                ligne = lire.ReadLine()
                ligne = Trim(ligne)
                If ligne = strong Then
                    trouve = True
                    Do
                        ' At end of file ReadLine returns Nothing, which equals "" in VB, so the
                        ' inner loop also ends there.
                        ligne = lire.ReadLine
                        If ligne = "" Then
                            Exit Do
                        End If
                        equiv = ligne
                        SuppressionLettres(equiv)
                        ' Up to four leading zeros are removed, one per test, e.g. "00430" gives
                        ' "430", while "00000" keeps its last "0".
                        If Mid(equiv, 1, 1) = "0" Then equiv = Mid(equiv, 2, equiv.Length)
                        If Mid(equiv, 1, 1) = "0" Then equiv = Mid(equiv, 2, equiv.Length)
                        If Mid(equiv, 1, 1) = "0" Then equiv = Mid(equiv, 2, equiv.Length)
                        If Mid(equiv, 1, 1) = "0" Then equiv = Mid(equiv, 2, equiv.Length)
                        ' Every equivalent goes into the Strong list, but only those under five
                        ' characters get a word, a link and a count, so this list can hold more
                        ' entries than nbre_equiv counts.
                        lst_strong_equivalents &= "," & Trim(equiv)
                        If equiv.Length < 5 Then
                            Strong_To_Uni(langue, equiv, motuni)
                            lst_equivalents &= "," & motuni
                            ' Builds an anchor quoted with Chr(39), e.g. prefix "H" and equivalent
                            ' "430" give href '#*STR_H430' around the word.
                            db &= ", " & "<a href = " & Chr(39) & "#*STR_" & dbStrong & equiv & Chr(39) & " title = " & Chr(39) & "Etude de mot" & Chr(39) & ">" & motuni & "</a>"
                            nbre_equiv += 1
                        End If
                    Loop
                End If
            End While
            lire.Close()
            ' The prefixes are only stripped when the Strong was found. db begins with ", ", so
            ' after this cut equiv_ref still starts with a space.
            If trouve Then
                lst_equivalents = Mid(lst_equivalents, 2, lst_equivalents.Length)
                lst_strong_equivalents = Mid(lst_strong_equivalents, 2, lst_strong_equivalents.Length)
                db = Mid(db, 2, db.Length)
                equiv_ref = db
            End If
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            lire.Close()
        End Try
    End Sub
    ''' <summary>
    ''' The root file is read twice, once whole to find the root word of the family that holds the
    ''' Strong, then line by line to collect that root and its derivatives. Root lines start with
    ''' "@" and the derivative lines below them have no "@".
    ''' </summary>
    Public Sub RacinesGrecques_BP(ByRef par_strong_ou_non As Boolean, ByRef motuni As String, ByVal strong As String, ByRef definition As String _
        , ByRef lst_derives As String, ByRef lst_derives_strong As String, ByRef lst_defs_derives As String, ByRef nbre_derives As Integer)
        ' -- Localiser le fichier
        Dim doc As String = ""
        EmplacementDuFichier(118, doc)
        Dim lire As New System.IO.StreamReader(doc)
        Dim ligne As String = "", trouve As Boolean = False, derivation_ As String = ""
        Dim derivation As String = "", deriv_strong As String = "", defs As String = "", debut_def As Boolean = False, fin_def As Boolean = False
        ' -- Rechercher le fichier
        derivation_ = lire.ReadToEnd
        ' The root word is the text after the last "@" before the match, taken up to the next ";".
        ' Reversing the text lets InStr find that nearest "@".
        If InStr(derivation_, "G" & strong & ";", CompareMethod.Text) <> 0 Then
            derivation_ = Mid(derivation_, 1, InStr(derivation_, "G" & strong & ";", CompareMethod.Text) - 5)
            derivation_ = StrReverse(derivation_)
            derivation = Mid(derivation_, 1, InStr(derivation_, "@", CompareMethod.Text) - 1)
            derivation = StrReverse(derivation)
            derivation = Mid(derivation, 1, InStr(derivation, ";", CompareMethod.Text) - 1)
            derivation = derivation
        End If
        lire.Close()
        ' -- Lire dans le fichier
        Try
            lire = New System.IO.StreamReader(doc)
            While lire.Peek() <> -1 And (fin_def = False)
                ligne = lire.ReadLine
                ' Only the first root line that contains "@" plus the root word and ";" is used,
                ' because fin_def also ends the outer loop.
                If ligne.Contains("@" & derivation & ";") Then
                    trouve = True
                    derivation = Mid(ligne, 2, ligne.Length)
                    derivation = Mid(derivation, 1, InStr(derivation, ";", CompareMethod.Text) - 1)
                    lst_derives &= "|" & derivation
                    ' -- Lire le Strong associé
                    strong = Mid(ligne, InStr(ligne, ";G", CompareMethod.Text), ligne.Length)
                    strong = Mid(strong, 3, strong.Length)
                    strong = Mid(strong, 1, InStr(strong, ";", CompareMethod.Text) - 1)
                    lst_derives_strong &= "|" & strong
                    ' -- Lire la définition
                    defs = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                    defs = Mid(defs, InStr(defs, ";", CompareMethod.Text) + 1, defs.Length())
                    defs = Mid(defs, InStr(defs, ";", CompareMethod.Text) + 1, defs.Length())
                    lst_defs_derives &= "|" & defs
                    '-- Creer la boucle secondaire qui lit toutes les lignes suivantes jusqu'à la prochaine racine
                    While fin_def = False And lire.Peek <> -1
                        ligne = lire.ReadLine
                        If ligne.Contains("@") Then
                            fin_def = True
                            Exit While
                        Else
                            ' -- Lire les dérivations
                            derivation = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                            lst_derives &= "|" & derivation
                            strong = Mid(ligne, InStr(ligne, ";G", CompareMethod.Text), ligne.Length)
                            strong = Mid(strong, 3, strong.Length)
                            strong = Mid(strong, 1, InStr(strong, ";", CompareMethod.Text) - 1)
                            lst_derives_strong &= "|" & strong
                            ' -- Lire la définition
                            defs = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                            defs = Mid(defs, InStr(defs, ";", CompareMethod.Text) + 1, defs.Length())
                            defs = Mid(defs, InStr(defs, ";", CompareMethod.Text) + 1, defs.Length())
                            lst_defs_derives &= "|" & defs
                            ' Only derivative lines are counted here. One more is added after the
                            ' search on every call, whether or not a root was found.
                            nbre_derives += 1
                        End If
                    End While
                End If
            End While
            lire.Close()
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            lire.Close()
        End Try
        Dim def_finale As String = ""
        If trouve = True Then
            ' The root and its derivatives are joined with ", " and saved to a document. In each
            ' returned list the root comes first, separated by "|".
            Dim lstd As String = Strings.Replace(Mid(lst_derives, 2, lst_derives.Length), "|", ", ")
            EmplacementDuFichier(121, def_finale)
            EnregistreCeDocument(Trim(lstd), def_finale)
            lst_derives_strong = Mid(lst_derives_strong, 2, lst_derives_strong.Length)
            If Mid(lst_derives, 1, 1) = "|" Then lst_derives = Mid(lst_derives, 2, lst_derives.Length)
            If Mid(lst_defs_derives, 1, 1) = "|" Then lst_defs_derives = Mid(lst_defs_derives, 2, lst_defs_derives.Length)
        End If
        ' -- Compter les dérivés
        nbre_derives += 1
    End Sub
    ''' <summary>
    ''' tabl_se holds Strong numbers that belong to the language opposite to langue. For each one,
    ''' the usage count in the counts file is paired with the word, and the "word,count" lines are
    ''' saved.
    ''' </summary>
    Public Sub Stats_EquivalentsHebreux(ByVal tabl_se() As Object, ByVal langue As Object)
        '=== Compter le nombre d'emplois des équivalents hébreux et les afficher
        ' -- Désactiver le bouton d'Affichage
        frmMain.btnStats.Enabled = False
        ' -- Choisir le type de langue
        Dim Type As String = ""
        ' Switches to the other language, since the equivalents of a Hebrew word are Greek and
        ' vice versa. The key prefix "@G" or "@H" is put before the Strong number.
        If langue = "hébreu" Then
            langue = "grec"
            Type = "@G"
        ElseIf langue = "grec" Then
            langue = "hebreu"
            Type = "@H"
        End If
        ' -- Lire le document contenant le nombre d'emplois
        Dim doc As String = ""
        EmplacementDuFichier(119, doc)
        Dim lire As New System.IO.StreamReader(doc)
        Dim ligne As String = "", Position As Integer = 0, doc_entier = ""
        doc_entier = lire.ReadToEnd()
        lire.Close()
        Dim code As String = "", emplois As String = "", liste_ As String = "", strong As String = ""
        Try
            For Position = LBound(tabl_se) To UBound(tabl_se)
                strong = tabl_se(Position)
                ' The count is the text after the first ":" that follows the key line, up to the
                ' end of that line. If a key is missing, InStr gives 0 and Mid raises an error, so
                ' nothing is saved and the button stays disabled.
                code = Mid(doc_entier, InStr(doc_entier, Type & strong & vbNewLine))
                emplois = Mid(code, InStr(code, ":", CompareMethod.Text) + 1, code.Length)
                emplois = Mid(emplois, 1, InStr(emplois, vbNewLine, CompareMethod.Text) - 1)
                emplois = Trim(emplois)
                ' Replaces the Strong number with its word, so each line reads "word,count".
                Strong_To_Uni(langue, strong, strong)
                liste_ &= vbNewLine & strong & "," & emplois
            Next
            ' Starting at 3 removes the leading vbNewLine, which is two characters long.
            liste_ = Mid(liste_, 3, liste_.Length)
            EmplacementDuFichier(58, doc)
            EnregistreCeDocument(liste_, doc)
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = "Afficher les différents emplois des équivalents hébreux"
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Lines of the file take the form "strong;domain-data". Each matching data part goes into
    ''' lst_ln, and its domain name goes into lst_noms_dom once. Errors are ignored.
    ''' </summary>
    Public Sub LN_Domaines_Depuis_StrongNT(ByVal strong As String, ByRef lst_ln As String, ByRef lst_noms_dom As String, ByRef tabl_ln() As String, ByRef tabl_noms_dom() As String)
        '=== Trouver les domaines associés au Strong
        Dim doc As String = ""
        EmplacementDuFichier(120, doc)
        Dim lire As New System.IO.StreamReader(doc)
        Dim ligne As String = "", nom_dom As String = ""
        ' -- Recherche
        Try
            While lire.Peek() <> -1
                ligne = lire.ReadLine
                ' The first ";" field must equal the Strong, without case distinction under Option
                ' Compare Text. A line without ";" is skipped.
                If InStr(ligne, ";", CompareMethod.Text) <> 0 AndAlso Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1) = strong Then
                    lst_ln &= "|" & Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                    LN_Nombre_Domaine(Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length), nom_dom)
                    ' Duplicates are skipped by a test on whole entries of the list.
                    If InStr(lst_noms_dom & "|", "|" & nom_dom & "|", CompareMethod.Text) = 0 Then _
                    lst_noms_dom &= "|" & nom_dom
                End If
            End While
        Catch ex As Exception
        Finally
            lire.Close()
        End Try
        ' -- Simplifier
        lst_noms_dom = Mid(lst_noms_dom, 2, lst_noms_dom.Length)
        ' With no match both lists are empty, and Split returns a single empty element rather than
        ' an empty array.
        tabl_noms_dom = lst_noms_dom.Split("|")
        lst_ln = Mid(lst_ln, 2, lst_ln.Length)
        tabl_ln = lst_ln.Split("|")
    End Sub
    ''' <summary>
    ''' Tries three lookups in turn. The first finds the word form in one file and reads the lemma
    ''' and morphology code. The second finds a line that starts with the form and reads the Strong
    ''' number and code. Then, if the lemma or the Strong is still missing, the Strong is looked up
    ''' in a third file and fallback definition sources are tried.
    ''' </summary>
    Public Sub AnalyseMotGrec_Strong_New(ByRef mot_accentue As String, ByRef mot_beta As String, ByRef mot_uni_sansaccents As String, ByRef strong As String, ByRef lemme_beta As String _
            , ByRef lemme_uni_sans_accents As String, ByRef definition As String, ByRef code As String)
        '/// Trouve le Strong et le code morphologique
        '/// Utilise le mot accentué par priorité sur le mot beta-code (double définition)
        ' ### Variables
        Dim doc As String = ""
        EmplacementDuFichier("83", doc)
        Dim lire As New System.IO.StreamReader(doc)
        Dim ligne As String = "", nouveau_doc As String = "", Trouve As Boolean = False
        Dim lemme_uni_accentue As String = "", betacode_robuste As String = ""
        ' -- Nettoyer espaces, etc. 
        Dim ma_bw As String = mot_accentue
        ma_bw = Strings.Replace(ma_bw, " ", "")
        ma_bw = Strings.Replace(ma_bw, vbTab, "")
        ma_bw = Strings.Replace(ma_bw, Chr(10), "")
        ma_bw = Strings.Replace(ma_bw, vbNewLine, "")
        ma_bw = Strings.Replace(ma_bw, Chr(13), "")
        mot_uni_sansaccents = mot_accentue
        ' -- Convertir l'unicode en betacode au besoin
        If mot_beta = "" Then
            mot_beta = mot_uni_sansaccents
            GrecUni_BetaSansAccents(mot_beta)
        End If
        If mot_beta = "" Then mot_beta = mot_accentue
        ' -- Enlever les accents de l'unicode
        GrecUni_BetaSansAccents(mot_uni_sansaccents)
        Dim betacode As String = Trim(mot_beta)
        betacode = Strings.Replace(betacode, " ", "")
        betacode = Strings.Replace(betacode, Chr(9), "")
        betacode = Strings.Replace(betacode, Chr(10), "")
        betacode = Strings.Replace(betacode, vbNewLine, "")
        betacode = Strings.Replace(betacode, Chr(13), "")
        '///
        BetaVersUnicodeGrec(mot_uni_sansaccents, mot_uni_sansaccents)
        '// TRAITER LES CAS DE FORMES « SPECIALES » 
        If Right(betacode, 1) = "s" Then
            betacode = Mid(betacode, 1, betacode.Length - 1) & "j"
        End If
        ' An "omai" ending is searched as "w", e.g. "erxomai" becomes "erxw".
        If Right(betacode, 4) = "omai" Then
            betacode = Mid(betacode, 1, betacode.Length - 4) & "w"
        End If
        Dim betacode_sansaccent As String = ""
        betacode_robuste = betacode
        ' -- Extraire les accents et accentuer les majuscules
        EnleverAccentsGrec_BetaCode(betacode_robuste)
        ' -- Tests
        If Trouve = False Then
            EmplacementDuFichier(81, doc)
            EmplacementDuFichier(81, doc)
            lire.Close()
            lire = New System.IO.StreamReader(doc)
            Try
                ' -- Ouvrir-lire
                While lire.Peek() <> -1
                    ligne = lire.ReadLine()
                    betacode_sansaccent = ligne
                    EnleverAccentsGrec_BetaCode(betacode_sansaccent)
                    ' String.Contains is ordinal and ignores Option Compare Text, so the lowercase
                    ' test adds case-insensitive matching.
                    If ligne.Contains(";" & betacode & ";") Or ligne.ToLower.Contains(";" & betacode.ToLower & ";") Then
                        Trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            Finally
                lire.Close()
            End Try
        End If
        If Trouve = True Then
            '// LIRE CE QUI n'EST PAS LE CODE POUR TROUVER LE STRONG ET LA DÉFINIITON
            lemme_beta = Mid(ligne, 2, ligne.Length)
            lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";", CompareMethod.Text) + 1, lemme_beta.Length)
            lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";", CompareMethod.Text) + 1, ligne.Length)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, ";", CompareMethod.Text) - 1)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, "@", CompareMethod.Text) - 1)
            Pb_Sigma_Final(lemme_beta)
            code = Mid(ligne, InStr(ligne, "@", CompareMethod.Text) + 1, ligne.Length)
            code = Strings.Replace(code, ";", "")
            ' -- Faire l'équivalence des orthographe anciennes 
            If Mid(code, code.Length, 1) = "j" Then code = Mid(code, 1, code.Length - 1) & "s"
            ' -- Lire le code morphologique si positif
            LireCodeMorph_BW(code, nouveau_doc)
            ' The caller's mot_accentue is overwritten with the Unicode form of the lemma.
            BetaVersUnicodeGrec(lemme_beta, mot_accentue)
            BetaVersUnicodeGrec(lemme_beta, lemme_uni_accentue)
            lemme_uni_sans_accents = lemme_uni_accentue
            GrecUni_BetaSansAccents(lemme_uni_sans_accents)
            BetaVersUnicodeGrec(lemme_beta, lemme_uni_sans_accents)
            frmMain.Info.Text = ma_bw.ToString & " < " & lemme_uni_accentue & " : " & code
            ' -- Trouver le Strong
            Strong_Depuis_BetaCode_BaseNT(lemme_beta, strong, definition)
            ' -- Lire le Strong associé. Le chercher dans la base Greek
            If definition = "" Then GoTo Suite2
            ' Keeps the text between the first and second ";" up to the first ",", e.g.
            ' "G3056;word, speech;x" gives "word".
            definition = Mid(definition, InStr(definition, ";", CompareMethod.Text) + 1, definition.Length)
            definition = Mid(definition, 1, InStr(definition, ";", CompareMethod.Text) - 1)
            definition = Trim(definition)
            If InStr(definition, ",", CompareMethod.Text) <> 0 Then definition = Mid(definition, 1, InStr(definition, ",", CompareMethod.Text) - 1)
            If InStr(definition, ";", CompareMethod.Text) <> 0 Then definition = Mid(definition, 1, InStr(definition, ";", CompareMethod.Text) - 1)
        End If
        ' This second lookup runs only when the first found nothing. A line like
        ' "logoj;3056;N-NSM" gives the Strong "3056" and the code "N-NSM".
        If Trouve = False Then
            EmplacementDuFichier("83", doc) : lire = New System.IO.StreamReader(doc)
            Try
                While lire.Peek() <> -1 And Trouve = False
                    ligne = lire.ReadLine()
                    If Left(ligne, betacode.Length() + 1) = betacode & ";" Then
                        Trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            Finally
                lire.Close()
            End Try
            If Trouve = True Then
                '// LIRE CE QUI N'EST PAS LE CODE POUR TROUVER LE STRONG ET LA DÉFINIITON
                strong = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                strong = Mid(strong, 1, InStr(strong, ";", CompareMethod.Text) - 1)
                ligne = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                ligne = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                code = ligne
                ' -- trouver ici la définition
                DefinitionStrong("grec", strong, lemme_beta, definition)
                ' Skips two ";" fields of the DefinitionStrong result, then cuts at "," or ";" to
                ' keep a short gloss.
                definition = Mid(definition, InStr(definition, ";", CompareMethod.Text) + 1, definition.Length)
                definition = Mid(definition, InStr(definition, ";", CompareMethod.Text) + 1, definition.Length)
                definition = Trim(definition)
                If InStr(definition, ",", CompareMethod.Text) <> 0 _
                    Then definition = Mid(definition, 1, InStr(definition, ",", CompareMethod.Text) - 1)
                If InStr(definition, ";", CompareMethod.Text) <> 0 _
                    Then definition = Mid(definition, 1, InStr(definition, ";", CompareMethod.Text) - 1)
            End If
        End If
Suite2:
        ' A "-" Strong counts as no Strong, so the lookup below runs.
        If strong = "-" Then strong = ""
        ' Runs when the lemma or the Strong is empty. betacode is reused as the key "strong;",
        ' matched at the start of each line.
        If (lemme_beta <> "" And strong <> "") = False Then
            Trouve = False : betacode = strong & ";"
            EmplacementDuFichier(84, doc)
            lire = New System.IO.StreamReader(doc)
            Try
                While lire.Peek() <> -1 And Trouve = False
                    ligne = lire.ReadLine()
                    If Left(ligne, betacode.Length()) = betacode Then
                        Trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
            Finally
                lire.Close()
            End Try
            If Trouve = True Then
                '// LIRE CE QUI N'EST PAS LE CODE POUR TROUVER LE STRONG ET LA DÉFINIITON
                lemme_beta = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1, ligne.Length)
                lemme_beta = Mid(lemme_beta, InStr(lemme_beta, ";", CompareMethod.Text) + 1, lemme_beta.Length)
                lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, ";", CompareMethod.Text) - 1)
                lemme_uni_sans_accents = lemme_beta
                EnleverAccentsGrec_BetaCode(lemme_uni_sans_accents)
                BetaVersUnicodeGrec(lemme_uni_sans_accents, lemme_uni_sans_accents)
            End If
            ' The fallbacks run in order and stop at the first source that fills the definition.
            ' The simplified Strong definition is only tried when a Strong is known.
            If definition = "" Or strong = "" Then
                Definition_VocGrec(lemme_beta, definition)
                If definition = "" And strong <> "" Then Definition_Strong_Simplifiee("grec", strong, "", definition, False)
                If definition = "" Then Definition_Strong_LXX(lemme_beta, definition)
            End If
        End If
    End Sub
End Module
