' Runs a reference search for one word across the English sources and shows the combined outcome
' in a new MDI web window. The single method normalizes the word and calls one Ajouter_ routine
' per source, posting progress in frmMain's status bar as it goes. It then reads the HTML fragment
' files whose paths come from EmplacementDuFichier and sorts each one into either the result body
' or a no-entry buffer. That buffer decides which navigation buttons the page header gets, and a
' counter of fragments with entries supplies the reference count. The page is saved to a file and
' opened in a frmWeb child of frmMain, and this form then closes itself.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "Références Anglaises"
#End Region

    'Recherche d'un mot dans les autres versions anglaises
    Private Sub Ajouter_Visuels_References_EN(ByVal mot As String)

        ' Change le titre du formulaire lui indiquant que travail en cours
        Me.Text = " Recherche en cours..."

        ' Rafraîchis l'affichage du formulaire
        Me.Refresh()

        'Vérification sur l'Apostrophe typographique :
        If InStr(mot, "’") <> 0 Then
            'C'est sur une apostrophe typographique
            mot = Microsoft.VisualBasic.Right(mot, (mot.Length - InStr(mot, "’")))
        End If

        'Vérification sur l'Apostrophe
        If InStr(mot, "'") <> 0 Then
            'C'est sur une apostrophe droite
            mot = Microsoft.VisualBasic.Right(mot, (mot.Length - InStr(mot, "'")))
        End If

        'Mise en majuscule du début du mot et en minuscule de la suite
        mot = Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower

        'Copie pour le titre
        Dim MotInc As String = mot

        ' By here mot has lost everything up to the first typographic apostrophe, then everything
        ' up to the first straight one, and only its first letter is uppercase. For example,
        ' "l'ALLIANCE" gives InStr = 2, so Right(mot, 10 - 2) = "ALLIANCE", which becomes
        ' "Alliance". Every Ajouter_ call below receives this normalized form.
        Ajouter_PericopesEN(mot)

        'Indique sur la barre de status la recherche dans le fichier Péricope
        frmMain.Info.Text = "Recherche dans : Péricopes"
        ' The whole search runs on the UI thread, so the label would not repaint until the method
        ' ends. Refresh forces each status message to paint at once.
        frmMain.Refresh()

        'Indique sur la barre de status la recherche dans le fichier Synopse
        frmMain.Info.Text = "Recherche dans : Synopse"
        frmMain.Refresh()

        ' Path to test before the atlas search, obtained from EmplacementDuFichier through this
        ' variable.
        Dim fichiera As String = ""

        EmplacementDuFichier(134, fichiera)

        ' The flag is kept for the rest of the method. It gates the atlas search here, the later
        ' read of the atlas fragment and the atlas button, so all three are either done or skipped
        ' together.
        Dim Atlas As Boolean = System.IO.File.Exists(fichiera)
        If Atlas = True Then
            'Indique sur la barre de status la recherche dans le fichier Atlas
            frmMain.Info.Text = "Recherche dans : Atlas"
            frmMain.Refresh()
            Ajouter_AtlasEN(mot)
        End If

        ' Same pattern as the atlas: the visuels flag decides the search, the later fragment read
        ' and the Visuels button.
        Dim fichiers As String = ""
        EmplacementDuFichier(133, fichiers)
        Dim visuels As Boolean = System.IO.File.Exists(fichiers)
        If visuels = True Then
            'Indique sur la barre de status la recherche dans le fichier
            frmMain.Info.Text = "Recherche dans : Visuels"
            frmMain.Refresh()
            Ajouter_Visuels(mot)
        End If

        'Indique sur la barre de status la recherche dans le fichier TPD
        frmMain.Info.Text = "Recherche dans : Topical Bible Dictionary"
        frmMain.Refresh()
        ' From here on, each source is searched whatever files exist. Only the atlas and visuels
        ' searches are conditional.
        Ajouter_TPD(mot)

        'Indique sur la barre de status la recherche dans le fichier THO
        frmMain.Info.Text = "Recherche dans : Thompson Chain Reference"
        frmMain.Refresh()
        Ajouter_THO(mot)

        'Indique sur la barre de status la recherche dans le fichier CSC
        frmMain.Info.Text = "Recherche dans : McClintock & Strong Cyclopedia"
        frmMain.Refresh()
        Ajouter_CSC(mot)

        'Indique sur la barre de status la recherche dans le fichier WAT
        frmMain.Info.Text = "Recherche dans : Watson - Biblical and Theological Dictionary"
        frmMain.Refresh()
        Ajouter_WAT(mot)

        'Indique sur la barre de status la recherche dans le fichier SOT
        frmMain.Info.Text = "Recherche dans : Girdlestone - Synonyms of the Old Testament"
        frmMain.Refresh()
        Ajouter_SOT(mot)

        'Indique sur la barre de status la recherche dans le fichier BTD
        frmMain.Info.Text = "Recherche dans : Buck - Theological Dictionary"
        frmMain.Refresh()
        Ajouter_BTD(mot)

        'Indique sur la barre de status la recherche dans le fichier BBD
        frmMain.Info.Text = "Recherche dans : Fleming - Bridgeway Bible Dictionary"
        frmMain.Refresh()
        Ajouter_BBD(mot)

        'Indique sur la barre de status la recherche dans le fichier ATS
        frmMain.Info.Text = "Recherche dans : American Tract Society Bible Dictionary"
        frmMain.Refresh()
        Ajouter_ATS(mot)

        'Indique sur la barre de status la recherche dans le fichier TCE
        frmMain.Info.Text = "Recherche dans : The Catholic Encyclopedia"
        frmMain.Refresh()
        Ajouter_TCE(mot)

        'Indique sur la barre de status la recherche dans le fichier HBD
        frmMain.Info.Text = "Recherche dans : Hastings, Dictionary of the Bible"
        frmMain.Refresh()
        Ajouter_HBD(mot)

        'Indique sur la barre de status la recherche dans le fichier ISBE
        frmMain.Info.Text = "Recherche dans : International Standard Encyclopedia"
        frmMain.Refresh()
        Ajouter_ISBE(mot)

        'Indique sur la barre de status la recherche dans le fichier FBD
        frmMain.Info.Text = "Recherche dans : Fausset Bible Dictionary"
        frmMain.Refresh()
        Ajouter_FBD(mot)

        'Indique sur la barre de status la recherche dans le fichier DAC
        frmMain.Info.Text = "Recherche dans : Hastings Dictionary of the Apostolic Church"
        frmMain.Refresh()
        Ajouter_DAC(mot)

        'Indique sur la barre de status la recherche dans le fichier EAT
        frmMain.Info.Text = "Recherche dans : Easton Bible Dictionary"
        frmMain.Refresh()
        Ajouter_Easton(mot)

        'Indique sur la barre de status la recherche dans le fichier SMI
        frmMain.Info.Text = "Recherche dans : Smith Bible Dictionary"
        frmMain.Refresh()
        Ajouter_Smith(mot)

        'Indique sur la barre de status la recherche dans le fichier DCG
        frmMain.Info.Text = "Recherche dans : Hastings Dictionary of Christ and the Gospels"
        frmMain.Refresh()
        Ajouter_DCG(mot)

        'Indique sur la barre de status la recherche dans le fichier KIT
        frmMain.Info.Text = "Recherche dans : Kitto A Popular Cyclopedia of Biblical Literature"
        frmMain.Refresh()
        Ajouter_Kitto(mot)

        'Indique sur la barre de status la recherche dans le fichier Bibliothèque
        frmMain.Info.Text = "Recherche dans : Bibliothèque"
        frmMain.Refresh()

        'Pour regarder dans la bibliothèque de Bible Parser
        Ajouter_Bibli(mot)

        ' Resultat collects fragments that have entries, Titre collects fragments that contain the
        ' no-entry marker, and Cpt counts how many fragments went to Resultat.
        Dim Resultat As String = ""
        Dim Titre As String = ""
        Dim Html As String = ""
        Dim Bouton As String = ""
        Dim emplacement As String = ""
        Dim Cpt As Integer = 0
        Dim Fichier As String = ""
        Dim Contenu_Pericope As String = ""
        ' One reader variable is reused for every fragment. Each read opens it, reads it to the
        ' end and closes it before the next path is assigned.
        Dim IN_File_A As System.IO.StreamReader

        ' RECUEIL DES DONNEES

        EmplacementDuFichier(159, Fichier)

        ' Each fragment file must exist at this point. The StreamReader constructor throws when
        ' the file is missing, and nothing in this method catches that.
        IN_File_A = New System.IO.StreamReader(Fichier)

        ' The whole fragment is loaded as one string. StreamReader uses UTF-8 by default unless a
        ' byte order mark says otherwise.
        Contenu_Pericope = IN_File_A.ReadToEnd
        ' Closing releases the file handle before the same variable opens the next fragment.
        IN_File_A.Close()

        ' A fragment counts as a hit only when the marker "<br>Aucune entrée" is absent. Each hit
        ' is appended after a "<br>" and raises Cpt by one, so Cpt is the number of sources with
        ' entries, not the number of entries.
        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            ' No-entry fragments are not shown. Their text is kept only so the button section can
            ' tell which sources came back empty.
            Titre = Titre & Contenu_Pericope
        End If

        ' Reuses the flag computed before the atlas search, so this read happens only when that
        ' search also ran.
        If Atlas = True Then
            EmplacementDuFichier(191, Fichier)

            IN_File_A = New System.IO.StreamReader(Fichier)

            Contenu_Pericope = IN_File_A.ReadToEnd
            IN_File_A.Close()

            If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
                Resultat = Resultat & "<br>" & Contenu_Pericope
                Cpt += 1
            Else
                Titre = Titre & Contenu_Pericope
            End If
        End If

        ' Reuses the visuels flag for the same reason.
        If visuels = True Then
            EmplacementDuFichier(195, Fichier)

            IN_File_A = New System.IO.StreamReader(Fichier)

            Contenu_Pericope = IN_File_A.ReadToEnd
            IN_File_A.Close()

            If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
                Resultat = Resultat & "<br>" & Contenu_Pericope
                Cpt += 1
            Else
                Titre = Titre & Contenu_Pericope
            End If
        End If

        ' The remaining fragments are always read. The order of these reads is the order of the
        ' sections in the final page.
        EmplacementDuFichier(313, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(331, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(334, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(320, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(322, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(325, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(328, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(280, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(298, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(286, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(289, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(292, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(295, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(301, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(304, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(307, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        EmplacementDuFichier(310, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        ' Last fragment read. Fichier is free to be reused for the output path after this.
        EmplacementDuFichier(171, Fichier)

        IN_File_A = New System.IO.StreamReader(Fichier)

        Contenu_Pericope = IN_File_A.ReadToEnd
        IN_File_A.Close()

        If InStr(Contenu_Pericope, "<br>Aucune entrée") = 0 Then
            Resultat = Resultat & "<br>" & Contenu_Pericope
            Cpt += 1
        Else
            Titre = Titre & Contenu_Pericope
        End If

        ' CONSTRUCTION DU TITRE

        Html = "<a name = 'menu'><table width='' border='0'><font face = 'Gentium' size = '6' color = 'blue'>" & System.Net.WebUtility.HtmlEncode(mot) & "</font>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>@</td>  </tr></table>"

        ' A button is built only when its keyword is absent from Titre. For example, if a no-entry
        ' fragment contains "Watson", no WAT button is added. InStr matches the keyword anywhere
        ' in Titre as a substring.
        If InStr(Titre, "pericope") = 0 Then
            EmplacementDuFichier(285, emplacement)
            ' emplacement is overwritten for each button. Its path goes into the img src as is,
            ' and every icon is drawn at 38 by 57.
            Bouton = Bouton & " <a title = 'Péricopes' href = '#pericopes'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        ' The atlas and visuels buttons also need their flag, because their fragments are never
        ' read when the flag is False, so Titre could not contain their keywords.
        If Atlas = True AndAlso InStr(Titre, "atlas") = 0 Then
            EmplacementDuFichier(190, emplacement)
            Bouton = Bouton & " <a title = 'Atlas géographique' href = '#atlas'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If visuels = True AndAlso InStr(Titre, "visuels") = 0 Then
            EmplacementDuFichier(194, emplacement)
            Bouton = Bouton & " <a title = 'Visuels' href = '#visuels'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        ' Every remaining source gets a button unless its keyword shows up in Titre.
        If InStr(Titre, "TPD") = 0 Then
            EmplacementDuFichier(314, emplacement)
            Bouton = Bouton & " <a title = 'Topical Bible Dictionary' href = '#TPD'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Thompson") = 0 Then
            EmplacementDuFichier(332, emplacement)
            Bouton = Bouton & " <a title = 'Thompson, Chain Reference' href = '#THO'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Watson") = 0 Then
            EmplacementDuFichier(321, emplacement)
            Bouton = Bouton & " <a title = 'Watson, Biblical and Theological Dictionary' href = '#WAT'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Girdlestone") = 0 Then
            EmplacementDuFichier(335, emplacement)
            Bouton = Bouton & " <a title = 'Girdlestone, Synonyms of the Old Testament' href = '#SOT'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Buck") = 0 Then
            EmplacementDuFichier(323, emplacement)
            Bouton = Bouton & " <a title = 'Buck, Theological Dictionary' href = '#BTD'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Bridgeway") = 0 Then
            EmplacementDuFichier(326, emplacement)
            Bouton = Bouton & " <a title = 'Fleming, Bridgeway Bible Dictionary' href = '#BBD'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "American Tract") = 0 Then
            EmplacementDuFichier(329, emplacement)
            Bouton = Bouton & " <a title = 'American Tract Society Bible Dictionary' href = '#ATS'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        ' The keyword "Clintock" is a substring of the full title, so a no-entry fragment
        ' containing "McClintock" also matches.
        If InStr(Titre, "Clintock") = 0 Then
            EmplacementDuFichier(279, emplacement)
            Bouton = Bouton & " <a title = 'McClintock & Strong, Cyclopedia' href = '#CSC'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Catholic") = 0 Then
            EmplacementDuFichier(299, emplacement)
            Bouton = Bouton & " <a title = 'The Catholic Encyclopedia' href = '#TCE'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        ' The full title is used here because "Hastings" alone also occurs in the Apostolic Church
        ' and Christ and the Gospels titles. With the short name, an empty result from either of
        ' those would also hide this button.
        If InStr(Titre, "Hastings, Dictionary of the Bible") = 0 Then
            EmplacementDuFichier(287, emplacement)
            Bouton = Bouton & " <a title = 'Hastings, Dictionary of the Bible' href = '#HBD'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "International Standard") = 0 Then
            EmplacementDuFichier(290, emplacement)
            Bouton = Bouton & " <a title = 'International Standard Encyclopedia' href = '#ISBE'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Fausset Bible") = 0 Then
            EmplacementDuFichier(293, emplacement)
            Bouton = Bouton & " <a title = 'Fausset Bible Dictionary' href = '#FBD'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Apostolic Church") = 0 Then
            EmplacementDuFichier(296, emplacement)
            Bouton = Bouton & " <a title = 'Hastings Dictionary of the Apostolic Church' href = '#DAC'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Easton Bible") = 0 Then
            EmplacementDuFichier(302, emplacement)
            Bouton = Bouton & " <a title = 'Easton Bible Dictionary' href = '#EAT'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        ' This source is matched on "DCG" rather than a word from its title, unlike most of its
        ' neighbours.
        If InStr(Titre, "DCG") = 0 Then
            EmplacementDuFichier(308, emplacement)
            Bouton = Bouton & " <a title = 'Hastings Dictionary of Christ and the Gospels' href = '#DCG'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Smith") = 0 Then
            EmplacementDuFichier(305, emplacement)
            Bouton = Bouton & " <a title = 'Smith Bible Dictionary' href = '#SMI'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(Titre, "Kitto") = 0 Then
            EmplacementDuFichier(311, emplacement)
            Bouton = Bouton & " <a title = 'Kitto, A Popular Cyclopedia of Biblical Literature' href = '#KIT'><img src='" & emplacement & "' border='0' width='38' height='57' /></a>"
        End If

        ' The library button comes last, so it ends the row of icons.
        If InStr(Titre, "Bibliothèque") = 0 Then
            EmplacementDuFichier(170, emplacement)
            Bouton = Bouton & " <a title = 'Bibliothèque de Bible Parser' href = '#Bibli'><img src='" & emplacement & "' border='0' width='38' height='57'/></a>"
        End If

        ' The "@" left in the header table cell is replaced by the button row in both branches.
        ' The count line follows, for example "3 références" when three fragments passed the
        ' marker test.
        If Cpt > 0 Then
            Html = Replace(Html, "@", Bouton) & "<b><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b><font face = 'Gentium' size = '3'>" & Cpt.ToString & "</b> références.</td>  </tr></table><hr></b>"
        Else
            ' With no hits, buttons can still appear for sources whose keyword is not in Titre,
            ' followed by "Aucun résultat".
            Html = Replace(Html, "@", Bouton) & "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If


        ' AFFICHAGE DES RESULTATS

        Resultat = Replace(Resultat, "<p align = 'justify'>", "")
        ' The style block makes links black and not underlined, turning red on hover. It applies
        ' to the body and also to the header links that come before it.
        Resultat = "<style>A:link {text-decoration:none; color:black }A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>" & Resultat
        ' The triple pass runs before the double pass. Four breaks become "<br>" plus "<br>",
        ' which the next line reduces to one. Five breaks only shrink to two, because Replace does
        ' not rescan its own output.
        Resultat = Replace(Resultat, "<br><br><br>", "<br>")
        Resultat = Replace(Resultat, "<br><br>", "<br>")
        ' Puts each image on its own paragraph. The next line joins an image back when it follows
        ' "/> ", so "<img a/> <img b/>" becomes "<p><img a/> <img b/>", keeping side-by-side
        ' images on one line.
        Resultat = Replace(Resultat, "<img", "<p><img")
        Resultat = Replace(Resultat, "/> <p>", "/> ")
        ' Removes the doubled tag left when an image was already preceded by "<p>".
        Resultat = Replace(Resultat, "<p><p>", "<p>")

        ' The header is joined only after the replacements, so its button images do not get "<p>"
        ' inserted and stay in one row.
        Resultat = Html & Resultat

        ' Fichier now points to the output page instead of the last fragment read.
        EmplacementDuFichier(168, Fichier)

        ' The twenty empty paragraphs add blank space below the last section, so jumping to an
        ' anchor near the end can still scroll it toward the top.
        EnregistreCeDocument(Resultat & "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>", Fichier)

        ' Change le titre du formulaire lui indiquant que travail en cours
        Me.Text = ""

        ' A new frmWeb is created for every search, so earlier result windows stay open.
        Dim fenetreWeb As New frmWeb

        ' The browser loads the page just saved, from the same path.
        fenetreWeb.ctlWeb.Navigate(Fichier)

        ' Making it a child of frmMain lets the LayoutMdi call below arrange it with the other
        ' child windows.
        fenetreWeb.MdiParent = frmMain

        'Change l'icone de la fenêtre
        Dim icone As New System.Drawing.Icon(My.Application.Info.DirectoryPath + "\tools\pics\icopng\references.ico")
        ' The icon file is read from the tools folder under the application directory. The Icon
        ' constructor throws if that file is missing.
        fenetreWeb.Icon = icone

        'Inscrit le titre de la fenêtre
        fenetreWeb.Text = "Recherche de Références Anglaises : " & MotInc

        ' The window opens titled with MotInc, which holds the word after normalization.
        fenetreWeb.Show()

        ' Tiles all child windows of frmMain side by side, this new result window included.
        frmMain.LayoutMdi(MdiLayout.TileVertical)

        ' Clears the search box before the form closes.
        txtMot.Text = ""

        ' This form closes and disposes itself once the result window is shown. The last line only
        ' uses frmMain and the local MotInc.
        Me.Close()
        Me.Dispose()
        ' The status bar keeps naming the searched word after the search ends.
        frmMain.Info.Text = "Recherche de Références Anglaises :" & MotInc
    End Sub

End Class
