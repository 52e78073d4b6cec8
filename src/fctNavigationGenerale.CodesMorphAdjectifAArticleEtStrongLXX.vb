Imports System.IO

Partial Module fctNavigationGenerale

    Public Sub LireCodeMorphAdjectif(ByRef code As String)

        'on lit les lettres du code morpho, on les remplace par les parties du discours
        'puis on place ce code morpho dans la variable "code" de la fonction appelante

        Dim cmpEspece_Pro As String = ""
        Dim cmpCas As String = ""
        Dim cmpGenre As String = ""
        Dim cmpNombre As String = ""
        Dim cmpEspece_Adv As String = ""
        Dim partId As String = ""

        cmpEspece_Pro = "adjectif (a)"
        ' A code of 6 or more characters carries the sub-kind letter in position 2. A 5-character
        ' code has none, so every later letter sits one place earlier; characters past 6 are
        ' ignored.
        If Len(code) > 5 Then
            partId = Mid(code, 2, 1)
            cmpCas = Mid(code, 3, 1)
            cmpGenre = Mid(code, 4, 1)
            cmpNombre = Mid(code, 5, 1)
            cmpEspece_Adv = Mid(code, 6, 1)
        ElseIf Len(code) = 5 Then
            cmpCas = Mid(code, 2, 1)
            cmpGenre = Mid(code, 3, 1)
            cmpNombre = Mid(code, 4, 1)
            cmpEspece_Adv = Mid(code, 5, 1)
        End If

        If partId = "n" Then partId = "normal (n)"
        If partId = "s" Then partId = "possessif (s)"
        If partId = "d" Then partId = "démonstratif (d)"
        If partId = "q" Then partId = "interrogatif (q)"
        If partId = "i" Then partId = "indéfini (i)"
        If partId = "t" Then partId = "intensif (t)"
        If partId = "c" Then partId = "cardinal (c)"
        If partId = "o" Then partId = "ordinal (o)"
        If partId = "m" Then partId = "nombre (m)"

        If cmpCas = "n" Then cmpCas = "nominatif (n)"
        If cmpCas = "g" Then cmpCas = "génitif (g)"
        If cmpCas = "a" Then cmpCas = "accusatif (a)"
        If cmpCas = "d" Then cmpCas = "datif (d)"
        If cmpCas = "v" Then cmpCas = "vocatif (v)"

        If cmpGenre = "f" Then cmpGenre = "féminin (f)"
        If cmpGenre = "m" Then cmpGenre = "masculin (m)"
        If cmpGenre = "n" Then cmpGenre = "neutre (n)"

        If cmpNombre = "s" Then cmpNombre = "singulier (s)"
        If cmpNombre = "p" Then cmpNombre = "pluriel (p)"

        If cmpEspece_Adv = "n" Then cmpEspece_Adv = "aucun (n)"
        If cmpEspece_Adv = "c" Then cmpEspece_Adv = "comparatif (c)"
        If cmpEspece_Adv = "s" Then cmpEspece_Adv = "superlatif (s)"

        ' The full description is built only when every slot read was mapped to a label; otherwise
        ' just the kind and sub-kind are kept.
        If Len(cmpEspece_Pro) > 3 And (Len(partId) > 3 Or partId = "") And Len(cmpCas) > 3 And Len(cmpGenre) > 3 And Len(cmpNombre) > 3 And Len(cmpEspece_Adv) > 3 Then
            ' Each label ends in a letter in brackets, and Len - 3 cuts off that bracket while
            ' keeping the space before it: "adjectif (a)" has 12 characters and yields "adjectif
            ' ". Every letter read must therefore match a listed one, since a one-letter value
            ' would give Mid a negative length.
            code = Mid(cmpEspece_Pro, 1, Len(cmpEspece_Pro) - 3) & If(partId = "", "", Mid(partId, 1, Len(partId) - 3)) & Mid(cmpCas, 1, Len(cmpCas) - 3) & Mid(cmpGenre, 1, Len(cmpGenre) - 3) & Mid(cmpNombre, 1, Len(cmpNombre) - 3) & Mid(cmpEspece_Adv, 1, Len(cmpEspece_Adv) - 3)
        Else
            code = Mid(cmpEspece_Pro, 1, Len(cmpEspece_Pro) - 3) & If(partId = "", "", Mid(partId, 1, Len(partId) - 3))
        End If

        If cmpEspece_Adv = "aucun (n)" Then cmpEspece_Adv = ""

    End Sub

    Public Sub LireCodeMorphPronom(ByRef code As String)

        'on lit les quatres lettres du code morpho, on les remplace par les parties du discours
        'puis on place ce code morpho dans la variable "code" de la fonction appelante

        Dim partEspece As String = ""
        Dim partId As String = ""
        Dim cmpCas As String = ""
        Dim cmpGenre As String = ""
        Dim cmpNombre As String = ""

        partEspece = "pronom (r)"
        partId = Mid(code, 2, 1)
        cmpCas = Mid(code, 3, 1)
        cmpGenre = Mid(code, 4, 1)
        cmpNombre = Mid(code, 5, 1)

        If partId = "p" Then partId = "personnel (p)"
        If partId = "r" Then partId = "relatif (r)"
        If partId = "d" Then partId = "démonstratif (d)"
        If partId = "q" Then partId = "interrogatif (q)"
        If partId = "i" Then partId = "indéfini (i)"
        If partId = "t" Then partId = "intensif (t)"
        If partId = "x" Then partId = "réfléchi (x)"
        If partId = "e" Then partId = "réciproque (e)"

        If cmpCas = "n" Then cmpCas = "nominatif (n)"
        If cmpCas = "g" Then cmpCas = "génitif (g)"
        If cmpCas = "a" Then cmpCas = "accusatif (a)"
        If cmpCas = "d" Then cmpCas = "datif (d)"
        If cmpCas = "v" Then cmpCas = "vocatif (v)"

        If cmpGenre = "f" Then cmpGenre = "féminin (f)"
        If cmpGenre = "m" Then cmpGenre = "masculin (m)"
        If cmpGenre = "n" Then cmpGenre = "neutre (n)"
        ' "-" in the gender position means common gender.
        If cmpGenre = "-" Then cmpGenre = "commun (-)"

        If cmpNombre = "s" Then cmpNombre = "singulier (s)"
        If cmpNombre = "p" Then cmpNombre = "pluriel (p)"

        ' Letters 2 to 5 equal to p, n, m, s give "pronom personnel nominatif masculin singulier
        ' ", with a trailing space.
        code = Mid(partEspece, 1, Len(partEspece) - 3) & Mid(partId, 1, Len(partId) - 3) & Mid(cmpCas, 1, Len(cmpCas) - 3) & Mid(cmpGenre, 1, Len(cmpGenre) - 3) & Mid(cmpNombre, 1, Len(cmpNombre) - 3)

    End Sub

    Public Sub LireCodeMorphConjonction(ByRef code As String)

        'on lit les deux lettres du code morpho, on les remplace par les parties du discours
        'puis on place ce code morpho dans la variable "code" de la fonction appelante

        Dim partEspece As String = ""
        Dim partId As String = ""

        partEspece = "conjonction (c)"
        partId = Mid(code, 2, 1)

        If partId = "c" Then partId = "coordination (c)"
        If partId = "s" Then partId = "subordination (s)"

        ' "de " is inserted between the two words, so "c" gives "conjonction de coordination ".
        code = Mid(partEspece, 1, Len(partEspece) - 3) & "de " & Mid(partId, 1, Len(partId) - 3)

    End Sub

    Public Sub LireCodeMorphIndeclinable(ByRef code As String)

        'lit le code morpho de base de l'indéclinable
        'on place ce code morpho dans la variable "code" de la fonction appelante

        Dim partEspece As String = ""
        partEspece = "indéclinable (t)"
        ' The incoming code is not read; the result is always "indéclinable ".
        code = Mid(partEspece, 1, Len(partEspece) - 3)
    End Sub

    Public Sub LireCodeMorphParticule(ByRef code As String)

        'lit le code morpho de base de la particule
        'on place ce code morpho dans la variable "code" de la fonction appelante

        Dim partEspece As String = ""
        partEspece = "particule (x)"
        code = Mid(partEspece, 1, Len(partEspece) - 3)
    End Sub

    Public Sub LireCodeMorphInterjection(ByRef code As String)

        'lit le code morpho de base de l'interjection
        'on place ce code morpho dans la variable "code" de la fonction appelante

        Dim partEspece As String = ""
        partEspece = "interjection (i)"
        code = Mid(partEspece, 1, Len(partEspece) - 3)
    End Sub

    Public Sub LireCodeMorphPreposition(ByRef code As String)

        'on lit le code morpho, on complète avec la partie de discours et on met en forme
        'puis on place ce code morpho dans la variable "code" de la fonction appelante

        Dim partEspece As String = ""
        Dim cas As String = ""

        partEspece = "préposition (p)"
        cas = Mid(code, 2, 1)

        If cas = "g" Then cas = "génitif (g)"
        If cas = "a" Then cas = "accusatif (a)"
        If cas = "d" Then cas = "datif (d)"
        ' "p" in the case position means an undetermined case.
        If cas = "p" Then cas = "indéterminé (p)"

        code = Mid(partEspece, 1, Len(partEspece) - 3) & Mid(cas, 1, Len(cas) - 3)

    End Sub

    Public Sub LireCodeMorphAdverbe(ByRef code As String)

        'lit le code morpho de base de l'adverbe
        'on place ce code morpho dans la variable "code" de la fonction appelante

        Dim partEspece As String = ""
        partEspece = "adverbe (b)"

        Dim cas As String = ""

        If cas = "g" Then cas = "génitif (g)"
        If cas = "a" Then cas = "accusatif (a)"
        If cas = "d" Then cas = "datif (d)"
        If cas = "p" Then cas = "indéterminé (p)"

        code = Mid(partEspece, 1, Len(partEspece) - 3)
    End Sub

    Public Sub LireCodeMorphArticle(ByRef code As String)

        'on lit le code morpho, on complète avec la partie de discours et on met en forme
        'puis on place ce code morpho dans la variable "code" de la fonction appelante

        Dim partEspece As String = ""
        Dim cas As String = ""
        Dim genre As String = ""
        Dim nombre As String = ""

        partEspece = "article défini (d)"
        cas = Mid(code, 2, 1)
        genre = Mid(code, 3, 1)
        nombre = Mid(code, 4, 1)

        If cas = "n" Then cas = "nominatif (n)"
        If cas = "g" Then cas = "génitif (g)"
        If cas = "a" Then cas = "accusatif (a)"
        If cas = "d" Then cas = "datif (d)"
        If cas = "v" Then cas = "vocatif (v)"

        If genre = "f" Then genre = "féminin (f)"
        If genre = "m" Then genre = "masculin (m)"
        If genre = "n" Then genre = "neutre (n)"

        If nombre = "s" Then nombre = "singulier (s)"
        If nombre = "p" Then nombre = "pluriel (p)"

        ' Letters 2 to 4 equal to g, f, s give "article défini génitif féminin singulier ".
        code = Mid(partEspece, 1, Len(partEspece) - 3) & Mid(cas, 1, Len(cas) - 3) & Mid(genre, 1, Len(genre) - 3) & Mid(nombre, 1, Len(nombre) - 3)

    End Sub

    ''' <summary>
    ''' Looks up the Strong number and definition for a Beta Code form. beta is ByRef and is
    ''' rewritten here, so the caller gets the normalised form back. strong becomes "-" when neither
    ''' file matches, and definition is only written on a match.
    ''' </summary>
    Public Sub Strong_Depuis_BetaCode_BaseNT(ByRef beta As String, ByRef strong As String, ByRef definition As String)
        Dim adFichier As String = ""
        Dim ligneFichier As String = ""
        Dim trouve As Boolean

        ' An empty form returns at once and leaves strong and definition as the caller passed
        ' them.
        If beta = "" Then Exit Sub

        beta = Replace(beta, "^", "=")

        EmplacementDuFichier("45", adFichier)

        Dim anStreamReader As New StreamReader(adFichier)
        trouve = False

        beta = Replace(beta, "^", "=")
        ' A trailing "s" becomes "j" so that the pattern matches how the files store the word; the
        ' fallback search below rewrites each file line the same way.
        If Right(beta, 1) = "s" Then
            beta = Mid(beta, 1, beta.Length - 1) & "j"
        End If
        ' The semicolons force a whole-field match. The ";*" variant also matches entries carrying
        ' the Beta Code capital marker.
        Dim betaAvecPV As String = ";" & beta.ToLower & ";"
        Dim betaAvecPF As String = ";*" & beta.ToLower & ";"
        ' The accentless copy is taken before the "omai" rewrite below, so the third test still
        ' uses the original ending.
        Dim betasansPV As String = betaAvecPV
        EnleverAccentsGrec_BetaCode(betasansPV)

        Dim ligneanStreamReaderSansAcc As String = ""

        ' For example ";erxomai;" becomes ";erxw;" and beta "erxomai" becomes "erxw"; beta loses 4
        ' characters and betaAvecPV loses 5 because of its closing ";".
        If Right(betaAvecPV, 5) = "omai;" Then
            betaAvecPV = Mid(betaAvecPV, 1, betaAvecPV.Length - 5) & "w;"
            beta = Mid(beta, 1, beta.Length - 4) & "w"
        End If

        Try
            Do While anStreamReader.Peek <> -1 And Not trouve
                ligneFichier = anStreamReader.ReadLine()
                ligneanStreamReaderSansAcc = ligneFichier
                EnleverAccentsGrec_BetaCode(ligneanStreamReaderSansAcc)
                ' Asterisks are removed so that the accentless test ignores capital markers in the
                ' file.
                ligneanStreamReaderSansAcc = Replace(ligneanStreamReaderSansAcc, "*", "")

                If InStr(ligneFichier, betaAvecPV) <> 0 Or InStr(ligneFichier, betaAvecPF) <> 0 Or InStr(ligneanStreamReaderSansAcc, betasansPV) <> 0 Then
                    trouve = True
                    Exit Do
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            anStreamReader.Close()
        End Try

        If Not trouve Then
            ' The fallback file matches on the end of the line instead of a delimited field, and
            ' uses beta after the "omai" rewrite.
            EmplacementDuFichier("73", adFichier)
            anStreamReader = New StreamReader(adFichier)
            Try
                Do While anStreamReader.Peek <> -1 And Not trouve
                    ligneFichier = anStreamReader.ReadLine()
                    ligneFichier = ligneFichier.ToLower

                    If Right(ligneFichier, 1) = "s" Then
                        ligneFichier = Mid(ligneFichier, 1, ligneFichier.Length - 1) & "j"
                    End If

                    If Right(ligneFichier, beta.Length) = beta.ToLower Or Right(ligneFichier, beta.Length + 1) = "*" & beta.ToLower Then
                        trouve = True
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            Finally
                anStreamReader.Close()
            End Try
        End If

        If Not trouve Then
            strong = "-"
        Else
            ' on récupère le numéro strong de la forme betacode qui correspond
            strong = Mid(ligneFichier, 1, InStr(ligneFichier, ";") - 1)

            ' puis on va chercher si l'on a un [strong LXX]
            If strong = "" Then
                ' The Septuagint lookup takes the bare lowercased lemma, so the delimiters are
                ' stripped.
                betaAvecPV = Replace(betaAvecPV, ";", "")
                Definition_Strong_LXX(betaAvecPV, definition)
            Else
                Definition_Strong_NT(strong, definition)
                ' Keeps only the text after the first ";" of the line returned for that number.
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Trim(definition)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds the line whose first field equals the lemma. On success definition is the rest of the
    ''' line; when nothing is found it becomes "-".
    ''' </summary>
    Public Sub Definition_Strong_LXX(ByVal lemme_beta As String, ByRef definition As String)
        If lemme_beta = "" Then Exit Sub

        'ouverture du streamreader
        Dim adStrongDansFichier As String = ""
        EmplacementDuFichier("46", adStrongDansFichier)
        Dim anStreamReader As New StreamReader(adStrongDansFichier)
        Dim ligneFichier As String = ""

        ' préparation des données pour l'enregistrement
        If Right(lemme_beta, 4) = "omai" Then
            lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 4) & "w"
        End If
        If Right(lemme_beta, 1) = "s" Then
            lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 1) & "j"
        End If

        'recherche dans le streamreader
        Dim lemmeRecherche As String
        lemmeRecherche = lemme_beta
        Dim trouve As Boolean = False
        Try
            Do While anStreamReader.Peek <> -1 And Not trouve
                ligneFichier = anStreamReader.ReadLine()
                ' Comparing the start of the line with lemma plus ";" makes a longer lemma with
                ' the same prefix fail to match.
                If Left(ligneFichier, lemmeRecherche.Length + 1) = lemmeRecherche & ";" Then
                    definition = ligneFichier
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            anStreamReader.Close()
            ' This runs in Finally, so the Perseus fallback is also tried after a read error. A
            ' non-empty strong_nt counts as found and becomes the definition. It comes without
            ' its lemma, so a ";" takes the lemma's place for the cut below.
            If Not trouve Then
                Dim strong_nt As String = ""
                Definition_GrecPerseus(lemmeRecherche, strong_nt)
                If strong_nt <> "" Then
                    definition = ";" & strong_nt
                    trouve = True
                End If
            End If
            If trouve Then
                If definition <> "" Then
                    ' Mid clamps the oversized length, so this just drops everything up to and
                    ' including the first ";".
                    definition = Mid(definition, InStr(definition, ";") + 1, definition.Length - 1)
                End If
            Else
                definition = "-"
            End If
        End Try

        definition = Replace(definition, ";", "")

    End Sub

    ''' <summary>
    ''' Unlike Definition_Strong_LXX, a miss leaves motuni and definition as passed and never sets
    ''' "-".
    ''' </summary>
    Public Sub Definition_Strong_LXX_DepuisBetaSansAccents(ByVal lemme_beta As String, ByRef motuni As String, ByRef definition As String)
        If lemme_beta = "" Then Exit Sub

        'ouverture du streamreader
        Dim adStrongDansFichier As String = ""
        EmplacementDuFichier(782, adStrongDansFichier)
        Dim anStreamReader As New StreamReader(adStrongDansFichier)
        Dim ligneFichier As String = ""

        ' préparation des données pour l'enregistrement
        If Right(lemme_beta, 4) = "omai" Then
            lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 4) & "w"
        End If
        If Right(lemme_beta, 1) = "s" Then
            lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 1) & "j"
        End If

        'recherche dans le streamreader
        Dim lemmeRecherche As String
        lemmeRecherche = lemme_beta
        Dim trouve As Boolean = False
        Try
            Do While anStreamReader.Peek <> -1 And Not trouve
                ligneFichier = anStreamReader.ReadLine()
                ' The lemma must be a complete inner field, delimited on both sides.
                If InStr(ligneFichier, ";" & lemmeRecherche & ";") <> 0 Then
                    motuni = Mid(ligneFichier, 1, InStr(ligneFichier, ";") - 1)
                    BetaVersUnicodeGrec(motuni, motuni)
                    ' Reversing, cutting at the first ";" and reversing back yields the last
                    ' field: "a;b;c" gives "c;b;a", then "c", then "c".
                    definition = StrReverse(ligneFichier)
                    definition = Mid(definition, 1, InStr(definition, ";") - 1)
                    definition = StrReverse(definition)
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            anStreamReader.Close()
            If Not trouve Then
                Dim strong_nt As String = ""
                Definition_GrecPerseus(lemmeRecherche, strong_nt)
                If strong_nt <> "" Then
                    trouve = True
                End If
            End If
        End Try

        definition = Replace(definition, ";", "")

    End Sub

    Public Sub Definition_VocGrec(ByVal lemme_beta As String, ByRef definition_fr_complementaire As String)
        ' placera en premier dans la recherche par lemme, la définition issue d'un corpus de voc grec normalisé à partir du Greek-English dictionary

        If lemme_beta = "" Then Exit Sub

        'ouverture du streamreader
        Dim adStrongDansFichier As String = ""
        EmplacementDuFichier("48", adStrongDansFichier)
        Dim anStreamReader As New StreamReader(adStrongDansFichier)
        Dim ligneFichier As String = ""
        Dim lemmeUniEntier As String = ""
        BetaVersUnicodeGrec(lemme_beta, lemmeUniEntier)
        Dim lemmeUniVirgule As String = lemmeUniEntier & ","

        'recherche dans le streamreader
        Dim trouve As Boolean = False

        Try
            Do While anStreamReader.Peek <> -1 And Not trouve
                ligneFichier = anStreamReader.ReadLine()

                ' A line matches when it begins with the converted lemma followed directly by a
                ' comma.
                If Left(ligneFichier, lemmeUniVirgule.Length) = lemmeUniVirgule Then
                    definition_fr_complementaire = definition_fr_complementaire & "<br>" & vbCrLf & ligneFichier
                    trouve = True
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            anStreamReader.Close()
            If definition_fr_complementaire <> "" Then
                ' Drops four characters, the length of "<br>". They are the separator added above
                ' only when the value came in empty, and the vbCrLf after it is kept.
                definition_fr_complementaire = Mid(definition_fr_complementaire, 5, definition_fr_complementaire.Length)
            End If
        End Try

    End Sub

    Public Sub Definition_AMGL(ByVal strong As String, ByRef amgl As String)
        'ouverture du streamreader
        Dim adStrongDansFichier As String = ""
        EmplacementDuFichier("49", adStrongDansFichier)
        Dim anStreamReader As New StreamReader(adStrongDansFichier)
        Dim ligneFichier As String = ""

        'recherche dans le streamreader
        Dim strongRecherche As String
        ' The number is searched with the "@G" prefix as a substring anywhere on the line.
        strongRecherche = "@G" & strong
        Dim trouve As Boolean = False
        Try
            Do While anStreamReader.Peek <> -1 And Not trouve
                ligneFichier = anStreamReader.ReadLine()
                If InStr(ligneFichier, strongRecherche) <> 0 Then
                    ' The line right after the marker is skipped. Following lines are trimmed and
                    ' joined with no separator until a blank line; at end of file ReadLine gives
                    ' Nothing, which equals "" and also ends the loop.
                    ligneFichier = anStreamReader.ReadLine()
                    trouve = True
                    Do While ligneFichier <> ""
                        ligneFichier = anStreamReader.ReadLine()
                        ligneFichier = Trim(ligneFichier)
                        amgl = amgl & ligneFichier
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            anStreamReader.Close()
        End Try
        ' Underscores in the entry stand for spaces.
        amgl = Replace(amgl, "_", " ")

        'insertion hyperliens de références cliquables
        Try
            ' Errors from link insertion are swallowed so the definition is still returned.
            frmReferences.Scripturize(amgl)
        Catch ex As Exception
        End Try

    End Sub

End Module
