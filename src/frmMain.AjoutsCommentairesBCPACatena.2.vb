' Four routines each build an HTML commentary page for one Bible reference and save it to a file.
' Each one opens a commentary text file found through fctNavigationGenerale, finds the header line
' matching the reference, and gathers the lines under it up to the next line holding '@' or the
' end of the file. The gathered text is marked up with font tags and placed after an anchor, logo
' and title. It then goes through Scripturize_Threading and is written out with
' EnregistreCeDocument. BCP also accepts verse-range headers, checked against the whole Bible text
' by VerifSiMonVersetEstDansCeRange; RWP matches on the decoded book name plus ' (rwp)'; VWS
' colours each line up to its first period. Read errors are logged and the routine goes on with
' the lines gathered so far, while errors in markup and scripturizing are swallowed and tempo is
' used as it stands.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

    Private Sub Ajouter_BCP_Threading(ByVal mot As String)
        'Ajoute dans le document active les résultats de recherche
        '#Commentary# BCP-Proverbes
        Dim k As String = ""
        fctNavigationGenerale.EmplacementDuFichier(678, k)

        Dim Lecteur As New StreamReader(k)

        Dim ligne As String = ""
        Dim nom_du_livre As String = ""
        Dim abrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(nom_du_livre, abrev)

        Dim nom_du_livre_english As String = ""
        ' abrev is passed into LivresFRtoEN and its value afterwards is kept as the English key;
        ' that key builds both header keys and is later swapped out of matched range lines.
        fctNavigationGenerale.LivresFRtoEN(nom_du_livre, abrev)
        nom_du_livre_english = abrev

        ' Mid from position 4 keeps everything after the abbreviation, including the leading
        ' space, so the key can be compared whole against trimmed header lines.
        Dim livre_chapitre As String = "@" + abrev + Mid(mot, 4, mot.Length)

        ' These two steps keep only the chapter, which is the text between the first space and the
        ' first colon. mot must contain a colon, because without one InStr gives 0 and Mid
        ' receives length -1 and throws before any Try.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim numero As String = "@" + abrev + " " + mot + ":"

        Dim Resultat_present As String = ""
        Dim tempo As String = ""
        Dim nom_de_fichier_Bible As String = ""
        ' The whole Bible text is loaded once, so each range check can search it without reopening
        ' that file.
        fctNavigationGenerale.EmplacementDuFichier(24, nom_de_fichier_Bible)

        Dim Bible As New StreamReader(nom_de_fichier_Bible)
        Dim tout_le_texte As String = Bible.ReadToEnd
        Bible.Close()

        Dim premier_verset_trouve As Boolean = False
        Dim verset_parallèle As String = ""


        Try
            ' Every inner collection loop can only end with Exit While, so at most one block is
            ' gathered and the rest of the file is not read.
            While Lecteur.Peek <> -1
                ligne = Lecteur.ReadLine
                ligne = Trim(ligne)
                ' This is an exact match after Trim; a header for another verse of the same
                ' chapter fails here and falls through to the range test below.
                If ligne = livre_chapitre Then
                    Do
                        ligne = Lecteur.ReadLine
                        ' A line containing '@' is the next header and Nothing is the end of the
                        ' file; either one ends the block and the whole scan.
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit While
                        ligne = Trim(ligne)
                        If ligne <> "" Then tempo &= vbCrLf & ligne
                    Loop
                End If
                ' A header that carries numero and a '-' is treated as a verse range, for example
                ' '@Xyz 3:4-8' when numero is '@Xyz 3:'.
                If InStr(ligne, numero) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    verset_parallèle = Replace(livre_chapitre, "@", "")
                    ' abrev is emptied before DecodeAbrev, and whatever it then holds replaces the
                    ' English key in both the range line and the target reference (already
                    ' stripped of '@').
                    abrev = ""
                    fctNavigationGenerale.DecodeAbrev(nom_du_livre, abrev)
                    ligne = Replace(ligne, nom_du_livre_english, abrev)
                    verset_parallèle = Replace(verset_parallèle, nom_du_livre_english, abrev)
                    ' premier_verset_trouve is read right after this call, so the range check
                    ' gives its answer through that argument; while it stays False the scan moves
                    ' on to the next line.
                    VerifSiMonVersetEstDansCeRange(ligne, verset_parallèle, tout_le_texte, premier_verset_trouve)

                    If premier_verset_trouve = True Then
                        Do
                            ligne = Lecteur.ReadLine
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit While
                            ligne = Trim(ligne)
                            If ligne <> "" Then tempo &= vbCrLf & ligne
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            ' Logging here does not stop the routine; the lines gathered before the error are
            ' still formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        Lecteur.Close()

        ' tempo starts with vbCrLf because each line was appended with a leading break;
        ' Resultat_present only flags whether anything was found.
        If tempo <> "" Then
            Resultat_present = "x"
            'Cette portion de code sanctifie l'entrée
            Try
                'pour enlever les *...[...]
                tempo = Replace(tempo, "*", "")
                ' The font colour is reset to black after every closing bracket.
                tempo = Replace(tempo, "]", "]<font color = 'black'>")

                'pour ne pas faire apparaitre les références bibliques
                If InStr(tempo, "@") <> 0 Then
                    tempo = Mid(tempo, 1, InStr(tempo, "@") - 3)
                End If

                ' Every break gains a '<br>'. Because tempo starts with vbCrLf, the body opens
                ' with a break.
                tempo = Replace(tempo, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses turns blue while the parentheses stay black, for example
                ' '(see v. 2)' becomes '(<font color = 'blue'>see v. 2<font color = 'black'>)'.
                tempo = Replace(tempo, "(", "(<font color = 'blue'>")
                tempo = Replace(tempo, ")", "<font color = 'black'>)")
                tempo = Trim(tempo)
                ' Underscores become spaces last; the tags inserted above contain none, so the
                ' markup is not affected.
                tempo = Replace(tempo, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Resultat_present = ""
        End If


        Dim Entete_et_logo As String
        Entete_et_logo = ""

        Try
            'Vérifie si la source biblique est disponible
            fctNavigationGenerale.EmplacementDuFichier(680, Entete_et_logo)

            ' The anchor named 'BCP' and the image linking to '#menu' let the saved page jump
            ' between this section and a menu anchor; the path looked up above becomes the img
            ' src.
            Entete_et_logo = "<a name = 'BCP'><a href = '#menu'><img alt = 'Charles Bridge, A Commentary on Proverbs' src='" + Entete_et_logo + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " + "Charles Bridge, A Commentary on Proverbs" + "</font><font face = 'Gentium' size = '3'></b> "

            If Resultat_present = "" Then
                'pour le cas ou il n'y aurait pas de verset dans le commentaire
                tempo = "<br>" + "Aucune entrée."
            End If

            'le Resultat_present est déjà formaté et scripturizé
            tempo = Entete_et_logo + "<br>" + "<font face= 'Gentium' size = '3'>" + tempo + "</b><font color = 'black'>"

            Dim nom_de_fichier As String = ""
            Try
                ' Errors from Scripturize_Threading are swallowed, so the page is still saved with
                ' tempo as it stands.
                Scripturize_Threading(tempo)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(679, nom_de_fichier)
            ' The finished HTML goes to the file location looked up just before; nothing is
            ' returned to the caller.
            fctNavigationGenerale.EnregistreCeDocument(tempo, nom_de_fichier)
        Catch ex As Exception
            ' Random error
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_BCP_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Same as the BCP method but matches only the exact chapter key, with no verse-range lookup.
    ''' </summary>
    Private Sub Ajouter_Burkitt_Threading(ByVal mot As String)
        'Ajoute dans le document active les résultats de recherche
        '#Commentary# Burkitt
        Dim k As String = ""
        fctNavigationGenerale.EmplacementDuFichier(675, k)

        Dim Lecteur As New StreamReader(k)

        Dim ligne As String = ""
        Dim nom_du_livre As String = ""
        Dim abrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(nom_du_livre, abrev)
        fctNavigationGenerale.LivresFRtoEN(nom_du_livre, abrev)

        ' The abbreviation left by LivresFRtoEN goes straight into the key; no chapter-only prefix
        ' is built, so no range header can match.
        Dim livre_chapitre As String = "@" + abrev + Mid(mot, 4, mot.Length)

        Dim Resultat_present As String = ""
        Dim tempo As String = ""
        Try
            While Lecteur.Peek <> -1
                ligne = Lecteur.ReadLine
                ligne = Trim(ligne)
                ' As in the BCP routine, the inner loop can only leave through Exit While, so
                ' scanning stops after the first matching block.
                If ligne = livre_chapitre Then
                    Do
                        ligne = Lecteur.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit While
                        ligne = Trim(ligne)
                        If ligne <> "" Then tempo &= vbCrLf & ligne
                    Loop
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        Lecteur.Close()

        If tempo <> "" Then
            Resultat_present = "x"
            'Cette portion de code sanctifie l'entrée
            Try
                'pour enlever les *...[...]
                tempo = Replace(tempo, "*", "")
                tempo = Replace(tempo, "]", "]<font color = 'black'>")

                'pour ne pas faire apparaitre les références bibliques
                If InStr(tempo, "@") <> 0 Then
                    tempo = Mid(tempo, 1, InStr(tempo, "@") - 3)
                End If

                tempo = Replace(tempo, vbCrLf, vbCrLf & "<br>")
                tempo = Replace(tempo, "(", "(<font color = 'blue'>")
                tempo = Replace(tempo, ")", "<font color = 'black'>)")
                tempo = Trim(tempo)
                tempo = Replace(tempo, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Resultat_present = ""
        End If


        Dim Entete_et_logo As String
        Entete_et_logo = ""
        Try
            'Vérifie si la source biblique est disponible
            fctNavigationGenerale.EmplacementDuFichier(677, Entete_et_logo)
            ' The 'BRK' anchor name identifies this section of the saved page, and the image links
            ' back to '#menu'.
            Entete_et_logo = "<a name = 'BRK'><a href = '#menu'><img alt = 'William Burkitt, Expository Notes on the NT' src='" + Entete_et_logo + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " + "William Burkitt, Expository Notes on the NT" + "</font><font face = 'Gentium' size = '3'></b> "

            If Resultat_present = "" Then
                'pour le cas ou il n'y aurait pas de verset des commentaires
                tempo = "<br>" + "Aucune entrée."
            End If

            'le Resultat_present est déjà formaté et scripturizé
            tempo = Entete_et_logo + "<br>" + "<font face= 'Gentium' size = '3'>" + tempo + "</b><font color = 'black'>"

            Dim nom_de_fichier As String = ""
            Try
                ' A failure in Scripturize_Threading is ignored and the page is saved with tempo
                ' as it stands.
                Scripturize_Threading(tempo)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(676, nom_de_fichier)
            ' The output location is looked up separately from the source file and the logo, and
            ' the text is written there.
            fctNavigationGenerale.EnregistreCeDocument(tempo, nom_de_fichier)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Burkitt_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Private Sub Ajouter_RWP_Threading(ByVal mot As String)
        'Ajoute dans le document active les résultats de recherche
        '#Commentary# RWP
        Dim k As String = ""
        fctNavigationGenerale.EmplacementDuFichier(367, k)
        Dim Lecteur As New StreamReader(k)

        Dim ligne As String = ""
        Dim nom_du_livre As String = ""
        Dim abrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(nom_du_livre, abrev)
        ' The key uses the decoded book name, not an abbreviation, and gets no LivresFRtoEN
        ' conversion; nom_du_livre 'Name' with mot 'Abc 3:5' gives 'Name 3:5 (rwp)'.
        Dim nom_du_livre_chapitre As String = nom_du_livre + Mid(mot, 4, mot.Length) + " (rwp)"

        Dim Resultat_present As String = ""
        Dim tempo As String = ""

        Try
            While Lecteur.Peek <> -1
                ligne = Lecteur.ReadLine
                ligne = Trim(ligne)
                ' This is a substring test, so any line containing the key starts the block, not
                ' only a line equal to it.
                If InStr(ligne, nom_du_livre_chapitre) <> 0 Then
                    Do
                        ligne = Lecteur.ReadLine
                        ' ignore les entrées au niveau chapitre-entier (nouvellement ajoutées dans les toutes dernières entrées à la toute fin du fichier ; ces toutes dernières entrées sont comme des titre de chapitre)
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit While
                        ' Besides the '@' test above, any line holding a space followed by '<'
                        ' ends the block and the scan.
                        If InStr(ligne, " <") <> 0 Then Exit While
                        ' seulement ces deux premiers ifs divergent de l'original
                        ligne = Trim(ligne)
                        If ligne <> "" Then tempo &= vbCrLf & ligne
                    Loop
                End If
            End While
        Catch ex As Exception
            'une erreur ici veut dire que le fichier Word Pictures est endommagé ou incomplet
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        Lecteur.Close()

        'cette portion de code sanctifie l'entrée
        If tempo <> "" Then
            Resultat_present = "x"
            Try
                'pour enlever les *...[...]
                tempo = Replace(tempo, "{", "<font color = 'green'><b>")
                tempo = Replace(tempo, "}", "<font color = 'black'></b>")
                tempo = Replace(tempo, "]", "]<font color = 'black'>")

                'pour ne pas faire apparaitre les références bibliques
                If InStr(tempo, "@") <> 0 Then
                    tempo = Mid(tempo, 1, InStr(tempo, "@") - 3)
                End If
                tempo = Replace(tempo, vbCrLf, vbCrLf & "<br>")
                ' The same parenthesis colouring as the other routines is applied after the braces
                ' are converted.
                tempo = Replace(tempo, "(", "(<font color = 'blue'>")
                tempo = Replace(tempo, ")", "<font color = 'black'>)")
                tempo = Trim(tempo)
                tempo = Replace(tempo, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Resultat_present = ""
        End If


        Dim Entete_et_logo As String
        Entete_et_logo = ""
        Try
            'vérifie si la source biblique est disponible
            fctNavigationGenerale.EmplacementDuFichier(369, Entete_et_logo)
            ' The 'RWP' anchor and the '#menu' link follow the same layout as the other headers.
            Entete_et_logo = "<a name = 'RWP'><a href = '#menu'><img alt = 'Robertson, Word Pictures in the New Testament' src='" + Entete_et_logo + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " + "Robertson, Word Pictures in the New Testament" + "</font><font face = 'Gentium' size = '3'></b> "

            If Resultat_present = "" Then
                'pour le cas ou il n'y pas de verset des commentaires
                tempo = "<br>" + "Aucune entrée."
            End If

            'le Resultat_present est déjà formaté et scripturizé
            tempo = Entete_et_logo + "<br>" + "<font face= 'Gentium' size = '3'>" + tempo + "</b><font color = 'black'>"

            Dim nom_de_fichier As String = ""
            Try
                Scripturize_Threading(tempo)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(368, nom_de_fichier)
            ' Any error from the header, the lookup or the save is swallowed here without logging,
            ' unlike the other three routines.
            fctNavigationGenerale.EnregistreCeDocument(tempo, nom_de_fichier)

        Catch ex As Exception
            'random error
        End Try

    End Sub

    Private Sub Ajouter_VWS_Threading(ByVal mot As String)
        'Ajoute dans le document active les résultats de recherche
        '#Commentary# "Vincent, Word Studies in The New Testament"

        Dim k As String = ""
        fctNavigationGenerale.EmplacementDuFichier(364, k)

        Dim Lecteur As New StreamReader(k)

        Dim ligne As String = ""
        Dim nom_du_livre As String = ""
        Dim abrev As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(nom_du_livre, abrev)
        fctNavigationGenerale.LivresFRtoEN(nom_du_livre, abrev)
        ' The key is built the same way as in the Burkitt routine, with an exact match on the
        ' trimmed header line.
        Dim livre_chapitre As String = "@" + abrev + Mid(mot, 4, mot.Length)

        Dim Resultat_present As String = ""
        Dim tempo As String = ""

        Try
            While Lecteur.Peek <> -1
                ligne = Lecteur.ReadLine
                ligne = Trim(ligne)
                If ligne = livre_chapitre Then
                    Do
                        ligne = Lecteur.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit While
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            ' Each line opens green and bold, and every period closes that span.
                            ' 'Grace. Peace.' becomes '<font color = 'green'><b>Grace.</b><font
                            ' color = 'black'> Peace.</b><font color = 'black'>', so only the text
                            ' up to the first period is green.
                            ligne = "<font color = 'green'><b>" & ligne
                            ligne = Replace(ligne, ".", ".</b><font color = 'black'>")
                            tempo &= vbCrLf & ligne
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            'une erreur ici veut dire que le fichier Word Studies est endommagé ou incomplet
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        Lecteur.Close()

        If tempo <> "" Then
            Resultat_present = "x"

            ' Neither '*' nor braces are handled for this source; only brackets, breaks,
            ' parentheses and underscores are marked up.
            Try
                'pour enlever les *...[...]
                tempo = Replace(tempo, "]", "]<font color = 'black'>")

                'pour ne pas faire apparaitre les références bibliques
                If InStr(tempo, "@") <> 0 Then
                    tempo = Mid(tempo, 1, InStr(tempo, "@") - 3)
                End If
                ' The '<br>' insertion comes after the per-line colouring, so each line's green
                ' span follows its own break.
                tempo = Replace(tempo, vbCrLf, vbCrLf & "<br>")
                tempo = Replace(tempo, "(", "(<font color = 'blue'>")
                tempo = Replace(tempo, ")", "<font color = 'black'>)")
                tempo = Trim(tempo)
                tempo = Replace(tempo, "_", " ")
            Catch ex As Exception
            End Try
        Else
            Resultat_present = ""
        End If

        Dim Entete_et_logo As String
        Entete_et_logo = ""
        Try
            'Vérifie si la source biblique est disponible
            fctNavigationGenerale.EmplacementDuFichier(366, Entete_et_logo)
            ' The 'VWS' anchor names this section of the saved page, and the image links back to
            ' '#menu'.
            Entete_et_logo = "<a name = 'VWS'><a href = '#menu'><img alt = 'Vincent, Word Studies in the New Testament' src='" + Entete_et_logo + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  " + "Vincent, Word Studies in the New Testament" + "</font><font face = 'Gentium' size = '3'></b> "

            If Resultat_present = "" Then
                'pour le cas ou il n'y pas de verset des commentaires
                tempo = "<br>" + "Aucune entrée."
            End If

            'le Resultat_present est déjà formaté et scripturizé
            tempo = Entete_et_logo + "<br>" + "<font face= 'Gentium' size = '3'>" + tempo + "</b><font color = 'black'>"

            Dim nom_de_fichier As String = ""
            Try
                ' A failure here is ignored and the unscripturized text is still saved.
                Scripturize_Threading(tempo)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(365, nom_de_fichier)
            ' The page goes to its own output location; failures in the lookup or the save are
            ' logged with this routine's name.
            fctNavigationGenerale.EnregistreCeDocument(tempo, nom_de_fichier)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_VWS_Threading : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

End Class
