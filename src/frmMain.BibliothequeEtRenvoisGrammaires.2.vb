' Builds two HTML fragments for a verse, a row of grammar book covers and a library listing, and
' writes each to a file whose path comes from fctNavigationGenerale.EmplacementDuFichier.
' Ajouter_Grammaires_Threading picks books by testament and fills the tooltips from per-verse
' lookups such as Grammaire_BDF_Threading. It writes its row to location 471, then calls
' Ajouter_Bibli_Threading with a "#Grammaires / …" section name, which separately rewrites
' location 171. Ajouter_Bibli_Threading lists one catalogue section, or searches titles for a
' word. Links are hrefs starting with '#*BIBLI_', '#*HTTP_' or '#*BIBLIOTHEQUETHEMATIQUE_'
' followed by the target.
Imports System.IO
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Cells are added in the fixed order of the blocks below, each gated on the testament, on the
    ''' book name or on a file's existence. Only Touzard, Joüon-Muraoka, Waltke and BDF get a
    ''' per-verse reference in their tooltip; the others carry a fixed title.
    ''' </summary>
    Private Sub Ajouter_Grammaires_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)

        Dim Chemin_de_la_grammaire As String = ""
        Dim Emplacement_Image_Grammaire As String = ""
        Dim contenu_gram As String = ""
        fctNavigationGenerale.EmplacementDuFichier(454, Chemin_de_la_grammaire)
        Dim livreEN As String = ""
        fctNavigationGenerale.LivresFRtoEN(livre, livreEN)
        Dim ouvragesaafficher As String = "" ' liste des ouvrages s'il y a autre chose qu'un fichier BIBLI à ajouter
        Dim grammaire_Touzard As String = ""
        Dim grammaire_JouonMuraoka As String = ""
        Dim lienBib As String = ""
        Dim grammaire_BDF As String = ""

        '---------------

        '-- A ou NT?
        Dim resultat As String = ""
        ' Every block below compares resultat only with "NT", so any other value returned here
        ' selects the Hebrew and Septuagint books.
        fctAnalyseMorphologique.ATouNT(livre, resultat)
        '-----------


        '--- Touzard

        If resultat <> "NT" Then

            ' The text left in grammaire_Touzard goes into the link's title attribute, so it shows
            ' as a tooltip on the cover.
            Grammaire_Touzard_Threading(livre, chapitre, verset, grammaire_Touzard)

            fctNavigationGenerale.EmplacementDuFichier(470, Emplacement_Image_Grammaire)
            ' Cell pattern shared by every book: the href is '#*BIBLI_' plus the book's file name,
            ' and the cover image path comes from a numbered location. Each cell is 58×77, and
            ' contenu_gram is cleared after each append.
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Touzard.pdf' title = 'Touzard : " & grammaire_Touzard & "'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""

        End If


        '--- Jouon-Muraoka

        If resultat <> "NT" Then

            Grammaire_JouonMuraoka_Threading(livre, chapitre, verset, grammaire_JouonMuraoka)

            fctNavigationGenerale.EmplacementDuFichier(469, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_JouonMuraoka_GrammarBiblicalHebrew.djvu' title = 'Joüon/Muraoka : " & grammaire_JouonMuraoka & "'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & " " & contenu_gram
            contenu_gram = ""

        End If

        '--- Jouon
        If resultat <> "NT" Then
            ' There is no per-verse lookup for this book, so its tooltip stays at "non indexé"
            ' whatever the verse.
            fctNavigationGenerale.EmplacementDuFichier(462, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Jouon.pdf' title = 'Joüon (non indexé)'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & " " & contenu_gram
            contenu_gram = ""
        End If

        '--- Waltke & O'connor

        If resultat <> "NT" Then

            ' lienBib receives the Waltke reference text used in the tooltip on the next cell.
            Grammaire_Waltke(livre, chapitre, verset, lienBib)

            fctNavigationGenerale.EmplacementDuFichier(464, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Waltke_BHS.pdf' title = 'Waltke & O`Connor : " & lienBib & "'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""

        End If

        '--- Gesenius
        If resultat <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(539, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_gesenius.pdf' title = 'Gesenius'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        '--- Abel

        If resultat = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(467, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Abel_GrammaireGrecBiblique.pdf' title = 'Abel, Grammaire du grec biblique'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        ' --- Wallace grammar NT Greek

        If resultat = "NT" Then

            Dim Chemin_gram As String = ""

            fctNavigationGenerale.EmplacementDuFichier(490, Chemin_gram)

            ' This is the only book whose cell depends on a file check: Wallace is shown only when
            ' the file at location 490 exists on disk. The other covers are added without checking
            ' that their file is present.
            If File.Exists(Chemin_gram) = True Then

                fctNavigationGenerale.EmplacementDuFichier(468, Emplacement_Image_Grammaire)
                contenu_gram = "<td width = ''><a href = '#*BIBLI_wallacegg.pdf' title = 'Wallace, Greek Grammar Beyond the Basics'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
                ouvragesaafficher = ouvragesaafficher & contenu_gram
                contenu_gram = ""

            End If

        End If

        '--- Botte

        If resultat = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(476, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Botte_GrammaireGrecqueduNT.pdf' title = 'Botte, Grammaire grecque du Novueau TEstament'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        ' --- Moulton NT Greek

        If resultat = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(489, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_MoultonGrammar.pdf' title = 'Moulton, A Grammar of New Testament Greek (vol. I : Prolegomena, vol. II : Accidence and word-formation)'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If


        '--- Abbott Johannine

        If livre = "Jean" Then
            fctNavigationGenerale.EmplacementDuFichier(479, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Abbott.pdf' title = 'Abbott Johannine Grammar'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        '--- Viteau
        fctNavigationGenerale.EmplacementDuFichier(477, Emplacement_Image_Grammaire)
        contenu_gram = "<td width = ''><a href = '#*BIBLI_Viteau.pdf' title = 'Viteau'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
        ouvragesaafficher = ouvragesaafficher & contenu_gram
        contenu_gram = ""

        '--- Conybeare
        fctNavigationGenerale.EmplacementDuFichier(480, Emplacement_Image_Grammaire)
        contenu_gram = "<td width = ''><a href = '#*BIBLI_conybeare.pdf' title = 'Conybeare'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
        ouvragesaafficher = ouvragesaafficher & contenu_gram
        contenu_gram = ""

        ' --- Thackeray grammar ----
        If resultat <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(478, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Thackeray_GrammarLXX.pdf' title = 'Thackeray, Grammar of Septuagint Greek'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        '--- Burton SMTNT
        If resultat = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(478, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Burton_SMTNT.djvu' title = 'Burton'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        '-GR- Ewald 
        '--Dans la Grammaire Hébraïque-ASC
        If resultat <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(483, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Ewald_SyntaxHebrewLanguage.pdf' title = 'Ewald, Syntax of the Hebrew Language of the Old Testament'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        '-- Davidson
        If resultat <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(482, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_davidson.pdf' title = 'Davidson, Hebrew Syntax'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If


        '-- Le BDF

        Grammaire_BDF_Threading(livre, chapitre, verset, grammaire_BDF)

        fctNavigationGenerale.EmplacementDuFichier(466, Emplacement_Image_Grammaire)
        contenu_gram = "<td width = ''><a href = '#*BIBLI_BDF.pdf' title = 'Blass-Debrunner-Funk : " & grammaire_BDF & "'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
        ouvragesaafficher = ouvragesaafficher & contenu_gram
        contenu_gram = ""


        '--- Driver
        If resultat <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(484, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Driver_Tenses.djvu' title = 'Driver, A Treatise on the use of the tenses in Hebrew'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        '--- Goodwin
        If resultat = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(486, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_GoodwinS.pdf' title = 'Goodwin, Syntax of the Moods and Tenses of the greek verb'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        '--- Buttmann
        If resultat = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(487, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_Buttmann_GrammarNT.djvu' title = 'Buttman, A Grammar of New Testament Greek'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If


        ' --- H C Smith grammar ----
        If resultat = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(488, Emplacement_Image_Grammaire)
            contenu_gram = "<td width = ''><a href = '#*BIBLI_smith.pdf' title = 'Smyth, Greek Grammar for Colleges'><img src='" & Emplacement_Image_Grammaire & "' width='58' height='77' border = '0' /></a></td>"
            ouvragesaafficher = ouvragesaafficher & contenu_gram
            contenu_gram = ""
        End If

        ' An exception anywhere in the wrapping or saving is logged, and the file at location 471
        ' is then not written for this verse.
        Try

            ' The cells become one table row after a 40-pixel spacer cell. For example, two books
            ' give <table …><tr><td width='40'>&nbsp;</td><td>…</td><td>…</td></tr></table>.
            ouvragesaafficher = "<table width='500' border='0'>  <tr>    <td width = '40'>&nbsp;</td>" & ouvragesaafficher & "</tr></table>"


            ' resultat is computed again from livre; the header icon reuses the Abel (467) or
            ' Joüon (462) cover location.
            fctAnalyseMorphologique.ATouNT(livre, resultat)
            If resultat = "NT" Then
                fctNavigationGenerale.EmplacementDuFichier(467, Emplacement_Image_Grammaire)
            Else
                fctNavigationGenerale.EmplacementDuFichier(462, Emplacement_Image_Grammaire)
            End If
            ' The anchor name 'GRA' lets a menu jump to this panel, and the icon links back to
            ' '#menu'.
            ouvragesaafficher = "<a name = 'GRA'><a href = '#menu'><img alt = 'Grammaires' src='" & Emplacement_Image_Grammaire & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Grammaires</font><font face = 'Gentium' size = '3'></b> " &
                                "<br></font><font face= 'Gentium' size = '3'>" & ouvragesaafficher & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"
            ' The argument contains "#", so Ajouter_Bibli_Threading lists that catalogue section,
            ' without the word search. Its result goes to location 171, not into
            ' ouvragesaafficher.
            If resultat = "NT" Then
                Ajouter_Bibli_Threading("#Grammaires / grec")
            Else
                Ajouter_Bibli_Threading("#Grammaires / hébreu")
            End If


            Dim emp As String = ""
            fctNavigationGenerale.EmplacementDuFichier(383, emp)
            If resultat = "NT" Then
                ' This link names the same section string passed to Ajouter_Bibli_Threading just
                ' above.
                ouvragesaafficher = ouvragesaafficher & "<br><img src = '" & emp & "'/><b><a href = '#*BIBLIOTHEQUETHEMATIQUE_Grammaires / grec'>Consulter les ouvrages de la Bibliothèque pour</b> : Grammaires / grec</a>"
            Else
                ouvragesaafficher = ouvragesaafficher & "<br><img src = '" & emp & "'/><b><a href = '#*BIBLIOTHEQUETHEMATIQUE_Grammaires / hébreu'>Consulter les ouvrages de la Bibliothèque pour</b> : Grammaires / hébreu</a>"
            End If

            Dim emplacement_gram As String = ""
            ' Every "<p>" is turned into a space before the style block is prepended, so the panel
            ' has no paragraph breaks.
            ouvragesaafficher = Replace(ouvragesaafficher, "<p>", " ")
            ' The style shows links in black without underline and in red on hover.
            ouvragesaafficher = "<style>" & "A:link {text-decoration:none; color:black } " & _
        "A:visited {text-decoration:none; color:black } " & _
        "A:hover {text-decoration:none; color:red}" & "</style>" & ouvragesaafficher
            fctNavigationGenerale.EmplacementDuFichier(471, emplacement_gram)
            ' The finished panel overwrites the document at location 471.
            fctNavigationGenerale.EnregistreCeDocument(ouvragesaafficher, emplacement_gram)
        Catch ex As Exception
            ' The message is written twice, followed by the stack trace.
            fctGestionDesErreurs.BP_Log(ex.Message.ToString & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Two modes, chosen by whether mot contains "#". Section mode lists the entries under that
    ''' header of the catalogue at location 496. Search mode lists titles containing mot from the
    ''' files at locations 169 and 923, plus the "#Encyclopédies" section. Both end by writing HTML
    ''' to location 171.
    ''' </summary>
    Private Sub Ajouter_Bibli_Threading(ByVal mot As String)


        Dim vbFile As String = ""
        Dim sw As StreamReader
        '-------------------------

        fctNavigationGenerale.EmplacementDuFichier(171, vbFile)

        ' Location 171 is emptied first. If this call fails before the final write, the file keeps
        ' none of an earlier call's content.
        fctNavigationGenerale.EnregistreCeDocument("", vbFile)

        fctNavigationGenerale.EmplacementDuFichier(169, vbFile)

        ' sw is opened before the mode is known. Section mode closes it unread, and search mode
        ' reads it in the second pass.
        sw = New StreamReader(vbFile)


        Dim myStr1 As String = ""
        Dim motMinuscule As String = mot.ToLower
        Dim myStr21 As String = ""

        Dim monTitre21 As String = ""
        Dim monTitre1 As String = ""
        Dim contenubibli As String = ""
        Dim monTitre2 As String = ""
        Dim lien As String = ""

        Dim resultatBib As String = "Ouvrir cet ouvrage"

        Dim monnom As String = ""

        Dim verifEncyclopedie As Boolean = False

        Dim typeDeMotABibli As String = ""
        ' When preference 25 is "#BND#", books missing from disk are left out of the lists below.
        LectureDesPreferences(25, typeDeMotABibli)

        '--- Recherche dans les Encyclopédie-----------

        Dim fichierbibli As String = ""

        fctNavigationGenerale.EmplacementDuFichier(496, fichierbibli)

        '--- Ou lance t-on la recherche ? Dans toute la bibliothèque ou dans Encyclopédies ?

        Dim RechercheDans As String = ""

        ' For example, "#Grammaires / grec" selects section mode with that header, while "grâce"
        ' selects search mode with the "#Encyclopédies" section.
        If InStr(mot, "#") <> 0 Then


            RechercheDans = mot
            verifEncyclopedie = True
        Else

            RechercheDans = "#Encyclopédies"
            verifEncyclopedie = False


        End If

        ' This catalogue is read first in both modes. Only the section header found in it is
        ' expanded.
        Dim SW2 As StreamReader = New StreamReader(fichierbibli)

        Try

            Do While SW2.Peek() <> -1

                myStr1 = SW2.ReadLine

                ' Contains is case-sensitive, and lines holding "http" are never taken as headers.
                ' Only the first matching header is expanded, because the inner loop leaves
                ' through Exit Try, which also ends this outer loop.
                If myStr1.Contains(RechercheDans) And InStr(myStr1, "http") = 0 Then   '----- Si on trouve la ligne *Encyclopédie*-----------

                    Do
                        myStr1 = SW2.ReadLine

                        ' Reaching the end of the file, or a line starting with "#" (the next
                        ' section), ends the whole scan, not just this section.
                        If myStr1 = Nothing Then
                            Exit Try 'ne pas mettre GoTo 0 -- 27/10/09
                        End If

                        '-------------------------------
                        '-si on arrive sur une nouvelle rubrique c'est qu'on a raté les liens de la bibliothèque. On interrompt donc la boucle -
                        '-------------------------------

                        If Mid(myStr1, 1, 1) = "#" Then

                            Exit Try 'ne pas mettre GoTo 0 -- 03/02/09
                        End If

                        If myStr1 <> "" Then

                            Try
                                ' Entries are "title;path". Without a ";", lien becomes the whole
                                ' line and the Mid length of -1 throws. The error is shown in a
                                ' message box, and the entry is skipped.
                                lien = Mid(myStr1, InStr(myStr1, ";") + 1, myStr1.Length)
                                monTitre1 = Mid(myStr1, 1, InStr(myStr1, ";") - 1)

                                ' monnom is cleared so that EmplacementBibliotheque gives the
                                ' resolved path for this entry only. The existence test below uses
                                ' monnom, not lien.
                                monnom = ""


                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                                Continue Do
                            End Try


                            ' lien, the text after the first ";", is resolved into monnom, the
                            ' path tested on disk.
                            frmWeb.EmplacementBibliotheque(lien, monnom)

                            ' A missing local book is still linked, marked with the location 172
                            ' icon and a tooltip saying it is not owned, unless preference 25 is
                            ' "#BND#" (available books only).
                            If File.Exists(monnom) = False And InStr(lien, "http") = 0 Then

                                '----- Pas de livre correspondant - donc barré et sans lien
                                If typeDeMotABibli <> "#BND#" Then
                                    Dim emp As String = ""
                                    fctNavigationGenerale.EmplacementDuFichier(172, emp)
                                    monTitre2 = "<img src='" & emp & "' width='16' height='16' /> <a title = 'Vous ne possédez pas cet ouvrage : " & vbNewLine & lien & "' href = '#*BIBLI_" & lien & "'>" & Trim(monTitre1) & "</a>"
                                    contenubibli = contenubibli & "<p><img src='ferme.jpg' border='0' /> " & monTitre2
                                End If

                            Else

                                ' In the section listing, a book that is present (or an http:
                                ' link) is always added.

                                '----- Si le livre est marqué --ajouter--  dans le fichier *ref*

                                monTitre2 = "<a title = '" & monTitre1 & "' href = '#*BIBLI_" & lien & "'>" & Trim(monTitre1) & "</a>"


                                ' monTitre21 grows only for books present on disk or web entries.
                                ' A section that lists only missing books therefore ends as
                                ' "Aucune entrée." at the check further down.
                                monTitre21 = monTitre21 & " " & monTitre2
                                contenubibli = contenubibli & "<p><img src='ferme.jpg' border='0' /> " & monTitre2

                            End If

                        End If

                    Loop
                End If
            Loop

        Catch ex As Exception

            ' Any read error ends the section scan; entries gathered so far are kept.
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)

        End Try

        SW2.Close()
        ' In search mode sw stays open for the word search below and is closed after it.
        If verifEncyclopedie = True Then sw.Close()

        If verifEncyclopedie = False Then

            '-------------------------
            '-- RECHERCHE CLASSIQUE DANS LA BIBLIOTHEQUE --
            '-------------------------

            Dim resultatsMot As String = "<font color = 'black'></b><p><br>Résultats pour le mot <b>" & mot & "</b> : "
            ' monTitre2 is reset so that the check after both passes can tell whether any title
            ' matched.
            monTitre2 = ""

            fctNavigationGenerale.EmplacementDuFichier(169, vbFile)

            Dim numerorent As Boolean = False

            Try

                ' The file at location 169 is read as pairs: a title line, then a link line. A
                ' blank line between them is tolerated.
                Do While sw.Peek() <> -1
                    myStr1 = sw.ReadLine

                    myStr21 = myStr1.ToLower

                    '-- on trouve : le mot + ne contient pas \ + ne contient pas http---

                    If InStr(myStr21, motMinuscule.ToLower) <> 0 And InStr(myStr21, "\") = 0 And InStr(myStr1, "http") = 0 Then

                        monTitre1 = myStr1
                        '-- mise en évidence et recherche du lien--

                        myStr1 = Replace(myStr1, mot, "<b>" & mot & "</b>")
                        myStr1 = Replace(myStr1, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                        myStr1 = Replace(myStr1, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                        myStr1 = Replace(myStr1, mot.ToLower, "<b>" & mot.ToLower & "</b>")
                        ' The link is the line right after the title; if that line is empty, the
                        ' next one is used.
                        lien = sw.ReadLine


                        If lien = "" Then
                            lien = sw.ReadLine
                        End If

                        '--- si le lien ne contient pas l'adresse http , on rajouter l'adresse de l'application----

                        If InStr(lien, "http") = 0 And InStr(lien, "*") = 0 And InStr(lien, "//") = 0 Then
                            lien = My.Application.Info.DirectoryPath & lien
                        Else
                            '--- lancement du lien web----
                            numerorent = True
                            monnom = lien


                            ' The jump skips the file resolution, so the web link gets the
                            ' '#*HTTP_' prefix at ExitDo.
                            GoTo ExitDo 'N'enlever sinon on ajoute un lien web qui est vide
                        End If
                        '--- on cherche quelque chose ou un dossier qui se termine par un .pdf ou un .djvu---

                        lien = StrReverse(lien)
                        lien = Mid(lien, 1, InStr(lien, "\") - 1)
                        lien = StrReverse(lien)

                        monnom = lien
                        ' lien is passed as both arguments, so its resolved form replaces it;
                        ' monnom keeps the bare name used in the href.
                        frmWeb.EmplacementBibliotheque(lien, lien)

                        ' When the resolved value still names a .pdf or .djvu, it is cut to the
                        ' file name and resolved a second time.
                        If InStr(lien, ".pdf") <> 0 Or InStr(lien, ".djvu") <> 0 Then
                            '--- on isole le dernier n'est pas un dossier mais un livre
                            lien = StrReverse(lien)
                            lien = Mid(lien, 1, InStr(lien, "\") - 1)
                            lien = StrReverse(lien)
                            monnom = lien
                            frmWeb.EmplacementBibliotheque(lien, lien)
                        End If


                        ' When the book is missing, a local entry is skipped if preference 25 is
                        ' "#BND#". A web entry is labelled "En ligne". resultatBib is reset first,
                        ' so an entry with no branch taken gets the default label.
                        resultatBib = "Ouvrir cet ouvrage"
                        ' An empty lien counts as missing, like a path that does not exist.
                        If File.Exists(lien) = False Or lien = "" Then

                            '--- Pas de livre correspondant - donc barré et sans lien---

                            If InStr(lien, "http") = 0 And InStr(lien, "*") = 0 And InStr(lien, "//") = 0 Then

                                '-- Si le lien dans la bible ne correspond à rien c'est qu'il pointe vers un dossier----
                                If typeDeMotABibli = "#BND#" Then
                                    Continue Do
                                End If

                            Else

                                resultatBib = "En ligne"

                            End If
                        Else
                            ' When the book exists, the tooltip shows the full title line.
                            resultatBib = monTitre1
                        End If

                        vbFile = My.Application.Info.DirectoryPath & "\ref\"
                        '-------------------------------
                        '---- Vérification de l'existence du livre pour marquer une couleur différente------------------
                        '-------------------------------
                        Dim emp As String = ""
                        fctNavigationGenerale.EmplacementDuFichier(172, emp)

                        ' Only the title text can contain "possédez pas" here. With "#BND#" the
                        ' entry is dropped; otherwise the jump skips rebuilding monTitre2 for this
                        ' entry.
                        If InStr(resultatBib, "possédez pas") <> 0 Then '- Vous ne possédez pas - 

                            If typeDeMotABibli = "#BND#" Then
                                Continue Do
                            End If
                            GoTo continuedossier2

                        End If

                        ' si le livre existe, lien sans marque
                        frmWeb.EmplacementBibliotheque(monnom, lien)

                        If File.Exists(lien) = True Then
                            monTitre2 = "<a title = '" & resultatBib & "' href = '#*BIBLI_" & monnom & "'>" & Trim(myStr1) & "</a>"
                        Else
                            monTitre2 = "<img src='" & emp & "' width='16' height='16' /> <a title = '" & resultatBib & "' href = '#*BIBLI_" & monnom & "'>" & Trim(myStr1) & "</a>"
                        End If

continuedossier2:
                        monTitre21 = monTitre21 & " " & monTitre2
' Local entries fall through to this label too; numerorent is true only when the web jump above
' was taken, and it is reset after use.
ExitDo:
                        '- ajout du lien web, pas de test à faire du coup


                        If numerorent = True Then

                            monTitre2 = "<a title = '" & resultatBib & "' href = '#*HTTP_" & monnom & "'>" & Trim(myStr1) & "</a>"
                            monTitre21 = monTitre21 & " " & monTitre2
                            numerorent = False
                        End If

                        '---------------

                        resultatsMot = resultatsMot & "<p><img src='ferme.jpg' border='0' /> " & monTitre2

                    End If
                Loop


            Catch ex As Exception

                myStr1 = myStr1


            End Try

            ' The second source, at location 923, is also read as title/link pairs, and its
            ' matches go into contenubibli, not resultatsMot.
            sw.Close()
            Dim dataFileBibli As String = ""
            Dim dataFileText As String = ""


            fctNavigationGenerale.EmplacementDuFichier(923, dataFileBibli)
            SW2 = New StreamReader(dataFileBibli)

            Try

                Do While SW2.Peek() <> -1
                    myStr1 = SW2.ReadLine
                    ' Case-insensitive match; lines with "\" or "http" are link lines and are
                    ' skipped as titles.
                    If myStr1.ToLower.Contains(mot.ToLower) And (Not myStr1.Contains("\") And Not myStr1.Contains("http")) Then   '----- Si on trouve la ligne *Ouvrage*-----------
                        monTitre1 = myStr1
                        lien = SW2.ReadLine


                        monTitre1 = Trim(monTitre1)
                        ' mot is trimmed in place, which changes the text matched on later lines
                        ' and shown in the output.
                        mot = Trim(mot)
                        monTitre1 = Replace(monTitre1, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower, "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower & "</b>")
                        monTitre1 = Replace(monTitre1, mot.ToLower, "<b>" & mot.ToLower & "</b>")

                        ' dataFileText is never set, so these links have an empty title attribute.
                        monTitre2 = "<a title = '" & dataFileText & "' href = '#*BIBLI_" & lien & "'>" & monTitre1 & "</a>"

                        contenubibli = contenubibli & "<p><img src='ferme.jpg' border='0' /> " & monTitre2


                        ' A non-empty monTitre21 keeps the result from being replaced by "Aucune
                        ' entrée." below.
                        monTitre21 = "x"
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message.ToString)
            End Try

            SW2.Close()

            ' "Aucun résultat." is added only when neither file produced a link. For example, a
            ' match found only in the 923 file suppresses it, although resultatsMot then lists
            ' nothing.
            If monTitre2 = "" Then
                resultatsMot = resultatsMot & "Aucun résultat."
            End If

            Dim emp01 As String = ""
            fctNavigationGenerale.EmplacementDuFichier(645, emp01)

            ' Layout: the word results, then the separator image from location 645, then the
            ' encyclopedia section entries and the 923 matches.
            contenubibli = "<font face = 'Gentium'>" & resultatsMot & "<br><br><img src = '" & emp01 & "' /><br>" & contenubibli

        End If

        '-------------------------

        Dim emp3 As String = ""

        Try


            fctNavigationGenerale.EmplacementDuFichier(170, emp3)

            Dim entetebibli As String = ""
            ' Section mode returns a bare list for embedding, with no header; search mode gets the
            ' 'Bibli' anchor and the back-link to '#menu'.
            If verifEncyclopedie = True Then
                entetebibli = ""
            Else
                entetebibli = "<a name = 'Bibli'><a href = '#menu'><img alt = 'Bibliothèque' src='" & emp3 & "' width='38' height='57' border = '0' /></a><b><font size = '4'> Bibliothèque</font><font face = 'Gentium' size = '3'></b> "
            End If

            ' This replaces all content, including the search results, whenever no present or web
            ' entry was recorded in monTitre21.
            If monTitre21 = "" Then
                contenubibli = "<br>Aucune entrée."
            End If


            contenubibli = entetebibli & contenubibli
            '------- fin de la commande --liens--------

            Dim emp4 As String = ""
            fctNavigationGenerale.EmplacementDuFichier(171, emp4)
            ' The result overwrites location 171. Exceptions in this block are swallowed without
            ' logging.
            fctNavigationGenerale.EnregistreCeDocument(contenubibli, emp4)

            '-------------------------

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reads the BDF index at location 475: a line ";Book;" with the English book name, then lines
    ''' "chapter:verse;refs". bdf gets the references for the verse, or "Texte non cité.".
    ''' </summary>
    Private Sub Grammaire_BDF_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef bdf As String)

        Dim ref As String = ""
        Dim ligne As String = ""
        Dim verif As Boolean = False

        ' livre is ByVal, so the English name replaces it only inside this method.
        fctNavigationGenerale.LivresFRtoEN(livre, livre)
        ' For example chapitre "3" and verset "16" give ref "3:16;".
        ref = chapitre & ":" & verset & ";"

        Dim emplacementfichiertempo As String = ""

        '--grammaire BDF (Blass-Debrunner-Funk)
        '
        fctNavigationGenerale.EmplacementDuFichier(475, emplacementfichiertempo)
        Dim sr As StreamReader = New StreamReader(emplacementfichiertempo)
        Try

            Do While sr.Peek <> -1
                ligne = sr.ReadLine()
                ligne = Trim(ligne)

                ' The header is compared after Trim, and it must be exactly ";" + English name +
                ' ";".
                If ligne = ";" & livre & ";" Then 'Attention à l'espace
                    Do
                        ligne = sr.ReadLine()
                        ' Reaching the end of the file, or a non-empty line not starting with a
                        ' digit (the next book's header), ends the search unfound. Only the first
                        ' matching book block is searched.
                        If ligne Is Nothing Then Exit Try
                        If Not IsNumeric(Mid(ligne, 1, 1)) And ligne <> "" Then Exit Try

                        ' Including ";" in ref makes the prefix match exact: "3:16;" does not
                        ' match "3:161; …", and "13:16; …" fails because its first five characters
                        ' are "13:16".
                        If Strings.Left(ligne, ref.Length) = ref Then ' Attention à l'espace
                            verif = True
                            Exit Do
                        End If

                    Loop
                End If

                If verif = True Then Exit Do
            Loop

        Catch ex As Exception
        End Try
        sr.Close()
        If verif = True Then
            ' Everything after the first ";" is kept, with the remaining semicolons removed. For
            ' example "3:16; §123; §456" gives " §123 §456".
            bdf = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            bdf = Replace(bdf, ";", "")
            Exit Sub
        End If

        ' Reached when the book or the verse is missing, or when reading failed.
        bdf = "Texte non cité."

    End Sub


End Class
