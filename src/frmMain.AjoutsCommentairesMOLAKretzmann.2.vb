Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the Whedon entry for the chapter or verse range in mot, formats it as HTML under a
    ''' heading and an image, and writes it to a file. An empty result becomes "Aucune entrée."
    ''' rather than being skipped.
    ''' </summary>
    Private Sub Ajouter_Whedon_Threading(ByVal mot As String)
        'Ce programme recherche le mot donné en paramètre
        'dans le commentaire de Whedon, en ajoutant une ligne un haut
        Dim cheminABBV As String = ""
        Call EmplacementDuFichier(693, cheminABBV) 'nom doc abréviations table
        Dim lecteurDeFichiers As New StreamReader(cheminABBV) 'abréviations
        Dim ligneDuFichier As String = ""
        Dim abbrev As String = "" 'Abrev : "Ecc_1:1
        Dim book As String = Mid(mot, 1, 3)
        Call DecodeAbrev(abbrev, book)  'Ecc 1:1
        Dim sMainBook As String = ""
        Call LivresFRtoEN(abbrev, book)
        sMainBook = book
        ' The header line must equal "@", then the translated book, then everything in mot after
        ' its first three characters. For example, mot "Ecc 4:1b" gives "@" & book & " 4:1b".
        Dim sChapter As String = "@" & book & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        'ex. : Ecc 4:1b
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        'ex. : 4
        Dim sVerse As String = "@" & book & " " & mot & ":"
        Dim bEntreeExiste As String = ""
        Dim sCommentaire As String = ""

        'On trouve le commentaire
        'IL FAUT EXTRAIRE DU TROU NOIR LES TEXTES BIBLIQUES DANS LA LANGUE ORIGINALE
        Dim aideHebreu As String = ""
        Call EmplacementDuFichier(24, aideHebreu) 'nom doc hebreu online
        Dim lecteurAideHebreu As New StreamReader(aideHebreu)
        ' The whole file is held in memory for each call, because every range header found is
        ' checked against it.
        Dim DocBibleHebreu As String = lecteurAideHebreu.ReadToEnd
        lecteurAideHebreu.Close()

        Dim bPremierMatch As Boolean = False
        Dim sChapPremierMatch As String = ""
        Try
            Do While lecteurDeFichiers.Peek <> -1
                ligneDuFichier = lecteurDeFichiers.ReadLine
                ligneDuFichier = Trim(ligneDuFichier)
                ' The comparison is exact and happens after Trim, so spacing or case that differs
                ' from sChapter never matches.
                If ligneDuFichier = sChapter Then 'il trouve le match
                    'maintenant boucler pour enlever les lignes de commentaires non-utiles
                    Do While True
                        ligneDuFichier = lecteurDeFichiers.ReadLine  'On lit la prochaine ligne
                        ' ReadLine returns Nothing at end of file. That ends the search with
                        ' whatever text was collected so far.
                        If ligneDuFichier Is Nothing Then Exit Try 'Fin du fichier
                        If InStr(ligneDuFichier, "@") <> 0 Then  'On devrait trouver une @ bible à la place de numéro de verset!
                            ' Exit Try skips the rest of the search and resumes after End Try, so
                            ' the reader is still closed. Only the first chapter match or the
                            ' first matching range is ever collected.
                            Exit Try
                        ElseIf IsNumeric(Strings.Right(ligneDuFichier, 1)) And InStr(ligneDuFichier, ":") <> 0 And ligneDuFichier <> "" Then
                            Exit Do
                        Else
                            ligneDuFichier = Trim(ligneDuFichier)
                            If ligneDuFichier <> "" Then sCommentaire = sCommentaire & vbCrLf & ligneDuFichier
                        End If
                    Loop
                End If
                ' A range header needs both the chapter prefix and a dash. The line left over from
                ' the loop above also passes through this test.
                If InStr(ligneDuFichier, sVerse) <> 0 And InStr(ligneDuFichier, "-") <> 0 Then  'Il y A un tiret, cela peut être un range de versets
                    ligneDuFichier = Replace(ligneDuFichier, "@", "")
                    sChapPremierMatch = Replace(sChapter, "@", "")

                    ' book is cleared and DecodeAbrev is called again, so it no longer holds the
                    ' LivresFRtoEN result. Both the range line and the chapter reference then get
                    ' the same case-sensitive swap of sMainBook, so they reach the range check in
                    ' the same naming.
                    book = ""
                    Call DecodeAbrev(abbrev, book) 'Ecc
                    ligneDuFichier = Replace(ligneDuFichier, sMainBook, book, 1, -1, vbBinaryCompare)
                    sChapPremierMatch = Replace(sChapPremierMatch, sMainBook, book, 1, -1, vbBinaryCompare)

                    Call VerifSiMonVersetEstDansCeRange(ligneDuFichier, sChapPremierMatch, DocBibleHebreu, bPremierMatch)
                    If bPremierMatch = True Then
                        'On continue à copier la définition jusqu'à ce qu'il y ait fin de fichier ou @
                        Do While True
                            ligneDuFichier = lecteurDeFichiers.ReadLine  'On lit la prochaine ligne
                            If ligneDuFichier Is Nothing Then Exit Try 'Fin du fichier
                            If InStr(ligneDuFichier, "@") <> 0 Then  'On devrait trouver une @ bible à la place de numéro de verset!
                                Exit Try
                            Else
                                ligneDuFichier = Trim(ligneDuFichier)
                                If ligneDuFichier <> "" Then sCommentaire = sCommentaire & vbCrLf & ligneDuFichier
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            Call BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        lecteurDeFichiers.Close()

        If sCommentaire <> "" Then
            ' The flag is a string: "x" when text was collected, "" otherwise.
            bEntreeExiste = "x"
            Try
                sCommentaire = Replace(sCommentaire, "*", "")
                ' Text after "]" is reset to black before the line breaks and parentheses are
                ' turned into HTML.
                sCommentaire = Replace(sCommentaire, "]", "]<font color = 'black'>")
                If InStr(sCommentaire, "@") <> 0 Then
                    ' InStr gives the 1-based position p of the first "@", and Mid keeps p - 3
                    ' characters, so the "@" and the two characters before it (a vbCrLf) are
                    ' dropped. For example, with "@" at position 10, 7 characters remain. The text
                    ' always starts with vbCrLf, so p is at least 3 and the length is never
                    ' negative.
                    sCommentaire = Mid(sCommentaire, 1, InStr(sCommentaire, "@") - 3) ' L'article suivant commence 2 lignes avant la @
                End If
                sCommentaire = Replace(sCommentaire, vbCrLf, vbCrLf & "<br>")
                ' Each "(" opens blue and each ")" resets to black. An unmatched parenthesis
                ' leaves the colour open until the closing reset appended below.
                sCommentaire = Replace(sCommentaire, "(", "(<font color = 'blue'>")
                sCommentaire = Replace(sCommentaire, ")", "<font color = 'black'>)")
                ' Trim removes spaces only, so the leading vbCrLf & "<br>" stays at the start of
                ' the text.
                sCommentaire = Trim(sCommentaire)
                sCommentaire = Replace(sCommentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            bEntreeExiste = ""
        End If

        'Il faut trouver l'image wheat
        Dim cheminImage As String = ""
        Try
            Call EmplacementDuFichier(695, cheminImage) 'nom cheminImage
            ' The anchor name lets the page jump to this section, and the image link returns to
            ' '#menu'. Each commentary uses its own anchor name.
            Dim sEntete As String = "<a name = 'WHE'><a href = '#menu'><img alt = 'Whedon, Commentary on the Old and New Testaments (14 vol.)' src='" & cheminImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Whedon, Commentary on the Old and New Testaments (14 vol.)</font><font face = 'Gentium' size = '3'></b> "
            ' With no entry, the header is still written, so the page always gets a section for
            ' this commentary.
            If bEntreeExiste = "" Then sCommentaire = "<br>Aucune entrée." 'Pas de commentaire dans Whedon

            ' The closing tags reset the bold and the colour, so the next section written to the
            ' page starts plain.
            sCommentaire = sEntete & "<br><font face= 'Gentium' size = '3'>" & sCommentaire & "</b><font color = 'black'>" 'On remet taille de caractère

            Dim cheminEcrire As String = ""
            Try
                ' A failure here is ignored, and the text is written as it stands.
                Call Scripturize_Threading(sCommentaire) 'On vérifie la syntaxe
            Catch ex As Exception

            End Try

            ' Each commentary writes to its own location key, so the three sections do not
            ' overwrite one another.
            Call EmplacementDuFichier(694, cheminEcrire) 'fichier temporaire IIS7
            Call EnregistreCeDocument(sCommentaire, cheminEcrire)

        Catch ex As Exception
            Call BP_Log("frmMain.Ajouter_Whedon_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as Ajouter_Whedon_Threading, using the MOL keys for the source, image and output.
    ''' Key 24 is shared.
    ''' </summary>
    Private Sub Ajouter_MOL_Threading(ByVal mot As String)
        'Ce programme recherche le mot donné en paramètre
        'dans le commentaire de MOL, en ajoutant une ligne un haut
        Dim cheminABBV As String = ""
        Call EmplacementDuFichier(699, cheminABBV) 'nom doc abréviations table
        Dim lecteurDeFichiers As New StreamReader(cheminABBV) 'abréviations
        Dim ligneDuFichier As String = ""
        Dim abbrev As String = "" 'Abrev : "Ecc_1:1
        Dim book As String = Mid(mot, 1, 3)
        Call DecodeAbrev(abbrev, book)  'Ecc 1:1
        Dim sMainBook As String = ""
        Call LivresFRtoEN(abbrev, book)
        sMainBook = book
        Dim sChapter As String = "@" & book & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        'ex. : Ecc 4:1b
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        'ex. : 4
        Dim sVerse As String = "@" & book & " " & mot & ":"
        Dim bEntreeExiste As String = ""
        Dim sCommentaire As String = ""

        'On trouve le commentaire
        'IL FAUT EXTRAIRE DU TROU NOIR LES TEXTES BIBLIQUES DANS LA LANGUE ORIGINALE
        Dim aideHebreu As String = ""
        Call EmplacementDuFichier(24, aideHebreu) 'nom doc hebreu online
        Dim lecteurAideHebreu As New StreamReader(aideHebreu)
        Dim DocBibleHebreu As String = lecteurAideHebreu.ReadToEnd
        lecteurAideHebreu.Close()

        Dim bPremierMatch As Boolean = False
        Dim sChapPremierMatch As String = ""
        Try
            Do While lecteurDeFichiers.Peek <> -1
                ligneDuFichier = lecteurDeFichiers.ReadLine
                ligneDuFichier = Trim(ligneDuFichier)
                If ligneDuFichier = sChapter Then 'il trouve le match
                    'maintenant boucler pour enlever les lignes de commentaires non-utiles
                    Do While True
                        ligneDuFichier = lecteurDeFichiers.ReadLine  'On lit la prochaine ligne
                        If ligneDuFichier Is Nothing Then Exit Try 'Fin du fichier
                        If InStr(ligneDuFichier, "@") <> 0 Then  'On devrait trouver une @ bible à la place de numéro de verset!
                            Exit Try
                        ElseIf IsNumeric(Strings.Right(ligneDuFichier, 1)) And InStr(ligneDuFichier, ":") <> 0 And ligneDuFichier <> "" Then
                            Exit Do
                        Else
                            ligneDuFichier = Trim(ligneDuFichier)
                            If ligneDuFichier <> "" Then sCommentaire = sCommentaire & vbCrLf & ligneDuFichier
                        End If
                    Loop
                End If
                If InStr(ligneDuFichier, sVerse) <> 0 And InStr(ligneDuFichier, "-") <> 0 Then  'Il y A un tiret, cela peut être un range de versets
                    ligneDuFichier = Replace(ligneDuFichier, "@", "")
                    sChapPremierMatch = Replace(sChapter, "@", "")

                    book = ""
                    Call DecodeAbrev(abbrev, book) 'Ecc
                    ligneDuFichier = Replace(ligneDuFichier, sMainBook, book, 1, -1, vbBinaryCompare)
                    sChapPremierMatch = Replace(sChapPremierMatch, sMainBook, book, 1, -1, vbBinaryCompare)

                    Call VerifSiMonVersetEstDansCeRange(ligneDuFichier, sChapPremierMatch, DocBibleHebreu, bPremierMatch)
                    If bPremierMatch = True Then
                        'On continue à copier la définition jusqu'à ce qu'il y ait fin de fichier ou @
                        Do While True
                            ligneDuFichier = lecteurDeFichiers.ReadLine  'On lit la prochaine ligne
                            If ligneDuFichier Is Nothing Then Exit Try 'Fin du fichier
                            If InStr(ligneDuFichier, "@") <> 0 Then  'On devrait trouver une @ bible à la place de numéro de verset!
                                Exit Try
                            Else
                                ligneDuFichier = Trim(ligneDuFichier)
                                If ligneDuFichier <> "" Then sCommentaire = sCommentaire & vbCrLf & ligneDuFichier
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            Call BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        lecteurDeFichiers.Close()

        If sCommentaire <> "" Then
            bEntreeExiste = "x"
            Try
                sCommentaire = Replace(sCommentaire, "*", "")
                sCommentaire = Replace(sCommentaire, "]", "]<font color = 'black'>")
                If InStr(sCommentaire, "@") <> 0 Then
                    sCommentaire = Mid(sCommentaire, 1, InStr(sCommentaire, "@") - 3) ' L'article suivant commence 2 lignes avant la @
                End If
                sCommentaire = Replace(sCommentaire, vbCrLf, vbCrLf & "<br>")
                sCommentaire = Replace(sCommentaire, "(", "(<font color = 'blue'>")
                sCommentaire = Replace(sCommentaire, ")", "<font color = 'black'>)")
                sCommentaire = Trim(sCommentaire)
                sCommentaire = Replace(sCommentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            bEntreeExiste = ""
        End If

        'Il faut trouver l'image wheat
        Dim cheminImage As String = ""
        Try
            Call EmplacementDuFichier(701, cheminImage) 'nom cheminImage
            Dim sEntete As String = "<a name = 'MOL'><a href = '#menu'><img alt = 'Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)' src='" & cheminImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)</font><font face = 'Gentium' size = '3'></b> "
            If bEntreeExiste = "" Then sCommentaire = "<br>Aucune entrée." 'Pas de commentaire dans MOL

            sCommentaire = sEntete & "<br><font face= 'Gentium' size = '3'>" & sCommentaire & "</b><font color = 'black'>" 'On remet taille de caractère

            Dim cheminEcrire As String = ""
            Try
                Call Scripturize_Threading(sCommentaire) 'On vérifie la syntaxe
            Catch ex As Exception

            End Try

            Call EmplacementDuFichier(700, cheminEcrire) 'fichier temporaire IIS7
            Call EnregistreCeDocument(sCommentaire, cheminEcrire)

        Catch ex As Exception
            Call BP_Log("frmMain.Ajouter_MOL_Threading: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Ajouter_Whedon_Threading, using the MNP keys for the source, image and output.
    ''' Key 24 is shared.
    ''' </summary>
    Private Sub Ajouter_MNP_Threading(ByVal mot As String)
        'Ce programme recherche le mot donné en paramètre
        'dans le commentaire de MNP, en ajoutant une ligne un haut
        Dim cheminABBV As String = ""
        Call EmplacementDuFichier(696, cheminABBV) 'nom doc abréviations table
        Dim lecteurDeFichiers As New StreamReader(cheminABBV) 'abréviations
        Dim ligneDuFichier As String = ""
        Dim abbrev As String = "" 'Abrev : "Ecc_1:1
        Dim book As String = Mid(mot, 1, 3)
        Call DecodeAbrev(abbrev, book)  'Ecc 1:1
        Dim sMainBook As String = ""
        Call LivresFRtoEN(abbrev, book)
        sMainBook = book
        Dim sChapter As String = "@" & book & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        'ex. : Ecc 4:1b
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        'ex. : 4
        Dim sVerse As String = "@" & book & " " & mot & ":"
        Dim bEntreeExiste As String = ""
        Dim sCommentaire As String = ""

        'On trouve le commentaire
        'IL FAUT EXTRAIRE DU TROU NOIR LES TEXTES BIBLIQUES DANS LA LANGUE ORIGINALE
        Dim aideHebreu As String = ""
        Call EmplacementDuFichier(24, aideHebreu) 'nom doc hebreu online
        Dim lecteurAideHebreu As New StreamReader(aideHebreu)
        Dim DocBibleHebreu As String = lecteurAideHebreu.ReadToEnd
        lecteurAideHebreu.Close()

        Dim bPremierMatch As Boolean = False
        Dim sChapPremierMatch As String = ""
        Try
            Do While lecteurDeFichiers.Peek <> -1
                ligneDuFichier = lecteurDeFichiers.ReadLine
                ligneDuFichier = Trim(ligneDuFichier)
                If ligneDuFichier = sChapter Then 'il trouve le match
                    'maintenant boucler pour enlever les lignes de commentaires non-utiles
                    Do While True
                        ligneDuFichier = lecteurDeFichiers.ReadLine  'On lit la prochaine ligne
                        If ligneDuFichier Is Nothing Then Exit Try 'Fin du fichier
                        If InStr(ligneDuFichier, "@") <> 0 Then  'On devrait trouver une @ bible à la place de numéro de verset!
                            Exit Try
                        ElseIf IsNumeric(Strings.Right(ligneDuFichier, 1)) And InStr(ligneDuFichier, ":") <> 0 And ligneDuFichier <> "" Then
                            Exit Do
                        Else
                            ligneDuFichier = Trim(ligneDuFichier)
                            If ligneDuFichier <> "" Then sCommentaire = sCommentaire & vbCrLf & ligneDuFichier
                        End If
                    Loop
                End If
                If InStr(ligneDuFichier, sVerse) <> 0 And InStr(ligneDuFichier, "-") <> 0 Then  'Il y A un tiret, cela peut être un range de versets
                    ligneDuFichier = Replace(ligneDuFichier, "@", "")
                    sChapPremierMatch = Replace(sChapter, "@", "")

                    book = ""
                    Call DecodeAbrev(abbrev, book) 'Ecc
                    ligneDuFichier = Replace(ligneDuFichier, sMainBook, book, 1, -1, vbBinaryCompare)
                    sChapPremierMatch = Replace(sChapPremierMatch, sMainBook, book, 1, -1, vbBinaryCompare)

                    Call VerifSiMonVersetEstDansCeRange(ligneDuFichier, sChapPremierMatch, DocBibleHebreu, bPremierMatch)
                    If bPremierMatch = True Then
                        'On continue à copier la définition jusqu'à ce qu'il y ait fin de fichier ou @
                        Do While True
                            ligneDuFichier = lecteurDeFichiers.ReadLine  'On lit la prochaine ligne
                            If ligneDuFichier Is Nothing Then Exit Try 'Fin du fichier
                            If InStr(ligneDuFichier, "@") <> 0 Then  'On devrait trouver une @ bible à la place de numéro de verset!
                                Exit Try
                            Else
                                ligneDuFichier = Trim(ligneDuFichier)
                                If ligneDuFichier <> "" Then sCommentaire = sCommentaire & vbCrLf & ligneDuFichier
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            Call BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        lecteurDeFichiers.Close()

        If sCommentaire <> "" Then
            bEntreeExiste = "x"
            Try
                sCommentaire = Replace(sCommentaire, "*", "")
                sCommentaire = Replace(sCommentaire, "]", "]<font color = 'black'>")
                If InStr(sCommentaire, "@") <> 0 Then
                    sCommentaire = Mid(sCommentaire, 1, InStr(sCommentaire, "@") - 3) ' L'article suivant commence 2 lignes avant la @
                End If
                sCommentaire = Replace(sCommentaire, vbCrLf, vbCrLf & "<br>")
                sCommentaire = Replace(sCommentaire, "(", "(<font color = 'blue'>")
                sCommentaire = Replace(sCommentaire, ")", "<font color = 'black'>)")
                sCommentaire = Trim(sCommentaire)
                sCommentaire = Replace(sCommentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            bEntreeExiste = ""
        End If

        'Il faut trouver l'image wheat
        Dim cheminImage As String = ""
        Try
            Call EmplacementDuFichier(698, cheminImage) 'nom cheminImage
            Dim sEntete As String = "<a name = 'MNP'><a href = '#menu'><img alt = 'Mackintosh, Notes on the Pentateuch' src='" & cheminImage & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Mackintosh, Notes on the Pentateuch</font><font face = 'Gentium' size = '3'></b> "
            If bEntreeExiste = "" Then sCommentaire = "<br>Aucune entrée." 'Pas de commentaire dans MNP

            sCommentaire = sEntete & "<br><font face= 'Gentium' size = '3'>" & sCommentaire & "</b><font color = 'black'>" 'On remet taille de caractère

            Dim cheminEcrire As String = ""
            Try
                Call Scripturize_Threading(sCommentaire) 'On vérifie la syntaxe
            Catch ex As Exception

            End Try

            Call EmplacementDuFichier(697, cheminEcrire) 'fichier temporaire IIS7
            Call EnregistreCeDocument(sCommentaire, cheminEcrire)

        Catch ex As Exception
            Call BP_Log("frmMain.Ajouter_MNP_Threading: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

End Class
