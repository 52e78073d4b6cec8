' Builds one HTML section of commentary for a Bible passage from each of four plain-text sources:
' Robertson's Word Pictures, the Glaire-Vigouroux notes, Godet's Bible Annotée and Lange's
' commentary. Each method follows the same path. It gets source and output paths from
' EmplacementDuFichier by numeric key, turns the passage's first three characters into a book name
' with DecodeAbrev, and scans the source for the entry. It then turns the source's inline markers
' into font tags and adds a header with an anchor and an image. Finally it runs Scripturize and
' saves the result with EnregistreCeDocument. When nothing is found, the body becomes "Aucune
' entrée." so that an empty section is still saved.
Imports System.IO
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ' ajoute une nouvelle entrée Robertson, Word Pictures 
    Private Sub Ajouter_RWP(ByVal passage As String)
        Dim fich As String
        fich = ""

        'recherche, dans RWP.txt, toutes les pages contenant mot
        EmplacementDuFichier(367, fich)

        ' The reader is closed only after the Try block ends, so an exception during the scan is
        ' logged and the file is still closed.
        Dim lecteur As New StreamReader(fich) ' StreamReader permet de lire un fichier.

        Dim ligne As String
        ligne = ""

        Dim nouvelleentree As String
        nouvelleentree = ""

        Dim Abrev As String
        Abrev = Mid(passage, 1, 3)
        DecodeAbrev(nouvelleentree, Abrev)

        Dim refatrouver As String
        ' The search key is the decoded book name, then the passage from its fourth character on,
        ' then " (rwp)"; for "Abc 3:16" the key is the decoded name followed by " 3:16 (rwp)".
        refatrouver = nouvelleentree & Mid(passage, 4, passage.Length) & " (rwp)"
        Dim entreeexiste As String
        entreeexiste = ""
        Dim doc As String
        doc = ""


        Try
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine() ' chaque ligne est transférée dans un String.
                ligne = Trim(ligne)

                ' Every exit from the inner loop is an Exit Try, which leaves the outer loop as
                ' well, so only the first matching heading is collected.
                If InStr(ligne, refatrouver) <> 0 Then

                    Do
                        ligne = lecteur.ReadLine()
                        If ligne Is Nothing Then Exit Try
                        ' A line with "@" or " <" starts the next entry; it is tested before
                        ' trimming, so the space in " <" must be present in the raw line.
                        If InStr(ligne, "@") <> 0 Then Exit Try
                        If InStr(ligne, " <") <> 0 Then Exit Try

                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            ' The first appended line also gets a leading CRLF, which the later
                            ' CRLF replacement turns into a line break before the text.
                            doc = doc & vbCrLf & ligne
                        End If
                    Loop

                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        lecteur.Close()

        If doc <> "" Then

            entreeexiste = "x"

            Try

                ' Braces mark bold green text and a closing bracket returns to black; the "@" cut
                ' and the parenthesis colouring below run in the same order in every method.
                doc = Replace(doc, "{", "<font color = 'green'><b>")
                doc = Replace(doc, "}", "<font color = 'black'></b>")
                doc = Replace(doc, "]", "]<font color = 'black'>")

                If InStr(doc, "@") <> 0 Then doc = Mid(doc, 1, InStr(doc, "@") - 3)
                ' Each line break keeps its CRLF and gains a "<br>", so the HTML view shows the
                ' same lines as the source.
                doc = Replace(doc, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>")
                doc = Replace(doc, "(", "(<font color = 'blue'>")
                doc = Replace(doc, ")", "<font color = 'black'>)")
                doc = Trim(doc)
                doc = Replace(doc, "_", " ") 'enlève les esp. insérées avec Bible_Decode1

            Catch

            End Try

        Else

            entreeexiste = ""

        End If

        Dim image As String
        image = ""

        Try
            EmplacementDuFichier(369, image)

            Dim entete As String
            entete = "<a name = 'RWP'><a href = '#menu'><img alt = 'Robertson, Word Pictures in the New Testament' src='" & image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Robertson, Word Pictures in the New Testament</font><font face = 'Gentium' size = '3'></b> "

            ' si aucune page n'a été trouvée on inscrit la mention Aucune entrée
            If entreeexiste = "" Then doc = "<br>Aucune entrée."

            ' The header, the body (real text or "Aucune entrée.") and the closing tags are joined
            ' before Scripturize, so the header text is processed too.
            doc = entete & "<br><font face= 'Gentium' size = '3'>" & doc & "</b><font color = 'black'>"

            Dim doc2 As String
            doc2 = ""
            Try
                ' Any error from Scripturize is ignored, and the document is saved either way.
                Scripturize(doc)
            Catch

            End Try

            ' Key 368 gives the output path for this section, while 367 gives the source and 369
            ' the header image.
            EmplacementDuFichier(368, doc2)

            EnregistreCeDocument(doc, doc2)


        Catch

        End Try


    End Sub

    ' ajoute une nouvelle entrée Glaire-Vigouroux
    Private Sub Ajouter_GVN(ByVal passage As String)
        Dim fich As String
        fich = ""

        'recherche, dans DVN.txt, toutes les pages contenant mot
        EmplacementDuFichier(370, fich)

        Dim lecteur As New StreamReader(fich) ' StreamReader permet de lire un fichier.

        Dim ligne As String
        ligne = ""

        Dim nouvelleentree As String
        nouvelleentree = ""
        Dim Abrev As String
        Abrev = Mid(passage, 1, 3)
        DecodeAbrev(nouvelleentree, Abrev)

        Dim refatrouver As String
        ' Book headings in this source start with "#", so a heading line is matched by "#" plus
        ' the decoded book name.
        refatrouver = "#" & nouvelleentree
        Dim verset As String
        ' For "Abc 3:16" the verse prefix becomes "3.16 "; the trailing space stops "3.1 " from
        ' matching a line that starts "3.16".
        verset = Trim(Mid(passage, 4, passage.Length)) & " "
        verset = Replace(verset, ":", ".")

        Dim entreeexiste As String
        entreeexiste = ""
        Dim doc As String
        doc = ""

        Try
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine() ' chaque ligne est transférée dans un String.
                ligne = Trim(ligne)

                ' After the book heading, lines are read until one begins with the verse prefix;
                ' reaching the end of the file or another "#" heading ends the search with nothing
                ' found.
                If InStr(ligne, refatrouver) <> 0 Then
                    Do
                        ligne = lecteur.ReadLine()
                        If ligne Is Nothing Then Exit Try
                        If InStr(ligne, "#") <> 0 Then Exit Try

                    Loop Until Microsoft.VisualBasic.Left(ligne, verset.Length) = verset

                    ' Only the single line that starts with the verse is kept as the entry.
                    doc = ligne
                    Exit Try

                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        lecteur.Close()

        If doc <> "" Then

            entreeexiste = "x"

            Try
                doc = Replace(doc, "{", "<font color = 'green'><b>")
                doc = Replace(doc, "}", "<font color = 'black'></b>")
                doc = Replace(doc, "]", "]<font color = 'black'>")

                If InStr(doc, "@") <> 0 Then doc = Mid(doc, 1, InStr(doc, "@") - 3)
                doc = Replace(doc, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>")
                doc = Replace(doc, "(", "(<font color = 'blue'>")
                doc = Replace(doc, ")", "<font color = 'black'>)")
                doc = Trim(doc)
                doc = Replace(doc, "_", " ") 'enlève les esp. insérées avec Bible_Decode1
            Catch

            End Try
        Else

            entreeexiste = ""

        End If

        Dim image As String
        image = ""

        Try
            EmplacementDuFichier(372, image)

            Dim entete As String
            entete = "<a name = 'GVN'><a href = '#menu'><img alt = 'Glaire-Vigouroux, Notes' src='" & image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Glaire-Vigouroux, Notes</font><font face = 'Gentium' size = '3'></b> "
            ' si aucune page n'a été trouvée on inscrit la mention Aucune entrée
            If entreeexiste = "" Then doc = "<br>Aucune entrée."

            doc = entete & "<br><font face= 'Gentium' size = '3'>" & doc & "</b><font color = 'black'>"

            Dim doc2 As String
            doc2 = ""
            Try
                Scripturize(doc)
            Catch

            End Try

            EmplacementDuFichier(371, doc2)

            EnregistreCeDocument(doc, doc2)

        Catch

        End Try


    End Sub


    ' ajoute une nouvelle entrée Godet
    Private Sub Ajouter_BibleAnnotee(ByVal passage As String)

        Dim fich As String
        fich = ""

        Dim Livre As String
        Livre = ""
        Dim Abrev As String
        Abrev = ""
        Dim Chapitre As String
        Chapitre = ""

        Dim entreeexiste As String
        entreeexiste = ""

        Abrev = Mid(passage, 1, 3)
        DecodeAbrev(Livre, Abrev)
        Chapitre = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        Chapitre = Mid(Chapitre, 1, InStr(passage, ":") - 1)

        Dim chapverse As String
        ' Everything after the first ":" is the verse, "16" in the example, and it is used in the
        ' search markers below.
        chapverse = Mid(passage, InStr(passage, ":") + 1, passage.Length)

        If InStr(Chapitre, ":") <> 0 Then Chapitre = Mid(Chapitre, 1, InStr(Chapitre, ":") - 1)

        Dim ref As String
        ref = ""

        'définir le nom du fichier à partir du nom du livre
        BibleAnnotee_RefFichier(Livre, Chapitre, ref)

        ref = Replace(ref, "_pl.html", "")

        Dim testverset As String
        ' For chapter 3, verse 16, this becomes the HTML fragment for chapter "3" followed by
        ' verse ".16". testverse is only its opening part and matches the start of any verse.
        testverset = "<font class=""cp"">" & Chapitre & "</font><font class=""vs"">." & chapverse & "</font>"
        Dim testverse As String
        testverse = "<font class=""cp"
        Dim Motrechercher As String
        Motrechercher = "@" & ref

        EmplacementDuFichier(495, fich)

        ' Each book has its own text file: the file name in the configured path is replaced by the
        ' book name plus ".txt".
        fich = Replace(fich, "BA.bpf", Livre & ".txt")


        Dim doc As String
        doc = ""

        ' When the book file does not exist, nothing is built or saved, not even the "Aucune
        ' entrée." section.
        If File.Exists(fich) Then

            Dim leCommentaire As String
            leCommentaire = ""

            ' Chargement dans Document du contenu du fichier 
            Dim monstream As New StreamReader(fich)
            leCommentaire = monstream.ReadToEnd
            monstream.Close()


            Dim NT As String
            NT = ""
            ATouNT(Livre, NT)


            If NT = "NT" Then
                ' reprend le début du texte au mot mot
                Try
                    ' The text is cut to start at "@" plus the chapter file reference. If that
                    ' marker is absent, InStr gives 0, Mid raises, and the Catch keeps the whole
                    ' text.
                    leCommentaire = Mid(leCommentaire, InStr(leCommentaire, Motrechercher), leCommentaire.Length)

                Catch


                End Try


                Dim Motcle() As String
                ' Splitting on CR alone leaves any LF at the start of each following piece.
                Motcle = leCommentaire.Split(Chr(13))
                doc = ""
                'recherche, dans livre.doc toutes les pages contenant mot
                Dim i As Integer
                For i = LBound(Motcle) To UBound(Motcle)
                    leCommentaire = Motcle(i)
                    ' After the verse marker, lines are skipped up to the next line containing
                    ' "nm" in quotes. If a different verse marker appears first, or the lines run
                    ' out, the search ends with nothing added.
                    If InStr(leCommentaire, testverset) <> 0 Then
                        Do
                            i = i + 1
                            If i > UBound(Motcle) Then Exit For
                            leCommentaire = Motcle(i)

                            If InStr(leCommentaire, "@") <> 0 Then doc = doc & ""

                            If InStr(leCommentaire, testverse) <> 0 And InStr(leCommentaire, testverset) = 0 Then Exit For

                        Loop Until InStr(leCommentaire, """nm""") <> 0
                        ' Lines after that "nm" line are joined with spaces up to the next "nm"
                        ' line; Exit For then ends the whole scan, so only the first match is
                        ' used.
                        Do
                            i = i + 1
                            If i > UBound(Motcle) Then Exit For
                            leCommentaire = Motcle(i)
                            If InStr(leCommentaire, """nm""") <> 0 Then Exit For
                            doc = doc & " " & leCommentaire
                        Loop


                    End If

                Next

            End If

            ' Books that ATouNT does not mark as NT use a table layout, and the chapter and verse
            ' are found in separate cells.
            If NT <> "NT" Then
                ' reprend le début du texte au mot mot
                Try
                    Dim Motcle() As String
                    Motcle = leCommentaire.Split(Chr(13))

                    Dim grasmultiligne As String
                    grasmultiligne = """mul"""
                    Dim testverset2 As String
                    ' A chapter row is a "mul" line ending with " 3</font></td>" for chapter 3,
                    ' and the verse cell contains ">16</div></td>".
                    testverset2 = " " & Chapitre & "</font></td>"
                    Dim ref2 As String
                    ref2 = leCommentaire
                    Dim ref2bis As String
                    ref2bis = ""
                    Dim nouvsectgrasmulti As Boolean
                    nouvsectgrasmulti = False
                    Dim testverset3 As String
                    testverset3 = ">" & Trim(chapverse) & "</div></td>"

                    'recherche, dans livre.doc toutes les pages contenant mot
                    Dim i As Integer
                    For i = LBound(Motcle) To UBound(Motcle)
                        leCommentaire = Motcle(i)
                        ' On a line with "@", the text after its last backslash is kept, found by
                        ' reversing the string and cutting at the first backslash.
                        If InStr(leCommentaire, "@") <> 0 Then
                            ref2bis = leCommentaire
                            ref2bis = StrReverse(ref2bis)
                            ref2bis = Mid(ref2bis, 1, InStr(ref2bis, "\") - 1)
                            ref2bis = StrReverse(ref2bis)
                        End If
                        If InStr(leCommentaire, grasmultiligne) <> 0 And Microsoft.VisualBasic.Right(leCommentaire, testverset2.Length) = testverset2 Then
                            nouvsectgrasmulti = True
                            ' The index is advanced without a bound check. Running past the last
                            ' line raises, and the Catch ends the search while keeping any text
                            ' already gathered.
                            Do
                                i = i + 1
                                leCommentaire = Motcle(i)
                            Loop Until InStr(leCommentaire, testverset3) <> 0

                            ' Lines after the verse cell are appended with CRLF until one contains
                            ' "azure"; Exit Try then leaves both loops.
                            Do
                                i = i + 1
                                leCommentaire = Motcle(i)
                                If InStr(leCommentaire, "azure") <> 0 Then Exit Try
                                doc = doc & Chr(13) & Chr(10) & leCommentaire
                            Loop

                        End If
                    Next
                    If nouvsectgrasmulti = True Then
                        ref2 = Mid(ref2, InStr(ref2, ref2bis), ref2.Length)
                    End If
                Catch

                End Try


            End If

            If doc <> "" Then

                entreeexiste = "x"

                ' The body opens by closing bold and resetting the colour, so text gathered from
                ' the middle of a bold passage starts in plain black.
                doc = "</b><font color = 'black'>" & doc
                Try
                    If InStr(doc, "@") <> 0 Then doc = Mid(doc, 1, InStr(doc, "@") - 3)
                    doc = Replace(doc, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>")
                    doc = Replace(doc, "(", "(<font color = 'blue'>")
                    doc = Replace(doc, ")", "<font color = 'black'>)")
                    doc = Trim(doc)
                    ' Image tags in the gathered text are renamed so that they are no longer img
                    ' elements.
                    doc = Replace(doc, "<img", "<xmg")
                    ' When the text contains "?", it starts as bold green and returns to black
                    ' after each "?".
                    If InStr(doc, "?") <> 0 Then
                        doc = "<font face = 'Gentium' size = '3' color = 'green'><b>" & doc
                        doc = Replace(doc, "?", "?<font color = 'black'></b>")
                    End If
                    ' Unicode replacement characters left by reading the file are removed.
                    doc = Replace(doc, "�", "")

                Catch

                End Try
            Else

                entreeexiste = ""

            End If

            Dim image As String
            image = ""
            Try
                EmplacementDuFichier(374, image)

                Dim entete As String
                entete = "<a name = 'BA'><a href = '#menu'><img alt = 'Godet, Bible Annotée' src='" & image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Godet, Bible Annotée</font><font face = 'Gentium' size = '3'></b> "
                ' si aucune page n'a été trouvée on inscrit la mention Aucune entrée
                If entreeexiste = "" Then doc = "<br>Aucune entrée."

                doc = entete & "<br><font face= 'Gentium' size = '3'>" & doc & "</b><font color = 'black'>"

                Dim doc2 As String
                doc2 = ""
                Try
                    Scripturize(doc)
                Catch

                End Try

                ' Key 375 is this section's output path; 374 gives its header image and 495 the
                ' path used to build the book file name.
                EmplacementDuFichier(375, doc2)

                EnregistreCeDocument(doc, doc2)

            Catch

            End Try

        End If


    End Sub

    ' ajoute une nouvelle entrée LANGE
    Private Sub Ajouter_LANGE(ByVal passage As String)

        Dim fich As String
        fich = ""

        Dim lecteur As StreamReader
        Dim Livre As String
        Livre = ""
        Dim NT As String
        ' NT first holds the abbreviation for DecodeAbrev, and ATouNT then overwrites it with the
        ' testament flag that chooses the source file.
        NT = Mid(passage, 1, 3)
        DecodeAbrev(Livre, NT)
        ATouNT(Livre, NT)

        If NT = "NT" Then
            EmplacementDuFichier(377, fich)
        Else
            EmplacementDuFichier(376, fich)
        End If


        ' Chargement dans Document du contenu du fichier 
        passage = Replace(passage, "Phi", "Php")
        ' "Phi" is changed to "Php" only after the file has been chosen, so the decoded book name
        ' is not affected; the change applies to the search key.
        lecteur = New StreamReader(fich) ' StreamReader permet de lire un fichier.
        Dim ligne As String
        ligne = ""
        Dim lignerecherche As String
        ' For "Php 1:3" the key becomes "Php_1:3. " and the start marker becomes "Php_",
        ' everything up to and including the first underscore.
        lignerecherche = passage & "."
        lignerecherche = Replace(lignerecherche, " ", "_")
        lignerecherche = lignerecherche & " "
        Dim lignedepart As String
        lignedepart = Mid(lignerecherche, 1, InStr(lignerecherche, "_"))
        Dim entreeexiste As String
        entreeexiste = ""
        Dim doc As String
        doc = ""

        Try
            Do While lecteur.Peek <> -1
                ligne = lecteur.ReadLine() ' chaque ligne est transférée dans un String.
                ligne = Trim(ligne)

                ' A matching line must begin with the key, so the trailing space keeps "1:3. "
                ' from matching "1:30.".
                If Microsoft.VisualBasic.Left(ligne, lignerecherche.Length) = lignerecherche Then
                    doc = ligne

                    Do
                        ' The entry ends at the end of the file or at the next line starting with
                        ' the book marker, which is the next entry of the same book; that raw line
                        ' is tested before trimming.
                        ligne = lecteur.ReadLine()
                        If ligne Is Nothing Then Exit Try
                        'veriie si on est dans la zone de texte du livre
                        If Microsoft.VisualBasic.Left(ligne, lignedepart.Length) = lignedepart Then Exit Try
                        ligne = Trim(ligne)
                        If ligne <> "" Then

                            doc = doc & Chr(13) & Chr(10) & ligne

                        End If

                    Loop
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        lecteur.Close()


        If doc <> "" Then

            entreeexiste = "x"

            Try
                ' The whole entry starts in blue, and the first "]" returns it to black, so the
                ' opening reference part is shown in blue.
                doc = "<font color = 'blue'>" & doc
                doc = Replace(doc, "]", "]<font color = 'black'>")

                If InStr(doc, "@") <> 0 Then doc = Mid(doc, 1, InStr(doc, "@") - 3)
                doc = Replace(doc, Chr(13) & Chr(10), Chr(13) & Chr(10) & "<br>")
                doc = Replace(doc, "(", "(<font color = 'blue'>")
                doc = Replace(doc, ")", "<font color = 'black'>)")
                doc = Trim(doc)
                doc = Replace(doc, "_", " ") 'enlève les esp. insérées avec Bible_Decode1
            Catch

            End Try
        Else
            entreeexiste = ""
        End If

        Dim image As String
        image = ""
        Try
            EmplacementDuFichier(379, image)


            Dim entete As String
            entete = "<a name = 'LANGE'><a href = '#menu'><img alt = 'Lange, A Commentary on the Holy Scriptures' src='" & image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Lange, A Commentary on the Holy Scriptures</font><font face = 'Gentium' size = '3'></b> "

            ' si aucune page n'a été trouvée on inscrit la mention Aucune entrée
            If entreeexiste = "" Then doc = "<br>Aucune entrée."

            ' Unlike the other sections, this closing adds no "</b>", because the Lange body opens
            ' no bold tag.
            doc = entete & "<br><font face= 'Gentium' size = '3'>" & doc & "<font color = 'black'>"

            Dim doc2 As String
            doc2 = ""
            Try
                Scripturize(doc)
            Catch

            End Try


            ' Key 378 gives this section's output path; 376 and 377 give the two sources and 379
            ' the header image.
            EmplacementDuFichier(378, doc2)


            EnregistreCeDocument(doc, doc2)
        Catch

        End Try


    End Sub

End Class
