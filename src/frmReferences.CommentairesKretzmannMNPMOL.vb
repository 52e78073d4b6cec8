' Builds, for one Bible verse, an HTML section from each of three commentary text files and saves
' each section to its own output file. All three methods follow the same path. Each turns the
' passage into an English "@Book chapter:verse" heading and a "@Book chapter:" prefix, then scans
' its commentary file for either the exact heading or a range heading that
' frmMain.VerifSiMonVersetEstDansCeRange says covers the verse. It collects the lines under that
' heading up to the next "@" heading and wraps them in colored HTML under a titled anchor. Files
' are found by number through EmplacementDuFichier, and no state is kept between calls.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the Kretzmann section for passage, which is expected to be a three-letter book
    ''' abbreviation followed by " chapter:verse". A section is saved whether or not an entry is
    ''' found.
    ''' </summary>
    Private Sub Ajouter_Kretzmann(ByVal passage As String)
        Dim cheminFichier = ""
        EmplacementDuFichier(705, cheminFichier)
        Dim ligne As String = ""
        Dim abrev As String = ""
        ' The first three characters are taken as the abbreviation. DecodeAbrev and LivresFRtoEN
        ' then turn it, through abrev, into the English book name that the commentary headings
        ' use, and livreEN keeps that name for the range step below.
        Dim livre As String = Mid(passage, 1, 3)
        DecodeAbrev(abrev, livre)
        Dim livreEN As String = ""
        LivresFRtoEN(abrev, livre)
        livreEN = livre
        ' ref is the exact heading sought: "@" plus the English name plus the rest of passage from
        ' its fourth character, e.g. "@John 3:16" when the book resolves to John.
        Dim ref As String = "@" & livre & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length) 'par exemple, Jean 3:16
        ' Keeps only the chapter: after the space, "3:16" becomes "3". The passage must contain a
        ' colon, or Mid gets a length of -1 and throws before any Try, so the exception reaches
        ' the caller.
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        ' refEnCours ("@John 3:" in the example) spots range headings in the same chapter, such as
        ' "@John 3:14-21".
        Dim refEnCours As String = "@" & livre & " " & passage & ":"
        Dim existeEnKretzmann As String = ""
        Dim resultatKretzmann As String = ""
        Dim fichierTraductionDesVersets As String = ""
        ' The verse-translation database is read whole into memory and is used only by the range
        ' check.
        EmplacementDuFichier(24, fichierTraductionDesVersets)
        Dim lectFichierTrad = New StreamReader(fichierTraductionDesVersets)
        Dim bdTraductionDesVersets As String = lectFichierTrad.ReadToEnd
        lectFichierTrad.Close()
        ' Both readers are opened outside the Try, so a missing file raises to the caller rather
        ' than being logged.
        Dim lecteur As New StreamReader(cheminFichier)
        Dim faireAjout As Boolean = False
        Dim refCaracteres As String = ""
        ' Exit Try below ends the whole scan when a collected block meets the next "@" heading and
        ' jumps straight to lecteur.Close, so lines containing "@" are never added to the result.
        Try

            Do Until lecteur.Peek = -1
                ligne = lecteur.ReadLine
                ligne = Trim(ligne)
                ' For the exact heading, the trimmed non-empty lines under it are collected until
                ' the next heading. If the file ends first, ligne keeps the last line, which still
                ' goes through the range test below.
                If ligne = ref Then
                    Do Until lecteur.Peek = -1
                        ligne = lecteur.ReadLine
                        If InStr(ligne, "@") Then Exit Try
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            resultatKretzmann = resultatKretzmann & vbNewLine & ligne
                        End If
                    Loop
                End If
                ' A heading in the verse's chapter that contains a dash is a range. InStr results
                ' act as Booleans here, with non-zero meaning true.
                If InStr(ligne, refEnCours) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    refCaracteres = Replace(ref, "@", "")
                    ' livre is cleared and refilled by DecodeAbrev from abrev. The English name is
                    ' then swapped for it in both the heading and the reference, so the range
                    ' check compares the two in the same naming.
                    livre = ""
                    DecodeAbrev(abrev, livre)
                    ligne = Replace(ligne, livreEN, livre)
                    refCaracteres = Replace(refCaracteres, livreEN, livre)
                    ' When faireAjout comes back true, the range covers the verse and the lines
                    ' under that heading are collected until the next heading.
                    frmMain.VerifSiMonVersetEstDansCeRange(ligne, refCaracteres, bdTraductionDesVersets, faireAjout)
                    If faireAjout = True Then
                        Do Until lecteur.Peek = -1
                            ligne = lecteur.ReadLine
                            If InStr(ligne, "@") Then Exit Try
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                ' A line starting with a digit turns green up to each period: "16.
                                ' For God" becomes a green "16." followed by a black " For God".
                                ' Every period in the line gets the black tag, not only the first.
                                If IsNumeric(Mid(ligne, 1, 1)) Then
                                    ligne = "<font color = 'green'>" & ligne
                                    ligne = Replace(ligne, ".", ".<font color = 'black'>")
                                End If
                                ' A line ending in a digit, such as a trailing reference, is shown
                                ' wholly in blue. A line can get both this and the green
                                ' treatment.
                                If IsNumeric(Microsoft.VisualBasic.Right(ligne, 1)) Then
                                    ligne = "<font color = 'blue'>" & ligne & "<font color = 'black'>"
                                End If
                                resultatKretzmann = resultatKretzmann & vbNewLine & ligne
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Read errors are logged, and whatever was collected so far is still formatted and
            ' saved.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        lecteur.Close()
        ' existeEnKretzmann is set to "x" when text was found, and it later decides between that
        ' text and the "Aucune entrée." message.
        If resultatKretzmann <> "" Then
            existeEnKretzmann = "x"
            Try
                ' Every collected line was prefixed with vbNewLine, so the break replacement below
                ' gives each one its own HTML line. After each "]" the color resets to black,
                ' parenthesised text turns blue, and underscores become spaces. An error here is
                ' swallowed and leaves the text partly formatted.
                resultatKretzmann = Replace(resultatKretzmann, "*", "")
                resultatKretzmann = Replace(resultatKretzmann, "]", "]<font color = 'black'>")
                If InStr(resultatKretzmann, "@") Then
                    resultatKretzmann = Mid(resultatKretzmann, 1, InStr(resultatKretzmann, "@") - 3)
                End If
                resultatKretzmann = Replace(resultatKretzmann, vbNewLine, vbNewLine & "<br>")
                resultatKretzmann = Replace(resultatKretzmann, "(", "(<font color = 'blue'>")
                resultatKretzmann = Replace(resultatKretzmann, ")", "<font color = 'black'>)")
                resultatKretzmann = Trim(resultatKretzmann)
                resultatKretzmann = Replace(resultatKretzmann, "_", " ")
            Catch ex As Exception 'le fichier n'est pas formé
            End Try
        Else
            existeEnKretzmann = ""
        End If
        Dim adresseFichier = ""
        Try
            EmplacementDuFichier(707, adresseFichier)
            ' The anchor named KTZ lets the menu jump to this section, and the image, whose path
            ' comes from location 707, links back to #menu.
            Dim comment = "<a name = 'KTZ'><a href = '#menu'><img alt = 'Kretzmann, Popular Commentary of the Bible' src='" & adresseFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Kretzmann, Popular Commentary of the Bible</font><font face = 'Gentium' size = '3'></b> "
            If existeEnKretzmann = "" Then
                resultatKretzmann = "<br>Aucune entrée."
            End If
            resultatKretzmann = comment & "<br><font face= 'Gentium' size = '3'>" & resultatKretzmann & "</b><font color = 'black'>"
            Dim fichierDestination As String = ""
            ' Errors from Scripturize are ignored, so the section is still saved without that
            ' conversion.
            Try
                Scripturize(resultatKretzmann)
            Catch
            End Try
            ' The section is written to location 706. Any failure while building or saving is
            ' logged with the method name.
            EmplacementDuFichier(706, fichierDestination)
            EnregistreCeDocument(resultatKretzmann, fichierDestination)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Kretzmann : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as Ajouter_Kretzmann for the Mackintosh notes, using source 696,
    ''' image 698, output 697 and anchor MNP, but without the green and blue coloring of verse
    ''' lines.
    ''' </summary>
    Private Sub Ajouter_MNP(ByVal passage As String)
        Dim cheminFichier = ""
        EmplacementDuFichier(696, cheminFichier)
        Dim ligne As String = ""
        Dim abrev As String = ""
        Dim livre As String = Mid(passage, 1, 3)
        DecodeAbrev(abrev, livre)
        Dim livreEN As String = ""
        LivresFRtoEN(abrev, livre)
        livreEN = livre
        Dim ref As String = "@" & livre & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length) 'par exemple, Jean 3:16
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim refEnCours As String = "@" & livre & " " & passage & ":"
        Dim existeEnMNP As String = ""
        Dim resultatMNP As String = ""
        Dim fichierTraductionDesVersets As String = ""
        EmplacementDuFichier(24, fichierTraductionDesVersets)
        Dim lectFichierTrad = New StreamReader(fichierTraductionDesVersets)
        Dim bdTraductionDesVersets As String = lectFichierTrad.ReadToEnd
        lectFichierTrad.Close()
        Dim lecteur As New StreamReader(cheminFichier)
        Dim faireAjout As Boolean = False
        Dim refCaracteres As String = ""
        Try

            Do Until lecteur.Peek = -1
                ligne = lecteur.ReadLine
                ligne = Trim(ligne)
                If ligne = ref Then
                    Do Until lecteur.Peek = -1
                        ligne = lecteur.ReadLine
                        If InStr(ligne, "@") Then Exit Try
                        ' Unlike the Kretzmann scan, the exact-verse block also stops at a line
                        ' that ends in a digit and contains ":", such as a following "3:17"
                        ' marker. The test runs on the untrimmed line, so trailing spaces let such
                        ' a line through. The stopping line then goes through the range test, and
                        ' the outer scan carries on.
                        If IsNumeric(Microsoft.VisualBasic.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then Exit Do
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            resultatMNP = resultatMNP & vbNewLine & ligne
                        End If
                    Loop
                End If
                If InStr(ligne, refEnCours) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    refCaracteres = Replace(ref, "@", "")
                    livre = ""
                    DecodeAbrev(abrev, livre)
                    ligne = Replace(ligne, livreEN, livre)
                    refCaracteres = Replace(refCaracteres, livreEN, livre)
                    frmMain.VerifSiMonVersetEstDansCeRange(ligne, refCaracteres, bdTraductionDesVersets, faireAjout)
                    ' Lines from a covering range are added as plain trimmed text, with no
                    ' verse-number coloring.
                    If faireAjout = True Then
                        Do Until lecteur.Peek = -1
                            ligne = lecteur.ReadLine
                            If InStr(ligne, "@") Then Exit Try
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                resultatMNP = resultatMNP & vbNewLine & ligne
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        lecteur.Close()
        ' The same cleanup as in Ajouter_Kretzmann runs here, so brackets, parentheses and
        ' underscores are styled identically across the sections.
        If resultatMNP <> "" Then
            existeEnMNP = "x"
            Try
                resultatMNP = Replace(resultatMNP, "*", "")
                resultatMNP = Replace(resultatMNP, "]", "]<font color = 'black'>")
                If InStr(resultatMNP, "@") Then
                    resultatMNP = Mid(resultatMNP, 1, InStr(resultatMNP, "@") - 3)
                End If
                resultatMNP = Replace(resultatMNP, vbNewLine, vbNewLine & "<br>")
                resultatMNP = Replace(resultatMNP, "(", "(<font color = 'blue'>")
                resultatMNP = Replace(resultatMNP, ")", "<font color = 'black'>)")
                resultatMNP = Trim(resultatMNP)
                resultatMNP = Replace(resultatMNP, "_", " ")
            Catch ex As Exception 'le fichier n'est pas formé
            End Try
        Else
            existeEnMNP = ""
        End If
        Dim adresseFichier = ""
        Try
            EmplacementDuFichier(698, adresseFichier)
            Dim comment = "<a name = 'MNP'><a href = '#menu'><img alt = 'Mackintosh, Notes on the Pentateuch' src='" & adresseFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Mackintosh, Notes on the Pentateuch</font><font face = 'Gentium' size = '3'></b> "
            ' An empty result is replaced by "Aucune entrée.", so the MNP anchor always exists in
            ' the saved section.
            If existeEnMNP = "" Then
                resultatMNP = "<br>Aucune entrée."
            End If
            resultatMNP = comment & "<br><font face= 'Gentium' size = '3'>" & resultatMNP & "</b><font color = 'black'>"
            Dim fichierDestination As String = ""
            Try
                Scripturize(resultatMNP)
            Catch
            End Try
            EmplacementDuFichier(697, fichierDestination)
            EnregistreCeDocument(resultatMNP, fichierDestination)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_MNP: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the Molles commentary in the same way as Ajouter_MNP, using source 699, image 701,
    ''' output 700 and anchor MOL.
    ''' </summary>
    Private Sub Ajouter_MOL(ByVal passage As String)
        Dim cheminFichier = ""
        EmplacementDuFichier(699, cheminFichier)
        Dim ligne As String = ""
        Dim abrev As String = ""
        Dim livre As String = Mid(passage, 1, 3)
        DecodeAbrev(abrev, livre)
        Dim livreEN As String = ""
        LivresFRtoEN(abrev, livre)
        livreEN = livre
        Dim ref As String = "@" & livre & Mid(passage, 4, passage.Length)
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length) 'par exemple, Jean 3:16
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim refEnCours As String = "@" & livre & " " & passage & ":"
        Dim existeEnMOL As String = ""
        Dim resultatMOL As String = ""
        Dim fichierTraductionDesVersets As String = ""
        EmplacementDuFichier(24, fichierTraductionDesVersets)
        Dim lectFichierTrad = New StreamReader(fichierTraductionDesVersets)
        Dim bdTraductionDesVersets As String = lectFichierTrad.ReadToEnd
        lectFichierTrad.Close()
        Dim lecteur As New StreamReader(cheminFichier)
        Dim faireAjout As Boolean = False
        Dim refCaracteres As String = ""
        Try

            Do Until lecteur.Peek = -1
                ligne = lecteur.ReadLine
                ligne = Trim(ligne)
                If ligne = ref Then
                    Do Until lecteur.Peek = -1
                        ligne = lecteur.ReadLine
                        If InStr(ligne, "@") Then Exit Try
                        ' As in Ajouter_MNP, a line ending in a digit that contains ":" closes the
                        ' exact-verse block without stopping the scan.
                        If IsNumeric(Microsoft.VisualBasic.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then Exit Do
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            resultatMOL = resultatMOL & vbNewLine & ligne
                        End If
                    Loop
                End If
                If InStr(ligne, refEnCours) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    refCaracteres = Replace(ref, "@", "")
                    livre = ""
                    DecodeAbrev(abrev, livre)
                    ligne = Replace(ligne, livreEN, livre)
                    refCaracteres = Replace(refCaracteres, livreEN, livre)
                    ' The same translation database is passed to the range check here, so ranges
                    ' are judged in the same way for all three commentaries.
                    frmMain.VerifSiMonVersetEstDansCeRange(ligne, refCaracteres, bdTraductionDesVersets, faireAjout)
                    If faireAjout = True Then
                        Do Until lecteur.Peek = -1
                            ligne = lecteur.ReadLine
                            If InStr(ligne, "@") Then Exit Try
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                resultatMOL = resultatMOL & vbNewLine & ligne
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        lecteur.Close()
        If resultatMOL <> "" Then
            existeEnMOL = "x"
            Try
                resultatMOL = Replace(resultatMOL, "*", "")
                resultatMOL = Replace(resultatMOL, "]", "]<font color = 'black'>")
                If InStr(resultatMOL, "@") Then
                    resultatMOL = Mid(resultatMOL, 1, InStr(resultatMOL, "@") - 3)
                End If
                resultatMOL = Replace(resultatMOL, vbNewLine, vbNewLine & "<br>")
                resultatMOL = Replace(resultatMOL, "(", "(<font color = 'blue'>")
                resultatMOL = Replace(resultatMOL, ")", "<font color = 'black'>)")
                resultatMOL = Trim(resultatMOL)
                resultatMOL = Replace(resultatMOL, "_", " ")
            Catch ex As Exception 'le fichier n'est pas formé
            End Try
        Else
            existeEnMOL = ""
        End If
        Dim adresseFichier = ""
        Try
            EmplacementDuFichier(701, adresseFichier)
            Dim comment = "<a name = 'MOL'><a href = '#menu'><img alt = 'Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)' src='" & adresseFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)</font><font face = 'Gentium' size = '3'></b> "
            If existeEnMOL = "" Then
                resultatMOL = "<br>Aucune entrée."
            End If
            resultatMOL = comment & "<br><font face= 'Gentium' size = '3'>" & resultatMOL & "</b><font color = 'black'>"
            Dim fichierDestination As String = ""
            Try
                ' A Scripturize failure is silently skipped, and the unconverted text is still
                ' written to location 700.
                Scripturize(resultatMOL)
            Catch
            End Try
            EmplacementDuFichier(700, fichierDestination)
            EnregistreCeDocument(resultatMOL, fichierDestination)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_MOL: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

End Class
