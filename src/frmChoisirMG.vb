' Lets the user narrow a word search by morphology. On load it reads the matching section of a
' data file, whose path comes from fctNavigationGenerale with key 626, for the word-type code in
' lblTypeDeMot, and fills up to six combo boxes with the value groups listed there. Each combo
' change rebuilds lblTypeDeMot as the type letter followed by one code per combo. The search
' button joins lblMot and that code with '@' and sends the result either to frmRegEx, when the
' form caption contains 'Regex', or to frmDonnees through its add button. Option Compare Text
' makes the Select Case and '=' string tests case-insensitive.
Option Compare Text

Public Class frmChoisirMG

    Private Sub frmChoisirMG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmSaisieRequest.Visible = False

        ' The one- or two-letter code in lblTypeDeMot picks a type name. An unlisted code leaves
        ' the name empty, so the header search below then depends only on '@' and the '(code)'
        ' part.
        Dim strLeCaractere As String = lblTypeDeMot.Text
        Dim strLeTypeDeMot As String = ""

        Select Case strLeCaractere
            Case "n" : strLeTypeDeMot = "nom"
            Case "r" : strLeTypeDeMot = "pronom"
            Case "d" : strLeTypeDeMot = "article défini"
            Case "vp" : strLeTypeDeMot = "verbe participe"
            Case "vn" : strLeTypeDeMot = "verbe infinitif"
            Case "v" : strLeTypeDeMot = "verbe"
            Case "a" : strLeTypeDeMot = "adjectif"
            Case "b" : strLeTypeDeMot = "adverbe"
            Case "c" : strLeTypeDeMot = "conjonction"
            Case "p" : strLeTypeDeMot = "préoposition"
            Case "X", "x" : strLeTypeDeMot = "particule"
            Case "t" : strLeTypeDeMot = "nom indéclinable"
            Case "I", "i" : strLeTypeDeMot = "interjection"
        End Select

        cbo1.Items.Clear()
        cbo2.Items.Clear()
        cbo3.Items.Clear()
        cbo4.Items.Clear()
        cbo5.Items.Clear()
        cbo6.Items.Clear()

        ' All combos start disabled because the selection handler later trims trailing '*' only
        ' for disabled combos. A combo turns white only when the file section supplies a group for
        ' it.
        cbo1.Enabled = False : cbo1.BackColor = Color.Gray
        cbo2.Enabled = False : cbo2.BackColor = Color.Gray
        cbo3.Enabled = False : cbo3.BackColor = Color.Gray
        cbo4.Enabled = False : cbo4.BackColor = Color.Gray
        cbo5.Enabled = False : cbo5.BackColor = Color.Gray
        cbo6.Enabled = False : cbo6.BackColor = Color.Gray

        ' A '*' word is shown as 'tout ' plus the type name, and btnRechercher_Click recognises
        ' that prefix and sends '%' instead of the word.
        If lblMot.Text = "*" Then lblMot.Text = "tout " + strLeTypeDeMot

        Dim strIN As String = ""
        ' The file opened below is whatever path strIN holds after this call.
        fctNavigationGenerale.EmplacementDuFichier(626, strIN)

        Dim sr As New System.IO.StreamReader(strIN)

        Dim strLine As String = ""
        Dim Indexe As Integer = 0
        Dim TabOfX() As String = Nothing
        Dim strMorphoTemp As String = ""
        Dim strMorphoValeur As String = ""

        Do While sr.Peek() <> -1
            strLine = sr.ReadLine()
            ' A header needs both '@' plus the type name and the code in parentheses. '@nom' also
            ' matches '@nom indéclinable', and '(v)' is what separates plain verbs from '(vp)' and
            ' '(vn)'.
            If strLine.Contains("@" & strLeTypeDeMot) And InStr(strLine, "(" & Trim(strLeCaractere) & ")") <> 0 Then
                ' The line after the header opens the first group and is expected to begin with
                ' its digit.
                strLine = sr.ReadLine()
                Do While True
                    strMorphoTemp = ""
                    ' Only the first character is read as the combo number, so only groups 1 to 6
                    ' reach a combo. The text after the first '.' becomes the shown value; for
                    ' example, '2.abc' puts 'abc' in combo 2.
                    Indexe = Val(Mid(strLine, 1, 1))
                    strMorphoValeur = Mid(strLine, InStr(strLine, ".") + 1, strLine.Length)
                    ' Item lines are gathered with a comma before each until a digit-led line
                    ' opens the next group. That line stays in strLine, so the next outer pass
                    ' treats it as the group header.
                    Do
                        strLine = sr.ReadLine()
                        ' The end of the file closes the last section as a header would.
                        If strLine Is Nothing Then strLine = "@"
                        ' A line containing "@" is the next section's header, so the pending group
                        ' is added and reading stops. Once a header has matched, this GoTo is the
                        ' only way out of the loops.
                        If InStr(strLine, "@") Then
                            ' The leading comma is dropped before splitting: ',a,b' becomes 'a,b'
                            ' and then {'a','b'}. An empty group yields one empty item.
                            strMorphoTemp = Mid(strMorphoTemp, 2, strMorphoTemp.Length)
                            TabOfX = strMorphoTemp.Split(CChar(","))
                        End If
                        If InStr(strLine, "@") Then
                            If IsNothing(TabOfX) Then
                                strMorphoTemp = Mid(strMorphoTemp, 2, strMorphoTemp.Length)
                                TabOfX = strMorphoTemp.Split(CChar(","))
                            End If

                            ' Filling combo N also empties every later combo, so those combos hold
                            ' only items from groups read after it.
                            Select Case Indexe
                                Case 1
                                    cbo1.Items.AddRange(TabOfX)
                                    cbo1.Text = strMorphoValeur
                                    cbo1.Enabled = True : cbo1.BackColor = Color.White
                                    cbo2.Items.Clear()
                                    cbo3.Items.Clear()
                                    cbo4.Items.Clear()
                                    cbo5.Items.Clear()
                                    cbo6.Items.Clear()
                                Case 2
                                    cbo2.Items.AddRange(TabOfX)
                                    cbo2.Text = strMorphoValeur
                                    cbo2.Enabled = True : cbo2.BackColor = Color.White
                                    cbo3.Items.Clear()
                                    cbo4.Items.Clear()
                                    cbo5.Items.Clear()
                                    cbo6.Items.Clear()
                                Case 3
                                    cbo3.Items.AddRange(TabOfX)
                                    cbo3.Text = strMorphoValeur
                                    cbo3.Enabled = True : cbo3.BackColor = Color.White
                                    cbo4.Items.Clear()
                                    cbo5.Items.Clear()
                                    cbo6.Items.Clear()
                                Case 4
                                    cbo4.Items.AddRange(TabOfX)
                                    cbo4.Text = strMorphoValeur
                                    cbo4.Enabled = True : cbo4.BackColor = Color.White
                                    cbo5.Items.Clear()
                                    cbo6.Items.Clear()
                                Case 5
                                    cbo5.Items.AddRange(TabOfX)
                                    cbo5.Text = strMorphoValeur
                                    cbo5.Enabled = True : cbo5.BackColor = Color.White
                                    cbo6.Items.Clear()
                                Case 6
                                    cbo6.Items.AddRange(TabOfX)
                                    cbo6.Text = strMorphoValeur
                                    cbo6.Enabled = True : cbo6.BackColor = Color.White
                            End Select
                            GoTo FinLecture
                        End If
                        ' A digit-led line is never added as an item; it ends the inner loop
                        ' instead.
                        If Not IsNumeric(Mid(strLine, 1, 1)) Then
                            strMorphoTemp = strMorphoTemp & "," & strLine
                        End If
                    Loop While Not IsNumeric(Mid(strLine, 1, 1))
                    ' The group closed because a new digit line arrived, not a header, so reading
                    ' continues after this fill.
                    strMorphoTemp = Mid(strMorphoTemp, 2, strMorphoTemp.Length)
                    TabOfX = strMorphoTemp.Split(CChar(","))
                    Select Case Indexe
                        Case 1
                            cbo1.Items.AddRange(TabOfX)
                            cbo1.Text = strMorphoValeur
                            cbo1.Enabled = True : cbo1.BackColor = Color.White
                            cbo2.Items.Clear()
                            cbo3.Items.Clear()
                            cbo4.Items.Clear()
                            cbo5.Items.Clear()
                            cbo6.Items.Clear()
                        Case 2
                            cbo2.Items.AddRange(TabOfX)
                            cbo2.Text = strMorphoValeur
                            cbo2.Enabled = True : cbo2.BackColor = Color.White
                            cbo3.Items.Clear()
                            cbo4.Items.Clear()
                            cbo5.Items.Clear()
                            cbo6.Items.Clear()
                        Case 3
                            cbo3.Items.AddRange(TabOfX)
                            cbo3.Text = strMorphoValeur
                            cbo3.Enabled = True : cbo3.BackColor = Color.White
                            cbo4.Items.Clear()
                            cbo5.Items.Clear()
                            cbo6.Items.Clear()
                        Case 4
                            cbo4.Items.AddRange(TabOfX)
                            cbo4.Text = strMorphoValeur
                            cbo4.Enabled = True : cbo4.BackColor = Color.White
                            cbo5.Items.Clear()
                            cbo6.Items.Clear()
                        Case 5
                            cbo5.Items.AddRange(TabOfX)
                            cbo5.Text = strMorphoValeur
                            cbo5.Enabled = True : cbo5.BackColor = Color.White
                            cbo6.Items.Clear()
                        Case 6
                            cbo6.Items.AddRange(TabOfX)
                            cbo6.Text = strMorphoValeur
                            cbo6.Enabled = True : cbo6.BackColor = Color.White
                    End Select
                Loop
            End If
        Loop
