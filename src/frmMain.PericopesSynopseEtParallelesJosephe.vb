' Decides whether a given Bible verse appears in several plain-text reference lists, and turns
' each hit into display text: synoptic pericopes with their contents, the Samuel–Chronicles–Kings
' harmony, video entries, and parallels with Josephus, whose AJ reference is converted through a
' second list. Most of these lookups rely on VerifSiMonVersetEstDansCeRange to test a verse
' against a hyphenated range. It does this by cutting the whole Bible reference corpus between the
' range's two ends and looking for the verse as a complete line. Every lookup that reads a file
' opens it afresh through fctNavigationGenerale.EmplacementDuFichier and returns its results
' through ByRef strings. The harmony lookup also writes two form controls, and the video lookup
' saves an HTML page. The background worker handler sets leversetencours from the form fields
' before running the exegesis display.
Option Explicit On

Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Exégèse"


    ''' <summary>
    ''' Sets presence to True when search names one of the entries of a synopsis line, either
    ''' exactly or inside a hyphenated range. Entries are separated by spaces and use underscores
    ''' where a reference has spaces. So "Mat_3:1-6 Luk_3:2" yields "Mat 3:1-6" and "Luk 3:2", and a
    ''' search of "Luk_3:2" matches the second.
    ''' </summary>
    Private Sub TraitementLigneSynopse(ByVal ligne As String, ByRef presence As Boolean, ByVal search As String, ByVal corpus As String)

        ' Spaces become line breaks first, so the underscore-to-space replacement on the next line
        ' cannot merge entries again.
        ligne = Replace(ligne, " ", vbCrLf)
        ligne = Replace(ligne, "_", " ")
        Dim rangePresence As Boolean = False

        Dim tab_lignes() As String
        ' Splitting on CR leaves the LF of each break at the start of the next piece; each entry
        ' has it stripped in the loop.
        tab_lignes = ligne.Split(vbCr)
        Dim iLigne As Integer
        Dim uneligne As String = ""
        search = Replace(search, "_", " ")


        For iLigne = LBound(tab_lignes) To UBound(tab_lignes)
            uneligne = Replace(tab_lignes(iLigne), vbLf, "")
            If uneligne = search Then
                presence = True
                Exit Sub
            ElseIf InStr(uneligne, "-") Then
                VerifSiMonVersetEstDansCeRange(uneligne, search, corpus, rangePresence)
                If rangePresence Then
                    presence = True
                    Exit Sub
                Else
                    presence = False
                End If
            End If

        Next

    End Sub


    ''' <summary>
    ''' Sets present to True when search falls inside rrange, a reference of the form "Book ch:v-v"
    ''' or "Book ch:v-ch:v". The corpus is cut from the range's first reference to its last, and
    ''' search counts as inside when it appears there as a line ending in CRLF, so corpus must list
    ''' references one per line. Any exception during parsing or cutting leaves present as the
    ''' caller set it.
    ''' </summary>
    Public Sub VerifSiMonVersetEstDansCeRange(ByVal rrange As String, ByVal search As String, ByVal corpus As String, ByRef present As Boolean)

        Dim debut As String = ""
        Dim fin As String = ""

        ' Trim removes spaces only; an exact match skips all parsing, which also covers single
        ' references that have no hyphen.
        If Trim(rrange) = Trim(search) Then
            present = True
            Exit Sub
        End If


        Try

            rrange = Replace(rrange, vbLf, "")

            Dim livre As String = Mid(rrange, 1, 3)
            Dim dbr As String = Mid(rrange, 5, rrange.Length)
            Dim chap As String = Mid(dbr, 1, InStr(dbr, ":") - 1)
            ' For "Mat 3:13-4:2", deb_chap is "13-4:2", verset_fin is "4:2" and chap_fin starts as
            ' "3".
            Dim deb_chap As String = Mid(rrange, InStr(rrange, ":") + 1, rrange.Length)
            Dim verset_debut As String = Mid(deb_chap, 1, InStr(deb_chap, "-") - 1)
            Dim verset_fin As String = Mid(rrange, InStr(rrange, "-") + 1, rrange.Length)
            Dim livre_fin As String = Mid(rrange, 1, 3)
            Dim chap_fin As String = Mid(rrange, 5, rrange.Length)
            chap_fin = Mid(chap_fin, 1, InStr(chap_fin, ":") - 1)

            Dim verset_fin_norm As String = verset_fin
            ' A colon after the hyphen means the range crosses a chapter, so the end chapter is
            ' taken from the end part: "4:2" moves chap_fin to "4" and verset_fin_norm to "2". For
            ' "Mat 3:13-17" there is no colon and the end stays at chapter 3, verse 17.
            If InStr(verset_fin, ":") Then
                chap_fin = Mid(verset_fin, 1, InStr(verset_fin, ":") - 1)
                verset_fin_norm = Mid(verset_fin, InStr(verset_fin, ":") + 1, verset_fin.Length)
            End If


            ' debut is the text before the hyphen (for example "Mat 3:13"). fin rebuilds the end
            ' as book, chapter and verse ("Mat 4:2"), because the end part alone may lack both
            ' book and chapter.
            debut = Mid(rrange, 1, InStr(rrange, "-") - 1)
            fin = livre_fin & " " & chap_fin & ":" & verset_fin_norm

            Dim passage_a_analyser As String = ""

            Try
                ' Starting two characters before the start reference keeps the CRLF that precedes
                ' it, so the line-boundary test below also works for the range's first verse. When
                ' debut is missing, or begins at position 1, the start is zero or negative, Mid
                ' throws, and the whole corpus is used instead.
                passage_a_analyser = Mid(corpus, InStr(corpus, debut) - 2, corpus.Length)
            Catch ex As Exception
                passage_a_analyser = corpus
            End Try


            ' The length runs from the cut start to the end reference's position plus its length
            ' plus one, which keeps the end line and its CRLF. If fin is absent, InStr gives 0 and
            ' only fin.Length+1 characters remain, so the test below normally fails.
            passage_a_analyser = Mid(passage_a_analyser, 1, InStr(passage_a_analyser, fin) + fin.Length + 1)


            ' Requiring the trailing CRLF stops "Mat 3:1" from matching inside "Mat 3:10".
            If passage_a_analyser.Contains(vbCrLf & search & vbCrLf) Or InStr(passage_a_analyser, search & vbCrLf) Then
                present = True
            Else
                present = False
            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' For each pericope number in liste_pericope (one per line), finds the synoptic-parallels
    ''' lines that start with that number and a dot. Each hit is appended with the pericope's
    ''' contents to two outputs: pericope_boismard gets plain lines with the contents cut to 55
    ''' characters, and syn_html gets HTML lines with the full contents. syn_html is appended to,
    ''' never cleared, so the caller's text stays in front.
    ''' </summary>
    Public Sub ContenuPericopes(ByVal liste_pericope As String, ByRef pericope_boismard As String, ByRef syn_html As String)

        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.lst_Paralleles_synoptiques, emplacement)
        Dim sr As New StreamReader(emplacement)
        Dim corpus As String = ""


        corpus = sr.ReadToEnd()
        sr.Close()
        Dim ctab_verset() As String = corpus.Split(vbCr)


        Dim ctab_pericopes() As String = liste_pericope.Split(vbCr)

        Dim iSyn As Integer
        Dim contenuPericope As String = ""
        Dim nompericope As String = ""
        Dim contenu_final As String = ""
        Dim livret As String = ""
        Dim i As Integer


        For iSyn = LBound(ctab_pericopes) To UBound(ctab_pericopes)
            livret = ctab_pericopes(iSyn)
            livret = Replace(livret, vbLf, "")
            ' VB string comparison treats Nothing and the empty string as equal, so the first
            ' empty line of the list ends all processing, including any entries after it.
            If livret = Nothing Then Exit For
            For i = LBound(ctab_verset) To UBound(ctab_verset)
                corpus = ctab_verset(i)
                corpus = Replace(corpus, vbLf, "")

                ' Requiring the dot after the number keeps pericope 12 from matching lines of
                ' pericope 123.
                If Microsoft.VisualBasic.Left(corpus, livret.Length + 1) = livret & "." Then

                    contenuPericope = ""
                    ' The lookup uses the pericope number, not the matched line, so every line
                    ' matched for the same number gets the same contents. contenuPericope is reset
                    ' first because Contenu_De_Ce_Pericope appends to it.
                    Contenu_De_Ce_Pericope(livret, contenuPericope)
                    contenuPericope = Replace(contenuPericope, "Mat_", "Matthieu ")
                    contenuPericope = Replace(contenuPericope, "Mar_", "Marc ")
                    contenuPericope = Replace(contenuPericope, "Luk_", "Luc ")
                    contenuPericope = Replace(contenuPericope, "Joh_", "Jean ")

                    nompericope = contenuPericope

                    ' Example: 60 characters of contents become the first 55 followed by "...", 58
                    ' characters in all; only the plain output is shortened.
                    If nompericope.Length > 55 Then
                        nompericope = Mid(nompericope, 1, 55) & "..."
                    End If


                    ' Each entry is prefixed with CRLF, so the first one leaves a leading line
                    ' break that is dropped below.
                    contenu_final = contenu_final & vbCrLf & "§" & corpus & " : " & Trim(nompericope)

                    syn_html = syn_html & vbCrLf & "<br><font color = 'blue'>" & "§" & corpus & "<font color = 'black'> : " & Trim(contenuPericope)
                End If
            Next
        Next

        If contenu_final <> "" Then
            ' Starting at character 3 removes that leading CRLF. The book-code replacements are
            ' repeated because the matched corpus line itself may still hold codes such as "Mat_".
            ' When nothing matched, both pericope_boismard and syn_html are left untouched.
            pericope_boismard = Mid(contenu_final, 3, contenu_final.Length)
            pericope_boismard = Replace(pericope_boismard, "Mat_", "Matthieu ")
            pericope_boismard = Replace(pericope_boismard, "Mar_", "Marc ")
            pericope_boismard = Replace(pericope_boismard, "Luk_", "Luc ")
            pericope_boismard = Replace(pericope_boismard, "Joh_", "Jean ")

            syn_html = Replace(syn_html, "Mat_", "Matthieu ")
            syn_html = Replace(syn_html, "Mar_", "Marc ")
            syn_html = Replace(syn_html, "Luk_", "Luc ")
            syn_html = Replace(syn_html, "Joh_", "Jean ")

        End If


    End Sub

    ''' <summary>
    ''' Appends to contenu, after a space, the text following the first bar of every pericope-list
    ''' line whose key equals nompericope, concatenating all such lines in file order. A read error
    ''' ends the scan without a message, and the reader is still closed afterwards.
    ''' </summary>
    Private Sub Contenu_De_Ce_Pericope(ByVal nompericope As String, ByRef contenu As String)
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.lst_Pericopes, emplacement)

        Dim sr As New StreamReader(emplacement)
        Dim ligne As String = ""

        Try
            While sr.Peek <> -1
                ligne = sr.ReadLine
                ' Comparing against the name plus "|" keeps pericope 1 from matching lines keyed
                ' 10 or 11.
                If Microsoft.VisualBasic.Left(ligne, nompericope.Length + 1) = nompericope & "|" Then
                    contenu = contenu & " " & Mid(ligne, InStr(ligne, "|") + 1)
                End If
            End While
        Catch ex As Exception

        End Try

        sr.Close()
    End Sub

    ''' <summary>
    ''' Sets livre to the text after the first semicolon of the first book-list line that contains
    ''' numero followed by a semicolon; Contains matches anywhere in the line. If no line qualifies,
    ''' livre keeps its value. numero is an Object, and the &amp; operator turns it into the text
    ''' that is searched.
    ''' </summary>
    Public Sub TrouverNomLivreAPartirDuNumero(ByRef livre As Object, ByRef numero As Object)
        Dim fichierLivresBiblique As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.lst_Livres_Bibliques, fichierLivresBiblique)
        Dim sr As New StreamReader(fichierLivresBiblique)
        Dim ligne As String = ""

        Try
            While sr.Peek <> -1
                ligne = sr.ReadLine
                If ligne.Contains(numero & ";") Then
                    livre = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

                    Exit While
                End If
            End While
        Catch ex As Exception
            ' The error is logged with the method name, and the reader is closed after the Try
            ' either way.
            fctGestionDesErreurs.BP_Log("TrouverNomLivreAPartirDuNumero:" & ex.Message)
        End Try

        sr.Close()
    End Sub

    ''' <summary>
    ''' Searches the Samuel–Chronicles–Kings harmony list for a line holding the given verse, either
    ''' exactly or within a range. When one is found, a summary of that whole line goes into
    ''' paralleles_samuelchroniquesrois, is appended to the tooltip of btnInfoContextuelles and is
    ''' shown in Infos2. The whole Bible corpus is read up front because each range check needs it.
    ''' </summary>
    Public Sub Paralleles_SamuelChroniquesRoisNew(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paralleles_samuelchroniquesrois As String)
        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.Bible_Parser, emplacement)
        Dim Bible As StreamReader = New StreamReader(emplacement)
        Dim corpus_bible As String = Bible.ReadToEnd
        Bible.Close()

        Dim trouve As Boolean = False
        Dim coderef As String = ""

        fctNavigationGenerale.DecodeAbrev(livre, coderef)

        ' ref pins book and chapter ("code ch:"), while ref2 pins only the book, so the second
        ' test below can also catch ranges that start in another chapter of the same book.
        Dim ref As String = coderef + " " + chapitre + ":"
        Dim ref2 As String = coderef + " "
        Dim refetendue As String = ""

        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.lst_Paralleles_Samuel_Chroniques_Rois, refetendue)
        Dim sr As StreamReader = New StreamReader(refetendue)
        Dim ligne As String = ""
        Dim ligneOriginale As String = ""

        Try
            While sr.Peek <> -1

                ligne = sr.ReadLine
                ligneOriginale = ligne
                ' A bar is appended so the field holding ref can always be cut at the next bar,
                ' even when it is the last field. For example, "W 2:4|X 3:1-5" with ref "X 3:"
                ' leaves ligne as "X 3:1-5".
                If ligne.Contains(ref) Then
                    Try
                        ligne = ligne & "|"
                        ligne = Mid(ligne, InStr(ligne, ref), ligne.Length)
                        ligne = Mid(ligne, 1, InStr(ligne, "|") - 1)
                        VerifSiMonVersetEstDansCeRange(ligne, ref & verset, corpus_bible, trouve)
                        If ref & verset = ligne Then
                            trouve = True
                        End If
                        If trouve Then
                            Exit While
                        End If
                    Catch ex As Exception
                    End Try
                End If

                ' This test runs on ligne as the first block left it, so after a first-block cut
                ' it works on that single field. trouve is ByRef in the range check and is set
                ' back to False there when a range fails. An exception in either block is ignored
                ' and the next line is read.
                If ligne.Contains(ref2) Then
                    Try
                        ligne = ligne & "|"
                        ligne = Mid(ligne, InStr(ligne, ref2), ligne.Length)
                        ligne = Mid(ligne, 1, InStr(ligne, "|") - 1)

                        VerifSiMonVersetEstDansCeRange(ligne, ref2 & chapitre & ":" & verset, corpus_bible, trouve)

                        If ref2 & " " & chapitre & ":" & verset = ligne Then
                            trouve = True
                        End If
                        If trouve Then
                            Exit While
                        End If
                    Catch ex As Exception
                    End Try
                End If

            End While
            sr.Close()
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.Paralleles_SamuelChroniquesRois : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' ligneOriginale holds the raw line last read, which is the matching one because the loop
        ' exits on a hit. Example: "A 3:1-5|B 7:2|C 9:4" gives "Harmonie Samuel-Chroniques-Rois :
        ' A 3:1-5, B 7:2, C 9:4".
        If trouve Then
            Try
                ligne = ligneOriginale
                Dim MonVerset = Mid(ligne, 1, InStr(ligne, "|") - 1)
                ligne = Mid(ligne, InStr(ligne, "|") + 1, ligne.Length)
                ligne = Replace(ligne, "|", ", ")

                paralleles_samuelchroniquesrois = "Harmonie Samuel-Chroniques-Rois : " & MonVerset & ", " & ligne
                ' The tooltip is appended to, so repeated calls add one line each.
                btnInfoContextuelles.ToolTipText &= vbCrLf & paralleles_samuelchroniquesrois

                Infos2.Text = paralleles_samuelchroniquesrois.ToString

            Catch
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Finds the first video-list line that mentions the current verse, either exactly or within a
    ''' range. It fills the HTML template from the videos reference file with that line's file and
    ''' title, then saves the result under a fixed header with an image as the videos page. The page
    ''' is written on every call, holding only the header when no video matches.
    ''' </summary>
    Public Sub Videos(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, mot As String)

        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.Bible_Parser, emplacement)
        Dim Bible As StreamReader = New StreamReader(emplacement)
        Dim corpus_bible As String = Bible.ReadToEnd
        Bible.Close()

        Dim contenu_fichier_traductions As String = ""
        Dim traductions_de_ce_verset As String = ""
        Dim coderef As String = ""
        fctNavigationGenerale.DecodeAbrev(livre, coderef)

        Dim versetencours As String = coderef + " " + chapitre + ":" + verset
        Dim debutversetencours As String = coderef + " " + chapitre + ":"
        Dim tabversets() As String = Nothing
        Dim fichiervideo As String = ""
        Dim repertoire As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.lst_Videos, fichiervideo)
        ' Removing the list file's name gives its folder; this value is replaced by the line's
        ' file field when a video is found.
        repertoire = Replace(fichiervideo, "lst_Videos.bpf", "")
        Dim trouve As Boolean = False
        Dim present As Boolean = False
        Dim ligne_video_complete As String = ""

        'attention le fichier vidéo peut contenir plusieurs versets ex:MAT 2:1,MAT 2:2,...
        Dim listeversets As String = ""


        Dim combovideos As String = ""
        ' combovideos receives a file location, not file contents, and that location is what later
        ' replaces "%" in the template.
        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.cb_videos, combovideos)


        Dim src As StreamReader = New StreamReader(fichiervideo)
        Try
            While src.Peek <> -1
                contenu_fichier_traductions = src.ReadLine
                ' Lines are parsed as "file;title@ref,ref,...". The book-and-chapter test picks
                ' candidate lines, then each comma-separated reference after the first "@" is
                ' compared. Example: "f;T@MAT 2:1,MAT 2:3-5" gives the entries "MAT 2:1" and "MAT
                ' 2:3-5".
                If contenu_fichier_traductions.Contains(debutversetencours) Then
                    ligne_video_complete = contenu_fichier_traductions
                    tabversets = Mid(contenu_fichier_traductions, InStr(contenu_fichier_traductions, "@") + 1, contenu_fichier_traductions.Length).Split(",")

                    For Each listeversets In tabversets
                        listeversets = Replace(listeversets, vbLf, "")
                        listeversets = Replace(listeversets, vbCr, "")
                        If listeversets = versetencours Then
                            trouve = True
                            ' Exit While leaves both the For Each and the reading loop, so
                            ' ligne_video_complete keeps the matching line.
                            Exit While
                        Else
                            Dim vt As String = Trim(listeversets)
                            ' A non-hyphenated entry that differs from versetencours fails here as
                            ' well: the range parser throws on the missing hyphen, catches the
                            ' error itself, and present stays False.
                            VerifSiMonVersetEstDansCeRange(vt, versetencours, corpus_bible, present)
                            If present Then
                                trouve = True
                                Exit While
                            End If

                        End If
                    Next
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.ToString)
        End Try
        src.Close()

        If trouve Then
            fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.lst_videos_ref_loc, fichiervideo)
            src = New StreamReader(fichiervideo)
            contenu_fichier_traductions = src.ReadToEnd
            src.Close()
            ' With the example line, repertoire becomes "f" and nomtrouve becomes "T".
            repertoire = Mid(ligne_video_complete, 1, InStr(ligne_video_complete, ";") - 1)
            Dim nomtrouve As String = Mid(ligne_video_complete, InStr(ligne_video_complete, ";") + 1, ligne_video_complete.Length)
            nomtrouve = Mid(nomtrouve, 1, InStr(nomtrouve, "@") - 1)
            ligne_video_complete = Mid(ligne_video_complete, InStr(ligne_video_complete, ";") + 1, ligne_video_complete.Length)
            ligne_video_complete = Mid(ligne_video_complete, InStr(ligne_video_complete, ";") + 1, ligne_video_complete.Length)


            ' The template is filled by plain text replacement, so every "%" in it becomes the
            ' combovideos location.
            contenu_fichier_traductions = Replace(contenu_fichier_traductions, "%", combovideos)

            contenu_fichier_traductions = Replace(contenu_fichier_traductions, "#titre#", nomtrouve & "<br>")
            contenu_fichier_traductions = Replace(contenu_fichier_traductions, "#fichier#", repertoire)

            'on réinitialise versets
            listeversets = ""

        Else
            contenu_fichier_traductions = ""
        End If

        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.video_texte_haut_de_page, traductions_de_ce_verset)
        ' traductions_de_ce_verset is reused here to hold the header image's location. The header
        ' defines the "VID" anchor and links back to "#menu".
        Dim d As String = "<a name = 'VID'><a href = '#menu'><img alt = 'Vidéos' src='" & _
            traductions_de_ce_verset & _
             "' width='38' height='57' border = '0' /></a>" & _
             "<b><font size = '4'>  Vidéos</font><font face = 'Gentium' size = '3'></b> " & _
             "<br><font face= 'Gentium' size = '3'><br>" & _
             contenu_fichier_traductions

        Dim msave As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.videos_htm, msave)
        fctNavigationGenerale.EnregistreCeDocument(d, msave)

    End Sub

    ''' <summary>
    ''' For an Old Testament verse, finds the first line in the AT–Josephus parallels list whose
    ''' reference range holds the verse. parjos gets a plain summary, and parjos_html gets the same
    ''' summary linking to the converted AJ reference. Nothing is written when ATouNT2 does not
    ''' report "AT" or no line matches, so both outputs keep the caller's values.
    ''' </summary>
    Private Sub Paralleles_Josephe(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef parjos As String, ByRef parjos_html As String)

        Dim fichierparalleles_josephe As String = ""
        Dim ligne As String = ""
        Dim corpus As String = ""
        Dim contenu_archetexte() As String
        Dim ref As String = ""
        Dim contenu As String = ""
        Dim refj_loeb As String = ""

        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.Bible_Parser, emplacement)
        Dim Bible As StreamReader = New StreamReader(emplacement)
        Dim corpus_bible As String = Bible.ReadToEnd
        Bible.Close()


        Dim trouve As Boolean = False
        Dim coderef As String = ""

        fctNavigationGenerale.DecodeAbrev(livre, coderef)

        Dim ref_complete As String = coderef + " " + chapitre + ":" + verset

        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.lst_Paralleles_AT_Josephe, fichierparalleles_josephe)
        Dim sr As StreamReader = New StreamReader(fichierparalleles_josephe)
        corpus = sr.ReadToEnd()
        sr.Close()

        Dim at_ou_nt As String = ""
        Dim refinterne As String = livre

        Dim reftrouveedans As Boolean = False
        ATouNT2(refinterne, at_ou_nt, reftrouveedans)
        If at_ou_nt = "AT" Then
            Try
                ' Cutting at the first "code " occurrence skips the lines of earlier books. If the
                ' code is absent, InStr gives 0, Mid throws, and the full list is scanned.
                corpus = Mid(corpus, InStr(corpus, coderef + " "), corpus.Length)

            Catch
            End Try

            contenu_archetexte = corpus.Split(vbCr)

            Dim iarchetexte As Integer

            For iarchetexte = LBound(contenu_archetexte) To UBound(contenu_archetexte)
                ligne = contenu_archetexte(iarchetexte)
                ' Lines are "ref;contenu"; any line without a semicolon is skipped.
                If InStr(ligne, ";") = 0 Then Continue For
                ref = Mid(ligne, 1, InStr(ligne, ";") - 1)
                contenu = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)

                'intégré le 27/01/2014

                Try
                    ' The chapter test is only a substring check ("3:" also occurs in "13:"), so
                    ' it narrows the candidates and the range check decides. That check can set
                    ' trouve back to False, so trouve reflects only the last checked line.
                    If InStr(ref, chapitre & ":") Then VerifSiMonVersetEstDansCeRange(ref, ref_complete, corpus_bible, trouve)
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.ToString)
                End Try


                If trouve Then
                    ' contenu is passed ByRef, but Convertir_WhistonLoeb restores it before
                    ' returning, so the original text still feeds the summary below.
                    Convertir_WhistonLoeb(contenu, refj_loeb)
                    Exit For
                End If

            Next


            ' var drops "</a>" before going into the link target, while the visible link text
            ' keeps refj_loeb as it is.
            Dim var As String = Replace(refj_loeb, "</a>", "")


            If trouve Then
                If refj_loeb <> "" Then
                    ' Example: ref_complete "X 2:3", refj_loeb "P" and contenu "Q" give "… : X 2:3
                    ' = AJ P (Q)".
                    parjos = "Parallèles de l'AT avec Josèphe (1) : " & ref_complete & " = AJ " & refj_loeb & " (" & Trim(contenu) & ")"
                    parjos_html = "Parallèles de l'AT avec Josèphe (1) : " & ref_complete & " = <a href = '#*VERSION(JOE) Ant " & var & "'>AJ " & refj_loeb & "</a> (" & Trim(contenu) & ")"
                Else
                    parjos = "Parallèles de l'AT avec Josèphe (1) : " & ref_complete & " = " & Trim(contenu)
                    parjos_html = "Parallèles de l'AT avec Josèphe (1) : " & ref_complete & " = " & Trim(contenu)
                End If

                ' Only the plain summary has its line breaks stripped; parjos_html keeps any that
                ' contenu carries.
                parjos = Replace(parjos, vbCrLf, "")
                parjos = Replace(parjos, vbCr, "")
                parjos = Replace(parjos, vbLf, "")
            End If
        End If

    End Sub
    ' convertit la référence WHISTON en équivalent LOEB
    Public Sub Convertir_WhistonLoeb(ByRef refj As String, ByRef refj_loeb As String)

        ' Looks up refj in the conversion list, whose lines are "target;source", and writes the
        ' target part of the first line whose source (dots read as colons) equals refj. refj_loeb
        ' keeps its value when nothing matches. Only the part before a hyphen is used, and refj is
        ' restored from refjbis at the end, so the caller's text is unchanged.
        Dim refjbis As String = refj

        If InStr(refj, "-") Then
            refj = Mid(refj, 1, InStr(refj, "-") - 1)

        End If

        Dim fichier_refj As String = ""
        Dim corpus As String = ""
        Dim ligne As String = ""

        fctNavigationGenerale.EmplacementDuFichier(FichierRessourcesTextuels.lst_ref_AJ_Whiston_Loeb, fichier_refj)
        Dim sr As StreamReader = New StreamReader(fichier_refj)
        corpus = sr.ReadToEnd
        sr.Close()
        ' Example: "AJ 7.4.1-7.4.3" was cut above to "AJ 7.4.1"; here it becomes "AJ 7:4:1" and
        ' then "7:4:1".
        refj = Replace(refj, ".", ":")
        refj = Replace(refj, "AJ ", "")
        Dim trouve_ligne As Boolean = False


        Dim t() As String = corpus.Split(vbCr)
        Dim i As Integer


        For i = LBound(t) To UBound(t)
            ligne = t(i)


            ' Lines come from a split on CR, so each one after the first starts with LF. The
            ' source part at the end of the line carries no break and is compared directly, so a
            ' line "P;7.4.1" matches "7:4:1".
            If Replace(Mid(ligne, InStr(ligne, ";") + 1, ligne.Length), ".", ":") = refj Then
                trouve_ligne = True

                Exit For

            End If
        Next

        If trouve_ligne Then

            ' The target part still holds the LF left by the split, and Trim removes only spaces,
            ' hence the replacements that follow.
            refj_loeb = Mid(ligne, 1, InStr(ligne, ";") - 1)
            refj_loeb = Trim(refj_loeb)
            refj_loeb = Replace(refj_loeb, vbCrLf, "")
            refj_loeb = Replace(refj_loeb, vbLf, "")

        End If

        refj = refjbis

    End Sub

    ''' <summary>
    ''' Builds leversetencours by joining the book field to the trimmed chapter and verse with an
    ''' underscore, so "Mat", "3" and "1" give "Mat_3:1". It then runs Afficher_Exegese_Threading on
    ''' the worker thread, and any exception from either step is discarded.
    ''' </summary>
    Private Sub bgw_Exegese_DoWork(sender As System.Object, _
                                          e As System.ComponentModel.DoWorkEventArgs) _
                                          Handles bgw_Exegese.DoWork


        Try
            leversetencours = cboLivres.Text & "_" & Trim(txtChapitre.Text) & ":" & Trim(txtVerset.Text)
            Afficher_Exegese_Threading()

        Catch
        End Try


        Exit Sub

    End Sub

#End Region


End Class
