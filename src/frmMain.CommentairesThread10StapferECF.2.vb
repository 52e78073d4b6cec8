' Builds the commentary HTML fragments for one Bible reference. Commentaires_Thread10 reads the
' reference from a text file and splits it from the end into book, chapter and verse. It then
' reads a settings text and runs only those commentary sources whose names appear in it, updating
' the status label for each. Stapfer_Palestine and Ajouter_ECF_Threading each scan a
' semicolon-separated index file for the reference, turn the matching lines into links and save
' one HTML fragment through EnregistreCeDocument. Convertir_Stapfer and
' TitreVolumeECFDepuisNomFichier_Threading supply the link targets and volume titles.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Sub Commentaires_Thread10()

        Dim fichier As String = ""
        Dim testNT As String = ""
        Dim TexteRX As String = ""

        EmplacementDuFichier(CStr(934), fichier)

        ' On lit physiquement le document texte
        TexteRX = My.Computer.FileSystem.ReadAllText(fichier)

        ' The text is reversed so that the first colon and the next space found are the last ones
        ' of the original, which keeps book names that contain spaces whole; "1 Jean 3:16" becomes
        ' "61:3 naeJ 1".
        TexteRX = StrReverse(TexteRX)

        ' On récupère la reference inversée
        Dim intact1 As String = TexteRX
        ' Everything before the first colon of the reversed text is the reversed verse; with "61:3
        ' naeJ 1" it is "61", which becomes "16" once reversed back.
        Dim VERSET As String = Mid(intact1, 1, InStr(intact1, ":", CompareMethod.Binary) - 1)

        TexteRX = Mid(TexteRX, (InStr(TexteRX, ":", CompareMethod.Binary) + 1), TexteRX.Length)

        VERSET = StrReverse(VERSET)

        ' After the colon is removed, the text up to the first space is the reversed chapter, "3"
        ' in the example.
        Dim CHAPITRE As String = Trim(Mid(TexteRX, 1, InStr(TexteRX, " ", CompareMethod.Binary) - 1))

        CHAPITRE = StrReverse(CHAPITRE)

        TexteRX = Mid(TexteRX, (InStr(TexteRX, " ", CompareMethod.Binary) + 1), TexteRX.Length)

        ' The rest, "naeJ 1", reversed back gives the full book name "1 Jean", spaces included.
        Dim LIVRE As String = StrReverse(TexteRX)

        Dim livath As String = ""

        DecodeAbrev(LIVRE, livath)

        ' The display reference uses the decoded book name from DecodeAbrev, while the tests below
        ' and the Freeman and Stapfer calls use the raw LIVRE.
        Dim reference As String = livath + " " + CHAPITRE + ":" + VERSET

        ATouNT(LIVRE, testNT)

        Dim WALLACE As String = ""
        Dim stapfer As String = ""

        'On check les infos
        ToutLireFichier(857, WALLACE)

        ' WALLACE holds the settings text, and each source runs only when its name appears in it;
        ' Wallace also requires the book to be Révélation, and Bengel requires testNT to be "NT".
        If InStr(WALLACE, "Wallace", CompareMethod.Binary) = 0 Then GoTo WALLACE
        If LIVRE <> "Révélation" Then GoTo WALLACE

        ' Each source has its own Try, so an exception in one is logged and the sources after it
        ' still run.
        Try
            ' The status label is changed through Me.Invoke, so the update runs on the form's UI
            ' thread even when this method runs on a worker thread.
            Me.Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Wallace"))
            Ajouter_WallaceRevelation_Threading(reference)

        Catch ex As Exception

            Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)

        End Try

' The label shares its name with the string variable; VB keeps labels and variables apart, so each
' GoTo only skips the block above it.
WALLACE:

        If InStr(WALLACE, "Bengel", CompareMethod.Binary) = 0 Then GoTo BENGEL
        If testNT <> "NT" Then GoTo BENGEL

        Try
            Me.Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Bengel"))
            Ajouter_BENGEL_Threading(reference)

        Catch ex As Exception

            Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)

        End Try

BENGEL:

        If InStr(WALLACE, "Pères de l'Eglise", CompareMethod.Binary) = 0 Then GoTo ECF

        Try
            Me.Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Pères de l'Eglise"))
            Ajouter_ECF_Threading(reference)

        Catch ex As Exception

            Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)

        End Try

