' Builds HTML fragments for a reference panel from plain-text source files whose paths come from
' fctNavigationGenerale.EmplacementDuFichier, and saves each fragment with EnregistreCeDocument to
' another located path. The commentary methods scan for an "@"-prefixed key line, gather the lines
' under it until the next "@" line, add font markup and prepend a heading with an icon. The two
' gallery methods read a list file one entry per line, fill a cell template (location 193) by
' replacing "lien_image" and "titre_image", and put a page template (location 192) in front.
' TitreVolumeECFDepuisNomFichier instead reads a volume title from an HTML file's TITLE tag, with
' a fixed title per three-digit series code when the file is absent. When nothing is found, most
' fragments say "Aucune entrée."; the atlas saves an empty document instead.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns its result through the ByRef titrevolume, so if the file exists but has no readable
    ''' title, the caller's incoming value is left unchanged.
    ''' </summary>
    Private Sub TitreVolumeECFDepuisNomFichier(ByVal fichier As String, ByVal serie As String, ByRef titrevolume As String)
        ' Cette sub retourne le titre du volume des ANF à partir du nom du fichier : paramètres "cetans.htm" , 
        ' "001_24_Antenicene.Fathers.zip.htm"
        ' Example 1 : fichier : "cetans.htm"
        ' Example 2 : titre_volume = "The Ante-Nicene Fathers, I : The Apostolic Fathers, Justin Martyr, Irenaeaus" 

        Dim chemin As String = ""

        fctNavigationGenerale.EmplacementDuFichier(413, chemin)
        ' serie is appended directly to the located folder, so that folder must already end with a
        ' backslash for serie to become a subfolder.
        chemin = chemin & serie & "\" & fichier

        Dim sr As System.IO.StreamReader
        Dim texte As String = ""

        If System.IO.File.Exists(chemin) = True Then

            sr = New System.IO.StreamReader(chemin)

            texte = sr.ReadToEnd
            sr.Close()

            Try

                ' Trace: "<HEAD><TITLE>Vol I</TITLE>" is cut to start at "<TITLE>", then to the
                ' text after its ">", then up to the next "<", giving "Vol I". Without "<TITLE>",
                ' InStr gives 0, Mid raises, and the empty Catch keeps titrevolume as it came in.
                texte = Mid(texte, InStr(texte, "<TITLE>"), texte.Length)

                texte = Mid(texte, InStr(texte, ">") + 1, texte.Length)
                titrevolume = Mid(texte, 1, InStr(texte, "<") - 1)

            Catch ex As Exception

            End Try

        Else

            ' A title is chosen by series code whenever the file is missing, so a title from an
            ' earlier entry does not carry over. An unknown code gives the generic title.
            titrevolume = ""
            If titrevolume = "" Then

                Select Case serie
                    Case "001"
                        titrevolume = "The Ante-Nicene Fathers, I : The Apostolic Fathers, Justin Martyr, Irenaeaus "
                        Exit Sub
                    Case "002"
                        titrevolume = "The Ante-Nicene Fathers, II : Fathers of the Second Century: Hermas, Tatian, Athenagoras, Theophilus, and Clement of Alexandria "
                        Exit Sub
                    Case "003"
                        titrevolume = "The Ante-Nicene Fathers, III : Latin Christianity: Its Founder, Tertullian; I. Apologetic; II. Anti-Marcion; III. Ethical "
                        Exit Sub
                    Case "004"
                        titrevolume = "The Ante-Nicene Fathers, IV : Fathers of the Third Century: Tertullian, Part Fourth; Minucius Felix; Commodian; Origen, Parts First and Second. "
                        Exit Sub
                    Case "005"
                        titrevolume = "The Ante-Nicene Fathers, V : Fathers of the Third Century: Hippolytus, Cyprian, Caius, Novatian "
                        Exit Sub
                    Case "006"
                        titrevolume = "The Ante-Nicene Fathers, VI : Fathers of the Third Century: Gregory Thaumaturgus, Dionysius the Great, Julius Africanus, Anatolius and Minor Writers, Methodius, Arnobius "
                        Exit Sub
                    Case "007"

                        titrevolume = "The Ante-Nicene Fathers, VII : Fathers of the Third and Fourth Centuries: Lactantius, Venantius, Asterius, Victorinus, Dionysius, Apostolic Teaching and Constitutions, Homily, and Liturgies."
                        Exit Sub
                    Case "008"

                        titrevolume = "The Ante-Nicene Fathers, VIII : Fathers of the Third and Fourth Centuries: The Twelve Patriarchs, Excerpts and Epistles, The Clementina, Apocrypha, Decretals, Memoirs of Edessa and Syriac Documents, Remains of the First Ages "
                        Exit Sub
                    Case "009"
                        titrevolume = "The Ante-Nicene Fathers, IX : Recently Discovered Additions to Early Christian Literature; Commentaries of Origen: The Gospel of Peter, The Diatessaron of Tatian, The Apocalypse of Peter, The Visio Pauli, The Apocalypses of the Virgin and Sedrach, The Testament of Abraham, The Acts of Xanthippe and Polyxena, The Narrative of Zosimus, The Apology of Aristides, The Epistles of Clement (Complete Text), Origen's Commentary on John, Books I-X, Origen's Commentary on Mathew, Books I, II, and X-XIV"
                        Exit Sub

                    Case Else
                        titrevolume = "The Early Church Fathers"

                End Select
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads the commentary file at location 415 line by line, looking for the line that equals the
    ''' key built below. Only the first matching entry is used, because the inner GoTo loop leaves
    ''' the outer loop. The formatted result goes to location 416.
    ''' </summary>
    Private Sub Ajouter_BENGEL(ByVal passage As String)
        ' Ajouter un Référence à la liste des entrées dans l'Atlas

        Dim chemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier(415, chemin)

        Dim sr As System.IO.StreamReader

        sr = New System.IO.StreamReader(chemin)

        Dim texte As String = ""
        Dim mot2 As String = ""

        Dim liv As String = Mid(passage, 1, 3)

        ' These two calls leave in liv the book name that the key is built from; mot2 only carries
        ' the intermediate value.
        fctNavigationGenerale.DecodeAbrev(mot2, liv)
        fctNavigationGenerale.LivresFRtoEN(mot2, liv)

        ' The key is "@" plus the English book plus passage from its fourth character on, so passage must
        ' start with a three-letter book abbreviation.
        Dim livre As String = "@" & liv & Mid(passage, 4, passage.Length)

        Dim ok As String = ""
        Dim chaine As String = ""

        Try
            Do While sr.Peek <> -1

                texte = sr.ReadLine

                texte = Trim(texte)

                If texte = livre Then
' Inner loop: reading stops at end of file (Nothing) or at the next line containing "@", which
' starts another entry. Blank lines are skipped.
L0:                 texte = sr.ReadLine
                    If texte Is Nothing Then GoTo L1
                    texte = Trim(texte)
                    If InStr(texte, "@") Then GoTo L1

                    If texte <> "" Then
                        ' Drops everything up to the first ".", e.g. "1. Beati (pauperes) spiritu"
                        ' becomes "Beati (pauperes) spiritu". Without a "." InStr gives 0, so the
                        ' whole line is kept. Text up to the first ")" ends up green.
                        texte = Mid(texte, InStr(texte, ".") + 1, texte.Length)
                        texte = Trim(texte)
                        chaine = chaine & vbCrLf & "<font color = 'green'>" & Replace(texte, ")", ")<font color = 'black'>")
                    End If
                    GoTo L0

                End If

            Loop
        Catch ex As Exception
            ' The message is logged twice, then the stack trace. After an error, control still
            ' reaches L1 and whatever was collected is formatted and saved.
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
L1:
        sr.Close()


        If chaine <> "" Then

            ok = "x"

            Try
                ' Every collected line was prefixed with vbCrLf, so each one, the first included,
                ' gains a "<br>". Trim removes only spaces, so the leading line break survives.
                chaine = Replace(chaine, vbCrLf, vbCrLf & "<br>")
                chaine = Replace(chaine, "(", "(<font color = 'blue'>")
                chaine = Replace(chaine, ")", "<font color = 'black'>)")
                chaine = Trim(chaine)
                ' Underscores become spaces only after the markup is inserted. None of the
                ' inserted tags contain "_", so only the commentary text is affected.
                chaine = Replace(chaine, "_", " ")

            Catch ex As Exception

            End Try
        Else
            ok = ""
        End If

        Dim image As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(417, image)

            Dim contenu As String = "<a name = 'GNO'><a href = '#menu'><img alt = 'Johann Bengel, Gnomon Novi Testamenti' src='" & image & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Johann Bengel, Gnomon Novi Testamenti</font><font face = 'Gentium' size = '3'></b> "

            ' ok stays "" only when no line was collected, which makes this the placeholder text
            ' instead of the list.
            If ok = "" Then chaine = "<br>Aucune entrée."

            chaine = contenu & "<br><font face= 'Gentium' size = '3'>" & chaine & "</b><font color = 'black'>"
            Dim chemin2 As String = ""

            Try


                ' Scripturize runs on the complete HTML, heading included. If it fails, the
                ' unprocessed text is still saved.
                Scripturize(chaine)

            Catch ex As Exception

            End Try

            fctNavigationGenerale.EmplacementDuFichier(416, chemin2)
            ' Any exception in the outer Try skips this save, so the previous document at location
            ' 416 stays in place.
            fctNavigationGenerale.EnregistreCeDocument(chaine, chemin2)


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each line of the list at location 426 names one entry. An entry appears as a table cell only
    ''' if a matching .jpg exists in the image folder at location 128. The result is saved to
    ''' location 191.
    ''' </summary>
    Public Sub Ajouter_AtlasExegese()


        ' Ajouter un Référence à la liste des entrées dans l'Atlas

        Dim chemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier(426, chemin)

        Dim sr As System.IO.StreamReader

        sr = New System.IO.StreamReader(chemin)

        Dim texte As String = ""
        Dim arrPers As String = ""
        Dim titre As String = ""
        Dim pers As String = ""
        Dim contenu As String = ""
        Dim entree As String = ""
        Dim image As String = ""
        Dim chemin3 As String = ""
        Dim chemin4 As String = ""
        Dim contenuModele As String = ""

        fctNavigationGenerale.EmplacementDuFichier(192, chemin3)
        fctNavigationGenerale.EmplacementDuFichier(193, chemin4)

        Dim sr2 As New System.IO.StreamReader(chemin3)
        contenuModele = sr2.ReadToEnd
        sr2.Close()

        Try
            Do While sr.Peek <> -1

                texte = sr.ReadLine
                titre = texte
                texte.ToLower()

                ' An exact "Aucune entrée" line ends the scan at once, so any lines after it are
                ' ignored.
                If texte = "Aucune entrée" Then GoTo L0
                Dim sr4 As New System.IO.StreamReader(chemin4)

                contenu = sr4.ReadToEnd
                sr4.Close()

                texte = texte


                ' Ajout à la liste de noms 
                titre = texte
                ' arrPers gets a "|"-prefixed name for every line read, before the image check. It
                ' only serves the emptiness test further down.
                arrPers = arrPers & "|" & Trim(texte)

                titre = Mid(titre, 1, 1).ToUpper & Mid(titre, 2, titre.Length).ToLower

                ' image trouve
                fctNavigationGenerale.EmplacementDuFichier(128, image)

                ' The image name is the part before the first underscore, e.g. "Jerusalem_2" looks
                ' for "Jerusalem.jpg" in the image folder.
                If InStr(texte, "_") Then
                    texte = Mid(texte, 1, InStr(texte, "_") - 1)

                End If

                image = image & "\" & texte & ".jpg"

                If System.IO.File.Exists(image) = False Then

                    If InStr(image, "_") Then
                        image = Mid(image, 1, InStr(image, "_") - 1)

                    End If
                End If

                ' ALTERNATIVE QUAND NOM DE PERSONNAGE CONTIENT UN NUMÉRO 
                image = Replace(image, " 1.", ".")
                image = Replace(image, " 2.", ".")
                image = Replace(image, " 3.", ".")
                image = Replace(image, " 4.", ".")
                ' A trailing space plus digit 1–4 is removed from the title, matching the image
                ' renaming just above: "Jean 2" with "...\Jean 2.jpg" becomes title "Jean" and
                ' image "...\Jean.jpg". Other digits are left as they are.
                If texte.EndsWith(" 1") Then texte = texte.Substring(0, texte.Length - 2)
                If texte.EndsWith(" 2") Then texte = texte.Substring(0, texte.Length - 2)
                If texte.EndsWith(" 3") Then texte = texte.Substring(0, texte.Length - 2)
                If texte.EndsWith(" 4") Then texte = texte.Substring(0, texte.Length - 2)

                ' contenu du fichier
                pers = Replace(Replace(contenu, "lien_image", image), "titre_image", texte)

                ' pour toutes images
                If System.IO.File.Exists(image) Then

                    ' An entry whose image file does not exist adds nothing, so the table lists
                    ' only entries with pictures.
                    pers = "<td width=''>" & pers & "</td>"
                    entree = entree & " " & pers
                End If

            Loop
        Catch ex As Exception

        End Try

