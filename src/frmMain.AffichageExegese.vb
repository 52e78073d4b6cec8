' Builds one HTML exegesis page for a verse and shows it in an MDI child window. After two guards
' against a repeated run, it reads the list of enabled tabs. For each enabled source it runs a
' lookup, reporting progress in the Info label and catching and logging each failure so the other
' sources still run. It then reads a fixed result page per source and sorts each page into a
' displayed buffer or a buffer of empty results. Next it builds a row of icon links from that
' sorting and from flags set by the lookups, because the icon step reads state the earlier steps
' fill. Finally it cleans and assembles the HTML, saves it, points frmExegese's browser at the
' saved file and tiles the windows.
Imports System.IO
Imports System.Drawing.Graphics

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '==========Exegese
    Sub Afficher_Exegese(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        '========Exegese

        Dim fichier As String

        '========Vérification si exegese a """" vraiment """" déjà été lancé:
        If InStr(Info.Text, "Exégèse") <> 0 Then Exit Sub

        ' Two guards stop a duplicate run. The Info.Text check just above exits whenever the label
        ' contains "Exégèse", which is true right after a run because the last step writes the
        ' window title there; the status texts written during each lookup replace it. This key is
        ' then matched against MDI child titles built below as "Exégèse : <livre>
        ' <chapitre>:<verset> ~ <péricope>". For Jean 3:16 the key is "Exégèse : Jean 3:16". The "
        ' ~ " suffix keeps a request for Jean 3:1 from matching an open Jean 3:16 window.
        Dim Exegese As String = "Exégèse : " & livre & " " & chapitre & ":" & verset
        For Each f As Form In Me.MdiChildren
            If InStr(f.Text, Exegese & " ~ ") <> 0 Then
                Exit Sub
            End If
        Next

        '========Ajout l'exegese


        '=====Exegese thématique
        Dim Texte_General As String = ""
        ' Texte_General receives the whole content of the file with id 855, the list of tabs
        ' enabled for the exegesis sheet. Every section below is gated by a plain substring test
        ' against it (InStr returns 0 when the text is absent). Any text containing a label
        ' enables that section. A renamed label turns off the lookup, the later file read and the
        ' menu icon together.
        ToutLireFichier(855, Texte_General) 'Quels sont les onglets dans la fiche analyse exégétique ?
        Dim Langue As String = ""
        Dim Lecture_Verset As String = ""
        ' ATouNT fills Langue, and the code only compares it with "AT" and "NT". The tests differ
        ' by section. Where the test is = "NT", any other value takes the Hebrew branch; where it
        ' is = "AT", such a value skips the section. A value outside these two therefore behaves
        ' differently from section to section.
        ATouNT(livre, Langue)
        Dim TitreExegese As String = livre & " " & chapitre & ":" & verset
        ' Kept here and written back to txtVersion near the end, so the version box holds its
        ' entry value whatever it was set to during the lookups.
        Dim VersionSource As String = txtVersion.Text
        Dim Figures_De_Style_Humeur As String = ""

        '========Analyse Morphologique
        If InStr(Texte_General, "Analyse morphologique") <> 0 Then
            Info.Text = "Analyse Morphologique..."
            ' Each lookup runs on the UI thread and blocks it; Refresh repaints now so the label
            ' shows which source is being searched. The same status, Refresh and Try pattern
            ' repeats for every section. A failure is logged through BP_Log with its section name,
            ' message and stack trace, and the following sections still run.
            Me.Refresh()
            Try
                Exegese_Morphologie_Threading(TitreExegese)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Analyse morphologique : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If


        '========Grammaires - Afficher dans frmReferences
        If InStr(Texte_General, "Grammaires") <> 0 Then
            Info.Text = "Recherche dans : Grammaires..."
            Me.Refresh()
            Try
                frmReferences.Ajouter_Grammaires(livre, chapitre, verset)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Grammaires : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '========Visuels - Afficher dans frmReferences
        If InStr(Texte_General, "Visuels") <> 0 Then
            Info.Text = "Recherche dans : Visuels"
            Me.Refresh()
            Try
                frmReferences.Ajouter_Visuels(TitreExegese)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Visuels : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '========Atlas
        If InStr(Texte_General, "Atlas") <> 0 Then
            Info.Text = "Recherche dans : Atlas"
            Me.Refresh()
            Try
                Dim Livre_Atlas() As String = Nothing
                Dim Nom_Livre_Atlas As Boolean = False
                ' The atlas search reads the book, chapter and verse from the form controls
                ' cboLivres, txtChapitre and txtVerset, not from this method's parameters. It
                ' therefore searches the intended passage only when those controls show the same
                ' reference. Livre_Atlas and Nom_Livre_Atlas are local and are dropped after the
                ' call.
                LireAtlas(cboLivres.Text, txtChapitre.Text, txtVerset.Text, Livre_Atlas, Nom_Livre_Atlas)
                frmReferences.Ajouter_AtlasExegese()
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Atlas : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If
        '========Recherche des parallèles
        If InStr(Texte_General, "Parallèles Bibliques") <> 0 Then
            Info.Text = "Recherche dans : Parallèles Bibliques"
            Me.Refresh()
            Dim PLL As String = ""
            Try
                ' Whether the Parallèles section gets a menu entry is decided later from the page
                ' read with id 532, not from PLL.
                ParallelesBibliques(livre, chapitre, verset, PLL)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Parallèles Bibliques : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '========Expressions idiomatiques
        Dim BAB As String = ""
        If InStr(Texte_General, "Expressions idiomatiques") <> 0 Then
            ' The status text picks the Hebrew or the Greek title according to Langue, but the
            ' same ExpressionsIdiomatiques_Hebreu call runs in both cases. A non-empty BAB is
            ' later the condition both for reading page 747 and for adding the BAB icon.
            If Langue = "AT" Then
                Info.Text = "Recherche dans : Babut & Fontaine, Les expressions idiomatiques de l'hébreu biblique"
            Else
                Info.Text = "Recherche dans : Fontaine, Les expressions idiomatiques du grec biblique"
            End If
            Me.Refresh()
            Try
                ExpressionsIdiomatiques_Hebreu(livre, chapitre, verset, BAB)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Expressions idiomatiques : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '=====Synopse
        Dim AddSynopseAland As Boolean = False
        ' The status text is set before the tab check, so it appears even when the synopsis tab is
        ' disabled.
        Info.Text = "Recherche dans : Synopse (Aland)"
        Me.Refresh()
        If InStr(Texte_General, "Synopse des évangiles") <> 0 Then
            Try
                ' Only the four gospel names trigger SynopseAland. For any other book
                ' AddSynopseAland stays False, which later skips both the read of page 647 and the
                ' ALA icon.
                If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                    SynopseAland(livre, chapitre, verset, AddSynopseAland)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Synopse (Aland) : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
            ' Enabled whenever the synopsis tab is active, including for non-gospel books and
            ' after a caught failure of SynopseAland.
            frmWeb.timer_Web.Enabled = True 'Si à ce moment là, on recharge le Web, tout y passe à la trappe !
        End If

        If InStr(Texte_General, "Introductions") <> 0 Then
            Info.Text = "Recherche dans : Introductions"
            Me.Refresh()
            Try
                AjouterIntroductions(livre, chapitre, verset)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Introductions : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        If InStr(Texte_General, "Visuels") <> 0 Then
            Info.Text = "Recherche dans : Thèmes"
            Me.Refresh()
            Try
                Exegese_ThemesFR_Threading()
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Thèmes : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '=====Personnages
        If InStr(Texte_General, "Personnages Bibliques") <> 0 Then
            Info.Text = "Recherche dans : Personnages bibliques"
            Me.Refresh()
            Try
                frmReferences.Ajouter_PersonnagesExegese()
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Personnages : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '=====Visuels du passage, selon la préférence 15 (#VRE#, #VPC#, #VPM#, #PDV#)
        Dim Visuels_Preference As String = ""
        Try
            ' Preference 15 is read and Visuels_ReferenceExacte is called on every run, whatever
            ' Texte_General contains. Its fourth argument is Nothing.
            LectureDesPreferences(15, Visuels_Preference)
            Visuels_ReferenceExacte(livre, chapitre, verset, Nothing, Visuels_Preference)
        Catch ex As Exception
            BP_Log("frmMain.Afficher_Exegese / Visuels du passage : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        '=======AuxTempsBibliques
        If InStr(Texte_General, "temps bibliques") <> 0 Then
            Info.Text = "Recherche dans : Aux temps bibliques"
            Me.Refresh()
            Try
                frmReferences.Ajouter_MCB(TitreExegese)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Aux temps bibliques : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '=====Citations de l'Ancien Testament dans le Nouveau Testament
        If InStr(Texte_General, "Citations AT/NT") <> 0 Then
            Info.Text = "Recherche dans : Citations de l'Ancien Testament dans le Nouveau"
            Me.Refresh()
            Try
                ' Citation_AT_NT receives Nothing for its last two arguments; only the reference
                ' is supplied.
                Citation_AT_NT(livre, chapitre, verset, Nothing, Nothing)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Citations AT NT : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If


        '=====Figures de style
        If InStr(Texte_General, "Figures de style") <> 0 And Figures_De_Style_Humeur <> "" Then
            Info.Text = "Recherche dans : Bullinger, Figures of Speech in the Bible"
            Me.Refresh()
            Try
                Bullinger_FOS(livre, chapitre, verset, Figures_De_Style_Humeur)
                If Figures_De_Style_Humeur <> "" Then AjouterFOS(livre, chapitre, verset)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Bullinger : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If


        '=====Apparat critique
        If InStr(Texte_General, "Apparat critique") <> 0 Then
            Try
                If Langue = "NT" Then
                    Info.Text = "Recherche dans : Apparat critique grec / ACG"
                    Me.Refresh()
                    frmReferences.Apparat_ACG(livre, chapitre, verset)
                Else
                    Info.Text = "Recherche dans : Apparat critique hébreu / ACH"
                    Me.Refresh()
                    frmReferences.Ajouter_ApparatCritique_AT(livre)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Apparats critiques : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '=====DSS
        Dim DSS As String
        Dim TailleRoulement2 As Integer = 0
        Dim Variantes2 As Boolean = False
        DSS = ""

        If InStr(Texte_General, "Variantes / DSS") <> 0 Then
            Try
                If Langue = "AT" Then
                    ' Runs only for AT books. A non-empty DSS sets Variantes2, which decides
                    ' whether the DSS icon is shown, together with the page-421 check further
                    ' down.
                    frmReferences.Variantes_DSS(livre, chapitre, verset, DSS, TailleRoulement2)
                    If DSS <> "" Then Variantes2 = True
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Variantes DSS : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If


        '=====Versions anciennes
        If InStr(Texte_General, "Versions anciennes") <> 0 Then
            Try
                If Langue = "NT" Then
                    Info.Text = "Recherche dans : Versions grecques et latines..."
                    Me.Refresh()
                    frmReferences.Apparat_GRK(livre, chapitre, verset)
                Else
                    Info.Text = "Recherche dans : Versions hébraïques et latines..."
                    Me.Refresh()
                    frmReferences.Apparat_HEB(livre, chapitre, verset)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Versions grecques : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If


        '=====Versions françaises
        If InStr(Texte_General, "Versions françaises") <> 0 Then
            Info.Text = "Recherche dans : Versions françaises..."
            Me.Refresh()
            Try
                frmReferences.Ajouter_Comparer_VersionsFR(livre, chapitre, verset)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Versions françaises : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If


        '=====Mirecurensia
        Dim Mire As String
        If InStr(Texte_General, "Biblia Mirecurensia") <> 0 Then
            Try
                If Langue <> "NT" Then
                    Info.Text = "Recherche dans : Apparat critique / Mirecurensia"
                    Me.Refresh()
                    Mire = ""
                    frmReferences.Apparat_Mirecurensia(livre, chapitre, verset, Mire)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Mirecurensia : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '========TSKe
        LectureDesPreferences(17, Lecture_Verset)
        If InStr(Texte_General, "TSKe") <> 0 Then
            Try
                If Lecture_Verset <> "Ne pas afficher TSKe" Then
                    Info.Text = "Recherche dans : Treasury of Scriptural Knowledge, enhanced"
                    Me.Refresh()
                    frmReferences.Ajouter_TSKe(TitreExegese)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / TSKe : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If
        '========Ajout du joli menu de départ (ctl début)
        Dim TailleRoulement As Integer = 0
        Dim TailleRoulement3 As Integer = 0
        Dim Lecture_M As String
        ' Va2 is handed to the Samaritan lookup. It is later overwritten by the page-613 check,
        ' where it gates the figures-of-speech icon.
        Dim Va2 As Boolean = False

        '========Samaritan Pent
        If InStr(Texte_General, "Pentateuque Samaritain") <> 0 Then
            Try
                ' Only these five Pentateuch book names run the lookup. The same list is repeated
                ' for the page-423 read and for the PS icon, so all three must be edited together.
                If livre = "Genèse" Or livre = "Exode" Or livre = "Nombres" Or livre = "Deutéronome" Or livre = "Lévitique" Then
                    Info.Text = "Recherche dans : Pentateuque Samaritain"
                    Me.Refresh()
                    Lecture_Verset = ""
                    Lecture_M = ""

                    Lecture_Verset = ""
                    Lecture_PentateuqueSamaritain(livre, chapitre, verset, Lecture_Verset, TailleRoulement3, TailleRoulement, Lecture_M, "", Va2)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Pentateuque samaritain : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '========Lecture_Tov
        Dim vex As String
        If InStr(Texte_General, "Tov BHS/LXX") <> 0 Then
            Try
                If Langue <> "NT" Then
                    Dim verstext As String = txtVersion.Text
                    Info.Text = "Recherche dans : Tov's Parallel BHS/LXX"
                    Me.Refresh()
                    ' The scratch values left by the Samaritan lookup are reset, so Tov starts
                    ' from empty strings and zero sizes.
                    Lecture_M = "" : Lecture_Verset = "" : TailleRoulement = 0 : TailleRoulement3 = 0 : vex = ""
                    LireTov_New_Exegese(livre, chapitre, verset, Lecture_M, Lecture_Verset, TailleRoulement, TailleRoulement3, vex)
                End If
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Tov : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '=====Citations et Allusions
        If InStr(Texte_General, "Citations et Allusions") <> 0 Then
            Info.Text = "Recherche dans : Citations && Allusions dans les corpus de la période du Second Temple"
            Me.Refresh()
            Try
                frmReferences.Ajouter_CAB(TitreExegese)
            Catch ex As Exception
                BP_Log("frmMain.Afficher_Exegese / Corpus Periode Seconde Temple : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        '=====
        '=====Initialisation de toutes les variables
        Dim Exe_1 As String = "" '========Exegese : ces variables sont utilisées pour afficher le résultat de l'exegese
        ' Exe_1 gathers pages that have results, in the order of the read blocks below, which is
        ' also their order under the menu. Exe_2 gathers pages that report no entry; it is never
        ' displayed and is only searched for marker words when icons are chosen. Puce accumulates
        ' icon links, and i2 counts the pages added to Exe_1.
        Dim Exe_2 As String = ""
        Dim Puce As String = ""
        Dim PasVide As String = ""
        Dim i As Integer = 0
        Dim i2 As Integer = 0
        Dim lect As String = ""
        Dim Roulement As Boolean = False

        '========Ajout de références dans le Joli Menu de départ
        If InStr(Texte_General, "Analyse morphologique") <> 0 Then '[Fiche : 443] Analyse morphologique
            ' Each read block turns its id into a path through EmplacementDuFichier and reads the
            ' whole file. A page containing "<br>Aucune entrée" goes to Exe_2. Any other page is
            ' appended to Exe_1 after a <br> and counted in i2. These reads sit outside any Try,
            ' so a missing file raises out of this method before the window is shown.
            i = 443
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "Grammaires") <> 0 Then '[Fiche : 471] Grammaires
            i = 471
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "Visuels") <> 0 Then '[Fiche : 195] Visuels
            i = 195
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "Personnages Bibliques") <> 0 Then '[Fiche : 427] Personnages Bibliques
            i = 427
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "temps bibliques") <> 0 Then '[Fiche : 1006] Aux temps bibliques
            i = 1006
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
                ' Roulement is the only record of whether page 1006 had results. The MCB icon
                ' later depends on it rather than on Exe_2.
                Roulement = True
            Else
                Exe_2 = Exe_2 & lect
                Roulement = False
            End If
        End If

        '======Ajout de références dans le Joli Menu de départ
        Dim va As Boolean = False
        If InStr(Texte_General, "Atlas") <> 0 Then '[Fiche : 191] Atlas
            i = 191
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            ' An empty page, or one exactly 37 characters long, counts as no atlas result. It goes
            ' into neither buffer, is not counted and leaves va False, which later suppresses the
            ' Atlas icon.
            If lect = "" Or lect.Length = 37 Then
                va = False
            Else
                va = True
                If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                    Exe_1 = Exe_1 & "<br>" & lect
                    i2 = i2 + 1
                Else
                    Exe_2 = Exe_2 & lect
                End If
            End If
        End If
        If InStr(Texte_General, "Synopse des évangiles") <> 0 Then '[Fiche : 647]# Synopse des évangiles
            i = 647
            ' Page 647 is read only when SynopseAland reported a match; otherwise this section
            ' adds nothing to either buffer.
            If AddSynopseAland = True Then
                EmplacementDuFichier(i, fichier)
                Dim Streamreader As New StreamReader(fichier)
                lect = Streamreader.ReadToEnd()
                Streamreader.Close()
                ' This test and the next four use "Aucune entrée" without the leading <br>. A page
                ' with that phrase anywhere in it counts as empty.
                If InStr(lect, "Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                    Exe_1 = Exe_1 & "<br>" & lect
                    i2 = i2 + 1
                Else
                    Exe_2 = Exe_2 & lect
                End If
            End If
        End If
        If InStr(Texte_General, "Introductions") <> 0 Then '[Fiche : 538]# Introduction
            i = 538
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "Figures de style") <> 0 And Figures_De_Style_Humeur <> "" Then '[Fiche : 613]# FOS
            i = 613
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
                Va2 = True
            Else
                Va2 = False
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "Parallèles Bibliques") <> 0 Then '[Fiche : 532]# PLL
            i = 532
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If
        If InStr(Texte_General, "Expressions idiomatiques") <> 0 Then '[Fiche : 747]# BAB
            ' Page 747 is read only when the idiom lookup returned text in BAB; with BAB empty the
            ' section adds nothing.
            If BAB <> "" Then
                i = 747
                If BAB <> "" Then
                    EmplacementDuFichier(i, fichier)
                    Dim Streamreader As New StreamReader(fichier)
                    lect = Streamreader.ReadToEnd()
                    Streamreader.Close()
                    If InStr(lect, "Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                        Exe_1 = Exe_1 & "<br>" & lect
                        i2 = i2 + 1
                    Else
                        Exe_2 = Exe_2 & lect
                    End If
                Else
                    Exe_2 = Exe_2 & lect
                End If
            End If
        End If
        If InStr(Texte_General, "Thèmes Bibliques") <> 0 Then '[Fiche : 446]# Thèmes Bibliques
            i = 446
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "Citations AT/NT") <> 0 Then '[Fiche : 419]  # Citations AT/NT
            i = 419
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If
        If InStr(Texte_General, "Citations et Allusions") <> 0 Then '[Fiche : 439]# Corpus
            i = 439
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "Variantes / DSS") <> 0 Then
            If Langue <> "NT" Then '[Fiche : 421] # DSS
                i = 421
                EmplacementDuFichier(i, fichier)
                Dim Streamreader As New StreamReader(fichier)
                lect = Streamreader.ReadToEnd()
                Streamreader.Close()

                If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                    Exe_1 = Exe_1 & "<br>" & lect
                    i2 = i2 + 1
                    ' Variantes2 may already be True from the DSS lookup; a page with results also
                    ' sets it.
                    Variantes2 = True
                Else
                    Exe_2 = Exe_2 & lect
                End If
            End If
        End If

        Dim Trouve_Apparat_Crit_NT As Boolean = False
        If InStr(Texte_General, "Apparat critique") <> 0 Then
            ' Page 453 is read for NT books and page 499 for AT books. Either one having results
            ' sets Trouve_Apparat_Crit_NT, which gates both the ACG and the APA icons.
            If Langue = "NT" Then '[Fiche 453]# Apparat critique NT
                i = 453
                EmplacementDuFichier(i, fichier)
                Dim Streamreader As New StreamReader(fichier)
                lect = Streamreader.ReadToEnd()
                Streamreader.Close()
                If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                    Exe_1 = Exe_1 & "<br>" & lect
                    i2 = i2 + 1
                    Trouve_Apparat_Crit_NT = True
                Else
                    Exe_2 = Exe_2 & lect
                End If
            End If
        End If

        If InStr(Texte_General, "Apparat critique") <> 0 Then
            If Langue = "AT" Then '[Fiche 499]# Apparat critique AT
                i = 499
                EmplacementDuFichier(i, fichier)
                Dim Streamreader As New StreamReader(fichier)
                lect = Streamreader.ReadToEnd()
                Streamreader.Close()
                If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                    Exe_1 = Exe_1 & "<br>" & lect
                    i2 = i2 + 1
                    Trouve_Apparat_Crit_NT = True
                Else
                    Exe_2 = Exe_2 & lect
                End If
            End If
        End If
        If InStr(Texte_General, "Versions anciennes") <> 0 Then
            Try
                ' Page 455 is used for NT books and page 579 for any other value of Langue. The
                ' read below then runs whenever the tab is enabled.
                If Langue = "NT" Then
                    i = 455
                Else
                    i = 579
                End If
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "Versions françaises") <> 0 Then '[Fiche : 461] # Versions Françaises
            i = 461
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        Dim Mirecurensia As String = ""
        If InStr(Texte_General, "Biblia Mirecurensia") <> 0 Then
            If Langue = "AT" Then '[Fiche 452]# Apparat critique AT
                i = 452
                EmplacementDuFichier(i, fichier)
                Dim Streamreader As New StreamReader(fichier)
                lect = Streamreader.ReadToEnd()
                Streamreader.Close()
                ' The raw page is kept in Mirecurensia because the MIR icon tests this page
                ' directly for "Aucune entrée" instead of searching Exe_2.
                Mirecurensia = lect
                If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                    Exe_1 = Exe_1 & "<br>" & lect
                    i2 = i2 + 1
                Else
                    Exe_2 = Exe_2 & lect
                End If
            End If
        End If
        ' Read again because the Samaritan and Tov lookups overwrote Lecture_Verset.
        LectureDesPreferences(17, Lecture_Verset)
        If InStr(Texte_General, "TSKe") <> 0 Then
            If Lecture_Verset <> "Ne pas afficher TSKe" Then '[Fiche : 433] # TSKe
                i = 433
                EmplacementDuFichier(i, fichier)
                Dim Streamreader As New StreamReader(fichier)
                lect = Streamreader.ReadToEnd()
                Streamreader.Close()

                If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                    Exe_1 = Exe_1 & "<br>" & lect
                    i2 = i2 + 1
                Else
                    Exe_2 = Exe_2 & lect
                End If
            End If
        End If

        If InStr(Texte_General, "Tov BHS/LXX") <> 0 Then '[Fiche : 988]# Tov BHS/LXX
            i = 988
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                Exe_1 = Exe_1 & "<br>" & lect
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If

        If InStr(Texte_General, "Pentateuque Samaritain") <> 0 AndAlso _
            (livre = "Genèse" Or livre = "Exode" Or livre = "Nombres" Or livre = "Lévitique" Or livre = "Deutéronome") Then '[Fiche 423]# Pentateuque Samaritain

            i = 423
            EmplacementDuFichier(i, fichier)
            Dim Streamreader As New StreamReader(fichier)
            lect = Streamreader.ReadToEnd()
            Streamreader.Close()
            If InStr(lect, "<br>Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                ' Empty paragraphs are removed from the Samaritan page. The page is preceded by a
                ' closing style tag and followed by a <br>, instead of the single <br> prefix the
                ' other pages get.
                lect = Replace(lect, "<p>&nbsp;</p>", "")
                Exe_1 = Exe_1 & "</style><br>" & lect & "<br>"
                i2 = i2 + 1
            Else
                Exe_2 = Exe_2 & lect
            End If
        End If


        '======Si le module est trouvé, ajout de l'information en haut du module (dans le joli menu)
        '========Ajout de références dans le Joli Menu de départ
        PasVide = "<a name = 'menu'><table width='400' border='0'><font face = 'Gentium' size = '6' color = 'blue'>" & TitreExegese & "</font>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>@</td>  </tr></table><font color = 'black'>"
        '=====AnalyseMorpho
        If InStr(Texte_General, "Analyse morphologique") <> 0 Then '[Fiche : 442]#Analyse morphologique
            ' PasVide, set just above, is the menu header: an anchor named 'menu', the title in
            ' large blue Gentium, and a table cell holding "@", which is later replaced by Puce.
            ' Each icon block adds an image link to an in-page anchor (#GMO, #GRA, and so on) when
            ' its tab is enabled and its marker word is absent from Exe_2. For example, if the
            ' Grammaires page held "<br>Aucune entrée" and the word Grammaires, it went to Exe_2
            ' and no Grammaires icon is added.
            If InStr(Exe_2, "morphologique") = 0 Then
                Dim fichiers As String = ""
                EmplacementDuFichier(442, fichiers)
                Puce = Puce & " <a title = 'Analyse morphologique' href = '#GMO'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=====Grammaires
        If InStr(Texte_General, "Grammaires") <> 0 Then '[Fiche : 467]# Grammaires
            If InStr(Exe_2, "Grammaires") = 0 Then
                Dim fichiers As String = ""
                ' NT books and other books use different images, ids 467 and 462, but the link
                ' target #GRA is the same for both.
                If Langue = "NT" Then
                    EmplacementDuFichier(467, fichiers)
                Else
                    EmplacementDuFichier(462, fichiers)
                End If
                Puce = Puce & " <a title = 'Grammaires' href = '#GRA'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        '========Visuels
        If InStr(Texte_General, "Visuels") <> 0 Then '[Fiche : 194]# Visuels
            If InStr(Exe_2, "Visuels") = 0 Then
                Dim fichiers As String = ""
                EmplacementDuFichier(194, fichiers)
                Puce = Puce & " <a title = 'Visuels' href = '#Visuels'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(Texte_General, "Personnages Bibliques") <> 0 Then '[Fiche : 428]# Personnages
            If InStr(Exe_2, "Personnages") = 0 Then
                Dim fichiers As String = ""
                EmplacementDuFichier(428, fichiers)
                Puce = Puce & " <a title = 'Personnages Bibliques' href = '#Personnages'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        '========Aux temps bibliques
        If InStr(Texte_General, "temps bibliques") <> 0 Then '[Fiche : 1007]# Aux temps bibliques
            ' Depends only on Roulement, which is set when page 1006 had results.
            If Roulement = True Then
                Dim fichiers As String = ""
                EmplacementDuFichier(1007, fichiers)
                Puce = Puce & " <a title = 'Aux temps bibliques' href = '#MCB'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(Texte_General, "Atlas") <> 0 Then '[Fiche : 190]# Atlas Bibliques
            ' Both conditions are needed. An atlas page that was empty or 37 characters long never
            ' reaches Exe_2, so only va keeps its icon off.
            If InStr(Exe_2, "Atlas") = 0 And va = True Then
                Dim fichiers As String = ""
                EmplacementDuFichier(190, fichiers)
                Puce = Puce & " <a title = 'Atlas' href = '#Atlas'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        '=======Synopses
        If InStr(Texte_General, "Synopse des évangiles") <> 0 Then '[Fiche : 238]# Synopse des évangiles
            ' AddSynopseAland keeps the icon off for non-gospel books and when no synopsis match
            ' was found.
            If InStr(Exe_2, "ALA") = 0 And AddSynopseAland = True Then
                Dim fichiers As String = ""
                EmplacementDuFichier(238, fichiers)
                Puce = Puce & " <a title = 'Aland, Synopse des Quatre Evangiles' href = '#ALA'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=======PLL
        If InStr(Texte_General, "Parallèles Bibliques") <> 0 Then '[Fiche : 531]# PLL
            If InStr(Exe_2, "PLL") = 0 Then
                Dim fichiers As String = ""
                EmplacementDuFichier(531, fichiers)
                Puce = Puce & " <a title = 'Parallèles Bibliques' href = '#PLL'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        '=======BAB
        If InStr(Texte_General, "Expressions idiomatiques") <> 0 Then '[Fiche : 318]# BAB
            ' Added only when the idiom lookup returned text. The title chosen by Langue matches
            ' the status text shown during that lookup.
            If InStr(Exe_2, "BAB") = 0 And BAB <> "" Then
                Dim fichiers As String = ""
                EmplacementDuFichier(318, fichiers)
                If Langue = "AT" Then
                    Puce = Puce & " <a title = 'Babut & Fontaine, Les expressions idiomatiques de l`hébreu biblique' href = '#BAB'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
                Else
                    Puce = Puce & " <a title = 'Fontaine, Les expressions idiomatiques du grec biblique' href = '#BAB'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        '=========Introductions
        If InStr(Texte_General, "Introductions") <> 0 Then '[Fiche : 536]# Introductions
            If InStr(Exe_2, "INT") = 0 Then
                Dim fichiers As String = ""
                ' NT books and other books use icons 536 and 537 respectively.
                If Langue = "NT" Then
                    EmplacementDuFichier(536, fichiers)
                Else
                    EmplacementDuFichier(537, fichiers)
                End If
                Puce = Puce & " <a title = 'Introductions' href = '#INT'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '=========Figure of Speech
        If InStr(Texte_General, "Figures de style") <> 0 Then '[Fiche : 612]# Figure of Speech
            ' Va2 reflects page 613 only when that page was read in this run; otherwise it keeps
            ' the value it had earlier in the method.
            If InStr(Exe_2, "FOS") = 0 And Va2 And Figures_De_Style_Humeur <> "" Then
                Dim fichiers As String = ""
                EmplacementDuFichier(612, fichiers)
                Puce = Puce & " <a title = 'Bullinger, Figure of Speech in the Bible' href = '#FOS'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '========Thèmes
        If InStr(Texte_General, "Thèmes Bibliques") <> 0 Then '[Fiche : 145]# Thèmes
            If InStr(Exe_2, "TMB_FR") = 0 Then
                Dim fichiers As String = ""
                EmplacementDuFichier(145, fichiers)
                Puce = Puce & " <a title = 'Thèmes bibliques' href = '#TMB_FR'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        '=========DSS
        If InStr(Texte_General, "Variantes / DSS") <> 0 Then '[Fiche : 422]# DSS
            If Langue <> "NT" Then
                ' Variantes2 is True when either the DSS lookup returned text or page 421 had
                ' results.
                If Variantes2 Then
                    Dim fichiers As String = ""
                    EmplacementDuFichier(422, fichiers)
                    Puce = Puce & " <a title = 'Variantes des Manuscrits de la Mer Morte' href = '#DSS'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        '========Apparat_Crit
        If InStr(Texte_General, "Apparat critique") <> 0 Then '[Fiche 453]# Apparat critique NT
            If Langue = "NT" Then
                ' Shown only when page 453 had results and no empty page mentioned ACG.
                If InStr(Exe_2, "ACG") = 0 And Trouve_Apparat_Crit_NT Then
                    Dim fichiers As String = ""
                    EmplacementDuFichier(447, fichiers)
                    Puce = Puce & " <a title = 'Apparat critique grec' href = '#ACG'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        If InStr(Texte_General, "Apparat critique") <> 0 Then '[Fiche 499]# Apparat critique AT
            If Langue = "AT" Then
                ' Uses the same flag, which for AT books is set by page 499 having results.
                If InStr(Exe_2, "APA") = 0 And Trouve_Apparat_Crit_NT Then
                    Dim fichiers As String = ""
                    EmplacementDuFichier(500, fichiers)
                    Puce = Puce & " <a title = 'Apparats critiques' href = '#APA'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        If InStr(Texte_General, "Vidéos") <> 0 Then
            If InStr(Exe_2, "VID") = 0 Then
                Dim fichiers As String = ""
            Else
            End If
        End If
        If InStr(Texte_General, "Versions anciennes") <> 0 Then '[Fiche : 456]# GRK HEB
            ' Both branches use image 456; only the title and the anchor (#GRK or #HEB) change
            ' with Langue.
            If Langue = "NT" Then
                If InStr(Exe_2, "GRK") = 0 Then
                    Dim fichiers As String = ""
                    EmplacementDuFichier(456, fichiers)
                    Puce = Puce & " <a title = 'Versions grecques et latines' href = '#GRK'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
                End If
            Else
                If InStr(Exe_2, "HEB") = 0 Then
                    Dim fichiers As String = ""
                    EmplacementDuFichier(456, fichiers)
                    Puce = Puce & " <a title = 'Versions hébraïques, grecques et latines' href = '#HEB'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        If InStr(Texte_General, "Biblia Mirecurensia") <> 0 Then '[Fiche 450]# Biblia Mirecurensia
            If Langue = "AT" Then
                ' Tests the raw page kept earlier. The MIR icon therefore appears whenever that
                ' page lacks "Aucune entrée", with or without a <br> before it.
                If InStr(Mirecurensia, "Aucune entrée") = 0 Then '===Module trouvé : lister dans le début du viewer
                    Dim fichiers As String = ""
                    EmplacementDuFichier(450, fichiers)
                    Puce = Puce & " <a title = 'Biblia Mirecurensia' href = '#MIR'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        If InStr(Texte_General, "Citations AT/NT") <> 0 Then '[Fiche 420]# Citations AT/NT
            If InStr(Exe_2, "OTinNT") = 0 Then
                Dim fichiers As String = ""
                EmplacementDuFichier(420, fichiers)
                Puce = Puce & " <a title = 'Citations de l`Ancien Testament dans le Nouveau Testament' href = '#CIT'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' Added for every non-NT book whenever the tab is enabled, without checking the Tov
        ' results.
        If InStr(Texte_General, "Tov BHS/LXX") <> 0 Then '[Fiche 449]# BIBLE TOV parallel BHS LXX
            If Langue <> "NT" Then
                Dim fichiers As String = ""
                EmplacementDuFichier(449, fichiers)
                Puce = Puce & " <a title = 'Tov Parallel BHS LXX' href = '#TOVBHSLXX'><img src='" & fichiers & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' Uses the same five-book list as the lookup and the page-423 read.
        If InStr(Texte_General, "Pentateuque Samaritain") <> 0 AndAlso _
                    (livre = "Genèse" Or livre = "Exode" Or livre = "Nombres" Or livre = "Lévitique" Or livre = "Deutéronome") Then
            If InStr(Exe_2, "Samaritain") = 0 Then
                Dim fichier2 As String = ""
                EmplacementDuFichier(424, fichier2)
                Puce = Puce & " <a title = 'Pentateuque Samaritain' href = '#PS'><img src='" & fichier2 & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        LectureDesPreferences(17, Lecture_Verset)
        If InStr(Texte_General, "TSKe") <> 0 Then '[Fiche : 432]# Treasury of Scriptural Knowledge, enhanced
            If Lecture_Verset <> "Ne pas afficher TSKe" Then
                If InStr(Exe_2, "TSK") = 0 Then
                    Dim fichier2 As String = ""
                    EmplacementDuFichier(432, fichier2)
                    Puce = Puce & " <a title = 'Treasury of Scriptural Knowledge, enhanced' href = '#TSK'><img src='" & fichier2 & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        If InStr(Texte_General, "Citations et Allusions") <> 0 Then '[Fiche : 440]# Corpus
            ' The marker includes the parentheses, so only "(CAB)" in an empty page suppresses
            ' this icon.
            If InStr(Exe_2, "(CAB)") = 0 Then
                Dim fichier2 As String = ""
                EmplacementDuFichier(440, fichier2)
                Puce = Puce & " <a title = 'Citations et Allusions Bibliques' href = '#CAB'><img src='" & fichier2 & "' border='0' width='38' height='57' /></a>"
            End If
        End If


        If InStr(Texte_General, "Versions françaises") <> 0 Then '[Fiche : 460]# CPF
            If InStr(Exe_2, "CPF") = 0 Then
                Dim fichier2 As String = ""
                EmplacementDuFichier(460, fichier2)
                Puce = Puce & " <a title = 'Comparer les versions françaises' href = '#CPF'><img src='" & fichier2 & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' i2 counts the pages that went to Exe_1; with three such pages the banner reads "3
        ' références". With zero it reads "Aucun résultat" instead. "@" is replaced by Puce in
        ' both cases, so icons that depend only on flags, such as the Tov icon, can still appear.
        If i2 > 0 Then '======Ajouter un résumé avec une bannière
            PasVide = Replace(PasVide, "@", Puce) & "<b><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b><font face = 'Gentium' size = '3'>" & i2.ToString & "</b> références.</td>  </tr></table><hr></b>"
        Else
            PasVide = Replace(PasVide, "@", Puce) & "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If
        '===================Fin joli menu

        Exe_1 = Replace(Exe_1, "<p align = 'justify'>", "")
        ' The order of these two lines matters: triple breaks are collapsed first.
        ' "<br><br><br><br>" becomes "<br><br>" after this line and "<br>" after the next. Running
        ' the double replacement first would leave "<br><br>".
        Exe_1 = Replace(Exe_1, "<br><br><br>", "<br>")
        Exe_1 = Replace(Exe_1, "<br><br>", "<br>")
        ' Every image gets its own paragraph. The next two replacements undo the doubling: a
        ' paragraph opened right after an image's closing "/>" is dropped, and "<p><p>" is merged
        ' into one.
        Exe_1 = Replace(Exe_1, "<img", "<p><img")
        Exe_1 = Replace(Exe_1, "/> <p>", "/> ")
        Exe_1 = Replace(Exe_1, "<p><p>", "<p>")
        ' Centred tables become left-aligned. Every occurrence of the text 1045 becomes 400, the
        ' width the menu table uses.
        Exe_1 = Replace(Exe_1, "<table align=""center", "<table align=""left")
        Exe_1 = Replace(Exe_1, "1045", "400")
        ' Each paragraph starts on a new line in the saved file.
        Exe_1 = Replace(Exe_1, "<p>", vbCrLf & "<p>")

        ' The menu is placed before the results inside one outer html element. Any "<html><head>",
        ' "</head>" or "</body></html>" carried by the read pages is removed next, leaving a
        ' single wrapper. For example, a last page ending in "</body></html>" followed by the
        ' closing "</html>" leaves one "</html>".
        Exe_1 = "<html>" & PasVide & Exe_1 & "</html>"
        '========Ajout de l'entête du document
        Exe_1 = Replace(Exe_1, "</body></html>", "")
        Exe_1 = Replace(Exe_1, "<html><head>", "")
        Exe_1 = Replace(Exe_1, "</head>", "")
        ' tbody tags are rewritten as body tags.
        Exe_1 = Replace(Exe_1, "<tbody>", "<body>")
        Exe_1 = Replace(Exe_1, "</tbody>", "</body>")
        '========Supprimer les liens de la synopse
        Exe_1 = Replace(Exe_1, "<style>A:link ", "<ptyle>A:link ")
        Exe_1 = Replace(Exe_1, "A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}", "")
        Dim finPageSynopse As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        '========Création du fichier
        EmplacementDuFichier(425, fichier)
        ' Saved to the path of id 425, with twenty empty paragraphs appended after the content.
        ' The browser below navigates to this same path.
        EnregistreCeDocument(finPageSynopse & Exe_1 & "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>", fichier)

        '========Affichage dans la fenêtre
        Me.Text = ""

        ' The browser loads the file just written. Navigating before the save would show the
        ' previous verse's page. A hidden window (made by a link that stops its timer) is replaced:
        ' under Mono, a browser never navigated before another browser was closed cannot navigate.
        If Not frmExegese.Visible Then frmExegese.Dispose()
        ' frmExegese is the form's default instance. After Dispose, the next access creates a new
        ' form, so this line navigates the replacement window.
        frmExegese.ctlWeb.Navigate(fichier)
        frmExegese.MdiParent = Me
        ' The icon is loaded from tools\pics\icopng under the application directory. A missing
        ' file throws here, after the page has already been saved.
        Dim icoExeg As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\exegese.ico")
        frmExegese.Icon = icoExeg
        Dim PericopeRetour As String = ""
        ' DeterminerPericope fills PericopeRetour. The resulting window title has exactly the
        ' format the guard at the top searches for. A second request for the same verse therefore
        ' exits early while this window stays open.
        DeterminerPericope(livre, chapitre, verset, PericopeRetour)
        frmExegese.Text = "Exégèse : " & TitreExegese & " ~ " & PericopeRetour
        frmExegese.Show()
        ' Arranges all MDI children side by side, including the new exegesis window.
        Me.LayoutMdi(MdiLayout.TileVertical)
        ' Writing this title into Info.Text also trips the first guard. Later calls return at once
        ' until a status change elsewhere removes "Exégèse" from the label.
        Info.Text = "Exégèse : " & TitreExegese & " ~ " & PericopeRetour
        '==================Pour assurer une bonne liaison entre les renvois de la liste d'exégèse et de l'objet html
        txtVersion.Text = VersionSource
        Dim InsertFin As String = ""
        Dim InsertFin2 As Integer = 0
        ' Builds a list of distinct MDI child titles, each wrapped in commas so a title is not
        ' found inside a longer one, and counts them in InsertFin2. For example, titles A, A and B
        ' give ",A,,B," and a count of 2.
        For Each f As Form In Me.MdiChildren
            If InStr(InsertFin, "," & f.Text & ",") = 0 Then
                InsertFin = InsertFin & "," & f.Text & ","
                Dim I_Tov As Boolean = InStr(InsertFin, "Exégèse") <> 0 And InStr(f.Text, "TOV") <> 0
                InsertFin2 = InsertFin2 + 1
            End If
        Next

    End Sub

End Class
