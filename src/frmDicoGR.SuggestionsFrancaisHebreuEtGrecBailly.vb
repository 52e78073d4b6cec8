' Builds HTML suggestion lists for a searched French word. Each method reads a lexicon file line
' by line and keeps the distinct keys found before the first semicolon of every line containing
' the word. It then turns those keys into links, headed by a result count. Hebrew keys are looked
' up through Definition_Strong_Simplifiee and HebreuUni_BetaSansAccents, and Greek keys are
' converted through GrecUni_BetaSansAccents. Option Compare Text makes the = and InStr comparisons
' ignore case.
Option Compare Text

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

#Region "SuggestionsMots"

    ''' <summary>
    ''' Lines starting with G are skipped, and the key's first character is dropped. The rest is
    ''' shown as S&lt;key&gt; in each link's title. The finished fragment is returned through html.
    ''' </summary>
    Private Sub Suggestions_FrancaisHebreu(ByVal mot As String, ByRef html As String)
        Dim Enregistremt As String = ""
        Dim Emplacement As String = ""
        Dim Lemmes As String = ""
        Dim ListeLemmes() As String = Nothing
        Dim objReader As IO.StreamReader = Nothing
        Dim Lemme_Sans_Accent As String = ""
        Dim Lemme_Trad_Sans_Accent As String = ""
        Dim Lemme_Transliteration As String = ""
        Dim Lemme As String = ""
        Dim Compteur As Integer = 0
        Try
            EmplacementDuFichier(115, Emplacement)
            objReader = New IO.StreamReader(Emplacement)
            Do While objReader.Peek() <> -1
                Enregistremt = objReader.ReadLine()
                If Enregistremt.ToLower.Contains(mot.ToLower) And Mid(Enregistremt, 1, 1) <> "G" Then
                    If InStr(Enregistremt, ";") Then
                        Lemme_Sans_Accent = Mid(Enregistremt, 1, InStr(Enregistremt, ";") - 1)
                        Lemme_Sans_Accent = Mid(Lemme_Sans_Accent, 2)
                        ' Keys are stored wrapped as ", key, " so that InStr matches whole keys
                        ' only. Compteur counts each distinct key once, even if that key later
                        ' yields no link.
                        If InStr(Lemmes, ", " & Lemme_Sans_Accent & ", ") = 0 Then
                            Lemmes = Lemmes & ", " & Lemme_Sans_Accent & ", "
                            If Lemme_Sans_Accent = "" Then Lemme_Sans_Accent = Lemme_Sans_Accent
                            Compteur += 1
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception

        End Try
        ' A read error ends the scan without a message, and the keys gathered so far are still
        ' listed.
        If objReader IsNot Nothing Then objReader.Close()
        If Lemmes <> "" Then
            ' Example: keys 12 and 7 leave ", 12, , 7, ". Dropping the first character, collapsing
            ' ", ,", trimming and cutting the trailing comma give "12, 7", which splits into "12"
            ' and " 7" (trimmed where used).
            Lemmes = Mid(Lemmes, 2)
            Lemmes = Replace(Lemmes, ", ,", ",")
            Lemmes = Trim(Lemmes)
            If Strings.Right(Lemmes, 1) = "," Then Lemmes = Mid(Lemmes, 1, Lemmes.Length - 1)
            ListeLemmes = Lemmes.Split(",")
            For idx = LBound(ListeLemmes) To UBound(ListeLemmes)
                Lemme_Sans_Accent = ListeLemmes(idx)
                Definition_Strong_Simplifiee("hébreu", Trim(Lemme_Sans_Accent), Lemme_Transliteration, Lemme_Trad_Sans_Accent, False)
                ' Single quotes would close the single-quoted title attribute, so they become
                ' backticks.
                Lemme_Trad_Sans_Accent = Replace(Lemme_Trad_Sans_Accent, "'", "`")
                Lemme = Lemme_Transliteration
                HebreuUni_BetaSansAccents(Lemme)
                If Lemme_Transliteration = "" Then Lemme_Transliteration = Lemme_Transliteration
                If Lemme = "" Then Lemme = Lemme_Transliteration
                If Lemme <> "" And Lemme_Transliteration <> "" Then
                    ' The href carries the converted lemma reversed by StrReverse, while the
                    ' visible text is the transliteration.
                    html = html & vbCrLf & "<br>- <font face = 'SBL Hebrew' size = '4'><a href = '#*DGB_" & StrReverse(Lemme) & "' title = '" & Trim(Lemme_Trad_Sans_Accent) & " (S" & Trim(Lemme_Sans_Accent) & ")" & "'>" & Lemme_Transliteration & "</a> <font face = 'Gentium' size = '3'> : " & Trim(Lemme_Trad_Sans_Accent)
                End If
                ' These are cleared so that a key with no data cannot reuse the previous key's
                ' values.
                Lemme_Transliteration = ""
                Lemme_Trad_Sans_Accent = ""
                Lemme_Sans_Accent = ""
                Lemme = ""
            Next
        End If
        ' The count header is prefixed to whatever html holds, including any text the caller
        ' passed in.
        If html <> "" Then
            html = "<font face = 'Gentium' size = '3'>" & Compteur.ToString & " résultats : <font face = 'SBL Hebrew' size = '4'>" & html
        Else
            html = "<font face = 'Gentium' size = '3'>Pas de résultat."
        End If
    End Sub
    ''' <summary>
    ''' Works like the Hebrew scan, but it has no G filter and keeps the whole text before the
    ''' semicolon as the key.
    ''' </summary>
    Private Sub Suggestions_FrancaisGrec_Bailly(ByVal mot As String, ByRef html As String) ' dictionnaire bilingue
        Dim Enregistremt As String = ""
        Dim Emplacement As String = ""
        Dim Lemmes As String = ""
        Dim ListeLemmes() As String = Nothing
        Dim objReader As IO.StreamReader = Nothing
        Dim Lemme As String = ""
        Dim Lemme_Sans_Accent As String = ""
        Dim Compteur As Integer = 0
        Try
            EmplacementDuFichier(789, Emplacement)
            objReader = New IO.StreamReader(Emplacement)
            Do While objReader.Peek() <> -1
                Enregistremt = objReader.ReadLine()
                If Enregistremt.ToLower.Contains(mot.ToLower) Then
                    If InStr(Enregistremt, ";") Then
                        Lemme_Sans_Accent = Mid(Enregistremt, 1, InStr(Enregistremt, ";") - 1)
                        If InStr(Lemmes, ", " & Lemme_Sans_Accent & ", ") = 0 Then Lemmes = Lemmes & ", " & Lemme_Sans_Accent & ", " : Compteur += 1
                    End If
                End If
            Loop
        Catch ex As Exception

        End Try
        If objReader IsNot Nothing Then objReader.Close()
        If Lemmes <> "" Then
            Lemmes = Mid(Lemmes, 2)
            Lemmes = Replace(Lemmes, ", ,", ",")
            Lemmes = Trim(Lemmes)
            If Strings.Right(Lemmes, 1) = "," Then Lemmes = Mid(Lemmes, 1, Lemmes.Length - 1)
            ListeLemmes = Lemmes.Split(",")
            For idx = LBound(ListeLemmes) To UBound(ListeLemmes)
                Lemme_Sans_Accent = ListeLemmes(idx)
                Lemme = Lemme_Sans_Accent
                GrecUni_BetaSansAccents(Lemme)
                ' Links are joined with ", ", which leaves a trailing separator. The href uses the
                ' converted form without reversing it.
                html = html & "<a href = '#*DGB_" & Lemme & "'>" & Trim(Lemme_Sans_Accent) & "</a>, "
            Next
        End If
        If html <> "" Then
            html = "<font face = 'Gentium' size = '3'>" & Compteur.ToString & " résultats : " & html
        Else
            html = "<font face = 'Gentium' size = '3'>Pas de résultat."
        End If

    End Sub

#End Region

End Class
