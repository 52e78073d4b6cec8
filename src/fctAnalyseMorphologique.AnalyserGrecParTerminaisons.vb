Option Compare Text

Partial Module fctAnalyseMorphologique
    ''' <summary>
    ''' The word goes through one If/ElseIf chain and stops at the first test that matches. So a
    ''' longer ending must be tested before any shorter ending it contains. An "e)"-prefixed test
    ''' must also come before the plain ending it shares. Option Compare Text makes every comparison
    ''' here ignore case, so "O(" matches "o(". On Error Resume Next makes a failing statement
    ''' continue with the next one instead of raising to the caller.
    ''' </summary>
    Public Sub AnalyserGrec(ByVal mot As String, ByRef resultat As String, ByRef enlever As String, ByRef enleverg As String)
        'Traitement des erreurs
        On Error Resume Next
        'Traitement des articles
        'Articles au nominatif

        If mot = "o(" Or mot = "o" Then
            ' Whole-word tests for articles and "to be" come before the ending tests, because many
            ' of these words also end in a short ending tested further down ("toij" also ends
            ' "oij").
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, nominatif masculin singulier : le "

        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "sunh" Then
            ' Only enlever is set here and resultat gets no description, yet the trimming at the
            ' end still drops its first two characters. Because this is the second test, any word
            ' ending "sunh" stops here before every other ending test.
            enlever = 4

        ElseIf mot = "to/n" Or mot = "ton" Or mot = "to\n" Then
            ' The whole-word branches for articles and "to be", from the first one down to the
            ' adverb test, set neither enlever nor enleverg, so both are returned with the values
            ' the caller passed in.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, accusatif masculin singulier : le "

        ElseIf mot = "tou=" Or mot = "tou" Then
            ' "tou" ends in "ou" and "tou=" ends in "ou=", which the genitive ending test further
            ' down would claim and strip. The whole-word test here stops the chain first.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, génitif masculin / neutre singulier : du "
        ElseIf mot = "tw=|" Or mot = "tw|=" Or mot = "tw" Then
            ' Both orders of the "=" and "|" signs are accepted as separate exact spellings. Any
            ' spelling not in the Or list goes on to the ending tests below, where "tw" would fall
            ' to the last-letter "w" test.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, datif masculin / neutre singulier : au "
        ElseIf mot = "oi(" Or mot = "oi" Then
            ' "oi" alone also ends in "oi", which the plural ending test near the end of the chain
            ' matches, so the whole-word test has to come earlier.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, nominatif masculin pluriel : les "
        ElseIf mot = "tou/j" Or mot = "touj" Or mot = "tou\j" Then
            ' "touj" also ends in "ouj", the accusative plural ending tested below.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, accusatif masculin pluriel : les "

        ElseIf mot = "tw=n" Or mot = "twn" Then
            ' "twn" ends in "wn" and "tw=n" ends in "w=n", and both endings have their own tests
            ' below. Matching the whole word here keeps them from being read as a noun ending.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, génitif masc / fem / neu pluriel : des "

        ElseIf mot = "toi=j" Or mot = "toij" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, datif masculin / neutre pluriel : aux "

        ElseIf mot = "h(" Or mot = "h" Then
            ' The one-letter word "h" is matched here, well before the single-letter "h" ending
            ' test near the end of the chain.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, nominatif féminin singulier : la "

        ElseIf mot = "th/n" Or mot = "thn" Or mot = "th\n" Then
            ' "th/n" ends in "h/n" and "thn" ends in "hn", both first-declension accusative
            ' endings tested below.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, accusatif féminin singulier : la "

        ElseIf mot = "th=j" Or mot = "thj" Then
            ' "th=j" ends in "h=j" and "thj" ends in "hj", so without this earlier whole-word test
            ' they would be reported as genitive noun endings.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, génitif féminin singulier : de la "

        ElseIf mot = "th=|" Or mot = "th|=n" Or mot = "th" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, datif féminin singulier : à la "

        ElseIf mot = "ai(" Or mot = "ai" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, nominatif féminin pluriel : les "

        ElseIf mot = "ta/j" Or mot = "taj" Then
            ' "ta/j" ends in "a/j" and "taj" ends in "aj", both tested below as feminine plural
            ' endings.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, accusatif féminin pluriel : les "

        ElseIf mot = "tai=j" Or mot = "taij" Then
            ' "tai=j" ends in "ai=j" and "taij" ends in "aij", both tested below as feminine
            ' dative plural endings.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, nominatif féminin pluriel : les "

        ElseIf mot = "to/" Or mot = "to" Or mot = "to\" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, nominatif / accusatif neutre pluriel : les "

        ElseIf mot = "ta/" Or mot = "ta" Then
            ' "ta" would otherwise reach the single-letter "a" test at the bottom of the ending
            ' tests.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Article défini, nominatif / accusatif neutre pluriel : les "
            'Arrêt pour les articles
            'Verbe être
        ElseIf mot = "ei/mi" Or mot = "eimi" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être indicatif présent actif, 1ère personne du singulier : je suis"

        ElseIf mot = "ei)=" Or mot = "ei=)" Or mot = "ei" Then
            ' Plain "ei" also ends in "ei", which the present third-person-singular test below
            ' would match and strip by 2.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif présent actif, 2ème personne du singulier : tu es OU part. : si"

        ElseIf mot = "e)sti/" Or mot = "e)sti/v" Or mot = "esti" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif présent actif, 3ème personne du singulier : il est"

        ElseIf mot = "e)smen" Or mot = "esmen" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif présent actif, 1ère personne du pluriel : nous sommes"

        ElseIf mot = "e)ste" Or mot = "este" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif présent actif, 2ème personne du pluriel : vous êtes"

        ElseIf mot = "ei)si/" Or mot = "ei)si/n" Or mot = "eisin" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif présent actif, 3ème personne du singulier : ils sont"

        ElseIf mot = "h)/mhn" Or mot = "hmen" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : j'étais"

        ElseIf mot = "h)=j" Or mot = "hj" Then
            ' "hj" is also a two-letter ending tested below, so this form has to be matched as a
            ' whole word first.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : tu étais"

        ElseIf mot = "h)=n" Or mot = "hn" Then
            ' "hn" is also a two-letter ending tested below.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : il était"

        ElseIf mot = "h)=men" Or mot = "hmen" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : nous étions"

        ElseIf mot = "h)=te" Or mot = "hte" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : vous étiez"

        ElseIf mot = "h)=san" Or mot = "hsan" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : ils étaient"

            'FUTUR
        ElseIf mot = "e)/somai" Or mot = "esomai" Then
            ' "esomai" ends in "somai", which the future-middle ending test below would otherwise
            ' match.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : je serai"

        ElseIf mot = "e)/sh|" Or mot = "esh" Then
            ' "e)/sh|" ends in "sh|", the future-middle second-person ending tested below.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : tu seras"

        ElseIf mot = "e)/stai" Or mot = "estai" Then
            ' "estai" ends in "tai", which the three-letter test below would match.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : il sera"

        ElseIf mot = "e)so/meqa" Or mot = "esomeqa" Then
            ' "esomeqa" ends in "omeqa" and "e)so/meqa" ends in "so/meqa", and both endings are
            ' tested below.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : nous serons"

        ElseIf mot = "e)/sesqe" Or mot = "esesqe" Then
            ' "esesqe" ends in "sesqe", the future-middle ending tested below.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : vous serez"

        ElseIf mot = "e)/sontai" Or mot = "esontai" Then
            ' "esontai" ends in "sontai", the future-middle ending tested below.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, indicatif imparfait actif, 1ère personne du singulier : ils seront"
            'Impératif
        ElseIf mot = "i)/sqi" Or mot = "isqi" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, impératif présent actif, 1ère personne du singulier : sois"

        ElseIf mot = "e)/stw" Or mot = "estw" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, impératif présent actif, 1ère personne du singulier : qu'il soit"

        ElseIf mot = "e)/ste" Or mot = "este" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, impératif présent actif, 1ère personne du singulier : que vous soyez"

        ElseIf mot = "e)/stwsan" Or mot = "estwsan" Then
            ' "e)/stwsan" begins with "e)" and ends in "san", so without this whole-word test it
            ' would reach the "e)" plus "san" imperfect test below.
            resultat = resultat & vbNewLine & resultat & vbNewLine & "Verbe être, impératif présent actif, 1ère personne du singulier : qu'ils soient"

            'Autre verbe
        ElseIf mot = "eij" Or mot = "ei)j" Then
            ' "eij" is matched as a whole word before the "eij" ending test below, which reports a
            ' present-tense verb and strips 3.
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Adverbe de lieu : vers, en direction de"
        ElseIf Microsoft.VisualBasic.Right(mot, 9) = "qh/someqa" Then
            ' The nine-character endings come first because each contains shorter endings tested
            ' later, such as "meqa" and "sontai".
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif futur passif, 1ère personne du singulier"
            ' enlever is set to Len("qh/someqa"), which is 9. That is the length of the ending the
            ' Right test matched.
            enlever = 9
        ElseIf Microsoft.VisualBasic.Right(mot, 9) = "qh/sontai" Then
            ' "luqh/sontai" gives Right(mot, 9) = "qh/sontai", so it stops here with enlever 9.
            ' Without this test it would fall to the "sontai" test below and get enlever 6.
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif futur passif, 3ème personne du pluriel"
            enlever = 9
        ElseIf Microsoft.VisualBasic.Right(mot, 8) = "qh/somai" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif futur passif, 1ère personne du singulier"
            enlever = 9
        ElseIf Microsoft.VisualBasic.Right(mot, 8) = "qh/setai" Then
            ' "qh/setai" also ends in "setai", "etai" and "tai", each tested later with a shorter
            ' strip count.
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif futur passif, 3ème personne du singulier"
            enlever = 8
        ElseIf Microsoft.VisualBasic.Right(mot, 8) = "qh/sesqe" Then
            ' "qh/sesqe" also ends in "sesqe", "esqe" and "sqe", which are tested later.
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif futur passif, 2ème personne du pluriel"
            enlever = 8
        ElseIf Microsoft.VisualBasic.Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 7) = "sa/meqa" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif aoriste moyen, 1ère personne du pluriel"
            enlever = 7
            enleverg = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 7) = "so/meqa" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif futur moyen, 1ère personne du pluriel"
            enlever = 7


            'Autres
        ElseIf Microsoft.VisualBasic.Right(mot, 7) = "e/twsan" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Impératif présent actif, 3ème personne du pluriel"
            enlever = 7
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 6) = "sa/mhn" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif aoriste moyen, 1ère personne du singulier"
            enlever = 6
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 6) = "o/meqa" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif imparfait moyen-passif, 1ère personne du pluriel"
            enlever = 6
            enleverg = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "a)lla/" Or mot = "alla" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Conjonction : mais ; eh bien ! ; cependant"
            'FUtur moyen 3è pluriel
        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "sontai" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif futur moyen, 3ème personne du pluriel"
            enlever = 6

        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "qh/sh|" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif futur passif, 2ème personne du singulier"
            enlever = 6


        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "etwsan" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Impératif présent actif, 3ème personne du pluriel"
            enlever = 6
        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "keimen" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif plus-que-parfait actif, 1ère personne du pluriel"
            enlever = 6
            enleverg = 4
        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "keisan" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif plus-que-parfait actif, 3ème personne du pluriel"
            enlever = 6
            enleverg = 4



        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 5) = "samen" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif aoriste actif, 1ère personne du pluriel"
            enlever = 5
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 5) = "sasqe" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif aoriste moyen, 2ème personne du pluriel"
            enlever = 5
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 5) = "santo" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif aoriste moyen, 3ème personne du pluriel"
            enlever = 5
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 5) = "qhmen" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif aoriste passif, 1ère personne du singulier"
            enlever = 5
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 5) = "qhsan" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif aoriste passif, 3ème personne du pluriel"
            enlever = 5
            enleverg = 2


        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "somen" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & " Indicatif futur actif, 1ère personne du pluriel"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "sousi" Then
            resultat = resultat & vbNewLine & resultat & vbNewLine & "  Indicatif futur actif, 3ème personne du pluriel"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "kamen" Then
            ' From here on each append adds a single line break before the text. With an empty
            ' incoming resultat, the trimming at the end therefore leaves no leading line break.
            resultat = resultat & vbNewLine & " Indicatif parfait actif, 1ère personne du pluriel"
            enlever = 5
            ' enleverg is set to 2 without any Left test, so the caller gets 2 whatever the word
            ' begins with.
            enleverg = 2

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "omeqa" Then
            resultat = resultat & vbNewLine & " Indicatif présent moyen-passif, 1ère personne du pluriel"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "ontai" Then
            resultat = resultat & vbNewLine & " Indicatif présent moyen-passif, 3ème personne du pluriel"
            enlever = 5
        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "somai" Then
            resultat = resultat & vbNewLine & " Indicatif futur moyen, 1ère personne du singulier"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "setai" Then
            resultat = resultat & vbNewLine & " Indicatif futur moyen, 3ème personne du singulier"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "sesqe" Then
            resultat = resultat & vbNewLine & " Indicatif futur moyen, 2ème personne du pluriel"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "keite" Then
            resultat = resultat & vbNewLine & " Indicatif plus-que-parfait actif, 2ème personne du pluriel"
            enlever = 5
            enleverg = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "kesan" Then
            resultat = resultat & vbNewLine & " Indicatif plus-que-parfait actif, 3ème personne du pluriel"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "tatoj" Then
            resultat = resultat & vbNewLine & " Superlatif, nominatif masculin singulier"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "taton" Then
            resultat = resultat & vbNewLine & " Superlatif, accusatif masculin singulier"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "tatou" Then
            resultat = resultat & vbNewLine & " Superlatif, génitif masculin singulier"
            enlever = 5

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "tatw|" Then
            resultat = resultat & vbNewLine & " Superlatif, datif masculin singulier"
            enlever = 5

            'Participes
        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "menw=|" Then
            resultat = resultat & vbNewLine & "Participe présent, datif masculin / neutre singulier"
            enlever = 6
        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "menoj" Then
            resultat = resultat & vbNewLine & "Participe présent, nominatif masculin singulier"
            enlever = 5
        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "menou" Or Microsoft.VisualBasic.Right(mot, 6) = "menou=" Then
            resultat = resultat & vbNewLine & "Participe présent, génitif singulier"
            enlever = 5
        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "menon" Then
            resultat = resultat & vbNewLine & "Participe présent, accusatif masculin singulier"
            enlever = 5
        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "menoi" Then
            resultat = resultat & vbNewLine & "Participe présent, nominatif masculin pluriel"
            enlever = 5
        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "menouj" Or Microsoft.VisualBasic.Right(mot, 7) = "menou\j" Then
            ' These participle branches set neither enlever nor enleverg, so whatever the caller
            ' passed in is returned unchanged.
            resultat = resultat & vbNewLine & "Participe présent, accusatif masculin singulier"
        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "menouj" Or Microsoft.VisualBasic.Right(mot, 7) = "menou\j" Then
            resultat = resultat & vbNewLine & "Participe présent, accusatif masculin singulier"

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "menh" Or Microsoft.VisualBasic.Right(mot, 6) = "me/nh" Then
            resultat = resultat & vbNewLine & "Participe présent, nominatif féminin singulier"
        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "menhn" Or Microsoft.VisualBasic.Right(mot, 6) = "me/nhn" Then
            ' "menhn" must come before the two-letter "hn" test.
            resultat = resultat & vbNewLine & "Participe présent, accusatif féminin singulier"
        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "menaij" Or Microsoft.VisualBasic.Right(mot, 7) = "menai=j" Then
            ' "menaij" must come before the "aij" test below.
            resultat = resultat & vbNewLine & "Participe présent, datif féminin singulier"

        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "omen" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait actif, 1ère personne du pluriel"
            enlever = 4
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "ousi" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait actif, 3ème personne du pluriel"
            enlever = 4
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "sate" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste actif, 2ème personne du pluriel"
            enlever = 4
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "kein" Then
            resultat = resultat & vbNewLine & " Indicatif plus-que-parfait actif, 1ère personne du singulier"
            enlever = 4
            enleverg = 4
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "keij" Then
            resultat = resultat & vbNewLine & " Indicatif plus-que-parfait actif, 2ème personne du singulier"
            enlever = 4
            enleverg = 4
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "sato" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste moyen, 3ème personne du singulier"
            enlever = 4
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "qhte" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste passif, 2ème personne du pluriel"
            enlever = 4
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "meqa" Then
            resultat = resultat & vbNewLine & " Indicatif plus-que-parfait moyen-passif, 1ère personne du pluriel"
            enlever = 4
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "omhn" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait moyen-passif, 1ère personne du singulier"
            enlever = 4
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "esqe" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait moyen-passif, 2ème personne du pluriel"
            enlever = 4
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 4) = "onto" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait moyen-passif, 3ème personne du pluriel"
            enlever = 4
            enleverg = 2

        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "omen" Then
            resultat = resultat & vbNewLine & " Indicatif présent actif, 1ère personne du pluriel"
            enlever = 4
        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "ousi" Then
            resultat = resultat & vbNewLine & " Indicatif présent actif, 3ème personne du pluriel"
            enlever = 4
        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "e/tw" Then
            resultat = resultat & vbNewLine & " Impératif présent actif, 3ème personne du singulier"
            enlever = 4

        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "seij" Then
            resultat = resultat & vbNewLine & " Indicatif futur actif, 2ème personne du singulier"
            enlever = 4
        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "sete" Then
            resultat = resultat & vbNewLine & " Indicatif futur actif, 2ème personne du pluriel"
            enlever = 4

        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "kate" Then
            resultat = resultat & vbNewLine & " Indicatif parfait actif, 2ème personne du pluriel"
            enlever = 4
            enleverg = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "omai" Then
            ' Empties resultat, discarding whatever the caller had put in it, instead of
            ' appending.
            resultat = ""
            enlever = 4
            enleverg = 2

        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "kasi" Then
            resultat = resultat & vbNewLine & " Indicatif parfait actif, 3ème personne du pluriel"
            enlever = 4
            enleverg = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "omai" Then
            resultat = resultat & vbNewLine & " Indicatif moyen-passif, 1ère personne du singulier"
            enlever = 4
        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "etai" Then
            resultat = resultat & vbNewLine & " Indicatif présent moyen-passif, 3ème personne du singulier"
            enlever = 4

        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "esqe" Then
            resultat = resultat & vbNewLine & " Indicatif présent moyen-passif, 2ème personne du pluriel"
            enlever = 4

        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "meqa" Then
            resultat = resultat & vbNewLine & " Indicatif parfait moyen-passif, 1ère personne du pluriel"
            enlever = 4

        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "eroj" Then
            resultat = resultat & vbNewLine & "Comparatif de supériorité, nominatif masculin singulier"
            enlever = 4

        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "ntai" Then
            resultat = resultat & vbNewLine & " Indicatif parfait moyen-passif, 3ème personne du pluriel"
            enlever = 4
        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "ai=j" Then
            resultat = resultat & vbNewLine & " Datif féminin pluriel, 1ère déclinaison"
            enlever = 4

        ElseIf mot = "ga/r" Then
            ' Len("ga/r") is 4, so enlever = 4 strips the whole word.
            resultat = resultat & vbNewLine & " Conjonction : car, en effet"
            enlever = 4

        ElseIf mot = "kai/" Or mot = "kai\" Or mot = "kai" Then
            resultat = resultat & vbNewLine & " Conjonction ou adverbe. Conj : et, et en outre / Adv. : aussi, même"
            'Particules formées à partir de  " E) "
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 3) = "ete" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait actif, 2ème personne du pluriel"
            enlever = 3
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 3) = "saj" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste actif, 2ème personne du singulier"
            enlever = 3
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 3) = "san" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait actif, 3ème personne du pluriel"
            enlever = 3
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 3) = "kei" Then
            ' enleverg is set to 3, although the prefix checked is the two characters "e)".
            resultat = resultat & vbNewLine & " Indicatif plus-que-parfait actif, 3ème personne du singulier"
            enlever = 3
            enleverg = 3
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 3) = "eto" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait moyen-passif, 3ème personne du singulier"
            enlever = 3
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 3) = "qhn" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste passif, 1ère personne du singulier"
            enlever = 3
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 3) = "qhj" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste passif, 2ème personne du singulier"
            enlever = 3
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 3) = "mhn" Then
            resultat = resultat & vbNewLine & " Indicatif plus-que-parfait moyen-passif, 1ère personne du singulier"
            enlever = 3
            enleverg = 2


            'Autres
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "eij" Then
            resultat = resultat & vbNewLine & " Indicatif présent actif, 2ème personne du singulier"
            enlever = 3

        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "ete" Then
            resultat = resultat & vbNewLine & " Indicatif présent actif, 2ème personne du pluriel"
            enlever = 3

        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "sei" Then
            resultat = resultat & vbNewLine & " Indicatif présent actif, 3ème personne du singulier"
            enlever = 3


        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "kaj" Then
            ' "kaj" must come before the two-letter "aj" test. enleverg is set to 2 with no Left
            ' test.
            resultat = resultat & vbNewLine & " Indicatif parfait actif, 2ème personne du singulier"
            enlever = 3
            enleverg = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "sh|" Then
            resultat = resultat & vbNewLine & " Indicatif futur moyen, 2ème personne du singulier"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "mai" Then
            resultat = resultat & vbNewLine & " Indicatif parfait moyen-passif, 1ère personne du singulier"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "sai" Then
            resultat = resultat & vbNewLine & " Indicatif parfait moyen-passif, 2ème personne du singulier"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "tai" Then
            resultat = resultat & vbNewLine & " Indicatif parfait moyen-passif, 3ème personne du singulier"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "sqe" Then
            resultat = resultat & vbNewLine & " Indicatif parfait moyen-passif, 2ème personne du pluriel"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "ouj" Then
            ' "ouj" is matched before the two-letter tests, none of which match "uj".
            resultat = resultat & vbNewLine & " Accusatif masculin pluriel, 2ème déclinaison"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "oij" Then
            resultat = resultat & vbNewLine & " Datif masculin / neutre pluriel, 2ème déclinaison"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "h/n" Then
            resultat = resultat & vbNewLine & " Accusatif féminin singulier, 1ère déclinaison"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "h=j" Then
            resultat = resultat & vbNewLine & " Génitif féminin singulier, 1ère déclinaison"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "h=|" Or Microsoft.VisualBasic.Right(mot, 3) = "h|=" Then
            resultat = resultat & vbNewLine & " Datif féminin singulier, 1ère déclinaison"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "ai/" Then
            resultat = resultat & vbNewLine & " Nominatif/Vocatif féminin pluriel, 1ère déclinaison"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "a/j" Then
            resultat = resultat & vbNewLine & " Accusatif féminin pluriel, 1ère déclinaison"
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "izw" Then
            resultat = ""
            enlever = 3
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "aij" Then
            resultat = resultat & vbNewLine & " Datif féminin pluriel, 1ère déclinaisaon"
            enlever = 3
        ElseIf mot = "gar" Then
            resultat = resultat & vbNewLine & " Conjonction : car, en effet"
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "w=n" Then
            resultat = resultat & vbNewLine & " Génitif masculin/féminin/neutre pluriel"
            enlever = 3
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 2) = "on" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait actif, 1ère personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 2) = "ej" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait actif, 2ème personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 2) = "sa" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste actif, 1ère personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 2) = "se" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste actif, 3ème personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Left(mot, 2) = "ow" Then
            resultat = ""
            enlever = 2
            'Préposition avec génitif
        ElseIf Left(mot, 4) = "pros" And Microsoft.VisualBasic.Right(mot, 2) = "ew" Then
            resultat = ""
            enlever = 2
            enleverg = 5
        ElseIf Left(mot, 4) = "pros" Then
            resultat = ""
            enleverg = 5
        ElseIf Left(mot, 4) = "anti" And Microsoft.VisualBasic.Right(mot, 1) = "w" Then
            resultat = ""
            enlever = 1
            enleverg = 5
        ElseIf Left(mot, 4) = "anti" Then
            resultat = ""
            enleverg = 5

        ElseIf Left(mot, 4) = "peri" And Microsoft.VisualBasic.Right(mot, 1) = "w" Then
            resultat = ""
            enlever = 1
            enleverg = 5
        ElseIf Left(mot, 4) = "kata" And Microsoft.VisualBasic.Right(mot, 1) = "w" Then
            resultat = ""
            enlever = 1
            enleverg = 5
        ElseIf Left(mot, 4) = "peri" Then
            resultat = ""
            enleverg = 5
        ElseIf Left(mot, 4) = "kata" Then
            resultat = ""
            enleverg = 5

        ElseIf Left(mot, 4) = "para" And Microsoft.VisualBasic.Right(mot, 1) = "w" Then
            resultat = ""
            enlever = 1
            enleverg = 5
        ElseIf Left(mot, 4) = "para" Then
            resultat = ""
            enleverg = 5
        ElseIf Left(mot, 3) = "ana" And Microsoft.VisualBasic.Right(mot, 1) = "w" Then
            resultat = ""
            enlever = 1
            enleverg = 4
        ElseIf Left(mot, 3) = "ana" Then
            resultat = ""
            enleverg = 4

        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 2) = "ou" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait moyen-passif, 2ème personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 2) = "sw" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste moyen, 2ème personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 2) = "qh" Then
            resultat = resultat & vbNewLine & " Indicatif aoriste passif, 3ème personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 2) = "so" Then
            resultat = resultat & vbNewLine & " Indicatif plus-que-parfait moyen-passif, 2ème personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Left(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 2) = "to" Then
            resultat = resultat & vbNewLine & " Indicatif plus-que-parfait moyen-passif, 3ème personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "ei" Then
            resultat = resultat & vbNewLine & " Indicatif présent actif, 3ème personne du singulier"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "sw" Then
            resultat = resultat & vbNewLine & " Indicatif futur actif, 1ère personne du singulier"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 6) = "sontai" Then
            resultat = resultat & vbNewLine & " Indicatif futur moyen, 3ème personne du pluriel"
            enlever = 6
        ElseIf mot = "te" Then
            resultat = resultat & vbNewLine & " Particule enclitique : et / précisément / alors"
        ElseIf mot = "ge" Then
            resultat = resultat & vbNewLine & " Particule enclitique : du moins, certes / précisément "
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "ka" Then
            resultat = resultat & vbNewLine & " Indicatif parfait actif, 1ère personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "=e" Then
            resultat = resultat & vbNewLine & " Impératif présent actif, 1ère personne du singulier"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "ke" Then
            resultat = resultat & vbNewLine & " Indicatif parfait actif, 3ème personne du singulier"
            enlever = 2
            enleverg = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "h|" Then
            resultat = resultat & vbNewLine & " Indicatif présent moyen-passif, 2ème personne du singulier, OU Datif masculin / féminin singulier, 1ère déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "oj" Then
            resultat = resultat & vbNewLine & " Nominatif masculin singulier, 2ème déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "on" Then
            resultat = resultat & vbNewLine & " Accusatif masculin singulier, 2ème déclinaison OU Nominatif / Vocatif / Accusatif neutre singulier, 2ème déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "ou" Or Microsoft.VisualBasic.Right(mot, 3) = "ou=" Then
            resultat = resultat & vbNewLine & " Génitif masculin / neutre singulier, 1ère ou 2ème déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "w|" Then
            resultat = resultat & vbNewLine & " Datif masculin singulier, 2ème déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "oi" Then
            resultat = resultat & vbNewLine & " Nominatif/Vocatif masculin pluriel, 2ème déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "wn" Then
            resultat = resultat & vbNewLine & " Génitif masculin / neutre pluriel, 2ème déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "an" Then
            resultat = resultat & vbNewLine & " Accusatif féminin singulier, 1ère déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "aj" Then
            ' A single description gives all three readings of "aj".
            resultat = resultat & vbNewLine & " Génitif féminin singulier, 1ère déclinaison OU Accusatif féminin pluriel, 1ère déclinaison, OU Nominatif masculin singulier, 1ère déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "a|" Then
            resultat = resultat & vbNewLine & " Datif féminin singulier, 1ère déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "ai" Then
            resultat = resultat & vbNewLine & " Nominatif / Vocatif féminin (ou masc.) pluriel, 1ère déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "hj" Then
            resultat = resultat & vbNewLine & " Génitif féminin singulier, 1ère déclinaison ou Nominatif masculin singulier, 1ère déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "yw" Then
            ' "yw" and "cw" must come before the last-letter "w" test, which strips only 1.
            resultat = resultat & vbNewLine & " Indicatif futur actif, 1ère personne du singulier "
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "cw" Then
            resultat = resultat & vbNewLine & " Indicatif futur actif, 1ère personne du singulier "
            enlever = 2

        ElseIf mot = "ou" Or mot = "ou)" Or mot = "ouk" Or mot = "ou)k" Then
            resultat = resultat & vbNewLine & "Particule négative : ne...pas"
            enlever = 2

        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "hn" Then
            ' "hn" is reached only after "menhn" and "h/n" have been tested.
            resultat = resultat & vbNewLine & " Accusatif masculin singulier, 1ère déclinaison"
            enlever = 2

        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "e)" And Microsoft.VisualBasic.Right(mot, 1) = "e" Then
            resultat = resultat & vbNewLine & " Indicatif imparfait actuf, 3ème personne du singulier"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "h/" Then
            resultat = resultat & vbNewLine & "Nominatif/Vocatif féminin singulier, 1ère déclinaison"
            enlever = 2
        ElseIf Microsoft.VisualBasic.Mid(mot, Microsoft.VisualBasic.Len(mot), 1) = "w" Then
            resultat = resultat & vbNewLine & " Indicatif présent actif, 1ère personne du singulier"
            enlever = 1
        ElseIf Microsoft.VisualBasic.Right(mot, 1) = "e" Then
            ' For "a)/nqrwpe", no longer ending matches, so enlever is 1.
            resultat = resultat & vbNewLine & " Vocatif masculin singulier, 2ème déclinaison"
            enlever = 1
        ElseIf Microsoft.VisualBasic.Right(mot, 1) = "a" Then
            ' A single description gives all three readings of a final "a".
            resultat = resultat & vbNewLine & " Nominatif / Vocatif féminin singulier, 1ère déclinaison OU Nominatif / Vocatif / Accusatif neutre pluriel, 2ème déclinaison OU Vocatif masculin singulier, 1ère déclinaison"
            enlever = 1

        ElseIf Microsoft.VisualBasic.Right(mot, 5) = "zomai" Then
            ' From here down the branches set only the strip counts, as text; "" clears a count.
            ' resultat is left as the caller passed it.
            enlever = "5"
            enleverg = ""
        ElseIf Microsoft.VisualBasic.Right(mot, 4) = "omai" Then
            enlever = "4"
            enleverg = ""
            'Preposition formé avec "uper"
        ElseIf Microsoft.VisualBasic.Left(mot, 4) = "uper" Then
            ' A word starting "uper" that got past every ending test above stops here with enlever
            ' "1" and enleverg "5".
            enlever = "1"
            enleverg = "5"
        ElseIf Microsoft.VisualBasic.Right(mot, 1) = "h" Then
            ' For "timh", no earlier test matches, so enlever becomes "1" and enleverg is cleared.
            enlever = "1"
            enleverg = ""
        ElseIf Microsoft.VisualBasic.Right(mot, 1) = "w" Then
            enlever = "1"
            enleverg = ""
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "eia" Then
            enlever = "3"
            enleverg = ""

        ElseIf Microsoft.VisualBasic.Right(mot, 2) = "oj" Then
            enlever = "2"
            enleverg = ""
        ElseIf Microsoft.VisualBasic.Right(mot, 3) = "thr" Or Microsoft.VisualBasic.Right(mot, 3) = "thj" Or Microsoft.VisualBasic.Right(mot, 3) = "ion" Then
            ' A word ending "thr" gives enlever "3" and clears enleverg.
            enlever = "3"
            enleverg = ""
        Else
            ' Reached only when no test above matched.
            resultat = resultat & vbNewLine & " Pas d'analyse"
        End If


        ' Drops the first two characters, which is the vbNewLine (carriage return plus line feed)
        ' each append starts with. With an empty incoming resultat, vbNewLine & " Indicatif
        ' présent actif, ..." becomes " Indicatif présent actif, ..." here, and Trim then turns it
        ' into "Indicatif présent actif, ...".
        resultat = Mid(resultat, 3, Len(resultat))
        ' Trim removes spaces only. The leading line break left by the branches that repeat
        ' resultat stays in place.
        resultat = Trim(resultat)
    End Sub

    '*****************FIN DES FORMES GRECQUES*****************

End Module
