' Builds clickable suggestion lists from dictionary word files and turns clicks on them into
' actions on the form. Each Remplir_Suggestion method reads one dictionary file line by line and
' keeps the lines that contain the typed word. It wraps each kept line as a link to "#*LSJ_" plus
' the word, writes the page to the file located by number 3, and points ctlWeb at it. A click
' changes ctlWeb.Url to carry that fragment, and timer_DicoGR, which polls the URL, passes any
' address holding "#*" to MenuContextuel_frmDicoGR. That method either opens a Bible passage
' through frmMain for the BKK, NA27 or LSG markers and stops the timer, or copies the linked word
' into txtMot. Option Compare Text makes the plain = tests here, such as the suffix checks on the
' clicked word, ignore case.
Option Compare Text

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    '*********************************************
    '      REMPLIR SUGGEST AVEC DICO SOPHOCLES
    '*********************************************
    Private Sub Remplir_Suggestion_DicoGR_Sophocles(ByVal mot As String, ByRef suggest As String)
        'trouve dico
        Dim fic As String = ""
        ' EmplacementDuFichier fills fic with the path for the given number. The numbers 810, 806,
        ' 800, 816, 823 and 819 pick each method's dictionary, and every Remplir method later uses
        ' 3 for the output page.
        Call EmplacementDuFichier(810, fic)

        Dim ch As String = ""
        ' The reader is opened outside the Try, so a missing dictionary file raises to the caller
        ' before any HTML is built.
        Dim sorti As IO.StreamReader = New IO.StreamReader(fic)

        ' mot is ByVal, so trimming affects only this search; a word with leading or trailing
        ' spaces still matches.
        mot = Trim(mot)

        'REMPLIR FENETRE
        Dim nbrLigne As Integer = 0
        Try
            ' Peek returns -1 at end of stream. A line counts as a hit when it contains mot
            ' anywhere, ignoring case, so an empty mot matches each non-empty line.
            While sorti.Peek <> -1
                ch = sorti.ReadLine
                If InStr(ch, mot, CompareMethod.Text) <> 0 Then
                    ' Drops the first character and keeps what precedes the first ";", so a line
                    ' "xlogos;..." gives "logos". A hit with no ";" gives Mid a length of -1,
                    ' which raises ArgumentException; the empty Catch absorbs it, ending the scan
                    ' with the hits gathered so far.
                    ch = Mid(ch, 2, ch.Length)
                    ch = Mid(ch, 1, InStr(ch, ";", CompareMethod.Text) - 1)
                    ' Each hit adds CRLF, "<br>* " and a link to the fragment "#*LSJ_" plus the
                    ' word, which the timer later reads back from ctlWeb.Url. Anything suggest
                    ' held on entry stays in front.
                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & ch & "'>" & ch & "</a>"
                    nbrLigne += 1
                End If
            End While
        Catch ex As Exception

        End Try

        sorti.Close()

        ' Style prefixed to the saved page: links are black with no underline and turn red on
        ' hover.
        Dim non_souligne As String = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If nbrLigne > 0 Then
            ' When suggest arrives empty, its first six characters are the CRLF (2) and the "<br>"
            ' (4) of the first hit, so Mid from 7 starts at "* ". With 3 hits the header reads "3
            ' résultats :". Text that suggest held on entry loses its first six characters
            ' instead.
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & nbrLigne.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            ' With no hit, whatever suggest held is replaced by the gray "Pas de résultat." line;
            ' suggest is ByRef, so the caller sees the final HTML in both cases.
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & "Pas de résultat."
        End If

        ' fic is reused and now names the output page, which gets the style and the list and is
        ' then loaded into ctlWeb in place of the previous suggestion page.
        Call EmplacementDuFichier(3, fic)
        Call EnregistreCeDocument(non_souligne & suggest, fic)
        ctlWeb.Navigate(fic)

    End Sub

    '*********************************************
    '      REMPLIR SUGGEST AVEC DICO TRENCH
    '*********************************************
    Private Sub Remplir_Suggestion_DicoGR_Trench(ByVal mot As String, ByRef suggest As String)
        'trouve dico
        Dim fic As String = ""
        ' Same steps as the Sophocles search, over the dictionary located by 806.
        Call EmplacementDuFichier(806, fic)

        Dim ch As String = ""
        Dim sorti As IO.StreamReader = New IO.StreamReader(fic)

        mot = Trim(mot)

        'REMPLIR FENETRE
        Dim nbrLigne As Integer = 0
        Try
            While sorti.Peek <> -1
                ch = sorti.ReadLine
                If InStr(ch, mot, CompareMethod.Text) <> 0 Then
                    ch = Mid(ch, 2, ch.Length)
                    ch = Mid(ch, 1, InStr(ch, ";", CompareMethod.Text) - 1)
                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & ch & "'>" & ch & "</a>"
                    nbrLigne += 1
                End If
            End While
        Catch ex As Exception

        End Try

        sorti.Close()

        Dim non_souligne As String = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If nbrLigne > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & nbrLigne.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & "Pas de résultat."
        End If

        Call EmplacementDuFichier(3, fic)
        Call EnregistreCeDocument(non_souligne & suggest, fic)
        ctlWeb.Navigate(fic)

    End Sub

    '*********************************************
    '   REMPLIR SUGGEST DICO GREC- FRANCAIS GWD
    '*********************************************
    Private Sub Remplir_Suggestion_DicoGR_GWK(ByVal mot As String, ByRef suggest As String)
        'trouve dico
        Dim fic As String = ""
        ' Same steps as the Sophocles search, over the dictionary located by 800.
        Call EmplacementDuFichier(800, fic)

        Dim ch As String = ""
        Dim sorti As IO.StreamReader = New IO.StreamReader(fic)

        mot = Trim(mot)

        'REMPLIR FENETRE
        Dim nbrLigne As Integer = 0
        Try
            While sorti.Peek <> -1
                ch = sorti.ReadLine
                If InStr(ch, mot, CompareMethod.Text) <> 0 Then
                    ch = Mid(ch, 2, ch.Length)
                    ch = Mid(ch, 1, InStr(ch, ";", CompareMethod.Text) - 1)
                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & ch & "'>" & ch & "</a>"
                    nbrLigne += 1
                End If
            End While
        Catch ex As Exception

        End Try

        sorti.Close()

        Dim non_souligne As String = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If nbrLigne > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & nbrLigne.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & "Pas de résultat."
        End If

        Call EmplacementDuFichier(3, fic)
        Call EnregistreCeDocument(non_souligne & suggest, fic)
        ctlWeb.Navigate(fic)

    End Sub

    '*********************************************
    '   REMPLIR SUGGEST DICO GREC- FRANCAIS LTK
    '*********************************************
    Private Sub Remplir_Suggestion_DicoGR_Littre(ByVal mot As String, ByRef suggest As String)
        'trouve dico
        Dim fic As String = ""
        ' Dictionary located by 816; unlike the three searches above, the whole line is taken as
        ' the entry, with no character dropped and no ";" cut.
        Call EmplacementDuFichier(816, fic)

        Dim Ch As String = ""
        Dim sorti As IO.StreamReader = New IO.StreamReader(fic)

        mot = Trim(mot)

        'REMPLIR FENETRE
        Dim nbrLigne As Integer = 0
        Try
            While sorti.Peek <> -1
                Ch = sorti.ReadLine
                ' Both sides are lowered and compared as text, so case never affects a match.
                If InStr(Ch.ToLower, mot.ToLower, CompareMethod.Text) <> 0 Then
                    ' In the href only, each apostrophe becomes &#39; so it cannot close the
                    ' single-quoted attribute early; the visible text keeps the raw line.
                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & Replace(Ch, "'", "&#39;") & "'>" & Ch & "</a>"
                    nbrLigne += 1
                End If
            End While
        Catch ex As Exception

        End Try

        sorti.Close()

        ' The style text is identical to non_souligne in the other methods, so these links are not
        ' underlined either.
        Dim souligne As String = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If nbrLigne > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & nbrLigne.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & "Pas de résultat."
        End If

        Call EmplacementDuFichier(3, fic)
        Call EnregistreCeDocument(souligne & suggest, fic)
        ctlWeb.Navigate(fic)

    End Sub

    '************************************************
    '   REMPLIR SUGGEST DICO GREC- FRANCAIS ACADEMIE
    '************************************************
    Private Sub Remplir_Suggestion_DicoGR_AcadFR(ByVal mot As String, ByRef suggest As String)
        'trouve dico
        Dim fic As String = ""
        ' Dictionary located by 823, with the same whole-line matching and apostrophe escaping as
        ' the Littre search.
        Call EmplacementDuFichier(823, fic)

        Dim Ch As String = ""
        Dim sorti As IO.StreamReader = New IO.StreamReader(fic)

        mot = Trim(mot)

        'REMPLIR FENETRE
        Dim nbrLigne As Integer = 0
        Try
            While sorti.Peek <> -1
                Ch = sorti.ReadLine
                If InStr(Ch.ToLower, mot.ToLower, CompareMethod.Text) <> 0 Then
                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & Replace(Ch, "'", "&#39;") & "'>" & Ch & "</a>"
                    nbrLigne += 1
                End If
            End While
        Catch ex As Exception

        End Try

        sorti.Close()

        Dim souligne As String = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If nbrLigne > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & nbrLigne.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & "Pas de résultat."
        End If

        Call EmplacementDuFichier(3, fic)
        Call EnregistreCeDocument(souligne & suggest, fic)
        ctlWeb.Navigate(fic)

    End Sub

    '*********************************************
    '      REMPLIR SUGGESTION DICO GENERIQUE 
    '*********************************************
    Private Sub Remplir_Suggestion_DicoGR_GENERIQUE(ByVal number As String, ByVal mot As String, ByRef suggest As String)
        'trouve dico
        Dim fic As String = ""
        ' number picks the dictionary, so this one method serves any file whose lines are whole
        ' entries.
        Call EmplacementDuFichier(number, fic)

        Dim ch As String = ""
        Dim sorti As IO.StreamReader = New IO.StreamReader(fic)

        mot = Trim(mot)
        Dim nbrLigne As Integer = 0
        ' Every backtick in the query becomes an apostrophe, the inverse of the swap applied to
        ' hits below, so a backtick form such as these links produce still matches the apostrophe
        ' in the file.
        mot = Replace(mot, "`", "'", 1, , CompareMethod.Text)

        'REMPLIR FENETRE
        Try
            While sorti.Peek <> -1
                ch = sorti.ReadLine
                If InStr(ch.ToLower, mot.ToLower, CompareMethod.Text) <> 0 Then
                    ' Apostrophes in a hit become backticks in both the href and the text, keeping
                    ' the single-quoted href intact: "l'eau" shows and links as "l`eau".
                    If InStr(ch, "'", CompareMethod.Text) <> 0 Then ch = Replace(ch, "'", "`", 1, , CompareMethod.Text)
                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & ch & "'>" & ch & "</a>"
                    nbrLigne += 1
                End If
            End While
        Catch ex As Exception

        End Try

        sorti.Close()

        Dim non_souligne As String = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If nbrLigne > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & nbrLigne.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & "Pas de résultat."
        End If

        ' Unlike the sibling methods, the style block goes into suggest itself, after a CRLF, so
        ' the caller receives the styled page.
        suggest = non_souligne & vbCrLf & suggest

        Call EmplacementDuFichier(3, fic)
        Call EnregistreCeDocument(suggest, fic)
        ctlWeb.Navigate(fic)

    End Sub

    '**************************************************
    '   REMPLIR SUGGESTION DICO GREC- FRANCAIS DELAF
    '**************************************************
    Private Sub Remplir_Suggestion_DicoGR_DELAF(ByVal mot As String, ByRef suggest As String)
        'trouve dico
        Dim fic As String = ""
        ' Dictionary located by 819, with the same whole-line matching and apostrophe escaping as
        ' the Littre search.
        Call EmplacementDuFichier(819, fic)

        Dim Ch As String = ""
        Dim sorti As IO.StreamReader = New IO.StreamReader(fic)

        mot = Trim(mot)

        'REMPLIR FENETRE
        Dim nbrLigne As Integer = 0
        Try
            While sorti.Peek <> -1
                Ch = sorti.ReadLine
                If InStr(Ch.ToLower, mot.ToLower, CompareMethod.Text) <> 0 Then
                    suggest = suggest & vbCrLf & "<br>* <a href = '#*LSJ_" & Replace(Ch, "'", "&#39;") & "'>" & Ch & "</a>"
                    nbrLigne += 1
                End If
            End While
        Catch ex As Exception

        End Try

        sorti.Close()

        Dim souligne As String = "<style>A:link {text-decoration:none; color:black }" & _
        " A:visited {text-decoration:none; color:black }" & _
        " A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If nbrLigne > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & nbrLigne.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & "Pas de résultat."
        End If

        Call EmplacementDuFichier(3, fic)
        Call EnregistreCeDocument(souligne & suggest, fic)
        ctlWeb.Navigate(fic)

    End Sub

    ''' <summary>
    ''' Url is Nothing until a page has loaded, hence the guard. A clicked suggestion adds "#*..."
    ''' to the URL, and because the URL keeps that fragment, later ticks pass it again until the
    ''' timer is disabled or another page loads.
    ''' </summary>
    Private Sub timer_DicoGR_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_DicoGR.Tick

        If Not IsNothing(ctlWeb.Url) Then
            Dim temp As String = ctlWeb.Url.ToString
            If InStr(temp, "#*", CompareMethod.Text) <> 0 Then
                Call MenuContextuel_frmDicoGR(temp)
            End If
        End If

    End Sub

    ''' <summary>
    ''' tt is the full URL. The Bible markers are tested in the order BKK, NA27, LSG, so a URL that
    ''' holds several is handled by the first; the final Else handles word links.
    ''' </summary>
    Private Sub MenuContextuel_frmDicoGR(ByVal tt As String)

        ' A failing statement is skipped and the next one runs; for example, a Mid given a
        ' negative length leaves its variable unchanged.
        On Error Resume Next

        Dim retour1 As String
        Dim retour2 As String

        If InStr(tt, "BKK", CompareMethod.Text) <> 0 Then
            ' Example: a URL ending "#*BKK_Gen_1:5" is cut to "BKK_Gen_1:5" and then to "Gen_1:5";
            ' liv takes "Gen", cha goes from "1:5" to "1", and ver takes "5". The book code is
            ' always taken as three characters.
            tt = Mid(tt, InStr(tt, "BKK", CompareMethod.Text), tt.Length)
            tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
            Dim liv As String = Mid(tt, 1, 3)
            Dim lien As String = ""
            Dim cha As String = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1)
            cha = Mid(cha, 1, InStr(cha, ":", CompareMethod.Text) - 1)
            Dim ver As String = Mid(tt, InStr(tt, ":", CompareMethod.Text) + 1)
            ' DecodeAbrev fills lien from liv; lien, cha and ver then go to frmMain.LireBible_BW
            ' with "BHS" and two empty return strings.
            Call DecodeAbrev(lien, liv)
            Me.Show()
            ' This form is shown, frmMain's btnFermerFenetres is clicked, the passage is read, and
            ' this form is shown again so it stays visible afterwards.
            frmMain.btnFermerFenetres.PerformClick()
            retour1 = ""
            retour2 = ""
            Call frmMain.LireBible_BW(lien, cha, ver, "BHS", retour1, retour2, True)
            Me.Show()
            ' Stops later ticks from reopening the same passage while the URL still holds the
            ' fragment.
            timer_DicoGR.Enabled = False
            Exit Sub

        ElseIf InStr(tt, "NA27", CompareMethod.Text) <> 0 Then
            ' Parsed as in the BKK branch and passed with "NA27"; the two return strings go in the
            ' opposite order, both empty.
            tt = Mid(tt, InStr(tt, "NA27", CompareMethod.Text), tt.Length)
            tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
            Dim liv As String = Mid(tt, 1, 3)
            Dim lien As String = ""
            Dim cha As String = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1)
            cha = Mid(cha, 1, InStr(cha, ":", CompareMethod.Text) - 1)
            Dim ver As String = Mid(tt, InStr(tt, ":", CompareMethod.Text) + 1)
            Call DecodeAbrev(lien, liv)
            Me.Show()
            frmMain.btnFermerFenetres.PerformClick()
            retour2 = ""
            retour1 = ""
            Call frmMain.LireBible_BW(lien, cha, ver, "NA27", retour2, retour1, True)
            Me.Show()
            timer_DicoGR.Enabled = False
            Exit Sub

        ElseIf InStr(tt, "LSG", CompareMethod.Text) <> 0 Then
            ' Dots become colons first, so "Gen_1.5" parses like "Gen_1:5"; the replacement runs
            ' over the whole URL.
            tt = Replace(tt, ".", ":", 1, , CompareMethod.Text)
            tt = Mid(tt, InStr(tt, "LSG", CompareMethod.Text), tt.Length)
            tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
            Dim liv As String = Mid(tt, 1, 3)
            Dim lien As String = ""
            Dim cha As String = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1)
            ' With no "_" after the book, as in "Gen 1:5", cha starts as all of "Gen 1:5", is cut
            ' after the first space to "1:5" and then to "1". The next cut finds no ":", its Mid
            ' length is -1 and the error is skipped, so cha keeps "1".
            If InStr(tt, "_", CompareMethod.Text) = 0 Then
                cha = Mid(cha, InStr(tt, " ", CompareMethod.Text) + 1)
                cha = Mid(cha, 1, InStr(cha, ":", CompareMethod.Text) - 1)
            End If
            cha = Mid(cha, 1, InStr(cha, ":", CompareMethod.Text) - 1)
            Dim ver As String = Mid(tt, InStr(tt, ":", CompareMethod.Text) + 1)
            Call DecodeAbrev(lien, liv)

            'MAJ EDITION SEULEMENT
            If lien = "" Then
                ' When DecodeAbrev leaves lien empty, frmChoixCorpus.RefVersLivre supplies it from
                ' liv.
                Call frmChoixCorpus.RefVersLivre(liv, lien)
            End If
            '---------------------
            Me.Show()
            frmMain.btnFermerFenetres.PerformClick()
            retour1 = ""
            retour2 = ""
            Call frmMain.LireBible_BW(lien, cha, ver, "LSG", retour1, retour2, True)
            Me.Show()
            timer_DicoGR.Enabled = False
            Exit Sub

        Else


            ' The word branches are separate Ifs, not ElseIf. Each works on tt as left by the
            ' blocks before it, so a later marker found inside an extracted word cuts it again,
            ' except STR, which applies only while tt still holds "#*".
            If InStr(tt, "DGB", CompareMethod.Text) <> 0 Then
                ' Example: a URL ending "#*DGB_logos" becomes "DGB_logos" and then "logos".
                tt = Mid(tt, InStr(tt, "DGB", CompareMethod.Text), tt.Length)
                tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
                'MAJ POUR ObjetANA ----------------------------------------------------------
                If Strings.Right(tt, 1) = "s" And InStr(Me.Text, "Grec", CompareMethod.Text) <> 0 Then tt = Mid(tt, 1, tt.Length - 1) & "j"
                If Strings.Right(tt, 4) = "omai" And InStr(Me.Text, "Grec", CompareMethod.Text) <> 0 Then tt = Mid(tt, 1, tt.Length - 4) & "w"
                ' Word branches neither exit nor disable the timer, so each tick sets txtMot again
                ' while the URL is unchanged; the trailing space is added each time.
                txtMot.Text = (tt & " ")
            End If

            If InStr(tt, "MLS", CompareMethod.Text) <> 0 Then
                tt = Mid(tt, InStr(tt, "MLS", CompareMethod.Text), tt.Length)
                tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
                txtMot.Text = (tt & " ")
            End If

            If InStr(tt, "BAILLY", CompareMethod.Text) <> 0 Then
                tt = Mid(tt, InStr(tt, "BAILLY", CompareMethod.Text), tt.Length)
                tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
                txtMot.Text = (tt & " ")
            End If

            ' The suggestion links built above carry the LSJ_ prefix and end here: "#*LSJ_l`eau"
            ' puts "l`eau " in txtMot.
            If InStr(tt, "LSJ", CompareMethod.Text) <> 0 Then
                tt = Mid(tt, InStr(tt, "LSJ", CompareMethod.Text), tt.Length)
                tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
                txtMot.Text = (tt & " ")
            End If

            If InStr(tt, "MLS", CompareMethod.Text) <> 0 Then
                tt = Mid(tt, InStr(tt, "MLS", CompareMethod.Text), tt.Length)
                tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
                txtMot.Text = (tt & " ")
            End If

            If InStr(tt, "HEB", CompareMethod.Text) <> 0 Then
                tt = Mid(tt, InStr(tt, "HEB", CompareMethod.Text), tt.Length)
                tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
                txtMot.Text = (tt & " ")
            End If
            ' When no earlier marker matched, tt is still the whole URL, so "...#*STR_123" yields
            ' "123".
            If InStr(tt, "STR", CompareMethod.Text) <> 0 AndAlso InStr(tt, "#*", CompareMethod.Text) <> 0 Then
                tt = Mid(tt, InStr(tt, "STR", CompareMethod.Text), tt.Length)
                tt = Mid(tt, InStr(tt, "_", CompareMethod.Text) + 1, tt.Length)
                txtMot.Text = (tt & " ")
            End If

        End If
    End Sub

End Class
