' Looks up Bible-study reference data in text files and returns every result through ByRef
' parameters. EmplacementDuFichier turns a file number into a full path under the application
' directory, and each other routine calls it first, then scans the returned file line by line with
' a StreamReader that is closed in Finally. The results are a classic abbreviation taken from a
' neighbouring line, Strong's definitions and Unicode words, and a French rendering of a Greek
' morphological code. Exceptions raised while reading are logged through BP_Log instead of being
' thrown, but opening the reader happens before each Try.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Module fctNavigationGenerale

    ''' <summary>
    ''' Scans file 7 for a line equal, after trimming, to abrev and returns the line just before it.
    ''' If the match is on the first line, classique becomes an empty string; if nothing matches,
    ''' classique keeps the caller's value.
    ''' </summary>
    Public Sub AbrevUnboundToAbrevClassique(ByVal abrev As String, ByRef classique As String)
        Dim ficlst As String = ""

        EmplacementDuFichier("7", ficlst)

        Dim lect As New StreamReader(ficlst)
        Dim lig As String = ""
        Dim ABREVCLA As String = ""

        Try
            Do While lect.Peek <> -1
                lig = lect.ReadLine
                If Trim(lig) = Trim(abrev) Then
                    classique = ABREVCLA
                    ' Leaving the Sub inside Try still runs Finally, so the reader gets closed.
                    Exit Sub
                Else
                    ' Remember each non-matching line so that, once the match is found, the
                    ' preceding line is available as the classic form.
                    ABREVCLA = lig
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace + vbCrLf + ex.ToString)
        Finally
            lect.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Prend en argument le numéro du fichier souhaité, retour de l'emplacement sous forme de chaine
    ''' </summary>
    ''' <param name="numero_du_fichier">numéro du fichier a lire</param>
    Public Sub EmplacementDuFichier(ByVal numero_du_fichier As String, ByRef emplacement As String)
        'on lit le fichier LST pour avoir la corespondance des fichiers
        Dim ficlst As String = My.Application.Info.DirectoryPath & "\tools\lst\lst_Locations.bpf"
        Dim ligne As String = ""
        If File.Exists(ficlst) Then
            Dim lect_lst As New StreamReader(ficlst)
            Try

                Do While lect_lst.Peek <> -1
                    ligne = lect_lst.ReadLine
                    ' The trailing semicolon keeps "#1;" from matching "#13;". The match may sit
                    ' anywhere in the line because InStr is used and not a prefix test.
                    If InStr(ligne, "#" & numero_du_fichier & ";", CompareMethod.Binary) Then
                        'if the first column contains the wanted file recover the second column.
                        emplacement = Mid(ligne, InStr(ligne, ";", CompareMethod.Binary) + 1, ligne.Length)
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("fctNavigationGenerale_EmplacementDuFichier : " & ex.Message & vbCrLf & ex.ToString)
            Finally
                lect_lst.Close()
                ' Runs whether or not a line matched, so the stored path is expected to be
                ' relative and to start with a separator. With no match, the caller's value
                ' (usually "") ends up prefixed by the application directory. When the list file
                ' is missing, emplacement is left untouched.
                emplacement = My.Application.Info.DirectoryPath & emplacement
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns every field after the Strong number in file 9, joined with " ; ", or "" when no line
    ''' starts with the number followed by "|".
    ''' </summary>
    Public Sub Definition_Strong_NT(ByVal strong As String, ByRef definition As String)
        'définition des Strongs NT
        Dim fic As String = ""
        EmplacementDuFichier("9", fic)
        Dim lect As New StreamReader(fic)
        Dim trouve As Boolean = False
        Dim lig As String = ""
        Try

            Do While lect.Peek <> -1
                lig = lect.ReadLine
                ' A prefix test on number plus "|" keeps "25" from matching a line for "250".
                If Left(lig, strong.Length + 1) = strong & "|" Then
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
        Finally
            lect.Close()
            If trouve Then
                ' Worked example: "25|agapao|aimer" becomes "|agapao|aimer", then the next line
                ' drops the leading pipe, and the Replace gives "agapao ; aimer". This keeps the
                ' last field, unlike the Greek branch of DefinitionStrong.
                definition = lig.Substring(lig.IndexOf("|"))
                definition = Mid(definition, InStr(definition, "|", CompareMethod.Binary) + 1, Len(definition))
                definition = Replace(definition, "|", " ; ")
            Else
                definition = ""
            End If
        End Try

    End Sub

    ''' <summary>
    ''' File 10 is read as pairs of lines, a code line followed by its English description. The
    ''' description is lowercased and translated into French by ordered substring replacements.
    ''' </summary>
    Public Sub DecoderLeCodeMorphologique_Grec_Tauber(ByVal codemorphologique As String, ByRef decode As String)

        'definition of the greek morphological code
        Dim fic As String = ""
        EmplacementDuFichier("10", fic)
        Dim lect As New StreamReader(fic)
        Dim lig As String = ""

        codemorphologique = Trim(codemorphologique)
        codemorphologique = Replace(codemorphologique, Chr(9), "")
        ' A hyphen-free copy lets "V-PAI-3S" match a file line written "VPAI3S", and the reverse.
        Dim codemorphologiquet As String = Replace(codemorphologique, "-", "")
        Dim cod As String = ""
        Dim trouve As Boolean = False
        Try

            Do While lect.Peek <> -1
                lig = lect.ReadLine
                cod = Replace(lig, "-", "")
                If Trim(lig) = Trim(codemorphologique) Or Trim(cod) = Trim(codemorphologiquet) Then
                    ' The description is the line after the matching code line. At end of file
                    ' ReadLine gives Nothing, which the check below turns into "".
                    lig = lect.ReadLine
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
        Finally
            lect.Close()
        End Try


        If Not trouve OrElse lig Is Nothing Then
            decode = ""
            Exit Sub
        End If
        lig = lig.ToLower
        lig = Trim(lig)
        ' Only a code whose first character is "V" gets the "verb " prefix, which is later
        ' translated to "verbe".
        If Mid(codemorphologique, 1, 1) = "V" Then
            lig = "verb " & lig
        End If
        ' Order matters throughout: multi-word phrases come before their single words. This is why
        ' "middle or passive" is replaced before " or " and "passive", and "pluperfect" before
        ' "perfect"; otherwise the phrase would be split into separate translations.
        lig = Replace(lig, "conjunctive particle", "particule conjonctive")
        lig = Replace(lig, "proper noun", "nom propre")
        lig = Replace(lig, "personal pronoun", "pronom personnel")
        lig = Replace(lig, "relative pronoun", "pronom relatif")
        lig = Replace(lig, "demonstrative pronoun", "pronom démonstratif")
        lig = Replace(lig, "reflexive pronoun", "pronom réfléchi")
        lig = Replace(lig, "personal adjective", "adjectif personnel")
        lig = Replace(lig, "relative adjective", "adjectif relatif")
        lig = Replace(lig, "demonstrative adjective", "adjectif démonstratif")
        lig = Replace(lig, "reflexive adjective", "adjectif réfléchi")
        lig = Replace(lig, "indefinite article", "article indéfini")
        lig = Replace(lig, "definite article", "article défini")
        lig = Replace(lig, "disjunctive particle", "particule disjonctive")
        lig = Replace(lig, "adjective", "adjectif")
        lig = Replace(lig, "noun", "nom")
        lig = Replace(lig, "verb", "verbe")
        lig = Replace(lig, "pronoun", "pronom")
        ' "adverb" has already become "adverbe" through the "verb" step, so this step gives
        ' "adverbee", and the one further down gives "adverbeee". The final "eee" to "e"
        ' replacement brings it back to "adverbe".
        lig = Replace(lig, "adverb", "adverbe")
        lig = Replace(lig, "preposition", "préposition")
        lig = Replace(lig, "participle", "participe")
        lig = Replace(lig, "nominative", "nominatif")
        lig = Replace(lig, "accusative", "accusatif")
        lig = Replace(lig, "dative", "datif")
        lig = Replace(lig, "genitive", "génitif")
        lig = Replace(lig, "vocative", "vocatif")
        lig = Replace(lig, "masculine", "masculin")
        lig = Replace(lig, "feminine", "féminin")
        lig = Replace(lig, "neuter", "neutre")
        lig = Replace(lig, "singular", "singulier")
        lig = Replace(lig, "plural", "pluriel")
        lig = Replace(lig, "middle or passive", "moyen ou passif")
        lig = Replace(lig, "active", "actif")
        lig = Replace(lig, "passive", "passif")
        lig = Replace(lig, "middle", "moyen")
        lig = Replace(lig, "deponent", "déponent")
        lig = Replace(lig, "relative", "relatif")
        lig = Replace(lig, "demonstrative", "démonstratif")
        lig = Replace(lig, "reflexive", "réfléchi")
        lig = Replace(lig, "personal", "personnel")
        lig = Replace(lig, "interrogative", "interrogatif")
        lig = Replace(lig, "first person", "1ère pers.")
        lig = Replace(lig, "second person", "2ème pers.")
        lig = Replace(lig, "third person", "3ème pers.")
        lig = Replace(lig, "present", "présent")
        lig = Replace(lig, "aorist", "aoriste")
        lig = Replace(lig, "future", "futur")
        lig = Replace(lig, "pluperfect", "p-q-p")
        lig = Replace(lig, "perfect", "parfait")
        lig = Replace(lig, "indicative", "indicatif")
        lig = Replace(lig, "imperative", "imperatif")
        lig = Replace(lig, "subjunctive", "subjonctif")
        lig = Replace(lig, "infinitive", "infinitif")
        lig = Replace(lig, "comparative", "comparatif")
        lig = Replace(lig, "superlative", "superlatif")
        lig = Replace(lig, "particle", "particule")
        ' The trailing space added here, and any double spaces it creates, are collapsed by the
        ' single "  " to " " pass at the end.
        lig = Replace(lig, "conjunction", "conjonction ")
        lig = Replace(lig, "indefinite", "indéfini")
        ' The following "form" step changes this to "(forme attique)".
        lig = Replace(lig, "attic form", "(form attique)")
        lig = Replace(lig, "contracted", "contracte")
        lig = Replace(lig, "inpure", "impropre")
        lig = Replace(lig, "irregular", "irrégulière")
        lig = Replace(lig, " or ", " ou ")
        lig = Replace(lig, "form", "forme")
        lig = Replace(lig, "negative", "négatif")
        lig = Replace(lig, "indeclinable", "indéclinable")
        lig = Replace(lig, "definite", "défini")
        lig = Replace(lig, "indefinite", "indéfini")
        lig = Replace(lig, "article", "article")
        lig = Replace(lig, "combined", "combiné")
        lig = Replace(lig, "and", "et")
        lig = Replace(lig, "particle", "particule")
        lig = Replace(lig, "adverb", "adverbe")
        lig = Replace(lig, "disjunctive", "disjonctif")
        decode = lig
        decode = Replace(decode, "  ", " ")
        decode = Replace(decode, "eee", "e")
    End Sub

    ''' <summary>
    ''' Search in the dictionnary the definition of a strong number
    ''' </summary>
    ''' <param name="langue">Input: Langue = Language AT for Old Testament, NT for new testament</param>
    ''' <param name="strong">Input: Strong number</param>
    ''' <param name="uni">output: the Hebrew or Greek word in Unicode</param>
    ''' <param name="definition">output: the definition Hébreu b-r-a ou grec agape ; amour</param>
    Public Sub DefinitionStrong(ByRef langue As String, ByVal strong As String, ByRef uni As String, ByRef definition As String)
        'Cette sub cherche dans le dictionnaire, pour un numéro strong, la définition
        'il y a trois données à renvoyer: la translitération Hébreu T1700.BNU ou grec
        'le mot hébreu en Unicode et la définition Hébreu b-r-a ou grec agape ; amour
        'en entrée la langue AT pour Ancien testament, NT pour nouveau Testament est envoyée à la procedure

        Dim ficun As String = ""
        Dim trouve As Boolean = False
        ' Comparison ignores case only for "at"; any other value selects the Greek files.
        If LCase(langue) = "at" Or 'retour dans le dico
            langue = "hébreu" Or
            langue = "heb" Or
            langue = "HB" Then
            EmplacementDuFichier("14", ficun)
        Else
            EmplacementDuFichier("15", ficun)
        End If


        'ajout de 0 devant pour mettre sous la forme #000 TIsheri unicode
        'recherche du bon Strong
        Dim nuldebstrong = strong
        ' The Unicode file keys are "#" plus at least four digits: "7" becomes "#0007", "123"
        ' becomes "#0123", and "12345" stays "#12345". An empty number gives "#".
        Select Case nuldebstrong.Length
            Case Is = 1
                nuldebstrong = "#000" & nuldebstrong
            Case Is = 2
                nuldebstrong = "#00" & nuldebstrong
            Case Is = 3
                nuldebstrong = "#0" & nuldebstrong
            Case Else
                nuldebstrong = "#" & nuldebstrong
        End Select

        Dim lect_uni As New StreamReader(ficun)
        Dim ligne_uni As String = ""

        Try

            Do While lect_uni.Peek <> -1
                ligne_uni = lect_uni.ReadLine
                If trouve = True Then Exit Do
                If InStr(ligne_uni, nuldebstrong & ";", CompareMethod.Binary) Then
                    'si la première colone contient notre numéro on doit recuperer la deuxieme colone
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
        Finally
            lect_uni.Close()
        End Try

        If trouve Then
            ' Keeps the text between the first and second semicolons, so "#0007;WORD;extra" yields
            ' "WORD". If the line has only one semicolon, the rest of the line is kept.
            uni = Mid(ligne_uni, InStr(ligne_uni, ";") + 1, Len(ligne_uni))
            If InStr(uni, ";", CompareMethod.Binary) > 0 Then uni = Mid(uni, 1, InStr(uni, ";", CompareMethod.Binary) - 1)
        Else
            uni = ""
        End If
        trouve = False
        If LCase(langue) = "at" Or 'strongs hébreux
            langue = "hébreu" Or
            langue = "heb" Or
            langue = "HB" Then


            Dim ficdef As String = ""
            EmplacementDuFichier("13", ficdef)
            Dim lect_def As New StreamReader(ficdef)
            Dim ligne_def As String = ""

            Try

                Do While lect_def.Peek <> -1
                    ligne_def = lect_def.ReadLine()
                    If trouve = True Then Exit Do
                    ' The definition file uses the unpadded number followed by ";" as its key,
                    ' unlike the padded key of the Unicode file.
                    If Left(ligne_def, strong.Length + 1) = strong & ";" Then
                        trouve = True
                        definition = Mid(ligne_def, InStr(ligne_def, ";") + 1, ligne_def.Length)
                        definition = Trim(definition)
                        ' Only one trailing comma and then one trailing semicolon are stripped, in
                        ' that order.
                        If Right(definition, 1) = "," Then
                            definition = definition.Substring(0, definition.Length - 1) 'on élimine la dernière virgule
                        End If
                        If Right(definition, 1) = ";" Then
                            definition = definition.Substring(0, definition.Length - 1) 'on élimine le dernier point-virgule
                        End If


                        definition = Replace(definition, " ,", ",") 'on élimine l'espace avant une virgule
                        'on rcupère la translitération qui n'est pas présente dans le fichier avec unicode
                        ligne_def = lect_def.ReadLine()
                        definition = Mid(ligne_def, InStr(ligne_def, ";") + 1, ligne_def.Length) & " ; " & definition
                        'on élimine les chiffres dans la défintiion si il y en a
                        SuppressionChiffres(definition)
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
            Finally
                lect_def.Close()
            End Try
        Else
            'Si c'est un grec on cherche la définition dans le fichier strong.isp9
            Dim fic As String = ""
            EmplacementDuFichier("9", fic)
            Dim lect_grec As New StreamReader(fic)
            Dim ligne_grec As String = ""

            Try

                Do While lect_grec.Peek <> -1
                    ligne_grec = lect_grec.ReadLine
                    If trouve = True Then Exit Do
                    If Left(ligne_grec, strong.Length + 1) = strong & "|" Then
                        trouve = True
                        ' Reversing, cutting through the first pipe and reversing back drops the
                        ' last field. The next Mid drops the first field (the number), so
                        ' "25|agapao|aimer|x" ends as "agapao ; aimer".
                        ligne_grec = StrReverse(ligne_grec)
                        ligne_grec = Mid(ligne_grec, InStr(ligne_grec, "|", CompareMethod.Binary) + 1, Len(ligne_grec))
                        ligne_grec = StrReverse(ligne_grec)
                        ligne_grec = Mid(ligne_grec, InStr(ligne_grec, "|", CompareMethod.Binary) + 1, Len(ligne_grec))
                        ligne_grec = Replace(ligne_grec, "|", " ; ")
                        definition = ligne_grec
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
            Finally
                lect_grec.Close()
            End Try
        End If
        ' This cleanup runs for both languages and also for a caller's definition kept when
        ' nothing matched. At most one trailing semicolon is removed after trimming.
        definition = Replace(definition, " ,", ",") 'on élimine l'espace avant une virgule
        definition = Trim(definition)
        If Right(definition, 1) = ";" Then definition = Mid(definition, 1, definition.Length - 1) 'on élimine le dernier ; si il y en a un
    End Sub

    ''' <summary>
    ''' Rebuilds the string one character at a time, keeping only the characters that IsNumeric
    ''' rejects on their own, such as anything that is not a digit. An empty input stays empty.
    ''' </summary>
    Public Sub SuppressionChiffres(ByRef ligne As String)
        Dim carac As String = ""
        Dim ligne_sortie As String = ""
        For i = 1 To ligne.Length
            carac = Mid(ligne, i, 1)
            If Not IsNumeric(carac) Then ligne_sortie = ligne_sortie & carac
        Next
        ligne = ligne_sortie
    End Sub

End Module
