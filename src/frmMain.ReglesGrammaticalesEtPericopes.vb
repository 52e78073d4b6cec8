' Builds verse annotations and a category listing from plain-text reference files whose paths come
' from EmplacementDuFichier. Most lookup methods read a whole file and search it for a ";Book
' chapter:verse;" marker. They write a fixed French note into their ByRef argument only on a
' match, so the argument keeps whatever the caller passed when there is no match.
' DeterminerPericope combines the pericope index with the verse index to find the heading of the
' section that holds a verse, and CeVersetEstIlApresCeluiLa uses the same verse index to test
' whether two references are adjacent. Ajouter_BibliParCategorie turns a category's library
' entries into HTML links and saves them, and the pericope suggestion routines fill frmPericopes'
' list and the concordance box's autocomplete as the user types.
Imports System.IO
Imports Outils

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the library entries filed under a category as HTML links, accumulated in plan (each
    ''' link prefixed by ferme.jpg) and in resume, then saves plan to the path given by slot 499.
    ''' Entries are lines of the form "title;cote", read from the slot 496 file.
    ''' </summary>
    Public Sub Ajouter_BibliParCategorie(ByVal categorie As String)
        Dim s1 As String = ""
        EmplacementDuFichier(169, s1)

        Dim lecteur As New System.IO.StreamReader(s1)
        lecteur.Close()
        Dim ligne As String = ""

        categorie.ToLower()

        Dim retour As String = ""
        Dim cote As String = ""
        Dim descriptif As String = ""
        Dim bibliunit As String = ""
        Dim usg As String = ""
        Dim plan As String = ""
        Dim sousplan As String = ""
        Dim [resume] As String = ""

        Dim sPath As String = ""
        EmplacementDuFichier(496, sPath)

        Dim background As String = ""
        ' When this preference equals "#BND#", entries whose work cannot be found locally are left
        ' out of the listing.
        LectureDesPreferences(25, background) ' warning, background défini sur la page des préférences = transparent forcément.

        Dim cate As String = ""
        cate = categorie

        Dim LecteurRetour As New System.IO.StreamReader(sPath)
        Try
            While LecteurRetour.Peek() <> -1
                ligne = LecteurRetour.ReadLine()

                ' The match is case-sensitive and uses Contains. Once a line matches, the inner
                ' loop treats every remaining line of the file as an entry and stops only at end
                ' of file, so the outer loop ends with it.
                If ligne.Contains(cate) Then

                    While True
                        'cote de rangement
                        ligne = LecteurRetour.ReadLine()

                        ' ReadLine returns Nothing at end of stream, and this is the only exit of
                        ' the inner loop.
                        If ligne Is Nothing Then Exit While

                        If ligne <> "" Then

                            ' Splits at the first semicolon, e.g. "Genèse;ABC" gives retour
                            ' "Genèse" and cote "ABC". A line without a semicolon makes the length
                            ' -1 here, which raises, and the Catch then ends the scan with
                            ' whatever was gathered so far.
                            cote = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                            retour = Mid(ligne, 1, InStr(ligne, ";") - 1)

                            ' 20100914

                            frmWeb.EmplacementBibliotheque("\" & cote, bibliunit)

                            ' A location returned with a leading backslash is relative, so it is
                            ' anchored to the application's directory before File.Exists is
                            ' checked.
                            If Mid(bibliunit, 1, 1) = "\" Then bibliunit = My.Application.Info.DirectoryPath & bibliunit

                            ' This branch handles entries not found on disk that are not web
                            ' locations. A cote that is itself a web address (not an .htm page)
                            ' becomes a #*HTTP_ link. Anything else is looked up again without the
                            ' leading backslash.
                            If Not File.Exists(bibliunit) And InStr(bibliunit, "http") = 0 Then
                                If InStr(cote, "http") <> 0 And InStr(cote, ".htm") = 0 Then
                                    descriptif = "<a title = '" & retour & "' href = '#*HTTP_" & cote & "'>" & Trim(retour) & "</a>"

                                    [resume] &= " " & descriptif
                                    plan &= " <img src='ferme.jpg' border='0' /> " & descriptif
                                Else
                                    Dim sResult As String = ""
                                    sResult = ""
                                    EmplacementDuFichier(172, sResult)

                                    frmWeb.EmplacementBibliotheque(cote, bibliunit)

                                    ' Still missing: the entry gets the slot 172 icon and a "not
                                    ' owned" tooltip linking to #*BIBLI_, unless background is
                                    ' "#BND#". In that case it is skipped, so it adds nothing to
                                    ' plan and leaves descriptif unchanged.
                                    If Not File.Exists(bibliunit) Then

                                        ' 20151231
                                        If background <> "#BND#" Then

                                            descriptif = "<img src='" & sResult & "' width='16' height='16' /> <a title = 'Vous ne possédez pas cet ouvrage : " & vbCrLf & "" & cote & "' href = '#*BIBLI_" & cote & "'>" & Trim(retour) & "</a>"

                                            [resume] &= " " & descriptif
                                            plan &= " <img src='ferme.jpg' border='0' /> " & descriptif


                                        End If

                                    Else
                                        ' The second lookup found a local file, so the link points
                                        ' at that resolved path.
                                        descriptif = "<a title = '" & retour & "' href = '#*HTTP_" & bibliunit & "'>" & Trim(retour) & "</a>"
                                        [resume] &= " " & descriptif
                                        plan &= " <img src='ferme.jpg' border='0' /> " & descriptif
                                    End If
                                End If
                            Else
                                ' The first lookup gave an existing file or a web address, so the
                                ' link uses the cote with the #*BIBLI_ prefix.
                                descriptif = "<a title = '" & retour & "' href = '#*BIBLI_" & cote & "'>" & Trim(retour) & "</a>"
                                [resume] &= " " & descriptif
                                plan &= " <img src='ferme.jpg' border='0' /> " & descriptif
                            End If

                        End If

                    End While

                End If

            End While

        Catch ex As Exception

        End Try

        LecteurRetour.Close()

        ' descriptif is set only when an entry is emitted, so an empty value means no link was
        ' produced and plan gets the "Aucun résultat." marker instead.
        If descriptif = "" Then
            plan &= "Aucun résultat."
        End If
        ' sauvegarde du fichier.
        Dim sSystem32 As String = ""
        Try

            EmplacementDuFichier(170, sSystem32)

            Dim sSystem44 As String = ""

            EmplacementDuFichier(499, sSystem44) ' 20140123
            ' plan, not resume, is what gets saved. Any failure while saving is discarded by the
            ' empty Catch.
            EnregistreCeDocument(plan, sSystem44)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sets tq when the slot 501 file contains the marker, e.g. livre "Gen", chapitre "3", verset
    ''' "4" gives ";Gen 3:4;". The enclosing semicolons keep "Gen 3:4" from matching "Gen 3:40" or
    ''' "Gen 13:4". The book abbreviation is used as given, without DecodeAbrev.
    ''' </summary>
    Public Sub TiquneSopherim(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef tq As String)
        Dim fichiertiqun As String = ""
        EmplacementDuFichier(501, fichiertiqun)

        Dim versetmatcher As String = ";" & livre & " " & chapitre & ":" & verset & ";"

        Dim chaine As String = ""
        Dim lecteur As IO.StreamReader

        lecteur = New IO.StreamReader(fichiertiqun)
        chaine = lecteur.ReadToEnd()
        lecteur.Close()

        If chaine.Contains(versetmatcher) Then
            tq = "134 tiqune Sopherim : יהוה > אדני"
        End If

    End Sub

    ''' <summary>
    ''' Same lookup as TiquneSopherim against the slot 502 file, with a different note.
    ''' </summary>
    Public Sub TiquneSopherimElohim(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef tqe As String)
        Dim fichiertiqune As String = ""
        EmplacementDuFichier(502, fichiertiqune)

        Dim versetmatcher As String = ";" & livre & " " & chapitre & ":" & verset & ";"

        Dim chaine As String = ""
        Dim lecteur As IO.StreamReader

        lecteur = New IO.StreamReader(fichiertiqune)
        chaine = lecteur.ReadToEnd()
        lecteur.Close()

        If chaine.Contains(versetmatcher) Then
            tqe = "134 tiqune Sopherim : יהוה > אלהים"
        End If

    End Sub

    ''' <summary>
    ''' Same lookup against the slot 503 file. Only tqd is written, and only on a match.
    ''' </summary>
    Public Sub TiquneSopherimDH(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef tqd As String)
        Dim fichiertiqund As String = ""
        EmplacementDuFichier(503, fichiertiqund)
        Dim versetmatcher As String = ";" & livre & " " & chapitre & ":" & verset & ";"

        Dim chaine As String = ""
        Dim lecteur As IO.StreamReader

        lecteur = New IO.StreamReader(fichiertiqund)

        chaine = lecteur.ReadToEnd()
        lecteur.Close()

        If chaine.Contains(versetmatcher) Then
            tqd = "'18' corrections des Sopherim (euphémismes, etc.)"
        End If

    End Sub

    ' début 20120107

    Public Sub HendiadysVerbalHebreu(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef hendia As String)
        ' -------------------------
        ' ref à Lillas 2012
        ' Dans la référence citée, l'assimilation French/hebreu de "jouissance joyeuse" est incorrecte. Sauf à forcer.
        ' -------------------------

        Dim fic1 As String = "" ' hendiadys verbal, coupure 
        ' Unlike the tiqqun lookups, the book is converted with DecodeAbrev first, so the list
        ' file must use the decoded book names.
        EmplacementDuFichier(584, fic1)

        Dim versetmatcher As String = ""
        Dim liv As String = ""
        DecodeAbrev(livre, liv)
        versetmatcher = ";" & liv & " " & chapitre & ":" & verset & ";"

        Dim chaine As String = ""
        Dim lecteur As IO.StreamReader

        lecteur = New IO.StreamReader(fic1)
        chaine = lecteur.ReadToEnd()
        lecteur.Close()

        If chaine.Contains(versetmatcher) Then
            ' Extracts the text stored between the marker and the next semicolon. For "…;X 1:2;two
            ' words;…", the first Mid drops everything up to the marker's leading ';', the second
            ' drops "X 1:2;", and the third cuts at the following ';', leaving "two words".
            hendia = Mid(chaine, InStr(chaine, versetmatcher) + 1, chaine.Length)
            hendia = Mid(hendia, InStr(hendia, ";") + 1, hendia.Length)
            hendia = Mid(hendia, 1, InStr(hendia, ";") - 1)
        End If

        If hendia <> "" Then
            ' Line breaks inside the extracted note are removed before the fixed French prefix is
            ' added. The prefix is added whenever hendia is non-empty, including a value already
            ' passed in by the caller.
            hendia = Replace(hendia, vbCrLf, "")
            hendia = "Présence d'un hendiadys (deux termes/unité de sens ou de référent)." & vbCrLf & "Référence (Lillas 2012) : " & hendia
        End If

    End Sub

    ''' <summary>
    ''' Marker lookup against the slot 505 file, using the undecoded book abbreviation.
    ''' </summary>
    Public Sub ColwellRule(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef col As String)
        Dim fic1 As String = ""
        EmplacementDuFichier(505, fic1)
        Dim versetmatcher As String = ";" & livre & " " & chapitre & ":" & verset & ";"

        Dim chaine As String = ""
        Dim lecteur As IO.StreamReader
        lecteur = New IO.StreamReader(fic1)
        chaine = lecteur.ReadToEnd()

        lecteur.Close()

        If chaine.Contains(versetmatcher) Then
            col = "Verset dont la construction se conforme à la 'règle de Colwell' (i.e., un attribut défini précédant la copule est généralement inarticulé)."
        End If

    End Sub

    ''' <summary>
    ''' Marker lookup against the slot 518 file, using the undecoded book abbreviation.
    ''' </summary>
    Public Sub SharpRule(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef sharp As String)
        Dim fic1 As String = ""
        EmplacementDuFichier(518, fic1)
        Dim versetmatcher As String = ";" & livre & " " & chapitre & ":" & verset & ";"

        Dim chaine As String = ""
        Dim lecteur As IO.StreamReader
        lecteur = New IO.StreamReader(fic1)
        chaine = lecteur.ReadToEnd()
        lecteur.Close()

        If chaine.Contains(versetmatcher) Then
            sharp = "Verset dont la construction se conforme à la 'règle de Sharp' (i.e., article + substantif + καί + substantif inarticulé = même entité)."
        End If

    End Sub

    ''' <summary>
    ''' Marker lookup against the slot 546 file, using the DecodeAbrev book name.
    ''' </summary>
    Public Sub ParonomaseInfinitive(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paronomase As String)
        Dim fic1 As String = ""
        EmplacementDuFichier(546, fic1)

        Dim versetmatcher As String = ""
        Dim liv As String = ""
        Dim chaine As String = ""

        Dim lecteur As IO.StreamReader

        DecodeAbrev(livre, liv)
        versetmatcher = ";" & liv & " " & chapitre & ":" & verset & ";"

        lecteur = New IO.StreamReader(fic1)
        chaine = lecteur.ReadToEnd()
        lecteur.Close()


        If chaine.Contains(versetmatcher) Then
            paronomase = "Présence d'une paronomase infinitive (ou infinitif absolu paronomastique) ; cf. Touzard §171γγ, Joüon §123 d-q, Waltke/O'Connor 35.1-3, Lambdin §129, Kessler-Mesguich p.301-3, Williams §205"
        End If

    End Sub

    ''' <summary>
    ''' Marker lookup against the slot 547 file, using the DecodeAbrev book name.
    ''' </summary>
    Public Sub InfinitifArticule(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef infinitifarticule As String)
        Dim fic1 As String = ""
        EmplacementDuFichier(547, fic1)

        Dim versetmatcher As String = ""
        Dim liv As String = ""

        Dim chaine As String = ""
        Dim lecteur As IO.StreamReader

        DecodeAbrev(livre, liv)

        versetmatcher = ";" & liv & " " & chapitre & ":" & verset & ";"


        lecteur = New IO.StreamReader(fic1)
        chaine = lecteur.ReadToEnd()
        lecteur.Close()

        If chaine.Contains(versetmatcher) Then
            infinitifarticule = "Présence d'un infinitif articulé (Abel §70, ESNT : 234-35, 610-11, 757-758)."
        End If

    End Sub

    ''' <summary>
    ''' Finds the heading of the section that contains a verse. The pericope index (slot 143) is
    ''' scanned within the verse's book. If a heading starts at the verse itself, its text is
    ''' returned. Otherwise the verse index text before the next heading's reference is searched;
    ''' once it holds the verse, the previous heading is the answer.
    ''' </summary>
    Public Sub DeterminerPericope(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef pericope As String)

        Dim sPath As String = ""
        EmplacementDuFichier(143, sPath)

        Dim ligne As String = ""
        Dim chabib As String = ""
        Dim premiervertprecedent As String = ""

        Dim versback As String = ""
        Dim livre2 As String = ""
        Dim depart As String = ""
        Dim fin As String = ""

        DecodeAbrev(livre, livre2)

        ' Ending in a line break, versback matches only where the reference is directly followed
        ' by a line break in the verse index text.
        versback = livre2 & " " & chapitre & ":" & verset & vbCrLf
        ' The trailing space keeps "Gen 5:1" from matching a heading for "Gen 5:10".
        Dim motpericope As String = livre2 & " " & chapitre & ":" & verset & " "

        ' pour test mini
        Dim posEspace As Integer = 0
        Dim recupfirstverset As Boolean = True

        ' début 20130420
        ' bascule vers les préférences de langues
        ' ajout fichier bible_index_verset.txt modifié en conséquence
        Dim spath2 As String = ""
        ' The whole verse index is read into cTmpBox once, so each heading comparison is a
        ' substring search in memory.
        EmplacementDuFichier(24, spath2) ' (db\versets\txt\bible_index_verset.txt)

        Dim lecteur2 As New IO.StreamReader(spath2)


        ' Récuperaration du 1er verset sur caractère d'identification Chapitre et verset           
        Dim Tempo_ver As String = ""
        Dim indexAvant As String = ""
        Dim refSuivante As String = ""
        Dim zapa As String = ""
        Dim testIndexAvant As Boolean = True
        Dim retour As String = ""
        Dim cTmpBox As String = ""

        ' fin 20130420

        cTmpBox = lecteur2.ReadToEnd()
        lecteur2.Close()

        lecteur2 = New IO.StreamReader(sPath)

        Dim recherche As String = chapitre & verset

        Dim ici As Boolean = False

        Try

            While lecteur2.Peek() <> -1

                ligne = lecteur2.ReadLine()

                ' Seeds the previous heading with the first line, so the book's first heading has
                ' a predecessor.
                If premiervertprecedent = "" Then premiervertprecedent = ligne

                ' A line opens the book's block only if its first three characters equal the
                ' decoded name, so this test depends on three-character book names.
                If InStr(ligne, livre2 & " ") <> 0 And Mid(ligne, 1, 3) = livre2 Then

                    While True

                        ' nouvelle récupération   
                        If InStr(ligne, motpericope) <> 0 Then

                            ' i.e. Gen 5:1 CHAPITRE 5 | DES GÉNÉRATIONS D'ADAM. (Voici) le livre des générations d'Adam.
                            pericope = Mid(ligne, InStr(ligne, ":") + 1, ligne.Length)
                            ' The existing example traces as follows: the first Mid leaves "1
                            ' CHAPITRE 5 | …", and this one drops the verse number, leaving
                            ' "CHAPITRE 5 | DES GÉNÉRATIONS D'ADAM. …".
                            pericope = Mid(pericope, InStr(pericope, " ") + 1, pericope.Length)

                            ici = True
                            Exit Try ' ici on a le début de la péricope > verset
                        Else

                            premiervertprecedent = ligne
                            ligne = lecteur2.ReadLine()
                            ' Position of the first space after the first colon, so refSuivante becomes
                            ' the reference of the next heading line, e.g. "Gen 5:6 ..." gives
                            ' "Gen 5:6". At end of file ligne is Nothing, InStr is then called
                            ' with start 0 and raises, and the Catch ends the search with pericope
                            ' left empty.
                            posEspace = InStr(InStr(ligne, ":"), ligne, " ")
                            refSuivante = Mid(ligne, 1, posEspace)
                            refSuivante = Trim(refSuivante)
                            ' indexAvant is every index entry before the next heading's reference.
                            ' If that reference is absent from the index, the length becomes -1
                            ' and raises, and the search ends with pericope empty.
                            indexAvant = Mid(cTmpBox, 1, InStr(cTmpBox, refSuivante) - 1)
                            ' en dessous on cherche le premier verset de la péricope.

                            If InStr(indexAvant, versback) <> 0 Then
                                testIndexAvant = False
                            End If

                            ' testIndexAvant is never reset, but the method leaves the loop as
                            ' soon as it turns False.
                            If testIndexAvant = False Then
                                ici = True
                                ' The earlier line is the start of the section holding the verse.
                                ' ligne is used only when that line belongs to another book.
                                If InStr(premiervertprecedent, livre2 & " ") <> 0 Then
                                    pericope = premiervertprecedent
                                Else
                                    pericope = ligne
                                End If
                                pericope = Mid(pericope, InStr(pericope, ":") + 1, pericope.Length)
                                pericope = Mid(pericope, InStr(pericope, " ") + 1, pericope.Length)
                                Exit Try

                            End If
                            ' The heading just read becomes the predecessor for the next pass of
                            ' the inner loop.
                            premiervertprecedent = ligne
                        End If
                    End While
                End If
                premiervertprecedent = ligne
            End While

        Catch ex As Exception

        End Try

        lecteur2.Close()
        ' Without a match, pericope is cleared, so no stale value from the caller survives.
        If ici = False Then

            pericope = ""

            Exit Sub
        End If

        pericope = Trim(pericope)


    End Sub


    ' 20130426 

    Private Sub RemplirSuggestionsPericopes(ByVal mot As String, ByRef i As Integer)
        ' Adds each pericope index line containing mot, compared case-insensitively, to
        ' frmPericopes' list and to a fresh autocomplete collection. i is incremented from the
        ' caller's value, once per match.
        Dim lecteur2 As System.IO.StreamReader = Nothing
        Dim col As New System.Windows.Forms.AutoCompleteStringCollection ' collection de chaînes utilisée pour le controle
        Dim tempo_dicos As String = ""
        Dim ligne As String = ""

        ' parcourt le fichier bible_index_pericopes.txt 
        ' relève les débuts de péricopes contenant le mot cherché
        ' avec son numéro de chapitre et verset
        ' retirage dans l'application.

        frmPericopes.lstPericopes.Items.Clear()
        EmplacementDuFichier(143, tempo_dicos)

        Try

            lecteur2 = System.IO.File.OpenText(tempo_dicos)
            While Not lecteur2.EndOfStream

                ligne = lecteur2.ReadLine()
                If ligne.ToLower.Contains(mot.ToLower) Then
                    frmPericopes.lstPericopes.Items.Add(ligne)
                    col.Add(ligne)
                    i = i + 1
                End If

            End While
        Catch ex As Exception

        End Try


        lecteur2.Close()
        ' The collection replaces the box's previous suggestions on each call instead of adding to
        ' them.
        txtConcordance.AutoCompleteCustomSource = col
        txtConcordance.AutoCompleteMode = AutoCompleteMode.Suggest

    End Sub

    ''' <summary>
    ''' With the "Péricope" search method, typing more than 4 characters in the concordance box
    ''' suggests the pericopes that hold them (RemplirSuggestionsPericopes), as frmNavigationVerset
    ''' does in its own box.
    ''' </summary>
    Private Sub txtConcordance_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtConcordance.KeyUp
        ' The button's tooltip text acts as the current search-method flag, so the comparison
        ' depends on that exact string, spelling included.
        If btnMethodeConcordance.ToolTipText <> "Péricope : passage, événément" Then Exit Sub
        If txtConcordance.Text.Length > 4 Then
            Dim nbre As Integer = 0
            RemplirSuggestionsPericopes(txtConcordance.Text, nbre)
            ' The custom source is selected only after it has been filled, so suggestions come
            ' from the current text.
            txtConcordance.AutoCompleteSource = AutoCompleteSource.CustomSource
        End If
    End Sub

    ' 20130411
    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        ' frmPericopes opens modally; its list holds whatever the last suggestion pass put there.
        frmPericopes.ShowDialog()

    End Sub

    ' 20130911

    Public Sub CeVersetEstIlApresCeluiLa(ByVal ref As String, ByVal search As String, ByRef apres As Boolean)
        Dim i As Integer = 0     'var i compteur du while
        Dim ligne1 As String = "", fic As String = ""

        EmplacementDuFichier(24, fic) ' \bible_index_verset.txt
        Dim lecteur As New System.IO.StreamReader(fic)
        ' Cleared first, so apres is False when search is not found in the index.
        apres = False

        Try
            While lecteur.Peek() <> -1
                ligne1 = lecteur.ReadLine()

                ' The trailing space keeps "Gen 4:9" from matching "Gen 4:90". apres reports
                ' whether ref is the line that follows search in the index.
                If InStr(ligne1, Trim(search) & " ") <> 0 Then
                    ' If search is on the last line, ReadLine returns Nothing. InStr on Nothing
                    ' gives 0, so apres stays False.
                    ligne1 = lecteur.ReadLine()
                    apres = InStr(ligne1, Trim(ref) & " ") <> 0
                    '../Gen 4:9 | Où est Abel, ton frère?… Je ne sais. Suis-je le gardien de mon frère?
                    Exit While

                End If
            End While
        Catch ex As Exception
            ' Unlike the other scans in this class, read errors here are logged through BP_Log
            ' rather than discarded.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try
        lecteur.Close()

    End Sub

    ''' <summary>
    ''' Opens the Greek lemmatic concordance as a modal dialog.
    ''' </summary>
    Private Sub ConcordanceLemmatiqueGrecToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConcordanceLemmatiqueGrecToolStripMenuItem.Click
        ' concordance lemmatique grecque

        frmConcordanceGrec.ShowDialog()

    End Sub


End Class
