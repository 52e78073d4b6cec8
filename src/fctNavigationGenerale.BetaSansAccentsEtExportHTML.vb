' Converts Greek or Hebrew Unicode text into an unaccented beta form, one character at a time, by
' looking each character up in a conversion file. Each lookup reopens the file that
' EmplacementDuFichier resolves and scans it from the top. It also swaps certain "s"/"S" letters
' for "j"/"J", and exports a verse-per-line text file as HTML. The HTML goes to the clipboard and
' to a saved document. The Hebrew routines build their output by prepending, so the result comes
' out in the reverse order of the input characters.
Imports System.IO

Partial Friend Module fctNavigationGenerale

    'unicode Grec vers beta sans accent ------------------------------------------------------------------------------------------------

    Public Sub GrecUni_BetaSansAccents(ByRef mot As String)
        mot = Trim(mot)
        If mot <> "" Then
            Dim ImpMot As String = "" 'variable pour Impression d'une lettre/caractère grec modifié
            Dim indx As Integer = 0
            Dim maj As String = ""

            'on compte les caractères grecs dans une chaîne en Unicode
            For indx = 1 To mot.Length
                ' Each character is handled on its own. It first passes through
                ' SuppressionChiffres; whatever is left that is neither empty nor a space is
                ' converted through CGS_R and appended with surrounding blanks trimmed.
                ImpMot = Mid(mot, indx, 1)
                SuppressionChiffres(ImpMot)
                If ImpMot <> "" And ImpMot <> " " Then
                    CGS_R(ImpMot)
                    maj = maj & Trim(ImpMot)
                Else
                    ' Empty results and spaces are appended as they are, so word gaps survive the
                    ' conversion.
                    maj = maj & ImpMot
                    ImpMot = ""
                End If
            Next
            mot = maj
        End If
    End Sub

    'unicode Hébreu vers beta sans accent

    Public Sub HebreuUni_BetaSansAccents_JeLaisseLesChiffres(ByRef mot As String)
        'attention pour la recherche sans accent, les chiffres sont gardés
        mot = Trim(mot)
        If mot <> "" Then
            Dim ImpMot As String = "" 'variable pour Impression d'une lettre grec modifié
            Dim indx As Integer = 0
            Dim maj As String = ""
            Dim c As String = ""

            For indx = 1 To mot.Length
                ImpMot = Mid(mot, indx, 1)
                ' Digits skip the lookup entirely and are kept, unlike in
                ' HebreuUni_BetaSansAccents, which sends every character through
                ' SuppressionChiffres first.
                If Not IsNumeric(ImpMot) Then
                    ' The original character is kept in c so that the "־" character can be
                    ' restored after CHS_R has replaced it.
                    c = ImpMot
                    If ImpMot <> "" And ImpMot <> " " Then
                        CHS_R(ImpMot)
                        If c = "־" Then
                            ImpMot = "־"
                        End If
                        ' Prepending reverses the order: an input of characters A then B gives
                        ' conv(B) followed by conv(A).
                        maj = Trim(ImpMot) & maj
                    Else
                        ' A space is prepended as a single blank, so word gaps keep their
                        ' positions in the reversed output.
                        maj = " " & maj
                        ImpMot = ""
                    End If
                Else
                    maj = Trim(ImpMot) & maj
                End If
            Next
            mot = maj
            ' Tabs are removed from the final result, whatever their source.
            mot = Replace(mot, vbTab, "")
        End If
    End Sub

    ''' <summary>
    ''' Same as the digit-keeping variant, except that every character first goes through
    ''' SuppressionChiffres and digits get no special path.
    ''' </summary>
    Public Sub HebreuUni_BetaSansAccents(ByRef mot As String)
        mot = Trim(mot)
        If mot <> "" Then
            Dim ImpMot As String = "" 'variable pour Impression d'une lettre grec modifié
            Dim indx As Integer = 0
            Dim maj As String = ""
            Dim tiret As String = ""

            For indx = 1 To mot.Length
                ImpMot = Mid(mot, indx, 1)
                tiret = ImpMot
                SuppressionChiffres(ImpMot)
                If ImpMot <> "" And ImpMot <> " " Then
                    CHS_R(ImpMot)
                    ' The "־" character is restored as-is, whatever CHS_R returned for it.
                    If tiret = "־" Then
                        ImpMot = "־"
                    End If
                    maj = Trim(ImpMot) & maj
                Else
                    maj = " " & maj
                    ImpMot = ""
                End If
            Next
            mot = maj
            mot = Replace(mot, vbTab, "")
        End If
    End Sub

    'unicode Hebreu vers beta sans accent (chiffrés)
    Private Sub CHS_R(ByRef mot As String)
        Dim chemin As String = ""

        ' Resolves the path of conversion file "80". The file is reopened and read from its first
        ' line on every call, which means once per converted character.
        EmplacementDuFichier("80", chemin) 'on cherche l'emplacement du fichier pour la conversion
        Dim lecteurs As New StreamReader(chemin)

        Dim trouve As Boolean = False
        Dim req2 As String = ""
        Try
            While (lecteurs.Peek <> -1) And Not trouve 'Lecteurs.Peek: -1 si null rencontré donc fin du fichier
                req2 = lecteurs.ReadLine
                ' This is a plain substring match on the raw character, so the first line
                ' containing it anywhere wins.
                If req2.Contains(mot) Then
                    trouve = True
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            lecteurs.Close()
        End Try

        If trouve Then
            ' Two passes each drop text up to and including the next ";", leaving the third field.
            ' For example, "x;y;z" becomes "y;z" and then "z".
            req2 = Mid(req2, InStr(req2, ";") + 1, req2.Length)
            req2 = Mid(req2, InStr(req2, ";") + 1, req2.Length)
            ' When no line matches, mot is left unchanged, so an unknown character passes through
            ' unconverted.
            mot = Trim(req2)
        End If
    End Sub

    'unicode Grec vers beta sans accent
    Private Sub CGS_R(ByRef mot As String)
        Dim chemin As String = ""

        ' Resolves the path of conversion file "79", which is reopened and scanned from the start
        ' on every call.
        EmplacementDuFichier("79", chemin) 'on cherche l'emplacement du fichier pour la conversion
        Dim lecteurs As New StreamReader(chemin)

        Dim trouve As Boolean = False
        Dim req2 As String = ""
        ' Appending " ;" makes the search match the character only when it sits directly before "
        ' ;" in a line. For example, "a" matches "... a ;..." rather than any line that merely
        ' contains an "a".
        mot = mot & " ;"
        Try
            While (lecteurs.Peek <> -1) And Not trouve 'Lecteurs.Peek: -1 si null rencontré donc fin du fichier
                req2 = lecteurs.ReadLine

                If mot = "=" Or mot = "," Or mot = ":" Or mot = "." Or mot = ";" Then
                    trouve = True
                End If

                If req2.Contains(mot) Then
                    trouve = True
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            lecteurs.Close()
        End Try

        If trouve Then
            ' As in CHS_R, the converted value is the text after the second ";" of the matching
            ' line.
            req2 = Mid(req2, InStr(req2, ";") + 1, req2.Length)
            req2 = Mid(req2, InStr(req2, ";") + 1, req2.Length)
            mot = Trim(req2)
        Else
            ' Unlike CHS_R, a character with no matching line is dropped entirely by returning an
            ' empty string.
            mot = ""
        End If
    End Sub

    Public Sub Pb_Sigma_Final(ByRef mot As String)

        ' A trailing "s" or "S" at the very end of the string is replaced by "j" or "J"
        ' respectively.
        If Right(mot, 1) = "s" Then
            mot = Mid(mot, 1, mot.Length - 1) & "j"
        End If

        If Right(mot, 1) = "S" Then
            mot = Mid(mot, 1, mot.Length - 1) & "J"
        End If

        ' Inside the string, an "s" or "S" becomes "j" or "J" only when it is directly followed by
        ' one of the listed punctuation signs. For example, "logos, kai" becomes "logoj, kai".
        mot = Replace(mot, "s.", "j.")
        mot = Replace(mot, "s:", "j:")
        mot = Replace(mot, "s,", "j,")
        mot = Replace(mot, "s)", "j)")
        mot = Replace(mot, "s]", "j]")
        mot = Replace(mot, "s'", "j'")
        mot = Replace(mot, "s-", "j-")
        mot = Replace(mot, "s_", "j_")
        mot = Replace(mot, "s@", "j@")
        mot = Replace(mot, "s}", "j}")
        mot = Replace(mot, "s=", "j=")
        mot = Replace(mot, "s°", "j°")
        mot = Replace(mot, "s+", "j+")
        mot = Replace(mot, "s*", "j*")
        mot = Replace(mot, "s!", "j!")
        mot = Replace(mot, "s;", "j;")
        mot = Replace(mot, "S.", "J.")
        mot = Replace(mot, "S:", "J:")
        mot = Replace(mot, "S,", "J,")
        mot = Replace(mot, "S)", "J)")
        mot = Replace(mot, "S]", "J]")
        mot = Replace(mot, "S'", "J'")
        mot = Replace(mot, "S-", "J-")
        mot = Replace(mot, "S_", "J_")
        mot = Replace(mot, "S@", "J@")
        mot = Replace(mot, "S}", "J}")
        mot = Replace(mot, "S=", "J=")
        mot = Replace(mot, "S°", "J°")
        mot = Replace(mot, "S+", "J+")
        mot = Replace(mot, "S*", "J*")
        mot = Replace(mot, "S!", "J!")
        mot = Replace(mot, "S;", "J;")
    End Sub

    Public Sub Export_Vers_Logos_HTML(ByVal path_url As String, ByVal fichier_converti_html As String)
        ' Any runtime error skips the failing statement and continues, so a malformed line can
        ' leave stale values in chap or verset rather than stopping the export.
        On Error Resume Next
        Dim ligne As String = ""
        Dim Code_Livre As String = "" 'Code du livre Gen, Exo etc
        Dim chap As String = "" 'chapitre
        Dim chap_old As String = ""
        Dim verset As String = "" 'verset
        Dim Code_Livre_Old As String = ""
        Dim resultat As String = ""
        Dim ref2 As String 'livre chapitre:verset
        Dim module_bible_grec_beta As Boolean = False
        Dim book As Boolean = False

        Dim reponse As DialogResult

        Dim lecteurs As New StreamReader(path_url)

        Dim t As String = ""

        ' The timer starts before the two dialogs, so the reported duration includes the time the
        ' user takes to answer them.
        Dim t1 As DateTime = Now

        reponse = MessageBox.Show("S'agit-il d'un module grec en BetaCode à convertir ?", "Conversion", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If reponse = Windows.Forms.DialogResult.Yes Then
            module_bible_grec_beta = True
        End If

        reponse = MessageBox.Show("S'agit-il d'un module Bible ?", "Conversion", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If reponse = Windows.Forms.DialogResult.No Then
            book = True
        End If

        While lecteurs IsNot Nothing AndAlso lecteurs.Peek <> -1
            ligne = lecteurs.ReadLine

            ' Only lines shaped like a three-character book code, then a space, then a digit (such
            ' as "Gen 1:1 ...") are treated as verses; all other lines are ignored.
            If Mid(ligne, 4, 1) = " " And IsNumeric(Mid(ligne, 5, 1)) Then
                ligne = Trim(ligne)
                If ligne <> "" Then
                    ligne = Replace(ligne, "Esaïe", "Ésaïe")
                    ligne = Replace(ligne, "Ezéchiel", "Ézéchiel")
                    Code_Livre = Mid(ligne, 1, 3)
                    ligne = Mid(ligne, 4, Len(ligne))

                    ' For "Gen 1:1 Au commencement": Code_Livre is "Gen", chap is "1", verset is
                    ' "1", the remaining text is "Au commencement", and ref2 becomes "Gen 1:1".
                    chap = Trim(Mid(ligne, 1, InStr(1, ligne, ":") - 1))
                    ligne = Mid(ligne, InStr(1, ligne, ":") + 1, Len(ligne))

                    verset = Mid(ligne, 1, InStr(1, ligne, " ") - 1)
                    ligne = Mid(ligne, InStr(1, ligne, " ") + 1, Len(ligne))

                    ref2 = Code_Livre & " " & Trim(chap) & ":" & Trim(verset)

                    ' Code_Livre_Old holds the previous abbreviation (reset at the end of each
                    ' verse), so an h1 heading with the decoded book name is written only when the
                    ' abbreviation changes.
                    If LCase(Code_Livre) <> LCase(Code_Livre_Old) Then
                        ' t keeps the raw abbreviation, while Code_Livre is emptied and refilled
                        ' with the decoded name by DecodeAbrev.
                        t = Code_Livre
                        Code_Livre = ""
                        DecodeAbrev(Code_Livre, t)
                        frmMain.Info.Text = "Conversion en cours : " & Trim(Code_Livre)
                        frmMain.Refresh()
                        Code_Livre_Old = Code_Livre
                        AccentsHTML(Code_Livre)
                        resultat = resultat & "<br><h1>" & Trim(Code_Livre) & "</h1>" & vbCrLf
                    End If

                    Dim ajoute_chapitre As Boolean = False
                    ' These checks look for a Bible link of the preceding book in the output, such
                    ' as ":Amo ". Such links only appear in Bible mode, so in book mode these
                    ' checks never fire.
                    If t = "Abd" And InStr(resultat, ":Amo ") <> 0 Then
                        ajoute_chapitre = True
                    End If
                    If t = "Jon" And InStr(resultat, ":Abd ") <> 0 Then
                        ajoute_chapitre = True
                    End If
                    If t = "Heb" And InStr(resultat, ":Phm ") <> 0 Then
                        ajoute_chapitre = True
                    End If
                    If t = "2Jo" And InStr(resultat, ":1Jo ") <> 0 Then
                        ajoute_chapitre = True
                    End If
                    If t = "3Jo" And InStr(resultat, ":2Jo ") <> 0 Then
                        ajoute_chapitre = True
                    End If
                    If t = "Jud" And InStr(resultat, ":3Jo ") <> 0 Then
                        ajoute_chapitre = True
                    End If
                    If t = "Rev" And InStr(resultat, ":Jud ") <> 0 Then
                        ajoute_chapitre = True
                    End If

                    If Trim(chap) <> Trim(chap_old) Then
                        resultat = resultat & "<br><h2>Chapitre " & Trim(chap) & "</h2>" & vbCrLf
                    End If

                    ' When the previous book also ended in chapter 1, the chapter-change test
                    ' above sees no change. Verse 1:1 of these books therefore gets its "Chapitre
                    ' 1" heading forced here.
                    If ajoute_chapitre And Trim(chap) = "1" And Trim(verset) = "1" And Trim(chap) = Trim(chap_old) Then
                        resultat = resultat & "<br><h2>Chapitre " & Trim(chap) & "</h2>" & vbCrLf
                        ajoute_chapitre = False
                    End If


                    If Not module_bible_grec_beta Then
                        ligne = "<b>" & verset & "</b> " & ligne
                    Else
                        ' Beta code is converted to Greek Unicode in place, and any Unicode
                        ' replacement characters this leaves are turned into spaces.
                        BetaVersUnicodeGrec(ligne, ligne)
                        ligne = Replace(ligne, "�", " ")
                        ligne = "<b>" & verset & "</b> " & ligne
                    End If

                    If book Then
                        If ligne <> "" Then
                            resultat = resultat & vbCrLf & "<br>" & ligne
                        End If
                    Else
                        If ligne <> "" Then
                            ' In Bible mode, each verse is prefixed with a [[@Bible:ref]] link
                            ' built from the raw abbreviation, chapter and verse.
                            resultat = resultat & vbCrLf & "<br>[[@Bible:" & Trim(ref2) & "]]" & ligne
                        End If
                    End If

                    Code_Livre_Old = t
                    chap_old = Trim(chap)
                End If
            End If
        End While

        resultat = Replace(resultat, "Révélation", "Apocalypse")

        ' Accent conversion runs over the whole output once at the end; only the book name was
        ' converted earlier, for its heading.
        AccentsHTML(resultat)
        Clipboard.Clear()
        Clipboard.SetText(resultat)

        lecteurs.Close()

        ' path_url is overwritten with the location of file "3", so the HTML is saved there rather
        ' than next to the input file.
        EmplacementDuFichier(CStr(3), path_url)
        EnregistreCeDocument(resultat, path_url)

        Dim t2 As DateTime = Now
        Dim difference As TimeSpan = t2.Subtract(t1)
        MessageBox.Show("Conversion en HTML terminée en " & difference.TotalSeconds.ToString("0") & " secondes. La page de résultat va s'ouvrir dans le navigateur : copiez/collez le contenu dans Word, puis enregistrez au format DOCX (par défaut). Votre module est prêt !", "Terminé", MessageBoxButtons.OK, MessageBoxIcon.Information)
        frmMain.Info.Text = "Conversion terminée. Export également ajouté au Presse-Papier."
        fichier_converti_html = path_url
    End Sub

End Module
