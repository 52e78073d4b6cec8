' Builds the library panel for a search word and looks up grammar references for a verse, all from
' line-oriented text files whose paths come from fctNavigationGenerale.EmplacementDuFichier by
' number. Ajouter_Bibli_Threading clears the document at slot 171 and scans up to three lists. It
' turns each match into an HTML link with a #*BIBLI_ or #*HTTP_ target and saves the assembled
' HTML back to slot 171. The four Grammaire methods share one pattern. Each builds a key from
' book, chapter and verse, scans a reference file for the book section and then the key, and hands
' back the text after the key through its ByRef argument. When nothing matches, that argument is
' set to "Texte non cité.".
Imports System.Data.OleDb
Imports System.IO
Imports System.Management
Imports Microsoft.Win32
Imports vb = Microsoft.VisualBasic
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Méthodes"

    ''' <summary>
    ''' Builds the HTML for the library tab and saves it over the slot 171 document. When mot
    ''' contains "#", only the encyclopedia list is searched, under that exact header, and no tab
    ''' heading is added. Otherwise it lists the "#Encyclopédies" section, then titles from the slot
    ''' 169 list containing mot, then titles from the slot 923 list. Helper5 only records whether
    ''' anything was found; Helper6 is the HTML that gets written.
    ''' </summary>
    Private Sub Ajouter_Bibli_Threading(ByVal mot As String)
        'Fonction de recherche d'une entrée Qui s'effectue sous forme de Thread
        Dim emplacement, Helper2, Helper3 As String
        Dim Helper4, Helper5, Helper6, Info_Bibli, Helper9 As String
        Dim Bool_Encyclo As Boolean
        Dim ModeDoubleFichier As String
        Dim Rech_Encyclos As String

        emplacement = ""

        ' Saving an empty document to slot 171 first clears the previous output. If an exception
        ' ends the method before the final save, the tab is left empty rather than holding old
        ' results.
        fctNavigationGenerale.EmplacementDuFichier(171, emplacement)
        fctNavigationGenerale.EnregistreCeDocument("", emplacement)

        fctNavigationGenerale.EmplacementDuFichier(169, emplacement)

        '----------------------------------------------------
        '        DETERMINER S'IL S'ISSSUE DE ENCYCLOS
        '----------------------------------------------------
        Dim MyStreamMySabreDB As StreamReader
        ' This reader on the slot 169 list is opened before the branch. The "#" branch closes it
        ' at once; otherwise the title scan further down consumes it and closes it.
        MyStreamMySabreDB = New StreamReader(emplacement)
        Dim ligneLue As String
        ligneLue = ""
        Dim Search_MotEnMinuscule As String
        Search_MotEnMinuscule = mot.ToLower

        Helper3 = ""
        Helper5 = ""
        Helper6 = ""
        Dim Help_4 As String
        Help_4 = ""
        Dim Info_Requete As String
        Info_Requete = "Ouvrir cet ouvrage"
        Helper2 = ""
        Rech_Encyclos = ""
        Info_Bibli = ""
        Bool_Encyclo = False
        ModeDoubleFichier = ""

        ' Preference 25 is compared with "#BND#" below. When it equals that value, entries whose
        ' local file cannot be found are left out instead of listed with an icon.
        LectureDesPreferences(25, ModeDoubleFichier)

        Dim Emplacement_Encyclos As String
        Emplacement_Encyclos = ""

        fctNavigationGenerale.EmplacementDuFichier(496, Emplacement_Encyclos)

        Dim RechEncyclo As String

        RechEncyclo = ""

        '---------------------------------
        ' Lancer la recherche dans encyclo 
        '---------------------------------

        If InStr(mot, "#") Then
            ' InStr returns a position, so any "#" in mot makes the test true, and the whole word
            ' becomes the section header to look for.
            RechEncyclo = mot
            Bool_Encyclo = True
            MyStreamMySabreDB.Close()
            GoTo Recherche_Encyclo
        Else
            ' Without "#", the default encyclopedia section is still listed, ahead of the title
            ' matches.
            RechEncyclo = "#Encyclopédies"
            Bool_Encyclo = False
        End If

        '----------------------------------------------------

Recherche_Encyclo:
        'Lancement de la recherche pour ENCYCLOS
        '---------------------------------------
        Dim MyStreamMySabreDB_Encyclo As StreamReader
        Try
            ' If the encyclopedia list cannot be opened, the slot 169 reader is closed before the
            ' exception is passed on to the caller.
            MyStreamMySabreDB_Encyclo = New StreamReader(Emplacement_Encyclos)
        Catch
            MyStreamMySabreDB.Close()
            Throw
        End Try

        Try
            Do While MyStreamMySabreDB_Encyclo.Peek <> -1
                '---------------------------------
                ' Overture du fichier de recherche
                '---------------------------------

                ligneLue = MyStreamMySabreDB_Encyclo.ReadLine

                ' A section starts at the first line containing the header text and no "http". The
                ' comparison with False works because False converts to 0, which is what InStr
                ' returns when "http" is absent. Only the first such section is read, because its
                ' end jumps past the loop.
                If ligneLue.Contains(RechEncyclo) And InStr(ligneLue, "http") = False Then

PrendreJusquaFinDuFichier:
                    ' Each pass reads the next line of the section. The section ends at end of
                    ' file or at the next line starting with "#", and empty lines are passed over.
                    ligneLue = MyStreamMySabreDB_Encyclo.ReadLine

                    If ligneLue = Nothing Then
                        '------------------------------------------------------
                        ' Plus rien à VOIR ....passer à la recherche suivante'
                        '------------------------------------------------------
                        GoTo FinDeRechercheEncyclo
                    End If


                    If Mid(ligneLue, 1, 1) = "#" Then GoTo FinDeRechercheEncyclo
                    If ligneLue <> "" Then
                        Try
                            ' Entries have the form title;location, split at the first ";".
                            ' "Genèse;gen.pdf" gives the title "Genèse" and the location
                            ' "gen.pdf". A line without ";" gives the whole line as location,
                            ' while the title extraction raises an error that the message box
                            ' shows, and the previous title is kept.
                            Help_4 = Mid(ligneLue, InStr(ligneLue, ";") + 1, ligneLue.Length)
                            Helper2 = Mid(ligneLue, 1, InStr(ligneLue, ";") - 1)
                            Info_Bibli = ""

                        Catch ex As Exception
                            MessageBox.Show(ex.Message & ex.StackTrace)
                        End Try

                        ' Info_Bibli was cleared just above, so the File.Exists test below sees
                        ' only what this call leaves in it.
                        frmWeb.EmplacementBibliotheque(Help_4, Info_Bibli)

                        ' If a work is neither found locally nor an http link, it is listed with
                        ' the icon from slot 172, unless the mode is "#BND#". Found or online
                        ' works are always listed.
                        If System.IO.File.Exists(Info_Bibli) = False And InStr(Help_4, "http") = 0 Then
                            If ModeDoubleFichier <> "#BND#" Then
                                Dim emplacement3 As String
                                emplacement3 = ""

                                fctNavigationGenerale.EmplacementDuFichier(172, emplacement3)

                                Helper3 = "<img src='" & emplacement3 & "' width='16' height='16' /> <a title = 'Vous ne possédez pas cet ouvrage : " & vbCrLf & Help_4 & "' href = '#*BIBLI_" & Help_4 & "'>" & Trim(Helper2) & "</a>"
                                Helper5 = Helper5 & " " & Helper3

                                ' Helper5 gets the link inline, while Helper6 gets it as a new
                                ' paragraph with the ferme.jpg bullet. Only Helper6 reaches the
                                ' saved document.
                                Helper6 = Helper6 & "<p><img src='ferme.jpg' border='0' /> " & Helper3
                            End If

                        Else

                            ' A found or online work gets a plain link whose tooltip is its title.
                            Helper3 = "<a title = '" & Helper2 & "' href = '#*BIBLI_" & Help_4 & "'>" & Trim(Helper2) & "</a>"
                            ' This branch adds to Helper5. An empty Helper5 later
                            ' replaces the list with "Aucune entrée."
                            Helper5 = Helper5 & " " & Helper3
                            Helper6 = Helper6 & "<p><img src='ferme.jpg' border='0' /> " & Helper3

                        End If
                    End If

                    ' Jumps back to read the next section line. The Do loop itself is resumed only
                    ' for lines that do not start a section.
                    GoTo PrendreJusquaFinDuFichier

                End If

            Loop

        Catch ex As Exception
            ' A read error is logged and ends the scan; the reader is still closed below.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

FinDeRechercheEncyclo:
        MyStreamMySabreDB_Encyclo.Close()


        '-------------------------------------
        ' Aucun résultat ....Autre recherche 
        '-------------------------------------


        If Bool_Encyclo = False Then
            Dim ModeMultiRequete As Boolean

            ' Helper4 opens the "Résultats pour le mot" block. The title scan below appends one
            ' paragraph per listed title, and the block comes before Helper6 in the final HTML.
            Helper4 = "<font color = 'black'></b><p><br>Résultats pour le mot <b>" & mot & "</b> : "

            ' Helper3 is cleared so that, after both scans, an empty Helper3 means no link was
            ' built and "Aucun résultat." is added.
            Helper3 = ""

            '---------------------------
            ' Recherche pour Mode Mono 
            '---------------------------

            fctNavigationGenerale.EmplacementDuFichier(169, emplacement)

            ' ModeMultiRequete marks an entry whose location is online; it is reset once that
            ' entry has been written.
            ModeMultiRequete = False

            Try
                ' Nothing has been read from the slot 169 reader yet, so this scan starts at its
                ' first line.
                Do While MyStreamMySabreDB.Peek <> -1
                    '---------------------------------
                    ' Overture du fichier de recherche
                    '---------------------------------

                    ligneLue = MyStreamMySabreDB.ReadLine

                    Rech_Encyclos = ligneLue.ToLower


                    ' A title line matches when it contains mot in any case and has no "\" and no
                    ' "http", which excludes lines holding paths or links.
                    If InStr(Rech_Encyclos, Search_MotEnMinuscule.ToLower) <> 0 And InStr(Rech_Encyclos, "\") = 0 And InStr(ligneLue, "http") = 0 Then

                        Helper2 = ligneLue

                        '----------------------------------------------------
                        ' Mettre en gras le mot recherché dans le titre 
                        '----------------------------------------------------

                        ligneLue = Replace(ligneLue, mot, "<b>" & mot & "</b>")
                        ' Each case variant is wrapped in bold. For mot "dieu", the forms "dieu",
                        ' "Dieu" and "DIEU" are wrapped, while other mixed-case spellings in the
                        ' title stay plain.
                        ligneLue = Replace(ligneLue, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length) & "</b>")
                        ligneLue = Replace(ligneLue, mot.ToUpper, "<b>" & mot.ToUpper & "</b>")
                        ligneLue = Replace(ligneLue, mot.ToLower, "<b>" & mot.ToLower & "</b>")

                        ' The location is on the line after the title, or on the line after that
                        ' when the first one is empty.
                        Help_4 = MyStreamMySabreDB.ReadLine

                        If Help_4 = "" Then
                            Help_4 = MyStreamMySabreDB.ReadLine
                        End If

                        ' A location with no "http", "*" or "//" is taken as local and prefixed
                        ' with the application folder, so "\livres\a.pdf" becomes the folder path
                        ' followed by "\livres\a.pdf". Any other location skips the file checks
                        ' and is written as an online link.
                        If InStr(Help_4, "http") = 0 And InStr(Help_4, "*") = 0 And InStr(Help_4, "//") = 0 Then
                            ' Ce texte est contenu en local
                            Help_4 = My.Application.Info.DirectoryPath & Help_4
                            GoTo ExaminerLeLien
                        Else
                            ' Ignorer le lien et passer à la suite du processus
                            ModeMultiRequete = True
                            Info_Bibli = Help_4
                            GoTo FinLeTraitement
                        End If

ExaminerLeLien:
                        'RÉCUPÉRER UNIQUEMENT LE NOM DU LIVRE DONT PROVIENT CETTE RÉFÉRENCE
                        '---------------------------------------------------------------
                        Help_4 = StrReverse(Help_4)
                        Help_4 = Mid(Help_4, 1, InStr(Help_4, "\") - 1)
                        Help_4 = StrReverse(Help_4)
                        Info_Bibli = Help_4
                        '----------------------------------------------------
                        frmWeb.EmplacementBibliotheque(Help_4, Help_4)
                        '----------------------------------------------------

                        If InStr(Help_4, ".pdf") <> 0 Or InStr(Help_4, ".djvu") <> 0 Then
                            ' When the resolved path names a .pdf or .djvu file, it is cut back to
                            ' its bare name and resolved once more, and Info_Bibli takes that
                            ' name.
                            Help_4 = StrReverse(Help_4)
                            Help_4 = Mid(Help_4, 1, InStr(Help_4, "\") - 1)
                            Help_4 = StrReverse(Help_4)
                            Info_Bibli = Help_4
                            frmWeb.EmplacementBibliotheque(Help_4, Help_4)
                        End If

                        ' A missing or empty resolved path has three outcomes. A local location is
                        ' listed unless the mode is "#BND#", in which case the title is skipped. A
                        ' location with "http", "*" or "//" gets the tooltip "En ligne". When the
                        ' file exists, the raw title line becomes the tooltip.
                        If System.IO.File.Exists(Help_4) = False Or Help_4 = "" Then

                            If InStr(Help_4, "http") = 0 And InStr(Help_4, "*") = 0 And InStr(Help_4, "//") = 0 Then
                                If ModeDoubleFichier <> "#BND#" Then
                                    GoTo ElementSuivant
                                End If
                                Continue Do
                            Else
                                Info_Requete = "En ligne"
                            End If

                        Else
                            Info_Requete = Helper2

                        End If

ElementSuivant:

                        '----------------------------------------------------
                        emplacement = My.Application.Info.DirectoryPath & "\ref\"
                        Dim imagette As String
                        imagette = ""
                        ' imagette holds the slot 172 icon, which is placed before titles whose
                        ' file is not found.
                        fctNavigationGenerale.EmplacementDuFichier(172, imagette)

                        '----------------------------------------------------
                        If InStr(Info_Requete, "possédez pas") <> 0 Then 'VOUS NE LE POSSÉDEZ PAS
                            ' An entry whose tooltip contains "possédez pas" gets no new link.
                            ' Outside "#BND#" mode it goes straight to CA_CONTINUE with Helper3
                            ' unchanged; in that mode it is skipped.
                            If ModeDoubleFichier <> "#BND#" Then
                                GoTo CA_CONTINUE
                            End If
                            Continue Do
                        Else
                            ' The bare name in Info_Bibli is resolved again into Help_4. An
                            ' existing file gets a plain link, and otherwise the slot 172 icon
                            ' precedes it. Both links carry the bare name after #*BIBLI_ and the
                            ' bolded title as text.
                            frmWeb.EmplacementBibliotheque(Info_Bibli, Help_4)
                            If System.IO.File.Exists(Help_4) Then
                                Helper3 = "<a title = '" & Info_Requete & "' href = '#*BIBLI_" & Info_Bibli & "'>" & Trim(ligneLue) & "</a>"
                            Else
                                Helper3 = "<img src='" & imagette & "' width='16' height='16' /> <a title = '" & Info_Requete & "' href = '#*BIBLI_" & Info_Bibli & "'>" & Trim(ligneLue) & "</a>"
                            End If
                            '----------------------------------------------------
                        End If
CA_CONTINUE:
                        '----------------------------------------------------

                        Helper5 = Helper5 & " " & Helper3

' Online entries jump here, so they get a #*HTTP_ link and are added to Helper5 below.
FinLeTraitement:
                        '----------------------------------------------------

                        If ModeMultiRequete = True Then
                            ' Online entries use #*HTTP_ with the location exactly as read from
                            ' the file. This Helper3 is the one appended to Helper4 below.
                            Helper3 = "<a title = '" & Info_Requete & "' href = '#*HTTP_" & Info_Bibli & "'>" & Trim(ligneLue) & "</a>"
                            Helper5 = Helper5 & " " & Helper3
                            ModeMultiRequete = False
                        End If

                        ' Each title that was not skipped adds one paragraph, with ferme.jpg as
                        ' its bullet, to the results block.
                        Helper4 = Helper4 & "<p><img src='ferme.jpg' border='0' /> " & Helper3
                    End If
                Loop

            Catch ex As Exception
                ' Any error while reading or resolving ends the title scan silently, and the
                ' titles gathered so far are kept.
                ligneLue = ligneLue
            End Try

            MyStreamMySabreDB.Close()

            '--------------------------------------------------------------------------

            Dim SingulariteBibl_EN As StreamReader
            Dim Emplacement_Dic_EN, Entree_SingulariteBible_EN As String
            Emplacement_Dic_EN = ""
            Entree_SingulariteBible_EN = ""
            fctNavigationGenerale.EmplacementDuFichier(923, Emplacement_Dic_EN)
            ' The slot 923 list is read as title and target line pairs. Its reader is opened
            ' outside the Try, so a failure to open it goes to the caller.
            SingulariteBibl_EN = New StreamReader(Emplacement_Dic_EN)
            Try

                Do While SingulariteBibl_EN.Peek <> -1
                    ligneLue = SingulariteBibl_EN.ReadLine

                    ' Matching is case-insensitive and excludes lines with "\" or "http". The very
                    ' next line is taken as the #*BIBLI_ target, with no empty line skipped.
                    If ligneLue.ToLower.Contains(mot.ToLower) And Not ligneLue.Contains("\") And Not ligneLue.Contains("http") Then
                        Helper2 = ligneLue

                        Help_4 = SingulariteBibl_EN.ReadLine

                        Helper2 = Trim(Helper2)
                        ' Trimming mot here also affects the matching of every later line in this
                        ' loop.
                        mot = Trim(mot)

                        '----------------------------------------------------
                        ' Mettre en gras le mot recherché dans le titre 
                        '----------------------------------------------------
                        Helper2 = Replace(Helper2, Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower, "<b>" & Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length).ToLower & "</b>")

                        ' Only the capitalized form and the lowercase form are bolded, for example
                        ' "Dieu" and "dieu" for mot "dieu".
                        Helper2 = Replace(Helper2, mot.ToLower, "<b>" & mot.ToLower & "</b>")

                        Helper3 = "<a title = '" & Entree_SingulariteBible_EN & "' href = '#*BIBLI_" & Help_4 & "'>" & Helper2 & "</a>"

                        Helper6 = Helper6 & "<p><img src='ferme.jpg' border='0' /> " & Helper3
                        ' Helper5 is set to "x" only so that the final check sees a result; these
                        ' entries go into Helper6.
                        Helper5 = "x"

                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try

            SingulariteBibl_EN.Close()

            '--------------------------------------------------------------------------

            '-----------------------------------------------------      
            If Helper3 = "" Then Helper4 = Helper4 & "Aucun résultat."

            Dim emplacementLivre As String
            emplacementLivre = ""

            ' The slot 645 image goes between the results block and the earlier list. The body
            ' therefore reads: Helper4 with its title matches, the image, then the encyclopedia
            ' and slot 923 entries.
            fctNavigationGenerale.EmplacementDuFichier(645, emplacementLivre)
            '--------------------------------------------------------------
            Helper6 = "<font face = 'Gentium'>" & Helper4 & "<br><br><img src = '" & emplacementLivre & "' /><br>" & Helper6
            '--------------------------------------------------------------
        End If

        '-----------------------------------------------------------
        '------ Enregistre l'onglet 2 --------
        '-----------------------------------------------------------

        Helper9 = ""

        Try

            ' Slot 170 supplies the image for the Bibliothèque heading, which is added only when
            ' mot had no "#".
            fctNavigationGenerale.EmplacementDuFichier(170, Helper9)

            Dim OuvrirEncyclo As String
            OuvrirEncyclo = ""

            '----------------------------------------
            If Bool_Encyclo = True Then
                OuvrirEncyclo = ""
            Else
                OuvrirEncyclo = "<a name = 'Bibli'><a href = '#menu'><img alt = 'Bibliothèque' src='" & Helper9 & "' width='38' height='57' border = '0' /></a><b><font size = '4'> Bibliothèque</font><font face = 'Gentium' size = '3'></b> "
            End If
            '----------------------------------------

            If Helper5 = "" Then
                '----------------------------------------
                Helper6 = "<br>Aucune entrée."
            End If

            ' When Helper5 is empty, the body has already been replaced by "Aucune entrée." above;
            ' the heading, if any, is then put in front.
            Helper6 = OuvrirEncyclo & Helper6

            Dim emplacement2 As String
            emplacement2 = ""

            fctNavigationGenerale.EmplacementDuFichier(171, emplacement2)

            ' The slot 171 document is overwritten with the final HTML. If this last step fails,
            ' the error is swallowed and the empty document saved at the start remains.
            fctNavigationGenerale.EnregistreCeDocument(Helper6, emplacement2)

            '-----------------------------------------------------------

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Looks up a verse in the slot 475 file. There a book section starts with the line ";Book;",
    ''' using the name LivresFRtoEN returns, and continues with lines "chapter:verse;text". bdf
    ''' receives the text after the first ";" with every ";" removed, or "Texte non cité." when the
    ''' verse is not found.
    ''' </summary>
    Private Sub Grammaire_BDF_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef bdf As String)
        Dim Source, Ligne, Chapitre_Verset As String
        Dim ok_bdf As Boolean
        Chapitre_Verset = ""
        Ligne = ""
        ok_bdf = False

        fctNavigationGenerale.LivresFRtoEN(livre, livre)
        ' The trailing ";" keeps verse 1 from matching verse 10: the key "3:1;" differs from
        ' "3:10;..." at its fourth character.
        Chapitre_Verset = chapitre & ":" & verset & ";"

        Dim MyStreamMySabreDB As StreamReader

        '--------------------------------

        Source = ""

        '----------------------------------------------------
        ' Overture du fichier de recherche
        '----------------------------------------------------
        fctNavigationGenerale.EmplacementDuFichier(475, Source)

        ' The reader is opened outside the Try, so a missing file raises to the caller. Errors
        ' inside the scan are swallowed and end up as "Texte non cité." unless a line had already
        ' matched.
        MyStreamMySabreDB = New StreamReader(Source)

        Try

            Do While MyStreamMySabreDB.Peek <> -1
                Ligne = MyStreamMySabreDB.ReadLine
                Ligne = Trim(Ligne)
                ' Only the first section whose trimmed header equals ";livre;" is examined. If the
                ' verse is not in it, the search stops there without looking further.
                If Ligne = ";" & livre & ";" Then

Reconsult_Bdf:
                    Ligne = MyStreamMySabreDB.ReadLine

                    If Ligne Is Nothing Then GoTo Fin_Lecture_Bdf

                    ' A non-empty line that does not start with a digit is the next header and
                    ' ends the section. Empty lines pass this test and are then rejected by the
                    ' key comparison.
                    If IsNumeric(Mid(Ligne, 1, 1)) = False And Ligne <> "" Then
                        GoTo Fin_Lecture_Bdf
                    End If

                    If Strings.Left(Ligne, Chapitre_Verset.Length) = Chapitre_Verset Then
                        ok_bdf = True
                    Else
                        GoTo Reconsult_Bdf
                    End If
                    '----------------------------------------------

                    GoTo Fin_Lecture_Bdf

                End If
            Loop

        Catch ex As Exception


        End Try

Fin_Lecture_Bdf:

        ' Every path, including a swallowed error, arrives here, so the reader is closed exactly
        ' once.
        MyStreamMySabreDB.Close()

        If ok_bdf = True Then
            ' "3:16;§ 12;" gives "§ 12": the text after the first ";" with the remaining
            ' semicolons dropped.
            bdf = Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
            bdf = Replace(bdf, ";", "")
        Else
            bdf = "Texte non cité."
        End If

    End Sub

    ''' <summary>
    ''' Performs the same lookup as Grammaire_BDF_Threading on the slot 474 file, except that a book
    ''' section starts with a line holding the name alone, without semicolons. The result goes to
    ''' ibhs.
    ''' </summary>
    Private Sub Grammaire_Waltke(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef ibhs As String)

        Dim Source, Ligne, Chapitre_Verset As String
        Dim ok_bdf As Boolean
        Chapitre_Verset = ""
        Ligne = ""
        ok_bdf = False

        fctNavigationGenerale.LivresFRtoEN(livre, livre)
        Chapitre_Verset = chapitre & ":" & verset & ";"

        Dim MyStreamMySabreDB As StreamReader

        '--------------------------------

        Source = ""


        fctNavigationGenerale.EmplacementDuFichier(474, Source)


        MyStreamMySabreDB = New StreamReader(Source)

        Try
            Do While MyStreamMySabreDB.Peek <> -1
                Ligne = MyStreamMySabreDB.ReadLine
                Ligne = Trim(Ligne)
                If Ligne = livre Then

