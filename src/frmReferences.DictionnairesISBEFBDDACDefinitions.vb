' Looks up entries in dictionary text files, using file paths that EmplacementDuFichier resolves
' from numeric ids, and turns the matching article text into HTML. In the files, each article
' starts with a headword line (`@word` in one file, `[[@Headword:...]]` in the others), and the
' article's text runs until the next line containing "@". The Definition_ methods stop at the
' first matching article and hand back an HTML fragment through their ByRef argument. The Ajouter_
' methods collect every article whose headword begins with the search word, build a titled page
' with a logo and save it with EnregistreCeDocument. Each method opens and closes its own reader,
' so the calls need no particular order.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

    ''' <summary>
    ''' Fills def_wat with the first article whose headword line is exactly "@" followed by mot. If
    ''' no such article is found, def_wat keeps whatever value the caller passed in.
    ''' </summary>
    Public Sub Definition_WAT(ByVal mot As String, ByRef def_wat As String)
        Dim chemin_dictionnaire As String = ""
        EmplacementDuFichier(319, chemin_dictionnaire)
        ' The reader is opened before the Try, so an error raised while opening the file goes to
        ' the caller rather than to BP_Log.
        Dim Sr_Dictionnaire As StreamReader = New StreamReader(chemin_dictionnaire)

        Dim sLigne As String = ""
        Dim chaine_recherchee As String = "@" & mot
        Dim mot_trouve As String = ""

        Try
            While (Sr_Dictionnaire.Peek() <> -1)
                sLigne = Sr_Dictionnaire.ReadLine()
                sLigne = Trim(sLigne)
                ' The whole trimmed line must equal the key, case-sensitively: for mot "Abel", the
                ' line "  @Abel " matches, while "@abel" and "@Abel Beth" do not.
                If sLigne = chaine_recherchee Then
                    ' Exit Try leaves both loops at once, so only the first matching article is
                    ' read. Reaching the end of the file also ends the article.
                    While (1)
                        sLigne = Sr_Dictionnaire.ReadLine()
                        If sLigne Is Nothing Then Exit Try
                        sLigne = Trim(sLigne)
                        ' A "@" anywhere in the line, not only at its start, ends the article.
                        If InStr(sLigne, "@") <> 0 Then Exit Try
                        ' Blank lines are skipped, as is a line that repeats the headword ignoring
                        ' case. Each kept line is stored with a line break in front of it.
                        If sLigne <> "" And sLigne.ToLower <> mot.ToLower Then mot_trouve = mot_trouve & vbNewLine & sLigne
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Sr_Dictionnaire.Close()

        ' Worked example: the lines "a" and "b (c)" become "\r\n<br>a\r\n<br>b (<font color =
        ' 'blue'>c<font color = 'black'>)". Trim removes only spaces, so the leading line break
        ' and "<br>" stay.
        If mot_trouve <> "" Then
            'remplit la zone de texte : détail de la définition
            mot_trouve = Replace(mot_trouve, vbNewLine, vbNewLine & "<br>")
            mot_trouve = Replace(mot_trouve, "(", "(<font color = 'blue'>")
            mot_trouve = Replace(mot_trouve, ")", "<font color = 'black'>)")
            mot_trouve = Trim(mot_trouve)
            def_wat = mot_trouve
        End If
    End Sub

    Public Sub Definition_DAC_DCG(ByVal version As String, ByVal mot As String, ByRef def_dac_dcg As String)

        Dim chemin_dictionnaire As String = ""
        ' Any version other than the four listed leaves chemin_dictionnaire as it was before the
        ' reader is opened.
        Select Case version
            Case "DAC"
                EmplacementDuFichier(297, chemin_dictionnaire)
            Case "DCG"
                EmplacementDuFichier(309, chemin_dictionnaire)
            Case "Smith"
                EmplacementDuFichier(306, chemin_dictionnaire)
            Case "Easton"
                EmplacementDuFichier(303, chemin_dictionnaire)
        End Select

        Dim Sr_Dictionnaire As StreamReader = New StreamReader(chemin_dictionnaire)

        Dim sLigne As String = ""
        ' The line only has to contain the full bracketed headword, case-sensitively, so for mot
        ' "Abel" the line "[[@Headword:Abel]]" matches but "[[@Headword:Abela]]" does not.
        Dim chaine_recherchee As String = "[[@Headword:" & mot & "]]"
        Dim mot_trouve As String = ""

        Try
            While (Sr_Dictionnaire.Peek() <> -1)
                sLigne = Sr_Dictionnaire.ReadLine()
                sLigne = Trim(sLigne)
                If InStr(sLigne, chaine_recherchee) <> 0 Then
                    While (1)
                        sLigne = Sr_Dictionnaire.ReadLine()
                        If sLigne Is Nothing Then Exit Try
                        sLigne = Trim(sLigne)
                        If InStr(sLigne, "@") <> 0 Then Exit Try
                        If sLigne <> "" And sLigne.ToLower <> mot.ToLower Then mot_trouve = mot_trouve & vbNewLine & sLigne
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Sr_Dictionnaire.Close()

        If mot_trouve <> "" Then
            'remplit la zone de texte : détail de la définition
            mot_trouve = Replace(mot_trouve, vbNewLine, vbNewLine & "<br>")
            mot_trouve = Replace(mot_trouve, "(", "(<font color = 'blue'>")
            mot_trouve = Replace(mot_trouve, ")", "<font color = 'black'>)")
            mot_trouve = Trim(mot_trouve)
            'Passage correctif 7.3.7.2
            mot_trouve = Replace(mot_trouve, "_", " ")

            'Passage correctif 7.3.7.1
            Try
                ' Any exception from Scripturize is ignored, and def_dac_dcg is still assigned.
                Scripturize(mot_trouve)
            Catch
            End Try

            def_dac_dcg = mot_trouve
        End If

    End Sub


    ''' <summary>
    ''' Same lookup as Definition_DAC_DCG against file id 312, without the underscore replacement or
    ''' the Scripturize step.
    ''' </summary>
    Public Sub Definition_Kitto(ByVal mot As String, ByRef def_kitto As String)

        Dim chemin_dictionnaire As String = ""
        EmplacementDuFichier(312, chemin_dictionnaire)
        Dim Sr_Dictionnaire As StreamReader = New StreamReader(chemin_dictionnaire)

        Dim sLigne As String = ""
        Dim chaine_recherchee As String = "[[@Headword:" & mot & "]]"
        Dim mot_trouve As String = ""

        Try
            While (Sr_Dictionnaire.Peek() <> -1)
                sLigne = Sr_Dictionnaire.ReadLine()
                sLigne = Trim(sLigne)
                If InStr(sLigne, chaine_recherchee) <> 0 Then
                    While (1)
                        sLigne = Sr_Dictionnaire.ReadLine()
                        If sLigne Is Nothing Then Exit Try
                        sLigne = Trim(sLigne)
                        If InStr(sLigne, "@") <> 0 Then Exit Try
                        If sLigne <> "" And sLigne.ToLower <> mot.ToLower Then mot_trouve = mot_trouve & vbNewLine & sLigne
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Sr_Dictionnaire.Close()

        If mot_trouve <> "" Then
            'remplit la zone de texte : détail de la définition
            mot_trouve = Replace(mot_trouve, vbNewLine, vbNewLine & "<br>")
            mot_trouve = Replace(mot_trouve, "(", "(<font color = 'blue'>")
            mot_trouve = Replace(mot_trouve, ")", "<font color = 'black'>)")
            mot_trouve = Trim(mot_trouve)
            def_kitto = mot_trouve
        End If

    End Sub

    ''' <summary>
    ''' Gathers every ISBE article whose headword starts with the uppercased word, writes them as a
    ''' page to the path for id 289, and writes "Aucune entrée." in their place when nothing
    ''' matches.
    ''' </summary>
    Public Sub Ajouter_ISBE(ByVal mot As String)
        Dim chemin_dictionnaire As String = ""
        EmplacementDuFichier(291, chemin_dictionnaire)
        Dim Sr_Dictionnaire As StreamReader = New StreamReader(chemin_dictionnaire)

        Dim ligne As String = ""
        ' There is no closing "]]", so this is a prefix match: "abel" gives "[[@Headword:ABEL",
        ' which also matches "[[@Headword:ABELMEHOLAH]]". An empty mot matches every headword
        ' line.
        Dim chaine_recherchee As String = "[[@Headword:" & mot.ToUpper
        Dim mot_trouve As String = ""
        Dim definition_lue As String = ""
        Dim definition_affichee As String = ""
        Dim motVedette As String = ""

        Try
            While (Sr_Dictionnaire.Peek() <> -1)
                ligne = Sr_Dictionnaire.ReadLine()
                ' After an article, ligne holds the line that ended it, and this condition tests
                ' that line again. A matching headword that directly follows a matching article is
                ' therefore not skipped. At the end of the file ligne is Nothing, InStr returns 0
                ' and the loop ends.
                Do While InStr(ligne, chaine_recherchee) <> 0
                    ' Takes the text between the first ":" and the first "]": "[[@Headword:ABEL]]"
                    ' gives "ABEL]]" and then "ABEL".
                    motVedette = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)
                    motVedette = Mid(motVedette, 1, InStr(motVedette, "]") - 1)
                    While (1)
                        ligne = Sr_Dictionnaire.ReadLine()
                        If ligne Is Nothing Then Exit While
                        'si la ligne commence par "@" ==)> fin de l'article
                        'SINON : ajout de la ligne à la définition
                        If InStr(ligne, "@") <> 0 Then Exit While
                        ' Unlike the Definition_ methods, lines here are neither trimmed nor
                        ' filtered, so blank lines become extra "<br>" breaks.
                        definition_lue = definition_lue & vbNewLine & ligne
                    End While
                    ' Each article is added as a bold headword, then "<br>", then its text.
                    ' definition_lue is cleared afterwards so the next article starts empty.
                    definition_affichee = definition_affichee & vbNewLine & "<b>" & motVedette & "</b><br>" & definition_lue
                    definition_lue = ""

                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Sr_Dictionnaire.Close()

        If definition_affichee <> "" Then
            'remplit la zone de texte : détail de la définition
            mot_trouve = "x"
            definition_affichee = Replace(definition_affichee, vbNewLine, vbNewLine & "<br>")
            definition_affichee = Replace(definition_affichee, "(", "(<font color = 'blue'>")
            definition_affichee = Replace(definition_affichee, ")", "<font color = 'black'>)")
            definition_affichee = Trim(definition_affichee)
            definition_affichee = Replace(definition_affichee, "_", " ")
        Else : mot_trouve = ""
        End If

        Dim chemin_logo As String = ""
        Dim page_web As String = ""
        Try
            EmplacementDuFichier(290, chemin_logo)
            ' Only this page is saved with the link-style header in front of it. Ajouter_FBD and
            ' Ajouter_DAC save page_web alone.
            Dim tete_page_web As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"
            Dim tete_texte As String = "<a name = 'ISBE'><a href = '#menu'><img alt = 'International Standard Encyclopedia' src='" & chemin_logo & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  International Standard Encyclopedia</font><font face = 'Gentium' size = '3'></b> "

            ' When nothing matched, the page still gets written, showing the title and "Aucune
            ' entrée.".
            If mot_trouve = "" Then
                definition_affichee = "<br>Aucune entrée."
            End If
            page_web = tete_texte & "<br><font face= 'Gentium' size = '3'>" & definition_affichee
            Dim chemin_page_web As String = ""
            'Passage correctif 7.3.7.1
            Try
                ' Scripturize runs on the whole page, title included. Any exception it throws is
                ' ignored and the page is still saved.
                Scripturize(page_web)
            Catch
            End Try

            EmplacementDuFichier(289, chemin_page_web)
            ' Any exception while building or saving the page is swallowed by the outer empty
            ' Catch.
            EnregistreCeDocument(tete_page_web & page_web, chemin_page_web)
        Catch
            'le mot n'est pas dans l'ISBE'
        End Try
    End Sub

    ''' <summary>
    ''' Fills isbe_html with the first ISBE article whose headword starts with the uppercased word,
    ''' using the same prefix match as Ajouter_ISBE. It skips blank lines and does not trim them.
    ''' isbe_html stays unchanged when the article has no text.
    ''' </summary>
    Public Sub Definition_ISBE(ByVal mot As String, ByRef isbe_html As String)
        Dim chemin_dictionnaire As String = ""
        EmplacementDuFichier(291, chemin_dictionnaire)
        Dim Sr_Dictionnaire As StreamReader = New StreamReader(chemin_dictionnaire)

        Dim ligne As String = ""
        Dim chaine_recherchee As String = "[[@Headword:" & mot.ToUpper
        Dim mot_trouve As String = ""

        Try
            While (Sr_Dictionnaire.Peek() <> -1)
                ligne = Sr_Dictionnaire.ReadLine()
                If InStr(ligne, chaine_recherchee) <> 0 Then
                    While (1)
                        ligne = Sr_Dictionnaire.ReadLine()
                        If ligne Is Nothing Then Exit Try
                        'si la ligne commence par "@" ==)> fin de l'article
                        'SINON : ajout de la ligne à la définition
                        If InStr(ligne, "@") <> 0 Then Exit Try
                        ' Empty lines are dropped, but lines are not trimmed, so a line holding
                        ' only spaces is kept.
                        If ligne <> "" Then mot_trouve = mot_trouve & vbNewLine & ligne
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Sr_Dictionnaire.Close()

        If mot_trouve <> "" Then
            'remplit la zone de texte : détail de la définition
            mot_trouve = Replace(mot_trouve, vbNewLine, vbNewLine & "<br>")
            mot_trouve = Replace(mot_trouve, "(", "(<font color = 'blue'>")
            mot_trouve = Replace(mot_trouve, ")", "<font color = 'black'>)")
            mot_trouve = Trim(mot_trouve)


            ' This runs after the line breaks have become "<br>". It collapses a run of three
            ' "<br>" separated by line breaks into a single "<br>".
            mot_trouve = Replace(mot_trouve, "<br>" & vbNewLine & "<br>" & vbNewLine & "<br>", "<br>")

            ' Starting at character 7 drops the first six characters, which are the leading
            ' two-character line break plus "<br>": "\r\n<br>Text" becomes "Text".
            mot_trouve = Mid(mot_trouve, 7)
        End If

        'On ne persentera l'article que s'il contient quelque chose.
        If mot_trouve <> "" Then isbe_html = "<font face = 'Gentium' size = '3'><b><font color = 'blue'>" & mot.ToUpper & "</b><font color = 'black'><p align = 'justify'>" & mot_trouve
    End Sub

    ''' <summary>
    ''' Same page building as Ajouter_ISBE, but for file id 294, with logo id 293 and output id 292.
    ''' Matching here uses the capitalised word instead of the uppercased one.
    ''' </summary>
    Private Sub Ajouter_FBD(ByVal mot As String)
        Dim chemin_dictionnaire As String = ""
        EmplacementDuFichier(294, chemin_dictionnaire)
        Dim Sr_Dictionnaire As StreamReader = New StreamReader(chemin_dictionnaire)

        Dim ligne As String = ""
        ' The search word is capitalised: "aBEL" gives "[[@Headword:Abel". It is still a prefix
        ' match, and an empty mot matches every headword line.
        Dim chaine_recherchee As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim mot_trouve As String = ""
        Dim definition_lue As String = ""
        Dim definition_affichee As String = ""
        Dim motVedette As String = ""

        Try
            While (Sr_Dictionnaire.Peek() <> -1)
                ligne = Sr_Dictionnaire.ReadLine()
                Do While InStr(ligne, chaine_recherchee) <> 0
                    motVedette = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)
                    motVedette = Mid(motVedette, 1, InStr(motVedette, "]") - 1)
                    While (1)
                        ligne = Sr_Dictionnaire.ReadLine()
                        If ligne Is Nothing Then Exit While
                        'si la ligne commence par "@" ==)> fin de l'article
                        'SINON : ajout de la ligne à la définition
                        If InStr(ligne, "@") <> 0 Then Exit While
                        definition_lue = definition_lue & vbNewLine & ligne
                    End While
                    definition_affichee = definition_affichee & vbNewLine & "<b>" & motVedette & "</b><br>" & definition_lue
                    definition_lue = ""

                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Sr_Dictionnaire.Close()

        If definition_affichee <> "" Then
            'remplit la zone de texte : détail de la définition
            mot_trouve = "x"
            definition_affichee = Replace(definition_affichee, vbNewLine, vbNewLine & "<br>")
            definition_affichee = Replace(definition_affichee, "(", "(<font color = 'blue'>")
            definition_affichee = Replace(definition_affichee, ")", "<font color = 'black'>)")
            definition_affichee = Trim(definition_affichee)
            definition_affichee = Replace(definition_affichee, "_", " ")
        Else : mot_trouve = ""
        End If

        Dim chemin_logo As String = ""
        Dim page_web As String = ""
        Try
            EmplacementDuFichier(293, chemin_logo)
            Dim tete_texte As String = "<a name = 'FBD'><a href = '#menu'><img alt = 'Fausset Bible Dictionary' src='" & chemin_logo & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Fausset Bible Dictionary</font><font face = 'Gentium' size = '3'></b> "

            If mot_trouve = "" Then
                definition_affichee = "<br>Aucune entrée."
            End If
            page_web = tete_texte & "<br><font face= 'Gentium' size = '3'>" & definition_affichee
            Dim chemin_page_web As String = ""
            'Passage correctif 7.3.7.1
            Try
                Scripturize(page_web)
            Catch
            End Try

            EmplacementDuFichier(292, chemin_page_web)
            ' The page is saved without the style header that Ajouter_ISBE adds.
            EnregistreCeDocument(page_web, chemin_page_web)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Reads the first FBD article whose headword starts with the capitalised word, using the same
    ''' prefix key as Ajouter_FBD. Blank lines are dropped and lines are not trimmed.
    ''' </summary>
    Public Sub Definition_FBD(ByVal mot As String, ByRef def_fbd As String)
        Dim chemin_dictionnaire As String = ""
        EmplacementDuFichier(294, chemin_dictionnaire)
        Dim Sr_Dictionnaire As StreamReader = New StreamReader(chemin_dictionnaire)

        Dim ligne As String = ""
        Dim chaine_recherchee As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim mot_trouve As String = ""
        Dim motVedette As String = ""

        Try
            While (Sr_Dictionnaire.Peek() <> -1)
                ligne = Sr_Dictionnaire.ReadLine()
                If InStr(ligne, chaine_recherchee) <> 0 Then
                    motVedette = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)
                    motVedette = Mid(motVedette, 1, InStr(motVedette, "]") - 1)
                    While (1)
                        ligne = Sr_Dictionnaire.ReadLine()
                        If ligne Is Nothing Then Exit Try
                        'si la ligne commence par "@" ==)> fin de l'article
                        'SINON : ajout de la ligne à la définition
                        If InStr(ligne, "@") <> 0 Then Exit Try
                        If ligne <> "" Then mot_trouve = mot_trouve & vbNewLine & ligne
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Sr_Dictionnaire.Close()

        If mot_trouve <> "" Then
            'remplit la zone de texte : détail de la définition
            mot_trouve = Replace(mot_trouve, vbNewLine, vbNewLine & "<br>")
            mot_trouve = Replace(mot_trouve, "(", "(<font color = 'blue'>")
            mot_trouve = Replace(mot_trouve, ")", "<font color = 'black'>)")
            mot_trouve = Trim(mot_trouve)

        End If
        ' def_fbd is always assigned. When nothing matched, it receives only the "<br>" and font
        ' opening, with no article text.
        def_fbd = "<br><font face= 'Gentium' size = '3'>" & mot_trouve

    End Sub

    ''' <summary>
    ''' Same page building as Ajouter_FBD, reading file id 297, which is the "DAC" file in
    ''' Definition_DAC_DCG, with logo id 296 and output id 295.
    ''' </summary>
    Private Sub Ajouter_DAC(ByVal mot As String)
        Dim chemin_dictionnaire As String = ""
        EmplacementDuFichier(297, chemin_dictionnaire)
        Dim Sr_Dictionnaire As StreamReader = New StreamReader(chemin_dictionnaire)

        Dim ligne As String = ""
        Dim chaine_recherchee As String = "[[@Headword:" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower
        Dim mot_trouve As String = ""
        Dim definition_lue As String = ""
        Dim definition_affichee As String = ""
        Dim motVedette As String = ""

        Try
            While (Sr_Dictionnaire.Peek() <> -1)
                ligne = Sr_Dictionnaire.ReadLine()
                Do While InStr(ligne, chaine_recherchee) <> 0
                    motVedette = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)
                    motVedette = Mid(motVedette, 1, InStr(motVedette, "]") - 1)
                    While (1)
                        ligne = Sr_Dictionnaire.ReadLine()
                        If ligne Is Nothing Then Exit While
                        'si la ligne commence par "@" ==)> fin de l'article
                        'SINON : ajout de la ligne à la définition
                        If InStr(ligne, "@") <> 0 Then Exit While
                        definition_lue = definition_lue & vbNewLine & ligne
                    End While
                    definition_affichee = definition_affichee & vbNewLine & "<b>" & motVedette & "</b><br>" & definition_lue
                    definition_lue = ""

                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        Sr_Dictionnaire.Close()

        If definition_affichee <> "" Then
            'remplit la zone de texte : détail de la définition
            mot_trouve = "x"
            definition_affichee = Replace(definition_affichee, vbNewLine, vbNewLine & "<br>")
            definition_affichee = Replace(definition_affichee, "(", "(<font color = 'blue'>")
            definition_affichee = Replace(definition_affichee, ")", "<font color = 'black'>)")
            definition_affichee = Trim(definition_affichee)
            definition_affichee = Replace(definition_affichee, "_", " ")
        Else : mot_trouve = ""
        End If

        Dim chemin_logo As String = ""
        Dim page_web As String = ""
        Try
            EmplacementDuFichier(296, chemin_logo)
            Dim tete_texte As String = "<a name = 'DAC'><a href = '#menu'><img alt = 'Hastings Dictionary of the Apostolic Church' src='" & chemin_logo & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hastings Dictionary of the Apostolic Church</font><font face = 'Gentium' size = '3'></b> "

            If mot_trouve = "" Then
                definition_affichee = "<br>Aucune entrée."
            End If
            page_web = tete_texte & "<br><font face= 'Gentium' size = '3'>" & definition_affichee
            Dim chemin_page_web As String = ""
            'Passage correctif 7.3.7.1
            Try
                Scripturize(page_web)
            Catch
            End Try

            EmplacementDuFichier(295, chemin_page_web)
            ' As in Ajouter_FBD, the page is saved without a style header, and errors from
            ' building or saving it are swallowed.
            EnregistreCeDocument(page_web, chemin_page_web)
        Catch
        End Try
    End Sub

End Class
