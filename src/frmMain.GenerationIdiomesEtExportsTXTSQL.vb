' Menu handlers on the main form that turn Bible text files into derived outputs: reference lists
' on the clipboard, a tab-separated table, a SQL script built from a template, and a
' theme-to-reference list. Input comes from a file picked in an OpenFileDialog or from a path that
' EmplacementDuFichier fills in from a numeric key. Each handler reads its file line by line and
' builds one growing string before copying it to the clipboard or writing it with
' EnregistreCeDocument. Verse lines are parsed at fixed positions: a three-letter book
' abbreviation, a space at position 4, then chapter:verse and the text. The Info label reports
' progress.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub GénérerLesExpressionsIdiomatiquesGrecquesOuHébraïquesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GénérerLesExpressionsIdiomatiquesGrecquesOuHébraïquesToolStripMenuItem.Click
        ' Everything after the next line runs only while the form is hidden; when it is visible,
        ' the handler stops after this call.
        Creer_ListeVersets_Babut_ExpressionsIdiomatiques()


        If Me.Visible = True Then Exit Sub

        'Création du tableau de corrélation
        '++++++++++++++++++++++++++++++++++

        On Error Resume Next
        Dim OuvrirCeFichier As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "tools\index.txt")
        Info.Text = ("Conversion initiée...")

        ' This reader on index.txt stays open through the three passes below and is read only in
        ' the HTML step further down.
        Dim S_ As IO.StreamReader = New IO.StreamReader(OuvrirCeFichier)
        Dim LaLigneCourante As Integer = 0
        Dim PosDeuxPoints As Integer = 0
        Dim PosMoinsUn As Integer = 0


        OuvrirCeFichier = IO.Path.Combine(My.Application.Info.DirectoryPath, "modules\[OTP] Old Testament Greek Pseudepigrapha\opg_beta.txt")

        Dim S As IO.StreamReader = New IO.StreamReader(OuvrirCeFichier)
        Dim Ligne As String = ""
        Dim texteAAfficher As String = ""

        Do While S.Peek <> -1
            Ligne = S.ReadLine()
            LaLigneCourante += 1
            ' Crochet is the line up to the first space after the first colon. For example, "Gen
            ' 1:1 xyz" gives colon 6, space 8 and Crochet "Gen 1:1 ". The rest is then taken from
            ' position 8, so it starts with that space.
            PosDeuxPoints = InStr(Ligne, ":")
            PosMoinsUn = InStr(PosDeuxPoints, Ligne, " ")
            Dim Crochet As String = ""
            Crochet = Mid(Ligne, 1, PosMoinsUn)

            Ligne = Mid(Ligne, Crochet.Length, Ligne.Length)

            ' Only the part after the reference goes through the accent removal and the Beta Code
            ' to Unicode conversion; the reference prefix is added back unchanged afterwards.
            EnleverAccentsGrec_BetaCode(Ligne)
            BetaVersUnicodeGrec(Ligne, Ligne)

            Ligne = Crochet & Ligne
            texteAAfficher = texteAAfficher & vbCrLf & Ligne
        Loop
        S.Close()

        ' texteAAfficher is never reset between passes, so each clipboard copy holds everything
        ' gathered so far.
        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(texteAAfficher)


        EmplacementDuFichier(514, OuvrirCeFichier) ' L'Aquilée. La Peshitta 2012 s'y trouve
        Dim S2 As IO.StreamReader = New IO.StreamReader(OuvrirCeFichier)

        Do While S2.Peek <> -1
            Ligne = S2.ReadLine()
            LaLigneCourante += 1
            ' Only the reference is kept: the text up to the first space after the colon, trimmed
            ' and cut before any "[". For example, "Mat 5:3[x] text" gives "Mat 5:3". A line is
            ' added only if a colon remains.
            PosDeuxPoints = InStr(Ligne, ":")
            PosMoinsUn = InStr(PosDeuxPoints, Ligne, " ")

            Ligne = Mid(Ligne, 1, PosMoinsUn)
            Ligne = Trim(Ligne)

            If InStr(Ligne, "[") <> 0 Then
                Ligne = Mid(Ligne, 1, InStr(Ligne, "[") - 1)
            End If
            If Ligne <> "" And InStr(Ligne, ":") <> 0 Then texteAAfficher = texteAAfficher & vbCrLf & Trim(Ligne)


        Loop
        S2.Close()
        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(texteAAfficher)
        ' Pour le Sht
        '++++++++++++

        OuvrirCeFichier = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "modules\[SHT] Shem Tob\SHT.bpf")
        Dim tampon As IO.StreamReader = New IO.StreamReader(OuvrirCeFichier)
        Dim chapitre As String = ""
        Dim verset As String = ""

        ' A "Chapter" line sets the chapter for the lines that follow. A line with "]" gives the
        ' verse from position 2 up to the bracket: "[12] text" gives "12]", and then "12". The
        ' book is always written as "Mat".
        Do While tampon.Peek <> -1
            Ligne = tampon.ReadLine
            If InStr(Ligne, "Chapter") <> 0 Then
                chapitre = Replace(Ligne, "Chapter", "")
            End If
            If InStr(Ligne, "]") <> 0 Then
                verset = Mid(Ligne, 2, InStr(Ligne, "]") - 1)
                verset = Replace(verset, "]", "")
                SuppressionChiffres(Ligne)
                Ligne = Replace(Ligne, "]", "")
                Ligne = Replace(Ligne, "[", "")
                texteAAfficher = texteAAfficher & vbCrLf & "Mat " & Trim(chapitre) & ":" & verset & " " & Ligne
            End If
        Loop
        tampon.Close()
        System.Windows.Forms.Clipboard.Clear()
        System.Windows.Forms.Clipboard.SetText(texteAAfficher)

        ' The HTML step below runs only when all three passes produced no text.
        If texteAAfficher <> "" Then Exit Sub
        'Creer une page html
        '+++++++++++++++++++

        Dim contenuFichier2 As String = S_.ReadToEnd
        S_.Close()
        Dim ligneFichier2() As String
        Dim NumLigne2 As Integer
        Dim TexteChaqueLigne2 As String = ""
        Dim Numero As String = ""
        Dim Signet As String = ""
        Dim Texte_VerseID As String = ""
        Dim texteChaqueVerset2 As String = ""

        ' Each anchor is moved onto its own line before splitting on CR; the LF of each CRLF stays
        ' at the start of the next piece.
        contenuFichier2 = Replace(contenuFichier2, "<a href", vbCrLf & "<a href")
        contenuFichier2 = Replace(contenuFichier2, "</A>&#160;&#160;", "")
        ligneFichier2 = Split(contenuFichier2, vbCr)

        For NumLigne2 = LBound(ligneFichier2) To UBound(ligneFichier2)
            TexteChaqueLigne2 = ligneFichier2(NumLigne2)

            ' A "bbook" line sets Signet, the book name, which is the text between the first ">"
            ' and the next "<".
            If InStr(TexteChaqueLigne2, "bbook") <> 0 Then
                Signet = (Mid(TexteChaqueLigne2, InStr(TexteChaqueLigne2, ">") + 1, TexteChaqueLigne2.Length))
                Signet = (Mid(Signet, 1, InStr(Signet, "<") - 1))
            End If

            If InStr(TexteChaqueLigne2, "#") <> 0 Then
                ' Numero is the href value: it starts 6 characters after "href", which skips
                ' href=" , and ends at the closing quote. For example, Signet "Genèse" and an
                ' anchor with href "b01.htm#1" and label "1:1" give the row "Genèse
                ' 1:1;b01.htm#1".
                Numero = (Mid(TexteChaqueLigne2, InStr(TexteChaqueLigne2, "href") + 6, TexteChaqueLigne2.Length))
                Numero = (Mid(Numero, 1, InStr(Numero, Chr(34)) - 1))
                Texte_VerseID = (Mid(TexteChaqueLigne2, InStr(TexteChaqueLigne2, ">") + 1, TexteChaqueLigne2.Length))
                Texte_VerseID = Trim(Signet) & " " & Mid(Texte_VerseID, 1, InStr(Texte_VerseID, "<") - 1)
                contenuFichier2 = (Mid(Numero, 1, InStr(Numero, "#") - 1))
                texteChaqueVerset2 = Texte_VerseID & ";" & Numero
                texteAAfficher = texteAAfficher & vbCrLf & texteChaqueVerset2

            End If
        Next
        texteAAfficher = Replace(texteAAfficher, "</A> </p>", "")

        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(texteAAfficher)

        MessageBox.Show("Fini")
        ' The result is saved to the path given by key 23 and then opened with the program the
        ' system associates with that file.
        EmplacementDuFichier(23, OuvrirCeFichier)
        EnregistreCeDocument(texteAAfficher, OuvrirCeFichier)
        Process.Start(OuvrirCeFichier)


        Dim EncorUn2 As String = ("")
        If EncorUn2 = "" Then Exit Sub
        S_.Close()


        EmplacementDuFichier(23, OuvrirCeFichier)
        EnregistreCeDocument(texteAAfficher, OuvrirCeFichier)



        Process.Start(OuvrirCeFichier)


        MessageBox.Show("Conversion terminée.", "Terminé", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Info.Text = ("Conversion terminée : fichier enregistré dans tmp > tmp.bpf")

        Process.Start(OuvrirCeFichier)

    End Sub

    Private Sub OuvrirDonnéesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OuvrirDonnéesToolStripMenuItem1.Click
        ' With the VB default form instance, using frmDonnees after Dispose creates a new
        ' instance, so the data form is shown fresh each time.
        frmDonnees.Close()
        frmDonnees.Dispose()
        frmDonnees.Show()

    End Sub


    Private Sub CréerUnFichierTamponDeRéférencesrefsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CréerUnFichierTamponDeRéférencesrefsToolStripMenuItem.Click
        Dim fichierOuvert As OpenFileDialog = New OpenFileDialog()
        fichierOuvert.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        fichierOuvert.Filter = "Fichiers Bible Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        ' This overrides the Documents folder set two lines above, so the dialog opens in the
        ' modules folder.
        fichierOuvert.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"
        fichierOuvert.ShowDialog()

        ' FileName stays empty when the dialog is cancelled.
        If fichierOuvert.FileName = "" Then Exit Sub
        Info.Text = ("Conversion initiée...")

        Dim Texte As String = ""
        Dim S_ As IO.StreamReader = New IO.StreamReader(fichierOuvert.FileName)
        Dim strLigne As String = ""
        Dim Doublon As String = ""
        Dim PosDeuxPoints As Integer = 0
        Dim PosMoinsUn As Integer = 0
        Dim Comp2 As String = ""

        Do While S_.Peek <> -1
            strLigne = S_.ReadLine()
            ' Each line keeps only the text up to the first space after the colon. For example,
            ' "Gen 1:1 Au commencement" gives "Gen 1:1". It is kept only if its 4th character is a
            ' space and its last character is a digit. A line without a colon is cut at its first
            ' space, for example "Gen", and is then dropped.
            PosDeuxPoints = InStr(strLigne, ":")
            PosMoinsUn = InStr(PosDeuxPoints + 1, strLigne, " ")
            strLigne = Mid(strLigne, 1, PosMoinsUn)
            strLigne = Trim(strLigne)
            Comp2 = Mid(strLigne, 4, 1)

            If Mid(strLigne, 4, 1) = " " And IsNumeric(Microsoft.VisualBasic.Strings.Right(strLigne, 1)) = True Then
                Texte = Texte & vbNewLine & Trim(strLigne)

            End If
            Doublon = ""


        Loop
        S_.Close()
        ' SetText does not accept an empty string, so it is called only when a line matched.
        If Texte <> "" Then Clipboard.SetText(Texte)

        MessageBox.Show("Fini : résultats copiés dans le Presse Papier", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Info.Text = ("")
        Me.Refresh()


    End Sub

    Private Sub ConvertirUneVersionEnTXTTabuléToolStripMenuItem1_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
            ) Handles ConvertirUneVersionEnTXTTabuléToolStripMenuItem1.Click
        Dim fichierOuvert As OpenFileDialog = New OpenFileDialog()
        fichierOuvert.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        fichierOuvert.Filter = _
            "Fichiers Bible Parser (*.bpf)|*bpf|" & _
            "Fichiers texte (*.txt)|*.txt|" & _
            "Tous les fichiers (*.*)|*.*"
        fichierOuvert.ShowDialog()

        If fichierOuvert.FileName = "" Then Exit Sub
        Info.Text = ("Conversion initiée...")
        Me.Refresh()

        Dim OuvrirCeFichier As String = ""
        Dim S_ As IO.StreamReader = Nothing
        Dim ligneFichier As String = ""
        Dim TexteCorps As String = ""
        Dim Texte_Corpus As String = ""
        Dim txtAbrev As String = ""
        Dim txtChapitre As String = ""
        Dim txtVerset As String = ""

        Try

            Dim Index As Integer = 0
            Dim Id As String = ""

            S_ = New IO.StreamReader(fichierOuvert.FileName)

            'Boucle qui balaye tout le fichier afin d'extraire les données
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

            Do While S_.Peek <> -1
                ' A line with no colon, or with no space after the verse number, makes Mid receive
                ' a length of -1 and throw; the Catch then skips only that line.
                Try
                    ligneFichier = S_.ReadLine()

                    If ligneFichier = "" Then Continue Do
                    ' Blank lines, lines starting with "#", and lines whose 4th character is not a
                    ' space are not verses and are skipped.
                    If Mid(ligneFichier, 1, 1) = "#" Or Mid(ligneFichier, 4, 1) <> " " Then Continue Do

                    ' Trace for "Gen 1:1 Au commencement": the abbreviation is "Gen", the chapter
                    ' is " 1" (trimmed later), the text after the colon is "1 Au commencement",
                    ' the verse is "1" and the passage is "Au commencement".
                    txtAbrev = Mid(ligneFichier, 1, 3)
                    ligneFichier = Mid(ligneFichier, 4, ligneFichier.Length)
                    txtChapitre = Mid(ligneFichier, 1, InStr(ligneFichier, ":") - 1)
                    ligneFichier = Trim(ligneFichier)
                    ligneFichier = Mid(ligneFichier, InStr(ligneFichier, ":") + 1, ligneFichier.Length)
                    ligneFichier = Trim(ligneFichier)
                    txtVerset = Mid(ligneFichier, 1, InStr(ligneFichier, " ") - 1)
                    ligneFichier = Mid(ligneFichier, InStr(ligneFichier, " ") + 1, ligneFichier.Length)
                Catch ex As Exception
                    Continue Do
                End Try


                'Crée un identifiant unique, lui même composé du numéro de version et du livre.
                Index += 1
                Id = Index.ToString
                ' Double quotes in the passage become single quotes.
                ligneFichier = Replace(ligneFichier, Chr(34), "'")
                ' Corps keeps the abbreviation as read, and it is used in the Reference column.
                ' txtAbrev is emptied before DecodeAbrev, so the Livre column takes whatever
                ' txtAbrev holds after that call.
                Dim Corps As String = txtAbrev
                txtAbrev = ""
                DecodeAbrev(txtAbrev, Corps)
                Dim Appartenance As String = ""
                NatureDuCorpus(txtAbrev, Appartenance)
                ' A corpus value equal to the book value is treated as no corpus.
                If Appartenance = txtAbrev Then Appartenance = ""

                'N'affiche pas d'abréviation vides. En gros, ça permet d'ouvrir les fichiers qui on n'ont pas
                If Appartenance <> "" Then
                    TexteCorps = Id & vbTab & Trim(Corps) & " " & Trim(txtChapitre) & ":" & Trim(txtVerset) & vbTab & Trim(txtAbrev) & vbTab & Trim(txtChapitre) & vbTab & Trim(txtVerset) & vbTab & Appartenance & vbTab & ligneFichier

                Else : TexteCorps = Id & vbTab & Trim(Corps) & " " & Trim(txtChapitre) & ":" & Trim(txtVerset) & vbTab & Trim(txtAbrev) & vbTab & Trim(txtChapitre) & vbTab & Trim(txtVerset) & vbTab _
                    & vbTab & ligneFichier
                End If

                TexteCorps = Replace(TexteCorps, "s@", "j@")

                'Ajoute le texte de chaque Verset
                Texte_Corpus = Texte_Corpus & TexteCorps & vbCrLf
                TexteCorps = ""
                txtAbrev = ""
                Appartenance = ""
            Loop
            S_.Close()
        Catch ex As Exception
            ' After an error, the rows built so far are still written out below.
            fctGestionDesErreurs.BP_Log("frmMain.ConvertirUneVersionEnTexteTabuleToolStripMenuItem_Click : " & ex.Message & vbCrLf & ex.StackTrace)


        End Try
        Dim Titre As String = ""
        ' Titre is the file name without its last extension. For example, "C:\m\LSG.bpf" reversed
        ' is "fpb.GSL\m\:C". Cutting at the first separator gives "fpb.GSL", cutting after the
        ' first "." gives "GSL", and reversing again gives "LSG". A name without a dot is kept
        ' whole.
        Titre = StrReverse(fichierOuvert.FileName)
        Titre = Mid(Titre, 1, InStr(Titre, IO.Path.DirectorySeparatorChar) - 1)
        Dim Texte As String = Titre
        Texte = Mid(Texte, InStr(Texte, ".") + 1, Texte.Length)
        Titre = StrReverse(Texte)
        ' The output uses CR-only line endings, like the header added below.
        Texte_Corpus = Replace(Texte_Corpus, vbCrLf, vbCr)
        Texte_Corpus = Replace(Texte_Corpus, "s@", "j@")
        ' "^" in the text becomes "=".
        Texte_Corpus = Replace(Texte_Corpus, "^", "=")


        OuvrirCeFichier = My.Application.Info.DirectoryPath & "\tools\sql\" & Titre & ".txt"
        Texte_Corpus = "VerseID" & vbTab & "Reference" & vbTab & "Livre" & vbTab & "Chapitre" & vbTab & "Verset" & vbTab & "Corpus" & vbTab & "Passage" & vbCr & Texte_Corpus
        EnregistreCeDocument(Texte_Corpus, OuvrirCeFichier)

        MessageBox.Show("La conversion a réussi." & vbCrLf & "Fichier créé : " & My.Application.Info.DirectoryPath & "\tools\sql\" & Titre & ".txt" _
            , "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Info.Text = ("Processus terminé correctement.")
        Me.Refresh()


    End Sub

    Private Sub ConvertirUneVersionEnSQLToolStripMenuItem1_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
            ) Handles ConvertirUneVersionEnSQLToolStripMenuItem1.Click
        Dim fichierOuvert As OpenFileDialog = New OpenFileDialog()
        fichierOuvert.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        fichierOuvert.Filter = _
            "Fichiers Bible Parser (*.bpf)|*bpf|" & _
            "Fichiers texte (*.txt)|*.txt|" & _
            "Tous les fichiers (*.*)|*.*"
        fichierOuvert.ShowDialog()

        If fichierOuvert.FileName = "" Then Exit Sub
        Info.Text = ("Conversion initiée...")
        Me.Refresh()

        Dim ouvrirCeFichier As String = ""
        Dim S_ As IO.StreamReader = Nothing
        Dim ContenuFichierModèle As String = ""
        Dim ligneFichier As String = ""
        Dim Texte_Corpus As String = ""
        Dim Texte_Corpus_A As String = ""
        Dim txtChapitre As String = ""
        Dim txtVerset As String = ""
        Dim txtAbrevComplet As String = ""

        ' The template found from key 616 must contain @@VERSION@@ and @@CORPS_VERSION@@; they are
        ' filled in further down.
        EmplacementDuFichier(616, ouvrirCeFichier)
        S_ = New IO.StreamReader(ouvrirCeFichier)
        ContenuFichierModèle = S_.ReadToEnd
        S_.Close()
        Dim ID As Integer = 0
        S_ = New IO.StreamReader(fichierOuvert.FileName)

        ' Any error from here on jumps straight to L1 and only the rows already built are saved.
        ' Lines without a colon, or with nothing after the verse number, are skipped, as in the
        ' tab-separated converter.
        On Error GoTo L1
        Do While S_.Peek <> -1
            ligneFichier = S_.ReadLine()

            ' Lines shorter than 3 characters are dropped before Mid and the position checks.
            If ligneFichier.Length < 3 Then Continue Do
            If ligneFichier = "" Then Continue Do
            If Mid(ligneFichier, 1, 1) = "#" Or Mid(ligneFichier, 4, 1) <> " " Then Continue Do

            txtAbrevComplet = Mid(ligneFichier, 1, 3)
            ligneFichier = Mid(ligneFichier, 4, ligneFichier.Length)
            If InStr(ligneFichier, ":") = 0 Then Continue Do
            txtChapitre = Mid(ligneFichier, 1, InStr(ligneFichier, ":") - 1)

            ligneFichier = Trim(ligneFichier)

            If ligneFichier.Length < 3 Then Continue Do
            ligneFichier = Mid(ligneFichier, InStr(ligneFichier, ":") + 1, ligneFichier.Length)
            ligneFichier = Trim(ligneFichier)
            If ligneFichier.Length < 3 Then Continue Do
            ' If nothing follows the verse number, there is no space, and the line is skipped.
            If InStr(ligneFichier, " ") = 0 Then Continue Do
            txtVerset = Mid(ligneFichier, 1, InStr(ligneFichier, " ") - 1)

            ligneFichier = Mid(ligneFichier, InStr(ligneFichier, " ") + 1, ligneFichier.Length)

            ' Apostrophes become backticks, so the passage cannot close the single-quoted SQL
            ' string around it.
            ligneFichier = Replace(ligneFichier, "'", "`")


            ID = ID + 1
            Dim s2 As String = ID.ToString

            ' Example row for ID 1 and "Gen 1:1 Au commencement": " ('1','Gen 1:1','Gen',1,1,'Au
            ' commencement'),". The chapter and verse are written without quotes, as numbers.
            Texte_Corpus_A = " ('" & ID.ToString() _
            & "','" & Trim(txtAbrevComplet) & " " & Trim(txtChapitre) & ":" & Trim(txtVerset) & "','" & Trim(txtAbrevComplet) & "'" _
            & "," & Trim(txtChapitre) & "," & Trim(txtVerset) & ",'" & ligneFichier & "'),"

            Texte_Corpus = Texte_Corpus & Texte_Corpus_A & vbCrLf

            Texte_Corpus_A = ""
        Loop
