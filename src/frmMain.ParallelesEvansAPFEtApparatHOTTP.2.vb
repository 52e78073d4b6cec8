' Looks up a Bible reference, given as book abbreviation, chapter and verse, in line-based data
' files and formats what it finds for the main form. The first routine scans the
' Samuel-Chronicles-Kings parallels list for a segment that covers the verse, then returns the
' whole matching line as a readable list of parallel passages. The second collects every HOTTP
' apparatus line for the exact verse and turns grades, factor numbers and remarks into colored
' HTML with tooltips. It writes that page to the temporary file and also builds a tab-separated
' plain-text summary. Both get file paths and the full book name through fctNavigationGenerale and
' send caught exceptions to fctGestionDesErreurs.BP_Log.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

    '--------------------------------------------
    '|                                          |
    '|    PARALLÈLES SAMUEL-CHRONIQUES-ROIS     |
    '|                                          |
    '--------------------------------------------

    Sub Paralleles_SamuelChroniquesRoisNew_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paralleles_samuelchroniquesrois As String)
        ' Sets paralleles_samuelchroniquesrois only when a matching line is found; otherwise the
        ' ByRef output keeps whatever the caller passed in. The XML text read below is not
        ' searched here and is only handed on to VerifSiMonVersetEstDansCeRange.
        Dim emplacement As String = "" ' Adresse du fichier

        ' Emplacement de la base de données des parallèles samuel-chroniques
        fctNavigationGenerale.EmplacementDuFichier(NomsDesFichiers.XMLParallelesSamuelChroniquesRois, emplacement)

        ' On vérifie si c'est un parallèle
        ' Lecture du fichier
        Dim monFichier As StreamReader = New StreamReader(emplacement)
        Dim fichierSamuelRois As String = monFichier.ReadToEnd
        monFichier.Close()
        Dim versetTrouver As Boolean = False 'On n'a pas encore trouvé le pivot

        ' ON DÉTECTE LE LIVRE
        ' Variable de livre ( 1 CHRONIQUES = 1 PARALIPOMENES * > 1 CHRONIQUES et 1 PARALIPOMENES
        Dim N_l As String = "" 'name of the book 
        fctNavigationGenerale.DecodeAbrev(livre, N_l)

        ' 1ER COUP D'ŒIL DANS LE FICHIER (précis)
        Dim leVersetCestNous As String = N_l + " " + chapitre + ":"

        '2eme COUP D'ŒIL DANS LE FICHIER (moins précis) : remplace la lecture des alternatives
        Dim lazareImagineUnAutreVerset As String = N_l + " "

        ' ON FOUILLE DANS TOUT LE FICHIER DES PARALÈLLES
        Dim emplacement_base_samuel_rois As String = ""
        fctNavigationGenerale.EmplacementDuFichier(NomsDesFichiers.BaseParallelesSamuelChroniquesRois, emplacement_base_samuel_rois)

        'Lecture et récupération des paralèlles
        Dim listeALire As StreamReader = New StreamReader(emplacement_base_samuel_rois)
        Dim baseParalleles As String = ""
        ' The copy keeps the raw line, because baseParalleles is cut down during matching; after
        ' Exit While the copy still holds the line that matched, which the final formatting needs.
        Dim baseParallelesCopie As String = ""

        Try
            'Lecture ligne par ligne
            While (listeALire.Peek() <> -1)
                baseParalleles = listeALire.ReadLine()
                baseParallelesCopie = baseParalleles

                'Dans la liste, existe-t-il le chapitre et le verset ?
                If baseParalleles.Contains(leVersetCestNous) Then
                    Try
                        ' Appending "|" guarantees that the InStr two lines down finds a delimiter
                        ' even when the match is the last field of the line, so the Mid length
                        ' never becomes -1. Example: "X 3:4-8|Y 9:1-5" searched with "Y 9:"
                        ' becomes "Y 9:1-5|" and is then cut to "Y 9:1-5".
                        baseParalleles += "|" 'ordre de grandeur
                        baseParalleles = Mid(baseParalleles, InStr(baseParalleles, leVersetCestNous), baseParalleles.Length)
                        baseParalleles = Mid(baseParalleles, 1, InStr(baseParalleles, "|") - 1)
                        ' The candidate segment and the target "book chapter:verse" go to
                        ' VerifSiMonVersetEstDansCeRange together with the full XML text and the
                        ' flag. The equality test after it separately catches a segment that is
                        ' exactly the single verse.
                        VerifSiMonVersetEstDansCeRange(baseParalleles, leVersetCestNous + verset, fichierSamuelRois, versetTrouver)

                        'On déclare en dernier ressort le verset trouvé
                        If leVersetCestNous + verset = baseParalleles Then versetTrouver = True

                        'On sort de la boucle si le verset est trouvé
                        If versetTrouver = True Then Exit While
                    Catch ex As Exception
                        leVersetCestNous = Err.Description
                    End Try
                End If

                ' This test needs only the book name, so it also catches segments whose chapter
                ' differs from the requested one. It runs on baseParalleles, which the first block
                ' may already have cut down to one segment. For the comparison, the full
                ' chapter:verse reference is rebuilt.
                If baseParalleles.Contains(lazareImagineUnAutreVerset) Then

                    Try
                        baseParalleles += "|" 'ordre de grandeur
                        baseParalleles = Mid(baseParalleles, InStr(baseParalleles, lazareImagineUnAutreVerset), baseParalleles.Length)
                        baseParalleles = Mid(baseParalleles, 1, InStr(baseParalleles, "|") - 1)
                        VerifSiMonVersetEstDansCeRange(baseParalleles, lazareImagineUnAutreVerset + chapitre + ":" + verset, fichierSamuelRois, versetTrouver)

                        'On déclare en dernier ressort le verset trouvé
                        If lazareImagineUnAutreVerset + chapitre + ":" + verset = baseParalleles Then versetTrouver = True

                        'On sort de la boucle si le verset est trouvé
                        If versetTrouver = True Then Exit While
                    Catch ex As Exception
                        leVersetCestNous = Err.Description
                    End Try
                End If
            End While

            listeALire.Close()

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Paralleles_SamuelChroniquesRois : " & ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' Si le verset est introuvable ici, aucun besoin d'aller plus loin
        If versetTrouver = True Then

            'On retourne à la version précise du verset pour capturé ses paralèlles et les récupère dans un tableau
            Try
                ' Restores the untouched matching line: its first field is the source passage and
                ' the remaining "|" fields are its parallels. Example: "X 3:4-8|Y 9:1-5|Z 2:1"
                ' gives "Harmonie Samuel-Chroniques-Rois : X 3:4-8, Y 9:1-5, Z 2:1".
                baseParalleles = baseParallelesCopie
                Dim source As String = Mid(baseParalleles, 1, InStr(baseParalleles, "|") - 1)
                baseParalleles = Mid(baseParalleles, InStr(baseParalleles, "|") + 1, baseParalleles.Length)
                baseParalleles = Replace(baseParalleles, "|", ", ")
                paralleles_samuelchroniquesrois = "Harmonie Samuel-Chroniques-Rois : " + source + ", " + baseParalleles
            Catch ex As Exception
                leVersetCestNous = Err.Description
            End Try
        End If

    End Sub

    '------------------------------------------------------------------
    '|                                                                |
    '|    APPARAT DU HEBREW OLD TESTAMENT TEXTUAL PROJECT (HOTTP)      |
    '|                                                                |
    '------------------------------------------------------------------


    Sub Apparat_HOTTP_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef hottp_html As String, ByRef hottp As String)
        'Le fichier source Hebrew Old Testament Text Project
        Dim fichierSource As String = ""
        ' Collects every HOTTP entry for the exact verse and builds an HTML block that is returned
        ' in hottp_html and saved to the temporary file. It also appends a plain-text form to
        ' hottp, which is added to rather than reset. The later Mid(hottp, 3) step assumes hottp
        ' begins with the vbCrLf added here.
        fctNavigationGenerale.EmplacementDuFichier(NomsDesFichiers.BaseHOTTPOT, fichierSource)

        'Commencer la lecture dans le fichier
        Dim lire As New System.IO.StreamReader(fichierSource)
        Dim versetALire As String = ""  'Récupération du verset en cours de lecture'
        Dim N_l As String = ""          'Nom du livre

        fctNavigationGenerale.DecodeAbrev(livre, N_l)

        ' This style block makes links black and undecorated, and red on hover; it is put only in
        ' front of the saved file, not into hottp_html.
        Dim rem_bible_repere As String = "<style>" & _
        "A:link {text-decoration:none; color:black } " & _
        "A:visited {text-decoration:none; color:black } " & _
        "A:hover {text-decoration:none; color:red}" & _
        "</style>"

        'Variables stockant toutes données collectées'
        Dim verset_vise As String = N_l & " " & chapitre & ":" & verset & ";"    'Le verset recherché dans le fichier'
        ' fermer_le_fichier acts as a flag: "x" once at least one entry was found, empty
        ' otherwise; it decides whether "Aucune entrée." is shown.
        Dim fermer_le_fichier As String = ""
        Dim cest_nous As String = ""
        Dim le_resultat As String = ""
        Dim compteur_referencement As Integer = 0

        'Lecture ligne par ligne du fichier HOTTP'
        Try
            ' The ";" that ends verset_vise keeps a search for "B 1:2;" from matching a line for
            ' verse 1:23.
            While (lire.Peek() <> -1)

                'Lecture et filtrage de la ligne
                versetALire = lire.ReadLine()

                'Filtre sur verset'
                If versetALire.Contains(verset_vise) Then
                    ' Everything after the first ";" (the reference field) is kept, with the rest
                    ' of the line's fields still separated by ";". Each match is added to
                    ' le_resultat ending in "@" and to hottp on its own line.
                    cest_nous = Mid(versetALire, InStr(versetALire, ";") + 1)
                    compteur_referencement += 1
                    le_resultat &= vbCrLf & cest_nous & "@" 'Nous déposons un arobace qui servira de caractère comptable au saut de la ligne
                    hottp &= vbCrLf & cest_nous
                End If

            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        'FILTRAGE
        lire.Close()
        If le_resultat <> "" Then
            'Les sauts de ligne deviennent des séparateurs
            le_resultat = Replace(le_resultat, vbCrLf, ";")

            'Récupération des résultats
            Dim voir_le_contenu As String() = le_resultat.Split(";")
            Dim rem_bible As String = ""
            Dim rem_bible_facteur As String = ""

            Dim fact_resultat As String = ""

            ' Both are cleared so le_resultat can be rebuilt as HTML from the split fields.
            le_resultat = ""
            cest_nous = ""

            'Lecture du tableau'
            For Each versetALire In voir_le_contenu
                If versetALire = "@" Then
                    le_resultat &= "<br>"
                ElseIf versetALire <> "" Then
                    'Retrait de tous les sauts de ligne
                    versetALire = Replace(versetALire, vbCrLf, "")
                    versetALire = Trim(versetALire)
                    ' Fields are routed by shape: one starting with a digit is a factor list, one
                    ' containing "Rem." is a bibliography remark, and anything else is a reading
                    ' shown as a bulleted line.
                    If IsNumeric(Mid(versetALire, 1, 1)) = True Then
                        versetALire = Replace(versetALire, vbCrLf, "")
                        fact_resultat = Trim(versetALire)

                        'FACTEUR
                        HOT_Facteur_T(fact_resultat)
                        ' Each factor list is prefixed with ","; the first comma is dropped by
                        ' Mid(rem_bible, 2) when the factors are appended.
                        rem_bible &= "," & fact_resultat
                    ElseIf versetALire.Contains("Rem.") Then
                        versetALire = Replace(versetALire, "HOTTP", "<font color = 'blue'>" & "HOTTP" & "<font color = 'black'>")
                        ' Remarks are gathered separately for the bibliography line, and only a
                        ' line break is left in the reading list in their place.
                        rem_bible_facteur &= ", " & versetALire
                        le_resultat &= "<br>"

                    Else

                        ' Each grade marker [A] to [D] is removed from its place and re-added at
                        ' the front as a colored bold label with a tooltip. The four checks are
                        ' independent, so a field with several markers gets several labels, the
                        ' last one checked ending up first.
                        If versetALire.Contains("[A]") Then
                            versetALire = Replace(versetALire, "[A]", "")
                            versetALire = "<b><font color = 'green'><a title = 'Il est très hautement probable que cette forme soit la plus primitive parmi toutes les formes textuelles attestées. (HOTTP 1 : xxi)'>" & "[A]" & "</a><font color = 'black'></b> " & versetALire
                        End If

                        If versetALire.Contains("[B]") Then
                            versetALire = Replace(versetALire, "[B]", "")
                            versetALire = "<b><font color = 'orange'><a title = 'Il est grandement probable que cette forme soit la plus primitive parmi toutes les formes textuelles attestées - mais il y a une marge de doute. (HOTTP 1 : xxi)'>" & "[B]" & "</a><font color = 'black'></b> " & versetALire
                        End If

                        If versetALire.Contains("[C]") Then
                            versetALire = Replace(versetALire, "[C]", "")
                            versetALire = "<b><font color = 'brown'><a title = 'Leçon proablement primitive mais avec un coefficient de doute considérable. (HOTTP 1 : xxi)'>" & "[C]" & "</a><font color = 'black'></b> " & versetALire
                        End If

                        If versetALire.Contains("[D]") Then
                            versetALire = Replace(versetALire, "[D]", "")
                            versetALire = "<b><font color = 'red'><a title = 'Quelques chances d`être une leçon primitive, mais cela demeure très incertain. (HOTTP 1 : xxi)'>" & "[D]" & "</a><font color = 'black'></b> " & versetALire
                        End If

                        le_resultat &= "<br>" & "<b><font color = 'blue'>" & "&#8226;" & "</b><font color = 'black'>" & " " & versetALire
                    End If
                End If
            Next

            'FILTRAGE DES INFORMATIONS
            If le_resultat <> "" Then
                ' Factors and bibliography are appended after all readings, and only when the loop
                ' produced some output.
                If rem_bible <> "" Then
                    le_resultat &= "<font color = 'brown'>" & "→ Facteurs : <font color = 'black'>" & Mid(rem_bible, 2)
                End If

                If rem_bible_facteur <> "" Then
                    ' Besides removing "Rem.:", Mid drops the comma of the first ", " separator,
                    ' leaving its space.
                    rem_bible_facteur = Replace(rem_bible_facteur, "Rem.:", "")
                    le_resultat &= "<br>" & "<font color = 'brown'>" & "→  Bibliographie : <font color = 'black'>" & Mid(rem_bible_facteur, 2) & "<br>"
                End If

                ' Translation abbreviations after "Manque dans" get tooltips, and the lowercase
                ' forms are rewritten with a capital M. Every asterisk in the text, wherever it
                ' stands, gets the explicit-note tooltip.
                le_resultat = Replace(le_resultat, "Manque dans J", "Manque dans <a title = 'Bible de Jérusalem (Paris, 1951 ; 2e 1962)'>J</a>")
                le_resultat = Replace(le_resultat, "*", "<a title = 'note explicite dans une traduction moderne disant qu`elle adopte une leçon donnée'>*</a>")
                le_resultat = Replace(le_resultat, "Manque dans NEB", "Manque dans <a title = 'The New English Bible, Old Testament (Oxford, 1970)'>NEB</a>")
                le_resultat = Replace(le_resultat, "Manque dans RSV", "Manque dans <a title = 'The Holy Bible, Revised Standard Version (Londres, 1952)'>RSV</a>")
                le_resultat = Replace(le_resultat, "manque dans J", "Manque dans <a title = 'Bible de Jérusalem (Paris, 1951 ; 2e 1962)'>J</a>")
                le_resultat = Replace(le_resultat, "manque dans NEB", "Manque dans <a title = 'The New English Bible, Old Testament (Oxford, 1970)'>NEB</a>")
                le_resultat = Replace(le_resultat, "manque dans RSV", "Manque dans <a title = 'The Holy Bible, Revised Standard Version (Londres, 1952)'>RSV</a>")

            End If
            ' Any "@" still present, such as one attached to a line's last field or carried into
            ' the bibliography text, becomes a line break.
            le_resultat = Replace(le_resultat, "@", "<br>")
            fermer_le_fichier = "x"

        Else

            'Aucune entrée
            fermer_le_fichier = ""

        End If

        'HEBREW OLD TESTAMENT TEXTUAL PROJECT + Son appareils'
        If hottp <> "" Then
            ' Drops the vbCrLf in front of the first entry; the vbCrLf before each later entry
            ' stays.
            hottp = Mid(hottp, 3)

            'Éradication des chiffres
            fctNavigationGenerale.SuppressionChiffres(hottp)

            'Remise en forme
            hottp = Replace(hottp, "Rem.: HOTTP :", "")

            ' A trailing ";" is removed before the remaining separators become tabs, so there is
            ' no empty last column. Example: "a;b;" becomes "HOTTP : a" tab "b".
            If Strings.Right(hottp, 1) = ";" Then
                hottp = Mid(hottp, 1, hottp.Length - 1)
            End If

            hottp = "HOTTP : " & Replace(hottp, ";", vbTab)
        End If

        'ONGLET
        Dim image As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(NomsDesFichiers.Image45_55_58_60_61_too_long, image)
            ' The header is an anchor named HOTTP whose image links back to #menu.
            Dim formatage As String = "<a name = 'HOTTP'>" &
            "<a href = '#menu'>" & "<img alt = 'Barthélémy et al., Hebrew Old Testament Text Project' src='" & image & "'" & _
            " width='38'" & " height='57'" & " border = '0'" & " />" & "</a>" & _
            "<b>" & "<font size = '4'>" &
            "  " & "Barthélémy et al., Hebrew Old Testament Text Project" & "</font>" _
            & "<font face = 'Gentium'" & " size = '3'>" _
            & "</b>" & " "

            If fermer_le_fichier = "" Then le_resultat = "<br>" & "Aucune entrée."
            le_resultat = formatage & "<br>" & "<font face= 'Gentium'" & " size = '3'>" & le_resultat & "</b>" & "<font color = 'black'>" & "<font face = 'Gentium'" & " size = '3'>"
            Dim EmplacementFichier As String = ""
            fctNavigationGenerale.EmplacementDuFichier(NomsDesFichiers.FctTmp, EmplacementFichier)
            ' The saved file gets the link style in front, while hottp_html receives the same HTML
            ' without it. If anything in this block throws, hottp_html keeps the caller's value.
            fctNavigationGenerale.EnregistreCeDocument(rem_bible_repere + le_resultat, EmplacementFichier)
            hottp_html = le_resultat
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Apparat_HOTTP : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Permet de décrypter certaines variables retournant un facteur de variante exprimée par des chiffres
    ''' </summary>
    ''' <param name="fac">facteur HOTTP  variant</param>
    ''' <remarks>variant peut prendre de valeur : 1,2,3,4,5,6,7,8,9,10,11,12,13,14,15</remarks>
    Private Sub HOT_Facteur_T(ByRef fac As String)
        ' Rewrites a comma-separated list of factor numbers in place as links whose tooltip names
        ' the factor. Example: "5,10" becomes " <a ...>5</a>, <a ...>10</a>", with a leading space
        ' left by Mid(fac_final, 2). Pieces are not trimmed, so "5, 10" keeps only 5.
        Dim decoupage As String() = fac.Split(",")
        Dim fac_final As String = ""
        Dim fac_copie As String = ""

        For Each fac_copie In decoupage
            ' fac is reused as the result for each piece; an unknown piece sets it to "" and is
            ' skipped.
            Select Case fac_copie
                Case "1" : fac = "<a href = '#' title = 'Facteur 1 = Appréciation : Etroitesse de la base d`une variante textuelle (HOTTP 1 : xxiii)'>1</a>"
                Case "2" : fac = "<a href = '#' title = 'Facteur 2 = Appréciation : Largeur trompeuse de la base d`une variante textuelle (HOTTP 1 : xxiii)'>2</a>"
                Case "3" : fac = "<a href = '#' title = 'Facteur 3 = Appréciation : Dépendance de diverses formes textuelles à l`égard d`une forme unique plus primitive (HOTTP 1 : xxiii)'>3</a>"
                Case "4" : fac = "<a href = '#' title = 'Facteur 4 = Modification : Simplification du texte (leçon plus facile) (HOTTP 1 : xxiv)'>4</a>"
                Case "5" : fac = "<a href = '#' title = 'Facteur 5 = Modification : Assimilation à des passages parallèles (HOTTP 1 : xxv)'>5</a>"
                Case "6" : fac = "<a href = '#' title = 'Facteur 6 = Modification : Altérations textuelles requises par la traduction (HOTTP 1 : xxv)'>6</a>"
                Case "7" : fac = "<a href = '#' title = 'Facteur 7 = Modification : Modifications du texte pour des motifs d`exégèse (HOTTP 1 : xxv)'>7</a>"
                Case "8" : fac = "<a href = '#' title = 'Facteur 8 = Modification : Mauvaise compréhension de certaines données linguistiques (HOTTP 1 : xxvi)'>8</a>"
                Case "9" : fac = "<a href = '#' title = 'Facteur 9 = Modification : Mauvaise compréhension de données historiques (HOTTP 1 : xxvi)'>9</a>"
                Case "10" : fac = "<a href = '#' title = 'Facteur 10 = Modification : Omission accidentelle de lettres, syllabes ou paroles semblables (HOTTP 1 : xxvii)'>10</a>"
                Case "11" : fac = "<a href = '#' title = 'Facteur 11 = Modification : Répétition accidentelle d`une séquence identique (HOTTP 1 : xxvii)'>11</a>"
                Case "12" : fac = "<a href = '#' title = 'Facteur 12 = Modification : Autres erreurs de scribes (HOTTP 1 : xxvii)'>12</a>"
                Case "13" : fac = "<a href = '#' title = 'Facteur 13 = Modification : Leçons gonflées et doublets (HOTTP 1 : xxviii)'>13</a>"
                Case "14" : fac = "<a href = '#' title = 'Facteur 14 = Facteurs supplémentaires : Conjectures (HOTTP 1 : xxix)'>14</a>"
                Case "15" : fac = "<a href = '#' title = 'Facteur 15 = Facteurs supplémentaires : textes inexplicables (HOTTP 1 : xxix)'>15</a>"
                Case Else : fac = ""
            End Select

            If fac <> "" And fac_copie <> "" Then fac_final &= ", " & fac
        Next

        'Rectifier : le premier est toujours une virgule
        If fac_final <> "" Then
            ' When no piece is known, fac_final stays empty and fac keeps the "" set for the last
            ' piece, so the caller receives an empty string.
            fac_final = Mid(fac_final, 2)
            fac = fac_final
        End If
    End Sub


End Class
