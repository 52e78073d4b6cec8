Public Class frmBibliotheque
    Public Sub frmBibliotheque_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'initialisation de la bibliotheque parser en HTML
        InitialiserLaBibliotheque()
    End Sub

    ''' <summary>
    ''' The timer ticks every 1 ms and polls the browser address, because the link clicks themselves
    ''' raise no handler here.
    ''' </summary>
    Private Sub timer_Tick(sender As Object, e As System.EventArgs) Handles timer.Tick
        Dim strPath As String     'recupération adresse via menu contextuel.
        If IsNothing(ctlWeb.Url) = False Then
            strPath = ctlWeb.Url.ToString
            ' Links on the library page carry "#*BIBLI_" before the book, so "#*" in the current
            ' address means one of them was clicked.
            If InStr(strPath, "#*") <> 0 Then
                '06-05-12
                'si #* on vérifie que le fichier existe tjours 
                'on retourne dans la bibliotheque
                MenuContextuel_frmBibliotheque(strPath)
            End If
        End If
    End Sub

    Private Sub MenuContextuel_frmBibliotheque(ByVal tt As String)
        Try
            If IsNothing(ctlWeb.Url) = True Then
                Exit Sub
            End If

            'adresse web en cours, pour retrouver les autres items..
            Dim strPath As String = ctlWeb.Url.ToString

            If InStr(strPath, "#") = 0 Then
                Exit Sub
            End If
            'récup de l'adresse sans le topic en cours. 
            Dim sPathWEBBase As String = Mid(strPath, InStr(strPath, "#") + 2, strPath.Length)
            Dim sPath As String = ""
            If InStr(sPathWEBBase, "BIBLI_") <> 0 Then
                ' The timer is stopped here so the book opens only once; ctlWeb_Navigated turns
                ' it on again once the next navigation is done.
                timer.Enabled = False
                ' Only the text up to the first "_" is cut, so "BIBLI_Livre.pdf" becomes
                ' "Livre.pdf" and any later "_" in the name is kept.
                sPathWEBBase = Mid(sPathWEBBase, InStr(sPathWEBBase, "_") + 1, sPathWEBBase.Length)
                '06/05/2012
                'on n'enregistre plus l'ID mais le path du livre qui change 
                'à chaque nouvelle version de la bibliotheque.
                sPathWEBBase = sPathWEBBase
                ' The personal library is searched first, and the base library only when that
                ' gives no path.
                frmWeb.EmplacementBibliothequePerso(sPathWEBBase, sPath)
                If sPath = "" Then
                    frmWeb.EmplacementBibliotheque(sPathWEBBase, sPath)
                End If
                sPath = sPath
                '06/05/2012
                If sPath.Contains("http") = False Then
                    'fichier qui n'existe plus
                    If IO.File.Exists(sPath) = False Then
                        MessageBox.Show("Votre Bibliothèque ne contient pas ce fichier : " & vbCrLf & sPath, "Bibliothèque", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
                'on lance le livre dans le logiciel par defaut
                'car on le revoit dans le menu contextuel dela TreeView.
                Process.Start(sPath)
            End If
        Catch ex As Exception
            BP_Log("frmBibliotheque_Timer.Tick : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Polling pauses while a navigation is under way; each completed navigation, including
    ''' reloading the generated page, restarts polling for a clicked link.
    ''' </summary>
    Private Sub ctlWeb_Navigating(sender As Object, e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        timer.Enabled = False
    End Sub

    Private Sub ctlWeb_Navigated(sender As Object, e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles ctlWeb.Navigated
        timer.Enabled = True
    End Sub

    ''' <summary>
    ''' Toggling the filter rebuilds the full list and drops any current search result.
    ''' </summary>
    Private Sub chkOption_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkOption.CheckedChanged
        'reinitialisation de la bibliotheque
        frmBibliotheque_Load(sender, e)
    End Sub

    Private Sub txtMot_TextChanged(sender As Object, e As System.EventArgs) Handles txtMot.TextChanged
        Dim MotSaisie As String = txtMot.Text
        ' Search runs when the typed text ends with a space, so each completed word starts it. The
        ' trailing space is trimmed in Lancer_Bibli.
        If Strings.Right(MotSaisie, 1) = " " Then Lancer_Bibli(MotSaisie)
    End Sub

#Region "LANCEMENT_DU_MOT"

    Private Sub Lancer_Bibli(ByVal mot As String)
        'lancement de la recherche dans la bibliothèque.
        Dim filePath As String = ""
        Dim strContenu As String = ""
        Dim strID As String = ""
        Dim objReader As System.IO.StreamReader
        fctNavigationGenerale.EmplacementDuFichier(169, filePath)
        ' The reader is opened before the Try, so a failure to open it escapes this method instead
        ' of going to BP_Log.
        objReader = New System.IO.StreamReader(filePath)
        Dim nbdoc As Integer = 0
        Dim strPR As String = ""
        Dim LINK1 As String = ""
        Dim LINKPATH As String = ""
        'on nettoie le mot recherché
        mot = Trim(mot)
        Dim image As String = ""
        fctNavigationGenerale.EmplacementDuFichier(383, image)

        'on cherche dans le fichier principale de la bibliotheque 
        Try
            Do While objReader.Peek() <> -1
                strContenu = objReader.ReadLine()
                ' The list file holds pairs of lines: a title, then its path or link. A line that
                ' contains "\" or "http" is a path, not a title. The match ignores case.
                If strContenu.ToLower.Contains(mot.ToLower) And Not strContenu.Contains("\") And Not strContenu.Contains("http") Then
                    strID = objReader.ReadLine   '0
                    'conversion à la volée pour les anciennes versions
                    If InStr(strID, "http") = 0 Then
                        Try
                            ' This keeps the file name after the last "\". For example,
                            ' "C:\Biblio\Livre.pdf" gives "Livre.pdf".
                            strID = StrReverse(strID)
                            strID = Mid(strID, 1, InStr(strID, "\") - 1)
                            strID = StrReverse(strID)
                        Catch
                            strID = StrReverse(strID)
                        End Try
                    End If
                    ' With the option checked, local books missing on disk are skipped before
                    ' being counted. Web links are always listed.
                    If chkOption.CheckState = CheckState.Checked Then
                        If strID.Contains("http") = False Then
                            frmWeb.EmplacementBibliotheque(strID, LINKPATH)
                            If IO.File.Exists(LINKPATH) = False Then Continue Do
                        End If
                    End If
                    ' Only the typed case and the capitalized form are bolded. For "grâce", both
                    ' "grâce" and "Grâce" are bolded, but "GRÂCE" matches the search and stays
                    ' plain.
                    strContenu = Replace(strContenu, mot, "<b>" & mot & "</b>")
                    strContenu = Replace(strContenu, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower, "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower & "</b>")
                    strPR = "<br><br><img src = '" & image & "' /> <a href = '#*BIBLI_" & strID & "'>" & strContenu & "</a>"
                    LINK1 = LINK1 & vbNewLine & strPR
                    nbdoc = nbdoc + 1
                End If
            Loop
            objReader.Close()
            'on cherche dans le fichier des ouvrages perso lancé par l'utilisateur via le bouton +
            Try
                fctNavigationGenerale.EmplacementDuFichier(923, filePath)
                If IO.File.Exists(filePath) = True Then
                    objReader = New System.IO.StreamReader(filePath)
                Else
                    'ce fichier n'existe pas : aucun ouvrage perso.
                    GoTo 1
                End If
                Do While objReader.Peek() <> -1
                    strContenu = objReader.ReadLine()
                    If strContenu.ToLower.Contains(mot.ToLower) And Not strContenu.Contains("\") And Not strContenu.Contains("http") Then
                        strID = objReader.ReadLine   '0
                        'conversion à la volée pour les anciennes versions
                        If InStr(strID, "http") = 0 Then
                            Try
                                strID = StrReverse(strID.Replace("/", "\"))
                                strID = Mid(strID, 1, InStr(strID, "\") - 1)
                                strID = StrReverse(strID)
                            Catch
                                strID = StrReverse(strID)
                            End Try
                        End If
                        If chkOption.CheckState = CheckState.Checked Then
                            If strID.Contains("http") = False Then
                                LINKPATH = ""
                                frmWeb.EmplacementBibliothequePerso(strID, LINKPATH)
                                If LINKPATH = "" Then frmWeb.EmplacementBibliotheque(strID, LINKPATH)
                                If IO.File.Exists(LINKPATH) = False Then Continue Do
                            End If
                        End If
                        strContenu = Replace(strContenu, mot, "<b>" & mot & "</b>")
                        strContenu = Replace(strContenu, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower, "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower & "</b>")
                        strPR = "<br><br><img src = '" & image & "' /> <a href = '#*BIBLI_" & strID & "'>" & strContenu & "</a>"
                        LINK1 = LINK1 & vbNewLine & strPR
                        nbdoc = nbdoc + 1
                    End If
                Loop
            Catch
            End Try
            objReader.Close()
1:
            ' Every entry starts with a newline and "<br><br>". Cutting through the first ">"
            ' leaves a single "<br>" before the first result.
            If LINK1 <> "" Then LINK1 = Mid(LINK1, InStr(LINK1, ">") + 1)
            ' nbdoc counts only the entries that were listed, after the availability filter.
            LINK1 = "<b>" & nbdoc.ToString & "</b> ouvrages dans la Bibliothèque : <br>" & LINK1
            ''pour la bibliothèque de base on utilise des icones grisées de par défaut
            Dim STYLES As String = "<font face = 'Gentium' size = '3'>" & "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            fctNavigationGenerale.EmplacementDuFichier(922, filePath)
            ' The page is written to disk and then loaded. This navigation re-enables the timer.
            fctNavigationGenerale.EnregistreCeDocument(STYLES & LINK1, filePath)
            ctlWeb.Navigate(filePath)
        Catch ex As Exception
            BP_Log("frmBibliotheque_Lancer_Bibli : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    Private Sub btnGo_Click(sender As System.Object, e As System.EventArgs) Handles btnGo.Click
        Lancer_Bibli(Trim(txtMot.Text))
    End Sub

    Private Sub txtMot_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtMot.KeyUp
        If e.KeyCode = Keys.Enter Then Lancer_Bibli(Trim(txtMot.Text))
    End Sub

#End Region
    Private Sub btnNew_Click(sender As System.Object, e As System.EventArgs) Handles btnNew.Click
        frmBibliAjout.ShowDialog()
    End Sub


#Region "INITIALISATION_DE_LA_BIBLIOTHEQUE"

    Public Sub InitialiserLaBibliotheque()
        'nouvelle bibliotheque parser : on refait 
        Dim InfoBulleBibliotheque As New ToolTip
        InfoBulleBibliotheque.SetToolTip(btnGo, "Lancer la recherche")
        InfoBulleBibliotheque.SetToolTip(btnNew, "Ajouter un livre")

        'on commence par le fichier système qui contient une liste d'ouvrage de base
        Dim filePath As String = ""
        Dim strContenu As String = ""
        Dim strID As String = ""
        Dim objReader As System.IO.StreamReader
        fctNavigationGenerale.EmplacementDuFichier(169, filePath)
        objReader = New System.IO.StreamReader(filePath)
        Dim nbdoc As Integer = 0 'pour compter les doc dans la bibliotheque
        Dim strPR As String = ""
        Dim LINK1 As String = ""
        Dim LINKPATH As String = ""
        Try
            Do While objReader.Peek() <> -1
                strContenu = objReader.ReadLine()
1:              If strContenu = "" Or strContenu = Nothing Then strContenu = objReader.ReadLine
2:              If strContenu = "" Or strContenu = Nothing Then strContenu = objReader.ReadLine
3:              If strContenu = "" Or strContenu = Nothing Then strContenu = objReader.ReadLine
                '07/05/12
                'on vérifie si on a 3 lignes vides d'affilée
                'et on en retire une. (ca arrive...)
                strContenu = Replace(strContenu, vbLf, "")

                ' Lines starting with "\" or containing "http" are path lines, not titles.
                If Mid(strContenu, 1, 1) <> "\" And InStr(strContenu, "http") = 0 Then
                    '22-06-12
                    'prise en compte des sauts de ligne supplementaires AVEC les versets
                    If strContenu <> "" Then
                        ' The line after a title is its path or web link.
                        strID = objReader.ReadLine   '0
                        'conversion à la volée pour les anciennes bilbiothèques.
                        If InStr(strID, "http") = 0 Then
                            Try
                                strID = StrReverse(strID)
                                strID = Mid(strID, 1, InStr(strID, "\") - 1)
                                strID = StrReverse(strID)
                            Catch
                                strID = StrReverse(strID)
                            End Try
                        End If
                        If chkOption.CheckState = CheckState.Checked Then
                            If strID.Contains("http") = False Then
                                frmWeb.EmplacementBibliotheque(strID, LINKPATH)
                                ' Continue Do also skips the nbdoc increment, so hidden books are
                                ' not counted.
                                If IO.File.Exists(LINKPATH) = False Then Continue Do
                            End If
                        End If
                        strPR = "<br><a href = '#*BIBLI_" & strID & "'>" & strContenu & "</a>"
                        LINK1 = LINK1 & vbNewLine & strPR
                        nbdoc = nbdoc + 1
                    End If
                End If
            Loop
        Catch ex As Exception
        End Try
        objReader.Close()

        'on complete avec le nouveau fichier : Livres de la newbibli et items perso de la new bibli.
        Try
            ' This is the same personal list file that Lancer_Bibli reads second.
            fctNavigationGenerale.EmplacementDuFichier(923, filePath)
            If IO.File.Exists(filePath) = True Then
                objReader = New System.IO.StreamReader(filePath)
            Else
                'ce fichier n'existe pas : aucun ouvrage perso.
                GoTo 0
            End If
            Do While objReader.Peek() <> -1
                strContenu = objReader.ReadLine()
                strContenu = Replace(strContenu, vbLf, "")

                If Mid(strContenu, 1, 1) <> "\" And InStr(strContenu, "http") = 0 Then
                    '22-06-12
                    'prise en compte des sauts de ligne supplementaires AVEC les versets
                    If strContenu <> "" Then
                        strID = objReader.ReadLine   '0
                        'conversion à la volée pour les anciennes bilbiothèques.
                        If InStr(strID, "http") = 0 Then
                            Try
                                strID = StrReverse(strID.Replace("/", "\"))
                                strID = Mid(strID, 1, InStr(strID, "\") - 1)
                                strID = StrReverse(strID)
                            Catch
                                strID = StrReverse(strID)
                            End Try
                        End If
                        If chkOption.CheckState = CheckState.Checked Then
                            If strID.Contains("http") = False Then
                                LINKPATH = ""
                                frmWeb.EmplacementBibliothequePerso(strID, LINKPATH)
                                If LINKPATH = "" Then frmWeb.EmplacementBibliotheque(strID, LINKPATH)
                                If IO.File.Exists(LINKPATH) = False Then Continue Do
                            End If
                        End If
                        strPR = "<br><a href = '#*BIBLI_" & strID & "'>" & strContenu & "</a>"
                        LINK1 = LINK1 & vbNewLine & strPR
                        nbdoc = nbdoc + 1
                    End If
                End If
            Loop
            objReader.Close()
            'eviter les erreurs si le fichier bibliothèque perso non créer 
0:          LINK1 = "<b>" & nbdoc.ToString & "</b> ouvrages dans la Bibliothèque : <br>" & LINK1
            'pour la bibliothèque de base on utilise des icones grisées de par défaut
            Dim STYLES As String = "<font face = 'Gentium' size = '3'>" & "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
            ' The full list and the search results share this output page, so each one replaces
            ' the other.
            fctNavigationGenerale.EmplacementDuFichier(922, filePath)
            fctNavigationGenerale.EnregistreCeDocument(STYLES & LINK1, filePath)
            ctlWeb.Navigate(filePath)


        Catch ex As Exception
            BP_Log("frmBibliotheque_Load : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
#End Region

End Class
