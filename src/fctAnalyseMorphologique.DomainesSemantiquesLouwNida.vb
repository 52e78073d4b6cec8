' Looks up LN semantic domains in plain-text dictionaries, each opened by number through
' fctNavigationGenerale.EmplacementDuFichier and read line by line. Greek beta-code words, Strong
' numbers and LN numbers are mapped to domain numbers, domain names, definitions or word lists.
' LN_Nombre_Domaine is the shared step: the other routines gather domain numbers and pass each one
' to it to get a display name. Results go back through ByRef strings joined by ",", "|", spaces or
' newlines, and through arrays split from them. Several routines append to the value the caller
' passes in, so they expect empty strings on entry. Option Compare Text makes the "=" and Left
' comparisons here case-insensitive.
Option Compare Text

Partial Module fctAnalyseMorphologique

    Public Sub RacinesGrec(mot As String, ByRef racines_beta As String, ByRef liste_lemmes As String, ByRef nbre_lemmes As Integer)

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''
    'DOMAINES SEMANTIQUES (GRECS - LOUIS NEWMAN)
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    'Récupère au moyen du numéro grec les domaines sémantiques (LN)
    Public Sub LN_BetaCode_Domaine(motbeta As String, ByRef lst_domaines As String, ByRef tabl_domaines As String(), ByRef noms_domaines As String, ByRef tabl_nom_domaines As String())

        ' A statement that raises an error is skipped and execution goes on, so a malformed line
        ' does not stop the search.
        On Error Resume Next
        Dim EmplacementDuFichier As String = ""
        ' Refresh repaints the status label at once, because the read loop below blocks the form
        ' until it ends.
        frmMain.Info.Text = "Recherche des domaines sémantiques..." : frmMain.Refresh()
        Dim doc As String = "", doc2 As String = ""
        fctNavigationGenerale.EmplacementDuFichier(107, EmplacementDuFichier)
        Dim sr As New IO.StreamReader(EmplacementDuFichier)
        Dim matchfin As Boolean = False
        Dim lignedomaine As String = "", mot As String
        ' The surrounding semicolons make the word match only a whole field, never part of a
        ' longer word.
        mot = ";" & motbeta & ";"
        Dim nom_domaine As String = ""

        Dim mot3 As String, mot4 As String

        mot3 = mot : EnleverAccentsGrec_BetaCode(mot3)
        mot4 = mot : EnleverAccentsGrec_BetaCode(mot4)

        'Recherche du mot dans le dictionnaire des domaines
        While sr.Peek <> -1
            doc = sr.ReadLine
            ' The copy without accents is compared with the word without accents, so an entry
            ' still matches when only the accents differ.
            doc2 = doc : EnleverAccentsGrec_BetaCode(doc2)
            Pb_Sigma_Final(doc) : Pb_Sigma_Final(doc2)
            ' Contains compares ordinally and InStr with CompareMethod.Text ignores case; a line
            ' is accepted if any of the four tests succeeds.
            If doc.Contains(mot) Or InStr(doc, mot, CompareMethod.Text) <> 0 Or doc2.Contains(mot4) Or InStr(doc2, mot4, CompareMethod.Text) <> 0 Then
                ' The domain number is the first field: a matching line "33.98;..." gives "33.98".
                lignedomaine = Mid(doc, 1, InStr(doc, ";", CompareMethod.Text) - 1)
                ' The trailing comma makes the test exact: with ",33.98" already stored, "33.98"
                ' is found in ",33.98," and skipped, while "3.98" is not.
                If InStr(lst_domaines & ",", "," & lignedomaine & ",", CompareMethod.Text) = 0 Then lst_domaines &= "," & lignedomaine
                nom_domaine = ""
                LN_Nombre_Domaine(lignedomaine, nom_domaine)
                ' Names are appended for every matching line without a duplicate check, so
                ' tabl_nom_domaines can hold more entries than tabl_domaines.
                noms_domaines &= "|" & nom_domaine
                matchfin = True
            End If
        End While
        sr.Close()

        'Mise en forme de la liste de domaines trouvés
        If matchfin = True Then
            ' Drops the comma put in front by the first append, which assumes lst_domaines was
            ' empty on entry.
            lst_domaines = Mid(lst_domaines, 2, lst_domaines.Length)
            tabl_domaines = lst_domaines.Split(",")
            frmMain.Info.Text = tabl_domaines.Count.ToString & " domaines sémantiques trouvés : " & lst_domaines.ToString : frmMain.Refresh()
        End If

        'Mise en forme de la liste de noms de domaines
        noms_domaines = Mid(noms_domaines, 2, noms_domaines.Length)
        ' This runs even when nothing matched; splitting an empty string gives a one-element array
        ' holding an empty string.
        tabl_nom_domaines = noms_domaines.Split("|")

        frmMain.Info.Text = ""

    End Sub

    'Récupère le nom des domaines (ou le titre le plus proche si dans les sous-domaines)
    Public Sub LN_Nombre_Domaine(nombre As String, ByRef domaine As String)

        Dim nombre2 As String = ""
        nombre2 = Trim(nombre)

        Dim valdom As String = "", valmin As String = "", valmax As String = "", nombre3 As String = "", doc As String = "", EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(102, EmplacementDuFichier)
        valdom = nombre2
        ' For "33.98", valdom becomes "3398" and nom becomes 3398, while nombre3 keeps the dot
        ' ("33."), so only lines containing "(33." are examined.
        valdom = Replace(valdom, ".", "")
        nombre3 = Mid(nombre2, 1, InStr(1, nombre2, ".", CompareMethod.Text))
        Dim nom As Integer = Val(valdom)

        'Recherche du domaine et du numéro de sous-domaine
        Dim sr As New IO.StreamReader(EmplacementDuFichier)
        ' Placed after the reader is created, so a missing file still raises an error instead of
        ' being skipped.
        On Error Resume Next
        While sr.Peek <> -1
            doc = sr.ReadLine
            If InStr(1, doc, "(" & nombre3, CompareMethod.Text) <> 0 Then
                Dim plage As String = Mid(doc, InStr(1, doc, "(", CompareMethod.Text) + 1, Len(doc))
                ' A range such as "(33.90-33.99)" gives valmin "3390" and valmax "3399". Number
                ' 3398 falls inside, so that line is chosen.
                If InStr(1, doc, "-", CompareMethod.Text) <> 0 Then
                    valmin = Mid(plage, 1, InStr(1, plage, "-", CompareMethod.Text) - 1)
                    valmax = Mid(plage, InStr(1, plage, "-", CompareMethod.Text) + 1, Len(plage) - 2)
                    valmin = Replace(valmin, ".", "") : valmax = Replace(valmax, ".", "") : valmax = Replace(valmax, ")", "")
                Else
                    ' A single number in parentheses becomes both bounds, so only that exact
                    ' number matches.
                    valmin = Mid(plage, InStr(1, plage, "(", CompareMethod.Text) + 1, Len(doc) - 1)
                    valmin = Replace(valmin, ")", "") : valmin = Replace(valmin, ".", "")
                    valmax = valmin
                End If
                ' Val converts the bounds, and the comparisons below use them as numbers against
                ' nom.
                valmin = Val(valmin) : valmax = Val(valmax)
                If nom >= valmin Then
                    If nom <= valmax Then
                        ' The first line whose range contains the number wins; its ";" separators
                        ' are shown as " › ".
                        doc = Replace(doc, ";", " › ")
                        domaine = doc
                        Exit While
                    End If
                End If
            End If
        End While
        sr.Close()
        domaine = domaine

        'Au cas où... sélectionner le domaine sémantique principal
        If InStr(1, domaine, "(", CompareMethod.Text) = False Or domaine = "" Then
            nombre2 = Trim(nombre)
            Dim nombre6 As String = ""
            nombre6 = Mid(nombre, 1, InStr(1, nombre, ".", CompareMethod.Text) - 1)
            nombre6 = Trim(nombre6)
            On Error Resume Next
            sr = New IO.StreamReader(EmplacementDuFichier)
            While sr.Peek <> -1
                doc = sr.ReadLine
                If Left(doc, Len(nombre6) + 1) = nombre6 & " " And Right(doc, 1) = ";" Then
                    domaine = Mid(doc, 1, Len(doc) - 1)
                    Exit While
                End If
            End While
            sr.Close()
        End If

    End Sub

    'Récupère le nom des domaines depuis le strong (par défaut seulement les "Head Domains" mis à true)
    Public Function Domaines_Semantiques_Hebreu(ByRef domaine As String)
        On Error Resume Next
        ' With "Name (33.98-33.105)", the text after "(" and before the first "-" leaves "33.98".
        ' The ByRef domaine keeps this value for the caller.
        domaine = Mid(domaine, InStr(1, domaine, "(", CompareMethod.Text) + 1, Len(domaine))
        domaine = Mid(domaine, 1, InStr(1, domaine, "-", CompareMethod.Text) - 1)
        domaine = Mid(domaine, 1, InStr(1, domaine, "-", CompareMethod.Text) - 1)
        ' The two forms, "LN 33.98 " and "LN 33.98-", match the number followed by a space or a
        ' range dash, but not a longer number such as "LN 33.981".
        Dim EmplacementDuFichier As String = "", ln As String = "LN " & domaine & " "
        Dim ln2 As String = "LN " & domaine & "-"
        fctNavigationGenerale.EmplacementDuFichier(103, EmplacementDuFichier)
        Dim sr As New IO.StreamReader(EmplacementDuFichier)
        Dim doc As String = "", temp2 As String = "", temp3 As String = "", temp5 As String = "", temp4 As String = "", doute As String = "", cpte As Integer = 0, lst_definitions As String = ""

        'Recherche du numéro de domaine dans la liste des Strong pour trouver tous les mots de ce domaine (Dico strong OT)
        While sr.Peek <> -1
            doc = sr.ReadLine
            If InStr(1, doc, ln, CompareMethod.Text) <> 0 Or InStr(1, doc, ln2, CompareMethod.Text) <> 0 Then
                If InStr(1, doc, "Str ", CompareMethod.Text) = 0 Then Continue While
                ' For "... Str 1697, 1698; ..." the text after "Str " up to ";" is "1697, 1698".
                doc = Mid(doc, InStr(1, doc, "Str ", CompareMethod.Text), Len(doc))
                doc = Mid(doc, InStr(1, doc, " ", CompareMethod.Text) + 1, Len(doc))
                temp2 = Mid(doc, 1, InStr(1, doc, ";", CompareMethod.Text) - 1)
                temp2 = temp2
                ' Only the first Strong number of a comma-separated list is looked up; temp3 holds
                ' the remainder.
                If InStr(1, temp2, ",", CompareMethod.Text) <> 0 Then
                    temp2 = Mid(temp2, 1, InStr(1, temp2, ",", CompareMethod.Text) - 1)
                    doute = Mid(doc, 1, InStr(1, doc, ";", CompareMethod.Text) - 1)
                    temp3 = Mid(doute, InStr(1, doute, ",", CompareMethod.Text) + 1, Len(doute))
                    temp3 = Replace(temp3, ";", "") : temp3 = Trim(temp3)
                End If
                ' Each definition from DefinitionStrong is appended after a space, so the returned
                ' string starts with a space when anything was found.
                DefinitionStrong("hébreu", temp2, temp4, temp5)
                lst_definitions = lst_definitions & " " & temp4
                cpte += 1
                temp2 = "" : temp3 = ""
            End If
        End While
        sr.Close()
        Return lst_definitions
    End Function

    'Permet de retrouver un domaine hébreu à partir d'un domaine grec via un vocable hébreu... c'est le même strong, tout simplement
    Public Sub DomaineGrec_Vers_DomaineHebreu(strong As String, domainegrec As String, ByRef genre As String, ByRef domainehebreu As String, ByRef def As String)

        'Recherche du vocable hébreu correspondant à un mot grec (Bible θ)
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(103, EmplacementDuFichier)
        ' The leading space and the trailing ";" or "," accept the Strong number alone or first in
        ' a list, and keep "741" from matching "Str 1741".
        Dim Strong_reverse As String = " Str " & strong & ";"
        Dim Strong_reverse_more_nombres As String = " Str " & strong & ","
        Dim sr As New IO.StreamReader(EmplacementDuFichier)
        Dim doc As String = "", temp2 As String = "", nom_domaine As String = "", doc_noms_domaines As String = "", temp3 As String = "", trouve As Boolean = False

        'Récupère la ligne du dictionnaire "hébreu-greco-hébreu"
        While sr.Peek <> -1
            doc = sr.ReadLine
            doc = Replace(doc, "ï»¿", "")
            ' Only the first matching line is used. With no match, the outputs are cleared and
            ' nothing else is done.
            If InStr(1, doc, Strong_reverse, CompareMethod.Text) <> 0 Or InStr(1, doc, Strong_reverse_more_nombres, CompareMethod.Text) <> 0 Then trouve = True : Exit While
        End While
        sr.Close()
        If trouve = False Then genre = "" : domainehebreu = "" : def = "" : Exit Sub

        'Récupère la genre du mot hébreu
        genre = Mid(doc, InStr(1, doc, ":", CompareMethod.Text) + 1, Len(doc))
        genre = Mid(genre, 1, InStr(1, genre, ";", CompareMethod.Text) - 1) : genre = genre
        genre = Replace(genre, ";", ".") : genre = Trim(genre)
        genre = Replace(genre, "copulative conj.", "conjonction de coordination ")
        genre = Replace(genre, "v.", "verbe")
        genre = Replace(genre, "and", "et")
        genre = Replace(genre, "cj.", "conjonction")
        ' "n.pr." is replaced before "n." so that proper nouns are not turned into "nom pr.".
        genre = Replace(genre, "n.pr.", "nom propre ")
        genre = Replace(genre, "n.", "nom ")
        genre = Replace(genre, "masc.", "masculin ")
        genre = Replace(genre, "fem.", "féminin ")
        genre = Replace(genre, "neu.", "neutre ")
        genre = Replace(genre, "art.", "article ")
        ' The word-boundary pattern also catches "art" written without a dot.
        genre = System.Text.RegularExpressions.Regex.Replace(genre, "\bart\b", "article ")
        genre = Replace(genre, "prep.", "préposition")
        genre = Replace(genre, "pt.", "particule")
        genre = Replace(genre, "vb.", "verbe ")
        genre = Replace(genre, "adj.", "adjectif ")
        genre = Replace(genre, "adv.", "adverbe ")
        ' Anything from "[" onward is dropped.
        If InStr(1, genre, "[", CompareMethod.Text) <> 0 Then genre = Mid(genre, 1, InStr(1, genre, "[", CompareMethod.Text) - 1)

        'Correction de la ligne trouvée (ajout instruction LN Sémantique)
        def = doc
        doc = Replace(doc, "â€", vbNewLine)
        ' Each " LN " entry is moved to its own line, and the text is written to file 23 and read
        ' back so the loop below can take the entries one line at a time.
        doc = Replace(doc, " LN ", vbNewLine & "LN ")
        fctNavigationGenerale.EmplacementDuFichier(23, EmplacementDuFichier)

        'Récupération de la FAMILLE sémantique du strong de l'hébreu (trouvé via le domaine grec d'origine)... Ex. 741 (domaine hébreu 08.35 et comporte plusieurs domaines grecs)
        EnregistreCeDocument(doc, EmplacementDuFichier)
        sr = New IO.StreamReader(EmplacementDuFichier)
        Try
        Dim temp As String = "", num_lemme As String = "", titleln As String = "", cpt As Integer = 0, num_domaine As String = ""
        While sr.Peek <> -1
            doc = sr.ReadLine
            doc = Trim(doc)
            If Left(doc, 3) = "LN " Then
                ' An entry such as "LN 12-pers." keeps only "LN 12".
                If InStr(1, doc, "-pers.", CompareMethod.Text) <> 0 Then
                    doc = Mid(doc, 1, InStr(1, doc, "-", CompareMethod.Text) - 1)
                    titleln = doc
                Else
                    ' Only digits, spaces, ".", "-", "L" and "N" are kept, and copying stops at
                    ' the second space: "LN 33.98 word" gives "LN 33.98".
                    For i As Integer = 1 To Len(doc)
                        temp = Mid(doc, i, 1)
                        Select Case temp
                            Case "0" To "9", " ", ".", "-", "L", "N"
                                temp3 = temp3 & temp
                        End Select
                        If temp = " " Then cpt += 1
                        If cpt = 2 Then Exit For
                    Next
                    titleln = Trim(temp3)
                End If
                cpt = 0
                temp3 = ""
                ' When the title does not end in a digit, its last space-separated token is
                ' removed by reversing, cutting and reversing back.
                If IsNumeric(Right(titleln, 1)) = False Then
                    titleln = StrReverse(titleln)
                    titleln = titleln
                    titleln = Mid(titleln, InStr(1, titleln, " ", CompareMethod.Text) + 1, Len(titleln))
                    titleln = StrReverse(titleln)
                End If
                num_lemme = Replace(titleln, "LN", "", 1, -1, CompareMethod.Text)
                num_lemme = Trim(num_lemme)

                ' A number without a dot gets ".1", so "12" becomes "12.1" and LN_Nombre_Domaine
                ' can build its "12." prefix.
                If InStr(1, num_lemme, ".", CompareMethod.Text) = 0 Then num_lemme = num_lemme & ".1"
                If InStr(1, num_lemme, ".", CompareMethod.Text) <> 0 Then num_domaine = Mid(num_lemme, 1, InStr(1, num_lemme, ".", CompareMethod.Text) - 1)

                ' temp2 now holds the first word of the last name found, so the next entries skip
                ' the file lookup while their main number equals that word.
                If temp2 <> num_domaine Then
                    ' nom_domaine is not cleared first, so a failed lookup leaves the previous
                    ' name, and the containment test then skips it.
                    LN_Nombre_Domaine(num_lemme, nom_domaine)
                    If InStr(1, doc_noms_domaines, nom_domaine, CompareMethod.Text) = 0 Then doc_noms_domaines = doc_noms_domaines & vbNewLine & nom_domaine
                    temp2 = nom_domaine.Split(" "c)(0)
                End If
            End If
        End While
        Finally
            sr.Close()
        End Try
        ' The names are joined by newlines, with a newline in front of the first one.
        domainehebreu = doc_noms_domaines
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''
    'DOMAINES - RECHERCHE DANS LE DICO LADDER
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Domaine_Semantique_Depuis_Strong(etendue As String, strong As String, ByRef premier_domaine As String, ByRef lst_domaines As String, ByRef tabl_noms_domaines As String())
        Dim EmplacementDuFichier As String = ""
        ' "AT" selects file 104; any other value selects file 105.
        If etendue = "AT" Then fctNavigationGenerale.EmplacementDuFichier(104, EmplacementDuFichier) Else fctNavigationGenerale.EmplacementDuFichier(105, EmplacementDuFichier)
        If strong = "1285" Then strong = strong
        Dim sr As New IO.StreamReader(EmplacementDuFichier)
        Dim doc As String = "", temp As String = "", nom_domaine As String = "", noms_domaines As String = ""
        Try
            While sr.Peek <> -1
                doc = sr.ReadLine
                ' Including the ";" stops "12" from matching a line that starts "125;". Lines
                ' containing "etc" are ignored.
                If Left(doc, (strong.Length) + 1) = strong & ";" AndAlso InStr(doc, "etc", CompareMethod.Text) = 0 Then
                    temp = Mid(doc, InStr(doc, ";", CompareMethod.Text) + 1, doc.Length)
                    ' A line "25;25.43-25.45" gives temp "25.43": the text after the first ";",
                    ' cut at the first "-".
                    If InStr(temp, "-", CompareMethod.Text) <> 0 Then temp = Mid(temp, 1, InStr(temp, "-", CompareMethod.Text) - 1)
                    ' lst_domaines ends each entry with "|", so putting "|" in front turns the
                    ' test into an exact match on a whole entry.
                    If InStr("|" & lst_domaines, "|" & temp & "|", CompareMethod.Text) = 0 Then
                        lst_domaines &= temp & "|"
                        ' premier_domaine is set only when it comes in empty, so it keeps the
                        ' first new domain found.
                        If premier_domaine = "" Then premier_domaine = temp
                        nom_domaine = ""
                        LN_Nombre_Domaine(temp, nom_domaine)
                        noms_domaines &= nom_domaine & "|"
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            sr.Close()
        End Try
        Try
            lst_domaines = Trim(lst_domaines)
            ' The trailing "|" leaves an empty last element, so two names give three entries.
            tabl_noms_domaines = noms_domaines.Split("|")
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    'Remplis une liste de mots pour un domaine sémantique donné (ARGUMENT toutprendre sert à prendre moins de mots (mots trop courants)... value active = 0
    Public Sub LemmesGrecs_Depuis_DomaineLN(ln As String, valmin As String, valmax As String, toutprendre As Boolean, ByRef lst_mots As String, ByRef lst_strong As String)
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(107, EmplacementDuFichier)
        Dim val_min As Integer = Val(valmin)
        Dim val_max As Integer = Val(valmax)
        Dim valeur As Integer = 0
        Dim doc As String = "", valstrong As String = ""
        ' "33.98" gives the prefix "33.", so every entry of main domain 33 is considered.
        Dim recherche As String = Mid(ln, 1, InStr(ln, ".", CompareMethod.Text))
        Dim sr As New IO.StreamReader(EmplacementDuFichier)
        Dim temp As String = "", lestrongs As String = ""
        While sr.Peek <> -1
            temp = sr.ReadLine
            doc = temp
            ' The first field must begin with the prefix; lines without ";" are skipped.
            If InStr(temp, ";", CompareMethod.Text) <> 0 AndAlso Left(Mid(temp, 1, InStr(temp, ";", CompareMethod.Text) - 1), recherche.Length) = recherche Then
                temp = Replace(temp, ".", "")
                temp = Mid(temp, 1, InStr(temp, ";", CompareMethod.Text) - 1)
                ' "33.98;..." loses its dots and is cut at ";", giving 3398 for the range test.
                valeur = Val(temp)
                ' When toutprendre is False, only entries whose number lies between valmin and
                ' valmax (compared as numbers, such as 3390 to 3399) are kept. When it is True,
                ' the whole main domain is kept.
                If toutprendre = False Then
                    If valeur <= valmax AndAlso valeur >= valmin Then
                        ' The Strong number is the second field; "-" marks an entry without one.
                        valstrong = Mid(doc, InStr(doc, ";", CompareMethod.Text) + 1, doc.Length)
                        valstrong = Mid(valstrong, 1, InStr(valstrong, ";", CompareMethod.Text) - 1)
                        lestrongs = valstrong
                        If valstrong = "-" Then Continue While
                        ' lestrongs keeps the number while valstrong is replaced by the word; when
                        ' no word is found, valstrong stays the number.
                        MotUniGrec_Depuis_Strong(lestrongs, valstrong)
                        ' Words are deduplicated as whole space-delimited tokens. A repeated word
                        ' adds nothing to either list, so lst_mots and lst_strong stay aligned,
                        ' each entry with a space in front.
                        If InStr(lst_mots & " ", " " & valstrong & " ", CompareMethod.Text) = 0 Then
                            If Left(doc, recherche.Length) = recherche Then
                                lst_mots &= " " & valstrong
                                lst_strong &= " " & lestrongs
                            End If
                        End If
                    End If
                Else
                    valstrong = Mid(doc, InStr(doc, ";", CompareMethod.Text) + 1, doc.Length)
                    valstrong = Mid(valstrong, 1, InStr(valstrong, ";", CompareMethod.Text) - 1)
                    lestrongs = valstrong
                    If valstrong = "-" Then Continue While
                    MotUniGrec_Depuis_Strong(lestrongs, valstrong)
                    If InStr(lst_mots & " ", " " & valstrong & " ", CompareMethod.Text) = 0 Then
                        lst_mots &= " " & valstrong
                        lst_strong &= " " & lestrongs
                    End If
                End If
            End If
        End While
        sr.Close()
    End Sub

    'Extrait un mot grec unique depuis un strong (forme canonique associée au strong)
    Public Sub MotUniGrec_Depuis_Strong(strong As String, ByRef motuni As String)
        Dim EmplacementDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(37, EmplacementDuFichier)
        Dim sr As New IO.StreamReader(EmplacementDuFichier)
        Dim doc As String = "", nofound As Boolean = False
        ' This rewrite applies to the incoming value and is overwritten by a match, so it only
        ' shows in the result when no line matches.
        If Right(motuni, 4) = "ομαι" Then motuni = Mid(motuni, 1, motuni.Length - 4) & "ω"
        While sr.Peek <> -1
            doc = sr.ReadLine
            ' The Strong number must be the last field, and the ", " in front stops "3056" from
            ' matching a line ending in "13056". nofound becomes True on the first such line.
            If Right(doc, strong.Length + 2) = ", " & strong Then nofound = True : Exit While
        End While
        If nofound = True Then
            ' The second comma-separated field is taken: a line "a, b, 3056" gives "b".
            motuni = Mid(doc, InStr(doc, ",", CompareMethod.Text) + 1, doc.Length)
            motuni = Mid(motuni, 1, InStr(motuni, ",") - 1)
            motuni = Trim(motuni)
        End If
        sr.Close()
    End Sub

End Module