Reconsult_Bdf:
                    Ligne = MyStreamMySabreDB.ReadLine

                    If Ligne Is Nothing Then GoTo Fin_Lecture_Bdf

                    If IsNumeric(Mid(Ligne, 1, 1)) = False And Ligne <> "" Then
                        GoTo Fin_Lecture_Bdf
                    End If

                    ' As above, the section ends at end of file or at a non-empty line not
                    ' starting with a digit, and only the first matching section is searched.
                    If Strings.Left(Ligne, Chapitre_Verset.Length) = Chapitre_Verset Then
                        ok_bdf = True
                    Else
                        GoTo Reconsult_Bdf
                    End If

                    GoTo Fin_Lecture_Bdf

                End If
            Loop
        Catch ex As Exception


        End Try

Fin_Lecture_Bdf:

        MyStreamMySabreDB.Close()

        If ok_bdf = True Then
            ' "4:2;p. 30;" gives "p. 30"; without a match, ibhs is "Texte non cité.".
            ibhs = Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
            ibhs = Replace(ibhs, ";", "")
        Else
            ibhs = "Texte non cité."
        End If

    End Sub


    Private Sub Grammaire_JouonMuraoka_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef jm As String)
        Dim Source, Ligne, Livre_en_entree, stockage_chapitre, stockage_verset As String
        Dim ok_bdf As Boolean
        Livre_en_entree = ""
        Ligne = ""
        ok_bdf = False

        ' Delimiters on both sides prevent partial number matches: "@3;" does not occur in "@13;"
        ' or "@30;", and ";6;" does not occur in ";16;".
        stockage_chapitre = "@" & chapitre & ";"
        stockage_verset = ";" & verset & ";"

        fctNavigationGenerale.LivresFRtoEN(livre, Livre_en_entree)

        ' The header compared below is the returned name wrapped as "#name;", matched against each
        ' trimmed line.
        Livre_en_entree = "#" & Livre_en_entree & ";"

        Dim MyStreamJHM As StreamReader

        '--------------------------------

        Source = ""

        fctNavigationGenerale.EmplacementDuFichier(473, Source)

        '----------------------------------------------------
        ' Overture du fichier de recherche
        '----------------------------------------------------

        MyStreamJHM = New StreamReader(Source)

        Try
            Do While MyStreamJHM.Peek <> -1
                Ligne = MyStreamJHM.ReadLine
                Ligne = Trim(Ligne)
                If Ligne = Livre_en_entree Then