' This label is reached either by the GoTo after a matched section or when the file ends without a
' matching header. In the second case every combo stays gray and empty.
FinLecture:
        sr.Close()

        Me.Activate()
    End Sub

    Private Sub cbo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo1.SelectedIndexChanged, cbo2.SelectedIndexChanged, cbo3.SelectedIndexChanged, cbo4.SelectedIndexChanged, cbo5.SelectedIndexChanged, cbo6.SelectedIndexChanged
        ' This handler is shared by all six combos, and each change rebuilds the whole code from
        ' every combo's current text.
        Dim strMorpho As String = ""
        Dim strFinal As String = ""
        Dim strMorphoTemp1 As String = ""
        Dim strMorphoTemp2 As String = ""
        Dim strMorphoTemp3 As String = ""
        Dim strMorphoTemp4 As String = ""
        Dim strMorphoTemp5 As String = ""
        Dim strMorphoTemp6 As String = ""

        ' Only the text between the first '(' and the next ')' is kept, so 'label (g)' contributes
        ' 'g'. With no ')' after '(', Mid gets length -1 and throws, and the Catch leaves the text
        ' after '(' in place.
        If InStr(cbo1.Text, "(") Then
            Try
                strMorphoTemp1 = cbo1.Text
                strMorphoTemp1 = Mid(strMorphoTemp1, InStr(strMorphoTemp1, "(") + 1, strMorphoTemp1.Length)
                strMorphoTemp1 = Mid(strMorphoTemp1, 1, InStr(strMorphoTemp1, ")") - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo2.Text, "(") Then
            Try
                strMorphoTemp2 = cbo2.Text
                strMorphoTemp2 = Mid(strMorphoTemp2, InStr(strMorphoTemp2, "(") + 1, strMorphoTemp2.Length)
                strMorphoTemp2 = Mid(strMorphoTemp2, 1, InStr(strMorphoTemp2, ")") - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo3.Text, "(") Then
            Try
                strMorphoTemp3 = cbo3.Text
                strMorphoTemp3 = Mid(strMorphoTemp3, InStr(strMorphoTemp3, "(") + 1, strMorphoTemp3.Length)
                strMorphoTemp3 = Mid(strMorphoTemp3, 1, InStr(strMorphoTemp3, ")") - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo4.Text, "(") Then
            Try
                strMorphoTemp4 = cbo4.Text
                strMorphoTemp4 = Mid(strMorphoTemp4, InStr(strMorphoTemp4, "(") + 1, strMorphoTemp4.Length)
                strMorphoTemp4 = Mid(strMorphoTemp4, 1, InStr(strMorphoTemp4, ")") - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo5.Text, "(") Then
            Try
                strMorphoTemp5 = cbo5.Text
                strMorphoTemp5 = Mid(strMorphoTemp5, InStr(strMorphoTemp5, "(") + 1, strMorphoTemp5.Length)
                strMorphoTemp5 = Mid(strMorphoTemp5, 1, InStr(strMorphoTemp5, ")") - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo6.Text, "(") Then
            Try
                strMorphoTemp6 = cbo6.Text
                strMorphoTemp6 = Mid(strMorphoTemp6, InStr(strMorphoTemp6, "(") + 1, strMorphoTemp6.Length)
                strMorphoTemp6 = Mid(strMorphoTemp6, 1, InStr(strMorphoTemp6, ")") - 1)
            Catch ex As Exception
            End Try
        End If

        ' An unset combo counts as '*', so each combo keeps its own position in the code.
        If strMorphoTemp1 = "" Then strMorphoTemp1 = "*"
        If strMorphoTemp2 = "" Then strMorphoTemp2 = "*"
        If strMorphoTemp3 = "" Then strMorphoTemp3 = "*"
        If strMorphoTemp4 = "" Then strMorphoTemp4 = "*"
        If strMorphoTemp5 = "" Then strMorphoTemp5 = "*"
        If strMorphoTemp6 = "" Then strMorphoTemp6 = "*"

        strMorpho = Trim(strMorphoTemp1 & strMorphoTemp2 & strMorphoTemp3 & strMorphoTemp4 & strMorphoTemp5 & strMorphoTemp6)

        ' Only the first character of the current code is kept as the type letter, so 'vp'
        ' contributes just 'v'.
        strFinal = Mid(lblTypeDeMot.Text, 1, 1) & strMorpho

        ' The trimming is positional and assumes one character per combo. Example: 'n' with codes
        ' 's' and 'g' gives 'nsg****' (7 chars); if combos 3 to 6 are disabled, the checks cut it
        ' to 'nsg***', 'nsg**', 'nsg*' and then 'nsg'. Combo 2 is enabled, so the last check does
        ' nothing. Multi-character codes break the length matches and leave the '*'s in place.
        If cbo6.Enabled = False And strFinal.Length = 7 Then strFinal = Mid(strFinal, 1, strFinal.Length - 1)
        If cbo5.Enabled = False And strFinal.Length = 6 Then strFinal = Mid(strFinal, 1, strFinal.Length - 1)
        If cbo4.Enabled = False And strFinal.Length = 5 Then strFinal = Mid(strFinal, 1, strFinal.Length - 1)
        If cbo3.Enabled = False And strFinal.Length = 4 Then strFinal = Mid(strFinal, 1, strFinal.Length - 1)
        If cbo2.Enabled = False And strFinal.Length = 3 Then strFinal = Mid(strFinal, 1, strFinal.Length - 1)

        ' Load reads lblTypeDeMot only when the form opens, so this rewrite affects only later
        ' selections and the search button.
        lblTypeDeMot.Text = strFinal
    End Sub

    Private Sub btnRechercher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRechercher.Click
        ' The word and its code are joined by '@'. The leading space is trimmed after the accent
        ' step.
        Dim strFinal As String = " " & lblMot.Text & "@" & lblTypeDeMot.Text
        Dim Version As String = frmDonnees.cboVersions.Text

        Try
            ' A version shown as 'name (CODE)' is reduced to CODE before the comparison below.
            If InStr(Version, "(") Then
                Version = Mid$(Version, InStr(Version, "(") + 1, Version.Length)
                Version = Trim(Replace(Version, ")", ""))
            End If
        Catch ex As Exception
        End Try

        ' For APF, the Greek beta-code accent removal is applied to strFinal. It runs again below
        ' when the unreduced combo text itself equals 'APF'.
        If Version = "APF" Then fctNavigationGenerale.EnleverAccentsGrec_BetaCode(strFinal)

        strFinal = Trim(strFinal)

        strFinal = Replace(strFinal, "^", "=")

        If frmDonnees.cboVersions.Text = "APF" Then fctNavigationGenerale.EnleverAccentsGrec_BetaCode(strFinal)

        ' The 'tout ...' placeholder set at load is replaced by '%' followed by the code, for
        ' example '%@nsg'.
        If Strings.Left(lblMot.Text, 5) = "tout " Then strFinal = "%@" & lblTypeDeMot.Text
        ' Text is this form's caption, and a caption containing 'Regex' sends the result to
        ' frmRegEx instead of frmDonnees.
        If InStr(Text, "Regex") Then

            ' Parentheses, '*', '/' and '|' each become '.', which matches any single character in
            ' the expression.
            strFinal = Replace(strFinal, ")", ".")
            strFinal = Replace(strFinal, "(", ".")
            strFinal = Replace(strFinal, "*", ".")
            strFinal = Replace(strFinal, "/", ".")
            strFinal = Replace(strFinal, "|", ".")

            strFinal = Trim(strFinal)

            ' When the part from '@' onward is shorter than six characters, '.*' is appended so
            ' longer codes still match. For example, '%@nsg' has '@nsg' of length 4 and becomes
            ' '%@nsg.*'.
            If Mid(strFinal, InStr(strFinal, "@")).Length < 6 Then strFinal = strFinal & ".*"

            frmRegEx.txtExpression.Text &= Trim(strFinal)
            frmRegEx.FocusExpression()

            ' The forms are activated in this order so that frmRegEx ends up in front.
            frmMain.Activate()
            frmDonnees.Activate()
            frmRegEx.Activate()
            Me.Close()
            ' Disposed like below, so the default instance does not keep the "Regex" caption.
            MyBase.Dispose()
            Exit Sub
        End If

        ' The search text is placed in frmDonnees.txtMot, and its add handler is called directly
        ' with no sender or event arguments.
        frmDonnees.txtMot.Text = Trim(strFinal)

        frmDonnees.btnAdd_Click(Nothing, Nothing)
        Me.Close()
        MyBase.Dispose()
        ' After this form is disposed, focus goes back to the morphology box on frmDonnees.
        frmDonnees.Focus()
        frmDonnees.txtMorfo.Focus()
    End Sub
End Class
