' Builds the dictionary form's search suggestions by reading semicolon-delimited text files line
' by line with a StreamReader and keeping a field from each line that contains the searched word.
' Found keys are collected into a comma-delimited string that also serves for duplicate checks,
' because Option Compare Text makes InStr and the <> tests ignore case. Each key is then passed to
' fctAnalyseMorphologique or fctNavigationGenerale to get its display form, short definition or
' accent-free form. These are assembled into HTML anchors whose hrefs start with '#*HEB_' or
' '#*DGB_'. Results go back through ByRef strings that are appended to, and the Navigating handler
' enables timer_DicoGR when such a link is followed.
Option Compare Text

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns in strong the second field of the first line that contains the word enclosed by
    ''' semicolons. If no line matches or reading fails, strong keeps the value it came in with.
    ''' </summary>
    Public Sub StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(mot As String, ByRef strong As String)

        Dim emplacement_fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(EnumFichiersTexte.p_sFichier_Hebreu_TranscriptionCodage_Unicode_2, emplacement_fichier)

        Dim fs As New System.IO.StreamReader(emplacement_fichier)
        Dim ligne As String = ""
        Try
            While fs.Peek <> -1
                ligne = fs.ReadLine()
                ' Contains is an ordinal, case-sensitive match that Option Compare Text does not
                ' change. The semicolons on both sides keep the word from matching inside a longer
                ' entry.
                If ligne.Contains(";" & mot & ";") Then
                    ' For example, "x;42;mot;" matches "mot": this step drops everything up to the
                    ' first semicolon, leaving "42;mot;", and the next step keeps what comes
                    ' before the next semicolon, giving "42".
                    strong = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    strong = Mid(strong, 1, InStr(strong, ";") - 1)
                    Exit While
                End If
            End While


        Catch ex As Exception

        End Try

        ' The Try block covers only the read loop, so the reader is closed both after a match and
        ' after a swallowed exception.
        fs.Close()

    End Sub


    'Liste des suggestions possibles
    Private Sub Suggestions_LemmesHebreu_DepuisFormeBetaCode(mot As String, ByRef lst_suggestions As String, ByRef suggestions_html As String)


        ' Any line that contains mot anywhere gives a key: the text after its second semicolon.
        ' Each key becomes a Unicode form and a lemma, and each distinct Unicode form becomes one
        ' link. lst_suggestions is both input and output, so entries already in it are not added
        ' again.
        Dim emplacement_fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(EnumFichiersTexte.p_sFichier_Hebreu_Translitteration_BetaCode, emplacement_fichier)

        Dim fs As New System.IO.StreamReader(emplacement_fichier)
        Dim ligne As String = ""
        Dim partie As String = ""
        Dim mot_uni As String = ""
        Dim suggestion_html As String = ""
        Dim lemme As String = ""
        Try
            While fs.Peek <> -1
                ligne = fs.ReadLine()
                If ligne.Contains(mot) Then
                    partie = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    ' Two stages strip the first and second fields, so "a;b;123" becomes "b;123"
                    ' and then "123". The length argument only has to be large enough, because Mid
                    ' stops at the end of the string.
                    partie = Mid(partie, InStr(partie, ";") + 1, ligne.Length)
                    fctAnalyseMorphologique.Strong_To_Uni("hébreu", partie, mot_uni)
                    fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", partie, "", lemme, False)
                    ' Each entry is stored as ", x, " so that the search matches whole entries
                    ' only. Under Option Compare Text the search ignores case.
                    If InStr(lst_suggestions, ", " & mot_uni & ", ") = 0 Then
                        lst_suggestions = lst_suggestions & ", " & mot_uni & ", "
                        ' The lemma becomes the tooltip. Its apostrophes are swapped for backticks
                        ' because the title attribute is delimited by single quotes.
                        suggestion_html = "<a title = '" & Replace(lemme, "'", "`") & "' href = '#*HEB_" & mot_uni & "'>" & mot_uni & "</a>"
                        suggestions_html = suggestions_html & ", " & suggestion_html
                    End If
                End If
            End While


        Catch ex As Exception

        End Try

        fs.Close()

        ' Trace: ", a, , b, " is trimmed to ", a, , b,", loses its first character and is trimmed
        ' again to "a, , b,". The HTML list ", <a>, <a>" becomes "<a>, <a>" in the same way.
        If lst_suggestions <> "" Then
            lst_suggestions = Trim(lst_suggestions)
            suggestions_html = Trim(suggestions_html)
            lst_suggestions = Trim(Mid(lst_suggestions, 2))
            suggestions_html = Trim(Mid(suggestions_html, 2))
        End If

        ' This header makes links black with no underline and red on hover. It is added only when
        ' at least one suggestion exists.
        Dim font_hebrd As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'SBL Hebrew' size = '4'>"
        If lst_suggestions <> "" Then suggestions_html = font_hebrd & suggestions_html

    End Sub

    ''' <summary>
    ''' Any navigation in the browser control, such as clicking one of the generated '#*...' links,
    ''' switches the timer on. A timer that is already running is left as it is.
    ''' </summary>
    Private Sub ctlWeb_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        If timer_DicoGR.Enabled = False Then
            timer_DicoGR.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Searches two Greek files for French text, merges their distinct keys in one list, and turns
    ''' each key into a link with its definition. The reported count includes every distinct key
    ''' found.
    ''' </summary>
    Private Sub Suggestions_FrancaisGrec(mot As String, ByRef html As String)

        Dim ligne As String = ""
        Dim emplacement_fichier As String = ""
        Dim total_lst_records_filtres As String = ""
        Dim lst_record_filtres() As String = Nothing
        Dim fs As System.IO.StreamReader = Nothing
        Dim suggestion As String = ""
        Dim suggestion_uni As String = ""
        Dim suggestion_beta As String = ""
        Dim lemme As String = ""
        Dim compteur_suggestions As Integer = 0

        'Dictionnaire MGB relié à Bailly
        Try
            fctNavigationGenerale.EmplacementDuFichier(EnumFichiersTexte.p_sFichier_Grec_MGB_Bailly, emplacement_fichier)

            fs = New System.IO.StreamReader(emplacement_fichier)

            While fs.Peek <> -1
                ligne = fs.ReadLine()
                ' Lowercasing both sides makes the match case-insensitive. Lines without a
                ' semicolon are skipped, because InStr would return 0 and Mid would get a length
                ' of -1.
                If ligne.ToLower.Contains(mot.ToLower) AndAlso InStr(ligne, ";") <> 0 Then
                    suggestion = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    If InStr(total_lst_records_filtres, ", " & suggestion & ", ") = 0 Then
                        total_lst_records_filtres = total_lst_records_filtres & ", " & suggestion & ", "
                        compteur_suggestions = compteur_suggestions + 1
                    End If
                End If
            End While


        Catch ex As Exception

        End Try

        fs.Close()

        'Dictionnaire grec-fr MGB
        Try
            ' The second pass skips lines whose first character is "H" (or "h", under Option
            ' Compare Text) and drops the first character of the key, so "G123;..." yields "123".
            fctNavigationGenerale.EmplacementDuFichier(EnumFichiersTexte.p_sFichier_Grec_FrancaisTEGTinderSTR_Lemmas_Uni, emplacement_fichier)

            fs = New System.IO.StreamReader(emplacement_fichier)

            While fs.Peek <> -1
                ligne = fs.ReadLine()
                If ligne.ToLower.Contains(mot.ToLower) And Mid(ligne, 1, 1) <> "H" AndAlso InStr(ligne, ";") <> 0 Then
                    suggestion = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    suggestion = Mid(suggestion, 2)
                    If InStr(total_lst_records_filtres, ", " & suggestion & ", ") = 0 Then
                        total_lst_records_filtres = total_lst_records_filtres & ", " & suggestion & ", "
                        If suggestion = "" Then suggestion = suggestion
                        compteur_suggestions = compteur_suggestions + 1
                    End If
                End If
            End While


        Catch ex As Exception

        End Try

        fs.Close()

        ' Trace: ", a, , b, " loses its first character, has ", ," collapsed to "," and is trimmed
        ' to "a, b,". Its trailing comma is then removed, and Split gives "a" and " b". Each use
        ' of an entry trims the leading space.
        If total_lst_records_filtres <> "" Then
            total_lst_records_filtres = Mid(total_lst_records_filtres, 2)
            total_lst_records_filtres = Replace(total_lst_records_filtres, ", ,", ",")
            total_lst_records_filtres = Trim(total_lst_records_filtres)
            If Microsoft.VisualBasic.Strings.Right(total_lst_records_filtres, 1) = "," Then total_lst_records_filtres = Mid(total_lst_records_filtres, 1, total_lst_records_filtres.Length - 1)
            lst_record_filtres = total_lst_records_filtres.Split(",")

            For i As Integer = LBound(lst_record_filtres) To UBound(lst_record_filtres)
                suggestion = lst_record_filtres(i)

                ' Fills the Unicode form and the lemma for the key. When the accent-free form
                ' comes back empty, it is derived from the Unicode form instead.
                Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", Trim(suggestion), suggestion_uni, lemme, False)
                lemme = Replace(lemme, "'", "`")
                Call fctAnalyseMorphologique.BetaSansAccent_Depuis_MotUni(suggestion_uni, suggestion_beta, Trim(suggestion))

                If suggestion_uni = "" Then suggestion_uni = suggestion_uni
                If suggestion_beta = "" Then
                    suggestion_beta = suggestion_uni
                    fctNavigationGenerale.GrecUni_BetaSansAccents(suggestion_beta)
                End If

                ' Keys that lack a Unicode or accent-free form add no line but stay in
                ' compteur_suggestions.
                If suggestion_beta <> "" And suggestion_uni <> "" Then
                    html = html & vbCrLf & "<br>- <a href = '#*DGB_" & suggestion_beta & "' title = '" & Trim(lemme) & " (S" & Trim(suggestion) & ")" & "'>" & suggestion_uni & "</a> : " & Trim(lemme)
                End If

                ' Clearing these for each entry stops one key's values from carrying into the next
                ' if a later call leaves an output unchanged.
                suggestion_uni = ""
                lemme = ""
                suggestion = ""
                suggestion_beta = ""
            Next

        End If

        ' The count header wraps whatever is in html, including any text the caller passed in. An
        ' html that is still empty becomes "Pas de résultat.".
        If html <> "" Then
            html = "<font face = 'Gentium' size = '3'>" & compteur_suggestions.ToString & " résultats : " & html
        Else
            html = "<font face = 'Gentium' size = '3'>Pas de résultat."
        End If


    End Sub

    ''' <summary>
    ''' Reads the same file as the second Greek pass but skips lines beginning with "G". The key
    ''' keeps everything after its first character, and each link uses the Hebrew Unicode form and
    ''' its accent-free transcription.
    ''' </summary>
    Private Sub Suggestions_FrancaisHebreu(mot As String, ByRef html As String)

        Dim ligne As String = ""
        Dim emplacement_fichier As String = ""
        Dim total_lst_records_filtres As String = ""
        Dim lst_record_filtres() As String = Nothing
        Dim fs As System.IO.StreamReader = Nothing
        Dim suggestion As String = ""
        Dim suggestion_uni As String = ""
        Dim suggestion_beta As String = ""
        Dim lemme As String = ""
        Dim compteur_suggestions As Integer = 0

        'Dictionnaire hébreu-fr MGB
        Try

            fctNavigationGenerale.EmplacementDuFichier(EnumFichiersTexte.p_sFichier_Grec_FrancaisTEGTinderSTR_Lemmas_Uni, emplacement_fichier)

            fs = New System.IO.StreamReader(emplacement_fichier)

            While fs.Peek <> -1
                ligne = fs.ReadLine()
                If ligne.ToLower.Contains(mot.ToLower) And Mid(ligne, 1, 1) <> "G" AndAlso InStr(ligne, ";") <> 0 Then
                    suggestion = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    suggestion = Mid(suggestion, 2)
                    If InStr(total_lst_records_filtres, ", " & suggestion & ", ") = 0 Then
                        total_lst_records_filtres = total_lst_records_filtres & ", " & suggestion & ", "
                        If suggestion = "" Then suggestion = suggestion
                        compteur_suggestions = compteur_suggestions + 1
                    End If
                End If
            End While

        Catch ex As Exception

        End Try

        fs.Close()

        If total_lst_records_filtres <> "" Then
            total_lst_records_filtres = Mid(total_lst_records_filtres, 2)
            total_lst_records_filtres = Replace(total_lst_records_filtres, ", ,", ",")
            total_lst_records_filtres = Trim(total_lst_records_filtres)
            If Microsoft.VisualBasic.Strings.Right(total_lst_records_filtres, 1) = "," Then total_lst_records_filtres = Mid(total_lst_records_filtres, 1, total_lst_records_filtres.Length - 1)
            lst_record_filtres = total_lst_records_filtres.Split(",")

            For i As Integer = LBound(lst_record_filtres) To UBound(lst_record_filtres)
                suggestion = lst_record_filtres(i)
                Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", Trim(suggestion), suggestion_uni, lemme, False)
                lemme = Replace(lemme, "'", "`")

                ' The accent-free form always comes from the Unicode form here, and it is reversed
                ' with StrReverse before it goes into the href.
                suggestion_beta = suggestion_uni
                fctNavigationGenerale.HebreuUni_BetaSansAccents(suggestion_beta)

                If suggestion_uni = "" Then suggestion_uni = suggestion_uni
                If suggestion_beta = "" Then
                    suggestion_beta = suggestion_uni
                End If

                If suggestion_beta <> "" And suggestion_uni <> "" Then
                    ' The Hebrew font is switched on for the link and switched back before the
                    ' definition text.
                    html = html & vbCrLf & "<br>- <font face = 'SBL Hebrew' size = '4'><a href = '#*DGB_" & StrReverse(suggestion_beta) & "' title = '" & Trim(lemme) & " (S" & Trim(suggestion) & ")" & "'>" & suggestion_uni & "</a> <font face = 'Gentium' size = '3'> : " & Trim(lemme)
                End If

                suggestion_uni = ""
                lemme = ""
                suggestion = ""
                suggestion_beta = ""
            Next

        End If

        If html <> "" Then
            html = "<font face = 'Gentium' size = '3'>" & compteur_suggestions.ToString & " résultats : <font face = 'SBL Hebrew' size = '4'>" & html
        Else
            html = "<font face = 'Gentium' size = '3'>Pas de résultat."
        End If

    End Sub


    ''' <summary>
    ''' Bailly-only search that shows keys without definitions. Each first field is displayed as
    ''' found and linked by its accent-free form through GrecUni_BetaSansAccents.
    ''' </summary>
    Private Sub Suggestions_FrancaisGrec_Bailly(mot As String, ByRef html As String)

        Dim ligne As String = ""
        Dim emplacement_fichier As String = ""
        Dim total_lst_records_filtres As String = ""
        Dim lst_record_filtres() As String = Nothing
        Dim fs As System.IO.StreamReader = Nothing
        Dim suggestion As String = ""
        Dim suggestion_beta As String = ""
        Dim compteur_suggestions As Integer = 0

        'Dictionnaire Bailly
        Try

            fctNavigationGenerale.EmplacementDuFichier(EnumFichiersTexte.p_sFichier_Grec_Bailly, emplacement_fichier)

            fs = New System.IO.StreamReader(emplacement_fichier)

            While fs.Peek <> -1
                ligne = fs.ReadLine()
                If ligne.ToLower.Contains(mot.ToLower) AndAlso InStr(ligne, ";") <> 0 Then
                    suggestion = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    If InStr(total_lst_records_filtres, ", " & suggestion & ", ") = 0 Then
                        total_lst_records_filtres = total_lst_records_filtres & ", " & suggestion & ", "
                        compteur_suggestions = compteur_suggestions + 1
                    End If
                End If
            End While


        Catch ex As Exception

        End Try

        fs.Close()

        If total_lst_records_filtres <> "" Then
            total_lst_records_filtres = Mid(total_lst_records_filtres, 2)
            total_lst_records_filtres = Replace(total_lst_records_filtres, ", ,", ",")
            total_lst_records_filtres = Trim(total_lst_records_filtres)
            If Microsoft.VisualBasic.Strings.Right(total_lst_records_filtres, 1) = "," Then total_lst_records_filtres = Mid(total_lst_records_filtres, 1, total_lst_records_filtres.Length - 1)
            lst_record_filtres = total_lst_records_filtres.Split(",")

            For i As Integer = LBound(lst_record_filtres) To UBound(lst_record_filtres)
                suggestion = lst_record_filtres(i)
                suggestion_beta = suggestion
                fctNavigationGenerale.GrecUni_BetaSansAccents(suggestion_beta)
                ' Links are separated by ", ", and the separator also remains after the last link.
                html = html & "<a href = '#*DGB_" & suggestion_beta & "'>" & Trim(suggestion) & "</a>, "

            Next

        End If

        If html <> "" Then
            html = "<font face = 'Gentium' size = '3'>" & compteur_suggestions.ToString & " résultats : " & html
        Else
            html = "<font face = 'Gentium' size = '3'>Pas de résultat."
        End If


    End Sub

End Class
