' Builds the text shown for one verse. It reads the verse and the rest of its chapter from a Bible
' file, gathers variant readings for the verse from two line-based apparatus files, and turns
' comma-separated factor codes into HTML links with tooltips. Each reader gets its file path from
' fctNavigationGenerale and scans forward with a StreamReader to a book, chapter or verse header,
' then collects the following lines until a line of another shape ends the block. Results go back
' through ByRef parameters. Both apparatus methods also write an HTML fragment with a heading
' image to a file whose path comes from EmplacementDuFichier.
Imports System.IO
Partial Public Class frmMain
    Inherits Form

#Region "Apparat critique de la BHS"

    ''' <summary>
    ''' Rewrites fac in place. It splits fac on commas, maps each code "1" to "15" to an anchor
    ''' whose title holds that factor's description, drops any other code, and joins the anchors
    ''' with ", ". Codes are compared exactly, so " 4" with a space or an empty entry matches
    ''' nothing. Example: "4,10" gives anchor 4, a comma and a space, then anchor 10, with a leading
    ''' space left from the join.
    ''' </summary>
    Private Sub HOT_Facteur_T(ByRef fac As String)
        Dim listfac() As String
        listfac = fac.Split(",")
        Dim liensFacteurs As String = ""
        ' Each branch overwrites fac as a scratch value. The split list was taken before the loop,
        ' so this does not disturb the codes still to be read.
        For Each codeFacteur As String In listfac
            Select Case codeFacteur
                Case "1"
                    fac = "<a href = '#' title = '" + "Facteur 1 = Appréciation : Etroitesse de la base d`une variante textuelle (HOTTP 1 : xxiii)" + "'>" + codeFacteur + "</a>"
                Case "2"
                    fac = "<a href = '#' title = '" + "Facteur 2 = Appréciation : Largeur trompeuse de la base d`une variante textuelle (HOTTP 1 : xxiii)" + "'>" + codeFacteur + "</a>"
                Case "3"
                    fac = "<a href = '#' title = '" + "Facteur 3 = Appréciation : Dépendance de diverses formes textuelles à l`égard d`une forme unique plus primitive (HOTTP 1 : xxiii)" + "'>" + codeFacteur + "</a>"
                Case "4"
                    fac = "<a href = '#' title = '" + "Facteur 4 = Modification : Simplification du texte (leçon plus facile) (HOTTP 1 : xxiv)" + "'>" + codeFacteur + "</a>"
                Case "5"
                    fac = "<a href = '#' title = '" + "Facteur 5 = Modification : Assimilation à des passages parallèles (HOTTP 1 : xxv)" + "'>" + codeFacteur + "</a>"
                Case "6"
                    fac = "<a href = '#' title = '" + "Facteur 6 = Modification : Altérations textuelles requises par la traduction (HOTTP 1 : xxv)" + "'>" + codeFacteur + "</a>"
                Case "7"
                    fac = "<a href = '#' title = '" + "Facteur 7 = Modification : Modifications du texte pour des motifs d`exégèse (HOTTP 1 : xxv)" + "'>" + codeFacteur + "</a>"
                Case "8"
                    fac = "<a href = '#' title = '" + "Facteur 8 = Modification : Mauvaise compréhension de certaines données linguistiques (HOTTP 1 : xxvi)" + "'>" + codeFacteur + "</a>"
                Case "9"
                    fac = "<a href = '#' title = '" + "Facteur 9 = Modification : Mauvaise compréhension de données historiques (HOTTP 1 : xxvi)" + "'>" + codeFacteur + "</a>"
                Case "10"
                    fac = "<a href = '#' title = '" + "Facteur 10 = Modification : Omission accidentelle de lettres, syllabes ou paroles semblables (HOTTP 1 : xxvii)" + "'>" + codeFacteur + "</a>"
                Case "11"
                    fac = "<a href = '#' title = '" + "Facteur 11 = Modification : Répétition accidentelle d`une séquence identique (HOTTP 1 : xxvii)" + "'>" + codeFacteur + "</a>"
                Case "12"
                    fac = "<a href = '#' title = '" + "Facteur 12 = Modification : Autres erreurs de scribes (HOTTP 1 : xxvii)" + "'>" + codeFacteur + "</a>"
                Case "13"
                    fac = "<a href = '#' title = '" + "Facteur 13 = Modification : Leçons gonflées et doublets (HOTTP 1 : xxviii)" + "'>" + codeFacteur + "</a>"
                Case "14"
                    fac = "<a href = '#' title = '" + "Facteur 14 = Facteurs supplémentaires : Conjectures (HOTTP 1 : xxix)" + "'>" + codeFacteur + "</a>"
                Case "15"
                    fac = "<a href = '#' title = '" + "Facteur 15 = Facteurs supplémentaires : textes inexplicables (HOTTP 1 : xxix)" + "'>" + codeFacteur + "</a>"
                Case Else
                    fac = ""
            End Select
            ' fac is "" exactly when Case Else ran, so unknown codes never reach the joined list.
            If fac <> "" And codeFacteur <> "" Then
                liensFacteurs = liensFacteurs + ", " + fac
            End If
        Next
        If liensFacteurs <> "" Then
            ' Mid from position 2 removes the comma of the first ", " separator. When no code
            ' matched, this is skipped and fac keeps the "" set by the last Case Else.
            liensFacteurs = Mid(liensFacteurs, 2)
            fac = liensFacteurs
        End If
    End Sub

#End Region


#Region "Appels de fonctions : LireBible_BW_Threading"

    ''' <summary>
    ''' Returns the requested verse through maligneverset and every consecutive chapter line from
    ''' the first match onward through txtpassage. Each line has its "book chapter:" prefix cut, so
    ''' it starts with its verse number. A non-empty txtpassage from the caller is extended rather
    ''' than replaced. If the file is absent or no line matches, both outputs keep the caller's
    ''' values.
    ''' </summary>
    Private Sub LireBible_BW_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByVal vversion As String, ByRef maligneverset As String, Optional ByRef txtpassage As String = "", Optional ByVal afficher As Boolean = False)
        Dim nomfichier As String = ""
        Dim bimt As Boolean = False
        Dim o As Boolean = False
        Dim lproprecourt As String = ""
        livre = Trim(livre)
        ' lproprecourt receives the abbreviation that the lines of the version file start with.
        fctNavigationGenerale.DecodeAbrev(livre, lproprecourt)

        ' Chapter and verse are cut to three characters. A verse range such as "3-5" then keeps
        ' only "3", and anything still not numeric falls back to "1".
        If chapitre.Length > 3 Then
            chapitre = Mid(chapitre, 1, 3)
        End If

        If verset.Length > 3 Then
            verset = Mid(verset, 1, 3)
        End If
        If InStr(verset, "-") Then
            verset = Mid(verset, 1, InStr(verset, "-") - 1)
        End If

        If Not IsNumeric(chapitre) Then
            chapitre = "1"
        End If

        If Not IsNumeric(verset) Then
            verset = "1"
        End If


        ' The trailing space keeps "Xy 3:1 " from matching lines for verses 10 to 19. The key is
        ' built before the fallback below, so an abbreviation that fails to decode gives a key
        ' starting with a space.
        Dim recherche As String = lproprecourt + " " + chapitre + ":" + verset + " "
        If lproprecourt = "" Then
            lproprecourt = livre
        End If
        ' The length of this chapter prefix is what every Mid below skips. Example: the prefix "Xy
        ' 3:" has length 5, so the line "Xy 3:16 texte" gives "16 texte".
        Dim zrepertoire1 As String = lproprecourt + " " + chapitre + ":"
        Dim parabase As String = Mid(lproprecourt, 1, 1).ToLower + Mid(lproprecourt, 2, 1).ToUpper + Mid(lproprecourt, 3, lproprecourt.Length).ToLower + " " + chapitre + ":"
        Dim b As Boolean = False
        Dim textehtml As String = ""
        Dim zstring As String = ""
        Dim ligne As String = ""
        Dim lignehtml As String = ""
        Dim recherche1 As String = recherche.ToLower

        ' A "_C" suffix is dropped for every version name without "BHS" before the name goes to
        ' Infos_Versions.
        If InStr(vversion, "_C") And InStr(vversion, "BHS") = 0 Then
            vversion = Replace(vversion, "_C", "")
        End If

        'Prendre en compte le psautier romain
        Dim pspref As String = ""
        ' The exact preference value "#PSO#" selects PSC. Any other value, including an empty one,
        ' keeps PS.
        If vversion = "PS" Then
            LectureDesPreferences(27, pspref)
            If pspref = "#PSO#" Then
                vversion = "PSC"
            Else
                vversion = "PS"
            End If
        End If

        Dim entcarac1 As String = ""
        Dim entcarac As String = ""
        Dim patientez As String = ""
        Dim enregfichier As String = ""
        ' This fills nomfichier and bimt. bimt marks a version stored as Unicode HTML, whose lines
        ' go through BetaVersUnicodeGrec before the prefix is cut.
        fctNavigationGenerale.Infos_Versions(vversion, entcarac1, o, bimt, entcarac, patientez, enregfichier, nomfichier)

        Dim zrepertoire1ToLower As String = zrepertoire1.ToLower
        ' Without the file nothing is read and no error is raised.
        If File.Exists(My.Application.Info.DirectoryPath & nomfichier) Then

            Dim fichiersource As StreamReader = New StreamReader(My.Application.Info.DirectoryPath & nomfichier)
            Try
                ' This loop only runs until the first chapter line. After that, the label 0 /
                ' label 1 jumps below read the rest of the chapter themselves.
                While fichiersource.Peek <> -1
                    ligne = fichiersource.ReadLine()
                    If Not IsNothing(ligne) AndAlso ligne <> "" Then
                        ' The character is removed before any comparison, so it never takes part
                        ' in matching or output.
                        ligne = Replace(ligne, "Ò", "")
                        recherche = Replace(recherche, "  ", " ")
                        If ligne <> "" Then
                            lignehtml = ligne.ToLower
                        End If
                        ' b becomes True at the first chapter line. When the Continue While below
                        ' returns here, the next non-empty line ends the search, so only one block
                        ' of chapter lines is collected.
                        If b = True Then
                            Exit While
                        End If

                        'Si Bible commence par Jean 3 -> Jean 3:1
                        If InStr(lignehtml, zrepertoire1ToLower) <> 0 Then
                            b = True
                        End If
                        ' The match is case-sensitive on the raw line, or case-insensitive on the
                        ' lowered copy.
                        If InStr(ligne, zrepertoire1) <> 0 Or InStr(lignehtml, zrepertoire1ToLower) <> 0 Or InStr(lignehtml, parabase) <> 0 Then
                            b = True

                            ' For plain versions the verse is cut from the raw line. For bimt
                            ' versions (156 and 161) the line is converted first, and the prefix
                            ' length is applied to the converted string zstring.
                            If InStr(ligne, recherche) <> 0 And bimt = False Then
                                maligneverset = Mid(ligne, zrepertoire1.Length + 1, ligne.Length)
                            End If
                            If InStr(lignehtml, recherche1) <> 0 And bimt = False Then
                                maligneverset = Mid(ligne, zrepertoire1.Length + 1, ligne.Length)
                            End If
                            If bimt And InStr(ligne, recherche) <> 0 Then
                                textehtml = ligne
                                fctNavigationGenerale.BetaVersUnicodeGrec(textehtml, zstring)
                                maligneverset = Mid(zstring, zrepertoire1.Length + 1, zstring.Length)
                            End If
                            If bimt And InStr(lignehtml, recherche1) <> 0 Then
                                textehtml = ligne
                                fctNavigationGenerale.BetaVersUnicodeGrec(textehtml, zstring)
                                maligneverset = Mid(zstring, zrepertoire1.Length + 1, zstring.Length)
                            End If

                            ' The first chapter line either follows the caller's text after a line
                            ' break or becomes the whole passage. Both paths then jump to the Peek
                            ' check at label 1.
                            If txtpassage <> "" Then
                                If bimt Then
                                    textehtml = Replace(ligne, "Ò", "")
                                    fctNavigationGenerale.BetaVersUnicodeGrec(textehtml, ligne)
                                End If
                                txtpassage = txtpassage + vbNewLine + Mid(ligne, zrepertoire1.Length + 1, ligne.Length)
                                GoTo 1
                            Else
                                If bimt Then
                                    textehtml = ligne
                                    fctNavigationGenerale.BetaVersUnicodeGrec(textehtml, ligne)
                                End If
                                txtpassage = Mid(ligne, zrepertoire1.Length + 1, ligne.Length)
                                GoTo 1
                            End If

