Imports Microsoft.Win32
Imports System.IO
Imports System.Data.SqlClient

Partial Public Class frmReferences
    Inherits Form

    Private Sub Ajouter_Kuen(ByVal passage As String)
        Dim chemin_des_references As String = ""

        '==================================================
        'Kuen n'est pas classé par livre.
        'Pour faire simple, je vais le charger
        'Je prends le mot et le formate au format de Kuen
        'Je m'en vais relire tout le fichier pour
        'rapporter le résultat dans un string
        'Je vais ensuite vérifier s'il existe une autre portée
        'comme 40:1-5
        'Ensuite, je vais relire le résultat _
        'et voir si mon verset est dans une portée
        fctNavigationGenerale.EmplacementDuFichier(340, chemin_des_references)
        Dim Ligne As String = ""
        ' Kuen writes verses with a dot, e.g. "5.3"; Mot3 turns passage back to colon form for the
        ' range check.
        passage = Replace(passage, ":", ".")
        Dim Mot2 As String = "[[@Bible:" & passage & "]]"
        Dim resultat As String = ""
        Dim Kue As String = ""
        ' Worked example: passage "Xyz 5:3" becomes "Xyz 5.3", and livre is the text from the fourth
        ' character up to the first dot, trimmed, so "5". Mot2 is then "[[@Bible:Xyz 5.3]]", Mot3
        ' is "Xyz 5:3" and Autre_verset is "[[@Bible:Xyz 5.". Without a dot after the fourth
        ' character, Mid gets a negative length and throws outside any Try.
        Dim livre As String = Mid$(passage, 4)
        livre = Trim(Mid$(livre, 1, InStr(livre, ".") - 1))
        Dim Mot3 As String = Replace(passage, ".", ":")
        'reoptimisation 7.3.0.0 = on ouvre et ferme ça avant la boucle
        Dim StreamDocument As String = ""
        ' This file is read once, before the loop, and handed to every range check below.
        fctNavigationGenerale.EmplacementDuFichier(24, StreamDocument)
        Dim FDocument3 As New StreamReader(StreamDocument)
        Dim Document As String = FDocument3.ReadToEnd
        FDocument3.Close()
        ' The reader is opened outside the Try, so a missing file throws to the caller.
        Dim FReferences As New IO.StreamReader(chemin_des_references)
        'fin reoptimisation
        Dim VersetCourant As String = ""
        Dim verifseculier As Boolean = False
        Dim Autre_verset As String = "[[@Bible:" & Mid$(passage, 1, 3) & " " & livre & "."
        Try
            Do While FReferences.Peek <> -1
                Ligne = FReferences.ReadLine
                'est-ce le mot que je cherche
                If InStr(Ligne, Mot2) <> 0 Then
                    Kue = Kue & "<br /><br /><font color = 'green'><b>" & Mid(Ligne, InStr(Ligne, "]") + 2, Ligne.Length)
                    Do
                        Ligne = FReferences.ReadLine
                        If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Do
                        Kue = Kue & vbNewLine & Ligne
                    Loop
                End If
                ' Only lines holding both the chapter prefix and an en dash count as ranges; a
                ' plain hyphen is not recognised. Ligne here can also be the "@" line that ended
                ' an exact-match entry above.
                If InStr(Ligne, Autre_verset) = 0 Or InStr(Ligne, "–") = 0 Then
                Else
                    ' Worked example: "[[@Bible:Xyz 5.1–12]] text" gives "Xyz 5.1–12" after these
                    ' two cuts, then "Xyz 5:1-12".
                    VersetCourant = Mid(Ligne, InStr(Ligne, ":") + 1)
                    VersetCourant = Mid(VersetCourant, 1, InStr(VersetCourant, "]") - 1)
                    VersetCourant = Replace(VersetCourant, ".", ":")
                    VersetCourant = Replace(VersetCourant, "–", "-")
                    'reoptimisation 7.3.0.0
                    frmMain.VerifSiMonVersetEstDansCeRange(VersetCourant, Mot3, Document, verifseculier)
                    'fin reoptimisation
                    If verifseculier = True Then
                        Kue = Kue & "<br /><br /><font color = 'green'><b>" & Mid(Ligne, InStr(Ligne, "]") + 2, Ligne.Length)
                        Do
                            Ligne = FReferences.ReadLine
                            If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Do
                            Kue = Kue & vbNewLine & Ligne
                        Loop
                        ' The flag is passed in again for the next range line, so it is reset here
                        ' to keep a match from carrying over.
                        verifseculier = False
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        FReferences.Close()

        'je remplace tous les 1. par 1: afin d'avoir conforme à ce que j'écrirai
        Kue = Replace(Kue, "1.", "1:")
        ' This runs before the dot markup below, so digit-dots such as "5.3" become "5:3" and
        ' never close the bold title. Any number that ends a sentence loses its dot too.
        Kue = Replace(Kue, "2.", "2:")
        Kue = Replace(Kue, "3.", "3:")
        Kue = Replace(Kue, "4.", "4:")
        Kue = Replace(Kue, "5.", "5:")
        Kue = Replace(Kue, "6.", "6:")
        Kue = Replace(Kue, "7.", "7:")
        Kue = Replace(Kue, "8.", "8:")
        Kue = Replace(Kue, "9.", "9:")
        Kue = Replace(Kue, "0.", "0:")

        'est-ce que ma variable d'entrée est vide
        If Kue <> "" Then
            resultat = "x"
            '=========================================================
            'J'ajoute ici ce qu'il y a dans le fichier des références
            'On essaie de rendre le tout beau un peu
            Try
                'J'efface les url de gospel english inclus après tous les @ _
                'je les trouve à la fin de chaque verset et valent moins _
                'dans ce contexte que des blancs.
                If InStr(Kue, "@") <> 0 Then
                    ' This keeps everything before the first "@" except the two characters just
                    ' before it. An "@" in the first two positions gives a negative length and
                    ' throws, which the Catch absorbs.
                    Kue = Mid(Kue, 1, InStr(Kue, "@") - 3)
                End If
                ' This drops the leading breaks of the first entry so the section starts at its
                ' green title.
                Kue = Mid(Kue, InStr(Kue, "<font color"))
                Kue = Replace(Kue, vbNewLine, vbNewLine & "<br>")
                Kue = Replace(Kue, "(", "(<font color = 'blue'>")
                Kue = Replace(Kue, ")", "<font color = 'black'>)")
                Kue = Trim(Kue)
                ' The bold green title opened for each entry closes at its first "?" or "."; every
                ' later one repeats the closing markup.
                Kue = Replace(Kue, "?", "?<font color = 'black'></b>")
                Kue = Replace(Kue, ".", ".<font color = 'black'></b>")
            Catch ex As Exception
                'si ça donne une erreur, c'est que c'était vide de toutes manières
            End Try
        Else
            'il n'y avait pas de résultat d'entré non plus
            resultat = ""
        End If
        Ligne = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(341, Ligne)
            ' The icon links back to the '#menu' anchor; its image path is the value the call
            ' above put in Ligne.
            Dim Titre As String = "<a name = 'KUE'>" _
                                & "<a href = '#menu'>" _
                                & "<img alt = 'Kuen, Encyclopédie des Difficultés Bibliques' src='" & Ligne & "' width='38' height='57' border = '0' />" _
                                & "</a>" _
                                & "<b><font size = '4'>  Kuen, Encyclopédie des Difficultés Bibliques</font><font face = 'Gentium' size = '3'></b> "
            ' resultat is "x" whenever text was found, even if the formatting above failed part
            ' way.
            If resultat = "" Then
                Kue = "<br>Aucune entrée."
            End If
            Kue = Titre & "<br><font face= 'Gentium' size = '3'>" & Kue
            Dim StreamToAnalyse As String = ""
            Try
                ' A failure here is ignored so the section is still saved as built.
                Scripturize(Kue)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(342, StreamToAnalyse)
            EnregistreCeDocument(Kue, StreamToAnalyse)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub
    Private Sub Ajouter_ALF(ByVal mot As String)
        Dim chemin_des_references As String = ""
        Dim verset As String = Mid$(mot, InStr(mot, ":") + 1, mot.Length)
        fctNavigationGenerale.EmplacementDuFichier(343, chemin_des_references)
        Dim FReferences As New IO.StreamReader(chemin_des_references)
        Dim Ligne As String = ""
        ' Mot2 is "@" plus mot up to and including ":", e.g. "@Xyz 5:", so every header line
        ' containing it starts a search of its verse notes.
        Dim Mot2 As String = "@" & Mid$(mot, 1, InStr(mot, ":"))

        Dim resultat As String = ""
        Dim ALF As String = ""
        Dim ALF_original As String = ""
        Try

            Do While FReferences.Peek <> -1
                Ligne = FReferences.ReadLine
                'est-ce le mot que je cherche
                If InStr(Ligne, Mot2) <> 0 Then
                    Do
                        Ligne = FReferences.ReadLine
                        If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Do
                        ALF_original = ALF_original & vbNewLine & Ligne
                        ' The line must start with "N. " or "N.] ", where N is the verse. With
                        ' verset "1", "1. text" and "1.] text" pass but "11. text" does not. A
                        ' line that doesn't match moves on to the next line of the chapter.
                        If Strings.Left(Ligne, verset.Length + 2) <> verset & ". " And Strings.Left(Ligne, verset.Length + 3) <> verset & ".] " Then GoTo suivant
                        If InStr(Ligne, "]") <> 0 Then Ligne = "<font color = 'green'><b>" & Ligne
                        Ligne = Replace(Ligne, "]", "]</b><font color = 'black'>")
                        ' Each match restarts ALF, so only the last matching note in the chapter
                        ' is kept.
                        ALF = Ligne
                        Do
                            Ligne = FReferences.ReadLine
                            If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Do
                            ' A line starting with a digit is the next note. The body stops there
                            ' and scanning resumes with the line after it, so that digit line is
                            ' never tested itself.
                            If IsNumeric(Strings.Left(Ligne, 1)) Then GoTo suivant
                            If InStr(Ligne, "]") <> 0 Then Ligne = "<font color = 'green'><b>" & Ligne
                            Ligne = Replace(Ligne, "]", "]</b><font color = 'black'>")
                            ALF = ALF & vbNewLine & Ligne
                        Loop
                        Exit Do