ECF:

        If InStr(WALLACE, "Freeman", CompareMethod.Binary) = 0 Then GoTo Freeman

        Try
            Me.Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Freeman"))
            Dim resultat_freeman As String = ""
            ' Wrapping the arguments in parentheses passes copies, so this call cannot change
            ' LIVRE, CHAPITRE or VERSET even if its parameters are ByRef.
            Freeman_MannersCustoms((LIVRE), (CHAPITRE), (VERSET), resultat_freeman)

        Catch ex As Exception

            Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)

        End Try

Freeman:

        If InStr(WALLACE, "Stapfer", CompareMethod.Binary) = 0 Then GoTo Stapfer

        Try
            Me.Invoke(New MethodInvoker(Sub() Info.Text = "Consultation des commentaires : Stapfer"))
            Stapfer_Palestine(LIVRE, CHAPITRE, VERSET, stapfer)

        Catch ex As Exception

            Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)

        End Try

Stapfer:

    End Sub

    Private Sub Stapfer_Palestine(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef stapfer As String)

        Dim au As String = ""
        Dim ici As String = ""
        DecodeAbrev(livre, ici)
        ' The search key is built like the display reference, as the decoded book, a space, then
        ' chapter:verse.
        Dim a_chercher As String = ici + " " + chapitre + ":" + verset
        Dim reponse As String = ""
        Dim lecture As StreamReader = Nothing
        Dim livre1 As String = ""
        Dim page As String = ""
        Dim chapitre1 As String = ""
        Dim rubrique_partie As String = ""
        Dim titre As String = ""
        Dim rubrique As String = ""
        Dim page2 As String = ""
        Dim emplacement As String = ""

        Try

            EmplacementDuFichier(CStr(944), emplacement)
            lecture = New System.IO.StreamReader(emplacement)

            Do While lecture.Peek <> -1

                ' A semicolon is added to each line so that a key in the last field also ends with
                ' ';' and the test below finds it.
                au = lecture.ReadLine + ";"

                ' The key is matched between semicolons as a whole field, so "Jean 3:1" does not
                ' match a field "Jean 3:16".
                If InStr(au, ";" + a_chercher + ";", CompareMethod.Binary) <> 0 Then

                    ' Any non-empty reponse marks that at least one line matched, and the output
                    ' step uses it to choose between the results and "Aucune entrée.".
                    reponse = "x"

                    livre1 = Mid(au, 1, InStr(au, ";", CompareMethod.Binary) - 1)
                    ' Once "Livre " is removed, livre1 keeps only the book number, and these Mid
                    ' calls skip au forward by the lengths involved; the next step then moves au
                    ' past the first ';'.
                    au = Mid(au, livre1.Length)
                    livre1 = Replace(livre1, "Livre ", "")
                    au = Mid(au, livre1.Length)

                    ' On isole le chapitre
                    au = Mid(au, InStr(au, ";", CompareMethod.Binary) + 1)
                    ' page is the second field, padded to two digits so that it can be joined to
                    ' livre1 into a three-character code for Convertir_Stapfer; page2 keeps the
                    ' unpadded value for display.
                    page = Mid(au, 1, InStr(au, ";", CompareMethod.Binary) - 1)
                    page2 = page
                    If page.Length = 1 Then
                        page = "0" + page
                    End If

                    ' On trouve le verset, section
                    au = Mid(au, InStr(au, ";", CompareMethod.Binary) + 1)
                    chapitre1 = Mid(au, 1, InStr(au, ";", CompareMethod.Binary) - 1)

                    ' rubrique_partie takes every field before the "p_" marker, that is the
                    ' section title and any subsection.
                    rubrique_partie = Mid(au, 1, InStr(au, "p_", CompareMethod.Binary) - 1)

                    ' Starting one character after "p_" leaves "_123;...", and after cutting at
                    ' ';' and dropping the underscore, rubrique is "123".
                    rubrique = Mid(au, InStr(au, "p_", CompareMethod.Binary) + 1)
                    rubrique = Mid(rubrique, 1, InStr(rubrique, ";", CompareMethod.Binary) - 1)
                    rubrique = Mid(rubrique, 2)

                    ' The subsection is isolated as follows: "Titre;sous;" becomes "Titre - sous -
                    ' ", trimming 2 characters gives "Titre - sous ", removing chapitre1 gives " -
                    ' sous ", and taking the text after the first '-' then trimming leaves "sous".
                    ' With no subsection, "Titre;" ends as "".
                    rubrique_partie = Replace(rubrique_partie, ";", " - ")
                    rubrique_partie = Mid(rubrique_partie, 1, rubrique_partie.Length - 2)
                    rubrique_partie = Replace(rubrique_partie, chapitre1, "")
                    rubrique_partie = Mid(rubrique_partie, InStr(rubrique_partie, "-", CompareMethod.Binary) + 1)
                    rubrique_partie = Trim(rubrique_partie)

                    ' With livre1 "1" and page "03", the code is "103", which maps to "08". An
                    ' unlisted code leaves titre as it was, meaning the previous match's value or
                    ' empty.
                    Convertir_Stapfer((livre1 & page), titre)

                    ' A link shows the subsection after the chapter title only when one was found.
                    If rubrique_partie <> "" Then
                        stapfer = stapfer + vbCrLf + "&nbsp;&nbsp;Livre " + livre1 + ", ch." + page2 + " <a href = '../../modules/[COMMENTAIRES] Commentaires/STAPFER/" + titre + ".html'><font class = 'interface' color = 'blue'>" + chapitre1 + " " + "&raquo;" + " " + rubrique_partie + "</font></a>" + " (p." + rubrique + ", 1885<sup class = 'interface'>3</sup>)<br />"
                    Else
                        stapfer = stapfer + vbCrLf + "&nbsp;&nbsp;Livre " + livre1 + ", ch." + page2 + " <a href = '../../modules/[COMMENTAIRES] Commentaires/STAPFER/" + titre + ".html'><font class = 'interface' color = 'blue'>" + chapitre1 + "</font></a>" + " (p." + rubrique + ", 1885<sup class = 'interface'>3</sup>)<br />"
                    End If

                End If

            Loop

        Catch ex As Exception
        End Try

        lecture.Close()

        ' On insère les resultats dans le html
        Try

            Dim COMMENTAIRES_SUR_PLACE As String = ""
            Dim ECF_insert As String = stapfer
            Dim titre_de_la_rubrique As String = ""

            EmplacementDuFichier(CStr(946), COMMENTAIRES_SUR_PLACE)
            titre_de_la_rubrique = "<a name = 'STA'><a href = '#menu'><img alt = 'Stapfer, La Palestine au temps de Jésus-Christ' src='" + COMMENTAIRES_SUR_PLACE + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  <a href = '#*BIBLI_Stapfer_Palestine'>Stapfer, La Palestine au temps de Jésus-Christ</font><font face = 'Gentium' size = '3'></a></b> "

            ' With no matching line, the fragment holds only the heading and "Aucune entrée.".
            If reponse = "" Then ECF_insert = "<br>Aucune entrée."

            ECF_insert = titre_de_la_rubrique + "<br><font face= 'Gentium' size = '3'>" + ECF_insert + "</b><font color = 'black'>"

            Dim emplacement_html As String = ""
            EmplacementDuFichier(CStr(945), emplacement_html)
            EnregistreCeDocument(ECF_insert, emplacement_html)

        Catch ex As Exception

            Call BP_Log(ex.Message & vbCrLf & ex.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Maps a book number followed by a two-digit chapter to the number of the page file to link
    ''' to, for example "212" gives "40". For any code not listed, rubrique is left unchanged,
    ''' because the caller passes its variable by reference.
    ''' </summary>
    Private Sub Convertir_Stapfer(ByVal section As String, ByRef rubrique As String)

        If section = "101" Then rubrique = "04"
        If section = "102" Then rubrique = "06"
        If section = "103" Then rubrique = "08"
        If section = "104" Then rubrique = "09"
        If section = "105" Then rubrique = "11"
        If section = "106" Then rubrique = "12"
        If section = "107" Then rubrique = "14"
        If section = "108" Then rubrique = "16"
        If section = "109" Then rubrique = "18"
        If section = "110" Then rubrique = "20"
        If section = "111" Then rubrique = "22"
        If section = "112" Then rubrique = "24"
        If section = "113" Then rubrique = "26"
        If section = "114" Then rubrique = "27"
        If section = "201" Then rubrique = "28"
        If section = "202" Then rubrique = "29"
        If section = "203" Then rubrique = "30"
        If section = "204" Then rubrique = "31"
        If section = "205" Then rubrique = "32"
        If section = "206" Then rubrique = "33"
        If section = "207" Then rubrique = "34"
        If section = "208" Then rubrique = "35"
        If section = "209" Then rubrique = "36"
        If section = "210" Then rubrique = "37"
        If section = "211" Then rubrique = "38"
        If section = "212" Then rubrique = "40"
        If section = "213" Then rubrique = "42"
        If section = "214" Then rubrique = "43"
        If section = "215" Then rubrique = "44"
        If section = "216" Then rubrique = "45"

    End Sub

    Private Sub Ajouter_ECF_Threading(ByVal mot As String)

        Dim fichier As String = ""
        Dim l_fichier As System.IO.StreamReader 'CELUI EN LECTURE
        Dim l_ligne As String = "" 'CELUI CHAQUE LIGNE

        EmplacementDuFichier(CStr(410), fichier)
        l_fichier = New System.IO.StreamReader(fichier)

        ' Only the first three characters of the reference are treated as the book; the rest, from
        ' character 4, becomes the chapter:verse part of the search keys.
        Dim ENG As String = Mid(mot, 1, 3)
        Dim leFRfrE As String = ""

        DecodeAbrev(leFRfrE, ENG)
        LivresFRtoEN(leFRfrE, ENG)

        ' RECHERCHE finds the key as a semicolon-delimited field anywhere in the line, and
        ' RECHERCHE22 finds it as the line's first field, which has no leading ';'.
        Dim RECHERCHE As String = ";" + ENG + Mid(mot, 4, mot.Length) + ";" 'CELUI QUI SERT A L'INSPECTION
        Dim RECHERCHE22 As String = ENG + Mid(mot, 4, mot.Length) + ";" 'CELUI QUI SERT A L'INSPECTION
        Dim RESULTAT As String = "" 'CELUI QUI SERT DE RETOUR
        Dim COMMENTAIRES_SUR_PLACE As String = "" 'CELUI QUI SERT A INSERER LE TEXTE DANS LE HTML
        Dim compteur As Integer = 0

        Try

            Do While l_fichier.Peek <> -1

                l_ligne = l_fichier.ReadLine
                l_ligne = Trim(l_ligne)

                If InStr(l_ligne, RECHERCHE, CompareMethod.Binary) <> 0 Or (Microsoft.VisualBasic.Left(l_ligne, RECHERCHE22.Length) = RECHERCHE22) Then
                    ' Matching lines are joined with CR LF, and compteur counts them for the
                    ' "résultats" total.
                    COMMENTAIRES_SUR_PLACE = COMMENTAIRES_SUR_PLACE + Chr(13) + Chr(10) + l_ligne
                    compteur += 1
                End If

            Loop

        Catch ex As Exception

            Call BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)

        End Try

        l_fichier.Close()

        Dim serie As String
        Dim lien As String
        Dim titrevolume As String
        Dim retour As String
        Dim finale As String

        serie = ""
        lien = ""
        titrevolume = ""
        retour = ""
        finale = ""

        EmplacementDuFichier(CStr(383), retour)

        If Not (COMMENTAIRES_SUR_PLACE = "") Then

            RESULTAT = "x"

            Try

                ' Dropping the first two characters removes the leading CR LF added before the
                ' first match.
                COMMENTAIRES_SUR_PLACE = Mid(COMMENTAIRES_SUR_PLACE, 3, COMMENTAIRES_SUR_PLACE.Length)
                Dim ligneparligne() As String = COMMENTAIRES_SUR_PLACE.Split(Chr(13))
                Dim page_dans_le_livre As String = ""
                ' The loop reuses the parameter mot as its variable, so the original reference is
                ' overwritten from here on.
                For Each mot In ligneparligne
                    ' Lines without "?s" point to a local file: serie is the text between the
                    ' first space and the next ';', lien is everything after the second ';', and
                    ' the page name is lien up to '#'.
                    If InStr(mot, "?s", CompareMethod.Binary) = 0 Then
                        serie = Mid(mot, (InStr(mot, " ", CompareMethod.Binary) + 1), mot.Length)
                        serie = Mid(serie, 1, InStr(serie, ";", CompareMethod.Binary) - 1)
                        mot = Mid(mot, InStr(mot, ";", CompareMethod.Binary) + 1, mot.Length)
                        mot = Mid(mot, InStr(mot, ";", CompareMethod.Binary) + 1, mot.Length)
                        lien = mot
                        page_dans_le_livre = Mid(mot, 1, InStr(mot, "#", CompareMethod.Binary) - 1)
                        TitreVolumeECFDepuisNomFichier_Threading(page_dans_le_livre, serie, titrevolume)
                        EmplacementDuFichier(CStr(413), fichier)
                        ' The link target is the base directory plus serie and lien, and the same
                        ' directory and serie are used by TitreVolumeECFDepuisNomFichier_Threading
                        ' to read the title.
                        fichier = fichier + serie + "\" + lien
                        finale = finale + "<br><a href = '#*ECF_" + fichier + "'><img src='" + retour + "' border='0' /> " + titrevolume + "</a>"
                    Else
                        ' Lines containing "?s" point to an online library page instead: serie is
                        ' the text after the first ';' up to the first '.', in upper case.
                        serie = Mid(mot, (InStr(mot, ";", CompareMethod.Binary) + 1), mot.Length)
                        serie = Mid(serie, 1, (InStr(serie, ".", CompareMethod.Binary) - 1)).ToUpper
                        mot = Mid(mot, InStr(mot, ";", CompareMethod.Binary) + 1, mot.Length)
                        lien = "#*HTTP_http://www.ccel.org/ccel/schaff/" + mot
                        ' Titles are set only for ANF04, ANF05 and ANF06, so any other series
                        ' keeps the title from the previous line.
                        If serie = "ANF04" Then titrevolume = "The Fathers of the Third Century (Tertullian Part IV; Minucius Felix; Commodian; Origen)"
                        If serie = "ANF05" Then titrevolume = "The Fathers of the Third Century (Hippolytus; Cyprian; Caius; Novatian)"
                        If serie = "ANF06" Then titrevolume = "The Fathers of the Third Century (Gregory Thaumaturgus; Dinoysius the Great; Julius Africanus; Anatolius and Minor Writers; Methodius; Arnobius)"
                        finale = finale + "<br><a href = '" + lien + "'><img src='" + retour + "' border='0' /> " + titrevolume + "*</a>"
                    End If
                Next
            Catch ex As Exception
            End Try
        Else
            RESULTAT = ""
        End If

        ' Mid from position 5 removes the "<br>" that begins finale, and the count of matching
        ' lines is placed in front.
        If Not (finale = "") Then COMMENTAIRES_SUR_PLACE = "<font face = 'Gentium' size = '3'><b>" + (compteur.ToString) + "</b> résultats." + "<br>" + Mid(finale, 5, finale.Length)

        Dim COMMENTAIRES_SUR_PLACE_IND As String = "" 'CELUI QUI SERT A PLACER L'INDICATEUR DU DEBUT

        Try

            Dim ECF_insert As String = COMMENTAIRES_SUR_PLACE 'ECF
            Dim titre_de_la_rubrique As String = ""

            EmplacementDuFichier(CStr(412), COMMENTAIRES_SUR_PLACE_IND)
            titre_de_la_rubrique = "<a name = 'ECF'><a href = '#menu'><img alt = 'Citations Bibliques des Pères de l''Eglise' src='" + COMMENTAIRES_SUR_PLACE_IND + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Citations Bibliques des Pères de l'Eglise</font><font face = 'Gentium' size = '3'></b> "

            ' RESULTAT is empty only when no line matched, and then the fragment says "Aucune
            ' entrée.".
            If RESULTAT = "" Then ECF_insert = "<br>Aucune entrée."

            ECF_insert = titre_de_la_rubrique + "<br><font face= 'Gentium' size = '2'>" + ECF_insert + "</b><font face ='Gentium' size = '3' color = 'black'>"

            Dim emplacement_html As String = ""
            EmplacementDuFichier(CStr(411), emplacement_html)
            EnregistreCeDocument(ECF_insert, emplacement_html)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Gets a volume title for the link. When the page file exists, the title is the text between
    ''' the first "&lt;TITLE&gt;" tag and the next '&lt;'. Otherwise the title comes from the series
    ''' code, with a general fallback for unknown codes.
    ''' </summary>
    Private Sub TitreVolumeECFDepuisNomFichier_Threading(ByVal fichier As String, ByVal serie As String, ByRef titrevolume As String)

        Dim fichier1 As String = ""
        Dim fichierregard As System.IO.StreamReader 'CELUI EN LECTURE
        Dim unseullivre As String

        EmplacementDuFichier(CStr(413), fichier1)
        fichier1 = fichier1 + serie + "\" + fichier
        'Regard dans le fichier

        If File.Exists(fichier1) Then

            fichierregard = New System.IO.StreamReader(fichier1)
            unseullivre = ""
            unseullivre = fichierregard.ReadToEnd
            fichierregard.Close()

            Try

                ' The first Mid starts at "<TITLE>", and the next starts after its '>', so the
                ' title runs up to the next '<'; "<TITLE>Vol. I</TITLE>" gives "Vol. I".
                unseullivre = Mid(unseullivre, InStr(unseullivre, "<TITLE>", CompareMethod.Binary), unseullivre.Length)
                unseullivre = Mid(unseullivre, (InStr(unseullivre, ">", CompareMethod.Binary) + 1), unseullivre.Length)
                titrevolume = Mid(unseullivre, 1, InStr(unseullivre, "<", CompareMethod.Binary) - 1)

            Catch ex As Exception

            End Try

        Else

            ' titrevolume is ByRef and the caller reuses one variable across lines, so it is
            ' cleared here before the fallback sets it.
            titrevolume = ""
            If titrevolume = "" Then

                ' Codes "001" to "009" name the nine Ante-Nicene volumes, and any other code gets
                ' the general title.
                Select Case serie

                    Case "001"
                        titrevolume = "The Ante-Nicene Fathers, I : The Apostolic Fathers, Justin Martyr, Irenaeaus "
                    Case "002"
                        titrevolume = "The Ante-Nicene Fathers, II : Fathers of the Second Century: Hermas, Tatian, Athenagoras, Theophilus, and Clement of Alexandria "
                    Case "003"
                        titrevolume = "The Ante-Nicene Fathers, III : Latin Christianity: Its Founder, Tertullian; I. Apologetic; II. Anti-Marcion; III. Ethical "
                    Case "004"
                        titrevolume = "The Ante-Nicene Fathers, IV : Fathers of the Third Century: Tertullian, Part Fourth; Minucius Felix; Commodian; Origen, Parts First and Second. "
                    Case "005"
                        titrevolume = "The Ante-Nicene Fathers, V : Fathers of the Third Century: Hippolytus, Cyprian, Caius, Novatian "
                    Case "006"
                        titrevolume = "The Ante-Nicene Fathers, VI : Fathers of the Third Century: Gregory Thaumaturgus, Dionysius the Great, Julius Africanus, Anatolius and Minor Writers, Methodius, Arnobius "
                    Case "007"
                        titrevolume = "The Ante-Nicene Fathers, VII : Fathers of the Third and Fourth Centuries: Lactantius, Venantius, Asterius, Victorinus, Dionysius, Apostolic Teaching and Constitutions, Homily, and Liturgies."
                    Case "008"
                        titrevolume = "The Ante-Nicene Fathers, VIII : Fathers of the Third and Fourth Centuries: The Twelve Patriarchs, Excerpts and Epistles, The Clementina, Apocrypha, Decretals, Memoirs of Edessa and Syriac Documents, Remains of the First Ages "
                    Case "009"
                        titrevolume = "The Ante-Nicene Fathers, IX : Recently Discovered Additions to Early Christian Literature; Commentaries of Origen: The Gospel of Peter, The Diatessaron of Tatian, The Apocalypse of Peter, The Visio Pauli, The Apocalypses of the Virgin and Sedrach, The Testament of Abraham, The Acts of Xanthippe and Polyxena, The Narrative of Zosimus, The Apology of Aristides, The Epistles of Clement (Complete Text), Origen's Commentary on John, Books I-X, Origen's Commentary on Mathew, Books I, II, and X-XIV"
                    Case Else
                        titrevolume = "The Early Church Fathers"
                End Select

            End If

        End If

    End Sub

End Class
