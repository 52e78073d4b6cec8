' Lets the user build a .NET regular expression in txtExpression by clicking buttons, each of
' which appends a fragment and then calls FocusExpression to put the caret back at the end. A
' button turns red when one of its input controls changes and goes back to the system colour once
' it has been applied, so red means a change is still pending. Textual operators (OR, AND, NEAR,
' WITHIN n, NOT, **) are turned into regex syntax, either while typing in the KeyUp handler or on
' validation. Validation replaces any earlier "AND REGEXP" clause in frmDonnees.rtfRequete with
' the new one and returns to that form. Option Compare Text makes the plain = and <> string
' comparisons below case-insensitive.
Option Compare Text

Public Class frmRegEx
    'Syntaxe n°1 (expression régulière .Net)

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The pending change flagged by cboCaractereIsole_TextChanged is applied now, so the red
        ' cue is cleared.
        Button1.BackColor = SystemColors.Control

        'On se place à partir du crochet jusqu'à la fin de la chaîne (et on supprime les espaces)
        Dim texte As String = cboCaractereIsole.Text
        ' Example: "chiffre [0-9]" has "[" at 9, so Mid from 10 gives "0-9]", and the next line
        ' drops the last character to leave "0-9". With no "[", InStr returns 0, the whole text is
        ' kept, and its last character is still removed.
        texte = Trim(Mid(texte, InStr(texte, "[", vbTextCompare) + 1, texte.Length))
        'On supprime le crochet final
        If texte.Length > 0 Then texte = Mid(texte, 1, texte.Length - 1)
        txtExpression.Text += texte
        FocusExpression()
    End Sub

    ''' <summary>
    ''' Focus must come first because SendKeys types into whichever control is active; {END} leaves
    ''' the caret after the newly appended fragment.
    ''' </summary>
    Public Sub FocusExpression()
        txtExpression.Focus()
        SendKeys.Send("{END}")
    End Sub

    Private Sub frmRegEx_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Button3.BackColor = SystemColors.Control

        ' The options are checked in this order, and each branch exits, so only the first checked
        ' option is applied.
        If chkDebut.Checked = True Then
            ' The check stops a second "^" from being added when one is already there.
            If Strings.Left(txtExpression.Text, 1) <> "^" Then txtExpression.Text = "^" + txtExpression.Text
            FocusExpression()
            Exit Sub
        End If

        If chkFin.Checked = True Then
            ' Adds ".$" (one more character, then end) only when the text does not already end
            ' with "$".
            If Strings.Right(txtExpression.Text, 1) <> "$" Then txtExpression.Text = txtExpression.Text + ".$"
            FocusExpression()
            Exit Sub
        End If

        If chkComplet.Checked = True Then
            ' Anchors are added unconditionally here, so repeated clicks stack them; the
            ' chkIndifferent branch can strip them again.
            txtExpression.Text = "^" + txtExpression.Text + ".$"
            FocusExpression()
            Exit Sub
        End If

        If chkIndifferent.Checked = True Then
            Dim expression As String = txtExpression.Text
            Try
                'On supprime jusqu'à 20 fois les ^ en début et les $ en fin d'expression
                For i = 1 To 20
                    If Mid(expression, 1, 1) = "^" Then expression = Mid(expression, 2)
                Next
                For i = 1 To 20
                    If Strings.Right(expression, 1) = "$" Then expression = Mid(expression, 1, expression.Length - 1)
                Next
                txtExpression.Text = expression
                FocusExpression()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The caption itself holds the open/closed state, so these literals must stay identical to
        ' the designer captions. The red background marks a group that is still open.
        If Button5.Text = "Ouvrir un groupe (mot)" Then
            txtExpression.Text += "("
            Button5.BackColor = Color.Red
            Button5.Text = "Fermer le groupe (mot)"
            FocusExpression()
        Else
            Button5.BackColor = SystemColors.Control
            Button5.Text = "Ouvrir un groupe (mot)"
            txtExpression.Text += ")"
            FocusExpression()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Button2.BackColor = SystemColors.Control
        Dim texte As String = cboRaccourcis.Text
        'On se place à partir du crochet jusqu'à la fin de la chaîne (et on supprime les espaces)
        texte = Trim(Mid(texte, InStr(texte, "[", vbTextCompare) + 1, texte.Length))
        'On supprime tous les crochets
        texte = Replace(texte, "]", "", 1, -1, vbTextCompare)

        txtExpression.Text += texte
        FocusExpression()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If Button6.Text = "Ouvrir un groupe (caractère)" Then
            txtExpression.Text += "["
            Button6.BackColor = Color.Red
            Button6.Text = "Fermer le groupe (caractère)"
            FocusExpression()
        Else
            Button6.BackColor = SystemColors.Control
            Button6.Text = "Ouvrir un groupe (caractère)"
            txtExpression.Text += "]"
            FocusExpression()
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        txtExpression.Text += "^"
        FocusExpression()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        txtExpression.Text += "?"
        FocusExpression()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        txtExpression.Text += "+"
        FocusExpression()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        txtExpression.Text += "*"
        FocusExpression()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' The bounds are copied as typed. Example: min "2" and max "5" give "{2,5}"; an empty max
        ' gives "{2,}", which .NET reads as open-ended.
        txtExpression.Text += "{" + txtMin.Text + "," + txtMax.Text + "}"
        Button12.BackColor = SystemColors.Control
        FocusExpression()
    End Sub

    Private Sub chkFin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFin.CheckedChanged
        ' The three anchor-mode boxes flag Button3 as pending; choosing the indifferent mode
        ' clears the flag instead.
        Button3.BackColor = Color.Red
    End Sub

    Private Sub chkDebut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDebut.CheckedChanged
        Button3.BackColor = Color.Red
    End Sub

    Private Sub chkComplet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkComplet.CheckedChanged
        Button3.BackColor = Color.Red
    End Sub

    Private Sub chkIndifferent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIndifferent.CheckedChanged
        Button3.BackColor = SystemColors.Control
    End Sub

    Private Sub txtMin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMin.TextChanged
        Button12.BackColor = Color.Red
    End Sub

    Private Sub txtMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMax.TextChanged
        Button12.BackColor = Color.Red
    End Sub

    Private Sub cboCaractereIsole_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCaractereIsole.TextChanged
        Button1.BackColor = Color.Red
    End Sub

    Private Sub cboRaccourcis_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRaccourcis.TextChanged
        Button2.BackColor = Color.Red
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOR.Click
        'Insertion du OR entre parenthèses
        If InStr(txtExpression.Text, "(", vbTextCompare) = 0 Then MessageBox.Show("Pour la clarté de votre requête, il est nécessaire d'insérer les mots alternatifs entre parenthèses.", "", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub
        txtExpression.Text += " OR "
        FocusExpression()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Button13.BackColor = SystemColors.Control
        ' Val yields 0 for empty or non-numeric text, and both bounds are shifted up by one.
        ' Example: "0" and "3" give IntMin 1, reset to 0 below, and IntMax 4, so the fragment is
        ' "\W+(?:\w+\W+){0,4}?". Inputs "2" and "5" give {3,6}.
        Dim IntMin As Integer = Val(txtIntMin.Text) + 1
        Dim IntMax As Integer = Val(txtIntMax.Text) + 1
        If IntMin = 1 Then IntMin = 0
        ' The trailing "?" makes the word-gap quantifier lazy, so the fewest intervening words are
        ' tried first.
        txtExpression.Text += "\W+(?:\w+\W+){" + IntMin.ToString + "," + IntMax.ToString + "}?"
        FocusExpression()
    End Sub

    Private Sub txtIntMin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIntMin.TextChanged

    End Sub

    Private Sub txtIntMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIntMax.TextChanged

    End Sub

    Private Sub txtIntMin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIntMin.KeyPress
        ' Typing here flags Button13; the TextChanged handlers for these boxes do nothing.
        Button13.BackColor = Color.Red
    End Sub

    Private Sub txtIntMax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIntMax.KeyPress
        Button13.BackColor = Color.Red
    End Sub

    Private Sub txtExpression_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExpression.DoubleClick
        ' Double-clicking wipes the whole expression under construction.
        txtExpression.Text = ""
        FocusExpression()
    End Sub

    Public Sub btnValidationExpression_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidationExpression.Click
        'Préparation de l'expression régulière sur base des signes conventionnels
        Dim expression As String = txtExpression.Text
        'Concaténation de la requête quoi qu'il advienne avec cette version-ci
        Dim requete As String = frmDonnees.rtfRequete.Text

        ' Stops validation when " OR " is present but no ")" appears anywhere.
        If InStr(expression, " OR ", vbTextCompare) And InStr(expression, ")", vbTextCompare) = 0 Then MessageBox.Show("Vous avez saisi une recherche avec la condition OR : cet opérateur nécessite des parenthèses.", "", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub

        ' The textual operators need spaces on both sides and match in any case. Example: "(chat
        ' OR chien) NEAR maison" becomes "(chat|chien)\W+(?:\w+\W+){0,3}maison".
        expression = Replace(expression, " OR ", "|", 1, -1, vbTextCompare)
        'Ajouter en option cette ligne qui remplace l'opérateur textuel AND par l'expression régulière correspondante 
        expression = Replace(expression, " AND ", "\W+(?:\w+\W+){0,100}", 1, -1, vbTextCompare)
        'Ajouter en option cette ligne qui remplace l'opérateur textuel NEAR par l'expression régulière correspondante 
        expression = Replace(expression, " NEAR ", "\W+(?:\w+\W+){0,3}", 1, -1, vbTextCompare)
        ' "**" stands for exactly one whole word.
        expression = Replace(expression, "**", "(?:\w+\b)", 1, -1, vbTextCompare)
        'WITHIN 
        'Remplace la séquence de texte WITHIN 1 par le motif regex
        expression = Replace(expression, " WITHIN 1 ", "\W+(?:\w+\W+){0,1}", 1, -1, vbTextCompare)
        'Remplace la séquence de texte WITHIN 2 par le motif regex
        expression = Replace(expression, " WITHIN 2 ", "\W+(?:\w+\W+){0,2}", 1, -1, vbTextCompare)
        'Remplace la séquence de texte WITHIN 0 par le motif regex
        expression = Replace(expression, " WITHIN 0 ", "\W+(?:\w+\W+){0,0}", 1, -1, vbTextCompare)

        txtExpression.Text = Replace(txtExpression.Text, " WITHIN 1 ", expression, 1, -1, vbTextCompare)
        txtExpression.Text = Replace(txtExpression.Text, " WITHIN 2 ", expression, 1, -1, vbTextCompare)
        txtExpression.Text = Replace(txtExpression.Text, " WITHIN 0 ", expression, 1, -1, vbTextCompare)

        'On supprime la dernière version de l'expression régulière seulement si cela est une expression régulière dans la même phrase
        If InStr(frmDonnees.rtfRequete.Text, "AND REGEXP", vbTextCompare) Then
            requete = Mid(requete, 1, InStr(requete, "AND REGEXP", vbTextCompare) - 1)
            frmDonnees.rtfRequete.Text = requete
        End If
        'Envoi de l'expression on crée une nouvelle phrase à la recherche
        frmDonnees.rtfRequete.Text += " AND REGEXP '" + Replace(expression, "'", "''") + "'"
        'Retour à la fenêtre principale (Données)
        frmDonnees.Show()
        Me.Hide()
        ' Once disposed, the form's default instance is recreated the next time frmRegEx is
        ' accessed, so the builder starts afresh.
        Me.Dispose()
    End Sub


    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim contexte As String = ""
        ' InputBox returns "" on cancel, so the fragment is still appended, as "(?=.)". Example:
        ' "chat" gives "(?=.chat)", which requires one character before the word.
        contexte = InputBox("...si SUIVI de...", "Expressions régulières : Conditions")
        contexte = "(?=." + contexte + ")"
        txtExpression.Text += contexte
        FocusExpression()
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim contexte As String = ""
        contexte = InputBox("...si NON SUIVI de...", "Expressions régulières : Conditions")
        ' Negative counterpart of the lookahead above. Example: "chat" gives "(?!.chat)".
        contexte = "(?!." + contexte + ")"
        txtExpression.Text += contexte
        FocusExpression()
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Dim contexte As String = ""
        contexte = InputBox("...si PRÉCEDÉ de...", "Expressions régulières : Conditions")
        ' In lookbehinds the "." comes after the word instead. Example: "chat" gives "(?<=chat.)".
        contexte = "(?<=" + contexte + ".)"
        txtExpression.Text += contexte
        FocusExpression()
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim contexte As String = ""
        contexte = InputBox("...si NON PRÉCEDÉ de...", "Expressions régulières : Conditions")
        contexte = "(?<!" + contexte + ".)"
        txtExpression.Text += contexte
        FocusExpression()
    End Sub

    'A la frappe d'un espace, conversion automatique de la formule WITHIN n (avec ou sans NOT) en expression régulière
    Public Sub txtExpression_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtExpression.KeyUp
        ' Works on a trimmed copy, so the space just typed is ignored when reading the last
        ' character, but is still present in txtExpression.Text for the Replace.
        Dim intervalle As Integer = 0
        Dim contexte As String = Trim(txtExpression.Text)
        If e.KeyCode = Keys.Space Then
            ' Example: with "lupus WITHIN 3 ", the trimmed copy ends in "3". Reversing, cutting at
            ' the first space and reversing back isolates "3". Then " WITHIN 3 " is replaced by
            ' "\W+(?:\w+\W+){0,3}". A value of 0 leaves intervalle at 0.
            If InStr(contexte, "WITHIN ", vbTextCompare) <> 0 And IsNumeric(Strings.Right(contexte, 1)) And InStr(contexte, "NOT ", vbTextCompare) = 0 Then
                'Détection du nombre situé après la formule WITHIN
                contexte = StrReverse(contexte)
                contexte = Mid(contexte, 1, InStr(contexte, " ", vbTextCompare) - 1)
                contexte = StrReverse(contexte)
                If Val(contexte) <> 0 Then intervalle = Val(contexte)
                txtExpression.Text = Replace(txtExpression.Text, " WITHIN " + contexte + " ", "\W+(?:\w+\W+){0," + intervalle.ToString + "}", 1, -1, vbTextCompare)
                FocusExpression()
            End If
            ' This block needs NOT present and the first needs it absent, and the first also
            ' shrinks contexte to the number alone, so at most one block runs per keystroke.
            If InStr(contexte, "WITHIN ", vbTextCompare) <> 0 And IsNumeric(Strings.Right(contexte, 1)) And InStr(contexte, "NOT ", vbTextCompare) <> 0 Then
                'Détection du nombre situé après la formule WITHIN
                Dim contexteNOT As String = Mid(contexte, InStr(contexte, "NOT ", vbTextCompare) + 4)
                contexteNOT = Mid(contexteNOT, 1, InStr(contexteNOT, " ", vbTextCompare) - 1)
                txtExpression.Text = Replace(txtExpression.Text, "NOT " + contexteNOT + " ", "", 1, -1, vbTextCompare)
                contexte = Replace(contexte, "NOT " + contexteNOT + " ", "", 1, -1, vbTextCompare)
                contexte = StrReverse(contexte)
                contexte = Mid(contexte, 1, InStr(contexte, " ", vbTextCompare) - 1)
                contexte = StrReverse(contexte)
                If Val(contexte) <> 0 Then intervalle = Val(contexte)
                txtExpression.Text = Replace(txtExpression.Text, " WITHIN " + contexte + " ", "(?!\W+(?:\w+\W+){0," + intervalle.ToString + "}?" + contexteNOT + ")", 1, -1, vbTextCompare)
                FocusExpression()
            End If
        End If
    End Sub

    Private Sub btnLemmeGrec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLemmeGrec.Click
        ' The helper form is reset before being shown, so no earlier word or selection carries
        ' over.
        frmRegex_LemmeGrec.txtMot.Text = ""
        frmRegex_LemmeGrec.lstMotsUni.ClearSelected()
        frmRegex_LemmeGrec.txtMot.Focus()
        frmRegex_LemmeGrec.Show()
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        ' The surrounding spaces let the WITHIN patterns in validation and KeyUp match this text.
        txtExpression.Text += " WITHIN 1 "
        FocusExpression()
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        txtExpression.Text += " WITHIN 2 "
        FocusExpression()
    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        txtExpression.Text += " WITHIN 0 "
        FocusExpression()
    End Sub

    Private Sub btnAND_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAND.Click
        'Vérification qu'une parenthèse ouvrante a bien été fermée
        If InStr(txtExpression.Text, "(", vbTextCompare) <> 0 And InStr(txtExpression.Text, ")", vbTextCompare) = 0 Then MessageBox.Show("Une parenthèse ouvrante n'est pas fermée. Veuillez vérifier votre requête.", "", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub
        txtExpression.Text += " AND "
        FocusExpression()
    End Sub

    Private Sub btnNEAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEAR.Click
        'Vérification qu'une parenthèse ouvrante a bien été fermée
        If InStr(txtExpression.Text, "(", vbTextCompare) <> 0 And InStr(txtExpression.Text, ")", vbTextCompare) = 0 Then MessageBox.Show("Une parenthèse ouvrante n'est pas fermée. Veuillez vérifier votre requête.", "", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub
        txtExpression.Text += " NEAR "
        FocusExpression()
    End Sub

End Class
