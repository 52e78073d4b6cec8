' Builds one HTML commentary page for a single verse from each of four text sources and saves it.
' Every method follows the same path. It gets the source file path from EmplacementDuFichier and
' forms a key of '@', a book abbreviation and the verse part of mot. It scans the file for a
' heading line matching that key and gathers the following lines until one containing '@'. It
' wraps parts of that text in font tags, prepends a header anchor with an image, runs
' Scripturize_Threading on the result and passes it to EnregistreCeDocument with a folder path
' from EmplacementDuFichier. The methods share no state; each needs only mot, whose first three
' characters are the book abbreviation and whose remainder is the verse reference.
Imports System.IO
Imports System.IO.Directory
Imports System.Drawing
Imports Bible_Parser.ModVerse

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Commentaires"

#Region "Haupt, The First Epistle of St. John"
    ''' <summary>
    ''' Reads only the first block whose trimmed heading equals the key, because the GoTo leaves
    ''' both loops at the first '@' line or at end of file.
    ''' </summary>
    Private Sub Ajouter_HJO_Threading(ByVal mot As String)
        Dim DocStr As String = ""
        Dim livre_mot As String 'contient le nom complet du livre

        EmplacementDuFichier(918, DocStr)
        Dim ligne As String = ""
        Dim livre_protestant As String = ""
        Dim abrev_du_fichier As String
        abrev_du_fichier = Mid(mot, 1, 3)
        DecodeAbrev(livre_protestant, abrev_du_fichier)
        LivresFRtoEN(livre_protestant, abrev_du_fichier)

        ' Mid from position 4 keeps everything after the three-character abbreviation, so for mot
        ' = 'Xyz 2:5' the key is '@' plus the abbreviation left by LivresFRtoEN plus ' 2:5'.
        Dim motcle_fr As String = "@" & abrev_du_fichier & Mid(mot, 4, mot.Length)
        ' These two cuts reduce 'Xyz 2:5' to '2:5' and then to '2', so mot must contain a space
        ' followed later by a colon.
        mot = Mid(mot, InStr(mot, " ", CompareMethod.Binary) + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":", CompareMethod.Binary) - 1)
        livre_mot = "@" & abrev_du_fichier & " " & mot & ":"
        Dim commentaire As String = ""
        Dim entree As String = ""


        Dim DocVerset As String = ""
        Dim du_Verset As String = ""
        '===================================================================
        'Lecture de bible_Darby.txt
        EmplacementDuFichier(24, DocVerset)
        Dim file_reader_bh As New StreamReader(DocVerset)
        du_Verset = file_reader_bh.ReadToEnd
        file_reader_bh.Close()
        '===================================================================
        Dim DocLecture As New StreamReader(DocStr)
        Try
            While DocLecture.Peek <> -1
                ligne = DocLecture.ReadLine
                ligne = Trim(ligne)
                ' The line was trimmed above, so spaces around a heading do not stop it from
                ' matching here.
                If ligne = motcle_fr Then

                    While True
                        ligne = DocLecture.ReadLine

                        ' A line holding '@' is the next heading, so the block ends there; Nothing
                        ' means end of file.
                        If ligne Is Nothing OrElse InStr(ligne, "@", CompareMethod.Binary) <> 0 Then

                            GoTo Fin_Lecture
                        End If
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            ' A line containing '-' is treated as a term and gloss: 'love - agape'
                            ' becomes '<font color = 'green'>love-<font color = 'black'>agape'. A
                            ' hyphen without spaces around it only gets the green prefix.
                            If InStr(ligne, "-", CompareMethod.Binary) Then
                                ligne = "<font color = 'green'>" & ligne
                                ligne = Replace(ligne, " - ", "-<font color = 'black'>", 1, -1, CompareMethod.Binary)
                            End If
                            commentaire = commentaire & vbCrLf & ligne
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
' Reached through the GoTo, through the end of the outer loop, or after a logged exception, so the
' reader is closed on each of these paths.
Fin_Lecture:
        DocLecture.Close()
        If commentaire <> "" Then
            entree = "x"
            Try
                commentaire = Replace(commentaire, "*", "", 1, -1, CompareMethod.Binary)
                commentaire = Replace(commentaire, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(commentaire, "@", CompareMethod.Binary) Then
                    ' The length InStr - 3 keeps only the text before the two characters ahead of
                    ' the first '@', which are the CrLf that begins each stored line.
                    commentaire = Mid(commentaire, 1, InStr(commentaire, "@", CompareMethod.Binary) - 3)
                End If

                ' Each stored line starts with CrLf, so every line, the first included, gets a
                ' '<br>'.
                commentaire = Replace(commentaire, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                commentaire = Replace(commentaire, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                commentaire = Replace(commentaire, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
                ' Every period switches the colour back to black, ending any green term colour
                ' opened above.
                commentaire = Replace(commentaire, ".", ".<font color = 'black'>", 1, -1, CompareMethod.Binary)
                commentaire = Trim(commentaire)

                commentaire = Replace(commentaire, "_", " ", 1, -1, CompareMethod.Binary)
            Catch ex As Exception

            End Try
        Else
            entree = ""
        End If
        Dim FichierEnregistrer As String = ""
        Try

            EmplacementDuFichier(917, FichierEnregistrer)
            Dim source_commentaire As String = "<a name = 'HJO'><a href = '#menu'><img alt = 'Haupt, The First Epistle of St. John: A Contribution to Biblical Theology' src='" & FichierEnregistrer & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Haupt, The First Epistle of St. John: A Contribution to Biblical Theology </font><font face = 'Gentium' size = '3'></b> "
            ' entree is 'x' only when some text was gathered, so an empty result shows 'Aucune
            ' entrée.' under the header.
            If entree = "" Then
                commentaire = "<br>Aucune entrée."
            End If
            commentaire = source_commentaire & "<br><font face= 'Gentium' size = '3'>" & commentaire & "</b><font color = 'black'>"

            Dim LeDossierDeCeLivre As String = ""
            Try
                ' Failures in Scripturize_Threading are swallowed, so the page is still saved.
                Scripturize_Threading(commentaire)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(916, LeDossierDeCeLivre)
            EnregistreCeDocument(commentaire, LeDossierDeCeLivre)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_HJO_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
#End Region

#Region "Rashi, Le Pentateuque"
    ''' <summary>
    ''' Unlike the Haupt reader, the heading is compared without trimming, and Exit While leaves
    ''' only the inner loop. Every block in the file whose heading equals the key is therefore
    ''' appended.
    ''' </summary>
    Private Sub Ajouter_Rashi_Threading(ByVal mot As String)

        Dim DocRashi As String = ""

        Dim livre_mot As String = Mid(mot, InStr(mot, ":", CompareMethod.Binary) + 1, mot.Length)
        EmplacementDuFichier(657, DocRashi)

        Dim file_reader_rashi As New StreamReader(DocRashi)
        Dim ligne As String = ""
        Dim livre_protestant As String = ""
        Dim livres_protestant As String = ""
        Dim abrev_du_fichier As String = ""

        ' The three-character abbreviation goes through DecodeAbrev into livre_protestant.
        ' abrev_du_fichier starts empty, so the key uses whatever LivresFRtoEN leaves in it.
        livres_protestant = Mid(mot, 1, 3)
        DecodeAbrev(livre_protestant, livres_protestant)
        LivresFRtoEN(livre_protestant, abrev_du_fichier)
        Dim motcle_fr As String = "@" & abrev_du_fichier & Mid(mot, 4, mot.Length)

        'commencement...
        Dim commentaire As String = ""
        Dim entree As String = ""

        Dim commentaire_frqdm As String = ""

        Try
            While file_reader_rashi.Peek <> -1
                ligne = file_reader_rashi.ReadLine
                If ligne = motcle_fr Then
                    While True
                        ligne = file_reader_rashi.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@", CompareMethod.Binary) <> 0 Then
                            Exit While
                        End If
                        ligne = Trim(ligne)
                        ' 'Heb.' opens a green span in the Hebrew font, and each '. ' returns to
                        ' black Gentium, so the Hebrew part runs up to the next sentence end.
                        ligne = Replace(ligne, "Heb.", "Heb.<font color = 'green' face = 'SBL Hebrew'>", 1, -1, CompareMethod.Binary)
                        ligne = Replace(ligne, ". ", ". <font face = 'Gentium' size = '3' color = 'black'>", 1, -1, CompareMethod.Binary)
                        ' Blank lines are kept too, each one giving its own '<br>'.
                        commentaire_frqdm = commentaire_frqdm & "<br>" & vbCrLf & ligne

                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        file_reader_rashi.Close()

        commentaire = commentaire_frqdm

        commentaire = Replace(commentaire, "_", " ", 1, -1, CompareMethod.Binary)

        If commentaire <> "" Then
            entree = "x"
            Try
                commentaire = Replace(commentaire, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(commentaire, "@", CompareMethod.Binary) Then
                    commentaire = Mid(commentaire, 1, InStr(commentaire, "@", CompareMethod.Binary) - 3)
                End If

                ' Each line already has '<br>' before its CrLf, so lines end up separated by
                ' '<br>' CrLf '<br>'.
                commentaire = Replace(commentaire, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                commentaire = Replace(commentaire, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                commentaire = Replace(commentaire, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
                commentaire = Trim(commentaire)
                ' Drops the first four characters, which are the leading '<br>': '<br>' CrLf
                ' '<br>Text' becomes CrLf '<br>Text'. Trim removes only spaces, so the text still
                ' starts with '<br>' at this point.
                commentaire = Mid(commentaire, 5, commentaire.Length)

                commentaire = Replace(commentaire, "_", " ", 1, -1, CompareMethod.Binary)


            Catch ex As Exception

            End Try
        Else
            entree = ""
        End If
        Dim FichierEnregistrer As String = ""
        Try
            EmplacementDuFichier(659, FichierEnregistrer)
            ' A body containing this phrase is replaced by 'Aucune entrée.' rather than shown as
            ' gathered.
            If InStr(commentaire, "No Commentary for this verse", CompareMethod.Binary) Then
                entree = ""
            End If
            Dim source_commentaire As String = "<a name = 'RAS'><a href = '#menu'><img alt = 'Rashi, Commentaire sur la Torah' src='" & FichierEnregistrer & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Rashi, Commentaire sur la Torah</font><font face = 'Gentium' size = '3'></b> "
            If entree = "" Then
                commentaire = "<br>Aucune entrée."
            End If
            commentaire = source_commentaire & "<br><font face= 'Gentium' size = '3'>" & commentaire

            Dim LeDossierDeCeLivre As String = ""
            Try
                Scripturize_Threading(commentaire)
            Catch ex As Exception

            End Try
            ' Save errors here are logged.
            EmplacementDuFichier(658, LeDossierDeCeLivre)
            EnregistreCeDocument(commentaire, LeDossierDeCeLivre)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Rashi_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

#End Region

#Region "SPC, Schaff, A Popular Commentary on the New Testament"
    ''' <summary>
    ''' Gathers every block whose heading equals the key or contains the key followed by '-'. Each
    ''' line whose fourth character is '_' is recoloured.
    ''' </summary>
    Private Sub Ajouter_SchaffPopularCommentary_Threading(ByVal mot As String)

        Dim DocRashi As String = ""
        Dim livre_mot As String = Mid(mot, InStr(mot, ":", CompareMethod.Binary) + 1, mot.Length)
        EmplacementDuFichier(552, DocRashi)

        Dim file_reader_rashi As New StreamReader(DocRashi)
        Dim ligne As String = ""
        Dim livre_protestant As String = ""
        Dim livres_protestant As String = ""
        Dim abrev_du_fichier As String = ""

        livres_protestant = Mid(mot, 1, 3)
        DecodeAbrev(livre_protestant, livres_protestant)
        LivresFRtoEN(livre_protestant, abrev_du_fichier)
        Dim motcle_fr As String = "@" & abrev_du_fichier & Mid(mot, 4, mot.Length)
        ' Matches range headings that start at the requested verse. For the verse ' 3:16' it finds
        ' '@X 3:16-18' but not '@X 3:14-18', because the key must appear as a substring.
        Dim motcle_fr2 As String = "@" & abrev_du_fichier & Mid(mot, 4, mot.Length) & "-"
        'commencement...
        Dim commentaire As String = ""
        Dim entree As String = ""

        Dim commentaire_frqdm As String = ""
        Try
            While file_reader_rashi.Peek <> -1
                ligne = file_reader_rashi.ReadLine
                ' After the inner loop stops, ligne still holds the '@' line that stopped it. The
                ' Do While tests that line again, so a following matching heading is read at once
                ' instead of being skipped by the outer ReadLine. On end of file ligne is Nothing,
                ' and both tests fail.
                Do While ligne = motcle_fr Or InStr(ligne, motcle_fr2, CompareMethod.Binary) <> 0
                    While True
                        ligne = file_reader_rashi.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@", CompareMethod.Binary) <> 0 Then
                            Exit While
                        End If
                        ligne = Trim(ligne)
                        If Mid(ligne, 4, 1) = "_" Then
                            ' Keeps the text after the first ':' in green and replaces each period
                            ' by a black font tag, removing the period. 'Abc_note: Word. More'
                            ' becomes '<font color = 'green'> Word<font color = 'black'> More'.
                            ligne = "<font color = 'green'>" & Mid(ligne, InStr(ligne, ":", CompareMethod.Binary) + 1, ligne.Length)
                            ligne = Replace(ligne, ".", "<font color = 'black'>", 1, -1, CompareMethod.Binary)
                        End If

                        ' Lines are kept whether or not they are blank.
                        commentaire_frqdm = commentaire_frqdm & "<br>" & vbCrLf & ligne

                    End While
                Loop
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        file_reader_rashi.Close()

        commentaire = commentaire_frqdm

        commentaire = Replace(commentaire, "_", " ", 1, -1, CompareMethod.Binary)

        If commentaire <> "" Then
            entree = "x"
            Try
                commentaire = Replace(commentaire, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(commentaire, "@", CompareMethod.Binary) Then
                    commentaire = Mid(commentaire, 1, InStr(commentaire, "@", CompareMethod.Binary) - 3)
                End If

                commentaire = Replace(commentaire, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                commentaire = Replace(commentaire, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                commentaire = Replace(commentaire, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)
                commentaire = Trim(commentaire)

                commentaire = Replace(commentaire, "_", " ", 1, -1, CompareMethod.Binary)


            Catch ex As Exception

            End Try
        Else
            entree = ""
        End If
        Dim FichierEnregistrer As String = ""
        Try
            EmplacementDuFichier(554, FichierEnregistrer)
            Dim source_commentaire As String = "<a name = 'SPC'><a href = '#menu'><img alt = 'Schaff, A Popular Commentary on the New Testament' src='" & FichierEnregistrer & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Schaff, A Popular Commentary on the New Testament</font><font face = 'Gentium' size = '3'></b> "
            If entree = "" Then
                commentaire = "<br>Aucune entrée."
            End If
            commentaire = source_commentaire & "<br><font face= 'Gentium' size = '3'>" & commentaire

            Dim LeDossierDeCeLivre As String = ""
            Try
                Scripturize_Threading(commentaire)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(553, LeDossierDeCeLivre)
            EnregistreCeDocument(commentaire, LeDossierDeCeLivre)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_SchaffPopularCommentary_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub
#End Region

#Region "BCB, The companion Bible"
    ''' <summary>
    ''' Like the Haupt reader, it compares trimmed headings and stops at the first '@' after the
    ''' first match.
    ''' </summary>
    Private Sub Ajouter_BCB_Threading(ByVal mot As String)
        Dim DocStr As String = ""

        EmplacementDuFichier(358, DocStr)
        Dim DocLecture As New StreamReader(DocStr)
        Dim ligne As String = ""
        Dim livre_protestant As String = ""
        Dim abrev_du_fichier As String
        abrev_du_fichier = Mid(mot, 1, 3)
        DecodeAbrev(livre_protestant, abrev_du_fichier)
        LivresFRtoEN(livre_protestant, abrev_du_fichier)

        Dim motcle_fr As String = "@" & abrev_du_fichier & Mid(mot, 4, mot.Length)

        Dim commentaire As String = ""
        Dim entree As String = ""

        Try
            While DocLecture.Peek <> -1
                ligne = DocLecture.ReadLine
                ligne = Trim(ligne)
                If ligne = motcle_fr Then

                    While True
                        ligne = DocLecture.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@", CompareMethod.Binary) <> 0 Then

                            GoTo Fin_Lecture
                        End If
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            ' Each non-empty line opens green bold, and every period closes it:
                            ' 'Word. note.' becomes '<font color = 'green'><b>Word.<font color =
                            ' 'black'></b> note.<font color = 'black'></b>'.
                            ligne = "<font color = 'green'><b>" & ligne
                            ligne = Replace(ligne, ".", ".<font color = 'black'></b>", 1, -1, CompareMethod.Binary)
                            commentaire = commentaire & vbCrLf & ligne
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
Fin_Lecture:
        DocLecture.Close()
        If commentaire <> "" Then
            entree = "x"
            Try
                ' A single blue span opens before the first line, ahead of the per-line green
                ' tags.
                commentaire = "<font color = 'blue'>" & commentaire
                commentaire = Replace(commentaire, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(commentaire, "@", CompareMethod.Binary) Then
                    commentaire = Mid(commentaire, 1, InStr(commentaire, "@", CompareMethod.Binary) - 3)
                End If

                commentaire = Replace(commentaire, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                commentaire = Replace(commentaire, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                commentaire = Replace(commentaire, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)

                commentaire = Trim(commentaire)

                commentaire = Replace(commentaire, "_", " ", 1, -1, CompareMethod.Binary)
            Catch ex As Exception

            End Try
        Else
            entree = ""
        End If
        Dim FichierEnregistrer As String = ""
        Try

            EmplacementDuFichier(360, FichierEnregistrer)
            Dim source_commentaire As String = "<a name = 'BCB'><a href = '#menu'><img alt = 'Bullinger, The Companion Bible' src='" & FichierEnregistrer & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bullinger, The Companion Bible</font><font face = 'Gentium' size = '3'></b> "
            If entree = "" Then
                commentaire = "<br>Aucune entrée."
            End If
            ' The body ends with '</b>' and a black font tag after the gathered text.
            commentaire = source_commentaire & "<br><font face= 'Gentium' size = '3'>" & commentaire & "</b><font color = 'black'>"

            Dim LeDossierDeCeLivre As String = ""
            Try
                Scripturize_Threading(commentaire)
            Catch ex As Exception

            End Try

            ' The save folder comes from location 359, separate from the source text (358) and the
            ' header image (360).
            EmplacementDuFichier(359, LeDossierDeCeLivre)
            EnregistreCeDocument(commentaire, LeDossierDeCeLivre)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_BCB_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
#End Region

#End Region

End Class
