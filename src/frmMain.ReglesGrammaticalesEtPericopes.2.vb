' Turns grammatical codes into coloured HTML fragments, builds an HTML list of library works for
' one category, and looks up notes for a single verse by searching text files for a key of the
' form ";book chapter:verse;". It also finds which pericope a verse belongs to by reading a
' pericope file together with a verse list, fills pericope suggestions, and starts the update
' check on its own thread. Each lookup gets its file path from EmplacementDuFichier through a
' numeric index, then reads the file. The note lookups write their ByRef result only when the key
' is found, so otherwise the caller keeps its own starting value.
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'This file handles: Updates Bible + BP (with a thread).
    'It also handles the "Concordance" part of the BP.

    Public Sub Coloriser_TexteGrec(ByRef mot_colorise As String, ByVal code As String)
        ' The tests run one after another on the string that is already wrapped, so a code holding
        ' several keywords nests the wrappers. For example, "verbe nominatif" puts the red bold
        ' verb anchor inside the blue nominative anchor. InStr gives a position, and any value
        ' other than zero counts as True.
        If InStr(code, "verbe") Then mot_colorise = "<a title = 'Verbe'><font color = 'red'><b>" + mot_colorise + "</b><font color = 'black'></a>"
        If InStr(code, "datif") Then mot_colorise = "<a title = 'Datif (lieu - moyen)'><font color = 'violet'>" + mot_colorise + "<font color = 'black'></a>"
        If InStr(code, "nominatif") Then mot_colorise = "<a title = 'Nominatif (sujet - attribut)'><font color = 'blue'>" + mot_colorise + "<font color = 'black'></a>"
        If InStr(code, "accusatif") Then mot_colorise = "<a title = 'Accusatif (objet)'><font color = 'brown'>" + mot_colorise + "<font color = 'black'></a>"
        If InStr(code, "vocatif") Then mot_colorise = "<a title = 'Vocatif (discours direct)'><font color = 'orange'>" + mot_colorise + "<font color = 'black'></a>"
        If InStr(code, "génitif") Then mot_colorise = "<a title = 'Génitif (complément du nom)'><font color = 'green'>" + mot_colorise + "<font color = 'black'></a>"
        ' Or evaluates all five InStr calls, and a match on any of them wraps the word in grey
        ' italics, outside any case wrappers that were added earlier.
        If InStr(code, "conjonction") Or InStr(code, "particule") Or InStr(code, "participe") Or InStr(code, "préposition") Or InStr(code, "article") Then mot_colorise = "<i><font color = 'grey'>" + mot_colorise + "</i><font color = 'black'>"
        ' This check runs last, so the line break lands before every wrapper that was added.
        If InStr(code, "négatif") Then mot_colorise = "<br>" + mot_colorise
    End Sub

    ''' <summary>
    ''' Removes the word "Exégèse" or "Commentaire" and every colon, then trims. For example,
    ''' "Exégèse : Jean" becomes "Jean". Writing back to Text raises this handler again, and that
    ''' second pass finds no keyword, so the recursion stops after one step.
    ''' </summary>
    Private Sub cboLivres_TextChanged(sender As Object, e As EventArgs)
        Dim t As String = cboLivres.Text, t2 As String = cboLivres.Text
        If InStr(t2, "Exégèse") Then
            t2 = Replace(t2, "Exégèse", "") : t2 = Replace(t2, ":", "") : t2 = Trim(t2) : cboLivres.Text = t2
            Exit Sub
        End If
        If InStr(t2, "Commentaire") Then
            t2 = Replace(t2, "Commentaire", "") : t2 = Replace(t2, ":", "") : t2 = Trim(t2) : cboLivres.Text = t2
            Exit Sub
        End If
        If t.Length = 3 Then t = t
    End Sub


    Public Sub bgw_MAJ_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgw_MAJ.DoWork
    End Sub

    Public Sub VérifierLesMisesÀJourToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles VérifierLesMisesÀJourToolStripMenuItem.Click
        'La procédure de mise à jour s'exécute dans un thread pour ne pas gêner le travail du programmeur.
        Dim MAJ As New Threading.Thread(AddressOf VerifMAJBP)
        ' The click returns at once while VerifMAJBP runs on the new thread.
        MAJ.Start()
    End Sub

    Private Sub txtVersion_TextChanged(sender As Object, e As EventArgs)

    End Sub
    Private Sub txtVersion_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Keeps at most the first three characters, and any non-empty value that is not numeric
    ''' becomes "1". For example, "1234" becomes "123" and "12a" becomes "1". Reassigning Text
    ''' raises this handler again, but that pass leaves the value as it is.
    ''' </summary>
    Private Sub txtVerset_TextChanged(sender As Object, e As EventArgs)
        Dim s As String = txtVerset.Text
        If s.Length > 3 Then s = Mid(s, 1, 3)
        If Not IsNumeric(s) And s <> "" Then s = "1"
        txtVerset.Text = s
    End Sub

    ''' <summary>
    ''' Finds the first line of the library base file that contains the category text. It then turns
    ''' every later non-empty line, up to the end of the file, into a link from its "label;file"
    ''' form. The links are joined into Rep, one image before each, and Rep is saved as a document
    ''' under index 499.
    ''' </summary>
    Public Sub Ajouter_BibliParCategorie(ByVal categorie As String)
        Dim EmplBiblio As String = ""
        EmplacementDuFichier(169, EmplBiblio)
        Dim swBibl As New System.IO.StreamReader(EmplBiblio) : swBibl.Close()
        Dim txt As String = ""
        categorie.ToLower()
        Dim ligneHTML As String = "", ligneHTML2 As String = "", ligneSOutil As String = "", Rep As String = "", fichier As String = "", EmplacementOuvrage As String = ""
        'ajouter icones
        Dim emplBaseBiblio As String = ""
        EmplacementDuFichier(496, emplBaseBiblio)
        Dim localisationFiches As String = ""
        LectureDesPreferences(24 + 1, localisationFiches)
        Dim ligne As String = ""
        ligne = categorie
        Dim swBaseB As New System.IO.StreamReader(emplBaseBiblio)
        Try : While swBaseB.Peek <> -1
                txt = swBaseB.ReadLine
                If txt.Contains(ligne) Then
                    While True
                        txt = swBaseB.ReadLine
                        ' The inner loop reads to the end of the file, so when it exits, Peek
                        ' returns -1 and the outer loop ends as well.
                        If txt Is Nothing Then Exit While
                        If txt <> "" Then
                            ' Splits the line at its first ";" into the label and the file. A
                            ' non-empty line with no ";" makes Mid throw on a negative length. The
                            ' bare Catch absorbs that and stops the scan, keeping the links built
                            ' so far.
                            fichier = Mid(txt, InStr(txt, ";") + 1, txt.Length)
                            ligneSOutil = Mid(txt, 1, InStr(txt, ";") - 1)
                            frmWeb.EmplacementBibliotheque("\" + fichier, EmplacementOuvrage)
                            ' A leading backslash means the path is relative to the application
                            ' folder.
                            If Mid(EmplacementOuvrage, 1, 1) = "\" Then EmplacementOuvrage = My.Application.Info.DirectoryPath + EmplacementOuvrage
                            ' This branch handles a work that is not found on disk and whose path
                            ' is not a URL. The else branch further down makes a "#*BIBLI_" link
                            ' for works that exist or whose path contains "http".
                            If Not File.Exists(EmplacementOuvrage) And InStr(EmplacementOuvrage, "http") = 0 Then
                                'si c'est une url (http://...) ou s'il est dispo au téléchargement, on construit le lien spécifique
                                If InStr(fichier, "http") <> 0 And InStr(fichier, ".htm") = 0 Then
                                    ligneHTML = "<a title = '" + ligneSOutil + "' href = '#*HTTP_" + fichier + "'>" + Trim(ligneSOutil) + "</a>"
                                    ligneHTML2 += " " + ligneHTML
                                    Rep += " <img src='ferme.jpg' border='0' /> " + ligneHTML
                                Else
                                    'si c'est un ouvrage non localisé en local, on ajoute le lien pour demander le téléchargement
                                    Dim iconeWeb As String = ""
                                    EmplacementDuFichier(172, iconeWeb)
                                    ' The lookup is tried again with the bare file name, without
                                    ' the leading backslash. A work still not found gets a
                                    ' download-request link with the web icon, unless the
                                    ' preference value is "#BND#", in which case nothing is added.
                                    frmWeb.EmplacementBibliotheque(fichier, EmplacementOuvrage)
                                    If Not File.Exists(EmplacementOuvrage) Then
                                        If localisationFiches <> "#BND#" Then
                                            ligneHTML = "<img src='" + iconeWeb + "' width='16' height='16' /> <a title = '" + "Vous ne possédez pas cet ouvrage : " + vbCrLf + fichier + "' href = '#*BIBLI_" + fichier + "'>" + Trim(ligneSOutil) + "</a>"
                                            ligneHTML2 += " " + ligneHTML
                                            Rep += " <img src='ferme.jpg' border='0' /> " + ligneHTML
                                        End If
                                    Else
                                        'si le fichier existe en local...
                                        ligneHTML = "<a title = '" + ligneSOutil + "' href = '#*HTTP_" + EmplacementOuvrage + "'>" + Trim(ligneSOutil) + "</a>"
                                        ligneHTML2 += " " + ligneHTML
                                        Rep += " <img src='ferme.jpg' border='0' /> " + ligneHTML
                                    End If
                                End If
                            Else
                                'ça existe (dispo en local)
                                ligneHTML = "<a title = '" + ligneSOutil + "' href = '#*BIBLI_" + fichier + "'>" + Trim(ligneSOutil) + "</a>"
                                ligneHTML2 += " " + ligneHTML
                                Rep += " <img src='ferme.jpg' border='0' /> " + ligneHTML
                            End If
                        End If
                    End While
                End If
            End While : Catch : End Try : swBaseB.Close()
        ' ligneHTML stays empty only when no line produced a link.
        If ligneHTML = "" Then Rep += "Aucun résultat."
        'ajouter la ligne à une autre ligne, et la remplacer dans le fichier
        Dim EmplFichier As String = ""
        Try
            EmplacementDuFichier(170, EmplFichier)
            Dim EmplBiblio2 As String = ""
            EmplacementDuFichier(499, EmplBiblio2)
            EnregistreCeDocument(Rep, EmplBiblio2)
        Catch ex As Exception : End Try
    End Sub

    ''' <summary>
    ''' The key has a ";" on each side, so one verse cannot match another that only starts the same
    ''' way. With livre "Gn", chapitre "1" and verset "2", the key ";Gn 1:2;" does not match ";Gn
    ''' 1:22;". The book is used exactly as passed, with no DecodeAbrev step.
    ''' </summary>
    Public Sub TiquneSopherim(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef tq As String)
        Dim EmplFichier As String = ""
        EmplacementDuFichier(501, EmplFichier)
        Dim lgnRef = ";" + livre + " " + chapitre + ":" + verset + ";"
        Dim t As String = ""
        Dim sw As New IO.StreamReader(EmplFichier)
        t = sw.ReadToEnd : sw.Close()
        If t.Contains(lgnRef) Then tq = "134 tiqune Sopherim : יהוה > אדני"
    End Sub
    ''' <summary>
    ''' Same search as TiquneSopherim, run on the file under index 502 with its own message.
    ''' </summary>
    Public Sub TiquneSopherimElohim(livre As String, chapitre As String, verset As String, ByRef tqe As String)
        Dim EmplFichier As String = ""
        EmplacementDuFichier(502, EmplFichier)
        Dim lgnRef = ";" + livre + " " + chapitre + ":" + verset + ";"
        Dim t As String = ""
        Dim sw As New IO.StreamReader(EmplFichier)
        t = sw.ReadToEnd : sw.Close()
        If t.Contains(lgnRef) Then tqe = "134 tiqune Sopherim : יהוה > אלהים"
    End Sub
    ''' <summary>
    ''' Same search on the file under index 503. The message sets the count 18 apart in quotes.
    ''' </summary>
    Public Sub TiquneSopherimDH(livre As String, chapitre As String, verset As String, ByRef tqd As String)
        Dim EmplFichier As String = ""
        EmplacementDuFichier(503, EmplFichier)
        Dim lgnRef = ";" + livre + " " + chapitre + ":" + verset + ";"
        Dim t As String = ""
        Dim sw As New IO.StreamReader(EmplFichier)
        t = sw.ReadToEnd : sw.Close()
        If t.Contains(lgnRef) Then tqd = "'18' corrections des Sopherim (euphémismes, etc.)"
    End Sub

    ''' <summary>
    ''' The book is first turned into its abbreviation, so the file's keys use the abbreviated form.
    ''' </summary>
    Public Sub HendiadysVerbalHebreu(livre As String, chapitre As String, verset As String, ByRef hendia As String)
        Dim acces As String = ""
        EmplacementDuFichier(584, acces)
        Dim livreAbrev As String = ""
        DecodeAbrev(livre, livreAbrev)
        Dim codeVerset As String = ";" + livreAbrev + " " + chapitre + ":" + verset + ";"
        Dim txtScript As String = "", texteAcces As New StreamReader(acces) : txtScript = texteAcces.ReadToEnd : texteAcces.Close()
        If txtScript.Contains(codeVerset) Then
            ' Pulls out the field that follows the key. In "…;Gn 1:2;ref;…", the first Mid gives
            ' "Gn 1:2;ref;…", the second gives "ref;…" and the third gives "ref". If no ";" closes
            ' that field, Mid gets a length of -1 and throws to the caller.
            hendia = Mid(txtScript, InStr(txtScript, codeVerset) + 1, txtScript.Length)
            hendia = Mid(hendia, InStr(hendia, ";") + 1, hendia.Length)
            hendia = Mid(hendia, 1, InStr(hendia, ";") - 1)
        End If
        ' Line breaks inside the stored field are removed before the explanation prefix is added.
        If hendia <> "" Then hendia = Replace(hendia, vbNewLine, "") : hendia = "Présence d'un hendiadys (deux termes/unité de sens ou de référent)." + vbNewLine + "Référence (Lillas 2012) : " + hendia
    End Sub


    ''' <summary>
    ''' The search matches the one in TiquneSopherim: the book is taken as given, on the file under
    ''' index 505.
    ''' </summary>
    Public Sub ColwellRule(livre As String, chapitre As String, verset As String, ByRef col As String)
        Dim emplFich As String = ""
        EmplacementDuFichier(505, emplFich)
        Dim lgnRef As String = ";" + livre + " " + chapitre + ":" + verset + ";"
        Dim t As String = ""
        Dim sw As New IO.StreamReader(emplFich)
        t = sw.ReadToEnd : sw.Close()
        If t.Contains(lgnRef) Then col = "Verset dont la construction se conforme à la 'règle de Colwell' (i.e., un attribut défini précédant la copule est généralement inarticulé)."
    End Sub

    ''' <summary>
    ''' Same pattern on the file under index 518.
    ''' </summary>
    Public Sub SharpRule(livre As String, chapitre As String, verset As String, ByRef sharp As String)
        Dim emplFich As String = ""
        EmplacementDuFichier(518, emplFich)
        Dim lgnRef As String = ";" + livre + " " + chapitre + ":" + verset + ";"
        Dim t As String = ""
        Dim sw As New IO.StreamReader(emplFich)
        t = sw.ReadToEnd : sw.Close()
        If t.Contains(lgnRef) Then sharp = "Verset dont la construction se conforme à la 'règle de Sharp' (i.e., article + substantif + καί + substantif inarticulé = même entité)."
    End Sub


    ''' <summary>
    ''' Unlike the Colwell and Sharp lookups, the key here uses the book's abbreviation from
    ''' DecodeAbrev.
    ''' </summary>
    Public Sub ParonomaseInfinitive(livre As String, chapitre As String, verset As String, ByRef paronomase As String)
        Dim emplFich As String = ""
        EmplacementDuFichier(546, emplFich)
        Dim livreAbrev As String = ""
        DecodeAbrev(livre, livreAbrev)
        Dim codeVerset As String = ";" + livreAbrev + " " + chapitre + ":" + verset + ";"
        Dim txtScript As String = "", texteAcces As New StreamReader(emplFich) : txtScript = texteAcces.ReadToEnd : texteAcces.Close()
        If txtScript.Contains(codeVerset) Then paronomase = "Présence d'une paronomase infinitive (ou infinitif absolu paronomastique) ; cf. Touzard §171γγ, Joüon §123 d-q, Waltke/O'Connor 35.1-3, Lambdin §129, Kessler-Mesguich p.301-3, Williams §205"
    End Sub

    ''' <summary>
    ''' Same lookup on the file under index 547.
    ''' </summary>
    Public Sub InfinitifArticule(livre As String, chapitre As String, verset As String, ByRef infinitifarticule As String)
        Dim emplFich As String = ""
        EmplacementDuFichier(547, emplFich)
        Dim livreAbrev As String = ""
        DecodeAbrev(livre, livreAbrev)
        Dim codeVerset As String = ";" + livreAbrev + " " + chapitre + ":" + verset + ";"
        Dim txtScript As String = "", texteAcces As New StreamReader(emplFich) : txtScript = texteAcces.ReadToEnd : texteAcces.Close()
        If txtScript.Contains(codeVerset) Then infinitifarticule = "Présence d'un infinitif articulé (Abel §70, ESNT : 234-35, 610-11, 757-758)."
    End Sub


    ''' <summary>
    ''' Scans the pericope file (index 143) for lines that start with the book's abbreviation. A
    ''' line containing "abbr ch:v " gives its title directly. Otherwise the start reference of the
    ''' next line is used to cut the verse list (index 24): if the verse appears in the list before
    ''' that start, the verse belongs to the earlier pericope.
    ''' </summary>
    Public Sub DeterminerPericope(livre As String, chapitre As String, verset As String, ByRef pericope As String)
        'fonction qui lit ou non la périope à partir d'une comparaison avec le fichier des péricopes vu sur Tyndale House
        Dim emplacbase As String = ""
        EmplacementDuFichier(143, emplacbase)
        Dim txt As String = "", livreAbrev As String = "", chaine1 As String = "", strSearch As String = ""
        Dim chaineverset1 As String = "", chaineverset2 As String = "", pos As Integer = 0
        DecodeAbrev(livre, livreAbrev)
        ' The line-break ending matches one whole line of the verse list, and the trailing space
        ' matches a start reference in the pericope file. Both stop "1:1" from matching "1:10".
        chaineverset1 = livreAbrev + " " + chapitre + ":" + verset + vbNewLine
        chaineverset2 = livreAbrev + " " + chapitre + ":" + verset + " "
        Dim NonPericope As Boolean = True
        Dim EmplaceFichierNonPericope As String = ""
        EmplacementDuFichier(24, EmplaceFichierNonPericope)
        Dim srFichNonPericope As New StreamReader(EmplaceFichierNonPericope)
        Dim ListeVersetNonPericope As String = "" : ListeVersetNonPericope = srFichNonPericope.ReadToEnd : srFichNonPericope.Close()
        Dim srPericopes As New StreamReader(emplacbase)
        Dim critere1 As String = ""
        critere1 = chapitre + verset
        Dim verscS1 As Boolean = False
        Try
            While srPericopes.Peek <> -1
                txt = srPericopes.ReadLine
                If strSearch = "" Then strSearch = txt
                ' The comparison with the first three characters assumes the abbreviations are
                ' three characters long.
                If InStr(txt, "" + livreAbrev + " ") <> 0 And Mid(txt, 1, 3) = livreAbrev Then
                    While True
                        If InStr(txt, chaineverset2) <> 0 Then
                            ' The title is what follows the first space after the first colon. For
                            ' example, "Gen 1:1 Création" gives "Création".
                            pericope = Mid(txt, InStr(txt, ":") + 1, txt.Length)
                            pericope = Mid(pericope, InStr(pericope, " ") + 1, pericope.Length)
                            verscS1 = True : GoTo notrouvz
                        Else
                            strSearch = txt : txt = srPericopes.ReadLine
                            ' chaine1 is the start reference of the next line, such as "Gen 1:3".
                            ' A line with no ":" makes InStr throw on a zero start. A chaine1
                            ' missing from the list makes Mid throw on a negative length. In both
                            ' cases the empty Catch ends the search.
                            pos = InStr(InStr(txt, ":"), txt, " ") : chaine1 = Mid(txt, 1, pos) : chaine1 = Trim(chaine1)
                            ' Only the part of the verse list before chaine1 is searched. Finding
                            ' the verse there means it comes before the next pericope starts.
                            If InStr(Mid(ListeVersetNonPericope, 1, InStr(ListeVersetNonPericope, chaine1) - 1), chaineverset1) <> 0 Then NonPericope = False
                            If Not NonPericope Then
                                verscS1 = True
                                ' The earlier line is used when it belongs to the same book;
                                ' otherwise the title comes from the line just read.
                                If InStr(strSearch, "" + livreAbrev + " ") <> 0 Then
                                    pericope = strSearch
                                Else
                                    pericope = txt
                                End If
                                pericope = Mid(pericope, InStr(pericope, ":") + 1, pericope.Length)
                                pericope = Mid(pericope, InStr(pericope, " ") + 1, pericope.Length)
                                GoTo notrouvz
                            Else
                                strSearch = txt
                            End If
                        End If
                    End While
                Else : strSearch = txt
                End If
            End While
        Catch : End Try
' Both success paths jump here, leaving the reading loops and the Try block.
notrouvz:
        srPericopes.Close()
        ' When no match was found the result is set to empty, so unlike the note lookups this
        ' method always overwrites the caller's value.
        If Not verscS1 Then pericope = "" Else : pericope = Trim(pericope)
    End Sub

    ''' <summary>
    ''' The search ignores case, so an empty search word matches every line. i is increased by the
    ''' number of matches, and never reset.
    ''' </summary>
    Private Sub RemplirSuggestionsPericopes(ByVal mot As String, ByRef i As Integer)
        Dim streamRead As StreamReader = Nothing
        Dim ArrayNames As New AutoCompleteStringCollection()
        Dim fileName As String = "", name As String = ""
        ' The list is cleared first, so it shows only the matches from this call.
        frmPericopes.lstPericopes.Items.Clear()
        EmplacementDuFichier(143, fileName)
        Try
            streamRead = File.OpenText(fileName)
            While Not streamRead.EndOfStream
                name = streamRead.ReadLine()
                If name.ToLower.Contains(mot.ToLower) Then
                    frmPericopes.lstPericopes.Items.Add(name)
                    ArrayNames.Add(name) : i += 1
                End If
            End While
        Catch ex As Exception : End Try
        If streamRead IsNot Nothing Then streamRead.Close()
        ' The new collection replaces the previous suggestions completely.
        txtConcordance.AutoCompleteCustomSource = ArrayNames
        txtConcordance.AutoCompleteMode = AutoCompleteMode.Suggest
    End Sub

    Private Sub ToolStripButton1_Click_1(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        ' Opens the pericope dialog as a modal window.
        frmPericopes.ShowDialog()
    End Sub


    ''' <summary>
    ''' Reads the same verse list (index 24) as DeterminerPericope, so "after" means the line that
    ''' directly follows in that file. Only one line is checked.
    ''' </summary>
    Public Sub CeVersetEstIlApresCeluiLa(ByVal ref As String, ByVal search As String, ByRef apres As Boolean)
        Dim emplPericopes As String = ""
        EmplacementDuFichier(24, emplPericopes)
        Dim fichsr As New StreamReader(emplPericopes)
        ' apres is reset before any reading, so the caller's starting value never survives.
        apres = False
        Try
            While fichsr.Peek <> -1
                ' At the first line containing the trimmed search followed by a space, apres is True
                ' when the next line contains the trimmed ref followed by a space. It is False
                ' otherwise, when no line matches or when a read error is logged.
                If InStr(fichsr.ReadLine, Trim(search) + " ") <> 0 Then
                    'lecture de la ligne suivante pour voir si le verset suivant (celui ciblé) est présent
                    apres = InStr(fichsr.ReadLine(), Trim(ref) + " ") <> 0 : Exit While
                End If
            End While
        Catch ex As Exception : fctGestionDesErreurs.BP_Log(ex.Message.ToString) : End Try
        ' Closing happens outside the Try, so the reader is released even after an error has been
        ' logged.
        fichsr.Close()
    End Sub
    Private Sub ConcordanceLemmatiqueGrecToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ConcordanceLemmatiqueGrecToolStripMenuItem.Click
        ' Opens the Greek lemmatic concordance as a modal dialog.
        frmConcordanceGrec.ShowDialog()
    End Sub

End Class
