' Builds one HTML reference section per source for a passage, from four text sources, and saves
' each section with EnregistreCeDocument. Each Ajouter_ method gets its input and output paths
' from EmplacementDuFichier by a numeric index, then scans the input file for a key built from the
' passage. eCAT, COKE and NBS gather the lines after the key's heading; NET keeps only the single
' matching line. The gathered text gets source-specific markup and is placed after a title block
' with an anchor and an image; with no match, the body is "Aucune entrée.". All but the NET notes
' pass the HTML through Scripturize before saving, and the NBS notes use TraitementImageNBS to
' turn figure markers into image links.
Imports System.IO
Partial Public Class frmReferences
    Inherits Form
#Region "Ajouter_eCAT"
    Private Sub Ajouter_eCAT(ByVal passage As String)
        Dim psCheminDuFichier As String = ""
        'version unicode
        fctNavigationGenerale.EmplacementDuFichier(380, psCheminDuFichier)
        Dim prLivre As String = ""
        Dim prCle As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(prLivre, prCle) 'livre en français dans prLivre
        fctNavigationGenerale.LivresFRtoEN(prLivre, prCle) 'prLivre is now English
        ' The reader is created before the Try, so a failure to open the file is not caught here
        ' and goes to the caller.
        Dim srLectureFichier As New StreamReader(psCheminDuFichier) 'creer la class
        Dim psLigneEnCours As String = "" 'init ligne vide
        ' The first three characters of passage are replaced by the book key left in prCle by the two
        ' calls above. Everything from the fourth character on is appended unchanged after "@".
        Dim psMotAChercher As String = "@" & prCle & Mid(passage, 4, Len(passage))
        Dim pbSortieBoucle As String = ""
        Dim prResultatTraitementBDB As String = ""
        Dim SlashN As String = ""
        'boucle
        fctNavigationGenerale.EmplacementDuFichier(383, SlashN)
        ' The flag alternates the style of the kept lines. For lines A, B and C, A is bold with
        ' the image, B is grey italic after five non-breaking spaces, and C is bold again.
        Dim bInverseStyle As Boolean = False 'Alternance des styles
        Try
            Do Until srLectureFichier.Peek = -1
                psLigneEnCours = srLectureFichier.ReadLine 'lecture ligne
                psLigneEnCours = Trim(psLigneEnCours) 'on chasse les blancs
                ' Only the start of the trimmed line is compared, so anything after the key on the
                ' heading line is ignored, except a digit, which would make it another verse.
                If Strings.Left(psLigneEnCours, psMotAChercher.Length) = psMotAChercher AndAlso Not IsNumeric(Mid(psLigneEnCours, psMotAChercher.Length + 1, 1)) Then
                    'mot trouvé , traitement
                    bInverseStyle = True
                    ' Consumes the lines after the heading. The first line with "@" anywhere in it
                    ' counts as the next heading and jumps past both loops, so only the first
                    ' matching heading is used. At end of file both loops end together.
                    Do Until srLectureFichier.Peek = -1
                        psLigneEnCours = srLectureFichier.ReadLine 'lecture ligne

                        If InStr(psLigneEnCours, "@") = 0 Then
                            psLigneEnCours = Trim(psLigneEnCours) 'on chasse les blancs
                            If psLigneEnCours <> "" Then
                                ' Lines holding "http" are dropped and do not flip the
                                ' alternation, so the next kept line still gets the style that was
                                ' due.
                                If InStr(psLigneEnCours, "http") = 0 Then
                                    If bInverseStyle = True Then
                                        prResultatTraitementBDB = prResultatTraitementBDB & "<br><b>" &
                                        "<img src='" & SlashN & "' border='0' /> " &
                                         psLigneEnCours & "</b>"
                                        bInverseStyle = False
                                    Else
                                        prResultatTraitementBDB = prResultatTraitementBDB &
                                        "<i>" & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" &
                                        "<font color = 'grey'>" & psLigneEnCours & "<font color = 'black'></i>"
                                        bInverseStyle = True
                                    End If
                                End If
                            End If
                        Else
                            GoTo Sortie2
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            ' A read error is logged, and whatever was gathered before it is still rendered and
            ' saved.
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
        End Try
