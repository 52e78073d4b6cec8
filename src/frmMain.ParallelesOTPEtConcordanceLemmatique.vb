' Drives the verse-centred tools of the main window: starting background searches in French and
' ancient versions, building Josephus, pseudepigrapha (OTP1/OTP2) and APF parallel lines for a
' book, chapter and verse, showing the event log, and a French lemmatic concordance. Data files
' are found by number through EmplacementDuFichier, read whole, split on carriage returns and
' searched line by line. Parallel builders return their text through ByRef strings and leave those
' outputs untouched when nothing matches. The concordance path runs SupprimerMotsInutilesFrançais,
' then Mots_Vers_Strong_ConcordanceLemmatiqueFrancais, then builds a LIKE query that frmDonnees
' runs against the LGS table.
Option Explicit On
Imports System.IO
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D.GraphicsPath
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts the French-versions search for the passage typed in the book box and the chapter and
    ''' verse fields, unless a window for the same passage is already open or the worker is still
    ''' running.
    ''' </summary>
    Private Sub btnVersionsFR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersionsFR.Click

        Dim strFichierAAfficher As String = ""

        Dim strLivre As String = Me.cboLivres.Text
        Dim strChap As String = txtChapitre.Text
        Dim strVers As String = txtVerset.Text

        ' This form joins book and chapter with "_", unlike the passage stored below, which uses a
        ' space.
        leversetencours = strLivre + "_" + strChap + ":" + strVers

        Dim strTitreDeCetteRecherche As String = "VVF - Versions françaises : " & strLivre & " " & strChap & ":" & strVers

        ' An MDI child whose title equals the one this search would produce means the result is
        ' already shown, so nothing is started.
        Dim fenetre As Form
        For Each fenetre In MdiChildren
            If fenetre.Text = strTitreDeCetteRecherche Then
                Exit Sub
            End If
        Next fenetre

        If bgw_VVF.IsBusy <> True Then
            Info.Text = "Recherche dans : Versions françaises..."
            Me.Refresh()
            ' The passage is stored at location 934 before RunWorkerAsync; if storing throws, the
            ' Catch skips the worker start and the error is not reported.
            Try : EmplacementDuFichier(934, strFichierAAfficher) : EnregistreCeDocument(strLivre & " " & strChap & ":" & strVers, strFichierAAfficher)
                bgw_VVF.RunWorkerAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Finds the Josephus passage paired with an Old Testament verse and returns it as plain text
    ''' in parjos and as an HTML link in parjos_html; New Testament books and unmatched verses leave
    ''' both outputs unchanged.
    ''' </summary>
    Private Sub Paralleles_Josephe2(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef parjos As String, ByRef parjos_html As String)
        Dim strFichierNom As String = ""
        Dim strFichierJoséphe As String = ""

        Dim leverset As String = ""
        Dim strValeur As String = ""

        Dim strCorrespondances As String = ""
        Dim lstCorrespondances() As String = Nothing

        EmplacementDuFichier(24, strFichierNom)
        Dim sr As New System.IO.StreamReader(strFichierNom) : sr.ReadToEnd() : sr.Close()
        Dim trouve As Boolean = False

        Dim abrévénementAT As String = "" : DecodeAbrev(livre, abrévénementAT)

        ' Passage is built in the same "abbrev chap:verse" form as the second field of each line
        ' in file 600, because the comparison below is exact string equality.
        Dim Passage As String = abrévénementAT & " " & chapitre & ":" & verset
        Dim strPassageJoséphe As String = "" : Dim lelivre As String = livre

        Dim Testement As String = ""
        Dim quanton As Boolean = False
        ATouNT2(lelivre, Testement, quanton)

        If Testement = "AT" Then
            EmplacementDuFichier(600, strFichierJoséphe) : Dim sr2 = New StreamReader(strFichierJoséphe)
            ' Splitting on CR alone leaves a leading LF on every line after the first, so the
            ' Josephus field can start with LF.
            strCorrespondances = sr2.ReadToEnd() : sr2.Close() : lstCorrespondances = strCorrespondances.Split(Chr(13))

            For i = LBound(lstCorrespondances) To UBound(lstCorrespondances)
                ' Each line reads "josephus;bible". For a line "X 1.2;Gn 1:1", strValeur is "Gn
                ' 1:1" and the first field is "X 1.2". Math.Max keeps the Mid length at zero when
                ' the line has no semicolon, which gives an empty first field instead of an error.
                leverset = lstCorrespondances(i) : strValeur = Mid(leverset, (InStr(leverset, ";") + 1), leverset.Length)
                strPassageJoséphe = Mid(leverset, 1, Math.Max(InStr(leverset, ";") - 1, 0))
                ' On a mismatch the Josephus field is cleared, so after the loop it holds text
                ' only when a line matched.
                If strValeur = Passage Then
                    trouve = True : Exit For
                Else
                    strPassageJoséphe = ""
                End If
            Next
            If trouve = True Then
                ' Dots become colons for the link target only: "X 1.2" links to "#*VERSION(JOE) X
                ' 1:2" while the visible text keeps "X 1.2".
                Dim txt As String = Replace(strPassageJoséphe, ".", ":")
                If strPassageJoséphe <> "" Then
                    parjos_html = "Parallèles de l'AT avec Josèphe (2) : " & Passage & " = " & "<a href = '#*VERSION(JOE) " & txt & "'>" & Trim(strPassageJoséphe) & "</a>"
                    parjos = "Parallèles de l'AT avec Josèphe (2) : " & Passage & " = " & Trim(strPassageJoséphe)
                Else
                    parjos_html = "Parallèles de l'AT avec Josèphe (2) : " & Passage & " = " & "<a href = '#*VERSION(JOE) " & txt & "'>" & Trim(strPassageJoséphe) & "</a>"
                    parjos = "Parallèles de l'AT avec Josèphe (2) : " & Passage & " = " & Trim(strPassageJoséphe)
                End If

                ' Removes the line breaks picked up from the CR split, so the plain line saved
                ' below stays on one line; the HTML string is not cleaned.
                parjos = Replace(parjos, vbCrLf, "") : parjos = Replace(parjos, vbCr, "") : parjos = Replace(parjos, vbLf, "")

                Dim strFichierPJ As String = ""
                EmplacementDuFichier(592, strFichierPJ)
                EnregistreCeDocument(parjos, strFichierPJ)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the contextual-information builder on the worker thread; exceptions are logged with
    ''' message and stack trace here, so RunWorkerCompleted sees no error.
    ''' </summary>
    Private Sub bgw_IC_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_IC.DoWork
        Try
            InformationsContextuelles_New_Threading()
        Catch ex As Exception
            BP_Log("frmMain.bgw_IC_DoWork : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Forwards to Paralleles_APF_New with local copies of the passage and an empty lefez; only
    ''' apf_html reaches the caller, and whatever the callee puts in lefez is dropped.
    ''' </summary>
    Public Sub Paralleles_APF(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef apf_html As String)
        Dim ltivre As String = livre, lachapitre As String = chapitre, leversetc As String = verset, lefez As String = ""
        Paralleles_APF_New(ltivre, lachapitre, leversetc, lefez, apf_html) : Exit Sub
    End Sub
    Private Sub Paralleles_OTP(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef otp_un As String, ByRef otp_deux As String)
        Dim strFichierNom As String = "" : EmplacementDuFichier(24, strFichierNom)
        Dim sr As New StreamReader(strFichierNom) : Dim strTout As String = sr.ReadToEnd() : sr.Close()
        Dim abrev As String = "" : DecodeAbrev(livre, abrev) : Dim trouve As Boolean = False
        Dim strFichierOTP1 As String = ""
        Dim strOTP1_Resultat As String = "" : Dim strOTP2_Resultat As String = ""
        EmplacementDuFichier(595, strFichierOTP1)

        Dim fichierOTP1liste As String = "" : Dim lstOTP1 As String = ""
        Dim fichierOTP2liste As String = ""

        Dim srr1 As New StreamReader(strFichierOTP1) : lstOTP1 = srr1.ReadToEnd() : srr1.Close()
        ' OTP 1
        Dim j As String = chapitre & ":" & verset : Dim lstLignesOTP1() As String = Nothing : Dim affichefez As String = ""
        Try
            ' Skips to the "@book" header. If the book is absent, InStr gives 0 and Mid throws, so
            ' the Catch leaves the OTP1 result empty.
            lstOTP1 = Mid(lstOTP1, InStr(lstOTP1, "@" & livre))
            lstLignesOTP1 = lstOTP1.Split(vbCr)
            For i = LBound(lstLignesOTP1) To UBound(lstLignesOTP1)
                lstOTP1 = Replace(lstOTP1, vbLf, "") : lstOTP1 = lstLignesOTP1(i)
                ' A line holding "chap:" and a hyphen is treated as a verse range.
                ' VerifSiMonVersetEstDansCeRange decides, with the data from file 24, whether the
                ' verse falls inside it, and a hit jumps straight to collecting that line.
                If InStr(lstOTP1, chapitre & ":") <> 0 And InStr(lstOTP1, "-") <> 0 Then
                    VerifSiMonVersetEstDansCeRange(Mid(lstOTP1, 1, (InStr(lstOTP1, " ") - 1)), abrev & " " & j, strTout, trouve)
                    If trouve = True Then
                        GoTo suite1
                    End If
                End If
                ' A later "@" header without this book's name ends the section. The book's own
                ' header line is skipped.
                If InStr(lstOTP1, "@") <> 0 And InStr(lstOTP1, livre) = 0 Then Exit For
                If InStr(lstOTP1, "@" & livre) <> 0 Then : Continue For
                End If
                lstOTP1 = Replace(lstOTP1, vbLf, "")
                fichierOTP1liste = Mid(lstOTP1, 1, (InStr(lstOTP1, " ") - 1))
                ' The first token of the line must equal "chap:verse" or contain "chap:verse-";
                ' for verse 3:5 both "3:5" and "3:5-8" qualify. The test is a substring match, not
                ' an anchored one.
                If Not (fichierOTP1liste = j Or InStr(fichierOTP1liste, j & "-") <> 0) Then Continue For
suite1:
                strOTP1_Resultat = Mid(lstOTP1, (InStr(lstOTP1, " ") + 1), lstOTP1.Length)
                Do
                    ' Following lines for the same verse (or a range starting at it) are appended
                    ' with " ; ". If the book's section runs to the end of the array, i goes past
                    ' it and the exception is caught, keeping what was gathered.
                    i = i + 1 : lstOTP1 = lstLignesOTP1(i) : lstOTP1 = Replace(lstOTP1, vbLf, "") : fichierOTP1liste = Split(lstOTP1 & " ", " ")(0)
                    ' The space appended before the Split guarantees a first token even for a line
                    ' without spaces, where the Mid form used above would throw.
                    If Not (fichierOTP1liste = j Or InStr(fichierOTP1liste, j & "-") <> 0) Then Exit Do
                    strOTP1_Resultat = strOTP1_Resultat & " ; " & Mid(lstOTP1, (InStr(lstOTP1, " ") + 1), lstOTP1.Length)
                Loop
                Exit For
            Next
        Catch ex As Exception
        End Try

        ' The OTP1 text is kept in affichefez so that strOTP1_Resultat can be reused for the
        ' second file.
        affichefez = strOTP1_Resultat : strOTP1_Resultat = ""

        Dim fichierOTP1ANouveau As String = "" : EmplacementDuFichier(596, fichierOTP1ANouveau)
        Dim srr2 As New StreamReader(fichierOTP1ANouveau) : lstOTP1 = srr2.ReadToEnd() : srr2.Close()
        ' OTP 2
        Dim lstOTP1ANouveau() As String = Nothing
        Try
            ' Same walk as OTP1, over file 596, with the same early exit to an empty result when
            ' the book header is missing.
            lstOTP1 = Mid(lstOTP1, InStr(lstOTP1, "@" & livre)) : lstOTP1ANouveau = lstOTP1.Split(vbCr)
            For i = LBound(lstOTP1ANouveau) To UBound(lstOTP1ANouveau)
                lstOTP1 = lstOTP1ANouveau(i) : lstOTP1 = Replace(lstOTP1, vbLf, "")
                If InStr(lstOTP1, chapitre & ":") <> 0 And InStr(lstOTP1, "-") <> 0 Then
                    ' Unlike the OTP1 pass, the range is prefixed with the book abbreviation
                    ' before it is checked, so both arguments have the "abbrev chap:verse" form.
                    VerifSiMonVersetEstDansCeRange(abrev & " " & Mid(lstOTP1, 1, (InStr(lstOTP1, " ") - 1)), abrev & " " & j, strTout, trouve)
                    If trouve = True Then : GoTo suite
                    End If
                End If
                If InStr(lstOTP1, "@") <> 0 And InStr(lstOTP1, livre) = 0 Then Exit For
                If InStr(lstOTP1, "@" & livre) <> 0 Then
                    Continue For
                End If
                lstOTP1 = Replace(lstOTP1, vbLf, "") : fichierOTP2liste = Mid(lstOTP1, 1, (InStr(lstOTP1, " ") - 1))
                If Not (fichierOTP2liste = j Or InStr(fichierOTP2liste, j & "-") <> 0) Then Continue For
suite:
                strOTP1_Resultat = Mid(lstOTP1, (InStr(lstOTP1, " ") + 1), lstOTP1.Length)
                Do
                    i = i + 1 : lstOTP1 = lstOTP1ANouveau(i)
                    lstOTP1 = Replace(lstOTP1, vbLf, "") : fichierOTP2liste = Split(lstOTP1 & " ", " ")(0)
                    If Not (fichierOTP2liste = j Or InStr(fichierOTP2liste, j & "-") <> 0) Then
                        Exit Do
                    Else
                        strOTP1_Resultat = strOTP1_Resultat & " ; " & Mid(lstOTP1, (InStr(lstOTP1, " ") + 1), lstOTP1.Length)
                    End If
                Loop
                Exit For
            Next
        Catch ex As Exception
        End Try

        ' Outputs stay as the caller passed them when a list yields nothing, so callers see no
        ' label line for an empty list.
        strOTP2_Resultat = strOTP1_Resultat
        If affichefez <> "" Then otp_un = "Parallèles Pseudépigraphes de l'AT (OTP1) : " & affichefez
        If strOTP2_Resultat <> "" Then otp_deux = "Parallèles Pseudépigraphes de l'AT (OTP2) : " & strOTP2_Resultat
        Exit Sub
    End Sub
    ''' <summary>
    ''' Opens the event log (file 602) in a new RTF child window, tiles the MDI children and copies
    ''' the log text to the clipboard.
    ''' </summary>
    Private Sub AfficherLeFichierDévénementsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AfficherLeFichierDévénementsToolStripMenuItem.Click
        Dim frmNote As New frmRTF
        Dim strFichierOuvrage As String = ""
        EmplacementDuFichier(602, strFichierOuvrage)
        Dim srOuvrage As New System.IO.StreamReader(strFichierOuvrage)
        Dim strNote As String = ""

        ' A read failure is swallowed, so the window still opens, empty.
        Try : strNote = srOuvrage.ReadToEnd() : srOuvrage.Close()
            frmNote.RTF.Font = New Font("Gentium", 14)
            frmNote.RTF.Text = strNote
        Catch ex As Exception
        End Try
        frmNote.MdiParent = Me

        Dim leicone As System.Drawing.Icon
        leicone = New Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\bug.ico")
        frmNote.Icon = leicone
        frmNote.Text = "Fichier d'événéments / Fichier log"
        frmNote.Show()
        Me.LayoutMdi(MdiLayout.TileVertical)

        ' Clipboard.SetText throws on an empty string, hence the guard; the clipboard is cleared
        ' in either case.
        Clipboard.Clear() : If strNote <> "" Then Clipboard.SetText(strNote)
        Me.Info.Text = "Le fichier événements a été copié au Presse-Papier"
        Me.Refresh() : Me.Focus() : txtConcordance.Focus()
    End Sub
    ''' <summary>
    ''' Twin of btnVersionsFR_Click for the ancient-versions worker, storing the passage at the same
    ''' location 934 before starting bgw_VA, but leaving leversetencours unchanged.
    ''' </summary>
    Private Sub btnVersionsAnciennes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersionsAnciennes.Click
        Dim strFichierAAfficher As String = ""

        Dim strLivre As String = Me.cboLivres.Text
        Dim strChap As String = txtChapitre.Text
        Dim strVers As String = txtVerset.Text

        Dim strTitreDeCetteRecherche As String = "VGH - Versions anciennes : " & strLivre & " " & strChap & ":" & strVers

        Dim fenetre As Form
        For Each fenetre In MdiChildren
            If fenetre.Text = strTitreDeCetteRecherche Then
                Exit Sub
            End If
        Next fenetre

        If bgw_VA.IsBusy <> True Then
            Info.Text = "Recherche dans : Versions anciennes..."
            Me.Refresh()
            Try : EmplacementDuFichier(934, strFichierAAfficher) : EnregistreCeDocument(strLivre & " " & strChap & ":" & strVers, strFichierAAfficher)
                Dim laversion As String = txtVersion.Text : bgw_VA.RunWorkerAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Turns French words into a space-separated list of Strong numbers, using the lines of file 90
    ''' that contain each word.
    ''' </summary>
    Private Sub Mots_Vers_Strong_ConcordanceLemmatiqueFrancais(ByVal mots As String, ByRef lst_strong As String)
        SupprimerMotsInutilesFrançais(mots) : Dim lstMots() As String = mots.Split(Chr(32))
        Dim unmot As String = "" : Dim strFichier As String = "" : ToutLireFichier(90, strFichier) : Dim lstStrongEtMots() As String = strFichier.Split(vbCr)
        Dim mots_et_strong As String = "" : Dim strong As String = "" : Dim je As Integer = 0

        ' Words are taken last to first, so the numbers in lst_strong come in reverse word order.
        For i As Integer = UBound(lstMots) To LBound(lstMots) Step -1
            unmot = lstMots(i) : unmot = Replace(unmot, "’", "")
            ' The first word searched scans file 90 from the top. Each later word scans backward
            ' from the line the previous word matched, so neighbouring words tend to resolve near
            ' each other in the file.
            If je = 0 Then
                For j = LBound(lstStrongEtMots) To UBound(lstStrongEtMots)
                    mots_et_strong = lstStrongEtMots(j) : mots_et_strong = Replace(mots_et_strong, "'", "") : mots_et_strong = Replace(mots_et_strong, "’", "")
                    mots_et_strong = Replace(mots_et_strong, vbLf, "")
                    If InStr(mots_et_strong, unmot) Then : SuppressionLettres(mots_et_strong) : strong = mots_et_strong : je = j : Exit For : End If
                Next
            Else
                For k = je To LBound(lstStrongEtMots) Step -1
                    mots_et_strong = lstStrongEtMots(k) : mots_et_strong = Replace(mots_et_strong, "'", "") : mots_et_strong = Replace(mots_et_strong, "’", "")
                    mots_et_strong = Replace(mots_et_strong, vbLf, "")
                    If InStr(mots_et_strong, unmot) Then : SuppressionLettres(mots_et_strong) : strong = mots_et_strong : je = k : Exit For : End If
                Next
            End If
            ' When the backward scan finds nothing, the whole file is scanned again from the top.
            If strong = "" Then
                For l = LBound(lstStrongEtMots) To UBound(lstStrongEtMots) Step 1
                    mots_et_strong = lstStrongEtMots(l) : mots_et_strong = Replace(mots_et_strong, "'", "")
                    mots_et_strong = Replace(mots_et_strong, "’", "") : mots_et_strong = Replace(mots_et_strong, vbLf, "")
                    If InStr(mots_et_strong, unmot) Then : SuppressionLettres(mots_et_strong) : strong = mots_et_strong : je = l : Exit For : End If
                Next
            End If
            ' Padding with spaces makes the duplicate test work on whole numbers, so a list
            ' holding "12" does not block "1".
            If InStr(" " & lst_strong & " ", " " & strong & " ") = 0 Then : lst_strong = lst_strong & " " & strong : End If
            strong = ""
        Next
        lst_strong = Trim(lst_strong)
    End Sub
    ''' <summary>
    ''' Builds a LIKE query over LGS for the Strong numbers of the given French words. The testament
    ''' of the active sheet's book chooses the G (New Testament) or H prefix, and frmDonnees runs
    ''' and shows the query.
    ''' </summary>
    Private Sub Concordance_Lemmatique_Francais(ByVal mot As String)
        Dim mots As String = mot : Dim lst_strong As String = "" : Dim lstStrong() As String = Nothing
        Dim strong As String = "" : Dim require As String = "" : Dim champmots As String = ""

        Mots_Vers_Strong_ConcordanceLemmatiqueFrancais(mots, lst_strong) : Dim changementdepassage As String = ""

        Dim lelivre As String = "" : Dim lechap As String = "" : Dim leverset As String = ""
        DeterminerPassage_FeuilleActive(changementdepassage, lelivre, lechap, leverset)
        Dim lelivreestau As String = changementdepassage

        Dim ATouNT As String = "" : Dim quanton As Boolean = False

        ATouNT2(lelivreestau, ATouNT, quanton)

        Dim AouN As String = "" : Dim reqPassage As String = ""

        If ATouNT = "NT" Then : AouN = "G" : Else : AouN = "H" : End If

        require = "(Passage LIKE '%" & AouN & "xxx>%')"

        lstStrong = lst_strong.Split(" ")
        For i = LBound(lstStrong) To UBound(lstStrong)
            ' Number 123 in a New Testament book gives "(Passage LIKE '%G123>%')". Clauses are
            ' joined with a single space.
            strong = lstStrong(i) : champmots = require : champmots = Replace(champmots, "xxx", strong)
            reqPassage = reqPassage & " " & champmots
        Next

        ' An empty number leaves "%G>%" or "%H>%" in the query, and an empty lst_strong always
        ' does, so the search stops with "Pas de résultat."
        frmDonnees.cboVersions.Text = "Louis Segond avec numéros Strong (LGS)" : If InStr(reqPassage, "%G>%") <> 0 Or InStr(reqPassage, "%H>%") <> 0 Then MessageBox.Show("Pas de résultat.") : Exit Sub
        frmDonnees.rtfRequete.Text = "SELECT * FROM LGS WHERE " & reqPassage
        frmDonnees.btnRechercher_Click(Nothing, Nothing) : frmDonnees.Show()

    End Sub
    ''' <summary>
    ''' For each Strong number, collects the French word written just before each "&lt;number&gt;"
    ''' tag in file 100 into txt_formes, skipping any form already contained in it.
    ''' </summary>
    Public Sub FormesMotFrancaisDepuisStrong(ByVal txt_strong As String, ByRef txt_formes As String)
        Info.Text = "Recherche des formes correspondant aux Strong : " & txt_strong : Me.Refresh()

        Dim strFichier As String = "" : EmplacementDuFichier(100, strFichier) : Dim sr As New StreamReader(strFichier)
        Dim strLignes As String = "" : strLignes = sr.ReadToEnd() : sr.Close() : Dim unseulstrong As String = ""
        Dim lstStrong() As String = txt_strong.Split(" ") : Dim lstLignes() As String = strLignes.Split(vbCr)

        For i = LBound(lstStrong) To UBound(lstStrong)
            unseulstrong = lstStrong(i)
            For j = LBound(lstLignes) To UBound(lstLignes)
                strLignes = lstLignes(j)
                If InStr(strLignes, "<" & unseulstrong & ">") Then
                    ' Reversing, cutting at the first space and reversing back keeps the last word
                    ' before the tag: "et l'homme<1>" gives "l'homme", then "homme" once
                    ' everything up to the apostrophe is dropped.
                    strLignes = Mid(strLignes, 1, (InStr(strLignes, "<" & unseulstrong & ">") - 1))
                    strLignes = StrReverse(strLignes)
                    strLignes = Trim(strLignes)
                    If InStr(strLignes, " ") <> 0 Then strLignes = Mid(strLignes, 1, (InStr(strLignes, " ") - 1))

                    ' One-letter words are skipped.
                    If strLignes.Length >= 2 Then
                        strLignes = StrReverse(strLignes)
                        If InStr(strLignes, "'") Then : strLignes = Mid(strLignes, (InStr(strLignes, "'") + 1), (strLignes.Length)) : End If

                        strLignes = Replace(strLignes, ",", "") : strLignes = Replace(strLignes, ".", "")
                        ' The containment test is on substrings, so "homme" is not added when
                        ' "hommes" is already present.
                        If InStr(txt_formes, strLignes) = 0 Then txt_formes = txt_formes & " " & strLignes
                    End If
                End If
            Next
        Next
        ' The cleanup strips digits and empty "()" or "<>" left by SuppressionChiffres, then
        ' collapses triple spaces and trims.
        SuppressionChiffres(txt_formes) : txt_formes = Replace(txt_formes, "()", "") : txt_formes = Replace(txt_formes, "<>", "")
        txt_formes = Replace(txt_formes, "   ", " ") : txt_formes = Trim(txt_formes)
        Info.Text = "" : Me.Refresh()

    End Sub
    ''' <summary>
    ''' Strips digits and punctuation from mot, normalises the curly apostrophe, then removes every
    ''' word listed one per line in file 605.
    ''' </summary>
    Private Sub SupprimerMotsInutilesFrançais(ByRef mot As String)
        SuppressionChiffres(mot) : mot = Replace(mot, "-", "") : mot = Replace(mot, "-", "") : mot = Replace(mot, ",", "")
        mot = Replace(mot, ".", "") : mot = Replace(mot, ";", "") : mot = Replace(mot, ":", "") : mot = Replace(mot, "?", "")
        mot = Replace(mot, "!", "") : mot = Replace(mot, "’", "'")
        ' Padding mot with spaces lets each list word be removed only as a whole word.
        Dim strFichier As String = "" : EmplacementDuFichier(605, strFichier) : Dim motsachercher As String = " " & mot & " "
        Dim lignes As String = "" : Dim fichier As New StreamReader(strFichier)

        Try
            Do While fichier.Peek <> -1
                lignes = fichier.ReadLine()
                ' Replace works on non-overlapping matches, so " le le " becomes " le ":
                ' back-to-back repeats of a list word can leave one copy.
                If InStr(motsachercher, " " & lignes & " ") <> 0 Then : motsachercher = Replace(motsachercher, " " & lignes & " ", " ") : End If
            Loop
        Catch ex As Exception
        End Try
        fichier.Close() : mot = Trim(motsachercher)
    End Sub
End Class
