' Finds commentary entries for the verse reference stored in a file and writes each source's
' findings as an HTML page. Commentaires_Thread10 splits the reference into book, chapter and
' verse and builds a short key from them. It then calls, in a fixed order, each source whose name
' appears in the list read by ToutLireFichier(857). Stapfer_Palestine and Ajouter_ECF_Threading
' each scan a semicolon-delimited index line by line and turn matches into links. Each then saves
' a page through EnregistreCeDocument that shows a header image and either the links or "Aucune
' entrée.". Convertir_Stapfer supplies the Stapfer link target, and
' TitreVolumeECFDepuisNomFichier_Threading supplies the ECF volume titles.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Commentaires"

    ''' <summary>
    ''' Affiche les commentaires bibliques pour un mot originel
    ''' </summary>
    Public Sub Commentaires_Thread10()
        Dim strEmplacement As String = ""
        Dim strMot As String = ""

        ' The reference is parsed from its end, so a book name with spaces survives. Reversing "1
        ' Jean 3:16" gives "61:3 naeJ 1". The text before the first colon, reversed back, is
        ' verset "16", the next space-delimited piece is chapitre "3", and the rest, reversed, is
        ' livre "1 Jean".
        EmplacementDuFichier(934, strEmplacement)
        Dim texteStr As String = My.Computer.FileSystem.ReadAllText(strEmplacement)
        texteStr = StrReverse(texteStr)
        Dim verset As String = texteStr
        Dim chapitre As String
        Dim livre As String
        ' With no colon, InStr returns 0 and Mid gets a length of -1, which throws, and nothing in
        ' this method catches it.
        verset = Mid(verset, 1, InStr(verset, ":") - 1)
        texteStr = Mid(texteStr, InStr(texteStr, ":") + 1, texteStr.Length)

        verset = StrReverse(verset)
        ' Trim runs before the reversal, so spaces around the chapter are dropped; only the space
        ' nearest the chapter separates it from the book.
        chapitre = Trim(Mid(texteStr, 1, InStr(texteStr, " ") - 1))
        chapitre = StrReverse(chapitre)
        texteStr = Mid(texteStr, InStr(texteStr, " ") + 1, texteStr.Length)
        livre = StrReverse(texteStr)

        Dim abrevLivre As String = ""
        DecodeAbrev(livre, abrevLivre)
        ' emplacement is the lookup key passed to the Wallace, Bengel and ECF searches;
        ' Stapfer_Palestine rebuilds the same key from livre, chapitre and verset.
        Dim emplacement As String = abrevLivre & " " & chapitre & ":" & verset

        ' strMot is filled here and tested below: the Bengel search runs only when it equals "NT".
        ATouNT(livre, strMot)
        ' STAPFER
        Dim stapfer As String = ""
        ' Both accumulators start empty on every call, so text from an earlier run is never
        ' prefixed to the new results.
        Dim danielRopsRubrique As String = ""

        Dim listeCommentaires As String = ""
        ' Each source is enabled by an InStr substring test, so its name anywhere in this text
        ' turns it on; the sources then run one after another in the order written.
        ToutLireFichier(857, listeCommentaires)

        ' ***
        ' Wallace
        If InStr(listeCommentaires, "Wallace") <> 0 Then
            ' Wallace is searched only for the book "Révélation".
            If livre = "Révélation" Then
                Try
                    ' Invoke runs the label update on the form's own thread and waits for it, so
                    ' the status names the source before its search starts.
                    Invoke(New MethodInvoker(Sub()
                                                 Info.Text = "Consultation des commentaires : Wallace"
                                             End Sub))
                    Ajouter_WallaceRevelation_Threading(emplacement)
                Catch ex As Exception
                    ' Every source has its own Try, so a failure is logged and the following
                    ' sources still run.
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        ' ***
        ' Bengel
        If InStr(listeCommentaires, "Bengel") <> 0 Then
            If strMot = "NT" Then
                Try
                    Invoke(New MethodInvoker(Sub()
                                                 Info.Text = "Consultation des commentaires : Bengel"
                                             End Sub))
                    Ajouter_BENGEL_Threading(emplacement)
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
            End If
        End If

        If InStr(listeCommentaires, "Pères de l'Eglise") <> 0 Then
            Try
                Invoke(New MethodInvoker(Sub()
                                             Info.Text = "Consultation des commentaires : Pères de l'Eglise"
                                         End Sub))
                Ajouter_ECF_Threading(emplacement)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        If InStr(listeCommentaires, "Freeman") <> 0 Then
            Try
                Invoke(New MethodInvoker(Sub()
                                             Info.Text = "Consultation des commentaires : Freeman"
                                         End Sub))

                ' Freeman receives an empty fourth argument.
                Freeman_MannersCustoms(livre, chapitre, verset, "")
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        If InStr(listeCommentaires, "Stapfer") <> 0 Then
            Try
                Invoke(New MethodInvoker(Sub()
                                             Info.Text = "Consultation des commentaires : Stapfer"
                                         End Sub))
                ' stapfer is passed ByRef and gets one HTML line appended per matching index line.
                Stapfer_Palestine(livre, chapitre, verset, stapfer)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If

        If InStr(listeCommentaires, "Daniel-Rops") <> 0 Then
            Try
                Invoke(New MethodInvoker(Sub()
                                             Info.Text = "Consultation des commentaires : Daniel-Rops"
                                         End Sub))
                DanielRops_VieQuotidienne(livre, chapitre, verset, danielRopsRubrique)
            Catch ex As Exception
                BP_Log(ex.Message & ex.StackTrace)
            End Try
        End If
    End Sub

#Region "Stapfer"

    ''' <summary>
    ''' Scans the index at location 944 for the key, builds one link per match into stapfer, then
    ''' saves a section page to location 945.
    ''' </summary>
    Private Sub Stapfer_Palestine(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef stapfer As String)
        Dim fichierTexte As String = ""
        Dim abrevLivre As String = ""
        DecodeAbrev(livre, abrevLivre)
        Dim emplacement As String = abrevLivre & " " & chapitre & ":" & verset
        Dim mot As String = ""
        Dim stapferMot As StreamReader = Nothing
        Dim texteStapfer As String = ""
        Dim noLivre As String = ""
        Dim stapferChapitre As String = ""
        Dim stapferTitre As String = ""
        Dim stapferParagraphe As String = ""
        Dim abrev As String = ""
        Dim spSectionRub As String = ""
        Dim strEmplacement As String = ""

        Try
            EmplacementDuFichier(944, strEmplacement)
            stapferMot = New StreamReader(strEmplacement)
            While stapferMot.Peek() <> -1
                ' The added ";" closes the last field, so a key in the last column still matches
                ' ";key;". A key in the first column never matches because it has no leading ";".
                fichierTexte = stapferMot.ReadLine() & ";"
                If InStr(fichierTexte, ";" & emplacement & ";") <> 0 Then
                    ' mot is only a flag meaning at least one line matched.
                    mot = "x"
                    ' For a line beginning "Livre 1;3;Titre;Sous;p_45;", noLivre becomes "1", and
                    ' after the next three steps the text starts at "3;Titre;Sous;p_45;".
                    noLivre = Mid(fichierTexte, 1, InStr(fichierTexte, ";") - 1)
                    fichierTexte = Mid(fichierTexte, noLivre.Length)
                    noLivre = Replace(noLivre, "Livre ", "")
                    fichierTexte = Mid(fichierTexte, noLivre.Length)
                    fichierTexte = Mid(fichierTexte, InStr(fichierTexte, ";") + 1)
                    ' abrev keeps "3" for display, while stapferChapitre is padded to "03" for the
                    ' lookup key.
                    stapferChapitre = Mid(fichierTexte, 1, InStr(fichierTexte, ";") - 1)
                    abrev = stapferChapitre
                    If stapferChapitre.Length = 1 Then : stapferChapitre = "0" & stapferChapitre : End If
                    fichierTexte = Mid(fichierTexte, InStr(fichierTexte, ";") + 1)
                    stapferTitre = Mid(fichierTexte, 1, InStr(fichierTexte, ";") - 1)
                    ' The paragraph part is everything before "p_", here "Titre;Sous;". The page
                    ' number is taken from "p_" to the next ";" with the "_" dropped, giving "45".
                    ' A line without "p_" makes Mid throw; the Catch below then ends the scan but
                    ' keeps the links built so far.
                    stapferParagraphe = Mid(fichierTexte, 1, InStr(fichierTexte, "p_") - 1)
                    texteStapfer = Mid(fichierTexte, InStr(fichierTexte, "p_") + 1)
                    texteStapfer = Mid(texteStapfer, 1, InStr(texteStapfer, ";") - 1)
                    texteStapfer = Mid(texteStapfer, 2)
                    ' "Titre;Sous;" becomes "Titre - Sous - ", then "Titre - Sous ", then " - Sous
                    ' " once the title is removed, and finally "Sous" after the first "-". With
                    ' only "Titre;" the result is "", which selects the title-only link below.
                    stapferParagraphe = Replace(stapferParagraphe, ";", " - ")
                    stapferParagraphe = Mid(stapferParagraphe, 1, stapferParagraphe.Length - 2)
                    stapferParagraphe = Replace(stapferParagraphe, stapferTitre, "")
                    stapferParagraphe = Trim(Mid(stapferParagraphe, InStr(stapferParagraphe, "-") + 1))

                    ' The key is the book number followed by the padded chapter: "1" & "03" gives
                    ' "103", which maps to page "08". spSectionRub is declared before the loop, so
                    ' an unmapped key reuses the previous match's page, or "" on the first match.
                    Convertir_Stapfer(noLivre & stapferChapitre, spSectionRub)

                    If stapferParagraphe <> "" Then
                        ' BibliParser - Function: Stapfer Convert
                        ' 1. Section - Rubrique
                        stapfer += vbCrLf & "&nbsp;&nbsp;Livre " & noLivre & ", ch." & abrev & " <a href = '../../modules/[COMMENTAIRES] Commentaires/STAPFER/" & spSectionRub & ".html'><font class = 'interface' color = 'blue'>" & stapferTitre & " &raquo; " & stapferParagraphe & "</font></a> (p." & texteStapfer & ", 1885<sup class = 'interface'>3</sup>)<br />"
                    Else
                        ' This is the same link as above but without the subtitle part.
                        stapfer += vbCrLf & "&nbsp;&nbsp;Livre " & noLivre & ", ch." & abrev & " <a href = '../../modules/[COMMENTAIRES] Commentaires/STAPFER/" & spSectionRub & ".html'><font class = 'interface' color = 'blue'>" & stapferTitre & "</font></a> (p." & texteStapfer & ", 1885<sup class = 'interface'>3</sup>)<br />"
                    End If
                End If
            End While
        Catch ex As Exception
        End Try
        ' The reader is closed after the Try, so it is closed whether the scan finished or stopped
        ' on an error.
        If stapferMot IsNot Nothing Then stapferMot.Close()

        Try
            Dim imageArrHautRevelation As String = ""
            Dim ajoutInformations As String = stapfer
            Dim enTete As String
            EmplacementDuFichier(946, imageArrHautRevelation)
            enTete = "<a name = 'STA'><a href = '#menu'><img alt = 'Stapfer, La Palestine au temps de Jésus-Christ' src='" & imageArrHautRevelation & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  <a href = '#*BIBLI_Stapfer_Palestine'>Stapfer, La Palestine au temps de Jésus-Christ</font><font face = 'Gentium' size = '3'></a></b> "
            ' With no match, the body is replaced by "Aucune entrée.".
            If mot = "" Then
                ajoutInformations = "<br>Aucune entrée."
            End If
            ajoutInformations = enTete & "<br><font face= 'Gentium' size = '3'>" & ajoutInformations & "</b><font color = 'black'>"
            Dim locGlob As String = ""
            EmplacementDuFichier(945, locGlob)
            ' The page goes to location 945 with the header image from location 946; errors here
            ' are logged.
            EnregistreCeDocument(ajoutInformations, locGlob)
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' The key is a book digit followed by a two-digit chapter. Entries exist for book 1 chapters
    ''' 01 to 14 and book 2 chapters 01 to 16. The Ifs are independent, so at most one assigns, and
    ''' any other key leaves rubrique as it came in.
    ''' </summary>
    Private Sub Convertir_Stapfer(ByVal section As String, ByRef rubrique As String)
        If section = "101" Then
            rubrique = "04"
        End If
        If section = "102" Then
            rubrique = "06"
        End If
        If section = "103" Then
            rubrique = "08"
        End If
        If section = "104" Then
            rubrique = "09"
        End If
        If section = "105" Then
            rubrique = "11"
        End If
        If section = "106" Then
            rubrique = "12"
        End If
        If section = "107" Then
            rubrique = "14"
        End If
        If section = "108" Then
            rubrique = "16"
        End If
        If section = "109" Then
            rubrique = "18"
        End If
        If section = "110" Then
            rubrique = "20"
        End If
        If section = "111" Then
            rubrique = "22"
        End If
        If section = "112" Then
            rubrique = "24"
        End If
        If section = "113" Then
            rubrique = "26"
        End If
        If section = "114" Then
            rubrique = "27"
        End If
        If section = "201" Then
            rubrique = "28"
        End If
        If section = "202" Then
            rubrique = "29"
        End If
        If section = "203" Then
            rubrique = "30"
        End If
        If section = "204" Then
            rubrique = "31"
        End If
        If section = "205" Then
            rubrique = "32"
        End If
        If section = "206" Then
            rubrique = "33"
        End If
        If section = "207" Then
            rubrique = "34"
        End If
        If section = "208" Then
            rubrique = "35"
        End If
        If section = "209" Then
            rubrique = "36"
        End If
        If section = "210" Then
            rubrique = "37"
        End If
        If section = "211" Then
            rubrique = "38"
        End If
        If section = "212" Then
            rubrique = "40"
        End If
        If section = "213" Then
            rubrique = "42"
        End If
        If section = "214" Then
            rubrique = "43"
        End If
        If section = "215" Then
            rubrique = "44"
        End If
        If section = "216" Then
            rubrique = "45"
        End If
        ' ***
        ' BibliParser - Function: Stapfer Convert
        ' 1. Section - Rubrique
    End Sub

