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

        ' Starts empty: the Matthew/Luke and Thomas lookups below run only while these two are
        ' still empty.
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

        ' This sets AnalyseMorphologique. Only the value "AT" skips the New Testament searches,
        ' and only "AT" allows the Josephus lookups.
        fctAnalyseMorphologique.ATouNT(livre, AnalyseMorphologique)


        '###################################################################################################
        '######################################
        '      Parallèles DANS L'ANCIEN TESTAMENT
        '######################################
        '###################################################################################################

        Select Case livre
            ' Both spellings of Isaiah reach the historical synopses.
            Case "1 Samuel", "2 Samuel", "1 Chroniques", "2 Chroniques", "1 Rois", "2 Rois", "Isaïe", "Esaïe", "Jérémie"
                'synopses récits historiques
                Paralleles_SamuelChroniquesRoisNew(livre, chapitre, verset, sHarmonie)
        End Select

        fctNavigationGenerale.EmplacementDuFichier(529, Bibli)
        ' The key ends with ";" so that the prefix test for verse 1 does not also accept verse 10
        ' or 12.
        rt = livre & " " & chapitre & ":" & verset & ";"
        ' The reader is opened outside the Try, so a missing or unreadable file raises to the
        ' caller instead of being logged. The same holds for every reader below.
        Dim SR As New StreamReader(Bibli)

        Try
            While SR.Peek <> -1
                s = SR.ReadLine()
                If Microsoft.VisualBasic.Left(s, rt.Length) = rt Then
                    '###################################################
                    'Les références parallèles continues et non continues
                    ligne = Replace(s, ";", " = ")
                    '###################################################
                    bPresence = True
                    ' Only the first matching line is kept. Exit Try still reaches SR.Close below.
                    Exit Try
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace.ToString)
        End Try
        SR.Close()

        If bPresence = True Then
            vSamuelChroniquesRois = "<b>%Parallèles Bibliques (Samuel, Chroniques, Rois)</b> : " & ligne
        End If
        ligne = ""

        Paralleles_APF(livre, chapitre, verset, Apostoliques)

        Paralleles_OTP(livre, chapitre, verset, vMarcion, vJustin)

        '###################################################################################################

        'recherche des Apparitions dans l'Ancien Testament du verset
        fctNavigationGenerale.EmplacementDuFichier(530, Bibli)
        SR = New StreamReader(Bibli)
        bPresence = False

        fctNavigationGenerale.DecodeAbrev(livre, lecaractere)
        ' rt is the chapter prefix, so every line that cites any verse of this chapter is
        ' collected. refe narrows that to the chosen verse.
        rt = lecaractere & " " & chapitre & ":"

        refe = rt & verset

        Try
            While SR.Peek <> -1
                s = SR.ReadLine()

                If InStr(s, rt) <> 0 Then
                    'nettoyage
                    s = Trim(s)

                    ' Both branches leave the text that follows the first "|". A line that
                    ' contains no "|" makes Mid raise, and the Catch then ends the scan of this
                    ' file.
                    If Mid(s, 1, 1) <> "|" Then
                        s = Mid(s, InStr(s, "|") - 1, s.Length)
                    End If
                    s = Mid(s, 2, s.Length)
                    ' The order matters: "|*" vanishes completely, and a plain "|" ends as a
                    ' single space because ", " loses its comma on the next lines. For example,
                    ' "a|b|*c" becomes "a bc".
                    s = Replace(s, "|*", "")
                    s = Replace(s, "|", ", ")
                    s = Replace(s, "*", "")
                    s = Replace(s, ",", "")
                    s = Replace(s, vbCrLf, "")
                    s = Trim(s)
                    'rajout du @ en page HTML interne
                    s = Replace(s, " " & lecaractere, " // " & lecaractere)

                    ' Lines that contain "@" are left out of the chapter list and out of the verse
                    ' match.
                    If InStr(s, "@") = 0 Then
                        sparall2 = sparall2 & " | " & s
                    End If

                    If InStr(s, refe) <> 0 Then
                        If s.Contains("@") = False Then
                            ' This is overwritten on each match, so the last line that cites the
                            ' verse wins.
                            sparall3 = s
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace.ToString)
        End Try
        SR.Close()

        If sparall2 <> "" Then
            ' Starting at 4 drops the " | " that was put before the first entry.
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
        ' The ";" on both sides keeps verse 1 from matching verse 12. rt2 catches ranges that
        ' begin at this verse, as in ";abbr 3:1-5".
        rt = ";" & lecaractere & " " & chapitre & ":" & verset & ";"

        rt2 = ";" & lecaractere & " " & chapitre & ":" & verset & "-"

        Try
            While SR.Peek <> -1
                s = SR.ReadLine()
                If InStr(s, rt) <> 0 Or InStr(s, rt2) <> 0 Then
                    s = Trim(s)
                    paral = paral & " " & Replace(s, ";", ", ")
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace.ToString)
        End Try
        SR.Close()

        If paral <> "" Then
            ' The separators end as plain spaces: ";" became ", " above and is now reduced to " ".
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

            vsynopt = ""
            Dim Synoptiques As String = ""

            csyno = livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean"

            'SYNOPSES
            fctNavigationGenerale.EmplacementDuFichier(533, Bibli)

            ' This key uses the full book name, while the " // " split below uses the
            ' abbreviation.
            SR = New StreamReader(Bibli)
            bPresence = False
            lecaractere = ""

            fctNavigationGenerale.DecodeAbrev(livre, lecaractere)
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
                            Evans = Evans & " | " & s
                        End If

                        If InStr(s, refe) <> 0 Then
                            If s.Contains("@") = False Then
                                Quelle = s
                            End If
                        End If
                    End If
                    '###################################################
                End While
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace.ToString)
            End Try
            SR.Close()

            Dim lvtmp As String = ""

            syno1 = livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean"

            If Evans <> "" Then
                ' Starting at 4 drops the leading " | ".
                Evans = Mid(Evans, 4, Evans.Length)
                Evans = Replace(Evans, vbCrLf, "")
                Evans = Replace(Evans, "|", " ; ")
                Evans = "<b>%Synoptiques (chapitre entier)</b> : " & Evans
                Evans = Replace(Evans, "; ,", ", ")
                ' The black font tag is opened, not closed, so later text stays black.
                Evans = Replace(Evans, rt, "<font color = 'red'>" & rt & "<font color = 'black'>")
            End If

            If lvtmp = "" And Synoptiques = "" Then
                ' Synoptiques is seeded with "2" before the call. If the book is not a gospel or
                ' the call throws, it stays "2" and the error is swallowed.
                Synoptiques = "2"
                If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                    Try
                        Paralleles_Synoptiques(livre, chapitre, verset, vsynopt, Synoptiques)
                    Catch ex As Exception
                    End Try
                End If

            End If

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
                    ' This drops the first two characters of the value filled in by
                    ' Paralleles_Synoptiques.
                    Synoptiques = Mid(Synoptiques, 3, Synoptiques.Length)
                    Quelle = "<b>%Synoptiques</b> : " & Quelle & "<br><br>" & vbCrLf & Synoptiques
                End If

                Quelle = Replace(Quelle, "; ,", ", ")
            End If

            Try
                'recherche des évangiles apocryphes
                Paralleles_Evans(livre, chapitre, verset, vevans)
            Catch ex As Exception
                vevans = vevans
            End Try

            'LECTIONNAIRE

            fctNavigationGenerale.EmplacementDuFichier(534, Bibli)
            SR = New StreamReader(Bibli)
            ' This reset makes bPresence reflect only the Jude lookup further down.
            bPresence = False
            lecaractere = ""

            fctNavigationGenerale.DecodeAbrev(livre, lecaractere)
            rt = lecaractere & " " & chapitre & ":" & verset

            Try
                While SR.Peek <> -1
                    s = SR.ReadLine()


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

                        ' Only the last matching line is kept. A run of six spaces becomes a " //
                        ' " separator.
                        vsykes = Replace(s, "      ", " // ")

                    End If
                End While
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace.ToString)
            End Try
            SR.Close()

            If vsykes <> "" Then
                vsykes = Replace(vsykes, vbCrLf, "")
                vsykes = Replace(vsykes, "|", " ; ")
                vsykes = Replace(vsykes, "; ,", ", ")
                ' This copy is taken before the red highlight is applied. The plain-text summary
                ' uses it.
                sparall1 = vsykes
                vsykes = Replace(vsykes, rt, "<font color = 'red'>" & rt & "<font color = 'black'>")
            End If
            '###################################################################################################

            'Jude ?
            If livre = "Jude" Then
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
                            ' This copy is taken before the HTML header is added. The summary uses
                            ' it.
                            vjude2 = vjude
                            bPresence = True
                            Exit Try
                        End If
                    End While
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace.ToString)
                End Try
                SR.Close()
                If bPresence = True Then
                    vjude = "<b>%Parallèles Bibliques (Jude & 1 Hénoch)</b> : " & vjude
                End If
            End If

        End If

        ' A failure in this block logs the error and skips saving the page, but the tooltip
        ' summary below still runs.
        Try
            '###################################################################################################
            '              Récupération pour le NOUVEAU TESTAMENT et l'ANCIEN TEST.
            '       DU CODAGE HTML DES PARALLELES
            '###################################################################################################

            'Codage Html
            Dim Lectionnaire As String = ""
            Dim ptmp As String = ""
            fctNavigationGenerale.EmplacementDuFichier(531, Lectionnaire)
            ptmp = "<a name = 'PLL'><a href = '#menu'><img alt = 'Parallèles Bibliques' src='" & Lectionnaire & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Parallèles Bibliques</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'Gentium' size = '3'>"

            ' Each section header starts with "%". Further down, every "%" becomes the title
            ' image, and the summary removes it again.
            sHarmonie = Replace(sHarmonie, "Harmonie", "%<b>Harmonie")
            sHarmonie = Replace(sHarmonie, ": ", ": </b><font color = 'blue'>")
            sHarmonie = Replace(sHarmonie, ",", "<font color = 'black'></b>,")
            If sHarmonie <> "" Then
                ptmp = ptmp & sHarmonie
            End If

            If vSamuelChroniquesRois <> "" Then
                ptmp = ptmp & vSamuelChroniquesRois
            End If

            If sparall3 <> "" Then
                ptmp = ptmp & "<b>%Parallèles (AT)</b> : " & sparall3
            End If

            If sparall2 <> "" Then
                ptmp = ptmp & "<br>" & sparall2

            End If


            vevans = Replace(vevans, "Citations,", "<b>%Citations,")
            vevans = Replace(vevans, "Evans)", "Evans)</b>")

            If vevans <> "" Then
                ptmp = ptmp & "<br>" & vevans
            End If

            '###################################################################################################
            'Pères apostoliques
            '###################################################################################################
            If InStr(Apostoliques, "exact") = 0 Then
                If Apostoliques <> "" Then
                    ptmp = ptmp & "<br><b>%Parallèles Pères apostoliques</b> : " & Apostoliques
                End If
            Else
                ptmp = ptmp & "<br>%" & Apostoliques
            End If

            If vMarcion <> "" Then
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

            If livre = "Matthieu" Or livre = "Luc" Then
                If refeIni = "" Then
                    ' This reads the form controls, not the parameters. The text is added to the
                    ' tooltip only if the tooltip does not already contain it.
                    SourceQ(Trim(cboLivres.Text), Trim(txtChapitre.Text), Trim(txtVerset.Text), refeIni)

                    If refeIni <> "" Then
                        If Not InStr(btnInfoContextuelles.ToolTipText, refeIni) <> 0 And refeIni <> "" Then
                            btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & refeIni
                        End If


                        refeIni = Replace(refeIni, "-", "</b>-")
                        ptmp = ptmp & "<br>%<b>" & refeIni
                    End If
                End If
            End If

            If livre = "Matthieu" Or livre = "Luc" Or livre = "Marc" Or livre = "Jean" Or livre = "1 Corinthiens" Or livre = "Psaumes" Then
                If vEvThomas = "" Then

                    'evangile de Thomas
                    Paralleles_EvThomas(Trim(cboLivres.Text), Trim(txtChapitre.Text), Trim(txtVerset.Text), vEvThomas)

                    If Not InStr(btnInfoContextuelles.ToolTipText, vEvThomas) <> 0 And vEvThomas <> "" Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & vEvThomas
                    End If

                    If vEvThomas <> "" Then
                        vEvThomas = Replace(vEvThomas, "-", "</b>-")
                        ' The anchor comes from the text between the first "§" and the next space.
                        ' For example, "§12 ..." gives "#*ETH_12". If no space follows, Mid raises
                        ' and the page is not saved.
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
            ' Preference 21 must be exactly "#JOS#", and the book must be Old Testament.
            LectureDesPreferences(21, AnalyseMorphologiqueJosephus)

            'parallèles josèphe

            '###################################################################################################
            'Référence parallèle Josèphe
            '###################################################################################################
            If AnalyseMorphologiqueJosephus = "#JOS#" And AnalyseMorphologique = "AT" Then

                ' Refresh shows the progress text before the slow lookup starts.
                Info.Text = "Recherche dans : Parallèles Bibliques : Josèphe (1)"
                Me.Refresh()

                Dim ParallelesEncycolaedia As String = ""
                Paralleles_Josephe2((livre), (chapitre), (verset), vJosephe1abr, ParallelesEncycolaedia)

            End If

            If AnalyseMorphologiqueJosephus = "#JOS#" And AnalyseMorphologique = "AT" Then
                Info.Text = "Recherche dans : Parallèles Bibliques : Josèphe (2)"
                Me.Refresh()
                Paralleles_Josephe(livre, chapitre, verset, Josephe, livreencours)
                ' The output parameter livreencours replaces whatever Josephe held.
                Josephe = livreencours

            End If

            Dim pr1Joseph As String = ""
            Dim pr2josephe As String = ""
            If InStr(vJosephe1abr, "Josèphe :") <> 0 Then

                ' This keeps the text after the first ":". The anchor is the part after "=", with
                ' "." turned into ":". For example, "Josèphe : a = 5.3" gives the anchor
                ' "#*JOS_5:3".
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

            If vJosephe1abr <> "" Then
                ptmp = ptmp & "<br>%<b>" & Replace(vJosephe1abr, ":", "</b>:")
            End If


            Dim sIneLibreTitre As String = ""
            fctNavigationGenerale.EmplacementDuFichier(383, sIneLibreTitre)
            ' Any literal "%" in the gathered text is also replaced by the image.
            ptmp = Replace(ptmp, "%", "<img src='" & sIneLibreTitre & "' border='0' /> ")
            ptmp = ptmp & "</b><font color = 'black'>"

            ' refe was last set by the New Testament block if it ran (full book name), and
            ' otherwise by the Old Testament block (abbreviation). Only occurrences followed by a
            ' space are highlighted.
            ptmp = Replace(ptmp, refe & " ", "<font color = 'red'><b>" & refe & "</b><font color = 'black'> ")

            Ajouter_BibliParCategorie("#Synopses, Parallèles")

            Dim sIneLibre As String = ""
            fctNavigationGenerale.EmplacementDuFichier(499, sIneLibre)

            Dim strmR As New StreamReader(sIneLibre)

            Dim strmT As String = ""
            strmT = strmR.ReadToEnd()
            strmR.Close()

            toutpareil = vSamuelChroniquesRois = "" And sparall2 = "" And Evans = "" And vsykes = "" And vjude = "" And paral = ""

            Dim Enregistre As String = ""
            fctNavigationGenerale.EmplacementDuFichier(532, Enregistre)
            ' The saved page is the gathered HTML followed by the contents of file 499.
            fctNavigationGenerale.EnregistreCeDocument(ptmp & "<br>" & strmT, Enregistre)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.ParallelesBibliques : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        '###################################################################################################
        If vSamuelChroniquesRois <> "" Then
            paralleles = paralleles & vbCrLf & vSamuelChroniquesRois
        End If

        If sparall3 <> "" Then
            paralleles = paralleles & vbCrLf & "Parallèles Bibliques (AT) : " & sparall3
        End If

        If vsykes <> "" Then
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

        ' Josephus text already in the tooltip is not added again.
        If Josephe <> "" And InStr(btnInfoContextuelles.ToolTipText, Josephe) = 0 Then
            paralleles = paralleles & vbCrLf & Josephe
        End If

        If vJosephe1abr <> "" And InStr(btnInfoContextuelles.ToolTipText, vJosephe1abr) = 0 Then
            paralleles = paralleles & vbCrLf & vJosephe1abr
        End If

        ' Dropping the first two characters removes the leading vbCrLf of the first append. This
        ' assumes paralleles was empty on entry; otherwise, the caller's first two characters are
        ' cut instead.
        If paralleles <> "" Then paralleles = Mid(paralleles, 3, paralleles.Length)

        Try
            ' Bold tags and "%" markers are removed for the plain-text tooltip. Font tags are not.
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

End Class
