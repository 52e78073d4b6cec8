Option Compare Text
Imports System.IO

''' <summary>
''' Concordances lancées depuis le menu contextuel de frmRTF (Trouver lemme / forme, Dérivés,
''' Famille) et depuis les liens des pages de frmWeb. Chaque résultat est écrit dans le fichier 3
''' puis affiché dans un nouveau frmWeb, comme les concordances de fctAnalyseMorphologique.
''' </summary>
Module fctConcordances

    'Abréviations des livres du NT, telles que ATouNT les donne
    Private Const LivresNT As String = " Mat Mar Luk Joh Act Rom 1Co 2Co Gal Eph Phi Col 1Th 2Th 1Ti 2Ti Tit Phm Heb Jam 1Pe 2Pe 1Jo 2Jo 3Jo Jud Rev "

    Private Const Css As String = "<style>A:link {text-decoration:none; color:black} A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & vbCrLf

#Region "Concordance des formes (BGR, LXX, NA27, APF, JOS...)"

    ''' <summary>
    ''' Cherche les versets du module de la version qui contiennent au moins une des formes
    ''' (séparées par des espaces), mot entier. nbre_resultats et lst_passages reçoivent le nombre
    ''' de versets et leurs références ; afficher ouvre la page dans un nouveau frmWeb.
    ''' </summary>
    Public Sub Concordance_BGR_Formes(ByVal version As String, ByVal formes As String, ByRef nbre_resultats As Integer, ByRef lst_passages As String, ByVal afficher As Boolean)

        formes = Trim(Replace(formes, "  ", " "))
        'rien à chercher
        If formes = "" Then Exit Sub

        Dim nomcomplet As String = "", droiteagauche As Boolean = False, betacode As Boolean = False
        Dim canon As String = "", police As String = "", langue As String = "", chemin As String = ""
        Infos_Versions(version, nomcomplet, droiteagauche, betacode, canon, police, langue, chemin)
        chemin = My.Application.Info.DirectoryPath & chemin

        If afficher Then frmMain.Info.Text = "Recherche des formes '" & formes & "' dans " & version & "..." : frmMain.Refresh()

        Dim tabl_formes() As String = formes.Split(" "c)
        Dim rep As String = "", ligne As String = "", ref As String = "", texte As String = "", texte_cherche As String = ""
        Dim ListeBook As String = "", Datas As String = "", NumDeLivre As String = "", NumDeVerset As Integer = 0, Clrtf As String = ""
        Dim NombreOccurrences As Integer = 0, trouve As Boolean = False

        Try
            Dim sr As New StreamReader(chemin)
            While sr.Peek <> -1
                ligne = sr.ReadLine
                ' La référence va jusqu'au premier espace après le ":" : "Mat 1:1 texte" donne "Mat 1:1".
                If InStr(ligne, ":") = 0 Then Continue While
                ref = Trim(Mid(ligne, 1, InStr(InStr(ligne, ":") + 1, ligne & " ", " ")))
                texte = Trim(Mid(ligne, ref.Length + 1))
                texte_cherche = " " & texte & " "
                texte_cherche = Replace(texte_cherche, "·", " ") : texte_cherche = Replace(texte_cherche, ",", " ")
                texte_cherche = Replace(texte_cherche, ".", " ") : texte_cherche = Replace(texte_cherche, ";", " ")
                texte_cherche = Replace(texte_cherche, ":", " ")
                trouve = False
                For Each forme As String In tabl_formes
                    If forme <> "" AndAlso InStr(texte_cherche, " " & forme & " ") <> 0 Then
                        trouve = True
                        NombreOccurrences = NombreOccurrences + 1
                        texte_cherche = Replace(texte_cherche, " " & forme & " ", " §" & forme & "% ")
                    End If
                Next
                If trouve Then
                    nbre_resultats = nbre_resultats + 1
                    lst_passages = lst_passages & ", " & ref
                    rep = rep & vbCrLf & "<br><b><a href = '#*VERSION(" & version & ") " & ref & "'>" & ref & "</a></b> " & Trim(texte_cherche)
                    Call frmRTF.IncrementationStats(ligne, Datas, NumDeLivre, NumDeVerset, ListeBook)
                    Call frmRTF.ConstitutionListeVersetsTrouves(ligne, Datas, NumDeLivre, Clrtf)
                End If
            End While
            sr.Close()
        Catch ex As Exception
            BP_Log("fctConcordances_Concordance_BGR_Formes : " & ex.Message & ex.StackTrace)
        End Try

        If lst_passages <> "" Then lst_passages = Mid(lst_passages, 3)
        If afficher = False Then Exit Sub

        If rep = "" Then
            frmMain.Info.Text = ""
            MessageBox.Show("Pas de résultats pour : " & formes & " (" & version & ").", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        rep = Replace(rep, "§", "<b><font color = 'red'>")
        rep = Replace(rep, "%", "</font></b>")
        AfficherConcordance("<font face = 'Gentium' size = '4'>" & Css & rep, NombreOccurrences.ToString & " résultats dans " & nbre_resultats.ToString & " versets pour " & formes & " dans " & version, ListeBook, Clrtf, nbre_resultats)
        frmMain.txtConcordance.Text = formes

    End Sub

    ''' <summary>
    ''' Trouver > Forme : les formes accentuées telles qu'elles sont écrites dans le texte (NT, LXX).
    ''' </summary>
    Public Sub TrouverFormesAccentuees_NT_LXX(ByVal version As String, ByVal mots() As String)
        Dim nbre As Integer = 0
        Dim lst_passages As String = ""
        Concordance_BGR_Formes(version, Join(mots, " "), nbre, lst_passages, True)
    End Sub

#End Region

#Region "Concordance des lemmes grecs par parties du mot (dérivés)"

    ''' <summary>
    ''' Cherche dans le corpus grec lemmatisé (préférence 11) les versets dont un lemme contient
    ''' l'un des mots donnés (InStr, OU). resultat reçoit une ligne par verset, chacune précédée de
    ''' vbCrLf ; les formes trouvées y sont entre § et %.
    ''' </summary>
    Public Sub Concordance_NTGrec_InStr_OU(ByVal mots As String, ByRef resultat As String)

        Dim EmplacDuFichier As String = "", LectureDesPreferencesNTG As String = "", NumDInstance As String = "44", version As String = "NA27"
        Call frmMain.LectureDesPreferences(11, LectureDesPreferencesNTG)
        Select Case LectureDesPreferencesNTG
            Case "Préférer LXX" : NumDInstance = "42" : version = "LXX"
            Case "Préférer BGR" : NumDInstance = "106" : version = "BGR"
            Case "Préférer SBL" : NumDInstance = "44" : version = "SBL"
        End Select
        Call EmplacementDuFichier(NumDInstance, EmplacDuFichier)

        Dim tabl_mots() As String = Trim(mots).Split(" "c)
        Dim ligne As String = "", ref As String = "", forme As String = "", lemme As String = "", forme_uni As String = ""
        Dim ligne_html As String = "", trouve As Boolean = False

        frmMain.Info.Text = "Recherche des dérivés en cours..." : frmMain.Refresh()

        Try
            Dim sr As New StreamReader(EmplacDuFichier)
            While sr.Peek <> -1
                ligne = sr.ReadLine
                If InStr(ligne, ":") = 0 Then Continue While
                ref = Trim(Mid(ligne, 1, InStr(InStr(ligne, ":") + 1, ligne & " ", " ")))
                ' Après la référence, les mots vont par paires : forme, puis lemme@analyse.
                Dim paires() As String = Trim(Mid(ligne, ref.Length + 1)).Split(" "c)
                ligne_html = "" : trouve = False
                For k As Integer = 0 To UBound(paires) - 1 Step 2
                    forme = paires(k)
                    lemme = paires(k + 1)
                    If InStr(lemme, "@") <> 0 Then lemme = Mid(lemme, 1, InStr(lemme, "@") - 1)
                    fctNavigationGenerale.BetaVersUnicodeGrec(forme, forme_uni)
                    Dim lemme_trouve As Boolean = False
                    For Each mot As String In tabl_mots
                        If mot <> "" AndAlso InStr(lemme, mot) <> 0 Then lemme_trouve = True : Exit For
                    Next
                    If lemme_trouve Then
                        trouve = True
                        ligne_html = ligne_html & " §" & forme_uni & "%"
                    Else
                        ligne_html = ligne_html & " " & forme_uni
                    End If
                Next
                If trouve Then
                    resultat = resultat & vbCrLf & "<b><a href = '#*" & version & "_" & ref & "'>" & ref & "</a></b>" & ligne_html
                End If
            End While
            sr.Close()
        Catch ex As Exception
            BP_Log("fctConcordances_Concordance_NTGrec_InStr_OU : " & ex.Message & ex.StackTrace)
        End Try

        frmMain.Info.Text = "" : frmMain.Refresh()

    End Sub

#End Region

#Region "Concordances par numéros Strong"

    ''' <summary>
    ''' Versets de la BHS étiquetée (fichier 51, étiquettes &lt;04480&gt;) qui contiennent au moins un
    ''' des numéros Strong hébreux donnés. resultat reçoit la page ; afficher l'ouvre dans un frmWeb.
    ''' </summary>
    Public Sub Concordance_Lemmatique_Strong_BHS_OU(ByVal strongs As String, ByVal afficher As Boolean, ByRef resultat As String)

        Dim EmplacDuFichier As String = ""
        Call EmplacementDuFichier("51", EmplacDuFichier)

        Dim tabl_strongs() As String = Trim(Replace(strongs, "H", "")).Split(" "c)
        Dim ligne As String = "", ref As String = "", texte As String = "", rep As String = "", etiquette As String = ""
        Dim ListeBook As String = "", Datas As String = "", NumDeLivre As String = "", NumDeVerset As Integer = 0, Clrtf As String = ""
        Dim NombreOccurrences As Integer = 0, CompteurDeVersets As Integer = 0, trouve As Boolean = False

        If afficher Then frmMain.Info.Text = "Recherche lemmatique (Strong " & strongs & ") en cours..." : frmMain.Refresh()

        Try
            Dim sr As New StreamReader(EmplacDuFichier)
            While sr.Peek <> -1
                ligne = sr.ReadLine
                If InStr(ligne, ":") = 0 Then Continue While
                ref = Trim(Mid(ligne, 1, InStr(InStr(ligne, ":") + 1, ligne & " ", " ")))
                texte = Trim(Mid(ligne, ref.Length + 1))
                trouve = False
                For Each strong As String In tabl_strongs
                    If strong = "" OrElse Val(strong) = 0 Then Continue For
                    ' Les étiquettes du fichier ont cinq chiffres : 430 s'écrit <00430>.
                    etiquette = "<" & Format(CInt(Val(strong)), "00000") & ">"
                    If InStr(texte, etiquette) <> 0 Then
                        trouve = True
                        NombreOccurrences = NombreOccurrences + 1
                        texte = Replace(texte, etiquette, "§H" & CInt(Val(strong)).ToString & "%")
                    End If
                Next
                If trouve Then
                    'les autres étiquettes ne sont pas affichées
                    texte = System.Text.RegularExpressions.Regex.Replace(texte, "<\d+>", "")
                    rep = rep & vbCrLf & "<br><b><a href = '#*VERSION(BHS) " & ref & "'>" & ref & "</a></b> " & Trim(texte)
                    CompteurDeVersets = CompteurDeVersets + 1
                    Call frmRTF.IncrementationStats(ligne, Datas, NumDeLivre, NumDeVerset, ListeBook)
                    Call frmRTF.ConstitutionListeVersetsTrouves(ligne, Datas, NumDeLivre, Clrtf)
                End If
            End While
            sr.Close()
        Catch ex As Exception
            BP_Log("fctConcordances_Concordance_Lemmatique_Strong_BHS_OU : " & ex.Message & ex.StackTrace)
        End Try

        rep = Replace(rep, "§", " <sup><b><font color = 'red'>")
        rep = Replace(rep, "%", "</font></b></sup> ")
        resultat = rep

        If afficher = False Then Exit Sub

        If rep = "" Then
            frmMain.Info.Text = ""
            MessageBox.Show("Pas de résultats pour le(s) Strong : " & strongs & " (BHS).", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        AfficherConcordance("<font face = 'SBL Hebrew' size = '5'>" & Css & rep, NombreOccurrences.ToString & " résultats dans " & CompteurDeVersets.ToString & " versets pour H" & Trim(strongs) & " dans BHS", ListeBook, Clrtf, CompteurDeVersets)

    End Sub

    ''' <summary>
    ''' Trouver > Lemme dans une version française : versets du texte français à numéros Strong
    ''' (fichier 100, étiquettes &lt;4428&gt;) du testament etendue ("AT" ou "NT"). formes_trouvees
    ''' reçoit les mots français qui portent ce Strong.
    ''' </summary>
    Public Sub Concordance_Lemmatique_FR_Strong(ByVal strong As String, ByRef formes_trouvees As String, ByVal etendue As String)

        Dim rep As String = "", CompteurDeVersets As Integer = 0, Clrtf As String = ""
        frmMain.Info.Text = "Recherche du Strong " & strong & " en cours..." : frmMain.Refresh()

        LireVersetsStrong_Francais(strong, etendue, rep, CompteurDeVersets, formes_trouvees, Clrtf)

        If rep = "" Then
            frmMain.Info.Text = ""
            MessageBox.Show("Pas de résultats pour le Strong : " & strong & " (" & etendue & ").", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim AouN As String = "G"
        If etendue = "AT" Then AouN = "H"
        AfficherConcordance("<font face = 'Gentium' size = '4'>" & Css & rep, CompteurDeVersets.ToString & " versets pour " & AouN & strong & " (" & formes_trouvees & ") dans " & frmMain.txtVersion.Text, "", Clrtf, CompteurDeVersets)
        frmMain.txtConcordance.Text = formes_trouvees

    End Sub

    ''' <summary>
    ''' Tâche de fond de Famille (domaine sémantique) : versets du NT qui contiennent au moins un
    ''' des Strong grecs donnés. Tourne hors du fil de l'interface : aucun contrôle n'est touché ici.
    ''' La page va dans le fichier 3 et le décompte ("N résultats ...") dans tools\tmp\tmp.txt,
    ''' que TacheDeFond_CS_RunWorkerCompleted relit.
    ''' </summary>
    Public Sub Concordance_Strong_NT_OU(ByVal strongs As String, ByVal decrire_resultat As Boolean, ByRef resultat As String)

        Dim rep As String = "", CompteurDeVersets As Integer = 0, formes As String = "", Clrtf As String = ""
        Dim EmplacDuFichier As String = ""

        Try
            For Each strong As String In Trim(strongs).Split(" "c)
                If strong <> "" Then LireVersetsStrong_Francais(strong, "NT", rep, CompteurDeVersets, formes, Clrtf)
            Next

            If decrire_resultat Then
                rep = "<b>" & CompteurDeVersets.ToString & " versets</b> pour les Strong " & Trim(strongs) & " : " & formes & "<br><hr>" & rep
            End If
            resultat = "<font face = 'Gentium' size = '4'>" & Css & rep

            Call EmplacementDuFichier(3, EmplacDuFichier)
            Call EnregistreCeDocument(resultat, EmplacDuFichier)
            Call EmplacementDuFichier("71", EmplacDuFichier)
            Call EnregistreCeDocument(Mid(Clrtf, 3), EmplacDuFichier)
            Call EnregistreCeDocument(CompteurDeVersets.ToString & " résultats pour G" & Replace(Trim(strongs), " ", ", G") & " dans le NT", My.Application.Info.DirectoryPath & "\tools\tmp\tmp.txt")
        Catch ex As Exception
            BP_Log("fctConcordances_Concordance_Strong_NT_OU : " & ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Ajoute à rep les versets du fichier 100 du testament etendue qui portent l'étiquette du
    ''' Strong, le mot étiqueté entre balises rouges. Un verset déjà dans rep n'est pas repris.
    ''' </summary>
    Private Sub LireVersetsStrong_Francais(ByVal strong As String, ByVal etendue As String, ByRef rep As String, ByRef CompteurDeVersets As Integer, ByRef formes As String, ByRef Clrtf As String)

        Dim EmplacDuFichier As String = ""
        Call EmplacementDuFichier(100, EmplacDuFichier)
        strong = Trim(strong)
        If strong = "" Then Exit Sub
        Dim etiquette As String = "<" & strong & ">"
        Dim ligne As String = "", ref As String = "", texte As String = "", abrev As String = "", mot As String = ""

        Try
            Dim sr As New StreamReader(EmplacDuFichier)
            While sr.Peek <> -1
                ligne = sr.ReadLine
                If InStr(ligne, etiquette) = 0 OrElse InStr(ligne, ":") = 0 Then Continue While
                abrev = Mid(ligne, 1, InStr(ligne & " ", " ") - 1)
                ' Le testament se lit sur l'abréviation du livre.
                If (InStr(LivresNT, " " & abrev & " ") <> 0) <> (etendue = "NT") Then Continue While
                ref = Trim(Mid(ligne, 1, InStr(InStr(ligne, ":") + 1, ligne & " ", " ")))
                If InStr(rep, "'>" & ref & "</a>") <> 0 Then Continue While
                texte = Trim(Mid(ligne, ref.Length + 1))
                ' Le mot étiqueté est celui qui précède l'étiquette : "le roi <4428>" donne "roi".
                mot = Trim(Mid(texte, 1, InStr(texte, etiquette) - 1))
                mot = System.Text.RegularExpressions.Regex.Replace(mot, "<\d+>", "")
                mot = Trim(mot)
                If InStr(mot, " ") <> 0 Then mot = Mid(mot, InStrRev(mot, " ") + 1)
                If InStr(mot, "'") <> 0 Then mot = Mid(mot, InStr(mot, "'") + 1)
                mot = Replace(Replace(mot, ",", ""), ".", "")
                If mot <> "" Then
                    If InStr(" " & formes & " ", " " & mot & " ") = 0 Then formes = Trim(formes & " " & mot)
                    texte = Replace(texte, mot & " " & etiquette, "<b><font color = 'red'>" & mot & "</font></b>")
                End If
                texte = System.Text.RegularExpressions.Regex.Replace(texte, "<\d+>", "")
                rep = rep & vbCrLf & "<br><b><a href = '#*LSG_" & ref & "'>" & ref & "</a></b> " & Trim(texte)
                Clrtf = Clrtf & ", " & ref
                CompteurDeVersets = CompteurDeVersets + 1
            End While
            sr.Close()
        Catch ex As Exception
            BP_Log("fctConcordances_LireVersetsStrong_Francais : " & ex.Message & ex.StackTrace)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Écrit la page dans le fichier 3 et l'ouvre dans un nouveau frmWeb, puis, comme
    ''' Concordance_Lemmatique_NTG, les statistiques par livre (fichier 58), la liste des références
    ''' (fichier 71 et Presse-Papier) et les boutons de frmMain.
    ''' </summary>
    Private Sub AfficherConcordance(ByVal page As String, ByVal titre As String, ByVal ListeBook As String, ByVal Clrtf As String, ByVal CompteurDeVersets As Integer)

        Dim EmplacDuFichier As String = ""
        Dim fen As New frmWeb()
        fen.MdiParent = frmMain
        Try
            fen.Icon = New Icon(My.Application.Info.DirectoryPath & "\tools\pics\searchp.ico")
        Catch ex As Exception
            BP_Log("fctConcordances_AfficherConcordance : " & ex.Message)
        End Try

        Call EmplacementDuFichier(3, EmplacDuFichier)
        Call EnregistreCeDocument(page, EmplacDuFichier)
        fen.ctlWeb.Navigate(EmplacDuFichier)
        fen.Text = titre
        fen.Show()
        frmMain.LayoutMdi(MdiLayout.TileVertical)

        If ListeBook <> "" Then
            Call EmplacementDuFichier("58", EmplacDuFichier)
            Call EnregistreCeDocument(ListeBook & vbCrLf & "Toto,0", EmplacDuFichier)
            Call frmRTF.TraitementStats(EmplacDuFichier)
        End If

        ' Retire le ", " de tête de la liste des références.
        Clrtf = Mid(Clrtf, InStr(Clrtf, " ") + 1)
        Call EmplacementDuFichier("71", EmplacDuFichier)
        Call EnregistreCeDocument(Clrtf, EmplacDuFichier)
        If Clrtf <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            Clipboard.Clear()
            Clipboard.SetText(Clrtf)
            frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbCrLf & "La liste des " & CompteurDeVersets.ToString & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
        End If

        If CompteurDeVersets > 0 Then
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = titre
        End If
        frmMain.Info.Text = "Recherche terminée." : frmMain.Refresh()

    End Sub

End Module
