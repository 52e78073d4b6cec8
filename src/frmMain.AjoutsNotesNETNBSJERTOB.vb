' Builds one HTML notes section per commentary source (NET, NBS, JER and TOB) for a single verse
' reference and writes each to its own output file. Each Ajouter_*Notes_Threading method follows
' the same path: resolve the source and output paths through EmplacementDuFichier, scan the source
' for the entry matching the reference in mot, rewrite the source markup into HTML, prepend a
' header with an image linking back to '#menu', then hand the text to EnregistreCeDocument. When
' nothing is found, the section body becomes "Aucune entrée.". The TOB method first calls
' Notes_TOB_Livres to bound the book's part of a single large HTML file.
Imports System.Security.Permissions
Imports System.IO
Imports Microsoft.Win32
Imports System.Management
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up the NET note line for the reference in mot (for example "Gen1:1") and converts its
    ''' custom tags into HTML.
    ''' </summary>
    Private Sub Ajouter_NETNotes_Threading(ByVal mot As String)

        Dim emplacement_du_fichier As String = ""
        EmplacementDuFichier(387, emplacement_du_fichier) 'Al-Bible-Net.txt  : les notes de la BNET

        Dim lecteur1 As New IO.StreamReader(emplacement_du_fichier)
        Dim enregistrement_lu_du_fichier As String = ""
        ' The trailing space makes "Gen1:1 " match only that verse, never the first characters of
        ' "Gen1:10".
        Dim mot_recherche As String = mot & " "
        Dim ajout As String = ""
        Dim net As String = ""
        Try
            Do While lecteur1.Peek <> -1
                enregistrement_lu_du_fichier = lecteur1.ReadLine
                ' Only the start of each line is compared, and the scan stops at the first match,
                ' so only one line is ever used.
                If Microsoft.VisualBasic.Left(enregistrement_lu_du_fichier, mot_recherche.Length) = mot_recherche Then
                    net = enregistrement_lu_du_fichier
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        lecteur1.Close()

        ' A matched line that contains no '<' is treated as having no note.
        If InStr(net, "<") = 0 Then net = ""

        Dim lien As String = "<link b=" & ControlChars.Quote

        If net <> "" Then
            ajout = "x"
            Try
                If InStr(net, "@") <> 0 Then
                    ' Keeps the text up to three characters before the first '@'. With '@' at
                    ' position 10, the first 7 characters are kept, dropping the '@' and the two
                    ' characters before it.
                    net = Mid(net, 1, InStr(net, "@") - 3)
                End If
                net = Replace(net, vbNewLine, vbNewLine & "<br>")
                net = Trim(net)

                ' Note markers such as "<N12>" become "<sup><b>12</b></sup>": the opening tag is
                ' rewritten here and the closing "2>" below. Every digit followed by '>' anywhere
                ' in the line is rewritten the same way.
                net = Replace(net, "<N", "<sup><b>")
                net = Replace(net, "0>", "0</b></sup>")
                net = Replace(net, "1>", "1</b></sup>")
                net = Replace(net, "2>", "2</b></sup>")
                net = Replace(net, "3>", "3</b></sup>")
                net = Replace(net, "4>", "4</b></sup>")
                net = Replace(net, "5>", "5</b></sup>")
                net = Replace(net, "6>", "6</b></sup>")
                net = Replace(net, "7>", "7</b></sup>")
                net = Replace(net, "8>", "8</b></sup>")
                net = Replace(net, "9>", "9</b></sup>")
                ' Closing language tags are not closed. Instead, a new font tag switches back to
                ' the body font.
                net = Replace(net, "<h>", "<font face = 'Bwhebb' size = '5'>")
                net = Replace(net, "</h>", "<font face = 'Gentium' size = '3'>")

                net = Replace(net, "<H>", "<font face = 'Bwhebb' size = '5'>")
                net = Replace(net, "</H>", "<font face = 'Gentium' size = '3'>")

                net = Replace(net, "<g>", "<font face = 'Bwgrkn' size = '3'>")
                net = Replace(net, "</g>", "<font face = 'Gentium' size = '3'>")

                net = Replace(net, "}", "")
                net = Replace(net, "{", "")
                net = Replace(net, "</>", "</a>")

                net = Replace(net, "@", "")

                'On enrichi les liens possibles
                net = Replace(net, lien, "<a title = " & ControlChars.Quote & "Consulter ce verset" & ControlChars.Quote & " href = " & ControlChars.Quote & "#*NET_")

            Catch ex As Exception

            End Try
        Else
            ajout = "" 'ainsi, tenté de retrouver les notes thème, nom ou matière.
        End If

        Dim emplacement_du_fond_image As String = ""

        Try
            EmplacementDuFichier(285, emplacement_du_fond_image)

            Dim entete As String = "<a name = 'NETBIBLE'><a href = '#menu'><img alt = 'NET Bible, Notes' src='" & emplacement_du_fond_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  NET Bible, Notes</font><font face = 'Gentium' size = '3'></b> "

            ' The header is kept even when there is no entry, and only the body becomes the
            ' placeholder.
            If ajout = "" Then net = "<br>Aucune entrée."

            net = entete & "<br><font face= 'Gentium' size = '3'>" & net & "</b><font color = 'black'>"

            Dim emplacement_du_fichier_notes As String = ""
            EmplacementDuFichier(388, emplacement_du_fichier_notes) 'html/eBible_Net_Notes.htm :  sortie des notes de la NET

            EnregistreCeDocument(net, emplacement_du_fichier_notes)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the NBS note block for a verse in a per-book text file and collects its lines up to
    ''' the next note or section marker.
    ''' </summary>
    Private Sub Ajouter_NBSNotes_Threading(ByVal mot As String)

        Dim emplacement_du_fichier As String = ""
        EmplacementDuFichier(391, emplacement_du_fichier) '\html\Notes\NBS: dossier des fichiers de notes NBS

        Dim livre As String = ""
        ' The first three characters of mot are the book abbreviation, and the book name selects
        ' the file "<book>.txt".
        DecodeAbrev(livre, Mid(mot, 1, 3))
        emplacement_du_fichier = emplacement_du_fichier & "\" & livre & ".txt"

        ' Without a book file, the method returns before writing anything, so no output file is
        ' produced or updated for that verse.
        If Not IO.File.Exists(emplacement_du_fichier) Then Exit Sub

        Dim lecteur1 As New IO.StreamReader(emplacement_du_fichier)
        Dim enregistrement_lu_du_fichier As String = ""
        ' For mot "Gen1:1" the key is "1:1 (NBS_Notes)", the chapter:verse part followed by the
        ' note label.
        Dim note As String = Mid(mot, 4, mot.Length) & " (NBS_Notes)"
        Dim ajout As String = ""
        Dim nbsnotes As String = ""
        Try
            Do While lecteur1.Peek <> -1
                enregistrement_lu_du_fichier = lecteur1.ReadLine
                enregistrement_lu_du_fichier = Trim(enregistrement_lu_du_fichier)
                If InStr(enregistrement_lu_du_fichier, note) <> 0 Then
                    Do While lecteur1.Peek <> -1
                        enregistrement_lu_du_fichier = lecteur1.ReadLine

                        ' A line holding another note label or a pilcrow marker ends the current
                        ' note.
                        If InStr(enregistrement_lu_du_fichier, "(NBS_Notes)") <> 0 Or InStr(enregistrement_lu_du_fichier, "¶ ") <> 0 Then Exit Do

                        If enregistrement_lu_du_fichier <> "" Then
                            TraitementImageNBS_Threading(enregistrement_lu_du_fichier)
                            ' A line that starts or ends with a digit also ends the collection and
                            ' is not kept.
                            If IsNumeric(Mid(enregistrement_lu_du_fichier, 1, 1)) = True Then Exit Do
                            If IsNumeric(Microsoft.VisualBasic.Right(enregistrement_lu_du_fichier, 1)) = True Then Exit Do
                            nbsnotes = nbsnotes & vbNewLine & enregistrement_lu_du_fichier
                        End If

                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        lecteur1.Close()

        Dim bal_introduction As String = "{==> NBS_Notes " & ControlChars.Quote
        Dim bal_fin As String = ControlChars.Quote & "}"
        ' Each collected line is trimmed and passed through TraitementImageNBS_Threading a second
        ' time before the lines are rejoined.
        Dim notes() As String = nbsnotes.Split(New String() {vbNewLine}, StringSplitOptions.None)
        nbsnotes = ""
        For Each enregistrement_lu_du_fichier In notes

            enregistrement_lu_du_fichier = Trim(enregistrement_lu_du_fichier)
            If enregistrement_lu_du_fichier <> "" Then TraitementImageNBS_Threading(enregistrement_lu_du_fichier)

            nbsnotes = nbsnotes & vbNewLine & enregistrement_lu_du_fichier
        Next

        ' Every kept line was prefixed with a two-character newline, so a very short result is
        ' treated as empty.
        If nbsnotes <> "" And nbsnotes.Length > 4 Then
            ajout = "x"
            Try


                ' A "<br>" is inserted after every newline here and again after the tag
                ' replacements. The doubled "<br><br>" pairs are collapsed further down.
                nbsnotes = Replace(nbsnotes, vbNewLine, vbNewLine & "<br>")

                ' Parenthesised text is shown in blue and switched back to black before the
                ' closing parenthesis.
                nbsnotes = Replace(nbsnotes, "(", "(<font color = 'blue'>")
                nbsnotes = Replace(nbsnotes, ")", "<font color = 'black'>)")

                nbsnotes = Trim(nbsnotes)


                ' The inline '{==> NBS_Notes "' … '"}' wrappers become a "Note de" label.
                nbsnotes = Replace(nbsnotes, bal_introduction, "</b> Note de ")
                nbsnotes = Replace(nbsnotes, bal_fin, "</b>")
                nbsnotes = Replace(nbsnotes, vbNewLine, vbNewLine & "<br>")

            Catch ex As Exception

            End Try
        Else
            ajout = ""
        End If

        Dim emplacement_du_fond_image As String = ""
        Try
            nbsnotes = Replace(nbsnotes, "<br><br>", "<br>")
            nbsnotes = Replace(nbsnotes, "<br><br>", "<br>")
            ' Removes newline/<br>/newline runs left after the collapsing, so empty lines do not
            ' show up as blank breaks.
            nbsnotes = Replace(nbsnotes, vbNewLine & "<br>" & vbNewLine, "")

            EmplacementDuFichier(389, emplacement_du_fond_image)

            If ajout = "" Then nbsnotes = "<br>Aucune entrée."
            nbsnotes = "<a name = 'NBSNOTES'><a href = '#menu'><img alt = 'Nouvelle Bible Segond, Notes' src='" & emplacement_du_fond_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Nouvelle Bible Segond, Notes</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & nbsnotes & "</b><font color = 'black'>"

            Dim emplacement_du_fichier_notes As String = ""
            Try
                ' A failure in Scripturize_Threading is swallowed, so the section is still
                ' written.
                Scripturize_Threading(nbsnotes)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(390, emplacement_du_fichier_notes)  'html/BP_Notes_NBS.htm:   sortie des notes de la NBS

            EnregistreCeDocument(nbsnotes, emplacement_du_fichier_notes)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Collects the JER notes for a verse from a single file in which each entry starts with the
    ''' bold reference, and writes them as a bulleted list.
    ''' </summary>
    Private Sub Ajouter_JERNotes_Threading(ByVal mot As String)

        Dim emplacement_du_fichier As String = ""
        EmplacementDuFichier(991, emplacement_du_fichier) 'Al-JER-Notes.txt

        Dim ancien_livre As String = ""
        DecodeAbrev(ancien_livre, Mid(mot, 1, 3))

        Dim lecteur1 As New IO.StreamReader(emplacement_du_fichier)
        Dim enregistrement_lu_du_fichier As String = ""

        ' Entries begin with "<b>Gen1:1</b>". The reference is removed from the first line, and
        ' each line is given a bullet.
        Dim mot_recherche As String = "<b>" & mot & "</b>"
        Dim ajout As String = ""
        Dim jernotes As String = ""
        Try
            Do While lecteur1.Peek <> -1
                enregistrement_lu_du_fichier = lecteur1.ReadLine
                enregistrement_lu_du_fichier = Trim(enregistrement_lu_du_fichier)
                If InStr(enregistrement_lu_du_fichier, mot_recherche) <> 0 Then
                    jernotes = "&#8226;&nbsp;" & Replace(enregistrement_lu_du_fichier, mot_recherche, "")
                    Do While lecteur1.Peek <> -1
                        enregistrement_lu_du_fichier = lecteur1.ReadLine
                        ' The next line starting with "<b>" is the next entry, so continuation
                        ' lines are read only up to it.
                        If Mid(enregistrement_lu_du_fichier, 1, 3) = "<b>" Then Exit Do
                        jernotes = jernotes & vbNewLine & "<br/>&#8226;&nbsp;" & enregistrement_lu_du_fichier
                    Loop
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        lecteur1.Close()

        If jernotes <> "" And jernotes.Length > 4 Then
            ajout = "x"
        Else
            ajout = ""
        End If

        Dim emplacement_du_fond_image As String = ""
        Try
            ' Paragraph tags are renamed and their closings dropped, so the browser lays out the
            ' note lines inline instead of as separate paragraphs.
            jernotes = Replace(jernotes, "<p class", "<z class")
            jernotes = Replace(jernotes, "</p>", "")
            jernotes = Replace(jernotes, vbNewLine & "<br>" & vbNewLine, "")

            EmplacementDuFichier(144, emplacement_du_fond_image)
            ' Reuses the image path of resource 144 with "LSG" replaced by "JER" in it.
            emplacement_du_fond_image = Replace(emplacement_du_fond_image, "LSG", "JER")
            jernotes = "<a name = 'JER'><a href = '#menu'><img alt = 'Bible de Jérusalem' src='" & emplacement_du_fond_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bible de Jérusalem, Notes</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & jernotes & "</b><font color = 'black'>"

            ' Unlike the NET and NBS sections, this placeholder replaces the whole section, header
            ' included.
            If ajout = "" Then jernotes = "<br>Aucune entrée."

            Dim emplacement_du_fichier_notes As String = ""
            EmplacementDuFichier(992, emplacement_du_fichier_notes) 'html/BP_jernotes.htm: sortie des notes de la JER

            EnregistreCeDocument(jernotes, emplacement_du_fichier_notes)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Finds a book in the TOB index, where each line is "title;abbreviation". It returns that
    ''' book's title and the title on the following line, which the caller uses as the end boundary
    ''' of the book's notes.
    ''' </summary>
    Public Sub Notes_TOB_Livres(ByVal livre As String, ByRef titre As String, ByRef titre_suivant As String)


        Dim emplacement_du_fichier As String = "" 'html/eBible_Tob.htm 
        Dim enregistrement_lu_du_fichier As String = ""
        Dim temp As String = ""

        DecodeAbrev(livre, temp)

        EmplacementDuFichier(995, emplacement_du_fichier) '\html/eBible_Tob.htm: emplacement du fichier TOB Notes

        Dim lecteur1 As New IO.StreamReader(emplacement_du_fichier)

        Try
            Do While lecteur1.Peek <> -1
                enregistrement_lu_du_fichier = lecteur1.ReadLine
                ' The line must end with ";" followed by temp, so the match is on the text after
                ' the separator.
                If Microsoft.VisualBasic.Right(enregistrement_lu_du_fichier, temp.Length + 1) = ";" & temp Then
                    titre = Mid(enregistrement_lu_du_fichier, 1, InStr(enregistrement_lu_du_fichier, ";") - 1)
                    ' The line after the match is the next book's entry. At the end of the file it
                    ' is Nothing, and InStr then returns 0, so it is left unchanged below.
                    titre_suivant = lecteur1.ReadLine
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try


        lecteur1.Close()

        If InStr(titre_suivant, ";") <> 0 Then titre_suivant = Mid(titre_suivant, 1, InStr(titre_suivant, ";") - 1)
        ' "FINI" marks the last book, which has no successor title, so "<toc>" is returned in its
        ' place.
        If titre_suivant = "FINI" Then titre_suivant = "<toc>"

    End Sub

    ''' <summary>
    ''' Returns the first S21 index line that contains the book name, and the line after it. Here
    ''' the whole line is the title and it is not split on ';'.
    ''' </summary>
    Public Sub Notes_S21_Livres(ByVal livre As String, ByRef titre As String, ByRef titre_suivant As String)


        Dim emplacement_du_fichier As String = ""
        Dim enregistrement_lu_du_fichier As String = ""
        Dim temp As String = ""

        DecodeAbrev(livre, temp)

        EmplacementDuFichier(998, emplacement_du_fichier) 'emplacement du fichier S21 Notes.

        Dim lecteur1 As New IO.StreamReader(emplacement_du_fichier)

        Try
            Do While lecteur1.Peek <> -1
                enregistrement_lu_du_fichier = lecteur1.ReadLine
                If enregistrement_lu_du_fichier.Contains(livre) = True Then
                    titre = enregistrement_lu_du_fichier
                    titre_suivant = lecteur1.ReadLine
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try


        lecteur1.Close()

        If titre_suivant = "FINI" Then titre_suivant = "<toc>"

    End Sub

    ''' <summary>
    ''' Extracts the TOB note for one verse from a large HTML file, limited to the current book's
    ''' section and located through chapter and verse number markers.
    ''' </summary>
    Private Sub Ajouter_TOBNotes_Threading(ByVal mot As String)

        Dim emplacement_du_fichier As String = "" 'html/eBible_Tob_Notes ; fichier contenant les notes de la Tob
        EmplacementDuFichier(994, emplacement_du_fichier)

        Dim ancien_livre As String = ""
        DecodeAbrev(ancien_livre, Mid(mot, 1, 3))

        ' For mot "Gen12:3", Mid(mot, 4) gives "12:3", so the chapter is "12" and the verse is
        ' "3". A reference without ':' fails here, outside any Try.
        Dim numero_chapitre As String = Mid(mot, 4)
        numero_chapitre = Mid(numero_chapitre, 1, InStr(numero_chapitre, ":") - 1)
        Dim numero_verset As String = Mid(mot, InStr(mot, ":") + 1)


        Dim titre_chapitre As String = ""
        Dim titre_suivant As String = ""
        Dim titre_courant As String = ""

        Try
            ' Gets the book's heading title and the next book's title, which bound the search
            ' below.
            Notes_TOB_Livres(ancien_livre, titre_chapitre, titre_courant)
        Catch ex As Exception
            BP_Log("frmMain.Ajouter_TOBNotes_Threading : " & ex.StackTrace)
        End Try

        Dim lecteur1 As New IO.StreamReader(emplacement_du_fichier)
        Dim enregistrement_lu_du_fichier As String = ""

        Dim titre_recherche As String = "<h1>" & titre_chapitre
        ' Chapter and verse numbers appear in the HTML as 'cn">12<' and 'vn">3<'. The closing '<'
        ' stops "1" from matching "12".
        Dim chapitre_recherche As String = "cn"">" & Trim(numero_chapitre) & "<"
        Dim verset_recherche As String = "vn"">" & numero_verset & "<"
        Dim note_recherche As String = "note"""
        Dim chapitre_present As Boolean = False

        Dim tobnotes As String = ""

        Try

            tobnotes = lecteur1.ReadToEnd
            lecteur1.Close()
            ' Keeps the text from this book's "<h1>" heading onward, and then cuts it at the next
            ' book's heading when that heading is present.
            tobnotes = Mid(tobnotes, InStr(tobnotes, "<h1>" & titre_chapitre))
            If InStr(tobnotes, "<h1>" & titre_courant) <> 0 Then tobnotes = Mid(tobnotes, 1, InStr(tobnotes, "<h1>" & titre_courant))

            Dim lignes As String() = tobnotes.Split(vbNewLine)

            For Each enregistrement_lu_du_fichier In lignes

                ' Once the chapter marker has been seen, the flag stays set for the rest of the
                ' section.
                If enregistrement_lu_du_fichier.Contains(chapitre_recherche) = True Then chapitre_present = True
                If enregistrement_lu_du_fichier.Contains(verset_recherche) = True And chapitre_present = True Then

                    If enregistrement_lu_du_fichier.Contains(note_recherche) = True Then
                        ' The note text starts two characters after 'note"', and that tail of the
                        ' line becomes the result.
                        enregistrement_lu_du_fichier = Mid(enregistrement_lu_du_fichier, InStr(enregistrement_lu_du_fichier, note_recherche) + note_recherche.Length + 2)

                        tobnotes = enregistrement_lu_du_fichier
                        Exit For
                    End If

                ElseIf numero_verset = "1" And chapitre_present = True Then

                    If enregistrement_lu_du_fichier.Contains(note_recherche) = True Then
                        enregistrement_lu_du_fichier = Mid(enregistrement_lu_du_fichier, InStr(enregistrement_lu_du_fichier, note_recherche) + note_recherche.Length + 2)

                        tobnotes = enregistrement_lu_du_fichier
                        Exit For
                    End If

                End If

            Next

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try


        lecteur1.Close()

        Dim ajout As String = ""

        If tobnotes <> "" And tobnotes.Length > 4 Then
            ajout = "x"
        Else
            ajout = ""
        End If

        Dim emplacement_du_fond_image As String = ""

        Try
            ' Same paragraph handling as the JER section. The image path comes from resource 144
            ' with "LSG" replaced by "TOB".
            tobnotes = Replace(tobnotes, "<p class", "<z class")
            tobnotes = Replace(tobnotes, "</p>", "")
            tobnotes = Replace(tobnotes, vbNewLine & "<br>" & vbNewLine, "")

            EmplacementDuFichier(144, emplacement_du_fond_image)
            emplacement_du_fond_image = Replace(emplacement_du_fond_image, "LSG", "TOB")
            tobnotes = "<a name = 'TOB'><a href = '#menu'><img alt = 'Traduction Œcuménique de la Bible' src='" & emplacement_du_fond_image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Traduction Œcuménique de la Bible, Notes</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & tobnotes & "</b><font color = 'black'>"

            ' As in JER, the placeholder replaces the whole section, header included.
            If ajout = "" Then tobnotes = "<br>Aucune entrée."

            Dim emplacement_du_fichier_notes As String = ""
            EmplacementDuFichier(993, emplacement_du_fichier_notes) 'html/BP_tobnotes.htm: sortie des notes de la Tob

            EnregistreCeDocument(tobnotes, emplacement_du_fichier_notes)

        Catch ex As Exception

        End Try

    End Sub

End Class
