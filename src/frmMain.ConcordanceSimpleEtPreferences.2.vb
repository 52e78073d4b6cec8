Option Explicit On

Imports System
Imports System.Management
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub LireBible_BW(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByVal vversion As String, ByRef maligneverset As String, ByRef txtpassage As String, ByVal afficher As Boolean)
        Dim versionRTF As String = ""
        Dim italiquesH As Boolean = False
        Dim SensEstRTL As Boolean = False
        Dim monabrev As String = ""

        txtMotSurvole.Text = ""
        '' Fermer les autres fenêtres
        Dim ValeurPref As String = ""
        Call LectureDesPreferences(7, ValeurPref)
        If ValeurPref = "#RVO#" Then
            Call fctNavigationGenerale.FermerTout()
        End If

        '' Pas besoin de permuter entre chapitre et verset pour les concordantiels
        If vversion = "TSK" Then
            ' TSK is handled before trimming and truncation, so the cross-reference view gets the
            ' arguments exactly as passed.
            Call Afficher_CrossRefs(livre, chapitre, verset)
            Exit Sub
        End If

        '' ***********Lecture du livre********
        livre = Trim(livre)  '' Supprimer d'éventuels espaces présents en fin de chaîne
        Call fctNavigationGenerale.DecodeAbrev(livre, monabrev)


        '' ***********Lecture du chapitre********
        If chapitre.Length > 3 Then
            ' The chapter is cut to 3 characters before the numeric check, e.g. "1234" gives
            ' "123". A non-numeric value falls back to "1".
            chapitre = Mid(chapitre, 1, 3)
        End If

        '' ***************Lecture du verset********
        If verset.Length > 3 Then
            verset = Mid(verset, 1, 3)
        End If

        '' Supprimer mention de fin d'intervalle, si elle est présente
        If InStr(verset, "-") <> 0 Then
            ' The 3-character cut comes first, so "12-15" becomes "12-" and then "12". "5-7"
            ' becomes "5".
            verset = Mid(verset, 1, InStr(verset, "-") - 1)
        End If

        '' ***************Contrôle de validité********
        If Not IsNumeric(chapitre) Then
            chapitre = "1"
        End If
        If Not IsNumeric(verset) Then
            verset = "1"

        End If

        '' ** Chapitre et verset existent-ils dans cette version ?
        If (txtVersion.Text = "VVF" Or txtVerset.Text = "VGH") AndAlso txtVersion.Text <> "VVF" Then
            Call btnVersionsAnciennes_Click(Nothing, Nothing) '' Rediriger l'appli vers les versions anciennes
            Exit Sub
        End If

        '' Note: Il ne peut y avoir qu'un seul verset à la fois.

        ''***** Description de la fonction ******
        'Recherche : monabrev + chapitre + ":" + verset
        'Resultat : monabrev + chapitre + ":" + verset + texte (lequel peut contenir des termes en " italique " ou en " gras ")



        '''  Construction d'une variable comparative (pour comparer avec une autre valeur)
        Dim maref As String = monabrev + " " + chapitre + ":" + verset + " "

        Dim chvs As String

        ''''' Cas où on a une forte discordance
        If monabrev = "" Then
            monabrev = livre
        End If

        ' The chapter prefix, e.g. "Jn 3:". Its length strips that prefix from each kept line, so
        ' "Jn 3:16 text" is stored as "16 text". The search at the end relies on the verse number
        ' staying at the start of the line.
        chvs = monabrev + " " + chapitre + ":"


        '''  Construction d'une variable comparative
        Dim mareftronquee As String = Mid(monabrev, 1, 1).ToLower + Mid(monabrev, 2, 1).ToUpper + Mid(monabrev, 3, monabrev.Length).ToLower + " " + chapitre + ":"  '' Pour les verset à initiale en majuscule
        Dim versetOK As Boolean = False

        Dim ligne As String = ""
        Dim RTFligne As String = ""
        Dim HTMLligne As String = ""
        Dim elziro As String = ""
        Dim fuppertitre As String = ""
        Dim FontDes As String = ""
        Dim vversionsuro As String = ""
        Dim ligneMinuscule As String = ""
        Dim versetsecourtmarche As String = maref.ToLower

        ' BHS names keep their "_C" suffix, so they are looked up under their own file.
        If InStr(vversion, "_C") <> 0 And InStr(vversion, "BHS") = 0 Then '' Transformer BGRevisee_C  en BgRevisee pour permettre aux algos de retrouver la bible.
            vversion = Replace(vversion, "_C", "")
        End If

        ''*********** Gestion de la version psaumes-----

        Dim intitule As String = ""
        If vversion = "PS" Then
            Call LectureDesPreferences(27, intitule)
            If intitule = "#PSO#" Then
                vversion = "PSC"
            Else
                vversion = "PS"

            End If

        End If




        '''' ** Quelles informations stocker pour chaque version ?
        Call fctNavigationGenerale.Infos_Versions(vversion, fuppertitre, SensEstRTL, italiquesH, vversionsuro, FontDes, elziro, versionRTF)

        '''  Construction d'une variable comparative
        Dim mareftronqueeminus As String = chvs.ToLower

        ' If the version file is missing, nothing happens: no message, no window, and the ByRef
        ' results are left as they came in.
        If File.Exists(My.Application.Info.DirectoryPath & versionRTF) Then

            Dim MyFileBible As System.IO.StreamReader = New System.IO.StreamReader(My.Application.Info.DirectoryPath & versionRTF)

            ' MIS files are keyed by the full book name, not the abbreviation, so the prefixes are
            ' rebuilt from livre.
            If vversion = "MIS" Then
                maref = livre + " " + chapitre + ":" + verset + " "
                chvs = livre + " " + chapitre + ":"
                mareftronqueeminus = chvs.ToLower
            End If


            Try
                While MyFileBible.Peek <> -1
                    ligne = MyFileBible.ReadLine()


                    '*** Si la ligne n'est ni de type chaîne vide ni rien
                    ' ne pas supprimer l'espace insécable, car certaines expressions françaises le comportent.
                    If Not IsNothing(ligne) AndAlso ligne <> "" Then

                        ''*************** Supprimer caractère énigmatique en début de ligne de la BHS
                        ligne = Replace(ligne, "Ò", "")
                        maref = Replace(maref, "  ", " ")


                        If ligne <> "" Then
                            ligneMinuscule = ligne.ToLower
                        End If

                        ' Once versetOK is set, any later return to the top of this loop exits it.
                        ' Continue While below therefore ends the reading, so the passage is the
                        ' contiguous block of lines that carry the chapter prefix. The chapter's
                        ' lines must follow one another in the file.
                        If versetOK = True Then
                            Exit While
                        End If

                        If InStr(ligneMinuscule, mareftronqueeminus) <> 0 Then
                            versetOK = True
                        End If

                        If InStr(ligne, chvs) <> 0 Or InStr(ligneMinuscule, mareftronqueeminus) <> 0 Or InStr(ligneMinuscule, mareftronquee) <> 0 Then

                            versetOK = True ''Validee

                            If InStr(ligne, maref) <> 0 And Not italiquesH Then
                                maligneverset = Mid(ligne, chvs.Length + 1, ligne.Length)
                            End If

                            If InStr(ligneMinuscule, versetsecourtmarche) <> 0 And Not italiquesH Then
                                maligneverset = Mid(ligne, chvs.Length + 1, ligne.Length)
                            End If

                            '' **************Traduire les balises Html propres au RTB *****
                            If italiquesH And InStr(ligne, maref) <> 0 Then
                                HTMLligne = ligne
                                Call fctNavigationGenerale.BetaVersUnicodeGrec(HTMLligne, RTFligne)
                                maligneverset = Mid(RTFligne, chvs.Length + 1, RTFligne.Length)
                            End If

                            If italiquesH And InStr(ligneMinuscule, versetsecourtmarche) <> 0 Then
                                HTMLligne = ligne
                                Call fctNavigationGenerale.BetaVersUnicodeGrec(HTMLligne, RTFligne)
                                maligneverset = Mid(RTFligne, chvs.Length + 1, RTFligne.Length)
                            End If

                            ' txtpassage is ByRef. If the caller passes text in, the chapter is
                            ' appended after a line break instead of replacing it.
                            If Not txtpassage = "" Then

                                If italiquesH Then
                                    HTMLligne = Replace(HTMLligne, "Ò", "")
                                    Call fctNavigationGenerale.BetaVersUnicodeGrec(HTMLligne, ligne) '' enlever la balise html
                                End If
                                txtpassage = txtpassage & vbCrLf & Mid(ligne, chvs.Length + 1, ligne.Length)
                            Else

                                If italiquesH Then
                                    HTMLligne = ligne
                                    Call fctNavigationGenerale.BetaVersUnicodeGrec(HTMLligne, ligne) '' enlever la balise html
                                End If
                                txtpassage = Mid(ligne, chvs.Length + 1, ligne.Length)
                            End If
                            ' From here on, the lectureversetseparee/lignesuivante jumps read the
                            ' rest of the chapter without going back through the While test. They
                            ' stop only at end of file or at the first line outside the chapter.
                            GoTo lignesuivante

                            '' Passage sur les lignes suivantes seulement s'il y a continuité du verset
lectureversetseparee:
                            ligne = MyFileBible.ReadLine()

                            ligne = Replace(ligne, "Ò", "")
                            If ligne <> "" And Not IsNothing(ligne) Then

                                ligneMinuscule = ligne.ToLower
                            End If

                            maref = Replace(maref, "  ", " ")
                            versetsecourtmarche = maref.ToLower

                            If (italiquesH And InStr(ligne, maref) <> 0) Or (italiquesH And InStr(ligneMinuscule, versetsecourtmarche) <> 0) Then

                                HTMLligne = ligne
                                HTMLligne = Replace(HTMLligne, "Ò", "")

                                Call fctNavigationGenerale.BetaVersUnicodeGrec(HTMLligne, RTFligne)

                                maligneverset = Mid(RTFligne, chvs.Length + 1, RTFligne.Length)

                            End If

                            HTMLligne = ligne

                            ' When the book box names Barnabé, every following line is taken
                            ' whatever its prefix, up to end of file.
                            If InStr(ligne, chvs) = 0 And InStr(ligneMinuscule, mareftronqueeminus) = 0 And InStr(cboLivres.Text, "de Barnabé") = 0 Then

                                Continue While

                            Else   '' Requêter toutes les lignes du verset

                                If italiquesH Then
                                    Call fctNavigationGenerale.BetaVersUnicodeGrec(HTMLligne, ligne)
                                End If

                                '' ****  Lecture du titre du verset cherché et texte du verset correspondant

                                If (InStr(ligne, maref) <> 0) And (italiquesH = False) Then

                                    maligneverset = Mid(ligne, chvs.Length + 1, ligne.Length)

                                End If


                                If (InStr(ligneMinuscule, versetsecourtmarche) <> 0) And italiquesH = False Then

                                    maligneverset = Mid(ligne, chvs.Length + 1, ligne.Length)

                                End If

                                txtpassage = txtpassage & vbCrLf & Mid(ligne, chvs.Length + 1, ligne.Length) '' Le titre chapitre:verset a déjà été supprimé

                            End If
lignesuivante:

                            ''Passer a la ligne suivante
                            If Not (MyFileBible.Peek) = -1 Then
                                GoTo lectureversetseparee
                            End If
                        End If
                    End If
                End While

            Catch myExcep As Exception
                ' Errors are only logged. Whatever was collected before the error is kept, and
                ' Finally still closes the file.
                fctGestionDesErreurs.BP_Log(myExcep.Message & vbCrLf & myExcep.StackTrace())
            Finally
                MyFileBible.Close()
            End Try


            '' cas particulier de Barnabé
            If InStr(livre, "de Barnabé") <> 0 Then

                ' For Barnabé the passage becomes the single matched verse, with each "|" turned
                ' into a line break.
                maligneverset = Replace(maligneverset, "|", vbCrLf)
                txtpassage = maligneverset
            End If

            ' versetOK is set by any line of the chapter, not by the verse itself. This message
            ' appears only when no line of the chapter was found, and then no window opens.
            If versetOK = False Then
                Info.Text = "Verset non trouvé !"
                Exit Sub
            End If

            ''  Afficher la fenêtre que si le procédé normal est suivi.
            If (afficher) Then
                ''Afficher le passage biblique sélectionné

                LectureDesPreferences(19, ValeurPref) '' Lire les préférences de l'utilisateur avant affichage 
                Dim monnewMDIchild As New frmRTF
                ' Set the Parent Form of the Child window.
                monnewMDIchild.MdiParent = Me
                '' Créer une nouvelle fenetre et incrémenter le compteur de fenêtres
                m_ChildFormNumber += 1

                '' Recuperer la pericope pour la mettre dans le titre de la fenêtre
                Dim fctPericope As String = ""
                ' The new name serves only the pericope lookup and the title, since the file has
                ' already been read.
                If livre = "Isaïe" Then
                    livre = "Esaïe"
                End If
                Call DeterminerPericope(livre, chapitre, verset, fctPericope)

                If vversion = "PSC" Then
                    vversion = "PS" '' remplace la version psaume comparée par psaume pour l'affichage
                End If
                If Not (fctPericope = "") Then
                    monnewMDIchild.Text = vversion.ToString & " - " & livre & " " & chapitre & ":" & verset & " ~ " & fctPericope

                Else
                    monnewMDIchild.Text = vversion.ToString & " - " & livre & " " & chapitre & ":" & verset
                End If

                Dim fontvaleur As Integer = 14
                Select Case vversion
                    Case "BHS",
                            "PES",
                            "CAL",
                            "PEV",
                            "WLC",
                            "SHO",
                            "HGM",
                         "LEI"
                        fontvaleur = 18
                    Case Else
                        '' ne rien modifier
                End Select

                Dim AncienTestament As String = ""
                fctAnalyseMorphologique.ATouNT(livre, AncienTestament)
                ''' Sélection des polices de texte

                If AncienTestament = "NT" And vversion = "PAR" Or AncienTestament = "NT" And vversion = "PAR2" Then
                    FontDes = "Gentium"
                    fontvaleur = 14
                    SensEstRTL = False
                End If


                If AncienTestament = "AT" And vversion = "PAR" Or AncienTestament = "AT" And vversion = "PAR2" Then
                    FontDes = "SBL Hebrew"
                    fontvaleur = 18
                    SensEstRTL = True
                End If

                If (SensEstRTL) Then
                    monnewMDIchild.RTF.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    monnewMDIchild.RTF.SelectionAlignment = HorizontalAlignment.Right

                Else
                    monnewMDIchild.RTF.RightToLeft = System.Windows.Forms.RightToLeft.No

                End If

                monnewMDIchild.RTF.Font = New System.Drawing.Font(FontDes, fontvaleur, FontStyle.Regular)

                monnewMDIchild.Icon = Me.Icon

                '''''''' ********************** Espacer la ponctuation
                If txtVersion.Text = "NA27" Or txtVersion.Text = "SBL" Or txtVersion.Text = "LXX" Or txtVersion.Text = "LXM" Or txtVersion.Text = "JOS" Or txtVersion.Text = "JOSF" Or txtVersion.Text = "PHI" Or txtVersion.Text = "APF" Or txtVersion.Text = "OTP" Or txtVersion.Text = "APG" Or txtVersion.Text = "PAR" Or txtVersion.Text = "PAR2" Or txtVersion.Text = "BGR" Or txtVersion.Text = "GPE" Or txtVersion.Text = "CAG" Then
                    txtpassage = Replace(txtpassage, ";", " ; ")
                    txtpassage = Replace(txtpassage, "·", " · ")
                End If

                '''''''' ********************** Remplacer les ' par un Unicode, qui évite une traduction en ' décollé dans le RTB.
                txtpassage = Replace(txtpassage, "'", "’")
                ''''''''***********FIN *****************************************************
                monnewMDIchild.RTF.Text = txtpassage


                '' Aller rapidement jusqu'à une ligne étudiée


                If maligneverset = "" Then
                    monnewMDIchild.Show()

                    Exit Sub '' Ne pas aller plus loin dans la mise en place
                End If

                Dim longMaLigneStocké As Integer = 0
                ''' Rechercher la ligne qui commence par le numéro du verset
                For i As Integer = 0 To monnewMDIchild.RTF.Lines.Length - 1
                    ligne = monnewMDIchild.RTF.Lines(i)
                    If Mid(ligne, 1, verset.Length) = verset Then
                        maligneverset = Mid(ligne, InStr(ligne, " ") + 1, ligne.Length)
                        Exit For
                    End If
                Next

                ' RichTextBox.Find returns -1 when the text is absent. A start of -1 then throws
                ' in the With block, and the window is shown without highlighting.
                longMaLigneStocké = monnewMDIchild.RTF.Find(maligneverset)

                ''''' Colorier la ligne
                Try
                    With monnewMDIchild.RTF
                        .SelectionStart = longMaLigneStocké
                        .SelectionLength = maligneverset.Length
                        .SelectionColor = Color.Blue
                        .SelectionStart = longMaLigneStocké
                        .SelectionLength = 0
                        ' The blue colour stays after deselection, and the caret is left at the
                        ' start of the verse.
                        .DeselectAll()
                    End With
                Catch myExcep As Exception
                    ''  l'erreur commise dans la sélection de la ligne à colorier 

                End Try
                monnewMDIchild.Show()
            End If
        End If


    End Sub


    ''
    ''  Afficher le livre dans sa forme complète et non son abréviation
    Public Sub DecodeAbrev_AbrevVersLivre(ByRef livre As String, ByRef abrev As String)
        Dim NomDuFichier As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier("2", NomDuFichier)
        If Not (System.IO.File.Exists(NomDuFichier)) Then
            fctGestionDesErreurs.BP_Log("Fichier manquant : " + NomDuFichier + " n'existe pas.")
            Exit Sub
        End If

        Dim myfile As System.IO.StreamReader = New System.IO.StreamReader(NomDuFichier)
        Dim myline As String
        Dim BookIdentityOK As Boolean = False

        Try
            Do While myfile.Peek <> -1
                If BookIdentityOK Then
                    Exit Do

                End If
                myline = myfile.ReadLine()
                ' The first line containing abrev followed by ";" wins, so the file order decides.
                ' livre becomes the text after the first ";". If nothing matches, livre is left
                ' unchanged.
                If InStr(myline, abrev & ";") <> 0 Then
                    '' Enlever la partie du numéro d'ordre
                    livre = myline.Substring(myline.IndexOf(";"))
                    livre = livre.Substring(1)
                    BookIdentityOK = True
                End If
            Loop
        Catch testAnalysisError As Exception
            fctGestionDesErreurs.BP_Log(testAnalysisError.Message() & vbCrLf & testAnalysisError.StackTrace())
        Finally
            myfile.Close()
        End Try


    End Sub

    ''' <summary>
    ''' The layout is chosen from the toolbar version box, and version is used only in the title.
    ''' Every call overwrites the same HTML file.
    ''' </summary>
    Private Sub CasParticulierAffichageVersionsHTML(ByVal txt As String, ByVal version As String)
        '' Déterminer quelle version doit être lue ici.


        Dim MyNewMdichild = New frmWeb '' Créer une nouvelle fenêtre.
        Dim monfichierHTML As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier("3", monfichierHTML)

        Dim passagestocke As String = txtVersion.Text
        Select Case passagestocke
            Case "PES"

                ''Afficher la Bible Hebraique en Html au sens RTL dans le fichier temporaire 
                txt = "<html><meta charset='UTF-8'><p align = right><font face = 'SBL Hebrew' size = '5'>" & txt
                ' Only the PES layout turns line breaks into <br>. The other versions keep CRLF,
                ' which the browser shows as spaces.
                txt = Replace(txt, vbCrLf, "<br>") '' Enlever ces caractères indésirables
            Case Else
                txt = "<html><meta charset='UTF-8'><font face = 'Gentium' size = '4'>" & txt
        End Select

        Call fctNavigationGenerale.EnregistreCeDocument(txt, monfichierHTML)
        MyNewMdichild.MdiParent = Me
        ' Create a new Window
        m_ChildFormNumber += 1
        MyNewMdichild.Text = version.ToString & " - " & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text
        MyNewMdichild.ctlWeb.Navigate(monfichierHTML)
        MyNewMdichild.Show()
        LayoutMdi(MdiLayout.TileVertical)



    End Sub


    Public Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        '' Demander la confirmation si la preference le demande

        ''Exécuter ces commandes au moment de la fermeture de l'application.
        Dim ValeurPref As String = ""
        LectureDesPreferences(22, ValeurPref)

        If ValeurPref = "#CFO#" Then
            If MessageBox.Show("Êtes-vous sûr de vouloir quitter Bible Parser ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ''Dans un premier temps, fermer l'application

        Try
            ' Save errors are swallowed so that the application still closes.
            fctNavigationGenerale.EnregistreLaSession()

        Catch myExcep As Exception

        End Try

        MyBase.Dispose()
        Me.Close()

    End Sub

    ''' <summary>
    ''' position is 1-based, and the value is the last line read. A position of 0 or less gives "".
    ''' A file with fewer lines gives Nothing. After an error, the value is whatever line was read
    ''' last.
    ''' </summary>
    Public Function LectureDesPreferences(ByVal position As Integer, ByRef pref As String)
        '' Lire une preference dans le fichier de configuration, à la ligne indiquée par position
        ''      22. Afficher une boite de confirmation au moment de la fermeture de la fenetre principale.
        Dim monfichierconfig As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier("22", monfichierconfig)

        Dim myFile As StreamReader = New StreamReader(monfichierconfig)
        Dim c As Integer = 0
        Dim myLine As String = ""
        Try
            For c = 1 To position
                myLine = (myFile.ReadLine())
            Next
        Catch testAnalysisError As Exception
            fctGestionDesErreurs.BP_Log(testAnalysisError.Message() & vbCrLf & testAnalysisError.StackTrace())
        Finally
            ''' Fermer le fichier de préférence lorsque la ligne désirée est atteinte
            myFile.Close()
        End Try

        pref = myLine

        Return pref
    End Function


    Private Sub MyFoncNWW()
        Dim monfichier As String = ""

        'recopier la version traduite dans un nouveau répertoire.

        Dim vversion As String = "NWT"


        Dim Fuppertitre As String = ""

        Dim sensestrtl As Boolean = False
        Dim italiquesH As Boolean = False

        Dim vversionsuro As String = ""
        Dim elziro As String = ""
        Dim FontDes As String = ""
        Call fctNavigationGenerale.Infos_Versions(vversion, Fuppertitre, sensestrtl, italiquesH, vversionsuro, elziro, FontDes, monfichier)

        monfichier = Replace(monfichier, "\NWT", "\NWW")

        Dim myfile As StreamReader = New StreamReader(My.Application.Info.DirectoryPath & monfichier)

        Dim fichier As String
        Dim livre As String
        Dim abrev As String
        Dim Sortvaleur As String
        Dim OrdoRangee As String
        Dim LivreTempo As String

        fichier = ""
        livre = ""
        abrev = ""
        Sortvaleur = ""
        OrdoRangee = ""
        LivreTempo = ""


        While myfile.Peek <> -1
            fichier = myfile.ReadLine

            ' A line without ":" makes Mid throw on a length of -1. That line is then skipped by
            ' the empty Catch.
            Try
                ' Trouver le livre
                livre = Mid(fichier, 1, InStr(fichier, ":") - 1)

                '' Inverser l'ordre de la phrase
                livre = StrReverse(livre)
                ' The book is the text before the last space that precedes the first ":". For
                ' example, "1 John 3:16 x" gives "1 John 3", then "1 John".
                livre = Mid((livre), InStr((livre), " ") + 1)
                livre = StrReverse(livre)
                LivreTempo = livre


                '' Avant la transformation du livre en sa forme abrégée
                LivreTempo = livre

                frmChoixCorpus.LivresENtoFR(livre, livre) '' Traduire le nom du livre en français

                Call fctNavigationGenerale.DecodeAbrev(livre, abrev)

                ' sortie
                Sortvaleur = abrev & Mid(fichier, (LivreTempo.Length + 1))

                ' Empiler les lignes dans une variable continue
                OrdoRangee += vbCrLf & Sortvaleur


                ' Vider les valeurs avant la prochaine boucle. 
                livre = ""
                LivreTempo = ""
                abrev = ""
            Catch myExcep As Exception

            End Try

        End While


        myfile.Close()

        '' Copier le résultat dans le presse-papier
        Clipboard.Clear()
        ' The result is put on the clipboard before and after the message box.
        Clipboard.SetText(OrdoRangee)

        MsgBox("fini")
        Clipboard.Clear()
        Clipboard.SetText(OrdoRangee)

    End Sub


    ''' <summary>
    ''' Supprimer le texte indiqué au double clic
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtConcordance_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtConcordance.DoubleClick
        txtConcordance.Text = ""

    End Sub

    Private Sub txtConcordance_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtConcordance.KeyDown


        If e.KeyCode = Keys.Return Then  '' lancer la concordance

            btnConcordance_Click(sender, e)

        End If


        ' In verse-search mode the box switches to Gentium 14.
        If InStr(Info.Text, "Recherche de versets") <> 0 Then
            txtConcordance.Font = New Drawing.Font("Gentium", 14)
        End If


    End Sub


    ''' <Summary >
    ''' Elaborer une Expression Réguliere pour la recherche concordantielle 
    ''' 1 . supprimer les espaces en début et en fin de recherche, mots
    ''' 2. récupérer chaque mot entre deux espaces à partir de la gauche.
    ''' 3. Ajouter les caractères de contrôle du RegEx.
    ''' 3. S'il y a un espace, stocker la chaine récupérée, remettre a de la chaine et recommencer
    ''' Boucle par mot : Rechercher un mot avec une expression régulière : soit "\btexttrouve\b" ou "(\btexttrouve\w*)" ou "(\bRecherche\w*)(?:\w+){0,20}(\bversets\w*)"
    ''' ou  <b>\w*;\w*</b>; ce dernier permettant de remarquer l'efficacité d'une déclaration <b> et </b>
    ''' répéter la recherche pour chaque mot, jusqu'à ce que toutes les mots de la ligne soient trouvés, cela est basiquement effectué en ajoutant des "(?:\W+\w+){0,100}\W+" entre les mots de recherche
    ''' Donc c'est une double boucle par mot.
    ''' </Summary>
    ''' <remarks></remarks>
    Public Sub ElaborerPatterneExpressionReguliere(ByRef txt As String, ByRef pattern As String, ByRef mode As String)

        ''Ajouter l'espace de fin pour que le dernier mot soit aussi traité
        txt = txt & " "
        If mode = "sens strict" Then
            pattern = "("
        End If

        Dim i As Integer = 0
        Dim carId As String = "" ''Caractère à tester dans chaque itération
        Dim monmot As String = "" '''Mot qui réunira les caractères jusqu'à ce que Carid soit un espace
        Dim MonModele As String = ""
        Dim monmodelecomplet As String = ""
        Dim monfichier As String


        Dim l As Integer = txt.Length
        For i = 1 To l
            carId = Mid(txt, i, 1)

            If carId = " " Then

                If monmodelecomplet <> "" Then
                    ' monmot starts with the space that ended the previous word, hence the Trim.
                    ' The words are also saved one per line to file "23".
                    monmodelecomplet = monmodelecomplet & vbCrLf & Trim(monmot)
                Else
                    monmodelecomplet = Trim(monmot)

                End If

                monmot = Replace(monmot, "*", ".*?")
                ' For "love God" the result is "\blove.?\b(?:\W+\w+){0,100}\W+\bGod.?\b": each
                ' word, up to 100 words apart, in the order typed. A "*" inside a word matches any
                ' characters.
                MonModele = "\b" & Trim(monmot) & ".?\b"
                pattern = pattern & MonModele & "@"
                monmot = ""
            End If

            ''On reprend la lecture du mot avec le caractère à l'itération i
            monmot = monmot & carId
        Next

        monfichier = ""
        Call fctNavigationGenerale.EmplacementDuFichier("23", monfichier)

        Call fctNavigationGenerale.EnregistreCeDocument(monmodelecomplet, monfichier)
        ' The space appended at the start always adds at least one "@", so there is always a
        ' character to remove. An empty search gives "\b.?\b".
        pattern = Mid(pattern, 1, pattern.Length - 1) ''Supprimer le dernier séparateur indésirable.


        '' Favoriser les sauts de ligne
        pattern = Replace(pattern, "@", "(?:\W+\w+){0,100}\W+")

    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim myActiveDocument As Form
        ''Déterminer, par ActiveMdiChild, la fenêtre active
        myActiveDocument = ActiveMdiChild

        Try
            If Not (IsNothing(myActiveDocument)) Then
                ' If the active control is not a RichTextBox, TryCast gives Nothing. The next line
                ' then throws, and the error is logged. The status message below is set in every
                ' case.
                Dim activecontrol = TryCast(myActiveDocument.ActiveControl(), RichTextBox) ''L'astuce ici consiste à utiliser le contrôle actif
                activecontrol.Text = activecontrol.Text & vbCrLf & My.Computer.Clipboard.GetText()

            End If
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString())
        End Try
        'Coller le contenu du presse-papier dans le rtf actif
        Me.StatusBarToolStripMenuItem.Text = "Le contenu du Presse-Papier a bien été collé."
    End Sub

End Class
