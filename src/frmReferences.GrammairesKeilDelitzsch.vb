' Builds two HTML fragments for the reference window of a biblical passage and saves each to its
' own file: a grammars section and an extract from the Keil & Delitzsch commentary.
' Ajouter_Grammaires calls four lookup methods (Grammaire_Touzard, Grammaire_JouonMuraoka,
' Grammaire_Waltke, Grammaire_BDF). Each one opens a plain-text index, scans it line by line for
' the book, chapter and verse, and returns either the section references it finds or "Texte non
' cité.". Those references become link tooltips in a row of grammar icons, and which icons appear
' depends on whether the book is Old or New Testament. Ajouter_KAD works on its own: it copies the
' lines of one commentary entry, restyles them with string replacements and writes them to the KAD
' template.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one &lt;td&gt; link per grammar to grammaire in a fixed order. The testament test
    ''' decides most cells. Viteau, Conybeare and BDF are added for every book, Abbott only when
    ''' livre is exactly "Jean", and Wallace only when its file exists. The four lookups run before
    ''' the Try below, so an exception thrown by them reaches the caller instead of the log.
    ''' </summary>
    Sub Ajouter_Grammaires(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)

        '<grammaire>

        Dim emplacementFichierTxt As String = ""
        ' grammaire starts as Nothing; VB's & operator treats Nothing as an empty string, so the
        ' first append works without initialising it.
        Dim grammaire, affichage As String
        fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireTouzard, emplacementFichierTxt)
        Dim livre_en As String = ""
        Dim grammaire_touzard, mon_image, grammaire_jm, grammaire_ibhs, ATouNT, grammaire_bdf As String
        grammaire_touzard = ""
        mon_image = ""
        grammaire_jm = ""
        grammaire_ibhs = ""
        grammaire_bdf = ""
        fctNavigationGenerale.LivresFRtoEN(livre, livre_en)

        ATouNT = ""
        ' Every later branch compares ATouNT with exactly "NT", so any other result, including an
        ' empty string, is handled as an Old Testament book.
        fctAnalyseMorphologique.ATouNT(livre, ATouNT)

        'Commentaire de Touzard

        If ATouNT <> "NT" Then

        Me.Grammaire_Touzard(livre, chapitre, verset, grammaire_touzard)


        Dim touzard_pdf As String = "" 'pagination pdf de Touzard en fonction du livre biblique concerné
        Dim delv As Double

        ' The Touzard reference, with its letters removed, is read by Val to pick the PDF page
        ' that starts the matching range of the grammar.
        Dim touzard_chiffres As String = grammaire_touzard
        fctNavigationGenerale.SuppressionLettres(touzard_chiffres)
        delv = Val(touzard_chiffres)

        ' For example, if the remaining digits read as 45, the 39–70 range applies and the link
        ' opens at page 62.
        If delv >= 1 And delv <= 38 Then
            touzard_pdf = "46"
        ElseIf delv >= 39 And delv <= 70 Then
            touzard_pdf = "62"
        ElseIf delv >= 71 And delv <= 109 Then
            touzard_pdf = "75"
        ElseIf delv >= 110 And delv <= 119 Then
            touzard_pdf = "87"
        ElseIf delv >= 120 And delv <= 139 Then
            touzard_pdf = "91"
        ElseIf delv >= 140 And delv <= 280 Then
            touzard_pdf = "98"
        ElseIf delv >= 281 And delv <= 395 Then
            touzard_pdf = "149"
        ElseIf delv >= 396 And delv <= 424 Then
            touzard_pdf = "191"
        Else
            ' A value of 0 (such as when nothing numeric is left of "Texte non cité."), a value
            ' above 424, or a fraction falling between two ranges opens page 1.
            touzard_pdf = "1"
        End If

        fctNavigationGenerale.EmplacementDuFichier(Locator.Voyantrouge, mon_image)
        ' The Touzard link uses the "#*PDFOPEN_" prefix with an "@page" suffix, while the other
        ' cells use "#*BIBLI_" plus a file name. The title attribute carries the looked-up
        ' reference, so it appears when the icon is hovered.
        affichage = "<td width = ''><a href = '#*PDFOPEN_Touzard.pdf@" & touzard_pdf & "' title = 'Touzard : " & grammaire_touzard & "'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
        grammaire = grammaire & affichage
        affichage = ""

        End If

        If ATouNT <> "NT" Then

        'grammaire Jouon/Muraoka
        Grammaire_JouonMuraoka(livre, chapitre, verset, grammaire_jm)

        fctNavigationGenerale.EmplacementDuFichier(Locator.VoyantVert, mon_image)

        affichage = "<td width = ''><a href = '#*BIBLI_JouonMuraoka_GrammarBiblicalHebrew.pdf' title = 'Joüon/Muraoka : " & grammaire_jm & "'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
        grammaire = grammaire & " " & affichage
        affichage = ""

        End If

        'grammaire Joüon
        If ATouNT <> "NT" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.VoyantOrange, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Jouon.pdf' title = 'Joüon (non indexé)'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & " " & affichage
            affichage = ""


        End If

        'grammaire Waltke & O'Connor
        If ATouNT <> "NT" Then

            Grammaire_Waltke(livre, chapitre, verset, grammaire_ibhs)

            fctNavigationGenerale.EmplacementDuFichier(Locator.VoyantWaltke, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Waltke_BHS.pdf' title = 'Waltke & O`Connor : " & grammaire_ibhs & "'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""


        End If


        '<grammaire gesenius>

        If ATouNT <> "NT" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.VoyantGesenius, mon_image)
            affichage = "<td width = ''><a href = '#*BIBLI_gesenius.pdf' title = 'Gesenius (non indexé)'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        '<grammaire Abel (non consultable en mode texte)>

        If ATouNT = "NT" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.Encyclo, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Abel_GrammaireGrecBiblique.pdf' title = 'Abel, Grammaire du grec biblique (non indexé)'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        '<grammaire wallacegg (non consultable en mode texte)>

        If ATouNT = "NT" Then

            Dim check_wallacegg As String = ""
            fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireWallaceGG, check_wallacegg)
            ' The Wallace cell is added only when the file at the GrammaireWallaceGG location
            ' exists; none of the other cells checks its file.
            If System.IO.File.Exists(check_wallacegg) Then
                fctNavigationGenerale.EmplacementDuFichier(Locator.EncycloWallace, mon_image)
                affichage = "<td width = ''><a href = '#*BIBLI_wallacegg.pdf' title = 'Wallace, Greek Grammar Beyond the Basics (non indexé)'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
                grammaire = grammaire & affichage
                affichage = ""
            End If

        End If

        '<grammaire Botte (non consultable en mode texte)>

        If ATouNT = "NT" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireBotte, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Botte_GrammaireGrecqueduNT.pdf' title = 'Botte, Grammaire grecque du Novueau Testament'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        '<grammaire Moulton (non consultable en mode texte)>

        If ATouNT = "NT" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.MoultonGrammar, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_MoultonGrammar.pdf' title = 'Moulton, A Grammar of New Testament Greek (vol. I : Prolegomena, vol. II : Accidence and word-formation)'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        '<grammaire Abbott (non consultable en mode texte)>

        If livre = "Jean" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.Abbott, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Abbott.pdf' title = 'Abbott Johannine Grammar'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        '<grammaire Viteau>

        fctNavigationGenerale.EmplacementDuFichier(Locator.voyantviolet, mon_image)

        affichage = "<td width = ''><a href = '#*BIBLI_Viteau.pdf' title = 'Viteau'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
        grammaire = grammaire & affichage
        affichage = ""

        '<grammaire Conybeare>

        fctNavigationGenerale.EmplacementDuFichier(Locator.Conybeare, mon_image)
        affichage = "<td width = ''><a href = '#*BIBLI_conybeare.pdf' title = 'Conybeare'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
        grammaire = grammaire & affichage
        affichage = ""

        'grammaire Thackeray, Grammar of Septuagint Greek

        If ATouNT <> "NT" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireThackeray, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Thackeray_GrammarLXX.pdf' title = 'Thackeray, Grammar of Septuagint Greek'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        'grammaire Burton, Syntax of the Moods and Tenses in New Testament Greek

        If ATouNT = "NT" Then 'Books of the New Testament

            fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireThackeray, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Burton_SMTNT.djvu' title = 'Burton'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        'grammaire Ewald, syntax of the hebrew language

        If ATouNT <> "NT" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.Ewald, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Ewald_SyntaxHebrewLanguage.pdf' title = 'Ewald, Syntax of the Hebrew Language of the Old Testament'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        'Grammar of Biblical Hebrew de Davidson

        If ATouNT <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(Locator.Davidson, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_davidson.pdf' title = 'Davidson, Hebrew Syntax'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""
        End If

        'Grammaire bdf

        Me.Grammaire_BDF(livre, chapitre, verset, grammaire_bdf)

        fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireBDF, mon_image)
        affichage = "<td width = ''><a href = '#*BIBLI_BDF.pdf' title = 'Blass-Debrunner-Funk : " & grammaire_bdf & "'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
        grammaire = grammaire & affichage
        affichage = ""

        'grammaire Driver (non consultable en mode texte)

        If ATouNT <> "NT" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.Driver, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Driver_Tenses.djvu' title = 'Driver, A Treatise on the use of the tenses in Hebrew'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        '<grammaire Goodwin (non consultable en mode texte)>

        If ATouNT = "NT" Then

            fctNavigationGenerale.EmplacementDuFichier(Locator.Goodwin, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_GoodwinS.pdf' title = 'Goodwin, Syntax of the Moods and Tenses of the greek verb'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        'grammaire de Buttmann

        If ATouNT = "NT" Then 'Books of the New Testament (La version Palumbo n'est pas facilement consultable)

            fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireAutresVoyant, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_Buttmann_GrammarNT.djvu' title = 'Buttman, A Grammar of New Testament Greek'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        'grammary of classical greek (Smith)

        If ATouNT = "NT" Then 'Books of the New Testament (grammaire du grec classique)

            fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireSmyth, mon_image)

            affichage = "<td width = ''><a href = '#*BIBLI_smith.pdf' title = 'Smyth, Greek Grammar for Colleges'><img src='" & mon_image & "' width='58' height='77' border = '0' /></a></td>"
            grammaire = grammaire & affichage
            affichage = ""

        End If

        '</grammaires>

        Try

            ' Wraps all the cells in a single table row, after a 40-pixel spacer cell that indents
            ' the icons.
            grammaire = "<table width='500' border='0'>" & _
        "  <tr>" & _
        "    <td width = '40'>&nbsp;</td>" & _
        grammaire & _
        "</tr>" & _
        "</table>"

            fctAnalyseMorphologique.ATouNT(livre, ATouNT)

            If ATouNT = "NT" Then
                fctNavigationGenerale.EmplacementDuFichier(Locator.Encyclo, mon_image)
            Else
                fctNavigationGenerale.EmplacementDuFichier(Locator.VoyantOrange, mon_image)
            End If

            ' Adds a heading with the anchor 'GRA'. Its icon links back to '#menu', and the icon
            ' itself depends on the testament.
            grammaire = "<a name = 'GRA'>" & _
        "<a href = '#menu'><img alt = 'Grammaires' src='" & mon_image & "' width='38' height='57' border = '0' /></a>" & _
        "<b><font size = '4'>  Grammaires</font>" & _
        "<font face = 'Gentium' size = '3'></b> " & _
        "<br></font>" & _
        "<font face= 'Gentium' size = '3'>" & _
        grammaire & _
        "</b>" & _
        "<font color = 'black'>" & _
        "<font face = 'Gentium' size = '3'>"


            If ATouNT = "NT" Then
                ' Passes the thematic category ("#Grammaires / grec" or "#Grammaires / hébreu")
                ' that the library link below points to.
                Ajouter_Bibli("#Grammaires / grec")
            Else
                Ajouter_Bibli("#Grammaires / hébreu")
            End If

            Dim icone_branche As String = ""
            fctNavigationGenerale.EmplacementDuFichier(Locator.Branche, icone_branche)

            If ATouNT = "NT" Then
                ' The href is "#*BIBLIOTHEQUETHEMATIQUE_" followed by the same category name that
                ' was given to Ajouter_Bibli.
                grammaire = grammaire & "<br>" & _
                                        "<img src = '" & icone_branche & "'/>" & _
                                        "<b><a href = '#*BIBLIOTHEQUETHEMATIQUE_Grammaires / grec'>" & _
                                        "Consulter les ouvrages de la Bibliothèque pour</b> : Grammaires / grec</a>"
            Else
                grammaire = grammaire & "<br>" & _
                                        "<img src = '" & icone_branche & "'/>" & _
                                        "<b><a href = '#*BIBLIOTHEQUETHEMATIQUE_Grammaires / hébreu'>" & _
                                        "Consulter les ouvrages de la Bibliothèque pour</b> : Grammaires / hébreu</a>"
            End If

            '/<grammaire>

            Dim emplacement As String = ""
            ' Replaces every "<p>" with a space so that text coming from the lookups cannot break
            ' the icon row into paragraphs.
            grammaire = Replace(grammaire, "<p>", " ")

            ' Prepended style: links have no underline and are black when unvisited or visited,
            ' turning red on hover.
            grammaire = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & grammaire

            fctNavigationGenerale.EmplacementDuFichier(Locator.TempBibliGrammaires, emplacement)

            ' The finished page goes to the TempBibliGrammaires location and replaces what that
            ' file holds.
            fctNavigationGenerale.EnregistreCeDocument(grammaire, emplacement)

        Catch ex As Exception

            ' Only errors raised while assembling and saving the page reach this log.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)

        End Try

    End Sub
    ''' <summary>
    ''' Returns through touzard the text after the first ";" of the first index line that starts
    ''' with the passage key, or "Texte non cité." when no line matches. Read errors are swallowed
    ''' and end the search as a miss.
    ''' </summary>
    Sub Grammaire_Touzard(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef touzard As String)

        Dim cle As String = ""
        Dim Ligne__txt, volume As String
        Dim Lire_Candidat As Boolean
        Lire_Candidat = False
        Ligne__txt = ""
        volume = ""

        fctNavigationGenerale.DecodeAbrev(livre, volume)

        ' With chapter "3" and verse "16", the key is the decoded volume followed by " 3:16;". The
        ' closing ";" stops "3:1;" from matching a line for 3:16.
        cle = volume & " " & chapitre & ":" & verset & ";"

        Dim emplacement As String = ""

        fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireTouzardtxt, emplacement)
        ' The reader is opened before the Try, so a missing file raises an exception to the caller
        ' instead of being swallowed.
        Dim objReader As New System.IO.StreamReader(emplacement)

        Try
            Do While objReader.Peek() <> -1
                Ligne__txt = objReader.ReadLine()
                ' This is a prefix comparison; the first matching line wins and any later ones are
                ' ignored.
                If Microsoft.VisualBasic.Left(Ligne__txt, cle.Length) = cle Then
                    Lire_Candidat = True
                    GoTo Sortir
                End If
            Loop
        Catch ex As Exception

        End Try

Sortir:
        objReader.Close()

        If Lire_Candidat = True Then

            ' The Mid length is the full line length, which only goes past the end, so everything
            ' after the first ";" is kept.
            touzard = (Mid(Ligne__txt, InStr(Ligne__txt, ";") + 1, Ligne__txt.Length))

        Else

            touzard = "Texte non cité."

        End If

    End Sub

    Sub Grammaire_JouonMuraoka(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef jm As String)

        Dim ligneLue As String = ""
        Dim Branchlocator As String = ""
        Dim entreeTrouvee As Boolean = False
        Dim chapliz As String = ""
        Dim verstete As String = ""

        ' The delimiters prevent partial matches: "@3;" is not found inside "@13;", and ";5;" is
        ' not found inside ";15;".
        chapliz = "@" & chapitre & ";"
        verstete = ";" & verset & ";"

        ' ligneLue is reused here to hold the English book name, which then becomes the "#Name;"
        ' header to look for.
        fctNavigationGenerale.LivresFRtoEN(livre, ligneLue)

        ligneLue = "#" & ligneLue & ";"

        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireJouonMuraoka, emplacement)
        Dim objReader As New System.IO.StreamReader(emplacement)

        Try
            Do While objReader.Peek() <> -1
                Branchlocator = objReader.ReadLine()
                Branchlocator = Trim(Branchlocator)
                ' Header lines are compared after trimming, so leading and trailing spaces in the
                ' file do not matter.
                If Branchlocator = ligneLue Then

                    Do
                        Branchlocator = objReader.ReadLine()
                        If Branchlocator Is Nothing Then

                            GoTo ESSEULER

                        End If

                        ' A line starting with "#" belongs to the next book, so the chapter is
                        ' missing from this one.
                        If Microsoft.VisualBasic.Left(Trim(Branchlocator), 1) = "#" Then

                            GoTo ESSEULER

                        End If

                    Loop Until InStr(Branchlocator, chapliz) > 0

                    ' The verse may sit on the chapter line itself; if it does, that line is the
                    ' entry.
                    If InStr(Branchlocator, verstete) > 0 Then

                        jm = (Mid(Branchlocator, InStr(Branchlocator, ";") + 1, Branchlocator.Length))
                        entreeTrouvee = True
                        GoTo ESSEULER

                    Else

                        Do
                            Branchlocator = objReader.ReadLine()
                            If Branchlocator Is Nothing Then
                                GoTo ESSEULER
                            End If
                            ' Reaching another "@" line means the next chapter has started without
                            ' the verse appearing.
                            If InStr(Branchlocator, "@") > 0 Then
                                GoTo ESSEULER
                            End If
                        Loop Until InStr(Branchlocator, verstete) > 0

                        entreeTrouvee = True
                        GoTo ESSEULER

                    End If

                End If
            Loop
        Catch ex As Exception

        End Try

' Every exit, whether found, missing or an exception, passes through here so the reader is always
' closed.
ESSEULER:
        objReader.Close()


        If entreeTrouvee = True Then

            ' This keeps the text after ";verse;": ";3;12a;45b;" becomes "12a;45b;"
            ' here and "12a,45b," after the Replace. It also overwrites any value set from a
            ' chapter line.
            jm = Mid(Branchlocator, InStr(Branchlocator, verstete) + verstete.Length, Branchlocator.Length)
            jm = Replace(jm, ";", ",")

        Else

            jm = "Texte non cité."

        End If

    End Sub

    ''' <summary>
    ''' Finds the line exactly equal to the English book name, then the first line after it that
    ''' starts with "chapter:verse;". The result is the text after the first ";" with all remaining
    ''' semicolons removed, or "Texte non cité." when the search fails.
    ''' </summary>
    Sub Grammaire_Waltke(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef ibhs As String)

        Dim ligneLue As String = ""
        Dim Branchlocator As String = ""
        Dim entreeTrouvee As Boolean = False

        ' The English name overwrites the local copy of livre only, because livre is passed ByVal.
        fctNavigationGenerale.LivresFRtoEN(livre, livre)

        ' As in the Touzard key, the trailing ";" stops "3:1;" from matching "3:16;".
        ligneLue = chapitre & ":" & verset & ";"

        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(Locator.GrammaireWaltke, emplacement)
        Dim objReader As New System.IO.StreamReader(emplacement)

        Try
            Do While objReader.Peek() <> -1
                Branchlocator = objReader.ReadLine()
                Branchlocator = Trim(Branchlocator)
                If Branchlocator = livre Then

                    Do
                        Branchlocator = objReader.ReadLine()
                        If Branchlocator Is Nothing Then

                            GoTo ESSEULER

                        End If

                        ' Blank lines are skipped, and any line starting with a non-digit ends the
                        ' search as the next book's header. These lines are not trimmed, so an
                        ' indented entry also ends the search.
                        If Not IsNumeric(Mid(Branchlocator, 1, 1)) And Not Branchlocator = "" Then

                            GoTo ESSEULER

                        End If

                    Loop Until Microsoft.VisualBasic.Left(Branchlocator, ligneLue.Length) = ligneLue

                    entreeTrouvee = True
                    GoTo ESSEULER

                End If
            Loop
        Catch ex As Exception

        End Try

ESSEULER:
        objReader.Close()


        If entreeTrouvee = True Then

            ' A line "3:16;12.3a;" gives "12.3a;" after the first ";", then "12.3a" once the
            ' semicolons are removed.
            ibhs = (Mid(Branchlocator, InStr(Branchlocator, ";") + 1, Branchlocator.Length))
            ibhs = Replace(ibhs, ";", "")

        Else

            ibhs = "Texte non cité."

        End If

    End Sub

    ''' <summary>
    ''' Works like Grammaire_Waltke, but reads the ModeleTextes file and expects the book header to
    ''' be written ";Name;".
    ''' </summary>
    Sub Grammaire_BDF(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef bdf As String)

        Dim ligneLue As String = ""
        Dim Branchlocator As String = ""
        Dim entreeTrouvee As Boolean = False

        fctNavigationGenerale.LivresFRtoEN(livre, livre)

        ligneLue = chapitre & ":" & verset & ";"

        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(Locator.ModeleTextes, emplacement)
        Dim objReader As New System.IO.StreamReader(emplacement)

        Try
            Do While objReader.Peek() <> -1
                Branchlocator = objReader.ReadLine()
                Branchlocator = Trim(Branchlocator)
                ' The header must equal ";Name;" exactly after trimming, so a bare book name on
                ' its own line does not match.
                If Branchlocator = ";" & livre & ";" Then

                    Do
                        Branchlocator = objReader.ReadLine()
                        If Branchlocator Is Nothing Then

                            GoTo ESSEULER

                        End If

                        If Not IsNumeric(Mid(Branchlocator, 1, 1)) And Not Branchlocator = "" Then

                            GoTo ESSEULER

                        End If

                    Loop Until Microsoft.VisualBasic.Left(Branchlocator, ligneLue.Length) = ligneLue

                    entreeTrouvee = True
                    GoTo ESSEULER

                End If
            Loop
        Catch ex As Exception

        End Try

ESSEULER:
        objReader.Close()


        If entreeTrouvee = True Then

            bdf = (Mid(Branchlocator, InStr(Branchlocator, ";") + 1, Branchlocator.Length))
            bdf = Replace(bdf, ";", "")

        Else

            bdf = "Texte non cité."

        End If

    End Sub

    ''' <summary>
    ''' Extracts the Keil &amp; Delitzsch passage for passage, turns it into HTML and saves it to the
    ''' KAD template. passage is read as a three-letter abbreviation, a separator, then chapter:verse.
    ''' </summary>
    Private Sub Ajouter_KAD(ByVal passage As String)

        Dim check As String = ""

        fctNavigationGenerale.EmplacementDuFichier(Locator.Commentaire_KAD, check)

        Dim objReader As New System.IO.StreamReader(check)
        Dim ligneLue As String = ""
        Dim verstete As String = ""
        Dim verstete2, verstete3, verstete4 As String
        ' The first three characters of passage are taken as the book abbreviation, so passage is
        ' expected in a form such as "Gen 3:16".
        verstete4 = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(verstete, verstete4)
        verstete4 = verstete4.ToLower
        ' Moves the number in numbered-book abbreviations behind the letters ("1sa" becomes "sa1",
        ' "1ki" becomes "kg1") and changes "zec" to "zac", matching the abbreviations used in the
        ' commentary file.
        verstete4 = Replace(verstete4, "1sa", "sa1")
        verstete4 = Replace(verstete4, "2sa", "sa2")
        verstete4 = Replace(verstete4, "1ki", "kg1")
        verstete4 = Replace(verstete4, "2ki", "kg2")
        verstete4 = Replace(verstete4, "1ch", "ch1")
        verstete4 = Replace(verstete4, "2ch", "ch2")
        verstete4 = Replace(verstete4, "zec", "zac")
        Dim codeintro As String = ""

        Try
            Dim versetSuivant As Integer
            ' The verse after the ":" plus one builds the marker that ends the entry: "Gen 3:16"
            ' gives 17 and codeintro "#0017". If parsing fails, codeintro stays empty.
            versetSuivant = CInt(Val(Mid(passage, InStr(passage, ":") + 1, passage.Length)) + 1)
            codeintro = "#00" & versetSuivant.ToString
        Catch ex As Exception

        End Try

        ' Starting at the fifth character keeps "3:16" from "Gen 3:16", so the target is the
        ' abbreviation, " 3:16", then "</A>".
        verstete2 = Trim(verstete4).ToLower & " " & Mid(passage, 5, passage.Length) & "</A>"
        verstete3 = ""

        Try
            Do While objReader.Peek() <> -1
                ligneLue = objReader.ReadLine()
                ' The second test is a lowercase comparison that also covers the first, so the
                ' match is effectively case-insensitive. It applies only to lines that also
                ' contain "@@".
                If (InStr(ligneLue, verstete2) <> 0 And InStr(ligneLue, "@@") <> 0) Or (InStr(ligneLue.ToLower, verstete2.ToLower) <> 0 And InStr(ligneLue, "@@") <> 0) Then

                    Do
                        ligneLue = objReader.ReadLine()
                        If ligneLue Is Nothing Then
                            GoTo mm
                        End If
                        ' Collection stops at end of file, at the next "@@" entry line, or at the
                        ' next verse's codeintro marker. Only the first matching entry is read,
                        ' because every exit jumps past the outer loop.
                        If InStr(ligneLue, "@@") <> 0 Or InStr(ligneLue, codeintro) <> 0 Then
                            GoTo mm
                        End If
                        ' Each collected line is prefixed with a CRLF, so verstete3 begins with a
                        ' line break.
                        verstete3 = verstete3 & vbCrLf & ligneLue

                    Loop

                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
mm:
        objReader.Close()

        Dim et As String = ""


        ' et records whether anything was found, so that "Aucune entrée." can replace the empty
        ' text later.
        If verstete3 <> "" Then

            et = "x"

            Try
                ' Reversing the text, cutting at " p<" and reversing back drops everything from
                ' the last "<p " onward. For example, "abc<p x" gives "cba". If "<p " is missing,
                ' InStr returns 0 and the last two characters are dropped instead.
                verstete3 = StrReverse(verstete3)
                verstete3 = Mid(verstete3, InStr(verstete3, " p<") + 3, verstete3.Length)
                verstete3 = StrReverse(verstete3)

                ' Text in braces becomes bold green, a "]" switches back to black, and text in
                ' parentheses becomes blue. The inserted tags contain none of these brackets, so
                ' later replacements do not rewrite earlier ones.
                verstete3 = Replace(verstete3, "{", "<font color = 'green'><b>")
                verstete3 = Replace(verstete3, "}", "<font color = 'black'></b>")
                verstete3 = Replace(verstete3, "]", "]<font color = 'black'>")
                ' Renaming "<A " to "<X " leaves an unknown tag, so the commentary's own anchors
                ' stop acting as links.
                verstete3 = Replace(verstete3, "<A ", "<X ")
                ' Each line break gets an HTML "<br>" so the line structure of the commentary file
                ' is kept.
                verstete3 = Replace(verstete3, vbCrLf, vbCrLf & "<br>")
                verstete3 = Replace(verstete3, "(", "(<font color = 'blue'>")
                verstete3 = Replace(verstete3, ")", "<font color = 'black'>)")
                verstete3 = Trim(verstete3)
                verstete3 = Replace(verstete3, "_", " ")

            Catch ex As Exception

            End Try

        Else
            et = ""

        End If

        Dim cheminLogo As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(Locator.Komm, cheminLogo)
            Dim intromini As String = "<a name = 'KAD'><a href = '#menu'><img alt = 'Keil & Delitzsh, Commentary on the Old Testament' src='" & cheminLogo & "' width='38' height='57' border = '0' /></a>" & _
            "<b><font size = '4'>  Keil & Delitzsh, Commentary on the Old Testament</font>" & _
            "<font face = 'Gentium' size = '3'></b> "

            ' With no entry found, the body is the "Aucune entrée." message, so the template is
            ' still rewritten.
            If et = "" Then
                verstete3 = "<br>Aucune entrée."
            End If
            verstete3 = intromini & "<br>" & _
        "<font face= 'Gentium' size = '3'>" & _
        verstete3 & _
        "</b>" & _
        "<font color = 'black'>"

            Dim chemin As String = ""
            Try
                ' Any failure in Scripturize is ignored, and the text is saved as it stands.
                Scripturize(verstete3)
            Catch
            End Try
            fctNavigationGenerale.EmplacementDuFichier(Locator.TemplateKAD, chemin)
            ' Saving happens inside the outer Try, whose empty Catch silently discards any error
            ' in building the heading or writing the file.
            fctNavigationGenerale.EnregistreCeDocument(verstete3, chemin)

        Catch

        End Try

    End Sub

End Class