Sortie2:
        srLectureFichier.Close()
        If prResultatTraitementBDB <> "" Then
            pbSortieBoucle = "x"
            Try
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, vbCrLf, vbCrLf & "<br>")
                ' Underscores in the gathered text are shown as spaces.
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "_", " ")
            Catch ex As Exception
                'on passe
            End Try
        Else
            pbSortieBoucle = ""
        End If
        'fin boucle
        Try 'affichage si trouvé
            ' SlashN is reused for the title image at index 382, since the per-line image path is
            ' no longer needed.
            fctNavigationGenerale.EmplacementDuFichier(382, SlashN)
            Dim Titre As String = "<a name = 'eCAT'><a href = '#menu'><img alt = 'eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers' src='" & SlashN & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers</font><font face = 'Gentium' size = '3'></b> "

            If pbSortieBoucle = "" Then
                prResultatTraitementBDB = "<br>Aucune entrée."
            End If
            ' Both outcomes, found and "Aucune entrée.", get the same title and Gentium font
            ' wrapper.
            prResultatTraitementBDB = Titre & "<br><font face= 'Gentium' size = '3'>" & prResultatTraitementBDB & "</b><font color = 'black'>"
            Dim NomFile2 As String = ""
            Try
                ' A failure inside Scripturize is swallowed, so the document is saved even then.
                Scripturize(prResultatTraitementBDB)
            Catch ex As Exception
                'on passe
            End Try

            fctNavigationGenerale.EmplacementDuFichier(381, NomFile2)
            fctNavigationGenerale.EnregistreCeDocument(prResultatTraitementBDB, NomFile2)
        Catch ex As Exception
            'on passe
        End Try
    End Sub