suivant:
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        FReferences.Close()
        If ALF <> "" Then
            resultat = "x"
            '=========================================================
            'J'ajoute ici ce qu'il y a dans le fichier des références
            'On essaie de rendre le tout beau un peu            
            Try
                ALF = "<font color = 'blue'>" & ALF
                ' This is a second pass on "]". Each lemma already ends "]</b><font color =
                ' 'black'>", and it gains one more black tag straight after the bracket.
                ALF = Replace(ALF, "]", "]<font color = 'black'>")
                If InStr(ALF, "@") <> 0 Then
                    ALF = Mid(ALF, 1, InStr(ALF, "@") - 3)
                End If
                ALF = Replace(ALF, vbNewLine, vbNewLine & "<br>")
                ALF = Replace(ALF, "(", "(<font color = 'blue'>")
                ALF = Replace(ALF, ")", "<font color = 'black'>)")
                ALF = Trim(ALF)
            Catch ex As Exception
                'si ça donne une erreur, c'est que c'était vide de toutes manières
            End Try
        Else
            resultat = ""
        End If
        '=========================================================

        Ligne = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(345, Ligne)
            Dim Titre As String = "<a name = 'ALF'>" _
                                & "<a href = '#menu'>" _
                                & "<img alt = 'Alford, The Greek Testament' src='" & Ligne & "' width='38' height='57' border = '0' />" _
                                & "</a>" _
                                & "<b><font size = '4'>  Alford, The Greek Testament</font><font face = 'Gentium' size = '3'></b> "
            If resultat = "" Then
                ALF = "<br>Aucune entrée."
            End If
            ALF = Titre & "<br><font face= 'Gentium' size = '3'>" & ALF
            Dim StreamToAnalyse As String = ""
            fctNavigationGenerale.EmplacementDuFichier(344, StreamToAnalyse)
            EnregistreCeDocument(ALF, StreamToAnalyse)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Ajouter_OWEN(ByVal passage As String)
        Dim chemin_des_references As String = ""
        Dim verset As String = Mid$(passage, InStr(passage, ":") + 1, passage.Length)
        fctNavigationGenerale.EmplacementDuFichier(640, chemin_des_references)
        Dim FReferences As New IO.StreamReader(chemin_des_references)
        Dim Ligne As String = ""

        '=======================================
        'Comme j'ai des portées, 
        'je va commencer par voir si j'ai un résultat 
        'semblable dans le fichier de références

        'J'ai un résultat semblable. 
        'Je vais dire que j'ai trouvé un verset qui est dans une portée de Owen
        'Maintenant, je vais voir si le verset que j'ai trouvé _
        'est dans la portée qui m'a donné une suggestion.
        '=======================================
        'Je commence par pointer la ligne avec ce mot dans la commentaire de Owen
        Dim Mot2 As String = "@Hebrews " & frmMain.txtChapitre.Text & ":" & _
            frmMain.txtVerset.Text
        ' The header comes from the main form's chapter and verse boxes, not from passage. It is
        ' compared with the whole line, so "@Hebrews 1:1" does not match "@Hebrews 1:10". Trim
        ' removes edge spaces so the equality can still hold.
        Mot2 = Trim(Mot2)
        Dim resultat As String = ""
        Dim Owen As String = ""
        Try

            Do While FReferences.Peek <> -1
                Ligne = FReferences.ReadLine
                'est-ce le mot que je cherche
                If Ligne = Mot2 Then
                    Do
                        Ligne = FReferences.ReadLine
                        If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Do
                        Owen = Owen & vbNewLine & Ligne
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log("frmReferences_Ajouter_OWEN : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        FReferences.Close()
        'est-ce que ma variable d'entrée est vide
        If Owen <> "" Then
            resultat = "x"
            '=========================================================
            'J'ajoute ici ce qu'il y a dans le fichier des références
            'On essaie de rendre le tout beau un peu
            Try
                ' "]" is marked twice, here and after "[" below, so "[a]" ends as "[<font color =
                ' 'green'>a<font color = 'black'>]<font color = 'black'>".
                Owen = Replace(Owen, "]", "]<font color = 'black'>")
                If InStr(Owen, "@") <> 0 Then
                    Owen = Mid(Owen, 1, InStr(Owen, "@") - 3)
                End If
                Owen = Replace(Owen, vbNewLine, vbNewLine & "<br>")
                Owen = Replace(Owen, "[", "[<font color = 'green'>")
                Owen = Replace(Owen, "]", "<font color = 'black'>]")
                Owen = Replace(Owen, "(", "(<font color = 'blue'>")
                Owen = Replace(Owen, ")", "<font color = 'black'>)")
                Owen = Trim(Owen)
            Catch ex As Exception
                'si ça donne une erreur, c'est que c'était vide de toutes manières
            End Try
        Else
            resultat = ""
        End If
        '=========================================================

        Ligne = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(641, Ligne)
            Dim Titre As String = "<a name = 'OWE'>" _
                                & "<a href = '#menu'>" _
                                & "<img alt = 'Owen, Commentary on the Epistle to the Hebrews' src = '" & Ligne & "' width='38' height='57' border = '0' />" _
                                & "</a>" _
                                & "<b><font size = '4'>  Owen, Commentary on the Epistle to the Hebrews (6 vol.)</font><font face = 'Gentium' size = '3'></b> "
            If resultat = "" Then
                Owen = "<br>Aucune entrée."
            End If
            Owen = Titre & "<br><font face= 'Gentium' size = '3'>" & Owen
            Dim Document As String = ""
            Try
                Scripturize(Owen)
            Catch ex As Exception
            End Try
            fctNavigationGenerale.EmplacementDuFichier(642, Document)
            EnregistreCeDocument(Owen, Document)
        Catch ex As Exception
            BP_Log("frmReferences_Ajouter_OWEN : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub
    Private Sub Ajouter_ICCNT(ByVal mot As String)
        Dim chemin_des_references As String = ""
        Dim verset As String = Mid$(mot, InStr(mot, ":") + 1, mot.Length)
        fctNavigationGenerale.EmplacementDuFichier(346, chemin_des_references)
        Dim FReferences As New IO.StreamReader(chemin_des_references)
        Dim Ligne As String = ""
        Dim Mot2 As String = "@" & Mid$(mot, 1, InStr(mot, ":"))

        Dim resultat As String = ""
        Dim ICCNT As String = ""
        Try

            Do While FReferences.Peek <> -1
                Ligne = FReferences.ReadLine
                'est-ce le mot que je cherche
                If InStr(Ligne, Mot2) <> 0 Then
                    Do
                        Ligne = FReferences.ReadLine
                        If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then Exit Do
                        If Strings.Left(Ligne, verset.Length + 2) <> verset & ". " And Strings.Left(Ligne, verset.Length + 3) <> verset & ".] " Then GoTo suivant '1. is a reference to 11. A mettre avant "1.]"

                        If InStr(Ligne, "]") <> 0 Then Ligne = "<font color = 'green'><b>" & Ligne
                        Ligne = Replace(Ligne, "]", "]</b><font color = 'black'>")
                        ICCNT = Ligne
                        Do
                            Ligne = FReferences.ReadLine
                            If IsNumeric(Strings.Left(Ligne, 1)) Then
                                GoTo suivant
                            ElseIf Ligne = vbNullString Then
                                ' This jump leaves every loop and the Try at once, so no note
                                ' after the first blank line is collected.
                                GoTo suivant2
                            ElseIf InStr(Ligne, "@") <> 0 Then
                                Exit Do
                            ElseIf InStr(Ligne, "]") <> 0 Then
                                Ligne = "<font color = 'green'><b>" & Ligne
                            End If
                            Ligne = Replace(Ligne, "]", "]</b><font color = 'black'>")
                            ICCNT = ICCNT & vbNewLine & Ligne

                        Loop
                        Exit Do
suivant:
                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
suivant2:
        FReferences.Close()
        If ICCNT <> "" Then
            resultat = "x"
            '=========================================================
            'J'ajoute ici ce qu'il y a dans le fichier des références
            'On essaie de rendre le tout beau un peu
            Try
                ICCNT = "<font color = 'blue'>" & ICCNT
                ICCNT = Replace(ICCNT, "]", "]<font color = 'black'>")
                If InStr(ICCNT, "@") <> 0 Then
                    ICCNT = Mid(ICCNT, 1, InStr(ICCNT, "@") - 3)
                End If
                ' Every line starts in black so that a colour left open on one line does not run
                ' into the next.
                ICCNT = Replace(ICCNT, vbNewLine, vbNewLine & "<font color = 'black'><br>")
                ICCNT = Replace(ICCNT, "(", "(<font color = 'blue'>")
                ICCNT = Replace(ICCNT, ")", "<font color = 'black'>)")
                ' Every dot switches back to black, which closes the blue opened at the start of
                ' the text.
                ICCNT = Replace(ICCNT, ".", ".<font color = 'black'>")
                ICCNT = Trim(ICCNT)
            Catch ex As Exception
                'si ça donne une erreur, c'est que c'était vide de toutes manières
            End Try
        Else
            resultat = ""
        End If
        '=========================================================

        Ligne = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(348, Ligne)
            Dim Titre As String = "<a name = 'ICCNT'>" _
                                & "<a href = '#menu'>" _
                                & "<img alt = 'International Critical Commentary, New Testament' src='" & Ligne & "' width='38' height='57' border = '0' />" _
                                & "</a>" _
                                & "<b><font size = '4'>  International Critical Commentary, New Testament</font><font face = 'Gentium' size = '3'></b> "
            If resultat = "" Then
                ICCNT = "<br>Aucune entrée."
            End If
            ' The trailing black tag stops this section's colour from reaching whatever follows
            ' it.
            ICCNT = Titre & "<br><font face= 'Gentium' size = '3'>" & ICCNT & "<font color = 'black'>"
            Dim StreamToAnalyse As String = ""
            fctNavigationGenerale.EmplacementDuFichier(347, StreamToAnalyse)
            EnregistreCeDocument(ICCNT, StreamToAnalyse)
        Catch ex As Exception
        End Try
    End Sub

End Class
