Option Compare Text

Imports System.IO

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

#Region " Recherche d'un mot HEBREU dans le Dico SMITH ou EASTON grâce à Beth-Codage "

    ''' <summary>
    ''' Looks up a Hebrew word in the Smith or Easton list and shows its article. Any version other
    ''' than "Smith" uses the Easton files. When the word is unknown, the closest suggestion is
    ''' shown instead, or a message if there is none.
    ''' </summary>
    Private Sub DicoHEB_Smith_Easton(ByVal version As String, ByVal mot As String)

        ' 1. Recherche du mot HEBREU dans le dico SMITH :

        Dim Contenu As String = ""
        Dim Definition_Traitee As String = ""
        Dim FichierCourant As String = ""
        Dim FichierSortie As String = ""

        ' Emplacement : Dico_SMITH_BC.txt  OU  Dico_EASTON_BC.txt : 
        If version = "Smith" Then ' SMITH
            fctNavigationGenerale.EmplacementDuFichier(880, FichierSortie)
        Else ' EASTON
            fctNavigationGenerale.EmplacementDuFichier(879, FichierSortie)
        End If
        Dim SmithTrouve As Boolean = False
        Dim LigneCourante As String = "" ' mot@origine@déf@refs@trad
        Dim SReader As StreamReader = Nothing
        ' Backquotes in the input are compared as apostrophes.
        mot = Replace(mot, "`", "'")
        Try
            SReader = New IO.StreamReader(FichierSortie)
            While SReader.Peek <> -1
                LigneCourante = SReader.ReadLine()
                LigneCourante = Trim(LigneCourante)
                ' The whole trimmed line must equal the word, ignoring case. A word that only
                ' prefixes a line does not match.
                If LigneCourante.ToLower = mot.ToLower Then
                    ' The word takes the list's own spelling, which the definition lookup and the
                    ' list box then use.
                    mot = LigneCourante
                    SmithTrouve = True
                    Exit While
                End If
            End While
        Catch ex As Exception
        End Try
        SReader.Close()

        ' 2. Si mot HEBREU n'est pas trouvé dans le dico SMITH -> Suggestion par ressemblance :
        If Not SmithTrouve Then

            Dim Suggestion As String = ""

            ' Emplacement : Dico_SMITH_BC.txt  OU  Dico_EASTON_BC.txt : 
            If version = "Smith" Then ' SMITH
                ' The suggestion is drawn from the same file slot as the lookup above (880 Smith,
                ' 879 Easton).
                Remplir_Suggestion_DicoGR_GENERIQUE(880, mot, Suggestion)
            Else ' EASTON
                Remplir_Suggestion_DicoGR_GENERIQUE(879, mot, Suggestion)
            End If
            If Suggestion <> "" Then
                Contenu = Suggestion
                ' Ecriture de l'article dans le dictionnaire :
                EmplacementDuFichier(3, FichierSortie)
                EnregistreCeDocument(Contenu, FichierSortie)

                ' Every dictionary writes its article to the file from slot 3 and shows that same
                ' file. The browser therefore shows whichever article was written last.
                ctlWeb.Navigate(FichierSortie)
            Else
                Windows.Forms.MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        ' 3. Si mot HEBREU est trouvé dans le dico SMITH -> Traitement du code beta-code :
        My.Forms.frmReferences.Definition_DAC_DCG(version, mot, Contenu)

        If Contenu <> "" Then

            ' Traitement de la définition du DICO SMITH -> retrait des 6 premiers chiffres qui constituent le numéro du mot, puis ajout de style :
            Contenu = Mid(Contenu, 7)
            Contenu = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & Contenu
        End If

        Try
            ' Any exception from Scripturize is ignored.
            My.Forms.frmReferences.Scripturize(Contenu)
        Catch
        End Try

        ' 4. Ecriture de l'article dans le dictionnaire :
        EmplacementDuFichier(3, FichierSortie)
        ' When no definition came back, Contenu is still "" and an empty page is written and
        ' shown.
        EnregistreCeDocument(Contenu, FichierSortie)

        ctlWeb.Navigate(FichierSortie)
        ' Setting Text on a ListBox selects the item with that text, if the list has one.
        lstMots.Text = mot
    End Sub

#End Region

#Region " Recherche d'un mot GREC dans le Dico Woodhouse via Beth-Codage "

    ''' <summary>
    ''' Looks up a Greek word in the Woodhouse word list (slot 884), then reads its article from the
    ''' definitions file (slot 883). An unknown word falls back to a suggestion, or to a message if
    ''' there is none.
    ''' </summary>
    Private Sub DicoGR_WOODHOUSE(ByVal mot As String)

        ' 1. Vérifier si le mot GREC existe dans le Dictionnaire WOODHOUSE : 

        Dim Contenu As String = ""
        Dim Definitions_Trait As String = "" ' SUR UN SEUL FICHIER
        Dim Definition_Traitee As String = ""
        Dim FichierCourant As String = ""
        Dim FichierSortie As String = ""

        ' Emplacement : Dico_WOODHOUSE_BC.txt = liste des mots : 
        EmplacementDuFichier(884, FichierSortie)
        ' Structure : mot@origine@référence(s)@déf revue@catégorie_gram@déf nrj
        Dim WoodhouseTrouve As Boolean = False
        Dim LigneCourante As String = "" ' mot@origine@déf@refs@trad
        Dim WReader As StreamReader = Nothing
        Try
            WReader = New IO.StreamReader(FichierSortie)
            While WReader.Peek <> -1
                LigneCourante = WReader.ReadLine()
                LigneCourante = Trim(LigneCourante)
                ' Same exact, case-insensitive whole-line match as the Hebrew lists.
                If LigneCourante.ToLower = mot.ToLower Then
                    mot = LigneCourante
                    WoodhouseTrouve = True
                    Exit While
                End If
            End While
        Catch ex As Exception
        End Try
        WReader.Close()

        ' 2. Si mot GREC n'est pas trouvé dans le dico WOODHOUSE -> Suggestion par ressemblance :
        If Not WoodhouseTrouve Then

            Dim Suggestion As String = ""

            ' Emplacement : Dico_WOODHOUSE_BC.txt : 
            Remplir_Suggestion_DicoGR_GENERIQUE(884, mot, Suggestion)

            If Suggestion <> "" Then
                Contenu = Suggestion
                ' 4. Ecriture de l'article dans le dictionnaire :
                EmplacementDuFichier(3, FichierSortie)
                EnregistreCeDocument(Contenu, FichierSortie)
                ctlWeb.Navigate(FichierSortie)

            Else
                Windows.Forms.MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        ' 3. Si mot GREC est trouvé dans le dico WOODHOUSE -> Traitement du code beta-code :

        ' ---------------------------------------------------------------

        ' Emplacement : Dico_WOODHOUSE_Bc.txt = définitions : 
        EmplacementDuFichier(883, FichierSortie)
        ' Structure : mot@origine@référence(s)@déf revue@catégorie_gram@déf nrj
        WReader = Nothing
        Try
            WReader = New IO.StreamReader(FichierSortie)
            While WReader.Peek <> -1
                LigneCourante = WReader.ReadLine()
                LigneCourante = Trim(LigneCourante)
                ' The headword must be followed directly by "@". A longer word that merely starts
                ' with the same letters is not matched. Under Option Compare Text this test also
                ' ignores case.
                If Microsoft.VisualBasic.Left(LigneCourante.ToLower, mot.Length + 1) = (mot.ToLower & "@") Then
                    ' MOT GREC, pour afficher les sens, car différent à cause des accents :
                    mot = Mid(LigneCourante, 1, InStr(LigneCourante, "@") - 1)

                    ' The headword is shown in blue. Everything after the first "@" on that line
                    ' is shown in red, and the following lines in black.
                    Contenu = "<b><font face = 'Gentium' size = '4'><font color = 'blue'>" & mot & "</b><br><font size = '3'><font color = 'red'>" & Mid(LigneCourante, InStr(LigneCourante, "@") + 1) & "<font face = 'Gentium' size = '3' color = 'black'>"

                    ' ReadLine returns Nothing at end of file, and Nothing compares equal to "".
                    ' The copy therefore stops at the first blank line or at end of file.
                    While (1 = 1)
                        LigneCourante = WReader.ReadLine
                        If LigneCourante = "" Then Exit While
                        Contenu &= vbCrLf & LigneCourante
                    End While
                    ' Sortie de boucle !
                    Exit Try

                End If
            End While
        Catch ex As Exception
        End Try
        WReader.Close()

        ' Definitions_Trait stays "" when no article was found, so an empty page is written.
        If Contenu <> "" Then
            ' *** TRAITEMENT DE LA DEFINITION ***
            Definitions_Trait = Contenu
            ' HTML ignores line breaks, so a <br> is added after each one.
            Definitions_Trait = Replace(Definitions_Trait, vbCrLf, vbCrLf & "<br>")
            ' The inserted tags contain no parentheses, so the second Replace does not touch the
            ' first one's output.
            Definitions_Trait = Replace(Definitions_Trait, "(", "(<font color = 'blue'>")
            Definitions_Trait = Replace(Definitions_Trait, ")", "<font color = 'black'>)")
        End If

        ' 4. Ecriture de l'article dans le dictionnaire :
        EmplacementDuFichier(3, FichierSortie)

        EnregistreCeDocument(Definitions_Trait, FichierSortie)
        ctlWeb.Navigate(FichierSortie)
        lstMots.Text = mot

    End Sub

