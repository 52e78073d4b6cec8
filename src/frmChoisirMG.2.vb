' Lets the user pick a morphology code for one word category and pass it on as a search term. On
' load, the category code in lblTypeDeMot picks a section of a grammar file, and the numbered
' groups in that section fill up to six combo boxes. Each time a combo changes, lblTypeDeMot is
' rebuilt from the category letter plus the code shown in parentheses in each combo. The search
' button then joins lblMot and that label into a "word@code" string and sends it either to the
' regex form or to the data form. Option Compare Text makes every = and Select Case string test
' here ignore case, so "n" also matches "N".
Option Compare Text
Public Class frmChoisirMG

    Private Sub frmChoisirMG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmSaisieRequest.Visible = False

        Dim CategManuelle As String = lblTypeDeMot.Text
        Dim TdMot As String = ""

        ' An unknown code leaves TdMot empty, so the file search below then matches any line that
        ' has "@" and the code in parentheses.
        Select Case CategManuelle
            Case "n" : TdMot = "nom"
            Case "r" : TdMot = "pronom"
            Case "d" : TdMot = "article défini"
            Case "vp" : TdMot = "verbe participe"
            Case "vn" : TdMot = "verbe infinitif"
            Case "v" : TdMot = "verbe"
            Case "a" : TdMot = "adjectif"
            Case "b" : TdMot = "adverbe"
            Case "c" : TdMot = "conjonction"
            Case "p" : TdMot = "préoposition"
            Case "X", "x" : TdMot = "particule"
            Case "t" : TdMot = "nom indéclinable"
            Case "I", "i" : TdMot = "interjection"
        End Select

        cbo1.Items.Clear() : cbo2.Items.Clear() : cbo3.Items.Clear()
        cbo4.Items.Clear() : cbo5.Items.Clear() : cbo6.Items.Clear()

        ' All six combos start disabled and grey, and only those fed by the file are enabled. The
        ' change handler relies on the disabled state to drop unused trailing positions from the
        ' code.
        cbo1.Enabled = False : cbo1.BackColor = Color.Gray
        cbo2.Enabled = False : cbo2.BackColor = Color.Gray
        cbo3.Enabled = False : cbo3.BackColor = Color.Gray
        cbo4.Enabled = False : cbo4.BackColor = Color.Gray
        cbo5.Enabled = False : cbo5.BackColor = Color.Gray
        cbo6.Enabled = False : cbo6.BackColor = Color.Gray

        ' btnRechercher looks for the "tout " prefix set here and then searches the whole category
        ' instead of one word.
        If lblMot.Text = "*" Then
            lblMot.Text = "tout " + TdMot
        End If


        Dim Ch As String = ""
        EmplacementDuFichier(626, Ch)

        ' The reader opens whatever path EmplacementDuFichier wrote into Ch.
        Dim ficGrammaire As New IO.StreamReader(Ch)
        Dim AllFic As String = "", Compteur As Integer = 0, aMorph As String() = Nothing
        Dim Tempo As String = "", TempoR As String = ""

        Do While ficGrammaire.Peek <> -1
            AllFic = ficGrammaire.ReadLine

            ' A section header needs "@" plus the type name, which String.Contains checks with
            ' case, and the code in parentheses, which InStr checks without case. For "n" the
            ' header must hold "@nom" and "(n)".
            If AllFic.Contains("@" & TdMot) And (InStr(AllFic, "(" + Trim(CategManuelle) + ")", CompareMethod.Text) <> 0) Then

                AllFic = ficGrammaire.ReadLine


' Each group heading gives the combo number from its first digit and the combo text from what
' follows the first ".". For example, "2.Nombre" gives Compteur 2 and TempoR "Nombre". If the
' first character is not a digit, Val gives 0 and no combo is filled.
Conti:
                Tempo = ""
                Compteur = CInt(Val(Mid(AllFic, 1, 1)))
                TempoR = Mid(AllFic, InStr(AllFic, ".", CompareMethod.Text) + 1, AllFic.Length)

