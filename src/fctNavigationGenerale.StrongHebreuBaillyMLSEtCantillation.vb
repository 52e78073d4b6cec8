' Looks up Hebrew word data and dictionary entries by scanning text files line by line, and
' rewrites word strings into comparable forms. Strong_Du_Mot_Hebreu_DepuisVersetPosition finds a
' verse line and picks one word's Strong number by counting "<" tags from the line's end. It then
' hands that number to DefinitionStrong along with the caller's lemme_uni and definition.
' Definition_Bailly and Definition_MLS take a lemma and return the first matching entry,
' reformatted with HTML tags. All three lookups get their file path from EmplacementDuFichier and
' log read exceptions through BP_Log, while BWtoOLB and EnleverCantillation rewrite their ByRef
' argument in place.
Imports System.IO
Imports System.Text.RegularExpressions

Partial Module fctNavigationGenerale

    ''' <summary>
    ''' Reads the file located by EmplacementDuFichier for "51", stopping at the first line that
    ''' contains the verse reference. If no line matches, the sub returns before assigning anything,
    ''' so strong, definition and lemme_uni keep whatever the caller passed in.
    ''' </summary>
    Public Sub Strong_Du_Mot_Hebreu_DepuisVersetPosition(abrev As String, chapitre As String, verset_du_mot As String, pos_du_mot As Integer,
                                                         ByRef strong As String,
                                                         ByRef definition As String,
                                                         ByRef lemme_uni As String)
        Dim fichPathTmp As String = ""
        EmplacementDuFichier("51", fichPathTmp)
        Dim objStreamReader As New StreamReader(fichPathTmp)
        Dim tmpResult As String = ""
        ' The trailing space keeps a search for chapter 1 verse 1 ("abrev 1:1 ") from matching a
        ' line for verse 10 ("abrev 1:10").
        Dim ToSearch As String = abrev & " " & chapitre & ":" & verset_du_mot & " "

        Dim verset_trouve As Boolean = False

        Try
            Do While objStreamReader.Peek() <> -1 And Not verset_trouve
                tmpResult = objStreamReader.ReadLine()

                ' InStr matches the reference anywhere in the line, not only at its start.
                If InStr(tmpResult, ToSearch) <> 0 Then
                    verset_trouve = True
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            objStreamReader.Close()
        End Try

        If Not verset_trouve Then Exit Sub

        'Bloc pour trouver le strong du mot à la position demandée
        '------------------------------------------------------------------------------------------------------------------------------
        tmpResult = Replace(tmpResult, ToSearch, "")

        tmpResult = Trim(tmpResult)
        ' After reversal, counting "<" from the left counts tags from the right end of the line,
        ' so pos_du_mot = 1 selects the last tag.
        tmpResult = StrReverse(tmpResult)
        tmpResult = tmpResult


        Dim i As Integer = 1
        Dim nombre_de_mots As Integer = 0

        ' With the sample line kept at the end of this sub, the reversed text begins ">86030<
        ' >82080<". The first "<" is at i = 7, so pos 1 stops there, and pos 2 stops at i = 15. If
        ' pos_du_mot is larger than the number of tags, the loop runs out with i one past the
        ' length, and the whole line is kept.
        For i = 1 To tmpResult.Length
            If Mid(tmpResult, i, 1) = "<" Then
                nombre_de_mots = nombre_de_mots + 1
            End If
            If nombre_de_mots = pos_du_mot Then
                Exit For
            End If
        Next

        ' Any error while cutting out the number or in DefinitionStrong is logged, and the sub
        ' ends with the outputs possibly half set.
        Try

            tmpResult = Mid(tmpResult, 1, i)
            ' Reversing the cut text restores reading order, so i = 15 gives "<08028> <03068>".
            ' The appended space guarantees InStr finds a space even when only one tag remains,
            ' which keeps the Mid length from going negative.
            tmpResult = StrReverse(tmpResult) & " "
            ' The first space-delimited token is the selected tag: "<08028>" here, which becomes
            ' "08028" once the brackets are stripped.
            strong = Mid(tmpResult, 1, InStr(tmpResult, " ") - 1)
            strong = Replace(strong, "<", "")
            strong = Replace(strong, ">", "")

            ' Three passes strip at most three leading zeros, so "08028" becomes "8028" and
            ' "03068" becomes "3068".
            If Left(strong, 1) = "0" Then strong = Mid(strong, 2, strong.Length)
            If Left(strong, 1) = "0" Then strong = Mid(strong, 2, strong.Length)
            If Left(strong, 1) = "0" Then strong = Mid(strong, 2, strong.Length)

            DefinitionStrong("hébreu", strong, lemme_uni, definition)


        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
            Exit Sub
        End Try

        '<0871> <0914> <04994> <04480> <08028> <03068>
    End Sub


    ''' <summary>
    ''' Returns the first line of the file for "53" that begins with the lemma followed directly by
    ''' a comma. A lemma of "abc" matches "abc, …" but not "abcd, …". Lines shorter than the prefix
    ''' simply fail the Left comparison.
    ''' </summary>
    Public Sub Definition_Bailly(lemme_uni As String, ByRef bailly As String)
        Dim fichPathTmp As String = ""
        EmplacementDuFichier("53", fichPathTmp)
        Dim objStreamReader As New StreamReader(fichPathTmp)
        Dim tmpResult As String = ""
        Dim lemme_A_tester As String = lemme_uni & ","
        Dim lemme_A_tester2 As String = lemme_uni & ","
        Dim lemme_trouve As Boolean = False


        Try
            Do While objStreamReader.Peek() <> -1 And Not lemme_trouve
                tmpResult = objStreamReader.ReadLine()

                If Left(tmpResult, lemme_A_tester.Length) = lemme_A_tester Then
                    bailly = tmpResult
                    lemme_trouve = True
                    Exit Do
                End If

                If Left(tmpResult, lemme_A_tester2.Length) = lemme_A_tester2 And lemme_A_tester2 <> "" Then
                    bailly = tmpResult
                    lemme_trouve = True
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            objStreamReader.Close()
        End Try

        ' Removes "@" and turns each "||" into a "<br>" line break for HTML display.
        bailly = Replace(bailly, "@", "")
        bailly = Replace(bailly, "||", "<br>")

        ' A lemma that was not found clears bailly, discarding any value the caller passed in.
        If lemme_trouve = False Then bailly = ""
    End Sub


    Public Sub Definition_MLS(lemme_uni As String, ByRef mls As String)
        Dim fichPathTmp As String = ""
        EmplacementDuFichier("643", fichPathTmp)
        Dim objStreamReader As New StreamReader(fichPathTmp)
        Dim tmpResult As String = ""
        Dim lemme_A_tester As String = lemme_uni

        Dim lemme_trouve As Boolean = False


        Try
            Do While objStreamReader.Peek() <> -1 And Not lemme_trouve
                tmpResult = objStreamReader.ReadLine()

                'Pour GreekMLS et HebrewMLS
                If tmpResult = "@" & lemme_A_tester Or InStr(tmpResult, "@" & lemme_A_tester & " ") <> 0 Or tmpResult.Contains("@" & lemme_A_tester & " ") Then
                    lemme_trouve = True
                    mls = Replace(tmpResult, "@", "")
                    Do
                        tmpResult = objStreamReader.ReadLine()
                        ' ReadLine returns Nothing at end of file, which ends an entry that has no
                        ' closing "÷" line.
                        If tmpResult Is Nothing OrElse InStr(tmpResult, "÷") <> 0 Then
                            Exit Do
                        Else
                            mls = mls & vbNewLine & tmpResult
                        End If
                    Loop
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        objStreamReader.Close()

        ' Formatting runs only on a found entry, so an unmatched call never alters the caller's
        ' mls.
        If lemme_trouve = True Then
            ' Marks each "Etym." in green and switches the colour back to black after it.
            mls = Replace(mls, "Etym.", "<font color = 'green'>Etym.<font color = 'black'>")
            mls = Replace(mls, vbNewLine, "<br>")
            ' Longer numerals are wrapped first. The regex steps use a (?!</b>) lookahead so
            ' numerals already inside a bold tag are not wrapped again. For example, once "III."
            ' becomes "<b>III.</b>", the "II." and "I." inside it are followed by "</b>" and are
            ' skipped, and the same holds for the "V." inside "<b>IV.</b>".
            mls = Replace(mls, "XI.", "<b>XI.</b>")
            mls = Replace(mls, "X.", "<b>X.</b>")
            mls = Replace(mls, "VIII.", "<b>VIII.</b>")
            mls = Replace(mls, "VII.", "<b>VII.</b>")
            mls = Regex.Replace(mls, "III\.(?!</b>)", "<b>III.</b>")
            mls = Regex.Replace(mls, "II\.(?!</b>)", "<b>II.</b>")
            mls = Replace(mls, "IV.", "<b>IV.</b>")
            mls = Replace(mls, "VI.", "<b>VI.</b>")
            mls = Regex.Replace(mls, "V\.(?!</b>)", "<b>V.</b>")
            mls = Regex.Replace(mls, "I\.(?!</b>)", "<b>I.</b>")
        End If

    End Sub


    ''' <summary>
    ''' Closes open windows through FermerTout, then asks the shell to open the help page. A failure
    ''' to launch is logged with the method name as a prefix.
    ''' </summary>
    Public Sub DemandeInfo(lecontrole As String)
        Dim titre As String = ""
        Select Case lecontrole
            Case "txtConcordance"
                titre = "Barre de Lancement : Méthodes de Recherche"
            Case Else
        End Select
        FermerTout()
        Try
            Process.Start("http://help.example/hlp/Home.html")
        Catch ex As Exception
            BP_Log("fctNavigationGenerale.DemandeInfo : " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Maps each character once, left to right, so mappings never chain: "f" becomes "v" and is not
    ''' then turned into "s". Characters not listed are kept, "." is dropped, and "$", "%", "^" and
    ''' "&amp;" all become "K". For example, "Av." gives "ws".
    ''' </summary>
    Public Sub BWtoOLB(ByRef mot As String)
        Dim lettre As String = ""
        Dim mot_convertie As String = ""
        For i = 1 To Len(mot)
            lettre = Mid(mot, i, 1)
            Select Case lettre
                Case "A" : lettre = "w"
                Case "~" : lettre = "M"
                Case "@" : lettre = "P"
                Case "#" : lettre = "U"
                Case "$" : lettre = "K"
                Case "%" : lettre = "K"
                Case "^" : lettre = "K"
                Case "&" : lettre = "K"
                Case "[" : lettre = "e"
                Case "!" : lettre = "N"
                Case "+" : lettre = "j"
                Case "." : lettre = ""
                Case "s" : lettre = "o"
                Case "c" : lettre = "u"
                Case "W" : lettre = "w"
                Case "w" : lettre = "w"
                Case "f" : lettre = "v"
                Case "v" : lettre = "s"
            End Select
            mot_convertie = mot_convertie & lettre
        Next
        mot = mot_convertie
    End Sub


    ''' <summary>
    ''' Order matters here. "A" is turned into "w" before LCase, because afterwards it would be "a"
    ''' and survive. Since LCase runs before the removals, stripping "e", "u", "i" and "o" also
    ''' removes their uppercase forms. For example, "Ab%" becomes "wb$".
    ''' </summary>
    Public Sub EnleverCantillation(ByRef mot As String)
        mot = Replace(mot, "A", "w")
        mot = LCase(mot)

        mot = Replace(mot, "<", "")

        mot = Replace(mot, "%", "$")
        mot = Replace(mot, "Þ", "")
        mot = Replace(mot, "ä", "")
        mot = Replace(mot, "_", "")
        mot = Replace(mot, "ß", "")
        mot = Replace(mot, "î", "")
        mot = Replace(mot, "=", "")
        mot = Replace(mot, "²", "")
        mot = Replace(mot, "à", "")
        mot = Replace(mot, "+", "")
        mot = Replace(mot, "Ÿ", "")
        mot = Replace(mot, "ô", "")
        mot = Replace(mot, "Û", "")
        mot = Replace(mot, "ê", "")
        mot = Replace(mot, "è", "")
        mot = Replace(mot, "ù", "")
        mot = Replace(mot, "(", "")
        mot = Replace(mot, "ª", "")
        mot = Replace(mot, "ª", "")
        mot = Replace(mot, "ú", "")
        mot = Replace(mot, "‡", "")
        mot = Replace(mot, "¡", "")
        mot = Replace(mot, "û", "")
        mot = Replace(mot, "Ÿ", "")
        mot = Replace(mot, "î", "")
        mot = Replace(mot, "Û", "")
        mot = Replace(mot, "ä", "")
        mot = Replace(mot, "¢", "")
        mot = Replace(mot, "•", "")
        mot = Replace(mot, "’", "")
        mot = Replace(mot, "ç", "")
        mot = Replace(mot, "=", "")
        mot = Replace(mot, "©", "")
        mot = Replace(mot, "ñ", "")
        mot = Replace(mot, "÷", "")
        mot = Replace(mot, "«", "")
        mot = Replace(mot, "³", "")
        mot = Replace(mot, "í", "")
        mot = Replace(mot, "Þ", "")
        mot = Replace(mot, "â", "")
        mot = Replace(mot, "ª", "")
        mot = Replace(mot, "æ", "")
        mot = Replace(mot, "å", "")
        mot = Replace(mot, "‘", "")
        mot = Replace(mot, "ï", "")
        mot = Replace(mot, "¥", "")
        mot = Replace(mot, "ë", "")
        mot = Replace(mot, "•", "")
        mot = Replace(mot, "‡", "")
        mot = Replace(mot, "ó", "")
        mot = Replace(mot, "å", "")
        mot = Replace(mot, "ø", "")
        mot = Replace(mot, "©", "")
        mot = Replace(mot, "ï", "")
        mot = Replace(mot, "ê", "")
        mot = Replace(mot, "…", "")
        mot = Replace(mot, "’", "")
        mot = Replace(mot, "Ü", "")
        mot = Replace(mot, "à", "")
        mot = Replace(mot, "ä", "")
        mot = Replace(mot, "ð", "")
        mot = Replace(mot, "û", "")
        mot = Replace(mot, "é", "")

        mot = Replace(mot, "(", "")
        mot = Replace(mot, ")", "")
        mot = Replace(mot, "_", "")
        mot = Replace(mot, "+", "")
        mot = Replace(mot, "e", "")
        mot = Replace(mot, "u", "")
        mot = Replace(mot, "i", "")
        mot = Replace(mot, "o", "")
        mot = Replace(mot, "]", "")
        mot = Replace(mot, ";", "")
        mot = Replace(mot, "'", "")
        mot = Replace(mot, ",", "")
        mot = Replace(mot, ".", "")
        mot = Replace(mot, "/", "")
        mot = Replace(mot, "\", "")
        mot = Replace(mot, ":", "")
        mot = Replace(mot, "I", "")
        mot = Replace(mot, "þ", "")
        ' Unlike the other characters in this list, "ƒ" is kept as a hyphen rather than removed.
        mot = Replace(mot, "ƒ", "-")
        mot = Replace(mot, """", "")
        mot = Replace(mot, ">", "")
        mot = Replace(mot, "ñ", "")
        mot = Replace(mot, "{", "")
        mot = Replace(mot, "}", "")
        mot = Replace(mot, "ì", "")
        mot = Replace(mot, "ü", "")
        mot = Replace(mot, "ò", "")
        mot = Replace(mot, "ÿ", "")
        mot = Replace(mot, "§", "")
        mot = Replace(mot, "±", "")
        ' "&" is folded into "$", as "%" was earlier, so all three characters compare as the same
        ' letter.
        mot = Replace(mot, "&", "$")

        mot = Replace(mot, "¨", "")
        mot = Replace(mot, ".", "")

        Exit Sub

    End Sub

End Module
