' Looks up words in text files whose paths come from numeric keys resolved by
' fctNavigationGenerale and frmMain, returning results through ByRef parameters. One routine finds
' the lemma that follows a word in a file line and fetches its definition. Another maps an
' unaccented word to its accented form and the text after "@". A third wraps listed words of a
' text in HTML colour tags, after ClasserTableau_DuPlusGrand_AuPlusPetit orders them longest
' first. Option Compare Text makes =, InStr and Replace ignore case, while String.Contains stays
' case-sensitive.
Option Compare Text

Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Math
Imports System.Web
Imports System.Data.OleDb


Imports Microsoft
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing


Partial Module fctAnalyseMorphologique


    Public Sub TrouveLemmeBeta_MotAbsentNTLXX(ByVal path_url As String, ByVal mot As String, ByRef lemme_beta As String, ByRef definition As String)

        ' A path containing "@" is a marker: the "@" is removed, and the remaining text picks the
        ' key passed with path_url to EmplacementDuFichier before the file is opened; any other
        ' path is opened as given.
        If InStr(path_url, "@") <> 0 Then
            path_url = Replace(path_url, "@", "")

            Select Case path_url

                Case "LXX"
                    fctNavigationGenerale.EmplacementDuFichier("42", path_url)

                Case "JOS"
                    fctNavigationGenerale.EmplacementDuFichier(636, path_url)

                Case "PHI"
                    fctNavigationGenerale.EmplacementDuFichier(637, path_url)

                Case "OTP", "OPM", "OTM"
                    fctNavigationGenerale.EmplacementDuFichier(639, path_url)

                Case "APF", "APM"
                    fctNavigationGenerale.EmplacementDuFichier(638, path_url)

                Case Else
                    fctNavigationGenerale.EmplacementDuFichier("44", path_url)

            End Select

        End If

        Dim contenukmaatools As String = ""
        frmMain.ToutLireFichier(808, contenukmaatools)

        ' When the first character of mot does not occur in the contents read for key 808, mot
        ' goes through GrecUni_BetaSansAccents before the search.
        If contenukmaatools.Contains(Mid(mot, 1, 1)) = False Then

            fctNavigationGenerale.GrecUni_BetaSansAccents(mot)

        End If

        Dim ligne As String = ""

        Dim TextReader As StreamReader

        TextReader = New StreamReader(path_url)

        ' The surrounding spaces make the search match whole tokens. A final "j" becomes "s", and
        ' because Replace ignores case here, "J " changes too: "logoj" gives " logos ".
        Dim mot_cartouche As String = " " & mot & " "
        Dim ligne_beta_original As String = ""

        mot_cartouche = Replace(mot_cartouche, "j ", "s ")

        Try

            Do While TextReader.Peek <> -1

                ligne = TextReader.ReadLine
                ligne_beta_original = ligne

                ' Matching uses an unaccented copy with punctuation turned to spaces, while
                ' ligne_beta_original keeps the raw line for the token scan below.
                fctNavigationGenerale.EnleverAccentsGrec_BetaCode(ligne)

                ligne = Replace(ligne, ";", " ")
                ligne = Replace(ligne, ".", " ")
                ligne = Replace(ligne, ":", " ")
                ligne = Replace(ligne, ",", " ")

                If ligne.ToLower.Contains(mot_cartouche.ToLower) = True Then
                    Exit Do
                End If

            Loop

        Catch ex As Exception

        End Try

        TextReader.Close()

        Dim tablignemot() As String = ligne_beta_original.Split(" ")
        Dim motico As String = ""
        Dim motico_original As String = ""

        ' Each raw token is normalised the same way and compared, case-insensitively, with the
        ' trimmed cartouche; the token right after the first match is taken as the lemma.
        For k As Integer = LBound(tablignemot) To UBound(tablignemot)

            motico = tablignemot(k)
            motico_original = motico
            fctNavigationGenerale.EnleverAccentsGrec_BetaCode(motico)

            motico = Replace(motico, ";", " ")
            motico = Replace(motico, ".", " ")
            motico = Replace(motico, ":", " ")
            motico = Replace(motico, ",", " ")

            If Trim(motico) = Trim(mot_cartouche) Then

                k = k + 1
                motico = tablignemot(k)
                lemme_beta = motico

                Exit For

            End If

        Next

        ' lemme_beta is assigned only on a match, so when nothing matched, this test sees the
        ' value the caller passed in.
        If lemme_beta <> "" Then

            ' Only the text before "@" is kept. The definition is looked up with a final "s", then
            ' that "s" is turned back into "j", mirroring the earlier change: "lo/gos@x" gives
            ' "lo/gos", then "lo/goj".
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, "@") - 1)

            fctNavigationGenerale.Definition_Strong_LXX(lemme_beta, definition)

            If Right(lemme_beta, 1) = "s" Then
                lemme_beta = Mid(lemme_beta, 1, lemme_beta.Length - 1) & "j"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reorders the non-blank entries from longest to shortest by prefixing each with a length key,
    ''' sorting as text and reversing.
    ''' </summary>
    Public Sub ClasserTableau_DuPlusGrand_AuPlusPetit(ByRef tableau() As String)

        Dim sortie As String = ""
        Dim ligne As String = ""
        Dim tableautriageclassement() As String = Nothing
        Dim taillemot As Integer = 0
        Dim entree As String = ""

        For i As Integer = LBound(tableau) To UBound(tableau)

            ligne = tableau(i)

            If Trim(ligne) <> "" And Not IsNothing(ligne) Then

                taillemot = ligne.Length

                ' Lengths are padded to two digits so that text order follows numeric order: "ab"
                ' becomes "0,02, ab" and "abcd" becomes "0,04, abcd", so after sorting and
                ' reversing, "abcd" comes first. Entries of equal length end up in reverse text
                ' order.
                If taillemot < 10 Then
                    entree = "0,0" & taillemot.ToString
                Else
                    entree = "0," & taillemot
                End If

                ligne = entree & ", " & ligne
                sortie = sortie & Trim(ligne) & "|"

            End If

        Next

        ' The trailing "|" leaves an empty element, which sorts first, lands last after reversing
        ' and adds nothing once trimmed.
        tableautriageclassement = sortie.Split("|")

        Array.Sort(tableautriageclassement)
        Array.Reverse(tableautriageclassement)
        sortie = ""

        Try

            For i As Integer = LBound(tableautriageclassement) To UBound(tableautriageclassement)

                ligne = tableautriageclassement(i)
                If Not IsNothing(ligne) Then
                    ' Commas are removed from the whole line, including any inside the entry,
                    ' before SuppressionChiffres processes it. Because entries are rejoined and
                    ' split on spaces, an entry holding a space returns as several entries.
                    ligne = Replace(ligne, ",", "")

                    fctNavigationGenerale.SuppressionChiffres(ligne)
                    sortie = sortie & " " & Trim(ligne)

                End If

            Next

        Catch ex As Exception

        End Try

        sortie = Trim(sortie)
        ' tableau is ByRef, so the caller's variable receives the new array.
        tableau = sortie.Split(" ")

    End Sub

    ''' <summary>
    ''' Builds HTML in which each word of matabl found between spaces in txt is wrapped in bold
    ''' coloured tags, after putting the cleaned plain text on the clipboard.
    ''' </summary>
    Public Sub ColoriserCeTexteHTML(ByVal couleur As String, ByRef txt As String, ByVal matabl() As String)

        Dim ligne As String = ""
        ' Punctuation becomes spaces so that words are bounded by spaces. The single double-space
        ' Replace only halves runs of spaces; it does not collapse them fully.
        txt = Replace(txt, "·", " ")

        txt = Replace(txt, ";", " ")
        txt = Replace(txt, ".", " ")
        txt = Replace(txt, "[", " ")
        txt = Replace(txt, "]", " ")
        txt = Replace(txt, ")", " ")
        txt = Replace(txt, "(", " ")
        txt = Replace(txt, ",", " ")
        txt = Replace(txt, "-", " ")
        txt = Replace(txt, "  ", " ")

        ' Splitting on CR leaves each CRLF's LF at the start of later lines. Blank lines are
        ' dropped, and each kept line gains a trailing space so its last word can match.
        Dim tabl() As String = txt.Split(Chr(13))

        txt = ""

        For i As Integer = LBound(tabl) To UBound(tabl)

            ligne = tabl(i)

            If Trim(ligne) <> "" Then
                txt = txt & vbCrLf & ligne & " "
            End If

        Next

        ' Removes the vbCrLf that the loop put first and, when the first kept line began with LF,
        ' that LF too.
        txt = Mid(txt, 3)
        If Left(txt, 1) = vbLf Then txt = Mid(txt, 2)
        txt = Replace(txt, "  ", " ")

        ' Windows Forms clipboard calls need an STA thread, so this method must run on one.
        Clipboard.Clear()
        Clipboard.SetText(txt)


        ' matabl is ByVal, so the sort replaces only this local reference, not the caller's array.
        ClasserTableau_DuPlusGrand_AuPlusPetit(matabl)

        For i As Integer = LBound(matabl) To UBound(matabl)

            ligne = matabl(i)

            ' Each match is moved onto its own line between "@" markers. The Replace ignores case
            ' but inserts the word as spelt in matabl.
            txt = Replace(txt, " " & ligne & " ", vbCrLf & " @" & ligne & "@ " & vbCrLf)

        Next

        ' Lines without "@" are joined back with no separator, except that a line holding "<a href
        ' =" is preceded by CRLF and "<br>". Marked lines are wrapped in "§" and "%" placeholders.
        Dim tabl2() As String = txt.Split(Chr(13))
        txt = ""

        For i As Integer = LBound(tabl2) To UBound(tabl2)

            ligne = tabl2(i)

            If ligne <> "" Then

                If InStr(ligne, "@") = 0 Then

                    If InStr(ligne, "<a href =") <> 0 Then

                        txt = txt & vbCrLf & "<br>" & ligne

                    Else

                        txt = txt & ligne

                    End If


                Else
                    ligne = Replace(ligne, "@", "")
                    ligne = " §" & ligne & "% "
                    txt = txt & ligne

                End If

            End If

        Next

        ' Every "§" and "%" in the text, including any from the input, becomes the opening colour
        ' tag or the closing tag that switches back to black.
        txt = Replace(txt, "§", "<b><font color = '" & couleur & "'>")
        txt = Replace(txt, "%", "</b><font color = '" & "black" & "'>")

        If txt <> "" Then
            ' Drops six characters, the length of the vbCrLf & "<br>" prefix a leading link line
            ' receives.
            txt = Mid(txt, 7)
        End If

    End Sub

    ''' <summary>
    ''' Sets personnagelieu to True when strong occurs as a whole number in the contents read for
    ''' key 886; it never sets False, so the caller must initialise the flag.
    ''' </summary>
    Private Sub Est_Ce_UnPersonnageUnLieu(ByVal strong As String, ByRef personnagelieu As Boolean)

        Dim contenukmaatools As String = ""
        frmMain.ToutLireFichier(886, contenukmaatools)

        ' The number must stand whole: "12" is not found inside "123".
        If System.Text.RegularExpressions.Regex.IsMatch(contenukmaatools, "(?<![0-9])" & System.Text.RegularExpressions.Regex.Escape(strong) & "(?![0-9])") Then
            personnagelieu = True
        End If

    End Sub

    ''' <summary>
    ''' Searches the file at key 850 for mot_sans_accent_beta. The first pass wants it as a whole
    ''' ";"-delimited field. Failing that, a second pass strips ( ) [ ] / \ = ^ | from each line and
    ''' wants the word followed by "@".
    ''' </summary>
    Public Sub AnalyseGrec_LemmeToCode(ByVal mot_sans_accent_beta As String, ByRef mot_accentue_beta As String, ByRef code As String, ByRef analyse As String)

        Dim path_url As String = ""
        Dim existencedansmorphobetamorphbw As Boolean = False
        Dim texteuni As String = ""
        Dim ligne As String = ""

        fctNavigationGenerale.EmplacementDuFichier(850, path_url)

        Dim TextReader As StreamReader = New StreamReader(path_url)

        Dim ligneretour As String = ""
        Dim ligneretourinverse As String = ""

        Try

            Do While TextReader.Peek <> -1

                ligne = TextReader.ReadLine

                ' String.Contains is ordinal, so this match is case-sensitive despite Option
                ' Compare Text.
                If ligne.Contains(";" & mot_sans_accent_beta & ";") = True Then
                    existencedansmorphobetamorphbw = True
                    Exit Do
                End If

            Loop

        Catch ex As Exception

        End Try

        TextReader.Close()

        If existencedansmorphobetamorphbw = False Then

            TextReader = New StreamReader(path_url)

            Try

                Do While TextReader.Peek <> -1

                    ligne = TextReader.ReadLine
                    ligne = Replace(ligne, ")", "")
                    ligne = Replace(ligne, "(", "")
                    ligne = Replace(ligne, "[", "")
                    ligne = Replace(ligne, "]", "")
                    ligne = Replace(ligne, "/", "")
                    ligne = Replace(ligne, "\", "")
                    ligne = Replace(ligne, "=", "")
                    ligne = Replace(ligne, "^", "")
                    ligne = Replace(ligne, "|", "")

                    If ligne.Contains(";" & mot_sans_accent_beta & "@") = True Then
                        existencedansmorphobetamorphbw = True
                        ' On a second-pass match, "j;" in the text after "@" becomes "s" before
                        ' LireCodeMorph_BW reads it. analyse then takes the raw text, and code
                        ' takes the converted text without semicolons. mot_accentue_beta is not
                        ' set on this path.
                        code = Mid(ligne, InStr(ligne, "@") + 1)
                        ligneretourinverse = Replace(code, "j;", "s")
                        fctNavigationGenerale.LireCodeMorph_BW(ligneretourinverse, analyse)
                        analyse = code
                        code = Replace(ligneretourinverse, ";", "")
                        TextReader.Close()
                        Exit Sub
                    End If

                Loop

            Catch ex As Exception

            End Try

        End If

        TextReader.Close()

        If existencedansmorphobetamorphbw = True Then

            ' Three cuts skip the first three ";" fields: "a;b;c;d@e;f" becomes "d@e;f", giving
            ' mot_accentue_beta "d" and code "ef". analyse takes whatever code holds after
            ' LireCodeMorph_BW, which is "e;f" if the call leaves code unchanged.
            ligne = Mid(ligne, InStr(ligne, ";") + 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1)
            ligne = Mid(ligne, InStr(ligne, ";") + 1)

            mot_accentue_beta = Mid(ligne, 1, InStr(ligne, "@") - 1)
            fctNavigationGenerale.BetaVersUnicodeGrec(mot_accentue_beta, texteuni)

            code = Mid(ligne, InStr(ligne, "@") + 1)
            ligneretour = Replace(code, ";", "")

            fctNavigationGenerale.LireCodeMorph_BW(code, analyse)

            analyse = code

            code = ligneretour

        End If

    End Sub

End Module
