' Looks up a Bible verse in line-based text indexes of citations, one for Eusèbe and one for
' Irénée, and in a synopsis pericope list, returning plain text and HTML link versions through
' ByRef parameters. Every lookup follows the same path: EmplacementDuFichier resolves file paths
' from numeric codes, DecodeAbrev turns the book name into the abbreviation that prefixes index
' lines, and VerifSiMonVersetEstDansCeRange decides whether the verse falls inside a range line,
' using the whole content of file 24. The file also holds one-off utilities: an OLE DB connection
' check, a numbered file download, a word-list rewrite and a tag-to-word index builder that copies
' its result to the clipboard. Two click handlers open the synopsis dialog and start the themes
' background worker.
Imports System.Data.OleDb
Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills eusebe with a plain-text citation list and eusebe_html with linked entries for one
    ''' verse. Entries are appended to the incoming eusebe value, so callers pass an empty string to
    ''' get only this verse's citations. Both outputs are left unchanged when nothing is found.
    ''' </summary>
    Public Sub IndexBiblique_Eusebe(livre As String, chapitre As String, verset As String, ByRef eusebe As String, ByRef eusebe_html As String)

        Dim cheminIDXBIB, eusebe_formate As String
        Dim chaineParcourue, seriePartielle1, seriePartielle2 As String
        Dim sr As StreamReader
        Dim requeteEusebe As String

        chaineParcourue = ""
        seriePartielle1 = ""
        seriePartielle2 = ""
        cheminIDXBIB = ""

        requeteEusebe = ""

        Dim quitter As Boolean

        eusebe_formate = ""

        ' File 24 is read completely once and reused by every range check below; the index itself
        ' (file 774) is then read one line at a time.
        EmplacementDuFichier(24, cheminIDXBIB)
        Dim contenuDoc$ : sr = New StreamReader(cheminIDXBIB) : contenuDoc = sr.ReadToEnd : sr.Close()

        cheminIDXBIB = ""
        EmplacementDuFichier(774, cheminIDXBIB)

        sr = New StreamReader(cheminIDXBIB)

        chaineParcourue = ""
        seriePartielle1 = ""
        seriePartielle2 = ""
        Dim abrev As String = ""
        DecodeAbrev(livre, abrev)

        ' For abbreviation A, chapter 3 and verse 16, the exact key is "A 3:16;" and the
        ' chapter-wide key is "A 3:0;". The trailing semicolon keeps verse 1 ("A 3:1;") from
        ' matching a line that starts with "A 3:16;".
        seriePartielle1 = abrev & " " & chapitre & ":" & verset & ";"
        seriePartielle2 = abrev & " " & chapitre & ":0;"

        ' The chapter prefix may occur anywhere in a line. The inner loop stops at the first line
        ' without it, so all lines of one chapter must be contiguous in the index.
        requeteEusebe = abrev & " " & chapitre & ":"
        quitter = False

        Try
            While sr.Peek <> -1
                chaineParcourue = sr.ReadLine
                ' InStr returns a 1-based position, and False converts to 0, so "<> False" means
                ' the prefix was found.
                If InStr(chaineParcourue, requeteEusebe) <> False Then
                    ' Chapter-wide entries are stored without leaving the loop, so entries for the
                    ' specific verse that follow are appended after them.
                    If Microsoft.VisualBasic.Left(chaineParcourue, seriePartielle2.Length) = seriePartielle2 Then
                        eusebe = "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                    End If

                    If Microsoft.VisualBasic.Left(chaineParcourue, seriePartielle1.Length) = seriePartielle1 Then
                        eusebe = "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                        Exit While
                    End If

                    ' A range line has a "-" in its reference. Only the reference before the first
                    ' ";" is checked, against the verse key without its semicolon.
                    If InStr(chaineParcourue, "-") <> False Then
                        VerifSiMonVersetEstDansCeRange(Mid(chaineParcourue, 1, InStr(chaineParcourue, ";") - 1), Replace(seriePartielle1, ";", ""), contenuDoc, quitter)
                        If quitter = True Then
                            eusebe = eusebe & "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                            Exit While
                        End If
                    End If

                    ' Walks the following lines of the same chapter until an exact verse line or a
                    ' range containing the verse is found.
                    Do
                        chaineParcourue = sr.ReadLine

                        ' At end of file ReadLine returns Nothing and InStr on Nothing returns 0,
                        ' so running out of lines also ends the search.
                        If InStr(chaineParcourue, requeteEusebe) = False Then
                            Exit While
                        End If

                        If Microsoft.VisualBasic.Left(chaineParcourue, seriePartielle1.Length) = seriePartielle1 Then
                            eusebe = eusebe & "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                            Exit While
                        End If

                        If InStr(chaineParcourue, "-") <> False Then
                            VerifSiMonVersetEstDansCeRange(Mid(chaineParcourue, 1, InStr(chaineParcourue, ";") - 1), Replace(seriePartielle1, ";", ""), contenuDoc, quitter)
                            If quitter = True Then Exit Do
                        End If
                    Loop

                    ' Reached only through Exit Do, so the appended entries are those of the range
                    ' line that contains the verse.
                    eusebe = eusebe & "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log("frmMain.IndexBiblique_Eusebe : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        ' The reader is closed outside the Try, so it is also released after a parsing error has
        ' been logged.
        sr.Close()

        If eusebe <> "" Then

            ' Every fragment was added with a leading comma. For example ",II_5.1,III_2.3" becomes
            ' "II_5.1,III_2.3".
            If Microsoft.VisualBasic.Left(eusebe, 1) = "," Then
                eusebe = Mid(eusebe, 2, eusebe.Length)
            End If

            eusebe_formate = Replace(eusebe, ",", ", ")
            Dim serie() As String = eusebe.Split(",")
            Dim eusebe_liens = ""

            Dim eusebe_part = ""
            Dim verset_part = ""
            Dim livre_part = ""
            Dim chapitre_part = ""

            Dim idx_eus = ""

            ' Each entry has the form book_chapter.section. For "II_5.1", livre_part is "II" and
            ' chapitre_part is "5:1".
            For Each eusebe_part In serie
                verset_part = eusebe_part
                livre_part = Mid(verset_part, 1, InStr(verset_part, "_") - 1)
                chapitre_part = Mid(verset_part, InStr(verset_part, "_") + 1)
                chapitre_part = Replace(chapitre_part, ".", ":")
                idx_eus = ""
                If livre_part = "I" Then
                    idx_eus = "1"
                End If
                If livre_part = "II" Then
                    idx_eus = "2"
                End If
                If livre_part = "III" Then
                    idx_eus = "3"
                End If
                If livre_part = "IV" Then
                    idx_eus = "4"
                End If
                If livre_part = "V" Then
                    idx_eus = "5"
                End If
                If livre_part = "VI" Then
                    idx_eus = "6"
                End If
                If livre_part = "VII" Then
                    idx_eus = "7"
                End If
                If livre_part = "VIII" Then
                    idx_eus = "8"
                End If
                If livre_part = "IX" Then
                    idx_eus = "9"
                End If
                If livre_part = "X" Then
                    idx_eus = "10"
                End If
                ' For "II_5.1" this produces a link to "#*VERSION(PER) HE2 5:1:1" labelled "II
                ' 5:1".
                eusebe_liens = eusebe_liens & _
                    " <a href = '#*VERSION(PER) HE" & idx_eus & " " & Trim(chapitre_part) & ":1'><b>" & livre_part & " " & chapitre_part & "</b></a>"
                ' Applied to the whole accumulated string on every pass, so any "HE10 " target is
                ' written as "HEX ".
                eusebe_liens = Replace(eusebe_liens, "HE10 ", "HEX ")
            Next
            ' eusebe_html receives the linked list and eusebe is replaced by the comma-spaced
            ' plain list, both with the same heading.
            eusebe = "Eusèbe de Césarée (263-339 AD) : Histoire Ecclésiastique " & eusebe_liens
            eusebe_html = eusebe
            eusebe = "Eusèbe de Césarée (263-339 AD) : Histoire Ecclésiastique " & eusebe_formate
        End If

    End Sub

    Public Sub IndexBiblique_Irenee(livre As String, chapitre As String, verset As String, ByRef irenee As String, ByRef irenee_html As String)

        Dim cheminIDXBIB As String
        Dim chaineParcourue, seriePartielle1, seriePartielle2 As String
        Dim sr As StreamReader
        Dim requeteIrenee As String

        chaineParcourue = ""
        seriePartielle1 = ""
        seriePartielle2 = ""
        cheminIDXBIB = ""

        requeteIrenee = ""

        Dim quitter As Boolean

        EmplacementDuFichier(24, cheminIDXBIB)
        Dim contenuDoc$ : sr = New StreamReader(cheminIDXBIB) : contenuDoc = sr.ReadToEnd : sr.Close()

        cheminIDXBIB = ""
        EmplacementDuFichier(770, cheminIDXBIB)

        sr = New StreamReader(cheminIDXBIB)

        chaineParcourue = ""
        seriePartielle1 = ""
        seriePartielle2 = ""
        Dim abrev As String = ""
        DecodeAbrev(livre, abrev)

        seriePartielle1 = abrev & " " & chapitre & ":" & verset & ";"
        seriePartielle2 = abrev & " " & chapitre & ":0;"

        requeteIrenee = abrev & " " & chapitre & ":"
        quitter = False

        Try
            While sr.Peek <> -1
                chaineParcourue = sr.ReadLine
                If InStr(chaineParcourue, requeteIrenee) <> False Then
                    If Microsoft.VisualBasic.Left(chaineParcourue, seriePartielle2.Length) = seriePartielle2 Then
                        irenee = "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                    End If

                    If Microsoft.VisualBasic.Left(chaineParcourue, seriePartielle1.Length) = seriePartielle1 Then
                        irenee = "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                        Exit While
                    End If

                    If InStr(chaineParcourue, "-") <> False Then
                        VerifSiMonVersetEstDansCeRange(Mid(chaineParcourue, 1, InStr(chaineParcourue, ";") - 1), Replace(seriePartielle1, ";", ""), contenuDoc, quitter)
                        If quitter = True Then
                            irenee = irenee & "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                            Exit While
                        End If
                    End If

                    Do
                        chaineParcourue = sr.ReadLine

                        If InStr(chaineParcourue, requeteIrenee) = False Then
                            Exit While
                        End If

                        If Microsoft.VisualBasic.Left(chaineParcourue, seriePartielle1.Length) = seriePartielle1 Then
                            irenee = irenee & "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                            Exit While
                        End If

                        If InStr(chaineParcourue, "-") <> False Then
                            VerifSiMonVersetEstDansCeRange(Mid(chaineParcourue, 1, InStr(chaineParcourue, ";") - 1), Replace(seriePartielle1, ";", ""), contenuDoc, quitter)
                            If quitter = True Then Exit Do
                        End If
                    Loop

                    irenee = irenee & "," & Mid(chaineParcourue, InStr(chaineParcourue, ";") + 1, chaineParcourue.Length)
                    Exit While
                End If
            End While
        Catch ex As Exception
            BP_Log("frmMain.IndexBiblique_Irenee : " & ex.ToString)
        End Try

        sr.Close()

        ' Stays empty unless entries were found, which is what clears irenee on a miss.
        Dim irenee_complet As String = ""
        Dim irenee_formate As String = ""

        If irenee <> "" Then

            If Microsoft.VisualBasic.Left(irenee, 1) = "," Then
                irenee = Mid(irenee, 2, irenee.Length)
            End If

            Dim serie() As String = irenee.Split(",")
            Dim irenee_part = ""
            Dim irenee_part_html = ""
            Dim verset_part = ""
            Dim livre_part = ""
            Dim chapitre_part = ""

            Dim idx_iren = ""

            For Each irenee_part In serie
                verset_part = irenee_part
                livre_part = Mid(verset_part, 1, InStr(verset_part, "_") - 1)
                chapitre_part = Mid(verset_part, InStr(verset_part, "_") + 1)
                chapitre_part = Replace(chapitre_part, ".", ":")
                idx_iren = ""
                If livre_part = "I" Then
                    idx_iren = "1"
                End If
                If livre_part = "II" Then
                    idx_iren = "2"
                End If
                If livre_part = "III" Then
                    idx_iren = "3"
                End If
                If livre_part = "IV" Then
                    idx_iren = "4"
                End If
                If livre_part = "V" Then
                    idx_iren = "5"
                End If

                ' For "III_2.3" the target is "#*VERSION(ANF) IA3 2:3".
                irenee_part_html = irenee_part_html & " <a href = '#*VERSION(ANF) IA" & idx_iren & " " & chapitre_part & "'><b>" & livre_part & " " & chapitre_part & "</b></a>"

                ' Each entry adds a leading space, so the plain list begins with a space after the
                ' heading's comma.
                irenee_formate = irenee_formate & " " & livre_part & " " & chapitre_part

            Next

            irenee_html = "Irénée de Lyon (130-202 AD) : Contre les hérésies, " & irenee_part_html
            irenee_complet = "Irénée de Lyon (130-202 AD) : Contre les hérésies, " & irenee_formate

        End If

        irenee = irenee_complet

    End Sub

    ''' <summary>
    ''' Tests that the database located by code 619 can be opened with the ACE OLE DB provider,
    ''' reporting progress in Info and explaining on failure that the database engine must be
    ''' installed.
    ''' </summary>
    Public Sub OuvertureOptimisee_DB_Versions()

        Dim cheminDossierDB As String = ""
        EmplacementDuFichier(619, cheminDossierDB)

        Dim dbc As New OleDbConnection

        Try

            dbc.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data source=" & cheminDossierDB

            Info.Text = "Connexion à la base de données : " & cheminDossierDB & "..." : Refresh()

            dbc.Open()

            Info.Text = "Connexion réussie." : Refresh()

        Catch ex As Exception
            MessageBox.Show("Impossible d'établir la connection à la base : " & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & "Assurez-vous d'avoir le moteur de base de données Microsoft Access 2010 Redistributable (32 ou 64 bits selon votre système).", "Connexion impossible", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Yes opens the troubleshooting page in the default browser through the shell.
            If MessageBox.Show("Voulez-vous consulter la page de dépannage du site de Bible Parser ?", "Connexion impossible / Moteur de base de données", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                System.Diagnostics.Process.Start("http://www.depannage.example/bdd.html")
            End If
            BP_Log("frmMain.OuvertureOptimisee_DB_Versions : " & ex.Message)
        End Try

        ' Close is outside the Try, and closing an OleDbConnection that never opened does nothing,
        ' so this runs on both paths.
        dbc.Close()

    End Sub

    ''' <summary>
    ''' Downloads files numbered 1 to 2193 into tools\db\bailly and copies an HTML list of their
    ''' links to the clipboard.
    ''' </summary>
    Private Sub CrerBailly()

        Dim url As String = "http://www.tabularium.be/bailly/"
        Dim chemin As String = My.Application.Info.DirectoryPath & "\tools\db\bailly\"
        Dim num As String = ""
        Dim urls As String = ""

        Try

            Dim i As Integer = 1
            Do

                ' Pads the number to four digits: 7 becomes "0007", 42 becomes "0042", and 1234
                ' stays as is.
                Select Case i
                    Case 1 To 9 : num = "000" & Val(i)
                    Case 10 To 99 : num = "00" & Val(i)
                    Case 100 To 999 : num = "0" & Val(i)
                    Case Else : num = Val(i)
                End Select
                url = "http://www.tabularium.be/bailly/" & num.ToString & ".pdf"
                chemin = My.Application.Info.DirectoryPath & "\tools\db\bailly\" & num.ToString & ".pdf"
                ' The link is added before the download. If a download throws, the loop ends in
                ' the Catch, and the clipboard still receives every link built so far, including
                ' the one that failed.
                urls = urls & "<br><a href = '" & url & "'>" & num.ToString & "</a>"
                My.Computer.Network.DownloadFile(url, chemin)
                Info.Text = "Fichier : " & i.ToString : Refresh()

                i = i + 1
            Loop Until i > 2193

        Catch ex As Exception
            MessageBox.Show(ex.Message & ex.StackTrace)
        End Try

        Clipboard.Clear()
        Clipboard.SetText(urls)

    End Sub

    ''' <summary>
    ''' Rewrites wtm.txt in place. Each line has "§" turned into a space, and qualifying lines go
    ''' through BWtoOLB2 before all lines are joined back together.
    ''' </summary>
    Private Sub CreerWTM()
        Dim chemin As String = My.Application.Info.DirectoryPath & "\lex\at_morph\wtm.txt"
        Dim sr As StreamReader
        sr = New StreamReader(chemin)
        Dim contenuDoc As String = sr.ReadToEnd
        sr.Close()
        Dim ligne As String = ""
        Dim serie() As String = contenuDoc.Split(vbNewLine)
        contenuDoc = ""
        For Each ligne In serie

            ligne = Replace(ligne, "§", " ")
            ' Only lines longer than one character that contain neither "@" nor ":" are passed to
            ' BWtoOLB2. All other lines are kept as they are.
            If InStr(ligne, "@") = 0 And ligne.Length > 1 And InStr(ligne, ":") = 0 Then
                BWtoOLB2(ligne)
            End If

            contenuDoc = contenuDoc & vbCr & ligne
        Next
        BWtoOLB2(ligne)

        ' Mid(..., 2) drops the vbCr added before the first line. The result overwrites the source
        ' file.
        EnregistreCeDocument(Mid(contenuDoc, 2), chemin)
    End Sub

    ''' <summary>
    ''' Builds a list of "Hn;word" pairs, pairing each tag &lt;H1&gt; to &lt;H8674&gt; with the word
    ''' just before it in LSG_ST2.bpf, and copies the list to the clipboard.
    ''' </summary>
    Private Sub CreeIndexLSG()
        Dim chemin As String = My.Application.Info.DirectoryPath & "\lex\bib_str\LSG_ST2.bpf"
        Dim sr As StreamReader
        sr = New StreamReader(chemin)
        Dim contenuDoc As String = sr.ReadToEnd
        sr.Close()
        Dim serie() As String = contenuDoc.Split(vbNewLine)

        Dim chaine As String = ""
        Dim charAf As String = ""
        Dim listeIndex As String = ""
        Dim charAfd As String = ""
        Dim charApns As String = ""

        ' The closing ">" in the searched tag keeps <H1> from matching <H12>. Every tag number
        ' rescans every line.
        For i = 1 To 8674
            chaine = "<H" & i.ToString & ">"
            For Each charAf In serie
                If InStr(charAf, chaine) <> 0 Then
                    ' Takes the text up to and including the "<" of the tag, then reverses it so
                    ' the nearest text comes first.
                    charApns = Mid(charAf, 1, InStr(charAf, chaine))
                    charApns = StrReverse(charApns)
                    ' If an earlier tag is on the line, the text since that tag's ">" is kept. For
                    ' "x<H5> lumière<H216>" this leaves " lumière<". Otherwise the last word is
                    ' taken: "la lumière<" gives "lumière".
                    If InStr(charApns, ">") <> 0 Then
                        charApns = Mid(charApns, 1, InStr(charApns, ">") - 1)
                    Else
                        charApns = Replace(charApns, "(", "")
                        charApns = Replace(charApns, ")", "")
                        charApns = Replace(charApns, "<", "")
                        charApns = Trim(charApns)
                        charApns = Mid(charApns, 1, InStr(charApns, " ") - 1)
                    End If
                    charApns = StrReverse(charApns)

                    SuppressionChiffres(charApns)

                    ' For tag 216 this gives "<H216>;lumière", then brackets and punctuation are
                    ' stripped to "H216;lumière".
                    charAfd = chaine & ";" & Trim(charApns)
                    charAfd = Replace(charAfd, "<", "")
                    charAfd = Replace(charAfd, ">", "")
                    charAfd = Replace(charAfd, "(", "")
                    charAfd = Replace(charAfd, ")", "")
                    charAfd = Replace(charAfd, ",", "")
                    charAfd = Replace(charAfd, "!", "")
                    charAfd = Replace(charAfd, ".", "")
                    charAfd = Replace(charAfd, ")", "")
                    charAfd = Replace(charAfd, ":", "")
                    charAfd = Replace(charAfd, "?", "")
                    charAfd = Trim(charAfd)
                    If Mid(charAfd, 1, 1) = "'" Then
                        charAfd = Mid(charAfd, 2, charAfd.Length)
                    End If
                    ' The duplicate check is a substring search over the whole list, so an entry
                    ' whose text already appears anywhere in the list is skipped.
                    If InStr(listeIndex, Trim(charAfd)) = 0 Then
                        listeIndex = listeIndex & vbNewLine & Trim(charAfd)
                    End If
                    charAfd = ""
                End If
            Next
        Next

        Clipboard.Clear()
        Clipboard.SetText(listeIndex)
        MessageBox.Show("Terminé")
    End Sub

    ''' <summary>
    ''' Clears the synopsis form and opens it as a modal dialog, prefilling the reference only when
    ''' the selected book is one of the four gospels.
    ''' </summary>
    Private Sub SynopseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SynopseToolStripMenuItem.Click
        Dim livre As String = cboLivres.Text
        Dim abrev As String = ""
        DecodeAbrev(livre, abrev)
        frmSynopse.flow.Controls.Clear()
        frmSynopse.lstPericopes.Items.Clear()
        If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
            frmSynopse.txtRef.Text = abrev & " " & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
        End If
        frmSynopse.Text = "Synopse des Quatre Evangiles"
        frmSynopse.ShowDialog()
    End Sub

    ''' <summary>
    ''' Finds the label of the first pericope line in file 646 that names the verse exactly or has a
    ''' range containing it. The label is the text before "|". pericope_aland keeps its incoming
    ''' value, and aland_html is untouched, when nothing matches.
    ''' </summary>
    Private Sub Synopse_Aland_FR(livre As String, chapitre As String, verset As String, ByRef pericope_aland As String, ByRef aland_html As String)

        Dim cheminIDXBIB As String = ""

        EmplacementDuFichier(24, cheminIDXBIB)
        Dim contenuDoc As String
        Dim sr As New StreamReader(cheminIDXBIB) : contenuDoc = sr.ReadToEnd() : sr.Close()

        Dim abrev As String = ""
        DecodeAbrev(livre, abrev)

        Dim requeteAland As String = ""
        Dim requeteAlandChap As String = abrev & " " & chapitre & ":"
        Dim dejaVu As Boolean = False

        Dim chemin As String = ""
        EmplacementDuFichier(646, chemin)
        Dim sr2 As New StreamReader(chemin) : Dim CDA As String = "" : Dim serie() As String = Nothing : CDA = sr2.ReadToEnd() : sr2.Close()
        serie = CDA.Split(vbNewLine)

        For Each chaineParcourue As String In serie

            ' The trailing space stops verse 1 from matching "A 3:16". InStr's position is
            ' nonzero, so it converts to True.
            If InStr(chaineParcourue, requeteAlandChap & Trim(verset) & " ") Then
                pericope_aland = Trim(Mid(chaineParcourue, 1, InStr(chaineParcourue, "|") - 1))
                Exit For
            End If

            If InStr(chaineParcourue, requeteAlandChap) Then
                ' From the chapter prefix up to "|" is treated as a range, and
                ' VerifSiMonVersetEstDansCeRange sets dejaVu when the verse lies inside it.
                requeteAland = Mid(chaineParcourue, InStr(chaineParcourue, requeteAlandChap), chaineParcourue.Length)

                If InStr(requeteAland, "|") Then
                    requeteAland = Mid(requeteAland, 1, InStr(requeteAland, "|") - 1)
                End If

                VerifSiMonVersetEstDansCeRange(Trim(requeteAland), requeteAlandChap & verset, contenuDoc, dejaVu)
                If dejaVu = True Then
                    pericope_aland = Trim(Mid(chaineParcourue, 1, InStr(chaineParcourue, "|") - 1))
                    Exit For
                End If

            End If

        Next

        ' Line feeds are removed from the label before it is copied to aland_html.
        If pericope_aland <> "" Then
            pericope_aland = Replace(pericope_aland, vbLf, "")
            aland_html = pericope_aland
        End If

    End Sub

    ''' <summary>
    ''' Runs on btnThemes clicks. Only when preference 28 equals "#TMN#" does it save the current
    ''' book, chapter and verse to the file located by code 934 and then start bgw_TMB.
    ''' </summary>
    Private Sub btnSynopseAland_Click(sender As Object, e As EventArgs) Handles btnThemes.Click

        Info.Text = "Consultation des Thèmes Bibliques" : Refresh()

        Dim car As String = ""
        LectureDesPreferences(28, car)
        If car = "#TMN#" Then

            ' RunWorkerAsync throws while the worker is busy, so a click during a run is ignored
            ' and the saved reference is left as it was.
            If Not bgw_TMB.IsBusy Then
                Dim cheminindexbiblique As String = ""
                EmplacementDuFichier(934, cheminindexbiblique)
                EnregistreCeDocument(cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text, cheminindexbiblique)
                bgw_TMB.RunWorkerAsync()
            End If
        End If

    End Sub


End Class
