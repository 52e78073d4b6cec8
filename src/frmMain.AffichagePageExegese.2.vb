' Builds and shows the exegesis page for one verse once a background job has finished. It reads
' the current reference from a file and splits it into book, chapter and verse. Then, for each
' section whose label appears in a settings string, it reads that section's HTML file. Sections
' with content are joined into the page body and counted, while those reporting no entry are
' gathered apart so their shortcut icons can be left out. A header with an icon bar of anchor
' links and a result count is put in front, the joined HTML is normalised by a chain of text
' replacements, and the page is saved to a file and loaded into the exegesis child window, which
' is then shown and tiled.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Management
Imports System.ComponentModel
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised by the BackgroundWorker after its work ends, on the thread that started it when that
    ''' thread has a synchronization context, which is what lets the body touch forms and controls
    ''' directly. Everything it needs is read from files and settings rather than from the event
    ''' arguments.
    ''' </summary>
    Private Sub bgw_Exegese_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_Exegese.RunWorkerCompleted
        Dim stcFile As String = ""
        Dim stcFileOther As String = ""
        Dim stcTitles As String = ""
        Dim stcRef As String = ""
        Dim stcDoc As String = ""
        ' Holds the location code of the section currently being read; each section block
        ' overwrites it before resolving its path.
        Dim intiDoc As Integer = 0
        ' Counts only the sections whose file had content. A value above zero selects the header
        ' that shows a count, and zero selects the "Aucun résultat" header.
        Dim intNul As Integer = 0
        ' Collects the text of every section file that carried the no-entry marker. The icon bar
        ' later searches this shared text for a keyword per section to decide which icons to omit.
        Dim stcFilesA As String = ""
        Dim stcReponse As String = ""
        ' Fills stcReponse from store 855. Every section below is gated by InStr on this string,
        ' so a section runs when its label occurs anywhere in it as a substring; for example
        ' "Apparat critique" gates both the NT and the AT apparatus blocks.
        ToutLireFichier(855, stcReponse)
        Dim stcFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(934, stcFichier)

        ' The whole file found for code 934 is taken as the current reference, in the form book,
        ' space, chapter, colon, verse.
        Dim strContent As String = My.Computer.FileSystem.ReadAllText(stcFichier)
        ' Reversing lets the parse find the last colon and the last space first, so a book name
        ' that contains spaces stays whole. Example: "1 Jean 3:16" reversed is "61:3 naeJ 1". The
        ' text before the first colon, "61", reversed back gives verse "16". The rest, "3 naeJ 1",
        ' gives chapter "3" and book "1 Jean".
        strContent = StrReverse(strContent)
        Dim stcNom, stcChapitre As String
        stcNom = strContent
        ' If the text has no colon, InStr returns 0 and Mid receives a length of -1, which raises
        ' an ArgumentException. The same holds for the space searched when the chapter is cut out.
        stcNom = Mid(stcNom, 1, InStr(stcNom, ":") - 1)
        strContent = Mid(strContent, InStr(strContent, ":") + 1, strContent.Length)
        stcNom = StrReverse(stcNom)

        ' The chapter is the token between the colon and the next space in reversed order; Trim
        ' drops surrounding spaces before it is reversed back.
        stcChapitre = Trim(Mid(strContent, 1, InStr(strContent, " ") - 1))
        stcChapitre = StrReverse(stcChapitre)
        strContent = Mid(strContent, InStr(strContent, " ") + 1, strContent.Length)
        Dim stcLivre As String = StrReverse(strContent)
        Dim stcAbreviation As String = ""
        ' A book string exactly three characters long is treated as an abbreviation. It is moved
        ' into stcAbreviation and stcLivre is cleared before DecodeAbrev receives both.
        If stcLivre.Length = 3 Then
            stcAbreviation = stcLivre
            stcLivre = ""
        End If
        fctNavigationGenerale.DecodeAbrev(stcLivre, stcAbreviation)
        Dim stcTitreFichier As String = stcAbreviation & " " & stcChapitre & ":" & stcNom

        ' Each section block has the same shape: resolve the path for its code, read the whole
        ' file, then test for the no-entry marker. With no marker, the text is appended after a
        ' "<br>" to stcFileOther and intNul grows by one. With the marker, the text goes to
        ' stcFilesA instead, so it is not shown but can still hide the section's icon.
        If InStr(stcReponse, "Analyse morphologique") <> 0 Then
            intiDoc = 443
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            ' This block tests "<br>Aucune entrée", so a marker not preceded by a break counts as
            ' content. Several later blocks test the bare phrase, which also matches without the
            ' break.
            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'GRAMMAIRE
        '****************************************************************************************************
        If InStr(stcReponse, "Grammaires") <> 0 Then
            intiDoc = 471
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Visuels
        '****************************************************************************************************
        If InStr(stcReponse, "Visuels") <> 0 Then
            intiDoc = 195
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Personnages bibliques
        '****************************************************************************************************
        If InStr(stcReponse, "Personnages Bibliques") <> 0 Then
            intiDoc = 427
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Atlas
        '****************************************************************************************************
        Dim blnAtlas As Boolean = False
        ' The Atlas block treats an empty file as absent: nothing is shown, counted or added to
        ' stcFilesA. blnAtlas records only that the file had text, and it is required later for
        ' the Atlas icon.
        If InStr(stcReponse, "Atlas") <> 0 Then
            intiDoc = 191
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()
            If stcDoc = "" Then
                blnAtlas = False
            Else
                blnAtlas = True

                If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                    stcFileOther &= "<br>" & stcDoc
                    intNul += 1
                Else
                    stcFilesA &= stcDoc
                End If
            End If
        End If
        '****************************************************************************************************
        'Synopse des évangiles
        '****************************************************************************************************
        If InStr(stcReponse, "Synopse des évangiles") <> 0 Then
            intiDoc = 647
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            ' Unlike most blocks, the test here is on the bare phrase "Aucune entrée", so it
            ' matches wherever the phrase occurs in the document.
            If InStr(stcDoc, "Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Introductions
        '****************************************************************************************************
        If InStr(stcReponse, "Introductions") <> 0 Then
            intiDoc = 538
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        Dim stcFigure As String = ""
        ' Fills stcFigure from book, chapter and verse. When it stays empty, the figures section
        ' is skipped even if its label is enabled, and its icon is never added.
        Bullinger_FOS(stcLivre, stcChapitre, stcNom, stcFigure)
        '****************************************************************************************************
        'Figures de style
        '****************************************************************************************************
        Dim blnFOS As Boolean = False
        ' VB's And evaluates both sides, but the call that fills stcFigure has already run, so the
        ' test is on its final value. blnFOS becomes True only when the section file has content.
        If InStr(stcReponse, "Figures de style") <> 0 And stcFigure <> "" Then
            intiDoc = 613
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
                blnFOS = True
            Else
                blnFOS = False
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Parallèles
        '****************************************************************************************************
        If InStr(stcReponse, "Parallèles Bibliques") <> 0 Then
            intiDoc = 532
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Expressions Idiomatiques
        '****************************************************************************************************
        If InStr(stcReponse, "Expressions idiomatiques") <> 0 Then
            intiDoc = 747
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Thèmes Bibliques
        '****************************************************************************************************
        If InStr(stcReponse, "Thèmes Bibliques") <> 0 Then
            intiDoc = 446
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Citations AT/NT
        '****************************************************************************************************
        If InStr(stcReponse, "Citations AT/NT") <> 0 Then
            intiDoc = 419
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'TSKe
        '****************************************************************************************************
        Dim stcTSK As String = ""
        ' Preference 17 can switch this section off: if its value equals exactly "Ne pas afficher
        ' TSKe", the block is skipped even when the label is enabled.
        LectureDesPreferences(17, stcTSK)
        If InStr(stcReponse, "TSKe") <> 0 And stcTSK <> "Ne pas afficher TSKe" Then
            intiDoc = 433
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Citations et Allusions
        '****************************************************************************************************
        If InStr(stcReponse, "Citations et Allusions") <> 0 Then
            intiDoc = 439
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Variantes / DSS
        '****************************************************************************************************
        Dim stcNTouAT As String = ""
        ' Classifies the book into stcNTouAT. Later blocks test either "<> NT" or "= AT". A value
        ' that is neither, such as one from an unrecognised or empty book, passes every "<> NT"
        ' test but none of the "= AT" tests.
        fctAnalyseMorphologique.ATouNT(stcLivre, stcNTouAT)

        ' The variants section is read for every book not classed "NT", including one whose class
        ' is empty.
        If InStr(stcReponse, "Variantes / DSS") <> 0 And stcNTouAT <> "NT" Then
            intiDoc = 421
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'APPARAT CRITIQUE GREC
        '****************************************************************************************************
        Dim blnApparat As Boolean = False
        ' The NT and AT apparatus blocks are mutually exclusive, since stcNTouAT holds one value.
        ' Both set blnApparat only when content is found, and the matching icon requires it.
        If InStr(stcReponse, "Apparat critique") <> 0 And stcNTouAT = "NT" Then
            intiDoc = 453
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
                blnApparat = True
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'APPARAT CRITIQUE AT
        '****************************************************************************************************
        If InStr(stcReponse, "Apparat critique") <> 0 And stcNTouAT = "AT" Then
            intiDoc = 499
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
                blnApparat = True
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'VERSIONS ANCIENNES
        '****************************************************************************************************
        If InStr(stcReponse, "Versions anciennes") <> 0 Then

            ' Any class other than "NT", including an empty one, selects code 579.
            If stcNTouAT = "NT" Then
                intiDoc = 455
            Else
                intiDoc = 579
            End If
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Versions françaises
        '****************************************************************************************************
        If InStr(stcReponse, "Versions françaises") <> 0 Then
            intiDoc = 461
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Biblia Mirecurensia
        '****************************************************************************************************
        If InStr(stcReponse, "Biblia Mirecurensia") <> 0 And stcNTouAT = "AT" Then
            intiDoc = 452
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "<br>" & stcDoc
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'Tov BHS/LXX
        '****************************************************************************************************
        If InStr(stcReponse, "Tov BHS/LXX") <> 0 And stcNTouAT = "AT" Then
            ' Read only for books classed "AT". Besides the section file, this block calls LireTov
            ' with the reference and then reads the file for code 60. When the section has
            ' content, both texts are appended together, each wrapped in breaks and preceded by
            ' "</style>".
            intiDoc = 448
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()
            fichierReader.Close()


            Dim stcBook As String = stcLivre
            Dim stcChap As String = stcChapitre
            Dim stcVer As String = stcNom
            Dim intPlanche As Integer = 0
            Dim stcBHS As String = ""
            Dim stcLXX As String = ""
            Dim bln23 As Boolean = False
            Dim intLXX As Integer = 0
            Dim stcGrecAfficher As String = ""

            fctNavigationGenerale.LireTov(stcBook, stcChap, stcVer, stcBHS, stcLXX, bln23, intPlanche, intLXX, stcGrecAfficher)

            ' The second document is read only after LireTov returns. It is appended directly
            ' after the section text, so the two appear as one unit in the page.
            Dim stcDocGrec As String = ""
            fctNavigationGenerale.EmplacementDuFichier(60, stcFile)
            Dim fichierReader2 As New System.IO.StreamReader(stcFile)
            stcDocGrec = fichierReader2.ReadToEnd()
            fichierReader2.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                stcFileOther &= "</style><br>" & stcDoc & "<br>" & stcDocGrec & "<br>"
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'PENTATEUQUE SAMARITAIN
        '****************************************************************************************************
        If InStr(stcReponse, "Pentateuque Samaritain") <> 0 And (stcLivre = "Genèse" Or stcLivre = "Exode" Or stcLivre = "Nombres" Or stcLivre = "Lévitique" Or stcLivre = "Deutéronome") Then
            intiDoc = 423
            fctNavigationGenerale.EmplacementDuFichier(intiDoc, stcFile)
            Dim fichierReader As New System.IO.StreamReader(stcFile)
            stcDoc = fichierReader.ReadToEnd()

            fichierReader.Close()

            If InStr(stcDoc, "<br>Aucune entrée") = 0 Then
                ' Empty "<p>&nbsp;</p>" paragraphs are stripped from this document only, before it
                ' joins the body.
                stcDoc = Replace(stcDoc, "<p>&nbsp;</p>", "", , , CompareMethod.Binary)

                stcFileOther &= "</style><br>" & stcDoc & "<br>"
                intNul += 1
            Else
                stcFilesA &= stcDoc
            End If
        End If
        '****************************************************************************************************
        'ELABORATION
        '****************************************************************************************************
        stcTitles = "<a name = 'menu'><table width='400' border='0'><font face = 'Gentium' size = '6' color = 'blue'>" & stcLivre & " " & stcChapitre & ":" & stcNom & "</font>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>@</td>  </tr></table><font color = 'black'>"

        'Recherche des titres
        Dim stcIcon As String = ""
        'Titre 1 Analyse Morphologique
        If InStr(stcReponse, "Analyse morphologique") <> 0 And InStr(stcFilesA, "morphologique") = 0 Then
            ' stcIcon is reused for every icon; each EmplacementDuFichier call overwrites it with
            ' the path for that icon's code.
            fctNavigationGenerale.EmplacementDuFichier(442, stcIcon)
            stcRef &= " <a title = 'Analyse morphologique' href = '#GMO'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 2 Grammaire
        If InStr(stcReponse, "Grammaires") <> 0 And InStr(stcFilesA, "Grammaires") = 0 Then

            ' The icon code depends on the testament: 467 for NT, 462 for any other class.
            If stcNTouAT = "NT" Then
                fctNavigationGenerale.EmplacementDuFichier(467, stcIcon)
            Else
                fctNavigationGenerale.EmplacementDuFichier(462, stcIcon)
            End If

            stcRef &= " <a title = 'Grammaires' href = '#GRA'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 3 Visuels
        If InStr(stcReponse, "Visuels") <> 0 And InStr(stcFilesA, "Visuels") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(194, stcIcon)
            stcRef &= " <a title = 'Visuels' href = '#Visuels'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 4 Personnages Bibliques
        If InStr(stcReponse, "Personnages Bibliques") <> 0 And InStr(stcFilesA, "Personnages") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(428, stcIcon)
            stcRef &= " <a title = 'Personnages Bibliques' href = '#Personnages'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 5 Atlas
        If InStr(stcReponse, "Atlas") <> 0 And InStr(stcFilesA, "Atlas") = 0 And blnAtlas = True Then
            fctNavigationGenerale.EmplacementDuFichier(190, stcIcon)
            stcRef &= " <a title = 'Atlas' href = '#Atlas'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 6 Synopse des évang iles
        If InStr(stcReponse, "Synopse des évangiles") <> 0 And InStr(stcFilesA, "ALA") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(238, stcIcon)
            stcRef &= " <a title = 'Aland, Synopse des Quatre Evangiles' href = '#ALA'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 7 Parallèles Bibliques
        If InStr(stcReponse, "Parallèles Bibliques") <> 0 And InStr(stcFilesA, "PLL") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(531, stcIcon)
            stcRef &= " <a title = 'Parallèles Bibliques' href = '#PLL'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 8 Expressions Idiomatiques
        If InStr(stcReponse, "Expressions idiomatiques") <> 0 And InStr(stcFilesA, "BAB") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(318, stcIcon)

            ' Both titles link to the same "#BAB" anchor and use the same icon; only the tooltip
            ' differs between AT and any other class.
            If stcNTouAT = "AT" Then
                stcRef &= " <a title = 'Babut & Fontaine, Les expressions idiomatiques de l`hébreu biblique' href = '#BAB'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
            Else
                stcRef &= " <a title = 'Fontaine, Les expressions idiomatiques du grec biblique' href = '#BAB'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Titre 9 Introductions
        If InStr(stcReponse, "Introductions") <> 0 And InStr(stcFilesA, "INT") = 0 Then
            If stcNTouAT = "NT" Then
                fctNavigationGenerale.EmplacementDuFichier(536, stcIcon)
            Else
                fctNavigationGenerale.EmplacementDuFichier(537, stcIcon)
            End If

            stcRef &= " <a title = 'Introductions' href = '#INT'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 10 Figures de Style
        If InStr(stcReponse, "Figures de style") <> 0 And blnFOS And stcFigure <> "" And InStr(stcFilesA, "FOS") = 0 And blnFOS = True Then
            fctNavigationGenerale.EmplacementDuFichier(612, stcIcon)
            stcRef &= " <a title = 'Bullinger, Figure of Speech in the Bible' href = '#FOS'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
            intiDoc += 1
        End If
        'Titre 11 Thèmes Bibliques
        If InStr(stcReponse, "Thèmes Bibliques") <> 0 And InStr(stcFilesA, "TMB_FR") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(145, stcIcon)
            stcRef &= " <a title = 'Thèmes bibliques' href = '#TMB_FR'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 12 Variantes et Dead Sea Scrolls
        If InStr(stcReponse, "Variantes / DSS") <> 0 And stcNTouAT <> "NT" And InStr(stcFilesA, "Manuscrits") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(422, stcIcon)
            stcRef &= " <a title = 'Variantes des Manuscrits de la Mer Morte' href = '#DSS'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 13 Versions Critiques grecques
        If InStr(stcReponse, "Apparat critique") <> 0 And stcNTouAT = "NT" And blnApparat = True And InStr(stcFilesA, "ACG") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(447, stcIcon)
            stcRef &= " <a title = 'Apparat critique grec' href = '#ACG'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 13 Versions Critiques AT
        If InStr(stcReponse, "Apparat critique") <> 0 And stcNTouAT = "AT" And blnApparat = True And InStr(stcFilesA, "APA") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(500, stcIcon)
            stcRef &= " <a title = 'Apparats critiques' href = '#APA'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre ?? Vidéos
        If InStr(stcReponse, "Vidéos") <> 0 And InStr(stcFilesA, "VID") = 0 Then
        End If
        'Titre 14 Anciennes Versions
        If InStr(stcReponse, "Versions anciennes") <> 0 Then
            ' Both branches use icon code 456 but differ in anchor and in the keyword searched in
            ' stcFilesA: "GRK" for NT, "HEB" otherwise.
            If stcNTouAT = "NT" Then
                If InStr(stcFilesA, "GRK") = 0 Then
                    fctNavigationGenerale.EmplacementDuFichier(456, stcIcon)
                    stcRef &= " <a title = 'Versions grecques et latines' href = '#GRK'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
                End If
            Else
                If InStr(stcFilesA, "HEB") = 0 Then
                    fctNavigationGenerale.EmplacementDuFichier(456, stcIcon)
                    stcRef &= " <a title = 'Versions hébraïques, grecques et latines' href = '#HEB'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        'Titre 16 Biblia Mirecurensia
        If InStr(stcReponse, "Biblia Mirecurensia") <> 0 And stcNTouAT = "AT" And InStr(stcFilesA, "Mirecurensia") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(450, stcIcon)
            stcRef &= " <a title = 'Biblia Mirecurensia' href = '#MIR'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 17 Citations AT/NT
        If InStr(stcReponse, "Citations AT/NT") <> 0 And InStr(stcFilesA, "OTinNT") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(420, stcIcon)
            stcRef &= " <a title = 'Citations de l`Ancien Testament dans le Nouveau Testament' href = '#CIT'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 18 Tov BHS LXX
        If InStr(stcReponse, "Tov BHS/LXX") <> 0 And stcNTouAT <> "NT" Then
            Dim intPlanche As Integer = 0

            Dim stcBook As String = stcLivre
            Dim stcChap As String = stcChapitre
            Dim stcVer As String = stcNom
            Dim stcGrecAfficher As String = ""
            Dim stcLXX As String = ""
            Dim bln23 As Boolean = False
            Dim intLXX As Integer = 0
            Dim stcBHS As String = ""

            fctNavigationGenerale.LireTov(stcBook, stcChap, stcVer, stcGrecAfficher, stcLXX, bln23, intPlanche, intLXX, stcBHS)
            If intPlanche <> 0 Then
                fctNavigationGenerale.EmplacementDuFichier(449, stcIcon)
                stcRef &= " <a title = 'Tov Parallel BHS LXX' href = '#TOVBHSLXX'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
            End If

        End If
        'Titre 19 SamarP
        If InStr(stcReponse, "Pentateuque Samaritain") <> 0 And (stcLivre = "Genèse" Or stcLivre = "Exode" Or stcLivre = "Nombres" Or stcLivre = "Lévitique" Or stcLivre = "Deutéronome") And InStr(stcFilesA, "Samaritain") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(424, stcIcon)
            stcRef &= " <a title = 'Pentateuque Samaritain' href = '#PS'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If

        'Titre 20 TSKe
        LectureDesPreferences(17, stcTSK)
        If InStr(stcReponse, "TSKe") <> 0 And stcTSK <> "Ne pas afficher TSKe" And InStr(stcFilesA, "TSK") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(432, stcIcon)
            stcRef &= " <a title = 'Treasury of Scriptural Knowledge, enhanced' href = '#TSK'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 21 CAB
        If InStr(stcReponse, "Citations et Allusions") <> 0 And InStr(stcFilesA, "(CAB)") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(440, stcIcon)
            stcRef &= " <a title = 'Citations et Allusions Bibliques' href = '#CAB'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        'Titre 22 CPF
        If InStr(stcReponse, "Versions françaises") <> 0 And InStr(stcFilesA, "CPF") = 0 Then
            fctNavigationGenerale.EmplacementDuFichier(460, stcIcon)
            stcRef &= " <a title = 'Comparer les versions françaises' href = '#CPF'><img src='" & stcIcon & "' border='0' width='38' height='57' /></a>"
        End If
        ' The "@" placeholder is replaced by stcRef, which is empty when no icon qualified. With
        ' intNul at 3, the header ends with a bold "3" followed by " références." in a one-row
        ' table and a rule.
        If intNul > 0 Then
            stcTitles = Replace(stcTitles, "@", stcRef, , , CompareMethod.Binary) & "<b><table width='' border='0'>" &
        "  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b><font face = 'Gentium' size = '3'>" & intNul.ToString & "</b> références.</td>  </tr></table><hr></b>"
        Else
            stcTitles = Replace(stcTitles, "@", stcRef, , , CompareMethod.Binary) & "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If


        ' The following replacements normalise the joined body. They run in order, each over the
        ' result of the one before.
        stcFileOther = Replace(stcFileOther, "<p align = 'justify'>", "", , , CompareMethod.Binary)
        ' Replace makes one pass, so runs are collapsed in two steps. Four breaks: the first step
        ' turns the first three into one, leaving two. The second step turns those two into one.
        stcFileOther = Replace(stcFileOther, "<br><br><br>", "<br>", , , CompareMethod.Binary)
        stcFileOther = Replace(stcFileOther, "<br><br>", "<br>", , , CompareMethod.Binary)
        ' Every image starts a new paragraph. The next two replacements undo the extra space
        ' before a following paragraph and the doubled "<p>" created when an image already had
        ' one.
        stcFileOther = Replace(stcFileOther, "<img", "<p><img", , , CompareMethod.Binary)
        stcFileOther = Replace(stcFileOther, "/> <p>", "/> ", , , CompareMethod.Binary)
        stcFileOther = Replace(stcFileOther, "<p><p>", "<p>", , , CompareMethod.Binary)
        ' Centered tables are switched to left alignment so they line up with the header.
        stcFileOther = Replace(stcFileOther, "<table align=""center", "<table align=""left", , , CompareMethod.Binary)
        ' This is a plain text replacement, so every occurrence of "1045" in the body becomes
        ' "400", matching the 400 width of the header table.
        stcFileOther = Replace(stcFileOther, "1045", "400", , , CompareMethod.Binary)
        ' Putting a line break before each "<p>" changes only the HTML source layout, not the
        ' rendered page.
        stcFileOther = Replace(stcFileOther, "<p>", vbNewLine & "<p>", , , CompareMethod.Binary)


        ' The outer "<html>" is followed directly by the header, not by "<head>". The
        ' "<html><head>" replacement below therefore matches only the openings of the embedded
        ' documents.
        stcFileOther = "<html>" & stcTitles & stcFileOther & "</html>"
        ' The pieces were full documents of their own. Their closing tags and head markers are
        ' removed so that only the outer document structure remains.
        stcFileOther = Replace(stcFileOther, "</body></html>", "", , , CompareMethod.Binary)
        stcFileOther = Replace(stcFileOther, "<html><head>", "", , , CompareMethod.Binary)
        stcFileOther = Replace(stcFileOther, "</head>", "", , , CompareMethod.Binary)
        stcFileOther = Replace(stcFileOther, "<tbody>", "<body>", , , CompareMethod.Binary)
        stcFileOther = Replace(stcFileOther, "</tbody>", "</body>", , , CompareMethod.Binary)
        ' Embedded link-style blocks are defused: their "<style>" tag is renamed so it is no
        ' longer a style tag, and the matching rule text is deleted next. A single copy is put
        ' back by stcStyle at the top.
        stcFileOther = Replace(stcFileOther, "<style>A:link ", "<ptyle>A:link ", , , CompareMethod.Binary)
        stcFileOther = Replace(stcFileOther, "A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}", "", , , CompareMethod.Binary)

        Dim stcStyle As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        ' Code 425 resolves the output path. The same stcFile is passed to EnregistreCeDocument
        ' and then to Navigate, so the window shows the file just written.
        fctNavigationGenerale.EmplacementDuFichier(425, stcFile)
        ' After the body, twenty empty paragraphs pad the end of the saved page.
        fctNavigationGenerale.EnregistreCeDocument( _
                                                    stcStyle & _
                                                    stcFileOther &
                                                      "<p>&nbsp;</p>" &
                                                        "<p>&nbsp;</p>" &
                                                          "<p>&nbsp;</p>" &
                                                            "<p>&nbsp;</p>" &
                                                              "<p>&nbsp;</p>" &
                                                                "<p>&nbsp;</p>" &
                                                                  "<p>&nbsp;</p>" &
                                                                    "<p>&nbsp;</p>" &
                                                                      "<p>&nbsp;</p>" &
                                                                        "<p>&nbsp;</p>" &
                                                                          "<p>&nbsp;</p>" &
                                                                            "<p>&nbsp;</p>" &
                                                                              "<p>&nbsp;</p>" &
                                                                                "<p>&nbsp;</p>" &
                                                                                  "<p>&nbsp;</p>" &
                                                                                    "<p>&nbsp;</p>" &
                                                                                      "<p>&nbsp;</p>" &
                                                                                        "<p>&nbsp;</p>" &
                                                                                          "<p>&nbsp;</p>" &
                                                                                            "<p>&nbsp;</p>", stcFile)
        ' The main form's caption is cleared while the child window's caption is set further down.
        Me.Text = ""
        frmExegese.ctlWeb.Navigate(stcFile)
        frmExegese.MdiParent = Me

        ' A Static local keeps its value between calls. The icon file is loaded on the first call
        ' only and reused afterwards; if that file is missing, the constructor throws on that
        ' first call.
        Static Icoic As System.Drawing.Icon
        If Icoic Is Nothing Then Icoic = New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\exegese.ico")
        frmExegese.Icon = Icoic

        Dim stcPericopes As String = ""
        ' Fills stcPericopes for the reference. The result is shown after "~" in both the child
        ' window caption and the Info label.
        DeterminerPericope(stcLivre, stcChapitre, stcNom, stcPericopes)

        frmExegese.Text = "Exégèse : " & stcLivre & " " & stcChapitre & ":" & stcNom & " ~ " & stcPericopes

        frmExegese.Show()
        ' The child windows are tiled vertically only after the exegesis window is shown, so it is
        ' included in the layout.
        Me.LayoutMdi(MdiLayout.TileVertical)
        Info.Text = "Exégèse : " & stcLivre & " " & stcChapitre & ":" & stcNom & " ~ " & stcPericopes

        'DETECTE LA NON RÉPÉTITION DES FENÊTRES EXEGESES DANS LA COLLECTION DES MDICHILDREN
        Dim intExegese As Integer = 0
        ' Each title is stored between commas so that InStr matches whole titles only. Example:
        ' with ",AB," stored, searching ",A," fails, so titles "A" and "AB" are both counted once
        ' in intExegese.
        Dim stcExegese As String = ""
        For Each frmChild As Form In MyBase.MdiChildren
            If InStr(stcExegese, "," & frmChild.Text & ",") = 0 Then
                stcExegese &= "," & frmChild.Text & ","
                If InStr(stcExegese, "Exégèse") <> 0 And InStr(frmChild.Text, "TOV") <> 0 Then
                End If
                intExegese += 1
            End If
        Next

    End Sub
End Class
