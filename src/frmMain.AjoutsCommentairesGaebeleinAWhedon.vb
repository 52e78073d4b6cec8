' Builds an HTML page of commentary for one Bible reference from one of three plain-text
' commentary files. Each of the three methods takes a reference such as "Gen 3:15", finds the
' matching "@" entry in its source file, and gathers the lines under it. If no exact entry exists,
' it gathers the lines under a range heading that VerifSiMonVersetEstDansCeRange reports as
' covering the verse. The gathered text gets colour markup, a header with an image and anchor, and
' a pass through Scripturize_Threading. EnregistreCeDocument then writes it to a path from
' EmplacementDuFichier, and errors go to BP_Log instead of reaching the caller.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Fonctions"

#Region "livres"
    ''' <summary>
    ''' Writes the Gaebelein page; mot is expected to hold a three-letter book prefix, a space, then
    ''' chapter:verse.
    ''' </summary>
    Private Sub Ajouter_Gaebelein_Threading(ByVal mot As String)
        Dim fichier As String

        fichier = ""
        EmplacementDuFichier(CStr(684), fichier)

        Dim ligne As String = ""

        Dim NomDuDocument As String = ""

        ' The first three characters of mot go through DecodeAbrev and then LivresFRtoEN, and the
        ' value left in Mot2 is the book name used in the file's "@" markers.
        Dim Mot2 As String = Mid(mot, 1, 3)
        DecodeAbrev(NomDuDocument, Mot2)

        Dim NomDuLivre As String = ""
        LivresFRtoEN(NomDuDocument, Mot2)
        NomDuLivre = Mot2

        ' For mot "Gen 3:15" this gives "@" plus the book name plus " 3:15", which is compared
        ' against whole trimmed lines for an exact entry.
        Dim RechercheContexte As String = "@" & Mot2 & Mid(mot, 4, mot.Length)

        ' The two Mid calls cut "Gen 3:15" down to "3": first everything after the space, then
        ' everything before the colon.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        Dim Verset As String = "@" & Mot2 & " " & mot & ":"

        Dim EntreeTrouvee As String = ""
        Dim texte As String = ""
        Dim VersetsDeProtestantDroiture As String = ""
        EmplacementDuFichier(CStr(24), VersetsDeProtestantDroiture)

        ' The whole verse list for id 24 is read into memory once per call and handed to
        ' VerifSiMonVersetEstDansCeRange for each range heading.
        Dim VDP As New StreamReader(VersetsDeProtestantDroiture)
        Dim VersetsEnsemble As String = VDP.ReadToEnd()
        VDP.Close()
        Dim tReader As New IO.StreamReader(fichier)

        Dim SiMonVersetEstDansCeRange As Boolean = False
        Dim debutRange As String = ""
        Try
            ' Lines that match neither the exact entry nor a range heading in this chapter are
            ' skipped.
            Do While tReader.Peek <> -1
                ligne = tReader.ReadLine()
                ligne = Trim(ligne)
                If ligne = RechercheContexte Then
                    Do
                        ligne = tReader.ReadLine()
                        ' A line with "@" opens the next entry; Exit Try ends the whole scan, not
                        ' only this loop, so the file is read no further. Nothing marks end of
                        ' file.
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                            Exit Try
                        End If

                        'Si c'est un "contexte" pour les versets on s'arrête donc
                        If IsNumeric(VB.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then
                            ' A line with a colon that ends in a digit is a verse heading. Exit Do
                            ' leaves it in ligne, so the range test below checks that same line in
                            ' this pass.
                            Exit Do
                        End If

                        'on ajoute la ligne
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            If InStr(ligne, "_") <> 0 And IsNumeric(VB.Right(ligne, 1)) Then
                                ligne = "<font color = 'green'>" & ligne & "<font color = 'black'>"
                            End If
                            texte = texte & vbCrLf & ligne
                        End If
                    Loop
                End If

                ' A heading needs the chapter prefix and a "-" to count as a range, e.g. "@Book
                ' 3:1-24".
                If InStr(ligne, Verset) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    debutRange = Replace(RechercheContexte, "@", "")
                    Mot2 = ""
                    ' Mot2 is cleared and refilled by DecodeAbrev from NomDuDocument. That value
                    ' replaces NomDuLivre in both the heading and the requested reference, so they
                    ' share one naming for the verse-list comparison.
                    DecodeAbrev(NomDuDocument, Mot2)

                    ligne = Replace(ligne, NomDuLivre, Mot2)
                    debutRange = Replace(debutRange, NomDuLivre, Mot2)
                    ' The answer comes back through SiMonVersetEstDansCeRange.
                    VerifSiMonVersetEstDansCeRange(ligne, debutRange, VersetsEnsemble, SiMonVersetEstDansCeRange)
                    If SiMonVersetEstDansCeRange Then
                        ' Only the body of the first range heading that qualifies is gathered,
                        ' because reaching the next "@" exits the whole Try.
                        Do
                            ligne = tReader.ReadLine()
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                                Exit Try
                            End If

                            'on ajoute la ligne
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                If InStr(ligne, "_") <> 0 And IsNumeric(VB.Right(ligne, 1)) Then
                                    ligne = "<font color = 'green'>" & ligne & "<font color = 'black'>"
                                End If
                                texte = texte & vbCrLf & ligne
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Read or parse errors are logged, and whatever text was gathered before the error is
            ' still used.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        ' The reader is closed here after every kind of exit from the Try: end of file, Exit Try,
        ' or a caught exception.
        tReader.Close()

        If texte <> "" Then
            ' A non-empty EntreeTrouvee marks that some commentary was found, and it selects
            ' between the text and the "Aucune entrée." placeholder below.
            EntreeTrouvee = "x"

            Try
                texte = Replace(texte, "*", "")
                ' Text after a closing bracket is reset to black.
                texte = Replace(texte, "]", "]<font color = 'black'>")

                If InStr(texte, "@") <> 0 Then
                    ' With the first "@" at position p, this keeps p-3 characters. That drops the
                    ' "@" and the two characters before it, which are the vbCrLf when the "@"
                    ' begins a line.
                    texte = Mid(texte, 1, InStr(texte, "@") - 3)
                End If

                ' Every line break gets an HTML "<br>" so the original line layout shows in the
                ' page.
                texte = Replace(texte, vbCrLf, vbCrLf & "<br>")

                ' Text inside parentheses turns blue, and the closing parenthesis switches back to
                ' black.
                texte = Replace(texte, "(", "(<font color = 'blue'>")
                texte = Replace(texte, ")", "<font color = 'black'>)")

                texte = Trim(texte)
                texte = Replace(texte, "_", " ")

            Catch ex As Exception

            End Try
        Else
            EntreeTrouvee = ""
        End If

        Dim ReturnFichier As String = ""

        Try
            EmplacementDuFichier(CStr(686), ReturnFichier)

            ' The anchor name 'GAB' and the link to '#menu' let a menu elsewhere in the page jump
            ' to this section. The image path comes from id 686.
            Dim entete As String = "<a name = 'GAB'><a href = '#menu'><img alt = 'Gaebelein, The Annotated Bible (9 vol.)' src='" & ReturnFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Gaebelein, The Annotated Bible (9 vol.)</font><font face = 'Gentium' size = '3'></b> "

            If EntreeTrouvee = "" Then
                texte = "<br>Aucune entrée."
            End If

            ' Found text or the placeholder is wrapped in the same font markup either way, so the
            ' saved file always has a header.
            texte = entete & "<br><font face= 'Gentium' size = '3'>" & texte & "</b><font color = 'black'>"

            Dim fichierAvecchemin1 As String = ""

            Try
                ' Errors from Scripturize_Threading are swallowed so that the page is still saved.
                Scripturize_Threading(texte)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(CStr(685), fichierAvecchemin1)
            ' The page is written to the path for id 685.
            EnregistreCeDocument(texte, fichierAvecchemin1)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Gaebelein_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the Scofield page in the same steps as the Gaebelein one, but uses source id 690,
    ''' image id 692 and output id 691.
    ''' </summary>
    Private Sub Ajouter_Scofield_Threading(ByVal mot As String)
        Dim fichier As String

        fichier = ""
        EmplacementDuFichier(CStr(690), fichier)

        Dim ligne As String = ""

        Dim NomDuDocument As String = ""

        Dim Mot2 As String = Mid(mot, 1, 3)
        DecodeAbrev(NomDuDocument, Mot2)

        Dim NomDuLivre As String = ""
        LivresFRtoEN(NomDuDocument, Mot2)
        NomDuLivre = Mot2

        ' The same reference parsing applies: for "Gen 3:15" the exact key ends in " 3:15" and
        ' Verset ends in " 3:".
        Dim RechercheContexte As String = "@" & Mot2 & Mid(mot, 4, mot.Length)

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        Dim Verset As String = "@" & Mot2 & " " & mot & ":"

        Dim EntreeTrouvee As String = ""
        Dim texte As String = ""

        Dim VersetsDeProtestantDroiture As String = ""
        EmplacementDuFichier(CStr(24), VersetsDeProtestantDroiture)

        Dim VDP As New StreamReader(VersetsDeProtestantDroiture)
        Dim VersetsEnsemble As String = VDP.ReadToEnd()
        VDP.Close()
        Dim tReader As New IO.StreamReader(fichier)

        Dim SiMonVersetEstDansCeRange As Boolean = False
        Dim debutRange As String = ""
        Try
            Do While tReader.Peek <> -1
                ligne = tReader.ReadLine()
                ligne = Trim(ligne)
                ' Unlike the other two methods, an exact entry here does not stop at a verse
                ' heading. It gathers everything up to the next "@", so a matching entry always
                ' ends the scan.
                If ligne = RechercheContexte Then
                    'OK IL N'Y A PAS DE CONTEXTE_ON PREND TOUS LES VERSETS.
                    Do
                        ligne = tReader.ReadLine()
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                            Exit Try
                        End If

                        'on ajoute la ligne
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            texte = texte & vbCrLf & ligne
                        End If
                    Loop
                End If

                ' The range heading is only reached when no exact entry matched earlier, because a
                ' matched entry always leaves the Try.
                If InStr(ligne, Verset) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    debutRange = Replace(RechercheContexte, "@", "")
                    Mot2 = ""
                    DecodeAbrev(NomDuDocument, Mot2)

                    ligne = Replace(ligne, NomDuLivre, Mot2)
                    debutRange = Replace(debutRange, NomDuLivre, Mot2)

                    ' The book name in both strings is again swapped to DecodeAbrev's value before
                    ' the range check.
                    VerifSiMonVersetEstDansCeRange(ligne, debutRange, VersetsEnsemble, SiMonVersetEstDansCeRange)
                    If SiMonVersetEstDansCeRange Then
                        Do
                            ligne = tReader.ReadLine()
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                                Exit Try
                            End If

                            'on ajoute la ligne
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                texte = texte & vbCrLf & ligne
                            End If
                        Loop
                    End If

                End If
            Loop
        Catch ex As Exception
            ' Errors are logged and the partial text is kept.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        tReader.Close()

        If texte <> "" Then
            EntreeTrouvee = "x"

            Try
                texte = Replace(texte, "*", "")
                texte = Replace(texte, "]", "]<font color = 'black'>")

                If InStr(texte, "@") <> 0 Then
                    ' This keeps the first p-3 characters before the first "@", the same cut as in
                    ' the Gaebelein method.
                    texte = Mid(texte, 1, InStr(texte, "@") - 3)
                End If

                texte = Replace(texte, vbCrLf, vbCrLf & "<br>")

                texte = Replace(texte, "(", "(<font color = 'blue'>")
                texte = Replace(texte, ")", "<font color = 'black'>)")

                texte = Trim(texte)
                texte = Replace(texte, "_", " ")

            Catch ex As Exception

            End Try
        Else
            EntreeTrouvee = ""
        End If

        Dim ReturnFichier As String = ""

        Try

            EmplacementDuFichier(CStr(692), ReturnFichier)

            ' The anchor 'SCO' gives this section its own jump target.
            Dim entete As String = "<a name = 'SCO'><a href = '#menu'><img alt = 'Scofield, Reference Notes' src='" & ReturnFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Scofield, Reference Notes</font><font face = 'Gentium' size = '3'></b> "

            If EntreeTrouvee = "" Then
                texte = "<br>Aucune entrée."
            End If

            texte = entete & "<br><font face= 'Gentium' size = '3'>" & texte & "</b><font color = 'black'>"

            Dim fichierAvecchemin1 As String = ""

            Try
                ' A failure in Scripturize_Threading is ignored so the save below still runs.
                Scripturize_Threading(texte)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(CStr(691), fichierAvecchemin1)
            ' The page is saved to the path for id 691.
            EnregistreCeDocument(texte, fichierAvecchemin1)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Scofield_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the Whedon page from source id 693 to output id 694. It stops an exact entry at a
    ''' verse heading like the Gaebelein method does, but adds no green highlighting.
    ''' </summary>
    Private Sub Ajouter_Whedon_Threading(ByVal mot As String)
        Dim fichier As String

        fichier = ""
        EmplacementDuFichier(CStr(693), fichier)

        Dim ligne As String = ""

        Dim NomDuDocument As String = ""

        Dim Mot2 As String = Mid(mot, 1, 3)
        DecodeAbrev(NomDuDocument, Mot2)

        Dim NomDuLivre As String = ""
        LivresFRtoEN(NomDuDocument, Mot2)
        NomDuLivre = Mot2

        Dim RechercheContexte As String = "@" & Mot2 & Mid(mot, 4, mot.Length)

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        ' Verset carries the chapter only, so any range heading in that chapter is a candidate.
        Dim Verset As String = "@" & Mot2 & " " & mot & ":"

        Dim EntreeTrouvee As String = ""
        Dim texte As String = ""
        Dim VersetsDeProtestantDroiture As String = ""
        EmplacementDuFichier(CStr(24), VersetsDeProtestantDroiture)

        ' The verse list for id 24 is loaded whole for the range checks.
        Dim VDP As New StreamReader(VersetsDeProtestantDroiture)
        Dim VersetsEnsemble As String = VDP.ReadToEnd()
        VDP.Close()
        Dim tReader As New IO.StreamReader(fichier)

        Dim SiMonVersetEstDansCeRange As Boolean = False
        Dim debutRange As String = ""
        Try
            Do While tReader.Peek <> -1
                ligne = tReader.ReadLine()
                ligne = Trim(ligne)
                If ligne = RechercheContexte Then
                    Do
                        ligne = tReader.ReadLine()
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                            Exit Try
                        End If
                        'Si c'est un "contexte" pour les versets on s'arrête donc
                        If IsNumeric(VB.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then
                            Exit Do
                        End If

                        'on ajoute la ligne
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            texte = texte & vbCrLf & ligne
                        End If
                    Loop
                End If

                ' A qualifying heading needs both the chapter prefix and a hyphen.
                If InStr(ligne, Verset) <> 0 And InStr(ligne, "-") <> 0 Then
                    ligne = Replace(ligne, "@", "")
                    debutRange = Replace(RechercheContexte, "@", "")
                    Mot2 = ""
                    DecodeAbrev(NomDuDocument, Mot2)

                    ligne = Replace(ligne, NomDuLivre, Mot2)
                    debutRange = Replace(debutRange, NomDuLivre, Mot2)
                    VerifSiMonVersetEstDansCeRange(ligne, debutRange, VersetsEnsemble, SiMonVersetEstDansCeRange)
                    ' The body under the first covering range is collected until the next "@",
                    ' which ends the scan.
                    If SiMonVersetEstDansCeRange Then
                        Do
                            ligne = tReader.ReadLine()
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                                Exit Try
                            End If

                            'on ajoute la ligne
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                texte = texte & vbCrLf & ligne
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        ' The reader is closed whether the scan finished, exited early or failed.
        tReader.Close()

        If texte <> "" Then
            EntreeTrouvee = "x"

            Try
                texte = Replace(texte, "*", "")
                texte = Replace(texte, "]", "]<font color = 'black'>")

                If InStr(texte, "@") <> 0 Then
                    ' This is the same p-3 truncation at the first "@" as in the other two
                    ' methods.
                    texte = Mid(texte, 1, InStr(texte, "@") - 3)
                End If

                texte = Replace(texte, vbCrLf, vbCrLf & "<br>")

                texte = Replace(texte, "(", "(<font color = 'blue'>")
                texte = Replace(texte, ")", "<font color = 'black'>)")

                texte = Trim(texte)
                texte = Replace(texte, "_", " ")

            Catch ex As Exception

            End Try
        Else
            EntreeTrouvee = ""
        End If

        Dim ReturnFichier As String = ""

        Try

            EmplacementDuFichier(CStr(695), ReturnFichier)

            ' The anchor 'WHE' and the image from id 695 build the section header.
            Dim entete As String = "<a name = 'WHE'><a href = '#menu'><img alt = 'Whedon, Commentary on the Old and New Testaments (14 vol.)' src='" & ReturnFichier & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Whedon, Commentary on the Old and New Testaments (14 vol.)</font><font face = 'Gentium' size = '3'></b> "

            If EntreeTrouvee = "" Then
                texte = "<br>Aucune entrée."
            End If

            texte = entete & "<br><font face= 'Gentium' size = '3'>" & texte & "</b><font color = 'black'>"

            Dim fichierAvecchemin1 As String = ""

            Try
                ' Markup errors from Scripturize_Threading are swallowed so the file is always
                ' written.
                Scripturize_Threading(texte)
            Catch ex As Exception

            End Try

            EmplacementDuFichier(CStr(694), fichierAvecchemin1)
            EnregistreCeDocument(texte, fichierAvecchemin1)

        Catch ex As Exception
            ' Failures in building the header or saving are logged with the method name.
            fctGestionDesErreurs.BP_Log("frmMain.Ajouter_Whedon_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

#End Region

#End Region

End Class
