' Builds one HTML commentary page per source for a given Bible passage by scanning a plain-text
' commentary file whose entry headers are lines starting with '@'. Each method turns the passage
' into a header key and collects the lines under the first matching header until the next '@'
' line. The key is made from the first three characters after DecodeAbrev (and, in three of the
' four methods, LivresFRtoEN), followed by the chapter:verse part. Three methods also accept
' headers naming a verse range, deciding membership with frmMain.VerifSiMonVersetEstDansCeRange
' against the whole Bible text read from the file at key 24. The collected text is recoloured with
' font tags and prefixed with an anchored title block linking to '#menu', then written by
' EnregistreCeDocument to a path from EmplacementDuFichier, with 'Aucune entrée.' as the body when
' nothing matched.
Partial Public Class frmReferences

#Region "Dictionnaries"

    ''' <summary>
    ''' Searches the commentary file at key 672 and saves the page to the path at key 673, with the
    ''' title image from key 674. An exact chapter:verse header or a range header containing the
    ''' verse both count, and the first accepted header ends the scan once its block reaches another
    ''' '@' line.
    ''' </summary>
    Private Sub Ajouter_TurnerEphesiens(ByVal passage As String)

        Dim EmpDoc As String = ""
        EmplacementDuFichier(CStr(672), EmpDoc)

        Dim ligne As String = ""

        Dim MaLangue As String = ""
        Dim MonAbrev As String = Mid(passage, 1, 3)
        ' DecodeAbrev gets MaLangue and the raw three-character abbreviation by reference;
        ' LivresFRtoEN then converts MonAbrev, and that converted form is what the file headers
        ' are compared with.
        DecodeAbrev(MaLangue, MonAbrev)

        Dim LivreFR As String = ""
        LivresFRtoEN(MaLangue, MonAbrev)

        ' LivreFR keeps the converted form so it can be swapped out of a range header later, after
        ' MonAbrev is refilled.
        LivreFR = MonAbrev

        ' passage is expected as a three-letter abbreviation, a space, then chapter:verse. For "Eph
        ' 2:8" this key is "@" & MonAbrev & " 2:8" and is matched whole against a trimmed line.
        ' The key built below is "@" & MonAbrev & " 2:" and is matched anywhere in a line.
        Dim MonAbrev_Et_Chapitre As String = "@" & MonAbrev & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        ' passage must contain a colon: with none, InStr gives 0, Mid is asked for length -1 and
        ' throws here, outside any Try, so the error reaches the caller.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim MonAbrev_Et_Chapitre_Et_Verset As String = "@" & MonAbrev & " " & passage & ":"

        Dim mot_resultat As String = ""

        Dim mot_commentaire As String = ""

        Dim EmplacementFichierBibleSelectionne As String = ""
        EmplacementDuFichier(CStr(24), EmplacementFichierBibleSelectionne)
        ' The whole Bible file is held in one string because the range check takes it as an
        ' argument; it is read even when no range header is ever met.
        Dim BibleTextStream As New System.IO.StreamReader(EmplacementFichierBibleSelectionne)
        Dim MaBible As String = BibleTextStream.ReadToEnd
        BibleTextStream.Close()
        ' The commentary reader is opened outside the Try, so a missing file throws to the caller;
        ' once open, it is closed after the scan even if the scan raised an exception.
        Dim textstream As New System.IO.StreamReader(EmpDoc)

        Dim VersetDansLeRange As Boolean = False

        Dim versetrange As String = ""

        '' PLUSIEURS VERSETS DANS UNE ENTRÉE : ON LES ATTRAPE AVEC LE SECOND IF ET ON VÉRIFIE SI ILS FONT PARTIE DU RANGE

        Try
            While textstream.Peek <> -1

                ligne = textstream.ReadLine
                ligne = Trim(ligne)
                ' Exact match only: the trimmed line must equal the whole key, so a header
                ' carrying a range or another verse falls through to the range test below.
                If ligne = MonAbrev_Et_Chapitre Then
                    Do
                        ligne = textstream.ReadLine
                        ' Reaching another header or end of file ends the whole scan, not just
                        ' this block.
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit While

                        ' A line ending in a digit and containing a colon is treated as a verse
                        ' reference: the block stops without adding it, the outer loop resumes,
                        ' and a later matching header can still append more text.
                        If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then
                            Exit Do
                        End If
                        ligne = Trim(ligne)
                        If ligne <> "" Then mot_commentaire = mot_commentaire & vbNewLine & ligne

                    Loop
                End If

                ' Range test: the header must hold the chapter key (for example '@' & MonAbrev & "
                ' 2:" inside " 2:1-10") and a hyphen. It also sees the untrimmed line left over
                ' when the block above stopped at a verse line.
                If InStr(ligne, MonAbrev_Et_Chapitre_Et_Verset) <> 0 And InStr(ligne, "-") <> 0 Then

                    ' The '@' is dropped from both the header and the passage key so that the two
                    ' compare as plain references.
                    ligne = Replace(ligne, "@", "")

                    versetrange = Replace(MonAbrev_Et_Chapitre, "@", "")

                    'on traduit en langue de l'utilisateur pour être compatible avec le contenu de maBible
                    MonAbrev = ""
                    ' MonAbrev is emptied and refilled from MaLangue; the keys were already built,
                    ' so only the LivreFR replacement below uses the new value.
                    DecodeAbrev(MaLangue, MonAbrev)

                    ligne = Replace(ligne, LivreFR, MonAbrev)
                    versetrange = Replace(versetrange, LivreFR, MonAbrev)

                    ' VersetDansLeRange is set by reference and is never reset, but it is only
                    ' read right after this call.
                    frmMain.VerifSiMonVersetEstDansCeRange(ligne, versetrange, MaBible, VersetDansLeRange)

                    If VersetDansLeRange = True Then

                        Do
                            ligne = textstream.ReadLine
                            ' Once in range, lines are gathered until the next '@' header or end
                            ' of file, which ends the scan; this inner loop has no other exit.
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit While
                            ligne = Trim(ligne)
                            If ligne <> "" Then mot_commentaire = mot_commentaire & vbNewLine & ligne
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            ' Read errors are only logged; whatever was gathered before the exception is still
            ' formatted and saved.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        textstream.Close()

        ' mot_resultat is only a found flag: "x" when any text was gathered, empty otherwise.
        If mot_commentaire <> "" Then
            mot_resultat = "x"
            Try
                mot_commentaire = Replace(mot_commentaire, "*", "")
                ' Each ']' gets a black reset after it, '(' opens blue text and ')' resets to
                ' black, so parenthesised text shows in blue.
                mot_commentaire = Replace(mot_commentaire, "]", "]<font color = 'black'>")

                If InStr(mot_commentaire, "@") <> 0 Then
                    ' With the first '@' at position p, p-3 characters are kept, which drops the
                    ' '@' and the two characters before it (a vbNewLine pair when the '@' starts a
                    ' line). With '@' at position 1 or 2 the length is negative, Mid throws and
                    ' the empty Catch skips the remaining formatting steps.
                    mot_commentaire = Mid(mot_commentaire, 1, InStr(mot_commentaire, "@") - 3)
                End If

                ' Every gathered line was prefixed with vbNewLine, so each now starts with an HTML
                ' line break.
                mot_commentaire = Replace(mot_commentaire, vbNewLine, vbNewLine & "<br>")
                mot_commentaire = Replace(mot_commentaire, "(", "(<font color = 'blue'>")
                mot_commentaire = Replace(mot_commentaire, ")", "<font color = 'black'>)")
                mot_commentaire = Trim(mot_commentaire)
                mot_commentaire = Replace(mot_commentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            mot_resultat = ""
        End If

        Dim EmplacementImage_Turner_Brief As String = ""
        Try
            EmplacementDuFichier(CStr(674), EmplacementImage_Turner_Brief)

            ' The anchor name 'TUR' marks this section, and the image links to '#menu' in the
            ' assembled page.
            Dim entete_Turner_Brief As String = "<a name = 'TUR'><a href = '#menu'><img alt = 'Turner, Commentary of Ephesians' src='" & EmplacementImage_Turner_Brief & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Turner, Commentary of Ephesians</font><font face = 'Gentium' size = '3'></b> "
            ' The placeholder only replaces the body when nothing was gathered; the title block is
            ' written either way.
            If mot_resultat = "" Then mot_commentaire = "<br>Aucune entrée."
            mot_commentaire = entete_Turner_Brief & "<br><font face= 'Gentium' size = '3'>" & mot_commentaire & "</b><font color = 'black'>"

            Dim emplacement_Fichier_Resultat_Turner_Brief As String = ""
            Try
                ' Scripturize gets the whole HTML, title included; if it throws, saving still goes
                ' ahead.
                Scripturize(mot_commentaire)
            Catch ex As Exception
            End Try

            EmplacementDuFichier(CStr(673), emplacement_Fichier_Resultat_Turner_Brief)
            ' Failures in the path lookups or in saving are logged with the method name; nothing
            ' is returned.
            EnregistreCeDocument(mot_commentaire, emplacement_Fichier_Resultat_Turner_Brief)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_TurnerEphesiens : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same search as Ajouter_TurnerEphesiens on the file at key 666, saving to key 667 with the
    ''' image from key 668. trouvecbc tells the caller whether the exact chapter:verse header was
    ''' found; text reached through a range header leaves it False.
    ''' </summary>
    Private Sub Ajouter_CBC(ByVal passage As String, ByRef trouvecbc As Boolean)

        Dim EmpDoc As String = ""
        EmplacementDuFichier(CStr(666), EmpDoc)

        Dim ligne As String = ""

        Dim MaLangue As String = ""
        Dim MonAbrev As String = Mid(passage, 1, 3)
        DecodeAbrev(MaLangue, MonAbrev)

        Dim LivreFR As String = ""
        LivresFRtoEN(MaLangue, MonAbrev)

        LivreFR = MonAbrev

        Dim MonAbrev_Et_Chapitre As String = "@" & MonAbrev & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim MonAbrev_Et_Chapitre_Et_Verset As String = "@" & MonAbrev & " " & passage & ":"

        Dim mot_resultat As String = ""

        Dim mot_commentaire As String = ""

        Dim EmplacementFichierBibleSelectionne As String = ""
        EmplacementDuFichier(CStr(24), EmplacementFichierBibleSelectionne)
        Dim BibleTextStream As New System.IO.StreamReader(EmplacementFichierBibleSelectionne)
        Dim MaBible As String = BibleTextStream.ReadToEnd
        BibleTextStream.Close()
        Dim textstream As New System.IO.StreamReader(EmpDoc)

        Dim VersetDansLeRange As Boolean = False

        Dim versetrange As String = ""

        ' Cleared before the scan so it is True only when the exact header below is met; an
        ' exception while opening the files above leaves the caller's value untouched.
        trouvecbc = False

        '' PLUSIEURS VERSETS DANS UNE ENTRÉE : ON LES ATTRAPE AVEC LE SECOND IF ET ON VÉRIFIE SI ILS FONT PARTIE DU RANGE

        Try
            While textstream.Peek <> -1

                ligne = textstream.ReadLine

                ligne = Trim(ligne)
                ' Here the exact block has no early stop at verse lines: it always runs to the
                ' next '@' header or end of file, and that ends the scan.
                If ligne = MonAbrev_Et_Chapitre Then
                    trouvecbc = True
                    Do
                        ligne = textstream.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit While
                        ligne = Trim(ligne)
                        If ligne <> "" Then mot_commentaire = mot_commentaire & vbNewLine & ligne
                    Loop
                End If

                ' Because the exact block always ends the scan, a range header is only tested when
                ' it comes before any exact header in the file.
                If InStr(ligne, MonAbrev_Et_Chapitre_Et_Verset) <> 0 And InStr(ligne, "-") <> 0 Then

                    ligne = Replace(ligne, "@", "")

                    versetrange = Replace(MonAbrev_Et_Chapitre, "@", "")

                    'on traduit en langue de l'utilisateur pour être compatible avec le contenu de maBible
                    MonAbrev = ""
                    DecodeAbrev(MaLangue, MonAbrev)

                    ligne = Replace(ligne, LivreFR, MonAbrev)
                    versetrange = Replace(versetrange, LivreFR, MonAbrev)

                    frmMain.VerifSiMonVersetEstDansCeRange(ligne, versetrange, MaBible, VersetDansLeRange)

                    If VersetDansLeRange = True Then

                        Do
                            ligne = textstream.ReadLine
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit While
                            ligne = Trim(ligne)
                            If ligne <> "" Then mot_commentaire = mot_commentaire & vbNewLine & ligne
                        Loop
                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        textstream.Close()

        If mot_commentaire <> "" Then
            mot_resultat = "x"
            Try
                mot_commentaire = Replace(mot_commentaire, "*", "")
                mot_commentaire = Replace(mot_commentaire, "]", "]<font color = 'black'>")

                If InStr(mot_commentaire, "@") <> 0 Then
                    mot_commentaire = Mid(mot_commentaire, 1, InStr(mot_commentaire, "@") - 3)
                End If

                mot_commentaire = Replace(mot_commentaire, vbNewLine, vbNewLine & "<br>")
                mot_commentaire = Replace(mot_commentaire, "(", "(<font color = 'blue'>")
                mot_commentaire = Replace(mot_commentaire, ")", "<font color = 'black'>)")
                mot_commentaire = Trim(mot_commentaire)
                mot_commentaire = Replace(mot_commentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            mot_resultat = ""
        End If

        Dim EmplacementImage_CBC As String = ""
        Try
            EmplacementDuFichier(CStr(668), EmplacementImage_CBC)

            Dim EnteteCBC As String = "<a name = 'CBC'><a href = '#menu'><img alt = 'Combined Bible Commentary' src='" & EmplacementImage_CBC & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Combined Bible Commentary</font><font face = 'Gentium' size = '3'></b> "
            If mot_resultat = "" Then mot_commentaire = "<br>Aucune entrée."
            mot_commentaire = EnteteCBC & "<br><font face= 'Gentium' size = '3'>" & mot_commentaire & "</b><font color = 'black'>"

            Dim emplacement_Fichier_Resultat_CBC As String = ""

            Try
                Scripturize(mot_commentaire)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(CStr(667), emplacement_Fichier_Resultat_CBC)
            EnregistreCeDocument(mot_commentaire, emplacement_Fichier_Resultat_CBC)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_CBC : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Searches the file at key 654 for headers containing '@' plus the abbreviation, chapter and
    ''' colon, and keeps the first one whose range holds the passage. The page goes to key 652 with
    ''' the image from key 653. Headers are compared with the DecodeAbrev form, since no
    ''' LivresFRtoEN step is applied.
    ''' </summary>
    Private Sub Ajouter_Catena(ByVal passage As String)

        '' OUVRIR CATENADOC + BIBLEDOC
        Dim EmplacementFichierBibleSelectionne As String = ""
        EmplacementDuFichier(CStr(24), EmplacementFichierBibleSelectionne)
        Dim BibleTextStream As New System.IO.StreamReader(EmplacementFichierBibleSelectionne)
        Dim MaBible As String = BibleTextStream.ReadToEnd
        BibleTextStream.Close()

        Dim EmplacementFichier As String = ""
        Dim VersetDansLeRange As Boolean = False
        EmplacementDuFichier(CStr(654), EmplacementFichier)
        Dim textstream As New System.IO.StreamReader(EmplacementFichier)

        Dim ligne As String = ""

        '' BOUCLE
        Dim LangueUtilisateur As String = ""
        Dim monabrev As String = Mid(passage, 1, 3)
        DecodeAbrev(LangueUtilisateur, monabrev)
        ' For "Eph 2:8" this is the decoded abbreviation followed by " 2:8"; the key below keeps
        ' it only up to and including the colon.
        Dim mot_temp As String = monabrev & Mid(passage, 4, passage.Length)
        ' If passage has no ':', this is empty and every line holding "@" matches.
        Dim MonabrevEtchiffres As String = Mid(mot_temp, 1, InStr(mot_temp, ":"))
        Dim mot_resultat As String = ""
        Dim mot_commentaire As String = ""
        Dim versetrange As String = ""

        Try
            While textstream.Peek <> -1

                ligne = textstream.ReadLine

                If InStr(ligne, "@" & MonabrevEtchiffres) <> 0 Then
                    versetrange = Replace(ligne, "@", "")
                    ' Every candidate header, single verse or range, goes through the range check,
                    ' with the header text first and the passage second.
                    frmMain.VerifSiMonVersetEstDansCeRange(versetrange, mot_temp, MaBible, VersetDansLeRange)

                    If VersetDansLeRange = True Then

                        ' Assigned rather than appended: the inner loop never returns to the outer
                        ' scan, so the bold header always starts the result.
                        mot_commentaire = "<b>" & Replace(ligne, "@", "") & "</b>"

                        Do

                            ligne = textstream.ReadLine

                            ' A new header or end of file ends the whole scan.
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                                Exit While
                            End If

                            If ligne <> "" Then
                                ' Lines beginning with "Ver " are shown grey and italic and skip
                                ' the two green-label steps below.
                                Dim estLigneVer As Boolean = (Mid(ligne, 1, 4) = "Ver ")
                                If estLigneVer Then
                                    ligne = "<font color = 'grey'><i>" & ligne & "</i><font color = 'black'>"
                                End If

                                ' Text up to and including the first colon turns green, then black
                                ' resumes; for "Aug: text" the green part is "Aug:".
                                If InStr(ligne, ":") <> 0 And Not estLigneVer Then
                                    versetrange = "</i><font color = 'green'>" & Mid(ligne, 1, InStr(ligne, ":")) & "<font color = 'black'>"
                                    ligne = versetrange & (Mid(ligne, InStr(ligne, ":") + 1, ligne.Length))
                                End If

                                ' This runs on the already tagged line, and the inserted tags hold
                                ' no period, so everything up to the first period of the original
                                ' text turns green, possibly including the colon label.
                                If InStr(ligne, ".") <> 0 And Not estLigneVer Then
                                    versetrange = "</i><font color = 'green'>" & Mid(ligne, 1, InStr(ligne, ".")) & "<font black>"
                                    ligne = versetrange & (Mid(ligne, InStr(ligne, ".") + 1, ligne.Length))
                                End If

                                mot_commentaire = mot_commentaire & vbNewLine & "</i>" & ligne
                            End If
                        Loop

                    End If
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        textstream.Close()

        If mot_commentaire <> "" Then
            mot_resultat = "x"
            Try

                mot_commentaire = Replace(mot_commentaire, "*", "")
                mot_commentaire = Replace(mot_commentaire, "]", "]<font color = 'black'>")

                If InStr(mot_commentaire, "@") <> 0 Then
                    mot_commentaire = Mid(mot_commentaire, 1, InStr(mot_commentaire, "@") - 3)
                End If

                mot_commentaire = Replace(mot_commentaire, vbNewLine, vbNewLine & "<br>")
                mot_commentaire = Replace(mot_commentaire, "(", "(<font color = 'blue'>")
                mot_commentaire = Replace(mot_commentaire, ")", "<font color = 'black'>)")
                ' Catena also gets resets after ';' and '.', so green runs opened above end at the
                ' next semicolon or period; no '_' replacement is done for this source.
                mot_commentaire = Replace(mot_commentaire, ";", ";<font color = 'black'>")
                mot_commentaire = Replace(mot_commentaire, ".", ".<font color = 'black'>")
                mot_commentaire = Trim(mot_commentaire)
            Catch ex As Exception

            End Try
        Else
            mot_resultat = ""
        End If

        Dim Catena_emplacement As String = ""

        Try
            ' Errors here are logged, and this page gets no Scripturize pass.
            EmplacementDuFichier(CStr(653), Catena_emplacement)
            Dim EnteteCatena As String = "<a name = 'CAT'><a href = '#menu'><img alt = 'Thomas d''Aquin, Catena Aurea' src='" & Catena_emplacement & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Thomas d'Aquin, Catena Aurea</font><font face = 'Gentium' size = '3'></b> "
            If mot_resultat = "" Then mot_commentaire = "<br>Aucune entrée."
            mot_commentaire = EnteteCatena & "<br><font face= 'Gentium' size = '3'>" & mot_commentaire & "</b><font color = 'black'>"
            Dim CatenaAureaFichiertemp_emplacement As String = ""
            EmplacementDuFichier(CStr(652), CatenaAureaFichiertemp_emplacement)
            EnregistreCeDocument(mot_commentaire, CatenaAureaFichiertemp_emplacement)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Catena : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the exact '@' header for the passage in the file at key 364 and gathers its lines,
    ''' with no range matching and no Bible text loaded. The page goes to key 365 with the image
    ''' from key 366.
    ''' </summary>
    Private Sub Ajouter_VWS(ByVal passage As String)

        Dim EmpDoc As String = ""
        EmplacementDuFichier(CStr(364), EmpDoc)
        ' The reader is opened outside any Try, so a missing file throws to the caller.
        Dim textstream As New System.IO.StreamReader(EmpDoc)

        Dim ligne As String = ""

        Dim MaLangue As String = ""
        Dim MonAbrev As String = Mid(passage, 1, 3)
        DecodeAbrev(MaLangue, MonAbrev)
        LivresFRtoEN(MaLangue, MonAbrev)

        ' No colon parsing is done here, so a passage without a colon does not throw; it just
        ' matches no header unless one holds the same text.
        Dim mot_temp As String = "@" & MonAbrev & Mid(passage, 4, passage.Length)

        Dim mot_resultat As String = ""
        Dim mot_commentaire As String = ""

        Try
            While textstream.Peek <> -1

                ligne = textstream.ReadLine
                ligne = Trim(ligne)
                If ligne = mot_temp Then
                    Do
                        ligne = textstream.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                            Exit While
                        End If
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            ' Each line opens green bold; the Replace below closes bold and
                            ' switches to black after every period, so the lead term up to the
                            ' first period stands out.
                            ligne = "<font color = 'green'><b>" & ligne
                            ligne = Replace(ligne, ".", ".</b><font color = 'black'>")
                            mot_commentaire = mot_commentaire & vbNewLine & ligne
                        End If
                    Loop
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        textstream.Close()

        If mot_commentaire <> "" Then
            mot_resultat = "x"
            Try

                ' No '*' removal for this source; '_' is still turned into a space below.
                mot_commentaire = Replace(mot_commentaire, "]", "]<font color = 'black'>")

                If InStr(mot_commentaire, "@") <> 0 Then
                    mot_commentaire = Mid(mot_commentaire, 1, InStr(mot_commentaire, "@") - 3)
                End If

                mot_commentaire = Replace(mot_commentaire, vbNewLine, vbNewLine & "<br>")
                mot_commentaire = Replace(mot_commentaire, "(", "(<font color = 'blue'>")
                mot_commentaire = Replace(mot_commentaire, ")", "<font color = 'black'>)")
                mot_commentaire = Trim(mot_commentaire)
                mot_commentaire = Replace(mot_commentaire, "_", " ")
            Catch ex As Exception

            End Try
        Else
            mot_resultat = ""
        End If

        Dim EmplacementImage_Vine As String = ""

        Try
            EmplacementDuFichier(CStr(366), EmplacementImage_Vine)

            Dim enteteVine As String = "<a name = 'VWS'><a href = '#menu'><img alt = 'Vincent, Word Studies in the New Testament' src='" & EmplacementImage_Vine & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Vincent, Word Studies in the New Testament</font><font face = 'Gentium' size = '3'></b> "
            ' As in the other methods, only an empty result gets the placeholder, and the 'VWS'
            ' anchor title is added either way.
            If mot_resultat = "" Then mot_commentaire = "<br>Aucune entrée."
            mot_commentaire = enteteVine & "<br><font face= 'Gentium' size = '3'>" & mot_commentaire & "</b><font color = 'black'>"

            Dim emplacement_Fichier_Resultat_vine As String = ""

            Try
                Scripturize(mot_commentaire)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(CStr(365), emplacement_Fichier_Resultat_vine)
            ' Errors from Scripturize are swallowed, while lookup or save errors are logged with
            ' this method's name.
            EnregistreCeDocument(mot_commentaire, emplacement_Fichier_Resultat_vine)

        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_VWS : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub
#End Region

End Class
