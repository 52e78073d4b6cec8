' Handles the "Définir" context-menu action of the RTF window and a few lookups in
' semicolon-delimited text files. Definir_Click reads the active passage and version details,
' takes the Strong code from the menu item's tooltip, and picks the Hebrew or Greek dictionary
' launcher on frmReferences from a language indicator, showing progress in frmMain.Info. The
' Information_* subs scan a file line by line for a Strong key, return the rest of the matching
' line ByRef and copy it into frmMain.Infos2. The Afficher_Notes* subs find a note by key or by
' book and chapter and show it in frmMsg as a modal dialog. The remaining handlers send focus back
' to frmMain.txtConcordance.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.IO.Path
Imports System.String
Imports System.Data.OleDb

Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    '**************************************
    'Menu Definir
    'Sender could be :
    '   RTF Window Right Click 
    '      MotSurvolé -> Definir_Click : eg Définir 3068 -> Dictionnaire d'Hébreu Biblique
    '      Selected Text -> Definir_Click
    '**************************************

    ''' <summary>
    '''  Definir Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Definir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Definir.Click
        'Analyze of words
        ' --> Menu Definir Click 
        ' --> Hebreu/Grec, Grec, Hebreu Or French 
        ' --> take Strong in Definir.ToolTipText (or Emplois.ToolTipText)
        ' --> call > Lancer_Definition_Linguistique_Hebreu (Strong) or Lancer_Definition_Linguistique_Grec (Strong)

        On Error Resume Next
        ' On Error Resume Next above lets the sub carry on past any failing call, so a branch can
        ' show partial status text and still continue to its next step.
        frmReferences.Visible = False
        frmNew.Visible = False
        '***************************************
        'Take In Memory :
        'Word on line
        '***************************************
        Dim W_Ancre As String = ""
        ' W_Mot_En_Cours is filled by DeterminerPassage_FeuilleActive below and is the value
        ' ATouNT later classifies as Old or New Testament.
        Dim W_Mot_En_Cours As String = ""
        Dim W_Livre As String = ""
        Dim W_Chapitre As String = ""
        Dim W_Verset As String = ""
        ' Fills the four strings ByRef from the active sheet; only W_Mot_En_Cours and W_Verset are
        ' used afterwards.
        fctNavigationGenerale.DeterminerPassage_FeuilleActive(W_Mot_En_Cours, W_Livre, W_Chapitre, W_Verset)

        Dim Strong As String = ""
        Dim Indic_Strong_Complet As String = ""
        Dim Mot_A_Chercher_FR As String
        Dim mot_hébreu As String
        Dim Definition_Sel As String = ""
        Dim Definition_Grec_LSJ As String = ""
        Dim Definition_Grec_Bailly As String = ""
        Dim Definition_Grec_Middle_LSJ As String = ""

        ' The menu caption supplies the word; each branch cuts it at the first space. For "abc
        ' def", the Greek paths keep "def" and the Hebrew paths keep "abc".
        Mot_A_Chercher_FR = Definir.Text
        Strong = ""
        mot_hébreu = ""

        '***************************************
        'Take In Memory :
        'Version and Livre (Book)
        '***************************************
        Dim Indic_Strong_Hebreu_Grec As String = ""
        Dim Test_Verset_Defini_par_Strong As Boolean = False
        Dim Indic_Verset_A_Revoir_Avec_Strong As Boolean = False
        Dim Indicateur_actif_groupe As String = ""
        Dim W_Version As String = ""

        ' Among other values, Infos_Versions fills Indic_Strong_Hebreu_Grec, which picks one of
        ' the four blocks below: "hébreu/grec", "grec", "hébreu" or "français". Any other value
        ' matches none of them, and the click does nothing more.
        Infos_Versions(W_Verset, _
                      Indic_Strong_Complet, _
                      Test_Verset_Defini_par_Strong, _
                      Indic_Verset_A_Revoir_Avec_Strong, _
                      W_Ancre, _
                      Indicateur_actif_groupe, _
                      Indic_Strong_Hebreu_Grec, _
                      W_Version)
        'Menu Définir. Take Tooltiptext ou Strong like 2085g 
        If Not IsNothing(Definir.ToolTipText.ToString()) Then
            ' The tooltip holds a code with a one-letter prefix, such as "H7225". Each branch
            ' strips the first character before calling a dictionary launcher.
            Strong = Definir.ToolTipText.ToString()
        Else
            ' Reports the tooltips and frmMain status fields that would have carried the code,
            ' then leaves without a lookup.
            MessageBox.Show("Strong inconnu... " & vbCrLf &
                            "Definir.TooltipText = " & Definir.ToolTipText.ToString() & " - " &
                            "Emplois.TooltipText = " & Emplois.ToolTipText.ToString() &
                            "frmmain.txtMotSurvole.Text = " & frmMain.txtMotSurvole.Text & " - " &
                            "frmMain.Infos2.Text = " & frmMain.Infos2.Text & " /  frmRTF_Definir_Click")
            Exit Sub
        End If

        ' A combined indicator does not say which language applies, so the testament of the
        ' current passage decides.
        If Indic_Strong_Hebreu_Grec = "hébreu/grec" Then
            ' C'est une référence à la fois au Sdb & au SBG
            Dim Indic_AT_NT As String = ""

            ATouNT(W_Mot_En_Cours, Indic_AT_NT)

            ' A New Testament passage is sent to the Greek dictionary, and anything else to the
            ' Hebrew one.
            If Indic_AT_NT = "NT" Then
                'C'est un strong grec --> Fenetre grec biblique
                frmMain.Info.Text = "Recherche dans le Dictionnaire de Grec Biblique"
                frmMain.Refresh()
                frmMain.Visible = True
                frmMain.Focus()
                frmReferences.Text = "Dictionnaires linguistiques"

                ' Keeps the text after the first space. With no space, InStr returns 0, so the
                ' whole caption is kept.
                Mot_A_Chercher_FR = Mid(Mot_A_Chercher_FR, InStr(Mot_A_Chercher_FR, " ") + 1, Mot_A_Chercher_FR.Length)
                Mot_A_Chercher_FR = VB.Trim(Mot_A_Chercher_FR)

                'Find Bible in Greek
                fctAnalyseMorphologique.BetaSansAccent_Depuis_MotUni(Mot_A_Chercher_FR, mot_hébreu, Strong)
                ' The Greek dictionary opens only when Strong is non-empty after the morphological
                ' lookup, which receives Strong together with the word.
                If Strong <> "" Then frmReferences.Lancer_Definition_Linguistique_Grec(Strong)
                frmMain.Info.Text = "Dictionnaire de Grec Biblique : " & Mot_A_Chercher_FR
                frmMain.Refresh()
                frmMain.Focus()    'frmMain BringToFront

            Else

                'C'est un strong hébreu
                frmMain.Info.Text = "Recherche dans le Dictionnaire d'Hébreu Biblique"
                frmMain.Refresh()
                frmMain.Visible = True
                frmMain.Focus()
                frmReferences.Text = "Dictionnaires linguistiques"

                ' Keeps the text up to the first space. With no space, Mid gets length 0 and the
                ' word becomes "".
                Mot_A_Chercher_FR = Mid(Mot_A_Chercher_FR, 1, InStr(Mot_A_Chercher_FR, " "))
                Mot_A_Chercher_FR = VB.Trim(Mot_A_Chercher_FR)

                ' The Emplois item's tooltip is a fallback source for the code when the Définir
                ' tooltip gave none.
                If Strong = "" Then Strong = Emplois.ToolTipText.ToString()
                ' At least two characters are required so that something remains after the prefix
                ' letter is dropped.
                If Strong.Length > 1 Then
                    ' Drops the prefix letter, so "H7225" becomes "7225".
                    Strong = Mid(Strong, 2, Strong.Length)
                    frmReferences.Lancer_Definition_Linguistique_Hebreu(Strong)

                    frmMain.Info.Text = "Recherche dans le Dictionnaire d'Hébreu Biblique : " & Mot_A_Chercher_FR
                    frmMain.Refresh()
                    frmMain.Focus()    'frmMain BringToFront
                    ' ShowDialog makes frmMain modal, so this sub waits here until frmMain is
                    ' closed.
                    frmMain.ShowDialog()

                ElseIf Strong = "" Or Strong = "G" Then
                    ' A one-character code other than "G" (for example "H") meets neither
                    ' condition and ends the branch silently.
                    MessageBox.Show("Pas de définition pour ce mot hébreu/grec", "Strong = " & Strong & "; Mot = " & Mot_A_Chercher_FR, MessageBoxButtons.OK)
                    Exit Sub

                End If
            End If
        End If

        '*****************************************************************************
        'Define Variables for error management
        '*****************************************************************************
        Definition_Grec_LSJ = ""
        ' These three strings are cleared so the Septuagint fallback below only concatenates
        ' values set during this click.
        Definition_Grec_Bailly = ""
        Definition_Sel = ""
        Definition_Grec_Middle_LSJ = ""

        ''''''''''''''''Greek '''''''''''''''
        If Indic_Strong_Hebreu_Grec = "grec" Then

            frmMain.Info.Text = "Recherche dans le Dictionnaire de Grec Biblique"
            frmMain.Refresh()
            frmReferences.Visible = False
            frmMain.Visible = True
            frmMain.Focus()
            frmReferences.Text = "Dictionnaires linguistiques"

            'exemple phrase : "Mot pour déf: ainsi, mais; - Exemp: Judas, mais enseigneras;"
            'Take before exemple
            Mot_A_Chercher_FR = Mid(Mot_A_Chercher_FR, InStr(Mot_A_Chercher_FR, " ") + 1, Mot_A_Chercher_FR.Length)
            Mot_A_Chercher_FR = VB.Trim(Mot_A_Chercher_FR)

            'Find Bible in Greek
            fctAnalyseMorphologique.BetaSansAccent_Depuis_MotUni(Mot_A_Chercher_FR, mot_hébreu, Strong)
            ' "G" alone is a prefix with no number, so it counts as not found. The code tries
            ' three lookups in turn: the morphological lookup, then the word lookup, then the
            ' Septuagint and Greek corpora.
            If Strong = "" Or Strong = "G" Then
                'So we search in the dictionnary with french words
                fctAnalyseMorphologique.Strong_Depuis_MotUniGrec(Strong, Mot_A_Chercher_FR)

                If Strong = "" Or Strong = "G" Then

                    '=================================================================
                    'Here we search words in Septante
                    '=================================================================
                    Dim Indic_Version As String = ""
                    ' Fills Indic_Version and Strong from the word.
                    Definition_Grec_SeptanteEtCorpusGrecs_HorsNT(Mot_A_Chercher_FR, Indic_Version, Strong)
                    ' Any result other than exactly "G" ends the sub here, so only the "G" result
                    ' goes on to build the combined message.
                    If Strong <> "G" Then Exit Sub

                    ' Bailly comes first, then LSJ, then Middle LSJ. If only LSJ is set to "x",
                    ' Definition_Sel becomes a line break, " LSJ : x" and another line break.
                    If Definition_Grec_Bailly <> "" Then Definition_Sel = "Bailly : " & Definition_Grec_Bailly
                    If Definition_Grec_LSJ <> "" Then Definition_Sel = Definition_Sel & vbCrLf & " LSJ : " & Definition_Grec_LSJ & vbCrLf
                    If Definition_Grec_Middle_LSJ <> "" Then
                        ' Middle LSJ text carries HTML line breaks, which are turned into real
                        ' ones for the message box.
                        Definition_Grec_Middle_LSJ = VB.Replace(Definition_Grec_Middle_LSJ, "<br>", vbCrLf)
                        Definition_Sel = Definition_Sel & vbCrLf & " Middle LSJ : " & Definition_Grec_Middle_LSJ
                    End If

                    '=================================================================

                End If
            End If

            If Strong <> "" And Strong <> "G" Then
                ' "G3056" becomes "3056". A code without a leading G is passed unchanged.
                If Mid(Strong, 1, 1) = "G" Then Strong = Mid(Strong, 2, Strong.Length)
                frmReferences.Lancer_Definition_Linguistique_Grec(Strong)

            ElseIf Strong = "" Or Strong = "G" Then
                ' When the Septuagint step collected definitions, they are shown in place of a
                ' bare "not found" message.
                If Definition_Sel <> "" Then
                    MessageBox.Show("Pas de définition pour ce mot grec." & vbCrLf & Definition_Sel, "Strong = " & Strong & "; Mot = " & Mot_A_Chercher_FR, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    MessageBox.Show("Pas de définition pour ce mot grec.", "Strong = " & Strong & "; Mot = " & Mot_A_Chercher_FR, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If

            frmMain.Info.Text = "Dictionnaire de Grec Biblique : " & Mot_A_Chercher_FR
            frmMain.Refresh()
            frmMain.Focus()    'frmMain BringToFront
            ' On the Greek path, frmMain is shown modally only after the dictionary launch.
            frmMain.ShowDialog()

        End If

        ''''''''''''''''Hebreu '''''''''''''''
        If Indic_Strong_Hebreu_Grec = "hébreu" Then
            ' Hebrew path: same cutting and prefix stripping as the Hebrew side of the combined
            ' case above.
            frmMain.Info.Text = "Recherche dans le Dictionnaire d'Hébreu Biblique"
            frmMain.Refresh()
            frmMain.Visible = True
            frmMain.Focus()
            frmReferences.Text = "Dictionnaires linguistiques"
            frmReferences.Visible = False

            Mot_A_Chercher_FR = Mid(Mot_A_Chercher_FR, 1, InStr(Mot_A_Chercher_FR, " "))
            Mot_A_Chercher_FR = VB.Trim(Mot_A_Chercher_FR)

            If Strong = "" Then Strong = Emplois.ToolTipText.ToString()
            ' A one-character code matches neither this test nor the empty test below, so nothing
            ' is launched and no message appears.
            If Strong.Length > 1 Then

                Strong = Mid(Strong, 2, Strong.Length)
                frmReferences.Lancer_Definition_Linguistique_Hebreu(Strong)

                frmMain.Info.Text = "Recherche dans le Dictionnaire d'Hébreu Biblique : " & Mot_A_Chercher_FR
                frmMain.Refresh()
                frmMain.Focus()    'frmMain BringToFront
                frmMain.ShowDialog()

            ElseIf Strong = "" Then
                MessageBox.Show("Pas de définition pour ce mot hébreu.", "Strong = " & Strong & "; Mot = " & Mot_A_Chercher_FR, MessageBoxButtons.OK)
                Exit Sub

            End If
        End If

        ''''''''''''''''French (H or G)'''''''''''''
        If Indic_Strong_Hebreu_Grec = "français" Then
            'Strong can be in translation like H7225
            frmMain.Info.Text = "Recherche dans les Dictionnaires Linguistiques"
            ' In French text the code keeps its language letter, so the first character chooses
            ' the dictionary.
            frmMain.Refresh()
            frmMain.Visible = True
            frmReferences.Text = "Dictionnaires linguistiques"
            frmReferences.Visible = False

            If Strong.Length > 1 Then
                ' "H7225" goes to the Hebrew dictionary as "7225". Any other first letter is
                ' treated as Greek.
                If Mid(Strong, 1, 1) = "H" Then
                    ' Removes the menu label from the caption so that only the word appears in the
                    ' status text.
                    frmMain.Info.Text = "Recherche dans le Dictionnaire d'Hébreu Biblique : " & VB.Replace(Mot_A_Chercher_FR, "Définir", "")
                    frmMain.Refresh()
                    frmMain.Visible = True
                    frmMain.Focus()    'frmMain BringToFront
                    Strong = Mid(Strong, 2, Strong.Length)
                    frmReferences.Lancer_Definition_Linguistique_Hebreu(Strong)
                Else
                    frmMain.Info.Text = "Recherche dans le Dictionnaire de Grec Biblique : " & VB.Replace(Mot_A_Chercher_FR, "Définir", "")
                    frmMain.Refresh()
                    frmMain.Focus()    'frmMain BringToFront
                    ' Here the modal frmMain is shown first, so the Greek launch runs only after
                    ' that dialog closes. The Hebrew path above does not call ShowDialog.
                    frmMain.ShowDialog()
                    Strong = Mid(Strong, 2, Strong.Length)
                    frmReferences.Lancer_Definition_Linguistique_Grec(VB.Trim(Strong))
                End If
            ElseIf Strong = "" Then
                MessageBox.Show("Pas de définition pour ce mot français", "Strong = " & Strong & "; Mot = " & Mot_A_Chercher_FR, MessageBoxButtons.OK)
                Exit Sub
            End If

        End If
    End Sub


    ''************************************************************
    '' Function Information_RoisIsrael : Call by initialisation
    ''************************************************************
    Public Sub Information_RoisIsrael(ByVal strong As String, ByRef rois_israel As String)

        ' The key is the text before the first ";" and must equal strong exactly. For the line
        ' "1234;abc" and strong "1234", rois_israel gets "abc". If no line matches, rois_israel
        ' keeps the caller's value.
        Dim Emplacement_Fichier As String = ""
        Dim Ligne As String = ""


        ' The path comes from EmplacementDuFichier for a fixed numeric key. Each lookup in this
        ' class uses its own key.
        fctNavigationGenerale.EmplacementDuFichier(CStr(504), Emplacement_Fichier)
        'Obtenir le chemin du fichier
        Dim Lecteur_Fichier As New StreamReader(Emplacement_Fichier)

        Try

            ' Peek returns -1 at the end of the stream, so the loop reads every line until a
            ' match.
            Do While Not Lecteur_Fichier.Peek = -1
                Ligne = Lecteur_Fichier.ReadLine()
                ' A line with no ";" makes Mid's length -1, which raises ArgumentException. The
                ' Catch logs it and the scan stops there.
                If Mid(Ligne, 1, InStr(Ligne, ";") - 1) = strong Then
                    rois_israel = Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        End Try

        ' Closing after the Try block means the reader is released whether or not the scan failed.
        Lecteur_Fichier.Close()
        frmMain.Infos2.Text = rois_israel.ToString

        '******** Obtenir Rois Israel par le strong ****************
    End Sub

    ''*********************************************************************************************
    '' Function Information_Calendrier : Call by initialisation
    '' Lignes qui contiennent ;"strong";
    '' Informations depuis table Calendrier (période;Est-ce un lieu ou un mois ;Longitude ;Latitude)
    ''*********************************************************************************************    
    'La fonction se fait par le strong dans le fichier du calendrier
    Public Sub Information_Calendrier(ByVal strong As String, ByRef calendrier As String)
        ' Unlike the kings lookup, the key may sit in any field, but it must have a semicolon on
        ' each side.
        Dim Emplacement_Fichier As String = ""
        Dim Ligne As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(506), Emplacement_Fichier)

        Dim Lecteur_Fichier As New StreamReader(Emplacement_Fichier)

        Try
            Do While Not Lecteur_Fichier.Peek = -1
                Ligne = Lecteur_Fichier.ReadLine()
                ' An empty strong matches the first line that contains ";;".
                If InStr(Ligne, ";" & strong & ";") Then
                    ' Drops the first field. The If below drops the second field and turns the
                    ' remaining semicolons into spaces. For strong "1234", "A;B;1234;C;D" gives
                    ' "1234 C D".
                    calendrier = Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        End Try

        Lecteur_Fichier.Close()

        If calendrier <> "" Then
            calendrier = Mid(calendrier, InStr(calendrier, ";") + 1, calendrier.Length)
            calendrier = VB.Replace(calendrier, ";", " ")
        End If

        frmMain.Infos2.Text = calendrier.ToString

    End Sub

    ''********************************************************************************************
    '' Function information_PoidsMesures : Call by initialisation
    ''********************************************************************************************    
    Public Sub Information_PoidsMesures(ByVal livre As String, ByVal strong As String, ByRef poidsmesures As String)

        Dim Emplacement_Fichier As String = ""
        Dim Ligne As String = ""
        ' The same two-field stripping as the calendar lookup is used, but the key carries a
        ' language letter.
        fctNavigationGenerale.EmplacementDuFichier(CStr(507), Emplacement_Fichier)

        Dim Lecteur_Fichier As New StreamReader(Emplacement_Fichier)
        ' ATouNT overwrites livre with the testament indicator. Only "NT" gives a G prefix, and
        ' every other result gives H, so strong "8255" outside the NT is searched as ";H8255;".
        ATouNT(livre, livre)

        If livre <> "NT" Then
            strong = "H" & strong
        Else
            strong = "G" & strong
        End If

        Try
            Do While Not Lecteur_Fichier.Peek = -1
                Ligne = Lecteur_Fichier.ReadLine()
                If InStr(Ligne, ";" & strong & ";") Then
                    Ligne = Mid(Ligne, InStr(Ligne, ";") + 1)
                    ' The second cut removes the second field. "x;y;H8255;z" becomes "H8255;z",
                    ' and then "H8255 z" below.
                    Ligne = Mid(Ligne, InStr(Ligne, ";") + 1)
                    poidsmesures = VB.Replace(Ligne, ";", " ")
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace & vbCrLf & ex.StackTrace)
        End Try

        Lecteur_Fichier.Close()

        frmMain.Infos2.Text = poidsmesures

    End Sub

    ''' <summary>
    ''' Closing the RTF window brings frmMain back and puts the cursor in its concordance box.
    ''' </summary>
    Private Sub frmRTF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmMain.Show()
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
    End Sub


    ''' <summary>
    ''' Every layout pass of this form moves focus to frmMain.txtConcordance.
    ''' </summary>
    Private Sub frmRTF_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        frmMain.txtConcordance.Focus()
    End Sub

    ''' <summary>
    ''' Looks up a note whose line starts with mot followed by ";" and shows everything after that
    ''' first semicolon in frmMsg.
    ''' </summary>
    Private Sub Afficher_NotesSHY(ByVal mot As String)
        Dim Emplacement_Fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(604), Emplacement_Fichier)

        Dim Buffer_Fichier As New StreamReader(Emplacement_Fichier)
        'afficher note selon le strong dans le fichier
        Dim Lecture As String = ""
        Dim v As String = ""

        Try
            Do While Not Buffer_Fichier.Peek = -1
                Lecture = Buffer_Fichier.ReadLine()
                ' This is a prefix match, so "12;" does not match mot "1", because the semicolon
                ' must follow immediately.
                If Microsoft.VisualBasic.Left(Lecture, mot.Length + 1) = mot & ";" Then
                    v = Mid$(Lecture, InStr(Lecture, ";") + 1, Lecture.Length)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmRTF.AfficherNotesSHY : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        Buffer_Fichier.Close()

        If v <> "" Then
            frmMsg.txtMsg.Text = v.ToString
            ' Queued keystrokes are processed once the modal frmMsg runs its message loop. They go
            ' to whichever control then has focus, moving the caret to the start.
            SendKeys.Send("{LEFT}")
            SendKeys.Send("{HOME}")
            ' Both answer buttons are hidden because the dialog only displays the note.
            frmMsg.btnNon.Visible = False
            frmMsg.btnOui.Visible = False
            frmMsg.Text = "Note " & mot.ToString
            frmMsg.Focus()

            frmMsg.ShowDialog()
        End If
    End Sub


    ''' <summary>
    ''' Finds a note for mot in two passes: first in the current chapter's line, then in any line of
    ''' the current book.
    ''' </summary>
    Private Sub Afficher_NotesBJC(ByVal mot As String)


        Dim Emplacement_Fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(942), Emplacement_Fichier)

        Dim Buffer_Fichier As New StreamReader(Emplacement_Fichier)
        'afficher note selon le strong dans le fichier
        Dim Lecture As String = ""
        Dim v As String = ""
        Dim mot_hébreu As String = ""
        Dim Num_Chapitre As String = ""
        Dim Num_Verset As String = ""
        Dim Livre As String = ""
        Dim Code_Livre As String = ""
        Dim Indic_A_Traiter As String

        'Reformater pour BJC
        fctNavigationGenerale.DeterminerPassage_FeuilleActive(mot_hébreu, Livre, Num_Chapitre, Num_Verset)
        ' DecodeAbrev turns the first passage value into the code placed before the book in the
        ' file's line keys.
        fctNavigationGenerale.DecodeAbrev(mot_hébreu, Code_Livre)

        ' With code "A", book "B" and chapter "3", the key is "A B:3 ". The trailing space keeps
        ' chapter 3 from matching "A B:30".
        Indic_A_Traiter = Code_Livre & " " & Livre & ":" & Num_Chapitre & " "
        Try
            Do While Not Buffer_Fichier.Peek = -1
                Lecture = Buffer_Fichier.ReadLine()

                If InStr(Lecture, Indic_A_Traiter) Then
                    ' The first line with the chapter key ends the first pass, whether or not it
                    ' holds a note for mot.
                    If InStr(Lecture, mot & "*<note") = 0 Then Exit Do
                    ' Extraction example: "...w*<note n=1>Texte.</note>" gives "Texte.</note>"
                    ' after the ">", and then "Texte". The length InStr-2 also drops the character
                    ' just before "</".
                    Lecture = Mid(Lecture, InStr(Lecture, mot & "*<note"))
                    Lecture = Mid(Lecture, InStr(Lecture, ">") + 1)
                    ' If "</" is missing, the length is negative and Mid throws. The Catch logs it
                    ' and v stays empty, so the second pass runs.
                    Lecture = Mid(Lecture, 1, InStr(Lecture, "</") - 2)
                    v = Lecture
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmRTF.AfficherNotesBFC : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        Buffer_Fichier.Close()

        'Gerer les notes pour BJC definies une fois pour tout le livre
        If v = "" Then
            ' A new reader is needed because the first pass has consumed the stream.
            Buffer_Fichier = New StreamReader(Emplacement_Fichier)
            ' Without the chapter, "A B:" matches lines of any chapter of the book. The first one
            ' that also holds mot's note marker wins.
            Indic_A_Traiter = Code_Livre & " " & Livre & ":"
            Try
                Do While Not Buffer_Fichier.Peek = -1
                    Lecture = Buffer_Fichier.ReadLine()

                    If InStr(Lecture, Indic_A_Traiter) <> 0 AndAlso InStr(Lecture, mot & "*<note") <> 0 Then
                        Lecture = Mid(Lecture, InStr(Lecture, mot & "*<note"))
                        Lecture = Mid(Lecture, InStr(Lecture, ">") + 1)
                        Lecture = Mid(Lecture, 1, InStr(Lecture, "</") - 2)
                        v = Lecture
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmRTF.AfficherNotesBJC : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Buffer_Fichier.Close()

        End If

        'Fin gerer les notes pour BJC definies une fois pour tout le livre

        If v <> "" Then

            frmMsg.txtMsg.Text = v.ToString
            frmMsg.btnNon.Visible = False
            frmMsg.btnOui.Visible = False
            frmMsg.Text = "Note " & mot.ToString
            ' Focus goes to the image and the text is deselected so that the note does not open
            ' highlighted.
            frmMsg.pctImage.Focus()
            frmMsg.txtMsg.DeselectAll()
            frmMsg.ShowDialog()
        End If

    End Sub

    'Gerer notes pour GBT 
    Private Sub Afficher_NotesGBT(ByVal mot As String)

        ' Looks up the current chapter's line by the same book and chapter key as the first BJC
        ' pass and shows it under a fixed title. The mot argument is not used in the search.
        Dim Emplacement_Fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(CStr(950), Emplacement_Fichier)

        Dim Buffer_Fichier As New StreamReader(Emplacement_Fichier)
        'afficher note selon le strong dans le fichier
        Dim Lecture As String = ""
        Dim v As String = ""
        Dim mot_hébreu As String = ""
        Dim Num_Chapitre As String = ""
        Dim Num_Verset As String = ""
        Dim Livre As String = ""
        Dim Code_Livre As String = ""
        Dim Indic_A_Traiter As String

        fctNavigationGenerale.DeterminerPassage_FeuilleActive(mot_hébreu, Livre, Num_Chapitre, Num_Verset)
        fctNavigationGenerale.DecodeAbrev(mot_hébreu, Code_Livre)

        Indic_A_Traiter = Code_Livre & " " & Livre & ":" & Num_Chapitre & " "
        Try
            Do While Not Buffer_Fichier.Peek = -1
                Lecture = Buffer_Fichier.ReadLine()

                If InStr(Lecture, Indic_A_Traiter) Then
                    ' Mid starts at position key.Length of the whole line, wherever the key was
                    ' found. For key "A B:3 " (6 characters) at the start of the line, "A B:3
                    ' note" gives " note".
                    v = Mid(Lecture, Indic_A_Traiter.Length)
                    Exit Do

                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmRTF.AfficherNotesGBT : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        Buffer_Fichier.Close()

        If v <> "" Then

            frmMsg.txtMsg.Text = v.ToString
            frmMsg.btnNon.Visible = False
            frmMsg.btnOui.Visible = False
            frmMsg.Text = "Grande Bible de Tours" 'Pour affichage en haut de la frmMsg
            frmMsg.pctImage.Focus()
            frmMsg.txtMsg.DeselectAll()
            frmMsg.ShowDialog()
        End If

    End Sub
    'Fin GBT

    Private Sub RTF_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTF.VisibleChanged
        ' Resizing or showing or hiding the RTF box always returns the cursor to frmMain's
        ' concordance box.
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
    End Sub

    Private Sub RTF_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTF.SizeChanged
        frmMain.Focus()
        frmMain.txtConcordance.Focus()
    End Sub


End Class
