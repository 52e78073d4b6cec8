' Looks up Greek and Hebrew words in semicolon-delimited text databases whose paths come from
' EmplacementDuFichier, and returns the Strong number, lemma, morphology code and a short
' definition through ByRef parameters. Each lookup reads its file line by line until the first
' matching line, then slices fields out of that line with InStr and Mid and hands the Strong
' number to a definition helper. The Hebrew lookup falls back to a second database when the first
' has no match. Trouver_Lemme_NTG scans a whole text for verses tagged with a Strong code, shows
' them as an HTML page in a new frmWeb MDI child, and writes statistics files and a verse list to
' the clipboard. Option Compare Text makes the = comparisons and the InStr calls without an
' explicit mode case-insensitive.
Option Compare Text

Partial Module fctAnalyseMorphologique


#Region "GREC"


    ''' <summary>
    ''' Recherche un mot grec fléchi dans la base d'analyse morphologique
    ''' et renvoie son numéro Strong, son code morphologique, son lemme et sa définition.
    ''' </summary>
    ''' <param name="motflechiuni"></param>
    ''' <param name="lemmeuni"></param>
    ''' <param name="lemmebeta"></param>
    ''' <param name="code"></param>
    ''' <param name="analyse"></param>
    ''' <param name="strong"></param>
    ''' <param name="definition"></param>
    Public Sub AnalyseMorphologie_GrecNT_Zefania(motflechiuni As String, ByRef lemmeuni As String,
                                                 ByRef lemmebeta As String, ByRef code As String,
                                                 ByRef analyse As String, ByRef strong As String,
                                                 ByRef definition As String)

        Dim db As String = ""
        ' EmplacementDuFichier turns file key 75 into a path in db.
        EmplacementDuFichier(CStr(75), db)
        ' The reader is opened outside the Try, so a missing or unreadable file raises an
        ' exception to the caller instead of being swallowed.
        Dim flux_lecteur3 As New IO.StreamReader(db)


        Dim ligne As String = ""
        Dim test_db As Boolean = False

        Try
            While flux_lecteur3.Peek <> -1 And test_db = False
                ligne = flux_lecteur3.ReadLine()
                ' Comparing the word plus ";" against the same number of leading characters
                ' matches only the whole first field: for the word "abc", the line "abc;123;X"
                ' matches but "abcd;123;X" does not.
                If Left(ligne, motflechiuni.Length + 1) = motflechiuni & ";" Then
                    test_db = True
                    Exit While
                End If
            End While
        Catch ex As Exception
        Finally
            ' Read errors are swallowed by the empty Catch, and test_db keeps whatever value it
            ' had, so outputs stay untouched unless a match was read.
            flux_lecteur3.Close()

        End Try

        If test_db = True Then
            ' For the line "abc;123;X", the text after the first ";" is "123;X", and the next line
            ' cuts it to "123". The line needs a second ";", because with only one, InStr returns
            ' 0 and Mid gets a length of -1.
            strong = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            strong = Mid(strong, 1, InStr(strong, ";") - 1)

            ' Dropping two fields leaves everything after the second ";" as code; with "abc;123;X"
            ' that is "X", and any later fields stay attached.
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            code = ligne

            Definition_Strong_NT(strong, definition)

            ' The definition text is split as lemma;field;definition;rest. For "L;B;D;R", lemmeuni
            ' becomes "L" and definition "D", so a fourth ";" must be present for the cut on the
            ' third field.
            If InStr(definition, ";") <> 0 Then
                lemmeuni = Trim(Mid(definition, 1, InStr(definition, ";") - 1))
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
                definition = Mid(definition, 1, InStr(definition, ";") - 1)
                definition = Trim(definition)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Recherche un mot hébreu dans la base d'analyse morphologique
    ''' et renvoie son numéro Strong, son lemme et sa définition.
    ''' </summary>
    ''' <param name="motflechiuni"></param>
    ''' <param name="strong"></param>
    ''' <param name="definition"></param>
    ''' <param name="lemmeuni"></param>
    Public Sub AnalyseMorphologie_Hebreu_UN(motflechiuni As String, ByRef lemmeuni As String,
                                            ByRef strong As String, ByRef definition As String)


        Dim db As String = ""

        ' Here the Hebrew database under key 76 is resolved.
        EmplacementDuFichier(CStr(76), db)

        Dim flux_lecteur3 As New IO.StreamReader(db)

        Dim ligne As String = ""
        Dim test_db As Boolean = False

        Try
            While flux_lecteur3.Peek <> -1 And test_db = False
                ligne = flux_lecteur3.ReadLine()
                ' The Right test uses Option Compare Text and so also catches case variants of a
                ' trailing match, while Contains is ordinal and accepts the word anywhere in the
                ' line, even inside a longer entry. The first line passing either test wins.
                If Right(ligne, motflechiuni.Length) = motflechiuni Then
                    test_db = True
                    Exit While
                End If
                If ligne.Contains(motflechiuni) Then
                    test_db = True
                    Exit While
                End If
            End While

        Catch ex As Exception

        Finally
            flux_lecteur3.Close()
        End Try


        If test_db = True Then

            ' Everything after the first ";" becomes strong: "abc;123" gives "123", and further
            ' fields would remain in it.
            strong = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

            ' DefinitionStrong fills lemmeuni and definition for the Hebrew number.
            DefinitionStrong("hébreu", strong, lemmeuni, definition)

            ' Only the first gloss is kept: "A, B; C" becomes "A, B" after the ";" cut and "A"
            ' after the "," cut.
            If InStr(definition, ";") <> 0 Then
                definition = Mid(definition, 1, InStr(definition, ";") - 1)
            End If

            If InStr(definition, ",") <> 0 Then
                definition = Mid(definition, 1, InStr(definition, ",") - 1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Recherche toutes les occurrences d'une racine grecque (numéro Strong) dans le texte choisi
    ''' et les affiche dans une nouvelle fenêtre avec la liste des formes et les statistiques.
    ''' </summary>
    Public Sub Trouver_Lemme_NTG(mot As String)

        Dim l As String = ""
        Dim lignebeta As String = ""
        Dim definition As String = ""
        Dim StrongLw As String = ""

        Dim lemmeGrec As String = ""
        Dim lemmeFr As String = ""
        Dim version As String = ""

        ' AnalyseMotGrec_Strong supplies StrongLw, the code searched for in the text. The version
        ' it returns is overwritten below.
        AnalyseMotGrec_Strong(mot, lemmeGrec, lemmeFr, lignebeta, StrongLw,
                             version, definition)

        Dim db As String = ""
        Dim ModificateurGrec As String = ""
        Dim s As String = ""

        ' Preference 11 selects the text file key. NA27 and SBL both map to 44, and an
        ' unrecognised preference leaves s empty.
        frmMain.LectureDesPreferences(11, ModificateurGrec)

        If ModificateurGrec = "Préférer NA27" Then
            s = CStr(44)
        End If
        If ModificateurGrec = "Préférer LXX" Then
            s = CStr(42)
        End If
        If ModificateurGrec = "Préférer BGR" Then
            s = CStr(106)
        End If
        If ModificateurGrec = "Préférer SBL" Then
            s = CStr(44)
        End If

        version = frmMain.txtVersion.Text
        ' The current version in txtVersion takes priority over the preference when it is one of
        ' these four.
        If version = "JOS" Then
            s = CStr(636)
        ElseIf version = "PHI" Then
            s = CStr(637)
        ElseIf version = "APF" Then
            s = CStr(638)
        ElseIf version = "OTP" Then
            s = CStr(639)
        End If

        EmplacementDuFichier(s, db)

        ' The preference becomes the label used in the window title, for example "Préférer BGR"
        ' gives "NT & LXX".
        ModificateurGrec = Replace(ModificateurGrec, "Préférer ", "")
        ModificateurGrec = Replace(ModificateurGrec, "BGR", "NT & LXX")

        Dim flux_lecteur As New IO.StreamReader(db)
        Dim ligne As String = ""

        Dim compteur_resultat As Integer = 0
        Dim chaine As String = ""

        Dim test As String = ""
        Dim ref_chap As String = ""
        Dim ref_verset As Integer = 0
        Dim listeModeles As String = ""
        Dim ref_book As String = ""
        Dim base_MakeBible As String = ""

        Dim counter As Integer = 0
        Dim versetHTML As String = ""
        Dim listeMots As String = ""
        Dim cpt_mots As Integer = 0

        Try

            While flux_lecteur.Peek <> -1

                ligne = flux_lecteur.ReadLine
                ' test keeps the unmodified line for the frmRTF statistics calls, since ligne is
                ' altered for display.
                test = ligne
                ligne = Replace(ligne, "s@", "j@")


                ' The leading space and trailing "@" anchor a whole tagged token: StrongLw "abc"
                ' matches " abc@" but not " xabc@". Compare mode 1 is text comparison.
                If InStr(ligne, " " & StrongLw & "@", 1) <> 0 Then

                    versetHTML = versetHTML & vbNewLine & ligne
                    ' TraitementLine_RL receives the line together with listeMots and cpt_mots,
                    ' and chaine collects ligne after this call.
                    TraitementLine_RL(ligne, StrongLw, listeMots, cpt_mots)

                    chaine = chaine & vbNewLine & ligne

                    compteur_resultat = compteur_resultat + 1

                    ' frmRTF accumulates per-match statistics into listeModeles and the
                    ' found-verse list into base_MakeBible, both from the raw line.
                    frmRTF.IncrementationStats(test, ref_chap, ref_book, ref_verset, listeModeles)

                    frmRTF.ConstitutionListeVersetsTrouves(test, ref_chap, ref_book, base_MakeBible)

                    counter = counter + 1

                End If

            End While

        Catch ex As Exception
            ' An error is logged and ends the scan; matches gathered so far are still displayed.
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        Finally
            flux_lecteur.Close()
        End Try

        ''AFFICHE A L'ECRAN

        'Afficher les diverses listes
        Dim nouvFenetre As New frmWeb
        nouvFenetre.MdiParent = frmMain


        ' Each match was appended as vbNewLine plus the line, so starting at character 3 removes
        ' the two-character leading break.
        chaine = Mid(chaine, 3, chaine.Length)

        Dim cpt_formes As Integer = 0
        listeMots = Trim(listeMots)

        Dim listeMots2 As String = listeMots
        listeMots2 = Replace(listeMots2, " ", ", ")

        Dim tabListeMots() As String
        tabListeMots = Split(listeMots, " ")

        Dim formes As String = ""
        Dim formes_unicode As String = ""

        'compte le nombre de mots de la liste
        'afin de déterminer le nombre de formes grecques
        For i As Integer = LBound(tabListeMots) To UBound(tabListeMots)

            formes_unicode = tabListeMots(i)

            GrecUni_BetaSansAccents(formes_unicode)
            If InStr(formes, " " & formes_unicode & " ", 1) = 0 Then
                If formes_unicode <> "" And formes_unicode <> " " Then
                    formes = formes & " " & formes_unicode & " "
                    cpt_formes = cpt_formes + 1
                End If
            End If

        Next i

        ' The markers " §" and "%" in the text lines become the opening and closing HTML for red
        ' bold highlighting of the matched word.
        chaine = Replace(chaine, " §", " <b><font color = 'red'>")
        chaine = Replace(chaine, "%", "</font><font face = 'Gentium' size = '4' color = 'black'></b>")


        Dim style As String = _
        "<style>A:link {text-decoration:none; color:black} A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & vbNewLine

        chaine = Replace(chaine, vbNewLine, vbNewLine & "<br>")

        ' Double spaces in listeMots produced ", ," in the comma list, which this collapses.
        listeMots2 = Replace(listeMots2, ", ,", ", ")

        ' The header with the form count and list is added only when more than one distinct form
        ' was found.
        If cpt_formes > 1 Then
            chaine = "<p align = 'justify'>" & "<font face = 'Gentium' size = '2'>" & "<b>" & cpt_formes.ToString & "</b>" & " formes : " & listeMots2 &
                 "<br>" & "<hr>" & "<br>" & "<font face = 'Gentium' size = '4'>" & chaine
        End If


        ' The page is written to the file under key 3, and the browser control then navigates to
        ' that same path.
        EmplacementDuFichier(CStr(3), db)

        EnregistreCeDocument(style & chaine, db)

        nouvFenetre.ctlWeb.Navigate(db)

        'travail sur l'icone
        Dim myicon As Icon = New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\search_concord.ico")
        nouvFenetre.Icon = myicon
        nouvFenetre.Show()

        ' The Strong code is converted to Unicode Greek for the title, prefixed with the root sign
        ' √ (ChrW(8730)).
        BetaVersUnicodeGrec(StrongLw, l)
        nouvFenetre.Text = compteur_resultat.ToString & " résultats dans " & counter.ToString & " versets pour " & ChrW(8730) & l & " dans " & ModificateurGrec.ToString & " (" & cpt_formes.ToString & " formes)"

        frmMain.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)


        ''Recherches stats
        EmplacementDuFichier("58", db)
        ' The model list plus a fixed extra line "Toto,0" is written to file 58, which
        ' frmRTF.TraitementStats then reads.
        EnregistreCeDocument(listeModeles & vbNewLine & "Toto,0", db)
        frmRTF.TraitementStats(db)

        EmplacementDuFichier("71", db)
        ' Text up to and including the first space is dropped; if there is no space, InStr gives 0
        ' and the whole string is kept.
        base_MakeBible = Mid(base_MakeBible, InStr(base_MakeBible, " ") + 1, base_MakeBible.Length)
        EnregistreCeDocument(base_MakeBible, db)

        ''STATISTIQUES MAKEBIBLE
        If base_MakeBible <> "" Then
            frmMain.btnInfoContextuelles.Enabled = True
            Clipboard.Clear()
            Clipboard.SetText(base_MakeBible)
            ' The tooltip text is appended, not replaced, so it grows with each search that copies
            ' results.
            frmMain.btnInfoContextuelles.ToolTipText = frmMain.btnInfoContextuelles.ToolTipText & vbNewLine &
            "La liste des " & Trim(counter.ToString) & " résultats a été copiée dans le Presse-Papier (clic droit pour afficher)."
        End If

        If counter > 0 Then
            frmMain.btnStats.Enabled = True
            frmMain.btnStats.ToolTipText = compteur_resultat.ToString & " résultats dans " & counter.ToString &
            " versets pour " & ChrW(8730) & l & " dans " & ModificateurGrec.ToString
        End If


    End Sub

    ''' <summary>
    ''' Recherche l'analyse morphologique d'un mot en grec ancien (NT et LXX)
    ''' et renvoie le lemme (Beta Code et unicode), le code morphologique, le numéro Strong et la définition.
    ''' </summary>
    ''' <param name="mot">le mot recherché</param>
    ''' <param name="lemme_beta">le lemme en Beta Code grec</param>
    ''' <param name="lemme_uni">le lemme en unicode grec</param>
    ''' <param name="strong">le numéro Strong grec</param>
    ''' <param name="definition">la définition du mot</param>
    ''' <param name="code">le code de l'analyse morphologique</param>
    ''' <param name="analyse">l'analyse morphologique</param>
    Public Sub Trouver_Lemme_NT_LXX(mot As String, ByRef lemme_beta As String, ByRef lemme_uni As String,
                                  ByRef strong As String, ByRef definition As String, ByRef code As String,
                                  ByRef analyse As String)


        Dim db As String = ""

        ' The NT and LXX morphology database is found under key 78.
        EmplacementDuFichier("78", db)


        Dim flux_lecteur3 As New IO.StreamReader(db)

        Dim test_db As Boolean = False
        Dim ligne As String = ""
        Dim strongLw As String = ""


        Try

            While flux_lecteur3.Peek <> -1
                ligne = flux_lecteur3.ReadLine()
                ' Only a whole first field counts, as in AnalyseMorphologie_GrecNT_Zefania: the
                ' word followed directly by ";".
                If Left(ligne, mot.Length + 1) = mot & ";" Then
                    test_db = True
                    Exit While
                End If
            End While

        Catch ex As Exception

            ' The main window title is saved, marked with "*" while the error is logged, then
            ' restored.
            strongLw = frmMain.Text
            frmMain.Text &= "*"
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
            frmMain.Text = strongLw

        Finally
            flux_lecteur3.Close()
        End Try

        If test_db = True Then

            ' For "mot;lemma@CODE", the lemma is the text between the first ";" and the first "@".
            ' A line without "@" gives Mid a length of -1.
            lemme_beta = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
            lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, "@") - 1)

            BetaVersUnicodeGrec(lemme_beta, lemme_uni)

            ' Strong_Depuis_BetaCode_BaseNT fills strong and definition from the Beta Code lemma.
            Strong_Depuis_BetaCode_BaseNT(lemme_beta, strong, definition)

            ' The second field of the definition is kept: "a; b ;c" becomes "b ;c" after the drop
            ' and trim, then "b " after the cut, with the trailing space left because the trim
            ' came first.
            definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
            definition = Trim(definition)
            definition = Mid(definition, 1, InStr(definition, ";") - 1)

            ' code is everything after the first "@", and its "j" is turned back to "s", the
            ' reverse of the substitution Trouver_Lemme_NTG applies to text lines.
            code = Mid(ligne, InStr(ligne, "@") + 1, ligne.Length)

            code = Replace(code, "j", "s")
            LireCodeMorph_BW(code, analyse)
            analyse = code


            BetaVersUnicodeGrec(lemme_beta, lemme_uni)

        End If

    End Sub


