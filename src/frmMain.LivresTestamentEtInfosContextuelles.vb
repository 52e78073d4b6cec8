' Classifies a book name as Old or New Testament and builds the tooltip of btnInfoContextuelles
' for the verse currently selected in cboLivres, txtChapitre and txtVerset.
' InformationsContextuelles first looks in the file resolved by id 746 for a saved entry for that
' verse and, if it finds one, shows the saved text at once. Otherwise it calls ATouNT2 to choose
' which testament-specific lookups to run, then appends each non-empty result as a new line of the
' tooltip text. It then writes the gathered text back under its verse key. The tooltip text is the
' shared state: the lookups extend it in call order, and several of them read it first to skip
' text that is already there.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets etendue to "AT" for 39 Old Testament names and to "NT" for 27 New Testament names, and
    ''' to "" for anything else; danslabibleoupas is then derived from etendue alone. For example,
    ''' "1 Jean" gives "NT" and True, while "Tobie" gives "" and False. Two books accept two
    ''' spellings each: Esaïe or Isaïe, and Habaquq or Habacuc. Matching is by plain equality, so
    ''' the name must be one of the listed spellings exactly, including accents and the space in
    ''' numbered books such as "2 Rois".
    ''' </summary>
    Public Sub ATouNT2(ByVal livre As String, ByRef etendue As String, ByRef danslabibleoupas As Boolean)
        ' ____________________________________________________________________________________________________________________________________________________
        ' | Identification des livres de la Bible.                                                                                                            |
        ' | ='AT' : l'ancien testament                                                                                                                        |
        ' | ='NT' : le nouveau testament                                                                                                                      |
        ' | =''   : livre non reconnu                                                                                                                         |
        ' |___________________________________________________________________________________________________________________________________________________|

        If livre = "Genèse" Then
            etendue = "AT"
        ElseIf livre = "Exode" Then
            etendue = "AT"
        ElseIf livre = "Lévitique" Then
            etendue = "AT"
        ElseIf livre = "Nombres" Then
            etendue = "AT"
        ElseIf livre = "Deutéronome" Then
            etendue = "AT"
        ElseIf livre = "Josué" Then
            etendue = "AT"
        ElseIf livre = "Juges" Then
            etendue = "AT"
        ElseIf livre = "Ruth" Then
            etendue = "AT"
        ElseIf livre = "1 Samuel" Then
            etendue = "AT"
        ElseIf livre = "2 Samuel" Then
            etendue = "AT"
        ElseIf livre = "1 Rois" Then
            etendue = "AT"
        ElseIf livre = "2 Rois" Then
            etendue = "AT"
        ElseIf livre = "1 Chroniques" Then
            etendue = "AT"
        ElseIf livre = "2 Chroniques" Then
            etendue = "AT"
        ElseIf livre = "Esdras" Then
            etendue = "AT"
        ElseIf livre = "Néhémie" Then
            etendue = "AT"
        ElseIf livre = "Esther" Then
            etendue = "AT"
        ElseIf livre = "Job" Then
            etendue = "AT"
        ElseIf livre = "Psaumes" Then
            etendue = "AT"
        ElseIf livre = "Proverbes" Then
            etendue = "AT"
        ElseIf livre = "Ecclésiaste" Then
            etendue = "AT"
        ElseIf livre = "Cantique des cantiques" Then
            etendue = "AT"
        ElseIf livre = "Esaïe" Or livre = "Isaïe" Then
            etendue = "AT"
        ElseIf livre = "Jérémie" Then
            etendue = "AT"
        ElseIf livre = "Lamentations" Then
            etendue = "AT"
        ElseIf livre = "Ezéchiel" Then
            etendue = "AT"
        ElseIf livre = "Daniel" Then
            etendue = "AT"
        ElseIf livre = "Osée" Then
            etendue = "AT"
        ElseIf livre = "Joël" Then
            etendue = "AT"
        ElseIf livre = "Amos" Then
            etendue = "AT"
        ElseIf livre = "Abdias" Then
            etendue = "AT"
        ElseIf livre = "Jonas" Then
            etendue = "AT"
        ElseIf livre = "Michée" Then
            etendue = "AT"
        ElseIf livre = "Nahoum" Then
            etendue = "AT"
        ElseIf livre = "Habaquq" Or livre = "Habacuc" Then
            etendue = "AT"
        ElseIf livre = "Sophonie" Then
            etendue = "AT"
        ElseIf livre = "Aggée" Then
            etendue = "AT"
        ElseIf livre = "Zacharie" Then
            etendue = "AT"
        ElseIf livre = "Malachie" Then
            etendue = "AT"

        ElseIf livre = "Matthieu" Then
            etendue = "NT"
        ElseIf livre = "Marc" Then
            etendue = "NT"
        ElseIf livre = "Luc" Then
            etendue = "NT"
        ElseIf livre = "Jean" Then
            etendue = "NT"
        ElseIf livre = "Actes" Then
            etendue = "NT"
        ElseIf livre = "Romains" Then
            etendue = "NT"
        ElseIf livre = "1 Corinthiens" Then
            etendue = "NT"
        ElseIf livre = "2 Corinthiens" Then
            etendue = "NT"
        ElseIf livre = "Galates" Then
            etendue = "NT"
        ElseIf livre = "Ephésiens" Then
            etendue = "NT"
        ElseIf livre = "Philippiens" Then
            etendue = "NT"
        ElseIf livre = "Colossiens" Then
            etendue = "NT"
        ElseIf livre = "1 Thessaloniciens" Then
            etendue = "NT"
        ElseIf livre = "2 Thessaloniciens" Then
            etendue = "NT"
        ElseIf livre = "1 Timothée" Then
            etendue = "NT"
        ElseIf livre = "2 Timothée" Then
            etendue = "NT"
        ElseIf livre = "Tite" Then
            etendue = "NT"
        ElseIf livre = "Philémon" Then
            etendue = "NT"
        ElseIf livre = "Hébreux" Then
            etendue = "NT"
        ElseIf livre = "Jacques" Then
            etendue = "NT"
        ElseIf livre = "1 Pierre" Then
            etendue = "NT"
        ElseIf livre = "2 Pierre" Then
            etendue = "NT"
        ElseIf livre = "1 Jean" Then
            etendue = "NT"
        ElseIf livre = "2 Jean" Then
            etendue = "NT"
        ElseIf livre = "3 Jean" Then
            etendue = "NT"
        ElseIf livre = "Jude" Then
            etendue = "NT"
        ElseIf livre = "Révélation" Then
            etendue = "NT"

        Else
            ' This is the only branch that leaves etendue empty, and an empty etendue is what
            ' makes danslabibleoupas False below.
            etendue = ""
        End If

        ' Because the flag is computed from etendue rather than set in each branch, a new book
        ' added above only needs its etendue assignment.
        If etendue = "" Then
            danslabibleoupas = False
        Else
            danslabibleoupas = True
        End If
    End Sub
    ' =====================================
    Public Sub InformationsContextuelles()
        ' __________________________________________________________________________________________________________________________________________________________________________________________________________________________________
        ' | Permet de rassembler toutes les informations contextuelles disponibles pour le verset en cours, afin de les afficher dans l'infobulle                                                                                        |
        ' |__________________________________________________________________________________________________________________________________________________________________________________________________________________________________|

        ' -------------------- fichier caché des synopses parallèles de la Bible ---------------------
        Dim sEmplacementGenerique As String = ""
        ' Id 746 is also used by the save step at the end of the method, so this read sees the
        ' verse keys that earlier calls wrote there.
        Call EmplacementDuFichier(746, sEmplacementGenerique)

        ' The file is opened and read before the preference check and outside the Try block below.
        ' An exception raised while opening or reading it therefore propagates to the caller
        ' instead of being logged.
        Dim Lecteur As New StreamReader(sEmplacementGenerique)
        Dim doc As String = Lecteur.ReadToEnd
        Lecteur.Close()

        ' si l'utilisateur s'est désistée de l'affichage des infos contextuelles, il faut s'arrêter là
        Dim i As String = ""
        ' Preference slot 20 holding the marker "#ICN#" turns the whole feature off, so no lookup
        ' runs and nothing is saved.
        LectureDesPreferences(20, i)
        If i = "#ICN#" Then Exit Sub

        ' The cache key is "@" & book & " " & chapter & ":" & verse & "@", with the same layout
        ' the save step writes. For example, "Jean", "3" and "16" give "@Jean 3:16@". A nonzero
        ' InStr position counts as True here.
        If InStr(doc, "@" & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text & "@", vbBinaryCompare) Then
            ' plutôt que de récupérer chaque infos de façon individuelle, on les lis dans le fichier des info de références et on affiche dans l'infobulle le verset ou des de ses déclinaisons

            doc = Mid(doc, InStr(doc, vbCrLf, vbBinaryCompare) + 1, doc.Length)
            ' Every LF in the remaining text is removed, not only the leading one, so inner CRLF
            ' pairs are left as lone CRs.
            doc = Replace(doc, vbLf, "", 1, -1, vbBinaryCompare)

            ' A cache hit replaces the tooltip text outright, unlike the lookups below, which
            ' append to it.
            btnInfoContextuelles.ToolTipText = doc.ToString

            ' A cache hit returns here, so none of the lookups below run and nothing is saved
            ' again.
            Exit Sub

        End If

        ' si cette vérification est faite alors que le verset est en cours d'affichage, le ToolTipText est déjà la valeur de cette vérification 
        If InStr(Info.Text, "Consultation") Then Exit Sub


        ' Every lookup from here to the save step shares this Try. An exception in any of them
        ' therefore skips all later lookups and the save. The tooltip keeps whatever had already
        ' been appended.
        Try


            Dim c As String = txtChapitre.Text
            Dim v As String = txtVerset.Text
            Dim l As String = cboLivres.Text
            Dim atout As Boolean = False
            Dim etendue As String = ""

            ' etendue decides which branch runs, and atout gates the whole block of biblical
            ' lookups. For an unrecognised book, only the lookups after that block run.
            Call ATouNT2(l, etendue, atout)

            If atout = True Then

                If etendue = "AT" Then

                    ' __________________________________________________________________________________________________________________________________________________
                    '|Variantes Septante / Texte Massorétique                                                                                                          |
                    '|_________________________________________________________________________________________________________________________________________________|

                    Dim nbvariantesln As Integer = 0

                    Dim Hebreu_TM As String = ""
                    Dim Hebreu_TM_translit As String = ""
                    ' Only the variant count nbvariantesln is used from this call. The two Hebrew
                    ' strings are not read afterwards in this method.
                    fctNavigationGenerale.LireTov(l, c, v, Hebreu_TM, Hebreu_TM_translit, False, nbvariantesln, 0, "")

                    ' A count of 1 adds "... : 1 variante" and a count of 3 adds "... : 3
                    ' variantes". A count of 0 adds nothing.
                    If nbvariantesln = 1 Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & "Septante / Texte Massorétique : " & nbvariantesln.ToString & " variante"
                    End If
                    If nbvariantesln > 1 Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & "Septante / Texte Massorétique : " & nbvariantesln.ToString & " variantes"
                    End If


                    Dim sTiquneSopherim As String = ""
                    Call TiquneSopherim(l, c, v, sTiquneSopherim)
                    If sTiquneSopherim <> "" Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & sTiquneSopherim
                    End If

                    Dim sTiquneSopherimElohim As String = ""
                    Call TiquneSopherimElohim(l, c, v, sTiquneSopherimElohim)
                    If sTiquneSopherimElohim <> "" Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & sTiquneSopherimElohim

                    End If


                    Dim sTiquneSopherimDH As String = ""
                    Call TiquneSopherimDH(l, c, v, sTiquneSopherimDH)
                    If sTiquneSopherimDH <> "" Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & sTiquneSopherimDH

                    End If


                    Dim HendiadysVerbal1 As String = ""
                    Call HendiadysVerbalHebreu(l, c, v, HendiadysVerbal1)
                    If HendiadysVerbal1 <> "" Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & HendiadysVerbal1
                    End If


                    Dim sParonomaseInfinitive As String = ""
                    Call ParonomaseInfinitive(l, c, v, sParonomaseInfinitive)
                    If sParonomaseInfinitive <> "" Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & sParonomaseInfinitive
                    End If


                    Dim Variantes As String = ""
                    Dim nbVariantes As Integer = 0

                    Call frmReferences.Variantes_DSS(l, c, v, Variantes, nbVariantes)

                    If Variantes <> "" Then

                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Variantes

                    End If


                    Dim Apparat_Mirecuriensia As String = ""
                    Call frmReferences.Apparat_Mirecurensia(l, c, v, Apparat_Mirecuriensia)
                    ' Unlike the earlier lookups, this apparatus is appended only when its exact
                    ' text is not already in the tooltip. The check uses a binary, case-sensitive
                    ' comparison.
                    If Apparat_Mirecuriensia <> "" And InStr(btnInfoContextuelles.ToolTipText, Apparat_Mirecuriensia, vbBinaryCompare) = 0 Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Apparat_Mirecuriensia

                    End If


                    Dim Apparat_HOTTP As String = ""
                    Call frmReferences.Apparat_HOTTP(l, c, v, "", Apparat_HOTTP)
                    ' HOTTP receives an empty fourth argument and uses the same
                    ' not-already-present test as the line before.
                    If Apparat_HOTTP <> "" And InStr(btnInfoContextuelles.ToolTipText, Apparat_HOTTP, vbBinaryCompare) = 0 Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Apparat_HOTTP

                    End If

                Else ' Nouveau Testament

                    ' __________________________________________________________________________________________________________________________________________________
                    '|Collocations impliquant un verbe d'état                                          - Grec NT                                                         |
                    '|_________________________________________________________________________________________________________________________________________________|

                    Dim sColwellRule As String = ""
                    ' The three Greek lookups that follow each append their result whenever it is
                    ' non-empty, with no duplicate test.
                    Call ColwellRule(l, c, v, sColwellRule)
                    If sColwellRule <> "" Then

                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & sColwellRule

                    End If

                    Dim sSharpRule As String = ""
                    Call SharpRule(l, c, v, sSharpRule)
                    If sSharpRule <> "" Then

                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & sSharpRule

                    End If

                    Dim sInfinitifArticule As String = ""
                    Call InfinitifArticule(l, c, v, sInfinitifArticule)

                    If sInfinitifArticule <> "" Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & sInfinitifArticule

                    End If

                    Dim Synoptique As String = ""
                    Dim ParallelesSynoptiquesAutresLivres As String = ""

                    ' Synoptic parallels are looked up only for the four Gospels.
                    If l = "Matthieu" Or l = "Marc" Or l = "Luc" Or l = "Jean" Then

                        Try
                            ' Any exception from this lookup is caught and ignored here, so the
                            ' rest of the New Testament lookups still run instead of jumping to
                            ' the outer Catch.
                            Call Paralleles_Synoptiques(l, c, v, Synoptique, ParallelesSynoptiquesAutresLivres)

                            ' The result is appended only if it is non-empty and not already
                            ' present in the tooltip text.
                            If InStr(btnInfoContextuelles.ToolTipText, Synoptique, vbBinaryCompare) = 0 _
                                And Synoptique <> "" Then

                                btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Synoptique

                            End If

                        Catch ex As Exception

                        End Try

                    End If

                    Dim NestleAlandFR As String = ""
                    Dim SynopseAlandFR As String = ""

                    If l = "Matthieu" Or l = "Marc" Or l = "Luc" Or l = "Jean" Then
                        Call Synopse_Aland_FR(l, c, v, NestleAlandFR, SynopseAlandFR)
                    End If

                End If

                Dim Conforma_Lxx As String = ""
                Dim Conforma_Tm As String = ""
                Dim Conforma_Ds As String = ""

                ' This call and the ones after it run for both testaments, because they sit inside
                ' the atout test but outside the AT/NT branch.
                Call fctNavigationGenerale.Conformation_LXXTMDSS(l, c, v, Conforma_Lxx, Conforma_Tm, Conforma_Ds)
                If Conforma_Lxx <> "" Then
                    btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Conforma_Lxx

                End If

                If Conforma_Tm <> "" Then
                    btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Conforma_Tm

                End If

                If Conforma_Ds <> "" Then
                    btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Conforma_Ds

                End If

                Dim ParallelesBibliques1 As String = ""
                ' From here on, l holds "Isaïe" instead of "Esaïe", so Bullinger and every later
                ' lookup also receive "Isaïe". The cache keys still use cboLivres.Text unchanged.
                If l = "Esaïe" Then l = "Isaïe"
                Call ParallelesBibliques(l, c, v, ParallelesBibliques1)

                Dim Bullinger As String = ""

                Try
                    ' Errors from this lookup are logged with their stack trace and then passed
                    ' over, so the parallel-passage step below still runs.
                    Call Bullinger_FOS(l, c, v, Bullinger)
                    ' Bullinger is appended only when it is not empty and not already present.
                    If Bullinger <> "" And InStr(btnInfoContextuelles.ToolTipText, Bullinger, vbBinaryCompare) = 0 Then
                        btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Bullinger
                    End If

                Catch ex As Exception

                    Call BP_Log("frmMain.INformationsContextuelles / Bullinger : " & ex.Message & vbCrLf & ex.StackTrace)

                End Try

                ' Drops one leading CRLF so that the parallels do not start with an empty line.
                ' For example, vbCrLf & "Gn 1:1" becomes "Gn 1:1".
                If Mid(ParallelesBibliques1, 1, 2) = vbCrLf Then

                    ParallelesBibliques1 = Mid(ParallelesBibliques1, 3, ParallelesBibliques1.Length)

                End If

                If ParallelesBibliques1 <> "" And InStr(btnInfoContextuelles.ToolTipText, ParallelesBibliques1, vbBinaryCompare) = 0 Then


                    ' The tooltip text is worked on in a local copy, and the literal text "False"
                    ' is treated as empty.
                    Dim a As String = btnInfoContextuelles.ToolTipText
                    If a = "False" Then a = ""
                    ' Blank lines made of a single space are collapsed. For example, "A" & vbCrLf
                    ' & " " & vbCrLf & "B" becomes "A" & vbCrLf & "B". The result is then checked
                    ' again for presence, because the test above ran on the text before
                    ' collapsing.
                    ParallelesBibliques1 = Replace(ParallelesBibliques1, vbCrLf & " " & vbCrLf, vbCrLf, , , vbBinaryCompare)
                    ' When the copy is empty, the parallels become the whole text with no leading
                    ' line break. Otherwise they are added after a CRLF.
                    If InStr(a, ParallelesBibliques1) = 0 Then If a = "" Then a = ParallelesBibliques1 Else a = a & vbCrLf & ParallelesBibliques1

                    btnInfoContextuelles.ToolTipText = a

                End If

            End If

            ' The SBL apparatus is added only for New Testament books and is appended without a
            ' duplicate test.
            If etendue = "NT" Then

                Dim SBL As String = ""
                Call frmReferences.Apparat_SBL(l, c, v, "", SBL)
                If SBL <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & SBL

            End If

            Dim ExpressionsIdio As String = ""
            ' This lookup and the patristic indexes below run for every verse, including books
            ' that ATouNT2 did not recognise. Only the first output of each index call is shown;
            ' the translation outputs are not used here.
            Call ExpressionsIdiomatiques_Hebreu(l, c, v, ExpressionsIdio)
            If ExpressionsIdio <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & ExpressionsIdio

            Dim Bonsirven As String = ""
            Call Bonsirven_TextesRabbiniques(l, c, v, Bonsirven)

            If Bonsirven <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Bonsirven

            Dim Philon As String = ""
            Dim Philon_Traduction As String = ""

            Call IndexBiblique_Philon_New(l, c, v, Philon, Philon_Traduction)
            If Philon <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Philon

            Dim Justin As String = ""
            Dim Justin_Traduction As String = ""
            Call IndexBiblique_Justin(l, c, v, Justin, Justin_Traduction)
            If Justin <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Justin

            Dim Irenee As String = ""
            Dim Irenee_Traduction As String = ""
            Call IndexBiblique_Irenee(l, c, v, Irenee, Irenee_Traduction)
            If Irenee <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Irenee

            Dim Eusebe As String = ""
            Dim Eusebe_Traduction As String = ""
            Call IndexBiblique_Eusebe(l, c, v, Eusebe, Eusebe_Traduction)
            If Eusebe <> "" Then btnInfoContextuelles.ToolTipText = btnInfoContextuelles.ToolTipText & vbCrLf & Eusebe


            ' _____________
            ' | Sauvegarde |
            ' \____________________________________________________
            '
            Dim s As String = btnInfoContextuelles.ToolTipText
            ' The save step stores the final tooltip text under the same "@book chapter:verse@"
            ' key that the cache test at the top searches for, followed by a CRLF.
            Dim sEmplacementSynopses As String = ""
            Call EmplacementDuFichier(746, sEmplacementSynopses)
            ' The key is built from cboLivres.Text, not from l, so a verse shown under "Esaïe" is
            ' saved under "Esaïe" even though the lookups received "Isaïe".
            Call EnregistreCeDocument("@" & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text & "@" & vbCrLf & s, sEmplacementSynopses)
            Dim sEmplacementInfos As String = ""
            Call EmplacementDuFichier(599, sEmplacementInfos)

            ' A second record, ";book chapter:verse;", is written to the file with id 599. It
            ' contains the verse key only, not the gathered text.
            Call EnregistreCeDocument(";" & cboLivres.Text & " " & txtChapitre.Text & ":" & txtVerset.Text & ";", sEmplacementInfos)
            ' / Sauvegarde
            ' --------------------------------------------------------


        Catch ex As Exception

            ' The log line names the method. The tooltip is left with whatever text was appended
            ' before the failure.
            Call BP_Log("InformationsContextuelles : " & ex.Message & vbCrLf & ex.StackTrace)

        End Try

    End Sub

End Class