#End Region

#Region "Église catholique des premiers siècles"

    ''' <summary>
    ''' Collects the lines of the index at location 410 that hold the reference, turns each into a
    ''' volume link, and saves the result to location 411.
    ''' </summary>
    Private Sub Ajouter_ECF_Threading(ByVal mot As String)
        Dim fichierTexte As String = ""
        Dim strEm As String = ""
        EmplacementDuFichier(410, strEm)
        ' The reader is opened outside the Try, so a missing file throws to the caller, whose Try
        ' logs it.
        Dim fichier As New StreamReader(strEm)

        ' The book part of the key is taken as exactly three characters; from position 4 on, "
        ' 3:16" in "Abc 3:16" is appended to the converted abbreviation.
        Dim abregeLivre As String = Mid(mot, 1, 3) ' Abrégé de 3 lettres
        Dim abrege As String = ""
        DecodeAbrev(abrege, abregeLivre)
        LivresFRtoEN(abrege, abregeLivre)
        ' motEnFr finds the key as a whole field anywhere in a line. mot01 catches lines that
        ' start with the key, which motEnFr misses for lack of a leading ";".
        Dim motEnFr As String = ";" & abregeLivre & Mid(mot, 4, mot.Length) & ";"
        Dim mot01 As String = abregeLivre & Mid(mot, 4, mot.Length) & ";"
        Dim foliosEnTexteIntegral As String = ""
        Dim fichierenContenu As String = ""
        Dim compteur As Integer = 0

        Try
            Do While fichier.Peek <> -1
                fichierTexte = fichier.ReadLine
                fichierTexte = Trim(fichierTexte)
                If InStr(fichierTexte, motEnFr) <> 0 Or Strings.Left(fichierTexte, mot01.Length) = mot01 Then
                    fichierenContenu &= vbCrLf & fichierTexte
                    compteur += 1
                End If
            Loop
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        fichier.Close()

        Dim ecfSerie As String = ""
        Dim ecfFichier As String = ""
        Dim ecfTitre As String = ""
        Dim ecfTitreVolume As String = ""
        Dim ecfModule As String = ""
        Dim foliosModule As String = ""

        EmplacementDuFichier(383, foliosModule)
        If fichierenContenu <> "" Then
            foliosEnTexteIntegral = "x"
            Try
                ' This drops the vbCrLf added before the first match. Splitting on CR alone leaves
                ' an LF at the start of later entries, but both branches discard it along with the
                ' first field.
                fichierenContenu = Mid(fichierenContenu, 3, fichierenContenu.Length)
                Dim test() As String = fichierenContenu.Split(CChar(vbCr))
                ' The loop reuses the parameter mot, whose reference is no longer needed after
                ' mot01 is built.
                For Each mot In test
                    ' Lines without "?s" become links to local pages, and lines with it become
                    ' links to online pages.
                    If InStr(mot, "?s") = 0 Then
                        ' The series is the text between the first space and the next ";". After
                        ' two fields are skipped, the rest is the file name with its anchor, and
                        ' the title part is what precedes "#". A line without "#" makes Mid throw,
                        ' and the Catch below drops the remaining entries while keeping the links
                        ' already built.
                        ecfSerie = Mid(mot, InStr(mot, " ") + 1, mot.Length)
                        ecfSerie = Mid(ecfSerie, 1, InStr(ecfSerie, ";") - 1)
                        mot = Mid(mot, InStr(mot, ";") + 1, mot.Length)
                        mot = Mid(mot, InStr(mot, ";") + 1, mot.Length)
                        ecfFichier = mot
                        ecfTitre = Mid(mot, 1, InStr(mot, "#") - 1)
                        TitreVolumeECFDepuisNomFichier_Threading(ecfTitre, ecfSerie, ecfTitreVolume)

                        ' The local page path is location 413 plus the series, a backslash and the
                        ' file name; it follows "#*ECF_" in the link target.
                        EmplacementDuFichier(413, strEm)
                        strEm &= ecfSerie & "\" & ecfFichier
                        ecfModule = ecfModule & "<br><a href = '#*ECF_" & strEm & "'><img src='" & foliosModule & "' border='0' /> " & ecfTitreVolume & "</a>"
                    Else
                        ' The series runs from the first ";" to the first "." and is upper-cased,
                        ' so "anf05.xyz" gives "ANF05".
                        ecfSerie = Mid(mot, InStr(mot, ";") + 1, mot.Length)
                        ecfSerie = Mid(ecfSerie, 1, InStr(ecfSerie, ".") - 1).ToUpper
                        mot = Mid(mot, InStr(mot, ";") + 1, mot.Length)
                        ecfFichier = "#*HTTP_http://www.ccel.org/ccel/schaff/" & mot
                        ' Only three series set a title here. For any other series, ecfTitreVolume
                        ' keeps the value from the previous entry, since it is declared before the
                        ' loop. The trailing "*" marks online links.
                        If ecfSerie = "ANF04" Then : ecfTitreVolume = "The Fathers of the Third Century (Tertullian Part IV; Minucius Felix; Commodian; Origen)" : End If
                        If ecfSerie = "ANF05" Then : ecfTitreVolume = "The Fathers of the Third Century (Hippolytus; Cyprian; Caius; Novatian)" : End If
                        If ecfSerie = "ANF06" Then : ecfTitreVolume = "The Fathers of the Third Century (Gregory Thaumaturgus; Dinoysius the Great; Julius Africanus; Anatolius and Minor Writers; Methodius; Arnobius)" : End If
                        ecfModule = ecfModule & "<br><a href = '" & ecfFichier & "'><img src='" & foliosModule & "' border='0' /> " & ecfTitreVolume & "*</a>"
                    End If
                Next
            Catch ex As Exception
            End Try
        Else
            foliosEnTexteIntegral = ""
        End If
        ' ***
        ' BibliParser - Function: Ante-Nicene Fathers, Early Church Fathers
        ' 1. Volume by volume references
        If ecfModule <> "" Then
            ' Mid from position 5 drops the leading "<br>"; the count is the number of matched
            ' index lines.
            fichierenContenu = "<font face = 'Gentium' size = '3'><b>" & compteur.ToString & "</b> résultats.<br>" & Mid(ecfModule, 5, ecfModule.Length)
        End If

        Dim locGlob As String = ""
        Try
            EmplacementDuFichier(412, locGlob)
            Dim enTete As String = "<a name = 'ECF'><a href = '#menu'><img alt = 'Citations Bibliques des Pères de l''Eglise' src='" & locGlob & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Citations Bibliques des Pères de l'Eglise</font><font face = 'Gentium' size = '3'></b> "
            ' foliosEnTexteIntegral is "x" exactly when at least one index line matched.
            If foliosEnTexteIntegral = "" Then
                fichierenContenu = "<br>Aucune entrée."
            End If
            fichierenContenu = enTete & "<br><font face= 'Gentium' size = '2'>" & fichierenContenu & "</b><font face ='Gentium' size = '3' color = 'black'>"
            Dim locatText As String = ""
            EmplacementDuFichier(411, locatText)
            ' The page is saved to location 411 with the header image from location 412; errors in
            ' this part are ignored.
            EnregistreCeDocument(fichierenContenu, locatText)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' titrevolume is ByRef, and its incoming value is kept when the page exists but holds no title.
    ''' </summary>
    Private Sub TitreVolumeECFDepuisNomFichier_Threading(ByVal fichier As String, ByVal serie As String, ByRef titrevolume As String)
        ' The path is built the same way as the local link path in Ajouter_ECF_Threading: location
        ' 413, then the series, a backslash and the file name.
        Dim dossier As String = ""
        EmplacementDuFichier(413, dossier)
        dossier &= serie & "\" & fichier
        If File.Exists(dossier) = True Then
            Dim ecfTexte As StreamReader = New StreamReader(dossier)
            Dim texte As String = ""
            Dim enLigne As String = ""
            texte = ecfTexte.ReadToEnd
            ecfTexte.Close()
            Try
                ' The search for "<TITLE>" is case-sensitive. "<TITLE>Vol I</TITLE>" yields the
                ' text after the first ">" up to the next "<", which is "Vol I". If the tag is
                ' absent, InStr gives 0, Mid throws, and the Catch leaves titrevolume unchanged.
                enLigne = Mid(texte, InStr(texte, "<TITLE>"), texte.Length)
                enLigne = Mid(enLigne, InStr(enLigne, ">") + 1, enLigne.Length)
                titrevolume = Mid(enLigne, 1, InStr(enLigne, "<") - 1)
            Catch ex As Exception
            End Try
        Else
            ' When the file is missing, the title always comes from the series, so a title set by
            ' an earlier call does not carry over.
            titrevolume = ""
            If titrevolume = "" Then
                ' Series "001" to "009" each get their own volume title; any other series,
                ' including "", gets the generic title.
                Select Case serie
                    Case "001" : titrevolume = "The Ante-Nicene Fathers, I : The Apostolic Fathers, Justin Martyr, Irenaeaus "
                    Case "002" : titrevolume = "The Ante-Nicene Fathers, II : Fathers of the Second Century: Hermas, Tatian, Athenagoras, Theophilus, and Clement of Alexandria "
                    Case "003" : titrevolume = "The Ante-Nicene Fathers, III : Latin Christianity: Its Founder, Tertullian; I. Apologetic; II. Anti-Marcion; III. Ethical "
                    Case "004" : titrevolume = "The Ante-Nicene Fathers, IV : Fathers of the Third Century: Tertullian, Part Fourth; Minucius Felix; Commodian; Origen, Parts First and Second. "
                    Case "005" : titrevolume = "The Ante-Nicene Fathers, V : Fathers of the Third Century: Hippolytus, Cyprian, Caius, Novatian "
                    Case "006" : titrevolume = "The Ante-Nicene Fathers, VI : Fathers of the Third Century: Gregory Thaumaturgus, Dionysius the Great, Julius Africanus, Anatolius and Minor Writers, Methodius, Arnobius "
                    Case "007" : titrevolume = "The Ante-Nicene Fathers, VII : Fathers of the Third and Fourth Centuries: Lactantius, Venantius, Asterius, Victorinus, Dionysius, Apostolic Teaching and Constitutions, Homily, and Liturgies."
                    Case "008" : titrevolume = "The Ante-Nicene Fathers, VIII : Fathers of the Third and Fourth Centuries: The Twelve Patriarchs, Excerpts and Epistles, The Clementina, Apocrypha, Decretals, Memoirs of Edessa and Syriac Documents, Remains of the First Ages "
                    Case "009" : titrevolume = "The Ante-Nicene Fathers, IX : Recently Discovered Additions to Early Christian Literature; Commentaries of Origen: The Gospel of Peter, The Diatessaron of Tatian, The Apocalypse of Peter, The Visio Pauli, The Apocalypses of the Virgin and Sedrach, The Testament of Abraham, The Acts of Xanthippe and Polyxena, The Narrative of Zosimus, The Apology of Aristides, The Epistles of Clement (Complete Text), Origen's Commentary on John, Books I-X, Origen's Commentary on Mathew, Books I, II, and X-XIV"
                    Case Else : titrevolume = "The Early Church Fathers"
                End Select
            End If
        End If
        ' ***
        ' BibliParser - Function: Ante-Nicene Fathers, Early Church Fathers
        ' 2. Volume title from series
    End Sub

#End Region

#End Region

End Class
