' Runs a French reference search for one word across each source whose condition holds, then opens
' the combined results in a new browser window inside frmMain. Each Ajouter_* or FauneFlore call
' writes an HTML catalogue file for its source. The method then reads those files back through
' paths from EmplacementDuFichier and splits them into sources with results and sources whose text
' contains "<br>Aucune entrée". From that split it builds an icon menu and a count. The atlas, the
' visuels and the three dictionaries tied to the file at entry 953 are searched and read back
' under the same existence flags, so the two phases must keep matching conditions. The page is
' saved to the path for entry 168 and shown in a new frmWeb, and this form then closes and
' disposes itself.
Option Explicit On
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the word as typed. It may carry a leading elided article with an apostrophe, and a "!"
    ''' that keeps the atlas out of the results and the menu. Precondition: every catalogue file
    ''' read below must exist, because each StreamReader constructor throws on a missing path and
    ''' the method stops there.
    ''' </summary>
    Public Sub Ajouter_Visuels_References(ByVal mot As String)
        ' The form's caption doubles as a mode flag. The English title sends the whole search to
        ' Ajouter_Visuels_References_EN, and nothing below runs.
        If Me.Text = "Recherche de Références Anglaises" Then
            Ajouter_Visuels_References_EN(mot)
            Exit Sub
        End If
        Dim Encours As Boolean = False
        ' When Encours comes back True after Determiner_Si_References_FR_EnCours, the method
        ' returns before any search runs or any file is read.
        Determiner_Si_References_FR_EnCours(Encours)
        If Encours = True Then Exit Sub
        Dim pointeur As Integer = 183
        Dim EmplacementDuFichierdanslequel As String = ""
        ' EmplacementDuFichier turns a numeric entry into a path and gives it back in its second
        ' argument. Every path in this method is obtained this way.
        EmplacementDuFichier(pointeur, EmplacementDuFichierdanslequel)
        web.Navigate(EmplacementDuFichierdanslequel)
        'on verifie si Gdb Excelsis est installé
        'si oui activer la recherche aussi dans la fenetre references
        'si non desactiver la recherche dans GDB Excelsis dans la fenetre references
        Dim EmplacementDuFichierdanslequel1 As String = ""
        EmplacementDuFichier(953, EmplacementDuFichierdanslequel1) '953 = GDB Excelsis
        ' GDBinstall is computed once, from whether the file at entry 953 exists. It gates three
        ' searches, three catalogue reads and three menu icons below, so all nine stay in step.
        Dim GDBinstall As Boolean = True
        If System.IO.File.Exists(EmplacementDuFichierdanslequel1) = False Then
            GDBinstall = False
        End If
        ' Refresh paints the in-progress caption now, rather than after the long run of searches
        ' below finishes.
        Me.Text = " Recherche en cours..."
        Me.Refresh()
        ' Only the text after the first typographic apostrophe is kept, then the same is done once
        ' for a straight apostrophe: "l’amour" becomes "amour" and "qu'il" becomes "il". A
        ' non-zero InStr result counts as True, and Mid with a length past the end simply returns
        ' the rest.
        If InStr(mot, "’") Then
            mot = Mid(mot, InStr(mot, "’") + 1, mot.Length)
        End If
        If InStr(mot, "'") Then
            mot = Mid(mot, InStr(mot, "'") + 1, mot.Length)
        End If
        'recherche des péricopes
        Ajouter_Pericopes(Replace(mot, "!", ""))
        ' The pericope and synopse searches above get the word without "!", but the atlas call
        ' below still receives it with "!" intact. Each status line is set after its search
        ' returns, so frmMain.Info names the source just finished.
        frmMain.Info.Text = "Recherche dans : Péricopes"
        frmMain.Refresh()
        Ajouter_Synopse(Replace(mot, "!", ""))
        frmMain.Info.Text = "Recherche dans : Synopse"
        frmMain.Refresh()
        'recherche de l'atlas
        'on vérifie d'abord si unique mot recherché
        'si unique mot > montrer l'atlas
        Dim montratlas1 As Boolean = False
        Dim pointeur5 As Integer = 134
        Dim EmplacementDuFichierdanslequel5 As String = ""
        EmplacementDuFichier(pointeur5, EmplacementDuFichierdanslequel5)
        If File.Exists(EmplacementDuFichierdanslequel5) Then
            Ajouter_Atlas(mot)
            frmMain.Info.Text = "Recherche dans : Atlas"
            frmMain.Refresh()
            If InStr(mot, "!") Then
                montratlas1 = False
            Else
                montratlas1 = True
            End If
        End If
        ' From here on, every search and the window title use the word with all "!" removed.
        mot = Replace(mot, "!", "")
        'recherche des visuels
        Dim pointeur6 As Integer = 133
        Dim EmplacementDuFichierdanslequel6 As String = ""
        EmplacementDuFichier(pointeur6, EmplacementDuFichierdanslequel6)
        Dim fichiertester As String = EmplacementDuFichierdanslequel6
        ' mytest records whether the visuels file at entry 133 exists. The same flag later decides
        ' whether the visuels catalogue is read back.
        Dim mytest As Boolean = System.IO.File.Exists(fichiertester)
        If mytest = True Then
            Ajouter_Visuels(mot)
            frmMain.Info.Text = "Recherche dans : Visuels"
            frmMain.Refresh()
        End If
        'recherche du dictionnaire des expressions bibliques
        Ajouter_DExB(mot)
        ' The DExB search above runs with no installation check, as do the themes, Strong, faune
        ' and flore, PDB, Westphal, Calmet, Bost and EP searches below. Their catalogue files are
        ' likewise read back without a check.
        frmMain.Info.Text = "Recherche dans : Dictionnaire des Expressions Bibliques"
        frmMain.Refresh()
        'recherche dans les themes bibliques
        Ajouter_ThemesFR(mot)
        frmMain.Info.Text = "Recherche dans : Thèmes bibliques"
        frmMain.Refresh()
        'recherche dans les definitions strong
        Ajouter_MotsHebreuxGrecs(mot)
        frmMain.Info.Text = "Recherche dans : Strong (mots hébreux et grecs)"
        frmMain.Refresh()
        'recherche dans le dictionnaire de la faune et flore de la bible
        FauneFlore_ParMot(mot)
        frmMain.Info.Text = "Recherche dans : Faune & Flore de la Bible"
        frmMain.Refresh()


        '     On verifie si gbd excelsis est installé
        If GDBinstall = True Then
            'si oui
            Ajouter_GDB(mot)
            frmMain.Info.Text = "Recherche dans : Grand Dictionnaire de la Bible"
            frmMain.Refresh()
        End If
        ' GDB, NDB and BPT all depend on the single GDBinstall flag; PDB below does not.
        If GDBinstall = True Then
            'si oui
            Ajouter_NDB(mot)
            frmMain.Info.Text = "Recherche dans : Nouveau Dictionnaire Biblique"
            frmMain.Refresh()
        End If
        If GDBinstall = True Then
            'si oui
            Ajouter_BPT(mot)
            frmMain.Info.Text = "Recherche dans : Dictionnaire Biblique pour Tous"
            frmMain.Refresh()
        End If
        Ajouter_PDB(mot)
        frmMain.Info.Text = "Recherche dans : Petit Dictionnaire Biblique"
        frmMain.Refresh()
        'recherche dans westphal
        Ajouter_DEB(mot)
        frmMain.Info.Text = "Recherche dans : Westphal"
        frmMain.Refresh()
        'Ajout Calmet pris sur la version anglaise
        Ajouter_Calmet(mot)
        frmMain.Info.Text = "Recherche dans : Calmet"
        frmMain.Refresh()
        Ajouter_Bost(mot)
        frmMain.Info.Text = "Recherche dans : Bost"
        frmMain.Refresh()
        'Ajout EP (Etude Perpicace des Ecritures)
        Ajouter_EP(mot)
        frmMain.Info.Text = "Recherche dans : Etude Perpicace des Ecritures"
        frmMain.Refresh()
        'Recherche dans la bibliotheque
        frmMain.Info.Text = "Recherche dans : Bibliothèque"
        frmMain.Refresh()
        ' Ajouter_Bibli_Serie receives a fixed series tag, not the searched word.
        Ajouter_Bibli_Serie("#Encyclopédies")
        'resultats du catalogue par titre ou auteur
        Dim i21 As String = ""
        EmplacementDuFichier(171, i21)
        ' The library catalogue at entry 171 is read, given a heading with the icon from entry 170
        ' and an anchor named BIBLI, and written back to the same path.
        Dim file21 As New IO.StreamReader(i21)
        Dim LaPage21 As String = file21.ReadToEnd
        file21.Close()
        Dim contenu23 As String
        contenu23 = LaPage21 ' 3 ligne de code qui ici remplace le bug d'affichage
        Dim p122 As String = ""
        EmplacementDuFichier(170, p122)
        contenu23 = "<br> <a name = 'BIBLI'><p align = 'justify'><a title = 'Bibliothèque'  href = '#'><img src='" & p122 & "' border='0' width='38' height='57' /></a>  <b>Bibliothèque</b>" & contenu23 ' on affiche même pas un titre et une petite ligne  ' 38x57 anciennement
        ' The heading contains the word Bibliothèque. If this file also holds "<br>Aucune entrée",
        ' it lands in contenumenu during the second read below, and that suppresses the library
        ' icon in the menu.
        EnregistreCeDocument(contenu23, i21)
        ' contenu gathers the blocks of sources with results, contenumenu gathers the blocks
        ' reporting "<br>Aucune entrée", and compteur counts the former. compteur counts sources,
        ' not single entries.
        Dim contenu As String = ""
        Dim contenumenu As String = ""
        Dim menu As String = ""
        Dim menu1 As String = ""
        Dim compteur As Integer = 0
        Dim mystat As String = ""
        ' Each catalogue read below follows one pattern: open the file for an entry, read it
        ' whole, close it, and route it by the marker, where an InStr result of 0 means the marker
        ' is absent. Example: if only the first two catalogues have hits, contenu gets two blocks,
        ' each preceded by <br>, and compteur ends at 2.
        EmplacementDuFichier(159, i21)
        Dim mytest1 As New IO.StreamReader(i21)
        mystat = mytest1.ReadToEnd
        mytest1.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then '0 =false 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        EmplacementDuFichier(241, i21)
        Dim mytest2 As New IO.StreamReader(i21)
        mystat = mytest2.ReadToEnd
        mytest2.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        'pas de catalogue 3 disponible
        'verifier si Atlas est installé si oui ajouter à la recherche
        'on test si montratlas1 est vrai et on change le menu si c'est le cas
        If montratlas1 = True Then
            EmplacementDuFichier(191, i21)
            Dim mytest4 As New IO.StreamReader(i21)
            mystat = mytest4.ReadToEnd
            mytest4.Close()
            If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
                contenu = contenu & "<br>" & mystat
                compteur = compteur + 1
            Else
                contenumenu = contenumenu & mystat
            End If
        End If
        'si le catalogue visuels est installé, on vérifie
        If mytest = True Then
            EmplacementDuFichier(195, i21)
            Dim mytest5 As New IO.StreamReader(i21)
            mystat = mytest5.ReadToEnd
            mytest5.Close()
            If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
                contenu = contenu & "<br>" & mystat
                compteur = compteur + 1
            Else
                contenumenu = contenumenu & mystat
            End If
        End If
        'ajouter le catalogue DExB
        EmplacementDuFichier(189, i21)
        Dim mytest6 As New IO.StreamReader(i21)
        mystat = mytest6.ReadToEnd
        mytest6.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        'Ajout Catalogue Themes Bibliques
        EmplacementDuFichier(161, i21)
        Dim mytest7 As New IO.StreamReader(i21)
        mystat = mytest7.ReadToEnd
        mytest7.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        'Ajout Catalogue STR (STRONG Hébreux/Grecs)
        EmplacementDuFichier(278, i21)
        Dim mytest8 As New IO.StreamReader(i21)
        mystat = mytest8.ReadToEnd
        mytest8.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        'Ajout Catalogue Faune et Flore de la Bible
        EmplacementDuFichier(339, i21)
        Dim mytest9 As New IO.StreamReader(i21)
        mystat = mytest9.ReadToEnd
        mytest9.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        ' These three reads depend on GDBinstall, matching the three gated searches above.
        If GDBinstall = True Then
            EmplacementDuFichier(952, i21)
            Dim mytest10 As New IO.StreamReader(i21)
            mystat = mytest10.ReadToEnd
            mytest10.Close()
            If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
                contenu = contenu & "<br>" & mystat
                compteur = compteur + 1
            Else
                contenumenu = contenumenu & mystat
            End If
        End If
        'verifier Gdb Excelsis 
        If GDBinstall = True Then
            EmplacementDuFichier(955, i21)
            Dim mytest11 As New IO.StreamReader(i21)
            mystat = mytest11.ReadToEnd
            mytest11.Close()
            If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
                contenu = contenu & "<br>" & mystat
                compteur = compteur + 1
            Else
                contenumenu = contenumenu & mystat
            End If
        End If
        'verifier NDB 
        If GDBinstall = True Then
            EmplacementDuFichier(966, i21)
            Dim mytest12 As New IO.StreamReader(i21)
            mystat = mytest12.ReadToEnd
            mytest12.Close()
            If (InStr(mystat, "<br>Aucune entrée") = 0) Then 'nous avons des resultats 
                contenu = contenu & "<br>" & mystat
                compteur = compteur + 1
            Else
                contenumenu = contenumenu & mystat
            End If
        End If
        'Ajouter le PDB à la recherche 
        EmplacementDuFichier(162, i21)
        Dim mytest13 As New IO.StreamReader(i21)
        mystat = mytest13.ReadToEnd
        mytest13.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        'Ajouter westphal
        EmplacementDuFichier(Onglet_DEB, i21)
        Dim mytest14 As New IO.StreamReader(i21)
        mystat = mytest14.ReadToEnd
        mytest14.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        'Ajouter Calmet
        EmplacementDuFichier(164, i21)
        Dim mytest15 As New IO.StreamReader(i21)
        mystat = mytest15.ReadToEnd
        mytest15.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        'Ajouter Bost
        EmplacementDuFichier(165, i21)
        Dim mytest16 As New IO.StreamReader(i21)
        mystat = mytest16.ReadToEnd
        mytest16.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        'Ajouter EP (Etude Perspicace)
        EmplacementDuFichier(167, i21)
        Dim mytest17 As New IO.StreamReader(i21)
        mystat = mytest17.ReadToEnd
        mytest17.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        'Ajouter Catalogue Bibliothèque
        EmplacementDuFichier(171, i21)
        Dim mytest18 As New IO.StreamReader(i21)
        mystat = mytest18.ReadToEnd
        mytest18.Close()
        If InStr(mystat, "<br>Aucune entrée") = 0 Then 'nous avons des resultats 
            contenu = contenu & "<br>" & mystat
            compteur = compteur + 1
        Else
            contenumenu = contenumenu & mystat
        End If
        ' The menu opens with the word as a title, HTML-encoded, with its first letter upper case
        ' and the rest lower case: "aMOUR" shows as "Amour". The @ cell is a placeholder that is
        ' later replaced by the icon strip built in menu1.
        menu = "<a name = 'menu'><table width='' border='0'><font face = 'Gentium' size = '6' color = 'blue'>" & System.Net.WebUtility.HtmlEncode(Mid(mot, 1, 1).ToUpper & Mid(mot, 2).ToLower) & "</font>  <tr>    <td width='10'>&nbsp;</td>    <td width=''>@</td>  </tr></table>"
        ' An icon is added only when its keyword is absent from contenumenu, that is, when no
        ' no-result block mentioning it was collected. A source with results, or one whose block
        ' never mentions the keyword, still gets its icon. Each href targets an anchor inside the
        ' catalogue HTML.
        If InStr(contenumenu, "pericope") = 0 Then
            '5 fevrier 2019
            Dim imagepericope As String = ""
            EmplacementDuFichier(144, imagepericope)
            menu1 = menu1 & " <a title = 'Péricopes' href = '#pericopes'><img src='" & imagepericope & "' border='0' width='38' height='57' /></a>"
        End If
        If InStr(contenumenu, "synopse") = 0 Then 'ajouter l'image de synopse
            '5 fevrier 2019
            Dim imagepericope As String = ""
            EmplacementDuFichier(238, imagepericope)
            menu1 = menu1 & " <a title = 'Synopse' href = '#synopse'><img src='" & imagepericope & "' border='0' width='38' height='57' /></a>"

        End If
        ' The atlas icon also needs montratlas1, so a word with "!" never shows it.
        If montratlas1 = True Then
            If InStr(contenumenu, "atlas") = 0 Then
                Dim imageatlas As String = ""
                EmplacementDuFichier(190, imageatlas)
                menu1 = menu1 & " <a title = 'Atlas géographique' href = '#atlas'><img src='" & imageatlas & "' border='0' width='38' height='57' /></a>"

            End If
        End If
        'source de mytest
        Dim p6 As String = ""
        EmplacementDuFichier(133, p6)
        ' Checks the entry 133 file again, the same path that set mytest, so the visuels icon
        ' follows the same condition as the visuels search and read.
        Dim mytestimg = System.IO.File.Exists(p6)

        If mytestimg = True Then
            If InStr(contenumenu, "visuels") = 0 Then 'ajouter l'image de visuels à l'index
                Dim p61 As String = ""
                EmplacementDuFichier(194, p61)
                menu1 = menu1 & " <a title = 'Visuels' href = '#visuels'><img src='" & p61 & "' border='0' width='38' height='57' /></a>"
            End If

        End If
        If InStr(contenumenu, "DExB") = 0 Then
            Dim p61 As String = ""
            EmplacementDuFichier(187, p61)
            menu1 = menu1 & " <a title = 'Dictionnaire des Expressions Bibliques' href = '#DExB'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "themes") = 0 Then 'ajouter l'image
            Dim p61 As String = ""
            EmplacementDuFichier(145, p61)
            menu1 = menu1 & " <a title = 'Thèmes bibliques' href = '#themes'><img src='" & p61 & "' border='0' width='38' height='57'/></a>" ' 10 octobre 2013
        End If

        ' And evaluates both sides. Each of the three dictionary icons needs both an absent
        ' keyword and GDBinstall.
        If InStr(contenumenu, "GDB") = 0 And GDBinstall = True Then 'ajouter l'image
            Dim p61 As String = ""
            EmplacementDuFichier(962, p61) '962 = gdb ico7.gif, 
            menu1 = menu1 & " <a title = 'Excelsis, Grand Dictionnaire Biblique' href = '#GDB'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "NDB") = 0 And GDBinstall = True Then 'Ajouter NDB
            Dim p61 As String = ""
            EmplacementDuFichier(963, p61) ' 963 = NDB localvisel.gif 
            menu1 = menu1 & " <a title = 'Emmaüs, Nouveau Dictionnaire Biblique' href = '#NDB'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "BPT") = 0 And GDBinstall = True Then 'Ajouter BPT
            Dim p61 As String = ""
            EmplacementDuFichier(967, p61)
            menu1 = menu1 & " <a title = 'LLB, Dictionnaire Biblique pour Tous' href = '#BPT'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "PDB") = 0 Then 'Ajouter PDB
            Dim p61 As String = ""
            EmplacementDuFichier(148, p61)
            menu1 = menu1 & " <a title = 'Petit Dictionnaire Biblique (Pigeon, Reisdorf-Reece, Espic)' href = '#PDB'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "STR") = 0 Then 'Ajouter catalogue STR (STRONG Hébreux/Grecs)
            Dim p61 As String = ""
            EmplacementDuFichier(205, p61)
            menu1 = menu1 & " <a title = 'Mots hébreux et grecs)' href = '#STR'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"

        End If
        If InStr(contenumenu, "Faune") = 0 Then 'Ajouter catalogue Faune et Flore de la Bible
            Dim p61 As String = ""
            EmplacementDuFichier(338, p61)
            menu1 = menu1 & " <a title = 'Faune et Flore de la Bible' href = '#FAU'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "Westphal") = 0 Then 'Ajouter Westphal
            Dim p61 As String = ""
            EmplacementDuFichier(149, p61)
            menu1 = menu1 & " <a title = 'Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)' href = '#Westphal'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "Calmet") = 0 Then 'Ajouter Calmet
            Dim p61 As String = ""
            EmplacementDuFichier(151, p61)
            menu1 = menu1 & " <a title = 'Camet/Migne, Encyclopédie théologique' href = '#Calmet'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "Bost") = 0 Then 'Ajouter Bost
            Dim p61 As String = ""
            EmplacementDuFichier(153, p61)
            menu1 = menu1 & " <a title = 'Bost, Dictionnaire de la Bible' href = '#Bost'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "Perspicace") = 0 Then 'Ajouter EP
            Dim p61 As String = ""
            EmplacementDuFichier(157, p61)
            menu1 = menu1 & " <a title = 'Etude Perpicace des Ecritures (2 vol.)' href = '#EP'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If
        If InStr(contenumenu, "Bibliothèque") = 0 Then 'Ajouter La Bibliothèque
            Dim p61 As String = ""
            EmplacementDuFichier(170, p61)
            menu1 = menu1 & " <a title = 'Bibliothèque de Bible Parser' href = '#Bibli'><img src='" & p61 & "' border='0' width='38' height='57'/></a>"
        End If

        ' With compteur above zero, the menu ends with the count; for example, four sources with
        ' results read "4 références.". With none, it reads "Aucun résultat". Either way, the @
        ' placeholder receives the icon strip.
        If compteur > 0 Then
            menu = Replace(menu, "@", menu1) & "<b><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b><font face = 'Gentium' size '3'>" & compteur.ToString & "</b> références.</td>  </tr></table><hr></b>"
        Else
            menu = Replace(menu, "@", menu1) & "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If

        ' Justified paragraph openings are dropped, and a link style with the Gentium font is put
        ' in front of the results.
        contenu = Replace(contenu, "<p align = 'justify'>", "")
        contenu = "<style>A:link {text-decoration:none; color:black }A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>" & contenu
        ' Each Replace is one non-overlapping pass, so together these two calls collapse runs of
        ' up to four <br> into one. Four become <br><br> after the first call and <br> after the
        ' second; five end as two.
        contenu = Replace(contenu, "<br><br><br>", "<br>")
        contenu = Replace(contenu, "<br><br>", "<br>")
        ' Every image starts a new paragraph, except one that directly follows "/> ". There the
        ' inserted <p> is removed again, so adjacent images stay on one line, and doubled <p> tags
        ' are then merged.
        contenu = Replace(contenu, "<img", "<p><img")

        contenu = Replace(contenu, "/> <p>", "/> ")
        contenu = Replace(contenu, "<p><p>", "<p>")
        Dim menu22 As String = ""
        Dim contenuencounter = menu & contenu
        EmplacementDuFichier(168, menu22)
        ' The saved page is the menu, then the results, then twenty empty paragraphs, written to
        ' the path for entry 168 that the new window loads.
        EnregistreCeDocument(contenuencounter & _
                             "<p>&nbsp;</p>" & _
                              "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>" & _
                             "<p>&nbsp;</p>", menu22)
        Me.Text = ""
        ' A new frmWeb shows the saved page as a child of frmMain. It takes the references icon
        ' from the tools\pics\icopng folder under the application directory, and that file must
        ' exist or the Icon constructor throws.
        Dim frmnew As New frmWeb
        frmnew.ctlWeb.Navigate(menu22)
        frmnew.MdiParent = frmMain
        Dim i As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        frmnew.Icon = i
        ' The window title uses the word after the apostrophe trimming and "!" removal.
        frmnew.Text = "Références Françaises : " & mot
        frmnew.Show()
        ' All MDI children are retiled vertically once the new window is shown. The input box is
        ' then cleared, and this form closes and disposes itself, so it must not be used after the
        ' call returns.
        frmMain.LayoutMdi(MdiLayout.TileVertical)
        txtMot.Text = ""
        Me.Close()
        Me.Dispose()
    End Sub
End Class
