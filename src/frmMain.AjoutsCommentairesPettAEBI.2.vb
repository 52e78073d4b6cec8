' Builds three HTML commentary pages for one Bible reference, one page per commentary source, each
' from its own text file in which headings start with "@". Each method scans its file once. The
' heading equal to the requested reference starts collecting the lines after it. A heading in the
' same chapter that holds a "-" is treated as a verse range; it is checked against the ranges
' file, and its block is collected when the verse falls inside. Collected lines get font-colour
' markup and a titled header with an image and a "#menu" link, then go through
' Scripturize_Threading and EnregistreCeDocument. The methods share no fields and differ only in
' lookup codes, header text and the extra colouring in the Barnes notes.
Imports System.Math
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Notes pour Barnes"

    ''' <summary>
    ''' Expects mot as a three-character book abbreviation followed by a space, chapter, colon and
    ''' verse. If no colon follows the first space, InStr returns 0, Mid gets a negative length and
    ''' throws, and this happens before any Try is entered.
    ''' </summary>
    Private Sub Ajouter_Barnes_Threading(ByVal mot As String) 'Notes pour Barnes
        Dim FichierBarnes As String = ""
        ' Fills FichierBarnes with the path that is opened below as the commentary text.
        EmplacementDuFichier(727, FichierBarnes)
        Dim monblurb As String = ""
        Dim mareference As String = ""
        Dim mareference_abrev As String = ""
        mareference_abrev = Mid(mot, 1, 3)
        ' DecodeAbrev and LivresFRtoEN both work by reference on mareference and
        ' mareference_abrev. The abbreviation left after LivresFRtoEN is kept in Quel_Livre_Fr for
        ' the Replace calls in the range check.
        DecodeAbrev(mareference, mareference_abrev)
        Dim Quel_Livre_Fr As String = ""
        LivresFRtoEN(mareference, mareference_abrev)
        Quel_Livre_Fr = mareference_abrev
        ' Exact heading to match. With abbreviation A and mot "Gen 1:3", Mid from position 4 keeps
        ' " 1:3", which gives "@A 1:3".
        Dim mareferenceZZ As String = "@" & mareference_abrev & Mid(mot, 4, mot.Length)
        ' For "Gen 1:3" these two steps leave mot as "1:3" and then "1", the chapter alone.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, (InStr(mot, ":") - 1))
        ' Chapter prefix such as "@A 1:". It is searched for anywhere in a line to find range
        ' headings in the same chapter.
        Dim mareference_v_off As String = "@" & mareference_abrev & " " & mot & ":" 'on a besoin aussi du verset sans le ":"
        Dim Aucune_Nomenclature_Trouvee As String = ""
        Dim LeReste As String = ""
        Dim CheminLesRanges As String = ""
        EmplacementDuFichier(24, CheminLesRanges)
        ' The ranges file is read once into lesRanges and passed to every range check in the scan.
        Dim MonStream As New StreamReader(CheminLesRanges)
        Dim lesRanges As String = MonStream.ReadToEnd 'adapte automatiquement la taille pour contenir le document
        MonStream.Close()
        Dim monlecteur As New System.IO.StreamReader(FichierBarnes)
        Dim VerifSiVersetInclus As Boolean = False

        Dim leverset As String = ""

        Try
            Do While monlecteur.Peek <> -1
                monblurb = monlecteur.ReadLine
                monblurb = Trim(monblurb)
                ' Lines are trimmed before the exact comparison, so leading or trailing spaces
                ' around a heading do not stop a match.
                If monblurb = mareferenceZZ Then
                    Do While True
                        monblurb = monlecteur.ReadLine
                        ' A null line means end of file, and any line with "@" is the next
                        ' heading; both leave the whole Try. A line ending in a digit and
                        ' containing a colon only stops this block. That line stays in monblurb
                        ' and is tested as a range heading just below.
                        If monblurb Is Nothing Then Exit Try
                        If InStr(monblurb, "@") <> 0 Then Exit Try
                        If IsNumeric(Microsoft.VisualBasic.Right(monblurb, 1)) And InStr(monblurb, ":") <> 0 And monblurb <> "" Then Exit Do
                        monblurb = Trim(monblurb)
                        If monblurb <> "" Then
                            ' Each " - " becomes a switch from green to black. For example, "v. 3
                            ' - Light" becomes "<font color = 'green'>v. 3-<font color =
                            ' 'black'>Light". A "-" without surrounding spaces only gets the green
                            ' prefix.
                            If InStr(monblurb, "-") <> 0 Then
                                monblurb = "<font color = 'green'>" & monblurb
                                monblurb = Replace(monblurb, " - ", "-<font color = 'black'>")
                            End If
                            ' Every kept line is appended after a vbCrLf, which the HTML step
                            ' later turns into a <br> before each line.
                            LeReste = LeReste & vbCrLf & monblurb
                        End If
                    Loop
                End If
                'gerer range
                If InStr(monblurb, mareference_v_off) <> 0 And InStr(monblurb, "-") <> 0 Then 'on passe uniquement des lignes qui sont des ranges
                    monblurb = Replace(monblurb, "@", "")
                    leverset = Replace(mareferenceZZ, "@", "")
                    ' DecodeAbrev is called again with mareference_abrev cleared. Whatever it
                    ' leaves there replaces Quel_Livre_Fr in both the heading and the verse, so
                    ' both are compared in the same book form.
                    mareference_abrev = ""
                    DecodeAbrev(mareference, mareference_abrev)
                    'l'argument 1 = la ligne du texte | l'argument 2 = le verset courant a la lecture du texte du dico, l'agument 3 = le contenu ENTIER de ranges.txt
                    monblurb = Replace(monblurb, Quel_Livre_Fr, mareference_abrev)
                    leverset = Replace(leverset, Quel_Livre_Fr, mareference_abrev)
                    ' The answer comes back through VerifSiVersetInclus, which is declared once
                    ' outside the loop.
                    VerifSiMonVersetEstDansCeRange(monblurb, leverset, lesRanges, VerifSiVersetInclus)
                    If VerifSiVersetInclus Then
                        ' Once a range matches, its block is collected and the scan ends at the
                        ' next heading or at end of file. So at most one range block is added per
                        ' call.
                        Do 'jusqu'a ce qu'on atteigne une balise @
                            monblurb = monlecteur.ReadLine
                            If monblurb Is Nothing Then Exit Try
                            If InStr(monblurb, "@") <> 0 Then Exit Try
                            monblurb = Trim(monblurb)
                            If monblurb <> "" Then
                                If InStr(monblurb, "-") <> 0 Then
                                    monblurb = "<font color = 'green'>" & monblurb
                                    ' Unlike the exact-verse block, " - " keeps its spaces here:
                                    ' "v. 3 - Light" becomes "<font color = 'green'>v. 3 - <font
                                    ' color = 'black'>Light".
                                    monblurb = Replace(monblurb, " - ", " - <font color = 'black'>")
                                End If
                                LeReste = LeReste & vbCrLf & monblurb
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            ' A read error is logged, and whatever was collected before it is still rendered and
            ' saved.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' Closed after the Try, so the reader is released on every exit path, including each Exit
        ' Try.
        monlecteur.Close()
        If LeReste <> "" Then 'on force la valeur de la variable pour permettre l'enregistrement du document
            ' This flag is "x" when anything was collected and "" otherwise. It decides below
            ' whether the placeholder replaces LeReste.
            Aucune_Nomenclature_Trouvee = "x"
            Try
                LeReste = Replace(LeReste, "*", "")
                ' Asterisks are dropped, and the text after each "]" is reset to black.
                LeReste = Replace(LeReste, "]", "]<font color = 'black'>")
                If InStr(LeReste, "@") Then
                    LeReste = Mid(LeReste, 1, InStr(LeReste, "@") - 3) 'on exclue la ligne de la prochaine balise
                End If
                ' Each collected line now starts with <br>, since every one was appended after a
                ' vbCrLf.
                LeReste = Replace(LeReste, vbCrLf, vbCrLf & "<br>")
                ' Parenthesised text turns blue and returns to black at ")". Here each "." also
                ' resets to black, which ends a green label that had no " - ".
                LeReste = Replace(LeReste, "(", "(<font color = 'blue'>")
                LeReste = Replace(LeReste, ")", "<font color = 'black'>)")
                LeReste = Replace(LeReste, ".", ".<font color = 'black'>")
                LeReste = Trim(LeReste)
                ' Underscores become spaces last, after all markup has been inserted.
                LeReste = Replace(LeReste, "_", " ")
            Catch ex As Exception
            End Try


        Else
            Aucune_Nomenclature_Trouvee = ""
        End If
        Dim Emplacement As String = ""
        Try
            EmplacementDuFichier(729, Emplacement)
            ' The header is the 'BAR' anchor and links back to '#menu'. Its image src is the path
            ' looked up just above.
            Dim JpegBarnes As String = "<a name = 'BAR'><a href = '#menu'><img alt = 'Barnes Notes on the Old and New Testaments' src='" & Emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Barnes Notes on the Old and New Testaments</font><font face = 'Gentium' size = '3'></b> "
            ' With nothing collected, the page is still written with a placeholder entry.
            If Aucune_Nomenclature_Trouvee = "" Then LeReste = "<br>Aucune entrée."
            LeReste = JpegBarnes & "<br><font face= 'Gentium' size = '3'>" & LeReste & "</b><font color = 'black'>"

            'Ajouter la formattage de la bible si nécessaire

            Dim emplacementsauve As String = ""
            Try
                ' Errors in Scripturize_Threading are swallowed, so the save below still runs with
                ' the current LeReste.
                Scripturize_Threading(LeReste)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(728, emplacementsauve)
            ' The save path comes from its own lookup code, separate from the source and image
            ' codes.
            EnregistreCeDocument(LeReste, emplacementsauve)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Barnes_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

#End Region

#Region "Notes pour pett"

    ''' <summary>
    ''' Same scan as the Barnes method, run on a different source file. Collected lines get no
    ''' green/black label colouring, "." is not recoloured, and the header anchor is 'PET'.
    ''' </summary>
    Private Sub Ajouter_Pett_Threading(ByVal mot As String) 'Notes pour Pett
        Dim FichierBarnes As String = ""
        EmplacementDuFichier(730, FichierBarnes)
        Dim monblurb As String = ""
        Dim mareference As String = ""
        Dim mareference_abrev As String = ""
        mareference_abrev = Mid(mot, 1, 3)
        DecodeAbrev(mareference, mareference_abrev)
        Dim Quel_Livre_Fr As String = ""
        LivresFRtoEN(mareference, mareference_abrev)
        Quel_Livre_Fr = mareference_abrev
        ' Built as in the Barnes method, e.g. "@A 1:3" for "Gen 1:3". Only a trimmed line equal to
        ' it starts collection.
        Dim mareferenceZZ As String = "@" & mareference_abrev & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, (InStr(mot, ":") - 1))
        Dim mareference_v_off As String = "@" & mareference_abrev & " " & mot & ":" 'on a besoin aussi du verset sans le ":"
        Dim Aucune_Nomenclature_Trouvee As String = ""
        Dim LeReste As String = ""
        Dim CheminLesRanges As String = ""
        EmplacementDuFichier(24, CheminLesRanges)
        Dim MonStream As New StreamReader(CheminLesRanges)
        Dim lesRanges As String = MonStream.ReadToEnd 'adapte automatiquement la taille pour contenir le document
        MonStream.Close()
        Dim monlecteur As New System.IO.StreamReader(FichierBarnes)
        Dim VerifSiVersetInclus As Boolean = False


        Dim leverset As String = ""

        Try
            Do While monlecteur.Peek <> -1
                monblurb = monlecteur.ReadLine
                monblurb = Trim(monblurb)
                If monblurb = mareferenceZZ Then
                    Do While True
                        monblurb = monlecteur.ReadLine
                        If monblurb Is Nothing Then Exit Try
                        If InStr(monblurb, "@") <> 0 Then Exit Try
                        ' A line ending in a digit and containing a colon ends this block without
                        ' ending the scan. It is then tried as a range heading.
                        If IsNumeric(Microsoft.VisualBasic.Right(monblurb, 1)) And InStr(monblurb, ":") <> 0 And monblurb <> "" Then Exit Do
                        monblurb = Trim(monblurb)
                        If monblurb <> "" Then
                            ' Lines are appended as trimmed, with no colouring; the only markup
                            ' they get is added after the scan.
                            LeReste = LeReste & vbCrLf & monblurb
                        End If
                    Loop
                End If
                'gerer range
                If InStr(monblurb, mareference_v_off) <> 0 And InStr(monblurb, "-") <> 0 Then 'on passe uniquement des lignes qui sont des ranges
                    monblurb = Replace(monblurb, "@", "")
                    leverset = Replace(mareferenceZZ, "@", "")
                    mareference_abrev = ""
                    DecodeAbrev(mareference, mareference_abrev)
                    'l'argument 1 = la ligne du texte | l'argument 2 = le verset courant a la lecture du texte du dico, l'agument 3 = le contenu ENTIER de ranges.txt
                    monblurb = Replace(monblurb, Quel_Livre_Fr, mareference_abrev)
                    leverset = Replace(leverset, Quel_Livre_Fr, mareference_abrev)
                    ' Uses the same ranges text as every other check. Only the heading and the
                    ' verse, both in the book form from the second DecodeAbrev call, vary.
                    VerifSiMonVersetEstDansCeRange(monblurb, leverset, lesRanges, VerifSiVersetInclus)
                    If VerifSiVersetInclus Then
                        ' Collects the matching range block until the next "@" heading or end of
                        ' file, then ends the whole scan.
                        Do 'jusqu'a ce qu'on atteigne une balise @
                            monblurb = monlecteur.ReadLine
                            If monblurb Is Nothing Then Exit Try
                            If InStr(monblurb, "@") <> 0 Then Exit Try
                            monblurb = Trim(monblurb)
                            If monblurb <> "" Then
                                LeReste = LeReste & vbCrLf & monblurb
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        monlecteur.Close()
        ' As in the Barnes method, the flag records whether anything was collected, so an empty
        ' scan still produces a saved page.
        If LeReste <> "" Then 'on force la valeur de la variable pour permettre l'enregistrement du document
            Aucune_Nomenclature_Trouvee = "x"
            Try
                LeReste = Replace(LeReste, "*", "")
                LeReste = Replace(LeReste, "]", "]<font color = 'black'>")
                If InStr(LeReste, "@") Then
                    LeReste = Mid(LeReste, 1, InStr(LeReste, "@") - 3) 'on exclue la ligne de la prochaine balise
                End If
                LeReste = Replace(LeReste, vbCrLf, vbCrLf & "<br>")
                ' Parentheses get blue text that returns to black at ")". Unlike the Barnes notes,
                ' periods are left alone.
                LeReste = Replace(LeReste, "(", "(<font color = 'blue'>")
                LeReste = Replace(LeReste, ")", "<font color = 'black'>)")
                LeReste = Trim(LeReste)
                LeReste = Replace(LeReste, "_", " ")
            Catch ex As Exception
            End Try

        Else
            Aucune_Nomenclature_Trouvee = ""
        End If
        Dim Emplacement As String = ""
        Try
            EmplacementDuFichier(732, Emplacement)
            Dim JPEG_Pett As String = "<a name = 'PET'><a href = '#menu'><img alt = 'Pett, Commentary Series on the Bible ' src='" & Emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Pett, Commentary Series on the Bible </font><font face = 'Gentium' size = '3'></b> "
            ' The placeholder replaces LeReste only when nothing was collected.
            If Aucune_Nomenclature_Trouvee = "" Then LeReste = "<br>Aucune entrée."
            LeReste = JPEG_Pett & "<br><font face= 'Gentium' size = '3'>" & LeReste & "</b><font color = 'black'>"

            'Ajouter la formattage de la bible si nécessaire

            Dim emplacementsauve As String = ""
            Try
                ' Scripturize_Threading failures are ignored, and the page is saved regardless.
                Scripturize_Threading(LeReste)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(731, emplacementsauve)
            ' Writes the finished HTML to the path returned for this source's save code.
            EnregistreCeDocument(LeReste, emplacementsauve)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Ajouter_Pett : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

#End Region

#Region "Notes pour PHC"

    ''' <summary>
    ''' Same scan and markup as the Pett method, using this source's own lookup codes for text,
    ''' image and save path, with the header anchor 'PHC'.
    ''' </summary>
    Private Sub Ajouter_PHC_Threading(ByVal mot As String) 'Notes pour Preacher Homelitical Commentary (BIBLE DU PREDICATEUR)
        Dim FichierPHC As String = ""
        EmplacementDuFichier(733, FichierPHC)
        Dim monblurb As String = ""
        Dim mareference As String = ""
        Dim mareference_abrev As String = ""
        mareference_abrev = Mid(mot, 1, 3)
        DecodeAbrev(mareference, mareference_abrev)
        Dim Quel_Livre_Fr As String = ""
        LivresFRtoEN(mareference, mareference_abrev)
        Quel_Livre_Fr = mareference_abrev
        ' Exact heading for the requested verse, e.g. "@A 1:3"; mareference_v_off below keeps only
        ' the "@A 1:" chapter part.
        Dim mareferenceZZ As String = "@" & mareference_abrev & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, (InStr(mot, ":") - 1))
        Dim mareference_v_off As String = "@" & mareference_abrev & " " & mot & ":" 'on a besoin aussi du verset sans le ":"
        Dim Aucune_Nomenclature_Trouvee As String = ""
        Dim LeReste As String = ""
        Dim CheminLesRanges As String = ""
        EmplacementDuFichier(24, CheminLesRanges)
        Dim MonStream As New StreamReader(CheminLesRanges)
        Dim lesRanges As String = MonStream.ReadToEnd 'adapte automatiquement la taille pour contenir le document
        MonStream.Close()
        Dim monlecteur As New System.IO.StreamReader(FichierPHC)
        Dim VerifSiVersetInclus As Boolean = False
        Dim leverset As String = ""

        Try
            Do While monlecteur.Peek <> -1
                monblurb = monlecteur.ReadLine
                monblurb = Trim(monblurb)
                ' The heading for the requested verse starts collection. Later headings for other
                ' verses or chapters end it, because they contain "@".
                If monblurb = mareferenceZZ Then
                    Do While True
                        monblurb = monlecteur.ReadLine
                        If monblurb Is Nothing Then Exit Try
                        If InStr(monblurb, "@") <> 0 Then Exit Try
                        If IsNumeric(Microsoft.VisualBasic.Right(monblurb, 1)) And InStr(monblurb, ":") <> 0 And monblurb <> "" Then Exit Do
                        monblurb = Trim(monblurb)
                        If monblurb <> "" Then
                            LeReste = LeReste & vbCrLf & monblurb
                        End If
                    Loop
                End If
                'gerer range
                If InStr(monblurb, mareference_v_off) <> 0 And InStr(monblurb, "-") <> 0 Then 'on passe uniquement des lignes qui sont des ranges
                    monblurb = Replace(monblurb, "@", "")
                    leverset = Replace(mareferenceZZ, "@", "")
                    mareference_abrev = ""
                    DecodeAbrev(mareference, mareference_abrev)
                    'l'argument 1 = la ligne du texte | l'argument 2 = le verset courant a la lecture du texte du dico, l'agument 3 = le contenu ENTIER de ranges.txt
                    monblurb = Replace(monblurb, Quel_Livre_Fr, mareference_abrev)
                    leverset = Replace(leverset, Quel_Livre_Fr, mareference_abrev)
                    ' VerifSiVersetInclus reports whether the verse in leverset falls within the
                    ' range in monblurb, judged against lesRanges.
                    VerifSiMonVersetEstDansCeRange(monblurb, leverset, lesRanges, VerifSiVersetInclus)
                    If VerifSiVersetInclus Then
                        ' Reads the rest of the matching range block. The scan stops at the next
                        ' heading or at end of file, so no later range is checked.
                        Do 'jusqu'a ce qu'on atteigne une balise @
                            monblurb = monlecteur.ReadLine
                            If monblurb Is Nothing Then Exit Try
                            If InStr(monblurb, "@") <> 0 Then Exit Try
                            monblurb = Trim(monblurb)
                            If monblurb <> "" Then
                                LeReste = LeReste & vbCrLf & monblurb
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Errors during the scan are logged, and the lines collected before the error are
            ' kept.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        monlecteur.Close()
        If LeReste <> "" Then 'on force la valeur de la variable pour permettre l'enregistrement du document
            Aucune_Nomenclature_Trouvee = "x"
            Try
                LeReste = Replace(LeReste, "*", "")
                LeReste = Replace(LeReste, "]", "]<font color = 'black'>")
                If InStr(LeReste, "@") Then
                    ' Cuts LeReste three characters before the first "@": for "@" at position 20,
                    ' Mid keeps characters 1 to 17.
                    LeReste = Mid(LeReste, 1, InStr(LeReste, "@") - 3) 'on exclue la ligne de la prochaine balise
                End If
                ' Every collected line gets a leading <br>, because each was appended after a
                ' vbCrLf.
                LeReste = Replace(LeReste, vbCrLf, vbCrLf & "<br>")
                LeReste = Replace(LeReste, "(", "(<font color = 'blue'>")
                LeReste = Replace(LeReste, ")", "<font color = 'black'>)")
                LeReste = Trim(LeReste)
                LeReste = Replace(LeReste, "_", " ")
            Catch ex As Exception
            End Try

        Else
            Aucune_Nomenclature_Trouvee = ""
        End If
        Dim Emplacement As String = ""
        Try
            EmplacementDuFichier(735, Emplacement)
            Dim JPEG_PHC As String = "<a name = 'PHC'><a href = '#menu'><img alt = 'Preacher`s Homelitical Commentary (37 vol.)' src='" & Emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Preacher`s Homelitical Commentary (37 vol.)</font><font face = 'Gentium' size = '3'></b> "
            ' The placeholder is used only when the scan collected nothing.
            If Aucune_Nomenclature_Trouvee = "" Then LeReste = "<br>Aucune entrée."
            LeReste = JPEG_PHC & "<br><font face= 'Gentium' size = '3'>" & LeReste & "</b><font color = 'black'>"

            'Ajouter la formattage de la bible si nécessaire

            Dim emplacementsauve As String = ""
            Try
                ' A failure here is swallowed; the unchanged LeReste is still saved below.
                Scripturize_Threading(LeReste)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(734, emplacementsauve)
            ' The save path comes from its own lookup code, so this page does not overwrite the
            ' Barnes or Pett output.
            EnregistreCeDocument(LeReste, emplacementsauve)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_PHC_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

#End Region

End Class
