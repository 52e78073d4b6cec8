' Implements several frmMain features that read delimited text files. One menu handler converts a
' Zefania XML Bible module, line by line, into one "Name chapter:verse text" line per verse and
' overwrites the source file with the result. The parallel-finding routines
' (Samuel-Chronicles-Kings harmony, videos, Josephus) share one pattern: DecodeAbrev turns the
' book into a display name, a "Name chapter:" prefix is searched in a reference list, and each
' candidate reference or range is tested with VerifSiMonVersetEstDansCeRange against the whole
' Bible module read into memory. Convertir_WhistonLoeb maps a Josephus reference for
' Paralleles_Josephe. A background worker reads the current verse from the UI thread before
' running the exegesis display.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Book name and chapter are remembered across lines: a BIBLEBOOK line sets nomlivre and a
    ''' CHAPTER line sets chapitre. Each later VERS line is then emitted with those values, so the
    ''' output follows the file's tag order. Every verse is preceded by vbNewLine, so the converted
    ''' text starts with an empty line.
    ''' </summary>
    Private Sub ConvertirUnModuleXMLDeZefaniaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertirUnModuleXMLDeZefaniaToolStripMenuItem.Click

        MessageBox.Show("Cet outil permet de convertir les modules du site XML Zefania. Sélectionnez un fichier, au format texte Unicode. Ce fichier sera converti, puis écrasé (même nom, même emplacement).", "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Dim ofd_conversion As OpenFileDialog
        ofd_conversion = New OpenFileDialog
        ofd_conversion.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ofd_conversion.Filter = "Fichiers Bible Parser (*.bpf)|*bpf|Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        ' The dialog result is not checked. Cancelling leaves FileName empty, and the test below
        ' then skips the conversion.
        ofd_conversion.ShowDialog()
        If Not ofd_conversion.FileName = "" Then

            Info.Text = "Conversion initiée..."
            ' Refresh repaints the status text now, because the read loop below blocks the UI
            ' thread until it ends.
            Me.Refresh()

            Dim sr As StreamReader
            sr = New StreamReader(ofd_conversion.FileName)

            Dim lng_record As String = ""
            Dim doc_converti As String = ""

            Dim livre = ""

            Dim chapitre As String = ""
            Dim verset As String = ""

            Dim numerolivre = ""
            Dim nomlivre = ""

            ' Peek returns -1 at end of stream. The three tag tests below are independent Ifs, so
            ' one line is checked against each of them.
            Do While sr.Peek <> -1

                lng_record = sr.ReadLine()

                'DEBUT BOUCLE

                If InStr(lng_record, "<BIBLEBOOK ") Then

                    ' Cleared for each new book so that DecodeAbrev fills it from the book found
                    ' for this number.
                    nomlivre = ""

                    numerolivre = Trim(lng_record)

                    ' Example: for <BIBLEBOOK bnumber="1" bname="Genesis"> the text is cut to
                    ' begin at bnumber=. Quotes and '>' are then removed, giving "bnumber=1
                    ' bname=Genesis". The text after the first '=' up to the first space gives
                    ' "1". When bname comes first, cutting at bnumber= drops it the same way.
                    If InStr(numerolivre, "bname=") Then
                        numerolivre = Mid(numerolivre, InStr(numerolivre, "bnumber="), numerolivre.Length)
                        numerolivre = Trim(numerolivre)
                    End If

                    numerolivre = Replace(numerolivre, Chr(34), "")
                    numerolivre = Mid(numerolivre, InStr(numerolivre, "bnumber"), numerolivre.Length)
                    numerolivre = Replace(numerolivre, "<BIBLEBOOK ", "")
                    numerolivre = Replace(numerolivre, ">", "")
                    numerolivre = Trim(numerolivre)

                    If InStr(numerolivre, "=") <> 0 Or InStr(numerolivre, " ") <> 0 Then
                        numerolivre = Mid(numerolivre, InStr(numerolivre, "=") + 1, numerolivre.Length)
                        If InStr(numerolivre, " ") <> 0 Then
                            numerolivre = Mid(numerolivre, 1, InStr(numerolivre, " ") - 1)
                        End If
                    End If

                    ' The number is looked up in a list file to get livre, and DecodeAbrev then
                    ' derives the display name used in every verse line of this book.
                    TrouverNomLivreAPartirDuNumero(livre, numerolivre)
                    DecodeAbrev(livre, nomlivre)

                End If

                ' Example: <CHAPTER cnumber="3"> becomes "3". numerolivre is only used as scratch
                ' here, and chapitre keeps this value until the next CHAPTER tag.
                If InStr(lng_record, "<CHAPTER cnumber=") Then
                    numerolivre = Trim(lng_record)
                    numerolivre = Replace(numerolivre, Chr(34), "")
                    numerolivre = Replace(numerolivre, "<CHAPTER cnumber=", "")
                    numerolivre = Replace(numerolivre, ">", "")
                    chapitre = Trim(numerolivre)
                End If


                If InStr(lng_record, "<VERS vnumber=") Then
                    lng_record = Trim(lng_record)
                    ' Quotes are removed only up to the first '>', so quotes inside the verse text
                    ' survive. Example: <VERS vnumber="16">Text</VERS> becomes "16>Text</VERS>",
                    ' verset takes "16", and the text after the first '>' gives "Text". The output
                    ' line is then "Name 3:16 Text".
                    lng_record = Replace(Mid(lng_record, 1, InStr(lng_record, ">")), Chr(34), "") & Mid(lng_record, InStr(lng_record, ">") + 1)
                    lng_record = Replace(lng_record, "<VERS vnumber=", "")
                    verset = Mid(lng_record, 1, InStr(lng_record, ">") - 1)
                    lng_record = Replace(lng_record, "</VERS>", "")
                    lng_record = Mid(lng_record, InStr(lng_record, ">") + 1, lng_record.Length)
                    If nomlivre = "" Then nomlivre = ""
                    doc_converti = doc_converti & vbNewLine & nomlivre & " " & chapitre & ":" & verset & " " & lng_record
                End If

                ' This runs over the whole accumulated text on every line. Text already replaced
                ' no longer contains "NO TEXT", so the result matches a single final replacement.
                doc_converti = Replace(doc_converti, "NO TEXT", "-")

                'FIN BOUCLE


            Loop

            ' The reader is closed before the same path is overwritten, because the file is still
            ' open while the reader is alive.
            sr.Close()

            EnregistreCeDocument(doc_converti, ofd_conversion.FileName)

            MessageBox.Show("La conversion est terminée. Le fichier a été remplacé.", "Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Info.Text = "Conversion terminée."
            Me.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Scans the list file line by line and takes the text after the first ';' from the first line,
    ''' in file order, that contains the number followed by ';'. If no line matches, livre keeps
    ''' whatever value the caller passed. Read errors are logged, and the reader is closed after the
    ''' Try either way.
    ''' </summary>
    Sub TrouverNomLivreAPartirDuNumero(ByRef livre, ByRef numero)
        Dim fichier As String = ""
        EmplacementDuFichier(569, fichier)
        Dim sr_livre As New StreamReader(fichier)
        Dim rec_livre As String = ""
        Try
            Do While sr_livre.Peek <> -1
                rec_livre = sr_livre.ReadLine()
                If rec_livre.Contains(numero & ";") Then
                    livre = Mid(rec_livre, InStr(rec_livre, ";") + 1, rec_livre.Length)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            BP_Log("TrouverNomLivreAPartirDuNumero:" & ex.Message.ToString)
        End Try
        sr_livre.Close()
    End Sub

    ''' <summary>
    ''' The result string is set, added to the contextual-info tooltip and shown in Infos2 only when
    ''' a reference in the harmony list covers the requested verse. Otherwise the ByRef output is
    ''' left untouched.
    ''' </summary>
    Sub Paralleles_SamuelChroniquesRoisNew(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paralleles_samuelchroniquesrois As String)

        Dim Nom_fic_ModuleBibleComplet As String = ""
        EmplacementDuFichier(24, Nom_fic_ModuleBibleComplet)
        Dim sr_modbible As New StreamReader(Nom_fic_ModuleBibleComplet)
        Dim modulebible As String = sr_modbible.ReadToEnd
        sr_modbible.Close()

        Dim verset_trouve As Boolean = False

        Dim x As String = ""
        DecodeAbrev(livre, x)
        ' The chapter-qualified prefix finds references in the same chapter. The bare name prefix
        ' below also catches lines where the book appears with another chapter, for example a
        ' range beginning in an earlier chapter.
        Dim Verset_recherche As String = x & " " & chapitre & ":"
        Dim Verset_recherche_ch As String = x & " "

        Dim Nom_fic_VersTraitement As String = ""
        EmplacementDuFichier(582, Nom_fic_VersTraitement)
        Dim sr_VersTraitement As New StreamReader(Nom_fic_VersTraitement)

        Dim lng_record As String = ""
        Dim lng_record_original As String = ""

        Try
            Do While sr_VersTraitement.Peek <> -1
                lng_record = sr_VersTraitement.ReadLine
                lng_record_original = lng_record
                If lng_record.Contains(Verset_recherche) Then
                    Try
                        ' Appending '|' guarantees a terminator for the last field. Example:
                        ' "L|Name 5:1-3|Other 2:4" with prefix "Name 5:" becomes "Name 5:1-3", and
                        ' that range is checked against "Name 5:2". Only the first occurrence in
                        ' the line is examined.
                        lng_record = lng_record & "|"
                        lng_record = Mid(lng_record, InStr(lng_record, Verset_recherche), lng_record.Length)
                        lng_record = Mid(lng_record, 1, InStr(lng_record, "|") - 1)
                        VerifSiMonVersetEstDansCeRange(lng_record, Verset_recherche & verset, modulebible, verset_trouve)
                        If Verset_recherche & verset = lng_record Then verset_trouve = True
                        If verset_trouve = True Then Exit Do
                    Catch ex As Exception

                    End Try

                End If

                ' When the first block has already run, lng_record holds the cut reference rather
                ' than the whole line, so this test re-examines that same reference.
                If lng_record.Contains(Verset_recherche_ch) Then
                    Try
                        lng_record = lng_record & "|"
                        lng_record = Mid(lng_record, InStr(lng_record, Verset_recherche_ch), lng_record.Length)
                        lng_record = Mid(lng_record, 1, InStr(lng_record, "|") - 1)
                        VerifSiMonVersetEstDansCeRange(lng_record, Verset_recherche_ch & chapitre & ":" & verset, modulebible, verset_trouve)
                        If Verset_recherche_ch & chapitre & ":" & verset = lng_record Then verset_trouve = True
                        If verset_trouve = True Then Exit Do
                    Catch ex As Exception

                    End Try

                End If
            Loop
            sr_VersTraitement.Close()
        Catch ex As Exception
            BP_Log("frmMain.Paralleles_SamuelChroniquesRois : " & ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        ' On reformate

        If verset_trouve = True Then
            Try
                ' The loop leaves right after reading the matching line, so lng_record_original
                ' still holds that full line.
                lng_record = lng_record_original
                ' The first '|' field is shown as the leading label and the remaining fields are
                ' joined with ", ". Example: "L|A 1:1|B 2:2" gives "Harmonie
                ' Samuel-Chroniques-Rois : L, A 1:1, B 2:2".
                Dim La_Langue As String = Mid(lng_record, 1, InStr(lng_record, "|") - 1)
                lng_record = Mid(lng_record, InStr(lng_record, "|") + 1, lng_record.Length)
                lng_record = Replace(lng_record, "|", ", ")
                paralleles_samuelchroniquesrois = "Harmonie Samuel-Chroniques-Rois : " & La_Langue & ", " & lng_record
                btnInfoContextuelles.ToolTipText += vbNewLine & paralleles_samuelchroniquesrois
                Infos2.Text = paralleles_samuelchroniquesrois.ToString
            Catch
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Builds an HTML fragment for the verse's videos and saves it to a fixed output file. The
    ''' header with anchor and image is always written. The template body, filled in from the
    ''' matching list line, is added only when a listed reference or range covers the verse.
    ''' </summary>
    Sub Videos(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByVal mot As String)

        Dim Nom_fic_ModuleBibleComplet As String = ""
        EmplacementDuFichier(24, Nom_fic_ModuleBibleComplet)
        Dim sr_modbible As New StreamReader(Nom_fic_ModuleBibleComplet)
        Dim modulebible As String = sr_modbible.ReadToEnd
        sr_modbible.Close()

        Dim lng_record As String = ""
        Dim Nom_fic_temp As String = ""

        Dim x As String = ""
        DecodeAbrev(livre, x)
        Dim Verset_recherche As String = x & " " & chapitre & ":" & verset

        Dim Verset_Actuel As String = x & " " & chapitre & ":"
        Dim lignes_trouvees() As String = Nothing
        Dim Fichier_Videos_Source As String = ""
        EmplacementDuFichier(585, Fichier_Videos_Source)

        Dim rep_videos As String = Replace(Fichier_Videos_Source, "lst_Videos.bpf", "")
        Dim Nom_fichier As String = ""

        Dim verset_trouve As Boolean = False
        Dim verset_trouve_dans_les_autres As Boolean = False
        Dim lng_record_verstraite As String = ""

        Dim Nom_fic_Repertoire_ModelesPages As String = ""
        EmplacementDuFichier(589, Nom_fic_Repertoire_ModelesPages)

        Dim sr_Videos As New StreamReader(Fichier_Videos_Source)
        Try
            Do While sr_Videos.Peek <> -1
                lng_record = sr_Videos.ReadLine
                ' Only lines containing "Name chapter:" anywhere are examined.
                If lng_record.Contains(Verset_Actuel) Then
                    lng_record_verstraite = lng_record
                    ' The references after the '@' are comma-separated. Example: "d;T@Name
                    ' 3:1-5,Name 3:16" gives "Name 3:1-5" and "Name 3:16".
                    lignes_trouvees = Mid(lng_record, InStr(lng_record, "@") + 1, lng_record.Length).Split(",")
                    For ij As Integer = LBound(lignes_trouvees) To UBound(lignes_trouvees)
                        Nom_fichier = lignes_trouvees(ij)
                        Nom_fichier = Replace(Nom_fichier, vbLf, "")
                        Nom_fichier = Replace(Nom_fichier, vbCr, "")
                        ' An exact match is tried first, and the range check runs only otherwise.
                        ' Exit Do leaves both the For and the Do loops, keeping
                        ' lng_record_verstraite on the matching line.
                        If Nom_fichier = Verset_Actuel & verset Then
                            verset_trouve = True
                            Exit Do
                        Else
                            VerifSiMonVersetEstDansCeRange(Trim(Nom_fichier), Verset_Actuel & verset, modulebible, verset_trouve_dans_les_autres)
                            If verset_trouve_dans_les_autres = True Then
                                verset_trouve = True
                                Exit Do
                            End If
                        End If
                    Next
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.ToString)
        End Try

        sr_Videos.Close()

        If verset_trouve = True Then

            ' lecture du modèle page HTML
            EmplacementDuFichier(588, Fichier_Videos_Source)
            ' The same reader variable is reused for the HTML template.
            sr_Videos = New StreamReader(Fichier_Videos_Source)
            lng_record = sr_Videos.ReadToEnd
            sr_Videos.Close()

            ' Traitement
            rep_videos = Mid(lng_record_verstraite, 1, InStr(lng_record_verstraite, ";") - 1)
            Dim Titre As String = Mid(lng_record_verstraite, InStr(lng_record_verstraite, ";") + 1, lng_record_verstraite.Length)
            Titre = Mid(Titre, 1, InStr(Titre, "@") - 1)
            lng_record_verstraite = Mid(lng_record_verstraite, InStr(lng_record_verstraite, ";") + 1, lng_record_verstraite.Length)
            lng_record_verstraite = Mid(lng_record_verstraite, InStr(lng_record_verstraite, ";") + 1, lng_record_verstraite.Length)
            lng_record = Replace(lng_record, "%", Nom_fic_Repertoire_ModelesPages)
            lng_record = Replace(lng_record, "#titre#", Titre & "<br>")
            lng_record = Replace(lng_record, "#fichier#", rep_videos)

            Nom_fichier = "" 'on réinitialise pour sauvegarder la page suivante

        Else
            lng_record = ""
        End If

        EmplacementDuFichier(587, Nom_fic_temp)
        ' The header is always written, so a verse without videos still produces a file holding
        ' just the header.
        lng_record = "<a name = 'VID'>" & _
            "<a href = '#menu'>" & _
            "<img alt = 'Vidéos' src='" & Nom_fic_temp & "' width='38' height='57' border = '0' /></a>" & _
            "<b><font size = '4'> " & " Vidéos" & "</font>" & _
            "<font face = 'Gentium' size = '3'></b> " & _
            "<br><font face= 'Gentium' size = '3'>" & _
            "<br>" & lng_record

        EmplacementDuFichier(586, Nom_fichier)
        EnregistreCeDocument(lng_record, Nom_fichier)

    End Sub
    ''' <summary>
    ''' Runs only when ATouNT2 classifies the book as "AT". The table's lines are "range;Josephus
    ''' reference", and the first range that covers the verse wins. The Loeb form is added in front
    ''' when Convertir_WhistonLoeb finds one. parjos is left untouched when nothing covers the
    ''' verse.
    ''' </summary>
    Private Sub Paralleles_Josephe(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef parjos As String)

        Dim Nom_fic_ModuleBibleComplet As String = ""
        EmplacementDuFichier(24, Nom_fic_ModuleBibleComplet)
        Dim sr_modbible As New StreamReader(Nom_fic_ModuleBibleComplet)
        Dim modulebible As String = sr_modbible.ReadToEnd
        sr_modbible.Close()

        Dim Nom_Fichier_AJ As String = ""
        Dim lng_fichier_Aj As String = ""
        Dim strLNG As String = ""
        Dim strETAB As String = ""
        Dim strparjos_loeb As String = ""

        Dim verset_trouve As Boolean = False

        Dim x As String = ""
        DecodeAbrev(livre, x)
        Dim verset_recherche_ch As String = x & " " & chapitre & ":" & verset
        Dim Nom_fic_Tableau_AJ_AT As String = ""
        EmplacementDuFichier(590, Nom_fic_Tableau_AJ_AT)
        Dim sr_AJ As New StreamReader(Nom_fic_Tableau_AJ_AT)
        lng_fichier_Aj = sr_AJ.ReadToEnd
        sr_AJ.Close()
        Dim Test As String = ""
        ATouNT2((livre), Test, False)
        If Test = "AT" Then
            Try
                ' Skips to the first occurrence of "Name ". If the name is absent, InStr returns 0
                ' and Mid throws on start 0. The Catch then leaves the whole table to scan.
                lng_fichier_Aj = Mid(lng_fichier_Aj, InStr(lng_fichier_Aj, x & " "), lng_fichier_Aj.Length)
            Catch
            End Try
            ' Splitting on vbCr alone leaves the vbLf of CRLF files at the start of each following
            ' line. Lines without ';' are skipped.
            For Each ligne As String In lng_fichier_Aj.Split(vbCr)
                strLNG = ligne
                If InStr(strLNG, ";") = 0 Then Continue For
                strETAB = Mid(strLNG, 1, InStr(strLNG, ";") - 1)
                Nom_Fichier_AJ = Mid(strLNG, InStr(strLNG, ";") + 1, strLNG.Length)
                Try
                    ' The chapter test is a substring test that only narrows the candidates, so
                    ' VerifSiMonVersetEstDansCeRange decides whether the verse is covered.
                    If InStr(strETAB, chapitre & ":") Then
                        VerifSiMonVersetEstDansCeRange(strETAB, verset_recherche_ch, modulebible, verset_trouve)
                    End If
                Catch ex As Exception
                    BP_Log(ex.ToString)
                End Try
                If verset_trouve = True Then
                    ' parallèle trouvé
                    Convertir_WhistonLoeb(Nom_Fichier_AJ, strparjos_loeb)
                    Exit For
                End If
            Next
            If verset_trouve = True Then
                If Not strparjos_loeb = "" Then
                    parjos = "Parallèles de l'AT avec Josèphe (1) : " & verset_recherche_ch & " = AJ " & strparjos_loeb & " (" & Trim(Nom_Fichier_AJ) & ")"
                Else
                    parjos = "Parallèles de l'AT avec Josèphe (1) : " & verset_recherche_ch & " = " & Trim(Nom_Fichier_AJ)
                End If
                ' The reference comes from a split line and may carry line-break characters, so
                ' they are removed to keep the result on one line.
                parjos = Replace(parjos, vbNewLine, "")
                parjos = Replace(parjos, vbCr, "")
                parjos = Replace(parjos, vbLf, "")
            End If
        End If

    End Sub
    ''' <summary>
    ''' refj is changed for the lookup and restored at the end, so the caller's value stays as it
    ''' was. refj_loeb is assigned only on a match.
    ''' </summary>
    Sub Convertir_WhistonLoeb(ByRef refj As String, ByRef refj_loeb As String)

        ' Référence Flavius Josèphe : parcourt le fichier et transforme une réf Josèphe en réf Loeb

        Dim xxxrefj As String = refj

        ' Only the start of a range is looked up. Example: "AJ 1.2.3-5" becomes "AJ 1.2.3", and
        ' then vref becomes "1:2:3".
        If InStr(refj, "-") Then refj = Mid(refj, 1, InStr(refj, "-") - 1)
        Dim nom_fic_WL As String = ""
        Dim lng_fic_WL As String = ""
        Dim lng_recWL As String = ""
        EmplacementDuFichier(591, nom_fic_WL)
        Dim sr As StreamReader
        sr = New StreamReader(nom_fic_WL)
        lng_fic_WL = sr.ReadToEnd
        sr.Close()

        Dim vref As String = Replace(refj, ".", ":")
        vref = Replace(vref, "AJ ", "")

        Dim TrouveJos As Boolean = False

        For Each ligne As String In lng_fic_WL.Split(vbCr)
            lng_recWL = ligne
            ' The part after ';' is compared with '.' turned into ':', so both separators match.
            ' Example: a line "1.50;1.2.3" matches vref "1:2:3", and "1.50" is returned.
            If Replace(Mid(lng_recWL, InStr(lng_recWL, ";") + 1, lng_recWL.Length), ".", ":") = vref Then
                TrouveJos = True
                Exit For
            End If
        Next
        If TrouveJos = True Then
            refj_loeb = Mid(lng_recWL, 1, InStr(lng_recWL, ";") - 1)
            refj_loeb = Trim(refj_loeb)
            ' The matched line starts with the vbLf left over from splitting on vbCr, so
            ' line-break characters are removed here.
            refj_loeb = Replace(refj_loeb, vbNewLine, "")
            refj_loeb = Replace(refj_loeb, vbLf, "")
        End If
        refj = xxxrefj
    End Sub

    Private Sub bgw_Exegese_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_Exegese.DoWork

        ' Exceptions are passed on, so the worker completes with them in e.Error.
        Try
            ' DoWork runs on a worker thread, so the form's controls are read through Me.Invoke on
            ' the UI thread. This builds "Book_chapter:verse" in leversetencours before
            ' Afficher_Exegese_Threading runs.
            leversetencours = CStr(Me.Invoke(New Func(Of String)(Function() cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text))))
            Afficher_Exegese_Threading()
        Catch ex As Exception
            BP_Log("bgw_Exegese_DoWork : " & ex.ToString)
            Throw
        End Try

    End Sub

End Class
