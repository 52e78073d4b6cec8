' Builds two HTML fragments for the main window and saves each one as a document through
' EnregistreCeDocument. The visuals routine takes a word, looks for an image named after it, then
' scans an index file and turns every line accepted by the search routine into an image cell. The
' grammar routine takes a book, chapter and verse and emits a row of cover cells for reference
' works, chosen by the testament that ATouNT reports, with some tooltips filled per verse by
' lookup helpers. Every input and output path comes from EmplacementDuFichier by a fixed number,
' so each routine always writes to the same location whatever its input. Neither routine returns a
' value or shares state with the other.
Option Strict Off
Option Explicit On
Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Builds the visuals section for one word and saves it to location 195. It holds at most one
    ''' image found directly by file name, followed by one cell for each index line the search
    ''' routine accepts.
    ''' </summary>
    Private Sub Ajouter_Visuels_Threading(ByVal mot As String)
        'Ajoute des visuels
        Dim Fic As String = ""
        ' Location 133 is the index that is read line by line further down. When it is absent the
        ' method leaves before any template is read or anything is saved.
        fctNavigationGenerale.EmplacementDuFichier(133, Fic)

        If File.Exists(Fic) = False Then Exit Sub
        Dim FFic As New StreamReader(Fic)
        Dim ligne As String = ""
        ' The lower-cased term goes to the match test for each index line. The direct file-name
        ' lookups below use mot exactly as it was passed.
        Dim ind As String = mot.ToLower
        Dim Visuels_Seuls As String = ""
        Dim Visuels_Court As String = ""
        Dim EVole As String = ""
        Dim LienImageAb As String = ""
        Dim LienModeleVignette As String = ""
        Dim LienModeleVisuel As String = ""
        Dim Contenu_Vignette As String = ""
        Dim Contenu_Visuel As String = ""
        Dim Courte_Legende As String = ""
        'Modèle du visuel
        fctNavigationGenerale.EmplacementDuFichier(192, LienModeleVignette)
        fctNavigationGenerale.EmplacementDuFichier(193, LienModeleVisuel)
        ' The location-192 template is read once and later placed in front of the whole output.
        ' The location-193 template, by contrast, is reread for each cell, so every cell fills its
        ' placeholders in a fresh copy.
        Dim FichModeleVisuel As New StreamReader(LienModeleVignette)
        Contenu_Vignette = FichModeleVisuel.ReadToEnd
        FichModeleVisuel.Close()

        Dim cpt As Integer = 0
        fctNavigationGenerale.EmplacementDuFichier(131, LienImageAb)

        ' ligne is still empty here, so InStr gives 0, Mid(ligne, 1, 0) returns empty, and ligne
        ' stays empty; the same holds in each fallback below. As a result a direct hit adds only
        ' "|" to Visuels_Seuls, which is still enough to make it non-empty.
        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
        ' The first attempt uses the word as given: mot "Arche" gives <location
        ' 131>\Visuels\Arche.jpg.
        LienImageAb = LienImageAb & "\Visuels\" & mot & ".jpg"

        ' The direct lookups form a chain of nested fallbacks: the exact name, then the
        ' accent-stripped name, then the stripped name with " (1)", " (2)" and " (3)". The first
        ' file that exists wins and the later names are never tried, so at most one direct cell is
        ' produced and cpt leaves this block at 0 or 1.
        If File.Exists(LienImageAb) Then
            Dim FichModeleVisuel2 As New StreamReader(LienModeleVisuel)
            Contenu_Visuel = FichModeleVisuel2.ReadToEnd
            FichModeleVisuel2.Close()
            Visuels_Seuls = Visuels_Seuls & "|" & Trim(ligne)
            ' Replace with start 1 and no count replaces every occurrence of the placeholder.
            ' Courte_Legende is still empty at this point, so the title placeholder is removed
            ' rather than filled.
            Contenu_Visuel = Replace(Contenu_Visuel, "lien_image", LienImageAb, 1)
            Contenu_Visuel = Replace(Contenu_Visuel, "titre_image", Courte_Legende, 1)
            Visuels_Court = Contenu_Visuel
            Visuels_Court = "<td width=''>" & Visuels_Court & "</td>"
            cpt = cpt + 1
            EVole = EVole & " " & Visuels_Court
        Else
            ' Each fallback first resets LienImageAb to the base folder, because the previous
            ' attempt appended a full file name to it.
            fctNavigationGenerale.EmplacementDuFichier(131, LienImageAb)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            Dim motSsaccent As String = mot
            ' motSsaccent starts as a copy of mot and is passed to the accent routine here. The
            ' deeper branches pass it again and build their names from whatever it then holds.
            fctEncyclopedies.EnleveAccentsFrancais(motSsaccent)
            LienImageAb = LienImageAb & "\Visuels\" & motSsaccent & ".jpg"
            If File.Exists(LienImageAb) Then
                Dim FichModeleVisuel2 As New StreamReader(LienModeleVisuel)
                Contenu_Visuel = FichModeleVisuel2.ReadToEnd

                FichModeleVisuel2.Close()

                Visuels_Seuls = Visuels_Seuls & "|" & Trim(ligne)
                Contenu_Visuel = Replace(Contenu_Visuel, "lien_image", LienImageAb, 1)
                Contenu_Visuel = Replace(Contenu_Visuel, "titre_image", Courte_Legende, 1)
                Visuels_Court = Contenu_Visuel
                Visuels_Court = "<td width=''>" & Visuels_Court & "</td>"
                cpt = cpt + 1
                EVole = EVole & " " & Visuels_Court
            Else
                fctNavigationGenerale.EmplacementDuFichier(131, LienImageAb)
                ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                fctEncyclopedies.EnleveAccentsFrancais(motSsaccent)
                LienImageAb = LienImageAb & "\Visuels\" & motSsaccent & " (1).jpg"
                If File.Exists(LienImageAb) Then
                    Dim FichModeleVisuel2 As New StreamReader(LienModeleVisuel)
                    Contenu_Visuel = FichModeleVisuel2.ReadToEnd

                    FichModeleVisuel2.Close()
                    Visuels_Seuls = Visuels_Seuls & "|" & Trim(ligne)
                    Contenu_Visuel = Replace(Contenu_Visuel, "lien_image", LienImageAb, 1)
                    Contenu_Visuel = Replace(Contenu_Visuel, "titre_image", Courte_Legende, 1)
                    Visuels_Court = Contenu_Visuel
                    Visuels_Court = "<td width=''>" & Visuels_Court & "</td>"
                    cpt = cpt + 1
                    EVole = EVole & " " & Visuels_Court
                Else
                    fctNavigationGenerale.EmplacementDuFichier(131, LienImageAb)
                    ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    fctEncyclopedies.EnleveAccentsFrancais(motSsaccent)
                    LienImageAb = LienImageAb & "\Visuels\" & motSsaccent & " (2).jpg"
                    If File.Exists(LienImageAb) Then
                        Dim FichModeleVisuel2 As New StreamReader(LienModeleVisuel)
                        Contenu_Visuel = FichModeleVisuel2.ReadToEnd

                        FichModeleVisuel2.Close()
                        Visuels_Seuls = Visuels_Seuls & "|" & Trim(ligne)
                        Contenu_Visuel = Replace(Contenu_Visuel, "lien_image", LienImageAb, 1)
                        Contenu_Visuel = Replace(Contenu_Visuel, "titre_image", Courte_Legende, 1)
                        Visuels_Court = Contenu_Visuel
                        Visuels_Court = "<td width=''>" & Visuels_Court & "</td>"
                        cpt = cpt + 1
                        EVole = EVole & " " & Visuels_Court
                    Else
                        fctNavigationGenerale.EmplacementDuFichier(131, LienImageAb)
                        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                        fctEncyclopedies.EnleveAccentsFrancais(motSsaccent)
                        LienImageAb = LienImageAb & "\Visuels\" & motSsaccent & " (3).jpg"
                        If File.Exists(LienImageAb) Then
                            Dim FichModeleVisuel2 As New StreamReader(LienModeleVisuel)
                            Contenu_Visuel = FichModeleVisuel2.ReadToEnd

                            FichModeleVisuel2.Close()
                            Visuels_Seuls = Visuels_Seuls & "|" & Trim(ligne)
                            Contenu_Visuel = Replace(Contenu_Visuel, "lien_image", LienImageAb, 1)
                            Contenu_Visuel = Replace(Contenu_Visuel, "titre_image", Courte_Legende, 1)
                            Visuels_Court = Contenu_Visuel
                            Visuels_Court = "<td width=''>" & Visuels_Court & "</td>"
                            cpt = cpt + 1
                            EVole = EVole & " " & Visuels_Court
                        End If
                    End If
                End If
            End If
        End If

        'Dans le fichier d'index des versets visuels
        On Error Resume Next
        ' From the On Error Resume Next above to the end of the method, a runtime error skips only
        ' the failing statement. If location 24 cannot be opened, the statements that depend on
        ' its reader fail and are skipped in turn, and the loop and the save still run.
        Dim Lien_Fichier_Index_Encyclopedie As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, Lien_Fichier_Index_Encyclopedie)
        Dim FichierEncyIndex As New StreamReader(Lien_Fichier_Index_Encyclopedie)
        ' The whole encyclopedia index is loaded once and handed to the match test for every line,
        ' rather than being reread per line.
        Dim Fic_Encyclopédie As String = FichierEncyIndex.ReadToEnd
        FichierEncyIndex.Close()
        Do While FFic.Peek <> -1
            ligne = FFic.ReadLine
            ' The caption is the text before the first ';'. On a line without ';', InStr returns 0
            ' and Mid gets a length of -1, which raises an error. Under Resume Next that
            ' assignment is skipped, so the previous line's caption is kept.
            Courte_Legende = Mid(ligne, 1, InStr(ligne, ";") - 1)
            ligne.ToLower()
            ' Whether a line belongs to the word is decided entirely by
            ' CetteLigneContientMaRecherche, given the raw line, the lower-cased word and the
            ' encyclopedia text.
            If frmReferences.CetteLigneContientMaRecherche(ligne, ind, Fic_Encyclopédie) Then
                'Créer ici la ligne du visuel
                Dim FichModeleVisuel2 As New StreamReader(LienModeleVisuel)
                Contenu_Visuel = FichModeleVisuel2.ReadToEnd

                FichModeleVisuel2.Close()

                ' Each accepted line is recorded in Visuels_Seuls, which is only tested for
                ' emptiness after the loop.
                Visuels_Seuls = Visuels_Seuls & "|" & Trim(ligne)
                'Nom du patriarche
                Dim PetitPatriarcheAColler As String
                If InStr(ligne, ",") <> 0 Then
                    PetitPatriarcheAColler = Mid(ligne, 1, InStr(1, ligne, ",") - 1) & ".jpg"
                Else
                    PetitPatriarcheAColler = Mid(ligne, 1, InStr(ligne, ";") - 1) & ".jpg"
                End If
                fctNavigationGenerale.EmplacementDuFichier(131, LienImageAb)
                ' The image name is everything after the first ';', with ".jpg" appended. For
                ' example, the line "Arche;arche_noe" gives the caption "Arche" and the file
                ' <131>\Visuels\arche_noe.jpg. Unlike the direct lookups, this path is not checked
                ' for existence before the cell is built.
                ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                LienImageAb = LienImageAb & "\Visuels\" & ligne & ".jpg"
                Contenu_Visuel = Replace(Contenu_Visuel, "lien_image", LienImageAb, 1)
                Contenu_Visuel = Replace(Contenu_Visuel, "titre_image", Courte_Legende, 1)
                Visuels_Court = Contenu_Visuel
                ' cpt counts the cells already emitted, including a direct hit. At 14, 29, 44 and
                ' so on up to 149 (steps of 15), the cell being added is the 15th, 30th, and so
                ' on, so "<tr>" is appended inside it to start a new row every 15 cells. Only
                ' these ten counts trigger it, so no "<tr>" is added after the 150th cell.
                If cpt = 14 Or cpt = 29 Or cpt = 44 Or cpt = 59 Or cpt = 74 Or cpt = 89 Or cpt = 104 Or cpt = 119 Or cpt = 134 Or cpt = 149 Then
                    Visuels_Court = Visuels_Court & "<tr>"
                    Visuels_Court = "<td width=''>" & Visuels_Court & "</td>"
                    cpt = cpt + 1
                Else
                    Visuels_Court = "<td width=''>" & Visuels_Court & "</td>"
                    cpt = cpt + 1
                End If
                EVole = EVole & " " & Visuels_Court
            End If
        Loop
        FFic.Close()

        ' The cells are wrapped in a single table even when there are none; the empty case is
        ' handled just below.
        EVole = "<table width='' border='0'>" & EVole & " </tr></table>"

        Dim EmpImage As String = ""
        fctNavigationGenerale.EmplacementDuFichier(194, EmpImage)
        Dim enteteVisuels As String = "<a name = 'visuels'><a href = '#menu'><img alt = 'Péricopes' src='" & EmpImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Visuels</font><font face = 'Gentium' size = '3'></b> "
        ' The test uses Visuels_Seuls: when neither a direct image nor any index line matched, the
        ' table built above is discarded and replaced by the "Aucune entrée." line.
        If Visuels_Seuls = "" Then EVole = "<br>Aucune entrée."
        EVole = enteteVisuels & EVole
        ' The final order is the location-192 template, then the header (anchor 'visuels', with a
        ' link back to '#menu'), then the table or the empty message.
        EVole = Contenu_Vignette & EVole
        Dim Emplacement_Visuels As String = ""
        fctNavigationGenerale.EmplacementDuFichier(195, Emplacement_Visuels)
        ' Nothing is returned; the result exists only as the document saved at location 195.
        fctNavigationGenerale.EnregistreCeDocument(EVole, Emplacement_Visuels)
    End Sub
    ''' <summary>
    ''' Builds the grammar section for one verse. It is a single row of cover-image cells, each
    ''' linking to a work through a '#*BIBLI_' anchor and chosen by testament, followed by a header,
    ''' a library link and a link style, all saved to location 471.
    ''' </summary>
    Private Sub Ajouter_Grammaires_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        'Ajoute des renvois vers les grammaires
        'La première partie de la fonction donne le code source amenant à l'image correspondante 
        Dim Lien_Fichier_Grammaires As String = ""
        Dim Image As String = ""
        Dim Grammaire_Image As String = ""
        fctNavigationGenerale.EmplacementDuFichier(454, Lien_Fichier_Grammaires)
        Dim LivreEnPourLexique As String = ""
        fctNavigationGenerale.LivresFRtoEN(livre, LivreEnPourLexique)
        Dim Contenu_Grammaires As String = ""
        Dim Gram_Touzard As String = ""
        Dim Gram_JouonMuraoka As String = ""
        Dim Gram_Waltke As String = ""
        Dim Gram_Zodhiates As String = ""
        Dim Novo As String = ""
        ' ATouNT sets Novo, and only the value "NT" is tested. Any other result, including an
        ' empty one, selects the non-NT works.
        fctAnalyseMorphologique.ATouNT(livre, Novo)

        If Novo <> "NT" Then
            ' Four cells take per-verse tooltip text from helpers that fill their last argument
            ' from the book, chapter and verse. The remaining cells have fixed titles.
            Grammaire_Touzard_Threading(livre, chapitre, verset, Gram_Touzard)
            fctNavigationGenerale.EmplacementDuFichier(470, Image)
            ' Every cell follows the same pattern: an image path from a numbered location, an href
            ' of '#*BIBLI_' plus the work's file name, a title tooltip, and a fixed 58x77 size.
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Touzard.pdf' title = 'Touzard : " & Gram_Touzard & "'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo <> "NT" Then
            Grammaire_JouonMuraoka_Threading(livre, chapitre, verset, Gram_JouonMuraoka)
            fctNavigationGenerale.EmplacementDuFichier(469, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_JouonMuraoka_GrammarBiblicalHebrew.djvu' title = 'Joüon/Muraoka : " & Gram_JouonMuraoka & "'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & " " & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(462, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Jouon.pdf' title = 'Joüon (non indexé)'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & " " & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo <> "NT" Then
            Grammaire_Waltke(livre, chapitre, verset, Gram_Waltke)
            fctNavigationGenerale.EmplacementDuFichier(464, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Waltke_BHS.pdf' title = 'Waltke & O`Connor : " & Gram_Waltke & "'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(539, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_gesenius.pdf' title = 'Gesenius'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""

        End If
        If Novo = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(467, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Abel_GrammaireGrecBiblique.pdf' title = 'Abel, Grammaire du grec biblique'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo = "NT" Then
            Dim cheminWallace As String = ""
            fctNavigationGenerale.EmplacementDuFichier(490, cheminWallace)
            ' This cell is added only when the file at location 490 exists; the targets of the
            ' other covers are not checked.
            If IO.File.Exists(cheminWallace) = True Then
                fctNavigationGenerale.EmplacementDuFichier(468, Image)
                Grammaire_Image = "<td width = ''><a href = '#*BIBLI_wallacegg.pdf' title = 'Wallace, Greek Grammar Beyond the Basics'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
                Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
                Grammaire_Image = ""
            End If
        End If
        If Novo = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(476, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Botte_GrammaireGrecqueduNT.pdf' title = 'Botte, Grammaire grecque du Novueau TEstament'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(489, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_MoultonGrammar.pdf' title = 'Moulton, A Grammar of New Testament Greek (vol. I : Prolegomena, vol. II : Accidence and word-formation)'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        ' This is an exact, case-sensitive comparison with the book name as passed in. For that
        ' book the cell is added on top of the testament set.
        If livre = "Jean" Then
            fctNavigationGenerale.EmplacementDuFichier(479, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Abbott.pdf' title = 'Abbott Johannine Grammar'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        ' The next two cells are added for every verse, whatever the testament.
        fctNavigationGenerale.EmplacementDuFichier(477, Image)
        Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Viteau.pdf' title = 'Viteau'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
        Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
        Grammaire_Image = ""

        fctNavigationGenerale.EmplacementDuFichier(480, Image)
        Grammaire_Image = "<td width = ''><a href = '#*BIBLI_conybeare.pdf' title = 'Conybeare'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
        Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
        Grammaire_Image = ""
        If Novo <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(478, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Thackeray_GrammarLXX.pdf' title = 'Thackeray, Grammar of Septuagint Greek'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""

        End If

        If Novo = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(478, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Burton_SMTNT.djvu' title = 'Burton'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If

        If Novo <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(483, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Ewald_SyntaxHebrewLanguage.pdf' title = 'Ewald, Syntax of the Hebrew Language of the Old Testament'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(482, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_davidson.pdf' title = 'Davidson, Hebrew Syntax'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If

        ' This cell is added for both testaments. Its tooltip comes from Grammaire_BDF_Threading,
        ' whose result is held in Gram_Zodhiates. Tracing all the blocks: a non-NT book gets 12
        ' cells, and an NT book other than "Jean" gets 11 when the file at location 490 exists.
        Grammaire_BDF_Threading(livre, chapitre, verset, Gram_Zodhiates)
        fctNavigationGenerale.EmplacementDuFichier(466, Image)
        Grammaire_Image = "<td width = ''><a href = '#*BIBLI_BDF.pdf' title = 'Blass-Debrunner-Funk : " & Gram_Zodhiates & "'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
        Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
        Grammaire_Image = ""
        If Novo <> "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(484, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Driver_Tenses.djvu' title = 'Driver, A Treatise on the use of the tenses in Hebrew'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(486, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_GoodwinS.pdf' title = 'Goodwin, Syntax of the Moods and Tenses of the greek verb'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(487, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_Buttmann_GrammarNT.djvu' title = 'Buttman, A Grammar of New Testament Greek'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""
        End If
        If Novo = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(488, Image)
            Grammaire_Image = "<td width = ''><a href = '#*BIBLI_smith.pdf' title = 'Smyth, Greek Grammar for Colleges'><img src='" & Image & "' width='58' height='77' border = '0' /></a></td>"
            Contenu_Grammaires = Contenu_Grammaires & Grammaire_Image
            Grammaire_Image = ""

        End If

        ' Only the assembly and the save below are guarded; exceptions raised by the helpers above
        ' reach the caller.
        Try
            'La partie suivante analyse l'image et produit le résultat dans le fichier approprié
            Contenu_Grammaires = "<table width='500' border='0'>  <tr>    <td width = '40'>&nbsp;</td>" & Contenu_Grammaires & "</tr></table>"
            ' Novo is recomputed from the same livre. The header reuses an image location already
            ' used by one of the covers: 467 for NT and 462 otherwise.
            fctAnalyseMorphologique.ATouNT(livre, Novo)
            If Novo = "NT" Then
                fctNavigationGenerale.EmplacementDuFichier(467, Image)
            Else
                fctNavigationGenerale.EmplacementDuFichier(462, Image)
            End If
            ' The header anchors the section as 'GRA' and links back to '#menu'.
            Contenu_Grammaires = "<a name = 'GRA'><a href = '#menu'><img alt = 'Grammaires' src='" & Image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Grammaires</font><font face = 'Gentium' size = '3'></b> " &
                 "<br></font><font face= 'Gentium' size = '3'>" & Contenu_Grammaires & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"
            If Novo = "NT" Then
                ' Ajouter_Bibli_Threading receives the library topic matching the testament. The
                ' link appended below points to the same topic through
                ' '#*BIBLIOTHEQUETHEMATIQUE_'.
                Ajouter_Bibli_Threading("#Grammaires / grec")
            Else
                Ajouter_Bibli_Threading("#Grammaires / hébreu")
            End If

            Dim Lien_Image_Bibli As String = ""
            fctNavigationGenerale.EmplacementDuFichier(383, Lien_Image_Bibli)
            If Novo = "NT" Then
                Contenu_Grammaires = Contenu_Grammaires & "<br><img src = '" & Lien_Image_Bibli & "'/><b><a href = '#*BIBLIOTHEQUETHEMATIQUE_Grammaires / grec'>Consulter les ouvrages de la Bibliothèque pour</b> : Grammaires / grec</a>"
            Else
                Contenu_Grammaires = Contenu_Grammaires & "<br><img src = '" & Lien_Image_Bibli & "'/><b><a href = '#*BIBLIOTHEQUETHEMATIQUE_Grammaires / hébreu'>Consulter les ouvrages de la Bibliothèque pour</b> : Grammaires / hébreu</a>"
            End If


            Dim Emplacement_Grammaires As String = ""
            ' Every "<p>" in the assembled HTML becomes a space, including any that came in
            ' through the helper tooltip texts.
            Contenu_Grammaires = Replace(Contenu_Grammaires, "<p>", " ")
            ' The prepended style shows links in black without underline, and in red on hover.
            Contenu_Grammaires = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & Contenu_Grammaires
            fctNavigationGenerale.EmplacementDuFichier(471, Emplacement_Grammaires)
            fctNavigationGenerale.EnregistreCeDocument(Contenu_Grammaires, Emplacement_Grammaires)
        Catch ex As Exception
            ' The message and stack trace are each logged twice, and the method returns without
            ' rethrowing.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
End Class
