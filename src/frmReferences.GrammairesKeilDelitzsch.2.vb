' Builds two HTML sections for a Bible reference and writes each one to a file whose path comes
' from EmplacementDuFichier. Ajouter_Grammaires assembles a row of grammar-book icons. It picks
' the cells by whether ATouNT reports "NT", and fills some link titles with per-verse references
' from Grammaire_Touzard, Grammaire_JouonMuraoka, Grammaire_Waltke and Grammaire_BDF. Each of
' those four reads a text index file line by line and returns the text after the matching verse
' key, or "Texte non cité." when no key matches or reading fails. Ajouter_KAD copies the lines of
' one Keil & Delitzsch entry from another file, restyles them as HTML and saves them.
Partial Public Class frmReferences
    Inherits Form

    ''' <summary>
    ''' Each book becomes one table cell linking to '#*BIBLI_' plus a file name, with an image path
    ''' taken from a numbered location. The cells are joined in code order, then wrapped and saved
    ''' to location 471. The lookup calls run before the Try, so an exception from opening their
    ''' index files leaves this method before anything is saved.
    ''' </summary>
    Public Sub Ajouter_Grammaires(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim st As String = ""
        Dim im As String = ""
        Dim added As String = ""

        Call EmplacementDuFichier(454, st)

        Dim en As String = ""
        Call LivresFRtoEN(livre, en)

        Dim added_GRA As String = ""
        Dim AT_ou_NT As String = ""

        Dim texte_Touzard As String = ""
        Dim grammaire_JM As String = ""
        Dim grammaire_IBHS As String = ""
        Dim texte_BDF As String = ""

        ' AT_ou_NT decides every conditional cell: "NT" selects one set, and any other value,
        ' including an empty string, selects the other.
        Call ATouNT(livre, AT_ou_NT)

        If AT_ou_NT <> "NT" Then
            Call Grammaire_Touzard(livre, chapitre, verset, texte_Touzard)
            Call EmplacementDuFichier(470, im)
            ' The lookup result is concatenated into the title attribute, so it shows as the
            ' icon's hover text.
            added = "<td width = ''><a href = '#*BIBLI_Touzard.pdf' title = 'Touzard : " & texte_Touzard & "'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT <> "NT" Then
            Call Grammaire_JouonMuraoka(livre, chapitre, verset, grammaire_JM)
            Call EmplacementDuFichier(469, im)
            added = "<td width = ''><a href = '#*BIBLI_JouonMuraoka_GrammarBiblicalHebrew.djvu' title = 'Joüon/Muraoka : " & grammaire_JM & "'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            ' This cell and the next one are joined with a space, while the other cells are
            ' appended directly.
            added_GRA = added_GRA & " " & added
            added = ""
        End If

        If AT_ou_NT <> "NT" Then
            Call EmplacementDuFichier(462, im)
            added = "<td width = ''><a href = '#*BIBLI_Jouon.pdf' title = 'Joüon (non indexé)'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & " " & added
            added = ""
        End If


        If AT_ou_NT <> "NT" Then
            Call Grammaire_Waltke(livre, chapitre, verset, grammaire_IBHS)
            Call EmplacementDuFichier(464, im)
            added = "<td width = ''><a href = '#*BIBLI_Waltke_BHS.pdf' title = 'Waltke & O`Connor : " & grammaire_IBHS & "'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT <> "NT" Then
            Call EmplacementDuFichier(539, im)
            added = "<td width = ''><a href = '#*BIBLI_gesenius.pdf' title = 'Gesenius'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT = "NT" Then
            Call EmplacementDuFichier(467, im)
            added = "<td width = ''><a href = '#*BIBLI_Abel_GrammaireGrecBiblique.pdf' title = 'Abel, Grammaire du grec biblique'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT = "NT" Then
            Dim tmp_st As String = ""
            Call EmplacementDuFichier(490, tmp_st)
            ' The Wallace cell is added only when the file at location 490 exists; location 468
            ' only supplies its image.
            If IO.File.Exists(tmp_st) Then
                Call EmplacementDuFichier(468, im)
                added = "<td width = ''><a href = '#*BIBLI_wallacegg.pdf' title = 'Wallace, Greek Grammar Beyond the Basics'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
                added_GRA = added_GRA & added
                added = ""
            End If
        End If

        If AT_ou_NT = "NT" Then
            Call EmplacementDuFichier(476, im)
            added = "<td width = ''><a href = '#*BIBLI_Botte_GrammaireGrecqueduNT.pdf' title = 'Botte, Grammaire grecque du Novueau TEstament'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT = "NT" Then
            Call EmplacementDuFichier(489, im)
            added = "<td width = ''><a href = '#*BIBLI_MoultonGrammar.pdf' title = 'Moulton, A Grammar of New Testament Greek (vol. I : Prolegomena, vol. II : Accidence and word-formation)'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        ' This is an exact, case-sensitive comparison: only the book string "Jean" adds this cell,
        ' whatever AT_ou_NT holds.
        If livre = "Jean" Then
            Call EmplacementDuFichier(479, im)
            added = "<td width = ''><a href = '#*BIBLI_Abbott.pdf' title = 'Abbott Johannine Grammar'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        ' The Viteau and Conybeare cells are added for every book.
        Call EmplacementDuFichier(477, im)
        added = "<td width = ''><a href = '#*BIBLI_Viteau.pdf' title = 'Viteau'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
        added_GRA = added_GRA & added
        added = ""

        Call EmplacementDuFichier(480, im)
        added = "<td width = ''><a href = '#*BIBLI_conybeare.pdf' title = 'Conybeare'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
        added_GRA = added_GRA & added
        added = ""

        If AT_ou_NT <> "NT" Then
            Call EmplacementDuFichier(478, im)
            added = "<td width = ''><a href = '#*BIBLI_Thackeray_GrammarLXX.pdf' title = 'Thackeray, Grammar of Septuagint Greek'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT = "NT" Then
            Call EmplacementDuFichier(478, im)
            added = "<td width = ''><a href = '#*BIBLI_Burton_SMTNT.djvu' title = 'Burton'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If


        If AT_ou_NT <> "NT" Then
            Call EmplacementDuFichier(483, im)
            added = "<td width = ''><a href = '#*BIBLI_Ewald_SyntaxHebrewLanguage.pdf' title = 'Ewald, Syntax of the Hebrew Language of the Old Testament'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT <> "NT" Then
            Call EmplacementDuFichier(482, im)
            added = "<td width = ''><a href = '#*BIBLI_davidson.pdf' title = 'Davidson, Hebrew Syntax'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If


        ' BDF is looked up for every book, not only NT ones; when nothing matches, the title ends
        ' with "Texte non cité.".
        Call Grammaire_BDF(livre, chapitre, verset, texte_BDF)
        Call EmplacementDuFichier(466, im)
        added = "<td width = ''><a href = '#*BIBLI_BDF.pdf' title = 'Blass-Debrunner-Funk : " & texte_BDF & "'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
        added_GRA = added_GRA & added
        added = ""

        If AT_ou_NT <> "NT" Then
            Call EmplacementDuFichier(484, im)
            added = "<td width = ''><a href = '#*BIBLI_Driver_Tenses.djvu' title = 'Driver, A Treatise on the use of the tenses in Hebrew'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT = "NT" Then
            Call EmplacementDuFichier(486, im)
            added = "<td width = ''><a href = '#*BIBLI_GoodwinS.pdf' title = 'Goodwin, Syntax of the Moods and Tenses of the greek verb'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT = "NT" Then
            Call EmplacementDuFichier(487, im)
            added = "<td width = ''><a href = '#*BIBLI_Buttmann_GrammarNT.djvu' title = 'Buttman, A Grammar of New Testament Greek'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        If AT_ou_NT = "NT" Then
            Call EmplacementDuFichier(488, im)
            added = "<td width = ''><a href = '#*BIBLI_smith.pdf' title = 'Smyth, Greek Grammar for Colleges'><img src='" & im & "' width='58' height='77' border = '0' /></a></td>"
            added_GRA = added_GRA & added
            added = ""
        End If

        Try

            ' All cells go into one 500-wide row that starts with a 40-wide spacer cell, so even
            ' an empty added_GRA yields the spacer row.
            added_GRA = "<table width='500' border='0'>  <tr>    <td width = '40'>&nbsp;</td>" & added_GRA & "</tr></table>"

            ' Mise en page

            Call ATouNT(livre, AT_ou_NT)

            ' The section icon reuses image 467 for NT and 462 otherwise, the same numbers used
            ' for the Abel and Joüon cells.
            If AT_ou_NT = "NT" Then
                Call EmplacementDuFichier(467, im)
            Else
                Call EmplacementDuFichier(462, im)
            End If

            added_GRA = "<a name = 'GRA'><a href = '#menu'><img alt = 'Grammaires' src='" & im & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Grammaires</font><font face = 'Gentium' size = '3'></b> " & "<br></font><font face= 'Gentium' size = '3'>" & added_GRA & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            ' On demande maintenant de consulter les ouvrages de la bibliothèque.
            If AT_ou_NT = "NT" Then
                ' The category text passed here is the same text that follows
                ' '#*BIBLIOTHEQUETHEMATIQUE_' in the link appended below.
                Call Ajouter_Bibli("#Grammaires / grec")
            Else
                Call Ajouter_Bibli("#Grammaires / hébreu")
            End If

            ' Ajouter un appel aux ouvrages de la bibliothèque correspondant à cette catégorie
            Dim emp_bouton As String = ""
            Call EmplacementDuFichier(383, emp_bouton)

            If AT_ou_NT = "NT" Then
                added_GRA = added_GRA & "<br><img src = '" & emp_bouton & "'/><b><a href = '#*BIBLIOTHEQUETHEMATIQUE_Grammaires / grec'>Consulter les ouvrages de la Bibliothèque pour</b> : Grammaires / grec</a>"
            Else
                added_GRA = added_GRA & "<br><img src = '" & emp_bouton & "'/><b><a href = '#*BIBLIOTHEQUETHEMATIQUE_Grammaires / hébreu'>Consulter les ouvrages de la Bibliothèque pour</b> : Grammaires / hébreu</a>"
            End If

            Dim emp_doc As String = ""
            ' Replace compares case-sensitively by default, so only lowercase "<p>" tags,
            ' including any inside lookup texts, become spaces.
            added_GRA = Replace(added_GRA, "<p>", " ")
            ' The style block is prepended last so it heads the saved document; it makes links
            ' black with no underline and red on hover.
            added_GRA = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & added_GRA
            Call EmplacementDuFichier(471, emp_doc)
            EnregistreCeDocument(added_GRA, emp_doc)

        Catch ex As Exception
            ' When any earlier step inside the Try fails, the error is logged through BP_Log and
            ' the save is skipped.
            BP_Log(ex.Message.ToString & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Looks up the verse in the index at location 472. The key is the DecodeAbrev result, a space,
    ''' chapitre:verset and ';', matched as a line prefix. The first matching line wins, and its
    ''' text after the first ';' is returned through touzard.
    ''' </summary>
    Sub Grammaire_Touzard(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef touzard As String)

        Dim phrase_cherchee As String = ""
        Dim abrev As String = ""
        Dim phrase_trouvee As String = ""
        Dim found As Boolean = False

        Call DecodeAbrev(livre, abrev)

        ' The trailing ';' keeps chapter 1 verse 3 from matching verse 30: "X 1:3;" is not a
        ' prefix of "X 1:30;".
        phrase_cherchee = abrev & " " & chapitre & ":" & verset & ";"

        Dim emp_doc_txt As String = ""
        Call EmplacementDuFichier(472, emp_doc_txt)

        ' The reader is opened outside the Try, so a missing or unreadable file throws to the
        ' caller.
        Dim lecture As New IO.StreamReader(emp_doc_txt)

        ' Essayons de trouver le verset.

        Try
            Do While lecture.Peek <> -1

                phrase_trouvee = lecture.ReadLine

                If Microsoft.VisualBasic.Left(phrase_trouvee, phrase_cherchee.Length) = phrase_cherchee Then
                    found = True
                    Exit Do
                End If

            Loop
        Catch ex As Exception
        End Try


        ' Read errors are swallowed above; found is then still False and the fallback text is
        ' returned.
        lecture.Close()

        ' Mid with a length past the end returns the rest of the line, so the line "X 1:3;abc"
        ' gives "abc".
        If found = True Then
            ' On peut donc retrouver ce livre dans le tableau.
            touzard = Mid(phrase_trouvee, InStr(phrase_trouvee, ";") + 1, phrase_trouvee.Length)
            Exit Sub
        Else
            touzard = "Texte non cité."
            Exit Sub
        End If
    End Sub

    Sub Grammaire_JouonMuraoka(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef jm As String)

        Dim en As String = ""
        Dim phrase_trouvee As String = ""
        Dim found As Boolean = False

        ' on cherche le chapitre et le verset correspondants.
        Dim ch As String = "@" & chapitre & ";"
        ' The surrounding semicolons make the tokens exact: ";5;" is not found in ";15;", and
        ' "@2;" is not found in "@12;".
        Dim ver As String = ";" & verset & ";"


        Call LivresFRtoEN(livre, en)

        ' on ajoute les # pour recherche spéciale.
        en = "#" & en & ";"

        ' Maintenant, on cherche le livre dans le document.
        Dim emp_doc_txt As String = ""
        Call EmplacementDuFichier(473, emp_doc_txt)

        Dim lecture As New IO.StreamReader(emp_doc_txt)


        Try
            Do While lecture.Peek <> -1
                phrase_trouvee = lecture.ReadLine

                phrase_trouvee = Trim(phrase_trouvee)

                ' Only the book header is compared as a whole line; the chapter and verse tokens
                ' are found anywhere in a line with InStr.
                If phrase_trouvee = en Then
                    ' On peut donc trouver ce livre dans le tableau.

                    ' Déplaçons-nous jusqu'au chapitre.
                    Do
                        phrase_trouvee = lecture.ReadLine
                        If phrase_trouvee Is Nothing Then
                            ' Exit Try jumps to lecture.Close() with found still False.
                            Exit Try
                        End If
                        ' A line starting with '#' is the next book's header, so the chapter is
                        ' not listed in this book.
                        If Microsoft.VisualBasic.Left(Trim(phrase_trouvee), 1) = "#" Then
                            Exit Try
                        End If
                    Loop Until InStr(phrase_trouvee, ch) <> 0

                    ' Une fois trouvé le chapitre, trouvons le verset.

                    If InStr(phrase_trouvee, ver) <> 0 Then
                        ' Dans ce cas, le verset est sur la ligne du chapitre.
                        jm = Mid(phrase_trouvee, InStr(phrase_trouvee, ";") + 1, phrase_trouvee.Length)
                        ' The jm set just above is recomputed after Close, since both branches
                        ' leave phrase_trouvee on the line that holds ver.
                        found = True
                        Exit Do

                    Else
                        ' Dans ce cas, on doit lire les enregistrements suivants jusqu'à trouver le verset.
                        Do
                            phrase_trouvee = lecture.ReadLine
                            If phrase_trouvee Is Nothing Then
                                Exit Try
                            End If
                            ' Any '@' means a new chapter line has started, so the verse is not
                            ' listed under this chapter.
                            If InStr(phrase_trouvee, "@") <> 0 Then
                                ' On est rendu au chapitre suivant.
                                Exit Try
                            End If
                        Loop Until InStr(phrase_trouvee, ver) <> 0

                        found = True
                        Exit Do

                    End If

                End If
            Loop

        Catch ex As Exception
        End Try
        lecture.Close()

        If found = True Then
            ' The result is the text after the first ver in the line, with semicolons turned into
            ' commas. For chapter 2 verse 5, the line "@2;5;x;y;" has ";5;" at position 3, so Mid
            ' starts at 6 and gives "x;y;", which becomes "x,y,".
            jm = Mid(phrase_trouvee, InStr(phrase_trouvee, ver) + ver.Length, phrase_trouvee.Length)
            jm = Replace(jm, ";", ",") ' Ajouter des virgules au lieu des points-virgules.
            Exit Sub
        Else
            jm = "Texte non cité."
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Finds, in the index at location 474, a trimmed line equal to the LivresFRtoEN result for
    ''' livre, then the first later line that starts with "chapitre:verset;". Blank lines are passed
    ''' over. A non-empty line whose first character is not a digit ends the book and the search.
    ''' The result is the text after the first ';' with every later ';' removed.
    ''' </summary>
    Sub Grammaire_Waltke(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef ibhs As String)


        Dim phrase_cherchee As String = ""
        Dim phrase_trouvee As String = ""
        Dim found As Boolean = False

        ' The converted name overwrites livre, which is ByVal, so the caller's variable is
        ' unchanged.
        Call LivresFRtoEN(livre, livre)

        phrase_cherchee = chapitre & ":" & verset & ";"

        Dim emp_doc_txt As String = ""
        Call EmplacementDuFichier(474, emp_doc_txt)

        Dim lecture As New IO.StreamReader(emp_doc_txt)

        ' Essayons de trouver le verset.

        Try
            Do While lecture.Peek <> -1

                phrase_trouvee = lecture.ReadLine
                phrase_trouvee = Trim(phrase_trouvee)

                If phrase_trouvee = livre Then

                    ' On peut donc retrouver ce livre dans le tableau.

                    ' Lisons-le jusqu'à retrouver le chapitre.

                    Do

                        phrase_trouvee = lecture.ReadLine

                        If phrase_trouvee Is Nothing Then
                            Exit Try
                        End If

                        ' This test uses the untrimmed line, so a line starting with a space also
                        ' ends the search.
                        If IsNumeric(Mid(phrase_trouvee, 1, 1)) = False And phrase_trouvee <> "" Then
                            Exit Try
                        End If

                    Loop Until Microsoft.VisualBasic.Left(phrase_trouvee, phrase_cherchee.Length) = phrase_cherchee
                    ' found is set only when the Loop Until condition held; every other exit
                    ' leaves through Exit Try.
                    found = True
                    Exit Do


                End If
            Loop
        Catch ex As Exception
        End Try
        lecture.Close()

        ' For example, "3:4;12.3;" gives "12.3;" after the first ';', and "12.3" once semicolons
        ' are removed.
        If found = True Then
            ' On peut donc retrouver ce livre dans le tableau.
            ibhs = Mid(phrase_trouvee, InStr(phrase_trouvee, ";") + 1, phrase_trouvee.Length)
            ibhs = Replace(ibhs, ";", "")
            Exit Sub
        Else
            ibhs = "Texte non cité."
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Runs the same search as Grammaire_Waltke on the index at location 475. The difference is
    ''' that the trimmed book header must read ';', the converted name, then ';'.
    ''' </summary>
    Sub Grammaire_BDF(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef bdf As String)

        Dim phrase_cherchee As String = ""
        Dim phrase_trouvee As String = ""
        Dim found As Boolean = False

        Call LivresFRtoEN(livre, livre)

        phrase_cherchee = chapitre & ":" & verset & ";"


        Dim emp_doc_txt As String = ""
        Call EmplacementDuFichier(475, emp_doc_txt)

        Dim lecture As New IO.StreamReader(emp_doc_txt)

        ' Essayons de trouver le verset.

        Try
            Do While lecture.Peek <> -1

                phrase_trouvee = lecture.ReadLine
                phrase_trouvee = Trim(phrase_trouvee)

                If phrase_trouvee = ";" & livre & ";" Then

                    ' On peut donc retrouver ce livre dans le tableau.

                    ' Lisons-le jusqu'à retrouver le chapitre.

                    Do

                        phrase_trouvee = lecture.ReadLine

                        If phrase_trouvee Is Nothing Then
                            Exit Try
                        End If

                        If IsNumeric(Mid(phrase_trouvee, 1, 1)) = False And phrase_trouvee <> "" Then
                            Exit Try
                        End If

                    Loop Until Microsoft.VisualBasic.Left(phrase_trouvee, phrase_cherchee.Length) = phrase_cherchee
                    found = True
                    Exit Do


                End If
            Loop

        Catch ex As Exception
        End Try
        lecture.Close()


        ' As in Grammaire_Waltke, semicolons after the key are dropped, not turned into commas.
        If found = True Then
            ' On peut donc retrouver ce livre dans le tableau.
            bdf = Mid(phrase_trouvee, InStr(phrase_trouvee, ";") + 1, phrase_trouvee.Length)
            bdf = Replace(bdf, ";", "")
            Exit Sub
        Else
            bdf = "Texte non cité."
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Captures the Keil &amp; Delitzsch entry for passage up to the next verse, formats it, and saves
    ''' it to the document located by 494.
    ''' </summary>
    Private Sub Ajouter_KAD(ByVal passage As String)
        ' on ajoute une reference à keil et delitzsch.

        Dim emp As String = ""
        ' The source file at location 493 is read once from top to bottom.
        Call EmplacementDuFichier(493, emp)
        Dim lect As New IO.StreamReader(emp)
        Dim phr As String = ""
        Dim abrev As String = ""

        Dim lbr As String = Mid(passage, 1, 3)
        ' The arguments are passed as (abrev, lbr), with lbr holding the first three characters of
        ' passage.
        Call DecodeAbrev(abrev, lbr)

        ' The text is lowercased first so the case-sensitive Replace calls can match. They rewrite
        ' leading-number forms into the tags searched for, e.g. "1Sa" becomes "1sa", then "sa1".
        lbr = lbr.ToLower

        lbr = Replace(lbr, "1sa", "sa1")
        lbr = Replace(lbr, "2sa", "sa2")
        lbr = Replace(lbr, "1ki", "kg1")
        lbr = Replace(lbr, "2ki", "kg2")
        lbr = Replace(lbr, "1ch", "ch1")
        lbr = Replace(lbr, "2ch", "ch2")
        lbr = Replace(lbr, "zec", "zac")
        ' get the right vers
        Dim ver As String = ""
        ' If passage has no ':', InStr gives 0 and Mid starts at 1, so Val reads the leading
        ' number of the whole passage. "gen 3" gives 0, so ver becomes "#001".
        Try
            ' The stop marker is the next verse. For passage "1sa 3:4", Val("4") + 1 = 5 gives "#005".
            ' For verse 12 it gives "#0013".
            Dim i As Integer = Val(Mid(passage, InStr(passage, ":") + 1, passage.Length)) + 1
            ver = "#00" & i.ToString
        Catch ex As Exception
        End Try

        ' From character 5 on, passage holds chapter:verse. For "1sa 3:4" the search text is "sa1
        ' 3:4</A>".
        Dim ajout As String = LCase(Trim(lbr)) & " " & Mid(passage, 5, passage.Length) & "</A>"
        Dim comparaison As String = ""
        Dim str_cap As String = ""



        Try
            Do While lect.Peek <> -1
                phr = lect.ReadLine
                ' And binds tighter than Or, so the test is (exact match And '@@') Or
                ' (case-insensitive match And '@@'). In effect it is a case-insensitive search for
                ' ajout on a line that also holds '@@'.
                If InStr(phr, ajout) <> 0 And InStr(phr, "@@") <> 0 Or InStr(LCase(phr), LCase(ajout)) <> 0 And InStr(phr, "@@") <> 0 Then

                    ' il faut le capter en retenant aussi toutes les phrases qui suivent par la suite.

Vers_entree_suivante:

                    ' Each following line is appended after a line break until end of file, the
                    ' next '@@' line, or a line containing ver; the stopping line itself is not
                    ' kept.
                    phr = lect.ReadLine

                    If phr Is Nothing OrElse InStr(phr, "@@") <> 0 Or InStr(phr, ver) <> 0 Then
                        ' Exit Do also leaves the outer Do While, so only the first matching entry
                        ' is captured.
                        Exit Do
                    End If

                    str_cap = str_cap & vbCrLf & phr

                    ' Jumping back to the label reads the next line of the same entry.
                    GoTo Vers_entree_suivante

                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        lect.Close()

        If str_cap <> "" Then
            comparaison = "x"
            Try
                ' Reversing, cutting and reversing again removes the last "<p " and everything
                ' after it. "abc<p x" reverses to "x p<cba"; InStr gives 2, so Mid from 5 keeps
                ' "cba", which reverses to "abc". When "<p " is absent, InStr gives 0 and only the
                ' last two characters are dropped.
                str_cap = StrReverse(str_cap)
                str_cap = Mid(str_cap, InStr(str_cap, " p<") + 3, str_cap.Length)
                str_cap = StrReverse(str_cap)

                ' remplacement de lettres
                str_cap = Replace(str_cap, "{", "<font color = 'green'><b>")
                str_cap = Replace(str_cap, "}", "<font color = 'black'></b>")
                str_cap = Replace(str_cap, "]", "]<font color = 'black'>")
                ' Anchor tags are renamed to "<X " so the captured text no longer holds <A
                ' elements; the tags inserted above are lowercase "<font" and "<b>" and are
                ' unaffected.
                str_cap = Replace(str_cap, "<A ", "<X ")
                ' Each captured line break is followed by "<br>". The text starts with vbCrLf and
                ' Trim removes only spaces, so the first line also gets one.
                str_cap = Replace(str_cap, vbCrLf, vbCrLf & "<br>")
                ' Parenthesised text is shown in blue: "(" opens a blue font, and ")" switches
                ' back to black just before the bracket.
                str_cap = Replace(str_cap, "(", "(<font color = 'blue'>")
                str_cap = Replace(str_cap, ")", "<font color = 'black'>)")
                str_cap = Trim(str_cap)
                str_cap = Replace(str_cap, "_", " ")
            Catch ex As Exception
            End Try
        Else
            comparaison = ""
        End If

        Dim emp_doc As String = ""

        Try
            ' Enregistrons cette autre section.

            Call EmplacementDuFichier(492, emp_doc)
            ' The image at location 492 is the section icon; the 'KAD' anchor and the '#menu' link
            ' follow the same header layout as the 'GRA' grammar section.
            Dim mep As String = "<a name = 'KAD'><a href = '#menu'><img alt = 'Keil & Delitzsh, Commentary on the Old Testament' src='" & emp_doc & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Keil & Delitzsh, Commentary on the Old Testament</font><font face = 'Gentium' size = '3'></b> "
            ' comparaison is "x" only when something was captured; otherwise the section shows
            ' "Aucune entrée.".
            If comparaison = "" Then
                str_cap = "<br>Aucune entrée."
            End If

            str_cap = mep & "<br><font face= 'Gentium' size = '3'>" & str_cap & "</b><font color = 'black'>"

            Dim emdoc As String = ""

            Try
                ' Scripturize gets the finished HTML before saving; any exception it raises is
                ' ignored and the save still happens.
                Scripturize(str_cap)
            Catch ex As Exception
            End Try
            Call EmplacementDuFichier(494, emdoc)
            ' The section is saved to location 494; an error here is silently dropped by the outer
            ' Catch.
            EnregistreCeDocument(str_cap, emdoc)

        Catch ex As Exception

        End Try

    End Sub


End Class
