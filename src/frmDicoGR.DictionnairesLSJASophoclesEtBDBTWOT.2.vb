' Looks up Greek and Hebrew dictionary entries and shows them as HTML in the form's web browser
' control. Each Greek lookup reads two text files in turn: a cross-reference file maps the
' searched word, stored between semicolons, to a headword, then the dictionary file is scanned for
' the line that begins with that headword. The Private DicoGR_ routines write the coloured entry
' to the blank page file, point ctlWeb at it and put the headword in lstMots, while the
' Definition_ routines only hand the coloured HTML back through a ByRef argument. The Hebrew
' routines resolve a Strong number instead and take the entry text from Definition_BDB or
' Definition_TWOT. Option Compare Text makes plain string = comparisons, such as the first-letter
' test in the Sophocles lookup, case-insensitive.
Option Compare Text

Imports System.IO
Imports Bible_Parser.fctBase
Imports Bible_Parser.fctAnalyseMorphologique
Imports Bible_Parser.fctEncyclopedies
Imports Bible_Parser.fctNavigationGenerale


Partial Public Class frmDicoGR
    Inherits Form

#Region "Dictionnaire français-grec"
    ''' <summary>
    ''' Shows the LSJ entry for mot, or passes an unmatched word to the suggestion routine. Each
    ''' line is lowercased before the search but mot is not, so the caller must supply mot in the
    ''' form stored in the cross-reference file.
    ''' </summary>
    Private Sub DicoGR_LSJ(ByVal mot As String)
        Dim Emplacement As String = ""
        Dim Ligne As String = ""
        Dim Lecteur As StreamReader = Nothing
        Dim MotEnCommun As Boolean = False
        Dim Mot2 As String = ""
        Dim Mot3 As String = ""
        Try
            ' EmplacementDuFichier writes the path of the named file into Emplacement, and each
            ' later call overwrites it.
            Call EmplacementDuFichier(DicoGR_flXref_GR_LSJ, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                ' A hit needs mot as a whole semicolon-delimited field, optionally followed by one
                ' space before the closing semicolon, so a substring of a longer field does not
                ' match. Only the first matching line is used.
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    MotEnCommun = True
                    ' The headword is the text between the line's first character and its first
                    ' semicolon. For a line 'xabc;def;', Mid from 2 gives 'abc;def;', InStr finds
                    ' the semicolon at 4, and Mid 1 to 3 yields 'abc'.
                    Mot2 = Mid(Ligne, 2, Ligne.Length)
                    Mot2 = Mid(Mot2, 1, InStr(Mot2, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        ' The reader is closed outside the Try, so the file is released even after a read error.
        ' Errors are swallowed and leave MotEnCommun False.
        If Lecteur IsNot Nothing Then Lecteur.Close()

        ' Both branches return. For an unknown word the suggestion routine fills Mot3, and only an
        ' empty Mot3 brings up the message box, so no entry page is built for an unmatched word.
        If MotEnCommun = False Then
            Call Remplir_Suggestion_DicoGR_LSJ(mot, Mot3)
            If Mot3 = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            Else
                Exit Sub
            End If
        End If


        Dim Contenu As String = ""
        Try
            Call EmplacementDuFichier(DicoGR_flLSJ, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                ' Mot3 holds the first Mot2.Length + 1 characters, so the test below succeeds only
                ' when the line starts with the headword followed directly by a semicolon or
                ' comma. For headword 'abc', 'abc;...' and 'abc,...' match but 'abcd;...' does
                ' not. An empty line leaves Mot3 empty because Mot3 is reset at the end of every
                ' iteration.
                If Ligne <> "" Then Mot3 = Mid(Ligne, 1, Mot2.Length + 1)
                If InStr(Mot3.ToLower, Mot2.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(Mot3.ToLower, Mot2.ToLower & ",", CompareMethod.Text) <> 0 Then
                    Contenu = Ligne
                    ' With start 1 and no count, Replace turns every semicolon field separator in
                    ' the entry into a space.
                    Contenu = Replace(Contenu, ";", " ", 1, , CompareMethod.Text)
                    Exit Do
                End If
                Mot3 = ""
            Loop
        Catch ex As Exception

        End Try
        Lecteur.Close()

        Dim chaine As String = Contenu
        ' If no dictionary line matched, Contenu is still empty and an empty page is written and
        ' shown. Each opening parenthesis or bracket opens a blue or gray font tag and each
        ' closing one switches back to black, so only the bracketed text takes that colour.
        Call ColoriserChiffres("chiffres", "vert", chaine)
        chaine = Replace(chaine, "(", "(<font color = 'blue'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, ")", "<font color = 'black'>)", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "[", "[<font color = 'gray'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "]", "<font color = 'black'>]", 1, , CompareMethod.Text)
        ' The HTML is saved to the blank page file and ctlWeb navigates to that file rather than
        ' receiving the text directly. The Gentium font tag is added only in the display routines,
        ' not in the Definition_ routines.
        Call EmplacementDuFichier(Page_Vierge, Emplacement)
        chaine = "<font face = 'Gentium' size = '3'>" & chaine
        Call EnregistreCeDocument(chaine, Emplacement)
        ctlWeb.Navigate(Emplacement)
        ' lstMots shows the headword found in the cross-reference file, which may differ from the
        ' typed word.
        lstMots.Text = Mot2
    End Sub
    ''' <summary>
    ''' Returns the coloured LSJ entry for mot in def_lsj and touches neither the browser nor
    ''' lstMots. def_lsj is assigned only when the dictionary pass finds a line, so the caller's
    ''' previous value survives a miss.
    ''' </summary>
    Sub Definition_LSJ(ByVal mot As String, ByRef def_lsj As String)
        Dim Emplacement As String = ""
        Dim Ligne As String = ""
        Dim Contenu As String = ""
        Dim Lecteur As StreamReader = Nothing
        Dim MotEnCommun As Boolean = False
        Dim Mot2 As String
        Mot2 = ""
        ' mot goes through GrecUni_BetaSansAccents before matching. If mot is empty afterwards,
        ' the lookup ends without touching def_lsj.
        GrecUni_BetaSansAccents(mot)
        If mot = "" Then Exit Sub

        Try
            Call EmplacementDuFichier(DicoGR_flXref_GR_LSJ, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    MotEnCommun = True
                    Mot2 = Mid(Ligne, 2, Ligne.Length)
                    Mot2 = Mid(Mot2, 1, InStr(Mot2, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        Lecteur.Close()


        ' The flag is reset so that from here it records only whether the dictionary file yielded
        ' an entry. No early return follows a cross-reference miss: Mot2 is then empty, Mot3 is
        ' one character long, and the test reduces to a line whose first character is a semicolon
        ' or comma.
        MotEnCommun = False
        Dim Mot3 As String = ""
        Try
            Call EmplacementDuFichier(DicoGR_flLSJ, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                If Ligne <> "" Then Mot3 = Mid(Ligne, 1, Mot2.Length + 1)
                If InStr(Mot3.ToLower, Mot2.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(Mot3.ToLower, Mot2.ToLower & ",", CompareMethod.Text) <> 0 Then
                    MotEnCommun = True
                    Contenu = Ligne
                    Contenu = Replace(Contenu, ";", " ", 1, , CompareMethod.Text)
                    Exit Do
                End If
                Mot3 = ""
            Loop
        Catch ex As Exception

        End Try
        Lecteur.Close()

        If MotEnCommun = True Then
            Dim chaine As String = Contenu
            Call ColoriserChiffres("chiffres", "vert", chaine)
            chaine = Replace(chaine, "(", "(<font color = 'blue'>", 1, , CompareMethod.Text)
            chaine = Replace(chaine, ")", "<font color = 'black'>)", 1, , CompareMethod.Text)
            chaine = Replace(chaine, "[", "[<font color = 'gray'>", 1, , CompareMethod.Text)
            chaine = Replace(chaine, "]", "<font color = 'black'>]", 1, , CompareMethod.Text)
            ' The fragment carries no font face tag, so the caller decides how to embed it.
            def_lsj = chaine
        End If
    End Sub


    ''' <summary>
    ''' Runs the same two-pass display as DicoGR_LSJ, but against the LXXNT cross-reference and
    ''' dictionary files and with their own suggestion routine.
    ''' </summary>
    Private Sub DicoGR_LXXNT(ByVal mot As String)
        Dim Emplacement As String = ""
        Dim Ligne As String = ""
        Dim Lecteur As StreamReader = Nothing
        Dim MotEnCommun As Boolean = False
        Dim Mot2 As String = ""
        Dim Mot3 As String = ""
        Try
            Call EmplacementDuFichier(DicoGR_flXref_GR_LXXNT, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    MotEnCommun = True
                    Mot2 = Mid(Ligne, 2, Ligne.Length)
                    Mot2 = Mid(Mot2, 1, InStr(Mot2, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        Lecteur.Close()

        ' An unmatched word goes to Remplir_Suggestion_DicoGR_LXXNT. The message box appears only
        ' if that routine leaves Mot3 empty.
        If MotEnCommun = False Then
            Call Remplir_Suggestion_DicoGR_LXXNT(mot, Mot3)
            If Mot3 = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            Else
                Exit Sub
            End If
        End If


        Dim Contenu As String = ""
        Try
            Call EmplacementDuFichier(DicoGR_flLXXNT, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                If Ligne <> "" Then Mot3 = Mid(Ligne, 1, Mot2.Length + 1)
                If InStr(Mot3.ToLower, Mot2.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(Mot3.ToLower, Mot2.ToLower & ",", CompareMethod.Text) <> 0 Then
                    Contenu = Ligne
                    Contenu = Replace(Contenu, ";", " ", 1, , CompareMethod.Text)
                    Exit Do
                End If
                Mot3 = ""
            Loop
        Catch ex As Exception

        End Try
        Lecteur.Close()

        Dim chaine As String = Contenu
        Call ColoriserChiffres("chiffres", "vert", chaine)
        chaine = Replace(chaine, "(", "(<font color = 'blue'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, ")", "<font color = 'black'>)", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "[", "[<font color = 'gray'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "]", "<font color = 'black'>]", 1, , CompareMethod.Text)
        Call EmplacementDuFichier(Page_Vierge, Emplacement)
        chaine = "<font face = 'Gentium' size = '3'>" & chaine
        Call EnregistreCeDocument(chaine, Emplacement)
        ctlWeb.Navigate(Emplacement)
        ' As in the LSJ display, lstMots receives the headword from the cross-reference file.
        lstMots.Text = Mot2
    End Sub
    ''' <summary>
    ''' Returns the entry from the LXXNT files in supplement_bailly. Unlike Definition_LSJ, it does
    ''' not stop when the converted word is empty.
    ''' </summary>
    Sub Definition_SupplementBailly(ByVal mot As String, ByRef supplement_bailly As String)
        Dim Emplacement As String = ""
        Dim Ligne As String = ""
        Dim Contenu As String = ""
        Dim Lecteur As StreamReader = Nothing
        Dim MotEnCommun As Boolean = False
        Dim Mot2 As String
        Mot2 = ""
        GrecUni_BetaSansAccents(mot)
        Try
            Call EmplacementDuFichier(DicoGR_flXref_GR_LXXNT, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    MotEnCommun = True
                    Mot2 = Mid(Ligne, 2, Ligne.Length)
                    Mot2 = Mid(Mot2, 1, InStr(Mot2, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        Lecteur.Close()
        ' The dictionary pass is nested under the match flag, so an unknown word skips the second
        ' file and leaves supplement_bailly unchanged.
        If MotEnCommun = True Then
            Dim Mot3 As String = ""
            Try
                Call EmplacementDuFichier(DicoGR_flLXXNT, Emplacement)
                Lecteur = New StreamReader(Emplacement)
                Do While Lecteur.Peek <> -1
                    Ligne = Lecteur.ReadLine
                    If Ligne <> "" Then Mot3 = Mid(Ligne, 1, Mot2.Length + 1)
                    If InStr(Mot3.ToLower, Mot2.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(Mot3.ToLower, Mot2.ToLower & ",", CompareMethod.Text) <> 0 Then
                        Contenu = Ligne
                        Contenu = Replace(Contenu, ";", " ", 1, , CompareMethod.Text)
                        Exit Do
                    End If
                    Mot3 = ""
                Loop
            Catch ex As Exception
            End Try
            Lecteur.Close()

            Dim chaine As String = Contenu
            Call ColoriserChiffres("chiffres", "vert", chaine)
            chaine = Replace(chaine, "(", "(<font color = 'blue'>", 1, , CompareMethod.Text)
            chaine = Replace(chaine, ")", "<font color = 'black'>)", 1, , CompareMethod.Text)
            chaine = Replace(chaine, "[", "[<font color = 'gray'>", 1, , CompareMethod.Text)
            chaine = Replace(chaine, "]", "<font color = 'black'>]", 1, , CompareMethod.Text)
            supplement_bailly = chaine
        End If
    End Sub


    ''' <summary>
    ''' Displays the Pape entry using the same two passes and colouring as DicoGR_LSJ.
    ''' Remplir_Suggestion_DicoGR_Pape handles an unmatched word.
    ''' </summary>
    Private Sub DicoGR_Pape(ByVal mot As String)
        Dim Emplacement As String = ""
        Dim Ligne As String = ""
        Dim Lecteur As StreamReader = Nothing
        Dim MotEnCommun As Boolean = False
        Dim Mot2 As String = ""
        Dim Mot3 As String = ""
        Try
            Call EmplacementDuFichier(DicoGR_flXref_GR_Pape, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    MotEnCommun = True
                    Mot2 = Mid(Ligne, 2, Ligne.Length)
                    Mot2 = Mid(Mot2, 1, InStr(Mot2, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        Lecteur.Close()

        If MotEnCommun = False Then
            Call Remplir_Suggestion_DicoGR_Pape(mot, Mot3)
            If Mot3 = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            Else
                Exit Sub
            End If
        End If


        Dim Contenu As String = ""
        Try
            Call EmplacementDuFichier(DicoGR_flPape, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                If Ligne <> "" Then Mot3 = Mid(Ligne, 1, Mot2.Length + 1)
                If InStr(Mot3.ToLower, Mot2.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(Mot3.ToLower, Mot2.ToLower & ",", CompareMethod.Text) <> 0 Then
                    Contenu = Ligne
                    Contenu = Replace(Contenu, ";", " ", 1, , CompareMethod.Text)
                    Exit Do
                End If
                Mot3 = ""
            Loop
        Catch ex As Exception

        End Try
        Lecteur.Close()

        Dim chaine As String = Contenu
        Call ColoriserChiffres("chiffres", "vert", chaine)
        chaine = Replace(chaine, "(", "(<font color = 'blue'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, ")", "<font color = 'black'>)", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "[", "[<font color = 'gray'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "]", "<font color = 'black'>]", 1, , CompareMethod.Text)
        Call EmplacementDuFichier(Page_Vierge, Emplacement)
        chaine = "<font face = 'Gentium' size = '3'>" & chaine
        Call EnregistreCeDocument(chaine, Emplacement)
        ctlWeb.Navigate(Emplacement)
        lstMots.Text = Mot2
    End Sub
    ''' <summary>
    ''' Returns the Pape entry in def_pape. If the cross-reference file has a headword but the
    ''' dictionary has no line for it, the colouring still runs on an empty Contenu before def_pape
    ''' is assigned.
    ''' </summary>
    Sub Definition_Pape(ByVal mot As String, ByRef def_pape As String)
        Dim Emplacement As String = ""
        Dim Ligne As String = ""
        Dim Contenu As String = ""
        Dim Lecteur As StreamReader = Nothing
        Dim MotEnCommun As Boolean = False
        Dim Mot2 As String
        Mot2 = ""
        GrecUni_BetaSansAccents(mot)
        Try
            Call EmplacementDuFichier(DicoGR_flXref_GR_Pape, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    MotEnCommun = True
                    Mot2 = Mid(Ligne, 2, Ligne.Length)
                    Mot2 = Mid(Mot2, 1, InStr(Mot2, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        Lecteur.Close()
        ' Clearing def_pape here gives callers an empty string for an unknown word. Definition_LSJ
        ' and Definition_SupplementBailly instead leave their output argument as it was.
        If MotEnCommun = False Then
            def_pape = ""
            Exit Sub
        End If

        Dim Mot3 As String = ""
        Try
            Call EmplacementDuFichier(DicoGR_flPape, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                ' The prefix test matches the one in DicoGR_LSJ: the line must start with the
                ' headword followed by a semicolon or comma, ignoring case.
                If Ligne <> "" Then Mot3 = Mid(Ligne, 1, Mot2.Length + 1)
                If InStr(Mot3.ToLower, Mot2.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(Mot3.ToLower, Mot2.ToLower & ",", CompareMethod.Text) <> 0 Then
                    Contenu = Ligne
                    Contenu = Replace(Contenu, ";", " ", 1, , CompareMethod.Text)
                    Exit Do
                End If
                Mot3 = ""
            Loop
        Catch ex As Exception
        End Try
        Lecteur.Close()

        Dim chaine As String = Contenu
        Call ColoriserChiffres("chiffres", "vert", chaine)
        chaine = Replace(chaine, "(", "(<font color = 'blue'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, ")", "<font color = 'black'>)", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "[", "[<font color = 'gray'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "]", "<font color = 'black'>]", 1, , CompareMethod.Text)
        def_pape = chaine
    End Sub

#End Region

#Region "Dictionnaires grecs monolingues"
    ''' <summary>
    ''' Displays the Sophocles entry. The cross-reference pass and suggestion handling match
    ''' DicoGR_LSJ, but the dictionary pass uses a looser test that ignores '-' and '*' characters
    ''' near the start of a line.
    ''' </summary>
    Private Sub DicoGR_Sophocles(ByVal mot As String)
        Dim Emplacement As String = ""
        Dim Ligne As String = ""
        Dim Lecteur As StreamReader = Nothing
        Dim MotEnCommun As Boolean = False
        Dim Mot2 As String = ""
        Dim Mot3 As String = ""
        Try
            Call EmplacementDuFichier(DicoGR_flXref_Sophocles, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                If Ligne.ToLower.Contains(";" & mot & ";") Or Ligne.ToLower.Contains(";" & mot & " ;") Then
                    MotEnCommun = True
                    Mot2 = Mid(Ligne, 2, Ligne.Length)
                    Mot2 = Mid(Mot2, 1, InStr(Mot2, ";", CompareMethod.Text) - 1)
                    MotEnCommun = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception

        End Try
        Lecteur.Close()

        ' The handling of an unknown word is the same as in the other display routines, using the
        ' Sophocles suggestion routine.
        If MotEnCommun = False Then
            Call Remplir_Suggestion_DicoGR_Sophocles(mot, Mot3)
            If Mot3 = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            Else
                Exit Sub
            End If
        End If


        Dim Contenu As String = ""
        Try
            Call EmplacementDuFichier(DicoGR_flSophocles, Emplacement)
            Lecteur = New StreamReader(Emplacement)
            Do While Lecteur.Peek <> -1
                Ligne = Lecteur.ReadLine
                ' Mot3 is the whole line with every '-' and '*' removed. It is used below only to
                ' compare first letters, while the other two tests use the unmodified line.
                Mot3 = Replace(Ligne, "-", "", 1, , CompareMethod.Text)
                Mot3 = Replace(Mot3, "*", "", 1, , CompareMethod.Text)
                ' Three conditions must all hold. The line contains the headword (String.Contains,
                ' ordinal and case-sensitive), the headword occurs within the first Mot2.Length +
                ' 2 characters (InStr, case-insensitive), and the stripped line's first letter
                ' equals the headword's first letter. For headword 'abc', '*abc;...' passes
                ' because its first five characters '*abc;' contain it and the stripped line
                ' starts with 'a'.
                If Ligne.Contains(Mot2) Then
                    If InStr(Mid(Ligne, 1, Mot2.Length + 2), Mot2, CompareMethod.Text) <> 0 And Mid(Mot3, 1, 1) = Mid(Mot2, 1, 1) Then
                        Contenu = Ligne
                        Contenu = Replace(Contenu, ";", " ", 1, , CompareMethod.Text)
                        Exit Do
                    End If
                End If
            Loop
        Catch ex As Exception

        End Try
        Lecteur.Close()

        ' Colouring, saving and navigation work as in the other display routines. With no match,
        ' Contenu stays empty and a blank entry is shown.
        Dim chaine As String = Contenu
        Call ColoriserChiffres("chiffres", "vert", chaine)
        chaine = Replace(chaine, "(", "(<font color = 'blue'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, ")", "<font color = 'black'>)", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "[", "[<font color = 'gray'>", 1, , CompareMethod.Text)
        chaine = Replace(chaine, "]", "<font color = 'black'>]", 1, , CompareMethod.Text)
        Call EmplacementDuFichier(Page_Vierge, Emplacement)
        chaine = "<font face = 'Gentium' size = '3'>" & chaine
        Call EnregistreCeDocument(chaine, Emplacement)
        ctlWeb.Navigate(Emplacement)
        lstMots.Text = Mot2
    End Sub

#End Region

#Region "Dictionnaires hébreux"
    ''' <summary>
    ''' Shows the BDB entry for a Hebrew word. A Strong number is looked up from the trimmed word.
    ''' If there is none, suggestions are built from mot; otherwise the Strong number supplies both
    ''' the Unicode headword for lstMots and the entry text from Definition_BDB.
    ''' </summary>
    Private Sub DicoHEB_BDB(ByVal mot As String)
        Dim sStrong As String = ""
        Dim TexteEncyclopedie As String = ""
        Dim MotUni As String = ""
        Dim MotBeta As String = ""
        Dim Emplacement As String = ""
        Dim DocRTF As String = ""
        Call StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(Trim(mot), sStrong)
        Call EmplacementDuFichier(Page_vierge, Emplacement)
        ' An empty Strong number and '-' both count as no match. If the suggestion routine returns
        ' a non-empty MotBeta, its DocRTF page is shown instead of the message box.
        If sStrong = "" Or sStrong = "-" Then
            Call Suggestions_LemmesHebreu_DepuisFormeBetaCode(mot, MotBeta, DocRTF)
            If MotBeta <> "" Then ' si c'est nouveau la proposition elle s'affichera automatiquement
                Call EnregistreCeDocument(DocRTF, Emplacement)
                ctlWeb.Navigate(Emplacement)
                Exit Sub
            End If
            ' The caption shows the Strong value that failed, either empty or '-', next to the
            ' typed word.
            MessageBox.Show("Mot inconnu !", "Strong = " & sStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        ' The headword shown comes from the Strong number, so lstMots gets the Unicode form that
        ' Strong_To_Uni returns rather than the typed text.
        Call Strong_To_Uni("hébreu", sStrong, MotUni)

        Call Definition_BDB(sStrong, TexteEncyclopedie)

        ' The definition text is saved exactly as returned, without the digit and bracket
        ' colouring or the Gentium font tag that the Greek routines add.
        Dim lien As String = TexteEncyclopedie
        Call EmplacementDuFichier(Page_Vierge, Emplacement)
        Call EnregistreCeDocument(lien, Emplacement)
        ctlWeb.Navigate(Emplacement)
        lstMots.Text = MotUni

    End Sub
    ''' <summary>
    ''' Follows the same flow as DicoHEB_BDB, including the suggestion fallback and the lstMots
    ''' headword, but takes the entry text from Definition_TWOT.
    ''' </summary>
    Private Sub DicoHEB_TWOT(ByVal mot As String)
        Dim sStrong As String = ""
        Dim TexteEncyclopedie As String = ""
        Dim MotUni As String = ""
        Dim MotBeta As String = ""
        Dim Emplacement As String = ""
        Dim DocRTF As String = ""
        Call StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(Trim(mot), sStrong)
        Call EmplacementDuFichier(Page_vierge, Emplacement)
        ' As in DicoHEB_BDB, an empty or '-' Strong number leads to suggestions or the
        ' unknown-word message.
        If sStrong = "" Or sStrong = "-" Then
            Call Suggestions_LemmesHebreu_DepuisFormeBetaCode(mot, MotBeta, DocRTF)
            If MotBeta <> "" Then ' si c'est nouveau la proposition elle s'affichera automatiquement
                Call EnregistreCeDocument(DocRTF, Emplacement)
                ctlWeb.Navigate(Emplacement)
                Exit Sub
            End If
            MessageBox.Show("Mot inconnu !", "Strong = " & sStrong & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        Call Strong_To_Uni("hébreu", sStrong, MotUni)

        ' Whatever Definition_TWOT returns is written unchanged to the blank page file and shown.
        Call Definition_TWOT(sStrong, TexteEncyclopedie)
        Dim lien As String = TexteEncyclopedie
        Call EmplacementDuFichier(Page_Vierge, Emplacement)
        Call EnregistreCeDocument(lien, Emplacement)
        ctlWeb.Navigate(Emplacement)
        lstMots.Text = MotUni
    End Sub

#End Region

End Class
