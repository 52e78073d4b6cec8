' Turns flat text resources, located through EmplacementDuFichier keys, into word-level Hebrew and
' Latin analyses, Samaritan Pentateuch comparisons and navigation to a typed Bible reference.
' Hebrew morphology runs in stages that share working files: AnalyseMorphologiqueHebreu_WTM saves
' a chapter's morphology under key "21", DeterminerAnalyseMorphologiqueMotHebreu finds a word's
' verse and position, slices that file into key "23" and passes the chosen line to
' LireCodeMorph_WHM, which sends each part of speech to a WTM_ decoder and the text after "+" to
' WTM_Suffixe. The Samaritan routines pair two readings word by word or field by field, count
' differences and write HTML under key 418. Several routines read or set frmMain controls
' directly, so their results depend on what the main form currently shows. Most read errors go to
' BP_Log and the routine carries on with whatever it has gathered.
Imports System.IO

Module fctLectureDesModulesBibliques
    ''' <summary>
    ''' Reads the morphology file line by line and keeps two things: the text of the one verse line
    ''' that matches the verse key, and the morphology text of every line in the chapter's block. It
    ''' saves them under keys "50" and "21". Reading stops at the first line after the block that
    ''' lacks the chapter prefix, so the chapter's lines must be contiguous in the file.
    ''' </summary>
    Sub AnalyseMorphologiqueHebreu_WTM(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByVal place_du_mot As Integer, ByVal codemorphologique As String, ByVal analyse As String)

        Dim nom_du_livre As String = ""
        ' DecodeAbrev turns the incoming abbreviation into the book name that begins each line of
        ' the morphology file. Both search keys below start with that name.
        DecodeAbrev(livre, nom_du_livre)
        ' The trailing space keeps verse 1 from matching verse 10 or 12, because "Name 1:1 " is
        ' not a substring of "Name 1:12 ".
        Dim ligneverset As String = nom_du_livre & " " & chapitre & ":" & verset & " "
        ' The colon ends the chapter number, so chapter 1 ("Name 1:") does not pick up lines of
        ' chapter 10 ("Name 10:").
        Dim ligne_analyse As String = nom_du_livre & " " & chapitre & ":"
        Dim livremorphohebreu As String = ""
        ' The same string variable is reused below as the path for keys "50" and "21". The
        ' morphology file's path is not needed after the reader is opened.
        EmplacementDuFichier("19", livremorphohebreu)     'bhsmorph.txt
        Dim s As IO.StreamReader = New IO.StreamReader(livremorphohebreu)
        Dim trouve As Boolean = False
        Dim ligne_s As String = ""
        Dim ligne_morpho_tous_mots As String = ""
        Dim ligne_verset As String = ""
        Dim ligne_morpho_hebreu As String = ""
        Try
            ' Peek returns -1 at end of stream, so the loop reads until the file ends or the Exit
            ' Do below fires.
            Do While s.Peek <> -1
                ligne_s = s.ReadLine()
                ' InStr returns 0 when the key is absent, and comparing an Integer with Nothing
                ' treats Nothing as 0, so the test means "key found".
                If InStr(ligne_s, ligneverset) <> Nothing Then
                    ' Mid is 1-based, so starting at the key's length keeps its last character,
                    ' the space. The Replace and Trim further down remove it.
                    ligne_verset = Mid(ligne_s, ligneverset.Length)
                End If
                If InStr(ligne_s, ligne_analyse) <> Nothing Then
                    ' Mid from the prefix length starts at the prefix's own colon. For the line
                    ' "Gen 1:3 abc def" with prefix "Gen 1:" (6 characters), this yields ":3 abc
                    ' def", and the next line cuts through the first space to leave "abc def".
                    ligne_morpho_hebreu = Trim(Mid(ligne_s, ligne_analyse.Length))
                    ligne_morpho_hebreu = Mid(ligne_morpho_hebreu, InStr(ligne_morpho_hebreu, " ") + 1)
                    ' Each match adds a leading vbNewLine, so the built text begins with a line
                    ' break and holds one chapter line per row.
                    ligne_morpho_tous_mots = ligne_morpho_tous_mots & vbNewLine & Trim(ligne_morpho_hebreu)
                    trouve = True
                End If
                ' Once lines have been found, the first line without the chapter prefix ends the
                ' block and stops the read early.
                If trouve And InStr(ligne_s, ligne_analyse) = Nothing Then Exit Do
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        ' Closed after the Try, so the reader is released even when a read error was caught and
        ' logged.
        s.Close()

        ' Also removes any further copy of the verse key still inside the verse text.
        ligne_verset = Replace(ligne_verset, ligneverset, "")
        ligne_verset = Trim(ligne_verset)
        ligne_verset = ligne_verset
        ' Parenthesised groups become one group per row: "(" is dropped and each ")" turns into a
        ' line break.
        ligne_verset = Replace(ligne_verset, "(", "")
        ligne_verset = Replace(ligne_verset, ")", vbNewLine)

        ' The same treatment as the verse text, applied to the whole chapter. The prefix is
        ' removed again in case a copy survived the Mid and space cuts above.
        ligne_morpho_tous_mots = Replace(ligne_morpho_tous_mots, ligne_analyse, "")
        ' Microsoft.VisualBasic Trim removes spaces only, so the leading line break added in the
        ' loop stays in front of the text.
        ligne_morpho_tous_mots = Trim(ligne_morpho_tous_mots)
        ligne_morpho_tous_mots = ligne_morpho_tous_mots
        ligne_morpho_tous_mots = Replace(ligne_morpho_tous_mots, "(", "")
        ligne_morpho_tous_mots = Replace(ligne_morpho_tous_mots, ")", vbNewLine)


        'Enregistrer in50.tmp
        EmplacementDuFichier("50", livremorphohebreu)
        ' The path variable now holds key "50", so the verse text goes there. The key "21" written
        ' next is the file DeterminerAnalyseMorphologiqueMotHebreu reads back.
        EnregistreCeDocument(ligne_verset, livremorphohebreu)

        'Enregistrer in21.tmp
        EmplacementDuFichier("21", livremorphohebreu)
        ' Overwrites the previous content of key "21" with this chapter's morphology. Any later
        ' lookup sees only the most recent chapter.
        EnregistreCeDocument(ligne_morpho_tous_mots, livremorphohebreu)

    End Sub
    Function LireCodeMorph_WHM(ByVal code As String, ByRef analyse As String)

        'On teste l'existence d'allosèmes.
        If InStr(code, " ") <> Nothing Then
            ' When the code holds a space, only the part after the first space is decoded, so "x
            ' ncmsa" becomes "ncmsa". A length of Len(code) is larger than needed, and Mid simply
            ' stops at the end of the string.
            code = Mid(code, InStr(code, " ") + 1, Len(code))
        End If

        'On commence à décoder
        If Left(code, 1) = "@" Then code = Mid(code, 2, Len(code))
        ' Only the first letter picks the decoder. Each decoder then reads the remaining letters
        ' by position.
        Select Case Left(code, 1)
            Case "n"
                WTM_Nom(code, analyse)
            Case "P"
                WTM_Particule(code, analyse)
            Case "p"
                WTM_Pronom(code, analyse)
            Case "x"
                analyse = "indicateur de paragraphe"
            Case "a"
                WTM_Adjectif(code, analyse)
            Case "v"
                WTM_Verbe(code, analyse)
            Case "u"
                WTM_Nombre(code, analyse)
        End Select

        'Ajouter les suffixes
        If InStr(code, "+") <> Nothing Then
            ' Everything after the first "+" is the suffix code. WTM_Suffixe replaces the
            ' variable's content with its French labels through ByRef, and those labels are
            ' appended to the part-of-speech text.
            Dim code_du_suffixe As String = Mid(code, InStr(code, "+") + 1, Len(code))
            WTM_Suffixe(code, code_du_suffixe)
            analyse = analyse & code_du_suffixe
            ' Moves each accent label onto its own line in the final text.
            analyse = Replace(analyse, "Accent", vbNewLine & "Accent")

        End If

        Return analyse

    End Function
    ''' <summary>
    ''' Reads four positions after the leading "n": kind, gender, number and state. Each step drops
    ''' one character with Mid(code, 2). An unknown letter adds nothing but still uses up its
    ''' position. A short code just stops adding, because Left and Mid on an empty string return "".
    ''' </summary>
    Function WTM_Nom(ByVal code As String, ByRef analyse As String)

        code = Mid(code, 2, Len(code))
        analyse = "nom "
        Select Case Left(code, 1)
            Case "c" : analyse = analyse & "commun "
            Case "p" : analyse = analyse & "propre "
            Case "g" : analyse = analyse & "gentilique "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "m" : analyse = analyse & "masculin "
            Case "f" : analyse = analyse & "féminin "
            Case "b" : analyse = analyse & "(des deux genres) "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "s" : analyse = analyse & "singulier "
            Case "p" : analyse = analyse & "pluriel "
            Case "d" : analyse = analyse & "duel "

        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "c" : analyse = analyse & "construit"
            Case "d" : analyse = analyse & "déterminé (araméen)"
            Case "a" : analyse = analyse & "absolu"
            Case "n" : analyse = analyse & "(état non déterminé)"
        End Select

        Return analyse
    End Function
    ''' <summary>
    ''' Reads, after the leading "v", the stem letter and then the form letter. For most forms it
    ''' goes on to person, gender, number and state. For "vqp3ms" it builds "verbe qal accompli 3ème
    ''' personne masculin singulier ". There is no sixth letter, so nothing is added for state.
    ''' </summary>
    Function WTM_Verbe(ByVal code As String, ByRef analyse As String)

        code = Mid(code, 2, Len(code))
        analyse = "verbe "
        Select Case Left(code, 1)
            Case "q" : analyse = analyse & "qal "
            Case "p" : analyse = analyse & "piel "
            Case "u" : analyse = analyse & "poual "
            Case "n" : analyse = analyse & "nifal "
            Case "h" : analyse = analyse & "hifil "
            Case "o" : analyse = analyse & "hofal "
            Case "t" : analyse = analyse & "hitpael "
            Case "s" : analyse = analyse & "hishtafel "
            Case "r" : analyse = analyse & "hothpaal "
            Case "v" : analyse = analyse & "hithpolel "
            Case "w" : analyse = analyse & "hitpalpel "
            Case "x" : analyse = analyse & "nithpael "
            Case "a" : analyse = analyse & "palel "
            Case "b" : analyse = analyse & "pealal "
            Case "c" : analyse = analyse & "pilel "
            Case "d" : analyse = analyse & "pilpel "
            Case "e" : analyse = analyse & "polel "
            Case "f" : analyse = analyse & "polal "
            Case "g" : analyse = analyse & "polpal "
            Case "i" : analyse = analyse & "pulal "
            Case "y" : analyse = analyse & "qal passif "
            Case "k" : analyse = analyse & "poel "
            Case "l" : analyse = analyse & "poal "
            Case "m" : analyse = analyse & "tifil "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "p" : analyse = analyse & "accompli "
            Case "i" : analyse = analyse & "inaccompli "
            Case "v" : analyse = analyse & "impératif "
            Case "c" : analyse = analyse & "infinitif construit "
            Case "a" : analyse = analyse & "absolu "
            ' For a participle the "P" is consumed on this same line, so the nested Select reads
            ' gender straight away. The Return at the end of this Case skips the person positions:
            ' "vqPmsa" gives "verbe qal participe masculin singulier absolu ".
            Case "P" : analyse = analyse & "participe " : code = Mid(code, 2, Len(code))
                Select Case Left(code, 1)
                    Case "m" : analyse = analyse & "masculin "
                    Case "f" : analyse = analyse & "féminin "
                End Select
                code = Mid(code, 2, Len(code))
                Select Case Left(code, 1)
                    Case "s" : analyse = analyse & "singulier "
                    Case "p" : analyse = analyse & "pluriel "
                End Select
                code = Mid(code, 2, Len(code))
                Select Case Left(code, 1)
                    Case "c" : analyse = analyse & "construit "
                    Case "a" : analyse = analyse & "absolu "
                    Case "d" : analyse = analyse & "déterminé (araméen) "
                End Select
                Return analyse
            ' These two forms add only their label and then fall through to the person, gender,
            ' number and state positions like an ordinary finite form.
            Case "w" : analyse = analyse & "wayyiqtol (waw conversif, inaccompli) "
            Case "q" : analyse = analyse & "weqatal (waw conversif, accompli) "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "1" : analyse = analyse & "1ère personne "
            Case "2" : analyse = analyse & "2ème personne "
            Case "3" : analyse = analyse & "3ème personne "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "m" : analyse = analyse & "masculin "
            Case "f" : analyse = analyse & "féminin "
            Case "c" : analyse = analyse & "commun "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "s" : analyse = analyse & "singulier "
            Case "p" : analyse = analyse & "pluriel "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "c" : analyse = analyse & "construit "
            Case "a" : analyse = analyse & "absolu "
            Case "d" : analyse = analyse & "déterminé (araméen) "
        End Select


        Return analyse
    End Function
    ''' <summary>
    ''' Three positions after the leading "a": gender, number, state. "afpa" gives "adjectif féminin
    ''' pluriel absolu".
    ''' </summary>
    Function WTM_Adjectif(ByVal code As String, ByRef analyse As String)

        code = Mid(code, 2, Len(code))
        analyse = "adjectif "
        Select Case Left(code, 1)
            Case "m" : analyse = analyse & "masculin "
            Case "f" : analyse = analyse & "féminin "
            Case "b" : analyse = analyse & "(des deux genres) "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "s" : analyse = analyse & "singulier "
            Case "p" : analyse = analyse & "pluriel "
            Case "d" : analyse = analyse & "duel "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "c" : analyse = analyse & "construit"
            Case "d" : analyse = analyse & "déterminé (araméen)"
            Case "a" : analyse = analyse & "absolu"
        End Select

        Return analyse
    End Function
    ''' <summary>
    ''' The first two letters choose cardinal or ordinal. Any other pair leaves analyse as passed
    ''' in, and gender, number and state are still appended to it.
    ''' </summary>
    Function WTM_Nombre(ByVal code As String, ByRef analyse As String)

        Select Case Left(code, 2)
            Case "uc" : analyse = "adjectif cardinal "
            Case "uo" : analyse = "adjectif ordinal "
        End Select

        ' Starting at character 3 skips both prefix letters at once, so the next Select reads the
        ' gender letter.
        code = Mid(code, 3, Len(code))
        Select Case Left(code, 1)
            Case "m" : analyse = analyse & "masculin "
            Case "f" : analyse = analyse & "féminin "
            Case "b" : analyse = analyse & "(des deux genres) "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "s" : analyse = analyse & "singulier "
            Case "p" : analyse = analyse & "pluriel "
            Case "d" : analyse = analyse & "duel "
        End Select

        code = Mid(code, 2, Len(code))
        Select Case Left(code, 1)
            Case "c" : analyse = analyse & "construit"
            Case "d" : analyse = analyse & "déterminé (araméen)"
            Case "a" : analyse = analyse & "absolu"
        End Select

        Return analyse
    End Function
    ''' <summary>
    ''' Only the subtype letter right after "P" is read. Any further letters before a "+" add
    ''' nothing, and the caller handles the suffix.
    ''' </summary>
    Function WTM_Particule(ByVal code As String, ByRef analyse As String)

        code = Mid(code, 2, Len(code))
        analyse = "particule, "
        Select Case Left(code, 1)
            Case "a" : analyse = analyse & "article"
            Case "s" : analyse = analyse & "article, avec préposition inséparable"
            Case "c" : analyse = analyse & "conjonction "
            Case "d" : analyse = analyse & "adverbe "
            Case "g" : analyse = analyse & "interrogatif"
            Case "i" : analyse = analyse & "interjection"
            Case "n" : analyse = analyse & "négation"
            Case "o" : analyse = analyse & "marqueur de l'object direct"
            Case "p" : analyse = analyse & "préposition"
            Case "r" : analyse = analyse & "relatif"
        End Select

        Return analyse
    End Function
    ''' <summary>
    ''' Only the independent subtype ("i") reads person, gender and number. "pi3ms" yields "pronom
    ''' indépendant 3e personne masculin  singulier", with two spaces because the number labels
    ''' carry a leading space. "q" adds "interrogatif", and any other subtype leaves just "pronom ".
    ''' </summary>
    Function WTM_Pronom(ByVal code As String, ByRef analyse As String)

        code = Mid(code, 2, Len(code))
        analyse = "pronom "
        Select Case Left(code, 1)
            Case "i"
                analyse = analyse & "indépendant "
                code = Mid(code, 2, Len(code))
                Select Case Left(code, 1)
                    Case "1" : analyse = analyse & "1ère personne "
                    Case "2" : analyse = analyse & "2e personne "
                    Case "3" : analyse = analyse & "3e personne "
                End Select
                code = Mid(code, 2, Len(code))
                Select Case Left(code, 1)
                    Case "m" : analyse = analyse & "masculin "
                    Case "f" : analyse = analyse & "féminin "
                    Case "c" : analyse = analyse & "commun "
                End Select
                code = Mid(code, 2, Len(code))
                Select Case Left(code, 1)
                    Case "s" : analyse = analyse & " singulier"
                    Case "p" : analyse = analyse & " pluriel"
                End Select
            Case "q"
                analyse = analyse & "interrogatif"

        End Select

        Return analyse
    End Function
    ''' <summary>
    ''' Builds the labels on a copy that begins with the raw suffix, then strips the raw suffix and
    ''' hands the labels back through suffixe. Each group resets info, and inside a group a later
    ''' matching test overwrites an earlier one. Every test searches the whole suffix, so one
    ''' two-letter pair can add labels in more than one group; "Hd", for example, is tested among
    ''' the homonyms and among the accents.
    ''' </summary>
    Function WTM_Suffixe(ByVal code As String, ByRef suffixe As String)


        'Info supplémentaires - verbes.
        Dim info As String = ""
        ' The copy starts with the raw suffix text. The Replace at the end removes that text,
        ' leaving only the labels that were appended.
        Dim suffixe_sauvegardé As String = suffixe
        ' InStr returns a position. A non-zero position counts as True in the If, so any
        ' occurrence of the pair triggers the label.
        If InStr(1, suffixe, "Jb") Then info = "jussif en forme et en sens"
        If InStr(1, suffixe, "Jf") Then info = "jussif en forme mais non en sens"
        If InStr(1, suffixe, "Jm") Then info = "jussif en sens, mais pas forme unique pour le jussif"
        suffixe_sauvegardé = suffixe_sauvegardé & info
        info = ""
        If InStr(1, suffixe, "Cb") Then info = "cohortatif en forme et en sens"
        If InStr(1, suffixe, "Cf") Then info = "cohortatif en forme mais non en sens"
        If InStr(1, suffixe, "Cm") Then info = "cohortatif en sens, mais pas forme unique pour le cohortatif"
        suffixe_sauvegardé = suffixe_sauvegardé & info
        info = ""
        If InStr(1, suffixe, "Aa") Then info = "apocopé"
        If InStr(1, suffixe, "Ax") Then info = "non apocopé"
        suffixe_sauvegardé = suffixe_sauvegardé & info
        info = ""
        If InStr(1, suffixe, "Eh") Then info = "hé paragogique"
        If InStr(1, suffixe, "Ed") Then info = "hé directionnel"
        If InStr(1, suffixe, "En") Then info = "nun paragogique"
        suffixe_sauvegardé = suffixe_sauvegardé & info
        info = ""
        If InStr(1, suffixe, "Rq") Then info = "(Qere)"
        If InStr(1, suffixe, "Rk") Then info = "(Ketib)"
        suffixe_sauvegardé = suffixe_sauvegardé & info
        info = ""

        'Homonymes (lorsque plusieurs racines de même consonnes)
        If InStr(1, suffixe, "Ha") Then info = " homonyme 1 "
        ' The last matching pair wins, so a suffix holding both "Ha" and "Hc" is labelled "
        ' homonyme 3 ".
        If InStr(1, suffixe, "Hb") Then info = " homonyme 2 "
        If InStr(1, suffixe, "Hc") Then info = " homonyme 3 "
        If InStr(1, suffixe, "Hd") Then info = " homonyme 4 "
        If InStr(1, suffixe, "He") Then info = " homonyme 5 "
        If InStr(1, suffixe, "Hf") Then info = " homonyme 6 "
        If InStr(1, suffixe, "Hg") Then info = " homonyme 7 "
        If InStr(1, suffixe, "Hh") Then info = " homonyme 8 "
        If InStr(1, suffixe, "Hi") Then info = " homonyme 9 "
        If InStr(1, suffixe, "Hj") Then info = " homonyme 10"
        suffixe_sauvegardé = suffixe_sauvegardé & info
        info = ""

        'Suffixes Pronominaux
        On Error Resume Next
        ' Or on the three InStr positions is a bitwise Or of Integers. It is non-zero as soon as
        ' any one of the three pairs is present.
        If InStr(1, suffixe, "S1") Or InStr(1, suffixe, "S2") Or InStr(1, suffixe, "S3") Then
            ' Always takes characters 2 to 4 of the whole suffix. For "S3ms" these are "3ms",
            ' which give " 1ère/2ème/3ème personne" from the first, then gender, then number: " +
            ' suffixe  3ème personne masculin singulier".
            Dim suf_pronominal As String = Mid(suffixe, 2, 3)
            info = info & " + suffixe "
            Select Case Left(suf_pronominal, 1)
                Case "1" : info = info & " 1ère personne"
                Case "2" : info = info & " 2ème personne"
                Case "3" : info = info & " 3ème personne"
            End Select
            suf_pronominal = Mid(suf_pronominal, 2, Len(suf_pronominal))
            Select Case Left(suf_pronominal, 1)
                Case "m" : info = info & " masculin"
                Case "f" : info = info & " féminin"
                Case "c" : info = info & " commun"
            End Select
            suf_pronominal = Mid(suf_pronominal, 2, Len(suf_pronominal))
            Select Case Left(suf_pronominal, 1)
                Case "s" : info = info & " singulier"
                Case "p" : info = info & " pluriel"
            End Select
        End If
        suffixe_sauvegardé = suffixe_sauvegardé & info

        'Psaumes, Proverbes et Job (accents)
        Select Case frmMain.cboLivres.Text
            ' The accent table depends on the book shown in frmMain.cboLivres, so the same code
            ' reads differently by book. "BE" gives " Accent : Ole WeYored" for the three books
            ' named here and " Accent disjonctif : Athnach" for all others.
            Case "Psaumes", "Proverbes", "Job"
                If InStr(1, suffixe, "Xx") Then info = " Accent : aucun"                     'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "AF") Then info = " Accent : Silluq [בֽ]"                'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Ee") Then info = " Accent : Rebia Mugrash [ב֗]"         'Particules-Noms-Pronoms
                If InStr(1, suffixe, "Fe") Then info = " Accent : Shalsheleth Gadol [ב֓]"     'Particules-Noms-Pronoms
                If InStr(1, suffixe, "BE") Then info = " Accent : Ole WeYored"                'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "CE") Then info = " Accent disjonctif : Athnach [ב֑]"    'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Id") Then info = " Accent : Dechi [ב֭]"                 'Particules-Noms-Pronoms
                If InStr(1, suffixe, "Gd") Then info = " Accent : Sinnor [ב֘]"                'Particules-Noms-Pronoms
                If InStr(1, suffixe, "DD") Then info = " Accent : Rebia Gadol [ב֗]"           'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "JC") Then info = " Accent : Pazer [ב֡]"                 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Lb") Then info = " Accent : Legarmeh-Azla [ב֣]"         'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Kb") Then info = " Accent : Legarmeh-Mahpak [ב֓]"       'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Ma") Then info = " Accent conjonctif : Munach [ב֣]"     'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Na") Then info = " Accent conjonctif : Mereka [ב֥]"     'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Ra") Then info = " Accent conjonctif : Mahpak [ב֤]"     'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Pa") Then info = " Accent conjonctif : Tarcha [ב֖]"     'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Sa") Then info = " Accent conjonctif : Azla [ב֙]"       'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Oa") Then info = " Accent conjonctif : Illuy [ב֬]"      'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Qa") Then info = " Accent conjonctif : Galgal ou Jerah [ב֪]" 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Ta") Then info = " Accent conjonctif : Shalsheleth Qaton [ב֓]" 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Wa") Then info = " Accent conjonctif : Sinnorit [ב֘]"   'Particules-Noms-Pronoms
                If InStr(1, suffixe, "Ua") Then info = " Accent conjonctif : Sinnorit-Mereka [ב֘]"  'Particules-Noms-Pronoms
                If InStr(1, suffixe, "Va") Then info = " Accent conjonctif : Sinnorit-Mahpak [ב֘]"  'Particules-Noms-Pronoms
            Case Else    '(Tous les autres livres)
                If InStr(1, suffixe, "Xx") Then info = " Accent : aucun"                     'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Ae") Then info = " Accent disjonctif : Silluq [בֽ]"    'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "BE") Then info = " Accent disjonctif : Athnach [ב֑] "  'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Hd") Then info = " Accent disjonctif : Tiphcha [ב֖]"   'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "ED") Then info = " Accent disjonctif : Zaqeph [ב֔]"    'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "FD") Then info = " Accent disjonctif : Zaqeph Gadol [ב֕]" 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "CD") Then info = " Accent disjonctif : Segolta [ב֒]"      'Particules-Noms-Pronoms
                If InStr(1, suffixe, "DD") Then info = " Accent disjonctif : Shalsheleth Gadol [ב֓]" 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Lc") Then info = " Accent disjonctif : Tebir [ב֛]"       'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Jc") Then info = " Accent disjonctif : Pashta [ב֙]"      'Particules-Noms-Pronoms
                If InStr(1, suffixe, "Kc") Then info = " Accent disjonctif : Yethib [ב֚]"      'Particules-Noms-Pronoms
                If InStr(1, suffixe, "Ic") Then info = " Accent disjonctif : Zarqa [ב֘]"       'Particules-Noms-Pronoms
                If InStr(1, suffixe, "GC") Then info = " Accent disjonctif : Rebia [ב֗]"       'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Mb") Then info = " Accent disjonctif : Geresh [ב֜]"      'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Nb") Then info = " Accent disjonctif : Garshaim [ב֞]"    'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "OB") Then info = " Accent disjonctif : Pazer [ב֡]"       'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "PB") Then info = " Accent disjonctif : Pazer Gadol [ב֡]" 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "QB") Then info = " Accent disjonctif : Telisha Gadol [ב֠]" 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Rb") Then info = " Accent disjonctif : Legarmeh [ב֣]"   'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Sa") Then info = " Accent conjonctif : Munach [ב֣]"     'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Ua") Then info = " Accent conjonctif : Mereka [ב֥]"     'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Ta") Then info = " Accent conjonctif : Mahpak [ב֤]"     'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Va") Then info = " Accent conjonctif : Mereka Kephula [ב֦]" 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Xa") Then info = " Accent conjonctif : Azla [ב֨]"       'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Ya") Then info = " Accent disjonctif : Telisha Qetana [ב֩]" 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Za") Then info = " Accent conjonctif : Galgal ou Jerah [ב֪]" 'Noms-Verbes-Particules-Pronoms
                If InStr(1, suffixe, "Wa") Then info = " Accent conjonctif : Darga [ב֧]"      'Particules-Noms-Pronoms
        End Select
        suffixe_sauvegardé = suffixe_sauvegardé & info
        info = ""

        'Notes Editorialr
        If InStr(1, suffixe, "N1") Then info = " Note de l'éditeur : validité douteuse"
        ' These labels also use last-match-wins. "Nm" is tested last, so it overrides any other
        ' note found in the same suffix.
        If InStr(1, suffixe, "N2") Then info = " Note de l'éditeur : pas de sof pasuq dans la BHS"
        If InStr(1, suffixe, "N3") Then info = " Note de l'éditeur : WTS lit L différemment"
        If InStr(1, suffixe, "N4") Then info = " Note de l'éditeur : puncta extraordinaria"
        If InStr(1, suffixe, "N5") Then info = " Note de l'éditeur : grande(s) lettre(s)"
        If InStr(1, suffixe, "N6") Then info = " Note de l'éditeur : petite(s) lettre(s)"
        If InStr(1, suffixe, "N7") Then info = " Note de l'éditeur : lettre(s) suspendue(s)"
        If InStr(1, suffixe, "N8") Then info = " Note de l'éditeur : nun inverti"
        If InStr(1, suffixe, "N9") Then info = " Note de l'éditeur : BHS et WTS s'écartent de L"
        If InStr(1, suffixe, "Nq") Then info = " Note de l'éditeur : WTS et L contre la lecture de BHS"
        If InStr(1, suffixe, "Na") Then info = " Note de l'éditeur : conformation au qeré absent de BHS et L"
        If InStr(1, suffixe, "Ny") Then info = " Note de l'éditeur : qere yathir (ignorer le yod du qere)"
        If InStr(1, suffixe, "Nm") Then
            info = " Note de l'éditeur : divers"
        End If

        suffixe_sauvegardé = suffixe_sauvegardé & info

        ' Replace removes every occurrence of the raw suffix from the built text. For suffixe "Jb"
        ' the copy is "Jbjussif en forme et en sens", and the result is "jussif en forme et en
        ' sens".
        suffixe_sauvegardé = Replace(suffixe_sauvegardé, suffixe, "")
        suffixe = suffixe_sauvegardé

        Return suffixe
    End Function
    ''' <summary>
    ''' Rewrites the file at path_url in place. It keeps the text after the first "@" of suitable
    ''' lines, one per row, and puts a "§" marker for each short line. "§" is the same separator
    ''' DeterminerAnalyseMorphologiqueMotHebreu counts to skip verses.
    ''' </summary>
    Private Sub MiseEnFormeMorphChapter_SuppressionParticules(ByVal path_url As String)

        Dim s As IO.StreamReader = New IO.StreamReader(path_url)
        Dim ligne_s As String = ""
        Dim ligne_sauvegarde As String = ""
        Dim analyse As String = ""
        Try
            Do While s.Peek <> -1
                ligne_s = s.ReadLine()
                If ligne_s <> "" Then
                    ' Lines with no "+@" are kept when longer than 10 characters. Lines with "+@"
                    ' are kept only when they contain the exact sequence tested in the ElseIf.
                    If InStr(ligne_s, "+@") = Nothing Then
                        ' When a line has no "@", InStr returns 0 and Mid starts at 1, so the
                        ' whole line is kept.
                        analyse = Mid(ligne_s, InStr(ligne_s, "@") + 1, ligne_s.Length)
                        If ligne_s.Length > 10 Then ligne_sauvegarde = ligne_sauvegarde & vbNewLine & analyse
                    ElseIf InStr(ligne_s, "l[; +@Pp") <> Nothing Then
                        analyse = Mid(ligne_s, InStr(ligne_s, "@") + 1, ligne_s.Length)
                        ligne_sauvegarde = ligne_sauvegarde & vbNewLine & analyse
                    End If
                End If
                ' Lines under 10 characters, including empty ones, add "§". A line of exactly 10
                ' characters is neither kept nor marked.
                If ligne_s.Length < 10 Then ligne_sauvegarde = ligne_sauvegarde & "§"
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            s.Close()
        End Try

        ' Starting at Len(vbNewLine), which is 2, drops one leading character of the built text
        ' before it is saved over the source file.
        ligne_sauvegarde = Mid(ligne_sauvegarde, (Len(vbNewLine)), ligne_sauvegarde.Length)
        EnregistreCeDocument(ligne_sauvegarde, path_url)
    End Sub
    ''' <summary>
    ''' Finds the word's verse number and word position in the file under key "20". It then cuts the
    ''' key "21" morphology down to that verse, writes it to key "23", counts lines to the word's
    ''' position and decodes the line it lands on. AnalyseMorphologiqueHebreu_WTM must have filled
    ''' key "21" first. pos_verse and pos_mot keep their incoming values when the word is not found.
    ''' </summary>
    Sub DeterminerAnalyseMorphologiqueMotHebreu(ByVal mot As String, ByRef analyse As String, ByRef pos_mot As Integer, ByRef pos_verse As Integer)

        'Trouver où est le mot.
        Dim fichier_s As String = ""
        ' A first, strict pass requires the part before any "/" to end with ";" followed by the
        ' word. A second, looser pass runs only if the first finds nothing.
        EmplacementDuFichier("20", fichier_s)
        Dim s As IO.StreamReader = New IO.StreamReader(fichier_s)
        Dim ligne_s As String = ""
        Dim v As Boolean = False
        Dim vers_s As Integer = 0
        Dim champ As String = ""
        Try
            Do While s.Peek <> -1
                ligne_s = s.ReadLine()
                ' Only the text before the first "/" takes part in the strict match.
                If InStr(ligne_s, "/") <> Nothing Then
                    ligne_s = Mid(ligne_s, 1, InStr(ligne_s, "/") - 1)
                End If
                ' For a line shaped like "X 1:3.2;word", the text after ":" and before "." gives
                ' the verse (3), and the text after "." and before ";" gives the position (2).
                If Microsoft.VisualBasic.Right(ligne_s, mot.Length + 1) = ";" & mot Then    'Le premier mot aurait-il le même Stat. Const. ?
                    v = True
                    champ = Mid(ligne_s, InStr(ligne_s, ":") + 1, ligne_s.Length)
                    champ = Mid(champ, 1, (InStr(champ, ".") - 1))
                    champ = champ
                    ' Val reads leading digits and stops at the first other character. CInt then
                    ' turns the Double into an Integer, so "3" gives 3 and an empty field gives 0.
                    vers_s = CInt(Val(champ))
                    pos_verse = vers_s
                    champ = Mid(ligne_s, InStr(ligne_s, ".") + 1, Len(ligne_s))
                    champ = Mid(champ, 1, (InStr(champ, ";") - 1))
                    pos_mot = CInt(Val(champ))
                    Exit Do
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            s.Close()
        End Try

        ' The fallback removes "/" characters and accepts the word anywhere in the line. It can
        ' therefore match a line where the word is only part of a longer entry.
        If v = False Then
            Dim s2 As IO.StreamReader = New IO.StreamReader(fichier_s)
            ligne_s = ""
            Try
                Do While s2.Peek <> -1
                    ligne_s = s2.ReadLine()
                    ligne_s = Replace(ligne_s, "/", "")
                    ' InStr is used directly as a Boolean: any non-zero position counts as found.
                    If InStr(ligne_s, mot) Then
                        v = True
                        champ = Mid(ligne_s, InStr(ligne_s, ":") + 1, ligne_s.Length)
                        champ = Mid(champ, 1, (InStr(champ, ".") - 1))
                        champ = champ
                        vers_s = CInt(Val(champ))
                        pos_verse = vers_s
                        champ = Mid(ligne_s, InStr(ligne_s, ".") + 1, Len(ligne_s))
                        champ = Mid(champ, 1, (InStr(champ, ";") - 1))
                        pos_mot = CInt(Val(champ))
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            Finally
                s2.Close()
            End Try
        End If

        ' Reads the morphology saved by AnalyseMorphologiqueHebreu_WTM for the current chapter.
        EmplacementDuFichier("21", fichier_s)
        Dim m As IO.StreamReader = New IO.StreamReader(fichier_s)
        Dim ligne_m As String = ""
        Dim cpt As Integer = 1
        ligne_m = m.ReadToEnd()
        ligne_m = Trim(ligne_m)
        ' Starting at position 2 drops the first character, which belongs to the leading line
        ' break the earlier routine left in the text.
        ligne_m = Mid(ligne_m, Len(vbNewLine), Len(ligne_m))
        m.Close()
        ' For verse 1 only the text up to the first space is kept. If there is no space, InStr
        ' returns 0 and Mid(..., 1, 0) leaves an empty string.
        If pos_verse = 1 Then
            ligne_m = Mid(ligne_m, 1, InStr(ligne_m, " "))
            ligne_m = Trim(ligne_m)
        Else
            ' Each pass cuts through the next "§". For pos_verse 3, two passes remove the first
            ' two verses' blocks.
            For cpt = 1 To pos_verse - 1
                ' If no "§" is left, InStr returns 0, Mid starts at 1, and the text is unchanged.
                ligne_m = Mid(ligne_m, InStr(ligne_m, "§") + 1, Len(ligne_m))
                ligne_m = Trim(ligne_m)
            Next cpt
        End If
        ligne_m = Trim(ligne_m)
        ' The verse's slice is written to key "23" and read back so it can be walked line by line.
        EmplacementDuFichier("23", fichier_s)
        EnregistreCeDocument(ligne_m, fichier_s)

        Dim n As IO.StreamReader = New IO.StreamReader(fichier_s)
        Dim cpt2 As Integer = 0
        Do While n.Peek <> -1
            ligne_s = n.ReadLine()
            ligne_s = Trim(ligne_s)
            ligne_s = Replace(ligne_s, vbNewLine, "")
            ' Only non-empty lines over 10 characters count as words. With pos_mot 2 the loop
            ' stops on the second such line. If the count never reaches pos_mot, ligne_s is left
            ' holding the last line read.
            If ligne_s <> "" And ligne_s.Length > 10 Then cpt2 = cpt2 + 1
            If cpt2 = pos_mot Then Exit Do

        Loop
        n.Close()
        ' The chosen line goes straight to the decoder, which treats text after its first space as
        ' the code.
        LireCodeMorph_WHM(ligne_s, analyse)

    End Sub
    ''' <summary>
    ''' Runs three passes over files. First it numbers the "@" lines of path_url as "n.code" in
    ''' place. Then it splits the key "20" lines at "/" into the key "23" file. Finally it rewrites
    ''' key "23" as "n.word;code" rows. path_url is reused as the working path, so the caller's
    ''' argument only matters for the first pass.
    ''' </summary>
    Private Sub JeRelieMesCodesMorphoHebreuAMonTexte(ByVal path_url As String)

        Dim s As IO.StreamReader = New IO.StreamReader(path_url)
        Dim ligne_s As String = ""
        Dim arobas As String = "@"
        Dim ligne_sauvegardee As String = ""
        Dim cpt As Integer = 0
        Dim chiffre As String = ""
        Try
            Do While s.Peek <> -1
                ligne_s = s.ReadLine()
                'Eliminer les lignes où il n'y a pas d'arobas
                If InStr(ligne_s, arobas) <> Nothing Then
                    ' Both branches raise the counter by one. The only difference is that the
                    ' first saved row gets no leading line break.
                    If ligne_sauvegardee = "" Then   'C'est la première ligne qui possède un arobas
                        cpt = cpt + 1
                        chiffre = cpt.ToString
                        ' A line "abc@ncmsa" becomes "1.ncmsa" when it is the first line with an
                        ' "@".
                        ligne_sauvegardee = chiffre & "." & Mid(ligne_s, InStr(ligne_s, "@") + 1, ligne_s.Length)
                    Else
                        cpt = cpt + 1
                        chiffre = cpt.ToString
                        ligne_sauvegardee = ligne_sauvegardee & vbNewLine & chiffre & "." & Mid(ligne_s, InStr(ligne_s, "@") + 1, ligne_s.Length)
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            s.Close()
        End Try
        EnregistreCeDocument(ligne_sauvegardee, path_url)


        'Nettoyer la bdd.
        'Remplacer les "/" par des sauts de ligne
        EmplacementDuFichier("20", path_url) 'kethivqere.dat
        ' Lines are trimmed and "/" becomes a line break inside the row. Empty results are
        ' skipped, so the saved file has no blank rows.
        Dim t As IO.StreamReader = New IO.StreamReader(path_url)
        ligne_s = ""
        ligne_sauvegardee = ""
        Try
            Do While t.Peek <> -1
                ligne_s = t.ReadLine()
                ligne_s = Trim(ligne_s)
                If (InStr(ligne_s, "/") <> Nothing) Then
                    ' The inserted breaks split one source line into several rows once the text is
                    ' saved and read again.
                    ligne_s = Replace(ligne_s, "/", vbNewLine)
                End If
                If ligne_sauvegardee = "" And ligne_s <> "" Then
                    ligne_sauvegardee = ligne_s
                ElseIf ligne_s <> "" Then
                    ligne_sauvegardee = ligne_sauvegardee & vbNewLine & ligne_s
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            t.Close()
        End Try

        'Elaguer les lignes vides
        path_url = ""
        ' This pass overwrites key "23", which the next pass then reads back.
        EmplacementDuFichier("23", path_url) 'Rcurrent
        EnregistreCeDocument(ligne_sauvegardee, path_url)

        'Ajouter les codes morphologiques.
        'Lire ligne par ligne.
        Dim u As IO.StreamReader = New IO.StreamReader(path_url)
        ' motheb is not cleared between lines. A row without ";" is therefore paired with the word
        ' taken from the last row that had one.
        ligne_s = ""
        ligne_sauvegardee = ""
        Dim motheb As String = ""
        Dim codemorpho As String = ""
        Dim ligne_cpt As Integer = 0
        Try
            Do While u.Peek <> -1
                ligne_s = u.ReadLine()
                ligne_s = Trim(ligne_s)
                'Extraire mot et code morpho. de chaque ligne
                If InStr(ligne_s, ";") <> Nothing Then
                    ' For "x;word;code", the text after the first ";" is "word;code". The code is
                    ' what follows the next ";" and the word is what precedes it.
                    motheb = Mid(ligne_s, InStr(ligne_s, ";") + 1, ligne_s.Length)
                    codemorpho = Mid(motheb, InStr(motheb, ";") + 1, Len(motheb))
                    motheb = Mid(motheb, 1, InStr(motheb, ";") - 1)
                ElseIf ligne_s.Length > 1 Then 'Eliminer les miettes.
                    ' A row without ";" and longer than one character is taken as a further code
                    ' for the current word.
                    codemorpho = ligne_s
                End If
                ' The counter advances on every row, written or not, so each output number is the
                ' row's position in the key "23" file written by the previous pass.
                ligne_cpt = ligne_cpt + 1
                ' A row is written only with a code of at least two characters and a word that is
                ' neither empty nor "0".
                If codemorpho <> "" And codemorpho.Length > 1 And motheb <> "" And motheb <> "0" Then    'De cette façon, on n'entre pas dans la boucle de lecture hasardeuse.

                    'Sauvegarder le code morphologique
                    ligne_sauvegardee = ligne_sauvegardee & vbNewLine & ligne_cpt.ToString & "." & motheb & ";" & codemorpho
                    ' The code is cleared in both branches so it is never carried into the next
                    ' row. The word is deliberately kept.
                    codemorpho = ""
                Else
                    'Récupérer la ligne de départ
                    ligne_sauvegardee = ligne_sauvegardee
                    ' The saved text is left as it was, so a row that fails the test adds nothing.
                    codemorpho = ""
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            u.Close()
        End Try

        path_url = ""
        EmplacementDuFichier("23", path_url)
        EnregistreCeDocument(ligne_sauvegardee, path_url)

    End Sub
    ''' <summary>
    ''' Expands Latin morphology abbreviations into French with a fixed chain of Replace calls.
    ''' Order matters: each rule sees the text as the earlier rules left it. The person rules (" 3
    ''' S" to " 3ème pers. sing. ") must run before the digit-stripping rules near the end, or the
    ''' person digit would be deleted first.
    ''' </summary>
    Sub AnalyseMorphoLatin(ByRef ligne As String)

        'On commence par apporter les modifs utiles à l'affichage.
        ligne = ligne & " "
        ' The space appended just above lets a final token match the forms with a trailing space,
        ' so a line ending "... NOM" becomes "... NOM " and this rule converts it.
        ligne = Replace(ligne, " NOM ", " nominatif ")
        ligne = Replace(ligne, " ACC ", " accusatif ")
        ligne = Replace(ligne, " GEN ", " génitif ")
        ligne = Replace(ligne, " DAT ", " datif ")
        ligne = Replace(ligne, " VOC ", " vocatif ")
        ligne = Replace(ligne, " LOC ", " locatif ")
        ligne = Replace(ligne, " ABL ", " ablatif")
        ligne = Replace(ligne, " NOM", " nominatif ")
        ligne = Replace(ligne, " ACC", " accusatif ")
        ligne = Replace(ligne, " GEN", " génitif ")
        ligne = Replace(ligne, " DAT", " datif ")
        ligne = Replace(ligne, " LOC", " locatif ")
        ligne = Replace(ligne, " ABL", " ablatif ")
        ' The leading-space forms are tried first. The forms without a leading space then also
        ' catch a code at the very start of the line, where no space precedes it.
        ligne = Replace(ligne, " V 0", " Verbe ")
        ligne = Replace(ligne, " V 1", " Verbe ")
        ligne = Replace(ligne, " V 2", " Verbe ")
        ligne = Replace(ligne, " V 3", " Verbe ")
        ligne = Replace(ligne, " V 4", " Verbe ")
        ligne = Replace(ligne, " V 5", " Verbe ")
        ligne = Replace(ligne, " V 6", " Verbe ")
        ligne = Replace(ligne, " V 7", " Verbe ")
        ligne = Replace(ligne, " V 8", " Verbe ")
        ligne = Replace(ligne, " V 9", " Verbe ")
        ligne = Replace(ligne, "V 0", " Verbe ")
        ligne = Replace(ligne, "V 1", " Verbe ")
        ligne = Replace(ligne, "V 2", " Verbe ")
        ligne = Replace(ligne, "V 3", " Verbe ")
        ligne = Replace(ligne, "V 4", " Verbe ")
        ligne = Replace(ligne, "V 5", " Verbe ")
        ligne = Replace(ligne, "V 6", " Verbe ")
        ligne = Replace(ligne, "V 7", " Verbe ")
        ligne = Replace(ligne, "V 8", " Verbe ")
        ligne = Replace(ligne, "V 9", " Verbe ")
        ligne = Replace(ligne, " N 0", " Nom ")
        ligne = Replace(ligne, " N 1", " Nom ")
        ligne = Replace(ligne, " N 2", " Nom ")
        ligne = Replace(ligne, " N 3", " Nom ")
        ligne = Replace(ligne, " N 4", " Nom ")
        ligne = Replace(ligne, " N 5", " Nom ")
        ligne = Replace(ligne, " N 6", " Nom ")
        ligne = Replace(ligne, " N 7", " Nom ")
        ligne = Replace(ligne, " N 8", " Nom ")
        ligne = Replace(ligne, " N 9", " Nom ")
        ligne = Replace(ligne, " N N", " Nom neutre")
        ligne = Replace(ligne, " N M", " Nom masculin")
        ligne = Replace(ligne, " N F", " Nom féminin")
        ligne = Replace(ligne, " N X", " Nom ")
        ligne = Replace(ligne, " N 0", " Nom ")
        ligne = Replace(ligne, " X ", " (?) ")

        'Définitions de la particule, pronom...
        ligne = Replace(ligne, " ADJ ", " Adjectif ")
        ' Spaced forms run first. The unspaced forms below catch tokens at the start of the line
        ' or ones left glued to other text by earlier replacements.
        ligne = Replace(ligne, " PRON ", " Pronom ")
        ligne = Replace(ligne, " ADV ", " Adverbe ")
        ligne = Replace(ligne, " NUM ", " numéral ")
        ligne = Replace(ligne, " SUPINE ", " supin ")
        ligne = Replace(ligne, " CONJ ", " Conjonction ")
        ligne = Replace(ligne, " INTERJ ", " Interjection ")
        ligne = Replace(ligne, " TACKON ", " Marqueur ")    'Mais que voulez-vous dire? Incroyable, mais eux savent...
        ligne = Replace(ligne, " PREFIX ", " Préfixe ")
        ligne = Replace(ligne, " SUFFIX ", " Suffixe ")
        ligne = Replace(ligne, " PACK ", " (?)")
        ligne = Replace(ligne, " VPAR ", " Participe ")
        ligne = Replace(ligne, " PREP ", " Préposition ")
        ligne = Replace(ligne, " X ", " (?) ")
        ligne = Replace(ligne, " ADJ ", " Adjectif ")
        ligne = Replace(ligne, "PRON ", " Pronom ")
        ligne = Replace(ligne, "ADV ", " Adverbe ")
        ligne = Replace(ligne, "NUM ", " numéral ")
        ligne = Replace(ligne, "SUPINE ", " supin ")
        ligne = Replace(ligne, "CONJ ", " Conjonction ")
        ligne = Replace(ligne, "INTERJ ", " Interjection ")
        ligne = Replace(ligne, "TACKON ", " (?) ")    'Mais que voulez-vous dire? Incroyable, mais eux savent...
        ligne = Replace(ligne, "PREFIX ", " Préfixe ")
        ligne = Replace(ligne, "SUFFIX ", " Suffixe ")
        ligne = Replace(ligne, "PACK ", " (?)")
        ligne = Replace(ligne, "VPAR ", " Participe ")
        ligne = Replace(ligne, "PREP ", " Préposition ")

        'Les adjectifs.
        ligne = Replace(ligne, " S M", " masculin singulier ")
        ' These gender and number pairs run after the noun rules, so a " N M" that was not already
        ' turned into " Nom masculin" can still become " masculin neutre".
        ligne = Replace(ligne, " P M", " masculin pluriel ")
        ligne = Replace(ligne, " N M", " masculin neutre ")
        ligne = Replace(ligne, " X M", " masculin ")
        ligne = Replace(ligne, "S M", " masculin singulier ")
        ligne = Replace(ligne, "P M", " masculin pluriel ")
        ligne = Replace(ligne, "N M", " masculin neutre ")
        ligne = Replace(ligne, "X M", " masculin ")

        ligne = Replace(ligne, " S F", " féminin singulier ")
        ligne = Replace(ligne, " P F", " féminin pluriel ")
        ligne = Replace(ligne, " N F", " féminin neutre ")
        ligne = Replace(ligne, " X F", " féminin ")
        ligne = Replace(ligne, "S F", " féminin singulier ")
        ligne = Replace(ligne, "P F", " féminin pluriel ")
        ligne = Replace(ligne, "N F", " féminin neutre ")
        ligne = Replace(ligne, "X F", " féminin ")

        ligne = Replace(ligne, " S N", " neutre singulier ")
        ligne = Replace(ligne, " P N", " neutre pluriel ")
        ligne = Replace(ligne, " X N", " neutre ")
        ligne = Replace(ligne, "S N ", " neutre singulier ")
        ligne = Replace(ligne, "P N ", " neutre pluriel ")
        ligne = Replace(ligne, "X N ", " neutre ")
        ligne = Replace(ligne, "S N", " neutre singulier ")
        ligne = Replace(ligne, "P N", " neutre pluriel ")

        ligne = Replace(ligne, " P C", " pluriel (commun) ")
        ligne = Replace(ligne, " S C", " singulier (commun) ")
        ligne = Replace(ligne, " S X", " singulier")
        ligne = Replace(ligne, " P X", " pluriel")
        ligne = Replace(ligne, " P C ", " pluriel (commun) ")
        ligne = Replace(ligne, " S C ", " singulier (commun) ")
        ligne = Replace(ligne, " S X ", " singulier")
        ligne = Replace(ligne, " P X ", " pluriel")

        'Les temps verbaux
        ligne = Replace(ligne, " PRES ", " présent ")
        ' Tense codes are replaced with the space-bounded form before the looser form without a
        ' trailing space, so " FUTP " is handled by its own rule before " FUT" can take its first
        ' letters.
        ligne = Replace(ligne, " IMPF ", " imparfait ")
        ligne = Replace(ligne, " FUT ", " futur ")
        ligne = Replace(ligne, " PERF ", " parfait ")
        ligne = Replace(ligne, " PLUP ", " plus-que-parfait ")
        ligne = Replace(ligne, " FUTP ", " futur du parfait ")
        ligne = Replace(ligne, " PRES", " présent ")
        ligne = Replace(ligne, " IMPF", " imparfait ")
        ligne = Replace(ligne, " FUT", " futur ")
        ligne = Replace(ligne, " PERF", " parfait ")
        ligne = Replace(ligne, " PLUP", " plus-que-parfait ")
        ligne = Replace(ligne, " FUTP", " futur du parfait ")

        'Voix
        ligne = Replace(ligne, " ACTIVE ", " actif ")
        ligne = Replace(ligne, " PASSIVE ", " passif ")
        ligne = Replace(ligne, " ACTIVE", " actif ")
        ligne = Replace(ligne, " PASSIVE", " passif ")

        'Modes
        ligne = Replace(ligne, " IND ", " indicatif ")
        ligne = Replace(ligne, " SUB ", " subjonctif ")
        ' Runs before the " IMP" rules below, which would take the start of " IMPERS".
        ligne = Replace(ligne, " IMPERS ", " impersonnel ")
        ligne = Replace(ligne, " IMP ", " impératif ")
        ligne = Replace(ligne, " INF ", " infinitif ")
        ligne = Replace(ligne, " PPL ", " participe ")
        ligne = Replace(ligne, " DEP ", " déponent ")
        ligne = Replace(ligne, " SEMIDEP ", " semidéponent ")
        ligne = Replace(ligne, " PERFDEF ", " verbe défini parfait ")

        ligne = Replace(ligne, " PPL", " participe ")
        ligne = Replace(ligne, " IND", " indicatif ")
        ligne = Replace(ligne, " SUB", " subjonctif ")
        ligne = Replace(ligne, " IMP", " impératif ")
        ligne = Replace(ligne, " INF", " infinitif ")
        ligne = Replace(ligne, " PPL", " participe ")
        ligne = Replace(ligne, " DEP", " déponent ")
        ligne = Replace(ligne, " SEMIDEP", " semidéponent ")
        ligne = Replace(ligne, " PERFDEF", " verbe défini parfait ")

        ligne = Replace(ligne, " unkown ", " inconny ")
        ligne = Replace(ligne, " PERS ", " personnel ")
        ligne = Replace(ligne, " REL ", " relatif ")
        ligne = Replace(ligne, " REFLEX ", " réflexif ")
        ligne = Replace(ligne, " DEMONS ", " démonstratif ")
        ligne = Replace(ligne, " INTERR ", " interrogatif ")
        ligne = Replace(ligne, " INDEF ", " indéfini ")
        ligne = Replace(ligne, " ADJECT ", " adjectival ")
        ligne = Replace(ligne, " TO_BE ", " verbe être ")
        ligne = Replace(ligne, " TO_BEING ", " (dérivé du verbe être) ")
        ligne = Replace(ligne, " PRES ", " présent ")
        ligne = Replace(ligne, " TRANS ", " transitif ")
        ligne = Replace(ligne, " INTRANS ", " intransitif ")
        ' Person and number pairs are converted here, before the digit stripping below removes "1
        ' " to "9 ".
        ligne = Replace(ligne, " 1 S", " 1ère pers. sing. ")
        ligne = Replace(ligne, " 2 S", " 2ème pers. sing. ")
        ligne = Replace(ligne, " 3 S", " 3ème pers. sing. ")
        ligne = Replace(ligne, " 1 P", " 1ère pers. plur. ")
        ligne = Replace(ligne, " 2 P", " 2ème pers. plur. ")
        ligne = Replace(ligne, " 3 P", " 3ème pers. plur. ")
        ligne = Replace(ligne, " NUM ", " numéral ")
        ligne = Replace(ligne, " ORD ", " ordinal ")
        ligne = Replace(ligne, " CARD ", " cardinal ")
        ligne = Replace(ligne, " COMP ", " comparatif ")
        ligne = Replace(ligne, " SUPER ", " superlatif ")
        ligne = Replace(ligne, " DIST ", " distributif ")

        'Déclinaisons
        ligne = Replace(ligne, "0 ", "")
        ' Removes every digit directly followed by a space, anywhere in the line. Declension and
        ' conjugation numbers vanish this way, while "1ère" and similar labels survive because no
        ' space follows the digit.
        ligne = Replace(ligne, "1 ", "")
        ligne = Replace(ligne, "2 ", "")
        ligne = Replace(ligne, "3 ", "")
        ligne = Replace(ligne, "4 ", "")
        ligne = Replace(ligne, "5 ", "")
        ligne = Replace(ligne, "6 ", "")
        ligne = Replace(ligne, "7 ", "")
        ligne = Replace(ligne, "8 ", "")
        ligne = Replace(ligne, "9 ", "")
        ' A single pass turns each pair of spaces into one. Runs of three or more spaces can still
        ' leave a double space.
        ligne = Replace(ligne, "  ", " ")
        ' Drops every remaining " X", which also cuts those two characters out of any longer word
        ' that contains them.
        ligne = Replace(ligne, " X", "")

        'Fréquence
        ligne = Replace(ligne, "Early uncommon", "Rare (antique)")
        ligne = Replace(ligne, " infreq", "non fréquent")

        'Degré des adjectifs.
        ligne = Replace(ligne, " POS", " positif ")

        ligne = Replace(ligne, " Late", " (tardif) ")

        'Verbes transitif/intransitif
        ligne = Replace(ligne, " V ", " Verbe ")
        ' This runs after " V " has already become " Verbe ", so it only matches a " V TRANS" that
        ' survived the earlier rules.
        ligne = Replace(ligne, " V TRANS", " Verbe transitif ")

        'Les noms neutres, genres des noms. On les place ici car ils sont trop génériques (N neutre) Idem pour Verbe intransitif (V INTRANS)
        ligne = Replace(ligne, " N N ", "Nom neutre ")

        ' Trims the trailing space appended at the start, along with any padding the rules left.
        ligne = Trim(ligne)
    End Sub
    ''' <summary>
    ''' Reads the two files under keys "61" and "62" in step, one line from each per pass, and stops
    ''' at the first line of the first file that contains the verse key. That line and the matching
    ''' line of the second file are split into words and compared by index. Each differing word
    ''' counts as a variant and is added, in red, to the HTML saved under key "3". The counters and
    ''' strings are ByRef and are appended to, not reset.
    ''' </summary>
    Sub PentateuqueSamaritain(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef variantes As String, ByRef nbrevariantes As Integer, ByRef txthtml As String, ByRef rtfps As String)

        'Préparer les fichiers temporaires.
        Dim texte_sa_pol As String = ""
        Dim texte_sa_ros As String = ""
        ' The two files must stay line-aligned, since the second file's line is taken purely by
        ' position.
        EmplacementDuFichier("61", texte_sa_pol) 'pentateuque samaritain
        EmplacementDuFichier("62", texte_sa_ros) 'pentateuque samaritain

        ' Both readers are opened together and closed together in the Finally below.
        Dim s1 As IO.StreamReader = New IO.StreamReader(texte_sa_pol)
        Dim s2 As IO.StreamReader = New IO.StreamReader(texte_sa_ros)

        'Déclarations
        Dim nom_du_livre As String = ""
        DecodeAbrev(livre, nom_du_livre)
        Dim ligne_s1 As String = ""
        Dim ligne_s2 As String = ""
        ' The trailing space keeps verse 1 from matching verse 10 and up.
        Dim ligne_v As String = nom_du_livre & " " & chapitre & ":" & verset & " "
        Dim trouve As Boolean = False

        'Lecture
        Try

            ' If the key is never found, both line variables keep the last lines read and are
            ' compared as they stand.
            Do While s1.Peek <> -1 And Not trouve
                ligne_s1 = s1.ReadLine()
                ligne_s2 = s2.ReadLine()
                If InStr(ligne_s1, ligne_v) <> Nothing Then
                    trouve = True
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            s1.Close()
            s2.Close()
        End Try
        ' Applies to the second file's line only, before either line is converted.
        ligne_s2 = Replace(ligne_s2, "X", "v")

        ' Removing the key leaves only the verse's words. BWtoOLB2 then converts each line's
        ' characters in place.
        ligne_s1 = Replace(ligne_s1, ligne_v, "")
        ligne_s2 = Replace(ligne_s2, ligne_v, "")


        'Conversion des fontes SBL Hebrew en HTML SBL Tam Yerushalaim BW en OpenLB
        BWtoOLB2(ligne_s1)
        ' Both lines are converted the same way, so the word comparison below sees matching
        ' encodings.
        BWtoOLB2(ligne_s2)

        ' Hyphens become spaces, so joined words split into separate array items and are compared
        ' one by one.
        ligne_s1 = Replace(ligne_s1, "-", " ")
        ligne_s2 = Replace(ligne_s2, "-", " ")

        'Convertir le verset en tableau de mots.
        Dim tableau_PS As Object = Split(ligne_s1, " ")
        ' Split returns a String array held as Object. LBound and UBound below index it by late
        ' binding.
        Dim tableau_TMB As Object = Split(ligne_s2, " ")
        Dim mot_PS As String = ""
        Dim mot_TMB As String = ""
        Dim cpt As Integer = 0
        Dim mot_ps_uni As String = ""
        Dim mot_tmb_uni As String = ""
        ' Words are paired by index over the second file's words. A word missing from the first
        ' file's line is compared as an empty string. Extra words in the first file are ignored.
        For cpt = LBound(tableau_TMB) To UBound(tableau_TMB)
            mot_TMB = tableau_TMB(cpt)
            If cpt <= UBound(tableau_PS) Then mot_PS = tableau_PS(cpt) Else mot_PS = ""

            'Convertir en Unicode. 
            OLBHEBtoUniRTF(mot_TMB, mot_tmb_uni)
            OLBHEBtoUniRTF(mot_PS, mot_ps_uni)

            'Si le mot du PS est le même que celui du PSA, ok, sinon ajouter le mot de la TMB dans le fichier des variantes.
            If mot_tmb_uni <> mot_ps_uni Then
                ' The count and the variant list grow across calls, because the caller's values
                ' are appended to rather than replaced.
                nbrevariantes = nbrevariantes + 1
                variantes = variantes & vbNewLine & mot_tmb_uni
                ' Each word is put in front of the text built so far, so the word at the highest
                ' index ends up first in both txthtml and rtfps.
                txthtml = "<font color = 'red'> " & mot_tmb_uni & "</font> " & txthtml
                rtfps = " " & mot_tmb_uni & " " & rtfps
            Else
                txthtml = " " & mot_tmb_uni & " " & txthtml
                rtfps = " " & mot_tmb_uni & " " & rtfps
            End If
        Next

        'Insérer les mots soulignés l'un en face de l'autre.
        'On écrit dans le fichier, on quitte cette fonction et n va sur l'onglet PS (que), on ouvre le fichier PS, on charge son contenu dans la zone
        'de texte, et après avoir surligné les mots, on le réenregistre. On y retourne quand on a bien le fichier modifié. 
        Dim txthtml_path As String = ""
        ' Only the HTML is saved. rtfps reaches the caller solely through its ByRef argument.
        EmplacementDuFichier("3", txthtml_path) 'SBL Hebrew
        EnregistreCeDocument(txthtml, txthtml_path)

    End Sub
    ''' <summary>
    ''' Runs a search typed as an abbreviation or reference. Queries under three characters are
    ''' refused with a message. AppelDeFonction_BLR handles "?" lookups and sets appel. Otherwise
    ''' text containing ":" is treated as "book chapter:verse" and opened in frmMain.
    ''' </summary>
    Sub LancerNavigation_Depuis_AbrevInterface(ByVal abrev As String)

        Try
            'On attribue à mot sa valeur.
            Dim mot As String = abrev
            ' The length test also covers the empty case, so the Substring below always has a last
            ' character to read.
            If mot = "" Or mot.Length < 3 Then
                MessageBox.Show("Recherche impossible : requête trop courte.", "Rechercher", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim appel As Boolean = False
            Dim corpusDefaut As String = ""
            Dim reference As String = ""
            ' When appel comes back True the "?" lookup has already updated the form, so
            ' navigation stops here.
            AppelDeFonction_BLR(mot, appel, reference, corpusDefaut)
            If appel Then Exit Sub

            Dim longueur As Integer = mot.Length
            ' The last character of the query, read by the test below.
            Dim derlet As String = mot.Substring(longueur - 1, 1)
            'On extrait le verset et le numéro de verset.
            If InStr(mot, ":") <> Nothing And IsNumeric(Val(derlet)) Then
                ' Val returns a number for any character, so IsNumeric(Val(...)) is always True.
                ' This call therefore runs whenever the query contains ":".
                RechercherVersetDepuisMain(mot)
            End If
            ' Runs even when no verse lookup happened, so the main form is shown and the
            ' concordance box gets focus.
            frmMain.Show()
            frmMain.Focus()
            frmMain.txtConcordance.Focus()

        Catch ex As Exception
            ' An "*" on the main form's title marks that an error was logged. The title keeps one
            ' more "*" per error.
            frmMain.Text = frmMain.Text & "*"
            BP_Log(ex.Message & ex.StackTrace)
        End Try


    End Sub
    ''' <summary>
    ''' Takes the book from the first token of mot and the chapter and verse from the text currently
    ''' in frmMain.txtConcordance, not from mot. It fills the form's fields and then navigates. For
    ''' "1 Ab 3:5" the book token is "1Ab", the chapter "3" and the verse "5".
    ''' </summary>
    Sub RechercherVersetDepuisMain(ByVal mot As String)

        Dim devine_lenom As String = ""
        Dim numVerset As String = ""
        Dim numChapitre As String = ""
        'Oter les espaces qui traînent.
        Try
            ' Joins a numbered book prefix to its name ("1 Ab" becomes "1Ab") so that the first
            ' space separates book from chapter.
            mot = Replace(mot, "1 ", "1")
            mot = Replace(mot, "2 ", "2")
            mot = Replace(mot, "3 ", "3")
            mot = Replace(mot, "4 ", "4")
            ' Keeps text up to and including the first space. With no space, InStr returns 0 and
            ' the result is "".
            mot = Mid(mot, 1, InStr(mot, " "))
            mot = Trim(mot)
            'Trouver le livre.
            frmChoixCorpus.RefVersLivre(mot, devine_lenom)
            ' RefVersLivre fills devine_lenom from the book token, and the book list then shows
            ' that name.
            frmMain.cboLivres.Text = devine_lenom
            ' From here the parsing uses the concordance box's text, so mot must come from that
            ' box for book and numbers to agree.
            mot = frmMain.txtConcordance.Text
            mot = Replace(mot, "1 ", "1")
            mot = Replace(mot, "2 ", "2")
            mot = Replace(mot, "3 ", "3")
            mot = Replace(mot, "4 ", "4")
            ' Everything after the first ":" is the verse, so "1Ab 3:5" gives "5".
            numVerset = Mid(mot, InStr(mot, ":") + 1, mot.Length)
            numVerset = numVerset
            ' Text after the first space, cut before its ":", gives the chapter: "3:5" becomes
            ' "3". With no ":", the length becomes -1 and Mid throws, which the Catch logs.
            numChapitre = Mid(mot, InStr(mot, " ") + 1, Len(mot))
            numChapitre = Trim(numChapitre)
            numChapitre = Mid(numChapitre, 1, InStr(numChapitre, ":") - 1)
            frmMain.txtChapitre.Text = numChapitre
            frmMain.txtVerset.Text = numVerset
            'Affichage
            frmMain.txtConcordance.Text = ""
            frmMain.Info.Text = ""
        Catch ex As Exception
            frmMain.Text = frmMain.Text & "*"
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        ' Outside the Try, so it runs even after a caught error, using whatever values were set
        ' before the failure.
        frmMain.Aller_Au_Verset_Indique(devine_lenom, numChapitre, numVerset)

    End Sub
    ''' <summary>
    ''' Compares the current verse of the main form with PentateuqueSamaritain, reads three other
    ''' versions through frmMain.LireBible_BW, and writes a four-row HTML page under key 418.
    ''' Counters start at 0, so the tooltip reflects this verse only.
    ''' </summary>
    Public Sub VariantesPentateuqueSamaritain()

        'Trouver les variantes.
        Dim nbre_variantes As Integer = 0
        Dim variantes As String = ""
        Dim txt_tm_html As String = ""
        Dim rtfps As String = ""
        ' Fills txt_tm_html and nbre_variantes and also writes its own HTML under key "3".
        PentateuqueSamaritain(frmMain.cboLivres.Text, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, variantes, nbre_variantes, txt_tm_html, rtfps)
        Dim style As String = ""
        Dim css As String = ""
        Dim texte_lxx As String = ""
        ' The version code "LXX" and an empty option string are passed with False. LireBible_BW
        ' fills texte_lxx.
        frmMain.LireBible_BW(frmMain.cboLivres.Text, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, "LXX", texte_lxx, "", False)

        'Il me faut palier à cette suppression qui saute aux yeux :
        texte_lxx = Mid(texte_lxx, InStr(texte_lxx, " ") + 1, texte_lxx.Length)

        ' The same call with the "BHS" code. SuppressionChiffres then removes digits from the text
        ' in place.
        Dim texte_bhs_hebreu As String = ""
        frmMain.LireBible_BW(frmMain.cboLivres.Text, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, "BHS", texte_bhs_hebreu, "", False)
        texte_bhs_hebreu = texte_bhs_hebreu
        ' Removes digits so no verse numbers remain in the row.
        SuppressionChiffres(texte_bhs_hebreu)
        Dim texte_lsg As String = ""
        frmMain.LireBible_BW(frmMain.cboLivres.Text, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, "LSG", texte_lsg, "", False)
        SuppressionChiffres(texte_lsg)

        'Affichage dans l'informateur contextuel.
        'Variantes du Pentateuque Samaritain.


        'On arrange ce qui est à arranger pour le PS.
        style = "<meta http-equiv='Content-Type' content='text/html; charset=utf-8'><div align='right'><font face = 'SBL Hebrew' size = '3'><span>" & "<p align = 'left'>"
        ' Link styling for the page: links stay black, without underline, and turn red on hover.
        css = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Dim pentateuque_samaritain As String = ""
        ' Key 418 is also where Lecture_PentateuqueSamaritain writes, so whichever routine runs
        ' last decides that page's content.
        EmplacementDuFichier(418, pentateuque_samaritain)
        ' Line breaks and "<br>" are removed so the variant row stays on one line of the page.
        txt_tm_html = Replace(txt_tm_html, vbNewLine, "")
        txt_tm_html = Replace(txt_tm_html, "<br>", "")
        ' Rows are labelled PS, BHS, LXX and LSG in that order. The LSG row uses the same Greek
        ' font tag as the LXX row.
        EnregistreCeDocument(style & css & "<font size = '2'><font face = 'SBL Hebrew'><p align = 'left'>" & "<font size = '2'><b>" & "PS </b>" & ":</font><font size = '5'> " & txt_tm_html & "<br>" & "<font size = '2'><b>BHS</b> :</font><font size = '5'> " & texte_bhs_hebreu & "<br>" & "<font size = '2'><b>LXX</b> :</font> " & "<font face = 'SBL Greek' size = '5'>" & texte_lxx & "<br>" & "<font size = '2'><b>LSG</b> :</font> <font face = 'SBL Greek' size = '5'>" & texte_lsg, pentateuque_samaritain)

        'Infos-bulles.
        If nbre_variantes = 1 Then
            ' Exactly one variant gives the singular wording. With zero variants the button and
            ' its tooltip are left unchanged.
            frmMain.btnInfoContextuelles.Enabled = True
            frmMain.btnInfoContextuelles.ToolTipText = "Pentateuque Samaritain / Texte Massorétique : " & nbre_variantes.ToString & " variante"

        End If
        ' Two or more variants give the plural wording.
        If nbre_variantes > 1 Then
            frmMain.btnInfoContextuelles.Enabled = True
            frmMain.btnInfoContextuelles.ToolTipText = "Pentateuque Samaritain / Texte Massorétique : " & nbre_variantes.ToString & " variantes"
        End If
    End Sub
    ''' <summary>
    ''' Builds the three-column display for a verse: the two readings side by side and a third
    ''' column of readings that differ. It counts differences into nbre_variantes and variantes_dss,
    ''' fills a template from key "67" and writes the page under key 418. Only the five book names
    ''' in the Case are handled. For any other book the page is written empty.
    ''' </summary>
    Sub Lecture_PentateuqueSamaritain(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef rtfps As String, ByRef nbre_variantes As Integer, ByRef variantes_dss As Integer, ByRef txt_ps As String, ByVal txt_tm As String, ByRef afficher As Boolean)

        'Affichage Tiret si rien dans le PS.
        'Texte massorétique et le Pentateuque SAmaritain
        'Variantes
        'Affichage dans frmPS.vb
        Dim emplacement_s As String = ""
        Dim txt_ps_affichage As String = ""
        ' The comma-separated source read below. Each verse starts on a line holding its key, and
        ' the rows after it without ":" continue the same verse.
        EmplacementDuFichier("66", emplacement_s) 'SPtextConcOnline.txt

        ' Book, chapter and verse are trimmed before the key is built. The trailing space stops
        ' verse 1 from matching verse 10.
        Dim egalis As String = Trim(livre) & " " & Trim(chapitre) & ":" & Trim(verset) & " "
        Dim ligne_s As String = ""
        'Déclaration
        Dim texte0 As String = ""
        Dim texte1 As String = ""
        Dim lecon_dss As String = ""
        Dim trouve As Boolean = False
        Dim texte2 As String = ""
        Dim txt_dss_affichage As String = ""

        ' Opened before the book check, and released by the Finally whichever book is given.
        Dim s As IO.StreamReader = New IO.StreamReader(emplacement_s)
        Try
        ' Any other book skips the whole Case. txt_ps_affichage stays "" and that empty page is
        ' written under key 418.
        Select Case livre
            Case "Genèse", "Exode", "Lévitique", "Nombres", "Deutéronome"
                ligne_s = ""
                ' Ends as soon as the verse line has been found and its continuation rows read.
                Do While s.Peek <> -1 And trouve = False
                    ligne_s = s.ReadLine()
                    ' Quotes are removed and a space is appended, so the key's trailing space also
                    ' matches at the end of a line.
                    ligne_s = Replace(ligne_s, """", "")
                    ligne_s = ligne_s & " "
                    If trouve Then Exit Do
                    If InStr(ligne_s, egalis) <> Nothing And trouve = False Then
                        trouve = True
                        ligne_s = Replace(ligne_s, """", "")
                        ' Fields are cut one comma at a time. For 'A 1:1 ,x,y,z, ' the first field
                        ' (the key) is skipped, texte0 becomes "x" and texte1 becomes "y".
                        ligne_s = Mid(ligne_s, InStr(ligne_s, ",") + 1, ligne_s.Length)
                        texte0 = Mid(ligne_s, 1, InStr(ligne_s, ",") - 1) 'Ref. SPtextConcOnline.txt
                        ligne_s = Mid(ligne_s, InStr(ligne_s, ",") + 1, ligne_s.Length)
                        texte1 = Mid(ligne_s, 1, InStr(ligne_s, ",") - 1)
                        ligne_s = Mid(ligne_s, InStr(ligne_s, ",") + 1, ligne_s.Length)
                        ' Unlike the two fields before it, this one keeps its comma, so "z," is
                        ' stored and an empty field gives ",". The comma is stripped from the
                        ' display later.
                        lecon_dss = Mid(ligne_s, 1, InStr(ligne_s, ","))
                        lecon_dss = lecon_dss
                        ' An empty last field becomes "-", which the test below treats as "no
                        ' reading".
                        If lecon_dss = "," Then lecon_dss = "-"
                        '1-Compter les variantes TMB/PS
                        If texte0 <> texte1 Then
                            ' Rows where the two columns differ are counted and wrapped in red.
                            ' The comparison is exact, so case or spacing counts as a difference.
                            nbre_variantes = nbre_variantes + 1
                            texte0 = "<font color = 'red'>" & texte0 & "</font>"
                        End If

                        ' Every reading other than "-" counts as a variant and is shown in red.
                        If lecon_dss <> "-" Then
                            variantes_dss = variantes_dss + 1
                            lecon_dss = "<font color = 'red'>" & lecon_dss & "</font>"
                        End If
                        ' rtfps collects the first column as one space-joined line. The txt_
                        ' variables keep one row per line.
                        rtfps = rtfps & " " & texte0
                        texte2 = texte2 & " " & texte1
                        txt_ps = txt_ps & vbNewLine & texte0 'Afficher uni dans frmPS
                        ' txt_tm is ByVal, so this text only reaches the page template and never
                        ' goes back to the caller.
                        txt_tm = txt_tm & vbNewLine & texte1 'Txt html dans frmTM
                        txt_dss_affichage = txt_dss_affichage & vbNewLine & lecon_dss 'Node filter.

                        'On parcourt les autres verses.
                        Do While True
                            ' Reads the verse's continuation rows. The first row containing ":"
                            ' belongs to another verse and ends the verse.
                            ligne_s = s.ReadLine()
                            'On met à la poubelle les extraits des autres livres.
                            If InStr(ligne_s, ":") <> Nothing Then Exit Do
                            'On continue.
                            ligne_s = Replace(ligne_s, """", "")
                            ' Continuation rows use the same comma layout as the verse line, apart
                            ' from the key.
                            ligne_s = Mid(ligne_s, InStr(ligne_s, ",") + 1, ligne_s.Length)
                            texte0 = Mid(ligne_s, 1, InStr(ligne_s, ",") - 1) 'Ref. SPtextConcOnline.txt
                            ligne_s = Mid(ligne_s, InStr(ligne_s, ",") + 1, ligne_s.Length)
                            texte1 = Mid(ligne_s, 1, InStr(ligne_s, ",") - 1)
                            ligne_s = Mid(ligne_s, InStr(ligne_s, ",") + 1, ligne_s.Length)
                            lecon_dss = Mid(ligne_s, 1, InStr(ligne_s, ","))
                            lecon_dss = lecon_dss
                            If lecon_dss = "," Then lecon_dss = "-"

                            '1-Compter les variantes TMB/PS
                            If texte0 <> texte1 Then
                                nbre_variantes = nbre_variantes + 1
                                texte0 = "<font color = 'red'>" & texte0 & "</font>"
                            End If
                            If lecon_dss <> "-" Then
                                variantes_dss = variantes_dss + 1
                                lecon_dss = "<font color = 'red'>" & lecon_dss & "</font>"
                            End If
                            rtfps = rtfps & " " & texte0
                            texte2 = texte2 & " " & texte1

                            txt_ps = txt_ps & vbNewLine & texte0 'Afficher uni dans frmPS
                            txt_tm = txt_tm & vbNewLine & texte1 'Txt html dans frmTM
                            txt_dss_affichage = txt_dss_affichage & vbNewLine & lecon_dss 'Node filter.
                        Loop
                    End If
                Loop
                ' Once the verse has been read, the reader is closed here. The Finally closes it
                ' again at the end.
                s.Close()
                rtfps = Trim(rtfps)
                texte2 = Trim(texte2)

                'on affiche le texte dans frmPS, tout ce qui concerne PS, et dans frmTM, tout ce qui a trait à la TM. Dans le titre, on indique le nombre de variantes.

                'Remplissage de lignes_s
                ligne_s = ""
                ' The template holds the placeholders "001", "002" and "003", which are replaced
                ' below by the three columns.
                EmplacementDuFichier("67", emplacement_s) 'frmPS-yang.txt
                Dim tr As IO.StreamReader = New IO.StreamReader(emplacement_s)
                ligne_s = tr.ReadToEnd()
                tr.Close()

                'Remplacements.
                txt_ps = Replace(txt_ps, vbNewLine, "<br>")
                ' Rows become "<br>" breaks so each one appears on its own line of the page.
                txt_tm = Replace(txt_tm, vbNewLine, "<br>")
                txt_dss_affichage = Replace(txt_dss_affichage, vbNewLine, "<br>")
                txt_dss_affichage = Replace(txt_dss_affichage, ",", "")  'Dans le NodeFilter, les courtes phrases ont disparu avec , (ligne 304 environ). Nettoyage supplémentaire.

                ' Every occurrence of each placeholder in the template is replaced, not only the
                ' first.
                ligne_s = Replace(ligne_s, "001", txt_ps)
                ligne_s = Replace(ligne_s, "002", txt_tm)
                ligne_s = Replace(ligne_s, "003", txt_dss_affichage)

                'Dans le khetivkeré, lorsqu'il y a 3 phrases, la première est vide (la TM), (idem pour LXX simple variante BHS-LXX. )
                ligne_s = Replace(ligne_s, "0<br>", "<br>")

                'Déclaration de variables.
                Dim txt_variantes As String = ""   'Pour le Pentateuque Samaritain.
                Dim txt_variantes_dss As String = "" 'Pour les manuscrits de la mer Morte 
                'Détection du nombre de variantes. Pour le PS
                If nbre_variantes > 1 Then
                    ' A count of 0 or 1 gives the singular word. The "0" case is reworded below as
                    ' "Aucune".
                    txt_variantes = "variantes"
                Else : txt_variantes = "variante"
                End If
                'Idem pour le DSS
                If variantes_dss > 1 Then
                    txt_variantes_dss = "variantes"
                Else : txt_variantes_dss = "variante"
                End If

                'Affichage.
                'Infos-bulles.
                Dim contenu_btninfocontext As String = "Pentateuque Samaritain / Texte Massorétique : " & nbre_variantes.ToString & " " & txt_variantes
                Dim var_texte_dss As String = "Manuscrits de la Mer Morte / Pentateuque : " & variantes_dss.ToString & " " & txt_variantes_dss
                ' Tooltip lines are appended only when absent, so running again for the same verse
                ' does not repeat them.
                If nbre_variantes > 0 Then
                    frmMain.btnInfoContextuelles.Enabled = True
                    ' The tooltip keeps lines added by earlier calls. Only the exact same text is
                    ' prevented from repeating.
                    If InStr(frmMain.btnInfoContextuelles.ToolTipText, contenu_btninfocontext) = Nothing Then
                        frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbNewLine & contenu_btninfocontext
                    End If
                End If
                If variantes_dss > 0 Then
                    frmMain.btnInfoContextuelles.Enabled = True
                    If InStr(frmMain.btnInfoContextuelles.ToolTipText, var_texte_dss) = Nothing Then
                        frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbNewLine & var_texte_dss
                    End If
                End If
                If ligne_s = "" Then
                    ligne_s = "<br>Aucune entrée."
                End If
                'Ajout de l'emblème Pentateuque Samaritain
                Dim emblème As String = ""
                Dim emplacement_emblème As String = ""
                EmplacementDuFichier(424, emplacement_emblème)
                ' The summary line always uses the plural word. The Replace calls below turn zero
                ' counts into "Aucune variante".
                Dim var_texte_jointure As String = "<font color = 'grey'><i>" & nbre_variantes.ToString & " variantes TM vs PS, " & variantes_dss.ToString & " variantes dans les DSS.</i><font color = 'black'>"
                emblème = "<a name = 'PS'><a href = '#menu'><img alt = 'Pentateuque Samaritain' src='" & emplacement_emblème & "' width='38' height='57' border = '0' /></a><b><font size = '7'>  Pentateuque Samaritain</font><font face = 'Gentium' size = '3'></b> "
                txt_ps_affichage = emblème & "<br><font face= 'Gentium' size = '3'>" & var_texte_jointure & ligne_s & "</b><font color = 'black'>"
                ' With both counts 0, "<i>0 variantes TM vs PS, 0 variantes dans les DSS." becomes
                ' "<i>Aucune variante TM vs PS, aucune variante dans les DSS.". Counts such as 10
                ' are untouched, because "<i>" or a space must come directly before the "0".
                txt_ps_affichage = Replace(txt_ps_affichage, "<i>0 variantes", "<i>Aucune variante")
                txt_ps_affichage = Replace(txt_ps_affichage, " 0 variantes", " Aucune variante")
                txt_ps_affichage = Replace(txt_ps_affichage, ", Aucune", ", aucune")
        End Select
        Finally
            s.Close()
        End Try
        'On affiche dans la Bible shamire comme on a raffiché dans frmPS
        txt_ps_affichage = Replace(txt_ps_affichage, "size = '4'", "size = '5'")
        ' Runs after the 4-to-5 change, so a size 7 ends as 4 and is not then enlarged to 5.
        txt_ps_affichage = Replace(txt_ps_affichage, "size = '7'", "size = '4'")
        ' The same page key used by VariantesPentateuqueSamaritain. This write replaces whatever
        ' was there.
        EmplacementDuFichier(418, emplacement_s)
        EnregistreCeDocument(txt_ps_affichage, emplacement_s)
    End Sub
    ''' <summary>
    ''' Looks up the file under key "63" in one of two directions. With a book name, it finds the
    ''' line ending with that name and returns the text before its first ";" as abrev. With no book
    ''' name, it finds the line containing abrev followed by ";" and returns the text after the
    ''' first ";" as livre. Either way, version is taken from the last header line (containing "*")
    ''' read before the match.
    ''' </summary>
    Sub VersionBiblique_Depuis_LivreOuAbrev(ByRef version As String, ByRef livre As String, ByRef abrev As String)

        'Cette fonction prends le nom d'un PS (exode en clair...) et en extrait l'abréviation.
        'Obsolète depuis l'avènement du filtre dans frmChoixBible qui accepte tout autant en abréviation qu'en livre.
        Dim emplacement_fichier_s As String = ""
        ' The header lines hold the version between "[" and "]", and the entry lines hold
        ' "abbreviation;book".
        EmplacementDuFichier("63", emplacement_fichier_s)

        Dim s As IO.StreamReader = New IO.StreamReader(emplacement_fichier_s)
        Dim ligne_s As String
        Dim trouve As Boolean = False
        ' A non-empty livre picks the book-to-abbreviation direction. The Exit Sub after this
        ' block keeps the second loop from running on the same reader.
        If livre <> "" Then
            Try
                Do While s.Peek <> -1
                    If trouve Then Exit Do
                    ligne_s = s.ReadLine()
                    'Entrons d'abord dans la structure du fichier.
                    If InStr(ligne_s, "*") <> Nothing Then
                        ' Each header overwrites version, so the match keeps the version of the
                        ' section it was found in.
                        version = Mid(ligne_s, InStr(ligne_s, "[") + 1, ligne_s.Length)
                        version = Mid(version, 1, InStr(version, "]") - 1)
                    End If
                    'Extraire
                    If Microsoft.VisualBasic.Right(ligne_s, livre.Length) = livre Then
                        ' The match is on the end of the line, so a name that is a suffix of a
                        ' longer book name also matches.
                        abrev = Mid(ligne_s, 1, InStr(ligne_s, ";") - 1)
                        'En ce cas, on a fini de traiter.
                        trouve = True
                    End If
                Loop

            Catch ex As Exception
                frmMain.Text = frmMain.Text & "*"
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                Exit Sub
            Finally
                s.Close()
            End Try
            ' Reached after the Finally has closed the reader, ending the book-to-abbreviation
            ' direction.
            Exit Sub
        End If
        're-initialisation
        Try
            ' Runs only with an empty livre. The matching line gives livre from the text after its
            ' first ";".
            Do While s.Peek <> -1
                If trouve Then Exit Do
                ligne_s = s.ReadLine()
                'Entrons d'abord dans la structure du fichier.
                If InStr(ligne_s, "*") <> Nothing Then
                    version = Mid(ligne_s, InStr(ligne_s, "[") + 1, ligne_s.Length)
                    version = Mid(version, 1, InStr(version, "]") - 1)
                End If
                'Extraire
                If InStr(ligne_s, abrev & ";") <> Nothing Then
                    'On extrait le livre
                    livre = ligne_s.Substring(ligne_s.IndexOf(";"))
                    ' Substring from the index of ";" keeps the ";" itself, so this step drops
                    ' that first character.
                    livre = livre.Substring(1)
                    'En ce cas, on a fini de traiter.
                    trouve = True
                End If
            Loop
        Catch ex As Exception
            frmMain.Text = frmMain.Text & "*"
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            Exit Sub
        Finally
            s.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Sets panel_com or panel_exe to True when a child window of frmMain has a title containing
    ''' the matching label followed by the reference. The flags are never set back to False, so the
    ''' caller must start them at False.
    ''' </summary>
    Sub VerifPanaux(ByRef panel_exe As Boolean, ByRef panel_com As Boolean, ByVal reference As String)

        'Ferme Panel de commentaire et Panel d'Exégèse si ouverts.
        'Vérifier si panel de commentaire ouvert
        Dim fenetresFilles As Form() = frmMain.MdiChildren
        Dim f As Form
        Dim nom As String
        ' Every child window is checked, so both flags can come back True.
        For Each f In fenetresFilles
            nom = f.Text
            ' A substring test, so the reference only has to appear after the label. A title for a
            ' longer reference that starts the same way also matches.
            If InStr(nom, "Commentaire : " & reference) <> Nothing Then
                panel_com = True
            End If
            If InStr(nom, "Exégèse : " & reference) <> Nothing Then
                panel_exe = True
            End If
        Next


    End Sub
    ''' <summary>
    ''' Searches the file under key 2 for the first line with ";" that contains mot, case-sensitive
    ''' or not. That line's text before ";" becomes reference and its text after ";" replaces mot.
    ''' vv takes the version from the last header read before the match. The form then shows the
    ''' result or reports that nothing matched. An empty mot matches the first eligible line, since
    ''' InStr with an empty search string returns 1.
    ''' </summary>
    Sub TrouverReferenceDepuisBLR(ByRef mot As String, ByRef reference As String, ByRef vv As String)

        ' 17.06.2013
        'Cette procédure, lorsque reçoit le nom d'un livre biblique ou de son abréviation, rend la première correspondance trouvée.

        'Avec la nouvelle version du BLR, on teste la validité du paramètre "mot", si c'est une abréviation connu, la procédure se lance sans se soucier que l'abreviation soit un mot courant.
        Dim emplacement_blr As String = ""
        ' An Integer key, while most other calls in this module pass strings.
        EmplacementDuFichier(2, emplacement_blr)
        Dim passage As String = ""
        Dim s As New IO.StreamReader(emplacement_blr)
        Try
            Do While s.Peek <> -1
                passage = s.ReadLine
                ' Header lines set vv to the text after "[", minus its last character, which is
                ' expected to be the closing "]".
                If InStr(passage, "*") <> Nothing Then
                    ' Each header overwrites vv, so vv ends as the version of the section holding
                    ' the match, or of the last header in the file.
                    vv = Mid(passage, InStr(passage, "[") + 1, passage.Length)
                    vv = Mid(vv, 1, vv.Length - 1)
                End If
                If InStr(passage, ";") <> Nothing Then
                    Dim abrev As String = Mid(passage, InStr(passage, ";") + 1, passage.Length)
                    'Ne prend pas en compte le prologue.
                    'Cette ligne corrige le problème de "Saint Mathieu" inconnu par la concordance. 15.02.2014
                    If InStr(passage, mot) <> Nothing Or InStr(passage.ToLower, mot.ToLower) <> Nothing Then
                        ' A line containing "prologue" in any case is skipped even when it
                        ' matches, so the search goes on to the next line.
                        If InStr(passage.ToLower, "prologue") = Nothing Then
                            ' mot is ByRef, so the caller's variable now holds the right-hand side
                            ' of the matched line.
                            reference = Mid(passage, 1, InStr(passage, ";") - 1)
                            mot = Mid(passage, InStr(passage, ";") + 1, passage.Length)
                            s.Close()
                            Exit Do
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.TrouverReferenceDepuisBLR : " & ex.Message & vbNewLine & ex.StackTrace)
        Finally
            s.Close()
        End Try

        ' Success fills the concordance box with the lowercased reference and a trailing space.
        ' Failure shows a message and clears the box.
        If reference <> "" Then
            frmMain.Info.Text = mot & " = " & reference.ToLower & " Corpus par défaut : " & vv.ToString
            frmMain.Refresh()
            frmMain.txtConcordance.Focus()
            frmMain.txtConcordance.Text = reference.ToLower & " "
            ' SendKeys goes to the focused control, the concordance box focused just above, and
            ' moves the caret to the end of its text.
            SendKeys.Send("{END}")
        Else
            MessageBox.Show(mot & " ne correspond à aucun livre ou corpus disponible", "Livre inconnu", MessageBoxButtons.OK, MessageBoxIcon.Information)
            frmMain.txtConcordance.Text = ""
            frmMain.txtConcordance.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Handles queries starting with "?" only when preference 6 mentions neither "Like" nor
    ''' "RegEx". For "?ab" it looks up "ab", and on a match it shows the reference and default
    ''' corpus and puts the reference in the concordance box. appel becomes True whenever the "?"
    ''' branch runs, found or not, and the caller then stops.
    ''' </summary>
    Sub AppelDeFonction_BLR(ByRef mot As String, ByRef appel As Boolean, ByRef reference As String, ByRef vv As String)

        'Principe : on lit le BLR à partir du moment ou il n'est pas un mot commun.
        'L'enrichissement du BLR va se faire au fur et à mesure des mots notés.

        Dim mode_fonctionnement As String = ""
        ' Reads preference 6 from frmMain. Its text decides whether the "?" prefix is treated as a
        ' lookup here.
        frmMain.LectureDesPreferences(6, mode_fonctionnement)
        'Si le premier caractère est "?" Alors, allons chercher le livre auquel appartient l'abréviation ou le titre.

        'Ceci est un filtre afin de ne pas se retrouver à court de ressources
        'Aussi, la nature même du mot est elle testé. Si c'est un mot commun, il n'arrivera pas jusqu'ici.

        If Mid(mot, 1, 1) = "?" And InStr(mode_fonctionnement, "Like") = Nothing And (Mid(mot, 1, 1) = "?" And InStr(mode_fonctionnement, "RegEx") = Nothing) Then
            'Afficher le mot dans une police qui le convient.
            frmMain.txtConcordance.Font = New Font("Gentium", 11)
            'Sauter le "?"
            mot = Mid(mot, 2, mot.Length)
            ' mot has lost its "?", and TrouverReferenceDepuisBLR may replace it with the matched
            ' line's right-hand side, which then appears in the message below.
            TrouverReferenceDepuisBLR(mot, reference, vv)
            ' When nothing matched, TrouverReferenceDepuisBLR has already shown its own message,
            ' so only the success path updates the form here.
            If reference <> "" Then
                frmMain.txtConcordance.Text = reference & " "
                frmMain.txtConcordance.Focus()
                frmMain.txtConcordance.Font = New Font("Gentium", 14)
                MessageBox.Show(mot & " = " & reference & " Corpus par défaut : " & vv, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                frmMain.txtConcordance.Text = reference & " "
                frmMain.Info.Text = mot & " = " & reference.ToLower & " Corpus par défaut : " & vv
                frmMain.txtConcordance.Focus()
                SendKeys.Send("{END}")

            End If
            ' Set outside the success test, so an unknown abbreviation still ends the caller's
            ' navigation.
            appel = True
            Exit Sub
        End If

    End Sub

End Module