#End Region
#Region "Ajouter_COKE"
    ''' <summary>
    ''' Same heading search as eCAT, on the file at index 384, but the kept lines are joined with
    ''' line breaks and styled by their bracket characters. The title image comes from index 386 and
    ''' the output path from index 385.
    ''' </summary>
    Private Sub Ajouter_COKE(ByVal passage As String)
        Dim psCheminDuFichier As String = ""
        'version unicode
        fctNavigationGenerale.EmplacementDuFichier(384, psCheminDuFichier)
        Dim srLectureFichier As New StreamReader(psCheminDuFichier) 'creer la class
        Dim psLigneEnCours As String = "" 'init ligne vide
        Dim lrLivre As String = ""
        Dim lrCle As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(lrLivre, lrCle) 'livre en français dans lrLivre
        fctNavigationGenerale.LivresFRtoEN(lrLivre, lrCle) 'lrLivre is now English

        Dim psMotAChercher As String = "@" & lrCle & Mid(passage, 4, Len(passage))
        Dim pbSortieBoucle As String = ""
        Dim prResultatTraitementBDB As String = ""
        'boucle

        Try
            Do Until srLectureFichier.Peek = -1
                psLigneEnCours = srLectureFichier.ReadLine 'lecture ligne
                psLigneEnCours = Trim(psLigneEnCours) 'on chasse les blancs
                If Strings.Left(psLigneEnCours, psMotAChercher.Length) = psMotAChercher AndAlso Not IsNumeric(Mid(psLigneEnCours, psMotAChercher.Length + 1, 1)) Then
                    'mot trouvé , traitement
                    Do Until srLectureFichier.Peek = -1
                        psLigneEnCours = srLectureFichier.ReadLine 'lecture ligne
                        If InStr(psLigneEnCours, "@") = 0 Then
                            psLigneEnCours = Trim(psLigneEnCours) 'on chasse les blancs
                            If psLigneEnCours <> "" Then
                                ' Each kept line is preceded by vbCrLf, so the result starts with
                                ' a line break. Empty lines are skipped.
                                prResultatTraitementBDB = prResultatTraitementBDB & vbCrLf & psLigneEnCours
                            End If
                        Else
                            GoTo Sortie2
                        End If
                    Loop
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
        End Try
Sortie2:
        srLectureFichier.Close()
        If prResultatTraitementBDB <> "" Then
            pbSortieBoucle = "x"
            Try
                ' "{" opens a green bold run and "}" closes it back to black. Every "]" is
                ' followed by a switch to black.
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "{", "<font color = 'green'><b>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "}", "<font color = 'black'></b>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "]", "]<font color = 'black'>")
                If InStr(prResultatTraitementBDB, "@") <> 0 Then
                    prResultatTraitementBDB = Mid(prResultatTraitementBDB, 1, InStr(prResultatTraitementBDB, "@") - 3)
                End If
                ' For example, CR LF "A" CR LF "B" becomes CR LF "<br>A" CR LF "<br>B", so each
                ' line starts on a new HTML line.
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, vbCrLf, vbCrLf & "<br>")
                ' Text inside parentheses is shown blue, and the closing parenthesis goes back to
                ' black.
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "(", "(<font color = 'blue'>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, ")", "<font color = 'black'>)")
                ' Trim removes spaces only, so the leading CR LF "<br>" stays in place.
                prResultatTraitementBDB = Trim(prResultatTraitementBDB)
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "_", " ")
            Catch ex As Exception
                'on passe
            End Try
        Else
            pbSortieBoucle = ""
        End If
        'fin boucle

        Dim NomFile As String = ""
        Try 'affichage si trouvé
            fctNavigationGenerale.EmplacementDuFichier(386, NomFile)
            Dim Titre As String = "<a name = 'COKE'><a href = '#menu'><img alt = 'Coke, Commentary on the Holy Bible' src='" & NomFile & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Coke, Commentary on the Holy Bible</font><font face = 'Gentium' size = '3'></b> "

            If pbSortieBoucle = "" Then
                prResultatTraitementBDB = "<br>Aucune entrée."
            End If
            prResultatTraitementBDB = Titre & "<br><font face= 'Gentium' size = '3'>" & prResultatTraitementBDB & "</b><font color = 'black'>"
            Dim NomFile2 As String = ""
            Try
                Scripturize(prResultatTraitementBDB)
            Catch ex As Exception
                'on passe
            End Try
            fctNavigationGenerale.EmplacementDuFichier(385, NomFile2)
            fctNavigationGenerale.EnregistreCeDocument(prResultatTraitementBDB, NomFile2)
        Catch ex As Exception
            'on passe
        End Try
    End Sub
#End Region
#Region "classe d'itération : NET Bible Notes"
    ''' <summary>
    ''' Reads the NET notes file at index 387 and writes to index 388, without Scripturize. The key
    ''' is the passage plus a space, compared against the untrimmed line start, so "X 3:1 " matches
    ''' "X 3:1 note" but not "X 3:16 note".
    ''' </summary>
    Private Sub Ajouter_NETNotes(ByVal passage As String)
        Dim psCheminDuFichier As String = ""
        'version unicode
        fctNavigationGenerale.EmplacementDuFichier(387, psCheminDuFichier)
        Dim srLectureFichier As New StreamReader(psCheminDuFichier) 'creer la class
        Dim psLigneEnCours As String = "" 'init ligne vide
        Dim psMotAChercher As String = passage & " "
        Dim pbSortieBoucle As String = ""
        Dim prResultatTraitementBDB As String = ""
        'boucle

        Try
            Do Until srLectureFichier.Peek = -1
                psLigneEnCours = srLectureFichier.ReadLine 'lecture ligne
                If Strings.Left(psLigneEnCours, psMotAChercher.Length) = psMotAChercher Then
                    'mot trouvé , traitement
                    prResultatTraitementBDB = psLigneEnCours
                    GoTo Sortie2
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
        End Try
