Imports System.IO

Partial Public Class frmMain
    Inherits Form

    'Ce thread va chercher une entrée dans le commentaire de Thomas d'aquin (ccc)
    Private Sub Ajouter_Catena_Threading(ByVal mot As String)

        '--------------------------------------------------------------Navigation
        Dim chemin As String = ""
        ' The whole scripture text is loaded into memory because every range check needs it.
        fctNavigationGenerale.EmplacementDuFichier(24, chemin)

        Dim leFichierTexte As New StreamReader(chemin)

        'La Bible (texte)
        Dim bible As String = leFichierTexte.ReadToEnd
        ' The scripture file is closed before the commentary is opened, so only one reader is open
        ' at a time.
        leFichierTexte.Close()

        'Lire le commentaire
        Dim cheminComm As String = ""
        Dim monFichierLignes As System.IO.StreamReader
        fctNavigationGenerale.EmplacementDuFichier(654, cheminComm)
        monFichierLignes = New System.IO.StreamReader(cheminComm)

        Dim ligne As String = ""

        Dim Res As Boolean = False
        Dim abrev As String = ""
        Dim abrevNOUVELLE_VERSION As String = ""
        ' The first three characters of mot are taken as the book abbreviation and the rest from
        ' position 4 is the reference. For "Eph 1:3" that gives "Eph" and " 1:3", leading space
        ' included.
        Dim abrevLivre As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(abrev, abrevLivre) 'Trouve l'abréviation utilisée en #3 élément (identifiants[])
        abrevNOUVELLE_VERSION = abrevLivre + Mid(mot, 4, mot.Length) 'Référence du verset qui sera cherchée dans les plages du commentaire.

        '---------------------------------------------------Deviner le numéro de livre envoyé
        Dim num As String = Mid(abrevNOUVELLE_VERSION, 1, InStr(abrevNOUVELLE_VERSION, ":"))

        'Variables pour lire le fichier txt
        Dim ticket As String = ""
        Dim vers_chercher As String = ""
        Dim vers_trouver As String = ""
        Dim lignetmp As String = ""

        Try

            'Tant que pas rendu à la fin du fichier.
            While monFichierLignes.Peek <> -1

                ligne = monFichierLignes.ReadLine


                ' num is the reference up to and including its first colon, such as "Eph 1:". Any
                ' heading of that chapter therefore matches, and the range check then picks the
                ' right one. If mot has no colon, num is empty and every line containing "@"
                ' passes this test.
                If InStr(ligne, "@" + num) <> 0 Then 'On tombe sur la balise @ dans le fichier txt qui contient notre verset.

                    ' The "@" marker is stripped before the range check, so the check sees the
                    ' bare reference.
                    lignetmp = Replace(ligne, "@", "")

                    'Vérif si notre verset est dans ce range.
                    VerifSiMonVersetEstDansCeRange(lignetmp, abrevNOUVELLE_VERSION, bible, Res)

                    'Oui il s'y trouve...
                    If Res = True Then

                        'On conserve l'en-tête en gras.
                        vers_chercher = "<b>" + Replace(ligne, "@", "") + "</b>"

                        'On continue de lire le fichier texte tant que pas rendu au prochain @, puis on arrête la lecture.
                        Do

                            ligne = monFichierLignes.ReadLine

                            ' Reaching end of file inside an entry leaves both loops, keeping what
                            ' was collected so far.
                            If ligne Is Nothing Then Exit While

                            ' Exit While stops the whole search at the next heading, so only the
                            ' first range that contains the verse is kept.
                            If InStr(ligne, "@") <> 0 Then Exit While

                            'S'il y a une ligne, on la conserve dans la variable
                            If ligne <> "" Then

                                'On met en vert tout dans l'entrée de l'auteur avant le premier ":" pour ne laisser que le texte de l'entrée.
                                If InStr(ligne, ":") <> 0 And Mid(ligne, 1, 4) <> "Ver " Then

                                    ' The text up to and including the first colon, such as
                                    ' "Augustine:", is coloured green, and the remainder follows
                                    ' after it.
                                    vers_trouver = "</i><font color = 'green'>" + Mid(ligne, 1, InStr(ligne, ":")) + "<font color = 'black'>"
                                    ligne = vers_trouver & Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)

                                End If

                                'On met en vert tout avant le premier "." :
                                If InStr(ligne, ".") <> 0 And Mid(ligne, 1, 4) <> "Ver " Then

                                    ' This test runs on the line already rewritten by the colon
                                    ' block, so a line with both ":" and "." goes through both
                                    ' blocks.
                                    vers_trouver = "</i><font color = 'green'>" + Mid(ligne, 1, InStr(ligne, ".")) + "<font black>"
                                    ligne = vers_trouver & Mid(ligne, InStr(ligne, ".") + 1, ligne.Length)

                                End If

                                'On met en gris les references de version, Ver 1 ou Ver 10 par exemple.
                                If Mid(ligne, 1, 4) = "Ver " Then _
                                    ligne = "<font color = 'grey'><i>" + ligne + "</i><font color = 'black'>"

                                ' Each kept line is prefixed with vbCrLf, which is later expanded
                                ' into a <br> break.
                                vers_chercher = vers_chercher + vbCrLf + "</i>" + ligne

                            End If

                        Loop

                    End If

                End If

            End While
        Catch ex As Exception
            ' Errors while reading are only logged. The reader is still closed below, and whatever
            ' was collected is still formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        monFichierLignes.Close()

        'Manipuler la variable qui va recevoir l'entrée trouvée dans le commentaire.
        If vers_chercher <> "" Then
            ' ticket is "x" only when some text was found. The empty case later becomes "Aucune
            ' entrée.".
            ticket = "x"

            Try

                ' This step has an empty Catch, so a failing step leaves vers_chercher partly
                ' formatted while ticket stays "x".
                vers_chercher = Replace(vers_chercher, "*", "")
                vers_chercher = Replace(vers_chercher, "]", "]<font color = 'black'>")

                ' This cut keeps the text before the "@" and drops the two characters just before
                ' it, such as a vbCrLf.
                If InStr(vers_chercher, "@") <> 0 Then _
                vers_chercher = Mid(vers_chercher, 1, InStr(vers_chercher, "@") - 3)

                ' vbCrLf is kept, so the saved file stays line-broken while the HTML shows the
                ' breaks.
                vers_chercher = Replace(vers_chercher, vbCrLf, vbCrLf + "<br>")

                ' None of the tags inserted by these Replace calls contain "(", ")", ";" or ".".
                ' So no later Replace rewrites an earlier insertion. A new tag containing one of
                ' these characters would be altered by the Replace that follows it.
                vers_chercher = Replace(vers_chercher, "(", "(<font color = 'blue'>")
                vers_chercher = Replace(vers_chercher, ")", "<font color = 'black'>)")
                vers_chercher = Replace(vers_chercher, ";", ";<font color = 'black'>")
                vers_chercher = Replace(vers_chercher, ".", ".<font color = 'black'>")
                vers_chercher = Trim(vers_chercher)
            Catch ex As Exception

            End Try
        Else
            ticket = ""
        End If

        'Ajoute le contenu de la variable de la recherche dans le fichier qui sera servi
        Dim chemin_servir As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(653, chemin_servir)

            ' chemin_servir is the header image path placed in src. The anchor name lets the
            ' '#menu' link structure reach this section.
            Dim titreTemp As String = "<a name = 'CAT'><a href = '#menu'><img alt = 'Thomas d''Aquin, Catena Aurea' src='" + chemin_servir + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Thomas d'Aquin, Catena Aurea</font><font face = 'Gentium' size = '3'></b> "
            ' With nothing found, the section is still written, so the output file always has this
            ' header.
            If ticket = "" Then vers_chercher = "<br>Aucune entrée."
            ' The whole section is the only content passed to EnregistreCeDocument below.
            vers_chercher = titreTemp & "<br><font face= 'Gentium' size = '3'>" + vers_chercher + "</b><font color = 'black'>"

            'Enregistre le fichier.        --------------------------- CATENA
            Dim chemin_servir_reel As String = ""
            fctNavigationGenerale.EmplacementDuFichier(652, chemin_servir_reel)

            fctNavigationGenerale.EnregistreCeDocument(vers_chercher, chemin_servir_reel)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Catena_Threading : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub

    'Ce thread va chercher une entrée dans le commentaire de Turner, Commentary on The Book of Ephesians  (TUR)
    Private Sub Ajouter_TurnerEphesiens_Threading(ByVal mot As String)

        '--------------------------------------------------------------Navigation
        'Lire le commentaire
        Dim chemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier(672, chemin)

        Dim ligne As String = ""

        Dim abrev As String = ""
        Dim abrevFrancaise As String = Mid(mot, 1, 3)
        ' DecodeAbrev and then LivresFRtoEN convert the three-letter abbreviation.
        ' abrevNOUVELLE_VERSION keeps the converted form used in the commentary headings.
        fctNavigationGenerale.DecodeAbrev(abrev, abrevFrancaise)
        Dim abrevNOUVELLE_VERSION As String = ""
        fctNavigationGenerale.LivresFRtoEN(abrev, abrevFrancaise)
        abrevNOUVELLE_VERSION = abrevFrancaise
        'Nouvelle version
        Dim entete As String = "@" + abrevFrancaise + Mid(mot, 4, mot.Length)


        '---------------------------------------------------Préparer le veteur sur le début du verset que l'on cherche
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        ' mot is reduced to the chapter number. " Eph 1:3" becomes "1:3", then "1", so
        ' vers_recherche is "@Eph 1:". This runs outside the Try. Without a colon, mot is
        ' already the chapter number and is kept as is.
        If InStr(mot, ":") <> 0 Then mot = Mid(mot, 1, InStr(mot, ":") - 1)

        Dim vers_recherche As String = "@" + abrevFrancaise + " " + mot + ":"

        Dim ticket As String = ""
        Dim vers_chercher As String = ""

        '-----------------------------------------------------------Go chercher la bible pour servir la lecture
        Dim chemin_verset As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, chemin_verset)

        Dim leFichierTexte_Verset As New StreamReader(chemin_verset)

        Dim bible As String = leFichierTexte_Verset.ReadToEnd
        leFichierTexte_Verset.Close()

        Dim monFichierLignes As New StreamReader(chemin)

        'Variables pour lire le fichier txt

        Dim passage As Boolean = False

        Dim livre As String = ""

        Try

            'Tant que pas rendu à la fin du fichier.
            While monFichierLignes.Peek <> -1

                ligne = monFichierLignes.ReadLine
                ligne = Trim(ligne)

                ' An exact heading match, after trimming, is the entry for this single verse.
                If ligne = entete Then

                    Do

                        ligne = monFichierLignes.ReadLine

                        ' End of file or the next "@" heading ends the whole search, not just this
                        ' entry.
                        If ligne Is Nothing Then Exit While

                        If InStr(ligne, "@") <> 0 Then Exit While


                        ' A line ending in a digit and containing ":" is treated as a reference
                        ' line and ends the entry. The test runs before trimming, so a trailing
                        ' space makes such a line count as text.
                        If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then

                            Exit Do

                        Else
                            ligne = Trim(ligne)

                            If ligne <> "" Then
                                vers_chercher = vers_chercher + vbCrLf + ligne

                            End If

                        End If
                    Loop

                End If

                ' A heading for the same chapter that contains "-" is a verse range, such as "@Eph
                ' 1:3-6".
                If InStr(ligne, vers_recherche) <> 0 And InStr(ligne, "-") <> 0 Then

                    ligne = Replace(ligne, "@", "")
                    livre = Replace(entete, "@", "")

                    ' Both the heading and the target verse get the same abbreviation
                    ' substitution, so the range check compares them in one naming.
                    abrevFrancaise = ""
                    fctNavigationGenerale.DecodeAbrev(abrev, abrevFrancaise) 'Va nous retourner l'abréviation de la version connaissant sa position dans le tableau de liste versions.
                    ligne = Replace(ligne, abrevNOUVELLE_VERSION, abrevFrancaise)
                    livre = Replace(livre, abrevNOUVELLE_VERSION, abrevFrancaise)

                    VerifSiMonVersetEstDansCeRange(ligne, livre, bible, passage)

                    'Oui il s'y trouve...
                    If passage = True Then

                        ' The body of the matching range is read up to the next "@" heading, which
                        ' also ends the search.
                        Do

                            ligne = monFichierLignes.ReadLine

                            If ligne Is Nothing Then Exit While

                            If InStr(ligne, "@") <> 0 Then Exit While 'Jusqu'à ce qu'on tombe sur une rubrique verset suivante : @Col 1:6,7 par exemple.

                            ligne = Trim(ligne)

                            If ligne <> "" Then
                                vers_chercher = vers_chercher + vbCrLf + ligne
                            End If

                        Loop

                    End If

                End If

            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        monFichierLignes.Close()

        'Manipuler la variable qui va recevoir l'entrée trouvée dans le commentaire.
        If vers_chercher <> "" Then
            ticket = "x"

            Try

                vers_chercher = Replace(vers_chercher, "*", "")
                vers_chercher = Replace(vers_chercher, "]", "]<font color = 'black'>")

                If InStr(vers_chercher, "@") <> 0 Then _
                vers_chercher = Mid(vers_chercher, 1, InStr(vers_chercher, "@") - 3)

                vers_chercher = Replace(vers_chercher, vbCrLf, vbCrLf + "<br>")

                vers_chercher = Replace(vers_chercher, "(", "(<font color = 'blue'>")
                vers_chercher = Replace(vers_chercher, ")", "<font color = 'black'>)")
                vers_chercher = Trim(vers_chercher)
                ' Underscores become spaces only after all other formatting is done.
                vers_chercher = Replace(vers_chercher, "_", " ")

            Catch ex As Exception

            End Try
        Else
            ticket = ""
        End If

        'Ajoute le contenu de la variable de la recherche dans le fichier qui sera servi
        Dim chemin_servir As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(674, chemin_servir)

            Dim titreTemp As String = "<a name = 'TUR'><a href = '#menu'><img alt = 'Turner, Commentary of Ephesians' src='" + chemin_servir + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Turner, Commentary of Ephesians</font><font face = 'Gentium' size = '3'></b> "
            If ticket = "" Then vers_chercher = "<br>Aucune entrée."
            vers_chercher = titreTemp & "<br><font face= 'Gentium' size = '3'>" + vers_chercher + "</b><font color = 'black'>"

            'Enregistre le fichier.
            Dim chemin_servir_reel As String = ""

            ' Failures in Scripturize_Threading are ignored so the file is still saved.
            Try

                Scripturize_Threading(vers_chercher)

            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(673, chemin_servir_reel)

            fctNavigationGenerale.EnregistreCeDocument(vers_chercher, chemin_servir_reel)

        Catch ex As Exception
            ' As in the Catena section, failures to locate or save the output are logged here.
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_TurnerEphesiens_Threading : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub

    'Ce thread va chercher une entrée dans le commentaire Sutcliffe, A Commentary on the Old Testament and New Testament (SUT)
    Private Sub Ajouter_Sutcliffe_Threading(ByVal mot As String)

        '--------------------------------------------------------------Navigation
        'Lire le commentaire
        Dim chemin As String = ""
        ' Same steps as Ajouter_TurnerEphesiens_Threading, with Sutcliffe's commentary, header
        ' image and output paths.
        fctNavigationGenerale.EmplacementDuFichier(669, chemin)

        Dim ligne As String = ""

        Dim abrev As String = ""
        Dim abrevFrancaise As String = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(abrev, abrevFrancaise)
        Dim abrevNOUVELLE_VERSION As String = ""
        fctNavigationGenerale.LivresFRtoEN(abrev, abrevFrancaise)
        abrevNOUVELLE_VERSION = abrevFrancaise
        'Nouvelle version
        Dim entete As String = "@" + abrevFrancaise + Mid(mot, 4, mot.Length)


        '---------------------------------------------------Préparer le veteur sur le début du verset que l'on cherche
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        ' Reduces mot to the chapter number. Without a colon mot is already the chapter number and
        ' is kept as is.
        If InStr(mot, ":") <> 0 Then mot = Mid(mot, 1, InStr(mot, ":") - 1)

        Dim vers_recherche As String = "@" + abrevFrancaise + " " + mot + ":"

        Dim ticket As String = ""
        Dim vers_chercher As String = ""

        '-----------------------------------------------------------Go chercher la bible pour servir la lecture
        Dim chemin_verset As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, chemin_verset)

        Dim leFichierTexte_Verset As New StreamReader(chemin_verset)

        Dim bible As String = leFichierTexte_Verset.ReadToEnd
        leFichierTexte_Verset.Close()

        Dim monFichierLignes As New StreamReader(chemin)

        'Variables pour lire le fichier txt

        Dim passage As Boolean = False

        Dim livre As String = ""

        Try

            'Tant que pas rendu à la fin du fichier.
            While monFichierLignes.Peek <> -1

                ligne = monFichierLignes.ReadLine
                ligne = Trim(ligne)

                If ligne = entete Then

                    Do

                        ligne = monFichierLignes.ReadLine

                        ' End of file or the next "@" heading ends the whole search.
                        If ligne Is Nothing Then Exit While

                        If InStr(ligne, "@") <> 0 Then Exit While


                        ' A reference-like line, trailing spaces aside, ends the single-verse
                        ' entry.
                        If IsNumeric(Strings.Right(ligne.TrimEnd(), 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then

                            Exit Do

                        Else
                            ligne = Trim(ligne)

                            If ligne <> "" Then
                                vers_chercher = vers_chercher + vbCrLf + ligne

                            End If

                        End If
                    Loop

                End If

                If InStr(ligne, vers_recherche) <> 0 And InStr(ligne, "-") <> 0 Then

                    ligne = Replace(ligne, "@", "")
                    livre = Replace(entete, "@", "")

                    ' The heading and the target get the same abbreviation substitution before the
                    ' range check.
                    abrevFrancaise = ""
                    fctNavigationGenerale.DecodeAbrev(abrev, abrevFrancaise) 'Va nous retourner l'abréviation de la version connaissant sa position dans le tableau de liste versions.
                    ligne = Replace(ligne, abrevNOUVELLE_VERSION, abrevFrancaise)
                    livre = Replace(livre, abrevNOUVELLE_VERSION, abrevFrancaise)

                    VerifSiMonVersetEstDansCeRange(ligne, livre, bible, passage)

                    'Oui il s'y trouve...
                    If passage = True Then

                        Do

                            ligne = monFichierLignes.ReadLine

                            If ligne Is Nothing Then Exit While

                            If InStr(ligne, "@") <> 0 Then Exit While 'Jusqu'à ce qu'on tombe sur une rubrique verset suivante : @Col 1:6,7 par exemple.

                            ligne = Trim(ligne)

                            If ligne <> "" Then
                                vers_chercher = vers_chercher + vbCrLf + ligne
                            End If

                        Loop

                    End If

                End If

            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        monFichierLignes.Close()

        'Manipuler la variable qui va recevoir l'entrée trouvée dans le commentaire.
        If vers_chercher <> "" Then
            ticket = "x"

            Try

                vers_chercher = Replace(vers_chercher, "*", "")
                vers_chercher = Replace(vers_chercher, "]", "]<font color = 'black'>")

                If InStr(vers_chercher, "@") <> 0 Then _
                vers_chercher = Mid(vers_chercher, 1, InStr(vers_chercher, "@") - 3)

                vers_chercher = Replace(vers_chercher, vbCrLf, vbCrLf + "<br>")

                vers_chercher = Replace(vers_chercher, "(", "(<font color = 'blue'>")
                vers_chercher = Replace(vers_chercher, ")", "<font color = 'black'>)")
                vers_chercher = Trim(vers_chercher)
                vers_chercher = Replace(vers_chercher, "_", " ")

            Catch ex As Exception

            End Try
        Else
            ticket = ""
        End If

        'Ajoute le contenu de la variable de la recherche dans le fichier qui sera servi
        Dim chemin_servir As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(671, chemin_servir)

            Dim titreTemp As String = "<a name = 'SUT'><a href = '#menu'><img alt = 'Sutcliffe, A Commentary on the Old Testament and New Testament' src='" + chemin_servir + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Sutcliffe, A Commentary on the Old Testament and New Testament</font><font face = 'Gentium' size = '3'></b> "
            If ticket = "" Then vers_chercher = "<br>Aucune entrée."
            vers_chercher = titreTemp & "<br><font face= 'Gentium' size = '3'>" + vers_chercher + "</b><font color = 'black'>"

            'Enregistre le fichier.
            Dim chemin_servir_reel As String = ""

            Try

                ' Failures here are ignored so the section is still saved.
                Scripturize_Threading(vers_chercher)

            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(670, chemin_servir_reel)

            fctNavigationGenerale.EnregistreCeDocument(vers_chercher, chemin_servir_reel)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Sutcliffe_Threading : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try


    End Sub

End Class
