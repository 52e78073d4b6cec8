' Looks up Bible-text data files by verse, Strong number or lemma, and returns or saves the
' matching entries. Every file path comes from EmplacementDuFichier, which writes a path into a
' string for a numeric file id. EnregistrerLesStrongsDuVerset uses ATouNT to pick the source file,
' extracts a verse line and its chapter block, breaks them into one token per line and writes them
' to ids 89 and 90. MotFrancais_PourCeStrong later searches those same two ids, so it reads
' whatever the last save left there. The other methods reopen and scan a file once per requested
' word and append their hits to a ByRef string. Option Compare Text makes =, Select Case, and
' InStr or Replace without an explicit method case-insensitive here, but not String.Contains.
Option Compare Text

Imports System.IO

Partial Module fctAnalyseMorphologique
    ''' <summary>
    ''' Reads lines until the chapter block ends and keeps two strings. ligne_finale is the last
    ''' line holding "abbr chap:verse ", with a trailing space so that verse 1 does not match verse
    ''' 10. ligne_finale_mots collects every line holding "abbr chap:", each preceded by a CRLF.
    ''' When no line of the chapter is found, nothing is written and both output files keep their
    ''' previous contents.
    ''' </summary>
    Public Sub EnregistrerLesStrongsDuVerset(livre As String, chapitre As String, verset As String)
        Dim etendue As String = ""
        ' ATouNT sets etendue to "NT" for a known New Testament name and to "AT" otherwise, which
        ' chooses between source id 88 and id 87.
        ATouNT(livre, etendue)
        Dim emplacement As String = ""
        If etendue = "NT" Then
            EmplacementDuFichier(88, emplacement)
        Else
            EmplacementDuFichier(87, emplacement)
        End If
        Dim lecture As New StreamReader(emplacement)
        Dim verset_trouve As Boolean = False
        Dim ligne, ligne_finale, ligne_finale_mots, abreviation As String
        ligne = "" : ligne_finale = "" : ligne_finale_mots = "" : abreviation = ""
        ' DecodeAbrev fills abreviation from livre; both search keys depend on it matching the
        ' abbreviation used in the source lines.
        Call DecodeAbrev(livre, abreviation)
        Dim strver As String = abreviation & " " & chapitre & ":" & verset & " "
        Dim strver_mots As String = abreviation & " " & chapitre & ":"
        Try
            While lecture.Peek <> -1
                ligne = lecture.ReadLine()

                If ligne.Contains(strver) Then ligne_finale = ligne ' Les codes strongs du verset + quelque espaces seront recopiés 
                If ligne.Contains(strver_mots) Then
                    ligne_finale_mots &= vbCrLf & ligne 'Les strongs des mots du verset seront RECOPIERS ici, ils sont ENTRE PARENTHESES
                    verset_trouve = True
                End If
                ' Once a chapter line has been seen, the first line without strver_mots ends the
                ' scan, so a chapter's lines must be contiguous. A read error is logged, and the
                ' partial strings are still processed below.
                If verset_trouve And InStr(ligne, strver_mots, CompareMethod.Text) = 0 Then Exit While
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
            lecture.Close()
        End Try
        lecture.Close()

        ' Maintenant on balance le tout dans un fichier 
        If verset_trouve Then 'le nettoyage des données ----------------------------

            ' Traced on "abc (123) x": the ")" step gives "abc (123)" CRLF " x", the digit steps
            ' leave "3)" alone, and the final bracket removal yields "abc 123" CRLF " x". Each ">"
            ' gets a space before it and a line break after it.
            ligne_finale_mots = Replace(ligne_finale_mots, ")", ")" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, ">", " >" & vbCrLf, , , CompareMethod.Text)

            ligne_finale = Replace(ligne_finale, ")", ")" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, ">", " >" & vbCrLf, , , CompareMethod.Text)

            'les chifres à la fin des stongs----------

            ligne_finale_mots = Replace(ligne_finale_mots, "0 ", "0" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "1 ", "1" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "2 ", "2" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "3 ", "3" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "4 ", "4" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "5 ", "5" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "6 ", "6" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "7 ", "7" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "8 ", "8" & vbCrLf, , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "9 ", "9" & vbCrLf, , , CompareMethod.Text)

            ' A digit followed by a space ends a token, so "abc12 de" becomes "abc12" CRLF "de"
            ' and each number closes its own line; a digit followed by any other character stays
            ' joined.
            ligne_finale = Replace(ligne_finale, "0 ", "0" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "1 ", "1" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "2 ", "2" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "3 ", "3" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "4 ", "4" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "5 ", "5" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "6 ", "6" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "7 ", "7" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "8 ", "8" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "9 ", "9" & vbCrLf, , , CompareMethod.Text)

            'deuxieme nettoyages ------

            ligne_finale_mots = Replace(ligne_finale_mots, "<0", "", , , CompareMethod.Text)
            ' Because "<0" is removed after the digit splits, the pair is stripped wherever it
            ' remains, including from the front of a number such as "<05", which becomes "5".
            ligne_finale = Replace(ligne_finale, "<0", "", , , CompareMethod.Text)

            ' Only ligne_finale gets this second bracket pass: any ")" or ">" already followed by
            ' a CRLF gains another one, so blank lines can appear between its tokens.
            ligne_finale = Replace(ligne_finale, ")", ")" & vbCrLf, , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, ">", ">" & vbCrLf, , , CompareMethod.Text)

            ' Punctuation and all brackets are deleted last, after they have served as split
            ' markers, leaving the tokens separated by spaces and line breaks.
            ligne_finale_mots = Replace(ligne_finale_mots, ".", "", , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, ",", "", , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, ";", "", , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "!", "", , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "<", "", , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, ">", "", , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, "(", "", , , CompareMethod.Text)
            ligne_finale_mots = Replace(ligne_finale_mots, ")", "", , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, ".", "", , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, ",", "", , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, ";", "", , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "!", "", , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "<", "", , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, ">", "", , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, "(", "", , , CompareMethod.Text)
            ligne_finale = Replace(ligne_finale, ")", "", , , CompareMethod.Text)


            'le global3 contiendra les mots 
            EmplacementDuFichier(89, emplacement) '  fichier_bdd_glob3 
            ' The single verse line goes to id 89 and the chapter block to id 90;
            ' MotFrancais_PourCeStrong searches these two ids in that order.
            EnregistreCeDocument(ligne_finale, emplacement)
            'le global6 contiendra les strongs
            EmplacementDuFichier(90, emplacement) '  fichier_bdd_glob6 
            EnregistreCeDocument(ligne_finale_mots, emplacement)

        End If


    End Sub

    ''' <summary>
    ''' Maps a French book name to "NT" when it equals one of the 27 listed names and to "AT" for
    ''' anything else, including an empty or misspelled name. For example, "Matthieu" gives "NT" and
    ''' "Genèse" gives "AT". Case is ignored under Option Compare Text, and the local abreviation is
    ''' never returned.
    ''' </summary>
    Public Sub ATouNT(livre As String, ByRef etendue As String)
        Dim abreviation As String = ""
        'récuperer l’abrèv d’abord en AT ou NT
        If livre = "Matthieu" Then
            abreviation = "Mat"
        ElseIf livre = "Marc" Then
            abreviation = "Mar"
        ElseIf livre = "Luc" Then
            abreviation = "Luk"
        ElseIf livre = "Jean" Then
            abreviation = "Joh"
        ElseIf livre = "Actes" Then
            abreviation = "Act"
        ElseIf livre = "Romains" Then
            abreviation = "Rom"
        ElseIf livre = "1 Corinthiens" Then
            abreviation = "1Co"
        ElseIf livre = "2 Corinthiens" Then
            abreviation = "2Co"
        ElseIf livre = "Galates" Then
            abreviation = "Gal"
        ElseIf livre = "Ephésiens" Then
            abreviation = "Eph"
        ElseIf livre = "Philippiens" Then
            abreviation = "Phi"
        ElseIf livre = "Colossiens" Then
            abreviation = "Col"
        ElseIf livre = "1 Thessaloniciens" Then
            abreviation = "1Th"
        ElseIf livre = "2 Thessaloniciens" Then
            abreviation = "2Th"
        ElseIf livre = "1 Timothée" Then
            abreviation = "1Ti"
        ElseIf livre = "2 Timothée" Then
            abreviation = "2Ti"
        ElseIf livre = "Tite" Then
            abreviation = "Tit"
        ElseIf livre = "Philémon" Then
            abreviation = "Phm"
        ElseIf livre = "Hébreux" Then
            abreviation = "Heb"
        ElseIf livre = "Jacques" Then
            abreviation = "Jam"
        ElseIf livre = "1 Pierre" Then
            abreviation = "1Pe"
        ElseIf livre = "2 Pierre" Then
            abreviation = "2Pe"
        ElseIf livre = "1 Jean" Then
            abreviation = "1Jo"
        ElseIf livre = "2 Jean" Then
            abreviation = "2Jo"
        ElseIf livre = "3 Jean" Then
            abreviation = "3Jo"
        ElseIf livre = "Jude" Then
            abreviation = "Jud"
        ElseIf livre = "Révélation" Then
            abreviation = "Rev"
        Else
            etendue = "AT"
        End If

        ' Only a matched name leaves abreviation non-empty, so this line sets "NT" in exactly the
        ' cases where the Else branch did not set "AT".
        If abreviation <> "AT" And abreviation <> "" Then etendue = "NT"

    End Sub
    ''' <summary>
    ''' Finds the first line containing the Strong token, first in id 89 and then in id 90, and
    ''' returns that line stripped by SuppressionChiffres and trimmed. When neither file has the
    ''' token, motfr keeps the caller's value.
    ''' </summary>
    Public Sub MotFrancais_PourCeStrong(strong As String, ByRef motfr As String)
        Dim emplacement_fichier As String = ""
        EmplacementDuFichier(89, emplacement_fichier) '  fichier_bdd_glob3  <-------Attention c'est pas la préférences de BQuick

        Dim lecture As New StreamReader(emplacement_fichier)
        Dim ligne As String = ""
        Dim strongtrouve As Boolean = False

        Try
            While lecture.Peek <> -1
                ligne = lecture.ReadLine
                ' The appended space lets a token at the end of a line match " strong ". A leading
                ' space is still required, so a token at the very start of a line is not matched,
                ' and "12" does not match inside "123".
                ligne &= " "
                If ligne.Contains(" " & strong & " ") Then
                    strongtrouve = True
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        lecture.Close()
        If strongtrouve Then
            Call SuppressionChiffres(ligne)
            motfr = ligne : motfr = Trim(motfr)
        Else
            EmplacementDuFichier(90, emplacement_fichier) 'emplacement_fichier_bdd_glob6 
            'le global6 contiendra les strongs
            lecture = New StreamReader(emplacement_fichier)
            ' This second scan, over id 90, runs only when id 89 had no match.
            Try
                While lecture.Peek <> -1
                    ligne = lecture.ReadLine
                    ligne &= " "
                    If ligne.Contains(" " & strong & " ") Then
                        strongtrouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            lecture.Close()
        End If
        ' This block also runs after a match in id 89, so that line goes through
        ' SuppressionChiffres twice and also loses its colons; a match in id 90 goes through it
        ' once.
        If strongtrouve Then
            Call SuppressionChiffres(ligne)
            motfr = ligne
            motfr = Replace(motfr, ":", "")
            motfr = Trim(motfr)
        End If
    End Sub
    ''' <summary>
    ''' Searches id 50 for a line whose normalised form contains the normalised lemma, and searches
    ''' id 21 if none matched. It returns the text after the first "@" of the raw matching line as
    ''' code, and LireCodeMorph_WHM's decoding of it as code_decode. When nothing matches, both
    ''' ByRef values keep the caller's values.
    ''' </summary>
    Public Sub RecupereCodeMorphMotHebreuBHSUnicode(mot As String, lemme_beta As String,
                                               ByRef code As String, ByRef code_decode As String)
        Dim emplacement_fichier As String = ""
        EmplacementDuFichier(50, emplacement_fichier) '  emplacement_fichier_BHS_Unicode_Lemme_code  
        Dim lecture As New StreamReader(emplacement_fichier)
        Dim ligne As String = ""
        Dim strongtrouve As Boolean = False
        ' The lemma is converted with HebreuUni_BetaSansAccents and then OLBHEBtoUniRTF, so it
        ' ends in the same form as the file lines after their own conversion chain. The match is a
        ' substring test, so a short lemma can match inside a longer word, and the first such line
        ' wins.
        Dim t4 As String = lemme_beta 'test avec lemme_beta au lieu de $mot
        Call HebreuUni_BetaSansAccents(t4)
        Call OLBHEBtoUniRTF(t4, t4)
        Dim t2 As String = frmMain.txtMotSurvole.Text
        'Maintenant on va chercher le lemme qui va servir a la recherche 
        Dim t5 As String = ""

        Try
            While lecture.Peek <> -1
                ligne = lecture.ReadLine
                ' t5 keeps the raw line because the returned code is cut from unmodified text,
                ' which the normalisation steps below alter.
                t5 = ligne
                If ligne = "" Then Continue While
                'on vire le +
                ligne = Replace(ligne, "+", "")
                ' dans le fichier BHS on vire aussi les accents 
                EnleverCantillation(ligne)
                ' dans le fichier BHS on convertit vers unicode les consonnes romanisées
                BWtoOLB(ligne)
                'maintenant l'hébreux a le même codage de consonnes que le txt svp, il faut coder
                'vers unicode ASCII Hébreux 
                OLBHEBtoUniRTF(ligne, ligne)

                If ligne.Contains(t4) Then
                    strongtrouve = True
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        lecture.Close()
        If strongtrouve Then
            ' Mid starts one past the first "@"; if the line has no "@", InStr gives 0 and the
            ' whole raw line becomes code.
            code = Mid(t5, InStr(t5, "@", CompareMethod.Text) + 1)
            'lecture du fichier 62
            Call LireCodeMorph_WHM(code, code_decode)
        Else

            EmplacementDuFichier(21, emplacement_fichier) '  emplacement_fichier_Hebreu_uni_beta_sans_accents  
            lecture = New StreamReader(emplacement_fichier)
            '-------------------------------------------------------
            Call HebreuUni_BetaSansAccents(t4)
            Call OLBHEBtoUniRTF(t4, t4)
            t2 = frmMain.txtMotSurvole.Text
            'Maintenant on va chercher le lemme qui va servir a la recherche 
            t5 = ""

            Try
                While lecture.Peek <> -1
                    ligne = lecture.ReadLine
                    t5 = ligne
                    If ligne = "" Then Continue While
                    'on vire le +
                    ligne = Replace(ligne, "+", "")
                    ' dans le fichier BHS on vire aussi les accents 
                    EnleverCantillation(ligne)
                    ' dans le fichier BHS on convertit vers unicode les consonnes romanisées
                    BWtoOLB(ligne)
                    'maintenant l'hébreux a le même codage de consonnes que le txt svp, il faut coder
                    'vers unicode ASCII Hébreux 
                    OLBHEBtoUniRTF(ligne, ligne)

                    If ligne.Contains(t4) Then
                        strongtrouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            lecture.Close()
        End If

        ' This block is also reached after a first-file match, so code is recomputed from the same
        ' t5 and LireCodeMorph_WHM runs a second time with identical input.
        If strongtrouve Then
            code = Mid(t5, InStr(t5, "@", CompareMethod.Text) + 1)
            'lecture du fichier 62
            Call LireCodeMorph_WHM(code, code_decode)
        End If
    End Sub


    ''' <summary>
    ''' For each position of tabl_lemmes, takes the entry at that position in lst_strongs and scans
    ''' all of id 75. For every line containing ";entry;", it appends a space and the line's first
    ''' field to laliste. lst_strongs is split on single spaces, so a double space yields an empty
    ''' entry that matches ";;". tabl_strongs needs at least as many entries as tabl_lemmes,
    ''' otherwise tabl_strongs(index) throws outside the Try.
    ''' </summary>
    Public Sub TrouverToutesLesFormes_NT_LXX(tabl_lemmes() As String, lst_strongs As String, ByRef laliste As String)

        ' retourn toute les formes trouvée du strongs(si déroulée=true) sinon retourne juste une forme par strongs 
        'pour du NT (strongsNT), strocorpustranscrit(transcriptions des strongs en rapports avec les mots grecs) et du LXX (grecorig et strongs)

        Dim bdd_emplacement_fichier As String = ""
        Call EmplacementDuFichier(75, bdd_emplacement_fichier)  '  emplacement_fichier_CodeStrongGrec_mots_et_abrevLivres 

        Dim ligne As String = ""

        lst_strongs = Trim(lst_strongs)
        Dim tabl_strongs() As String = lst_strongs.Split(" "c)
        Dim mot As String = ""
        Dim lecture As StreamReader = Nothing
        For index As Int32 = LBound(tabl_lemmes) To UBound(tabl_lemmes)
            Dim lemme As String = tabl_lemmes(index)
            mot = tabl_strongs(index)
            Try
                ' The file is reopened for each entry and read to its end, so every matching line
                ' contributes and repeats are kept; laliste is only appended to, never cleared.
                lecture = New StreamReader(bdd_emplacement_fichier)
                While lecture.Peek <> -1
                    ligne = lecture.ReadLine
                    ' Contains is case-sensitive, but InStr uses text comparison, so together they
                    ' match regardless of case. For example, the line "abc;g12;x" with entry "G12"
                    ' passes the InStr test and appends " abc".
                    If ligne.Contains(";" & mot & ";") Or
                       InStr(ligne, ";" & mot & ";", CompareMethod.Text) <> 0 Then
                        'on a trouvé, on sort avec ce contenu--------------
                        ligne = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                        laliste &= " " & ligne
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            lecture.Close()
        Next
    End Sub
    ''' <summary>
    ''' Picks a corpus file from laver, matched case-insensitively, with any unknown value falling
    ''' to id 848. For each lemma it scans the whole file, and for every line containing ";lemma;"
    ''' or ";lemma@" it converts the third ;-separated field with BetaVersUnicodeGrec2 and appends
    ''' it after a space. Finally it strips . - ; / \ and , from all of laliste, including what the
    ''' caller passed in.
    ''' </summary>
    Public Sub TrouverToutesLesFormes_TousCorpusGrecs(tabl_lemmes() As String,
                                                         ByRef laliste As String,
                                                      laver As String)
        ' retourn toute les formes trouvée du strongs(si déroulée=true) sinon retourne juste une forme par strongs 
        'pour du NT (strongsNT), strocorpustranscrit(transcriptions des strongs en rapports avec les mots grecs) et du LXX (grecorig et strongs)

        Dim bdd_emplacement_fichier As String = ""

        Select Case laver
            Case "NA27"
                EmplacementDuFichier(850, bdd_emplacement_fichier) 'fichier_grec_biblique_NA27  
            Case "LXX"
                EmplacementDuFichier(849, bdd_emplacement_fichier) ' fichier_grec_biblique_LXX  
            Case "APF"
                EmplacementDuFichier(843, bdd_emplacement_fichier) ' fichier_grec_biblique_APF  
            Case "OTP"
                EmplacementDuFichier(845, bdd_emplacement_fichier) ' fichier_grec_biblique_OTP  
            Case "JOS"
                EmplacementDuFichier(847, bdd_emplacement_fichier) 'fichier_grec_biblique_JOS  
            Case "PHI"
                EmplacementDuFichier(846, bdd_emplacement_fichier) '  fichier_grec_biblique_PHI  
            Case "BGR"
                EmplacementDuFichier(81, bdd_emplacement_fichier) 'fichier_grec_biblique_BGR  
            Case Else
                EmplacementDuFichier(848, bdd_emplacement_fichier) '  fichier_grec_biblique_MPG  
        End Select


        Dim ligne As String = ""
        Dim mot As String = ""
        Dim lecture As StreamReader = Nothing
        Dim laline As String = ""
        For index As Int32 = LBound(tabl_lemmes) To UBound(tabl_lemmes)
            mot = tabl_lemmes(index)
            Try
                lecture = New StreamReader(bdd_emplacement_fichier)
                While lecture.Peek <> -1
                    ligne = lecture.ReadLine
                    ' The first test lowercases both sides. The second compares the lowercased
                    ' line with mot as given, which still matches because InStr uses text
                    ' comparison here.
                    If ligne.ToLower.Contains(";" & mot.ToLower & ";") Or
                       InStr(ligne.ToLower, ";" & mot & "@", CompareMethod.Text) <> 0 Then
                        'on a trouvé, on sort avec ce contenu--------------
                        ligne = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1)
                        ' Traced on "a;b;c;d": the previous line dropped through the first ";" to
                        ' give "b;c;d", this one gives "c;d", and cutting before the next ";"
                        ' gives "c". If the third field has no ";" after it, Mid gets a length of
                        ' -1 and throws; the Try logs the error and the scan for that lemma stops.
                        laline = Mid(ligne, InStr(ligne, ";", CompareMethod.Text) + 1)
                        laline = Mid(laline, 1, InStr(laline, ";", CompareMethod.Text) - 1)
                        BetaVersUnicodeGrec2(laline, laline)
                        laliste &= " " & laline
                        laline = ""
                    End If
                End While
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            lecture.Close()
        Next
        ' This cleanup runs once after all lemmas, so these separators are also removed from
        ' inside the converted forms.
        laliste = Replace(laliste, ".", "")
        laliste = Replace(laliste, "-", "")
        laliste = Replace(laliste, ";", "")
        laliste = Replace(laliste, "/", "")
        laliste = Replace(laliste, "\", "")
        laliste = Replace(laliste, ",", "")
    End Sub

End Module
