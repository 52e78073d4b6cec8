' Builds two HTML sections for a looked-up word from plain-text reference files and saves each
' with EnregistreCeDocument. Ajouter_SOT collects every section whose "@" heading contains the
' word, formats it and saves it under a book header. FauneFlore_ParMot finds matching entries,
' adds an image for each numbered entry and links to Greek or Hebrew word studies, then saves.
' Both methods get their input, image and output paths from EmplacementDuFichier by number, log
' read errors with BP_Log, and write "Aucune entrée." when nothing matched. They share no state,
' so they can be called in any order.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Synonyms of the Old Testament section for mot; a missing input file throws from
    ''' the StreamReader constructor before any Try is entered.
    ''' </summary>
    Public Sub Ajouter_SOT(ByVal mot As String)

        Dim EmplacementSOT As String = ""
        EmplacementDuFichier(336, EmplacementSOT)

        Dim srs As New StreamReader(EmplacementSOT)

        Dim lire As String = ""
        ' Headings start with "@" and the match ignores case and only needs containment, so
        ' "@Love" also matches a heading such as "@Loved".
        Dim Reste As String = "@" & Mid$(mot, 1, 1).ToUpper & Mid$(mot, 2, mot.Length).ToLower

        Dim Accent As String = "", Conclusion As String = "", Determinations As String = ""
        Dim Mot_Section As String = ""

        Try

            Do While srs.Peek <> -1

                lire = srs.ReadLine

                ' This is a loop and not an If because the inner reading loop stops on the next
                ' "@" line and leaves it in lire, so a following matching heading is tested here
                ' without another ReadLine.
                Do While lire IsNot Nothing AndAlso InStr(lire.ToLower, Reste.ToLower) <> 0

                    ' Heading text without its "@", uppercased for the bold title.
                    Mot_Section = Mid$(lire, 2, lire.Length).ToUpper

                    Do

                        lire = srs.ReadLine

                        ' A section body ends at the next heading or at end of file.
                        If lire Is Nothing OrElse InStr(lire, "@") <> 0 Then Exit Do
                        Conclusion &= vbCrLf & lire

                    Loop

                    ' Each matched section adds a line break, its bold title and its body lines,
                    ' with a line break before each body line.
                    Determinations &= vbCrLf & "<b>" & Mot_Section & "</b><br>" & Conclusion
                    Conclusion = ""

                Loop

            Loop

        Catch ex As Exception : BP_Log(ex.Message & ex.StackTrace)
        End Try

        srs.Close()

        ' Accent only records whether any section was found.
        If Determinations <> "" Then 'vérification de l'existance d'une définition SOT
            Accent = "x"
            ' Every line break gets an HTML break, so "x" followed by CRLF and "y" renders as two
            ' lines.
            Determinations = Replace(Determinations, vbCrLf, vbCrLf & "<br>")
            ' Text inside parentheses is shown in blue, and the colour returns to black at the
            ' closing parenthesis.
            Determinations = Replace(Determinations, "(", "(<font color = 'blue'>")
            Determinations = Replace(Determinations, ")", "<font color = 'black'>)")
            Determinations = Trim$(Determinations)
            Determinations = Replace(Determinations, "_", " ")
        Else : Accent = "" : End If

        Dim EmplacementLivreSOT As String = ""

        Try
            EmplacementDuFichier(335, EmplacementLivreSOT)
            Dim Entete As String = "<a name = 'SOT'><a href = '#menu'><img alt = 'Girdlestone, Synonyms of the Old Testament' src='" & EmplacementLivreSOT & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Girdlestone, Synonyms of the Old Testament</font><font face = 'Gentium' size = '3'></b> "
            If Accent = "" Then Determinations = "<br>Aucune entrée."
            Determinations = Entete & "<br><font face= 'Gentium' size = '3'>" & Determinations

            Dim Emplacement As String = ""
            ' Scripturize failures are ignored so that the section is still saved.
            Try : Scripturize(Determinations)
            Catch ex As Exception
            End Try
            EmplacementDuFichier(334, Emplacement)
            EnregistreCeDocument(Determinations, Emplacement)

        Catch ex As Exception : BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the Faune &amp; Flore section for mot; the reader is closed after the loop even when
    ''' a read error was logged.
    ''' </summary>
    Private Sub FauneFlore_ParMot(ByVal mot As String)


        Dim Emplacement_FauneFlore As String = ""
        Dim Emplacement_Image As String = ""

        EmplacementDuFichier(337, Emplacement_FauneFlore) : EmplacementDuFichier(131, Emplacement_Image)

        Dim fichier_Source As New StreamReader(Emplacement_FauneFlore)
        Dim lire_Fichier As String = ""
        ' A line read ahead by the reference loop that is not a reference is kept here, so the
        ' outer loop processes it next instead of skipping it.
        Dim Relue As String = Nothing

        Dim Trouve As Boolean = False

        Dim MotCle As String = mot.ToLower
        Dim Conclusion As String = ""
        Dim Head_Fiche As String = "" 'Tête de fiche avec toute les indications
        Dim Code_Morphologie As String = "", Definition_Morphologie As String = ""

        Dim Mot_Fiche As String = "" 'Mot et numéro grec ou hébreu
        Dim Numero_Fiche As String = "" 'Numéro du mot

        Dim ImageDir = Emplacement_Image & "\Visuels" & "\FF\"

        Dim Font As String = "", Taille As String = "4"

        Try

            Do While fichier_Source.Peek <> -1 OrElse Relue IsNot Nothing

                If Relue IsNot Nothing Then lire_Fichier = Relue : Relue = Nothing Else lire_Fichier = fichier_Source.ReadLine : lire_Fichier.ToLower

                'Tête de fiche
                If IsNumeric(Mid(lire_Fichier, 1, 1)) And InStr(lire_Fichier, ". ") <> 0 Then
                    ' Header lines start with a digit and contain ". "; the latest one is shown
                    ' before each later match, and its text from each "(" onward is in black.
                    Head_Fiche = lire_Fichier
                    Head_Fiche = Replace(lire_Fichier, "(", "<font color = 'black'>(")
                    Head_Fiche = "<font color = 'blue'>" & Head_Fiche
                End If

                'Définition ligne Mot
                If IsNumeric(Mid$(lire_Fichier, 1, Math.Max(InStr(lire_Fichier, ".") - 1, 0))) And Mid$(lire_Fichier, InStr(lire_Fichier, ".") + 1, 1) <> " " Then

                    Dim MotChercher As String = "<br>" & lire_Fichier & "<br>"
                    ' Example: "1.2 Agneau ..." gives "12" once the dots are removed.
                    Mot_Fiche = Mid$(lire_Fichier, 1, InStr(lire_Fichier, " ") - 1)
                    Mot_Fiche = Replace(Mot_Fiche, ".", "")

                End If

                ' A match only needs the word anywhere in the line, ignoring case.
                If InStr(lire_Fichier.ToLower, mot.ToLower) <> 0 Then
                    Trouve = True

                    ' An entry is output only when the last word line gave a numeric number such
                    ' as "12", which selects the image ImageDir & "12.png".
                    If IsNumeric(Mot_Fiche) Then

                        'Ajout du mot cible
                        Conclusion &= "<br><font face = 'Gentium' size = '3'><img src = '" & Trim$(ImageDir) & Mot_Fiche & ".png' width = '80' height = '80' /> " & Head_Fiche & " &raquo; " & lire_Fichier & "<br>"

                        Do

                            ' Reference lines follow the entry until a blank line; at end of file
                            ' ReadLine returns Nothing, which Trim$ turns into "", so that also
                            ' ends the loop.
                            lire_Fichier = fichier_Source.ReadLine : lire_Fichier = Trim$(lire_Fichier)

                            If lire_Fichier = "" Then Exit Do

                            ' The second character picks the language: "G" means Greek in Gentium,
                            ' and any other character means Hebrew in SBL Hebrew.
                            Mot_Fiche = Mid$(lire_Fichier, 2, 1)
                            If Mot_Fiche = "G" Then Mot_Fiche = "grec" Else Mot_Fiche = "hébreu"
                            If Mid$(lire_Fichier, 2, 1) = "G" Then Font = "Gentium" Else Font = "SBL Hebrew"
                            If Mot_Fiche = "H" Then Taille = "4"

                            ' With "G" as the second character and "25" from the third character
                            ' on, the link target becomes "#*STR_G25".
                            Numero_Fiche = Mid$(lire_Fichier, 3, lire_Fichier.Length)

                            If IsNumeric(Numero_Fiche) Then

                                ' Code_Morphologie and Definition_Morphologie, read after this
                                ' call, become the link text and its tooltip.
                                Definition_Strong_Simplifiee(Mot_Fiche, Numero_Fiche, Code_Morphologie, Definition_Morphologie, False)
                                Conclusion &= ", <a href = '#*STR_" & Mid$(lire_Fichier, 2, 1) & Numero_Fiche & "' title = '" & Definition_Morphologie & vbCrLf & "Cliquer pour une Etude de Mot'><font face = '" & Font & "' size = '" & Taille & "'>" & Code_Morphologie & "</a><font face = 'Gentium' size = '3'>"

                            Else : Relue = lire_Fichier : Exit Do
                            End If

                        Loop

                    End If

                End If


            Loop

        Catch ex As Exception : BP_Log(ex.Message & ex.StackTrace)

        End Try

        fichier_Source.Close()

        Dim Emplacement_Livre As String = ""

        Try
            EmplacementDuFichier(338, Emplacement_Livre)
            Dim Entete As String = "<a name = 'FAU'><a href = '#menu'><img alt = 'Faune & Flore de la Bible' src='" & Emplacement_Livre & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Faune & Flore de la Bible</font><font face = 'Gentium' size = '3'></b> "
            ' An empty result is replaced by "Aucune entrée." before the header is added.
            If Not Trouve OrElse Conclusion = "" Then Conclusion = "<br>Aucune entrée."

            Conclusion = Entete & Conclusion
            ' Drops the comma that a reference link would otherwise leave right after a line
            ' break.
            Conclusion = Replace(Conclusion, "<br>,", "<br>")
            ' Text in parentheses is shown bold and in black.
            Conclusion = Replace(Conclusion, "(", "<font color = 'black'>(<b>")
            Conclusion &= "<font color = 'black' size = '3'>"
            Conclusion = Replace(Conclusion, ")", "</b>)")

            Dim Emplacement As String = ""
            EmplacementDuFichier(339, Emplacement)
            EnregistreCeDocument(Conclusion, Emplacement)
        Catch ex As Exception : BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub
End Class
