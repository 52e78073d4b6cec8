' Reads one chapter of a Bible version from its text file, shows it in a child RTF window with the
' requested verse coloured blue, and picks the font, size and reading direction for a version.
' LireBible_BW resolves the book name and may first cache the chapter's morphology through
' EnregistreMorphologie_WTM_Chapitre. It then scans the file found by Infos_Versions for lines
' carrying the "Book ch:" prefix, collecting the chapter in txtpassage and the target verse in
' maligneverset. HTMLtoTXT strips tags from those results for some versions.
' DeterminerMethodeLecture reads the display XML through LectureDeXML and leaves its choices in
' form-level fields shared with its callers.
#Const apocryphes = True
#Const GestionAutomatiqueDesErreurs = True
#Const SIL = True
Imports System.IO
Imports System.Xml.XPath
Imports System.Management
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Results come back ByRef: txtpassage receives the chapter's lines (book prefix cut, joined by
    ''' CRLF), and maligneverset the target verse. If txtpassage already holds text on entry, the
    ''' chapter is appended after it. With afficher False only these outputs are filled and no
    ''' window opens.
    ''' </summary>
    Sub LireBible_BW(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByVal vversion As String, ByRef maligneverset As String, ByRef txtpassage As String, ByVal afficher As Boolean)
        Dim cheminDAcces As String = ""
        Dim droiteagauche As Boolean = False
        Dim hebreu As Boolean = False
        Dim livreTrouve As String = ""
        Dim auNT As Boolean = False
        txtMotSurvole.Text = "" ' corrige un bug d'affichage
        ' Short labels are widened to the full names the lookups expect, e.g. "Cantique" becomes
        ' "Cantique des cantiques".
        If livre = "Prol.du Siracide" Then livre = "Prologue du Siracide"
        If livre = "Ps.de Salomon" Then livre = "Psaumes de Salomon"
        If livre = "Cantique" Then livre = "Cantique des cantiques"

        Dim fermertout As String = ""
        ' When preference 7 reads "#RVO#", every open window is closed before the new one is
        ' built.
        LectureDesPreferences(7, fermertout)
        If fermertout = "#RVO#" Then fctNavigationGenerale.FermerTout()

        Dim lest_bw As Boolean = True
        ' A book carrying "@W_" clears lest_bw and keeps only what follows the first underscore,
        ' so "@W_Genèse" becomes "Genèse".
        If InStr(livre, "@W_") <> 0 Then
            lest_bw = False
            livre = Mid(livre, InStr(livre, "_") + 1)
        End If

        'Raz du cache morpho
        Dim auancienneteouaunouveauteste As String = ""
        ATouNT(livre, auancienneteouaunouveauteste)
        ' And binds tighter than Or, so for an Old Testament book the morphology cache is built
        ' for BHS always, and for PAR only when the book had no "@W_" prefix.
        If (vversion = "BHS" Or vversion = "PAR" And auancienneteouaunouveauteste = "AT" And lest_bw = True) _
                    AndAlso auancienneteouaunouveauteste = "AT" Then
            EnregistreMorphologie_WTM_Chapitre(livre, chapitre, verset)
        End If

        ' TSK shows cross references in place of a text, and none of the reading below runs.
        If vversion = "TSK" Then
            Afficher_CrossRefs(livre, chapitre, verset)
        Else
            livre = Trim(livre)
            DecodeAbrev(livre, livreTrouve)

            ' Truncation happens before the range split, so verse "16-18" becomes "16-" and then
            ' "16", and "1-5" becomes "1".
            If chapitre.Length > 3 Then chapitre = Mid(chapitre, 1, 3)
            If verset.Length > 3 Then verset = Mid(verset, 1, 3)
            If InStr(verset, "-") <> 0 Then verset = Mid(verset, 1, InStr(verset, "-") - 1)

            ' A non-numeric chapter falls back to "1", except for the versions tba, tby, tbe, tye,
            ' mih and mie (compared in lower case), which keep it unchanged.
            If Not IsNumeric(chapitre) Then
                If vversion.ToLower <> "tba" And vversion.ToLower <> "tby" And vversion.ToLower <> "tbe" And vversion.ToLower <> "tye" _
                    And vversion.ToLower <> "mih" And vversion.ToLower <> "mie" Then chapitre = "1"
            End If
            If Not IsNumeric(verset) Then verset = "1"
            ' The handler and the early exit run only when txtVerset reads "VGH" and txtVersion is
            ' not "VVF"; with txtVersion "VVF" the outer test passes but the inner one fails, so
            ' reading goes on.
            If txtVersion.Text = "VVF" Or txtVerset.Text = "VGH" Then If txtVersion.Text <> "VVF" Then btnVersionsAnciennes_Click(Nothing, Nothing) : Exit Sub

            ' The trailing space keeps verse 3 from matching verse 30: "Genèse 1:3 " is not found
            ' in "Genèse 1:30 ...".
            Dim leversetico As String = livreTrouve & " " & chapitre & ":" & verset & " " ' le verset à trouver
            If livreTrouve = "" Then livreTrouve = livre
            Dim lechapitre As String = livreTrouve & " " & chapitre & ":" 'le chapitre dans lequel il est
            ' Lowers the first letter, raises the second and lowers the rest, so "Genèse" gives
            ' "gEnèse 1:".
            Dim lechapitre2 As String = Mid(livreTrouve, 1, 1).ToLower & Mid(livreTrouve, 2, 1).ToUpper & Mid(livreTrouve, 3, livreTrouve.Length).ToLower & " " & chapitre & ":" 'le chapitre dans lequel il est
            ' Set once the chapter's first line is found; the outer loop then stops at its next
            ' non-empty line, and a False value at the end means the verse was not found.
            Dim lalignedubas As Boolean = False
            Dim linebuttexte As String = ""
            Dim linenverset As String = ""
            Dim verset_plat As String = "" ' notamment pour BA
            Dim infosversion As String = ""
            Dim libelleversion As String = ""
            Dim policeversion As String = ""
            Dim langueversion As String = ""
            Dim lineburtf As String = ""
            Dim leversetico2 As String = leversetico.ToLower
            ' Drops "_C" so that "LSG_C" reads as "LSG"; a name containing "BHS" keeps its suffix.
            If InStr(vversion, "_C") <> 0 And InStr(vversion, "BHS") = 0 Then vversion = Replace(vversion, "_C", "") 'pour ne pas obliger les parallèles à mettre _C pour aller chercher un texte réduit
            Dim lirepericopes As String = ""
            ' PS is read as PSC when preference 27 is "#PSO#"; it is turned back into PS before
            ' the window title is built.
            If vversion = "PS" Then
                LectureDesPreferences(27, lirepericopes)
                If lirepericopes = "#PSO#" Then
                    vversion = "PSC"
                Else
                    vversion = "PS"
                End If
            End If
            ' Infos_Versions fills the label, direction, Hebrew flag, language, font, info text
            ' and the file path relative to the application folder.
            Infos_Versions(vversion.ToUpper, libelleversion, droiteagauche, hebreu, langueversion, policeversion, infosversion, cheminDAcces)

            ' Holds the lowercased chapter prefix, so tests with it match any verse of the chapter
            ' whatever its case.
            Dim leversetico_lower As String = lechapitre.ToLower
            ' If the version file is missing, nothing else happens: no message is shown and the
            ' ByRef outputs are left as they came in.
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & cheminDAcces) = True Then
                Dim sr As New IO.StreamReader(My.Application.Info.DirectoryPath & cheminDAcces)
                Try
                    Do While sr.Peek <> -1
                        linebuttexte = sr.ReadLine
                        If Not IsNothing(linebuttexte) Then
                            If linebuttexte <> "" Then
                                ' ChrW(210) is removed from every line before any prefix test.
                                linebuttexte = Replace(linebuttexte, ChrW(210), "")
                                leversetico = Replace(leversetico, "  ", " ")
                                If linebuttexte <> "" Then lineburtf = linebuttexte.ToLower
                                If lalignedubas = True Then Exit Do

                                'EXPLICATION du find de chapitre : versets alternativement sur une ligne ou sur la suivante.
                                If InStr(lineburtf, leversetico_lower) <> 0 Then lalignedubas = True

                                ' le verset plat doit être recherché sur plusieurs lignes
                                ' donc verset plat doit d'abord être rendu plat
                                If InStr(linebuttexte, lechapitre) <> 0 Or InStr(lineburtf, leversetico_lower) <> 0 Or InStr(lineburtf, lechapitre2) <> 0 Then
                                    lalignedubas = True
                                    If InStr(linebuttexte, leversetico) <> 0 And hebreu = False Then
                                        ' Cutting lechapitre.Length characters assumes the prefix
                                        ' starts the line: "Genèse 1:3 Dieu dit" minus the 9
                                        ' characters of "Genèse 1:" leaves "3 Dieu dit".
                                        maligneverset = Mid(linebuttexte, lechapitre.Length + 1, linebuttexte.Length)
                                    End If
                                    If InStr(lineburtf, leversetico2) <> 0 And hebreu = False Then maligneverset = Mid(linebuttexte, lechapitre.Length + 1, linebuttexte.Length)

                                    ' Hebrew lines go through BetaVersUnicodeGrec before the prefix is
                                    ' cut, so the offset applies to the converted text.
                                    If hebreu = True And InStr(linebuttexte, leversetico) <> 0 Then
                                        verset_plat = linebuttexte
                                        BetaVersUnicodeGrec(verset_plat, linenverset)
                                        maligneverset = Mid(linenverset, lechapitre.Length + 1, linenverset.Length)
                                    End If
                                    If hebreu = True And InStr(lineburtf, leversetico2) <> 0 Then
                                        verset_plat = linebuttexte
                                        BetaVersUnicodeGrec(verset_plat, linenverset)
                                        maligneverset = Mid(linenverset, lechapitre.Length + 1, linenverset.Length)
                                    End If
                                    ' A passage passed in non-empty is extended with a CRLF;
                                    ' otherwise this first line starts it.
                                    If txtpassage <> "" Then
                                        If hebreu = True Then
                                            verset_plat = Replace(linebuttexte, ChrW(210), "")
                                            BetaVersUnicodeGrec(verset_plat, linebuttexte)
                                        End If
                                        txtpassage = txtpassage & vbCrLf & Mid(linebuttexte, lechapitre.Length + 1, linebuttexte.Length)
                                    Else
                                        If hebreu = True Then
                                            verset_plat = linebuttexte
                                            BetaVersUnicodeGrec(verset_plat, linebuttexte)
                                        End If
                                        txtpassage = Mid(linebuttexte, lechapitre.Length + 1, linebuttexte.Length)
                                    End If
                                    ' Reads the rest of the chapter line by line until one carries
                                    ' neither the exact nor the lowercased prefix; for a book
                                    ' containing "de Barnabé" that test never ends the loop, so
                                    ' every remaining line of the file is added.
                                    Do While sr.Peek <> -1
                                        linebuttexte = sr.ReadLine
                                        linebuttexte = Replace(linebuttexte, ChrW(210), "")
                                        If linebuttexte <> "" And Not IsNothing(linebuttexte) Then lineburtf = linebuttexte.ToLower
                                        leversetico = Replace(leversetico, "  ", " ")
                                        leversetico2 = leversetico.ToLower
                                        ' For Hebrew, the target verse is converted and captured
                                        ' from the raw line here, before the line itself is
                                        ' converted below.
                                        If (hebreu = True And InStr(linebuttexte, leversetico) <> 0) Or (hebreu = True And InStr(lineburtf, leversetico2) <> 0) Then
                                            verset_plat = linebuttexte
                                            verset_plat = Replace(verset_plat, ChrW(210), "")
                                            BetaVersUnicodeGrec(verset_plat, linenverset)
                                            maligneverset = Mid(linenverset, lechapitre.Length + 1, linenverset.Length)
                                        End If
                                        ' verset_plat keeps the raw line as the source for the
                                        ' conversion, which overwrites linebuttexte.
                                        verset_plat = linebuttexte
                                        '256 profil exeget : modif ajout du or suivant 
                                        If InStr(linebuttexte, lechapitre) = 0 And InStr(lineburtf, leversetico_lower) = 0 And InStr(livre, "de Barnabé") = 0 Then
                                            ' The line that ended the chapter is dropped; back in
                                            ' the outer loop the next non-empty line triggers the
                                            ' exit on lalignedubas.
                                            Exit Do
                                        Else
                                            If hebreu = True Then BetaVersUnicodeGrec(verset_plat, linebuttexte)
                                            If InStr(linebuttexte, leversetico) <> 0 And hebreu = False Then
                                                maligneverset = Mid(linebuttexte, lechapitre.Length + 1, linebuttexte.Length)
                                            End If
                                            If InStr(lineburtf, leversetico2) <> 0 And hebreu = False Then
                                                maligneverset = Mid(linebuttexte, lechapitre.Length + 1, linebuttexte.Length)
                                            End If

                                            txtpassage = txtpassage & vbCrLf & Mid(linebuttexte, lechapitre.Length + 1, linebuttexte.Length)
                                        End If
                                    Loop
                                End If
                            End If
                        End If
                    Loop
                Catch ex As Exception
                    ' A read error is logged and the scan ends with whatever was gathered; Finally
                    ' still closes the reader.
                    BP_Log(ex.Message & ex.StackTrace)
                Finally
                    sr.Close()
                End Try
                ' For Barnabé, the verse text uses "|" as its line break and replaces the whole
                ' passage.
                If InStr(livre, "de Barnabé") <> 0 Then
                    maligneverset = Replace(maligneverset, "|", vbCrLf)
                    txtpassage = maligneverset
                End If
                ' Without a matching chapter, the status text says so and no window opens.
                If lalignedubas = False Then Info.Text = "Verset non trouvé !" : Exit Sub

                If afficher = True Then
                    LectureDesPreferences(19, fermertout)

                    ' Default size 14; the versions listed just below get 18.
                    Dim tailledepolice As Integer = 14
                    Dim F As New frmRTF
                    F.MdiParent = Me
                    m_ChildFormNumber += 1
                    Dim ajoutaltitre As String = ""
                    ' "Isaïe" is renamed "Esaïe" before the pericope lookup and the title.
                    If livre = "Isaïe" Then

                        livre = "Esaïe"
                    End If
                    DeterminerPericope(livre, chapitre, verset, ajoutaltitre)
                    If vversion = "PSC" Then vversion = "PS"
                    If ajoutaltitre <> "" Then
                        F.Text = vversion.ToString & " - " & livre & " " & chapitre & ":" & verset & " ~ " & ajoutaltitre
                    Else
                        ' A three-character book name is copied to livreTrouve and livre is
                        ' emptied before DecodeAbrev, and the title then shows whatever livre
                        ' holds afterwards.
                        If livre.Length = 3 Then
                            livreTrouve = livre : livre = "" : DecodeAbrev(livre, livreTrouve)
                        End If
                        F.Text = vversion.ToUpper & " - " & livre & " " & chapitre & ":" & verset
                    End If

                    Select Case vversion
                        Case "BHS", "PES", "CAL", "PEV", "WLC", "SHO", "HGM", "LEI", "TBA", "TBY", "MIH", "TOS", "SKG", "DLZ"
                            tailledepolice = 18
                    End Select

                    ATouNT(livre, auancienneteouaunouveauteste)
                    ' And binds tighter than Or: a New Testament book in PAR or PAR2 gets Gentium
                    ' at 14, left to right.
                    If auancienneteouaunouveauteste = "NT" And vversion = "PAR" Or auancienneteouaunouveauteste = "NT" And vversion = "PAR2" Then
                        policeversion = "Gentium"
                        tailledepolice = 14
                        droiteagauche = False
                    End If
                    ' An Old Testament book in PAR or PAR2, or the TBA and TBY versions in any
                    ' book, get SBL Hebrew at 18, right to left, overriding the font from
                    ' Infos_Versions.
                    If auancienneteouaunouveauteste = "AT" And vversion = "PAR" Or auancienneteouaunouveauteste = "AT" And vversion = "PAR2" _
                        Or vversion = "TBA" Or vversion = "TBY" Then
                        policeversion = "SBL Hebrew"
                        tailledepolice = 18
                        droiteagauche = True
                    End If
                    If droiteagauche = True Then
                        F.RTF.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                        F.RTF.SelectionAlignment = System.Windows.Forms.HorizontalAlignment.Right
                    Else
                        F.RTF.RightToLeft = System.Windows.Forms.RightToLeft.No
                    End If

                    F.RTF.Font = New Drawing.Font(policeversion, tailledepolice, FontStyle.Regular)

                    F.Icon = Me.Icon
                    ' These tests read txtVersion.Text, not vversion; for those versions ";" and
                    ' "·" get spaces on both sides.
                    If txtVersion.Text = "NA27" Or txtVersion.Text = "SBL" Or txtVersion.Text = "LXX" Or txtVersion.Text = "LXM" Or txtVersion.Text = "JOS" Or txtVersion.Text = "JOSF" Or txtVersion.Text = "PHI" _
                        Or txtVersion.Text = "APF" Or txtVersion.Text = "OTP" Or txtVersion.Text = "APG" _
                        Or txtVersion.Text = "PAR" Or txtVersion.Text = "PAR2" Or txtVersion.Text = "BGR" Or txtVersion.Text = "GPE" Or txtVersion.Text = "CAG" Then
                        txtpassage = Replace(txtpassage, ";", " ; ")
                        txtpassage = Replace(txtpassage, "·", " · ")
                    End If
                    txtpassage = Replace(txtpassage, "'", "’")
                    ' Both strings are stripped so that the verse text still matches the RTF text
                    ' searched below.
                    If vversion = "TBA" Or vversion = "TBE" Or vversion = "TYE" Or vversion = "TBY" Or vversion = "MIH" _
                    Or vversion = "MIE" Or vversion = "TOS" Or vversion = "TOE" Then
                        HTMLtoTXT(txtpassage)
                        HTMLtoTXT(maligneverset)
                    End If
                    F.RTF.Text = txtpassage
                    ' With no verse captured, the window opens without a highlight.
                    If maligneverset = "" Then F.Show() : Exit Sub
                    Dim icolecteur As Integer = 0
                    Dim LastLine As Integer
                    ' A prefix test in line order: verse "3" matches "3 Dieu dit" before "30 ..."
                    ' is reached when the lines run in verse order, and maligneverset becomes
                    ' "Dieu dit".
                    For LastLine = 0 To F.RTF.Lines.Length - 1
                        linebuttexte = F.RTF.Lines(LastLine)
                        If Mid(linebuttexte, 1, verset.Length) = verset Then
                            maligneverset = Mid(linebuttexte, InStr(linebuttexte, " ") + 1, linebuttexte.Length)
                            Exit For
                        End If
                    Next

                    F.Show()
                    ' Find returns -1 when the text is absent; SelectionStart then throws, and the
                    ' empty Catch leaves the window shown without colour.
                    icolecteur = F.RTF.Find(maligneverset)
                    Try
                        With F.RTF
                            ' The colour is set on the selection, then the selection is collapsed
                            ' and cleared so only the colour remains.
                            .SelectionStart = icolecteur
                            .SelectionLength = maligneverset.Length
                            .SelectionColor = Drawing.Color.Blue
                            .SelectionStart = icolecteur
                            .SelectionLength = 0
                            .DeselectAll()
                        End With
                    Catch ee As Exception

                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes only the exact tag strings listed (b, i, big, strong, br); a tag written otherwise,
    ''' or with attributes, stays in the text.
    ''' </summary>
    Sub HTMLtoTXT(ByRef ligne As String)
        ligne = Replace(ligne, "<b>", "")
        ligne = Replace(ligne, "</b>", "")
        ligne = Replace(ligne, "<i>", "")
        ligne = Replace(ligne, "</i>", "")
        ligne = Replace(ligne, "</b>", "")
        ligne = Replace(ligne, "<big>", "")
        ligne = Replace(ligne, "</big>", "")
        ligne = Replace(ligne, "<strong>", "")
        ligne = Replace(ligne, "</strong>", "")
        ligne = Replace(ligne, "<br>", "")
        ligne = Replace(ligne, "</br>", "")
    End Sub
    Private Sub EnregistreMorphologie_WTM_Chapitre(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        'ON ECRIT LA MORPHOLOGIE EN DISQUE DUR POUR AVOIR TOUT LE CHAPITRE 
        Dim cheminmorphobook As String = ""
        Dim leversetmorpho As String = ""
        Dim contenuCache As String = ""
        ' An empty or one-character book name ends the call at once.
        If livre = "" Or livre.Length < 2 Then Exit Sub
        Dim livreTrouve As String = ""
        DecodeAbrev(livre, livreTrouve)
        Dim verset_cede As String = livreTrouve & " " & chapitre & ":"
        Dim auNT As Boolean = False
        ATouNT2(livre, cheminmorphobook, auNT)

        If auNT = True Then
            Dim le_verset_plat As String = ""
            Dim lignesChapitre As String = ""
            Try
                EmplacementDuFichier(969, leversetmorpho)
                LitToutCeDocument(leversetmorpho, contenuCache)
                ' A cache already holding "@Genèse 1:" counts as having the chapter, whichever
                ' verse it was saved for; an error reading the cache is ignored and the chapter is
                ' rebuilt.
                If InStr(contenuCache, "@" & verset_cede) <> 0 Then Exit Sub
            Catch ex As Exception
            End Try

            Dim letrouve As Boolean = False
            leversetmorpho = My.Application.Info.DirectoryPath & "\lex\at_morph\books\" & livreTrouve & ".bpf"
            Dim sr As New IO.StreamReader(leversetmorpho)
            Try
                Do While sr.Peek <> -1
                    le_verset_plat = sr.ReadLine
                    ' A verse begins with a "WTT Genèse 1:" line; lines without "WTT" continue the
                    ' current verse and are kept.
                    If InStr(le_verset_plat, "WTT " & verset_cede) <> 0 Then
                        lignesChapitre = lignesChapitre & vbCrLf & le_verset_plat
                        letrouve = True
                        Do While sr.Peek <> -1
                            le_verset_plat = sr.ReadLine
                            ' The first "WTT" line of another chapter leaves both loops through
                            ' Exit Try; the reader is closed after the Try.
                            If InStr(le_verset_plat, "WTT") <> 0 And InStr(le_verset_plat, verset_cede) = 0 Then Exit Try
                            'pb voir à la ligne suivante AH bon les lignes de grec trop longues : , doit se chercher avec InStr()<>0
                            lignesChapitre = lignesChapitre & vbCrLf & le_verset_plat
                        Loop
                    End If
                Loop
            Catch ex As Exception
                BP_Log(ex.StackTrace & ex.Message)
            End Try

            sr.Close()
            If letrouve = True Then
                ' For Genèse 1:3 the text begins with "@Genèse 1:3@", then the collected lines.
                lignesChapitre = "@" & verset_cede & verset & "@" & lignesChapitre
                EmplacementDuFichier(969, leversetmorpho)
                EnregistreCeDocument(lignesChapitre, leversetmorpho)
            End If
        End If
    End Sub
    ' Police, taille et testament retenus par DeterminerMethodeLecture pour la version lue.
    Public NOM_DE_LA_POLICE As String = "Gentium"
    Public TAILLE_DE_LA_POLICE As Integer = 18
    ''' <summary>
    ''' Set to "AT", "NT" or "OT" depending on the version.
    ''' </summary>
    Public typeatnt As String = ""
    ''' <summary>
    ''' Filled by ATouNT2 from the book shown in cboLivres.
    ''' </summary>
    Public livre_dans_la_bible As Boolean = False
    Public tab_attributs_polidef() As String
    ''' <summary>
    ''' Holds the "font,size" fields of the last preference split.
    ''' </summary>
    Public tab_valeurs_polidef() As String

    ''' <summary>
    ''' Lit dans le fichier XML des préférences d'affichage (fichier 1028) la valeur de
    ''' l'élément cle placé sous l'élément section, par exemple
    ''' &lt;interface&gt;&lt;standard&gt;Gentium,16&lt;/standard&gt;&lt;/interface&gt;. valeur reste vide si le fichier
    ''' ou l'élément manque.
    ''' </summary>
    Sub LectureDeXML(ByVal section As String, ByVal cle As String, ByRef valeur As String)
        Dim fichierxml As String = ""
        valeur = ""
        EmplacementDuFichier(1028, fichierxml)
        If Not File.Exists(fichierxml) Then Exit Sub
        Try
            Dim docxml As New XPathDocument(fichierxml)
            ' The XPath "//section/cle" takes the first match at any depth; a section or key that
            ' is not a valid XPath step throws, is logged, and leaves valeur empty.
            Dim noeud As XPathNavigator = docxml.CreateNavigator.SelectSingleNode("//" & section & "/" & cle)
            If noeud IsNot Nothing Then valeur = Trim(noeud.Value)
        Catch ex As Exception
            BP_Log("frmMain_LectureDeXML : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Sub DeterminerMethodeLecture(ByVal version As String, ByRef droiteagauche As Boolean, ByRef viaunbound As Boolean, ByRef path_url As String)
        ' Every failing statement is skipped: for a "Gentium" entry without a size, index 1
        ' throws, so the size lines are skipped and the earlier size stays.
        On Error Resume Next
        Dim text_systeme As String = ""
        Dim tailededefaut As Integer = 0
        Dim lechemin As String = ""
        Dim typeinterface As Integer = 2
        Dim infosdecheat As String = ""
        Dim nomdefichier As String = ""
        ' on va chercher le type d'interface
        LectureDeXML("interface", "typeinterface", infosdecheat)
        ' A non-numeric entry fails to convert and is skipped, leaving type 2.
        If infosdecheat <> "" Then typeinterface = infosdecheat
        infosdecheat = ""
        Dim interface_standard As String = ""
        Dim interface_supplementaire As String = ""
        Dim polices_par_defaut As String = ""
        Select Case typeinterface
            Case 2 : ReDim tab_attributs_polidef(9) : ReDim tab_valeurs_polidef(9)
            Case Else : ReDim tab_attributs_polidef(0) : ReDim tab_valeurs_polidef(0)
        End Select
        Dim tailleS As Integer = 0
        Dim tailleG As Integer = 0
        Dim param As Integer = 0
        Dim valeur As String = ""
        ' Interface type 0 skips all font settings and ATouNT2, so livre_dans_la_bible is not set here before L0.
        If typeinterface = 0 Then GoTo L0

        ' Defaults before the XML is read: Gentium, 18 and 14.
        NOM_DE_LA_POLICE = "Gentium" : tailleS = 18 : tailleG = 14
        LectureDeXML("interface", "standard", interface_standard)
        If interface_standard <> "" Then
            tab_valeurs_polidef = interface_standard.Split(",")
            NOM_DE_LA_POLICE = tab_valeurs_polidef(0)
            valeur = tab_valeurs_polidef(1)
            ' Like "#*" tests for a leading digit: "16" gives 17, while " 16" (space after the
            ' comma) fails the test and gives 15. tailleG then becomes CInt(17 * 0.75) = 13.
            If valeur Like "#*" Then param = 1 Else param = -1
            tailleS = CInt(tab_valeurs_polidef(1)) + param
            ' An adjusted size below 3 reverts to the raw value, so "1" gives 2 and then falls
            ' back to 1.
            If tailleS < 3 Then tailleS = tab_valeurs_polidef(1)
            TAILLE_DE_LA_POLICE = tailleS : tailleG = CInt(tailleS * 0.75)
        End If
        ' A per-version entry named after the version overrides only the second size, not the font
        ' name; without one, "supplementaire" supplies both font and size.
        LectureDeXML("polices_par_defaut", version, polices_par_defaut)
        If polices_par_defaut <> "" Then
            tab_valeurs_polidef = polices_par_defaut.Split(",")
            valeur = tab_valeurs_polidef(1)
            If valeur Like "#*" Then param = 1 Else param = -1
            tailleG = (CInt(tab_valeurs_polidef(1))) + param
            If tailleG < 3 Then tailleG = tab_valeurs_polidef(1)
        Else
            LectureDeXML("interface", "supplementaire", interface_supplementaire)
            If interface_supplementaire <> "" Then
                tab_valeurs_polidef = interface_supplementaire.Split(",")
                NOM_DE_LA_POLICE = tab_valeurs_polidef(0)
                valeur = tab_valeurs_polidef(1)
                If valeur Like "#*" Then param = 1 Else param = -1
                tailleG = CInt(tab_valeurs_polidef(1)) + param
                If tailleG < 3 Then tailleG = tab_valeurs_polidef(1)
            End If
        End If

        ' The Hebrew versions switch to SBL Hebrew and right to left.
        If version = "BHS" Or version = "PES" Or version = "CAL" Or version = "PEV" _
            Or version = "WLC" Or version = "SHO" Or version = "HGM" Or version = "LEI" Or version = "TBA" _
            Or version = "TBY" Or version = "MIH" Or version = "TOS" Or version = "SKG" Or version = "DLZ" Then
            NOM_DE_LA_POLICE = "SBL Hebrew" : droiteagauche = True
        End If

        ' The book tested comes from cboLivres, not from a parameter.
        ATouNT2(cboLivres.Text, "", livre_dans_la_bible)

        Select Case version
            Case "BHS", "WLC", "TBE", "TBA", "TYE", "TBY", "MIH", "MIE", "TOS", "TOE", "SKG"

                typeatnt = "AT"
            Case "PAR", "PAR2"
                ' PAR for any book ATouNT2 knows (either Testament) is read through viaunbound with
                ' Gentium, left to right; otherwise it is read from the folder of location 954.
                If livre_dans_la_bible = True Then
                    viaunbound = True
                    NOM_DE_LA_POLICE = "Gentium" : droiteagauche = False
                Else
                    EmplacementDuFichier(954, lechemin)
                    ' path_url is set only if empty, so a URL passed in by the caller is kept.
                    If path_url = "" Then path_url = "file:///" & lechemin
                    viaunbound = False
                End If

        End Select
L0:
        If livre_dans_la_bible = True Then
            Select Case version
                Case "BGR", "APC", "CAG", "CAD", "CAM", "CTX"
                    EmplacementDuFichier(954, lechemin)
                    If path_url = "" Then path_url = "file:///" & lechemin
                    nomdefichier = version & "_Novum_Testamentum.html"
                    EmplacementDuFichier(nomdefichier, lechemin)
                    typeatnt = "NT"
                    droiteagauche = False
                    NOM_DE_LA_POLICE = "SBL Greek"
                Case "GPE", "P72", "SIN", "ALX"
                    EmplacementDuFichier(954, lechemin)
                    If path_url = "" Then path_url = "file:///" & lechemin
                    ' Here the file name is just the version, e.g. "P72.html".
                    nomdefichier = version & ".html"
                    EmplacementDuFichier(nomdefichier, lechemin)
                    typeatnt = "NT"
                    droiteagauche = False
                    NOM_DE_LA_POLICE = "SBL Greek"
                ' These versions only set the Testament, leaving font, direction and path_url
                ' untouched.
                Case "TBY", "MIH", "MIE", "TOS", "TOE", "TYE", "TEV", "TBA", "SKG", "DLZ"
                    typeatnt = "AT"
                Case "APG", "OTP", "APF", "PHI", "SHO", "WLC"
                    EmplacementDuFichier(954, lechemin)
                    If path_url = "" Then path_url = "file:///" & lechemin
                    nomdefichier = version & ".html"
                    EmplacementDuFichier(nomdefichier, lechemin)
                    ' This group sets "OT" rather than "AT", with SBL Hebrew and right to left.
                    typeatnt = "OT"
                    droiteagauche = True
                    NOM_DE_LA_POLICE = "SBL Hebrew"
                Case Else
                    ' Any other version is treated as New Testament; path_url, font and direction
                    ' are left as they were.
                    nomdefichier = version & "_Novum_Testamentum.html"
                    EmplacementDuFichier(nomdefichier, lechemin)
                    typeatnt = "NT"
            End Select
        End If
    End Sub
End Class