0:                          ligne = fichiersource.ReadLine()
                            ligne = Replace(ligne, "Ò", "")
                            lignehtml = ligne.ToLower
                            recherche = Replace(recherche, "  ", " ")
                            recherche1 = recherche.ToLower

                            ' And binds tighter than Or, so this reads as (bimt And raw match) Or
                            ' (bimt And lowered match). bimt versions record the verse here,
                            ' before the chapter test.
                            If bimt And InStr(ligne, recherche) <> 0 Or bimt And InStr(lignehtml, recherche1) <> 0 Then
                                textehtml = ligne
                                textehtml = Replace(textehtml, "Ò", "")
                                fctNavigationGenerale.BetaVersUnicodeGrec(textehtml, zstring)
                                maligneverset = Mid(zstring, zrepertoire1.Length + 1, zstring.Length)
                            End If

                            textehtml = ligne
                            ' A line without the chapter prefix ends the chapter. Continue While
                            ' goes back to the outer loop, where b is already True.
                            If InStr(ligne, zrepertoire1) = 0 And InStr(lignehtml, zrepertoire1ToLower) = 0 Then
                                Continue While
                            End If

                            ' For bimt versions the converted text replaces ligne before the verse
                            ' cut and the append.
                            If bimt Then
                                fctNavigationGenerale.BetaVersUnicodeGrec(textehtml, ligne)
                            End If
                            If InStr(ligne, recherche) <> 0 And bimt = False Then
                                maligneverset = Mid(ligne, zrepertoire1.Length + 1, ligne.Length)
                            End If
                            If InStr(lignehtml, recherche1) <> 0 And bimt = False Then
                                maligneverset = Mid(ligne, zrepertoire1.Length + 1, ligne.Length)
                            End If

                            ' Every later chapter line is appended, not only the matched verse.
                            txtpassage = txtpassage + vbNewLine + Mid(ligne, zrepertoire1.Length + 1, ligne.Length)