' Each line after a heading that does not start with a digit is a choice, added to Tempo as
' ",line". A line that starts with a digit begins the next group, and a line with "@" ends the
' section.
recom:
                AllFic = ficGrammaire.ReadLine
                ' The end of the file closes the last class in the same way as a new class header.
                If AllFic Is Nothing Then AllFic = "@"
                If InStr(AllFic, "@", CompareMethod.Text) Then

                    'Compléter ici pour enlever le numéro de rangée,
                    'pour les lignes avec plusieurs = au début de ligne
                    'mais avec des valeurs séparées par des points virgule ";"
                    'et pas des virgules! Pour la forme féminine d'un adjectif!

                    Tempo = Mid(Tempo, 2, Tempo.Length)
                    aMorph = Tempo.Split(CChar(","))
                End If

                If (InStr(AllFic, "@", CompareMethod.Text)) > 0 Then
                    If IsNothing(aMorph) = True Then
                        Tempo = Mid(Tempo, 2, Tempo.Length)
                        aMorph = Tempo.Split(CChar(","))
                    End If

                    ' Fills the last group of the section. AddRange appends to the combo's list,
                    ' so a group number that appears twice adds its choices to the same combo.
                    Select Case Compteur
                        Case 1
                            cbo1.Items.AddRange(aMorph) : cbo1.Text = CStr(TempoR)
                            cbo1.Enabled = True : cbo1.BackColor = Color.White
                            ' Filling combo k clears the items of every higher combo. Groups later
                            ' in the section then refill those combos in file order.
                            cbo2.Items.Clear() : cbo3.Items.Clear()
                            cbo4.Items.Clear() : cbo5.Items.Clear() : cbo6.Items.Clear()
                        Case 2
                            cbo2.Items.AddRange(aMorph) : cbo2.Text = CStr(TempoR)
                            cbo2.Enabled = True : cbo2.BackColor = Color.White
                            cbo3.Items.Clear()
                            cbo4.Items.Clear() : cbo5.Items.Clear() : cbo6.Items.Clear()
                        Case 3
                            cbo3.Items.AddRange(aMorph) : cbo3.Text = CStr(TempoR)
                            cbo3.Enabled = True : cbo3.BackColor = Color.White
                            cbo4.Items.Clear() : cbo5.Items.Clear() : cbo6.Items.Clear()
                        Case 4
                            cbo4.Items.AddRange(aMorph) : cbo4.Text = CStr(TempoR)
                            cbo4.Enabled = True : cbo4.BackColor = Color.White
                            cbo5.Items.Clear() : cbo6.Items.Clear()
                        Case 5
                            cbo5.Items.AddRange(aMorph) : cbo5.Text = CStr(TempoR)
                            cbo5.Enabled = True : cbo5.BackColor = Color.White
                            cbo6.Items.Clear()
                        Case 6
                            cbo6.Items.AddRange(aMorph) : cbo6.Text = CStr(TempoR)
                            cbo6.Enabled = True : cbo6.BackColor = Color.White
                    End Select

                    ' Only the first matching section is read, and the loop ends there.
                    Exit Do
                End If

                If Not IsNumeric(Mid(AllFic, 1, 1)) Then
                    Tempo = Tempo + "," + AllFic
                    GoTo recom
                Else

                    ' Same comma removal and split as above, for a group that ends at the next
                    ' heading.
                    Tempo = Mid(Tempo, 2, Tempo.Length)
                    aMorph = Tempo.Split(CChar(","))

                    Select Case Compteur
                        Case 1
                            cbo1.Items.AddRange(aMorph) : cbo1.Text = CStr(TempoR)
                            cbo1.Enabled = True : cbo1.BackColor = Color.White
                            cbo2.Items.Clear() : cbo3.Items.Clear()
                            cbo4.Items.Clear() : cbo5.Items.Clear() : cbo6.Items.Clear()
                        Case 2
                            cbo2.Items.AddRange(aMorph) : cbo2.Text = CStr(TempoR)
                            cbo2.Enabled = True : cbo2.BackColor = Color.White
                            cbo3.Items.Clear()
                            cbo4.Items.Clear() : cbo5.Items.Clear() : cbo6.Items.Clear()
                        Case 3
                            cbo3.Items.AddRange(aMorph) : cbo3.Text = CStr(TempoR)
                            cbo3.Enabled = True : cbo3.BackColor = Color.White
                            cbo4.Items.Clear() : cbo5.Items.Clear() : cbo6.Items.Clear()
                        Case 4
                            cbo4.Items.AddRange(aMorph) : cbo4.Text = CStr(TempoR)
                            cbo4.Enabled = True : cbo4.BackColor = Color.White
                            cbo5.Items.Clear() : cbo6.Items.Clear()
                        Case 5
                            cbo5.Items.AddRange(aMorph) : cbo5.Text = CStr(TempoR)
                            cbo5.Enabled = True : cbo5.BackColor = Color.White
                            cbo6.Items.Clear()
                        Case 6
                            cbo6.Items.AddRange(aMorph) : cbo6.Text = CStr(TempoR)
                            cbo6.Enabled = True : cbo6.BackColor = Color.White
                    End Select

                    ' AllFic still holds the new heading line, so Conti reads its number and label
                    ' without reading another line.
                    GoTo Conti


                End If
            End If
        Loop
        ficGrammaire.Close()
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Runs when any of the six combos changes and overwrites lblTypeDeMot each time.
    ''' </summary>
    Private Sub cbo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo1.SelectedIndexChanged, _
        cbo2.SelectedIndexChanged, cbo3.SelectedIndexChanged, cbo4.SelectedIndexChanged, cbo5.SelectedIndexChanged, cbo6.SelectedIndexChanged


        Dim iMot As String = "", z1 As String = "", z2 As String = ""
        Dim z3 As String = "", z4 As String = "", z5 As String = "", z6 As String = ""

        ' Takes the text between the first "(" and the next ")", so "génitif (G)" gives "G". If
        ' ")" is missing, the second Mid gets length -1 and throws. z1 then keeps everything after
        ' "(".
        If InStr(cbo1.Text, "(", CompareMethod.Text) Then
            Try
                z1 = cbo1.Text
                z1 = Mid(z1, InStr(z1, "(", CompareMethod.Text) + 1, z1.Length)
                z1 = Mid(z1, 1, InStr(z1, ")", CompareMethod.Text) - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo2.Text, "(", CompareMethod.Text) Then
            Try
                z2 = cbo2.Text
                z2 = Mid(z2, InStr(z2, "(", CompareMethod.Text) + 1, z2.Length)
                z2 = Mid(z2, 1, InStr(z2, ")", CompareMethod.Text) - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo3.Text, "(", CompareMethod.Text) Then
            Try
                z3 = cbo3.Text
                z3 = Mid(z3, InStr(z3, "(", CompareMethod.Text) + 1, z3.Length)
                z3 = Mid(z3, 1, InStr(z3, ")", CompareMethod.Text) - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo4.Text, "(", CompareMethod.Text) Then
            Try
                z4 = cbo4.Text
                z4 = Mid(z4, InStr(z4, "(", CompareMethod.Text) + 1, z4.Length)
                z4 = Mid(z4, 1, InStr(z4, ")", CompareMethod.Text) - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo5.Text, "(", CompareMethod.Text) Then
            Try
                z5 = cbo5.Text
                z5 = Mid(z5, InStr(z5, "(", CompareMethod.Text) + 1, z5.Length)
                z5 = Mid(z5, 1, InStr(z5, ")", CompareMethod.Text) - 1)
            Catch ex As Exception
            End Try
        End If

        If InStr(cbo6.Text, "(", CompareMethod.Text) Then
            Try
                z6 = cbo6.Text
                z6 = Mid(z6, InStr(z6, "(", CompareMethod.Text) + 1, z6.Length)
                z6 = Mid(z6, 1, InStr(z6, ")", CompareMethod.Text) - 1)
            Catch ex As Exception
            End Try
        End If

        ' An empty code becomes "*", so each combo always takes exactly one position in iMot.
        If z1 = "" Then z1 = "*"
        If z2 = "" Then z2 = "*"
        If z3 = "" Then z3 = "*"
        If z4 = "" Then z4 = "*"
        If z5 = "" Then z5 = "*"
        If z6 = "" Then z6 = "*"

        iMot = Trim(z1 & z2 & z3 & z4 & z5 & z6)

        ' Only the first character of the label is kept. A two-letter category such as "vp"
        ' becomes "v", and after earlier runs the label still starts with that letter.
        Dim CategManuelle As String = Mid(lblTypeDeMot.Text, 1, 1)
        Dim CategRegEx As String = CategManuelle & iMot

        ' Trailing positions of disabled combos are removed from right to left, but only when
        ' every code is one character long. For example, "nNSM***" with combos 4 to 6 disabled
        ' shrinks to "nNSM" and stops at enabled combo 3.
        If Not cbo6.Enabled And CategRegEx.Length = 7 Then
            CategRegEx = Mid(CategRegEx, 1, CategRegEx.Length - 1)
        End If
        If Not cbo5.Enabled And CategRegEx.Length = 6 Then
            CategRegEx = Mid(CategRegEx, 1, CategRegEx.Length - 1)
        End If
        If Not cbo4.Enabled And CategRegEx.Length = 5 Then
            CategRegEx = Mid(CategRegEx, 1, CategRegEx.Length - 1)
        End If
        If Not cbo3.Enabled And CategRegEx.Length = 4 Then
            CategRegEx = Mid(CategRegEx, 1, CategRegEx.Length - 1)
        End If
        If Not cbo2.Enabled And CategRegEx.Length = 3 Then
            CategRegEx = Mid(CategRegEx, 1, CategRegEx.Length - 1)
        End If


        lblTypeDeMot.Text = CategRegEx

    End Sub


    Private Sub btnRechercher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRechercher.Click

        ' The leading space is removed by the Trim below.
        Dim Result As String = " " & lblMot.Text & "@" & lblTypeDeMot.Text

        Dim v As String = frmDonnees.cboVersions.Text
        Try
            ' A version shown as "name (CODE)" becomes "CODE" here.
            If InStr(v, "(", CompareMethod.Text) Then
                v = Mid(v, InStr(v, "(", CompareMethod.Text) + 1, v.Length)
                v = Trim(Replace(v, ")", ""))
            End If
        Catch ex As Exception
        End Try

        ' This call depends on the code taken from the parentheses, and the call below depends on
        ' the full combo text. When the text is exactly "APF", both calls run.
        If v = "APF" Then EnleverAccentsGrec_BetaCode(Result)  'fctNavigationGenerale

        Result = Trim(Result)
        Result = Replace(Result, "^", "=")

        If frmDonnees.cboVersions.Text = "APF" Then EnleverAccentsGrec_BetaCode(Result) 'fctNavigationGenerale

        ' For a category-wide search the word is replaced by "%", and only the code after "@" is
        ' kept.
        If Strings.Left(lblMot.Text, 5) = "tout " Then Result = "%@" & lblTypeDeMot.Text

        ' Regex mode is chosen when this form's caption contains "Regex". Parentheses, "*", "/"
        ' and "|" each become "." so that a wildcard matches any one character.
        If InStr(Text, "Regex", CompareMethod.Text) Then
            Result = Replace(Result, ")", ".", 1, -1, CompareMethod.Text)
            Result = Replace(Result, "(", ".", 1, -1, CompareMethod.Text)
            Result = Replace(Result, "*", ".", 1, -1, CompareMethod.Text)
            Result = Replace(Result, "/", ".", 1, -1, CompareMethod.Text)
            Result = Replace(Result, "|", ".", 1, -1, CompareMethod.Text)

            Result = Trim(Result)
            ' When the part from "@" onward is under six characters, ".*" is added. For example,
            ' "%@nNS" has "@nNS" of length 4 and becomes "%@nNS.*".
            If Mid(Result, InStr(Result, "@", CompareMethod.Text)).Length < 6 Then Result = Result + ".*"  'portion de sécurité
            frmRegEx.txtExpression.Text += Trim(Result) : frmRegEx.FocusExpression()
            ' The order of activation leaves frmRegEx in front.
            frmMain.Activate() : frmDonnees.Activate() : frmRegEx.Activate()
            Close() : Exit Sub
        End If

        ' Outside regex mode, the term is placed in frmDonnees.txtMot and added through that
        ' form's add handler, called with no sender.
        frmDonnees.txtMot.Text = Trim(Result) : frmDonnees.btnAdd_Click(Nothing, Nothing)
        Close() : Dispose() : frmDonnees.Focus() : frmDonnees.txtMorfo.Focus()

    End Sub

End Class