Sortie2:
        srLectureFichier.Close()
        ' A matching line with no "<" in it is discarded and treated like no entry.
        If InStr(prResultatTraitementBDB, "<") = 0 Then
            prResultatTraitementBDB = ""
        End If
        ' The raw link opener "<link b=" plus a quote is rewritten last into an anchor whose href
        ' starts with "#*NET_".
        Dim lienhypertexte As String = "<link b=" & Chr(34)
        If prResultatTraitementBDB <> "" Then
            pbSortieBoucle = "x"
            Try
                ' Cuts the line two characters before the first "@". With "@" at position 20, the
                ' first 17 characters remain. With "@" at position 1 or 2, Mid gets a negative
                ' length and throws; the Catch then skips every later replacement.
                If InStr(prResultatTraitementBDB, "@") <> 0 Then
                    prResultatTraitementBDB = Mid(prResultatTraitementBDB, 1, InStr(prResultatTraitementBDB, "@") - 3)
                End If
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, vbCrLf, vbCrLf & "<br>")
                prResultatTraitementBDB = Trim(prResultatTraitementBDB)
                ' "<N" opens a bold superscript, and the digit-followed-by-">" replacements below
                ' close it. "<N12>" becomes "<sup><b>12>", then "<sup><b>12</b></sup>". Any other
                ' digit followed by ">" in the text is rewritten the same way.
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "<N", "<sup><b>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "0>", "0</b></sup>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "1>", "1</b></sup>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "2>", "2</b></sup>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "3>", "3</b></sup>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "4>", "4</b></sup>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "5>", "5</b></sup>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "6>", "6</b></sup>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "7>", "7</b></sup>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "8>", "8</b></sup>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "9>", "9</b></sup>")
                ' Hebrew markers in either case and Greek markers switch to the Bwhebb or Bwgrkn
                ' fonts. Their closing tags switch back to Gentium size 3.
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "<h>", "<font face = 'Bwhebb' size = '5'>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "</h>", "<font face = 'Gentium' size = '3'>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "<H>", "<font face = 'Bwhebb' size = '5'>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "</H>", "<font face = 'Gentium' size = '3'>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "<g>", "<font face = 'Bwgrkn' size = '3'>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "</g>", "<font face = 'Gentium' size = '3'>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "}", "")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "{", "")
                ' "</>" closes the anchor that the link replacement below opens.
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "</>", "</a>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "@", "")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, lienhypertexte, "<a title = " & Chr(34) & "Consulter ce verset" & Chr(34) & " href = " & Chr(34) & "#*NET_")
            Catch ex As Exception
                'on passe
            End Try
        Else
            pbSortieBoucle = ""
        End If
        'fin boucle
        Dim SlashNoteNET As String = ""
        Try 'affichage si trouvé
            ' The title image path comes from index 285, unlike the others, which use the
            ' 38x-range indexes.
            fctNavigationGenerale.EmplacementDuFichier(285, SlashNoteNET)
            Dim Titre As String = "<a name = 'NETBIBLE'><a href = '#menu'><img alt = 'NET Bible, Notes' src='" & SlashNoteNET & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  NET Bible, Notes</font><font face = 'Gentium' size = '3'></b> "

            If pbSortieBoucle = "" Then
                prResultatTraitementBDB = "<br>Aucune entrée."
            End If
            prResultatTraitementBDB = Titre & "<br><font face= 'Gentium' size = '3'>" & prResultatTraitementBDB & "</b><font color = 'black'>"
            Dim NomFile2 As String = ""
            fctNavigationGenerale.EmplacementDuFichier(388, NomFile2)
            fctNavigationGenerale.EnregistreCeDocument(prResultatTraitementBDB, NomFile2)
        Catch ex As Exception
            'on passe
        End Try
    End Sub
