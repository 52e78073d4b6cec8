Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region " Traitement automatique normal = créer les hyperliens de certaines références scripturaires; créer les boîtes déroulantes "

#Region " Ajouter Commentaire de Haldane 'Exposition of Hebrews' "
    ''' <summary>
    ''' Builds the Haldane page for passage, a three-letter book code, a space and chapter:verse. The
    ''' text comes from the block under a header equal to the whole reference, or from the first
    ''' range header in that chapter that covers the verse. It always saves a page.
    ''' </summary>
    Private Sub Ajouter_Haldane(ByVal passage As String)
        'Ok, il y a 4 étapes : 2) Repérer le mot choisi dans le fichier 3) Repérer chaque verset envoyé dde la boîte de réf 4) Envoyer le tout dans une chaîne conteneur et la scripturiser . 5) Repérer l'endroit où on doit inclure ça . 6) Construire la boîte déroulante

        ' --------------------------------------------------------------------------------------'
        '------------- ÉTAPE 2 : Repérer le mot choisi dans le fichier -------------'
        ' --------------------------------------------------------------------------------------'

        ' Où est le fichier?
        Dim Fichier As String = ""
        ' From how the results are used, 851 gives the commentary text, 852 the saved page and 853
        ' the logo. Benson uses 663 to 665 and Fairbairn 750 to 752 in the same roles.
        EmplacementDuFichier(851, Fichier)

        ' Décodons chaque ligne de ce fichier
        Dim s As String = ""
        Dim Livre As String = ""
        Dim CODAbrev As String = ""
        CODAbrev = Mid(passage, 1, 3)
        DecodeAbrev(Livre, CODAbrev) ' Ici, la variable "Livre" n'est plus le livre, mais bien le code abrégé du livre, comme 'JOH' ou '1TH'
        Dim abFR As String = ""
        LivresFRtoEN(Livre, CODAbrev)
        abFR = CODAbrev 'on mémorise ici le code pour le tronquage plus tard.
        ' For passage = "JOH 3:16" with the code staying JOH, Chapitre is "@JOH 3:16". The header line
        ' must hold the whole reference.
        Dim Chapitre As String = "@" & CODAbrev & Mid(passage, 4, passage.Length) 'Attention, ici ce sont des "ABBREVIATIONS STRING" de BP! À l'index 25 de astrLivresBible. ex. 1SA, 2TH, PSA, etc. Ils ne correspondent pas aux codes de la version ENG array.
        ' Coupons maintenant pour ne laisser que le verset
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' With no ':' in passage, InStr gives 0, so the length is -1 and Mid throws ArgumentException,
        ' also outside any Try.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        ' For "JOH 3:16", passage is now "3" and Verset is "@JOH 3:", which is the chapter, not the
        ' verse.
        Dim Verset As String = "@" & CODAbrev & " " & passage & ":" ' Ici, la variable 'Verset' est seulement le verset du mot cliqué, comme 18. 
        Dim Texte As String = ""
        Dim CommentaireHaldane As String = ""

        ' --- On travaille avec le fichier qui fait l'objet des commentaires placés dans un déroulant --- '
        ' Où est le fichier anglais?
        Dim Fichier2 As String = ""
        EmplacementDuFichier(24, Fichier2)
        ' Décodons chaque ligne de ce fichier
        Dim objStreamReader2 As New System.IO.StreamReader(Fichier2)
        ' The same Bible file is read whole on every call, in all three methods, and passed whole
        ' to the range check.
        Dim Bible As String = objStreamReader2.ReadToEnd()
        objStreamReader2.Close()
        Dim objStreamReader As New System.IO.StreamReader(Fichier)


        ' --------------------------------------------------------------------------------------'
        '------------- ÉTAPE 2 : Repérons chaque ligne pertinente -------------'
        ' --------------------------------------------------------------------------------------'
        Dim FoundTheVerse As Boolean = False
        Dim VerseRange As String = ""
        Try
            Do While objStreamReader.Peek <> -1
                s = objStreamReader.ReadLine
                ' Trim removes only spaces, so a header must equal Chapitre exactly apart from
                ' leading and trailing spaces.
                s = Trim(s)
                If s = Chapitre Then
                    ' Va falloir extraire tous les versets jusqu'à la prochaine ligne @XXXX
                    Do
                        s = objStreamReader.ReadLine
                        ' Jumping to Terminus ends the whole search. A whole-reference block wins,
                        ' and no range entry after it is read. In the range branch below, the
                        ' first block that passes the check ends the search the same way.
                        If s Is Nothing OrElse InStr(s, "@") <> 0 Then GoTo Terminus
                        s = Trim(s) 'enlever les espaces avant ou après le verset
                        If s <> "" Then Texte = Texte & vbCrLf & s
                    Loop While True
                End If
                ' Verset stops at the chapter and its colon, so any header in this chapter that
                ' holds a dash is a candidate. VerifSiMonVersetEstDansCeRange decides whether the
                ' clicked verse lies in it.
                If InStr(s, Verset) <> 0 And InStr(s, "-") <> 0 Then ' Seulement si la ligne contient le verset spécifique et un ou deux tirets
                    s = Replace(s, "@", "")
                    ' Va falloir extraire tous les versets jusqu'à la prochaine ligne @XXXX
                    VerseRange = Replace(Chapitre, "@", "")
                    CODAbrev = ""
                    DecodeAbrev(Livre, CODAbrev)
                    ' CODAbrev was overwritten just above, so the kept abFR is what gets replaced.
                    ' The header and VerseRange get the same substitution, so the range check
                    ' compares both in one code set.
                    s = Replace(s, abFR, CODAbrev)
                    VerseRange = Replace(VerseRange, abFR, CODAbrev)
                    frmMain.VerifSiMonVersetEstDansCeRange(s, VerseRange, Bible, FoundTheVerse)
                    If FoundTheVerse Then
                        Do
                            s = objStreamReader.ReadLine
                            If s Is Nothing OrElse InStr(s, "@") <> 0 Then GoTo Terminus
                            s = Trim(s) 'enlever les espaces avant ou après le verset
                            If s <> "" Then Texte = Texte & vbCrLf & s
                        Loop While True
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Going to Terminus keeps whatever was collected before the error, closes the reader,
            ' and still builds and saves the page.
            BP_Log(ex.Message & ex.StackTrace)
            GoTo Terminus
        End Try

Terminus:
        ' On ferme le fichier 
        objStreamReader.Close()

        ' Ici, on met en forme et on envoie vers l'écran.
        If Texte <> "" Then
            ' Le texte a été trouvé. Il n'y a qu'à replacer tout dans le bon ordre.
            CommentaireHaldane = "x"
            '-Haldane
            Try
                Texte = Replace(Texte, "*", "")
                Texte = Replace(Texte, "]", "]<font color = 'black'>")
                If InStr(Texte, "@") Then Texte = Mid(Texte, 1, InStr(Texte, "@") - 3) 'enfin enlever l'apostrophe qui reste à la fin 
                ' Each line was added with a leading vbCrLf, so every line gets a <br>, the first
                ' one too. Trim removes only spaces, so that leading vbCrLf stays. For lines "a"
                ' and "b" the result is vbCrLf & "<br>a" & vbCrLf & "<br>b".
                Texte = Replace(Texte, vbCrLf, vbCrLf & "<br>")
                ' None of the inserted tags holds a parenthesis or an underscore, so the later
                ' replacements leave the markup alone.
                Texte = Replace(Texte, "(", "(<font color = 'blue'>")
                Texte = Replace(Texte, ")", "<font color = 'black'>)")
                Texte = Trim(Texte)
                Texte = Replace(Texte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            CommentaireHaldane = ""
        End If

        ' --- ON TRAITE LA PHRASE CHOISIE --- '
        Dim ImgHaldane As String = ""
        Try
            EmplacementDuFichier(853, ImgHaldane)
            ' This section's anchor name is 'HAL'. The other two use 'BEN' and 'FAC', and each
            ' logo links to '#menu'.
            Dim HaldaneLogo As String = "<a name = 'HAL'><a href = '#menu'><img alt = 'Haldane, Exposition of Hebrews' src='" & ImgHaldane & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Haldane, Exposition of Hebrews</font><font face = 'Gentium' size = '3'></b> "


            ' A page is saved on every call, found or not, with this placeholder when nothing
            ' matched.
            If CommentaireHaldane = "" Then Texte = "<br>Aucune entrée."
            Texte = HaldaneLogo & "<br><font face= 'Gentium' size = '3'>" & Texte & "</b><font color = 'black'>"


            ' --- On crée maintenant la jolie fenêtre HTML ---'

            ' Quel est le fichier html choisi pour aller héberger ce commentaire?
            Dim Fichier1 As String = ""
            Try
                ' A failure in Scripturize is swallowed, so the page is still saved, only without
                ' scripture links.
                Scripturize(Texte)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(852, Fichier1)

            EnregistreCeDocument(Texte, Fichier1)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Haldane : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
#End Region

#Region " Ajouter Commentaire de Joseph Benson 'BENSON' "
    ''' <summary>
    ''' Same as Ajouter_Haldane, except that the whole-reference block also stops at a line that
    ''' looks like a verse reference, and the scan then goes on.
    ''' </summary>
    Private Sub Ajouter_Benson(ByVal passage As String)
        'Ok, il y a 4 étapes : 2) Repérer le mot choisi dans le fichier 3) Repérer chaque verset envoyé dde la boîte de réf 4) Envoyer le tout dans une chaîne conteneur et la scripturiser . 5) Repérer l'endroit où on doit inclure ça . 6) Construire la boîte déroulante

        ' --------------------------------------------------------------------------------------'
        '------------- ÉTAPE 2 : Repérer le mot choisi dans le fichier -------------'
        ' --------------------------------------------------------------------------------------'

        ' Où est le fichier?
        Dim Fichier As String = ""
        EmplacementDuFichier(663, Fichier)

        ' Décodons chaque ligne de ce fichier
        Dim s As String = ""
        Dim Livre As String = ""
        Dim CODAbrev As String = ""
        CODAbrev = Mid(passage, 1, 3)
        DecodeAbrev(Livre, CODAbrev) ' Ici, la variable "Livre" n'est plus le livre, mais bien le code abrégé du livre, comme 'JOH' ou '1TH'
        Dim abFR As String = ""
        LivresFRtoEN(Livre, CODAbrev)
        abFR = CODAbrev 'on mémorise ici le code pour le tronquage plus tard.
        Dim Chapitre As String = "@" & CODAbrev & Mid(passage, 4, passage.Length) 'Attention, ici ce sont des "ABBREVIATIONS STRING" de BP! À l'index 25 de astrLivresBible. ex. 1SA, 2TH, PSA, etc. Ils ne correspondent pas aux codes de la version ENG array.
        ' Coupons maintenant pour ne laisser que le verset
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim Verset As String = "@" & CODAbrev & " " & passage & ":" ' Ici, la variable 'Verset' est seulement le verset du mot cliqué, comme 18. 
        Dim Texte As String = ""
        Dim CommentaireBenson As String = ""

        ' --- On travaille avec le fichier qui fait l'objet des commentaires placés dans un déroulant --- '
        ' Où est le fichier anglais?
        Dim Fichier2 As String = ""
        EmplacementDuFichier(24, Fichier2)
        ' Décodons chaque ligne de ce fichier
        Dim objStreamReader2 As New System.IO.StreamReader(Fichier2)
        Dim Bible As String = objStreamReader2.ReadToEnd()
        objStreamReader2.Close()
        Dim objStreamReader As New System.IO.StreamReader(Fichier)


        ' --------------------------------------------------------------------------------------'
        '------------- ÉTAPE 2 : Repérons chaque ligne pertinente -------------'
        ' --------------------------------------------------------------------------------------'
        Dim FoundTheVerse As Boolean = False
        Dim VerseRange As String = ""
        Try
            Do While objStreamReader.Peek <> -1
                s = objStreamReader.ReadLine
                s = Trim(s)
                If s = Chapitre Then
                    ' Va falloir extraire tous les versets jusqu'à la prochaine ligne @XXXX
                    Do
                        s = objStreamReader.ReadLine
                        If s Is Nothing OrElse InStr(s, "@") <> 0 Then GoTo Terminus
                        ' A non-empty line that ends in a digit and holds a ':' is taken as a
                        ' verse reference. It ends the chapter text without ending the search, and
                        ' in this same pass that line falls through to the range test below.
                        If IsNumeric(Strings.Right(s, 1)) And InStr(s, ":") <> 0 And s <> "" Then Exit Do
                        s = Trim(s) 'enlever les espaces avant ou après le verset
                        If s <> "" Then Texte = Texte & vbCrLf & s
                    Loop While True
                End If
                If InStr(s, Verset) <> 0 And InStr(s, "-") <> 0 Then ' Seulement si la ligne contient le verset spécifique et un ou deux tirets
                    s = Replace(s, "@", "")
                    ' Va falloir extraire tous les versets jusqu'à la prochaine ligne @XXXX
                    VerseRange = Replace(Chapitre, "@", "")
                    CODAbrev = ""
                    DecodeAbrev(Livre, CODAbrev)
                    s = Replace(s, abFR, CODAbrev)
                    VerseRange = Replace(VerseRange, abFR, CODAbrev)
                    frmMain.VerifSiMonVersetEstDansCeRange(s, VerseRange, Bible, FoundTheVerse)
                    If FoundTheVerse Then
                        Do
                            s = objStreamReader.ReadLine
                            If s Is Nothing OrElse InStr(s, "@") <> 0 Then GoTo Terminus
                            s = Trim(s) 'enlever les espaces avant ou après le verset
                            If s <> "" Then Texte = Texte & vbCrLf & s
                        Loop While True
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
            GoTo Terminus
        End Try

Terminus:
        ' On ferme le fichier 
        objStreamReader.Close()

        ' Ici, on met en forme et on envoie vers l'écran.
        If Texte <> "" Then
            ' Le texte a été trouvé. Il n'y a qu'à replacer tout dans le bon ordre.
            CommentaireBenson = "x"
            '-Benson
            Try
                Texte = Replace(Texte, "*", "")
                Texte = Replace(Texte, "]", "]<font color = 'black'>")
                If InStr(Texte, "@") Then Texte = Mid(Texte, 1, InStr(Texte, "@") - 3) 'enfin enlever l'apostrophe qui reste à la fin 
                Texte = Replace(Texte, vbCrLf, vbCrLf & "<br>")
                Texte = Replace(Texte, "(", "(<font color = 'blue'>")
                Texte = Replace(Texte, ")", "<font color = 'black'>)")
                Texte = Trim(Texte)
                Texte = Replace(Texte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            CommentaireBenson = ""
        End If

        ' --- ON TRAITE LA PHRASE CHOISIE --- '
        Dim ImgBenson As String = ""
        Try
            EmplacementDuFichier(665, ImgBenson)
            Dim BensonLogo As String = "<a name = 'BEN'><a href = '#menu'><img alt = 'Joseph Benson, Bible Commentary' src='" & ImgBenson & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Joseph Benson, Bible Commentary</font><font face = 'Gentium' size = '3'></b> "


            If CommentaireBenson = "" Then Texte = "<br>Aucune entrée."
            Texte = BensonLogo & "<br><font face= 'Gentium' size = '3'>" & Texte & "</b><font color = 'black'>"


            ' --- On crée maintenant la jolie fenêtre HTML ---'

            ' Quel est le fichier html choisi pour aller héberger ce commentaire?
            Dim Fichier1 As String = ""
            Try
                Scripturize(Texte)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(664, Fichier1)

            EnregistreCeDocument(Texte, Fichier1)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Benson : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub
#End Region

#Region " Ajouter Commentaire de Fairbairn 'Pastoral Epistles' "
    ''' <summary>
    ''' Same steps as Ajouter_Haldane, but it gathers a chapter introduction into entete and
    ''' collects every matching range, not only the first.
    ''' </summary>
    Private Sub Ajouter_Fairbairn(ByVal passage As String)
        'Ok, il y a 4 étapes : 2) Repérer le mot choisi dans le fichier 3) Repérer chaque verset envoyé dde la boîte de réf 4) Envoyer le tout dans une chaîne conteneur et la scripturiser . 5) Repérer l'endroit où on doit inclure ça . 6) Construire la boîte déroulante

        ' --------------------------------------------------------------------------------------'
        '------------- ÉTAPE 2 : Repérer le mot choisi dans le fichier -------------'
        ' --------------------------------------------------------------------------------------'

        ' Où est le fichier?
        Dim Fichier As String = ""
        EmplacementDuFichier(750, Fichier)

        ' Décodons chaque ligne de ce fichier
        Dim s As String = ""
        Dim Livre As String = ""
        Dim CODAbrev As String = ""
        CODAbrev = Mid(passage, 1, 3)
        DecodeAbrev(Livre, CODAbrev) ' Ici, la variable "Livre" n'est plus le livre, mais bien le code abrégé du livre, comme 'JOH' ou '1TH'
        Dim abFR As String = ""
        LivresFRtoEN(Livre, CODAbrev)
        abFR = CODAbrev 'on mémorise ici le code pour le tronquage plus tard.
        Dim Chapitre As String = "@" & CODAbrev & Mid(passage, 4, passage.Length) 'Attention, ici ce sont des "ABBREVIATIONS STRING" de BP! À l'index 25 de astrLivresBible. ex. 1SA, 2TH, PSA, etc. Ils ne correspondent pas aux codes de la version ENG array.
        ' Coupons maintenant pour ne laisser que le verset
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim Verset As String = "@" & CODAbrev & " " & passage & ":" ' Ici, la variable 'Verset' est seulement le verset du mot cliqué, comme 18. 
        Dim Texte As String = ""
        Dim CommentaireFairbairn As String = ""

        ' --- On travaille avec le fichier qui fait l'objet des commentaires placés dans un déroulant --- '
        ' Où est le fichier anglais?
        Dim Fichier2 As String = ""
        EmplacementDuFichier(24, Fichier2)
        ' Décodons chaque ligne de ce fichier
        Dim objStreamReader2 As New System.IO.StreamReader(Fichier2)
        Dim Bible As String = objStreamReader2.ReadToEnd()
        objStreamReader2.Close()
        Dim objStreamReader As New System.IO.StreamReader(Fichier)


        ' --------------------------------------------------------------------------------------'
        '------------- ÉTAPE 2 : Repérons chaque ligne pertinente -------------'
        ' --------------------------------------------------------------------------------------'
        Dim FoundTheVerse As Boolean = False
        Dim VerseRange As String = ""
        Dim entete As String = "" ' Le fichier Fairbairn a des introductions au chapitre @EZE 5 : ... et se termine par une ligne, le paragraphe de ces lignes doit se retrouver au début de la box
        Try
            Do While objStreamReader.Peek <> -1

                s = objStreamReader.ReadLine
VerifierEntete:
                s = Trim(s)
                ' The Like test also accepts a header with text after the reference, as with the
                ' chapter introduction lines, but not the header of a longer verse number (1:10
                ' for 1:1).
                If s = Chapitre Or (s & " ") Like "*" & Chapitre & "[!0-9]*" Then
                    ' Va falloir extraire tous les versets jusqu'à la prochaine ligne @XXXX
                    Do
                        s = objStreamReader.ReadLine
                        If s Is Nothing OrElse InStr(s, "@") <> 0 Then GoTo Terminus
                        ' This is the same stop rule as in Ajouter_Benson, but the lines before it
                        ' go to entete, not Texte.
                        If IsNumeric(Strings.Right(s, 1)) And InStr(s, ":") <> 0 And s <> "" Then Exit Do
                        s = Trim(s) 'enlever les espaces avant ou après le verset
                        If s <> "" Then entete = entete & vbCrLf & s
                    Loop While True
                End If
                If InStr(s, Verset) <> 0 And InStr(s, "-") <> 0 Then ' Seulement si la ligne contient le verset spécifique et un ou deux tirets
                    s = Replace(s, "@", "")
                    ' Va falloir extraire tous les versets jusqu'à la prochaine ligne @XXXX
                    VerseRange = Replace(Chapitre, "@", "")
                    CODAbrev = ""
                    DecodeAbrev(Livre, CODAbrev)
                    s = Replace(s, abFR, CODAbrev)
                    VerseRange = Replace(VerseRange, abFR, CODAbrev)
                    frmMain.VerifSiMonVersetEstDansCeRange(s, VerseRange, Bible, FoundTheVerse)
                    If FoundTheVerse Then
                        Do
                            s = objStreamReader.ReadLine
                            ' Going back to the heading tests keeps the scan going and tests the heading
                            ' that ends this block, so every range header that passes the check adds
                            ' its block to Texte, in file order.
                            If s Is Nothing OrElse InStr(s, "@") <> 0 Then GoTo VerifierEntete
                            s = Trim(s) 'enlever les espaces avant ou après le verset
                            If s <> "" Then Texte = Texte & vbCrLf & s
                        Loop While True
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
            GoTo Terminus
        End Try

Terminus:
        ' On ferme le fichier 
        objStreamReader.Close()
        ' entete is added only after every range has been read, so the chapter introduction comes
        ' first in the box whatever ranges follow.
        If entete <> "" Then Texte = entete & Texte
        ' Ici, on met en forme et on envoie vers l'écran.
        If Texte <> "" Then
            ' Le texte a été trouvé. Il n'y a qu'à replacer tout dans le bon ordre.
            CommentaireFairbairn = "x"
            '-Fairbairn
            Try
                Texte = Replace(Texte, "*", "")
                Texte = Replace(Texte, "]", "]<font color = 'black'>")
                If InStr(Texte, "@") Then Texte = Mid(Texte, 1, InStr(Texte, "@") - 3) 'enfin enlever l'apostrophe qui reste à la fin 
                Texte = Replace(Texte, vbCrLf, vbCrLf & "<br>")
                Texte = Replace(Texte, "(", "(<font color = 'blue'>")
                Texte = Replace(Texte, ")", "<font color = 'black'>)")
                Texte = Trim(Texte)
                Texte = Replace(Texte, "_", " ")
            Catch ex As Exception
            End Try
        Else
            CommentaireFairbairn = ""
        End If

        ' --- ON TRAITE LA PHRASE CHOISIE --- '
        Dim ImgFairbairn As String = ""
        Try
            EmplacementDuFichier(752, ImgFairbairn)
            Dim FairbairnLogo As String = "<a name = 'FAC'><a href = '#menu'><img alt = 'Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles ' src='" & ImgFairbairn & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles </font><font face = 'Gentium' size = '3'></b> "

            If CommentaireFairbairn = "" Then Texte = "<br>Aucune entrée."
            Texte = FairbairnLogo & "<br><font face= 'Gentium' size = '3'>" & Texte & "</b><font color = 'black'>"


            ' --- On crée maintenant la jolie fenêtre HTML ---'

            ' Quel est le fichier html choisi pour aller héberger ce commentaire?
            Dim Fichier1 As String = ""
            Try
                Scripturize(Texte)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(751, Fichier1)

            EnregistreCeDocument(Texte, Fichier1)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Fairbairn : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub
#End Region



#End Region

End Class
