' Builds verse-study text from data files whose paths EmplacementDuFichier supplies by numeric
' key: French word forms tied to Strong numbers, French text stripped of listed words, the last
' log entry, and Bullinger figure-of-speech entries for a verse. Bullinger_FOS scans the figure
' index (key "611") for entries citing a verse, and AjouterFOS calls it, reads the same index
' again for each figure's text, then writes an HTML fragment to the path for key "613". Files are
' read whole and split on carriage returns, so every piece after the first starts with a line feed
' that later steps strip. A book-name-to-code table and two small menu handlers complete the file.
#Region "Imports"

Imports System.IO

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'mot français avec formes
    Sub FormesMotFrancaisDepuisStrong(txt_strong As String, ByRef txt_formes As String)

        ' Refresh repaints the status label before the file scan, which runs on the UI thread.
        Info.Text = "Recherche des formes correspondant aux Strong : " & txt_strong
        Me.Refresh()

        Dim configfile As String = ""
        EmplacementDuFichier("100", configfile)

        Dim cr As New StreamReader(configfile)
        Dim phrase As String = ""

        phrase = cr.ReadToEnd
        cr.Close()
        Dim tampon As String = ""

        ' Strong numbers are space separated; each one is searched as "<n>" in every line of the
        ' file.
        Dim mot() As String = txt_strong.Split(" "c)
        Dim ligne() As String = phrase.Split(ControlChars.Cr)

        Dim str As String = ""

        For i As Integer = LBound(mot) To UBound(mot)
            str = mot(i)

            For j As Integer = LBound(ligne) To UBound(ligne)

                tampon = ligne(j)

                If InStr(tampon, "<" & str & ">") <> 0 Then

                    ' Takes the last word before the tag, e.g. "le logos <3056>": text before
                    ' "3056" minus two characters is "le logos ", which is reversed, trimmed and
                    ' cut at its first space to give "sogol", then reversed back to "logos".
                    phrase = Mid(tampon, 1, InStr(tampon, str) - 2)
                    phrase = StrReverse(phrase)
                    phrase = Trim(phrase)
                    If InStr(phrase, " ") <> 0 Then phrase = Mid(phrase, 1, InStr(phrase, " ") - 1)

                    ' One-letter words are dropped.
                    If phrase.Length >= 2 Then

                        phrase = StrReverse(phrase)
                        ' Removes an elided article, so "l'homme" becomes "homme".
                        If InStr(phrase, "'") <> 0 Then
                            phrase = Mid(phrase, InStr(phrase, "'") + 1, phrase.Length)
                        End If
                        phrase = Replace(phrase, ",", "")
                        phrase = Replace(phrase, ".", "")

                        ' The check is a substring test on the accumulated list, so "homme" is not
                        ' added once "hommes" is there; the list also keeps whatever the caller
                        ' passed in.
                        If InStr(txt_formes, phrase) = 0 Then
                            txt_formes = txt_formes & " " & phrase

                        End If

                    End If

                End If
            Next

        Next

        ' After SuppressionChiffres runs, leftover empty "()" and "<>" pairs and triple spaces are
        ' removed.
        Call SuppressionChiffres(txt_formes)

        txt_formes = Replace(txt_formes, "()", "")
        txt_formes = Replace(txt_formes, "<>", "")
        txt_formes = Replace(txt_formes, "   ", " ")
        txt_formes = Trim(txt_formes)

        Info.Text = ""
        Me.Refresh()

    End Sub

    'supprimer les mots inutiles français
    Private Sub SupprimerMotsInutilesFrançais(ByRef mot As String)

        ' Punctuation is removed first so words touching a comma or full stop still match the
        ' list.
        Call SuppressionChiffres(mot)
        mot = Replace(mot, "-", "")
        mot = Replace(mot, "-", "")
        mot = Replace(mot, ",", "")
        mot = Replace(mot, ".", "")
        mot = Replace(mot, ";", "")
        mot = Replace(mot, ":", "")
        mot = Replace(mot, "?", "")
        mot = Replace(mot, "!", "")

        Dim configfile As String = ""
        EmplacementDuFichier("605", configfile)
        ' Padding with spaces lets a listed word match as a whole word even at the start or end,
        ' e.g. " le chat " matches " le ".
        mot = " " & mot & " "
        Dim estIlInutile As String = ""

        Dim stream As New StreamReader(configfile)

        ' Each line of the "605" file is one word; read errors are swallowed and words already
        ' removed stay removed.
        Try
            Do While stream.Peek <> -1
                estIlInutile = stream.ReadLine

                If InStr(mot, " " & estIlInutile & " ") <> 0 Then
                    mot = Replace(mot, " " & estIlInutile & " ", " ")
                End If

            Loop
        Catch ex As Exception
        End Try
        stream.Close()

        ' Trim drops the padding added above.
        mot = Trim(mot)

    End Sub

    'afficher la dernière erreur
    Private Sub AfficherLaDernièreErreurToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AfficherLaDernièreErreurToolStripMenuItem.Click

        Dim configfile As String = ""
        EmplacementDuFichier("602", configfile)

        Dim sr As New StreamReader(configfile)
        Dim strLog As String = ""

        ' Any read error is ignored and no message is shown.
        Try
            strLog = sr.ReadToEnd()
            sr.Close()
            ' Reversing and cutting at the first "*" keeps the text after the last "*" in the log,
            ' e.g. "*a*b" reversed is "b*a*", cut gives "b*", reversed again "*b"; a log without
            ' "*" gives an empty message.
            strLog = StrReverse(strLog)

            strLog = Mid(strLog, 1, InStr(strLog, "*"))
            strLog = StrReverse(strLog)

            MessageBox.Show(strLog, "Fichier des événements", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
        End Try

    End Sub

    'avoir Bullinger
    Sub Bullinger_FOS(livre As String, chapitre As String, verset As String, ByRef fos As String)

        ' idx counts matching lines and decides the formatting after the loop.
        Dim idx As Integer = 0

        Try

            Dim configfile As String = ""
            Dim strLog As String = ""
            EmplacementDuFichier("611", configfile)

            Dim sr As New StreamReader(configfile)
            strLog = sr.ReadToEnd
            sr.Close()

            Dim lelivre As String = ""

            ' A reference is "Name_chapter:verse" followed by ".", " ", ";" or ",", or in
            ' parentheses; the terminator keeps verse 3:1 from matching 3:10.
            DecodeAbrev(livre, lelivre)
            Dim ex1 As String = lelivre & "_" & chapitre & ":" & verset & "."
            Dim ex2 As String = lelivre & "_" & chapitre & ":" & verset & " "
            Dim ex3 As String = lelivre & "_" & chapitre & ":" & verset & ";"
            Dim ex4 As String = lelivre & "_" & chapitre & ":" & verset & ","
            Dim ex5 As String = "(" & lelivre & "_" & chapitre & ":" & verset & ")"
            Dim mot As String = ""

            Dim ligne() As String = strLog.Split(ControlChars.Cr)

            For i As Integer = LBound(ligne) To UBound(ligne)
                strLog = ligne(i)
                ' A line containing "@" starts an entry; mot holds that header joined to the next
                ' line by " = ".
                If InStr(strLog, "@") <> 0 Then
                    mot = ""
                    mot = strLog & " = " & ligne(i + 1)
                End If

                'ex1
                If InStr(strLog, ex1) <> 0 Or
                   InStr(strLog, ex2) <> 0 Or
                   InStr(strLog, ex3) <> 0 Or
                   InStr(strLog, ex4) <> 0 Or
                   InStr(strLog, ex5) <> 0 Then

                    mot = Replace(mot, vbLf, "")
                    ' Entries whose header starts with "@App_" are not added. Since mot is cleared
                    ' after a hit, later matching lines of the same entry add only a line break,
                    ' which the double-break replacement below collapses, but idx still counts
                    ' them.
                    If Strings.Left(mot, 5) <> "@App_" Then
                        fos = fos & vbCrLf & Replace(mot, vbLf, "")
                        mot = ""
                        idx += 1
                    End If

                End If

            Next

        Catch ex As Exception
            BP_Log("frmMain.Bullinger_FOS : " & ex.Message.ToString)
        End Try

        ' Several hits put a break after each colon; together with the two replacements at 204 and
        ' 205, a colon that was followed by a line break ends up without it.
        If idx > 1 Then
            fos = Replace(fos, ":", ":" & vbCrLf)
        End If

        If fos <> "" Then

            fos = Replace(fos, "              ", " ")
            ' With a single hit the leading vbCrLf added in the loop is cut off.
            If idx <= 1 Then fos = Mid(fos, 3, fos.Length)
            fos = Replace(fos, "@", "")
            fos = Replace(fos, vbCrLf & vbCrLf, vbCrLf)
            fos = Replace(fos, ":" & vbCrLf, ":")

            If Mid(fos, 1, 2) = vbCrLf Then
                fos = Mid(fos, 3, fos.Length)
            End If

            If Strings.Right(fos, 2) = vbCrLf Then
                fos = Mid(fos, 1, fos.Length - 2)
            End If

            ' AjouterFOS strips this prefix back off before parsing.
            fos = "Bullinger, Figures of Speech : " & fos

        End If

    End Sub

    'ajouter les FOS (Figure of Speech)
    Public Sub AjouterFOS(livre As String, chapitre As String, verset As String)

        Dim ligne_FOS As String = "" 'la figure
        Dim ligne_FOS_web As String = "" 'la figure en html

        Dim configfile As String = ""
        EmplacementDuFichier("383", configfile)

        ' This image tag, from key "383", is placed before each figure in the HTML.
        Dim balFin As String = "<img src = '" & configfile & "' />"
        Dim fichier_FOS As String = ""

        Dim ex1 As String = ""
        Dim ex2 As String = ""
        Dim ex3 As String = ""
        Dim ex4 As String = ""
        Dim ex5 As String = ""

        ' ligne_FOS starts empty, so it holds only this verse's hits.
        Call Bullinger_FOS(livre, chapitre, verset, ligne_FOS)

        If ligne_FOS <> "" Then

            ligne_FOS = Replace(ligne_FOS, "Bullinger, Figures of Speech : ", "")

            Dim cpt As Integer = 0 'compteur de fos
            Dim configfile_bullinger As String = "" 'définition du fichier

            EmplacementDuFichier("611", configfile_bullinger)

            'lecture de l'index des figures
            Dim bullingerFichier As New StreamReader(configfile_bullinger)

            Dim sl As String = bullingerFichier.ReadToEnd
            bullingerFichier.Close()

            Dim tampon As String = ""
            Dim trouveSL As String = ""
            Dim mot As String = ""

            'on ôte le retour chariot
            If Mid(ligne_FOS, 1, 2) = vbCrLf Then
                ligne_FOS = Mid(ligne_FOS, 3, ligne_FOS.Length)
            End If

            ' Each piece has the form "header = text" built by Bullinger_FOS.
            Dim figures() As String = ligne_FOS.Split(ControlChars.Cr)

            For i As Integer = LBound(figures) To UBound(figures)
                mot = figures(i)
                ' trouveSL is the figure header before "=", without the "@" that Bullinger_FOS
                ' removed.
                trouveSL = Mid(mot, 1, InStr(mot, "=") - 1)

                'on ôte le retour chariot
                trouveSL = Trim(trouveSL)
                trouveSL = Replace(trouveSL, vbLf, "")

                Try
                    'on va lire sl
                    tampon = Mid(sl, InStr(sl, trouveSL), sl.Length)
                    tampon = Mid(tampon, 1, InStr(tampon, "@") - 1)

                    ligne_FOS_web = ligne_FOS_web & vbCrLf & balFin & "<b>" & trouveSL & "</b><br>" & tampon
                    tampon = ""
                    cpt += 1

                Catch ex As Exception
                End Try
            Next

            Dim lelivre As String = "" 'le prenom du livre

            Call DecodeAbrev(livre, lelivre) 'decode les abréviations des livres

            ex1 = lelivre & "_" & chapitre & ":" & verset & "."
            ex2 = lelivre & "_" & chapitre & ":" & verset & " "
            ex3 = lelivre & "_" & chapitre & ":" & verset & ";"
            ex4 = lelivre & "_" & chapitre & ":" & verset & ","
            ex5 = "(" & lelivre & "_" & chapitre & ":" & verset & ")"

            Try

                Dim nomsFichierFOS As String = ""

                ' If no figure text was found, the saved file contains only "Aucune entrée".
                If ligne_FOS_web = "" Then
                    nomsFichierFOS = "Aucune entrée"
                Else

                    'le FOS
                    Dim figures2() As String = ligne_FOS.Split(ControlChars.Cr)
                    Dim mot2 As String = ""
                    ligne_FOS = ""

                    For i As Integer = LBound(figures2) To UBound(figures2)
                        mot2 = figures2(i)
                        mot2 = Replace(mot2, vbLf, "")

                        ' Collects the part of each line before its first ";" into a comma list
                        ' for the summary.
                        If InStr(mot2, ";") <> 0 Then
                            ligne_FOS = ligne_FOS & "," & Mid(mot2, 1, InStr(mot2, ";") - 1)
                        End If
                    Next

                    ' The summary with the figure count appears only for two or more figures; Mid
                    ' drops the leading comma.
                    If cpt >= 2 Then
                        ligne_FOS = Replace(ligne_FOS, ",", ", ")
                        ligne_FOS = Mid(ligne_FOS, 2, ligne_FOS.Length)
                        ligne_FOS_web = vbCrLf & " <font color = 'green'>" & cpt.ToString & " figures : " & ligne_FOS & _
                            "<font color = 'black'><br>" & ligne_FOS_web
                    End If

                    ' Line breaks get an HTML <br>, parenthesised text turns blue, and references
                    ' to this verse are set red, then back to black.
                    ligne_FOS_web = Replace(ligne_FOS_web, vbCrLf, vbCrLf & "<br>")
                    ligne_FOS_web = Replace(ligne_FOS_web, "(", "(<font color = 'blue'>")
                    ligne_FOS_web = Replace(ligne_FOS_web, ")", "<font color = 'black'>)")
                    ligne_FOS_web = Replace(ligne_FOS_web, ex5, "<font color = 'red'>" & ex5 & "<font color = 'black'>")
                    ligne_FOS_web = Replace(ligne_FOS_web, ex1, "<font color = 'red'>" & ex1 & "<font color = 'black'>")
                    ligne_FOS_web = Replace(ligne_FOS_web, ex2, "<font color = 'red'>" & ex2 & "<font color = 'black'>")
                    ligne_FOS_web = Replace(ligne_FOS_web, ex3, "<font color = 'red'>" & ex3 & "<font color = 'black'>")
                    ligne_FOS_web = Replace(ligne_FOS_web, ex4, "<font color = 'red'>" & ex4 & "<font color = 'black'>")

                    Dim fichier_image_web As String = ""

                    ' Key "612" gives the header image; the anchor "FOS" links back to "#menu".
                    EmplacementDuFichier("612", fichier_image_web)

                    nomsFichierFOS = "<a name = 'FOS'><a href = '#menu'><img alt = 'Bullinger, Figures of Speech in the Bible' src='" & _
                        fichier_image_web & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Bullinger, Figures of Speech in the Bible</font>" & _
                        "<font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>" & ligne_FOS_web

                End If

                ' The fragment is saved to the "613" path; when Bullinger_FOS returns nothing, no
                ' file is written.
                EmplacementDuFichier("613", fichier_FOS)
                EnregistreCeDocument(nomsFichierFOS, fichier_FOS)

            Catch ex As Exception
                BP_Log("frmMain.AjouterFOS : " & ex.Message.ToString)
            End Try

        End If

    End Sub

    'choix du symbole du fichier
    Public Sub SymboleFichier_WHM(livre As String, ByRef fichier As String)

        ' Maps French book names to short codes; two spellings are accepted for Habacuc and Nahum,
        ' and any name not listed leaves fichier as the caller passed it.
        If livre = "Genèse" Then
            fichier = "gn"
        ElseIf livre = "Exode" Then
            fichier = "ex"
        ElseIf livre = "Lévitique" Then
            fichier = "lv"
        ElseIf livre = "Nombres" Then
            fichier = "nu"
        ElseIf livre = "Deutéronome" Then
            fichier = "dt"
        ElseIf livre = "Josué" Then
            fichier = "js"
        ElseIf livre = "Juges" Then
            fichier = "ju"
        ElseIf livre = "Ruth" Then
            fichier = "ru"
        ElseIf livre = "1 Samuel" Then
            fichier = "1s"
        ElseIf livre = "2 Samuel" Then
            fichier = "2s"
        ElseIf livre = "1 Rois" Then
            fichier = "1ki"
        ElseIf livre = "2 Rois" Then
            fichier = "2k"
        ElseIf livre = "1 Chroniques" Then
            fichier = "1c"
        ElseIf livre = "2 Chroniques" Then
            fichier = "2c"
        ElseIf livre = "Esdras" Then
            fichier = "er"
        ElseIf livre = "Néhémie" Then
            fichier = "ne"
        ElseIf livre = "Esther" Then
            fichier = "es"
        ElseIf livre = "Job" Then
            fichier = "jb"
        ElseIf livre = "Psaumes" Then
            fichier = "ps"
        ElseIf livre = "Proverbes" Then
            fichier = "pr"
        ElseIf livre = "Ecclésiaste" Then
            fichier = "ec"
        ElseIf livre = "Cantique des cantiques" Then
            fichier = "ca"
        ElseIf livre = "Esaïe" Then
            fichier = "is"
        ElseIf livre = "Jérémie" Then
            fichier = "je"
        ElseIf livre = "Lamentations" Then
            fichier = "lm"
        ElseIf livre = "Ezéchiel" Then
            fichier = "ek"
        ElseIf livre = "Daniel" Then
            fichier = "da"
        ElseIf livre = "Osée" Then
            fichier = "ho"
        ElseIf livre = "Joël" Then
            fichier = "jl"
        ElseIf livre = "Amos" Then
            fichier = "am"
        ElseIf livre = "Abdias" Then
            fichier = "ob"
        ElseIf livre = "Jonas" Then
            fichier = "jn"
        ElseIf livre = "Michée" Then
            fichier = "mi"
        ElseIf livre = "Habaquq" Or livre = "Habacuc" Then
            fichier = "hb"
        ElseIf livre = "Sophonie" Then
            fichier = "zp"
        ElseIf livre = "Aggée" Then
            fichier = "hg"
        ElseIf livre = "Nahoum" Or livre = "Nahum" Then
            fichier = "na"
        ElseIf livre = "Zacharie" Then
            fichier = "zc"
        ElseIf livre = "Malachie" Then
            fichier = "ma"
        End If

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Sends Alt+Left to whichever control has focus.
        System.Windows.Forms.SendKeys.Send("%({LEFT})")
    End Sub

    Private Sub OuvrirDonnéesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OuvrirDonnéesToolStripMenuItem.Click
        ' Closing and disposing the My.Forms default instance makes the next access create a new
        ' one, so Show opens a fresh form.
        My.Forms.frmDonnees.Close()
        My.Forms.frmDonnees.Dispose()
        My.Forms.frmDonnees.Show()
    End Sub

End Class
