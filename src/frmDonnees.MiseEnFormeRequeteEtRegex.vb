' Rewrites the query text typed in rtfRequete and routes it to the regular-expression tool.
' MiseEnForme_RQ patches a query string in place: it inserts a caller-chosen operator between a
' closing quote, parenthesis or digit and the next field name, then collapses spaces and drops
' doubled connectors. btnRegex_Click opens frmRegEx only for a query that already has SELECT,
' WHERE and a Passage field, and prefills it from an existing REGEXP clause. Button1_Click adds a
' match-all Passage condition. Option Compare Text makes the plain comparisons here
' case-insensitive, and each Replace and InStr also passes CompareMethod.Text.
Option Compare Text

Partial Public Class frmDonnees
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' rq is ByRef, so the caller's string is rewritten; each Replace works on the previous one's
    ''' output and replaces every occurrence. With operateur "AND", "Livre = 'Jean' Chapitre = 3"
    ''' becomes "Livre = 'Jean' AND Chapitre = 3". Matching ignores case, but the inserted text
    ''' carries the casing of the replacement, so "' livre" comes out as "' AND Livre".
    ''' </summary>
    Private Sub MiseEnForme_RQ(ByRef rq As String, ByVal operateur As String)
        ' Corriger les problèmes de négativisaiton et de balises
        ' TEMP cela vient car le 'NOT LIKE' n'est pas correctement géré

        rq = Replace(rq, "' Passage", "' " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "' Livre", "' " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "' Chapitre", "' " & operateur & " Chapitre", , , CompareMethod.Text)

        rq = Replace(rq, "' Reference", "' " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "' VerseID", "' " & operateur & " VerseID", , , CompareMethod.Text)

        rq = Replace(rq, "' Corpus", "' " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, ") Corpus", ") " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, ") Corpus", ") " & operateur & " Corpus", , , CompareMethod.Text)

        rq = Replace(rq, ") Livre", ") " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, ") Reference", ") " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, ") Passage", ") " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, ") Verse", ") " & operateur & " Verse", , , CompareMethod.Text)

        ' Joins adjacent parenthesised groups, so "(A) (B)" becomes "(A) AND (B)" when operateur
        ' is AND.
        rq = Replace(rq, ") (", ") " & operateur & " (", , , CompareMethod.Text)

        ' TEMP Si on essaye de corriger les numéros de ligne
        ' on peut avoir encore des problèmes s'il n'y a pas d'espace après le chiffre colonne (mais avant l'opérateur)
        rq = Replace(rq, "0 Corpus", "0 " & operateur & " Corpus", , , CompareMethod.Text)
        ' A number ending a comparison is followed by the next field, so "Chapitre = 3 Livre"
        ' becomes "Chapitre = 3 AND Livre". Only a single space matches here because spaces are
        ' collapsed further down, so "3  Livre" with two spaces is left as is.
        rq = Replace(rq, "0 Livre", "0 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "0 Reference", "0 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "0 Passage", "0 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "0 Verse", "0 " & operateur & " Verse", , , CompareMethod.Text)

        rq = Replace(rq, "1 Corpus", "1 " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "1 Livre", "1 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "1 Reference", "1 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "1 Passage", "1 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "1 Verse", "1 " & operateur & " Verse", , , CompareMethod.Text)

        rq = Replace(rq, "2 Corpus", "2 " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "2 Livre", "2 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "2 Reference", "2 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "2 Passage", "2 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "2 Verse", "2 " & operateur & " Verse", , , CompareMethod.Text)

        rq = Replace(rq, "3 Corpus", "3 " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "3 Livre", "3 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "3 Reference", "3 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "3 Passage", "3 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "3 Verse", "3 " & operateur & " Verse", , , CompareMethod.Text)

        rq = Replace(rq, "4 Corpus", "4 " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "4 Livre", "4 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "4 Reference", "4 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "4 Passage", "4 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "4 Verse", "4 " & operateur & " Verse", , , CompareMethod.Text)

        rq = Replace(rq, "5 Corpus", "5 " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "5 Livre", "5 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "5 Reference", "5 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "5 Passage", "5 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "5 Verse", "5 " & operateur & " Verse", , , CompareMethod.Text)

        rq = Replace(rq, "6 Corpus", "6 " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "6 Livre", "6 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "6 Reference", "6 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "6 Passage", "6 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "6 Verse", "6 " & operateur & " Verse", , , CompareMethod.Text)

        rq = Replace(rq, "7 Corpus", "7 " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "7 Livre", "7 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "7 Reference", "7 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "7 Passage", "7 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "7 Verse", "7 " & operateur & " Verse", , , CompareMethod.Text)

        rq = Replace(rq, "8 Corpus", "8 " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "8 Livre", "8 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "8 Reference", "8 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "8 Passage", "8 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "8 Verse", "8 " & operateur & " Verse", , , CompareMethod.Text)

        rq = Replace(rq, "9 Corpus", "9 " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "9 Livre", "9 " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "9 Reference", "9 " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "9 Passage", "9 " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "9 Verse", "9 " & operateur & " Verse", , , CompareMethod.Text)

        ' These repeat patterns handled above; a spot already rewritten now reads "' AND Corpus",
        ' so they only act on matches not yet separated by an operator.
        rq = Replace(rq, "' Corpus", "' " & operateur & " Corpus", , , CompareMethod.Text)
        rq = Replace(rq, "' Livre", "' " & operateur & " Livre", , , CompareMethod.Text)
        rq = Replace(rq, "' Reference", "' " & operateur & " Reference", , , CompareMethod.Text)
        rq = Replace(rq, "' Passage", "' " & operateur & " Passage", , , CompareMethod.Text)
        rq = Replace(rq, "' Verse", "' " & operateur & " Verse", , , CompareMethod.Text)

        ' Covers a quoted value directly followed by a group, so "'x' (" becomes "'x' AND (".
        rq = Replace(rq, "' (", "' " & operateur & " (", , , CompareMethod.Text)
        rq = Replace(rq, ") (", ") " & operateur & " (", , , CompareMethod.Text)

        ' Drops one '>' from ">>%'" and the '<' after an opening "'%", so "'%<mot>>%'" becomes
        ' "'%mot>%'".
        rq = Replace(rq, ">>%'", ">%'", , , CompareMethod.Text)
        rq = Replace(rq, "'%<", "'%", , , CompareMethod.Text)

        ' Each Replace is a single left-to-right pass: four spaces become two and then one, but a
        ' run of five ends as two spaces.
        rq = Replace(rq, "   ", " ", , , CompareMethod.Text)
        rq = Replace(rq, "  ", " ", , , CompareMethod.Text)

        ' TEST
        rq = Replace(rq, "WHERE AND", "WHERE", , , CompareMethod.Text)
        rq = Replace(rq, "WHERE OR", "WHERE", , , CompareMethod.Text)

        ' Removes a connector that opens a group, so "AND ( OR Livre" becomes "AND ( Livre".
        rq = Replace(rq, "AND ( OR", "AND (", , , CompareMethod.Text)
        rq = Replace(rq, "OR ( AND", "OR (", , , CompareMethod.Text)

        ' Both orders collapse to AND, so "'x' OR AND Passage" keeps AND.
        rq = Replace(rq, "AND OR", "AND", , , CompareMethod.Text)
        rq = Replace(rq, "OR AND", "AND", , , CompareMethod.Text)
    End Sub

    ''' <summary>
    ''' The ToolTip is Static, so one instance per form survives across calls; its text is attached
    ''' when the pointer first leaves the button and shows on later hovers.
    ''' </summary>
    Private Sub btnRegex_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegex.MouseLeave
        Static customToolTip As System.Windows.Forms.ToolTip = New ToolTip()
        customToolTip.SetToolTip(Me.btnRegex, "Formuler une expression régulière")
    End Sub

    ''' <summary>
    ''' Each hover builds its own ToolTip, sets empty text on it and disposes it immediately.
    ''' </summary>
    Private Sub btnRegex_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegex.MouseHover
        Dim customToolTip As System.Windows.Forms.ToolTip
        customToolTip = New System.Windows.Forms.ToolTip()
        customToolTip.SetToolTip(Me.btnRegex, "")
        customToolTip.Dispose()
    End Sub

    ''' <summary>
    ''' All three tests must pass, case-insensitively, or control falls through to the message box.
    ''' " Passage" needs its leading space, and an empty query fails the first test.
    ''' </summary>
    Private Sub btnRegex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegex.Click
        ' # 20100316 Expressions régulières
        Dim rq As String = rtfRequete.Text

        If InStr(rq, "SELECT", CompareMethod.Text) <> 0 Then
            If InStr(rq, "WHERE", CompareMethod.Text) <> 0 Then
                If InStr(rq, " Passage", CompareMethod.Text) <> 0 Then
                    ' Without an AND REGEXP clause, or if anything inside throws, txtExpression
                    ' keeps its previous text and frmRegEx still opens.
                    Try
                        If InStr(rq, "AND REGEXP", CompareMethod.Text) <> 0 Then
                            ' Keeps the text from the first REGEXP onward, then removes every
                            ' REGEXP and every quote. "... AND REGEXP 'ab+c'" gives "REGEXP
                            ' 'ab+c'", then " 'ab+c'", then " ab+c", trimmed to "ab+c". Quotes
                            ' inside the expression are removed too.
                            rq = Mid(rq, InStr(rq, "REGEXP", CompareMethod.Text))
                            rq = Replace(rq, "REGEXP", "", , , CompareMethod.Text)
                            rq = Replace(rq, "'", "", , , CompareMethod.Text)
                            ' Nettoyer la requête
                            frmRegEx.txtExpression.Text = Trim(rq)
                        End If
                    Catch ex As Exception
                    End Try
                    ' Appeler la fenêtre de gestion des recherches avancées
                    frmRegEx.Show()
                    ' Sélectionner le texte
                    frmRegEx.FocusExpression()
                    ' Skips the message below, which is meant only for a query that failed a test.
                    Exit Sub
                End If
            End If
        End If

        MessageBox.Show("L'outil 'Expression régulière' n'est disponible que pour filtrer les résultats d'une requête." & vbNewLine & "Saisissez d'abord votre recherche, ou sélectionnez ALL pour rechercher dans tous les versets.", "Requête : Expressions régulières", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' An empty box becomes a full query whose wildcard Like matches every passage of table LSG.
    ''' Otherwise the Passage condition is appended with no connector. Text ending in a quote or
    ''' digit then matches a pattern that MiseEnForme_RQ would turn into an operator, e.g. "'Jean'
    ''' Passage" into "'Jean' AND Passage".
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If rtfRequete.Text = "" Then
            ' Si il n'y a aucun mot, alors on veut afficher tous les versets (recherche all)
            rtfRequete.Text = "SELECT * FROM LSG WHERE Passage Like '%'"
        Else
            ' A query already filtered by REGEXP is refused through MsgErr_Regex and left
            ' unchanged.
            If InStr(rtfRequete.Text, "AND REGEXP", CompareMethod.Text) <> 0 Then
                MsgErr_Regex()
                Exit Sub
            End If
            rtfRequete.Text &= " Passage Like '%'"
        End If


    End Sub

End Class
