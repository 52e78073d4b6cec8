' Builds the chapter information page shown in a browser child window of the main form.
' Informations_Chapitre reads the book's general notes from a data file and pulls out the chapter
' count and the author's first word. It then appends pericopes, visuals, citations and rare words
' from helper methods, in that order. Ajouter_Visuels_IC supplies the visuals table from its own
' list and template files. The page is saved to a file and the window navigates to that file, so
' the saved copy is what gets displayed.
Imports System.IO
Imports Microsoft.Win32


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Codes du Bloc-notes-------------------------------------------------"

    Public Sub Informations_Chapitre(ByVal livre As String, ByVal chapitre As String, ByRef infos_chapitre As String)
        ' Any failing statement is skipped and the next one runs with whatever the strings hold so
        ' far, so a missing marker in the data leaves a value partial or empty but the page is
        ' still built and shown.
        On Error Resume Next
        ' An empty argument falls back to the book and chapter currently selected in the form.
        If livre = "" Then livre = Me.cboLivres.Text
        If chapitre = "" Then chapitre = Me.txtChapitre.Text
        Dim infos As String = ""
        Dim infos_body As String = ""
        Dim infos_titre As String = ""
        Dim style_dynamique As String = ""
        Dim title As String = "<meta http-equiv='Content-Type' content='text/html; charset=utf-8'>"
        Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"
        Dim nbre_chapitres As String = ""
        Dim infos_js_scripts_head As String = ""
        Dim nbre_versets As String = ""
        Dim redacteur As String = ""

        ToutLireFichier(192, style_dynamique)
        ToutLireFichier(1021, infos)
        infos = Mid(infos, InStr(infos, "@" & livre))
        infos = Replace(infos, "@" & livre & vbNewLine, "")
        infos = Mid(infos, 1, InStr(infos, "@") - 1)
        infos = Replace(infos, vbNewLine, "<br />")
        ' Takes the text after the first ":" that follows "Chapitres<", up to the next "<",
        ' trimmed. For example "Chapitres</b> : 16<br />" gives "16". Ajouter_Visuels_IC receives
        ' this value.
        nbre_chapitres = Mid(infos, InStr(infos, "Chapitres<"))
        nbre_chapitres = Mid(nbre_chapitres, InStr(nbre_chapitres, ":") + 1)
        nbre_chapitres = Trim(Mid(nbre_chapitres, 1, InStr(nbre_chapitres, "<") - 1))

        redacteur = Mid(infos, InStr(infos, "Rédacteur"))
        redacteur = Mid(redacteur, InStr(redacteur, ":") + 1)
        redacteur = Mid(redacteur, 1, InStr(redacteur, "<") - 1)
        redacteur = Trim(redacteur)
        If InStr(redacteur, " ") <> 0 Then redacteur = Mid(redacteur, 1, InStr(redacteur, " ") - 1)

        infos = Replace(infos, redacteur, "<a href = '#*ENCYFR_" & redacteur & "'>" & redacteur & "</a>")

        'Livre & Chapitre
        infos_titre = "<h1 style='color: red; font-family: Gentium; font-size: 1.4em;'>" & livre & " - chapitre " & chapitre & "</h1><br />"
        infos_body = infos_titre
        'Informations Générales
        infos_titre = "<div style = 'background-color:#FFC; border:1px solid black; width:350px; padding:5px 5px 5px 5px; overflow:auto;'>" & infos & "</div><br />"
        infos_body &= infos_titre
        'Pericopes
        infos_titre = ""
        Dim infos_pericopes As String = ""
        ' Pericopes also depend on the verse in the form's verse box, not only on the book and
        ' chapter.
        Ajouter_Pericopes(livre, chapitre, Me.txtVerset.Text, infos_pericopes)
        infos_titre = vbNewLine & "<div>" & infos_pericopes & "</div><br />"
        infos_body &= infos_pericopes
        'Visuels
        infos_titre = ""
        Dim infos_visuels As String = ""
        Ajouter_Visuels_IC(livre, chapitre, nbre_chapitres, infos_visuels)
        infos_titre = vbNewLine & "<div>" & infos_visuels & "</div><br />"
        infos_body &= infos_visuels
        'Sources et citations
        infos_titre = ""
        Dim infos_citations As String = ""
        Ajouter_Citations_IC(livre, chapitre, infos_citations)
        infos_titre = vbNewLine & "<div>" & infos_citations & "</div><br />"
        infos_body &= infos_citations
        'Mots rares et expliqués
        infos_titre = ""
        Dim infos_mots_rares As String = ""
        Ajouter_MotsRares(livre, chapitre, infos_mots_rares)
        infos_titre = vbNewLine & "<div style='text-align=justify;'>" & infos_mots_rares & "</div><br />"
        infos_body &= infos_mots_rares
        infos_titre = ""
        Select Case livre
            Case "Matthieu", "Marc", "Luc" 'Évangiles synoptiques
                ' The link target encodes a chart as "|label,count," groups followed by
                ' "@stats_emplois". Only these three synoptic gospels get such a link.
                If livre = "Marc" Then infos_body &= "<br /><br /><img width = '20' height = '20' alt = 'Mots rares' src = '" & My.Application.Info.DirectoryPath & "\tools\pics\icopng\synoptic.png' />&nbsp;<b>Fait synoptique</b> : <a title = 'Source: Marguerat 2001 : 12' href = '#*STATS_|Commun avec Matthieu et Luc,330,|Commun avec Matthieu ou Luc,325,|Propre à Marc,26,@stats_emplois'>Marc : matériau propre et matériau commun</a><br />"
                If livre = "Matthieu" Then infos_body &= "<br /><br /><img width = '20' height = '20' alt = 'Mots rares' src = '" & My.Application.Info.DirectoryPath & "\tools\pics\icopng\synoptic.png' />&nbsp;<b>Fait synoptique</b> : <a title = 'Source: Marguerat 2001 : 12' href = '#*STATS_|Commun avec Marc et Luc,523,|Commun avec Luc seul,235,|Propre à Matthieu,310,@stats_emplois'>Matthieu : matériau propre et matériau commun</a><br />"
                If livre = "Luc" Then infos_body &= "<br /><br /><img width = '20' height = '20' alt = 'Mots rares' src = '" & My.Application.Info.DirectoryPath & "\tools\pics\icopng\synoptic.png' />&nbsp;<b>Fait synoptique</b> : <a title = 'Source: Marguerat 2001 : 12' href = '#*STATS_|Commun avec Marc et Matthieu,364,|Commun avec Matthieu seul,235,|Propre à Luc,550,@stats_emplois'>Luc : matériau propre et matériau commun</a><br />"
        End Select

        Dim infos_contextuelles As New frmWeb
        infos_contextuelles.MdiParent = Me
        Dim icone As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\details.ico")
        infos_contextuelles.Icon = icone      '*** Icône de l'onglet
        Dim nom_fichier_web As String = ""
        ' The head holds the UTF-8 meta tag, the link style and the style text read from file 192.
        ' The font tag keeps the accumulated body in Gentium.
        infos_body = "<html style = 'text-align: justify;'><head>" & title & vbNewLine & style & vbNewLine & infos_js_scripts_head & vbNewLine & style_dynamique & "</head><font face = 'Gentium' size = '3'>" & infos_body & "</html>"
        ' The page is written to the path resolved for 1020 and then loaded from disk. Saving must
        ' come before Navigate, or the browser would show an older file.
        EmplacementDuFichier(1020, nom_fichier_web)
        EnregistreCeDocument(infos_body, nom_fichier_web)
        infos_contextuelles.ctlWeb.Navigate(nom_fichier_web)
        NombreDeVersets_Pour_CeChapitre(chapitre, nbre_versets)
        infos_contextuelles.Show()
        ' Tiles every open MDI child side by side, the new page included.
        LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)
    End Sub

    ''' <summary>
    ''' Returns, through num_versets, the text after the first ":" on the last of the consecutive
    ''' lines matching "&lt;abbreviation&gt; &lt;chapter&gt;:". The file comes from the one resolved
    ''' for the LSG translation. If no line matches, the result is empty.
    ''' </summary>
    Public Sub NombreDeVersets_Pour_CeChapitre(ByVal chapitre As String, ByRef num_versets As String)
        Dim FichierNbreChapitresVersets As String = ""
        Dim emplacement As String = ""

        frmNavigationVerset.QuelFichier_NbreChapitresVersets("LSG", emplacement)
        EmplacementDuFichier(emplacement, FichierNbreChapitresVersets)

        Dim fs As New StreamReader(FichierNbreChapitresVersets)
        Dim line As String = ""
        Dim lsg_abrev As String = ""
        Dim ofr_abrev As String = cboLivres.Text

        ' The book comes from the form's combo box, not from a parameter. Both its own
        ' abbreviation and the decoded LSG one are searched.
        DecodeAbrev(ofr_abrev, lsg_abrev)
        Dim LSG_recherche As String = lsg_abrev & " " & chapitre & ":"
        Dim OFR_recherche As String = ofr_abrev & " " & chapitre & ":"

        Dim buff As String = ""
        Try
            While fs.Peek() <> -1
                line = fs.ReadLine()
                ' The trailing ":" keeps chapter 3 from matching chapter 30. The abbreviation is
                ' still a substring match.
                If InStr(line, LSG_recherche) <> 0 Or InStr(line, OFR_recherche) <> 0 Then
                    buff = Mid(line, InStr(line, ":") + 1, Len(line))
                    ' Later lines keep overwriting buff while they contain the LSG search string.
                    ' The first line without it, or the end of the file (ReadLine returns Nothing
                    ' and InStr gives 0), jumps out.
                    Do
                        line = fs.ReadLine()
                        If InStr(line, LSG_recherche) = 0 Then GoTo lbl_exit
                        buff = Mid(line, InStr(line, ":") + 1, Len(line))
                    Loop
                End If
            End While
        Catch ex As Exception
            ' A read error is logged. Control then falls through to the label, so the stream is
            ' still closed and the partial buff is returned.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
lbl_exit:
        fs.Close()
        num_versets = buff
    End Sub

    ''' <summary>
    ''' Appends to visuels a table with one cell per line of the visuals list that mentions
    ''' "&lt;book&gt; &lt;chapter&gt;:". Each cell is filled from the template read from file 193.
    ''' </summary>
    Public Sub Ajouter_Visuels_IC(ByVal livre As String, ByVal chapitre As String, ByVal nbre_chapitre As String, ByRef visuels As String)
        Dim ch As String = ""
        Dim ch_recherche As String = ""
        Dim image As String = ""
        Dim contenu As String = ""
        EmplacementDuFichier(133, ch)
        Dim strm_read As New StreamReader(ch)
        contenu = strm_read.ReadToEnd()
        strm_read.Close()
        Dim tableau() As String = contenu.Split(vbCr)
        Dim ligne As String = ""
        Dim buff As String = ""
        EmplacementDuFichier(193, ch)
        Dim strm_read1 As New StreamReader(ch)
        buff = strm_read1.ReadToEnd()
        strm_read1.Close()
        Dim rep As String = My.Application.Info.DirectoryPath & "\modules\[VISUELS] Visuels"
        Dim titre_visuel As String = ""
        ch_recherche = ", " & livre & " " & chapitre & ":"
        Dim i As Integer = 0
        For n As Integer = LBound(tableau) To UBound(tableau)
            ligne = tableau(n)
            ligne = Replace(ligne, vbLf, "")
            ' Prefixing ", " lets a reference at the very start of a line match the ", "-prefixed
            ' search text.
            If InStr(", " & ligne, ch_recherche) <> 0 Then
                i = i + 1
                image = buff
                titre_visuel = ligne
                ' The file name is the part after the first ";" and the title the part before it.
                ' For example "Carte, Marc 1:9;galilee" gives the title "Carte, Marc 1:9" and the
                ' image "…\Visuels\galilee.jpg". Without a ";" both take the whole line.
                ligne = Mid(ligne, InStr(ligne, ";") + 1)
                If InStr(titre_visuel, ";") Then titre_visuel = Mid(titre_visuel, 1, InStr(titre_visuel, ";") - 1) Else titre_visuel = titre_visuel
                rep = rep & "\Visuels\" & ligne & ".jpg"
                image = Replace(image, "titre_image", titre_visuel)
                image = Replace(image, "lien_image", rep)
                Select Case i
                    ' On the 10th, 20th and so on up to the 240th match, "<tr>" is added to the
                    ' cell's content.
                    Case 10, 20, 30, 40, 50, 60, 70, 80, 90, 100, 110, 120, 130, 140, 150, 160, 170, 180, 190, 200, 210, 220, 230, 240
                        image &= "<tr>"
                        image = "<td width=''>" & image & "</td>"
                    Case Else
                        image = "<td width=''>" & image & "</td>"
                End Select
                visuels &= vbNewLine & image
                image = ""
                rep = My.Application.Info.DirectoryPath & "\modules\[VISUELS] Visuels"
            End If
        Next
        ' Every quoted '50' in the assembled cells becomes '90', whatever attribute it belongs to.
        visuels = Replace(visuels, "'50'", "'90'")
        ' With no matching line, the result is an empty table.
        visuels = "<br /><table width='' border='0'>" & visuels & " </tr></table>"
    End Sub

#End Region

    ''' <summary>
    ''' Delegate type for a procedure with no parameters and no return value.
    ''' </summary>
    Public Delegate Sub dInformationsContextuelles()

End Class