Reconsult_Bdf:
                    Ligne = MyStreamJHM.ReadLine
                    If Ligne Is Nothing Then GoTo Fin_Lecture_Bdf
                    ' A line starting with "#" is the next book's header and ends the search.
                    ' Lines before the wanted chapter line are skipped.
                    If Mid(Trim(Ligne), 1, 1) = "#" Then GoTo Fin_Lecture_Bdf
                    If InStr(Ligne, stockage_chapitre) = 0 Then
                        GoTo Reconsult_Bdf
                    Else
                        ' If the chapter line itself holds the verse key, execution falls through
                        ' to the code below. Otherwise later lines are read until one holds the
                        ' key or contains "@", which begins another chapter and ends the search.
                        If InStr(Ligne, stockage_verset) = 0 Then
NewReconsult:
                            Ligne = MyStreamJHM.ReadLine
                            If Ligne Is Nothing Then GoTo Fin_Lecture_Bdf
                            If InStr(Ligne, "@") Then
                                GoTo Fin_Lecture_Bdf
                            End If
                            If InStr(Ligne, stockage_verset) = 0 Then
                                GoTo NewReconsult
                            Else
                                ok_bdf = True
                                GoTo Fin_Lecture_Bdf
                            End If
                        End If
                    End If
                    jm = Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
                    ok_bdf = True
                    GoTo Fin_Lecture_Bdf
                End If
            Loop
        Catch ex As Exception
        End Try

