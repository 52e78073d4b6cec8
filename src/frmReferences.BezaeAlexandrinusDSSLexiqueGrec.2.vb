' Builds HTML fragments for a reference panel: facsimile blocks for Codex Bezae (Greek and Latin
' pages) and Codex Alexandrinus, Dead Sea Scrolls variant lists, Greek idiomatic expressions tied
' to a Strong number, and Custer and Trench synonym lists. Each routine finds its data files
' through fctNavigationGenerale.EmplacementDuFichier by numeric id, reads them as delimited text
' line by line, and hands results back through ByRef strings. The manuscript routines share one
' pattern: scan a list to select the last entry starting before the current passage, then fill a
' shared HTML template with that entry's image path. The idiom routine relies on a private helper
' for lemmas and verses, and the synonym routines rely on fctAnalyseMorphologique for each
' definition.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills beza with the Greek facsimile block followed by the Latin one, and titre with the
    ''' selected entry's key. The passage is built from frmMain's chapter and verse boxes, not from
    ''' the chapitre and verset arguments, so the form must already show the target verse. When the
    ''' Greek image is missing, beza is not assigned before the Latin part is appended, so it keeps
    ''' the caller's value.
    ''' </summary>
    Private Sub Apparat_Bezae(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef beza As String, ByRef titre As String)

        Dim emplacement As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(24, emplacement)
        Dim leitor As New System.IO.StreamReader(emplacement)
        ' tout holds the whole of file 24; the scan below uses where each key first occurs inside
        ' it to decide whether that key lies before or after the passage.
        Dim tout As String = leitor.ReadToEnd
        leitor.Close()

        Dim emplac As String = ""
        Dim ligne2 As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(574, emplac)
        Dim lecteur As New System.IO.StreamReader(emplac)
        Dim ligne As String = ""
        Dim ligne_selec As String = ""
        Dim passage As String = ""
        Dim va_pas As Boolean = False
        Dim tempo As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, tempo)
        ' The passage text is the name returned by DecodeAbrev, a space, then chapter:verse, e.g.
        ' chapter 5 verse 3 gives "<name> 5:3"; it is searched as a plain substring.
        passage = tempo & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text
        Dim cherche As String 'variable cherchée dans le fichier
        Try
            While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                ' The key is the text before the first ';'. A line without ';' gives Mid a length
                ' of -1, which throws; the Catch logs it and the scan ends with the selection made
                ' so far.
                cherche = Mid(ligne, 1, InStr(ligne, ";") - 1)
                ' A key of the form 'A-B' is cut to 'A', so entries are compared by their starting
                ' reference only.
                If InStr(cherche, "-") <> 0 Then
                    cherche = Mid(cherche, 1, InStr(cherche, "-") - 1)
                Else
                    cherche = cherche
                End If

                ' Mid keeps tout up to and including the key's first character; if passage already
                ' occurs there, the key lies after the passage and the loop exits before taking
                ' the line. ligne_selec therefore ends as the last entry whose key is at or before
                ' the passage: with tout listing verses in order, keys starting at 1:1, 1:18 and
                ' 2:1 and passage 1:20 select the 1:18 entry. A key absent from tout gives an
                ' empty prefix and is taken. Being a substring test, a passage ending in :2 also
                ' matches text holding :20.
                If InStr(Mid(tout, 1, InStr(tout, cherche)), passage) <> 0 Then
                    va_pas = False
                Else
                    va_pas = True
                End If
                If va_pas <> True Then Exit While
                ligne_selec = ligne
            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("Apparat_Bezae : " & ex.Message.ToString)
        End Try
        lecteur.Close()

        Dim aspect As String = ""
        Dim contenu As String = ""
        Dim image As String = ""
        ' File 192 is read whole as a header placed in front of the block; file 193, read only
        ' when the image exists, is a template whose lien_image and titre_image markers are
        ' replaced.
        Call fctNavigationGenerale.EmplacementDuFichier(192, aspect)
        Call fctNavigationGenerale.EmplacementDuFichier(193, contenu)
        Dim LecteurAspect As New System.IO.StreamReader(aspect)
        image = LecteurAspect.ReadToEnd
        LecteurAspect.Close()

        Dim code_page As String = ""
        Dim resultat As String = ""
        Dim altImage As String

        'Grec
        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
        ' The image name is the text after the first ';' of the selected line. If nothing was
        ' selected, altImage is empty and code_page is only the folder, so File.Exists returns
        ' False and no Greek block is built.
        altImage = Mid(ligne_selec, InStr(ligne_selec, ";") + 1, ligne_selec.Length)
        code_page = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Bezae\Grec\" & altImage


        If IO.File.Exists(code_page) Then
            Dim lecteurcontenu As New System.IO.StreamReader(contenu)
            resultat = lecteurcontenu.ReadToEnd
            lecteurcontenu.Close()
            resultat = Replace(resultat, "lien_image", code_page)
            Try
                ' The title is the whole key before ';', range included.
                titre = Mid(ligne_selec, 1, InStr(ligne_selec, ";") - 1)
            Catch ex As Exception

            End Try
            resultat = Replace(resultat, "titre_image", "Codex Bezae : " & titre & " (Grec)")
            beza = resultat
            beza = image & beza
            ' Only the exact text width='50' height='50' is enlarged to 100 by 150, wherever it
            ' occurs in the header or the filled template.
            beza = Replace(beza, "width='50' height='50'", "width='100' height='150'")
        End If

        'Latin

        Call fctNavigationGenerale.EmplacementDuFichier(575, emplac)
        ' The Latin list, file 575, is scanned by the same rule; passage and tout are reused from
        ' the Greek pass, so the repeated DecodeAbrev call below does not alter the search.
        lecteur = New System.IO.StreamReader(emplac)
        ligne = ""
        ligne_selec = ""
        cherche = ""
        va_pas = False
        tempo = ""
        fctNavigationGenerale.DecodeAbrev(livre, tempo)

        Try
            While lecteur.Peek <> -1
                ligne = lecteur.ReadLine
                cherche = Mid(ligne, 1, InStr(ligne, ";") - 1)
                If InStr(cherche, "-") <> 0 Then
                    cherche = Mid(cherche, 1, InStr(cherche, "-") - 1)
                Else
                    cherche = cherche
                End If

                If InStr(Mid(tout, 1, InStr(tout, cherche)), passage) <> 0 Then
                    va_pas = False
                Else
                    va_pas = True
                End If
                If va_pas <> True Then Exit While

                ligne_selec = ligne
            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)
        End Try
        lecteur.Close()
        aspect = ""
        contenu = ""
        image = ""

        altImage = ""

        Call fctNavigationGenerale.EmplacementDuFichier(192, aspect)
        Call fctNavigationGenerale.EmplacementDuFichier(193, contenu)

        ' The header is read again, so the Latin block carries its own copy in front of it.
        LecteurAspect = New System.IO.StreamReader(aspect)
        image = LecteurAspect.ReadToEnd
        LecteurAspect.Close()
        code_page = ""
        resultat = ""

        ' As in the Greek pass, an empty selection leaves only the folder path and the Latin block
        ' is skipped.
        altImage = Mid(ligne_selec, InStr(ligne_selec, ";") + 1, ligne_selec.Length)
        code_page = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Bezae\Latin\" & altImage

        If IO.File.Exists(code_page) Then
            Dim lecteurcontenu As New System.IO.StreamReader(contenu)
            resultat = lecteurcontenu.ReadToEnd
            lecteurcontenu.Close()
            resultat = Replace(resultat, "lien_image", code_page)
            ' A selected line has already passed the key extraction in the scan, which throws for
            ' lines without ';', so this Mid always gets a valid length.
            titre = Mid(ligne_selec, 1, InStr(ligne_selec, ";") - 1)
            resultat = Replace(resultat, "titre_image", "Codex Bezae : " & titre & " (Latin)")
            ligne2 = resultat
            ligne2 = image & ligne2
            ligne2 = Replace(ligne2, "width='50' height='50'", "width='100' height='150'")
        End If
        ' ligne2 stays empty when the Latin image is missing, and beza then only gains a trailing
        ' space.
        beza = beza & " " & ligne2

    End Sub

    ''' <summary>
    ''' Same selection and template steps as the Greek pass of Apparat_Bezae, using list file 576
    ''' and the Alexandrinus image folder. alex is assigned only when the image file exists, and
    ''' titre receives the selected key. The passage again comes from frmMain's chapter and verse
    ''' boxes, not from the arguments.
    ''' </summary>
    Private Sub Apparat_Alexandrinus(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef alex As String, ByRef titre As String)

        Dim emplacement As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(24, emplacement)
        Dim leitor As New System.IO.StreamReader(emplacement)
        Dim tout As String = leitor.ReadToEnd
        leitor.Close()

        'alexandrinus
        Dim emplac As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(576, emplac)
        Dim lecteur As New System.IO.StreamReader(emplac)
        Dim ligne As String = ""
        Dim ligne_selec As String = ""
        Dim passage As String = ""
        Dim va_pas As Boolean = False
        Dim tempo As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, tempo)
        passage = tempo & " " & frmMain.txtChapitre.Text & ":" & frmMain.txtVerset.Text

        Dim cherche As String 'variable cherchée dans le fichier
        Try
            While lecteur.Peek <> -1
                ligne = lecteur.ReadLine

                cherche = Mid(ligne, 1, InStr(ligne, ";") - 1)
                If InStr(cherche, "-") <> 0 Then
                    cherche = Mid(cherche, 1, InStr(cherche, "-") - 1)
                Else
                    cherche = cherche
                End If

                ' The loop exits at the first key found after the passage in tout, leaving
                ' ligne_selec on the entry before it.
                If InStr(Mid(tout, 1, InStr(tout, cherche)), passage) <> 0 Then
                    va_pas = False
                Else
                    va_pas = True
                End If
                If va_pas <> True Then Exit While
                ligne_selec = ligne
            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("Apparat_Alexandrinus : " & ex.Message.ToString)
        End Try
        lecteur.Close()
        Dim aspect As String = ""
        Dim contenu As String = ""
        Dim image As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(192, aspect)
        Call fctNavigationGenerale.EmplacementDuFichier(193, contenu)
        Dim LecteurAspect As New System.IO.StreamReader(aspect)
        image = LecteurAspect.ReadToEnd
        LecteurAspect.Close()
        Dim code_page As String = ""
        Dim resultat As String = ""
        Dim altImage As String

        ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
        altImage = Mid(ligne_selec, InStr(ligne_selec, ";") + 1, ligne_selec.Length)
        code_page = My.Application.Info.DirectoryPath & "\ref\DVD_15\MSS\Alexandrinus\" & altImage

        If System.IO.File.Exists(code_page) Then
            Dim lectureCodePage As New System.IO.StreamReader(contenu)
            resultat = lectureCodePage.ReadToEnd
            lectureCodePage.Close()
            resultat = Replace(resultat, "lien_image", code_page)
            Try
                titre = Mid(ligne_selec, 1, InStr(ligne_selec, ";") - 1)
            Catch ex As Exception

            End Try
            ' No language suffix is added to this title.
            resultat = Replace(resultat, "titre_image", "Codex Alexandrinus : " & titre)

            alex = resultat
            alex = image & alex
            alex = Replace(alex, "width='50' height='50'", "width='100' height='150'")
        End If

    End Sub

    'Variantes des manuscrits de la Mer Morte
    Public Sub Variantes_DSS(livre As String, chapitre As String, verset As String, ByRef variantesdss As String, ByRef nbrevariantesdss As Integer)

        ' Collects the lines listed under the verse heading in file 139, returns them in
        ' variantesdss with their count in nbrevariantesdss, and writes an HTML page with the same
        ' lines to file 421. The reference here is built from the chapitre and verset arguments.
        Dim lecteur_dss As System.IO.StreamReader = Nothing
        Dim version_recherchee As String = ""
        Dim ligne_courante As String = ""
        Dim emplacement_fichier As String = ""
        Dim resultat As String = ""
        Dim affichage As String = ""
        Dim emplacement_dossier_icones As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(139, emplacement_fichier)
        lecteur_dss = New System.IO.StreamReader(emplacement_fichier)
        Dim x As Boolean = False
        Dim tempo As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, tempo)
        version_recherchee = tempo & " " & chapitre & ":" & verset
        Dim compteur As Integer = 0
        ' Any ';' from the arguments or the decoded name is removed before the exact comparison
        ' with each trimmed line.
        version_recherchee = Replace(version_recherchee, ";", "")
        Try
            While lecteur_dss.Peek <> -1
                ligne_courante = lecteur_dss.ReadLine
                ligne_courante = Trim(ligne_courante)
                If ligne_courante = version_recherchee Then
                    ' After the heading, lines are read until one has a ':' but no '(' or the file
                    ' ends. x is never reset, so only the first matching heading is expanded; the
                    ' line that ended the block has been consumed and is not compared with the
                    ' heading text.
                    While x <> True
                        ligne_courante = lecteur_dss.ReadLine
                        If ligne_courante Is Nothing Then Exit While
                        If InStr(ligne_courante, ":") <> 0 And InStr(ligne_courante, "(") = 0 Then
                            x = True
                            Exit While
                        Else
                            ' Lines holding both ':' and '(' may carry the markers vr sub, vr plus
                            ' or vr minus, each replaced by a French label in front of the line:
                            ' 'x (y): vr plus z' becomes 'Addition : x (y):  z'.
                            If InStr(ligne_courante, ":") <> 0 Then
                                If InStr(ligne_courante, "vr sub") <> 0 Then
                                    ligne_courante = "Substitution : " & Replace(ligne_courante, "vr sub", "")
                                End If
                                If InStr(ligne_courante, "vr plus") <> 0 Then
                                    ligne_courante = "Addition : " & Replace(ligne_courante, "vr plus", "")
                                End If
                                If InStr(ligne_courante, "vr minus") <> 0 Then
                                    ligne_courante = "Omission : " & Replace(ligne_courante, "vr minus", "")
                                End If
                            End If
                            ' Non-empty lines without ':' are kept as well; each kept line is
                            ' preceded by CR LF and counted, so resultat starts with a line break.
                            If ligne_courante <> "" Then
                                resultat = resultat & Chr(13) & Chr(10) & ligne_courante
                                compteur = compteur + 1
                            End If
                        End If

                    End While
                End If
            End While

        Catch ex As Exception

        Finally
            ' Scan errors are swallowed; the reader is closed in every case and whatever was
            ' gathered is still used.
            lecteur_dss.Close()
        End Try

        Call fctNavigationGenerale.EmplacementDuFichier(422, emplacement_dossier_icones)
        ' The page uses the anchor 'DSS' with an icon linking back to '#menu'; resultat is
        ' inserted as is, and its CR LF pairs become <br> further down.
        affichage = "<a name = 'DSS'><a href = '#menu'><img alt = 'Variantes des Manuscrits de la Mer Morte' src='" & emplacement_dossier_icones & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Variantes des Manuscrits de la Mer Morte</font><font face = 'Gentium' size = '3'></b> " & "<br><font face= 'SBL Hebrew' size = '4'>" & resultat & "</b><font color = 'black'>"

        ' A non-zero count also enables frmMain's contextual-info button. The returned summary
        ' keeps the CR LF breaks: two variants give 'DSS (2) : ' followed by two lines, each
        ' preceded by CR LF.
        If compteur > 0 Then
            frmMain.btnInfoContextuelles.Enabled = True
            variantesdss = "DSS (" & compteur.ToString & ") : " & resultat
        Else
            affichage = affichage & "<br>Aucune entrée."
            variantesdss = ""
        End If
        affichage = Replace(affichage, Chr(13) & Chr(10), "<br>")
        nbrevariantesdss = compteur
        Call fctNavigationGenerale.EmplacementDuFichier(421, emplacement_fichier)
        ' The page is written on every call that gets here, including with 'Aucune entrée.' when
        ' nothing was found.
        Call fctNavigationGenerale.EnregistreCeDocument(affichage, emplacement_fichier)
    End Sub


    ''' <summary>
    ''' Lists every expression whose line in file 754 mentions the Strong number, each as HTML with
    ''' its number, lemmas, text and verse links, joined by &lt;br&gt;. atount is only passed on to
    ''' the helper to choose the verse file.
    ''' </summary>
    Public Sub ExpressionsIdiomatiques_Grec_DepuisStrong(ByVal atount As String, ByVal strong As String, ByRef expressions_idiomatiques As String)
        Dim emplacement As String = ""
        Dim ligne As String = ""
        ' Each pattern bounds the number by a separator on both sides, so strong 25 matches '-25;'
        ' or ',25;' but not '-250;'; a line matches if any one pattern occurs.
        Dim chercher As String = "-" & strong & ";" 'variable cherchée dans le fichier
        Dim chercher2 As String = "," & strong & ";"
        Dim chercher3 As String = ";" & strong & "@"
        Dim chercher4 As String = "-" & strong & "@"
        Dim liste_expressions As String = ""
        Dim resultat As String = ""
        Dim texte As String = ""
        Dim tabtexte() As String = Nothing
        Dim haut As String = ""
        Dim num_selec As String = ""
        Dim versets As String = ""
        Dim bas As String = ""
        Dim lemmes As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(754, emplacement)

        Dim lecteur_expre As New System.IO.StreamReader(emplacement)

        Dim emplacement_images As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(383, emplacement_images)

        Try
            While lecteur_expre.Peek <> -1
                ligne = lecteur_expre.ReadLine

                If ligne.Contains(chercher) = True Or ligne.Contains(chercher2) = True Or ligne.Contains(chercher3) = True Or ligne.Contains(chercher4) = True Then
                    ' num_selec is the text before the first '-'. A matching line with no '-' at
                    ' all makes Mid throw, and the empty Catch ends the scan keeping the
                    ' expressions built so far.
                    num_selec = Mid(ligne, 1, InStr(ligne, "-") - 1)
                    ObtenirVersets_ExpressionsIdiomatiquesGrecques_DepuisNum(atount, num_selec, lemmes, versets)
                    ' The expression text is everything after the first '@'.
                    texte = Mid(ligne, InStr(ligne, "@") + 1, ligne.Length)
                    tabtexte = versets.Split("|")
                    For x = LBound(tabtexte) To UBound(tabtexte)
                        ligne = tabtexte(x)
                        ' ligne is reused as the loop variable; the next ReadLine overwrites it.
                        ' Each non-empty reference becomes a link to '#*LSG_' plus the reference,
                        ' and bas collects them with a leading ', ': 'A|B' gives ', <a…>A</a>,
                        ' <a…>B</a>'.
                        If ligne <> "" Then haut = "<a href = '#*LSG_" & ligne & "'>" & ligne & "</a>"
                        If ligne <> "" Then bas = bas & ", " & haut
                    Next
                    resultat = "<img src = '" & emplacement_images & "' /> <font color = 'red'>§" & num_selec & "<font color = 'black'> " & lemmes & " : <font color = 'blue'>" & texte & "<font color = 'black'> : " & bas
                    liste_expressions = liste_expressions & "<br>" & resultat
                    ' The helper assigns lemmes and versets only when it finds the number, so
                    ' without these resets a missing number would repeat the previous expression's
                    ' data, and bas would keep growing across expressions.
                    versets = ""
                    texte = ""
                    lemmes = ""
                    bas = ""
                End If
            End While
        Catch ex As Exception

        End Try
        lecteur_expre.Close()
        ' Replacing ': , ' with ': ' drops the separator left before each first verse link; any
        ' other ': , ' in the text is changed too.
        liste_expressions = Replace(liste_expressions, ": , ", ": ")
        expressions_idiomatiques = liste_expressions

    End Sub


    ''' <summary>
    ''' Takes the first line of file 755 when atount is 'NT', otherwise file 745, that starts with
    ''' num followed by ';'. lemmes becomes the text between the first and second ';', liste_versets
    ''' everything after the first '|': '12;lem;x|A|B' gives 'lem' and 'A|B'. With no match both
    ''' outputs keep their incoming values.
    ''' </summary>
    Private Sub ObtenirVersets_ExpressionsIdiomatiquesGrecques_DepuisNum(ByVal atount As String, ByRef num As String, ByRef lemmes As String, ByRef liste_versets As String)

        Dim emplacement As String = ""
        Dim texte As String = ""

        If atount = "NT" Then
            Call fctNavigationGenerale.EmplacementDuFichier(755, emplacement)
        Else
            Call fctNavigationGenerale.EmplacementDuFichier(745, emplacement)
        End If
        Dim lecteur As New System.IO.StreamReader(emplacement)
        Try
            While lecteur.Peek <> -1
                texte = lecteur.ReadLine()
                ' Requiring ';' right after num keeps '12' from matching a line for '120'.
                If Strings.Left(texte, num.Length + 1) = num & ";" Then
                    lemmes = Mid(texte, InStr(texte, ";") + 1, texte.Length)
                    lemmes = Mid(lemmes, 1, InStr(lemmes, ";") - 1)
                    ' With no '|' on the line, InStr returns 0 and liste_versets becomes the whole
                    ' line. A line lacking a second ';' makes Mid throw above, caught silently
                    ' before liste_versets is set.
                    liste_versets = Mid(texte, InStr(texte, "|") + 1, texte.Length)
                    Exit While
                End If
            End While
        Catch ex As Exception

        End Try
        lecteur.Close()

    End Sub

    ''' <summary>
    ''' Hides this form, then takes the first line of file 758 containing the Strong number preceded
    ''' by '.' or ';' and followed by ';'. The part after the first '.' is a ';'-separated list of
    ''' numbers; each becomes a definition link in syn_custer and plain text in lst_custer, both
    ''' joined by ', ' and appended to whatever the caller passed in.
    ''' </summary>
    Public Sub Synonymes_Custer(ByVal strong As String, ByRef syn_custer As String, ByRef lst_custer As String)
        Me.Visible = False
        Dim cherchenum As String = "." & strong & ";"
        Dim cherchenum2 As String = ";" & strong & ";"
        Dim donnees_onglet() As String = Nothing
        Dim emplacement As String = ""
        Dim kjv_strong As String = ""

        Call fctNavigationGenerale.EmplacementDuFichier(758, emplacement)
        Dim lecteur As New System.IO.StreamReader(emplacement)
        Dim ligne_selec As String = ""
        Dim trouve As Boolean = False
        Try
            While lecteur.Peek <> -1
                ligne_selec = lecteur.ReadLine()
                If ligne_selec.Contains(cherchenum) = True Or ligne_selec.Contains(cherchenum2) = True Then
                    trouve = True
                    kjv_strong = Mid(ligne_selec, 1, InStr(ligne_selec, ".") - 1)
                    ' When the line matched through '.' plus the number, the searched number is
                    ' the first entry and so appears among the results.
                    ligne_selec = Mid(ligne_selec, InStr(ligne_selec, ".") + 1, ligne_selec.Length)
                    Exit While
                End If
            End While

        Catch ex As Exception

        End Try
        lecteur.Close()
        Dim definition As String = ""
        Dim non_utilisee As String = ""
        If trouve = True Then
            donnees_onglet = ligne_selec.Split(";")
            For x = LBound(donnees_onglet) To UBound(donnees_onglet)
                ligne_selec = donnees_onglet(x)
                ' definition becomes the link text and non_utilisee the tooltip; apostrophes in
                ' the tooltip become backticks so they cannot close the single-quoted title
                ' attribute.
                Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ligne_selec, definition, non_utilisee, False)
                non_utilisee = Replace(non_utilisee, "'", "`")
                ' Empty entries, such as one after a trailing ';', add nothing.
                If ligne_selec <> "" Then syn_custer = syn_custer & ", " & "<a class = 'interface' title = '" & non_utilisee & "'>" & definition & "</a>"
                If ligne_selec <> "" Then lst_custer = lst_custer & ", " & definition

                ' Both are cleared so each ByRef call starts from empty strings.
                definition = ""
                non_utilisee = ""
            Next
            ' Dropping the first character removes the leading ',' but keeps its space; lst_custer
            ' is then trimmed, syn_custer is not. Entries 25 and 40 give lst_custer '<def 25>,
            ' <def 40>'.
            syn_custer = Mid(syn_custer, 2, syn_custer.Length)
            lst_custer = Mid(lst_custer, 2, lst_custer.Length)
            lst_custer = Trim(lst_custer)
        End If

    End Sub

    ''' <summary>
    ''' Same lookup as Synonymes_Custer on file 226, but each synonym links to '#*STR_G' plus its
    ''' number, the plain list is joined by ',' with no space, and the HTML ends with a '(T)' link
    ''' to '#TRC' titled with kjv_strong, the text before the first '.' of the matched line.
    ''' </summary>
    Public Sub Synonymes_Trench(ByVal strong As String, ByRef syn_trench As String, ByRef liste_trench As String)
        Me.Visible = False
        Dim cherchenum As String = "." & strong & ";"
        Dim cherchenum2 As String = ";" & strong & ";"
        Dim kjv_strong As String = ""
        Dim donnees_onglet() As String = Nothing
        Dim emplacement As String = ""

        Call fctNavigationGenerale.EmplacementDuFichier(226, emplacement)
        Dim lecteur As New System.IO.StreamReader(emplacement)
        Dim ligne_selec As String = ""
        Dim trouve As Boolean = False
        Try
            While lecteur.Peek <> -1
                ligne_selec = lecteur.ReadLine()
                If ligne_selec.Contains(cherchenum) = True Or ligne_selec.Contains(cherchenum2) = True Then
                    trouve = True
                    kjv_strong = Mid(ligne_selec, 1, InStr(ligne_selec, ".") - 1)
                    ligne_selec = Mid(ligne_selec, InStr(ligne_selec, ".") + 1, ligne_selec.Length)
                    Exit While
                End If
            End While

        Catch ex As Exception

        End Try
        lecteur.Close()
        Dim definition As String = ""
        Dim non_utilisee As String = ""
        If trouve = True Then
            donnees_onglet = ligne_selec.Split(";")
            For x = LBound(donnees_onglet) To UBound(donnees_onglet)
                ligne_selec = donnees_onglet(x)
                Call fctAnalyseMorphologique.Definition_Strong_Simplifiee("grec", ligne_selec, definition, non_utilisee, False)
                non_utilisee = Replace(non_utilisee, "'", "`")
                ' Every link points to the synonym's own Strong number.
                If ligne_selec <> "" Then syn_trench = syn_trench & ", " & "<a title = '" & non_utilisee & "' href = '#*STR_G" & ligne_selec & "'>" & definition & "</a>"
                If ligne_selec <> "" Then liste_trench = liste_trench & "," & definition

                definition = ""
                non_utilisee = ""
            Next
            ' Example: the line '7.25;40;' gives kjv_strong '7', links for 25 and 40 with the
            ' trailing empty entry skipped, and the suffix titled 'Trench §7'. Starting Mid at
            ' position 2 removes the leading ','.
            syn_trench = Mid(syn_trench, 2, syn_trench.Length - 1) & " <a href = '#TRC' title = 'Trench §" & kjv_strong & "'>(T)</a>"
            liste_trench = Mid(liste_trench, 2, liste_trench.Length - 1)
        End If

    End Sub


End Class
