' Builds a clickable HTML list of dictionary entries for a looked-up word and shows it in the
' form's browser control. Each Remplir_Suggestion routine gets an index file path from
' EmplacementDuFichier using a numeric code and scans it line by line for the trimmed word. Every
' matching line becomes an anchor whose href begins with "#*" and a prefix. The finished page is
' written to the single output path for code 3, so the routines overwrite one another, and ctlWeb
' then loads it. The timer polls ctlWeb's URL and passes any URL containing "#*", meaning a
' suggestion link was followed, to MenuContextuel_frmDicoGR.
Imports Bible_Parser.ModuleGen
Imports Bible_Parser.fctNavigationGenerale

Imports System.IO

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

#Region "Fonctions propres à chaque dico"
    ''' <summary>
    ''' Scans the index selected by code 788 and leaves the page body in the ByRef suggest, which
    ''' the caller sees afterwards. The leading-characters cut further down only works cleanly if
    ''' suggest arrives empty.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_Bailly(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        ' Dico_GR is opened as the index right after this call, so EmplacementDuFichier is
        ' expected to fill it with a path.
        EmplacementDuFichier(788, Dico_GR)

        Dim ligne As String = ""

        ' The reader is opened outside the Try, so a missing or unreadable index file raises the
        ' error to the caller instead of producing "Pas de résultat".
        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                ' InStr with CompareMethod.Text finds the word anywhere in the line and ignores
                ' case. If the trimmed word is empty, InStr returns 1 for every line, so the whole
                ' index is listed.
                If InStr(ligne, mot, CompareMethod.Text) <> 0 Then
                    ' The headword is taken by dropping the line's first character and keeping
                    ' everything before the first ";". For example, "Xλόγος;rest" becomes "λόγος".
                    ' A line with no ";" makes Mid receive length -1, which throws and ends the
                    ' scan through the Catch below.
                    ligne = Mid(ligne, 2, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    ' The "#*" marker in the href is what timer_DicoGR_Tick watches for. The
                    ' BAILLY_ prefix and the headword follow the marker in the URL handed to
                    ' MenuContextuel_frmDicoGR.
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*BAILLY_" & ligne & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        ' Close sits after the Try, so it is reached whether or not the loop was cut short by an
        ' exception.
        read.Close()

        ' The style block shows links black and without underline, turning red on hover. It goes
        ' only into the saved file, not into the returned suggest.
        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        ' Each entry starts with vbNewLine & "<br>", which is 2 + 4 characters, so Mid from
        ' position 7 drops the first entry's prefix. With two matches A and B, the page reads "2
        ' résultats : <br>* A<br>* B".
        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If


        ' Dico_GR is reused to hold the output path for code 3, replacing the index path that is
        ' no longer needed.
        EmplacementDuFichier(3, Dico_GR)

        ' The file must be saved before Navigate, because the browser loads the page from disk.
        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub

    ''' <summary>
    ''' Same flow as the Bailly routine, reading the index for code 836 and prefixing links with
    ''' WOI_.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_Woitrain(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(836, Dico_GR)

        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne, mot, CompareMethod.Text) <> 0 Then
                    ' The same headword extraction applies: the first character is dropped, and
                    ' any line lacking ";" ends the scan via the Catch.
                    ligne = Mid(ligne, 2, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*WOI_" & ligne & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub

    ''' <summary>
    ''' Same flow as the Bailly routine, using index code 791 and the LSJ_ link prefix.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_LSJ(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(791, Dico_GR)

        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne, mot, CompareMethod.Text) <> 0 Then
                    ligne = Mid(ligne, 2, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & ligne & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub

    ''' <summary>
    ''' Same flow, reading index code 797. Its links also use the LSJ_ prefix, so a click on them
    ''' yields the same URL form as the LSJ list.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_LXXNT(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(797, Dico_GR)

        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne, mot, CompareMethod.Text) <> 0 Then
                    ligne = Mid(ligne, 2, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & ligne & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub

    ''' <summary>
    ''' Same flow, reading index code 803 with LSJ_ links.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_Pape(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(803, Dico_GR)

        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne, mot, CompareMethod.Text) <> 0 Then
                    ligne = Mid(ligne, 2, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & ligne & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub

    ''' <summary>
    ''' Reads index code 822. Unlike the routines above, it uses the whole matching line as the link
    ''' target and text, with no ";" extraction, so no line can end the scan early.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_SynFR(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(822, Dico_GR)

        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne, mot, CompareMethod.Text) <> 0 Then
                    ' Apostrophes in the href are written as &#39; so they do not close the
                    ' single-quoted attribute. The visible text keeps the raw line.
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & Replace(ligne, "'", "&#39;") & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub

    ''' <summary>
    ''' Same flow as the Bailly routine, reading index code 810 with LSJ_ links.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_Sophocles(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(810, Dico_GR)

        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne, mot, CompareMethod.Text) <> 0 Then
                    ligne = Mid(ligne, 2, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & ligne & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub

    ''' <summary>
    ''' Same flow, reading index code 806 with LSJ_ links.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_Trench(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(806, Dico_GR)

        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne, mot, CompareMethod.Text) <> 0 Then
                    ligne = Mid(ligne, 2, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & ligne & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub

    ''' <summary>
    ''' Same flow, reading index code 800 with LSJ_ links.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_GWK(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(800, Dico_GR)

        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne, mot, CompareMethod.Text) <> 0 Then
                    ligne = Mid(ligne, 2, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";", CompareMethod.Text) - 1)
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & ligne & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub
    ''' <summary>
    ''' Reads index code 816 and, like the code-822 routine, lists whole lines with apostrophes
    ''' encoded in the href.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_Littre(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(816, Dico_GR)
        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                ' Both sides are lowercased before a text-mode comparison, so matching ignores
                ' case either way.
                If InStr(ligne.ToLower, mot.ToLower, CompareMethod.Text) <> 0 Then
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & Replace(ligne, "'", "&#39;") & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub
    ''' <summary>
    ''' Same whole-line flow as the code-816 routine, reading index code 823.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_AcadFR(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(823, Dico_GR)
        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne.ToLower, mot.ToLower, CompareMethod.Text) <> 0 Then
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & Replace(ligne, "'", "&#39;") & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub
    ''' <summary>
    ''' Takes the index code as a parameter instead of fixing it. It also returns suggest with the
    ''' style block included, whereas the other routines add the styles only when saving.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_GENERIQUE(ByVal number As String, ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(number, Dico_GR)
        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        ' Backticks typed by the user are turned into apostrophes, so a word entered with ` can
        ' match index lines containing '.
        mot = Replace(mot, "`", "'", 1, -1, CompareMethod.Text)
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne.ToLower, mot.ToLower, CompareMethod.Text) <> 0 Then
                    ' Only matched lines are changed. Their apostrophes become backticks in both
                    ' the href and the visible text, which keeps the single-quoted href intact and
                    ' means the clicked URL carries backticks.
                    If InStr(ligne, "'", CompareMethod.Text) <> 0 Then ligne = Replace(ligne, "'", "`", 1, -1, CompareMethod.Text)
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & ligne & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If
        ' The style block is prepended here, so the saved file and the caller's suggest are
        ' identical.
        suggest = css_text & vbNewLine & suggest
        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub
    ''' <summary>
    ''' Same whole-line flow as the code-816 routine, reading index code 819.
    ''' </summary>
    Private Sub Remplir_Suggestion_DicoGR_DELAF(ByVal mot As String, ByRef suggest As String)

        Dim Dico_GR As String = ""
        EmplacementDuFichier(819, Dico_GR)
        Dim ligne As String = ""

        Dim read As New StreamReader(Dico_GR)
        mot = Trim(mot)
        Dim i As Integer = 0
        Try
            Do While read.Peek <> -1
                ligne = read.ReadLine()
                If InStr(ligne.ToLower, mot.ToLower, CompareMethod.Text) <> 0 Then
                    suggest = suggest & vbNewLine & "<br>* <a href = '#*LSJ_" & Replace(ligne, "'", "&#39;") & "'>" & ligne & "</a>"
                    i += 1
                End If
            Loop

        Catch ex As Exception

        End Try
        read.Close()

        Dim css_text As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

        If i > 0 Then
            suggest = "<font face = 'Gentium'><font color = 'gray'>" & i.ToString & " résultats : <font color = 'black'><br>" & Mid(suggest, 7, suggest.Length)
        Else
            suggest = "<font face = 'Gentium'><font color = 'gray'>Pas de résultat."
        End If

        EmplacementDuFichier(3, Dico_GR)

        EnregistreCeDocument(css_text & suggest, Dico_GR)
        ctlWeb.Navigate(Dico_GR)
    End Sub

    ''' <summary>
    ''' Polls the browser instead of handling link clicks directly. A followed "#*" link changes
    ''' ctlWeb.Url, and the next tick notices it.
    ''' </summary>
    Private Sub timer_DicoGR_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_DicoGR.Tick
        ' Url is Nothing until the control has navigated at least once, so the tick does nothing
        ' before the first page is shown.
        If IsNothing(ctlWeb.Url) Then Exit Sub
        Dim documentName As String = ctlWeb.Url.ToString
        ' Only URLs carrying the "#*" marker written into suggestion links are handed on. The full
        ' URL, including its prefix and headword, is passed unchanged.
        If InStr(documentName, "#*", CompareMethod.Text) <> 0 Then
            MenuContextuel_frmDicoGR(documentName)
        End If

    End Sub
#End Region

End Class