1:                          If fichiersource.Peek <> -1 Then
                                GoTo 0
                            End If
                        End If

                    End If

                End While
            Catch ex As Exception
                ' An error leaves whatever was collected so far in the outputs. Finally closes the
                ' file either way.
                fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
            Finally
                fichiersource.Close()
            End Try
        End If
    End Sub

#End Region

#Region "Apparat Mirecurensia"

    Public Sub Apparat_Mirecurensia_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef mirecurensia As String, ByVal txtbhs As String)
        'Recherche dans amirecurensiaV1.5
        Dim nomfichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(451, nomfichier)

        'Encore ou même problème de Masora.
        'Maintenant que je fais de la comparaison corrigée qui ne se compare pas à de l'oshb original...:
        txtbhs = Mid(txtbhs, InStr(txtbhs, " ") + 1, txtbhs.Length)
        ' The verse text, without the leading word cut above, goes through both conversions so
        ' that the Replace with ct further down can find its words. Maqaf joins become spaces,
        ' matching what is done to ct and txtdif.
        fctNavigationGenerale.HebreuUni_BetaSansAccents(txtbhs)
        fctNavigationGenerale.OLBHEBtoUniRTF(txtbhs, txtbhs)
        txtbhs = Replace(txtbhs, "־", " ")

        ' The reader is opened outside the Try, so a failure to open it reaches the caller instead
        ' of BP_Log.
        Dim mir As StreamReader = New StreamReader(nomfichier)
        Dim lignemir As String = ""
        Dim lproprecourt As String = ""

        fctNavigationGenerale.DecodeAbrev(livre, lproprecourt)
        ' The book header is "@" plus the decoded abbreviation. livrechapitre such as "12:3;"
        ' matches entry lines for chapter 12, verse 3, but not "12:30;".
        Dim strabrev As String = "@" + lproprecourt
        Dim livrechapitre As String = chapitre + ":" + verset + ";"
        Dim entreeTrouvee As String = ""
        Dim varmicur As String = ""

        Try
            While mir.Peek <> -1
                lignemir = mir.ReadLine
                lignemir = Trim(lignemir)

                ' Each suffix is checked once, in the order a, b, c, d, e. "12:3a" becomes "12:3"
                ' and "12:3ed" becomes "12:3". "12:3ab" only loses the "b", because the "a" check
                ' has already run.
                If Microsoft.VisualBasic.Right(lignemir, 1) = "a" Then
                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                End If
                If Microsoft.VisualBasic.Right(lignemir, 1) = "b" Then
                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                End If
                If Microsoft.VisualBasic.Right(lignemir, 1) = "c" Then
                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                End If
                If Microsoft.VisualBasic.Right(lignemir, 1) = "d" Then
                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                End If
                If Microsoft.VisualBasic.Right(lignemir, 1) = "e" Then
                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                End If

                ' Only the block under the matching book header is searched.
                If lignemir = strabrev Then

                    While mir.Peek <> -1
                        lignemir = mir.ReadLine

                        ' Reaching the next "@" header means this book has no entry for the verse.
                        ' GoTo 0 leaves all loops and closes the file.
                        If InStr(lignemir, "@") Then
                            GoTo 0
                        End If

                        ' This is the same suffix stripping as the outer loop, but these lines are
                        ' not trimmed first.
                        If Microsoft.VisualBasic.Right(lignemir, 1) = "a" Then
                            lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                        End If
                        If Microsoft.VisualBasic.Right(lignemir, 1) = "b" Then
                            lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                        End If
                        If Microsoft.VisualBasic.Right(lignemir, 1) = "c" Then
                            lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                        End If
                        If Microsoft.VisualBasic.Right(lignemir, 1) = "d" Then
                            lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                        End If
                        If Microsoft.VisualBasic.Right(lignemir, 1) = "e" Then
                            lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                        End If

                        ' An entry line either starts with "12:3;" or is exactly "12:3" once its
                        ' suffix letters are gone. The whole line, including the readings after
                        ' its first ";", is kept.
                        If (Microsoft.VisualBasic.Left(lignemir, livrechapitre.Length) = livrechapitre) Or (lignemir = Mid(livrechapitre, 1, livrechapitre.Length - 1)) Then
                            varmicur += lignemir

                            ' Continuation lines are appended while they contain ";". The first
                            ' line without one ends the entry and the whole scan.
                            While mir.Peek <> -1
                                lignemir = mir.ReadLine
                                If Microsoft.VisualBasic.Right(lignemir, 1) = "a" Then
                                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                                End If
                                If Microsoft.VisualBasic.Right(lignemir, 1) = "b" Then
                                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                                End If
                                If Microsoft.VisualBasic.Right(lignemir, 1) = "c" Then
                                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                                End If
                                If Microsoft.VisualBasic.Right(lignemir, 1) = "d" Then
                                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                                End If
                                If Microsoft.VisualBasic.Right(lignemir, 1) = "e" Then
                                    lignemir = Mid(lignemir, 1, lignemir.Length - 1)
                                End If

                                If InStr(lignemir, ";") = 0 Then
                                    GoTo 0
                                End If
                                varmicur += lignemir

                            End While
                        End If
                    End While
                End If

            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message + ex.StackTrace)
        End Try