#End Region

#Region "Hébreu"


    ''' <summary>
    ''' Finds the Strong number, lemma and first gloss of a Hebrew word, first by exact match on the
    ''' unaccented third field of database 20, then by whole-field match in database 82.
    ''' mot_cantille, mot_beta and mot_uni_noncantille are normalised in place even when nothing is
    ''' found.
    ''' </summary>
    Public Sub AnalyseMotHebreu_Strong(ByRef mot_cantille As String, ByRef mot_beta As String, ByRef mot_uni_noncantille As String,
                                         ByRef strong As String, ByRef lemme_uni_cantille As String, ByRef lemme_uni_noncantille As String,
                                         ByRef definition As String)

        ' The unaccented form is derived from the input, and OLBHEBtoUniRTF then receives it
        ' together with mot_cantille.
        mot_uni_noncantille = mot_cantille
        HebreuUni_BetaSansAccents(mot_uni_noncantille)
        OLBHEBtoUniRTF(mot_uni_noncantille, mot_cantille)

        ' An empty mot_beta is defaulted to the unaccented form, or failing that to mot_cantille
        ' stripped of accents.
        If mot_beta = "" Then mot_beta = mot_uni_noncantille
        If mot_beta = "" Then
            mot_beta = mot_cantille
            HebreuUni_BetaSansAccents(mot_beta)
        End If

        Dim adr As String = ""
        EmplacementDuFichier("20", adr)
        Dim flux_lecteur11 As New IO.StreamReader(adr)

        Dim test_visible As Boolean = False

        Dim ligne_dba As String = ""

        ' Spaces, tabs and line-break characters are removed so that only the letters are
        ' compared.
        Dim motBeta_trim As String = Trim(mot_beta)
        motBeta_trim = Replace(motBeta_trim, " ", "")
        motBeta_trim = Replace(motBeta_trim, Chr(9), "")
        motBeta_trim = Replace(motBeta_trim, Chr(10), "")
        motBeta_trim = Replace(motBeta_trim, Chr(13) & Chr(10), "")
        motBeta_trim = Replace(motBeta_trim, Chr(13), "")

        Dim ligneAvecStrongLw As String = ""

        Try

            While flux_lecteur11.Peek <> -1 And test_visible = False

                ligne_dba = flux_lecteur11.ReadLine()

                If ligne_dba <> "" Then

                    ' Slashes are removed before comparing, and the full slash-free line is kept
                    ' for Strong extraction.
                    ligne_dba = Replace(ligne_dba, "/", "")
                    ligneAvecStrongLw = ligne_dba
                    ' Dropping two fields leaves the third field onward, which is de-accented and
                    ' trimmed. For "x;123;word" the comparison is against "word".
                    ligne_dba = Mid(ligne_dba, InStr(ligne_dba, ";") + 1, ligne_dba.Length)
                    ligne_dba = Mid(ligne_dba, InStr(ligne_dba, ";") + 1, ligne_dba.Length)
                    HebreuUni_BetaSansAccents(ligne_dba)

                    ligne_dba = Trim(ligne_dba)

                    If ligne_dba = motBeta_trim Then
                        test_visible = True
                        Exit While
                    End If

                End If

            End While

        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.StackTrace)
        Finally
            flux_lecteur11.Close()
        End Try

        Try

            If test_visible = True Then


                ' The Strong number is the second field of the saved line: "x;123;word" gives
                ' "123".
                strong = Mid(ligneAvecStrongLw, InStr(ligneAvecStrongLw, ";") + 1, ligneAvecStrongLw.Length)
                strong = Mid(strong, 1, InStr(strong, ";") - 1)

                DefinitionStrong("hébreu", strong, lemme_uni_cantille, definition)

                If InStr(definition, ";") <> 0 Then
                    definition = Mid(definition, 1, InStr(definition, ";") - 1)
                End If

                If InStr(definition, ",") <> 0 Then
                    definition = Mid(definition, 1, InStr(definition, ",") - 1)
                End If
            End If
        Catch ex As Exception
            ' Parsing or definition errors are swallowed, leaving outputs as filled so far.
            ligne_dba = ligne_dba
        End Try


        ' This fallback runs only when database 20 had no match, and repeats the same
        ' normalisation before using key 82.
        If test_visible = False Then

            mot_uni_noncantille = mot_cantille
            HebreuUni_BetaSansAccents(mot_uni_noncantille)
            OLBHEBtoUniRTF(mot_uni_noncantille, mot_cantille)
            If mot_beta = "" Then mot_beta = mot_uni_noncantille
            If mot_beta = "" Then
                mot_beta = mot_cantille
                HebreuUni_BetaSansAccents(mot_beta)
            End If

            EmplacementDuFichier("82", adr)
            flux_lecteur11 = New IO.StreamReader(adr)

            ' Wrapping the word in semicolons makes Contains match only a complete field; lines
            ' containing ";0;" are rejected.
            motBeta_trim = ";" & Trim(mot_beta) & ";"

            motBeta_trim = Replace(motBeta_trim, " ", "")
            motBeta_trim = Replace(motBeta_trim, Chr(9), "")
            motBeta_trim = Replace(motBeta_trim, Chr(10), "")
            motBeta_trim = Replace(motBeta_trim, Chr(13) & Chr(10), "")
            motBeta_trim = Replace(motBeta_trim, Chr(13), "")


            Try

                While flux_lecteur11.Peek <> -1 And test_visible = False

                    ligne_dba = flux_lecteur11.ReadLine()

                    If ligne_dba.Contains(motBeta_trim) And InStr(ligne_dba, ";0;") = 0 Then
                        test_visible = True
                        Exit While
                    End If

                End While

            Catch ex As Exception

                BP_Log(ex.Message & vbNewLine & ex.StackTrace)

            Finally
                flux_lecteur11.Close()
            End Try


            Try

                If test_visible = True Then

                    ' Here the Strong number is the third field: "a;b;123;..." gives "123".
                    strong = Mid(ligne_dba, InStr(ligne_dba, ";") + 1, ligne_dba.Length)
                    strong = Mid(strong, InStr(strong, ";") + 1, strong.Length)
                    strong = Mid(strong, 1, InStr(strong, ";") - 1)

                    strong = strong

                    DefinitionStrong("hébreu", strong, lemme_uni_cantille, definition)

                    If InStr(definition, ";") <> 0 Then
                        definition = Mid(definition, 1, InStr(definition, ";") - 1)
                    End If

                    If InStr(definition, ",") <> 0 Then
                        definition = Mid(definition, 1, InStr(definition, ",") - 1)
                    End If

                End If

            Catch ex As Exception

                ligne_dba = ligne_dba

            End Try

        End If


    End Sub

#End Region


End Module