#End Region

#Region " Recherche d'un mot HEBREU dans le Dico KITTO via Beth-Codage "

    Private Sub DicoHEB_Kitto(ByVal mot As String)

        ' 1. Recherche du mot HEBREU dans le dico KITTO :

        Dim Contenu As String = ""
        Dim Definition_Traitee As String = ""
        Dim FichierCourant As String = ""
        Dim FichierSortie As String = ""

        EmplacementDuFichier(877, FichierSortie)

        Dim KittoTrouve As Boolean = False
        Dim LigneCourante As String = "" ' mot@origine@déf@refs@trad
        Dim SReader As StreamReader = Nothing
        mot = Replace(mot, "`", "'")
        Try
            SReader = New IO.StreamReader(FichierSortie)
            While SReader.Peek <> -1
                LigneCourante = SReader.ReadLine()
                LigneCourante = Trim(LigneCourante)
                If LigneCourante.ToLower = mot.ToLower Then
                    mot = LigneCourante
                    KittoTrouve = True
                    Exit While
                End If
            End While
        Catch ex As Exception
        End Try
        SReader.Close()

        ' 2. Si mot HEBREU n'est pas trouvé dans le dico KITTO -> Suggestion par ressemblance :
        If Not KittoTrouve Then

            Dim Suggestion As String = ""

            Remplir_Suggestion_DicoGR_GENERIQUE(877, mot, Suggestion)

            If Suggestion <> "" Then
                Contenu = Suggestion
                ' Ecriture de l'article dans le dictionnaire :
                EmplacementDuFichier(3, FichierSortie)
                EnregistreCeDocument(Contenu, FichierSortie)

                ctlWeb.Navigate(FichierSortie)
            Else
                Windows.Forms.MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If
        ' 3. Si mot HEBREU est trouvé dans le dico KITTO -> Traitement du code beta-code :
        My.Forms.frmReferences.Definition_Kitto(mot, Contenu)

        If Contenu <> "" Then

            ' Traitement de la définition du DICO KITTO :

            ' On retire les 6 premiers chiffres qui constituent le numéro du mot, + ajout de style :
            Contenu = Mid(Contenu, 7)
            Contenu = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b><font size = '3'><p align = 'justify'><font color = 'black'>" & Contenu
        End If

        ' 4. Ecriture de l'article dans le dictionnaire :
        EmplacementDuFichier(3, FichierSortie)
        EnregistreCeDocument(Contenu, FichierSortie)
        ctlWeb.Navigate(FichierSortie)
        lstMots.Text = mot

    End Sub