#End Region
#Region "classe d'itération : NBS Bible Notes"
    ''' <summary>
    ''' Reads the per-book notes file, which is the folder at index 391 plus the book name from
    ''' DecodeAbrev plus ".txt". If that file does not exist, nothing is saved at all, not even
    ''' "Aucune entrée.".
    ''' </summary>
    Private Sub Ajouter_NBSNotes(ByVal passage As String)
        Dim psCheminDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(391, psCheminDuFichier)
        Dim prLivre As String = ""
        Dim prCle As String = Mid(passage, 1, 3)
        fctNavigationGenerale.DecodeAbrev(prLivre, prCle) 'livre en français dans prLivre
        psCheminDuFichier = psCheminDuFichier & "\" & prLivre & ".txt"
        If System.IO.File.Exists(psCheminDuFichier) Then
            Dim srLectureFichier As New StreamReader(psCheminDuFichier)
            Dim psLigneEnCours As String = ""
            ' The key is the part of passage from the fourth character on, followed by " (NBS_Notes)".
            ' It is found anywhere in the trimmed line, not only at its start.
            Dim psMotAChercher As String = Mid(passage, 4, Len(passage)) & " (NBS_Notes)"
            Dim pbSortieBoucle As String = ""
            Dim prResultatTraitementBDB As String = ""

            Try 'boucle pour atteindre la premiere occurrence du mot
                'dans le fichier et le texte suivant
                Do Until srLectureFichier.Peek = -1
                    psLigneEnCours = srLectureFichier.ReadLine 'lecture ligne
                    psLigneEnCours = Trim(psLigneEnCours) 'on chasse les blancs
                    If InStr(psLigneEnCours, psMotAChercher) <> 0 Then
                        'mot trouvé , traitement
                        Do Until srLectureFichier.Peek = -1
                            psLigneEnCours = srLectureFichier.ReadLine 'lecture ligne

                            If InStr(psLigneEnCours, "(NBS_Notes)") <> 0 Or
                                InStr(psLigneEnCours, "¶ ") <> 0 Then
                                Exit Do
                            End If

                            If psLigneEnCours <> "" Then
                                ' The line is processed for images before the digit test and is
                                ' not trimmed here, so a line with a leading space never stops the
                                ' gathering.
                                TraitementImageNBS(psLigneEnCours)
                                If IsNumeric(Mid(psLigneEnCours, 1, 1)) = True Then
                                    GoTo Sortie_NBS
                                End If
                                prResultatTraitementBDB = prResultatTraitementBDB & vbCrLf & psLigneEnCours
                            End If
                        Loop
                        GoTo Sortie_NBS
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
            End Try
Sortie_NBS:
            srLectureFichier.Close()
            Dim prefixe_note As String = "{==> NBS_Notes " & Chr(34)
            Dim suffixe_note As String = Chr(34) & "}"
            ' Splitting on CR alone leaves each LF at the start of the next piece, and Trim does
            ' not remove it, so the rebuilt text keeps those LF characters.
            Dim laFinSansRetourChariot() As String = prResultatTraitementBDB.Split(New Char() {CChar(vbCr)})
            prResultatTraitementBDB = ""
            For Each psLigneEnCours In laFinSansRetourChariot
                psLigneEnCours = Trim(psLigneEnCours)
                If psLigneEnCours <> "" Then
                    ' The second TraitementImageNBS pass finds no marker in lines already
                    ' converted, because "==> figure" was replaced in the first pass.
                    TraitementImageNBS(psLigneEnCours)
                End If
                ' Empty pieces are appended too, so the rebuilt text always starts with CR LF.
                prResultatTraitementBDB = prResultatTraitementBDB & vbCrLf & psLigneEnCours
            Next
            ' With nothing gathered, the split yields one empty piece, which is rebuilt as CR LF
            ' of length 2. That is not above 4, so the section reports no entry.
            If prResultatTraitementBDB <> "" And
                prResultatTraitementBDB.Length > 4 Then
                pbSortieBoucle = "x"
                Try
                    prResultatTraitementBDB = Replace(prResultatTraitementBDB, vbCrLf, vbCrLf & "<br>")
                    ' Parenthesised text is coloured blue, as in COKE.
                    prResultatTraitementBDB = Replace(prResultatTraitementBDB, "(", "(<font color = 'blue'>")
                    prResultatTraitementBDB = Replace(prResultatTraitementBDB, ")", "<font color = 'black'>)")
                    prResultatTraitementBDB = Trim(prResultatTraitementBDB)
                    ' A marker such as {==> NBS_Notes "X"} becomes "</b> Note de X</b>"; the
                    ' prefix is replaced before the suffix.
                    prResultatTraitementBDB = Replace(prResultatTraitementBDB, prefixe_note, "</b> Note de ")
                    prResultatTraitementBDB = Replace(prResultatTraitementBDB, suffixe_note, "</b>")
                    ' The second pass doubles the breaks: CR LF becomes CR LF "<br>", then CR LF
                    ' "<br><br>". The two replaces below bring each back to a single "<br>".
                    prResultatTraitementBDB = Replace(prResultatTraitementBDB, vbCrLf, vbCrLf & "<br>")
                Catch ex As Exception
                    'on passe
                End Try
            Else
                pbSortieBoucle = ""
            End If
            'fin boucle
            Dim SlashNBSNotes As String = ""
            Try 'affichage si trouvé
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "<br><br>", "<br>")
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, "<br><br>", "<br>")
                ' Removes a break line that has nothing between two CR LF, which leaves out blank
                ' lines. This also runs on the "Aucune entrée." path, where it finds nothing.
                prResultatTraitementBDB = Replace(prResultatTraitementBDB, vbCrLf & "<br>" & vbCrLf, "")
                ' The title image comes from index 389 and the output path from index 390.
                fctNavigationGenerale.EmplacementDuFichier(389, SlashNBSNotes)
                Dim Titre As String = "<a name = 'NBSNOTES'><a href = '#menu'><img alt = 'Nouvelle Bible Segond, Notes' src='" & SlashNBSNotes & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Nouvelle Bible Segond, Notes</font><font face = 'Gentium' size = '3'></b> "
                If pbSortieBoucle = "" Then
                    prResultatTraitementBDB = "<br>Aucune entrée."
                End If
                prResultatTraitementBDB = Titre & "<br><font face= 'Gentium' size = '3'>" & prResultatTraitementBDB & "</b><font color = 'black'>"
                Dim NomFile2 As String = ""
                Try
                    Scripturize(prResultatTraitementBDB)
                Catch ex As Exception
                    'on passe
                End Try
                fctNavigationGenerale.EmplacementDuFichier(390, NomFile2)
                fctNavigationGenerale.EnregistreCeDocument(prResultatTraitementBDB, NomFile2)
            Catch ex As Exception
                'on passe
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Turns a trailing "==&gt; figure N" marker into "&lt;br&gt; " followed by a clickable image
    ''' named "iN.jpg" in the pics folder under index 391. For "Texte ==&gt; figure 12", the name is
    ''' "i12.jpg". The line becomes "Texte &lt;br&gt; 12", and "&lt;br&gt; 12" is then replaced by
    ''' the link.
    ''' </summary>
    Private Sub TraitementImageNBS(ByRef ligne As String)
        Try
            If InStr(ligne, "==> figure") = 0 Then Exit Sub
            ' Everything after the marker, to the end of the line, is taken as the image number.
            Dim NomImage As String = Mid(ligne, InStr(ligne, "==> figure "), ligne.Length)
            NomImage = Replace(NomImage, "==> figure ", "")
            ligne = Replace(ligne, "==> figure", "<br>")
            NomImage = "i" & Trim(NomImage) & ".jpg"
            Dim PSS As String = ""
            fctNavigationGenerale.EmplacementDuFichier(391, PSS)
            PSS = PSS & "\pics\" & NomImage
            Dim lien As String = "<a border = '0' href = '" & PSS & "'>" & "<img src='" & PSS & "' alt='' height='200' width='150' /> " & "</a>"
            ' Mid("i12.jpg", 2, 3) gives "12.", and removing the dot gives back "12" to locate the
            ' number in the line.
            NomImage = Mid(NomImage, 2, InStr(NomImage, ".") - 1)
            NomImage = Replace(NomImage, ".", "")
            ' Only the number after the marker is replaced by the link.
            ligne = Replace(ligne, "<br> " & NomImage, "<br> " & lien)
            ligne = ligne & ""
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