0:      mir.Close()

        If varmicur <> "" Then
            ' entreeTrouvee only records whether an entry was found. Its value selects the "Aucune entrée."
            ' text below.
            entreeTrouvee = "x"

            Dim listvarmicur() As String
            Dim ct As String = ""
            Dim segment As String = ""
            Dim txtdif As String = ""

            ' Segments that contain ":" are references and are skipped. The first remaining
            ' segment becomes the BHS form ct, and the first later one that differs from ct
            ' becomes txtdif. Example: "12:3;word1;word2;" gives ct "word1" and txtdif "word2",
            ' and the empty last segment is ignored.
            listvarmicur = varmicur.Split(";")

            Try
                For Each var As String In listvarmicur
                    segment = var

                    If segment <> "" And InStr(segment, ":") = 0 Then
                        If ct = "" Then
                            ct = segment
                        End If
                        If txtdif = "" Then
                            If segment <> ct Then
                                txtdif = segment
                            End If
                        End If
                    End If
                Next

                ct = Replace(ct, "־", " ")
                txtdif = Replace(txtdif, "־", " ")
                ' Every occurrence of ct in the verse is wrapped in red, and the text after it is
                ' reset to black.
                txtbhs = Replace(txtbhs, ct, "<font color ='red'>" + ct + "<font color = 'black'>")
                varmicur = "<font face = 'SBL Hebrew' size = '5'>" + txtbhs + "<br> → <font color = 'blue'>" + txtdif + "<font color = 'black'>"
                mirecurensia = "BHS = " + ct + " → Mirecurensia : " + txtdif

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log("frmReferences.Apparat_Mirecurensia : " + ex.Message + vbNewLine + ex.StackTrace)
            End Try
        Else
            entreeTrouvee = ""
        End If


        'Repertoire Img : imgamis.jpg
        Dim nomimg As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(450, nomimg)

            ' The heading image path comes from the lookup just above. The anchor name MIR and the
            ' link to #menu frame the section.
            Dim repertoiremirecur1 As String = "<a name = 'MIR'><a href = '#menu'><img alt = 'Biblia Mirecurensia' src='" + nomimg + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Biblia Mirecurensia</font><font face = 'Gentium' size = '3'></b> "

            If entreeTrouvee = "" Then
                varmicur = "<br>Aucune entrée."
            End If

            ' The heading, followed by either the highlighted verse with its variant or the
            ' no-entry text, is saved by EnregistreCeDocument. A failure here is only logged.
            varmicur = repertoiremirecur1 + "<br><font face= 'Gentium' size = '3'>" + varmicur + "</b><font color = 'black'><font face = 'Gentium' size = '3'>"


            Dim fichier As String = ""
            fctNavigationGenerale.EmplacementDuFichier(452, fichier)
            fctNavigationGenerale.EnregistreCeDocument(varmicur, fichier)


        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmReferences.Apparat_Mirecurensia : " + ex.Message + vbNewLine + ex.StackTrace)
        End Try


    End Sub

