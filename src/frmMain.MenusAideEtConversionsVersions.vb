' These are the main form's handlers for the help menu and the conversion tools menu. The help
' items open the online documentation or the About dialog. Each converter asks for a file with an
' OpenFileDialog and reads it line by line with a StreamReader. It then rebuilds the text in one
' growing string and either saves it with EnregistreCeDocument or copies it to the clipboard.
' Three of the converters slice lines shaped as a three-character book code, a space,
' "chapter:verse", a space and the text, using InStr and Mid. The handlers share no data beyond
' form controls such as the Info status label.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The handler is empty, so progress reports raised by bgw_Commentaires change nothing on the
    ''' form.
    ''' </summary>
    Private Sub bgw_Commentaires_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgw_Commentaires.ProgressChanged

    End Sub

    Private Sub DocumentationEnLigneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentationEnLigneToolStripMenuItem.Click
        Try
            Process.Start("http://help-site.example/hlp/documentation/Bible%20Parser%202015.html")
        Catch ex As Exception
            ' If the browser cannot be launched, the error is only logged and the user sees
            ' nothing.
            BP_Log("frmMain.DocumentationEnLigne : " & ex.Message)
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub CréerUnTamponDeRéférencestitresToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CréerUnTamponDeRéférencestitresToolStripMenuItem1.Click
        '======================================================================
        'Permet de copier sur la clipboard tous les titres de livres d'une version
        '======================================================================
        Dim ofd As New OpenFileDialog
        ofd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ofd.Filter = "Fichiers Bible Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        ' This second assignment replaces the MyDocuments folder set two lines above, so the
        ' dialog opens in the modules folder beside the executable.
        ofd.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"
        ofd.ShowDialog()
        ' Cancelling the dialog leaves FileName empty, which ends the handler before any file is
        ' opened.
        If ofd.FileName = "" Then
            Exit Sub
        End If
        Info.Text = "Conversion initiée..."
        Dim file As String = ofd.FileName
        Dim temp As String = ""
        Dim chaine As String = ""
        Dim place_Espace As Integer = 0
        Dim titre As String = ""
        Dim titre_preced As String = ""
        Dim abrev As String = ""
        ' The reader is not inside a Try, so a read error escapes the handler and the clipboard is
        ' left untouched.
        Dim sr As New StreamReader(file)
        While sr.Peek <> -1
            temp = sr.ReadLine
            ' The search for a space starts just after the first colon. For example, "Gen 1:1 In
            ' the beginning" has its colon at position 6 and a space at 8, so temp becomes "Gen
            ' 1:1 " and abrev becomes "Gen". Without a colon, InStr gives 0 and the first space is
            ' used. Without any space, Mid takes zero characters and abrev is empty.
            place_Espace = InStr(InStr(temp, ":") + 1, temp, " ")
            temp = Mid(temp, 1, place_Espace)
            abrev = Mid(temp, 1, 3)
            DecodeAbrev(titre, abrev)
            ' A title is added only when it differs from the one on the previous line, so a run of
            ' verses yields the title once. A book that reappears after another book is added
            ' again. Every entry is preceded by a line break, so the text starts with an empty
            ' line.
            If titre <> titre_preced Then
                chaine &= vbCrLf & titre
            End If
            titre_preced = titre
            titre = ""
            abrev = ""
        End While
        sr.Close()
        ' Clipboard.SetText throws on an empty string, so nothing is copied when no title was
        ' found, yet the completion message below still appears.
        If chaine <> "" Then Clipboard.SetText(chaine)
        MessageBox.Show("Fini : résultats copiés dans le Presse Papier", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Info.Text = ""
        Refresh()
    End Sub

    Private Sub ConvertirUneVersionEnCSVToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertirUneVersionEnCSVToolStripMenuItem1.Click
        '=========================================================================================================================================
        'Outil pour transformer une version en CSV : REFERENCE;LIVRE_ABREV;CHAPITRE_NUM;VERSET_NUM;VERSET_TEXTE;ID
        '=========================================================================================================================================
        'prépare la boîte de dialogue
        Dim ofd As New OpenFileDialog
        ofd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ofd.Filter = "Fichiers Bible Parser (*.bpf)|*bpf|Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        ofd.ShowDialog()
        If ofd.FileName = "" Then
            Exit Sub
        End If
        Info.Text = "Conversion initiée..."
        Refresh()
        Dim deuxieme_Path As String = ""
        Dim chaine_deCaracteres As StreamReader = Nothing
        Dim contenus_Fichier As String = ""
        Dim resultat As String = ""
        Dim resultat_grossier As String = ""
        Dim livre_abrev As String = ""
        Dim chapitre As String = ""
        Dim verset As String = ""
        Try
            Dim compteur As Integer = 0
            Dim idVerset As String = ""
            chaine_deCaracteres = New StreamReader(ofd.FileName) 'lit le stream chaine_deCaracteres et le dirige dans une variable string
            While chaine_deCaracteres.Peek <> -1
                'récupère chaque ligne dans la variable temporaire string
                contenus_Fichier = chaine_deCaracteres.ReadLine()             'récupère chaque ligne du fichier bpf

                ' A line is kept only if it is non-empty, does not start with "#", and has a space
                ' as its fourth character, which means a three-character book code followed by a
                ' space.
                If contenus_Fichier <> "" AndAlso Not (Mid(contenus_Fichier, 1, 1) = "#" Or Mid(contenus_Fichier, 4, 1) <> " ") Then

                    '-------------------------------------------------------------------------------Encode grossièrement les données
                    livre_abrev = Mid(contenus_Fichier, 1, 3)
                    '-------------------------------------------------------------------------------desamorçage de l'information concernant le livre
                    contenus_Fichier = Mid(contenus_Fichier, 4, contenus_Fichier.Length)
                    '------------------------------------------------------------------------------partie amorçage des numéros de chapitre
                    Try
                    chapitre = Mid(contenus_Fichier, 1, (InStr(contenus_Fichier, ":")) - 1)
                    '----------------------------------------------------------------------------déamorçage des informations de chapitre
                    contenus_Fichier = Trim(contenus_Fichier)
                    contenus_Fichier = Mid(contenus_Fichier, InStr(contenus_Fichier, ":") + 1, contenus_Fichier.Length)
                    contenus_Fichier = Trim(contenus_Fichier)
                    '--------------------------------------------------------------------------amorçage des informations de versets
                    verset = Mid(contenus_Fichier, 1, (InStr(contenus_Fichier, " ")) - 1)
                    '------------------------------------------------------------------------déamorçage de l'information verset
                    contenus_Fichier = Mid(contenus_Fichier, InStr(contenus_Fichier, " ") + 1, contenus_Fichier.Length)
                    Catch ex2 As Exception : Continue While
                    End Try
                    'On remplace les apostrophes <'> par des accents graves <`>
                    contenus_Fichier = Replace(contenus_Fichier, "'", "`")
                    '----------------------------------------------------création de l'id unique du verset.................................
                    compteur += 1
                    ' The counter grows only for lines that reach this point, so IDs run 1, 2, 3
                    ' with no gaps even when lines are skipped.
                    idVerset = compteur.ToString()
                    '--------------------------------------------------------------et on remplace les guillemets par des apostrophes <'>.....
                    contenus_Fichier = Replace(contenus_Fichier, Chr(34), "'")
                    '-------------------------------------------------pour finir on remplace les point virgules <;>  par des symboles <%>
                    contenus_Fichier = Replace(contenus_Fichier, ";", "%")
                    '----------------------------------------------------------------------------------------------------------------------
                    'encodage du résultat grossier
                    resultat_grossier = livre_abrev & " " & Trim(chapitre) & ":" & Trim(verset) & ";" & livre_abrev & ";" & Trim(chapitre) & ";" & Trim(verset) & ";" & Chr(34) & contenus_Fichier & Chr(34) & ";" & idVerset
                    ' By this point the text has no ";" and no double quote. Apostrophes became
                    ' backticks before double quotes became apostrophes, so converted quotes are
                    ' not turned into backticks. Each row therefore splits into six fields, for
                    ' example: Gen 1:1;Gen;1;1;"In the beginning";1. Every row, including the
                    ' last, ends with a line break.
                    resultat &= resultat_grossier & vbCrLf
                    resultat_grossier = ""
                End If
            End While
            chaine_deCaracteres.Close()
        Catch ex As Exception
            ' An error that stops the reading is logged and shown; no file is written.
            BP_Log("frmMain.ConvertirUneVersionEnCSVToolStripMenuItem_Click : " & ex.Message & vbCrLf & ex.StackTrace)
            ' The Exit Sub still passes through Finally, which closes the reader.
            MessageBox.Show("La conversion a échoué : " & ex.Message, "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            If chaine_deCaracteres IsNot Nothing Then chaine_deCaracteres.Close()
        End Try
        'On crée le fichier
        Dim DeuxiemeEmplacement As String = "" 'variable qui contiendra le nom du fichier
        ' This takes the file name without its last extension by reversing the path, keeping what
        ' precedes the first separator, dropping up to the first dot, and reversing back.
        ' "C:\docs\LSG.bpf" gives "LSG" and "My.Bible.bpf" gives "My.Bible". A name without a dot
        ' comes out whole, because InStr returns 0 and Mid starts at 1.
        DeuxiemeEmplacement = StrReverse(ofd.FileName)
        DeuxiemeEmplacement = Mid(DeuxiemeEmplacement, 1, InStr(DeuxiemeEmplacement, IO.Path.DirectorySeparatorChar) - 1)
        DeuxiemeEmplacement = DeuxiemeEmplacement
        DeuxiemeEmplacement = Mid(DeuxiemeEmplacement, InStr(DeuxiemeEmplacement, ".") + 1, DeuxiemeEmplacement.Length)
        DeuxiemeEmplacement = StrReverse(DeuxiemeEmplacement)
        ' Line endings become a bare carriage return before the text is saved.
        resultat = Replace(resultat, vbCrLf, vbCr)
        ' The CSV always goes to the tools\sql folder under the application directory, never
        ' beside the source file.
        deuxieme_Path = My.Application.Info.DirectoryPath & "\tools\sql\" & DeuxiemeEmplacement & ".csv"
        EnregistreCeDocument(resultat, deuxieme_Path) 'crée le document avec uniquement le contenu
        MessageBox.Show("La conversion a réussi." & vbCrLf & "Fichier créé : " & My.Application.Info.DirectoryPath & "\tools\sql\" & DeuxiemeEmplacement & ".csv", "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Info.Text = "Processus terminé correctement."
        Refresh()
    End Sub


    Private Sub ConvertirMorphologieZefaniaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertirMorphologieZefaniaToolStripMenuItem1.Click
        '=========================================================================================================================================
        'Outil pour convertir un fichier Zefania avec morphologie au format : Livre chapitre:verset = mot_Strong | mot_Strong
        '=========================================================================================================================================
        'prépare la boîte de dialogue
        Dim ofd As New OpenFileDialog
        ofd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ofd.Filter = "Fichiers Bible Parser (*.bpf)|*bpf|Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        ofd.ShowDialog()
        ' path stays empty until EmplacementDuFichier(23, path) runs in the Finally block, and it
        ' is then the target passed to EnregistreCeDocument.
        Dim path As String = ""
        If ofd.FileName = "" Then
            Exit Sub
        End If
        Dim contenus_Fichier As String = ""
        Dim chaine_deCaracteres As New StreamReader(ofd.FileName)
        Dim resultat As String = ""
        Dim strong As String = ""
        Dim mot As String = ""
        Dim contenus_Fichier_orig As String = ""
        Dim bName As String = ""
        Dim temp As String = ""
        Dim cnumber As String = ""
        Dim vnumber As String = ""
        Dim theText As String = ""
        Dim line1 As String = ""
        Try
            While chaine_deCaracteres.Peek <> -1
                'récupère chaque ligne dans la variable temporaire string
                contenus_Fichier = chaine_deCaracteres.ReadLine 'récupère chaque ligne du fichier zefania
                contenus_Fichier = Trim(contenus_Fichier)
                contenus_Fichier_orig = contenus_Fichier
                If InStr(contenus_Fichier, "<BIBLEBOOK ") <> 0 Then
                    Try
                        bName = ""
                        temp = Trim(contenus_Fichier)
                        If InStr(temp, "bname=") <> 0 Then
                            ' With a bname attribute, the text is cut to start at "bnumber=". For
                            ' '<BIBLEBOOK bnumber="4" bname="X">', the steps below give "bnumber=4
                            ' bname=X", then "4 bname=X", then "4". Without bname, '<BIBLEBOOK
                            ' bnumber="5">' becomes "bnumber=5" and then "5".
                            temp = Mid(temp, InStr(temp, "bnumber="), temp.Length)
                            temp = Trim(temp)
                            '<BIBLEBOOK bnumber="4" bname="Swiat Nowego Przymierza">
                        End If
                        '<BIBLEBOOK bnumber="5">
                        temp = Replace(temp, Chr(34), "")
                        temp = Mid(temp, InStr(temp, "bnumber"), temp.Length)
                        temp = Replace(temp, "<BIBLEBOOK ", "")
                        temp = Replace(temp, ">", "")
                        '<BIBLEBOOK bnumber="6">
                        temp = Trim(temp)
                        If InStr(temp, "=") <> 0 Or InStr(temp, " ") <> 0 Then
                            temp = Mid(temp, InStr(temp, "=") + 1, temp.Length)
                            If InStr(temp, " ") <> 0 Then
                                temp = Mid(temp, 1, InStr(temp, " ") - 1)
                            End If
                        End If
                        ' The book number in temp goes to TrouverNomLivreAPartirDuNumero through
                        ' cnumber, and DecodeAbrev then leaves in bName the value used in each
                        ' output key.
                        TrouverNomLivreAPartirDuNumero(cnumber, temp)
                        DecodeAbrev(cnumber, bName)
                    Catch ex As Exception
                        BP_Log(ex.Message & ex.StackTrace & ":" & ex.StackTrace)
                    End Try
                End If

                Try
                    ' theText holds the chapter number. '<CHAPTER cnumber="3">' becomes "3", and
                    ' the value persists for all following lines until the next chapter tag.
                    If InStr(contenus_Fichier, "<CHAPTER cnumber=") <> 0 Then
                        'enregistre le numéro de chapitre
                        temp = Trim(contenus_Fichier)
                        temp = Replace(temp, Chr(34), "")
                        temp = Replace(temp, "<CHAPTER cnumber=", "")
                        temp = Replace(temp, ">", "")
                        theText = Trim(temp)
                    End If
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace & ":" & ex.StackTrace)
                End Try

                ' For '<VERS vnumber="5">text</VERS>', the quotes and the opening tag are removed,
                ' giving "5>text</VERS>". vnumber then becomes "5" and the rest becomes "text".
                ' Quotes are also removed from any word tag on the same line, which the Strong
                ' parsing below allows for.
                If InStr(contenus_Fichier, "<VERS vnumber=") <> 0 Then
                    Try
                        contenus_Fichier = Trim(contenus_Fichier)
                        contenus_Fichier = Replace(contenus_Fichier, Chr(34), "")
                        contenus_Fichier = Replace(contenus_Fichier, "<VERS vnumber=", "")
                        vnumber = Mid(contenus_Fichier, 1, InStr(contenus_Fichier, ">") - 1)
                        contenus_Fichier = Replace(contenus_Fichier, "</VERS>", "")

                        '5>le lord, je cherche toujours à me rappeler devant toi, afin que tu sois sauvé. Amen.</VERS></CHAPTER>
                        contenus_Fichier = Mid(contenus_Fichier, InStr(contenus_Fichier, ">") + 1, contenus_Fichier.Length)
                        If bName = "" Then
                            bName = ""
                        End If
                    Catch ex As Exception
                        BP_Log(ex.Message & ex.StackTrace & ":" & ex.StackTrace)
                    End Try
                End If
                ' strong is the value after the first "=" up to the next space, so str="G1161"
                ' gives G1161 whether or not the quotes were already removed. If no space follows,
                ' Mid fails and "-%-" marks the word. Lines without a complete word tag get "G0".
                If (InStr(contenus_Fichier, "<gr str=") <> 0 And InStr(contenus_Fichier, "</gr>") <> 0) Then
                    Try
                        strong = Mid(contenus_Fichier, InStr(contenus_Fichier, "=") + 1, contenus_Fichier.Length)
                        strong = Replace(strong, Chr(34), "")
                        strong = Mid(strong, 1, InStr(strong, " ") - 1)
                    Catch ex As Exception
                        strong = "-%-"
                        BP_Log(ex.Message & ex.StackTrace & ":" & ex.StackTrace)
                    End Try
                Else
                    strong = "G0"
                End If
                Try
                    ''mtag.grat="N-" rmac="N-NSF"
                    contenus_Fichier = Mid(contenus_Fichier, InStr(contenus_Fichier, "rmac") + 1)
                    Dim ch1 As String = Mid(contenus_Fichier, InStr(contenus_Fichier, Chr(34)) + 1, contenus_Fichier.Length)
                    contenus_Fichier = Mid(contenus_Fichier, InStr(contenus_Fichier, ">") + 1, contenus_Fichier.Length)

                    '<VERS vnumber="1"><gr str="G1161" mtag.grat="CONJ" rmac="CONJ">MΕN-</gr>
                    mot = Trim(Mid(contenus_Fichier, 1, InStr(contenus_Fichier, "<") - 1)) & "_" & strong
                Catch ex As Exception
                End Try

                ' vnumber and theText keep their last values across lines, so a word line with no
                ' verse tag is filed under the most recent chapter and verse, for example "Gen 1:1
                ' = ".
                line1 = bName & " " & theText & ":" & vnumber & " = "

                If mot <> "" And bName <> "" Then
                    ' The key is searched in the whole accumulated result, and a found key appends
                    ' at the very end of resultat. This joins a verse's words only because they
                    ' arrive consecutively, for example "Gen 1:1 = a_G1 | b_G2".
                    If InStr(resultat, line1) = 0 Then
                        resultat = resultat & vbCrLf & line1 & mot
                    Else
                        'A ajouter avec l'autre mot avec un separateur
                        resultat = resultat & " | " & mot
                    End If
                End If

                ' Clearing strong and mot on every line stops a line without a word tag from
                ' reusing the previous word.
                strong = ""
                mot = ""
            End While
        Catch ex As Exception
            ' contenus_Fichier_orig holds the trimmed line before it was cut up, so the message
            ' shows the line as it was read.
            MessageBox.Show("Une erreur est survenue : " & contenus_Fichier_orig.ToString())
            Exit Sub
        Finally
            chaine_deCaracteres.Close()
            ' Finally also runs after the Catch, so the result is saved once in both cases.
            EmplacementDuFichier(23, path)
            EnregistreCeDocument(resultat, path) 'crée le document avec uniquement le contenu
        End Try

        ' This message appears only when the loop ends without an exception, because the Catch
        ' leaves the handler.
        MessageBox.Show("Terminé")
    End Sub


    Private Sub ConcepteurDeBaseDeDonnéesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConcepteurDeBaseDeDonnéesToolStripMenuItem1.Click
        '======================================================================
        'BDD
        '======================================================================
        frmConcepteurDB.ShowDialog()
    End Sub

    Private Sub ConvertirUnModuleUnboundToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertirUnModuleUnboundToolStripMenuItem1.Click
        '===================================================================================
        'REMPLACE LES ABRÉV EN AJOUTANT UN FORMATAGE A LA UNIVERSALIS
        'VERSION : UNICODE
        'SUPPRIME LES CHIFFRES ENTRE PARENTHÈSES
        '===================================================================================
        MessageBox.Show("Cet outil permet de convertir les modules du site The Unbound Bible. Sélectionnez un fichier, au format texte Unicode. Ce fichier sera converti, puis écrasé (même nom, même emplacement).", "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Dim ofd As New OpenFileDialog
        ofd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ofd.Filter = "Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        ofd.ShowDialog()
        If ofd.FileName = "" Then
            Exit Sub
        End If
        Info.Text = "Conversion initiée..."
        Dim iStreamR As New StreamReader(ofd.FileName)
        Dim chaineStreamR As String = ""
        Dim chaine As String = ""
        Dim lAbrev As String = ""
        Dim lAbrevStd As String = ""
        Dim lChap As String = ""
        Dim lVers As String = ""
        While iStreamR.Peek <> -1
            chaineStreamR = iStreamR.ReadLine
            ' Only lines that contain a tab and no "#" are rebuilt. All other lines are copied
            ' unchanged.
            If InStr(chaineStreamR, vbTab) <> 0 And InStr(chaineStreamR, "#") = 0 Then
                lAbrev = Mid(chaineStreamR, 1, InStr(chaineStreamR, vbTab) - 1)
                ' lAbrev as it stands after these two calls is the book code that starts the
                ' output line.
                AbrevUnboundToAbrevClassique(lAbrev, lAbrevStd)
                DecodeAbrev(lAbrevStd, lAbrev)
                chaineStreamR = chaineStreamR
                ' For "AB\t3\t16\tText", lChap becomes "3", the next two cuts drop the first two
                ' fields, lVers becomes "16", and the text is "Text". A line with fewer than three
                ' tabs gives Mid a negative length. Nothing here catches that, so the handler
                ' stops and the file is not rewritten.
                lChap = Mid(chaineStreamR, InStr(chaineStreamR, vbTab) + 1, chaineStreamR.Length)
                lChap = Mid(lChap, 1, InStr(lChap, vbTab) - 1)
                lChap = lChap
                chaineStreamR = Mid(chaineStreamR, InStr(chaineStreamR, vbTab) + 1, chaineStreamR.Length)
                chaineStreamR = Mid(chaineStreamR, InStr(chaineStreamR, vbTab) + 1, chaineStreamR.Length)
                lVers = Mid(chaineStreamR, 1, InStr(chaineStreamR, vbTab) - 1)
                chaineStreamR = Mid(chaineStreamR, InStr(chaineStreamR, vbTab) + 1, chaineStreamR.Length)
                ' A tab still present means an extra field before the text. SuppressionChiffres
                ' runs on it and the remaining tabs are removed.
                If InStr(chaineStreamR, vbTab) <> 0 Then
                    SuppressionChiffres(chaineStreamR)
                    chaineStreamR = Replace(chaineStreamR, vbTab, "")
                End If
                ' Each rebuilt line reads "code chap:verse text", and the output begins with an
                ' empty line because every entry is preceded by a break.
                chaine &= vbCrLf & lAbrev & " " & lChap & ":" & lVers & " " & chaineStreamR
            Else
                chaine &= vbCrLf & chaineStreamR
            End If
        End While
        iStreamR.Close()
        ' The reader was closed just above, which lets the original file be overwritten in place
        ' with the converted text.
        EnregistreCeDocument(chaine, ofd.FileName)
        MessageBox.Show("La conversion est terminée. Le fichier a été remplacé.", "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Info.Text = "Conversion terminée."
    End Sub

    Private Sub ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertirUnModuleBetaCodeEnUnicodeToolStripMenuItem1.Click
        Dim fichierCreeAvecSucces As String = ""
        Dim ofd As New OpenFileDialog
        ofd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ofd.Filter = "Fichiers BIble Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        ' As in the titles tool, this replaces the MyDocuments folder with the modules folder.
        ofd.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"
        ofd.ShowDialog()
        If ofd.FileName = "" Then
            Exit Sub
        End If
        Dim temp As String = "" 'variable dans laquelle le texte sera lu
        Dim versets_Stream_Texte As String = "" 'va servir à stocker le numéro de chapitre tel qu'il apparait 
        Dim temp_read_Verset_end As String = "" 'va servir à stocker le verset avant la conversion
        Dim resultat As String = ""
        Dim nomLivreAndChapter As String = "" 'Premiers 3 caractères : abréviation du livre
        Dim sr As New StreamReader(ofd.FileName)
        Info.Text = "Convesion en cours..."
        Refresh()
        'début de la boucle while
        While sr.Peek <> -1
            temp = sr.ReadLine
            ' The first three characters are taken as the book code, and the reference is rebuilt
            ' around the converted text.
            nomLivreAndChapter = Mid(temp, 1, 3)
            temp = Mid(temp, 4)
            temp = Trim(temp)
            versets_Stream_Texte = ""
            temp_read_Verset_end = ""
            Try
                'pour ne pas récupérer des termes inutile entre le verset et le texte
                'on récupère ici le numéro de chapitre, tel quel.
                versets_Stream_Texte = Mid(temp, 1, InStr(temp, ":") - 1)
                temp = Mid(temp, InStr(temp, ":") + 1)
                'récupère le verset seul ici
                temp_read_Verset_end = Mid(temp, 1, InStr(temp, " ") - 1)
                temp = Mid(temp, InStr(temp, " ") + 1) 'le texte finit donc, ici, par recevoir uniquement le texte
            Catch ex As Exception
            End Try
            ' The same variable is passed as both source and destination, and only the text part
            ' goes through the conversion. The book code and numbers are left as read.
            BetaVersUnicodeGrec(temp, temp)
            ' Every input line produces an output line, even one that could not be split, so an
            ' empty line comes out as " : ".
            resultat = resultat & vbCrLf & nomLivreAndChapter & " " & versets_Stream_Texte & ":" & temp_read_Verset_end & " " & temp
        End While
        sr.Close()
        EmplacementDuFichier(23, fichierCreeAvecSucces)
        EnregistreCeDocument(resultat, fichierCreeAvecSucces)

        MessageBox.Show("Terminé.")
        ' The saved file is then opened with the program associated with its type.
        Process.Start(fichierCreeAvecSucces)
        Info.Text = "Conversion terminée."
        Refresh()
    End Sub
End Class
