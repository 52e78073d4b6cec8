Imports System.IO

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Builds the EBI page: finds the entry for the requested reference in the commentary file and
    ''' saves it as HTML. mot needs a space and then a ":" after its three-character book code.
    ''' Without the ":", Mid gets a length of -1 and throws outside any Try, so the error goes to
    ''' the caller.
    ''' </summary>
    Private Sub Ajouter_EBI_Threading(ByVal mot As String)
        Dim cheminDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(736, cheminDuFichier)
        Dim Fic As New StreamReader(cheminDuFichier)
        Dim Ligne As String = ""

        ''LE SCRIPTUREBOX (en anglais)
        Dim titreLivreSB As String = "" : Dim titreLivre_ENSB As String = Mid(mot, 1, 3)

        fctNavigationGenerale.DecodeAbrev(titreLivreSB, titreLivre_ENSB)
        'Ici, je WCA la traduction en anglais des livres et en conserve une copie dans une variable en minuscules
        Dim titreLivre_FR As String = "" : fctNavigationGenerale.LivresFRtoEN(titreLivreSB, titreLivre_ENSB)
        titreLivre_FR = titreLivre_ENSB

        ' Exact header to look for. For example, mot "Abc 3:16" gives "@" & title & " 3:16". The
        ' chapter prefix below becomes "@" & title & " 3:". Because of the space before the
        ' chapter, that prefix matches every verse of chapter 3 but not chapter 13.
        Dim rechercheNom_SB As String = "@" & titreLivre_ENSB & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim rechercheVerset_SB As String = "@" & titreLivre_ENSB & " " & mot & ":"


        Dim lineCount As String = ""
        Dim cheminDuDictionnaire As String = ""
        Dim listeAbreg As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, cheminDuDictionnaire)
        Dim Dic As New StreamReader(cheminDuDictionnaire)
        listeAbreg = Dic.ReadToEnd 'met tout le dictionnaire dans une variable
        Dic.Close()
        Dim IsInTextRange As Boolean = False

        Dim VersetQuelquonqueScriptureBox As String = ""
        'on ajoute le texte EBI
        Try
            Do While Fic.Peek <> -1
                Ligne = Fic.ReadLine
                Ligne = Trim(Ligne)
                ''On choisit le livre demander.
                If Ligne = rechercheNom_SB Then
                    Do
                        Ligne = Fic.ReadLine
                        'si on est rendu à un autre livre on arrête
                        If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then
                            ' Exit Try ends the whole scan, not just this loop, and falls through
                            ' to Fic.Close. Only the first matching entry is ever collected, and
                            ' it ends at the next line holding "@" or at the end of the file.
                            Exit Try
                        Else
                            ' On ajoute le texte de l`article.
                            Ligne = Trim(Ligne)
                            If Ligne <> "" Then
                                lineCount = lineCount & vbNewLine & Ligne
                            End If
                        End If
                    Loop
                End If
                ''On choisit le verset demandé
                If InStr(Ligne, rechercheVerset_SB) <> 0 And InStr(Ligne, "-") <> 0 Then
                    ' Only range headers (those containing "-") reach here, since an exact
                    ' single-verse header was handled above. VerifSiMonVersetEstDansCeRange
                    ' reports through IsInTextRange whether the requested verse lies in this
                    ' range.
                    Ligne = Replace(Ligne, "@", "")
                    VersetQuelquonqueScriptureBox = Replace(rechercheNom_SB, "@", "")
                    ' titreLivre_FR still holds the title used to build the search strings. Here
                    ' it is swapped, in the header and in the reference, for what titreLivre_ENSB
                    ' holds after this second DecodeAbrev call.
                    titreLivre_ENSB = ""
                    fctNavigationGenerale.DecodeAbrev(titreLivreSB, titreLivre_ENSB)
                    Ligne = Replace(Ligne, titreLivre_FR, titreLivre_ENSB)
                    VersetQuelquonqueScriptureBox = Replace(VersetQuelquonqueScriptureBox, titreLivre_FR, titreLivre_ENSB)
                    '' On vérifie si ça se répète proche ET qu`on se situe directement dans l`article, qui a le verset que l`on souhaite lire
                    VerifSiMonVersetEstDansCeRange(Ligne, VersetQuelquonqueScriptureBox, listeAbreg, IsInTextRange)
                    ''si nous sommes à l`intérieur de ce verset...
                    If IsInTextRange = True Then
                        Do
                            'si on est rendu à un autre livre on arrête
                            Ligne = Fic.ReadLine
                            If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then
                                Exit Try
                            Else
                                ' On ajoute le texte de l`article.
                                Ligne = Trim(Ligne)
                                If Ligne <> "" Then
                                    lineCount = lineCount & vbNewLine & Ligne
                                End If
                            End If
                        Loop
                    End If
                End If

            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        ' Every path through the Try reaches this Close, including Exit Try and a caught
        ' exception.
        Fic.Close()
        Dim scripturize As String = ""
        ' scripturize is only a flag: "x" when some text was collected. Its one use is to choose
        ' the "Aucune entrée." notice below.
        If lineCount <> "" Then 'y a du texte
            scripturize = "x"
            Try
                lineCount = Replace(lineCount, "*", "")
                lineCount = Replace(lineCount, "]", "]" & "<font color = 'black'>")
                If InStr(lineCount, "@") <> 0 Then
                    ' Cuts from the first "@" on, together with the two characters before it,
                    ' which are the vbNewLine that joined that line. For example, "abc" &
                    ' vbNewLine & "@x" has "@" at 6, so 6 - 3 = 3 characters, "abc", are kept.
                    ' This must run before the "<br>" insert, or the cut would land inside the
                    ' tag. An "@" among the first two characters gives a negative length, and the
                    ' empty Catch then skips the rest of the formatting.
                    lineCount = Mid(lineCount, 1, InStr(lineCount, "@") - 3)
                End If
                ' Each collected line was prefixed with vbNewLine, so this gives one <br> per
                ' line.
                lineCount = Replace(lineCount, vbNewLine, vbNewLine & "<br>")
                lineCount = Replace(lineCount, "(", "(<font color = 'blue'>")
                lineCount = Replace(lineCount, ")", "<font color = 'black'>)")
                lineCount = Trim(lineCount)
                lineCount = Replace(lineCount, "_", " ")
            Catch ex As Exception
            End Try

        Else
            scripturize = ""
        End If

        Dim path_EBI As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(738, path_EBI)
            Dim debut As String = "<a name = 'EBI'><a href = '#menu'><img alt = 'Exell, Biblical Illustrator (56 vol.)' src='" & path_EBI & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Exell, Biblical Illustrator (56 vol.)</font><font face = 'Gentium' size = '3'></b> "
            If scripturize = "" Then
                ' With nothing found, a page holding the header and this notice is still built and
                ' saved.
                lineCount = "<br>Aucune entrée."
            End If
            lineCount = debut & "<br><font face= 'Gentium' size = '3'>" & lineCount & "</b><font color = 'black'>"

            'on scripturize
            Dim cheminDu_EBI As String = ""
            Try
                ' Errors here are ignored so the page is still saved when linking fails.
                Scripturize_Threading(lineCount)
            Catch ex As Exception
            End Try


            fctNavigationGenerale.EmplacementDuFichier(737, cheminDu_EBI)
            fctNavigationGenerale.EnregistreCeDocument(lineCount, cheminDu_EBI)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_EBI_Threading: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the EBI method, with three differences: headers are uppercase, they carry no
    ''' "@", and an entry ends at the next line holding both " --" and ":".
    ''' </summary>
    Private Sub Ajouter_WCA_Threading(ByVal mot As String)
        Dim cheminDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(739, cheminDuFichier)
        Dim Fic As New StreamReader(cheminDuFichier)
        Dim Ligne As String = ""
        ''LE SCRIPTUREBOX (en anglais)
        Dim titreLivreSB As String = "" : Dim titreLivre_ENSB As String = Mid(mot, 1, 3)

        fctNavigationGenerale.DecodeAbrev(titreLivreSB, titreLivre_ENSB)
        'Ici, je WCA la traduction en anglais des livres et en conserve une copie dans une variable en minuscules
        Dim titreLivre_FR As String = "" : fctNavigationGenerale.LivresFRtoEN(titreLivreSB, titreLivre_ENSB)
        titreLivre_FR = titreLivre_ENSB

        ' The trailing space matters. With Strings.Left, "T 3:1 " matches a header starting "T 3:1
        ' --" but not one starting "T 3:10 --".
        Dim rechercheNom_SB As String = titreLivre_ENSB.ToUpper & Mid(mot, 4, mot.Length) & " "
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim rechercheVerset_SB As String = titreLivre_ENSB.ToUpper & " " & mot & ":"

        Dim lineCount As String = ""
        Dim cheminDuDictionnaire As String = ""
        Dim listeAbreg As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, cheminDuDictionnaire)
        Dim Dic As New StreamReader(cheminDuDictionnaire)
        listeAbreg = Dic.ReadToEnd 'met tout le dictionnaire dans une variable
        Dic.Close()
        Dim IsInTextRange As Boolean = False

        Dim VersetQuelquonqueScriptureBox As String = ""
        Dim motCle As String = ""
        Try
            Do While Fic.Peek <> -1
                Ligne = Fic.ReadLine
                Ligne = Trim(Ligne)
                ''On choisit le livre demander.
                If Strings.Left(Ligne, rechercheNom_SB.Length) = rechercheNom_SB Then
                    ' The header opens blue bold, and the "</b>" inserted before "PROBLEM:" closes
                    ' it.
                    lineCount = lineCount & "<font color = 'blue'><b>" & Ligne
                    Do
                        Ligne = Fic.ReadLine
                        'si on est rendu à un autre livre on arrête
                        If Ligne Is Nothing OrElse (InStr(Ligne, " --") <> 0 And InStr(Ligne, ":") <> 0) Then
                            Exit Try
                        Else
                            ' On ajoute le texte de l`article.
                            Ligne = Trim(Ligne)
                            If Ligne <> "" Then
                                ' Pieces are joined with a space, not vbNewLine, so the entry is
                                ' one paragraph and the <br> replace below changes nothing. Line
                                ' breaks come only from PROBLEM: and SOLUTION:.
                                lineCount = lineCount & " " & Ligne
                            End If
                        End If
                    Loop
                End If

                ''On choisit le verset demandé
                If InStr(Ligne, rechercheVerset_SB) <> 0 Then
                    ' There is no "-" test here, so every header of the chapter is checked,
                    ' whether it names a single verse or a range.
                    Ligne = Replace(Ligne, "@", "")
                    VersetQuelquonqueScriptureBox = Replace(rechercheNom_SB, "@", "")
                    titreLivre_ENSB = ""
                    fctNavigationGenerale.DecodeAbrev(titreLivreSB, titreLivre_ENSB)
                    Ligne = Replace(Ligne, titreLivre_FR.ToUpper, titreLivre_ENSB)
                    VersetQuelquonqueScriptureBox = Replace(VersetQuelquonqueScriptureBox, titreLivre_FR.ToUpper, titreLivre_ENSB)
                    Try
                        'on crée une copie du verset biblique que le manuel parle dans son titre.
                        Ligne = StrReverse(Ligne)
                        motCle = Mid(Ligne, InStr(Ligne, "--") + 1, Ligne.Length)
                        ' Reversed back so the header is appended in reading order.
                        Ligne = StrReverse(Ligne)
                        motCle = Trim(StrReverse(motCle))
                        motCle = Trim(Mid(motCle, 1, motCle.Length - 1))
                    Catch ex As Exception
                    End Try

                    '' On vérifie si ça se répète proche ET qu`on se situe directement dans l`article, qui a le verset que l`on souhaite lire
                    VerifSiMonVersetEstDansCeRange(motCle, Trim(VersetQuelquonqueScriptureBox), listeAbreg, IsInTextRange)
                    ''si nous sommes à l`intérieur de ce verset...
                    If IsInTextRange = True Then
                        lineCount = lineCount & "<font color = 'blue'><b>" & Ligne
                        Do
                            'si on est rendu à un autre livre on arrête
                            Ligne = Fic.ReadLine
                            If Ligne Is Nothing OrElse (InStr(Ligne, " --") <> 0 And InStr(Ligne, ":") <> 0) Then
                                Exit Try
                            Else
                                ' On ajoute le texte de l`article.
                                Ligne = Trim(Ligne)
                                If Ligne <> "" Then
                                    lineCount = lineCount & " " & Ligne
                                End If
                            End If
                        Loop

                    End If
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        Fic.Close()
        Dim scripturize As String = ""
        If lineCount <> "" Then 'y a du texte
            scripturize = "x"
            Try
                lineCount = Replace(lineCount, "*", "")
                lineCount = Replace(lineCount, "]", "]" & "<font color = 'black'>")
                If InStr(lineCount, "@") <> 0 Then
                    lineCount = Mid(lineCount, 1, InStr(lineCount, "@") - 3)
                End If
                lineCount = Replace(lineCount, vbNewLine, vbNewLine & "<br>")
                lineCount = Replace(lineCount, "(", "(<font color = 'blue'>")
                lineCount = Replace(lineCount, ")", "<font color = 'black'>)")
                lineCount = Trim(lineCount)
                ' "</b>" closes the bold header. PROBLEM: then starts in red and SOLUTION: in
                ' green, each after a blank line.
                lineCount = Replace(lineCount, "PROBLEM:", "</b><br><br><font color = 'red'>PROBLEM:<font color = 'black'>")
                lineCount = Replace(lineCount, "SOLUTION:", "<br><br><font color = 'green'>SOLUTION:<font color = 'black'>")
                lineCount = Replace(lineCount, "_", " ")
            Catch ex As Exception
            End Try
        Else
            scripturize = ""
        End If

        Dim path_WCA As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(741, path_WCA)
            Dim debut As String = "<a name = 'WCA'><a href = '#menu'><img alt = 'Geisler & Howe, When Critics Ask' src='" & path_WCA & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Geisler & Howe, When Critics Ask</font><font face = 'Gentium' size = '3'></b> "
            If scripturize = "" Then
                lineCount = "<br>Aucune entrée."
            End If
            lineCount = debut & "<br><font face= 'Gentium' size = '3'>" & lineCount & "</b><font color = 'black'>"

            'on scripturize
            Dim cheminDu_WCA As String = ""
            Try
                Scripturize_Threading(lineCount)
            Catch ex As Exception
            End Try


            fctNavigationGenerale.EmplacementDuFichier(740, cheminDu_WCA)
            fctNavigationGenerale.EnregistreCeDocument(lineCount, cheminDu_WCA)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_WCA_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the EBI method, except that after an exact header, reading stops at the next
    ''' verse-reference line instead of ending the scan.
    ''' </summary>
    Private Sub Ajouter_MCL_Threading(ByVal mot As String)
        Dim cheminDuFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(742, cheminDuFichier)
        Dim Fic As New StreamReader(cheminDuFichier)
        Dim Ligne As String = ""
        ''LE SCRIPTUREBOX (en anglais)
        Dim titreLivreSB As String = "" : Dim titreLivre_ENSB As String = Mid(mot, 1, 3)

        fctNavigationGenerale.DecodeAbrev(titreLivreSB, titreLivre_ENSB)
        'Ici, je WCA la traduction en anglais des livres et en conserve une copie dans une variable en minuscules
        Dim titreLivre_FR As String = "" : fctNavigationGenerale.LivresFRtoEN(titreLivreSB, titreLivre_ENSB)
        titreLivre_FR = titreLivre_ENSB

        Dim rechercheNom_SB As String = "@" & titreLivre_ENSB & Mid(mot, 4, mot.Length)
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)
        Dim rechercheVerset_SB As String = "@" & titreLivre_ENSB & " " & mot & ":"

        Dim lineCount As String = ""
        Dim cheminDuDictionnaire As String = ""
        Dim listeAbreg As String = ""
        fctNavigationGenerale.EmplacementDuFichier(24, cheminDuDictionnaire)
        Dim Dic As New StreamReader(cheminDuDictionnaire)
        listeAbreg = Dic.ReadToEnd 'met tout le dictionnaire dans une variable
        Dic.Close()
        Dim IsInTextRange As Boolean = False

        Dim VersetQuelquonqueScriptureBox As String = ""
        Try
            Do While Fic.Peek <> -1
                Ligne = Fic.ReadLine
                Ligne = Trim(Ligne)
                ''On choisit le livre demander.
                If Ligne = rechercheNom_SB Then
                    Do
                        Ligne = Fic.ReadLine
                        'si on est rendu à un autre livre on arrête
                        If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then
                            Exit Try
                        End If
                        ' A line ending in a digit and containing ":" is taken as the next verse
                        ' reference. Exit Do leaves it in Ligne, so the range test below still
                        ' checks it and the scan goes on.
                        If IsNumeric(Strings.Right(Ligne, 1)) And InStr(Ligne, ":") <> 0 And Ligne <> "" Then 'empecher que le nom du livre ne soit pris en note
                            Exit Do
                        End If
                        ' On ajoute le texte de l`article.
                        Ligne = Trim(Ligne)
                        If Ligne <> "" Then
                            lineCount = lineCount & vbNewLine & Ligne
                        End If
                    Loop
                End If
                ''On choisit le verset demandé
                If InStr(Ligne, rechercheVerset_SB) <> 0 And InStr(Ligne, "-") <> 0 Then
                    Ligne = Replace(Ligne, "@", "")
                    VersetQuelquonqueScriptureBox = Replace(rechercheNom_SB, "@", "")
                    titreLivre_ENSB = ""
                    fctNavigationGenerale.DecodeAbrev(titreLivreSB, titreLivre_ENSB)
                    Ligne = Replace(Ligne, titreLivre_FR, titreLivre_ENSB)
                    VersetQuelquonqueScriptureBox = Replace(VersetQuelquonqueScriptureBox, titreLivre_FR, titreLivre_ENSB)
                    '' On vérifie si ça se répète proche ET qu`on se situe directement dans l`article, qui a le verset que l`on souhaite lire
                    VerifSiMonVersetEstDansCeRange(Ligne, VersetQuelquonqueScriptureBox, listeAbreg, IsInTextRange)
                    ''si nous sommes à l`intérieur de ce verset...
                    If IsInTextRange = True Then
                        Do
                            'si on est rendu à un autre livre on arrête
                            Ligne = Fic.ReadLine
                            If Ligne Is Nothing OrElse InStr(Ligne, "@") <> 0 Then
                                Exit Try
                            Else
                                ' On ajoute le texte de l`article.
                                Ligne = Trim(Ligne)
                                If Ligne <> "" Then
                                    lineCount = lineCount & vbNewLine & Ligne
                                End If
                            End If
                        Loop

                    End If
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        Fic.Close()
        Dim scripturize As String = ""
        If lineCount <> "" Then 'y a du texte
            scripturize = "x"
            Try
                lineCount = Replace(lineCount, "*", "")
                lineCount = Replace(lineCount, "]", "]" & "<font color = 'black'>")
                If InStr(lineCount, "@") <> 0 Then
                    lineCount = Mid(lineCount, 1, InStr(lineCount, "@") - 3)
                End If
                lineCount = Replace(lineCount, vbNewLine, vbNewLine & "<br>")
                lineCount = Replace(lineCount, "(", "(<font color = 'blue'>")
                lineCount = Replace(lineCount, ")", "<font color = 'black'>)")
                lineCount = Trim(lineCount)
                lineCount = Replace(lineCount, "_", " ")
            Catch ex As Exception
            End Try
        Else
            scripturize = ""
        End If

        Dim path_MCL As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(744, path_MCL)
            Dim debut As String = "<a name = 'MCL'><a href = '#menu'><img alt = 'Alexander MacLaren, Expositions Of Holy Scripture' src='" & path_MCL & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Alexander MacLaren, Expositions Of Holy Scripture</font><font face = 'Gentium' size = '3'></b> "
            If scripturize = "" Then
                lineCount = "<br>Aucune entrée."
            End If
            lineCount = debut & "<br><font face= 'Gentium' size = '3'>" & lineCount & "</b><font color = 'black'>"
            'on scripturize
            Dim cheminDu_MCL As String = ""
            Try
                Scripturize_Threading(lineCount)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(743, cheminDu_MCL)
            fctNavigationGenerale.EnregistreCeDocument(lineCount, cheminDu_MCL)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_MCL_Threading : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

End Class
