' Reads line-based data files, located by number through EmplacementDuFichier, to build results
' for Greek and Hebrew words: HTML lists of a word's forms with search links per corpus, frequency
' statistics passed to frmStats, idiomatic expressions, and Hebrew verse morphology converted and
' saved to disk. Each routine opens its own StreamReader, scans every line for a key made from the
' word or Strong number with fixed separators (';', ',', '@', '-', ' '), and cuts fields out with
' InStr and Mid. Results go back through ByRef strings. Option Compare Text makes the = and <>
' string tests here, including Left(...) = key, case-insensitive.
Option Compare Text

Imports System.IO

Partial Module fctAnalyseMorphologique


    ''' <summary>
    ''' Liste de toutes les formes d'un mot A PARTIR DUN LEMME
    ''' </summary>
    Public Sub FormesUniGrecques_APartirDuLemmeBeta(lemmebeta As String, ByRef lst_formes As String, ByRef formes As String)
        Dim path As String = ""
        Dim tb As String = ""
        Dim lignes As String = ""
        Dim motbeta As String = ""
        Dim prefixes As String = ""
        Dim codemorph As String = ""

        Dim i As Integer = 0

        ' Data file 81 holds one form per line; the lemma sits between ';' and '@'.
        EmplacementDuFichier(81, path)

        ' The ';' and '@' around the lemma make it match only as a whole field, so a shorter lemma
        ' that is a prefix of another does not match.
        motbeta = ";" & lemmebeta & "@"

        Dim sr As New StreamReader(path)

        Dim lemmebetanoaccent As String
        ' This is a second, lowercased and accent-stripped key, so the same lemma written with
        ' other accents or case is still found.
        lemmebetanoaccent = motbeta.ToLower

        EnleverAccentsGrec_BetaCode(lemmebetanoaccent)

        Dim lignebetanoaccent As String = ""
        Try
            Do While sr.Peek <> -1
                lignes = sr.ReadLine()
                lignes = Trim(lignes)

                lignebetanoaccent = lignes.ToLower
                EnleverAccentsGrec_BetaCode(lignebetanoaccent)

                ' String.Contains is ordinal, so the first test needs an exact match and the
                ' second covers case and accent differences.
                If lignes.Contains(motbeta) Or lignebetanoaccent.Contains(lemmebetanoaccent) Then
                    ' Parsing trace for a line "x;F;L@C;": dropping the first character gives
                    ' ";F;L@C;". Skipping past the first ';' gives "F;L@C;". The form tb is "F",
                    ' and codemorph becomes "C" once the ';' are removed.
                    lignes = Mid(lignes, 2, lignes.Length)
                    lignes = Mid(lignes, InStr(lignes, ";", CompareMethod.Text) + 1, lignes.Length)
                    ' If a matching line has no second ';', InStr returns 0 and Mid gets length -1
                    ' and throws. The Catch sits outside the loop, so the scan stops there and
                    ' keeps the forms already collected.
                    tb = Mid(lignes, 1, InStr(lignes, ";", CompareMethod.Text) - 1)
                    BetaVersUnicodeGrec(tb, tb)

                    codemorph = Mid(lignes, InStr(lignes, "@", CompareMethod.Text) + 1, lignes.Length)
                    codemorph = Replace(codemorph, ";", "")
                    ' A trailing "j" in the morphology code is changed to "s" before it is
                    ' decoded; under Option Compare Text a "J" matches as well.
                    If Right(codemorph, 1) = "j" Then
                        codemorph = Mid(codemorph, 1, codemorph.Length - 1) & "s"
                    End If

                    LireCodeMorph_BW(codemorph, prefixes)

                    ' i counts matching lines, not distinct forms, and becomes the count shown in
                    ' the header.
                    i += 1
                    ' Brackets are removed before the form goes into the list, the link target and
                    ' the link text.
                    tb = Replace(tb, "[", "")
                    tb = Replace(tb, "]", "")
                    ' lst_formes is ByRef and only appended to, so it keeps whatever the caller
                    ' passed and starts with a comma.
                    lst_formes = lst_formes & "," & tb


                    ' Each form becomes a link to "#*BGR_" plus the form, with the decoded
                    ' morphology code as its tooltip.
                    formes = formes & ", <a title = '" & codemorph & "' href = '#*BGR_" & tb & "'>" &
                        tb & "</a>"


                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        ' Close runs after the Try block, so the reader is also closed when the scan stopped on an
        ' exception.
        sr.Close()

        Dim fermer As String = My.Application.Info.DirectoryPath & _
        "\tools\pics\icopng\ferme.jpg"
        Dim find As String = My.Application.Info.DirectoryPath & _
    "\tools\pics\icopng\find.bmp"

        If formes <> "" Then
            ' Dropping the first character removes the leading comma, so ", a, b" becomes " a, b".
            formes = Mid(formes, 2, formes.Length)
            formes = "<b><font color = 'red'>" & i.ToString & " formes</b> : <font color = 'black'>" & formes

            ' Each corpus link carries the whole comma-separated list after its own prefix, for
            ' example "#*JOS_" followed by ",a,b".
            formes = formes & "<br><img src='" & find & _
                "' border='0' width='20' height='20' />" & _
                " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a href = '#*BGR_" & lst_formes & "'>Biblia Graeca</a>" & _
              " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a href = '#*JOS_" & lst_formes & "'>Josèphe</a>" & _
              " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a href = '#*PHI_" & lst_formes & "'>Philon</a>" & _
              " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a title = 'Pseudépigraphes grec (Ancien Testament)' href = '#*OTP_" & lst_formes & "'>Pseudépigraphes AT</a>" & _
              " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a title = 'Pères apostoliques grecs' href = '#*APF_" & lst_formes &
              "'>Pères apostoliques</a>" & _
          " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a href = '#*APO_" & lst_formes & "' title = 'Apocryphes du NT'>Apocryphes du NT</a>" & _
                 " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a href = '#*CAG_" & lst_formes & "' title = '" & _
              "Corpus Auteurs Grecs (Homère, Hésiode, Platon, " & _
              "Xénophon, Aristophane, Thucydide, Sophocle, Démosthène, " & _
              "Athénagore, Epictète, Démosthène, Appollonius de Rhodes,Irénée, " & _
              "Clément Alexandrie, Eusèbe de Césarée, Théophile Antioche...)" & _
              "'>Corpus d'Auteurs Grecs</a>"

        End If




    End Sub

    ''' <summary>
    ''' Permet de convertir une forme unique à partir du grec dans une autre forme (BetaCode sans Accent) à partir de numéro Strong
    ''' </summary>
    Public Sub BetaSansAccent_Depuis_MotUni(motuni As String, ByRef betasansaccent As String, ByRef strong As String)

        Dim path As String = ""
        ' Each line of data file 37 starts with an accentless beta-code key followed by a comma.
        EmplacementDuFichier(37, path)

        Dim sr As New StreamReader(path)
        Dim aux As String = ""
        Dim couper As Boolean = False

        ' A form ending in "ομαι" is looked up under the "ω" ending, so "λύομαι" is searched as
        ' "λύω".
        If Right(motuni, 4) = "ομαι" Then
            motuni = Mid(motuni, 1, motuni.Length - 4) & "ω" 'Marche à tous les coups !
        End If

        GrecUni_BetaSansAccents(motuni)

        ' The trailing comma keeps a key from matching a longer word that begins with it.
        Dim prima As String = motuni & ","

        'on charge ce mot dans la bonne langue
        Do While sr.Peek <> -1
            aux = sr.ReadLine()
            If Left(aux, prima.Length) = prima Then
                couper = True
                Exit Do
            End If
        Loop
        sr.Close()

        If couper Then
            ' The first field is the key itself, trimmed.
            betasansaccent = Mid(aux, 1, InStr(aux, ",", CompareMethod.Text) - 1)
            betasansaccent = Trim(betasansaccent)

            ' Strong skips two commas, so "K,X,123" yields "123".
            strong = Mid(aux, InStr(aux, ",", CompareMethod.Text) + 1, aux.Length)
            strong = Mid(strong, InStr(strong, ",", CompareMethod.Text) + 1, strong.Length)
            strong = Trim(strong)
        End If


    End Sub

    Public Sub Stats_Formes_MotsGrecs(ByVal mots As String, ByRef stats_formes As String, ByRef path_image As String)

        ' mots is expected to start with a separator, as in a list built by
        ' FormesUniGrecques_APartirDuLemmeBeta; ",a,b" becomes "a,b".
        mots = Mid(mots, 2, mots.Length)


        Dim path As String = ""

        EmplacementDuFichier(220, path)

        Dim sr As New StreamReader(path)
        Dim aux As String = ""
        Dim stats_simplifie As String = ""
        Dim Mot As String = ""
        Dim Y As Integer
        ' If mots is empty after the cut, arr holds one empty string, and any line starting with a
        ' space matches it.
        Dim arr() As String = mots.Split(",")

        Do While sr.Peek <> -1
            aux = sr.ReadLine()

            For Y = LBound(arr) To UBound(arr)
                Mot = arr(Y)
                ' A line must start with the word and a space, so "lu" does not match "luw 12". A
                ' matching line "luw 12" is stored as "luw,12", and entries are joined with
                ' spaces.
                If Left(aux, Mot.Length + 1) = Mot & " " Then
                    Mot = aux
                    Mot = Replace(Mot, " ", ",")
                    stats_simplifie = stats_simplifie & " " & Mot
                End If
            Next
        Loop
        sr.Close()


        If stats_simplifie <> "" Then
            stats_simplifie = Mid(stats_simplifie, 2, stats_simplifie.Length)
            stats_formes = stats_simplifie

            ' Splitting on spaces gives one "word,values" entry per matched line; a line matching
            ' two words in the list appears twice.
            Dim arr2() As String = stats_simplifie.Split(" ")

            'afficher toutes les stats de frequences
            frmStats.AfficherStats_Personnalise(arr2, "stats_formes", mots, False)

        End If

    End Sub

    Public Sub Idiomes_Grecs(ByVal motbeta As String, ByRef expressionsgrecques As String)


        '****EXPRESSIONS IDIOMATIQUES GRECQUES****'
        Dim path As String = ""

        ' Lines in data file 224 have the form "betaword;expression".
        EmplacementDuFichier(224, path)

        Dim sr As New StreamReader(path)
        Dim aux As String = ""
        Dim stats_simplifie As String = ""

        Do While sr.Peek <> -1
            aux = sr.ReadLine()

            ' The ';' in the key means only an exact first field matches.
            If Left(aux, motbeta.Length + 1) = motbeta & ";" Then
                stats_simplifie = stats_simplifie & vbNewLine & _
                Mid(aux, InStr(aux, ";", CompareMethod.Text) + 1, aux.Length)

            End If
        Loop
        sr.Close()

        If stats_simplifie <> "" Then

            ' Each expression was added after a vbNewLine, so starting at character 3 removes the
            ' leading two-character line break.
            expressionsgrecques = Mid(stats_simplifie, 3, stats_simplifie.Length)
            ' The whole joined text goes through BetaVersUnicodeGrec in one call, and only then
            ' are the line breaks turned into ", ".
            BetaVersUnicodeGrec(expressionsgrecques, expressionsgrecques)

            expressionsgrecques = Replace(expressionsgrecques, vbNewLine, ", ")

        End If


    End Sub

    Public Sub FormesUniHebreu_APartirDuStrong(strong As String, ByRef lst_formes As String, ByRef formes As String)
        Dim path As String = ""
        Dim tb As String = ""
        Dim lignes As String = ""
        Dim motbeta As String = ""
        Dim codemorph As String = ""
        Dim polyBeta As String = ""
        Dim prefixeshebreux As String = ""

        Dim i As Integer = 0

        EmplacementDuFichier(76, path)

        ' Lines in data file 76 end with ';' and the Strong number, so the key is matched at the
        ' end of the line.
        motbeta = ";" & strong

        Dim sr As New StreamReader(path)

        Try
            Do While sr.Peek <> -1
                lignes = sr.ReadLine()
                lignes = Trim(lignes)

                ' Right with the key length pins the match to the last field: ";123" matches
                ' "a;b;123" but not "a;b;1234".
                If Right(lignes, motbeta.Length) = motbeta Then

                    ' The form is the first field, up to the first ';'. tb keeps the original text
                    ' for the link label, while polyBeta is converted for link targets.
                    tb = Mid(lignes, 1, InStr(lignes, ";", CompareMethod.Text) - 1)
                    polyBeta = tb
                    HebreuUni_BetaSansAccents(polyBeta)
                    OLBHEBtoUniRTF(polyBeta, polyBeta)

                    ' prefixeshebreux holds only this call's forms; lst_formes also keeps whatever
                    ' the caller passed in.
                    prefixeshebreux = prefixeshebreux & "," & polyBeta
                    lst_formes = lst_formes & "," & polyBeta
                    formes = formes & ", <a title = '" & _
                        codemorph & "' href = '#*BHS_" & polyBeta & "'>" & _
                        tb & "</a>"
                    i += 1

                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr.Close()

        Dim fermer As String = My.Application.Info.DirectoryPath & _
        "\tools\pics\icopng\ferme.jpg"
        Dim find As String = My.Application.Info.DirectoryPath & _
    "\tools\pics\icopng\find.bmp"


        If formes <> "" Then
            ' All three lists lose their leading comma, so ",a,b" becomes "a,b".
            formes = Mid(formes, 2, formes.Length - 1)
            lst_formes = Mid(lst_formes, 2, lst_formes.Length - 1)
            prefixeshebreux = Mid(prefixeshebreux, 2, prefixeshebreux.Length - 1)

            ' The Hebrew forms are wrapped in an SBL Hebrew font, and Gentium is set again after
            ' them for the following text.
            formes = "<b><font color = 'red'>" & i.ToString & " formes</b> : <font color = 'black'><font face = 'SBL Hebrew' size = '4'>" & formes & _
            "<font face = 'Gentium' size = '3'>"

            ' The BHS link uses lst_formes, and the Targum, modern Hebrew and Qumran links use
            ' prefixeshebreux, which holds only this call's forms.
            formes = formes & "<br><img src='" & find & _
                "' border='0' width='20' height='20' />" & _
                " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a href = '#*BHS_" & lst_formes & "'>BHS</a>" & _
              " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a href = '#*TAR_" & prefixeshebreux & "'>Targums</a>" & _
              " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a href = '#*HM_" & prefixeshebreux & "'>Hébreu moderne</a>" &
              " <img src='" & fermer & _
              "' border='0' width='10' height='10' />" & _
              "<a href = '#*DSS_" & prefixeshebreux & "'>Qumrân</a><font size = '3'>"


        End If



    End Sub

    ''' <summary>
    ''' Permet de lister toutes les formes d'un mot dans le TM à partir de sa racine Strong+suffixe
    ''' </summary>
    Public Sub Stats_Formes_MotsHebreux(strong As String, ByRef stats_formes As String, ByRef path_image As String)

        Dim path As String = ""

        EmplacementDuFichier(251, path)

        Dim sr As New StreamReader(path)
        Dim aux As String = ""
        Dim stats_simplifie As String = ""
        ' Lines in data file 251 have the form "strong;form;rest"; the ';' makes the Strong number
        ' match as a whole field.
        Dim cleStrong As String = strong & ";"
        Dim forme As String = ""
        Dim resteLigne As String = ""
        Dim strong_et_calcul As String = ""

        Do While sr.Peek <> -1
            aux = sr.ReadLine()
            If Left(aux, cleStrong.Length) = cleStrong Then
                ' Trace for "H1;F;12": the text after the first ';' up to the next ';' gives forme
                ' "F".
                resteLigne = Mid(aux, InStr(aux, ";", CompareMethod.Text) + 1, aux.Length)
                resteLigne = Mid(resteLigne, 1, InStr(resteLigne, ";", CompareMethod.Text) - 1)
                forme = Trim(resteLigne)

                ' Skipping two ';' from the same line gives resteLigne "12", so the entry becomes
                ' "F,12". A matching line with fewer than two ';' makes Mid throw, and this method
                ' has no handler.
                resteLigne = Mid(aux, InStr(aux, ";", CompareMethod.Text) + 1, aux.Length)
                resteLigne = Mid(resteLigne, InStr(resteLigne, ";", CompareMethod.Text) + 1, resteLigne.Length)
                HebreuUni_BetaSansAccents(forme)

                strong_et_calcul = strong_et_calcul & " " & Trim(forme)
                stats_simplifie = stats_simplifie & " " & forme & "," & resteLigne

            End If
        Loop
        sr.Close()


        If stats_simplifie <> "" Then

            stats_simplifie = Mid(stats_simplifie, 2, stats_simplifie.Length)
            stats_formes = stats_simplifie

            Dim stats_simplifie3 As String = stats_formes
            ' This digit-processed copy, minus its last character, is passed to the statistics
            ' display in the place where the Greek version passes its word list.
            SuppressionChiffres(stats_simplifie3)
            stats_simplifie3 = Mid(stats_simplifie3, 1, stats_simplifie3.Length - 1)

            Dim arr() As String = stats_simplifie.Split(" ")

            'afficher toutes les stats de frequences
            frmStats.AfficherStats_Personnalise(arr, "stats_formes", stats_simplifie3, False)

        End If


    End Sub

    Public Sub Expressions_Idiomatiques_H(strong As String, ByRef babut As String)


        '****EXPRESSIONS IDIOMATIQUES HEBRAÏQUES*********'

        Dim path As String = ""

        EmplacementDuFichier(140, path)

        Dim sr As New StreamReader(path)
        Dim couper As Boolean = False
        Dim aux As String = ""
        Dim groupe_innombrable As String = ""
        Dim mot1abut As String = ""
        Dim mot1strongabut As String = ""
        Dim mot1 As String
        Dim mot1strong As String = ""
        Dim groupe_innombrable_strong As String = ""
        Dim chiffre As String = ""
        Dim groupe_innombrable_sans_accent As String = ""

        ' Lines in data file 140 have the form "paragraph-strong1;strong2@expression". The first
        ' key finds the Strong number as the first member and the second as the second member: for
        ' "5-123;456@text", 123 matches "-123;" and 456 matches ";456@".
        Dim cleMembre1 As String = "-" & strong & ";"
        Dim cleMembre2 As String = ";" & strong & "@"
        Dim numParagraphe As String = ""

        Dim fermer As String = My.Application.Info.DirectoryPath & _
            "\tools\pics\icopng\ferme.jpg"


        Try
            Do While sr.Peek <> -1
                aux = sr.ReadLine()
                aux = Trim(aux)

                If aux.Contains(cleMembre1) Or aux.Contains(cleMembre2) Then
                    couper = True
                    ' mot1 is the text between the first '-' and the next ';'.
                    mot1 = Mid(aux, InStr(aux, "-", CompareMethod.Text) + 1, aux.Length)
                    mot1 = Mid(mot1, 1, InStr(mot1, ";", CompareMethod.Text) - 1)
                    Definition_Strong_Simplifiee("hébreu", mot1, mot1abut, groupe_innombrable_strong, False)

                    ' mot1strong is the text between the first ';' and the '@'; both numbers are
                    ' turned into display words for the links.
                    mot1strong = Mid(aux, InStr(aux, ";", CompareMethod.Text) + 1, aux.Length)
                    mot1strong = Mid(mot1strong, 1, InStr(mot1strong, "@", CompareMethod.Text) - 1)
                    Definition_Strong_Simplifiee("hébreu", mot1strong, mot1strongabut, chiffre, False)

                    ' The expression is the text after '@', and the paragraph number is the text
                    ' before the first '-'.
                    groupe_innombrable_sans_accent = Mid(aux, InStr(aux, "@", CompareMethod.Text) + 1, aux.Length)
                    numParagraphe = Mid(aux, 1, InStr(aux, "-", CompareMethod.Text) - 1)

                    ' An expression is skipped if its text already appears anywhere in the
                    ' accumulated HTML, including inside a longer earlier expression. InStr with
                    ' an empty expression returns 1, so empty expressions are never added.
                    If InStr(groupe_innombrable, groupe_innombrable_sans_accent, CompareMethod.Text) = 0 Then
                        groupe_innombrable = groupe_innombrable & "<br><img src='" & fermer & _
                        "' border='0' /> <font color = 'blue'>§" & numParagraphe & "<font color = 'black'> " & _
                          "<a href = '#*STR_H" & mot1 & "' title = 'Etude de mot'><font face = 'SBL Hebrew' size = '4'>" & _
                          mot1abut & "</a> + <a href = '#*STR_H" & mot1strong & "' title = 'Etude de mot'>" & mot1strongabut & _
                          "</a> = <font face = 'Gentium' size = '3'><i>" & groupe_innombrable_sans_accent & "</i>"
                    End If

                End If
            Loop

            sr.Close()
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally

            ' Finally closes the reader also when the loop throws; calling Close on an already
            ' closed StreamReader has no effect.
            sr.Close()

        End Try

        ' couper is set by any matching line, so babut is replaced even when every entry was
        ' skipped.
        If couper Then

            babut = groupe_innombrable & "<font face = 'Gentium' size = '3'>"
            ' Entries whose paragraph field is "XX" are shown with "BP".
            babut = Replace(babut, "§XX", "BP")
        End If

    End Sub


    ''' <summary>
    ''' Converts one WHM-coded word in place. It lowercases the word, marks the letter before each
    ''' "." in uppercase, strips digits, vowel and accent signs, maps symbols to other letters, and
    ''' replaces certain first letters.
    ''' </summary>
    Public Sub ConvertirWHMtoBW(ByRef mot As String)
        'http://www.wf6.umn.edu/OT_ML_Analysis_Codes_BHSW4.pdf'

        Dim mot2 As String = Trim(mot.ToLower)

        mot2 = LCase(Trim(mot2))
        ' On Error Resume Next skips any statement that throws. For example, a "." as the first
        ' character makes Mid(mot2, 1, -1) throw, so that step is skipped and the word stays
        ' unchanged.
        On Error Resume Next

        Dim y As Integer
        Dim longmot As Integer
        mot2 = LCase(mot2)
        longmot = Len(mot2)
        ' The bound is the original length while each dot removal shortens the word, but each
        ' later dot shifts left into the next index checked. For example, "a.b." becomes "Ab." and
        ' then "AB".
        For y = 1 To longmot
            If Mid(mot2, y, 1) = "." Then
                mot2 = Mid(mot2, 1, y - 2) & UCase(Mid(mot2, y - 1, 1)) & Mid(mot2, y + 1, Len(mot2))
            End If
        Next
        mot2 = Replace(mot2, "0", "")
        mot2 = Replace(mot2, "1", "")
        mot2 = Replace(mot2, "2", "")
        mot2 = Replace(mot2, "3", "")
        mot2 = Replace(mot2, "4", "")
        mot2 = Replace(mot2, "5", "")
        mot2 = Replace(mot2, "6", "")
        mot2 = Replace(mot2, "7", "")
        mot2 = Replace(mot2, "8", "")
        mot2 = Replace(mot2, "9", "")
        mot2 = Replace(mot2, "#", "X")
        mot2 = Replace(mot2, ".w", "W")
        mot2 = Replace(mot2, "e:", "")
        mot2 = Replace(mot2, "/", "")
        mot2 = Replace(mot2, "a:", "")
        mot2 = Replace(mot2, "f:", "")
        mot2 = Replace(mot2, ":", "")
        ' Lone vowel letters are removed only after the two-character vowel codes "e:", "a:", "f:"
        ' are gone.
        mot2 = Replace(mot2, "a", "")
        mot2 = Replace(mot2, "f", "")
        mot2 = Replace(mot2, "F", "")
        mot2 = Replace(mot2, "e", "")
        mot2 = Replace(mot2, """", "")
        mot2 = Replace(mot2, "i", "")
        mot2 = Replace(mot2, "o", "")
        mot2 = Replace(mot2, "u", "")
        ' These substitutions come after the vowel stripping, so the "a" produced from ")" and the
        ' "f" produced from "&" are kept.
        mot2 = Replace(mot2, "$", "v")
        mot2 = Replace(mot2, ")", "a")
        mot2 = Replace(mot2, "+", "j")
        mot2 = Replace(mot2, "(", "[")
        ' "p" after a space becomes "@" here; a "p" at the very start is handled below.
        mot2 = Replace(mot2, " p", "@")
        mot2 = Replace(mot2, "&", "f")
        mot2 = Replace(mot2, "_", "")
        mot2 = Replace(mot2, "~", "")
        ' Only the first character is replaced, and only in words longer than one character, so a
        ' lone "k" stays "k".
        If Left(mot2, 1) = "k" And Len(mot2) > 1 Then mot2 = "$" & Mid(mot2, 2, Len(mot2) - 1)
        If Left(mot2, 1) = "n" And Len(mot2) > 1 Then mot2 = "!" & Mid(mot2, 2, Len(mot2) - 1)
        If Left(mot2, 1) = "c" And Len(mot2) > 1 Then mot2 = "#" & Mid(mot2, 2, Len(mot2) - 1)
        If Left(mot2, 1) = "m" And Len(mot2) > 1 Then mot2 = "~" & Mid(mot2, 2, Len(mot2) - 1)
        If Left(mot2, 1) = "p" And Len(mot2) > 1 Then mot2 = "@" & Mid(mot2, 2, Len(mot2) - 1)
        mot = mot2


    End Sub

    ''' <summary>
    ''' Permet d'enregistrer l'analyse morphologique d'un verset au format WHM
    ''' </summary>
    Public Sub EnregistreLaMorphologieHebreuDuVerset(livre, chapitre, verset)
        Dim lecteur As System.IO.StreamReader = Nothing
        Dim symboleLivre As String = ""

        ' The book symbol names both the per-book ".whm" file and the verse marker, for example
        ' ">SYM3:16".
        frmMain.SymboleFichier_WHM(livre, symboleLivre)

        Dim andraia1 As String = ">" & symboleLivre & chapitre & ":" & verset
        Dim path As String = ""
        EmplacementDuFichier(614, path)

        path = path & "\" & symboleLivre & ".whm"
        lecteur = New IO.StreamReader(path)
        Dim tous_les_versets As String = lecteur.ReadToEnd
        lecteur.Close()

        ' If a step throws, the text from the last successful step is what gets saved. After the
        ' last verse no ">" follows, and the text is kept up to its end.
        Try
            ' Starting one character after the marker drops its ">", and the next ">" ends the
            ' verse. If the marker is missing, InStr returns 0 and the text is kept from its
            ' start.
            tous_les_versets = Mid(tous_les_versets, InStr(tous_les_versets, andraia1, CompareMethod.Text) + 1, tous_les_versets.Length)
            If InStr(tous_les_versets, ">", CompareMethod.Text) <> 0 Then tous_les_versets = Mid(tous_les_versets, 1, InStr(tous_les_versets, ">", CompareMethod.Text) - 1)

            ' vbNewLine & 1 concatenates the string "1", so the text starts at the first line
            ' beginning with "1".
            tous_les_versets = Mid(tous_les_versets, InStr(tous_les_versets, vbNewLine & 1, CompareMethod.Text), _
            tous_les_versets.Length)
        Catch ex As Exception

        End Try

        EmplacementDuFichier(615, path)
        ' The extracted verse is saved to the path for file 615 and then read back from that same
        ' path line by line.
        EnregistreCeDocument(tous_les_versets, path)

        lecteur = New IO.StreamReader(path)
        andraia1 = ""

        Dim line As String = ""
        Dim texteConverti As String = ""
        Do While lecteur.Peek <> -1
            line = lecteur.ReadLine()

            ' A line "label rest" keeps its label before the first space and converts the rest;
            ' lines without a space are dropped.
            If InStr(line, " ", CompareMethod.Text) <> 0 Then
                andraia1 = Mid(line, 1, InStr(line, " ", CompareMethod.Text) - 1)
                line = Mid(line, InStr(line, " ", CompareMethod.Text) + 1, line.Length)

                ConvertirWHMtoBW(line)

                ' Each line is preceded by a newline, so the saved text begins with an empty line.
                texteConverti = texteConverti & vbNewLine & andraia1 & " " & line
            End If
        Loop

        lecteur.Close()

        ' The converted text overwrites the extracted verse at the same path.
        EnregistreCeDocument(texteConverti, path)


    End Sub


End Module