Fin_Lecture_Bdf:

        ' The reader is closed here after a match, after a section end and after a swallowed read
        ' error alike.
        MyStreamJHM.Close()

        If ok_bdf = True Then
            ' This keeps the text after the verse key. For example, ";16;§
            ' 112a;§ 113" with key ";16;" gives "§ 112a;§ 113", and the next line turns that into
            ' "§ 112a,§ 113".
            jm = Mid(Ligne, InStr(Ligne, stockage_verset) + stockage_verset.Length, Ligne.Length)
            jm = Replace(jm, ";", ",")
        Else
            jm = "Texte non cité."
        End If

    End Sub

    ''' <summary>
    ''' Looks up a verse in the slot 472 file, where a line starts with the book name from
    ''' DecodeAbrev, then " chapter:verse;". The whole file is scanned for the first line with that
    ''' prefix, with no sections. touzard receives everything after the first ";", semicolons kept,
    ''' or "Texte non cité.".
    ''' </summary>
    Private Sub Grammaire_Touzard_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef touzard As String)
        Dim Source, Ligne, Chapitre_Verset, Livre_en_entree As String
        Dim ok_bdf As Boolean

        Chapitre_Verset = ""
        Livre_en_entree = ""
        Ligne = ""
        ok_bdf = False

        fctNavigationGenerale.DecodeAbrev(livre, Livre_en_entree)

        ' For the decoded name "Gen", chapter 1 and verse 2, the key is "Gen 1:2;", and the
        ' trailing ";" keeps it from matching "Gen 1:20;".
        Chapitre_Verset = Livre_en_entree & " " & chapitre & ":" & verset & ";"

        Dim MyStreamMySabreDB As StreamReader

        '--------------------------------

        Source = ""

        '----------------------------------------------------
        ' Overture du fichier de recherche
        '----------------------------------------------------
        fctNavigationGenerale.EmplacementDuFichier(472, Source)

        MyStreamMySabreDB = New StreamReader(Source)

        Try
            Do While MyStreamMySabreDB.Peek <> -1
                Ligne = MyStreamMySabreDB.ReadLine
                If Strings.Left(Ligne, Chapitre_Verset.Length) = Chapitre_Verset Then

                    ok_bdf = True

                    GoTo Fin_Lecture_Bdf

                End If
            Loop
        Catch ex As Exception
        End Try

Fin_Lecture_Bdf:

        MyStreamMySabreDB.Close()

        If ok_bdf = True Then
            ' "Gen 1:2;§ 5; § 7" gives "§ 5; § 7", because the remaining semicolons are kept here,
            ' unlike the other lookups.
            touzard = Mid(Ligne, InStr(Ligne, ";") + 1, Ligne.Length)
        Else
            touzard = "Texte non cité."
        End If

    End Sub

#End Region

End Class