' Reached both after the last line and on any error in the loop.
L1:
        S_.Close()
        If Texte_Corpus = "" Then
            Info.Text = ("Aucun verset valide trouvé.")
            Exit Sub
        End If
        ' Each row ends with "," and CRLF; removing the last 3 characters drops the final comma
        ' and line break, and ";" then ends the statement.
        Texte_Corpus = Mid(Texte_Corpus, 1, Texte_Corpus.Length - 3)
        Texte_Corpus = Texte_Corpus & ";"


        Dim Titre As String = ""
        Titre = StrReverse(fichierOuvert.FileName)
        Titre = Mid(Titre, 1, InStr(Titre, IO.Path.DirectorySeparatorChar) - 1)
        Dim Texte As String = Titre
        Texte = Mid(Texte, InStr(Texte, ".") + 1, Texte.Length)
        Titre = StrReverse(Texte)


        ContenuFichierModèle = Replace(ContenuFichierModèle, "@@VERSION@@", Titre)
        ContenuFichierModèle = Replace(ContenuFichierModèle, "@@CORPS_VERSION@@", Texte_Corpus)
        ' The finished script uses CR-only line endings, like the tab-separated output.
        ContenuFichierModèle = Replace(ContenuFichierModèle, vbCrLf, vbCr)


        ' The script is written to tools\sql under the input file's name with a .sql extension.
        ouvrirCeFichier = IO.Path.Combine(My.Application.Info.DirectoryPath, "tools\sql\" & Titre & ".sql")
        EnregistreCeDocument(ContenuFichierModèle, ouvrirCeFichier)

        MessageBox.Show("La conversion a réussi." & vbCrLf & "Fichier créé : " & My.Application.Info.DirectoryPath & "\tools\sql\" & Titre & ".sql" _
            , "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Info.Text = ("Processus terminé correctement.")
        Me.Refresh()
    End Sub

    Private Sub CréerFichierRéférencesRegExThèmesBibliquesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CréerFichierRéférencesRegExThèmesBibliquesToolStripMenuItem.Click


        Dim tout As String = ""
        Dim tout2 As String = ""
        Dim titre As String = ""
        Dim refs As String = ""
        Dim section As String = ""


        Dim emplacement As String = ""
        ' The source file is found from key 964.
        EmplacementDuFichier(964, emplacement)

        Dim taLigne() As String
        Try
            Dim ss As New IO.StreamReader(emplacement)
            tout = ss.ReadToEnd
            ss.Close()

            Dim separateur As String = "#*LSG_"

            ' A line break is put before each "#*LSG_" marker, so after the split on LF each piece
            ' begins with at most one marker.
            tout = Replace(tout, separateur, vbLf & separateur)

            taLigne = tout.Split(Chr(10))
            tout = ""


            For i As Integer = LBound(taLigne) To UBound(taLigne)
                tout = taLigne(i)

                ' Heading lines (h1, h2, h3 or title) replace section with their text, tags
                ' removed. The last heading seen before a marker is the one paired with it.
                If InStr(tout, "<data><h1>") <> 0 Then
                    section = tout
                    section = Replace(section, "<data><h1>", "")
                    section = Replace(section, "</h1>", "")
                    section = Replace(section, vbCr, "")
                End If

                If InStr(tout, "<data><h2>") <> 0 Then
                    section = tout
                    section = Replace(section, "<data><h2>", "")
                    section = Replace(section, "</h2>", "")
                    section = Replace(section, vbCr, "")
                End If

                If InStr(tout, "<data><h3>") <> 0 Then
                    section = tout
                    section = Replace(section, "<data><h3>", "")
                    section = Replace(section, "</h3>", "")
                    section = Replace(section, vbCr, "")
                End If

                If InStr(tout, "<title>") <> 0 Then
                    section = tout
                    section = Replace(section, "<title>", "")
                    section = Replace(section, "</title>", "")
                    section = Replace(section, vbCr, "")
                End If




                If InStr(tout, separateur) <> 0 Then

                    ' The reference is the text after the marker's "_" up to ">", with quotes and
                    ' any trailing "-" removed. For example, a marker followed by Jn3:16, a
                    ' closing quote and ">" gives "Jn3:16", written as "<br />section|Jn3:16".
                    tout = Mid(tout, InStr(tout, "_") + 1)
                    ' A marker with no ">" after it gives no reference and is skipped.
                    If InStr(tout, ">") = 0 Then Continue For
                    tout = Mid(tout, 1, InStr(tout, ">") - 1)
                    tout = Replace(tout, Chr(34), "")
                    If Microsoft.VisualBasic.Strings.Right(tout, 1) = "-" Then tout = Mid(tout, 1, tout.Length - 1)

                    titre = section & "|" & tout
                    section = Replace(section,
                                     vbCr, "")
                    tout2 = tout2 & vbCrLf & "<br />" & titre

                End If
            Next

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.CréerFichierRéférencesRegExThèmesBibliquesToolStripMenuItem_Click : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        Clipboard.Clear()
        ' As in the reference list handler, the clipboard is set only when some text was found.
        If tout2 <> "" Then Clipboard.SetText(tout2)
        MsgBox("Fini")
        refs = tout2


    End Sub


End Class
