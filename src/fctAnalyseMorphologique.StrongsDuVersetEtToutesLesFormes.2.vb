' Builds and queries plain-text index files for Strong numbers, Hebrew morphology codes and Greek
' word forms, reading every file line by line with StreamReader and matching by substring.
' EnregistrerLesStrongsDuVerset uses ATouNT to choose the NT or AT morphology index. It pulls one
' verse's line and its whole chapter's lines from that index, reflows them and writes them to the
' two word files that MotFrancais_PourCeStrong later searches in the same order, so it has to run
' first. Results come back through ByRef parameters, and read errors inside the loops are logged
' with BP_Log rather than raised. Option Compare Text makes =, <> and default InStr
' case-insensitive, while String.Contains stays case-sensitive.
Option Compare Text

Imports System.IO

Partial Module fctAnalyseMorphologique

  ''' <summary>
  ''' chapitre and verset are used as text, so "1" and "01" give different keys; the outcome is two
  ''' files written, and nothing is written if the chapter is not found.
  ''' </summary>
  Sub EnregistrerLesStrongsDuVerset(livre As String, chapitre As String, verset As String)

    ' Procédure qui peut servir de prototype pour créer une procédure qui enregistre un index

    Dim etendue As String = "" ' NT ou AT
    Call ATouNT(livre, etendue)

    ' Préparation de la lecture du fichier réceptacle
    Dim fichier As String = "" ' Fichier pour enregistrer les mots trouvés
    ' ATouNT gives "NT" only for a listed New Testament name, so any other name, including a
    ' misspelled NT book, selects the AT index.
    If etendue = "NT" Then
      Call EmplacementDuFichier(FichiersBibliquesDiv3.IndexStrongsMorph, fichier)
    Else
      Call EmplacementDuFichier(FichiersBibliquesDiv3.IndexStrongsMorphAT, fichier)
    End If
    ' The reader is opened before the Try, so a missing index file throws to the caller instead of
    ' being logged.
    Dim SR As New System.IO.StreamReader(fichier)
    Dim reference_trouvee As Boolean = False
    Dim texte As String = ""
    Dim trouve As String = ""
    Dim leparm As String = ""
    Dim usine As String = ""

    '
    '######  Champs utilisés uniquement pour enregistrer le verset dans le fichier lexique morphologique
    '
    Dim refenreg As String = "" ' Emplacement où enregistrer
    Dim refenreg1 As String = ""

    Call DecodeAbrev(livre, refenreg1)
    ' If DecodeAbrev yields X, chapter 1 verse 1 gives refenreg "X 1:1 " and refenreg1 "X 1:". The
    ' trailing space keeps "X 1:11" from matching the verse, and the colon keeps "X 11:" from
    ' matching the chapter.
    refenreg = refenreg1 & " " & chapitre & ":" & verset & " "
    refenreg1 = refenreg1 & " " & chapitre & ":"

    Try
      While SR.Peek <> -1
        texte = SR.ReadLine

        ' When several lines contain the verse key, the last one read wins.
        If texte.Contains(refenreg) Then
          trouve = texte
        End If
        ' Each chapter line is preceded by a CR-LF, so usine starts with a line break.
        If texte.Contains(refenreg1) Then
          usine = usine + vbCrLf + texte
          reference_trouvee = True
        End If
        ' The loop stops at the first line without the chapter key once the block has started, so
        ' the chapter's lines must be contiguous in the index.
        If reference_trouvee And (InStr(texte, refenreg1, CompareMethod.Text) = 0) Then Exit While

      End While

    Catch ex As Exception : BP_Log(ex.Message & vbCrLf & ex.StackTrace)
      SR.Close()

    End Try
    SR.Close()

    '
    '##### FIN Bloc spécialisé
    '

    If reference_trouvee Then

      '
      ' ########## AJOUT DES ESPACES DEVANT LES BALISES AVANT ENREGISTREMENT
      '
      usine = Replace(usine, ")", ")" & vbCrLf, 1, -1, CompareMethod.Text)
      ' In usine a ">" becomes " >" followed by a break, so each mark ends a line before the marks
      ' themselves are stripped further down.
      usine = Replace(usine, ">", " >" & vbCrLf, 1, -1, CompareMethod.Text)

      trouve = Replace(trouve, ")", ")" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, ">", " >" & vbCrLf, 1, -1, CompareMethod.Text)
      '
      usine = Replace(usine, "0 ", "0" & vbCrLf, 1, -1, CompareMethod.Text)
      ' Together with the "0 " rule above, a digit followed by a space ends a line: "X 1:1 word"
      ' becomes "X 1:1", a break, then "word", and "12 3" becomes "12", a break, then "3".
      usine = Replace(usine, "1 ", "1" & vbCrLf, 1, -1, CompareMethod.Text)
      usine = Replace(usine, "2 ", "2" & vbCrLf, 1, -1, CompareMethod.Text)
      usine = Replace(usine, "3 ", "3" & vbCrLf, 1, -1, CompareMethod.Text)
      usine = Replace(usine, "4 ", "4" & vbCrLf, 1, -1, CompareMethod.Text)
      usine = Replace(usine, "5 ", "5" & vbCrLf, 1, -1, CompareMethod.Text)
      usine = Replace(usine, "6 ", "6" & vbCrLf, 1, -1, CompareMethod.Text)
      usine = Replace(usine, "7 ", "7" & vbCrLf, 1, -1, CompareMethod.Text)
      usine = Replace(usine, "8 ", "8" & vbCrLf, 1, -1, CompareMethod.Text)
      usine = Replace(usine, "9 ", "9" & vbCrLf, 1, -1, CompareMethod.Text)

      ' trouve gets the same digit splitting, so the verse reference also sits on its own line
      ' there.
      trouve = Replace(trouve, "0 ", "0" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "1 ", "1" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "2 ", "2" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "3 ", "3" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "4 ", "4" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "5 ", "5" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "6 ", "6" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "7 ", "7" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "8 ", "8" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "9 ", "9" & vbCrLf, 1, -1, CompareMethod.Text)
      '
      usine = Replace(usine, "<0", "", 1, -1, CompareMethod.Text)
      ' This runs after the digit splits, so "<0 " has already become "<0" plus a break; removing
      ' "<0" leaves only the break.
      trouve = Replace(trouve, "<0", "", 1, -1, CompareMethod.Text)


      ' This second pass affects only trouve. A ")" that already has a break from the first pass
      ' gets another one, and " >" ends up followed by two breaks, which leaves empty lines once
      ' the marks are removed below.
      trouve = Replace(trouve, ")", ")" & vbCrLf, 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, ">", ">" & vbCrLf, 1, -1, CompareMethod.Text)


      '
      ' ########## F I N
      '

      '
      '### suppression de certains signes de ponctuation dans le verset usine / Laisser trouve avec cette ponctuation
      '
      usine = Replace(usine, ".", "", 1, -1, CompareMethod.Text)
      ' The bracket and angle marks are dropped here because their positions were needed only to
      ' place line breaks.
      usine = Replace(usine, ",", "", 1, -1, CompareMethod.Text)
      usine = Replace(usine, ";", "", 1, -1, CompareMethod.Text)
      usine = Replace(usine, "!", "", 1, -1, CompareMethod.Text)
      usine = Replace(usine, "<", "", 1, -1, CompareMethod.Text)
      usine = Replace(usine, ">", "", 1, -1, CompareMethod.Text)
      usine = Replace(usine, "(", "", 1, -1, CompareMethod.Text)
      usine = Replace(usine, ")", "", 1, -1, CompareMethod.Text)
      '
      '###
      '
      trouve = Replace(trouve, ".", "", 1, -1, CompareMethod.Text)
      ' trouve receives exactly the same stripping as usine, so both outputs lose these
      ' punctuation signs.
      trouve = Replace(trouve, ",", "", 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, ";", "", 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "!", "", 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "<", "", 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, ">", "", 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, "(", "", 1, -1, CompareMethod.Text)
      trouve = Replace(trouve, ")", "", 1, -1, CompareMethod.Text)
      '
      '###  fin transformation
      '
      '
      '#### Début des enregistrements ###########################################
      Call EmplacementDuFichier(FichiersBibliquesDiv3.IndexStrongsMotsBruts, fichier)
      ' fichier is reused as the destination path. The verse text goes to IndexStrongsMotsBruts
      ' and the chapter text to IndexStrongsMotsBrutsNT whether etendue was NT or AT.
      Call EnregistreCeDocument(trouve, fichier) 'enregistrements
      '
      Call EmplacementDuFichier(FichiersBibliquesDiv3.IndexStrongsMotsBrutsNT, fichier)
      Call EnregistreCeDocument(usine, fichier) 'enregistrements
      '
      '#### Fin des enregistrements #############################################
      '
    End If

  End Sub

  ''' <summary>
  ''' Only etendue is an output, and resultat is discarded. Comparisons follow Option Compare Text,
  ''' so differences of case in livre still match.
  ''' </summary>
  Sub ATouNT(livre As String, ByRef etendue As String)

    Dim resultat As String = ""

    If livre = "Matthieu" Then
      resultat = "Mat"
    ElseIf livre = "Marc" Then
      resultat = "Mar"
    ElseIf livre = "Luc" Then
      resultat = "Luk"
    ElseIf livre = "Jean" Then
      resultat = "Joh"
    ElseIf livre = "Actes" Then
      resultat = "Act"
    ElseIf livre = "Romains" Then
      resultat = "Rom"
    ElseIf livre = "1 Corinthiens" Then
      resultat = "1Co"
    ElseIf livre = "2 Corinthiens" Then
      resultat = "2Co"
    ElseIf livre = "Galates" Then
      resultat = "Gal"
    ElseIf livre = "Ephésiens" Then
      resultat = "Eph"
    ElseIf livre = "Philippiens" Then
      resultat = "Phi"
    ElseIf livre = "Colossiens" Then
      resultat = "Col"
    ElseIf livre = "1 Thessaloniciens" Then
      resultat = "1Th"
    ElseIf livre = "2 Thessaloniciens" Then
      resultat = "2Th"
    ElseIf livre = "1 Timothée" Then
      resultat = "1Ti"
    ElseIf livre = "2 Timothée" Then
      resultat = "2Ti"
    ElseIf livre = "Tite" Then
      resultat = "Tit"
    ElseIf livre = "Philémon" Then
      resultat = "Phm"
    ElseIf livre = "Hébreux" Then
      resultat = "Heb"
    ElseIf livre = "Jacques" Then
      resultat = "Jam"
    ElseIf livre = "1 Pierre" Then
      resultat = "1Pe"
    ElseIf livre = "2 Pierre" Then
      resultat = "2Pe"
    ElseIf livre = "1 Jean" Then
      resultat = "1Jo"
    ElseIf livre = "2 Jean" Then
      resultat = "2Jo"
    ElseIf livre = "3 Jean" Then
      resultat = "3Jo"
    ElseIf livre = "Jude" Then
      resultat = "Jud"
    ElseIf livre = "Révélation" Then
      resultat = "Rev"
    Else
      etendue = "AT"

    End If

    ' resultat is never "AT", so the test amounts to "one of the listed names matched".
    If resultat <> "AT" And resultat <> "" Then etendue = "NT"

  End Sub

  ''' <summary>
  ''' Returns through motfr. When no line matches in either file, motfr keeps the caller's value.
  ''' </summary>
  Sub MotFrancais_PourCeStrong(strong As String, ByRef motfr As String)

    '-----------------------------------------------------

    Dim lexique As String = ""
    Call EmplacementDuFichier(FichiersBibliquesDiv3.IndexStrongsMotsBruts, lexique)
    Dim SR As New StreamReader(lexique)
    Dim trouve As Boolean = False
    Dim ligne As String = ""

    Try
      While SR.Peek <> -1
        ligne = SR.ReadLine
        ' The appended space lets a number at the end of a line match " strong ", while a leading
        ' space is still required. For example, "G25" matches "... G25" but not "... G250", and a
        ' number at the very start of a line is not found.
        ligne = ligne & " "
        If ligne.Contains(" " & strong & " ") Then
          trouve = True
          ' The first matching line wins.
          Exit While
        End If
      End While
    Catch ex As Exception : BP_Log(ex.Message & vbCrLf & ex.StackTrace)

    End Try
    SR.Close()

    If trouve Then
      ' Suppression des chiffres dans le mot français
      Call SuppressionChiffres(ligne)
      motfr = ligne
      motfr = Trim(motfr)
    Else
      ' Puis examiner essai avec les mots français du NT
      Call EmplacementDuFichier(FichiersBibliquesDiv3.IndexStrongsMotsBrutsNT, lexique)
      SR = New StreamReader(lexique)
      Try
        While SR.Peek <> -1
          ligne = SR.ReadLine
          ligne = ligne & " "
          If ligne.Contains(" " & strong & " ") Then
            trouve = True
            Exit While
          End If
        End While
      Catch ex As Exception : BP_Log(ex.Message & vbCrLf & ex.StackTrace)

      End Try
      SR.Close()
    End If

    ' This block also runs when the first file matched, so SuppressionChiffres is applied to ligne
    ' a second time and colons end up removed in both cases.
    If trouve Then
      ' Suppression des chiffres dans le mot français
      Call SuppressionChiffres(ligne)
      motfr = ligne
      motfr = Replace(motfr, ":", "", 1, -1, CompareMethod.Text)
      motfr = Trim(motfr)
    End If

  End Sub

  ''' <summary>
  ''' code receives the raw text after the first "@" of the matching line, and code_decode receives
  ''' its decoding by LireCodeMorph_WHM; both stay unchanged when neither file matches.
  ''' </summary>
  Sub RecupereCodeMorphMotHebreuBHSUnicode(mot As String, lemme_beta As String, ByRef code As String, ByRef code_decode As String)

    ' 1) S'assure que ce mot existe dans la liste des mots dont on connaît la morphologie
    ' 2) S'accaparer le code morph

    Dim liste As String = ""
    Call EmplacementDuFichier(FichiersBibliquesDiv2.ICbhs_typeil, liste)
    Dim SR As New StreamReader(liste)
    Dim trouve As Boolean = False
    Dim usine As String = ""
    Dim mrv_trouvee As String = ""
    Dim motBHS As String = lemme_beta
    ' The lemma goes through the same Unicode conversion as each file line below, so the two can
    ' be compared as substrings.
    Call HebreuUni_BetaSansAccents(motBHS)
    'On remet le mot (beta) en OurLittleBible (OL)
    Call OLBHEBtoUniRTF(motBHS, motBHS)

    '### enlevé (15 juillet 2017) car le ou les mots cliquer dans le RTF et MotSurvole ne semble pas comprendre le lemme_beta par ici !
    Dim motrtf As String = frmMain.txtMotSurvole.Text
    Dim laligne As String = ""

    Try
      While SR.Peek <> -1
        usine = SR.ReadLine
        ' The raw line is kept because the "@" field is read from it, not from the converted text.
        laligne = usine ' Permet de conserver la ligne entière à garder en mémoire pour lire code morphologique
        If usine = "" Then
          ' Il y a parfois des lignes avec aucune valeur dans le fichier avec codes morphologique hébreu
        End If
        ' Each line is normalised to match motBHS: "+" removed, cantillation stripped, then
        ' BWtoOLB and OLBHEBtoUniRTF. The first converted line that contains the lemma wins, so a
        ' short lemma can match inside a longer word.
        usine = Replace(usine, "+", "")
        Call EnleverCantillation(usine)
        Call BWtoOLB(usine) ' En OurLittleBible
        Call OLBHEBtoUniRTF(usine, usine)
        '_______ Modif imposée pour accord avec 170 et 162
        If usine.Contains(motBHS) Then
          trouve = True
          Exit While
        End If
      End While

    Catch ex As Exception : BP_Log(ex.Message & vbCrLf & ex.StackTrace)

    End Try
    SR.Close()

    If trouve Then
      '
      code = Mid(laligne, InStr(laligne, "@") + 1)
      LireCodeMorph_WHM(code, code_decode)
      '
    Else
      '
      ' ### Seconde tentative avec le fichier de morphologie AT UxLC
      '

      Call EmplacementDuFichier(FichiersBibliquesDiv2.ATUXLC_motsheb_vocal, liste)
      ' The second file is scanned with the same normalisation and the same first-match rule.
      SR = New StreamReader(liste)
      Call HebreuUni_BetaSansAccents(motBHS)
      'On remet le mot (beta) en OurLittleBible (OL)
      Call OLBHEBtoUniRTF(motBHS, motBHS)

      '### enlevé (15 juillet 2017) car le ou les mots cliquer dans le RTF et MotSurvole ne semble pas comprendre le lemme_beta par ici !
      motrtf = frmMain.txtMotSurvole.Text
      laligne = ""

      Try
        While SR.Peek <> -1
          usine = SR.ReadLine
          laligne = usine ' Permet de conserver la ligne entière à garder en mémoire pour lire code morphologique
          If usine = "" Then
            ' Il y a parfois des lignes avec aucune valeur dans le fichier avec codes morphologique hébreu
          End If
          usine = Replace(usine, "+", "")
          Call EnleverCantillation(usine)
          Call BWtoOLB(usine) ' En OurLittleBible
          Call OLBHEBtoUniRTF(usine, usine)
          '_______ Modif imposée pour accord avec 170 et 162
          If usine.Contains(motBHS) Then
            trouve = True
            Exit While
          End If
        End While

      Catch ex As Exception : BP_Log(ex.Message & vbCrLf & ex.StackTrace)

      End Try
      SR.Close()

    End If

    ' This also runs after a first-file match and recomputes the same code from the same laligne.
    If trouve Then
      code = Mid(laligne, InStr(laligne, "@") + 1)
      LireCodeMorph_WHM(code, code_decode)
    End If

  End Sub

  ''' <summary>
  ''' For each index of tabl_lemmes, the Strong number at the same position in lst_strongs is
  ''' searched; the lemma text itself is not read. laliste is appended to without being cleared
  ''' first.
  ''' </summary>
  Sub TrouverToutesLesFormes_NT_LXX(tabl_lemmes() As String, lst_strongs As String, ByRef laliste As String)

    Dim lexique As String = ""
    Call EmplacementDuFichier(FichiersBibliquesDiv3.IndexStrongsLexiqueNT_LXX, lexique)
    Dim lig As String = ""

    lst_strongs = Trim(lst_strongs)
    ' The split is on single spaces, so two consecutive spaces produce an empty entry.
    Dim tabl_strongs() As String = lst_strongs.Split(CChar(" "))

    Dim strong As String = ""
    Dim SR As StreamReader = Nothing
    Dim pos As Integer = 0
    For i As Integer = LBound(tabl_lemmes) To UBound(tabl_lemmes)
      ' This indexing sits outside the Try, so a list with fewer Strong numbers than lemmas throws
      ' to the caller.
      strong = tabl_strongs(i)

      Try
        ' The file is reopened and read to its end for each number, so every matching line
        ' contributes, not just the first.
        SR = New StreamReader(lexique)
        While SR.Peek <> -1
          lig = SR.ReadLine
          ' The InStr test with CompareMethod.Text covers what Contains checks, so matching is
          ' effectively case-insensitive; a non-zero Integer counts as True.
          If lig.Contains(";" & strong & ";") Or InStr(lig, ";" & strong & ";", CompareMethod.Text) Then

            ' Only the first ";" field is kept: for "form;S1;x" and the number "S1", " form" is
            ' appended.
            lig = Mid(lig, 1, InStr(lig, ";") - 1)
            laliste = laliste & " " & lig

          End If

        End While

      Catch ex As Exception : BP_Log(ex.Message & vbCrLf & ex.StackTrace)

      End Try

      SR.Close()
    Next
  End Sub

  ''' <summary>
  ''' laver chooses the index file, and an unlisted value falls through to the total Greek index.
  ''' The comparison is case-insensitive under Option Compare Text.
  ''' </summary>
  Sub TrouverToutesLesFormes_TousCorpusGrecs(tabl_lemmes() As String, ByRef laliste As String, laver As String)

    Dim lexique As String = ""

    Dim corpus As String = laver
    If corpus = "NA27" Then
      Call EmplacementDuFichier(FichiersBibliquesDiv04.IdxBibGrecNA27, lexique)
    ElseIf corpus = "LXX" Then
      Call EmplacementDuFichier(FichiersBibliquesDiv04.IdxBibGrecLXX, lexique)
    ElseIf corpus = "APF" Then
      Call EmplacementDuFichier(FichiersBibliquesDiv04.IdxBibGrecApF, lexique)
    ElseIf corpus = "OTP" Then
      Call EmplacementDuFichier(FichiersBibliquesDiv04.IdxBibGrecOTP, lexique)
    ElseIf corpus = "JOS" Then
      Call EmplacementDuFichier(FichiersBibliquesDiv04.IdxBibGrecJOS, lexique)
    ElseIf corpus = "PHI" Then
      Call EmplacementDuFichier(FichiersBibliquesDiv04.IdxBibGrecPHI, lexique)
    ElseIf corpus = "BGR" Then
      Call EmplacementDuFichier(FichiersBibliquesDiv3.IndexStrongsMorphBGR, lexique)
    Else ' Le GREC TOTAL
      Call EmplacementDuFichier(FichiersBibliquesDiv04.IdxBibGrecTotal, lexique)
    End If

    Dim lig As String = ""
    Dim mot As String = ""
    Dim SR As StreamReader = Nothing
    Dim strtrouve As String = ""
    For i As Integer = LBound(tabl_lemmes) To UBound(tabl_lemmes)
      mot = tabl_lemmes(i)
      Try
        SR = New StreamReader(lexique)
        While SR.Peek <> -1
          lig = SR.ReadLine
          ' A line matches if the lemma sits between two semicolons, or if it follows a semicolon
          ' and is directly followed by "@".
          If lig.ToLower.Contains(";" & mot.ToLower & ";") Or InStr(lig.ToLower, ";" & mot & "@", CompareMethod.Text) Then
            ' The third ";" field is extracted: "a;b;c;d" becomes "b;c;d", then "c;d", then "c".
            ' If no ";" follows that field, Mid gets a length of -1 and throws; the Catch logs it
            ' and the rest of that lemma's scan is skipped.
            lig = Mid(lig, InStr(lig, ";") + 1)
            strtrouve = Mid(lig, InStr(lig, ";") + 1)
            strtrouve = Mid(strtrouve, 1, InStr(strtrouve, ";") - 1)
            Call BetaVersUnicodeGrec2(strtrouve, strtrouve)
            ' Each hit is converted before being appended with a leading space, and duplicates
            ' across lines or lemmas are kept.
            laliste = laliste & " " & strtrouve
            strtrouve = ""
          End If

        End While

      Catch ex As Exception : BP_Log(ex.Message & vbCrLf & ex.StackTrace)

      End Try

      SR.Close()
    Next
    '
    laliste = Replace(laliste, ".", "", 1, -1, CompareMethod.Text)
    ' This cleanup applies to the whole of laliste, including any text the caller passed in.
    laliste = Replace(laliste, "-", "", 1, -1, CompareMethod.Text)
    laliste = Replace(laliste, ";", "", 1, -1, CompareMethod.Text)
    laliste = Replace(laliste, "/", "", 1, -1, CompareMethod.Text)
    laliste = Replace(laliste, "\", "", 1, -1, CompareMethod.Text)
    laliste = Replace(laliste, ",", "", 1, -1, CompareMethod.Text)

  End Sub

  Sub RacinesGrec(mot As String, ByRef racines_beta As String, ByRef liste_lemmes As String, ByRef nbre_lemmes As Integer)

    ' Une même racine grecque 'cksi' mais plusieurs lemme: kanw, kanaomai, kanazw, kanoomai, kanwomai, katepikanaomai
    '

  End Sub

End Module
