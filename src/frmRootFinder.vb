' Searches a lexicon file chosen by the corpus in cboVersions for entries containing a typed word
' fragment, and shows the distinct matches as a comma-separated list with definitions as hover
' titles. A trailing space or an asterisk in txtMot triggers btnRechercher_Click. That handler
' cleans the input, dispatches to one of the RootFinder_ routines and receives the result through
' the ByRef roots and html strings. It then writes html, with a style header, to a file whose path
' comes from EmplacementDuFichier and points ctlWeb at it. Each search routine sets the form
' caption to a progress message and then to the result count.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Public Class frmRootFinder

    Dim mot

    ''' <summary>
    ''' Sets the font by corpus as each key is pressed: the Greek choices use SPIonic and every
    ''' other choice uses OLBHEB. The font is replaced only when it differs, so repeated keystrokes
    ''' don't create new Font objects.
    ''' </summary>
    Private Sub txtMot_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMot.KeyPress

        Select Case cboVersions.Text

            Case "NT + LXX", "NT", "LXX", "Classiques"

                If txtMot.Font.OriginalFontName <> "SPIonic" Then txtMot.Font = New Font("SPIonic", 14)

            Case Else

                If txtMot.Font.OriginalFontName <> "OLBHEB" Then txtMot.Font = New Font("OLBHEB", 14)


        End Select
    End Sub


    Public Sub frmRootFinder_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' A trailing space or any asterisk starts a search at once. Removing the asterisk changes only
    ''' this local copy; btnRechercher_Click strips asterisks from its own copy of the text.
    ''' </summary>
    Private Sub txtMot_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMot.TextChanged
        Dim leMot = txtMot.Text

        If Microsoft.VisualBasic.Right(leMot, 1) = " " Then btnRechercher.PerformClick()

        If InStr(leMot, "*") Then
            leMot = Replace(leMot, "*", "")
            btnRechercher.PerformClick()
        End If
    End Sub


    Public Sub btnRechercher_Click(sender As Object, e As System.EventArgs) Handles btnRechercher.Click
        Dim roots, html As String
        roots = ""
        html = ""
        ' "**" has length 2 but is empty once asterisks are removed, so nothing happens. " a"
        ' passes and is searched as "a".
        If txtMot.Text.Length >= 2 AndAlso Trim(Replace(txtMot.Text, "*", "")) <> "" Then
            Dim mot = Trim(txtMot.Text)
            mot = Replace(mot, "*", "")


            Select Case cboVersions.Text

                Case "NT + LXX", "NT", "LXX"

                    RootFinder_NTLXX(mot, roots, html)

                Case "Classiques"

                    RootFinder_Classiques_New(mot, roots, html)

                Case Else
                    RootFinder_BHS(mot, roots, html)
                    MessageBox.Show("Fonction non implémentée.", "Root Finder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select


            Dim path = ""
            EmplacementDuFichier(3, path)
            ' The style block shows links in black without underline, and in red on hover.
            EnregistreCeDocument("<style>A:link {text-decoration:none; color:black} A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face  = 'Gentium' size = '4'>" & vbNewLine & html, path)
            ' Writing back the trimmed text without asterisks raises TextChanged again. That text
            ' has no trailing space and no asterisk, so it does not start a second search.
            txtMot.Text = mot
            ctlWeb.Navigate(path)
            btnRechercher.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Each file line is compared after its "@" with accents removed, while the accented original
    ''' drives the Strong, Unicode and definition lookups. roots collects "|word|" markers so that
    ''' each word is added once. html collects ", " followed by either a linked word or a plain
    ''' word.
    ''' </summary>
    Sub RootFinder_NTLXX(mot As String, ByRef roots As String, ByRef html As String)
        Me.Text = "Recherche en cours..."

        Dim path = "", leMot = "", strongCode = "", UniGrec = "", definition = "", UniHTML = ""
        Dim compteurResultats As Integer = 0
        Select Case cboVersions.Text
            Case "NT + LXX"
                EmplacementDuFichier(112, path)
            Case "LXX"
                EmplacementDuFichier(761, path)
            Case "NT"
                EmplacementDuFichier(760, path)
        End Select

        ' The reader is opened before the Try and closed after the Catch, so an exception inside
        ' the loop still reaches Close.
        Dim myReader As New IO.StreamReader(path)

        Try
            Dim leBetaCode As String
            Do While myReader.Peek <> -1
                leBetaCode = myReader.ReadLine
                leMot = leBetaCode

                EnleverAccentsGrec_BetaCode(leBetaCode)

                ' A line without "@" gives InStr 0, so the whole line is compared. Contains is
                ' case-sensitive.
                If Mid(leBetaCode, InStr(leBetaCode, "@") + 1, leBetaCode.Length).Contains(mot) Then

                    UniHTML = Mid(leMot, InStr(leMot, "@") + 1, leMot.Length)
                    Strong_Depuis_BetaCode_BaseNT(UniHTML, strongCode, definition)
                    MotUniGrec_Depuis_Strong(strongCode, UniGrec)

                    ' When no Strong code is found (empty or "-"), the beta code itself is
                    ' converted to Greek, and a definition is looked up in the LXX list and then
                    ' by analysis of the word.
                    If strongCode = "" Or strongCode = "-" Then

                        strongCode = ""

                        BetaVersUnicodeGrec2(UniHTML, UniGrec)
                        If InStr(roots, ", " & UniGrec & " ") = 0 Then

                            If definition = "" Or strongCode = "-" Or strongCode = "" Then Definition_Strong_LXX(UniHTML, definition)
                            If definition = "" Then AnalyseMotGrec_Strong_New(UniGrec, UniHTML, "", strongCode, "", "", definition, "")

                        Else

                            Continue Do

                        End If

                    End If

                    ' Apostrophes become backticks because the definition goes inside a
                    ' single-quoted title attribute.
                    definition = Replace(definition, "'", "`")

                    ' A word with a Strong code is always linked, even with an empty definition. A
                    ' word without a code is linked only if it has a definition; otherwise it is
                    ' added as plain text followed by a space.
                    If strongCode <> "" And strongCode <> "-" Then

                        If InStr(roots, "|" & UniGrec & "|") = 0 Then roots = roots & "|" & UniGrec & "|" : compteurResultats = compteurResultats + 1 : html = html & ", " & "<a title = '" & definition & "'>" & UniGrec & "</a>"

                    ElseIf InStr(roots, "|" & UniGrec & "|") = 0 And definition <> "" Then

                        roots = roots & "|" & UniGrec & "|" : compteurResultats = compteurResultats + 1 : html = html & ", " & "<a title = '" & definition & "'>" & UniGrec & "</a>"

                    ElseIf InStr(roots, "|" & UniGrec & "|") = 0 Then

                        roots = roots & "|" & UniGrec & "|" : compteurResultats = compteurResultats + 1 : html = html & ", " & UniGrec & " "

                    End If

                    ' These are cleared so that values from this match don't carry into the next
                    ' matching line.
                    strongCode = ""
                    UniGrec = ""
                    definition = ""
                    UniHTML = ""

                End If

            Loop


        Catch ex As Exception
            BP_Log("frmRootFinder.RootFinder_NTLXX" & ex.Message & vbNewLine & ex.StackTrace)

        End Try

        myReader.Close()

        ' Mid from position 2 drops the comma of the first ", " separator and leaves its space.
        If html <> "" And html.Length > 5 Then html = Mid(html, 2, html.Length)
        ' Example: "|a||b|" becomes "|a|b|", then ", a, b, ", then " a, b, " after Mid, and
        ' finally "a, b," after Trim.
        If roots <> "" Then
            roots = Replace(roots, "||", "|")
            roots = Replace(roots, "|", ", ")
            roots = Mid(roots, 2, roots.Length)
            roots = Trim(roots)
        End If
        ' A plain word ends with a space, so the next ", " produces " , ", which is tightened
        ' here.
        html = Replace(html, " , ", ", ")

        If compteurResultats > 0 Then
            Me.Text = "Root Finder : " & compteurResultats.ToString & " résultats"
        Else
            Me.Text = "Root Finder"
        End If

    End Sub

    ''' <summary>
    ''' Matches the fragment anywhere in the accent-stripped line. It takes the text between the
    ''' first and second semicolons of the accented line as the beta code to look up.
    ''' </summary>
    Private Sub RootFinder_Classiques(mot As String, ByRef roots As String, ByRef html As String)
        Me.Text = "Recherche en cours..."

        Dim path = "", leMot = "", strongCode = "", UniGrec = "", definition = "", UniHTML = ""
        Dim compteurResultats As Integer = 0
        Select Case cboVersions.Text
            Case Else

                EmplacementDuFichier(762, path)

        End Select

        Dim myReader As New IO.StreamReader(path)
        Dim leBetaCode As String
        Try

            Do While myReader.Peek <> -1
                leBetaCode = myReader.ReadLine
                leMot = leBetaCode

                EnleverAccentsGrec_BetaCode(leBetaCode)

                If leBetaCode.Contains(mot) Then
                    If InStr(leBetaCode, ";") Then UniHTML = Mid(leMot, InStr(leMot, ";") + 1, leMot.Length)
                    ' With only one semicolon, InStr gives 0, Mid gets length -1 and throws. The
                    ' Catch then ends the whole scan with the results gathered so far.
                    If InStr(leBetaCode, ";") Then UniHTML = Mid(UniHTML, 1, InStr(UniHTML, ";") - 1)
                    If UniHTML <> "" Then Strong_Depuis_BetaCode_BaseNT(UniHTML, strongCode, definition)
                    If strongCode <> "-" And strongCode <> "" Then MotUniGrec_Depuis_Strong(strongCode, UniGrec)

                    If strongCode = "" Or strongCode = "-" Then

                        strongCode = ""

                        BetaVersUnicodeGrec2(UniHTML, UniGrec)
                        If InStr(roots, ", " & UniGrec & " ") = 0 Then
                            Definition_Strong_LXX(UniHTML, definition)
                            If definition = "" Then AnalyseMotGrec_Strong_New(UniGrec, UniHTML, "", strongCode, "", "", definition, "")
                        Else

                            Continue Do

                        End If

                    End If

                    ' A line whose lookups give no Greek word adds nothing to roots or html.
                    If UniGrec <> "" Then

                        definition = Replace(definition, "'", "`")

                        If definition <> "" Then

                            If InStr(roots, "|" & UniGrec & "|") = 0 Then roots = roots & "|" & UniGrec & "|" : compteurResultats = compteurResultats + 1 : html = html & ", " & "<a title = '" & definition & "'>" & UniGrec & "</a>"

                        Else

                            If InStr(roots, "|" & UniGrec & "|") = 0 Then roots = roots & "|" & UniGrec & "|" : compteurResultats = compteurResultats + 1 : html = html & ", " & UniGrec & " "
                        End If
                        strongCode = ""

                        UniGrec = ""

                        definition = ""

                        UniHTML = ""

                    End If

                End If

            Loop

        Catch ex As Exception
            BP_Log("frmRootFinder.RootFinder_NTLXX" & ex.Message & vbNewLine & ex.StackTrace)

        End Try

        myReader.Close()
        If html <> "" And html.Length > 5 Then html = Mid(html, 2, html.Length)
        roots = Replace(roots, "||", "|")
        roots = Replace(roots, "|", ", ")
        roots = Mid(roots, 2, roots.Length)
        roots = Trim(roots)

        html = Replace(html, " , ", ", ")
        If compteurResultats > 0 Then
            Me.Text = "Root Finder : " & compteurResultats.ToString & " résultats"
        Else
            Me.Text = "Root Finder"
        End If
    End Sub
    ''' <summary>
    ''' Each matching line adds one lemma: the text from the second character up to the first
    ''' semicolon. For example, "xabc;def" gives "abc". Repeated lemmas are not filtered out, so
    ''' compteurResultats counts matching lines.
    ''' </summary>
    Private Sub RootFinder_Classiques_New(mot As String, ByRef roots As String, ByRef html As String)
        Me.Text = "Recherche en cours..."

        Dim path = "", UniHTML = ""
        Dim compteurResultats As Integer = 0
        Select Case cboVersions.Text
            Case Else

                EmplacementDuFichier(791, path)

        End Select

        Dim myReader As New IO.StreamReader(path)
        Dim leBetaCode As String = ""
        Dim lemmaClassique = "", lemmaClassiqueHTML = ""
        Try

            Do While myReader.Peek <> -1
                leBetaCode = myReader.ReadLine
                If leBetaCode.Contains(mot) Then

                    compteurResultats = compteurResultats + 1
                    lemmaClassique = Mid(leBetaCode, 2, leBetaCode.Length)
                    ' A matching line with no semicolon makes Mid throw, and the Catch ends the
                    ' scan early.
                    lemmaClassique = Mid(lemmaClassique, 1, InStr(lemmaClassique, ";") - 1)
                    If UniHTML <> "" And UniHTML <> "-" Then lemmaClassiqueHTML = "<a title = '" & UniHTML & "'>" & lemmaClassique & "</a>" Else lemmaClassiqueHTML = lemmaClassique
                    html = html & ", " & lemmaClassiqueHTML
                    roots = roots & "|" & lemmaClassique
                    UniHTML = ""
                    lemmaClassiqueHTML = ""

                End If

            Loop

        Catch ex As Exception
            BP_Log("frmRootFinder.RootFinder_NTLXX_New" & ex.Message & vbNewLine & ex.StackTrace)

        End Try
        myReader.Close()

        If html <> "" Then html = Mid(html, 2, html.Length)

        ' Here each lemma has only a leading "|". For example, "|a|b" becomes ", a, b", then " a,
        ' b", then "a, b".
        roots = Replace(roots, "||", "|")
        roots = Replace(roots, "|", ", ")
        roots = Mid(roots, 2, roots.Length)
        roots = Trim(roots)
        html = Replace(html, " , ", ", ")


        If compteurResultats > 0 Then
            Me.Text = "Root Finder : " & compteurResultats.ToString & " résultats"
        Else
            Me.Text = "Root Finder"
        End If
    End Sub

    Private Sub txtMot_Click(sender As Object, e As System.EventArgs) Handles txtMot.Click
        frmRootFinder_Load(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Reads the whole file into memory and splits it on "@". Each entry adds a line
    ''' "word;definition" to html, and the full text is copied to the clipboard. The mot parameter
    ''' is reused to hold each entry's word.
    ''' </summary>
    Private Sub RootFinder_BHS(mot As String, ByRef roots As String, ByRef html As String)


        Dim leMot As String = "", fichierPath As String, contenuFichier As String = ""

        fichierPath = My.Application.Info.DirectoryPath & "\lex\Persus_Latin_17571_ShortDefs.txt"

        LitToutCeDocument(fichierPath, contenuFichier)

        Dim separator As String = "@"

        Dim arrayDelimitee() As String = contenuFichier.Split(separator)

        Dim definition As String = ""

        For i As Integer = LBound(arrayDelimitee) To UBound(arrayDelimitee)


            leMot = arrayDelimitee(i)

            mot = ""
            If InStr(leMot, "'") Then


                ' mot is the text between the first two apostrophes. An entry with no apostrophe
                ' has an empty word.
                mot = Mid(leMot, InStr(leMot, "'") + 1, leMot.Length)

                If InStr(mot, "'") Then

                    mot = Mid(mot, 1, InStr(mot, "'") - 1)


                End If

            End If


            Try
                ' Reversing lets InStr find the last two apostrophes. Example: "x'amo'y'to love'"
                ' reversed and cut gives "evol ot", and reversed back gives "to love". With fewer
                ' than two apostrophes the length is -1, Mid throws, and definition is left
                ' empty.
                definition = StrReverse(leMot)
                definition = Mid(definition, InStr(definition, "'") + 1, definition.Length)
                definition = Mid(definition, 1, InStr(definition, "'") - 1)
                definition = StrReverse(definition)
            Catch ex As Exception
                definition = ""


            End Try

            ' Every split entry adds a line, including entries with an empty word or definition.
            ' For example, "x'amo'y'to love'" adds "amo;to love".
            html = html & vbNewLine & mot & ";" & definition

        Next


        ' Split always returns at least one element, so html holds at least one newline and
        ' SetText never gets an empty string.
        Clipboard.Clear()

        Clipboard.SetText(html)


    End Sub

End Class
