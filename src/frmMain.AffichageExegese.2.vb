' Builds and shows the exegesis window for one verse reference. It first refuses to run when the
' status label already mentions an exegesis, or when an MDI child for the same reference is open.
' It then reads a preference text from the file numbered 855 and, for each module named in it,
' calls that module's search routine. A second pass reads numbered result files for the same
' modules and sorts them into shown text or an unshown buffer, counting the shown ones. A third
' pass builds icon links to anchors in the page, and the assembled HTML is cleaned, saved to file
' 425 and loaded into frmExegese, which is then tiled with the other children.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Data.SqlClient
Imports System.Management
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in three passes that test the same preference text: searches, file reads, then
    ''' buttons. The passes pass information through locals filled early and tested later: Rubrique,
    ''' EntreeFicheALa, rHQL, lectureDSSTrouve, strResultatIdiomatiqueHebreu, EntreeATLAS,
    ''' entreeBulliger, EntreeAPA and strEntreeMirecurensia. The order of the passes must therefore
    ''' be kept; moving a button block above its file block, or a file block above its search,
    ''' changes what is shown.
    ''' </summary>
    Sub Afficher_Exegese(livre As String, chapitre As String, verset As String)

        ' Guard against running twice: near the end Info.Text is set to "Exégèse : " plus the
        ' reference. After one run every further call returns here until other code changes the
        ' status label. Any status text containing the word has the same effect.
        If InStr(Info.Text, "Exégèse") <> 0 Then Exit Sub
        ' Same prefix as the title given to frmExegese at the end. For livre "Jean", chapitre "3",
        ' verset "16" it gives "Exégèse : Jean 3:16", which the loop below looks for among the
        ' open windows.
        Dim strFenetreVerset As String = "Exégèse : " & livre & " " & chapitre & ":" & verset

        '============================================================= VERIFIER Que FRMexegese n`est pas déjà ouverte
        Dim F As Form
        ' Only MDI children of this form are checked. A match ends the method before any search
        ' runs, any file is written or the status label changes.
        For Each F In Me.MdiChildren
            ' The test is by containment because the window title holds more than the reference.
            ' The title adds " ~ " and the pericope, as in "Exégèse : Jean 3:16 ~ ...", so it
            ' contains strFenetreVerset followed by " ~ ". InStr gives a position, and any nonzero
            ' position counts as True.
            If InStr(F.Text, strFenetreVerset & " ~ ") Then Exit Sub
        Next

        '============================================================================== AJOUTER UNE REFERENCE REQUISE
        Dim strAfficher_Module_RefPrefs As String = "" : ToutLireFichier(855, strAfficher_Module_RefPrefs)

        Dim strAnnotations As String = ""
        ' Langue is compared only with "AT" and "NT" below. Some branches treat every value other
        ' than "NT" as the Old Testament case, while others require "AT" exactly, so a third value
        ' can run a search whose file and button are then skipped.
        Dim Langue As String = "" : ATouNT(livre, Langue)
        ' Ref is the "livre chapitre:verset" text, e.g. "Genèse 1:1". It is used by several
        ' searches, as the blue heading of the menu bar and in the window and status titles.
        Dim Ref As String = livre & " " & chapitre & ":" & verset

        '================================================= RECUPERER LA VERSION BIBLIQUE ACTUELLEMENT OUVERTE
        Dim VersionFrMainEnCours As String = txtVersion.Text

        '=============================================================================================== ANALYSE MORPHO
        Dim rHQL As Integer = 0 : Dim Rubrique As String = ""
        ' Each module below is switched on by a plain substring test on the preference text, so
        ' the order of names in it does not matter. Each search has its own Try, so a failing
        ' module is logged through BP_Log with its name and stack trace, and the remaining modules
        ' still run.
        If InStr(strAfficher_Module_RefPrefs, "Analyse morphologique") Then
            ' The label is changed before each search and Me.Refresh repaints the form at once.
            ' The searches run on the calling thread, so without Refresh the new text would not be
            ' painted until the method returned.
            Info.Text = "Analyse Morphologique..." : Me.Refresh()
            Try
                Exegese_Morphologie(Ref)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Analyse morphologique : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '============================================================================ AJOUTER LES GRAMMAIRES ET DES STRONG
        If InStr(strAfficher_Module_RefPrefs, "Grammaires") Then
            Info.Text = "Recherche dans : Grammaires..." : Me.Refresh()
            Try : frmReferences.Ajouter_Grammaires(livre, chapitre, verset) : Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Grammaires : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        If InStr(strAfficher_Module_RefPrefs, "Visuels") Then
            Info.Text = "Recherche dans : Visuels" : Me.Refresh()
            ' Visuels receives the joined Ref text, while Grammaires above receives book, chapter
            ' and verse separately.
            Try : frmReferences.Ajouter_Visuels(Ref) : Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Visuels : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        If InStr(strAfficher_Module_RefPrefs, "Atlas") Then
            Info.Text = "Recherche dans : Atlas" : Me.Refresh()
            Try : Dim NomLieuBiblique() As String = Nothing : Dim Ordre_Couche As Boolean = False
                ' The atlas lookup takes its book, chapter and verse from the main form's
                ' cboLivres, txtChapitre and txtVerset controls, not from this method's arguments.
                ' Its result therefore follows what those controls show.
                LireAtlas(cboLivres.Text, txtChapitre.Text, txtVerset.Text, NomLieuBiblique, Ordre_Couche)
                ' Ajouter_AtlasExegese takes no reference. It sits in the same Try right after
                ' LireAtlas, so it is skipped when LireAtlas throws.
                frmReferences.Ajouter_AtlasExegese()
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Atlas : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        ' '========================================================================================================= PARALLÈLES BIBLIQUES
        If InStr(strAfficher_Module_RefPrefs, "Parallèles Bibliques") Then
            ' strResultatsPLL is local to this block. The later passes learn about parallels only
            ' through the file numbered 532 and the "PLL" marker.
            Info.Text = "Recherche dans : Parallèles Bibliques" : Me.Refresh() : Dim strResultatsPLL As String = ""
            Try : ParallelesBibliques(livre, chapitre, verset, strResultatsPLL)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Parallèles Bibliques : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '============================================================================ Babut & Fontaine, expressions idiomatiques (en FR)
        Dim strResultatIdiomatiqueHebreu As String = ""
        If InStr(strAfficher_Module_RefPrefs, "Expressions idiomatiques") Then
            ' The status text depends on Langue: "AT" shows the Hebrew work and any other value
            ' the Greek one. The same routine is called in both cases.
            If Langue = "AT" Then Info.Text = "Recherche dans : Babut & Fontaine, Les expressions idiomatiques de l'hébreu biblique" Else Info.Text = "Recherche dans : Fontaine, Les expressions idiomatiques du grec biblique"
            Me.Refresh()
            ' strResultatIdiomatiqueHebreu is declared outside the If so it stays in scope for the
            ' file and button passes. Both of those skip this module while the string is empty.
            Try : ExpressionsIdiomatiques_Hebreu(livre, chapitre, verset, strResultatIdiomatiqueHebreu)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Expressions idiomatiques : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '================================================================================================ SYNOPSE DES EVANGILES
        Dim EntreeFicheALa As Boolean = False : Info.Text = "Recherche dans : Synopse (Aland)" : Me.Refresh()
        If InStr(strAfficher_Module_RefPrefs, "Synopse des évangiles") Then
            ' Only the four gospel names start the Aland lookup. For any other book EntreeFicheALa
            ' keeps its False value, so file 647 is not read and no ALA button is made.
            Try : If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then SynopseAland(livre, chapitre, verset, EntreeFicheALa)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Synopse (Aland) : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
            ' The web timer is enabled whenever this module is selected. It sits after the Try, so
            ' it is enabled even for non-gospel books and when the lookup threw.
            frmWeb.timer_Web.Enabled = True
        End If

        '=================================================================================================== INTRODUCTIONS A LA BIBLE
        If InStr(strAfficher_Module_RefPrefs, "Introductions") Then
            Info.Text = "Recherche dans : Introductions" : Me.Refresh()
            Try : AjouterIntroductions(livre, chapitre, verset) : Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Introductions : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '============================================================================================================ THEMES BIBLIQUES
        If InStr(strAfficher_Module_RefPrefs, "Thèmes Bibliques") Then
            Info.Text = "Recherche dans : Thèmes" : Me.Refresh()
            Try
                ' Takes no reference. The second pass reads file 446 for this module and the
                ' button pass looks for "TMB_FR" in the unshown buffer.
                Exegese_ThemesFR_Threading()
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Thèmes : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '=============================================================================================== PERSONNAGES BIBLIQUES
        If InStr(strAfficher_Module_RefPrefs, "Personnages Bibliques") Then
            Info.Text = "Recherche dans : Personnages bibliques" : Me.Refresh()
            ' Takes no reference. The second pass reads file 427 for this module.
            Try : frmReferences.Ajouter_PersonnagesExegese() : Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Personnages : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '========================================================================================= CITATIONS DE L'ANCIEN TESTAMENT
        If InStr(strAfficher_Module_RefPrefs, "Citations AT/NT") Then
            Info.Text = "Recherche dans : Citations de l'Ancien Testament dans le Nouveau" : Me.Refresh()
            Try : Dim NomLieuBiblique() As String = Nothing : Dim CoucheOrdre As String = Nothing
                ' NomLieuBiblique and CoucheOrdre are new locals here; the array of the same name
                ' in the atlas block is scoped to that block's Try.
                Citation_AT_NT(livre, chapitre, verset, NomLieuBiblique, CoucheOrdre)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Citations AT NT : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '=================================================================================================== FIGURES DE STYLE / FOS DE BULLINGER
        If InStr(strAfficher_Module_RefPrefs, "Figures de style") Then
            Info.Text = "Recherche dans : Bullinger, Figures of Speech in the Bible" : Me.Refresh()
            Try
                ' Rubrique starts empty, and AjouterFOS runs only if Bullinger_FOS has changed it.
                ' The same non-empty test later gates reading file 613 and making the FOS button.
                Bullinger_FOS(livre, chapitre, verset, Rubrique) : If Not Rubrique = "" Then AjouterFOS(livre, chapitre, verset)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Bullinger : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '=========================================================================================================== APPARATS CRITIQUES
        If InStr(strAfficher_Module_RefPrefs, "Apparat critique") Then
            Try
                ' This is a single-line If. Every colon-separated statement after Then, up to the
                ' continued Else, belongs to the New Testament branch, so Info, Refresh and
                ' Apparat_ACG run only for "NT". Any other Langue takes the Hebrew branch, which
                ' passes only the book.
                If Langue = "NT" Then Info.Text = "Recherche dans : Apparat critique grec / ACG" : Me.Refresh() : frmReferences.Apparat_ACG(livre, chapitre, verset) _
                Else Info.Text = "Recherche dans : Apparat critique hébreu / ACH" : Me.Refresh() : frmReferences.Ajouter_ApparatCritique_AT(livre)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Apparats critiques : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '========================================================================================================== VARIANTES DES DSS (TRADITION MASSO-SAMARITAINE)
        Dim strDSS As String = "" : Dim nLectureDSS As Integer = 0 : Dim lectureDSSTrouve As Boolean = False
        If InStr(strAfficher_Module_RefPrefs, "Variantes / DSS") Then
            Try
                If Langue = "AT" Then
                    frmReferences.Variantes_DSS(livre, chapitre, verset, strDSS, nLectureDSS)
                    ' Only "AT" runs the scroll variants. lectureDSSTrouve turns True when strDSS
                    ' is no longer empty, and the file pass can also set it; the DSS button needs
                    ' it.
                    If Not strDSS = "" Then lectureDSSTrouve = True
                End If
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Variantes DSS : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '=================================================================================================================== VERSIONS ANCIENNES

        If InStr(strAfficher_Module_RefPrefs, "Versions anciennes") Then
            Try
                ' Same single-line If form as the apparatus above: Apparat_GRK for "NT", and
                ' Apparat_HEB, with its own status text, for any other value.
                If Langue = "NT" Then Info.Text = "Recherche dans : Versions grecques et latines..." : Me.Refresh() : frmReferences.Apparat_GRK(livre, chapitre, verset) _
                    Else Info.Text = "Recherche dans : Versions hébraïques et latines..." : Me.Refresh() : frmReferences.Apparat_HEB(livre, chapitre, verset)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Versions grecques : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '================================================================================================================= VERSIONS FRANCAISES
        If InStr(strAfficher_Module_RefPrefs, "Versions françaises") Then
            Info.Text = "Recherche dans : Versions françaises..." : Me.Refresh()
            Try : frmReferences.Ajouter_Comparer_VersionsFR(livre, chapitre, verset)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Versions françaises : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '================================================================================================================= BIBLIA MIRECURENSIA
        If InStr(strAfficher_Module_RefPrefs, "Biblia Mirecurensia") Then
            Try
                ' This search runs for any Langue other than "NT", but the file pass and the
                ' button both require "AT".
                If Langue <> "NT" Then
                    Info.Text = "Recherche dans : Apparat critique / Mirecurensia" : Me.Refresh()
                    frmReferences.Apparat_Mirecurensia(livre, chapitre, verset, "")
                End If
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Mirecurensia : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '======================================================================================================================= BIBLE AVEC REFERENCES CROISEES TSK
        Dim strAfficherTSK As String = "" : LectureDesPreferences(17, strAfficherTSK)
        ' Preference 17 is read before this test. When it equals "Ne pas afficher TSKe", this
        ' module is off even if TSKe is in the list. The same preference is read again before the
        ' file pass and before the button pass, so all three agree unless it changes in between.
        If InStr(strAfficher_Module_RefPrefs, "TSKe") Then
            Try
                If Not strAfficherTSK = "Ne pas afficher TSKe" Then
                    Info.Text = "Recherche dans : Treasury of Scriptural Knowledge, enhanced" : Me.Refresh()
                    frmReferences.Ajouter_TSKe(Ref)
                End If
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / TSKe : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '=================================================================================================== PENTATEUQUE SAMARITAIN
        If InStr(strAfficher_Module_RefPrefs, "Pentateuque Samaritain") Then
            Try
                ' The five Pentateuch books are matched by their full French names. The same list,
                ' in another order, guards the file and button passes, so all three lists must
                ' change together.
                If livre = "Genèse" Or livre = "Exode" Or livre = "Nombres" Or livre = "Deutéronome" Or livre = "Lévitique" Then
                    Info.Text = "Recherche dans : Pentateuque Samaritain" : Me.Refresh()
                    Lecture_PentateuqueSamaritain(livre, chapitre, verset, "", 0, 0, "", "", False)
                End If
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Pentateuque samaritain : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '========================================================================================================================= TOV BHS/LXX
        If InStr(strAfficher_Module_RefPrefs, "Tov BHS/LXX") Then
            Try
                If Not Langue = "NT" Then
                    Dim CommentaireAfficheDansFOP_Tov As String = txtVersion.Text
                    ' rHQL starts at 0 and is passed to LireTov here. The TOV button later needs
                    ' it to be nonzero, so this call is the only place that can make that button
                    ' appear.
                    Info.Text = "Recherche dans : Tov's Parallel BHS/LXX" : Me.Refresh() : LireTov(livre, chapitre, verset, "", "", False, rHQL, 0, "")
                End If
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Tov : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '========================================================================================================================= CITATIONS ET ALLLUSIONS
        If InStr(strAfficher_Module_RefPrefs, "Citations et Allusions") Then
            Info.Text = "Recherche dans : Citations && Allusions dans les corpus de la période du Second Temple" : Me.Refresh()
            ' The second pass reads file 439 for this module, and the button pass looks for
            ' "(CAB)", parentheses included.
            Try : frmReferences.Ajouter_CAB(Ref)
            Catch ex As Exception : fctGestionDesErreurs.BP_Log("frmMain.Afficher_Exegese / Corpus Periode Seconde Temple : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If

        '================================================================================== LISTER LES NUMEROS DES FICHIERS A AFFICHER dans FRMEXEGESE
        Dim strAfficher_Module_Res As String = "" : Dim strAfficher_Module_Temp As String = "" : Dim strAfficher_Module_Barres As String = "" : Dim strAfficher_Module_Boutons As String = "" : Dim strAfficher_Fich_Raccourci As String = "" : Dim NumFichier As Integer = 0 : Dim nEntrees As Integer = 0 : Dim Fichier As String = "" : Dim strData As String = ""
        ' entreeBulliger stays False unless file 613 is read and holds entries. The FOS button
        ' needs it to be True.
        Dim entreeBulliger As Boolean = False

        '============================================================================================================= ANALYSE MORPHO
        If InStr(strAfficher_Module_RefPrefs, "Analyse morphologique") Then
            ' These reads are outside any Try, unlike the searches. A missing or unreadable result
            ' file therefore ends the method with an exception before the window is shown. The
            ' file is read whatever the search did, so when the search threw, file 443 is used
            ' with whatever it already holds.
            NumFichier = 443 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            ' Pattern for most modules: text lacking "<br>Aucune entrée" goes to
            ' strAfficher_Module_Res behind a "<br>" and adds one to nEntrees. Otherwise it goes
            ' to strAfficher_Module_Temp, which is never shown; the button pass searches Temp for
            ' a module's marker to leave out buttons of modules without entries.
            If InStr(strData, "<br>Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '======================================================================================================================= GRAMMAIRES, STRONG
        If InStr(strAfficher_Module_RefPrefs, "Grammaires") Then
            NumFichier = 471 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "<br>Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '====================================================================================================== VISUELS
        If InStr(strAfficher_Module_RefPrefs, "Visuels") Then
            NumFichier = 195 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "<br>Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '=============================================================================================== PERSONNAGES BIBLIQUES
        If InStr(strAfficher_Module_RefPrefs, "Personnages Bibliques") Then
            NumFichier = 427 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "<br>Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '=============================================================================================== ATLAS
        Dim EntreeATLAS As Boolean = False
        If InStr(strAfficher_Module_RefPrefs, "Atlas") Then
            NumFichier = 191 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            ' An empty atlas file adds nothing to either buffer and leaves EntreeATLAS False,
            ' which keeps the Atlas button away. A file holding "<br>Aucune entrée" sets
            ' EntreeATLAS True but goes to Temp.
            If strData = "" Then
                EntreeATLAS = False
            Else
                EntreeATLAS = True
                If InStr(strData, "<br>Aucune entrée") = 0 Then
                    strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If

        '========================================================================================================================= SYNOPSE ALAND
        If InStr(strAfficher_Module_RefPrefs, "Synopse des évangiles") Then
            NumFichier = 647
            ' File 647 is read only when EntreeFicheALa was set in the first pass; with it False,
            ' nothing of the synopsis reaches either buffer.
            If EntreeFicheALa = True Then
                EmplacementDuFichier(NumFichier, Fichier)
                Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
                If InStr(strData, "Aucune entrée") = 0 Then
                    strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If

        '=============================================================================================== INTRODUCTION AUX LIVRES
        If InStr(strAfficher_Module_RefPrefs, "Introductions") Then
            NumFichier = 538 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            ' Like the synopsis, figures, parallels and idioms, this test looks for "Aucune
            ' entrée" without the leading "<br>". The phrase anywhere in the text, not only after
            ' a line break, sends it to Temp.
            If InStr(strData, "Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '=============================================================================================== FIGURES DE STYLE / FOS DE BULLINGER
        If InStr(strAfficher_Module_RefPrefs, "Figures de style") And Not Rubrique = "" Then
            ' Reached only when the module is selected and Rubrique is non-empty. On "Aucune
            ' entrée", entreeBulliger is set back to False and the text goes to Temp.
            NumFichier = 613 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1 : entreeBulliger = True
            Else entreeBulliger = False : strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '=============================================================================================== PARALLÈLES BIBLIQUES
        If InStr(strAfficher_Module_RefPrefs, "Parallèles Bibliques") Then
            NumFichier = 532 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '=============================================================================================== EXPRESSIONS IDIOMATIQUES
        If InStr(strAfficher_Module_RefPrefs, "Expressions idiomatiques") Then
            ' File 747 is read only when the idiom search left text in
            ' strResultatIdiomatiqueHebreu. When that string is empty, nothing of this module
            ' reaches either buffer.
            If Not strResultatIdiomatiqueHebreu = "" Then
                NumFichier = 747
                If Not strResultatIdiomatiqueHebreu = "" Then
                    EmplacementDuFichier(NumFichier, Fichier)
                    Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
                    If InStr(strData, "Aucune entrée") = 0 Then
                        strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
                    Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                    End If
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If

        '=================================================================================================== THEMES BIBLIQUES
        If InStr(strAfficher_Module_RefPrefs, "Thèmes Bibliques") Then
            ' Themes use the "<br>Aucune entrée" form of the test, and the button pass looks for
            ' "TMB_FR" in Temp.
            NumFichier = 446 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "<br>Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '========================================================================================== CITATIONS DE L'ANCIEN TESTAMENT
        If InStr(strAfficher_Module_RefPrefs, "Citations AT/NT") Then
            ' The citation file is 419; its button later looks for "OTinNT" in Temp but links to
            ' the #CIT anchor.
            NumFichier = 419 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "<br>Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '========================================================================================== CITATIONS ET ALLUSIONS
        If InStr(strAfficher_Module_RefPrefs, "Citations et Allusions") Then
            NumFichier = 439 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "<br>Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '============================================================================================= VARIANTES / DSS
        If InStr(strAfficher_Module_RefPrefs, "Variantes / DSS") Then
            If Not Langue = "NT" Then
                NumFichier = 421 : EmplacementDuFichier(NumFichier, Fichier)
                Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
                If InStr(strData, "<br>Aucune entrée") = 0 Then
                    ' A DSS file with entries also sets lectureDSSTrouve. The DSS button can
                    ' therefore appear even when strDSS stayed empty in the first pass.
                    strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1 : lectureDSSTrouve = True
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If
        ' EntreeAPA is shared by the Greek and Hebrew apparatus blocks. At most one of them runs
        ' for a given Langue ("NT" or "AT"), so it records whether that one had entries.
        Dim EntreeAPA As Boolean = False

        '========================================================================================================== APPARAT CRITIQUE GREC
        If InStr(strAfficher_Module_RefPrefs, "Apparat critique") Then
            If Langue = "NT" Then
                NumFichier = 453 : EmplacementDuFichier(NumFichier, Fichier)
                Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
                If InStr(strData, "<br>Aucune entrée") = 0 Then
                    strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1 : EntreeAPA = True
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If

        '========================================================================================================== APPARAT CRITIQUE HEBREU
        If InStr(strAfficher_Module_RefPrefs, "Apparat critique") Then
            If Langue = "AT" Then
                NumFichier = 499 : EmplacementDuFichier(NumFichier, Fichier)
                Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
                If InStr(strData, "<br>Aucune entrée") = 0 Then
                    strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1 : EntreeAPA = True
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If

        ''============================================================================================== VERSIONS ANCIENNES
        If InStr(strAfficher_Module_RefPrefs, "Versions anciennes") Then
            ' "NT" reads file 455 and any other value file 579. Only the choice of number is
            ' inside the Try; the read below is not.
            Try : If Langue = "NT" Then NumFichier = 455 Else NumFichier = 579
            Catch ex As Exception : fctGestionDesErreurs.BP_Log(ex.Message & vbNewLine & ex.StackTrace) : End Try
            EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "<br>Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '=============================================================================================== VERSIONS FRANCAISES
        If InStr(strAfficher_Module_RefPrefs, "Versions françaises") Then
            NumFichier = 461 : EmplacementDuFichier(NumFichier, Fichier)
            Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
            If InStr(strData, "<br>Aucune entrée") = 0 Then
                strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
            Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
            End If
        End If

        '=============================================================================================== BIBLIA MIRECURENSIA
        Dim strEntreeMirecurensia As String = ""
        If InStr(strAfficher_Module_RefPrefs, "Biblia Mirecurensia") Then
            If Langue = "AT" Then
                ' Requires "AT" exactly, though the search in the first pass ran for any value
                ' other than "NT".
                NumFichier = 452 : EmplacementDuFichier(NumFichier, Fichier)
                Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
                ' The Mirecurensia text is kept whole so the button pass can test it for "Aucune
                ' entrée" directly, instead of searching the shared Temp buffer.
                strEntreeMirecurensia = strData
                If InStr(strData, "<br>Aucune entrée") = 0 Then
                    strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If

        '=============================================================================================== TSKe
        LectureDesPreferences(17, strAfficherTSK)
        If InStr(strAfficher_Module_RefPrefs, "TSKe") Then
            If Not strAfficherTSK = "Ne pas afficher TSKe" Then
                NumFichier = 433 : EmplacementDuFichier(NumFichier, Fichier)
                Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
                If InStr(strData, "<br>Aucune entrée") = 0 Then
                    strAfficher_Module_Res = strAfficher_Module_Res & "<br>" & strData : nEntrees = nEntrees + 1
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If

        '========================================================================================================================= TOV BHS/LXX
        If InStr(strAfficher_Module_RefPrefs, "Tov BHS/LXX") Then
            ' Requires "AT" here, while the first-pass Tov search ran for any Langue other than
            ' "NT".
            If Langue = "AT" Then
                NumFichier = 448 : EmplacementDuFichier(NumFichier, Fichier)
                Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
                ' LireTov is called again, this time with a literal 0 where the first pass gave
                ' rHQL, so this call cannot change rHQL. File 60 is read right after it.
                LireTov(livre, chapitre, verset, "", "", False, 0, 0, "")
                Dim strTov As String = "" : EmplacementDuFichier(60, Fichier) : Dim fichierLu_Tov As New StreamReader(Fichier) : strTov = fichierLu_Tov.ReadToEnd : fichierLu_Tov.Close()
                ' Only file 448's content decides between Res and Temp. File 60 is read either way
                ' but is shown only in the Res case, after file 448's text and a "</style><br>"
                ' prefix.
                If InStr(strData, "<br>Aucune entrée") = 0 Then
                    strAfficher_Module_Res = strAfficher_Module_Res & "</style><br>" & strData & "<br>" & strTov & "<br>" : nEntrees = nEntrees + 1
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If
        '========================================================================================================================= PENTATEUQUE SAMARITAIN
        If InStr(strAfficher_Module_RefPrefs, "Pentateuque Samaritain") Then
            If livre = "Genèse" Or livre = "Exode" Or livre = "Nombres" Or livre = "Lévitique" Or livre = "Deutéronome" Then
                NumFichier = 423 : EmplacementDuFichier(NumFichier, Fichier)
                Dim fichierLu As New StreamReader(Fichier) : strData = fichierLu.ReadToEnd : fichierLu.Close()
                If InStr(strData, "<br>Aucune entrée") = 0 Then
                    ' Empty paragraphs are removed from the Samaritan text before it is added. The
                    ' twenty blank paragraphs appended when the page is saved come later and are
                    ' not affected.
                    strData = Replace(strData, "<p>&nbsp;</p>", "")
                    strAfficher_Module_Res = strAfficher_Module_Res & "</style><br>" & strData & "<br>" : nEntrees = nEntrees + 1
                Else strAfficher_Module_Temp = strAfficher_Module_Temp & strData
                End If
            End If
        End If

        '=============================================================================================== MENU INDEX
        strAfficher_Module_Barres = "<a name = 'menu'><table width='400' border='0'><font face = 'Gentium' size = '6' color = 'blue'>" & Ref & "</font>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>@</td>  </tr></table><font color = 'black'>" : strAfficher_Module_Boutons = ""

        '============================================================================================================= ANALYSE MORPHO
        If InStr(strAfficher_Module_RefPrefs, "Analyse morphologique") Then
            ' The menu bar holds a heading table with the blue reference and an "@" cell; each
            ' button below is an image link appended to Boutons, and the footer step puts them in
            ' place of "@". A button is made when its module is selected and its marker is absent
            ' from Temp. If file 443 reported "Aucune entrée" and its text includes
            ' "morphologique", it lies in Temp and no GMO button is made.
            If InStr(strAfficher_Module_Temp, "morphologique") = 0 Then
                EmplacementDuFichier(442, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Analyse morphologique' href = '#GMO'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ''======================================================================================================================= GRAMMAIRES, STRONG
        If InStr(strAfficher_Module_RefPrefs, "Grammaires") Then
            If InStr(strAfficher_Module_Temp, "Grammaires") = 0 Then
                ' Grammaires uses icon 467 for "NT" and 462 for any other value; the #GRA anchor
                ' is the same in both cases.
                If Langue = "NT" Then EmplacementDuFichier(467, strAfficher_Fich_Raccourci) Else EmplacementDuFichier(462, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Grammaires' href = '#GRA'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ''============================================================================================================= VISUELS
        If InStr(strAfficher_Module_RefPrefs, "Visuels") Then
            If InStr(strAfficher_Module_Temp, "Visuels") = 0 Then
                EmplacementDuFichier(194, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Visuels' href = '#Visuels'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=============================================================================================== PERSONNAGES BIBLIQUES
        If InStr(strAfficher_Module_RefPrefs, "Personnages Bibliques") Then
            If InStr(strAfficher_Module_Temp, "Personnages") = 0 Then
                EmplacementDuFichier(428, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Visuels' href = '#Personnages'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=============================================================================================== ATLAS
        If InStr(strAfficher_Module_RefPrefs, "Atlas") Then
            ' The Atlas button also needs EntreeATLAS, so an empty atlas file, which put nothing
            ' in Temp, still gives no button.
            If InStr(strAfficher_Module_Temp, "Atlas") = 0 And EntreeATLAS = True Then
                EmplacementDuFichier(190, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Atlas' href = '#Atlas'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '============================================================================================== SYNOPSE DES EVANGILES
        If InStr(strAfficher_Module_RefPrefs, "Synopse des évangiles") Then
            ' Temp is searched for short markers such as "ALA", "PLL", "BAB" and "INT". Temp is
            ' shared, so any empty module whose text contains those letters also hides the button.
            If InStr(strAfficher_Module_Temp, "ALA") = 0 And EntreeFicheALa = True Then
                EmplacementDuFichier(238, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Aland, Synopse des Quatre Evangiles' href = '#ALA'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '============================================================================================================ PARALLÈLES BIBLIQUES
        If InStr(strAfficher_Module_RefPrefs, "Parallèles Bibliques") Then
            If InStr(strAfficher_Module_Temp, "PLL") = 0 Then
                EmplacementDuFichier(531, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Parallèles Bibliques' href = '#PLL'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '============================================================================================== EXPRESSIONS IDIOMATIQUES
        If InStr(strAfficher_Module_RefPrefs, "Expressions idiomatiques") Then
            If InStr(strAfficher_Module_Temp, "BAB") = 0 And Not strResultatIdiomatiqueHebreu = "" Then
                ' One icon, 318, serves both languages. Only the title differs: the Hebrew work
                ' for "AT" and the Greek one otherwise, both linking to #BAB.
                EmplacementDuFichier(318, strAfficher_Fich_Raccourci) : If Langue = "AT" Then strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Babut & Fontaine, Les expressions idiomatiques de l`hébreu biblique' href = '#BAB'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>" Else strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Fontaine, Les expressions idiomatiques du grec biblique' href = '#BAB'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '============================================================================================================ INTRODUCTIONS
        If InStr(strAfficher_Module_RefPrefs, "Introductions") Then
            If InStr(strAfficher_Module_Temp, "INT") = 0 Then
                ' Introductions use icon 536 for "NT" and 537 for any other value.
                If Langue = "NT" Then EmplacementDuFichier(536, strAfficher_Fich_Raccourci) Else EmplacementDuFichier(537, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Introductions' href = '#INT'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '============================================================================================== FIGURES DE STYLE - FOS
        If InStr(strAfficher_Module_RefPrefs, "Figures de style") Then
            ' Three conditions: no "FOS" in Temp, entries found in file 613, and a non-empty
            ' Rubrique from the first pass.
            If InStr(strAfficher_Module_Temp, "FOS") = 0 And entreeBulliger = True And Not Rubrique = "" Then
                EmplacementDuFichier(612, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Bullinger, Figure of Speech in the Bible' href = '#FOS'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=========================================================================================================== THEMES BIBLIQUES
        If InStr(strAfficher_Module_RefPrefs, "Thèmes Bibliques") Then
            If InStr(strAfficher_Module_Temp, "TMB_FR") = 0 Then
                EmplacementDuFichier(145, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Thèmes bibliques' href = '#TMB_FR'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=========================================================================================================== VARIANTES, DSS
        If InStr(strAfficher_Module_RefPrefs, "Variantes / DSS") Then
            ' The DSS button needs a Langue other than "NT", entries recorded in lectureDSSTrouve,
            ' and no "Manuscrits" in Temp.
            If Not Langue = "NT" And lectureDSSTrouve = True Then
                If InStr(strAfficher_Module_Temp, "Manuscrits") = 0 Then
                    EmplacementDuFichier(422, strAfficher_Fich_Raccourci)
                    strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Variantes des Manuscrits de la Mer Morte' href = '#DSS'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        '=========================================================================================================== APPARAT CRITIQUE GREC
        If InStr(strAfficher_Module_RefPrefs, "Apparat critique") Then
            ' With EntreeAPA, the language picks at most one of the two apparatus buttons; "ACG"
            ' and "APA" are their Temp markers.
            If Langue = "NT" And EntreeAPA = True Then
                If InStr(strAfficher_Module_Temp, "ACG") = 0 Then
                    EmplacementDuFichier(447, strAfficher_Fich_Raccourci)
                    strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Apparat critique grec' href = '#ACG'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        '=========================================================================================================== APPARAT CRITIQUE HEBREU
        If InStr(strAfficher_Module_RefPrefs, "Apparat critique") Then
            If Langue = "AT" And EntreeAPA = True Then
                If InStr(strAfficher_Module_Temp, "APA") = 0 Then
                    EmplacementDuFichier(500, strAfficher_Fich_Raccourci)
                    strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Apparats critiques' href = '#APA'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        '=========================================================================================================== VERSIONS ANCIENNES
        If InStr(strAfficher_Module_RefPrefs, "Versions anciennes") Then
            ' Both branches use icon 456. Only the Temp marker, the anchor (#GRK or #HEB) and the
            ' title change with Langue.
            If Langue = "NT" Then
                If InStr(strAfficher_Module_Temp, "GRK") = 0 Then
                    EmplacementDuFichier(456, strAfficher_Fich_Raccourci)
                    strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Versions grecques et latines' href = '#GRK'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
                End If
            Else
                If InStr(strAfficher_Module_Temp, "HEB") = 0 Then
                    EmplacementDuFichier(456, strAfficher_Fich_Raccourci)
                    strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Versions hébraïques, grecques et latines' href = '#HEB'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        '=========================================================================================================== BIBLIA MIRECURENSIA
        If InStr(strAfficher_Module_RefPrefs, "Biblia Mirecurensia") Then
            ' Tests the text kept from file 452 rather than Temp. If that file was never read, the
            ' kept text is empty and the button is shown whenever Langue is "AT".
            If Langue = "AT" And InStr(strEntreeMirecurensia, "Aucune entrée") = 0 Then
                EmplacementDuFichier(450, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Biblia Mirecurensia' href = '#MIR'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '============================================================================================== CITATIONS DE L'ANCIEN TESTAMENT
        If InStr(strAfficher_Module_RefPrefs, "Citations AT/NT") Then
            If InStr(strAfficher_Module_Temp, "OTinNT") = 0 Then
                EmplacementDuFichier(420, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Citations de l`Ancien Testament dans le Nouveau Testament' href = '#CIT'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=============================================================================================== TOV BHS/LXX
        If InStr(strAfficher_Module_RefPrefs, "Tov BHS/LXX") Then
            If Not Langue = "NT" Then
                ' The Tov button depends only on rHQL after the first-pass call, not on whether
                ' file 448 had entries.
                If Not rHQL = 0 Then
                    EmplacementDuFichier(449, strAfficher_Fich_Raccourci)
                    strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Tov Parallel BHS LXX' href = '#TOVBHSLXX'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        '=============================================================================================== PENTATEUQUE SAMARITAIN
        If InStr(strAfficher_Module_RefPrefs, "Pentateuque Samaritain") Then
            If livre = "Genèse" Or livre = "Exode" Or livre = "Nombres" Or livre = "Lévitique" Or livre = "Deutéronome" Then
                If InStr(strAfficher_Module_Temp, "Samaritain") = 0 Then
                    EmplacementDuFichier(424, strAfficher_Fich_Raccourci)
                    strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Pentateuque Samaritain' href = '#PS'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        '====================================================================================================================TSKe
        LectureDesPreferences(17, strAfficherTSK)
        ' Third read of preference 17, so the TSK button follows the same setting as the search
        ' and file blocks.
        If InStr(strAfficher_Module_RefPrefs, "TSKe") Then
            If Not strAfficherTSK = "Ne pas afficher TSKe" Then
                If InStr(strAfficher_Module_Temp, "TSK") = 0 Then
                    EmplacementDuFichier(432, strAfficher_Fich_Raccourci)
                    strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Treasury of Scriptural Knowledge, enhanced' href = '#TSK'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        '=============================================================================================== CITATIONS ET ALLUSIONS
        If InStr(strAfficher_Module_RefPrefs, "Citations et Allusions") Then
            ' The marker includes the parentheses, so an empty module text that merely contains
            ' "CAB" does not hide this button.
            If InStr(strAfficher_Module_Temp, "(CAB)") = 0 Then
                EmplacementDuFichier(440, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Citations et Allusions Bibliques' href = '#CAB'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=============================================================================================== VERSIONS FRANCAISES
        If InStr(strAfficher_Module_RefPrefs, "Versions françaises") Then
            If InStr(strAfficher_Module_Temp, "CPF") = 0 Then
                EmplacementDuFichier(460, strAfficher_Fich_Raccourci)
                strAfficher_Module_Boutons = strAfficher_Module_Boutons & " <a title = 'Comparer les versions françaises' href = '#CPF'><img src='" & strAfficher_Fich_Raccourci & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=============================================================================================================================== Footer relatif au Nb d'entrées
        If nEntrees > 0 Then
            ' Replace puts the button HTML in the "@" cell, and the footer follows. With three
            ' modules in Res the line reads "3 références."; with none it ends in "Aucun
            ' résultat.". Buttons are built independently of nEntrees, so both footers can follow
            ' a row of buttons.
            strAfficher_Module_Barres = Replace(strAfficher_Module_Barres, "@", strAfficher_Module_Boutons) & "<b><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b><font face = 'Gentium' size '3'>" & nEntrees.ToString & "</b> références.</td>  </tr></table><hr></b>"
        Else strAfficher_Module_Barres = Replace(strAfficher_Module_Barres, "@", strAfficher_Module_Boutons) & "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If

        '==================================================================================== ASSEMBLER CE QUI DOIT ETRE AFFICHE DANS FRMEXEGESE
        strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<p align = 'justify'>", "") : strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<br><br><br>", "<br>") : strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<br><br>", "<br>")
        ' The line above shortens runs of "<br>": four in a row become one, because the triple
        ' goes first and leaves two, which the next replace merges. Here images start paragraphs:
        ' "<p><img a/> <p>text" becomes "<p><p><img a/> <p>text", then "<p><p><img a/> text", then
        ' "<p><img a/> text".
        strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<img", "<p><img") : strAfficher_Module_Res = Replace(strAfficher_Module_Res, "/> <p>", "/> ") : strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<p><p>", "<p>")
        ' Centered tables are set to left alignment, and every "1045" in the text, not only width
        ' attributes, becomes "400", the width of the menu table. Each "<p>" then starts a new
        ' line in the saved source.
        strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<table align=""center", "<table align=""left") : strAfficher_Module_Res = Replace(strAfficher_Module_Res, "1045", "400") : strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<p>", vbNewLine & "<p>")
        ' The menu bar goes first, right after "<html>". Modules follow in the order of the second
        ' pass, not in the order of the buttons.
        strAfficher_Module_Res = "<html>" & strAfficher_Module_Barres & strAfficher_Module_Res & "</html>"
        ' Removes these tags wherever the inserted module texts contain them. If the last module's
        ' text ends with "</body>", this also removes the closing "</html>" added just above.
        strAfficher_Module_Res = Replace(strAfficher_Module_Res, "</body></html>", "") : strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<html><head>", "") : strAfficher_Module_Res = Replace(strAfficher_Module_Res, "</head>", "")
        strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<tbody>", "<body>") : strAfficher_Module_Res = Replace(strAfficher_Module_Res, "</tbody>", "</body>")

        ' Each module's "<style>A:link " opening becomes "<ptyle>A:link ", a tag the browser does
        ' not know, and the next line deletes that exact link rule. The single rule in
        ' EnteteExegese, placed before everything, is then the only one left. A module text with
        ' the rule spelled differently keeps its own.
        strAfficher_Module_Res = Replace(strAfficher_Module_Res, "<style>A:link ", "<ptyle>A:link ")
        strAfficher_Module_Res = Replace(strAfficher_Module_Res, "A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}", "")

        Dim EnteteExegese As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}" & "</style>"
        ' The page is written to file 425, followed by twenty blank paragraphs that give empty
        ' space below the last section. Fichier still holds this path when the browser is pointed
        ' at it.
        EmplacementDuFichier(425, Fichier) : EnregistreCeDocument(EnteteExegese & strAfficher_Module_Res & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" _
            & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" _
            & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" _
            & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>", Fichier)

        Me.Text = ""

        ' The browser loads the saved file before the form becomes an MDI child of this form and
        ' is shown.
        frmExegese.ctlWeb.Navigate(Fichier) : frmExegese.MdiParent = Me
        ' The icon comes from tools\pics\icopng under the application folder. A missing icon file
        ' makes this constructor throw after the page has already been written.
        Dim IconeFrmExegese As Icon : IconeFrmExegese = New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\exegese.ico") : frmExegese.Icon = IconeFrmExegese
        ' The title uses the same "Exégèse : " & Ref & " ~ " form that the opening loop searches
        ' for, so a later call for this reference finds this window. strPericope starts empty and
        ' becomes the text after the tilde.
        Dim strPericope As String = "" : DeterminerPericope(livre, chapitre, verset, strPericope) : frmExegese.Text = "Exégèse : " & Ref & " ~ " & strPericope : frmExegese.Show()
        ' All MDI children, the new one included, are tiled side by side.
        Me.LayoutMdi(MdiLayout.TileVertical)
        ' This status text contains "Exégèse", which makes the guard at the top return on later
        ' calls.
        Info.Text = "Exégèse : " & Ref & " ~ " & strPericope
        ' Restores the version text saved at the start, so a change the searches make to
        ' txtVersion.Text does not outlast this call.
        txtVersion.Text = VersionFrMainEnCours

        '======================================================================================================================= REINTEGRER UNE FENETRE UNIQUE
        Dim strListeFenetres As String = ""
        Dim NumFenetre As Integer = 0 : Dim WF As Form
        For Each WF In Me.MdiChildren
            ' Titles are kept between commas so a lookup matches a whole title. For children
            ' titled A, B, A the list grows from "" to ",A," to ",A,,B,", and the third title is
            ' skipped, leaving NumFenetre at 2.
            If InStr(strListeFenetres, "," & WF.Text & ",") = 0 Then
                strListeFenetres = strListeFenetres & "," & WF.Text & ","
                ' True when a title containing "Exégèse" is already in the list and the current
                ' title contains "TOV". The flag is recomputed on each new title and lives only
                ' inside this If.
                Dim BlocageRepetitionVersets As Boolean = Not InStr(strListeFenetres, "Exégèse") = 0 And Not InStr(WF.Text, "TOV") = 0
                NumFenetre = NumFenetre + 1
            End If
        Next
    End Sub

End Class
