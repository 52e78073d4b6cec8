Imports System.IO

Partial Module fctNavigationGenerale


    ''' <summary>
    ''' Each character is mapped on its own, with case-sensitive matching. Characters not listed are
    ''' dropped, so the result can be shorter than the input, and an empty word stays empty.
    ''' </summary>
    Sub BWtoOLB2(ByRef mot As String)
        Dim resultat As String = ""
        Dim carac As String = ""

        For i = 1 To Len(mot)
            carac = Mid(mot, i, 1)
            Select Case carac
                Case "("
                    carac = "a"
                Case "~"
                    carac = "M"
                Case "@"
                    carac = "P"
                Case "#"
                    carac = "U"
                Case "$"
                    carac = "K"
                Case "%"
                    carac = "K"
                Case "^"
                    carac = "K"
                Case "&"
                    carac = "K"
                Case "["
                    carac = "e"
                Case "!"
                    carac = "N"
                Case "+"
                    carac = "j"
                Case "."
                    carac = ""
                Case "s"
                    carac = "o"
                Case "c"
                    carac = "u"
                Case "W"
                    carac = "w"
                Case "w"
                    carac = "w"
                Case "f"
                    carac = "v"
                Case "v"
                    carac = "s"
                Case "X"
                    carac = "s"
                Case Else
                    carac = ""
            End Select

            resultat += carac
        Next

        mot = resultat

    End Sub

    Sub Infos_Versions(ByVal version As String,
                       ByRef nomcomplet As String,
                       ByRef droiteagauche As Boolean,
                       ByRef betacodegrec As Boolean,
                       ByRef fichierducanon As String,
                       ByRef police As String,
                       ByRef langue As String,
                       ByRef path_url As String)

        'Ouverture du fichier des versions de la Bible seules (hors concordances, atlas, thèmes, index etc.)

        EmplacementDuFichier("57", path_url)

        ' The reader is opened outside the Try, so a missing catalogue file throws to the caller.
        Dim StreamReader As New StreamReader(path_url)
        Dim stop_recherche As Boolean = False
        Dim texte_ligne As String = ""
        ' Surrounding the version with ";" matches a whole field only, so "PAR" does not match
        ' inside "PAR2". The comparison is case-sensitive.
        Dim motrecherche As String = ";" & version & ";"
        Try
            While Not StreamReader.Peek = -1 And stop_recherche = False
                texte_ligne = StreamReader.ReadLine()
                If InStr(texte_ligne, motrecherche, CompareMethod.Binary) Then
                    stop_recherche = True
                    Exit While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
        Finally
            StreamReader.Close()
        End Try

        Try
            '*****************************
            'Informations de la version
            '*****************************

            texte_ligne = Replace(texte_ligne, vbTab, "", 1, -1, CompareMethod.Binary)

            ' The catalogue line layout is field0;version;full name;right-to-left;beta code;canon
            ' file;font;language;path; with tabs removed first. Every field read here must be
            ' followed by ";", otherwise InStr gives 0, Mid gets a length of -1 and throws;
            ' outputs assigned before that point keep their new values and the rest stay as passed
            ' in.
            version = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)

            version = Mid(version, 1, InStr(version, ";", CompareMethod.Binary) - 1)
            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)

            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)
            nomcomplet = Mid(texte_ligne, 1, InStr(texte_ligne, ";", CompareMethod.Binary) - 1)

            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)
            ' Only "O" sets right-to-left. Any other value, including an empty one, gives False.
            If (Mid(texte_ligne, 1, InStr(texte_ligne, ";", CompareMethod.Binary) - 1) = "O") Then
                droiteagauche = True
            Else
                droiteagauche = False
            End If

            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)

            ' Only "N" turns Greek beta code off. Any other value, including an empty one, gives
            ' True.
            If Mid(texte_ligne, 1, InStr(texte_ligne, ";", CompareMethod.Binary) - 1) = "N" Then
                betacodegrec = False
            Else
                betacodegrec = True
            End If

            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)
            fichierducanon = Mid(texte_ligne, 1, InStr(texte_ligne, ";", CompareMethod.Binary) - 1)

            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)
            police = Mid(texte_ligne, 1, InStr(texte_ligne, ";", CompareMethod.Binary) - 1)

            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)
            langue = Mid(texte_ligne, 1, InStr(texte_ligne, ";", CompareMethod.Binary) - 1)


            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)
            path_url = Mid(texte_ligne, 1, InStr(texte_ligne, ";", CompareMethod.Binary) - 1)

            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, ";", CompareMethod.Binary) + 1, texte_ligne.Length)
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
        End Try

    End Sub

    Sub ReinitialiserLesBoutonsContextuels()
        'Vider le textbox du mot cliqué
        frmMain.txtMotSurvole.Text = ""

        Dim livre As String = frmMain.cboLivres.Text, chapitre As String = frmMain.txtChapitre.Text, verset As String = frmMain.txtVerset.Text
        Dim icone_infocontextuelle As String = frmMain.btnInfoContextuelles.ToolTipText, version As String = frmMain.txtVersion.Text
        frmMain.btnInfoContextuelles.ToolTipText = "Informations contextuelles disponibles"


        'Vider la zone info+infos2 (info_bible)
        frmMain.txtMotSurvole.Text = "" : frmMain.Infos2.Text = "" : frmMain.Info.Text = ""

        'Stats
        frmMain.btnStats.Enabled = False : frmMain.btnStats.ToolTipText = ""
        'Concordance
        frmMain.btnSearchConcordance.Enabled = False : frmMain.btnSearchConcordance.ToolTipText = ""
        'Atlas 
        frmMain.btnAtlas.Enabled = False : frmMain.btnAtlas.ToolTipText = ""
        frmAtlas.Text = "  Atlas géographique"
        frmAtlas.flow.Controls.Clear()
        frmAtlas.PictureBox1.Image = Nothing

        'Personnages bibliques
        frmMain.btnPersonnages.Enabled = False : frmMain.btnPersonnages.ToolTipText = "Personnages bibliques"
        frmPersonnages.flow.Controls.Clear()
        frmPersonnages.PictureBox1.Image = Nothing
        frmPersonnages.Text = "  Personnages bibliques"

        'Visuels
        frmMain.btnVisuels.Enabled = False
        frmVisuels.flow.Controls.Clear()
        frmVisuels.Text = "  Visuels"
        frmMain.btnVisuels.ToolTipText = "Visuels"

        'Thèmes
        frmMain.btnThemes.Enabled = False : frmMain.btnThemes.ToolTipText = "Thèmes Bibliques" & vbCrLf & "Clic droit pour les Informations du chapitre"

        'Effacer le mark sur la barre du texte biblique
        Dim motmark As String = ""
        EmplacementDuFichier(429, motmark)
        EnregistreCeDocument(Nothing, motmark)


        'Bouton Lire la bible audio : lecture du verset pour les versions PAR et PAR2 dans l'AT, sinon lecture du chapitre
        Dim tsp2 As String = ""
        Dim tsp3 As Boolean = False
        frmMain.ATouNT2(livre, tsp2, tsp3)
        ' The single-verse tooltip needs all three conditions at once: tsp3 True, version PAR or
        ' PAR2, and tsp2 "AT".
        If tsp3 = True And (version = "PAR" Or version = "PAR2") And tsp2 = "AT" Then
            frmMain.btnAudio.ToolTipText = "Lire le verset en cours"
        Else
            frmMain.btnAudio.ToolTipText = "Lire le chapitre en cours"
        End If
        ' FromFile throws if the icon is missing. This call is outside the Try, so the exception
        ' reaches the caller.
        frmMain.btnAudio.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\tools\pics\icopng\logoplay.jpg".Replace("\"c, IO.Path.DirectorySeparatorChar))
        ' An empty URL makes btnAudio load the new passage's chapter.
        frmMain.player.URL = ""

        '*****************************
        'Informations supplémentaires sur la version sélectionnée
        '*****************************
        Dim lstfile As String = ""


        Dim version_notes As String = frmMain.txtVersion.Text 'La version en cours est renseignée dans la textbox du form principal
        'Informations de la version sélectionnée
        Try
            'Récupérer la liste des livres de la version chargée
            frmMain.cboLivres.Items.Clear()

            'Récupération du fichier en fonction de la version
            Dim infos2 As String = version_notes

            Dim copyrights As String = "", droiteagauche As Boolean = False, betacode As Boolean = False
            Dim police As String = "", langue As String = "", path_url As String = ""

            'Récupérer le fichier liste des livres pour la lib_langue sélectionnée
            Infos_Versions(infos2, copyrights, droiteagauche, betacode, lstfile, police, langue, path_url)

            ' The canon file name from the catalogue is relative to tools\lst.
            lstfile = My.Application.Info.DirectoryPath & "\tools\lst\" & lstfile

            ' cboLivres was cleared above, so any failure here leaves it empty and is not logged.
            Dim sr As New StreamReader(lstfile)
            Dim ligne As String = ""
            While sr.Peek <> -1
                ligne = sr.ReadLine
                'Cbo de la barre d'outils sur Main
                frmMain.cboLivres.Items.Add(ligne)
            End While
            sr.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Isoler le Strong de la Rech Strongs bêta en fonction du livre
    ''' </summary>
    ''' <param name="beta"></param>
    ''' <param name="livre"></param>
    ''' <param name="strong"></param>
    ''' <param name="definition">Isole la définition du Traducteur en Français</param>
    ''' <remarks></remarks>
    Sub Strong_Depuis_Livre_BaseTauberBeta(ByVal beta As String, ByVal livre As String, ByRef strong As String, ByRef definition As String)
        '' --> Base TAUBER
        Dim vreadingstrongs As String = ""
        EmplacementDuFichier("8", vreadingstrongs)
        vreadingstrongs = vreadingstrongs & "Beta\" & livre & ".txt"

        ' When the book file is missing, strong and definition are left untouched.
        If File.Exists(vreadingstrongs) Then
            Dim stream As New StreamReader(vreadingstrongs)
            Dim stop_recherche As Boolean = False
            Dim ligne As String = ""

            ' "^" in the search word is turned into "=" so that it matches how the book file
            ' writes it.
            beta = Replace(beta, "^", "=", 1, -1, CompareMethod.Binary)

            Dim motrecherche As String = ";" & beta.ToLower & ";" ' Recherche le mot en bêta précédé de ";" indiquant qu'il est situé en écriture primitive (ancien testament)
            Dim motrecherche0 As String = ";*" & beta.ToLower & ";" ' Recherche le mot en  bêta code primtif (sens de base)  de la version Tauber

            Dim motrecherche1 As String = " *" & beta.ToLower  ' Recherche le mot avec un espace précédant l"'astreisque. Il sera soit en français ou +/-  en bêta avec un n° ou en français suivi d"un n°"
            Dim motrecherche2 As String = " " & beta.ToLower 'Recherche le mot en français sans code beta sans accent - ne recherchera que  les mots de la concordance ou le verset affiche que leur numero du STRONG et le mot en français/anglais, ..

            Dim texte_ligne As String = ""

            Try
                While Not stream.Peek = -1 And stop_recherche = False
                    texte_ligne = stream.ReadLine
                    ' Both the line and the search words are lower-cased, so the match ignores
                    ' case.
                    texte_ligne = texte_ligne.ToLower

                    ' The first matching line wins. On each line, an exact ";word;" field is
                    ' tested before a match at the end of the line.
                    If InStr(texte_ligne, motrecherche, CompareMethod.Binary) <> 0 Or InStr(texte_ligne, motrecherche0, CompareMethod.Binary) <> 0 Then
                        stop_recherche = True
                        Exit While

                    ElseIf Right(texte_ligne, motrecherche1.Length) = motrecherche1 Or Right(texte_ligne, motrecherche2.Length) = motrecherche2 Then
                        stop_recherche = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
            Finally
                stream.Close()
            End Try

            ' This drops the text up to the second space. When a line has fewer spaces, InStr
            ' gives 0 and Mid starts at 1, so the text is kept from that point.
            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, " ", CompareMethod.Binary) + 1, texte_ligne.Length)
            texte_ligne = Mid(texte_ligne, InStr(texte_ligne, " ", CompareMethod.Binary) + 1, texte_ligne.Length)

            'La Strong du mot est isolé
            Dim uncaracter As String = ""
            Dim j As Integer = 0
            Dim strongfinal As String = ""
            ' Every digit in the remainder is concatenated, even across separate numbers. For
            ' example, "g3056 x2" gives "30562".
            For j = 1 To texte_ligne.Length
                uncaracter = Mid(texte_ligne, j, 1)
                If IsNumeric(uncaracter) Then strongfinal = strongfinal & uncaracter

            Next

            ' When nothing matched, strong is "-" and definition is left unchanged.
            If stop_recherche = False Then
                strong = "-"

            Else
                ' If no digit was found, strong keeps the value the caller passed in, and the
                ' definition is still looked up with it.
                If strongfinal <> "" And IsNumeric(strongfinal) Then strong = strongfinal
                Definition_Strong_NT(strong, definition)

                ' This keeps only what follows the first ";". Without a ";", InStr gives 0 and the
                ' whole definition is kept.
                definition = Mid(definition, InStr(definition, ";", CompareMethod.Binary) + 1, definition.Length)
                definition = Trim(definition)
            End If

        End If

    End Sub

    ''' <summary>
    '''Obtenir le mot sous la souris - Suppression des carcatères et de la ponctuation
    ''' </summary>
    ''' <param name="Rtf"></param>
    ''' <param name="X"></param>
    ''' <param name="Y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetWordUnderMouse(ByRef Rtf As System.Windows.Forms.RichTextBox, ByVal X As Integer, ByVal Y As Integer) As String

        '' -->  Index du caractère du RichTextBox sous la souris
        On Error Resume Next
        ' With On Error Resume Next, any failure below is skipped silently and the function may
        ' return Nothing.
        Dim hfinal As String
        Dim i As Integer
        Dim point As System.Drawing.Point, indexmotini, indexmotfin, longueur As Integer
        Dim motSauvePos, j, index As Integer

        point = New System.Drawing.Point
        point.X = X
        point.Y = Y

        hfinal = Nothing

        With Rtf
            longueur = Len(.Text)
            Dim Text As String = .Text
            ' The control's index is 0-based; the scans below use it as a 1-based Mid position.
            motSauvePos = Rtf.GetCharIndexFromPosition(point) + 1

            If motSauvePos > 0 Then
                Dim pmotDebut, pmotFin As Int32
                Dim sch As String
                For pmotDebut = motSauvePos To 1 Step -1
                    sch = Mid$(Text, pmotDebut, 1)
                    If sch = " " Or sch = vbLf Or pmotDebut = 1 Then
                        If sch = vbLf Then
                            ' The box ends its lines with LF (after a CR or alone), so the word
                            ' starts one character after it.
                            indexmotini = pmotDebut + 1
                        Else
                            indexmotini = pmotDebut
                        End If
                        Exit For
                    End If
                Next pmotDebut
                For pmotFin = motSauvePos To longueur
                    If Mid$(Text, pmotFin, 1) = " " Or Mid$(Text, pmotFin, 1) = vbCr Or Mid$(Text, pmotFin, 1) = vbLf Or pmotFin = longueur Then
                        ' The end is one past the delimiter, or one past the last character when
                        ' no delimiter is found.
                        indexmotfin = pmotFin + 1
                        Exit For
                    End If
                Next pmotFin
                If indexmotfin >= indexmotini Then
                    ' The slice keeps the delimiters and Trim drops them. Example: in "le
                    ' verbe dit" with the pointer in "verbe", the start is 3 (the space) and the
                    ' end is 10, so Mid(Text, 3, 7) = " verbe ", which becomes "verbe".
                    hfinal = Mid(Text, indexmotini, indexmotfin - indexmotini).Trim()
                    Call SuppressionChiffres(hfinal)
                    Dim _auto_corrige As String = ""

                    ' An elided article is cut only when the apostrophe falls in the first three
                    ' characters: "l'homme" gives "homme", while "jusqu'ici" is kept whole.
                    _auto_corrige = Mid(hfinal, 1, 3)
                    If InStr(_auto_corrige, "'") <> 0 Then
                        _auto_corrige = Mid(hfinal, InStr(hfinal, "'") + 1, hfinal.Length)
                        hfinal = _auto_corrige
                    End If

                    ' If the straight apostrophe was already cut, this test looks at the whole
                    ' remainder rather than the first three characters.
                    If InStr(_auto_corrige, "’") <> 0 Then
                        _auto_corrige = Mid(hfinal, InStr(hfinal, "’") + 1, hfinal.Length)
                        hfinal = _auto_corrige
                    End If

                End If
            End If
        End With
        Return hfinal
    End Function

    ''' <summary>
    ''' Suppression de la ponctuation et des caractères spéciaux etc..
    ''' Pour rechercher les mots dans les shemins des fichiers par eexemple.
    ''' </summary>
    ''' <param name="mot"></param>
    ''' <remarks></remarks>
    Sub SuppressionPonctuationCaracteresSpeciauxLangues(ByRef mot As String)

        ' Characters are removed rather than replaced by a space, so "saint-esprit" becomes
        ' "saintesprit". Letters, digits, spaces, accented letters and double quotes are kept.
        mot = Replace(mot, ".", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ",", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "?", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ";", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ":", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "/", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "§", "", 1, -1, CompareMethod.Binary)

        mot = Replace(mot, "!", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "*", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "%", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "$", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "¤", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "£", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "¨", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "^", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "+", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "=", "", 1, -1, CompareMethod.Binary)

        mot = Replace(mot, "}", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ")", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "]", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "°", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "@", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "^", "", 1, -1, CompareMethod.Binary)

        mot = Replace(mot, "\", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "_", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "`", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "-", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "|", "", 1, -1, CompareMethod.Binary)

        mot = Replace(mot, "(", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "[", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "'", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "{", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "{", "", 1, -1, CompareMethod.Binary)


        mot = Replace(mot, "#", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "~", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "&", "", 1, -1, CompareMethod.Binary)


        mot = Replace(mot, "²", "", 1, -1, CompareMethod.Binary)


        mot = Replace(mot, "/", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "*", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "-", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ".", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "·", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, "<", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ">", "", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ",", "", 1, -1, CompareMethod.Binary)

    End Sub

    ''' <summary>
    ''' Suppression de la ponctuation et des caractères spéciaux Greq simple pour version
    ''' Tauber INTERLINEAIRE EN GREC MODERNE + STRONG. On supprimera ., ; etc.. pour le greq comme les articels déplacés
    ''' </summary>
    ''' <param name="mot"></param>
    ''' <remarks></remarks>
    Sub SuppressionPonctuationGrecqueSimple_Tauber(ByRef mot As String)

        ' These marks become spaces rather than being removed, so the words on each side stay
        ' apart and the length is unchanged.
        mot = Replace(mot, ".", " ", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ",", " ", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ":", " ", 1, -1, CompareMethod.Binary)
        mot = Replace(mot, ";", " ", 1, -1, CompareMethod.Binary)

    End Sub

End Module
