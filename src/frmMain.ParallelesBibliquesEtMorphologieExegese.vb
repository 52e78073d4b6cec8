' Builds two HTML fragments for a given book, chapter and verse. ParallelesBibliques scans several
' line-based reference files, each located through EmplacementDuFichier, and calls helper lookups
' to collect Old Testament, New Testament, apocryphal, patristic and Josephus parallels. It saves
' them as one HTML page with bullet markers and a red-highlighted reference, returns a plain-text
' copy through paralleles and extends the info button's tooltip. Exegese_Morphologie_Threading
' splits a passage string into book, chapter and verse. For New Testament books it lists each
' Greek word with its decoded morphology and Strong definition; for other books it pairs each
' Hebrew word with Strong data from a .bpf file and accent data from a work file that it rewrites
' twice.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Synopses et parallèles
    ''' </summary>
    ''' <param name="livre">Livre</param>
    ''' <param name="chapitre">Chapitre</param>
    ''' <param name="verset">Verset</param>
    ''' <param name="paralleles">Parallèles</param>
    Public Sub ParallelesBibliques(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paralleles As String)

        ' Each section below fills one of these strings. The HTML page and the plain-text result
        ' are assembled from them at the end, so a section that finds nothing leaves its string
        ' empty and is skipped there.
        Dim refeIni As String = ""
        Dim vEvThomas As String = ""
        Dim Bibli As String = ""
        Dim s As String = ""
        Dim bPresence As Boolean = False
        Dim sparall1 As String = "" 'LECTIONNAIRE
        Dim vSamuelChroniquesRois As String = ""
        Dim ligne As String = ""
        Dim AnalyseMorphologique As String = ""
        Dim lecaractere As String = ""
        Dim rt As String = ""
        Dim refe As String = ""
        Dim sparall2 As String = ""
        Dim sparall3 As String = ""
        Dim Evans As String = ""
        Dim Quelle As String = ""
        Dim vsykes As String = "" 'lectio sykes
        Dim vjude As String = "" 'Jude Hénoch
        Dim vjude2 As String = ""
        Dim paral As String = ""
        Dim rt2 As String = ""
        Dim sHarmonie As String = "" 'Harmonie
        Dim Apostoliques As String = "" 'Parallèles Apostoliques
        Dim vMarcion As String = ""
        Dim vJustin As String = ""
        Dim Josephe As String = ""
        Dim vJosephe1abr As String = ""
        Dim vevans As String = "" 'évangiles apocryphes et autres, Evans
        Dim livreencours As String = ""
        Dim vsynopt As String = "" 'Synopses
        Dim toutpareil As Boolean = False

        ' AnalyseMorphologique receives the testament code of the book. Only the value "AT" is
        ' tested later, and it decides both whether the New Testament searches run and whether the
        ' Josephus lookups run.
        fctAnalyseMorphologique.ATouNT(livre, AnalyseMorphologique)


        '###################################################################################################
        '######################################
        '      Parallèles DANS L'ANCIEN TESTAMENT
        '######################################
        '###################################################################################################

        Select Case livre
            ' Only these historical and prophetic books get the harmony table. For any other book
            ' sHarmonie stays empty and adds nothing to the page.
            Case "1 Samuel", "2 Samuel", "1 Chroniques", "2 Chroniques", "1 Rois", "2 Rois", "Isaïe", "Esaïe", "Jérémie"
                'synopses récits historiques
                Paralleles_SamuelChroniquesRoisNew(livre, chapitre, verset, sHarmonie)
        End Select

        ' This file is keyed by the full book name. A line matches only when it starts with "livre
        ' chapitre:verset;", so "1 Rois 3:1;" cannot match a line for 3:10, because the semicolon
        ' must directly follow the verse.
        fctNavigationGenerale.EmplacementDuFichier(529, Bibli)
        rt = livre & " " & chapitre & ":" & verset & ";"
        Dim SR As New StreamReader(Bibli)

        Try
            While SR.Peek <> -1
                s = SR.ReadLine()
                ' Left compares a prefix of exactly rt.Length characters. A line shorter than rt
                ' simply fails the test; it does not raise an error.
                If Microsoft.VisualBasic.Left(s, rt.Length) = rt Then
                    '###################################################
                    'Les références parallèles continues et non continues
                    ligne = Replace(s, ";", " = ")
                    '###################################################
                    bPresence = True
                    ' Exit Try leaves both the loop and the Try at the first match, so later lines
                    ' for the same verse are ignored. The reader is still closed right after the
                    ' block.
                    Exit Try
                End If
            End While
        Catch ex As Exception
            ' A read error is logged and the scan ends. Whatever ligne and bPresence hold at that
            ' point is still used below.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        SR.Close()

        If bPresence = True Then
            ' Every ";" has already become " = ", so the matched line reads as the verse reference
            ' followed by its parallels, all joined by equals signs.
            vSamuelChroniquesRois = "<b>%Parallèles Bibliques (Samuel, Chroniques, Rois)</b> : " & ligne
        End If
        ligne = ""

        ' Paralleles_APF fills Apostoliques. Its text is later tested for the word "exact", which
        ' decides how it is labelled on the page and in the plain-text result.
        Paralleles_APF(livre, chapitre, verset, Apostoliques)

        ' Paralleles_OTP fills two outputs at once. Each one is later shown with a bullet and with
        ' bold text up to its first colon.
        Paralleles_OTP(livre, chapitre, verset, vMarcion, vJustin)

        '###################################################################################################

        'recherche des Apparitions dans l'Ancien Testament du verset
        fctNavigationGenerale.EmplacementDuFichier(530, Bibli)
        SR = New StreamReader(Bibli)
        bPresence = False

        fctNavigationGenerale.DecodeAbrev(livre, lecaractere)
        ' From here on the files are keyed by the abbreviation that DecodeAbrev returns, not by
        ' the full name. rt ends at the colon, so every line that mentions any verse of this
        ' chapter is collected, while refe adds the verse for the exact match.
        rt = lecaractere & " " & chapitre & ":"

        refe = rt & verset

        Try
            While SR.Peek <> -1
                s = SR.ReadLine()

                ' InStr looks for the chapter prefix anywhere in the line, not only at its start.
                ' A line that lists this chapter as a parallel of another passage is therefore
                ' collected too.
                If InStr(s, rt) <> 0 Then
                    'nettoyage
                    s = Trim(s)

                    ' Cleaning makes the line start at its first bar. If the line does not begin
                    ' with "|", Mid keeps one character before the first bar and the next Mid
                    ' drops that character, so the text starts with the bar. If it does begin with
                    ' "|", the next Mid drops the bar itself.
                    If Mid(s, 1, 1) <> "|" Then
                        s = Mid(s, InStr(s, "|") - 1, s.Length)
                    End If
                    s = Mid(s, 2, s.Length)
                    ' The replacements remove "|*" pairs, turn the remaining bars into ", " and
                    ' then delete every comma, so separators end up as spaces. For example, "Ab
                    ' 1:2|Ab 1:3" becomes "Ab 1:2 Ab 1:3". The next replacement then puts " // "
                    ' before each later occurrence of the verse's own abbreviation, giving "Ab 1:2
                    ' // Ab 1:3".
                    s = Replace(s, "|*", "")
                    s = Replace(s, "|", ", ")
                    s = Replace(s, "*", "")
                    s = Replace(s, ",", "")
                    s = Replace(s, vbCrLf, "")
                    s = Trim(s)
                    'rajout du @ en page HTML interne
                    s = Replace(s, " " & lecaractere, " // " & lecaractere)

                    ' Lines containing "@" are kept out of both the whole-chapter list and the
                    ' exact-verse match.
                    If InStr(s, "@") = 0 Then
                        sparall2 = sparall2 & " | " & s
                    End If

                    ' ContientVerset decides the exact match against refe. When several lines
                    ' qualify, the last one read overwrites sparall3.
                    If ContientVerset(s, refe) Then
                        If s.Contains("@") = False Then
                            sparall3 = s
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        SR.Close()

        If sparall2 <> "" Then
            ' Mid from position 4 drops the leading " | " added by the first append. The remaining
            ' bars between lines then become " ; ".
            sparall2 = Mid(sparall2, 4, sparall2.Length)
            sparall2 = Replace(sparall2, vbCrLf, "")
            sparall2 = Replace(sparall2, "|", " ; ")
            sparall2 = "<b>%Parallèles (chapitre entier)</b> : " & sparall2
            sparall2 = Replace(sparall2, "; ,", ", ")
        End If

        '###################################################################################################

        fctNavigationGenerale.EmplacementDuFichier(540, Bibli)
        SR = New StreamReader(Bibli)

        fctNavigationGenerale.DecodeAbrev(livre, lecaractere)
        ' rt and rt2 are framed by semicolons, so only whole references match. ";Ab 3:1;" and the
        ' range ";Ab 3:1-" both match for verse 1, but ";Ab 3:12;" does not, because the digits
        ' must be followed by ";" or "-". The leading semicolon also keeps chapter 13 from
        ' matching chapter 3.
        rt = ";" & lecaractere & " " & chapitre & ":" & verset & ";"

        rt2 = ";" & lecaractere & " " & chapitre & ":" & verset & "-"

        Try
            While SR.Peek <> -1
                s = SR.ReadLine()
                If InStr(s, rt) <> 0 Or InStr(s, rt2) <> 0 Then
                    s = Trim(s)
                    ' Each matching line is appended with a leading space, and its semicolons
                    ' become ", " here. After the loop, every ", " becomes a single space. So ";Ab
                    ' 3:1;Cd 4:2;" ends up as "  Ab 3:1 Cd 4:2 " inside paral.
                    paral = paral & " " & Replace(s, ";", ", ")
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        SR.Close()

        If paral <> "" Then
            paral = Replace(paral, ", ", " ")
            paral = "<b>%Parallèles AT/NT</b> : " & paral
        End If

        '###################################################################################################
        'RECHERCHES DANS LE NOUVEAU TESTAMENT
        '###################################################################################################

        If AnalyseMorphologique <> "AT" Then

            '###################################################################################################
            'Synopses historiques
            '###################################################################################################
            Dim syno1 As Boolean = False
            Dim csyno As Boolean = False

            ' Everything from here to the end of this block runs only when the testament code is
            ' not "AT": synopses, apocrypha, the lectionary file and the Jude file.
            vsynopt = ""
            Dim Synoptiques As String = ""

            csyno = livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean"

            'SYNOPSES
            fctNavigationGenerale.EmplacementDuFichier(533, Bibli)

            SR = New StreamReader(Bibli)
            bPresence = False
            lecaractere = ""

            fctNavigationGenerale.DecodeAbrev(livre, lecaractere)
            ' The synopsis file is searched by full book name, while the " // " insertion below
            ' still keys on the abbreviation. refe stays in this full-name form, and it is the
            ' value the final red highlight looks for.
            rt = livre & " " & chapitre & ":"
            refe = rt & verset

            Try
                While SR.Peek <> -1
                    s = SR.ReadLine()
                    '###################################################
                    'Les références parallèles continues et non continues
                    If InStr(s, rt) <> 0 Then
                        'nettoyage
                        s = Trim(s)

                        If Mid(s, 1, 1) <> "|" Then
                            s = Mid(s, InStr(s, "|") - 1, s.Length)
                        End If
                        s = Mid(s, 2, s.Length)
                        s = Replace(s, "|*", "")
                        s = Replace(s, "|", ", ")
                        s = Replace(s, "*", "")
                        s = Replace(s, ",", "")
                        s = Replace(s, vbCrLf, "")
                        s = Trim(s)
                        'rajout du @ en page HTML interne
                        s = Replace(s, " " & lecaractere, " // " & lecaractere)

                        If InStr(s, "@") = 0 Then
                            ' This uses the same cleaning and selection as the Old Testament
                            ' chapter scan. Chapter lines go to Evans, and the last exact-verse
                            ' line without "@" goes to Quelle.
                            Evans = Evans & " | " & s
                        End If

                        If ContientVerset(s, refe) Then
                            If s.Contains("@") = False Then
                                Quelle = s
                            End If
                        End If
                    End If
                    '###################################################
                End While
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
            SR.Close()

            Dim lvtmp As String = ""

            syno1 = livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean"

            If Evans <> "" Then
                Evans = Mid(Evans, 4, Evans.Length)
                Evans = Replace(Evans, vbCrLf, "")
                Evans = Replace(Evans, "|", " ; ")
                Evans = "<b>%Synoptiques (chapitre entier)</b> : " & Evans
                Evans = Replace(Evans, "; ,", ", ")
                ' The chapter prefix, for example "Marc 2:", is wrapped in red and black font tags
                ' wherever it appears in the joined list.
                Evans = Replace(Evans, rt, "<font color = 'red'>" & rt & "<font color = 'black'>")
            End If

            ' lvtmp and Synoptiques are both still empty here, so this branch always runs.
            ' Synoptiques is seeded with "2" before Paralleles_Synoptiques receives it, and any
            ' error from that call is ignored.
            If lvtmp = "" And Synoptiques = "" Then
                Synoptiques = "2"
                If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                    Try
                        Paralleles_Synoptiques(livre, chapitre, verset, vsynopt, Synoptiques)
                    Catch ex As Exception
                    End Try
                End If

            End If

            ' There are two outcomes. With no exact line in Quelle, the synopsis text alone
            ' follows the header. With one, Quelle comes first and Synoptiques is appended after
            ' its first two characters are dropped, so an untouched seed "2" contributes nothing.
            If Quelle <> "" Or vsynopt <> "" Then
                Quelle = Replace(Quelle, vbCrLf, "")
                Quelle = Replace(Quelle, "|", " ; ")

                If Quelle = "" Then
                    'SYNOPSES
                    lvtmp = Mid(lvtmp, InStr(lvtmp, ":") + 1, lvtmp.Length)
                    If Quelle = "" Then
                        Quelle = Synoptiques
                    End If
                    If lvtmp = "" Then
                        lvtmp = Synoptiques
                    End If
                    Quelle = "<b>%Synoptiques</b> : " & vbCrLf & lvtmp
                Else
                    Synoptiques = Mid(Synoptiques, 3, Synoptiques.Length)
                    Quelle = "<b>%Synoptiques</b> : " & Quelle & "<br><br>" & vbCrLf & Synoptiques
                End If

                Quelle = Replace(Quelle, "; ,", ", ")
            End If

            ' The apocryphal-gospel lookup fills vevans. If it throws, vevans keeps what it held
            ' and the page is built without the missing part.
            Try
                'recherche des évangiles apocryphes
                Paralleles_Evans(livre, chapitre, verset, vevans)
            Catch ex As Exception
                vevans = vevans
            End Try

            'LECTIONNAIRE

            fctNavigationGenerale.EmplacementDuFichier(534, Bibli)
            SR = New StreamReader(Bibli)
            bPresence = False
            lecaractere = ""

            fctNavigationGenerale.DecodeAbrev(livre, lecaractere)
            ' The lectionary file is matched with ContientVerset on the abbreviated reference. The
            ' last matching line read is the one kept.
            rt = lecaractere & " " & chapitre & ":" & verset

            Try
                While SR.Peek <> -1
                    s = SR.ReadLine()


                    If ContientVerset(s, rt) Then
                        'nettoyage
                        s = Trim(s)

                        If Mid(s, 1, 1) <> "|" Then
                            s = Mid(s, InStr(s, "|") - 1, s.Length)
                        End If
                        s = Mid(s, 2, s.Length)
                        s = Replace(s, "|*", "")
                        s = Replace(s, "|", ", ")
                        s = Replace(s, "*", "")
                        s = Replace(s, ",", "")
                        s = Replace(s, vbCrLf, "")
                        s = Trim(s)
                        'rajout du @ en page HTML interne
                        s = Replace(s, " " & lecaractere, " // " & lecaractere)

                        ' After the usual cleaning, every run of six spaces also becomes a " // "
                        ' separator.
                        vsykes = Replace(s, "      ", " // ")

                    End If
                End While
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
            SR.Close()

            If vsykes <> "" Then
                vsykes = Replace(vsykes, vbCrLf, "")
                vsykes = Replace(vsykes, "|", " ; ")
                vsykes = Replace(vsykes, "; ,", ", ")
                ' sparall1 keeps the text from before the red highlight is added. The plain-text
                ' result uses it for the Jude and 2 Pierre line.
                sparall1 = vsykes
                vsykes = Replace(vsykes, rt, "<font color = 'red'>" & rt & "<font color = 'black'>")
            End If
            '###################################################################################################

            'Jude ?
            If livre = "Jude" Then
                ' The Jude file is read only for that book. Like the first file, it needs a line
                ' starting with "Jude chapitre:verset;". Its semicolons become " cf. ", and vjude2
                ' keeps a copy without the bold header for the plain-text result.
                fctNavigationGenerale.EmplacementDuFichier(535, Bibli)

                rt = livre & " " & chapitre & ":" & verset & ";"

                SR = New StreamReader(Bibli)
                Try
                    While SR.Peek <> -1
                        s = SR.ReadLine()

                        If Microsoft.VisualBasic.Left(s, rt.Length) = rt Then
                            '###################################################
                            'Les références parallèles continues et non continues
                            vjude = Replace(s, ";", " cf. ")
                            vjude2 = vjude
                            ' bPresence was reset to False before the lectionary scan, so only a
                            ' match in this file turns on the header below.
                            bPresence = True
                            Exit Try
                        End If
                    End While
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
                End Try
                SR.Close()
                If bPresence = True Then
                    vjude = "<b>%Parallèles Bibliques (Jude & 1 Hénoch)</b> : " & vjude
                End If
            End If

        End If

        ' The whole HTML assembly sits in one Try. An exception anywhere in it, including inside
        ' the helper calls, is logged and the page is not saved, but the plain-text result below
        ' is still built.
        Try
            '###################################################################################################
            '              Récupération pour le NOUVEAU TESTAMENT et l'ANCIEN TEST.
            '       DU CODAGE HTML DES PARALLELES
            '###################################################################################################

            'Codage Html
            Dim Lectionnaire As String = ""
            Dim ptmp As String = ""
            fctNavigationGenerale.EmplacementDuFichier(531, Lectionnaire)
            ' ptmp starts with the 'PLL' anchor, a link back to '#menu' and the section icon.
            ' Every later "%" in ptmp is a bullet marker that is swapped for an image at the end.
            ptmp = "<a name = 'PLL'><a href = '#menu'><img alt = 'Parallèles Bibliques' src='" & Lectionnaire & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Parallèles Bibliques</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>"

            ' The harmony text is styled by plain substitution. The word Harmonie gets a bullet
            ' and bold, the text after each ": " turns blue, and each comma resets the colour to
            ' black.
            sHarmonie = Replace(sHarmonie, "Harmonie", "%<b>Harmonie")
            sHarmonie = Replace(sHarmonie, ": ", ": </b><font color = 'blue'>")
            sHarmonie = Replace(sHarmonie, ",", "<font color = 'black'></b>,")
            If sHarmonie <> "" Then
                ptmp = ptmp & sHarmonie
            End If

            If vSamuelChroniquesRois <> "" Then
                ptmp = ptmp & vSamuelChroniquesRois
            End If

            ' Sections are appended in a fixed order. The order is: harmony,
            ' Samuel/Chroniques/Rois, exact parallel, whole chapter, apocrypha, Fathers, Marcion
            ' and Justin, synopses, Q, Thomas, Jude, AT/NT, then Josephus.
            If sparall3 <> "" Then
                ptmp = ptmp & "<b>%Parallèles (AT)</b> : " & sparall3
            End If

            If sparall2 <> "" Then
                ptmp = ptmp & "<br>" & sparall2

            End If


            ' vevans is styled only through the markers it contains: "Citations," opens a bullet
            ' and bold, and "Evans)" closes the bold.
            vevans = Replace(vevans, "Citations,", "<b>%Citations,")
            vevans = Replace(vevans, "Evans)", "Evans)</b>")

            If vevans <> "" Then
                ptmp = ptmp & "<br>" & vevans
            End If

            '###################################################################################################
            'Pères apostoliques
            '###################################################################################################
            If InStr(Apostoliques, "exact") = 0 Then
                ' Text that contains "exact" carries its own label and is added as is, with only a
                ' bullet. Any other non-empty text gets the Pères apostoliques header.
                If Apostoliques <> "" Then
                    ptmp = ptmp & "<br><b>%Parallèles Pères apostoliques</b> : " & Apostoliques
                End If
            Else
                ptmp = ptmp & "<br>%" & Apostoliques
            End If

            If vMarcion <> "" Then
                ' A "</b>" is inserted before every colon. Only the first one ends the bold opened
                ' before the bullet; later ones are extra closing tags.
                ptmp = ptmp & "<br><b>%" & Replace(vMarcion, ":", "</b>:")
            End If
            If vJustin <> "" Then
                ptmp = ptmp & "<br><b>%" & Replace(vJustin, ":", "</b>:")
            End If

            If Quelle <> "" Then
                ptmp = ptmp & "<br>" & Quelle

                If Evans <> "" Then
                    ptmp = ptmp & "<br>" & Evans
                End If
            Else
                If Evans <> "" Then
                    ptmp = ptmp & "<br>" & Evans
                End If
            End If

            ' For Matthieu and Luc, SourceQ gets the book, chapter and verse from the form's
            ' controls, not from the parameters. refeIni is always empty at this point, so the
            ' call always happens for those two books.
            If livre = "Matthieu" Or livre = "Luc" Then
                If refeIni = "" Then
                    SourceQ(Trim(cboLivres.Text), Trim(txtChapitre.Text), Trim(txtVerset.Text), refeIni)

                    If refeIni <> "" Then
                        ' The text is added to the tooltip only if it is not already there, so
                        ' repeated calls for the same verse do not stack duplicates.
                        If Not InStr(btnInfoContextuelles.ToolTipText, refeIni) <> 0 And refeIni <> "" Then
                            btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & refeIni
                        End If


                        ' Every hyphen gets a closing tag before it, so the bold opened just
                        ' before the text ends at the first hyphen.
                        refeIni = Replace(refeIni, "-", "</b>-")
                        ptmp = ptmp & "<br>%<b>" & refeIni
                    End If
                End If
            End If

            If livre = "Matthieu" Or livre = "Luc" Or livre = "Marc" Or livre = "Jean" Or livre = "1 Corinthiens" Or livre = "Psaumes" Then
                ' vEvThomas is also always empty on entry, so Paralleles_EvThomas runs for each of
                ' these six books, again with the values from the form's controls.
                If vEvThomas = "" Then

                    'evangile de Thomas
                    Paralleles_EvThomas(Trim(cboLivres.Text), Trim(txtChapitre.Text), Trim(txtVerset.Text), vEvThomas)

                    If Not InStr(btnInfoContextuelles.ToolTipText, vEvThomas) <> 0 And vEvThomas <> "" Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & vEvThomas
                    End If

                    If vEvThomas <> "" Then
                        vEvThomas = Replace(vEvThomas, "-", "</b>-")
                        ' The anchor key is the text between the first "§" and the next space. For
                        ' "Logion §12 text" it is "12", giving '#*ETH_12'. The number after "§"
                        ' therefore needs a space after it.
                        Dim tmp As String = Mid(vEvThomas, InStr(vEvThomas, "§") + 1, vEvThomas.Length)
                        tmp = Mid(tmp, 1, InStr(tmp, " ") - 1)
                        tmp = "<a href = '#*ETH_" & tmp & "'>"
                        vEvThomas = tmp & vEvThomas & "</a>"
                        If vEvThomas <> "" Then
                            ptmp = ptmp & "<br>%<b>" & vEvThomas
                        End If
                    End If
                End If
            End If

            If vsykes <> "" Then
                ptmp = ptmp & "<br><b>%Parallèles Jude & 2 Pierre</b> : " & vsykes
            End If

            If vjude <> "" Then
                ptmp = ptmp & "<br>" & vjude
            End If

            If paral <> "" Then
                ptmp = ptmp & "<br>" & paral
            End If

            Dim AnalyseMorphologiqueJosephus As String = ""
            ' Preference 21 must read "#JOS#" for the two Josephus lookups to run. They also need
            ' the "AT" code, so they never run together with the New Testament block above.
            LectureDesPreferences(21, AnalyseMorphologiqueJosephus)

            'parallèles josèphe

            '###################################################################################################
            'Référence parallèle Josèphe
            '###################################################################################################
            If AnalyseMorphologiqueJosephus = "#JOS#" And AnalyseMorphologique = "AT" Then

                ' Refresh repaints the form so the new status text is visible before the lookup
                ' starts.
                Info.Text = "Recherche dans : Parallèles Bibliques : Josèphe (1)"
                Me.Refresh()

                Dim ParallelesEncycolaedia As String = ""
                Paralleles_Josephe2((livre), (chapitre), (verset), vJosephe1abr, ParallelesEncycolaedia)

            End If

            If AnalyseMorphologiqueJosephus = "#JOS#" And AnalyseMorphologique = "AT" Then
                Info.Text = "Recherche dans : Parallèles Bibliques : Josèphe (2)"
                Me.Refresh()
                Paralleles_Josephe(livre, chapitre, verset, Josephe, livreencours)
                ' Josephe is replaced by the value returned in livreencours, so the text that
                ' Paralleles_Josephe wrote into Josephe itself is discarded.
                Josephe = livreencours

            End If

            Dim pr1Joseph As String = ""
            Dim pr2josephe As String = ""
            ' When vJosephe1abr carries the "Josèphe :" label, the text after its first colon
            ' becomes the link text. The part after "=" becomes the anchor, with dots turned into
            ' colons: "X = 1.2.3" gives '#*JOS_1:2:3'.
            If InStr(vJosephe1abr, "Josèphe :") <> 0 Then

                vJosephe1abr = Trim(Mid(vJosephe1abr, InStr(vJosephe1abr, ":") + 1, vJosephe1abr.Length))
                pr1Joseph = Mid(vJosephe1abr, InStr(vJosephe1abr, "=") + 1, vJosephe1abr.Length)
                pr1Joseph = Replace(pr1Joseph, ".", ":")
                pr2josephe = "%<b>Parallèles AT / Josèphe</b> : <a href = '#*JOS_" & Trim(pr1Joseph) & "'>" & vJosephe1abr & "</a>"
                If pr2josephe <> "" Then
                    ptmp = ptmp & "<br>" & pr2josephe
                End If

            End If

            If Josephe <> "" Then
                ptmp = ptmp & "<br>%<b>" & Replace(Josephe, ":", "</b>:")
            End If

            ' The raw vJosephe1abr is shown only when the labelled link above was not built.
            If vJosephe1abr <> "" And pr2josephe = "" Then
                ptmp = ptmp & "<br>%<b>" & Replace(vJosephe1abr, ":", "</b>:")
            End If


            Dim sIneLibreTitre As String = ""
            fctNavigationGenerale.EmplacementDuFichier(383, sIneLibreTitre)
            ' Every "%" in ptmp, whether placed by a section or present in the collected text,
            ' becomes the bullet image from location 383.
            ptmp = Replace(ptmp, "%", "<img src='" & sIneLibreTitre & "' border='0' /> ")
            ptmp = ptmp & "</b><font color = 'black'>"

            ' refe is in full-name form for New Testament books and in abbreviated form otherwise.
            ' Only occurrences followed by a space are turned red and bold.
            ptmp = Replace(ptmp, refe & " ", "<font color = 'red'><b>" & refe & "</b><font color = 'black'> ")

            Ajouter_BibliParCategorie("#Synopses, Parallèles")

            Dim sIneLibre As String = ""
            fctNavigationGenerale.EmplacementDuFichier(499, sIneLibre)

            ' The fragment read from location 499 is appended after the parallels, and the page is
            ' then saved to location 532.
            Dim strmR As New StreamReader(sIneLibre)

            Dim strmT As String = ""
            strmT = strmR.ReadToEnd()
            strmR.Close()

            toutpareil = vSamuelChroniquesRois = "" And sparall2 = "" And Evans = "" And vsykes = "" And vjude = "" And paral = ""

            Dim Enregistre As String = ""
            fctNavigationGenerale.EmplacementDuFichier(532, Enregistre)
            fctNavigationGenerale.EnregistreCeDocument(ptmp & "<br>" & strmT, Enregistre)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.ParallelesBibliques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        '###################################################################################################
        If vSamuelChroniquesRois <> "" Then
            ' The plain-text result is built from the same strings but with labels written as
            ' words. Each entry is preceded by vbCrLf and added onto whatever paralleles held on
            ' entry.
            paralleles = paralleles & vbCrLf & vSamuelChroniquesRois
        End If

        If sparall3 <> "" Then
            paralleles = paralleles & vbCrLf & "Parallèles Bibliques (AT) : " & sparall3
        End If

        If vsykes <> "" Then
            ' Both lines use copies taken before formatting: sparall1 has no red tags and vjude2
            ' has no bold header.
            paralleles = paralleles & vbCrLf & "Parallèles Jude - 2 Pierre : " & sparall1
        End If

        If vjude <> "" Then
            paralleles = paralleles & vbCrLf & "Parallèles Jude - 1 Hénoch : " & vjude2
        End If

        If paral <> "" Then
            paralleles = paralleles & vbCrLf & paral
        End If

        If Apostoliques <> "" And InStr(Apostoliques, "exact") = 0 Then
            paralleles = paralleles & vbCrLf & "Parallèles chez les Pères apostoliques : " & Apostoliques
        Else
            If Apostoliques <> "" Then
                paralleles = paralleles & vbCrLf & Apostoliques
            End If
        End If

        If vMarcion <> "" Then
            paralleles = paralleles & vbCrLf & vMarcion
        End If

        If vJustin <> "" Then
            paralleles = paralleles & vbCrLf & vJustin
        End If

        ' Josephus entries already present in the tooltip are left out, because this result is
        ' itself appended to the tooltip below.
        If Josephe <> "" And InStr(btnInfoContextuelles.ToolTipText, Josephe) = 0 Then
            paralleles = paralleles & vbCrLf & Josephe
        End If

        If vJosephe1abr <> "" And InStr(btnInfoContextuelles.ToolTipText, vJosephe1abr) = 0 Then
            paralleles = paralleles & vbCrLf & vJosephe1abr
        End If

        ' Mid from position 3 removes the two characters of the first vbCrLf, which is the leading
        ' separator when paralleles came in empty.
        If paralleles <> "" Then paralleles = Mid(paralleles, 3, paralleles.Length)

        Try
            ' Bold tags, bullet markers and ">>" pairs are stripped before the text goes into the
            ' tooltip.
            paralleles = Replace(paralleles, "<b>", "")
            paralleles = Replace(paralleles, "</b>", "")
            paralleles = Replace(paralleles, "%", "")
            paralleles = Replace(paralleles, ">>", "")

            If IsNothing(paralleles) = False Then
                btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & paralleles.ToString
            End If

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.ParallelesBibliques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

	''' <summary>
	''' Expects passage as "book chapter:verse" and writes one HTML analysis to location 443. The
	''' Greek branch reads a single verse line from the morphology file at location 74. The Hebrew
	''' branch rewrites the work file at location 50 twice and matches the verse's words against the
	''' book's .bpf records.
	''' </summary>
	Private Sub Exegese_Morphologie_Threading(ByVal passage As String)
		
		' Several of these variables are reused for different content. For example, LigneFichier
		' first holds a morphology record and later a single word of the verse.
		Dim LigneFichier As String = ""
		Dim LivreBiblique As String = ""
		Dim Chapitre As String = ""
		Dim Verset As String = ""
		Dim CodeStrong As String = ""
		Dim CodeMorphologique As String = ""
		Dim MotMorphologique As String = ""
		Dim Copie_MotMorphologique As String = ""
		Dim Copie_CodeMorphologique As String = ""
		Dim DefinitionStrong As String = ""
		Dim VersionLocal As String = ""
		Dim Versets_Avec_Formattage As String = ""
		Dim MotNormal As String = ""
		Dim TexteAffichageMorpho As String = ""
		Dim TexteAffichageGenerique_Morpho As String = ""
		Dim Copie_CodeStrong As String = ""
		Dim CodeLangue_Local As String = ""
		
		
		
		
		' The passage is reversed so that the last space and the last colon can be found with
		' InStr from the left. For "1 Jean 3:16" the reversed text is "61:3 naeJ 1". The text
		' after its first space, reversed back, is "1 Jean", which keeps any space inside the book
		' name.
		passage = StrReverse(passage)
		
		LivreBiblique = Mid(passage, InStr(passage, " ") + 1, passage.Length)
		LivreBiblique = Trim(StrReverse(LivreBiblique))

		' Removing the book from the original passage leaves " 3:16". With the abbreviation in
		' front and a trailing space, for example "Ab 3:16 ", this becomes the key for the verse's
		' line in the Greek morphology file.
		CodeLangue_Local = Replace(StrReverse(passage), LivreBiblique, "")

		fctNavigationGenerale.DecodeAbrev(LivreBiblique, Copie_CodeStrong)
		CodeLangue_Local = Copie_CodeStrong & CodeLangue_Local & " "



		' In the reversed text, the part after the first colon up to the next space is the
		' chapter, still reversed. "3 naeJ 1" gives "3", and for chapter 12 the reversed "21" is
		' turned back into "12".
		Chapitre = Mid(passage, InStr(passage, ":") + 1, passage.Length)
		Chapitre = Mid(Chapitre, 1, InStr(Chapitre, " ") - 1)
		Chapitre = StrReverse(Chapitre)
		
		passage = StrReverse(passage)
		' The verse is everything after the first colon of the restored passage, so "1 Jean 3:16"
		' gives "16".
		Verset = Mid(passage, InStr(passage, ":") + 1, passage.Length)

		' A three-character book name is taken as an abbreviation. It moves into Copie_CodeStrong,
		' and LivreBiblique is cleared before both go to DecodeAbrev.
		If LivreBiblique.Length = 3 Then
			Copie_CodeStrong = LivreBiblique
			LivreBiblique = ""
			fctNavigationGenerale.DecodeAbrev(LivreBiblique, Copie_CodeStrong)
		End If

		' Only the value "NT" selects the Greek branch; every other value goes to the Hebrew
		' branch.
		fctAnalyseMorphologique.ATouNT(LivreBiblique, VersionLocal)

		If VersionLocal = "NT" Then
			' The NA27 text of the verse is read, and everything up to and including its first
			' space is dropped.
			LireBible_BW_Threading(LivreBiblique, Chapitre, Verset, "NA27", Versets_Avec_Formattage, "", False)

			Versets_Avec_Formattage = Mid(Versets_Avec_Formattage, InStr(Versets_Avec_Formattage, " ") + 1, Versets_Avec_Formattage.Length)

			Dim CheminFichier As String = ""
			fctNavigationGenerale.EmplacementDuFichier(74, CheminFichier)
			Dim Contenu_Fichier_Morphologique As String = ""
			Dim LecteurFichier As New StreamReader(CheminFichier)
			Contenu_Fichier_Morphologique = LecteurFichier.ReadToEnd
			LecteurFichier.Close()

			Try
				' Mid keeps the file from the key onwards. When the key is absent, InStr returns 0
				' and Mid with start 0 throws; the catch then finds no key and ends the Sub
				' without writing anything.
				Contenu_Fichier_Morphologique = Mid(Contenu_Fichier_Morphologique, InStr(Contenu_Fichier_Morphologique, CodeLangue_Local))
				' If no CrLf follows the verse line, Mid throws here. The catch then goes on with
				' the text from the key to the end, and removes the key from it.
				Contenu_Fichier_Morphologique = Mid(Contenu_Fichier_Morphologique, 1, InStr(Contenu_Fichier_Morphologique, vbCrLf) - 1)
				Contenu_Fichier_Morphologique = Replace(Contenu_Fichier_Morphologique, CodeLangue_Local, "")
			Catch ex As Exception
				If InStr(Contenu_Fichier_Morphologique, CodeLangue_Local) = 0 Then
					Exit Sub
				End If
				Contenu_Fichier_Morphologique = Replace(Contenu_Fichier_Morphologique, CodeLangue_Local, "")
			Finally
				LecteurFichier.Close()
			End Try

			' The verse line holds one record per word, separated by "@". Each record is read as
			' space-separated fields.
			Dim LignesFichier As String() = Contenu_Fichier_Morphologique.Split(Chr(64))


			Dim Code_Grec As String = ""
			For Each LigneFichier In LignesFichier
				Code_Grec = Trim(LigneFichier)

				LigneFichier = Trim(LigneFichier)

				' The first field is the inflected word in Beta code. It is lowercased and
				' converted to Greek Unicode, then kept as MotMorphologique.
				Code_Grec = Mid(LigneFichier, 1, InStr(LigneFichier, " ") - 1)


				Code_Grec = Code_Grec.ToLower
				fctNavigationGenerale.BetaVersUnicodeGrec(Code_Grec, Code_Grec)


				MotMorphologique = Code_Grec

				LigneFichier = Mid(LigneFichier, InStr(LigneFichier, " ") + 1, LigneFichier.Length)

				' After the first field is removed, MotNormal is built from everything after the
				' first "!" in the rest of the record, or from the whole rest when there is no
				' "!". It is converted from Beta code and stripped of punctuation.
				fctNavigationGenerale.BetaVersUnicodeGrec(Trim(Mid(LigneFichier, InStr(LigneFichier, "!") + 1, LigneFichier.Length)).ToLower(), MotNormal)

				fctNavigationGenerale.SuppressionPonctuationCaracteresSpeciauxLangues(MotNormal)

				' Dropping one more field leaves the morphology code in front, and it is decoded
				' in place into readable text. The field after it is the Strong number, which must
				' be followed by a space and has its letters removed.
				LigneFichier = Mid(LigneFichier, InStr(LigneFichier, " ") + 1, LigneFichier.Length)
				LigneFichier = Trim(LigneFichier)

				CodeMorphologique = Mid(LigneFichier, 1, InStr(LigneFichier, " ") - 1)
				fctNavigationGenerale.DecoderLeCodeMorphologique_Grec_Tauber(CodeMorphologique, CodeMorphologique)

				CodeStrong = Mid(LigneFichier, InStr(LigneFichier, " ") + 1, LigneFichier.Length)
				CodeStrong = Mid(CodeStrong, 1, InStr(CodeStrong, " ") - 1)

				fctNavigationGenerale.SuppressionLettres(CodeStrong)
				Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", CodeStrong, "", DefinitionStrong, False)

				Copie_MotMorphologique = MotMorphologique
				' The coloured copy of each word is added to the running verse text. The three
				' replacements then remove extra "<br>" tags from three fixed tag sequences; they
				' run again after every word.
				Coloriser_TexteGrec(Copie_MotMorphologique, CodeMorphologique)
				TexteAffichageMorpho &= " " & Copie_MotMorphologique

				TexteAffichageMorpho = Replace(TexteAffichageMorpho, "<br><font face= 'Gentium' size = '5'> <br>", "<br><font face= 'Gentium' size = '5'>", , , CompareMethod.Binary)
				TexteAffichageMorpho = Replace(TexteAffichageMorpho, "<br><font color = 'black'></a>", "<font color = 'black'></a>", , , CompareMethod.Binary)
				TexteAffichageMorpho = Replace(TexteAffichageMorpho, "<br><font color = 'black'><br>", "<font color = 'black'>", , , CompareMethod.Binary)

				' Each word adds one list entry: the inflected form in bold, MotNormal in blue and
				' the decoded morphology in italics. Then comes a '#*STR_G' link with the Strong
				' number, followed by the definition in bold.
				TexteAffichageGenerique_Morpho &= "<br>&#8226; <b><font size = '4'>" & MotMorphologique & "</b><font size = '3'> : <font color = 'blue'>" & MotNormal & "</a><font color = 'black'>, <i>" & CodeMorphologique & "</i> (" & "<a title = 'Etude de mot pour " & MotNormal & "' href = '#*STR_G" & CodeStrong & "'>" & "G" & CodeStrong & "</a>) : <b>" & DefinitionStrong & "</b>"
				' The per-word values are cleared so that each record starts from empty strings.
				DefinitionStrong = ""
				CodeStrong = ""
				MotNormal = ""
				CodeMorphologique = ""
				Copie_MotMorphologique = ""


			Next
			Dim Entree As String = ""


			' Line breaks are inserted after commas, semicolons and the Greek raised dot in the
			' coloured verse, so each clause starts on its own line.
			TexteAffichageMorpho = Replace(TexteAffichageMorpho, ",", ", <br>", , , CompareMethod.Binary)
			TexteAffichageMorpho = Replace(TexteAffichageMorpho, ";", "; <br>", , , CompareMethod.Binary)
			TexteAffichageMorpho = Replace(TexteAffichageMorpho, "·", "· <br>", , , CompareMethod.Binary)


			' Entree records whether any word was listed. When none was, the list is replaced by
			' "Aucune entrée.".
			If TexteAffichageGenerique_Morpho <> "" Then
				Entree = "x"
			End If

			Try
				Dim Icon_Morphologie As String = ""
				fctNavigationGenerale.EmplacementDuFichier(442, Icon_Morphologie)
				Dim Entete As String = "<a name = 'GMO'><a href = '#menu'><img alt = 'Analyse morphologique' src='" & Icon_Morphologie & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Analyse morphologique</font><font face = 'Gentium' size = '3'></b> "
				If Entree = "" Then
					TexteAffichageGenerique_Morpho = "<br>" & "Aucune entrée."
				End If

				' The page consists of the 'GMO' anchor header, the coloured verse in a large
				' Gentium font, and then the word list. It is saved to location 443, and any
				' exception in this block is ignored.
				TexteAffichageGenerique_Morpho = Entete & "<br><font face= 'Gentium' size = '5'>" & TexteAffichageMorpho & "<br><font size = '3'><br>" & TexteAffichageGenerique_Morpho & "</b><br><font size = '3' color = 'black'>"

				TexteAffichageGenerique_Morpho &= "</font><font color = 'black'>"

				Dim Fichier As String = ""
				fctNavigationGenerale.EmplacementDuFichier(443, Fichier)
				fctNavigationGenerale.EnregistreCeDocument(TexteAffichageGenerique_Morpho, Fichier)



			Catch ex As Exception

			End Try


		Else


			'Ce qui est exegese des langues bibliques
			TexteAffichageGenerique_Morpho = ""
			Dim Entree As String = ""

			' The Hebrew branch reads the BHS text of the verse and drops everything up to its
			' first space. The rest is later split into words at single spaces.
			LireBible_BW_Threading(LivreBiblique, Chapitre, Verset, "BHS", Versets_Avec_Formattage, "", False)

			Versets_Avec_Formattage = Mid(Versets_Avec_Formattage, InStr(Versets_Avec_Formattage, " ") + 1, Versets_Avec_Formattage.Length)

			fctLectureDesModulesBibliques.AnalyseMorphologiqueHebreu_WTM(LivreBiblique, Chapitre, Verset, 0, CodeMorphologique, Copie_CodeMorphologique)


			'Lecture du fichier Morphologique
			Dim CheminFichier As String = ""
			' The work file at location 50 is read right after the WTM analysis call and rewritten
			' below, so each of its lines is expected to hold a word and its code separated by
			' "@".
			fctNavigationGenerale.EmplacementDuFichier(50, CheminFichier)
			Dim Contenu_Fichier_Morphologique As String = ""
			Dim LecteurFichier As New StreamReader(CheminFichier)
			Contenu_Fichier_Morphologique = LecteurFichier.ReadToEnd
			LecteurFichier.Close()
			Dim BibleHebOLBp As String = ""
			Dim CodeMorphologique_WHM As String = ""
			Dim MotMorphologique_WHM As String = ""
			' Each piece is stripped of stray carriage returns and line feeds before use, and
			' blank pieces are skipped.
			Dim LignesFichier As String() = Contenu_Fichier_Morphologique.Split(vbCrLf)
			Dim Disjonctif As Boolean = False
			For Each LigneFichier In LignesFichier
				LigneFichier = Replace(LigneFichier, vbLf, "", , , CompareMethod.Binary)
				LigneFichier = Replace(LigneFichier, vbCr, "", , , CompareMethod.Binary)
				LigneFichier = Replace(LigneFichier, vbCrLf, "", , , CompareMethod.Binary)
				LigneFichier = Trim(LigneFichier)
				If LigneFichier <> "" Then
					Try
						' The word is the text before " @", and the code starts at that "@". If "
						' @" is missing, Mid with length -1 throws and the catch splits on a bare
						' "@" instead. All "@" signs are then removed from the code.
						BibleHebOLBp = Mid(LigneFichier, 1, InStr(LigneFichier, " @") - 1)
						CodeMorphologique_WHM = Mid(LigneFichier, InStr(LigneFichier, " @") + 1, LigneFichier.Length)
					Catch ex As Exception
						If InStr(LigneFichier, "@") <> 0 Then
							BibleHebOLBp = Mid(LigneFichier, 1, InStr(LigneFichier, "@") - 1)
						End If
						CodeMorphologique_WHM = Mid(LigneFichier, InStr(LigneFichier, "@") + 1, LigneFichier.Length)
					End Try
					CodeMorphologique_WHM = Replace(CodeMorphologique_WHM, "@", "", , , CompareMethod.Binary)

					' A "+" in the word marks it as disjunctive. The sign is removed, and the line
					' is written with "§§;" instead of ";" so the second pass can attach it to the
					' next word.
					If InStr(BibleHebOLBp, "+") <> 0 Then
						BibleHebOLBp = Replace(BibleHebOLBp, "+", "", , , CompareMethod.Binary)
						Disjonctif = True
					Else
						Disjonctif = False

					End If

					' The word loses its cantillation and is converted through BWtoOLB and
					' OLBHEBtoUniRTF into Hebrew Unicode. LireCodeMorph_WHM turns the code into a
					' description whose line breaks become spaces, so each word stays on one line.
					fctNavigationGenerale.EnleverCantillation(BibleHebOLBp)
					fctNavigationGenerale.BWtoOLB(BibleHebOLBp)
					fctNavigationGenerale.OLBHEBtoUniRTF(BibleHebOLBp, BibleHebOLBp)

					fctLectureDesModulesBibliques.LireCodeMorph_WHM(CodeMorphologique_WHM, MotMorphologique_WHM)
					MotMorphologique_WHM = Replace(MotMorphologique_WHM, vbCrLf, " ", , , CompareMethod.Binary)
					If Disjonctif = False Then
						TexteAffichageGenerique_Morpho &= vbCrLf & Trim(BibleHebOLBp) & ";" & MotMorphologique_WHM
					Else
						TexteAffichageGenerique_Morpho &= vbCrLf & Trim(BibleHebOLBp) & "§§;" & MotMorphologique_WHM
					End If
				End If
			Next
			' Dropping two characters removes the leading vbCrLf. The result overwrites the same
			' work file it was read from, with lines of the form "word;description" or
			' "word§§;description".
			TexteAffichageGenerique_Morpho = Mid(TexteAffichageGenerique_Morpho, 3, TexteAffichageGenerique_Morpho.Length)
			fctNavigationGenerale.EmplacementDuFichier(50, CheminFichier)

			fctNavigationGenerale.EnregistreCeDocument(TexteAffichageGenerique_Morpho, CheminFichier)

			LigneFichier = ""
			TexteAffichageGenerique_Morpho = ""

			Dim LigneFichierMorphologie As String = ""
			Dim MotVerset As String = ""
			Dim MotHebSansCantillation As String = ""

			CheminFichier = ""
			fctNavigationGenerale.EmplacementDuFichier(16, CheminFichier)
			Contenu_Fichier_Morphologique = ""
			LivreBiblique = Replace(LivreBiblique, "Exégèse : ", "", , , CompareMethod.Binary)
			LivreBiblique = Replace(LivreBiblique, "Commentaire : ", "", , , CompareMethod.Binary)
			LivreBiblique = Replace(LivreBiblique, "Exégèse ", "", , , CompareMethod.Binary)
			LivreBiblique = Replace(LivreBiblique, "Commentaire ", "", , , CompareMethod.Binary)
			' The path from location 16 is extended with the book name and ".bpf", after
			' commentary prefixes are removed: "Exégèse : Genèse" gives "Genèse".
			CheminFichier &= Trim(LivreBiblique) & ".bpf"
			LecteurFichier = New StreamReader(CheminFichier)
			' The search key is " chapitre:verset." with a leading space and a trailing dot, so "
			' 3:1." cannot match verse 3:16 or chapter 13:1.
			passage = " " & Chapitre & ":" & Verset & "."
			Dim LigneFichierMorphologique As String = ""
			Dim CodeMorphoFichier As String = ""
			Dim CodeMorphoFichierEnsemble As String = ""
			While LecteurFichier.Peek <> -1
				LigneFichierMorphologique = LecteurFichier.ReadLine

				If InStr(LigneFichierMorphologique, passage) <> 0 Then
					LigneFichierMorphologique = Replace(LigneFichierMorphologique, "/", "", , , CompareMethod.Binary)
					' Slashes are removed first. From a matching record "x;b;c", the part after
					' the second ";" ("c") and the part between the first two ("b") are kept as
					' "b;c;". Later the first part is read as the Strong number and the second as
					' the Hebrew word.
					CodeMorphoFichier = Mid(LigneFichierMorphologique, InStr(LigneFichierMorphologique, ";") + 1, LigneFichierMorphologique.Length)

					CodeMorphoFichier = Mid(CodeMorphoFichier, InStr(CodeMorphoFichier, ";") + 1, CodeMorphoFichier.Length)
					LigneFichierMorphologique = Mid(LigneFichierMorphologique, InStr(LigneFichierMorphologique, ";") + 1, LigneFichierMorphologique.Length)
					LigneFichierMorphologique = Mid(LigneFichierMorphologique, 1, InStr(LigneFichierMorphologique, ";") - 1)
					CodeMorphoFichierEnsemble = LigneFichierMorphologique & ";" & CodeMorphoFichier & ";"

					' Following lines are read while they still contain the key. The first line
					' that does not, or the end of the file, ends both loops, so the verse's
					' records must be consecutive.
					Do

						LigneFichierMorphologique = LecteurFichier.ReadLine
						LigneFichierMorphologique = Replace(LigneFichierMorphologique, vbLf, "", , , CompareMethod.Binary)
						If InStr(LigneFichierMorphologique, passage) = 0 Then
							Exit Do

						End If
						CodeMorphoFichier = Mid(LigneFichierMorphologique, InStr(LigneFichierMorphologique, ";") + 1, LigneFichierMorphologique.Length)
						CodeMorphoFichier = Mid(CodeMorphoFichier, InStr(CodeMorphoFichier, ";") + 1, CodeMorphoFichier.Length)
						LigneFichierMorphologique = Mid(LigneFichierMorphologique, InStr(LigneFichierMorphologique, ";") + 1, LigneFichierMorphologique.Length)
						LigneFichierMorphologique = Mid(LigneFichierMorphologique, 1, InStr(LigneFichierMorphologique, ";") - 1)
						CodeMorphoFichierEnsemble &= vbCrLf & LigneFichierMorphologique & ";" & CodeMorphoFichier & ";"
					Loop

					Exit While
				End If


			End While
			LecteurFichier.Close()
			CodeMorphoFichierEnsemble = Replace(CodeMorphoFichierEnsemble, "/", "", , , CompareMethod.Binary)



			Dim LignesFichierMorphologique As String() = Nothing
			Try
				' Records are split on carriage returns. Every record after the first keeps the
				' line feed from its vbCrLf, and that line feed is stripped from the Strong number
				' when the number is extracted.
				LignesFichierMorphologique = CodeMorphoFichierEnsemble.Split(vbCr)
			Catch ex As Exception

			End Try


			'lecture de FichierTravail Analyse Morphologique
			Dim LigneFichierTempo As String = ""
			Dim BibleHebOLBp_Tempo As String = ""
			Dim TexteMorphologieTempo As String = ""
			Dim CheminFichierTempo As String = ""
			Dim OccuranceTempo As String = ""
			Dim SensTempo As String = ""
			fctNavigationGenerale.EmplacementDuFichier(50, CheminFichierTempo)

			Dim LecteurFichierTempo As New StreamReader(CheminFichierTempo)

			Try
				While LecteurFichierTempo.Peek <> -1

					LigneFichierTempo = LecteurFichierTempo.ReadLine

					' Each work-file line is split at its first ";". The left part is the word,
					' possibly ending in "§§", and the right part is its description.
					OccuranceTempo = Mid(LigneFichierTempo, 1, InStr(LigneFichierTempo, ";") - 1)
					SensTempo = (Mid(LigneFichierTempo, InStr(LigneFichierTempo, ";") + 1, LigneFichierTempo.Length))

					' Disjunctive lines are buffered and attached to the next plain line. "A§§;d1"
					' followed by "B;d2" yields "B : d2 ET A : d1", and the buffer is then
					' cleared.
					If InStr(OccuranceTempo, "§§") = 0 Then

						If BibleHebOLBp_Tempo <> "" Then
							SensTempo = SensTempo & BibleHebOLBp_Tempo
						End If

						TexteMorphologieTempo &= vbCrLf & OccuranceTempo & " : " & SensTempo
						BibleHebOLBp_Tempo = ""
					Else
						OccuranceTempo = Replace(OccuranceTempo, "§§", "", , , CompareMethod.Binary)
						BibleHebOLBp_Tempo &= " ET " & OccuranceTempo & " : " & SensTempo
					End If

				End While
			Catch ex As Exception

			Finally
				LecteurFichierTempo.Close()
			End Try


			Try
				' Two characters are dropped to remove the leading vbCrLf, and the empty "
				' Accent : aucun" note is deleted. The text then overwrites the work file again,
				' now as "word : description" lines.
				TexteMorphologieTempo = Mid(TexteMorphologieTempo, 3, TexteMorphologieTempo.Length)
				TexteMorphologieTempo = Replace(TexteMorphologieTempo, "   Accent : aucun", "", , , CompareMethod.Binary)
			Catch ex As Exception

			End Try
			fctNavigationGenerale.EnregistreCeDocument(TexteMorphologieTempo, CheminFichierTempo)

			' These lines are the morphology entries searched for each verse word. The verse
			' itself is split into words at single spaces.
			Dim LignesFichier_Morphologie As String() = TexteMorphologieTempo.Split(vbCrLf)
			Dim MotsVerset As String() = Versets_Avec_Formattage.Split(" ")


			Dim LigneFichierLocal As String = ""
			Dim Copie_MotHebreuUnicode As String = ""
			Dim Copie_MotVerset As String = ""
			Dim Copie_Affichage_Generique As String = ""
			Dim Accent As String = ""
			Dim Versets_Avec_Liens As String = ""

			' Compteur is the word's position in the verse, and it labels each accent entry as
			' "index_accent".
			For Compteur As Integer = LBound(MotsVerset) To UBound(MotsVerset)
				LigneFichier = MotsVerset(Compteur)


				LigneFichier = Trim(LigneFichier)
				LigneFichier = Replace(LigneFichier, vbCrLf, "", , , CompareMethod.Binary)
				LigneFichier = Replace(LigneFichier, vbLf, "", , , CompareMethod.Binary)
				LigneFichier = Replace(LigneFichier, vbCr, "", , , CompareMethod.Binary)


				' MotMorphologique and Copie_MotVerset keep the word with its sof pasuq, while
				' LigneFichier, which becomes the link text, loses "׃".
				MotMorphologique = LigneFichier
				Copie_MotVerset = LigneFichier

				LigneFichier = Replace(LigneFichier, "׃", "", , , CompareMethod.Binary)

				For Each LigneFichierLocal In LignesFichierMorphologique
					' The Hebrew word is the text after the first ";". A record without ";", such
					' as the empty one left when the verse is not in the .bpf file, is skipped.
					If InStr(LigneFichierLocal, ";") = 0 Then Continue For
					Copie_MotHebreuUnicode = Mid(LigneFichierLocal, InStr(LigneFichierLocal, ";") + 1, LigneFichierLocal.Length - 1)
					Copie_MotHebreuUnicode = Replace(Copie_MotHebreuUnicode, ";", "", , , CompareMethod.Binary)

					fctNavigationGenerale.HebreuUni_BetaSansAccents(Copie_MotHebreuUnicode)

					fctNavigationGenerale.HebreuUni_BetaSansAccents(Copie_MotVerset)
					' With both sides reduced by HebreuUni_BetaSansAccents, a record matches in
					' four cases: it equals the verse word, it equals the word's reversal, the
					' word starts with it, or the word ends with its reversal. The first match
					' supplies the Strong number, taken from before the first ";".
					If Copie_MotHebreuUnicode = Copie_MotVerset Or Copie_MotHebreuUnicode = StrReverse(Copie_MotVerset) Or Strings.Left(Copie_MotVerset, Copie_MotHebreuUnicode.Length) = Copie_MotHebreuUnicode Or Strings.Right(Copie_MotVerset, Copie_MotHebreuUnicode.Length) = StrReverse(Copie_MotHebreuUnicode) Then
						CodeStrong = Mid(LigneFichierLocal, 1, InStr(LigneFichierLocal, ";") - 1)
						CodeStrong = Replace(CodeStrong, vbCrLf, "", , , CompareMethod.Binary)
						CodeStrong = Replace(CodeStrong, vbLf, "", , , CompareMethod.Binary)
						CodeStrong = Replace(CodeStrong, vbCr, "", , , CompareMethod.Binary)
						CodeStrong = Trim(CodeStrong)
						Exit For
					Else
						' A non-matching record clears CodeStrong. So when the last record
						' compared does not match, the word is looked up with an empty Strong
						' number.
						CodeStrong = ""
						CodeMorphologique = ""
						MotMorphologique_WHM = ""
					End If

				Next

				MotNormal = ""
				DefinitionStrong = ""

				' The Hebrew Strong lookup returns both MotNormal and DefinitionStrong. MotNormal,
				' reduced without accents, is what gets compared with the morphology entries.
				Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("hébreu", CodeStrong, MotNormal, DefinitionStrong, False)
				MotVerset = MotNormal
				fctNavigationGenerale.HebreuUni_BetaSansAccents(MotVerset)

				For Each LigneFichierMorphologie In LignesFichier_Morphologie
					' The entry's word is the text before its first ":". It matches when it equals
					' MotVerset or is contained in it, ignoring case.
					MotHebSansCantillation = Mid(LigneFichierMorphologie, 1, InStr(LigneFichierMorphologie, ":") - 1)
					MotHebSansCantillation = Replace(MotHebSansCantillation, vbCrLf, "", , , CompareMethod.Binary)
					MotHebSansCantillation = Replace(MotHebSansCantillation, vbLf, "", , , CompareMethod.Binary)
					MotHebSansCantillation = Replace(MotHebSansCantillation, vbCr, "", , , CompareMethod.Binary)

					fctNavigationGenerale.HebreuUni_BetaSansAccents(MotHebSansCantillation)


					If MotVerset = MotHebSansCantillation Or InStr(MotVerset.ToLower, MotHebSansCantillation.ToLower) <> 0 Then

						CodeMorphologique = Mid(LigneFichierMorphologie, InStr(LigneFichierMorphologie, ":") + 1, LigneFichierMorphologie.Length)

						' The accent is labelled "disjonctif" whenever the description contains
						' that word, and "conjonctif" otherwise. The matching entry ends the
						' search.
						If InStr(CodeMorphologique, "disjonctif") <> 0 Then
							Accent = "disjonctif"
						Else
							Accent = "conjonctif"
						End If
						Copie_Affichage_Generique &= ", " & Compteur.ToString & "_" & Accent
						Exit For
					End If

					''''''''''''''''''''''''''''''''
					'Versets de la forme : word:שית
					'Versets de la forme : word:שית
					'Versets de la forme : word:שית
					'Versets de la forme : wordשית
					'Versets de la forme : wordשית:
					''''''''''''''''''''''''''''''''

					If MotVerset.Length = 4 And Strings.Right(MotHebSansCantillation, 2) = Strings.Right(MotVerset, 2) Then 'Autre que db
						' This is a fallback for four-character words: an entry whose last two
						' characters equal the word's last two also counts as a match.
						CodeMorphologique = Mid(LigneFichierMorphologie, InStr(LigneFichierMorphologie, ":") + 1, LigneFichierMorphologie.Length)

						If InStr(CodeMorphologique, "disjonctif") <> 0 Then
							Accent = "disjonctif"
						Else
							Accent = "conjonctif"
						End If
						Copie_Affichage_Generique &= ", " & Compteur.ToString & "_" & Accent
						Exit For
					End If

					''''''''''''''''''''''''''''''''
					'Versets de la forme : word: שית
					'Versets de la forme : word: שית
					'Versets de la forme : word: שית
					''''''''''''''''''''''''''''''''

					If MotVerset.Length = 4 And Strings.Right(MotHebSansCantillation, 4) = MotVerset Then
						' For four-character words, an entry that ends with the whole word also
						' matches.
						CodeMorphologique = Mid(LigneFichierMorphologie, InStr(LigneFichierMorphologie, ":") + 1, LigneFichierMorphologie.Length)

						If InStr(CodeMorphologique, "disjonctif") <> 0 Then
							Accent = "disjonctif"
						Else
							Accent = "conjonctif"
						End If
						Copie_Affichage_Generique &= ", " & Compteur.ToString & "_" & Accent
						Exit For
					End If

					''''''''''''''''''''''''''''''''
					'Versets de la forme : וכל שית
					''''''''''''''''''''''''''''''''

					If MotVerset.Length = 3 And Strings.Right(MotHebSansCantillation, 3) = MotVerset Then
						' For three-character words, an entry that ends with the whole word
						' matches.
						CodeMorphologique = Mid(LigneFichierMorphologie, InStr(LigneFichierMorphologie, ":") + 1, LigneFichierMorphologie.Length)

						If InStr(CodeMorphologique, "disjonctif") <> 0 Then
							Accent = "disjonctif"
						Else
							Accent = "conjonctif"
						End If
						Copie_Affichage_Generique &= ", " & Compteur.ToString & "_" & Accent
						Exit For
					End If

					' When an entry fails every test, CodeMorphologique is set to "-". If the last
					' entry fails, the loop ends with "-", and LigneFichierMorphologie is cleared
					' so no accent text reaches the link or the bars.
					CodeMorphologique = "-"

				Next
				If CodeMorphologique = "-" Then
					LigneFichierMorphologie = ""
				End If


				' Tokens of one character or none, including the empty strings that double spaces
				' produce, get no link and no entry.
				If MotMorphologique.Length > 1 Then

					If DefinitionStrong <> "" Then
						' The detailed entry is added only when a definition was found. It shows
						' the verse word, MotNormal in blue, the morphology in italics and an 'H'
						' Strong link.
						TexteAffichageGenerique_Morpho &= "<b><br>" & "<font face = 'SBL Hebrew' size = '5'>" & MotMorphologique & "</b><br>" & "<font size = '4'> <font face = 'SBL Hebrew' color = 'blue'>" & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & MotNormal & "</a>" & "<font face = 'Gentium' color = 'black'>, <i>" & CodeMorphologique & "</i> (" & "<a title = 'Etude de mot pour " & MotNormal & "' href = '#*STR_H" & CodeStrong & "'>" & "H" & CodeStrong & "</a>) : <b>" & DefinitionStrong & "</b>"
					End If
					' LigneFichierMorphologie holds the line where the accent search stopped, or
					' is empty when no line matched. Its text goes into the tooltip and decides the bars below.
					Versets_Avec_Liens &= " <a href = '#*STR_H" & CodeStrong & "' title = 'Définition : " & DefinitionStrong & vbCrLf & LigneFichierMorphologie & vbCrLf & "(Cliquez pour consulter le Dictionnaire linguistique)'>" & LigneFichier & "</a>"

					' A disjunctive accent puts " | " after the word and an Athnach adds " |",
					' marking divisions in the linked verse. Both can apply to the same word.
					If InStr(LigneFichierMorphologie, "disjonctif") <> 0 Then
						Versets_Avec_Liens &= " | "
					End If

					If InStr(LigneFichierMorphologie, "Athnach") <> 0 Then
						Versets_Avec_Liens &= " |"
					End If

				End If

				CodeMorphologique = ""
				DefinitionStrong = ""
				MotMorphologique_WHM = ""
				MotHebSansCantillation = ""
				LigneFichierMorphologie = ""
				LigneFichier = ""
				MotMorphologique = ""

			Next


			Try
				Copie_Affichage_Generique = Mid(Copie_Affichage_Generique, 2, Copie_Affichage_Generique.Length)

				Dim LignesFichier_Verset As String() = Copie_Affichage_Generique.Split(",")


			Catch ex As Exception

			End Try

			If TexteAffichageGenerique_Morpho <> "" Then
				Entree = "x"
			End If

			' These replacements style the list. "Accent " moves to an indented line, and a "</i>"
			' before it closes the italics opened for the morphology. Brackets turn red, each "ET
			' " from the joined disjunctive words becomes an indented blue "+", and colons reset
			' to black.
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "<br><b><br>", "<b>", , , CompareMethod.Binary)

			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "Accent ", "<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Accent ", , , CompareMethod.Binary)


			Versets_Avec_Formattage = ""
			fctNavigationGenerale.LireBHSCantillee(LivreBiblique, Chapitre, Verset, "", Versets_Avec_Formattage, True, False)

			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "Accent", "</i>Accent", , , CompareMethod.Binary)
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "[", "<font color = 'red'>[", , , CompareMethod.Binary)
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "]", "]<font color = 'black'>", , , CompareMethod.Binary)
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, "ET ", "<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;+<font color = 'blue'> ", , , CompareMethod.Binary)
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, ":", "<font color = 'black'>:", , , CompareMethod.Binary)

			' A Strong number of 0 leaves the visible text ">H0<" in the entry's link; this
			' replacement removes it.
			TexteAffichageGenerique_Morpho = Replace(TexteAffichageGenerique_Morpho, ">H0<", "><", , , CompareMethod.Binary)


			Versets_Avec_Liens = Trim(Versets_Avec_Liens)

			' A trailing bar from the last word is removed, and the check is repeated after
			' trimming inside the Try below. When the word ended with " |  |", the first pass
			' removes the outer bar and the second pass removes the inner one.
			If Strings.Right(Versets_Avec_Liens, 1) = "|" Then
				Versets_Avec_Liens = Mid(Versets_Avec_Liens, 1, Versets_Avec_Liens.Length - 1)
			End If

			Try
				Dim Icon_Morphologie As String = ""
				fctNavigationGenerale.EmplacementDuFichier(442, Icon_Morphologie)

				Dim Entete As String = "<a name = 'GMO'><a href = '#menu'><img alt = 'Analyse morphologique' src='" & Icon_Morphologie & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Analyse morphologique</font><font face = 'Gentium' size = '3'></b> "

				If Entree = "" Then
					TexteAffichageGenerique_Morpho = "<br>" & "Aucune entrée."
				End If

				Versets_Avec_Liens = Trim(Versets_Avec_Liens)
				If Strings.Right(Versets_Avec_Liens, 1) = "|" Then
					Versets_Avec_Liens = Mid(Versets_Avec_Liens, 1, Versets_Avec_Liens.Length - 1)
				End If


				' TexteAffichageMorpho is not filled in this branch. The page is therefore the
				' header, the linked verse and then the word entries, and it is saved to location
				' 443 like the Greek page.
				TexteAffichageGenerique_Morpho = Entete & "<br><font face = 'SBL Hebrew' size = '5'>" & Versets_Avec_Liens & "<br><font face= 'SBL Hebrew' size = '5'>" & TexteAffichageMorpho & "<font face = 'Gentium' size = '3'><br>" & TexteAffichageGenerique_Morpho & "</b><br><font face = 'Gentium' size = '3' color = 'black'></font><font color = 'black'>"

				Dim Fichier As String = ""
				fctNavigationGenerale.EmplacementDuFichier(443, Fichier)

				fctNavigationGenerale.EnregistreCeDocument(TexteAffichageGenerique_Morpho, Fichier)
			Catch ex As Exception


			End Try

		End If

	End Sub

End Class