#End Region

#Region "Appels de fonctions DSS"

    ''' <summary>
    ''' Rappatriement dans une variable de la totalité des variantes des Manuscrits de la Mer Morte.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Variantes_DSS_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef variantesdss As String, ByRef nbrevariantesdss As Integer)
        ' Finds the line equal to "book chapter:verse" and collects the lines after it.
        ' variantesdss receives "DSS (n) : " followed by the variants, and nbrevariantesdss
        ' receives n. When nothing was collected they are "" and 0. The HTML fragment is written
        ' in both cases.
        Dim DSS As StreamReader = Nothing
        Dim lv As String = ""
        Dim strabrev As String = ""
        Dim npassage As String = ""
        Dim nomfichier As String = ""
        Dim imgdss As String = ""


        fctNavigationGenerale.EmplacementDuFichier(139, nomfichier)

        DSS = New StreamReader(nomfichier)
        Dim ver As Boolean = False
        Dim abreg As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, abreg)
        'SBL Required !!!

        lv = abreg + " " + chapitre + ":" + verset
        Dim txtdif As String = ""
        Dim nbre As Integer = 0
        ' Any ";" in the arguments is removed so the key can equal a header exactly. Example:
        ' verse "3;" gives "Xy 12:3".
        lv = Replace(lv, ";", "")

        Try
            While DSS.Peek <> -1
                strabrev = DSS.ReadLine
                strabrev = Trim(strabrev)


                ' Lines are trimmed before this comparison, but collected lines keep their
                ' spacing.
                If strabrev = lv Then
                    ' ver stays True after the first block, so a repeat of the same header later
                    ' in the file collects nothing more. The outer loop still reads to the end of
                    ' the file.
                    While ver = False AndAlso DSS.Peek <> -1
                        strabrev = DSS.ReadLine
                        ' A line with ":" but no "(" is taken as the next verse header and ends
                        ' the block. A line with both is a variant, and its "vr sub", "vr plus" or
                        ' "vr minus" marker is replaced by a French label.
                        If InStr(strabrev, ":") <> 0 And InStr(strabrev, "(") = 0 Then
                            ver = True
                            Exit While
                        End If
                        If InStr(strabrev, ":") <> 0 Then
                            If InStr(strabrev, "vr sub") <> 0 Then
                                strabrev = "Substitution : " & Replace(strabrev, "vr sub", "")
                            End If
                            If InStr(strabrev, "vr plus") <> 0 Then
                                strabrev = "Addition : " & Replace(strabrev, "vr plus", "")
                            End If
                            If InStr(strabrev, "vr minus") <> 0 Then
                                strabrev = "Omission : " & Replace(strabrev, "vr minus", "")
                            End If
                        End If
                        ' Each non-empty line, labelled or not, counts as one variant and goes on
                        ' its own line.
                        If strabrev <> "" Then
                            txtdif = txtdif + vbNewLine + strabrev
                            nbre += 1
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
        Finally
            ' A read error ends the scan with what was collected so far and is not logged. The
            ' file is closed either way.
            DSS.Close()
        End Try


        fctNavigationGenerale.EmplacementDuFichier(422, imgdss)


        ' txtdif still holds vbNewLine separators at this point. They become <br> further down.
        npassage = "<a name = 'DSS'><a href = '#menu'><img alt = 'Variantes des Manuscrits de la Mer Morte' src='" + imgdss + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Variantes des Manuscrits de la Mer Morte</font><font face = 'Gentium' size = '3'></b> " + "<br><font face= 'SBL Hebrew' size = '4'>" + txtdif + "</b><font color = 'black'>"

        If nbre > 0 Then
            variantesdss = "DSS (" + nbre.ToString + ") : " + txtdif
        Else
            npassage += "<br>Aucune entrée."
            variantesdss = ""
        End If

        ' Line breaks are converted only in the HTML, so variantesdss keeps plain vbNewLine
        ' separators.
        npassage = Replace(npassage, vbNewLine, "<br>")

        nbrevariantesdss = nbre

        fctNavigationGenerale.EmplacementDuFichier(421, nomfichier)
        ' The fragment is written to a path from the same lookup that gave the input path, reusing
        ' nomfichier.
        fctNavigationGenerale.EnregistreCeDocument(npassage, nomfichier)


    End Sub

#End Region

End Class
