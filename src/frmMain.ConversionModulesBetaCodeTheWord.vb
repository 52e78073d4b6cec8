' Adds menu handlers to the main form that turn Bible module text files into "Book chapter:verse
' text" lines, one verse per line. The first two handlers have the same body. Each reads a
' line-based module, sends each verse's text to the Greek or Hebrew routine in
' fctNavigationGenerale, and saves the result through that same helper. A third handler parses
' files of "(Book chapter:verse)" header lines, each followed by its verse text, and puts the
' result on the clipboard. A fourth flattens a Zefania XML file tag by tag and overwrites the
' chosen file. Each conversion picks its file with OpenFileDialog, reads it with a StreamReader,
' builds its output in one string where every entry starts with vbCrLf, and reports progress in
' Info; the last two handlers only show frmConcepteurDB.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Conversion des modules"

    ''' <summary>
    ''' Rebuilds each verse line of a module after passing its text through the Greek or Hebrew
    ''' conversion chosen by the user. The body is the same as the next handler's, which is bound to
    ''' its menu item by a Handles clause.
    ''' </summary>
    Private Sub ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs)

        ' ------------------------------------------------------------
        ' La version 4.7 a modifié la structure des fichiers BPF, avec
        ' l'introduction d'un espace facultatif avant le chapitre.
        ' L'algorithme de lecture était basé sur une position
        ' immuable des données (au 4e caractère).
        ' -> Il faut donc avoir des critères plus robustes.
        ' ------------------------------------------------------------

        On Error Resume Next

        Dim monfichier As String = ""

        ' Sélection du fichier BPF

        Dim Choix As New OpenFileDialog
        Choix.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Choix.Filter = "Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        Choix.ShowDialog()

        Info.Text = "Conversion initiée..."

        monfichier = Choix.FileName
        ' The result of ShowDialog is not read, so a cancelled dialog is detected only through its
        ' empty FileName.
        If Choix.FileName = "" Then Exit Sub

        Dim ligne As String = ""
        Dim ligne_scindee As String = ""
        Dim Chapitre As String = ""
        Dim Verset As String = ""
        Dim Contenu As String = ""
        Dim LivreAAdapter As String = ""

        ' Under On Error Resume Next, a file that cannot be opened does not stop the handler: the
        ' failed New leaves mondocument as Nothing, and the check below is what ends the run.
        Dim mondocument As New System.IO.StreamReader(monfichier)
        If mondocument Is Nothing Then Exit Sub

        ' Initialisation de la méthode de conversion

        Dim MonChoix As String
        Dim IsItGreekContent As Boolean = False
        Dim IsItHebraicContent As Boolean = False
        Dim Msg As String = ""
        MonChoix = MessageBox.Show("S'agit-il d'un module grec ?", _
                               "Conversion", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question)
        If MonChoix = MsgBoxResult.Yes Then IsItGreekContent = True
        ' Greek takes precedence: the Hebrew question is asked only after a No, so at most one
        ' conversion routine runs per line.
        If IsItGreekContent = False Then
            Msg = MessageBox.Show("S'agit-il d'un module hébreu ?", _
                               "Conversion", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question)
            If Msg = MsgBoxResult.Yes Then IsItHebraicContent = True
        End If

        Dim MonChoix2 As String
        MonChoix2 = MessageBox.Show("Faut-il combiner transcription/Unicode ?", _
                               "Conversion", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question)

        ' Yes keeps each original line, followed by " # " and the converted text. No rebuilds the
        ' reference and keeps only the converted text.
        Dim ChoixConversion As Boolean = False
        If MonChoix2 = MsgBoxResult.Yes Then ChoixConversion = True

        Dim ligneOrigine As String = ""


        ' Traitement

        While mondocument.Peek <> -1
            '           Lire une ligne
            ligne = mondocument.ReadLine()
            ' Kept whole because ligne is cut down to the verse text below, while the combined
            ' output needs the full source line.
            ligneOrigine = ligne

            ' Recherche nom du livre, du chapitre et du verset (par défaut, présence d'un espace en col 4 - mais les modules Unicode l'ont a la col 5)

            If Mid(ligne, 4, 1) = " " And IsNumeric(Mid(ligne, 5, 1)) And InStr(ligne, ":") <> 0 Then
                ' Reached only when column 4 is a space, column 5 a digit and the line has a colon,
                ' e.g. "Gen 1:1 Au commencement". Blank lines, headers and any other line are left out
                ' of the output.
                ligne_scindee = ligne
                ' The book code is always the first three characters, so a book written with more
                ' or fewer characters fails the test above and is dropped. Example: "Gen 1:1 Au
                ' commencement" gives "Gen", and the trimmed rest "1:1 Au commencement" gives
                ' Chapitre "1", Verset "1" and ligne "Au commencement".
                LivreAAdapter = Mid(ligne_scindee, 1, 3)

                ' Récupérer le numéro de chapitre et de verset

                ligne_scindee = Mid(ligne_scindee, 4)
                ' Trim removes any spaces before the chapter, so the colon search starts at the
                ' chapter digits whether or not the source has an extra space there.
                ligne_scindee = Trim(ligne_scindee)

                Chapitre = Mid(ligne_scindee, 1, InStr(ligne_scindee, ":") - 1)
                ligne_scindee = Mid(ligne_scindee, InStr(ligne_scindee, ":") + 1)

                ' If the verse number has no space after it, InStr gives 0 and Mid raises on
                ' length -1. On Error Resume Next then skips the assignment, so Verset is not
                ' updated for that line.
                Verset = Mid(ligne_scindee, 1, InStr(ligne_scindee, " ") - 1)
                ligne_scindee = Mid(ligne_scindee, InStr(ligne_scindee, " ") + 1)
                ligne = ligne_scindee

                ' Conversion Unicode => Bcode (ou le contraire ...)

                If IsItGreekContent = True Then fctNavigationGenerale.GrecUni_BetaSansAccents(ligne)

                If IsItHebraicContent = True Then
                    fctNavigationGenerale.HebreuUni_BetaSansAccents(ligne)
                    ' Keeps only what precedes the first colon of the Hebrew line. If there is no
                    ' colon, Mid raises and On Error Resume Next leaves ligne unchanged by this
                    ' statement.
                    ligne = Mid(ligne, 1, InStr(ligne, ":") - 1)
                End If

                ' Depose des donnes
                If ChoixConversion = False Then
                    ' Every entry begins with vbCrLf, so Contenu starts with an empty line. The
                    ' reference is written as "Gen 1:1" whatever spacing the source used.
                    Contenu = Contenu & vbCrLf & LivreAAdapter & " " & Chapitre & ":" & Verset & " " & Trim(ligne)
                Else
                    ' Combined form, e.g. "Gen 1:1 Au commencement # " followed by the converted
                    ' text.
                    Contenu = Contenu & vbCrLf & ligneOrigine & " # " & Trim(ligne)
                End If
            End If
        End While

        ' Closed before the save calls, which receive the same monfichier variable that named the
        ' source.
        mondocument.Close()

        ' Enregistrement automatique du fichier BPF

        fctNavigationGenerale.EmplacementDuFichier(23, monfichier)
        ' Writes Contenu under the name held in monfichier after the EmplacementDuFichier call.
        ' Lines that failed the header test add nothing.
        fctNavigationGenerale.EnregistreCeDocument(Contenu, monfichier)
        MessageBox.Show("Conversion terminée.", "Terminé", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Info.Text = "Conversion terminée : fichier enregistré dans tmp > tmp.bpf"


    End Sub

    ''' <summary>
    ''' Same steps as ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem_Click, line for line, so a
    ''' change to the parsing has to be made in both bodies.
    ''' </summary>
    Private Sub ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem1_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ConvertirUnModuleUnicodeEnBetaCodeToolStripMenuItem1.Click

        ' ------------------------------------------------------------
        ' La version 4.7 a modifié la structure des fichiers BPF, avec
        ' l'introduction d'un espace facultatif avant le chapitre.
        ' L'algorithme de lecture était basé sur une position
        ' immuable des données (au 4e caractère).
        ' -> Il faut donc avoir des critères plus robustes.
        ' ------------------------------------------------------------

        On Error Resume Next

        Dim monfichier As String = ""

        ' Sélection du fichier BPF

        Dim Choix As New OpenFileDialog
        Choix.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Choix.Filter = "Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        Choix.ShowDialog()

        Info.Text = "Conversion initiée..."

        monfichier = Choix.FileName
        If Choix.FileName = "" Then Exit Sub

        Dim ligne As String = ""
        Dim ligne_scindee As String = ""
        Dim Chapitre As String = ""
        Dim Verset As String = ""
        Dim Contenu As String = ""
        Dim LivreAAdapter As String = ""

        Dim mondocument As New System.IO.StreamReader(monfichier)
        If mondocument Is Nothing Then Exit Sub

        ' Initialisation de la méthode de conversion

        Dim MonChoix As String
        Dim IsItGreekContent As Boolean = False
        Dim IsItHebraicContent As Boolean = False
        Dim Msg As String = ""
        MonChoix = MessageBox.Show("S'agit-il d'un module grec ?", _
                               "Conversion", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question)
        If MonChoix = MsgBoxResult.Yes Then IsItGreekContent = True
        If IsItGreekContent = False Then
            Msg = MessageBox.Show("S'agit-il d'un module hébreu ?", _
                               "Conversion", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question)
            If Msg = MsgBoxResult.Yes Then IsItHebraicContent = True
        End If

        Dim MonChoix2 As String
        MonChoix2 = MessageBox.Show("Faut-il combiner transcription/Unicode ?", _
                               "Conversion", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question)

        Dim ChoixConversion As Boolean = False
        If MonChoix2 = MsgBoxResult.Yes Then ChoixConversion = True

        Dim ligneOrigine As String = ""


        ' Traitement

        While mondocument.Peek <> -1
            '           Lire une ligne
            ligne = mondocument.ReadLine()
            ligneOrigine = ligne

            ' Recherche nom du livre, du chapitre et du verset (par défaut, présence d'un espace en col 4 - mais les modules Unicode l'ont a la col 5)

            If Mid(ligne, 4, 1) = " " And IsNumeric(Mid(ligne, 5, 1)) And InStr(ligne, ":") <> 0 Then
                ligne_scindee = ligne
                LivreAAdapter = Mid(ligne_scindee, 1, 3)

                ' Récupérer le numéro de chapitre et de verset

                ligne_scindee = Mid(ligne_scindee, 4)
                ligne_scindee = Trim(ligne_scindee)

                Chapitre = Mid(ligne_scindee, 1, InStr(ligne_scindee, ":") - 1)
                ligne_scindee = Mid(ligne_scindee, InStr(ligne_scindee, ":") + 1)

                Verset = Mid(ligne_scindee, 1, InStr(ligne_scindee, " ") - 1)
                ligne_scindee = Mid(ligne_scindee, InStr(ligne_scindee, " ") + 1)
                ligne = ligne_scindee

                ' Conversion Unicode => Bcode (ou le contraire ...)

                If IsItGreekContent = True Then fctNavigationGenerale.GrecUni_BetaSansAccents(ligne)

                If IsItHebraicContent = True Then
                    fctNavigationGenerale.HebreuUni_BetaSansAccents(ligne)
                    ligne = Mid(ligne, 1, InStr(ligne, ":") - 1)
                End If

                ' Depose des donnes
                If ChoixConversion = False Then
                    Contenu = Contenu & vbCrLf & LivreAAdapter & " " & Chapitre & ":" & Verset & " " & Trim(ligne)
                Else
                    Contenu = Contenu & vbCrLf & ligneOrigine & " # " & Trim(ligne)
                End If
            End If
        End While

        mondocument.Close()

        ' Enregistrement automatique du fichier BPF

        fctNavigationGenerale.EmplacementDuFichier(23, monfichier)
        fctNavigationGenerale.EnregistreCeDocument(Contenu, monfichier)
        MessageBox.Show("Conversion terminée.", "Terminé", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Info.Text = "Conversion terminée : fichier enregistré dans tmp > tmp.bpf"


    End Sub

    ''' <summary>
    ''' Pairs each header line such as "(Genèse 1:1)" with the line that follows it, and builds
    ''' "Book chapter:verse text" entries using the book code from DecodeAbrev.
    ''' </summary>
    Private Sub ConvertirUnModuleTheWordToolStripMenuItem1_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ConvertirUnModuleTheWordToolStripMenuItem1.Click

        ' ------------------------------------------------------------
        ' Fonction qui décode le format produit par The Word
        ' ------------------------------------------------------------

        Dim Choix As New OpenFileDialog
        Choix.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Choix.Filter = "Fichiers Bible Parser (*.bpf)|*.bpf|Tous les fichiers (*.*)|*.*"
        ' Replaces the Documents folder set two lines above, so the dialog opens in the modules
        ' folder under the application directory.
        Choix.InitialDirectory = My.Application.Info.DirectoryPath & "\modules\"
        Choix.ShowDialog()

        If Choix.FileName <> "" Then

            Info.Text = "Conversion initiée..."

            Dim monfichier As String = Choix.FileName

            Dim ligne As String = ""
            Dim Livre As String = ""
            Dim LivreTB As String = ""
            Dim Chapitre As String = ""
            Dim texte As String = ""
            Dim ligneAInserer As String = ""

            Dim mondocument As New System.IO.StreamReader(monfichier)

            ' There is no Catch: the reader is closed on any exception, the exception still leaves
            ' the handler, and the clipboard is then not touched.
            Try
            ' Traitement

            While mondocument.Peek <> -1
                '           Lire une ligne
                ligne = mondocument.ReadLine()

                ' Only lines starting with "(" are parsed. Lines consumed as verse text by the
                ' ReadLine in the output step never reach this test.
                If Mid(ligne, 1, 1) = "(" Then

                    ' Reversing lets the verse, chapter and book be found from the end with
                    ' forward searches, so book names with spaces stay whole. Example: "(1 Jean
                    ' 2:3)" becomes ")3:2 naeJ 1(".
                    ligne = StrReverse(ligne)

                    ' The text after the first space normally has no colon, so the whole reversed
                    ' line is used and cut before its first colon: ")3" in the example. When text
                    ' follows the ")", that trailing word is skipped instead.
                    ligneAInserer = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
                    If InStr(ligneAInserer, ":") = 0 Then ligneAInserer = ligne
                    ligneAInserer = Mid(ligneAInserer, 1, InStr(ligneAInserer, ":") - 1)

                    ' The chapter is the reversed text between the first colon and the next space:
                    ' "2" in the example.
                    Chapitre = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)
                    Chapitre = Mid(Chapitre, 1, InStr(Chapitre, " ") - 1)

                    ' After the colon and the following space, only the reversed book is left,
                    ' "naeJ 1(", which is turned back into "(1 Jean" below.
                    ligne = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)
                    ligne = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)

                    ligneAInserer = StrReverse(ligneAInserer)

                    Chapitre = StrReverse(Chapitre)
                    Livre = StrReverse(ligne)

                    ' Drops the "(" that remains in front of the book name.
                    Livre = Replace(Livre, "(", "")

                    ' Maps variant spellings to one form before DecodeAbrev; Habakuk and Habacuc
                    ' both become Habaquq. Each test compares the whole name exactly, accents
                    ' included.
                    If Livre = "Apocalypse" Then Livre = "Révélation"
                    If Livre = "Levitique" Then Livre = "Lévitique"
                    If Livre = "Jéremie" Then Livre = "Jérémie"
                    If Livre = "Habakuk" Then Livre = "Habaquq"
                    If Livre = "Galatiens" Then Livre = "Galates"
                    If Livre = "Ésaïe" Then Livre = "Isaïe"
                    If Livre = "Lamentations de Jérémie" Then Livre = "Lamentations"
                    If Livre = "Ézéchiel" Then Livre = "Ezéchiel"
                    If Livre = "Habacuc" Then Livre = "Habaquq"
                    If Livre = "Actes des Apôtres" Then Livre = "Actes"
                    If Livre = "Éphésiens" Then Livre = "Ephésiens"

                    ' Livre is passed in and the code is read back from LivreTB; an empty LivreTB
                    ' afterwards is treated as an unknown book.
                    DecodeAbrev(Livre, LivreTB)

                    ' The verse reversed back is "3)"; cutting at the first space and removing ")"
                    ' leaves "3".
                    If InStr(ligneAInserer, ")") <> 0 Or InStr(ligneAInserer, " ") <> 0 Then
                        If InStr(ligneAInserer, " ") <> 0 Then ligneAInserer = Mid(ligneAInserer, 1, InStr(ligneAInserer, " ") - 1)
                        ligneAInserer = Replace(ligneAInserer, ")", "")
                    End If

                    ' This runs after DecodeAbrev, so trimming Livre here only changes the name
                    ' shown in the unknown-book message.
                    If InStr(Livre, ")") <> 0 Or InStr(Livre, " ") <> 0 Then
                        Livre = Mid(Livre, 1, InStr(Livre, " ") - 1)
                        Livre = Replace(Livre, ")", "")
                    End If

                    If LivreTB = "" Then MessageBox.Show("Livre non reconnu : " & Livre)
                    ' This ReadLine takes the line right after the header as the verse text, so
                    ' the two must be consecutive. An unknown book still produces an entry, with
                    ' an empty book field.
                    texte = texte & vbCrLf & LivreTB & " " & Chapitre & ":" & ligneAInserer & " " & mondocument.ReadLine()
                    ' Cleared so that a failed lookup for the next header is not hidden by this
                    ' header's code.
                    LivreTB = ""

                End If

            End While

            Finally
                mondocument.Close()
            End Try

            ' The result goes only to the clipboard; no file is written by this handler.
            Clipboard.Clear()
            Clipboard.SetText(texte)

            MessageBox.Show("Terminé.")
            Info.Text = "Conversion terminée"
            Me.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Flattens a Zefania XML file by text searches rather than an XML parser, so each BIBLEBOOK,
    ''' CHAPTER or VERS tag must sit on one line. The book code and chapter carry over to every
    ''' later VERS line until the next matching tag.
    ''' </summary>
    Private Sub ConvertirUnModuleZefaniaXMLToolStripMenuItem_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ConvertirUnModuleZefaniaXMLToolStripMenuItem.Click

        ' Warns that the chosen file is overwritten, which the save after the loop does.
        MessageBox.Show("Cet outil permet de convertir les modules du site XML Zefania. Sélectionnez un fichier, au format texte Unicode. Ce fichier sera converti, puis écrasé (même nom, même emplacement).", _
                        "Conversion", _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)

        Dim Choix As New OpenFileDialog
        Choix.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Choix.Filter = "Fichiers Bible Parser (*.bpf)|*bpf|Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        Choix.ShowDialog()

        If Choix.FileName <> "" Then

            Info.Text = "Conversion initiée..."
            Me.Refresh()

            Dim mondocument As New System.IO.StreamReader(Choix.FileName)
            Dim ligne As String = ""
            Dim ResultatLigneOriginale As String = ""
            Dim LivreATrouver As String = ""
            Dim NumeroChapitre As String = ""
            Dim NumeroVerset As String = ""
            Dim variable_de_travail As String = ""
            Dim LivreTB As String = ""

            While mondocument.Peek <> -1


                ' Lire une ligne

                ligne = mondocument.ReadLine()
                If InStr(ligne, "<BIBLEBOOK ") <> 0 Then
                    ' Cleared on each new book so that a failed lookup cannot reuse the previous
                    ' book's code.
                    LivreTB = ""
                    variable_de_travail = Trim(ligne)

                    ' Isolates the book number whatever the attribute order. <BIBLEBOOK
                    ' bname="Genèse" bnumber="1"> is cut to bnumber="1">; quotes and ">" are
                    ' removed, giving bnumber=1, and the text after "=" is "1". With bnumber
                    ' first, that text is "1 bname=Genèse", which the cut at the first space
                    ' reduces to "1".
                    If InStr(variable_de_travail, "bname=") <> 0 Then
                        variable_de_travail = Mid(variable_de_travail, InStr(variable_de_travail, "bnumber="), variable_de_travail.Length)
                        variable_de_travail = Trim(variable_de_travail)
                    End If

                    variable_de_travail = Replace(variable_de_travail, """", "")
                    ' When there was no bname, this drops everything before bnumber, including the
                    ' tag name.
                    variable_de_travail = Mid(variable_de_travail, InStr(variable_de_travail, "bnumber"), variable_de_travail.Length)
                    variable_de_travail = Replace(variable_de_travail, "<BIBLEBOOK ", "")
                    variable_de_travail = Replace(variable_de_travail, ">", "")
                    variable_de_travail = Trim(variable_de_travail)

                    If (InStr(variable_de_travail, "=") <> 0) Or (InStr(variable_de_travail, " ") <> 0) Then
                        variable_de_travail = Mid(variable_de_travail, InStr(variable_de_travail, "=") + 1, variable_de_travail.Length)
                        If InStr(variable_de_travail, " ") <> 0 Then
                            variable_de_travail = Mid(variable_de_travail, 1, InStr(variable_de_travail, " ") - 1)
                        End If
                    End If

                    ' The number string is the second argument. LivreATrouver, the first, is what
                    ' DecodeAbrev reads next to fill LivreTB.
                    TrouverNomLivreAPartirDuNumero(LivreATrouver, variable_de_travail)

                    DecodeAbrev(LivreATrouver, LivreTB)

                End If

                ' Recupere numero du chapitre

                If InStr(ligne, "<CHAPTER cnumber=") <> 0 Then

                    ' E.g. <CHAPTER cnumber="5"> becomes "5", which stays in NumeroChapitre for
                    ' the verses that follow.
                    variable_de_travail = Trim(ligne)
                    variable_de_travail = Replace(variable_de_travail, """", "")
                    variable_de_travail = Replace(variable_de_travail, "<CHAPTER cnumber=", "")
                    variable_de_travail = Replace(variable_de_travail, ">", "")
                    NumeroChapitre = Trim(variable_de_travail)

                End If


                ' Recupere numero du verset

                If InStr(ligne, "<VERS vnumber=") <> 0 Then

                    ligne = Trim(ligne)
                    ' The double quotes are removed from the tag only, not from the verse text.
                    ligne = Replace(Mid(ligne, 1, InStr(ligne, ">")), """", "") & Mid(ligne, InStr(ligne, ">") + 1)
                    ligne = Replace(ligne, "<VERS vnumber=", "")

                    ' After the replacements, <VERS vnumber="3">Et Dieu dit</VERS> starts with
                    ' "3>", so the verse number is what precedes the first ">". The closing tag is
                    ' removed, and the text after that first ">" is kept.
                    NumeroVerset = Mid(ligne, 1, InStr(ligne, ">") - 1)
                    ligne = Replace(ligne, "</VERS>", "")
                    ligne = Mid(ligne, InStr(ligne, ">") + 1, ligne.Length)

                    ' Ecriture

                    If LivreTB = "" Then LivreTB = ""
                    ' Entries start with vbCrLf, so the saved file begins with an empty line; the
                    ' book field is empty when the lookup failed.
                    ResultatLigneOriginale = ResultatLigneOriginale & vbCrLf & LivreTB & " " & NumeroChapitre & ":" & NumeroVerset & " " & ligne


                End If

                ' Le texte n'est pas géré par le convertisseur

                ResultatLigneOriginale = Replace(ResultatLigneOriginale, "NO TEXT", "-")

            End While

            ' By now every "NO TEXT" in the output has become "-", since that replacement runs
            ' over the whole accumulated string after each line is read.
            mondocument.Close()

            ' Overwrites the chosen file with the flattened lines, after the reader has released
            ' it.
            EnregistreCeDocument(ResultatLigneOriginale, Choix.FileName)

            MessageBox.Show("La conversion est terminée. Le fichier a été remplacé.", _
                                "Conversion", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)

            Info.Text = "Conversion terminée."
            Me.Refresh()

        End If

    End Sub

    Private Sub ConcepteurDeBaseDeDonnéesToolStripMenuItem_Click( _
ByVal sender As System.Object, _
ByVal e As System.EventArgs)

        ' Shows frmConcepteurDB modally; the handler returns only when that form closes. The next
        ' handler has the same body and carries a Handles clause.
        frmConcepteurDB.ShowDialog()

    End Sub

    Private Sub ConcepteurDeBaseDeDonnéesToolStripMenuItem2_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ConcepteurDeBaseDeDonnéesToolStripMenuItem2.Click

        frmConcepteurDB.ShowDialog()

    End Sub

#End Region

End Class
