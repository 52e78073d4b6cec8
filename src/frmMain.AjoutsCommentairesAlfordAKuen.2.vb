Imports System.IO

Partial Public Class frmMain
    Inherits Form

    Private Sub Ajouter_Godet_Commentaires_Threading(ByVal mot As String)
        '' Recherche les entrées de Godet concernant le verset sélectionné par l'utilisateur.
        '' On utilise un fichier boosté pour accélérer la recherche.

        Dim cheminDeLaBiblio As String = "" '-bibliothèque.cfg-
        ' Keeps everything after the first ":", so "Jn 3:16" gives "16". Without ":", InStr gives
        ' 0 and all of mot is kept.
        Dim livre As String = Mid(mot, InStr(mot, ":") + 1, mot.Length) 'On retient d'abord le livre

        Call EmplacementDuFichier(549, cheminDeLaBiblio)

        Dim monTreeViewDesEntrees As New IO.StreamReader(cheminDeLaBiblio) 'On retient cette bibliothèque dans le stream "monTreeViewDesEntrees"

        Dim entreeContenu As String = "" 'Passage de lecture par ligne
        Dim serachVerse As String = "@" & mot 'Le verset cherché
        Dim serachVerse2 As String = "@" & mot & "-" 'Le verset cherché peut être suivi d'un tiret si c'est un verset dans des chapitres à part
        Dim entreeExiste As Boolean = False
        Dim VersetPrecedentRecupere As String = ""
        Dim recuperationVersetPrecedent As String = ""
        Dim entreePourVerset As String = "" 'Ci-dessous, variables pour Godet

        Dim ligne1 As String = "Vv. " & livre & "." 'Chapitre.Verset
        Dim ligne2 As String = "Ver. " & livre & "."
        Dim ligne3 As String = "Vv. " & livre & ","


        Try
            While monTreeViewDesEntrees.Peek <> -1  'Tant qu'il y a quelquechose
                entreeContenu = monTreeViewDesEntrees.ReadLine  'Première ligne
                ' Matches the exact header "@mot" or any line containing "@mot-", a range starting
                ' at this verse. A nonzero InStr counts as True.
                Do While entreeContenu = serachVerse Or InStr(entreeContenu, serachVerse2) 'Donc le verset est trouvé...
                    entreeExiste = True 'Godet possède une entrée pour ce verset

                    Do
                        entreeContenu = monTreeViewDesEntrees.ReadLine 'On va chercher à la ligne suivante...

                        If entreeContenu Is Nothing OrElse InStr(entreeContenu, "@") <> 0 Then Exit Do 'Fin

                        entreeContenu = Replace(entreeContenu, ligne1, "<font color = 'green'>" & ligne1 & "<font color = 'black'>")
                        entreeContenu = Replace(entreeContenu, ligne2, "<font color = 'green'>" & ligne2 & "<font color = 'black'>")

                        ' Each line gets "<br>" and a line break in front. The later CRLF
                        ' replacement adds a second "<br>", so every line follows two breaks.
                        recuperationVersetPrecedent = recuperationVersetPrecedent & "<br>" & vbCrLf & entreeContenu

                    Loop
                Loop
            End While
        Catch erreur As Exception
            Call BP_Log(erreur.Message & vbCrLf & erreur.Message & vbCrLf & erreur.StackTrace)
        End Try
        monTreeViewDesEntrees.Close() 'fermeture du fichier


        VersetPrecedentRecupere = recuperationVersetPrecedent

        VersetPrecedentRecupere = Replace(VersetPrecedentRecupere, "_", " ")

        If VersetPrecedentRecupere <> "" Then
            entreePourVerset = "x"
            Try
                VersetPrecedentRecupere = Replace(VersetPrecedentRecupere, "]", "]<font color = 'black'>")
                ' Drops the first "@", the two characters before it and everything after. An "@"
                ' in the first two positions makes Mid throw, and the Catch skips the remaining
                ' formatting.
                If InStr(VersetPrecedentRecupere, "@") Then VersetPrecedentRecupere = Mid(VersetPrecedentRecupere, 1, InStr(VersetPrecedentRecupere, "@") - 3)
                VersetPrecedentRecupere = Replace(VersetPrecedentRecupere, vbCrLf, vbCrLf & "<br>")


                VersetPrecedentRecupere = Replace(VersetPrecedentRecupere, "(", "(<font color = 'blue'>")
                VersetPrecedentRecupere = Replace(VersetPrecedentRecupere, ")", "<font color = 'black'>)")

                VersetPrecedentRecupere = Trim(VersetPrecedentRecupere)
            Catch erreur As Exception

            End Try
        Else
            entreePourVerset = ""
        End If


        Dim cheminIconeGodet As String = ""
        Try

            Call EmplacementDuFichier(551, cheminIconeGodet)

            Dim head As String = "<a name = 'GCZ'><a href = '#menu'><img alt = 'Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)' src='" & cheminIconeGodet & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)</font><font face = 'Gentium' size = '3'></b> "

            ' Whether no header was found or the header had no text lines, the placeholder is
            ' shown, and the heading is still prepended.
            If entreePourVerset = "" Then VersetPrecedentRecupere = "<br>Aucune entrée."

            If entreeExiste = False Then VersetPrecedentRecupere = "<br>Aucune entrée."

            VersetPrecedentRecupere = head & "<br><font face= 'Gentium' size = '3'>" & VersetPrecedentRecupere


            Dim monFichier As String = ""
            Try
                ' An exception from Scripturize_Threading is dropped and the fragment is saved as
                ' it stands.
                Scripturize_Threading(VersetPrecedentRecupere)
            Catch erreur As Exception
            End Try
            Call EmplacementDuFichier(550, monFichier)
            Call EnregistreCeDocument(VersetPrecedentRecupere, monFichier)
        Catch erreur As Exception
            Call BP_Log("frmMain.Ajouter_Godet_Commentaires_Threading : " & erreur.Message & vbCrLf & erreur.StackTrace)
        End Try
    End Sub

    Private Sub Ajouter_CommentairesSpecialises_Threading(ByVal livre As String)
        ' '' Recherche les commentaires spécialisés et références générales
        ' '' concernant le verset sélectionné par l'utilisateur.
        ' '' On utilise un lien vers la bibliothèque

        Dim pathP As String = "" 'PAth de -php_ref.txt-
        Dim entree As String = ""
        Dim entreeExiste As Boolean = False
        ' Must equal a line of the library file exactly: livre " Jean " looks for "#Commentaires /
        ' Jean".
        Dim bibliotheque As String = "#Commentaires / " & Trim(livre)

        Call EmplacementDuFichier(171, pathP)
        Call EnregistreCeDocument("", pathP) '- vidage - php_ref.txt
        '' Pour chaque ouvrage de commentaires spécialisés on va rechercher le chemin du fichier
        '' parmi les entrées de "-bibliothèque.cfg-" puis ajouter le lien html correspondant au fichier "-php_ref.txt-" qui
        '' sera affiché plus tard dans la section des références du verset

        Try
            Call Ajouter_Bibli_Serie_Threading(bibliotheque)
        Catch erreur As Exception
        End Try

        entree = IO.File.ReadAllText(pathP)
        ' When the series found no work, the file holds "Aucune entrée" and the general study
        ' Bible links are not added.
        If InStr(entree, "Aucune entrée") = 0 Then
            entree = entree & "<p><img src='ferme.jpg' border='0' /><b>Bibles d'étude & Commentaires généraux</b> : <a title = 'Bible de Jérusalem (1998)' href = '#*BIBLI_BJ1998.pdf'>BJ</a>, <a title = 'NET Bible' href = '#*BIBLI_NETStudyBible.pdf'>NET</a>, <a title = 'New Oxford Annotated Bible' href = '#*BIBLI_NOAB.pdf'>NOAB</a>, <a title = 'Jewish Study Bible' href = '#*BIBLI_JSB_JewishStudyBible.pdf'>JSB</a>, <a title = 'New King James Version' href = '#*BIBLI_NKJV.pdf'>NKJV</a>, <a title = 'Oxford Bible Commentary' href = '#*BIBLI_OBC.pdf'>OBC</a>, <a title = 'Scofield Study Bible' href = '#*BIBLI_SSB.pdf'>SSB</a>, <a title = 'Lange Commentary' href = '#*BIBLI_Lange.chm'>Lange</a>, <a title = 'Crampon 1894' href = '#*BIBLI_Crampon_1894.djvu'>Crampon</a>, <a title = 'New English Translation of the Septuagint' href = '#*BIBLI_NETS.pdf'>NETS</a>"
        End If


        If entree <> "" And InStr(entree, "Aucune entrée") = 0 Then entreeExiste = True Else entreeExiste = False

        Dim cheminIconeCS As String = ""
        Try

            Call EmplacementDuFichier(516, cheminIconeCS)

            entree = "<a name = 'CBS'><a href = '#menu'><img alt = 'Bibliothèque - Commentaires Spécialisés' src='" & cheminIconeCS & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bibliothèque - Commentaires Spécialisés</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & entree


            ' Here an empty result is saved as the placeholder alone, without the heading and
            ' icon.
            If entreeExiste = False Then entree = "<br>Aucune entrée."

            Dim monFichier As String = ""
            Call EmplacementDuFichier(517, monFichier)
            Call EnregistreCeDocument(entree, monFichier)
        Catch erreur As Exception
            Call BP_Log("frmMain.Ajouter_CommentairesSpecialises_Threading : " & erreur.Message & vbCrLf & erreur.StackTrace)
        End Try

    End Sub

    Private Sub Ajouter_Bibli_Serie_Threading(ByVal serie As String)
        '' Recherche un ensemble d'ouvrages bibliques (ex: Encyclopaedia judaica = EDJ)
        '' parmi les entrées de "-bibliothèque.cfg-" puis ajouter le lien html correspondant au fichier "-php_ref.txt-" qui
        '' sera affiché plus tard dans la section des références du verset

        Dim pathP As String = "" 'PAth de -php_ref.txt-
        Dim oeuvre As String = ""

        Dim lienReference As String

        Dim referenceGenerale As String = ""

        Dim imageRadioButton As String = ""

        Call EmplacementDuFichier(171, pathP)
        ' The reference file is emptied first and rewritten at the end, so it holds only this
        ' series' links.
        Call EnregistreCeDocument("", pathP) 'On vide "php_ref.txt"

        Dim pathB As String = "" '-bibliothèque.cfg-
        Call EmplacementDuFichier(383, imageRadioButton)
        Call EmplacementDuFichier(496, pathB)
        Dim bibliotheque As New IO.StreamReader(pathB) 'Création d'un stream pour BIBLIOTHEQUE.CFG
        Dim entreeBiblio As String = ""
        Dim bibliNOM As String = ""
        Dim PATHjoint As String = ""

        Dim symbolAccesLocal As String = ""
        Call EmplacementDuFichier(172, symbolAccesLocal)

        Dim eloignementFichiers As String = ""
        Call LectureDesPreferences(25, eloignementFichiers)

        Try
            While bibliotheque.Peek <> -1             'Tant qu'il y a quelquechose
                entreeBiblio = bibliotheque.ReadLine
                If entreeBiblio = serie Then 'Quand le titre est retrouvé...
                    Do
                        entreeBiblio = bibliotheque.ReadLine  'On lit la ligne suivante
                        ' Exit Try leaves both loops, so only the first block headed by serie is
                        ' read. A blank line or the end of the file closes it, since ReadLine then
                        ' returns Nothing, which VB compares equal to "".
                        If entreeBiblio = "" Then Exit Try
                        Try
                            ' Splits at the first ";": "Lange;Lange.chm" gives oeuvre "Lange" and
                            ' bibliNOM "Lange.chm". With no ";", Mid throws and both keep the
                            ' previous line's values.
                            oeuvre = Mid(entreeBiblio, 1, (InStr(entreeBiblio, ";") - 1)) 'On concerve le nom de l'ouvrage
                            bibliNOM = Mid(entreeBiblio, (InStr(entreeBiblio, ";") + 1), entreeBiblio.Length)  'ET le path du fichier
                        Catch erreur As Exception
                        End Try
                        'VERREOUIL
                        Call EmplacementBibliotheque_Threading(bibliNOM, PATHjoint)
                        If IO.File.Exists(PATHjoint) Then
                            lienReference = "<a title = '" & oeuvre & "' href = '#*BIBLI_" & bibliNOM & "'>" & Trim(oeuvre) & "</a>"
                            referenceGenerale = referenceGenerale & "<p><img src='" & imageRadioButton & "' border='0' /> " & lienReference

                        Else
                            ' With preference 25 set to "#BND#", works not found locally are left
                            ' out entirely. Otherwise they get the local-access icon and a "not
                            ' owned" tooltip. Names containing "http" are never listed this way.
                            If eloignementFichiers <> "#BND#" And InStr(bibliNOM, "http") = 0 Then
                                lienReference = "<img src='" & symbolAccesLocal & "' width='16' height='16' /> <a title = 'Vous ne possédez pas cet ouvrage : " & vbCrLf & bibliNOM & "' href = '#*BIBLI_" & bibliNOM & "'>" & Trim(oeuvre) & "</a>"
                                referenceGenerale = referenceGenerale & "<p>" & lienReference
                            End If

                        End If
                        'FINVERREOUIL

                    Loop
                End If
            End While
        Catch erreur As Exception
            Call BP_Log("frmReferences.Ajouter_Bibli_Serie : " & erreur.Message & vbCrLf & erreur.StackTrace)
        End Try
        bibliotheque.Close()

        If referenceGenerale = "" Then referenceGenerale = "<br>Aucune entrée."
        Call EmplacementDuFichier(171, pathB)
        Call EnregistreCeDocument("<font color = 'black'>" & referenceGenerale, pathB)
    End Sub

    Private Sub EmplacementBibliotheque_Threading(ByVal nomdufichier As String, ByRef path As String)
        '' Vérifie que le titre complet du fichier existe dans "bibliothèque.cfg"
        Dim pathB As String = ""
        Dim entree As String = ""
        Dim FichierVerifie As String = ""
        Call EmplacementDuFichier(169, pathB)
        Dim bibliotheque As New IO.StreamReader(pathB) 'Création d'un stream pour BIBLIOTHEQUE.CFG

        If InStr(nomdufichier, "http://") <> 0 Then 'Si le fichier est un lien distant
            path = nomdufichier
            bibliotheque.Close()
            Exit Sub
        End If

        Try
            While bibliotheque.Peek <> -1             'Tant qu'il y a quelquechose
                entree = bibliotheque.ReadLine
                entree = Trim(entree)
                If entree.Contains(nomdufichier) Or InStr(entree, nomdufichier) Then

                    ' Reversing lets the text up to the first "\" become the file name:
                    ' "docs\BJ1998.pdf" gives "BJ1998.pdf". A line with no "\" is the file name.
                    FichierVerifie = StrReverse(entree)

                    ' A line starting with "\" is returned at once as a path under the application
                    ' folder as soon as it contains the name anywhere, so the exact file-name test
                    ' below never sees it.
                    If Mid(entree, 1, 1) = "\" Then ' Si le chemin partiel complet est défini
                        path = My.Application.Info.DirectoryPath & entree
                        bibliotheque.Close()
                        Exit Sub     'Fin fichier
                    End If

                    If InStr(FichierVerifie, ".") Then
                        If InStr(FichierVerifie, "\") <> 0 Then FichierVerifie = Mid(FichierVerifie, 1, (InStr(FichierVerifie, "\") - 1))
                        FichierVerifie = StrReverse(FichierVerifie)
                    End If
                    ' Only an exact, case-insensitive match ends the search. The substring test
                    ' above just narrows the candidates, so "NKJV.pdf" is not taken from a line
                    ' ending "OldNKJV.pdf".
                    If FichierVerifie = nomdufichier Or FichierVerifie.ToLower = nomdufichier.ToLower Then

                        ' When the matched line has no .pdf, .htm or .djvu, the path is taken from
                        ' the next line of the file instead. A ".html" name passes the ".htm"
                        ' test.
                        If InStr(entree, ".pdf") = 0 And InStr(entree, ".htm") = 0 And InStr(entree, ".djvu") = 0 Then entree = bibliotheque.ReadLine

                        path = entree
                        ' nomdufichier is ByVal, so this only changes the name used by the
                        ' fallbacks below.
                        nomdufichier = FichierVerifie

                        Exit While     'Fin fichier
                    End If

                End If
            End While
        Catch erreur As Exception

            Call BP_Log(erreur.Message & vbCrLf & erreur.Message & vbCrLf & erreur.StackTrace)
        End Try
        bibliotheque.Close()
        If path <> "" Then path = My.Application.Info.DirectoryPath & If(path.StartsWith("\"), "", "\") & path
        If IO.File.Exists(path) Then GoTo Verif 'FINSI

        ' A ".html" name is tried as given, relative to the current directory.
        If InStr(nomdufichier, ".html") <> 0 Then 'Si c'est une page, elle est relative donc elle sera affichée telle quelle
            path = nomdufichier
            If IO.File.Exists(path) Then GoTo Verif 'FINSI
        End If


        Call EmplacementDuFichier(457, pathB)
        Dim bibliotheque2emeChance As New IO.StreamReader(pathB) 'Création d'un stream pour BIBLIOTHEQUE.CFG pour secourir es moteurs de recherche avancée
        Dim monRacourcis As String = My.Application.Info.DirectoryPath & "\"

        Dim pathPartiel As String = ""
        Try
            While bibliotheque2emeChance.Peek <> -1             'Tant qu'il y a quelquechose
                entree = bibliotheque2emeChance.ReadLine
                entree = Trim(entree)
                If InStr(entree, "@") Then pathPartiel = Mid(entree, 2, entree.Length)
                'VERREOUIL
                If entree.Contains(nomdufichier) Or InStr(entree, nomdufichier) Then
                    Exit Try
                End If
                'FINVERREOUIL
            End While
        Catch erreur As Exception
            Call BP_Log(erreur.Message & vbCrLf & erreur.Message & vbCrLf & erreur.StackTrace)
        End Try

        bibliotheque2emeChance.Close()
        ' The folder comes from the last "@" line read before the name, minus its first character:
        ' "@docs\" followed by a line holding "x.pdf" gives the application folder plus
        ' "\docs\x.pdf". If the name never appears, the last "@" section is used and path is set
        ' whether or not that file exists, so callers test it.
        pathPartiel = monRacourcis & pathPartiel & nomdufichier
        path = pathPartiel
        If IO.File.Exists(path) Then GoTo Verif 'FINSI

Verif:
    End Sub

    Private Sub Ajouter_Kuen_Threading(ByVal mot As String)
        '' Recherche les entrées KUEN concernant le verset sélectionné par l'utilisateur.
        '' On utilise un fichier boosté pour accélérer la recherche.

        Dim entree As String = ""
        Dim lig1 As String = ""
        Dim lig2 As String
        Dim lig3F As String
        Dim entreeExiste As String = ""
        Dim entreeC As String = "" 'Variable sans les ":"

        Call EmplacementDuFichier(340, entree) '-UNE_ENTREE_SUR_4-.bpf
        Dim oeuvre As New IO.StreamReader(entree)

        '' On recherche les entrées de -Kuen- : -UNE_ENTREE_SUR_4-.bpf

        '' Déclaration des variables
        '''' lecture du FICHIER
        lig2 = ""
        mot = Replace(mot, ":", ".")
        lig1 = "[[@Bible:" & mot & "]]"
        lig3F = ""

        ' Assumes a three-character book code and a space: "1Co 13.4" gives " 13.4" from position
        ' 4, then chapter "13". With no "." after that point, Mid throws out of the method before
        ' the search starts.
        entreeC = Mid(mot, 4) 'Pour extraire le chapitre et le verset...
        entreeC = Trim(Mid(entreeC, 1, (InStr(entreeC, ".") - 1)))
        'Reprise du verset
        Dim entreeCOriginal = Replace(mot, ".", ":")

        ' This relative path resolves against the current working directory, not the application
        ' folder.
        Dim FichierScrut = New IO.StreamReader("tools\lst\ref_Verses.bpf")
        Dim FichierScrutVar As String = FichierScrut.ReadToEnd
        FichierScrut.Close()
        Dim EstCeDedans As String = ""
        Dim trouve As Boolean = False
        ' Matches any header in the same chapter, such as "[[@Bible:1Co 13.".
        Dim verseFormatte As String = "[[@Bible:" & Trim(Mid(mot, 1, 3)) & " " & entreeC & "."


        Try
            While oeuvre.Peek <> -1
                lig2 = oeuvre.ReadLine

                If InStr(lig2, lig1) Then
                    ' Skips "]]" and keeps the title, opened in green bold: "[[@Bible:Jn 3.16]]
                    ' Title" gives " Title".
                    lig3F = lig3F & "<br /><br /><font color = 'green'><b>" & Mid(lig2, (InStr(lig2, "]") + 2), lig2.Length)
                    Do      '' Passage dans la seconde entrée
                        lig2 = oeuvre.ReadLine
                        If lig2 Is Nothing OrElse InStr(lig2, "@") <> 0 Then Exit Do
                        lig3F = lig3F & vbCrLf & lig2
                    Loop
                End If

                ' After an exact entry, lig2 holds the "@" line that ended it, so that header is
                ' still tested here as a range. Only headers with an en dash qualify.
                If InStr(lig2, verseFormatte) <> 0 And InStr(lig2, "–") <> 0 Then

                    '' Variables
                    EstCeDedans = Mid(lig2, (InStr(lig2, ":") + 1))
                    EstCeDedans = Mid(EstCeDedans, 1, InStr(EstCeDedans, "]") - 1)
                    EstCeDedans = Replace(EstCeDedans, ".", ":")
                    EstCeDedans = Replace(EstCeDedans, "–", "-")
                    'Scrutation
                    VerifSiMonVersetEstDansCeRange(EstCeDedans, entreeCOriginal, FichierScrutVar, trouve)
                    'Boolean trouvé retourne TRUE
                    If trouve Then
                        lig3F = lig3F & "<br /><br /><font color = 'green'><b>" & Mid(lig2, (InStr(lig2, "]") + 2), lig2.Length)
                        Do      '' Passage dans la seconde entrée
                            lig2 = oeuvre.ReadLine
                            If lig2 Is Nothing OrElse InStr(lig2, "@") <> 0 Then Exit Do
                            lig3F = lig3F & vbCrLf & lig2
                        Loop
                        ' Reset so the next header is tested afresh.
                        trouve = False
                    End If
                End If

            End While
        Catch erreur As Exception
            Call BP_Log(erreur.Message & vbCrLf & erreur.ToString)
        End Try
        oeuvre.Close()

        ' Every digit followed by "." is changed, so "3.16" becomes "3:16" and a number ending a
        ' sentence also gets a colon.
        lig3F = Replace(lig3F, "1.", "1:")
        lig3F = Replace(lig3F, "2.", "2:")
        lig3F = Replace(lig3F, "3.", "3:")
        lig3F = Replace(lig3F, "4.", "4:")
        lig3F = Replace(lig3F, "5.", "5:")
        lig3F = Replace(lig3F, "6.", "6:")
        lig3F = Replace(lig3F, "7.", "7:")
        lig3F = Replace(lig3F, "8.", "8:")
        lig3F = Replace(lig3F, "9.", "9:")
        lig3F = Replace(lig3F, "0.", "0:")

        If lig3F <> "" Then
            entreeExiste = "x"
            Try
                If InStr(lig3F, "@") Then lig3F = Mid(lig3F, 1, (InStr(lig3F, "@") - 3))
                ' Drops the leading "<br /><br />" of the first entry.
                lig3F = Mid(lig3F, InStr(lig3F, "<font color"))
                lig3F = Replace(lig3F, vbCrLf, vbCrLf & "<br>")

                lig3F = Replace(lig3F, "(", "(<font color = 'blue'>")
                lig3F = Replace(lig3F, ")", "<font color = 'black'>)")

                lig3F = Trim(lig3F)
                ' Every remaining "?" and ".", not only the one ending a title, gets a black font
                ' and a closing </b>.
                lig3F = Replace(lig3F, "?", "?<font color = 'black'></b>")
                lig3F = Replace(lig3F, ".", ".<font color = 'black'></b>")
            Catch erreur As Exception

            End Try
        Else
            entreeExiste = ""
        End If

        Dim cheminIconeK As String = ""
        Try
            Call EmplacementDuFichier(341, cheminIconeK)

            Dim head As String = "<a name = 'KUE'><a href = '#menu'><img alt = 'Kuen, Encyclopédie des Difficultés Bibliques' src='" & cheminIconeK & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Kuen, Encyclopédie des Difficultés Bibliques</font><font face = 'Gentium' size = '3'></b> "

            ' Here the heading stays above the placeholder.
            If entreeExiste = "" Then lig3F = "<br>Aucune entrée."

            lig3F = head & "<br><font face= 'Gentium' size = '3'>" & lig3F

            Dim monFichier As String = ""
            Try
                Scripturize_Threading(lig3F)
            Catch erreur As Exception
            End Try
            Call EmplacementDuFichier(342, monFichier)
            Call EnregistreCeDocument(lig3F, monFichier)
        Catch erreur As Exception
            Call BP_Log("frmMain.Ajouter_Kuen_Threading : " & erreur.Message & vbCrLf & erreur.StackTrace)
        End Try
    End Sub
End Class
