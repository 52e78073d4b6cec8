Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "--RÉCUPÉRATION DES INFORMATIONS DES TEXTES ANCIENS--"

    Public Sub Decode_Accents_WTM(ByVal code As String, ByRef accent As String)
        ' Objectif : décoder les accents hébreux du texte source (codes WTM).

        Dim tempoinfo As String = ""
        Dim CodeEntree As String = code

        ' Décodage des accents du WTM.
        Select Case cboLivres.Text
            Case "Proverbes", "Psaumes", "Job"
                ' Accents de Proverbes, Psaumes et Job.
                If InStr(1, CodeEntree, "Xx") Then tempoinfo = " Accent : aucun"
                If InStr(1, CodeEntree, "AF") Then tempoinfo = " Accent disjonctif : Silluq [בֽ]"
                If InStr(1, CodeEntree, "Ee") Then tempoinfo = " Accent : Rebia Mugrash [ב֗]"
                If InStr(1, CodeEntree, "Fe") Then tempoinfo = " Accent : Shalsheleth Gadol [ב֓]"
                If InStr(1, CodeEntree, "BE") Then tempoinfo = " Accent : Ole WeYored"
                If InStr(1, CodeEntree, "CE") Then tempoinfo = " Accent disjonctif : Atnach [ב֑]"
                If InStr(1, CodeEntree, "Id") Then tempoinfo = " Accent : Dechi [ב֭]"
                If InStr(1, CodeEntree, "Gd") Then tempoinfo = " Accent : Sinnor [ב֘]"
                If InStr(1, CodeEntree, "DD") Then tempoinfo = " Accent : Rebia Gadol [ב֗]"
                If InStr(1, CodeEntree, "JC") Then tempoinfo = " Accent : Pazer [ב֡]"
                If InStr(1, CodeEntree, "Lb") Then tempoinfo = " Accent : Legarmeh-Azla [ב֣]"
                If InStr(1, CodeEntree, "Kb") Then tempoinfo = " Accent : Legarmeh-Mahpak [ב֓]"
                If InStr(1, CodeEntree, "Ma") Then tempoinfo = " Accent conjonctif : Munach [ב֣]"
                If InStr(1, CodeEntree, "Na") Then tempoinfo = " Accent conjonctif : Mereka [ב֥]"
                If InStr(1, CodeEntree, "Ra") Then tempoinfo = " Accent conjonctif : Mahpak [ב֤]"
                If InStr(1, CodeEntree, "Pa") Then tempoinfo = " Accent conjonctif : Tarcha [ב֖]"
                If InStr(1, CodeEntree, "Sa") Then tempoinfo = " Accent conjonctif : Azla [ב֙]"
                If InStr(1, CodeEntree, "Oa") Then tempoinfo = " Accent conjonctif : Illuy [ב֬]"
                If InStr(1, CodeEntree, "Qa") Then tempoinfo = " Accent conjonctif : Galgal ou Jerah [ב֪]"
                If InStr(1, CodeEntree, "Ta") Then tempoinfo = " Accent conjonctif : Shalsheleth Qaton [ב֓]"
                If InStr(1, CodeEntree, "Wa") Then tempoinfo = " Accent conjonctif : Sinnorit [ב֘]"
                If InStr(1, CodeEntree, "Ua") Then tempoinfo = " Accent conjonctif : Sinnorit-Mereka [ב֘]"
                If InStr(1, CodeEntree, "Va") Then tempoinfo = " Accent conjonctif : Sinnorit-Mahpak [ב֘]"

                accent = tempoinfo

                'Décodage des Notes de l'Éditeur.
                If InStr(1, CodeEntree, "N1") Then tempoinfo = " Note de l'éditeur : validité douteuse"
                If InStr(1, CodeEntree, "N2") Then tempoinfo = " Note de l'éditeur : pas de sof pasuq dans la BHS"
                If InStr(1, CodeEntree, "N3") Then tempoinfo = " Note de l'éditeur : WTS lit L différemment"
                If InStr(1, CodeEntree, "N4") Then tempoinfo = " Note de l'éditeur : puncta extraordinaria"
                If InStr(1, CodeEntree, "N5") Then tempoinfo = " Note de l'éditeur : grande(s) lettre(s)"
                If InStr(1, CodeEntree, "N6") Then tempoinfo = " Note de l'éditeur : petite(s) lettre(s)"
                If InStr(1, CodeEntree, "N7") Then tempoinfo = " Note de l'éditeur : lettre(s) suspendue(s)"
                If InStr(1, CodeEntree, "N8") Then tempoinfo = " Note de l'éditeur : nun inverti"
                If InStr(1, CodeEntree, "N9") Then tempoinfo = " Note de l'éditeur : BHS et WTS s'écartent de L"
                If InStr(1, CodeEntree, "Nq") Then tempoinfo = " Note de l'éditeur : WTS et L contre la lecture de BHS" '(q:ketib).
                If InStr(1, CodeEntree, "Na") Then tempoinfo = " Note de l'éditeur : conformation au qeré absent de BHS et L" '(a:qere)
                If InStr(1, CodeEntree, "Ny") Then tempoinfo = " Note de l'éditeur : qere yathir (ignorer le yod du qere)" '(y:qere yathir).
                If InStr(1, CodeEntree, "Nm") Then tempoinfo = " Note de l'éditeur : divers"

            Case Else
                ' Accents disjonctifs.
                If InStr(1, CodeEntree, "Xx") Then tempoinfo = " Accent : aucun"
                If InStr(1, CodeEntree, "Ae") Then tempoinfo = " Accent disjonctif : Silluq [בֽ]" '(A)
                If InStr(1, CodeEntree, "BE") Then tempoinfo = " Accent disjonctif : Athnach [ב֑] " '(B)
                If InStr(1, CodeEntree, "Hd") Then tempoinfo = " Accent disjonctif : Tiphcha [ב֖]" '(H)
                If InStr(1, CodeEntree, "ED") Then tempoinfo = " Accent disjonctif : Zaqeph [ב֔]" '(E)
                If InStr(1, CodeEntree, "FD") Then tempoinfo = " Accent disjonctif : Zaqeph Gadol [ב֕]" '(F)
                If InStr(1, CodeEntree, "CD") Then tempoinfo = " Accent disjonctif : Segolta [ב֒]" '(C)
                If InStr(1, CodeEntree, "DD") Then tempoinfo = " Accent disjonctif : Shalsheleth Gadol [ב֓]" '(D)
                If InStr(1, CodeEntree, "Lc") Then tempoinfo = " Accent disjonctif : Tebir [ב֛]" '(L)
                If InStr(1, CodeEntree, "Jc") Then tempoinfo = " Accent disjonctif : Pashta [ב֙]" '(J)
                If InStr(1, CodeEntree, "Kc") Then tempoinfo = " Accent disjonctif : Yethib [ב֚]" '(K)
                If InStr(1, CodeEntree, "Ic") Then tempoinfo = " Accent disjonctif : Zarqa [ב֘]" '(I)
                If InStr(1, CodeEntree, "GC") Then tempoinfo = " Accent disjonctif : Rebia [ב֗]" '(G)
                If InStr(1, CodeEntree, "Mb") Then tempoinfo = " Accent disjonctif : Geresh [ב֜]" '(M)
                If InStr(1, CodeEntree, "Nb") Then tempoinfo = " Accent disjonctif : Garshaim [ב֞]" '(N)
                If InStr(1, CodeEntree, "OB") Then tempoinfo = " Accent disjonctif : Pazer [ב֡]" '(O)
                If InStr(1, CodeEntree, "PB") Then tempoinfo = " Accent disjonctif : Pazer Gadol [ב֡]" '(P)
                If InStr(1, CodeEntree, "QB") Then tempoinfo = " Accent disjonctif : Telisha Gadol [ב֠]" '(Q)
                If InStr(1, CodeEntree, "Rb") Then tempoinfo = " Accent disjonctif : Legarmeh [ב֣]" '(R)
                ' Accents conjonctifs.
                If InStr(1, CodeEntree, "Sa") Then tempoinfo = " Accent conjonctif : Munach [ב֣]" '(S)
                If InStr(1, CodeEntree, "Ua") Then tempoinfo = " Accent conjonctif : Mereka [ב֥]" '(U)
                If InStr(1, CodeEntree, "Ta") Then tempoinfo = " Accent conjonctif : Mahpak [ב֤]" '(T)
                If InStr(1, CodeEntree, "Va") Then tempoinfo = " Accent conjonctif : Mereka Kephula [ב֦]" '(V)
                If InStr(1, CodeEntree, "Xa") Then tempoinfo = " Accent conjonctif : Azla [ב֨]" '(X)
                If InStr(1, CodeEntree, "Ya") Then tempoinfo = " Accent disjonctif : Telisha Qetana [ב֩]" '(Y)
                If InStr(1, CodeEntree, "Za") Then tempoinfo = " Accent conjonctif : Galgal ou Jerah [ב֪]" '(Z)
                If InStr(1, CodeEntree, "Wa") Then tempoinfo = " Accent conjonctif : Darga [ב֧]" '(W)

                accent = tempoinfo
        End Select
    End Sub

    Public Sub Generer_AnalyseStrong_Verse_AT(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim StrongEmplacement As String = ""
        EmplacementDuFichier(16, StrongEmplacement)

        Dim TempoVerset As String = ""
        Dim TempoVerset1 As String = ""
        Dim Flag As Boolean = False
        Dim Du_fichier As StreamReader = Nothing

        If leversetencours <> "" Then
            livre = leversetencours
            livre = Mid(livre, 1, InStr(livre, "_") - 1)
            chapitre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1)
            verset = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If
        StrongEmplacement = StrongEmplacement & livre & ".bpf"

        Try
            Du_fichier = New StreamReader(StrongEmplacement)
            Dim tempovariable As String = ""

            DecodeAbrev(livre, tempovariable)

            Dim verse_recherche As String = " " & chapitre & ":" & verset & "."
            ' Trouve le verset indiqué.
            Do While Du_fichier.Peek <> -1
                TempoVerset = Du_fichier.ReadLine()

                If Flag = True And InStr(TempoVerset, verse_recherche) = 0 Then Exit Do

                If InStr(TempoVerset, verse_recherche) Then
                    Flag = True
                    If TempoVerset1 = "" Then TempoVerset1 = TempoVerset Else TempoVerset1 = TempoVerset1 & vbCrLf & TempoVerset
                End If

            Loop 'Du fichier.

        Catch ex As Exception
            BP_Log("frmMain_Generer_AnalyseStrong_Verse_AT : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        If Du_fichier IsNot Nothing Then Du_fichier.Close()

        Try
            EmplacementDuFichier(999, StrongEmplacement)
            EnregistreCeDocument(TempoVerset1, StrongEmplacement)
        Catch ex As Exception
            BP_Log("frmMain_Generer_AnalyseStrong_Verse_AT : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Public Sub Coloriser_TexteGrec(ByRef mot_colorise As String, ByVal code As String)
        ' Les codes sont nombreux tels que : verbe / conjonction / article / présent / masculin / singulier / nominatif / temps de verbe.
        Dim CodeGramm As String = code

        ' Les trois premières couleurs.
        If InStr(CodeGramm, "verbe") <> 0 Then mot_colorise = "<a title = 'Verbe'><font color = 'red'><b>" & mot_colorise & "</b><font color = 'black'></a>"
        If InStr(CodeGramm, "datif") <> 0 Then mot_colorise = "<a title = 'Datif (lieu - moyen)'><font color = 'violet'>" & mot_colorise & "<font color = 'black'></a>"
        If InStr(CodeGramm, "nominatif") <> 0 Then mot_colorise = "<a title = 'Nominatif (sujet - attribut)'><font color = 'blue'>" & mot_colorise & "<font color = 'black'></a>"

        ' Les deux cas suivants.
        If InStr(CodeGramm, "accusatif") <> 0 Then mot_colorise = "<a title = 'Accusatif (objet)'><font color = 'brown'>" & mot_colorise & "<font color = 'black'></a>"
        If InStr(CodeGramm, "vocatif") <> 0 Then mot_colorise = "<a title = 'Vocatif (discours direct)'><font color = 'orange'>" & mot_colorise & "<font color = 'black'></a>"

        ' Les deux autres cas.
        If InStr(CodeGramm, "génitif") <> 0 Then mot_colorise = "<a title = 'Génitif (complément du nom)'><font color = 'green'>" & mot_colorise & "<font color = 'black'></a>"

        ' Les articles.
        If InStr(CodeGramm, "conjonction") <> 0 Or _
        InStr(CodeGramm, "particule") <> 0 Or _
        InStr(CodeGramm, "participe") <> 0 Or _
        InStr(CodeGramm, "préposition") <> 0 Or _
        InStr(CodeGramm, "article") <> 0 Then
            mot_colorise = "<i><font color = 'grey'>" & mot_colorise & "</i><font color = 'black'>"
        End If

        If InStr(CodeGramm, "négatif") <> 0 Then mot_colorise = "<br>" & mot_colorise

    End Sub
#End Region

    Private Sub cboLivres_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLivres.TextChanged
        Dim InpSCC As String = cboLivres.Text
        Dim comboagauche As String = cboLivres.Text

        'Évite les erreurs de chargement dans les textes
        If InStr(comboagauche, "Exégèse") <> 0 Then
            comboagauche = Replace(comboagauche, "Exégèse", "")
            comboagauche = Replace(comboagauche, ":", "")
            comboagauche = Trim(comboagauche)
            cboLivres.Text = comboagauche
            Exit Sub
        ElseIf InStr(comboagauche, "Commentaire") <> 0 Then
            comboagauche = Replace(comboagauche, "Commentaire", "")
            comboagauche = Replace(comboagauche, ":", "")
            comboagauche = Trim(comboagauche)
            cboLivres.Text = comboagauche
            Exit Sub
        End If

        If InpSCC.Length = 3 Then InpSCC = InpSCC
    End Sub

#Region "--OPTIONS GÉNÉRALES--"

    ' Vérification des mises à jour du logiciel (lancée en tâche de fond).
    Public Sub VerifMAJBP()
        On Error Resume Next

        ' Adresse de mise à jour.
        Dim AdresseMàJ As String = "http://www.majlogiciel.example/maj.txt"

        AfficherInfo("Vérification des mises à jour du logiciel...")
        Dim FichierMàJ As String = My.Application.Info.DirectoryPath & "\tools\wb\maj.txt"
        Kill(FichierMàJ)

        Dim DL = My.Computer.Network.IsAvailable
        If DL = False Then
            ' Pas de connection Internet disponible actuellement.
            AfficherMessage("Pas de connection Internet disponible actuellement. Veuillez vérifier vos paramètres réseau.", "MAJ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            My.Computer.Network.DownloadFile(AdresseMàJ, FichierMàJ) '(source, destination)
            If System.IO.File.Exists(FichierMàJ) Then
            End If
        End If

        Dim version_locale As String = My.Application.Info.Version.ToString
        Dim num_version_distante As String = ""
        If Not System.IO.File.Exists(FichierMàJ) Then
            AfficherInfo("Pas de mise à jour.")
            Exit Sub
        Else
            Dim Du_fichier_maj As New System.IO.StreamReader(FichierMàJ)
            num_version_distante = Du_fichier_maj.ReadToEnd().Trim()
            Du_fichier_maj.Close()

            'Court la version afin qu'elle n'ait qu'une variable numérique.
            version_locale = StrReverse(version_locale)
            version_locale = Mid(version_locale, InStr(version_locale, ".") + 1, version_locale.Length)
            version_locale = StrReverse(version_locale)
            version_locale = Replace(version_locale, ".", "")
        End If

        If Val(num_version_distante) > Val(version_locale) Then
            AfficherInfo("Mise à jour disponible.")

            Dim Réponse
            Dim VersionCouranteImmé As Boolean = False
            If Val(version_locale) + 1 = Val(num_version_distante) Then
                Réponse = AfficherMessage("Une mise à jour est disponible : v." & num_version_distante.ToString & ". Vous avez la version immédiatement antérieure (" & version_locale & ")." & vbCrLf & vbCrLf & "Voulez-vous télécharger directement le fichier de mise à jour ?" & vbCrLf & vbCrLf & "Nota : une fois le fichier téléchargé, fermez Bible Parser, lancez la MAJ et confirmez les remplacements.", "Mise à jour", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                VersionCouranteImmé = True
            Else
                Réponse = AfficherMessage("Une mise à jour est disponible : v." & num_version_distante.ToString & ", mais il semble que votre version (v." & version_locale.ToString & ") soit obsolète (téléchargement direct indisponible)." & vbCrLf & vbCrLf & "Voulez-vous consulter le site officiel ?" & vbCrLf & vbCrLf & "Nota : les mises à jour sont à effectuer les unes après les autres, et dans l'ordre (ne pas sauter de mise à jour).", "Mise à jour", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            End If

            If Réponse = Windows.Forms.DialogResult.Yes Then
                If VersionCouranteImmé = True Then 'Ne télécharge que s'il s'agit de la prochaine version.
                    FichierMàJ = "http://www.majlogiciel.example/pdf/" & num_version_distante & ".exe"
                    Process.Start(FichierMàJ)
                    AfficherInfo("Vérification terminée : mise à jour disponible (" & num_version_distante & ").")
                Else 'Patch séquentiel obligatoire
                    FichierMàJ = "http://www.majlogiciel.example/maj.html"
                    Process.Start(FichierMàJ)
                End If
            End If
        Else
            AfficherMessage("Vous avez la dernière version : v." & version_locale.ToString, "Mise à jour", MessageBoxButtons.OK, MessageBoxIcon.Information)
            AfficherInfo("Vérification terminée : pas de mise à jour.")
        End If
    End Sub

    Private Function AfficherMessage(ByVal texte As String, ByVal titre As String, ByVal boutons As MessageBoxButtons, ByVal icone As MessageBoxIcon) As System.Windows.Forms.DialogResult
        If Me.InvokeRequired Then
            Return CType(Me.Invoke(New Func(Of String, String, MessageBoxButtons, MessageBoxIcon, System.Windows.Forms.DialogResult)(AddressOf AfficherMessage), texte, titre, boutons, icone), System.Windows.Forms.DialogResult)
        End If
        Return MessageBox.Show(Me, texte, titre, boutons, icone)
    End Function

    Private Sub AfficherInfo(ByVal texte As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf AfficherInfo), texte)
            Return
        End If
        Info.Text = texte : Me.Refresh()
    End Sub

    Public Sub VérifierLesMisesÀJourToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VérifierLesMisesÀJourToolStripMenuItem.Click
        Dim Trhead_Maj As New System.Threading.Thread(AddressOf VerifMAJBP)
        Trhead_Maj.Start()
    End Sub

#End Region

    Private Sub txtVersion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVersion.TextChanged
        sender.name.ToString()
        Dim tempovariable As String = txtVersion.Text
        If tempovariable <> "CTX" And tempovariable.Length > 4 Then
            ToutLireFichier(1016, tempovariable)
            txtVersion.Text = tempovariable
        End If
    End Sub

    Private Sub txtVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVersion.Click
    End Sub

    Private Sub txtVerset_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVerset.TextChanged
        Dim InputBP As String = txtVerset.Text

        If InStr(InputBP, "-") <> 0 Then Exit Sub 'Cela signifie que l'utilisateur entre, par exemple 10-20.

        If InputBP.Length > 3 Then InputBP = Mid(InputBP, 1, 3)
        If Not IsNumeric(InputBP) And InputBP <> "" Then InputBP = "1"

        txtVerset.Text = InputBP
    End Sub

    Public Sub bgw_MAJ_Load_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw_MAJ_Load.DoWork
        On Error Resume Next

        ' Adresse de mise à jour.
        Dim AdresseMàJ As String = "http://www.majlogiciel.example/maj.txt"

        AfficherInfo("Vérification des mises à jour du logiciel...")
        Dim FichierMàJ As String = My.Application.Info.DirectoryPath & "\tools\wb\maj.txt"
        Kill(FichierMàJ)

        My.Computer.Network.DownloadFile(AdresseMàJ, FichierMàJ) '(source, destination)
        If System.IO.File.Exists(FichierMàJ) Then
        End If

        Dim version_locale As String = My.Application.Info.Version.ToString
        Dim num_version_distante As String = ""
        If Not System.IO.File.Exists(FichierMàJ) Then
            AfficherInfo("Pas de mise à jour.")
            Exit Sub
        Else
            Dim Du_fichier_maj As New System.IO.StreamReader(FichierMàJ)
            num_version_distante = Du_fichier_maj.ReadToEnd().Trim()
            Du_fichier_maj.Close()

            'Court la version afin qu'elle n'ait qu'une variable numérique.
            version_locale = StrReverse(version_locale)
            version_locale = Mid(version_locale, InStr(version_locale, ".") + 1, version_locale.Length)
            version_locale = StrReverse(version_locale)
            version_locale = Replace(version_locale, ".", "")
        End If

        If Val(num_version_distante) > Val(version_locale) Then
            AfficherInfo("Mise à jour disponible.")

            Dim Réponse As System.Windows.Forms.DialogResult = AfficherMessage("Une mise à jour est disponible : v." & num_version_distante.ToString & vbCrLf & "Voulez-vous la télécharger ?" & vbCrLf & vbCrLf & "Si vous déclinez, Bible Parser vous orientera simplement vers la page officielle de mise à jour, sans télécharger le fichier.", "Mise à jour", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If Réponse = Windows.Forms.DialogResult.Yes Then
                FichierMàJ = "http://www.majlogiciel.example/pdf/" & num_version_distante & ".exe"
                Process.Start(FichierMàJ)
                AfficherInfo("Vérification terminée : mise à jour disponible (" & num_version_distante & ").")
            Else
                FichierMàJ = "http://www.majlogiciel.example/maj.html"
                Process.Start(FichierMàJ)
            End If
        Else
            AfficherMessage("Vous avez la dernière version.", "Mise à jour", MessageBoxButtons.OK, MessageBoxIcon.Information)
            AfficherInfo("Vérification terminée : pas de mise à jour.")
        End If
    End Sub

End Class