#End Region

#Region " Recherche d'un mot grec dans le lexique Sophocles via Beta Code "

    ''' <summary>
    ''' Finds the Sophocles article for a Greek word. The word is first stripped of accents, then
    ''' matched in the index (slot 810), and the article is read from slot 232. def_sophocles is
    ''' left unchanged when the word is not in the index.
    ''' </summary>
    Sub Definition_Sophocles_New(ByVal mot As String, ByRef def_sophocles As String)
        Dim Contenu As String = ""
        Dim Ligne_Courante As String = ""
        Dim Emplacement_Sophocles_Dico As String = ""
        Dim Reader_Sophocles_Dico As System.IO.StreamReader = Nothing
        Dim Mot_Trouve As Boolean = False
        Dim Ligne_Def_Sophocles As String = ""

        ' On retire les accents, car Sophocles ne les prend pas en compte pour la recherche :
        GrecUni_BetaSansAccents(mot)

        Try
            EmplacementDuFichier(810, Emplacement_Sophocles_Dico)
            Reader_Sophocles_Dico = New IO.StreamReader(Emplacement_Sophocles_Dico)
            While Reader_Sophocles_Dico.Peek <> -1
                Ligne_Courante = Reader_Sophocles_Dico.ReadLine

                ' The word must stand between semicolons, with or without a space before the
                ' closing one. Only the line is lowercased, not the word.
                If Ligne_Courante.ToLower.Contains(";" & mot & ";") Or Ligne_Courante.ToLower.Contains(";" & mot & " ;") Then

                    Mot_Trouve = True
                    ' The article key is the text from the 2nd character up to the first
                    ' semicolon, e.g. "Xalpha;alfa;" gives "alpha".
                    Ligne_Def_Sophocles = Mid(Ligne_Courante, 2, Ligne_Courante.Length)
                    Ligne_Def_Sophocles = Mid(Ligne_Def_Sophocles, 1, InStr(Ligne_Def_Sophocles, ";") - 1)
                    Mot_Trouve = True
                    Exit While

                End If
            End While
        Catch ex As Exception
        End Try
        Reader_Sophocles_Dico.Close()

        ' 2. On va chercher le début du contenu, grâce à la ligne_def_sophocles :
        If Mot_Trouve Then

            Dim Emplacement_Sophocles_Definitions As String = ""
            Dim Ligne_Def_Sophocles_Traitee As String = ""

            Dim Reader_Sophocles_Definitions As System.IO.StreamReader = Nothing
            Try
                EmplacementDuFichier(232, Emplacement_Sophocles_Definitions)
                Reader_Sophocles_Definitions = New IO.StreamReader(Emplacement_Sophocles_Definitions)
                While Reader_Sophocles_Definitions.Peek <> -1
                    Ligne_Courante = Reader_Sophocles_Definitions.ReadLine
                    Ligne_Def_Sophocles_Traitee = Replace(Ligne_Courante, "-", "")
                    Ligne_Def_Sophocles_Traitee = Replace(Ligne_Def_Sophocles_Traitee, "*", "")
                    If Ligne_Courante.Contains(Ligne_Def_Sophocles) Then

                        ' The key must begin within the first three characters of the line. The
                        ' window is the key length plus 2, so a mention further along does not
                        ' count.
                        If InStr(Mid(Ligne_Courante, 1, Ligne_Def_Sophocles.Length + 2), Ligne_Def_Sophocles) <> 0 And
                            Mid(Ligne_Def_Sophocles_Traitee, 1, 1) = Mid(Ligne_Def_Sophocles, 1, 1) Then
                            Contenu = Ligne_Courante
                            ' Semicolons separate fields in the file and are shown as spaces.
                            Contenu = Replace(Contenu, ";", " ")
                            Exit While
                        End If
                    End If
                End While
            Catch ex As Exception
            End Try
            Reader_Sophocles_Definitions.Close()

            ' Traitement de la définition :
            Dim contenu2 As String = Contenu
            ColoriserChiffres("chiffres", "vert", contenu2)

            contenu2 = Replace(contenu2, "(", "(<font color = 'blue'>")
            contenu2 = Replace(contenu2, ")", "<font color = 'black'>)")
            contenu2 = Replace(contenu2, "[", "[<font color = 'gray'>")
            contenu2 = Replace(contenu2, "]", "<font color = 'black'>]")

            def_sophocles = contenu2
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Looks up a Greek word in the Jeanneau word list (slot 813) and shows its article from slot
    ''' 39. A word carrying "@" or "*" skips the list and goes straight to the Greek-French data.
    ''' </summary>
    Private Sub DicoGR_Jeanneau(ByVal mot As String)

        ' 1. Vérifier si le mot GREC existe dans le Dictionnaire de JEANNEAU (base de données) Via Beta-Code : 

        Dim Contenu As String = ""
        Dim Definition_Traitee As String = ""
        Dim FichierCourant As String = ""
        Dim FichierSortie As String = ""

        Dim LigneCourante As String = "" ' mot@origine@déf@refs@trad
        Dim SReader As StreamReader = Nothing
        Dim Mot_Trouve As Boolean = False
        Dim Mot_Joute As String = ""

        Dim LigneJeanneau As String = ""

        Dim MotGrec As String = ""
        Dim OrigineMot As String = ""
        Dim Definition_FR As String = ""
        Dim Definition_EN As String = ""

        ' Si le mot se termine par une accolade @, on retire les 2 accolades, car cela signifie
        ' que le mot a été modifié via le Dictionnaire Grec-Français. On connaît donc le mot grec
        ' associé à la définition.
        If InStr(mot, "@") <> 0 Or InStr(mot, "*") <> 0 Then
            mot = Trim(Replace(mot, "@", ""))
            mot = Trim(Replace(mot, "*", ""))
            Me.txtMot.Text = mot
        Else
            Try
                EmplacementDuFichier(813, FichierSortie)

                SReader = New IO.StreamReader(FichierSortie)
                While SReader.Peek <> -1
                    LigneCourante = SReader.ReadLine()
                    ' Under Option Compare Text this equality ignores case. The untrimmed line is
                    ' kept for the article search below.
                    If Trim(LigneCourante) = mot Then
                        Mot_Trouve = True
                        Mot_Joute = LigneCourante
                        Mot_Trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
            End Try
            SReader.Close()

            If Not Mot_Trouve Then

                DicoGR_Suggestion_Jeanneau(mot, Definition_Traitee)
                If Definition_Traitee <> "" Then
                    ' A non-empty suggestion goes to label 1, which shows nothing and returns.
                    ' With no suggestion, execution falls through to the Greek-French lookup, and
                    ' "Mot inconnu" appears only if that finds no origin either.
                    GoTo 1
                End If
            Else
                GoTo 2
            End If
        End If

        ' Recherche du mot dans le RTF pour avoir ses origine et définitions :
        My.Forms.frmRTF.AnalyseLatin_RTF(mot, MotGrec, OrigineMot, Definition_FR, Definition_EN)
        ' Only one trailing semicolon is removed.
        If Microsoft.VisualBasic.Right(Definition_EN, 1) = ";" Then
            Definition_EN = Mid(Definition_EN, 1, Definition_EN.Length - 1)
        End If

        ' An empty origin means the Greek-French data has no entry. Execution then reaches label
        ' 1.
        If OrigineMot <> "" Then

            ' Ajout de la définition provenant de la base Dico Grec Français :
            Definition_Traitee = "<b> → <a href = '#*LSJ_" & MotGrec & "'>" & mot & " < <b>" & MotGrec & "</a></b><br>" & " </b><font color = 'brown'>" & OrigineMot & "<br><font color = 'black'><br><font color = 'blue'>Définition (fr)<font color = 'black'>" & " : " & Definition_FR & "<br><br><font color = 'blue'>Définition (en)<font color = 'black'>" & " : " & Definition_EN

            ' Removes link underlines and turns the link red on hover, so the headword link reads
            ' as plain text.
            Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

            ' 4. Affichage de l'article dans le dictionnaire :

            EmplacementDuFichier(3, FichierSortie)
            EnregistreCeDocument(style & Definition_Traitee, FichierSortie)
            ctlWeb.Navigate(FichierSortie)

            Exit Sub

        End If
1:
        If Definition_Traitee = "" Then
            System.Windows.Forms.MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub

2:
        ' The headword must follow "@ " and be followed by a space or a comma. "@ logos " and "@
        ' logos," match, "@ logoss" does not.
        Dim Def As String = "@ " & Mot_Joute & " "
        Dim Def2 As String = "@ " & Mot_Joute & ","
        Try
            EmplacementDuFichier(39, FichierSortie)
            SReader = New IO.StreamReader(FichierSortie)
            While SReader.Peek <> -1
                LigneCourante = SReader.ReadLine()
                If LigneCourante.Contains(Def) Or LigneCourante.Contains(Def2) Then
                    ' ON L'A
                    LigneJeanneau = "<font color = 'blue'>" & Mid(LigneCourante, InStr(LigneCourante, " ") + 1, LigneCourante.Length)
                    ' ON LA RECOPIE JUSQU'A L'ARROBE :
                    While (1 = 1)
                        ' The article runs until the next line containing "@" (the next entry) or
                        ' until end of file.
                        Mot_Trouve = True
                        LigneCourante = SReader.ReadLine
                        If LigneCourante Is Nothing OrElse InStr(LigneCourante, "@") <> 0 Then Exit While
                        LigneJeanneau = LigneJeanneau & vbCrLf & LigneCourante
                    End While
                    ' Mot_Trouve is already True here, so the scan always ends after the first
                    ' matching entry.
                    If Mot_Trouve Then Exit While
                End If
            End While
        Catch ex As Exception
        End Try
        SReader.Close()
        ' Up to two trailing line breaks are trimmed, so the page does not end in empty <br>
        ' lines.
        If Microsoft.VisualBasic.Right(LigneJeanneau, 2) = vbCrLf Then LigneJeanneau = Mid(LigneJeanneau, 1, LigneJeanneau.Length - 2)
        If Microsoft.VisualBasic.Right(LigneJeanneau, 2) = vbCrLf Then LigneJeanneau = Mid(LigneJeanneau, 1, LigneJeanneau.Length - 2)

        ' Traitement de la définition :
        Dim Definition_Traitee_Jeanneau As String = LigneJeanneau
        ' Each sense number starts a new line with the digit in bold. For example, "a - 2 - b"
        ' becomes "a " + CrLf + "- <b>2</b> - b". "- 10 -" is unaffected by the "- 1 -" rule,
        ' because "1" is followed by "0" rather than a space.
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 1 -", vbCrLf & "- <b>1</b> -")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 2 -", vbCrLf & "- <b>2</b> -")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 3 -", vbCrLf & "- <b>3</b> -")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 4 -", vbCrLf & "- <b>4</b> -")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 5 -", vbCrLf & "- <b>5</b> -")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 6 -", vbCrLf & "- <b>6</b> -")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 7 -", vbCrLf & "- <b>7</b> -")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 8 -", vbCrLf & "- <b>8</b> -")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 9 -", vbCrLf & "- <b>9</b> -")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "- 10 -", vbCrLf & "- <b>10</b> -")
        ColoriserChiffres("chiffres", "vert", Definition_Traitee_Jeanneau)

        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "(", "(<font color = 'brown'>")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, ")", "<font color = 'black'>)")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "[", "[<font color = 'gray'>")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "]", "<font color = 'black'>]")

        ' Runs after the sense numbers are inserted, so each of them also gets a <br>.
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, vbCrLf, vbCrLf & "<br>")

        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, ":", "<font color = 'black'>:")

        ' Pour moduler l'article :

        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "m. ", vbCrLf & "<font color = 'red'>m. <font color = 'black'>")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "f. ", vbCrLf & "<font color = 'red'>f. <font color = 'black'>")
        Definition_Traitee_Jeanneau = Replace(Definition_Traitee_Jeanneau, "n. ", vbCrLf & "<font color = 'red'>n. <font color = 'black'>")

        ' 4. On écrit l'article dans notre dictionnaire, avec les couleurs :
        EmplacementDuFichier(3, FichierSortie)

        Definition_Traitee_Jeanneau = "<font face = 'Gentium' size = '3'>" & Definition_Traitee_Jeanneau

        EnregistreCeDocument(Definition_Traitee_Jeanneau, FichierSortie)
        ctlWeb.Navigate(FichierSortie)
        lstMots.Text = Mot_Joute

    End Sub

    ''' <summary>
    ''' Same flow as DicoGR_Jeanneau, but it checks the Lewis and Short list (slot 815). Only "@"
    ''' selects the Greek-French path here; "*" alone still goes through the list lookup.
    ''' </summary>
    Private Sub DicoGR_LewisShort(ByVal mot As String)

        Dim Contenu As String = ""
        Dim Definition_Traitee As String = ""
        Dim FichierCourant As String = ""
        Dim FichierSortie As String = ""

        Dim LigneCourante As String = "" ' mot@origine@déf@refs@trad
        Dim SReader As StreamReader = Nothing
        Dim Mot_Trouve As Boolean = False
        Dim Mot_Joute As String = ""

        Dim LigneJeanneau As String = ""

        Dim MotGrec As String = ""
        Dim OrigineMot As String = ""
        Dim Definition_FR As String = ""
        Dim Definition_EN As String = ""

        ' Si le mot se termine par une accolade @, on retire les 2 accolades, car cela signifie
        ' que le mot a été modifié via le Dictionnaire Grec-Français. On connaît donc le mot grec
        ' associé à la définition.
        If InStr(mot, "@") <> 0 Then
            mot = Trim(Replace(mot, "@", ""))
            mot = Trim(Replace(mot, "*", ""))
            Me.txtMot.Text = mot
        Else


            Try
                EmplacementDuFichier(815, FichierSortie)

                SReader = New IO.StreamReader(FichierSortie)
                While SReader.Peek <> -1
                    LigneCourante = SReader.ReadLine()
                    If Trim(LigneCourante) = mot Then
                        Mot_Trouve = True
                        Mot_Joute = LigneCourante
                        Mot_Trouve = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
            End Try
            SReader.Close()

            If Not Mot_Trouve Then

                ' On regarde s'il y a une suggestion ::
                DicoGR_Suggestion_Jeanneau(mot, Definition_Traitee)
                If Definition_Traitee <> "" Then
                    GoTo 1
                End If
            Else
                GoTo 2
            End If
        End If

        ' Recherche du mot dans le RTF pour avoir ses origine et définitions :
        My.Forms.frmRTF.AnalyseLatin_RTF(mot, MotGrec, OrigineMot, Definition_FR, Definition_EN)

        If OrigineMot <> "" Then

            ' Ajout de la définition provenant de la base Dico Grec Français :
            Definition_Traitee = "<b> → <a href = '#*LSJ_" & MotGrec & "'>" & mot & " < <b>" & MotGrec & "</a></b><br>" & " </b><font color = 'brown'>" & OrigineMot & "<br><font color = 'black'><br><font color = 'blue'>Définition (fr)<font color = 'black'>" & " : " & Definition_FR & "<br><br><font color = 'blue'>Définition (en)<font color = 'black'>" & " : " & Definition_EN

            Dim style As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red }</style><font face = 'Gentium'>"

            ' 4. Affichage de l'article dans le dictionnaire :

            EmplacementDuFichier(3, FichierSortie)
            EnregistreCeDocument(style & Definition_Traitee, FichierSortie)
            ctlWeb.Navigate(FichierSortie)

            Exit Sub

        End If
1:
        If Definition_Traitee = "" Then
            System.Windows.Forms.MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub

2:

        Dim Definition_LewisS As String = ""
        ' The trimmed input word is passed, not the list line kept in Mot_Joute.
        Definition_LewisShort(mot, Definition_LewisS)

        ' Traitement de la définition :
        Dim Definition_Traitee_LewisS As String = Definition_LewisS

        EmplacementDuFichier(3, FichierSortie)

        Definition_Traitee_LewisS = "<font face = 'Gentium' size = '3'>" & Definition_Traitee_LewisS

        EnregistreCeDocument(Definition_Traitee_LewisS, FichierSortie)
        ctlWeb.Navigate(FichierSortie)
        lstMots.Text = Mot_Joute

    End Sub

#Region " Recherche d'un mot GREC dans le Dico ZODHIATES via Strong "

    ''' <summary>
    ''' Finds the Strong number of a Greek word and shows the Zodhiates article for that number.
    ''' </summary>
    Private Sub DicoGR_ZOD(ByVal mot As String)

        ' 1. Vérifier si le mot GREC existe dans le Dictionnaire ZODHIATES via Beth-Codage : 

        Dim Contenu As String = ""

        Dim FichierCourant As String = ""
        Dim FichierSortie As String = ""

        Dim LigneNumStrongCourante As String = "" ' NumStrongHebreu_GREC.txt = NumStrong + motHebreu_GREC pour balayage rapide + fiable
        Dim MotTrouve As Boolean = False
        Dim Définition_Zodhiates As String = ""
        Dim Mot_Grec_Utilise As String = ""
        Dim SuggestionTrouvee As String = ""


        ' Obtention du numéro Strong :
        Dim NumStrongCourant As String = ""
        Strong_Depuis_BetaCode_BaseNT(mot, NumStrongCourant, Définition_Zodhiates)


        ' "-" is treated the same as an empty Strong number, meaning the word was not found.
        If NumStrongCourant <> "" And NumStrongCourant <> "-" Then

            MotTrouve = True
        Else
            MotTrouve = False
        End If

        If Not MotTrouve Then

            ' Inspiration de Woodhouse :
            Remplir_Suggestion_DicoGR(mot, SuggestionTrouvee)

            ' When a suggestion is found, this method writes and shows nothing. Only an empty
            ' suggestion brings up the message.
            If SuggestionTrouvee = "" Then
                System.Windows.Forms.MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else

            ' 3. Si le NumStrong est trouvé dans le Dictionnaire, on traite le contenu :

            ' Définition :
            Call Definition_ZOD(NumStrongCourant, Définition_Zodhiates)

            ' Emplacement : Grec_Hebreu_Strong.txt, Numéro Strong + Urec + Dérivéd grecs : 
            If Mot_Grec_Utilise = "" And NumStrongCourant <> "" Then
                ' Mot_Grec_Utilise is always "" at this point, so the Greek form always comes from
                ' the Strong number.
                Call MotUniGrec_Depuis_Strong(NumStrongCourant, Mot_Grec_Utilise)
            End If

            ' *** Traitement de la définition ***
            Dim Contenu2 As String = Définition_Zodhiates
            ColoriserChiffres("chiffres", "vert", Contenu2)

            Contenu2 = Replace(Contenu2, "(", "(<font color = 'blue'>")
            Contenu2 = Replace(Contenu2, ")", "<font color = 'black'>)")
            Contenu2 = Replace(Contenu2, "[", "[<font color = 'gray'>")
            Contenu2 = Replace(Contenu2, "]", "<font color = 'black'>]")

            ' 4. Affichage de l'article dans le dictionnaire :
            EmplacementDuFichier(3, FichierSortie)

            Contenu2 = "<font face = 'Gentium' size = '3'>" & Contenu2

            EnregistreCeDocument(Contenu2, FichierSortie)
            ctlWeb.Navigate(FichierSortie)
            ' Selects the Greek form found from the Strong number, not the typed word.
            lstMots.Text = Mot_Grec_Utilise
        End If
    End Sub

#End Region

End Class