L0:
        sr.Close()

        ' With no cells, an empty string is saved to location 191 and the method returns, so
        ' neither template nor heading is written in that case.
        If entree = "" Then
            fctNavigationGenerale.EmplacementDuFichier(191, chemin)
            fctNavigationGenerale.EnregistreCeDocument(entree, chemin)
            Exit Sub


        Else
            entree = "<table width='' border='0'>" & entree & " </tr></table>"

        End If

        Dim chemin2 As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(190, chemin2)

            Dim contenu2 As String = "<a name = 'Atlas'><a href = '#menu'><img alt = 'Atlas' src='" & chemin2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Atlas géographique</font><font face = 'Gentium' size = '3'></b> "

            If arrPers = "" Then entree = "<br>Aucune entrée."
            ' The page template from location 192 comes first, then the heading with the icon at
            ' location 190, then the table. It goes to the same location 191 used for the empty
            ' case.
            entree = contenuModele & contenu2 & entree

            Dim chemin5 As String = ""
            fctNavigationGenerale.EmplacementDuFichier(191, chemin5)
            fctNavigationGenerale.EnregistreCeDocument(entree, chemin5)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Takes book, chapter and verse from frmMain and passes them to AfficherPersonnagesBibliques
    ''' before the list at location 429 is opened. It then builds a gallery like
    ''' Ajouter_AtlasExegese and saves it to location 427.
    ''' </summary>
    Public Sub Ajouter_PersonnagesExegese()

        Dim chemin As String = ""
        Dim livre As String = My.Forms.frmMain.cboLivres.Text
        Dim chapitre As String = My.Forms.frmMain.txtChapitre.Text
        Dim verset As String = My.Forms.frmMain.txtVerset.Text
        Dim resultats() As String = Nothing

        Dim points As String = ""
        Dim gras As Boolean = True


        ' Personnages
        fctPersonnages.AfficherPersonnagesBibliques(livre, chapitre, verset, resultats, points, gras)

        ' Atlas
        fctNavigationGenerale.EmplacementDuFichier(429, chemin)

        Dim sr As System.IO.StreamReader

        sr = New System.IO.StreamReader(chemin)

        Dim texte As String = ""
        Dim arrPers As String = ""
        Dim titre As String = ""
        Dim pers As String = ""
        Dim contenu As String = ""
        Dim entree As String = ""
        Dim image As String = ""
        Dim chemin3 As String = ""
        Dim chemin4 As String = ""
        Dim contenuModele As String = ""

        fctNavigationGenerale.EmplacementDuFichier(192, chemin3)
        fctNavigationGenerale.EmplacementDuFichier(193, chemin4)

        Dim sr2 As New System.IO.StreamReader(chemin3)
        contenuModele = sr2.ReadToEnd
        sr2.Close()

        Dim titrepersonnage As String = ""

        Try
            Do While sr.Peek <> -1

                texte = sr.ReadLine
                titre = texte
                texte.ToLower()

                If texte = "Aucune entrée" Then GoTo L0

                Dim sr4 As New System.IO.StreamReader(chemin4)

                contenu = sr4.ReadToEnd
                sr4.Close()

                texte = texte

                ' Each line has the form "title;image path", e.g. "Abraham;C:\img\abraham.jpg"
                ' gives the title "Abraham" and that path. A line without ";" makes Mid raise; the
                ' empty Catch ends the scan, and the entries gathered so far are still saved.
                titrepersonnage = Mid(texte, 1, InStr(texte, ";") - 1)
                texte = Mid(texte, InStr(texte, ";") + 1, texte.Length)
                titre = texte

                ' pour toutes images
                If System.IO.File.Exists(texte) Then

                    ' Ajout à la liste de noms 
                    arrPers = arrPers & "|" & Trim(texte)

                    titre = Mid(titre, 1, 1).ToUpper & Mid(titre, 2, titre.Length).ToLower

                    ' image trouve
                    image = texte

                    ' pers à jour
                    pers = Replace(contenu, "lien_image", image)
                    ' The cell shows the part before ";" as its caption and uses the path after it
                    ' as the image source.
                    pers = Replace(pers, "titre_image", titrepersonnage)

                    pers = "<td width=''>" & pers & "</td>"

                    If System.IO.File.Exists(texte) Then entree = entree & " " & pers
                End If

            Loop
        Catch ex As Exception

        End Try
L0:
        sr.Close()

        ' The table wrapper is always added here. arrPers grows only together with entree, so an
        ' empty gallery is detected through arrPers and replaced by the placeholder below.
        entree = "<table width='' border='0'>" & entree & " </tr></table>"

        Dim chemin2 As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(428, chemin2)

            Dim contenu2 As String = "<a name = 'Personnages'><a href = '#menu'><img alt = 'Personnages' src='" & chemin2 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Personnages</font><font face = 'Gentium' size = '3'></b> "

            If arrPers = "" Then entree = "<br>Aucune entrée."
            entree = contenuModele & contenu2 & entree

            Dim chemin5 As String = ""
            fctNavigationGenerale.EmplacementDuFichier(427, chemin5)
            fctNavigationGenerale.EnregistreCeDocument(entree, chemin5)

        Catch ex As Exception

        End Try


    End Sub

    Public Sub Ajouter_TSKe(ByVal mot As String)
        ' mot est le nom du livre, le # du chapitre, le # du verset. Ajouter le livre et le chapitre, pas le verset pour contextualisation

        Dim chemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier(431, chemin)

        Dim sr As System.IO.StreamReader

        sr = New System.IO.StreamReader(chemin)

        Dim texte As String = ""
        Dim mot2 As String = ""
        Dim liv As String = ""

        ' The book is everything before the last space, found by reversing: "Genèse 1:3" reversed
        ' is "3:1 esèneG"; the text after its first space, reversed back, is "Genèse". Removing
        ' that from mot leaves mot3 = "1:3".
        mot2 = StrReverse(mot)
        mot2 = Mid(mot2, InStr(mot2, " ") + 1, mot2.Length)
        mot2 = Trim(mot2)
        mot2 = StrReverse(mot2)

        Dim mot3 As String = Replace(mot, mot2, "")
        mot3 = Trim(mot3)

        fctNavigationGenerale.LivresFRtoEN(mot2, liv)
        Dim livre As String = "@" & liv & " " & mot3

        livre = Trim(livre)

        ' recherche suivante : continue avec le traitement en dessous
        mot = StrReverse(mot)
        ' Chapter extraction: "Genèse 12:3" reversed is "3:21 esèneG"; after the first ":" it is
        ' "21 esèneG"; up to the space it is "21"; reversed, "12".
        mot = Mid(mot, InStr(mot, ":") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, " ") - 1)
        mot = StrReverse(mot)

        Dim ajoutpourmenu As String = "@@" & liv & " " & mot

        Dim chaine2 As String = ""
        Dim ok As String = ""
        Dim chaine As String = ""

        Dim elem As String = ""
        Dim record As String = ""

        ' pour menu et info
        Try
            Do While sr.Peek <> -1

                texte = sr.ReadLine
                texte = Trim(texte)


                If texte = ajoutpourmenu Then

                    ' The line right after the chapter key is read and discarded. Collection
                    ' starts with the following line.
                    texte = sr.ReadLine
L4:                 texte = sr.ReadLine
                    If texte Is Nothing Then GoTo L0
                    texte = Trim(texte)
                    ' The "@" line that ends the chapter block is passed on to the verse-key test
                    ' at L2, so a verse entry placed directly after its chapter block is still
                    ' found.
                    If InStr(texte, "@") Then GoTo L2

                    If texte <> "" Then
                        MiseEnForme_TSKe(texte)
                        chaine2 = chaine2 & vbCrLf & texte

                    End If
                    GoTo L4

                End If

' Only the first livre.Length characters are compared with the key.
L2:             If Microsoft.VisualBasic.Left(texte, livre.Length) = livre Then

L1:                 texte = sr.ReadLine
                    If texte Is Nothing Then GoTo L0

                    ' In the verse block, any line containing "@" ends the whole search, not just
                    ' the block.
                    If InStr(texte, "@") Then GoTo L0

                    texte = Trim(texte)

                    If texte = "" Then GoTo L1

                    ' Mise en forme

                    If InStr(texte, ":") Then

                        ' For "a:b", elem holds "a:" in bold blue. record is normally the text
                        ' after the colon, but it is the full line when the label contains "_".
                        elem = "<b><font color = 'blue'>" & Mid(texte, 1, InStr(texte, ":")) & "</b><font color = 'black'>"

                        If InStr(elem, "_") = False Then
                            record = Mid(texte, InStr(texte, ":") + 1, texte.Length)
                        Else
                            record = texte
                        End If
                    Else
                        elem = ""
                        record = texte
                    End If

                    If InStr(elem, "_") Then
                        If InStr(elem, ":<") = False Then MiseEnForme_TSKe(elem)
                    Else
                        elem = elem
                    End If

                    MiseEnForme_TSKe(record)

                    ' Lines whose label contains "LSG_'", or whose text before the colon ends with
                    ' "_", are left out of the result.
                    If InStr(elem, "LSG_'") = False And InStr(elem, "_:<") = False Then

                        chaine = chaine & vbCrLf & elem & record

                    End If

                    GoTo L1

                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
L0:
        sr.Close()

        If chaine <> "" Then

            ok = "x"
            ' The chapter context is wrapped in grey italics only when the verse block produced
            ' text. Otherwise it is still emitted below, unwrapped, before the placeholder.
            chaine2 = "<font color = 'grey'><i>" & chaine2 & "</i><font color = 'black'>"

            Try

                ' "{…}" becomes green bold text, and black colour resumes after each "]".
                chaine = Replace(chaine, "{", "<font color = 'green'><b>")
                chaine = Replace(chaine, "}", "<font color = 'black'></b>")
                chaine = Replace(chaine, "]", "]<font color = 'black'>")

                If InStr(chaine, "@") Then
                    ' Cutting at the first "@" minus 3 drops the "@" and the vbCrLf just before
                    ' it. If "@" sits at position 1 or 2, Mid gets a negative length and raises,
                    ' and the empty Catch leaves chaine without the "<br>" and colour steps that
                    ' follow.
                    chaine = Mid(chaine, 1, InStr(chaine, "@") - 3)

                End If

                chaine = Replace(chaine, vbCrLf, vbCrLf & "<br>")
                chaine = Replace(chaine, "(", "(<font color = 'blue'>")
                chaine = Replace(chaine, ")", "<font color = 'black'>)")
                chaine = Trim(chaine)

            Catch ex As Exception

            End Try
        Else
            ok = ""
        End If

        Dim chemin3 As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(432, chemin3)

            Dim contenu As String = "<a name = 'TSK'><a href = '#menu'><img alt = 'Treasury of Scriptural Knowledge, enhanced' src='" & chemin3 & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Treasury of Scriptural Knowledge, enhanced</font><font face = 'Gentium' size = '3'></b> "

            If ok = "" Then chaine = "<br>Aucune entrée."

            chaine = contenu & "<br><font face= 'Gentium' size = '3'>" & chaine2 & chaine & "</b><font color = 'black'>"

            Dim chemin2 As String = ""

            fctNavigationGenerale.EmplacementDuFichier(433, chemin2)
            ' Heading icon from location 432, then the chapter context, then the verse text or the
            ' placeholder, saved to location 433.
            fctNavigationGenerale.EnregistreCeDocument(chaine, chemin2)

        Catch ex As Exception

        End Try

    End Sub

End Class
