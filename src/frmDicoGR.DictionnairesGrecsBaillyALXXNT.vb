' Looks up a Greek word in text dictionaries and turns the matching entry into HTML. Each routine
' makes two passes. First it reads the file EmplacementDuFichier gives for one number, finds a
' line containing ";word;", and takes the headword between that line's first character and its
' next semicolon. Then it reads a second file for a line that starts with that headword, and
' colors that line with ColoriserChiffres and font tags. The private DicoGR_ routines save the
' HTML to the file given for 3, load it in ctlWeb and show the headword in lstMots, while the
' public Definition_ routines return the HTML through their ByRef argument.
Option Compare Text
Imports System.IO
Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the entry for mot from files 788 and 789. The file line is lowered but mot is not, and
    ''' Contains compares ordinally, so only a lowercase mot can match.
    ''' </summary>
    Private Sub DicoGR_Bailly(ByVal mot As String)
        Dim chFic As String = ""
        Dim chLigneDeFichier As String = ""
        Dim sr As StreamReader = Nothing    'ouverture du fichier
        Dim booTrouve As Boolean = False
        Dim chMotAbouti As String = ""
        Dim chMotRecherche2 As String = ""
        Dim chDefinition As String = ""

        ' InStr finds "f:" anywhere in mot, ignoring case; the first two characters are then cut
        ' off and the French-to-Greek suggestion routine fills chMotRecherche2 instead of a
        ' dictionary lookup.
        If InStr(mot, "f:", CompareMethod.Text) Then
            mot = Mid(mot, 3)
            Suggestions_FrancaisGrec_Bailly(mot, chMotRecherche2)
            ' Skips both file passes, so at FinProcedure chMotAbouti is still empty and
            ' lstMots.Text is set to an empty string.
            GoTo FinProcedure
        End If

        Try
            EmplacementDuFichier(788, chFic)
            sr = New StreamReader(chFic)
            ' Peek returns -1 at the end of the stream, so the loop reads every line until the
            ' first match.
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                ' The semicolons on both sides keep a word from matching inside a longer one; the
                ' " ;" form accepts entries that have a space before the closing semicolon.
                If chLigneDeFichier.ToLower.Contains(";" & mot & ";") Or chLigneDeFichier.ToLower.Contains(";" & mot & " ;") Then
                    booTrouve = True
                    ' Drops the first character, then keeps text up to the next semicolon:
                    ' ";abc;xyz;" gives "abc;xyz;" and then "abc". The match above puts a
                    ' semicolon after the first character, so InStr never returns 0 here.
                    chMotAbouti = Mid(chLigneDeFichier, 2, chLigneDeFichier.Length)
                    chMotAbouti = Mid(chMotAbouti, 1, InStr(chMotAbouti, ";", CompareMethod.Text) - 1)
                    Exit While
                End If
            End While
        Catch x As Exception
        End Try
        ' sr stays Nothing when locating or opening the file throws, since the empty Catch
        ' swallows the error.
        If sr IsNot Nothing Then sr.Close()

        If booTrouve = False Then
            ' When the word is not in the file, suggestions are tried; the message appears only if
            ' they leave chMotRecherche2 empty, and the Sub returns before any page is written.
            Remplir_Suggestion_DicoGR_Bailly(mot, chMotRecherche2)
            If chMotRecherche2 = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        'Construction du code pour la page web
        Dim chLigneLue As String = ""
        Try
            EmplacementDuFichier(789, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                ' Takes headword length plus one characters: for "abc" the prefix is 4 long, so
                ' "abc;" or "abc," matches only at the start and "abcd;" is skipped. Blank lines
                ' skip this assignment and are tested against the "" left by the Else branch.
                If chLigneDeFichier <> "" Then chLigneLue = Mid(chLigneDeFichier, 1, chMotAbouti.Length + 1)
                If InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ";", CompareMethod.Text) <> 0 Or
                    InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ",", CompareMethod.Text) <> 0 Then
                    chDefinition = "<b>" & chLigneDeFichier
                    ' Start 1 with Count omitted and Compare 1 (text) replaces every semicolon in
                    ' the line, not just the first.
                    chDefinition = Replace(chDefinition, ";", " ", 1, , 1)
                    Exit While
                Else
                    chLigneLue = ""
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        'Coloration des chiffres de la définition
        chMotRecherche2 = chDefinition
        ' The colorizing runs on the plain definition, before any font tags are added below.
        ColoriserChiffres("chiffres", "vert", chMotRecherche2)
        ColoriserChiffres("||", "bleu", chMotRecherche2)
        ' Closes, at each line break, the bold that was opened by the "<b>" put in front of the
        ' definition.
        chMotRecherche2 = Replace(chMotRecherche2, "<br>", "</b><br>", 1, , 1)
        ' Text after "(" turns blue and ")" switches back to black; brackets do the same in gray,
        ' so asides and bracketed notes stand out.
        chMotRecherche2 = Replace(chMotRecherche2, "(", "(<font color = 'blue'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, ")", "<font color = 'black'>)", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "[", "[<font color = 'gray'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "]", "<font color = 'black'>]", 1, , 1)

FinProcedure:
        Dim chMargeHautUtilisee As String

        'Définition du style des hyperliens actuels, visités et quand la souris passe dessus
        chMargeHautUtilisee = "<style>A:link {text-decoration:none; color:black } " & _
                                "A:visited {text-decoration:none; color:black } " & _
                                "A:hover {text-decoration:none; color:red }" & _
                            "</style>"
        ' The same path is saved and then navigated to, so the browser shows the page just
        ' written.
        EmplacementDuFichier(3, chFic)
        ' The Gentium prefix is added after ColoriserChiffres has run, so that call never sees the
        ' tag or its "3".
        chMotRecherche2 = "<font face = 'Gentium' size = '3'>" & chMotRecherche2
        ' Only this routine puts the link style block before the content.
        EnregistreCeDocument(chMargeHautUtilisee & chMotRecherche2, chFic)


        'Navigation
        ctlWeb.Navigate(chFic)
        ' Shows the headword found in the first file, not the text typed.
        lstMots.Text = chMotAbouti
    End Sub

    ''' <summary>
    ''' Returns the HTML for mot in def_bailly instead of displaying it. Unlike DicoGR_Bailly it
    ''' keeps every matching line of file 789, not just the first.
    ''' </summary>
    Public Sub Definition_Bailly_New(ByVal mot As String, ByRef def_bailly As String)
        Dim chFic As String = ""
        Dim chLigneDeFichier As String = ""
        Dim sr As StreamReader = Nothing    'ouverture du fichier
        Dim chMotAbouti As String = ""
        Dim chMotRecherche2 As String = ""
        Dim chDefinition As String = ""

        ' mot is converted before searching, so callers can pass it in Greek form.
        GrecUni_BetaSansAccents(mot)

        Try
            EmplacementDuFichier(788, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                ' Same match rules as in DicoGR_Bailly; a miss leaves chMotAbouti empty.
                If chLigneDeFichier.ToLower.Contains(";" & mot & ";") Or chLigneDeFichier.ToLower.Contains(";" & mot & " ;") Then
                    chMotAbouti = Mid(chLigneDeFichier, 2, chLigneDeFichier.Length)
                    chMotAbouti = Mid(chMotAbouti, 1, InStr(chMotAbouti, ";", CompareMethod.Text) - 1)
                    Exit While
                End If
            End While
        Catch x As Exception
        End Try
        If sr IsNot Nothing Then sr.Close()

        'Construction du code pour la page web
        Dim chLigneLue As String = ""
        Try
            EmplacementDuFichier(789, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                If chLigneDeFichier <> "" Then chLigneLue = Mid(chLigneDeFichier, 1, chMotAbouti.Length + 1)
                If InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ";", CompareMethod.Text) <> 0 Or
                    InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ",", CompareMethod.Text) <> 0 Then
                    ' The first match starts the bold heading; each later match is added after two
                    ' line breaks with its own "<b>". The replacement below then turns each "<br>"
                    ' into "</b><br>", which closes each heading before its breaks.
                    If chDefinition = "" Then
                        chDefinition = "<b>" & chLigneDeFichier
                    Else
                        chDefinition = chDefinition & "<br><br><b>" & chLigneDeFichier
                    End If
                    ' Replaces every semicolon in the whole text so far. Earlier parts have none
                    ' left, so running it again on them changes nothing.
                    chDefinition = Replace(chDefinition, ";", " ", 1, , 1)
                End If
                ' Reset on every line, so a blank line, which skips the prefix assignment, is
                ' tested against an empty string and never matches.
                chLigneLue = ""
            End While
        Catch x As Exception
        End Try
        sr.Close()

        'Coloration des chiffres de la définition
        chMotRecherche2 = chDefinition
        ColoriserChiffres("chiffres", "vert", chMotRecherche2)
        ColoriserChiffres("||", "bleu", chMotRecherche2)
        chMotRecherche2 = Replace(chMotRecherche2, "<br>", "</b><br>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "(", "(<font color = 'blue'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, ")", "<font color = 'black'>)", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "[", "[<font color = 'gray'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "]", "<font color = 'black'>]", 1, , 1)

        ' Assigned on every path, including when no definition line matched.
        def_bailly = chMotRecherche2

    End Sub

    ''' <summary>
    ''' Displays an entry from files 836 and 835. A definition can run over several lines, which are
    ''' gathered using the character set read from file 808.
    ''' </summary>
    Private Sub DicoGR_Woitrain(ByVal mot As String)
        Dim chFic As String = ""
        Dim chLigneDeFichier As String = ""
        Dim sr As StreamReader = Nothing    'ouverture du fichier
        Dim booTrouve As Boolean = False
        Dim chMotAbouti As String = ""
        Dim chMotRecherche2 As String = ""
        Dim chDefinition As String = ""

        Try
            EmplacementDuFichier(836, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                If chLigneDeFichier.ToLower.Contains(";" & mot & ";") Or chLigneDeFichier.ToLower.Contains(";" & mot & " ;") Then
                    booTrouve = True
                    chMotAbouti = Mid(chLigneDeFichier, 2, chLigneDeFichier.Length)
                    chMotAbouti = Mid(chMotAbouti, 1, InStr(chMotAbouti, ";", CompareMethod.Text) - 1)
                    Exit While
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        ' A word missing from file 836 goes to the suggestion routine, and the message appears
        ' only when that routine returns nothing.
        If booTrouve = False Then
            Remplir_Suggestion_DicoGR_Woitrain(mot, chMotRecherche2)
            If chMotRecherche2 = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        'Construction du code pour la page web
        Dim chTousLesCarMinuscules As String
        chTousLesCarMinuscules = ""
        ' The characters loaded here decide whether a following line belongs to the same entry.
        frmMain.ToutLireFichier(808, chTousLesCarMinuscules)
        Dim chLigneLue As String = ""
        Try
            EmplacementDuFichier(835, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                ' The prefix is headword length plus two, so "abc " or "abc," can start at the
                ' first or second character. For "abc" the 5 characters "*abc," match at position
                ' 2. CompareMethod.Text makes the test case-insensitive.
                chLigneLue = Mid(chLigneDeFichier, 1, chMotAbouti.Length + 2)
                If InStr(chLigneLue, chMotAbouti & " ", CompareMethod.Text) <> 0 Or
                    InStr(chLigneLue, chMotAbouti & ",", CompareMethod.Text) <> 0 Then
                    chDefinition = "<b>" & chLigneDeFichier
                    'Je cherche les lignes suivantes en vérifiant que ce sont de nouveaux paragraphes
                    Dim chDebutDeLigne As String
                    ' Appends following lines while their first character is in the loaded set.
                    ' The loop stops at the end of the file, when ReadLine returns Nothing, or at
                    ' the first line whose first character is not in the set. That line has
                    ' already been consumed.
                    While True
                        chLigneDeFichier = sr.ReadLine()
                        chDebutDeLigne = Mid(chLigneDeFichier, 1, 1)
                        ' InStr returns 1 when the searched text is empty, so a blank line counts
                        ' as a continuation and is appended.
                        If chLigneDeFichier Is Nothing OrElse InStr(chTousLesCarMinuscules, chDebutDeLigne, CompareMethod.Text) = 0 Then Exit While
                        chDefinition = chDefinition & vbCrLf & chLigneDeFichier
                    End While
                    Exit While
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        'Coloration des chiffres de la définition
        chMotRecherche2 = chDefinition
        ColoriserChiffres("chiffres", "vert", chMotRecherche2)
        ColoriserChiffres("||", "bleu", chMotRecherche2)
        ' Every colon gets "</b>" before it, so the bold heading ends at the first colon.
        chMotRecherche2 = Replace(chMotRecherche2, ":", "</b>:", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "<br>", "</b><br>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "(", "(<font color = 'blue'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, ")", "<font color = 'black'>)", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "[", "[<font color = 'gray'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "]", "<font color = 'black'>]", 1, , 1)

        'Navigation
        EmplacementDuFichier(3, chFic)
        chMotRecherche2 = "<font face = 'Gentium' size = '3'>" & chMotRecherche2
        ' The page is saved without the link style block that DicoGR_Bailly adds, and is then
        ' loaded from the same path.
        EnregistreCeDocument(chMotRecherche2, chFic)
        ctlWeb.Navigate(chFic)
        lstMots.Text = chMotAbouti
    End Sub

    ''' <summary>
    ''' Returns the Woitrain entry as HTML in def_woitrain, using the same two passes and line
    ''' gathering as DicoGR_Woitrain, without showing anything.
    ''' </summary>
    Public Sub Definition_Woitrain(ByVal mot_beta As String, ByRef def_woitrain As String)
        Dim chFic As String = ""
        Dim chLigneDeFichier As String = ""
        Dim sr As StreamReader = Nothing    'ouverture du fichier
        Dim booTrouve As Boolean = False
        Dim chMotAbouti As String = ""
        Dim chDefinition As String = ""
        Dim chMot_Bailly As String = mot_beta

        'Il faut d'abord convertir le code unicode en lettres grecques et en caractère beta-code 
        Dim chMot_BetaCode As String = ""
        chMot_BetaCode = mot_beta
        GrecUni_BetaSansAccents(chMot_BetaCode)

        Try
            EmplacementDuFichier(836, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                If chLigneDeFichier.ToLower.Contains(";" & chMot_Bailly & ";") Or chLigneDeFichier.ToLower.Contains(";" & chMot_Bailly & " ;") Then
                    booTrouve = True
                    chMotAbouti = Mid(chLigneDeFichier, 2, chLigneDeFichier.Length)
                    chMotAbouti = Mid(chMotAbouti, 1, InStr(chMotAbouti, ";", CompareMethod.Text) - 1)
                    Exit While
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        ' A miss in file 836 yields an empty result instead of suggestions or a message.
        If booTrouve = False Then
            def_woitrain = ""
            Exit Sub
        End If

        'Construction du code pour la page web
        Dim chLigneLue As String = ""
        Dim chTousLesCarMinuscules As String
        chTousLesCarMinuscules = ""
        frmMain.ToutLireFichier(808, chTousLesCarMinuscules)
        Try
            EmplacementDuFichier(835, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                chLigneLue = Mid(chLigneDeFichier, 1, chMotAbouti.Length + 2)
                If InStr(chLigneLue, chMotAbouti & " ", CompareMethod.Text) <> 0 Or InStr(chLigneLue, chMotAbouti & ",", CompareMethod.Text) <> 0 Then
                    chDefinition = "<b>" & chLigneDeFichier
                    'Je cherche les lignes suivantes en vérifiant que ce sont de nouveaux paragraphes
                    Dim chDebutDeLigne As String
                    ' Same rule as in DicoGR_Woitrain: lines are appended while their first
                    ' character is in the loaded set.
                    While True
                        chLigneDeFichier = sr.ReadLine()
                        chDebutDeLigne = Mid(chLigneDeFichier, 1, 1)
                        If chLigneDeFichier Is Nothing OrElse InStr(chTousLesCarMinuscules, chDebutDeLigne, CompareMethod.Text) = 0 Then Exit While
                        chDefinition = chDefinition & vbCrLf & chLigneDeFichier
                    End While
                    Exit While
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        'Coloration des chiffres de la définition
        Dim chMotRecherche2 As String
        chMotRecherche2 = chDefinition
        ColoriserChiffres("chiffres", "vert", chMotRecherche2)
        ColoriserChiffres("||", "bleu", chMotRecherche2)
        ' Ends the bold heading at each colon, as in DicoGR_Woitrain.
        chMotRecherche2 = Replace(chMotRecherche2, ":", "</b>:", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "<br>", "</b><br>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "(", "(<font color = 'blue'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, ")", "<font color = 'black'>)", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "[", "[<font color = 'gray'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "]", "<font color = 'black'>]", 1, , 1)

        def_woitrain = chMotRecherche2
    End Sub

    ''' <summary>
    ''' Displays an entry from files 791 and 793. The definition gets no "&lt;b&gt;" heading and no
    ''' "||" coloring, so only digits, parentheses and brackets are marked.
    ''' </summary>
    Private Sub DicoGR_LSJ(ByVal mot As String)
        Dim chFic As String = ""
        Dim chLigneDeFichier As String = ""
        Dim sr As StreamReader = Nothing    'ouverture du fichier
        Dim booTrouve As Boolean = False
        Dim chMotAbouti As String = ""
        Dim chMotRecherche2 As String = ""
        Dim chDefinition As String = ""
        ' A trailing "s" becomes "j", the final sigma as file 791 holds it.
        If Microsoft.VisualBasic.Right(mot, 1) = "s" Then mot = Mid(mot, 1, mot.Length - 1) & "j"

        Try
            EmplacementDuFichier(791, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                If chLigneDeFichier.ToLower.Contains(";" & mot & ";") Or chLigneDeFichier.ToLower.Contains(";" & mot & " ;") Then
                    booTrouve = True
                    chMotAbouti = Mid(chLigneDeFichier, 2, chLigneDeFichier.Length)
                    chMotAbouti = Mid(chMotAbouti, 1, InStr(chMotAbouti, ";", CompareMethod.Text) - 1)
                    Exit While
                End If
            End While
        Catch x As Exception
        End Try
        ' Guarded because sr stays Nothing when opening file 791 fails.
        If sr IsNot Nothing Then sr.Close()

        If booTrouve = False Then
            ' The suggestion routine receives the word after the trailing-s change above.
            Remplir_Suggestion_DicoGR_LSJ(mot, chMotRecherche2)
            If chMotRecherche2 = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        'Construction du code pour la page web
        Dim chLigneLue As String = ""
        Try
            EmplacementDuFichier(793, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                ' As in DicoGR_Bailly: a prefix of headword length plus one keeps longer words
                ' that share the start from matching.
                If chLigneDeFichier <> "" Then chLigneLue = Mid(chLigneDeFichier, 1, chMotAbouti.Length + 1)
                If InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ";", CompareMethod.Text) <> 0 Or
                    InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ",", CompareMethod.Text) <> 0 Then
                    ' The line is used as it is, with only its semicolons turned into spaces
                    ' below.
                    chDefinition = chLigneDeFichier
                    chDefinition = Replace(chDefinition, ";", " ", 1, , 1)
                    Exit While
                Else
                    chLigneLue = ""
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        'Coloration des chiffres de la définition
        chMotRecherche2 = chDefinition
        ColoriserChiffres("chiffres", "vert", chMotRecherche2)
        chMotRecherche2 = Replace(chMotRecherche2, "(", "(<font color = 'blue'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, ")", "<font color = 'black'>)", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "[", "[<font color = 'gray'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "]", "<font color = 'black'>]", 1, , 1)

        'Navigation
        EmplacementDuFichier(3, chFic)
        chMotRecherche2 = "<font face = 'Gentium' size = '3'>" & chMotRecherche2
        EnregistreCeDocument(chMotRecherche2, chFic)
        ctlWeb.Navigate(chFic)
        lstMots.Text = chMotAbouti
    End Sub

    ''' <summary>
    ''' Returns the LSJ entry as HTML in def_lsj. When the converted word is empty or no definition
    ''' line matches, def_lsj keeps whatever value the caller passed in.
    ''' </summary>
    Public Sub Definition_LSJ(ByVal mot As String, ByRef def_lsj As String)
        Dim chFic As String = ""
        Dim chLigneDeFichier As String = ""
        Dim sr As StreamReader = Nothing    'ouverture du fichier
        Dim booTrouve As Boolean = False
        Dim chMotAbouti As String = ""
        'Il faut convertir le mot GrecUni en betacode
        GrecUni_BetaSansAccents(mot)
        ' An empty word after conversion returns at once, before any file is opened.
        If mot = "" Then Exit Sub
        Dim chMotRecherche2 As String
        Dim chDefinition As String

        Try
            EmplacementDuFichier(791, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                If chLigneDeFichier.ToLower.Contains(";" & mot & ";") Or chLigneDeFichier.ToLower.Contains(";" & mot & " ;") Then
                    booTrouve = True
                    chMotAbouti = Mid(chLigneDeFichier, 2, chLigneDeFichier.Length)
                    chMotAbouti = Mid(chMotAbouti, 1, InStr(chMotAbouti, ";", CompareMethod.Text) - 1)
                    Exit While
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        'Construction du code pour la page web
        Dim chLigneLue As String = ""
        ' Reset so that only a match in the definition file counts. chDefinition has no starting
        ' value and is read only after that match has set it.
        booTrouve = False
        Try
            EmplacementDuFichier(793, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                If chLigneDeFichier <> "" Then chLigneLue = Mid(chLigneDeFichier, 1, chMotAbouti.Length + 1)
                If InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ";", CompareMethod.Text) <> 0 Or
                    InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ",", CompareMethod.Text) <> 0 Then
                    booTrouve = True
                    chDefinition = chLigneDeFichier
                    chDefinition = Replace(chDefinition, ";", " ", 1, , 1)
                    Exit While
                Else
                    chLigneLue = ""
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        ' Coloring and assignment happen only for a found definition.
        If booTrouve = True Then
            'Coloration des chiffres de la définition
            chMotRecherche2 = chDefinition
            ColoriserChiffres("chiffres", "vert", chMotRecherche2)
            chMotRecherche2 = Replace(chMotRecherche2, "(", "(<font color = 'blue'>", 1, , 1)
            chMotRecherche2 = Replace(chMotRecherche2, ")", "<font color = 'black'>)", 1, , 1)
            chMotRecherche2 = Replace(chMotRecherche2, "[", "[<font color = 'gray'>", 1, , 1)
            chMotRecherche2 = Replace(chMotRecherche2, "]", "<font color = 'black'>]", 1, , 1)

            def_lsj = chMotRecherche2
        End If

    End Sub

    ''' <summary>
    ''' Displays an entry from files 797 and 798, following the same steps as DicoGR_LSJ except for
    ''' the trailing-s change.
    ''' </summary>
    Private Sub DicoGR_LXXNT(ByVal mot As String)
        Dim chFic As String = ""
        Dim chLigneDeFichier As String = ""
        Dim sr As StreamReader = Nothing    'ouverture du fichier
        Dim booTrouve As Boolean = False
        Dim chMotAbouti As String = ""
        Dim chMotRecherche2 As String = ""
        Dim chDefinition As String = ""

        Try
            EmplacementDuFichier(797, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                If chLigneDeFichier.ToLower.Contains(";" & mot & ";") Or chLigneDeFichier.ToLower.Contains(";" & mot & " ;") Then
                    booTrouve = True
                    chMotAbouti = Mid(chLigneDeFichier, 2, chLigneDeFichier.Length)
                    chMotAbouti = Mid(chMotAbouti, 1, InStr(chMotAbouti, ";", CompareMethod.Text) - 1)
                    Exit While
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        If booTrouve = False Then
            ' A word missing from file 797 goes to this dictionary's suggestion routine, and the
            ' message appears only when that routine returns nothing.
            Remplir_Suggestion_DicoGR_LXXNT(mot, chMotRecherche2)
            If chMotRecherche2 = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        'Construction du code pour la page web
        Dim chLigneLue As String = ""
        Try
            EmplacementDuFichier(798, chFic)
            sr = New StreamReader(chFic)
            While (sr.Peek <> -1)
                chLigneDeFichier = sr.ReadLine()
                ' A prefix of headword length plus one followed by ";" or "," picks the line that
                ' starts with the exact headword.
                If chLigneDeFichier <> "" Then chLigneLue = Mid(chLigneDeFichier, 1, chMotAbouti.Length + 1)
                If InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ";", CompareMethod.Text) <> 0 Or
                    InStr(chLigneLue.ToLower, chMotAbouti.ToLower & ",", CompareMethod.Text) <> 0 Then
                    chDefinition = chLigneDeFichier
                    chDefinition = Replace(chDefinition, ";", " ", 1, , 1)
                    Exit While
                Else
                    chLigneLue = ""
                End If
            End While
        Catch x As Exception
        End Try
        sr.Close()

        'Coloration des chiffres de la définition
        chMotRecherche2 = chDefinition
        ColoriserChiffres("chiffres", "vert", chMotRecherche2)
        chMotRecherche2 = Replace(chMotRecherche2, "(", "(<font color = 'blue'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, ")", "<font color = 'black'>)", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "[", "[<font color = 'gray'>", 1, , 1)
        chMotRecherche2 = Replace(chMotRecherche2, "]", "<font color = 'black'>]", 1, , 1)

        'Navigation
        EmplacementDuFichier(3, chFic)
        ' The font prefix is added after coloring, so ColoriserChiffres does not see the tag.
        chMotRecherche2 = "<font face = 'Gentium' size = '3'>" & chMotRecherche2
        EnregistreCeDocument(chMotRecherche2, chFic)
        ctlWeb.Navigate(chFic)
        lstMots.Text = chMotAbouti
    End Sub

End Class
