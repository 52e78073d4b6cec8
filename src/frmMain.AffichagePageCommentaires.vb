' Builds the commentary page for the verse chosen on the main form once a background job finishes.
' A first pass reads one prepared HTML file for each commentary source whose title key appears in
' a titles list. Text without the '<br>Aucune entrée' marker is kept in Texteborne and counted,
' and the rest is gathered in Matrice. A second pass adds an icon link to a menu for each source
' whose marker token is absent from Matrice, repeating the book and testament gates of the first
' pass. Header, menu, count and text are saved as one HTML file, which a child window's browser
' control then opens.
Imports System.ComponentModel
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised by the BackgroundWorker once its work has ended. When the worker was started from the
    ''' form's thread, as WinForms code normally does, this handler runs on that thread, so it can
    ''' update controls and windows directly. It takes its inputs from the book combo box and the
    ''' chapter and verse text boxes rather than from e. The work runs in two passes over the same
    ''' sources. The first reads files and sorts them into Texteborne or Matrice. The second builds
    ''' the icon menu only from what the first pass left behind.
    ''' </summary>
    Private Sub bgw_Commentaires_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_Commentaires.RunWorkerCompleted
        Dim abrev As String = ""
        Dim NomAbrege As String = ""
        ' Trimmed so that spaces typed around the numbers don't end up in NomComplet or in the
        ' window titles built from it.
        Dim chapitre As String = Trim(txtChapitre.Text)
        Dim verset As String = Trim(txtVerset.Text)
        ' The book name is trimmed as well because many gates below compare it with literal book
        ' names using =, which is an exact match. With a trailing space, 'Jean ' would fail every
        ' 'Jean' test and those sources would be skipped without any message.
        Dim LivreATraiter As String = Trim(cboLivres.Text)
        Dim TestamentEnCours As String = ""
        Dim CheminKuen As String = ""
        Dim LienEnCours As String = ""
        Dim NomComplet As String = ""
        Dim Emplacement As Integer = 0
        ' Gathers the whole text of each source file that held the no-entry marker. The menu pass
        ' searches this single string for each source's token and shows the icon only when that
        ' token never arrived here. A source that was never read adds nothing, which is why the
        ' menu gates have to repeat the book and testament conditions of the reading pass.
        Dim Matrice As String = ""
        ' A path holder that is reused throughout. Each EmplacementDuFichier call overwrites it
        ' with the next source file to open, and near the end with the output page path. Its value
        ' is therefore only meaningful right after the call that set it.
        Dim ITF As String = ""
        ' Serves twice: as the separator placed before each kept source text, and as the prefix of
        ' the no-entry test. A source therefore counts as empty only when 'Aucune entrée' directly
        ' follows a '<br>' in its text.
        Const RetourLigne As String = "<br>"
        Dim EOL As String = Environment.NewLine
        ' Counts sources that returned content, one per source however many passages that source
        ' holds. At the end it chooses between the 'N références' line and the 'Aucun résultat'
        ' line.
        Dim NumeroCommentaire As Integer = 0
        Dim CompteurAncresCommentaires As Integer = 0
        Dim Textebrut As String = ""
        Dim Texteborne As String = ""
        Dim listetitres As String = ""
        Dim menu As String = ""
        Dim BibleMere As String = ""

        ' Loads the titles list into listetitres. Every source block below is enabled by a
        ' substring search in this text. This call runs before On Error is set, so a failure here
        ' is not caught by GestErr. If the text comes back empty, InStr returns 0 for every key:
        ' no source is read, the count stays at zero and the menu stays empty.
        ToutLireFichier(857, listetitres)

        ' From here on, any run-time error jumps to GestErr, which shows the message and leaves
        ' the sub. Whatever was built so far is dropped. For example, a missing source file makes
        ' the StreamReader constructor throw and ends the whole run this way, before any page is
        ' written.
        On Error GoTo GestErr
        ' abrev is used only to build NomComplet. TestamentEnCours is compared with 'NT' and 'AT'
        ' in many gates below. A value that is neither, including an empty one, disables every
        ' NT-only and AT-only source, yet still lets the Keil block run, because that block tests
        ' only for <> 'NT'.
        DecodeAbrev(LivreATraiter, abrev)
        ATouNT(LivreATraiter, TestamentEnCours)

        ' Holds the abbreviation, chapter and verse, for example 'Abc 3:16'. Only the part from
        ' its fourth character onward is used later, in the page header, the child window title
        ' and the status text.
        NomComplet = abrev & " " & chapitre & ":" & verset

        'Recherche du numéro de la Bible mère
        Dim RechCommentaires As Boolean = False
        ' Because ATouNT2 receives a copy, LivreATraiter keeps the trimmed combo box text whatever
        ' ATouNT2 does with its first argument. Every book gate below relies on LivreATraiter.
        Dim LivreEnCours As String = LivreATraiter

        ' ATouNT2 reports through RechCommentaires whether this passage has commentaries at all.
        ' That flag alone decides whether anything below the next test runs.
        ATouNT2(LivreEnCours, BibleMere, RechCommentaires)

        ' When no commentaries exist, the button is disabled and the sub returns before any file
        ' is read, so no page is written and no window is opened or replaced. Refresh makes the
        ' new status text paint at once, without waiting for the next idle repaint.
        If Not RechCommentaires Then
            info.Text = "Pas de Commentaires pour ce passage."
            btnCommentaires.Enabled = False
            Me.Refresh()
            Exit Sub
        End If

        ' Re-enabled here because an earlier call for a passage without commentaries may have
        ' disabled it.
        btnCommentaires.Enabled = True

        'Y a-t-il un commentaire dans la Bible Annotée ?
        Dim BA As Boolean = False
        ' Pattern repeated for each source below. If the title key occurs anywhere in listetitres,
        ' the numbered file is read whole. Text without '<br>Aucune entrée' is appended to
        ' Texteborne after a '<br>' and counted; otherwise it goes to Matrice. The key is a plain
        ' substring, so any title containing it enables the block. This block also records a
        ' content hit in BA, which the menu pass uses instead of a Matrice token.
        If InStr(listetitres, "Bible Annotée") <> 0 Then
            Emplacement = 375
            EmplacementDuFichier(Emplacement, ITF)
            ' ReadToEnd loads the file as one string. The StreamReader(path) constructor decodes
            ' as UTF-8 unless a byte-order mark says otherwise. The accented 'entrée' in the
            ' marker only matches if the file decodes to the same characters, and a file in
            ' another encoding would be treated as content.
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            ' For example, a file containing '<br>Aucune entrée pour ce passage' is treated as
            ' empty. A file that starts with 'Aucune entrée' and has no '<br>' in front of it does
            ' not match, so it is kept as content and counted.
            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                BA = True
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                ' BA is also set False explicitly here. When the title is absent it keeps its
                ' False default, so the icon for this source appears only when this read found
                ' content.
                BA = False
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans la NBS ?
        If InStr(listetitres, "Nouvelle Bible Segond") <> 0 Then
            ' No flag is kept for this source. Instead, the menu pass checks that a separate file
            ' exists and that 'NBSNOTES' is absent from Matrice, so the icon depends on that token
            ' being present in this file's empty-result text.
            Emplacement = 390
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans la BJ ?
        Dim BJ As Boolean = False
        ' Like BA, the BJ flag and the TOB and S21 flags below record that the read found content.
        ' Their menu entries test only these flags and ignore Matrice, and they derive their image
        ' paths by editing one shared image path.
        If InStr(listetitres, "Bible de Jérusalem") <> 0 Then
            Emplacement = 992
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                BJ = True
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans la TOB ?
        Dim TOB As Boolean = False
        If InStr(listetitres, "Traduction Œcuménique de la Bible") <> 0 Then
            Emplacement = 993
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                TOB = True
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans la S21 ?
        Dim S21 As Boolean = False
        If InStr(listetitres, "Segond 21") <> 0 Then
            Emplacement = 996
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                S21 = True
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans la NBIB ?
        If InStr(listetitres, "NET Bible") <> 0 Then
            ' The menu entry for this source has no gate other than its token, 'NETBIBLE'. Since
            ' this read has no gate either, the two passes stay in step whenever the title is
            ' listed.
            Emplacement = 388
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Kuen ?
        If InStr(listetitres, "Kuen") <> 0 Then
            ' This whole source is gated by the existence of the file numbered 340, but the file
            ' read is the one numbered 342, which is opened without a check of its own. If 340 is
            ' present and 342 is missing, the StreamReader raises an error and GestErr ends the
            ' run. CheminKuen is kept for the menu pass, which repeats the same existence test.
            EmplacementDuFichier(340, CheminKuen)
            If System.IO.File.Exists(CheminKuen) Then
                Emplacement = 342
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans la Bibliothèque électronique de la BAS ?
        Dim Biblio As String = ""
        ' Unlike the other sources, an empty result here is not added to Matrice. It sets Biblio
        ' to 'x' instead, and the menu shows this icon only while Biblio is not 'x'. When the
        ' title is absent Biblio stays empty, but the menu block uses the same key, so no icon
        ' appears then.
        If InStr(listetitres, "Bibliothèque") <> 0 Then
            Emplacement = 517
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Biblio = "x"
            End If
        End If

        'Y a-t-il un commentaire dans Godet ?
        If InStr(listetitres, "Godet") <> 0 Then
            If TestamentEnCours = "NT" Then
                ' Gated twice: on the New Testament and on four book names. When the gate fails
                ' nothing reaches Matrice, so the menu block has to repeat the book list;
                ' otherwise the missing 'GCZ' token would let the icon appear for any book.
                If LivreATraiter = "Luc" Or LivreATraiter = "Jean" Or LivreATraiter = "Romains" Or LivreATraiter = "1 Corinthiens" Then
                    Emplacement = 550
                    EmplacementDuFichier(Emplacement, ITF)
                    Dim objReader As New System.IO.StreamReader(ITF)
                    Textebrut = objReader.ReadToEnd()
                    objReader.Close()

                    If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                        Texteborne = Texteborne & RetourLigne & Textebrut
                        NumeroCommentaire = NumeroCommentaire + 1
                    Else
                        Matrice = Matrice & Textebrut
                    End If
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Tresmontant ?
        Dim TRE As Boolean = False
        If InStr(listetitres, "Tresmontant") <> 0 Then
            If TestamentEnCours = "NT" Then
                ' TRE ends up True only when this read found content. It is set False both on an
                ' empty result and outside the New Testament. For an NT book outside the list it
                ' keeps its False default. The menu requires TRE together with the absence of
                ' 'Tresmontant' in Matrice.
                If LivreATraiter = "Luc" Or LivreATraiter = "Jean" Or LivreATraiter = "Matthieu" Or LivreATraiter = "Révélation" Then
                    Emplacement = 649
                    EmplacementDuFichier(Emplacement, ITF)
                    Dim objReader As New System.IO.StreamReader(ITF)
                    Textebrut = objReader.ReadToEnd()
                    objReader.Close()

                    If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                        Texteborne = Texteborne & RetourLigne & Textebrut
                        NumeroCommentaire = NumeroCommentaire + 1
                        TRE = True
                    Else
                        TRE = False
                        Matrice = Matrice & Textebrut
                    End If
                End If
            Else
                TRE = False
            End If
        End If

        'Y a-t-il un commentaire dans Alford ?
        If InStr(listetitres, "Alford") <> 0 Then
            ' Sources gated on TestamentEnCours = 'NT' are not opened at all for other books.
            ' Their files therefore only have to exist when an NT passage is shown, and the
            ' matching menu entries test 'NT' again for the same reason.
            If TestamentEnCours = "NT" Then
                Emplacement = 344
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Owen ?
        If InStr(listetitres, "Owen") <> 0 Then
            ' Book names are compared with =, spelling and accents included. The combo box must
            ' therefore give exactly 'Hébreux' for this source to be read; any other spelling
            ' skips it silently.
            If LivreATraiter = "Hébreux" Then
                Emplacement = 642
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Le CI de l'ICC ?
        If InStr(listetitres, "International Critical Commentary (NT)") <> 0 Then
            ' Same two-level gate: first the title key, then TestamentEnCours = 'NT'. For an Old
            ' Testament passage this file is never opened, so its absence cannot end an OT lookup
            ' through GestErr.
            If TestamentEnCours = "NT" Then
                Emplacement = 347
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Cambridge Greek ?
        If InStr(listetitres, "Cambridge Greek") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 350
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Meyer ?
        If InStr(listetitres, "Meyer") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 353
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Nicoll ?
        If InStr(listetitres, "Nicoll") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 356
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Bullinger ?
        If InStr(listetitres, "Bullinger") <> 0 Then
            ' No book or testament gate, so the file is read for every passage whenever the title
            ' is listed. It therefore has to exist in every such case, or the StreamReader error
            ' ends the whole run.
            Emplacement = 359
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Schaff ?
        If InStr(listetitres, "Schaff") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 553
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Rashi ?
        If InStr(listetitres, "Rashi") <> 0 Then
            ' Requires TestamentEnCours to be exactly 'AT'. The Keil block further down accepts
            ' any value other than 'NT', so with an empty or unexpected testament value only that
            ' block runs.
            If TestamentEnCours = "AT" Then
                Emplacement = 658
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Haupt ?
        If InStr(listetitres, "Haupt") <> 0 Then
            ' Limited to one book. Since the title test comes first, the book comparison is made
            ' only when the key is in listetitres.
            If LivreATraiter = "1 Jean" Then
                Emplacement = 916
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Jewish New ?
        If InStr(listetitres, "Jewish New") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 661
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Jamieson ?
        If InStr(listetitres, "Jamieson") <> 0 Then
            Emplacement = 362
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Benson ?
        If InStr(listetitres, "Benson") <> 0 Then
            Emplacement = 664
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Fairbairn ?
        If InStr(listetitres, "Fairbairn") <> 0 Then
            ' Gated on book names only, and the names come from both testaments, so no testament
            ' test is used. The menu block repeats the same five names.
            If LivreATraiter = "Ezéchiel" Or LivreATraiter = "Jonas" Or LivreATraiter = "1 Timothée" Or LivreATraiter = "2 Timothée" Or LivreATraiter = "Tite" Then
                Emplacement = 751
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans MacLaren ?
        If InStr(listetitres, "MacLaren") <> 0 Then
            Emplacement = 743
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Geisler ?
        If InStr(listetitres, "Geisler") <> 0 Then
            Emplacement = 740
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Freeman ?
        If InStr(listetitres, "Freeman") <> 0 Then
            Emplacement = 941
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Stapfer ?
        If InStr(listetitres, "Stapfer") <> 0 Then
            Emplacement = 945
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Daniel-Rops ?
        If InStr(listetitres, "Daniel-Rops") <> 0 Then
            Emplacement = 1019
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            ' Unlike the other blocks, this test looks for 'Aucune entrée' anywhere, without the
            ' leading '<br>'. Any occurrence of the phrase, even inside real content, sends this
            ' text to Matrice, and the text is then not counted.
            If InStr(Textebrut, "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Exell ?
        If InStr(listetitres, "Illustrator") <> 0 Then
            ' Enabled by the key 'Illustrator' rather than by the name in the comment above. The
            ' menu block uses the same key, so both passes stay in step.
            Emplacement = 737
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Preacher ?
        If InStr(listetitres, "Preacher") <> 0 Then
            Emplacement = 734
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Pett ?
        If InStr(listetitres, "Pett") <> 0 Then
            Emplacement = 731
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Barnes ?
        If InStr(listetitres, "Barnes") <> 0 Then
            Emplacement = 728
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Cambridge Bible ?
        If InStr(listetitres, "Cambridge Bible") <> 0 Then
            Emplacement = 725
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Hampton ?
        If InStr(listetitres, "Hampton") <> 0 Then
            Emplacement = 718
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Hengstenberg ?
        If InStr(listetitres, "Hengstenberg") <> 0 Then
            If LivreATraiter = "Jean" Or LivreATraiter = "Révélation" Or LivreATraiter = "Ecclésiaste" Or LivreATraiter = "Ezéchiel" Or LivreATraiter = "Psaumes" Then
                Emplacement = 715
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Godbey ?
        If InStr(listetitres, "Godbey") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 703
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Broadus ?
        If InStr(listetitres, "Broadus") <> 0 Then
            ' Both conditions are evaluated (And does not short-circuit) and both must hold. The
            ' file is opened only for that single book.
            If TestamentEnCours = "NT" And LivreATraiter = "Matthieu" Then
                Emplacement = 712
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans McGarvey ?
        If InStr(listetitres, "McGarvey") <> 0 Then
            If TestamentEnCours = "NT" And LivreATraiter = "Actes" Then
                Emplacement = 709
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Kretzmann ?
        If InStr(listetitres, "Kretzmann") <> 0 Then
            Emplacement = 706
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Mackintosh ?
        If InStr(listetitres, "Mackintosh") <> 0 Then
            ' The five book names are compared one by one. A passage from any other book leaves
            ' Matrice untouched, and the menu block repeats the list so that no icon appears for
            ' such books.
            If LivreATraiter = "Genèse" Or LivreATraiter = "Exode" Or LivreATraiter = "Nombres" Or LivreATraiter = "Deutéronome" Or LivreATraiter = "Lévitique" Then
                Emplacement = 697
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Molles ?
        If InStr(listetitres, "Molles") <> 0 Then
            If LivreATraiter = "Révélation" Then
                Emplacement = 700
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Whedon ?
        If InStr(listetitres, "Whedon") <> 0 Then
            Emplacement = 694
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Scofield ?
        If InStr(listetitres, "Scofield") <> 0 Then
            Emplacement = 691
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Gaebelein ?
        If InStr(listetitres, "Gaebelein") <> 0 Then
            Emplacement = 685
            EmplacementDuFichier(Emplacement, ITF)
            ' This block and the Morgan one check that the file exists before opening it, so a
            ' missing file here skips the source instead of ending the run through GestErr. In
            ' that case nothing is added to Matrice, and the menu block, which tests only for
            ' 'GAB', still adds the icon.
            If System.IO.File.Exists(ITF) Then
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Morgan ?
        If InStr(listetitres, "Morgan") <> 0 Then
            If LivreATraiter = "Matthieu" Or LivreATraiter = "Marc" Or LivreATraiter = "Jean" Or LivreATraiter = "Actes" Or LivreATraiter = "Romains" Then
                Emplacement = 688
                EmplacementDuFichier(Emplacement, ITF)
                ' The book gate is checked before the existence test, so the file is looked up
                ' only for the five listed books. A missing file then skips the source quietly
                ' instead of raising an error.
                If System.IO.File.Exists(ITF) Then
                    Dim objReader As New System.IO.StreamReader(ITF)
                    Textebrut = objReader.ReadToEnd()
                    objReader.Close()

                    If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                        Texteborne = Texteborne & RetourLigne & Textebrut
                        NumeroCommentaire = NumeroCommentaire + 1
                    Else
                        Matrice = Matrice & Textebrut
                    End If
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Horae ?
        If InStr(listetitres, "Horae") <> 0 Then
            Emplacement = 682
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Turner ?
        If InStr(listetitres, "Turner") <> 0 Then
            Emplacement = 673
            ' Emplacement is set before the book gate, but it is used only inside the gate, so for
            ' other books the value has no effect.
            If LivreATraiter = "Ephésiens" Then
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Sutcliffe ?
        If InStr(listetitres, "Sutcliffe") <> 0 Then
            Emplacement = 670
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Combined ?
        If InStr(listetitres, "Combined") <> 0 Then
            Emplacement = 667
            If LivreATraiter = "Ephésiens" Or LivreATraiter = "Tite" Or LivreATraiter = "Galates" Or LivreATraiter = "Jean" Or LivreATraiter = "Hébreux" Or LivreATraiter = "Actes" Then
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Catena Aurea ?
        If InStr(listetitres, "Catena Aurea") <> 0 Then
            ' Read only for the four gospels. The menu entry for this source is gated on the key
            ' 'Thomas' rather than 'Catena Aurea', so the icon depends on a listed title
            ' containing that word.
            If LivreATraiter = "Matthieu" Or LivreATraiter = "Marc" Or LivreATraiter = "Luc" Or LivreATraiter = "Jean" Then
                Emplacement = 652
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Vincent ?
        If InStr(listetitres, "Vincent") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 365
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Robertson ?
        If InStr(listetitres, "Robertson") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 368
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Burkitt ?
        If InStr(listetitres, "Burkitt") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 676
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Charles Bridge ?
        If InStr(listetitres, "Charles Bridge") <> 0 Then
            If LivreATraiter = "Proverbes" Then
                Emplacement = 679
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Glaire ?
        If InStr(listetitres, "Glaire") <> 0 Then
            Emplacement = 371
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Lange ?
        If InStr(listetitres, "Lange") <> 0 Then
            Emplacement = 378
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans eCATENA ?
        If InStr(listetitres, "eCATENA") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 381
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Keil ?
        If InStr(listetitres, "Keil") <> 0 Then
            Emplacement = 494
            ' Keil runs for any testament value except 'NT', which includes an empty value from
            ' ATouNT. Its menu entry uses the same <> 'NT' test.
            If TestamentEnCours <> "NT" Then
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If


        'Y a-t-il un commentaire dans Coke ?
        If InStr(listetitres, "Coke") <> 0 Then
            Emplacement = 385
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If


        'Y a-t-il un commentaire dans Clarke ?
        If InStr(listetitres, "Clarke") <> 0 Then
            Emplacement = 393
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Calvin ?
        If InStr(listetitres, "Calvin") <> 0 Then
            Emplacement = 609
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Pulpit ?
        If InStr(listetitres, "Pulpit") <> 0 Then
            Emplacement = 396
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Constable ?
        If InStr(listetitres, "Constable") <> 0 Then
            Emplacement = 399
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Alexander ?
        If InStr(listetitres, "Alexander") <> 0 Then
            ' Limited to one book. The menu entry checks the same book name, nested inside its own
            ' token test.
            If LivreATraiter = "Esaïe" Then
                Emplacement = 559
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Trapp ?
        If InStr(listetitres, "Trapp") <> 0 Then
            Emplacement = 402
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Y a-t-il un commentaire dans Eadie ?
        If InStr(listetitres, "Eadie") <> 0 Then
            ' OrElse stops at the first matching name. Unlike the menu block, which also requires
            ' 'NT', this read depends only on the book name.
            If LivreATraiter = "Galates" OrElse LivreATraiter = "Ephésiens" OrElse LivreATraiter = "Philippiens" OrElse LivreATraiter = "Colossiens" Then
                Emplacement = 405
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Milligan ?
        If InStr(listetitres, "Milligan") <> 0 Then
            If LivreATraiter = "1 Thessaloniciens" OrElse LivreATraiter = "2 Thessaloniciens" Then
                Emplacement = 408
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Wallace ?
        If InStr(listetitres, "Wallace") <> 0 Then
            If LivreATraiter = "Révélation" Then
                Emplacement = 556
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Haldane ?
        If InStr(listetitres, "Haldane") <> 0 Then
            If LivreATraiter = "Hébreux" Then
                Emplacement = 852
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Bengel ?
        If InStr(listetitres, "Bengel") <> 0 Then
            If TestamentEnCours = "NT" Then
                Emplacement = 416
                EmplacementDuFichier(Emplacement, ITF)
                Dim objReader As New System.IO.StreamReader(ITF)
                Textebrut = objReader.ReadToEnd()
                objReader.Close()

                If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                    Texteborne = Texteborne & RetourLigne & Textebrut
                    NumeroCommentaire = NumeroCommentaire + 1
                Else
                    Matrice = Matrice & Textebrut
                End If
            End If
        End If

        'Y a-t-il un commentaire dans Citations Bibliques
        If InStr(listetitres, "Pères de") <> 0 Then
            ' Enabled by the key 'Pères de'. The menu entry is gated on 'Citations Bibliques'
            ' instead and looks for 'Pères de' as its token in Matrice, so the two passes use
            ' different keys.
            Emplacement = 411
            EmplacementDuFichier(Emplacement, ITF)
            Dim objReader As New System.IO.StreamReader(ITF)
            Textebrut = objReader.ReadToEnd()
            objReader.Close()

            If InStr(Textebrut, RetourLigne & "Aucune entrée") = 0 Then
                Texteborne = Texteborne & RetourLigne & Textebrut
                NumeroCommentaire = NumeroCommentaire + 1
            Else
                Matrice = Matrice & Textebrut
            End If
        End If

        'Constuction de l'en-tête
        Dim EnTete As String
        ' The header holds the 'menu' anchor, the book name with chapter and verse, and a cell
        ' whose '@' is later replaced by the icon menu. The Mid call from character 4 depends on
        ' the abbreviation's length. With NomComplet 'Abc 3:16' it yields ' 3:16', giving 'Book
        ' 3:16'; with 'Ab 3:16' it yields '3:16', and no space follows the book name.
        EnTete = "<a name = 'menu'><table width='400' border='0'>" & _
        "<font face = 'Gentium' size = '6' color = 'blue'>" & LivreATraiter & Mid(NomComplet, 4, NomComplet.Length) & "</font> " & _
         " <tr>" & _
         "    <td width='10'>&nbsp;</td>" & _
         "    <td width=''>@</td>" & _
         "  </tr>" & _
         "</table>"

        'Y a-t-il un commentaire dans la Bible Annotée ?
        If InStr(listetitres, "Bible Annotée") <> 0 Then
            If BA Then
                ' Each menu entry is an image link to an in-page fragment such as '#BA', which
                ' only scrolls if the joined commentary text defines a matching anchor. The image
                ' path from EmplacementDuFichier is written into the src attribute as it is.
                EmplacementDuFichier(374, LienEnCours)
                Menu = Menu & " <a title = 'Godet, Bible Annotée' href = '#BA'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
                Emplacement = Emplacement + 1
            End If

        End If

        'Y a-t-il un commentaire dans la Nouvelle Bible Segond ?
        Dim nbs As String = ""

        If InStr(listetitres, "Nouvelle Bible Segond") <> 0 Then
            ' This entry is gated on the file numbered 491 existing rather than on the read
            ' result. The icon appears when that file is present and 'NBSNOTES' is absent from
            ' Matrice.
            EmplacementDuFichier(491, nbs)
            If System.IO.File.Exists(nbs) Then
                'On affiche le commentaire SEULEMENT s'il y a du contenu dans Notes
                If InStr(Matrice, "NBSNOTES") = 0 Then
                    EmplacementDuFichier(389, LienEnCours)
                    Menu = Menu & " <a title = 'Nouvelle Bible Segond, Notes' href = '#NBSNOTES'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        'Y a-t-il un commentaire dans BJ ?
        If InStr(listetitres, "Bible de Jérusalem") <> 0 Then
            If BJ Then
                EmplacementDuFichier(144, LienEnCours)
                ' Reuses the image path numbered 144 and swaps every 'LSG' in it for 'JER'. The
                ' TOB and S21 entries do the same. Any other 'LSG' in the path, in a folder name
                ' for instance, would be replaced too.
                LienEnCours = Replace(LienEnCours, "LSG", "JER")
                Menu = Menu & " <a title = 'Bible de Jérusalem, Notes' href = '#JER'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
            End If

        End If

        'Y a-t-il un commentaire dans la TOB ?
        If InStr(listetitres, "Traduction Œcuménique de la Bible") <> 0 Then
            If TOB Then
                EmplacementDuFichier(144, LienEnCours)
                LienEnCours = Replace(LienEnCours, "LSG", "TOB")
                Menu = Menu & " <a title = 'Traduction Œcuménique de la Bible, Notes' href = '#TOB'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
            End If

        End If

        'Y a-t-il un commentaire dans la S21 ?
        If InStr(listetitres, "Segond 21") <> 0 Then
            If S21 Then
                EmplacementDuFichier(144, LienEnCours)
                LienEnCours = Replace(LienEnCours, "LSG", "S21")
                Menu = Menu & " <a title = 'Segond 21, Notes' href = '#S21'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
            End If

        End If

        'Y a-t-il un commentaire dans la NBIB ?
        If InStr(listetitres, "NET Bible") <> 0 Then
            ' From here on, most entries follow one rule: the title key must be in listetitres and
            ' the source's token must be absent from Matrice. Tokens are plain substrings of the
            ' whole of Matrice, so an empty-result text from another source that contains, say,
            ' 'NETBIBLE' hides this icon as well.
            If InStr(Matrice, "NETBIBLE") = 0 Then
                EmplacementDuFichier(285, LienEnCours)
                Menu = Menu & " <a title = 'NET Bible, Notes' href = '#NETBIBLE'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        'Y a-t-il un commentaire dans Kuen ?
        If InStr(listetitres, "Kuen") <> 0 Then
            ' Repeats the existence test from the reading pass. Without it, a skipped read would
            ' leave no 'Kuen' token in Matrice and the icon would appear for a source that was
            ' never consulted.
            If System.IO.File.Exists(CheminKuen) Then
                If InStr(Matrice, "Kuen") = 0 Then
                    EmplacementDuFichier(341, LienEnCours)
                    Menu = Menu & " <a title = 'Kuen, Encyclopédie des Difficultés Bibliques' href = '#KUE'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
                End If

            End If
        End If

        'Y a-t-il un commentaire dans Geisler ?
        If InStr(listetitres, "Geisler") <> 0 Then
            If InStr(Matrice, "WCA") = 0 Then
                EmplacementDuFichier(741, LienEnCours)
                Menu = Menu & " <a title = 'Geiseler & Howe, When Critics Ask ' href = '#WCA'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
            End If

        End If

        'Y a-t-il un commentaire dans Godet ?
        If InStr(listetitres, "Godet") <> 0 Then
            If InStr(Matrice, "GCZ") = 0 Then
                ' The same four-book list as the reading pass. The token test comes first, then
                ' the book names.
                If LivreATraiter = "Luc" Or LivreATraiter = "Jean" Or LivreATraiter = "Romains" Or LivreATraiter = "1 Corinthiens" Then
                    EmplacementDuFichier(551, LienEnCours)
                    Menu = Menu & " <a title = 'Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)' href = '#GCZ'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

                End If

            End If
        End If

        'Y a-t-il un commentaire dans Stapfer ?
        If InStr(listetitres, "Stapfer") <> 0 Then
            If InStr(Matrice, "STA") = 0 Then
                EmplacementDuFichier(946, LienEnCours)
                Menu = Menu & " <a title = 'Stapfer, La Palestine au temps de Jésus-Christ ' href = '#STA'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
            End If

        End If

        'Y a-t-il un commentaire dans Daniel-Rops ?
        If InStr(listetitres, "Daniel-Rops") <> 0 Then
            If InStr(Matrice, "DNR") = 0 Then
                EmplacementDuFichier(1018, LienEnCours)
                Menu = Menu & " <a title = 'Daniel-Rops, La vie quotidienne en Palestine au temps de Jésus ' href = '#DNR'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
            End If

        End If

        'Y a-t-il un commentaire dans Tresmontant ?
        If InStr(listetitres, "Tresmontant") <> 0 Then
            ' Needs TRE as well as the missing token, so this icon shows only when that read
            ' actually found content.
            If InStr(Matrice, "Tresmontant") = 0 And TRE Then
                EmplacementDuFichier(650, LienEnCours)
                Menu = Menu & " <a title = 'Tresmontant, Notes de Traduction' href = '#TRE'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
                Emplacement = Emplacement + 1
            End If

        End If

        'Bibliothèque électronique de la BAS
        If InStr(listetitres, "Bibliothèque") <> 0 Then
            ' Relies on Biblio rather than Matrice, because empty results from this source were
            ' never added to Matrice.
            If Not Biblio = "x" Then
                EmplacementDuFichier(516, LienEnCours)
                Menu = Menu & " <a title = 'Bibliothèque - Commentaires Bibliques Spécialisés' href = '#CBS'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Alford ?
        If InStr(listetitres, "Alford") <> 0 Then
            ' The 'NT' test repeats the reading gate, since an OT passage leaves no 'Alford' token
            ' behind.
            If InStr(Matrice, "Alford") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(345, LienEnCours)
                Menu = Menu & " <a title = 'Alford, The Greek Testament' href = '#ALF'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Owen ?
        If InStr(listetitres, "Owen") <> 0 Then
            If InStr(Matrice, "OWE") = 0 And LivreATraiter = "Hébreux" Then
                EmplacementDuFichier(641, LienEnCours)
                Menu = Menu & " <a title = 'Owen, Commntary on the Epistle to the Hebrews' href = '#OWE'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Freeman ?
        If InStr(listetitres, "Freeman") <> 0 Then
            If InStr(Matrice, "FRE") = 0 Then
                EmplacementDuFichier(940, LienEnCours)
                Menu = Menu & " <a title = 'Freeman, Manners and Customs of the Bible ' href = '#FRE'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans le CI de l'ICC ?
        If InStr(listetitres, "International Critical Commentary (NT)") <> 0 Then
            If InStr(Matrice, "ICCNT") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(348, LienEnCours)
                Menu = Menu & " <a title = 'International Critical Commentary' href = '#ICCNT'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Cambridge Greek ?
        If InStr(listetitres, "Cambridge Greek") <> 0 Then
            If InStr(Matrice, "CGTSC") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(351, LienEnCours)
                Menu = Menu & " <a title = 'Cambridge Greek Testament for Schools and Colleges' href = '#CGTSC'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If

        End If

        'Y a-t-il un commentaire dans Meyer ?
        If InStr(listetitres, "Meyer") <> 0 Then
            If InStr(Matrice, "MEYER") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(354, LienEnCours)
                Menu = Menu & " <a title = 'Meyer, Critical & Exegetical Commentary on the New Testament ' href = '#MEYER'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Nicoll ?
        If InStr(listetitres, "Nicoll") <> 0 Then
            If InStr(Matrice, "NICOLL") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(357, LienEnCours)
                Menu = Menu & " <a title = 'Nicoll, Expositors Greek Testament ' href = '#NICOLL'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Bullinger ?
        If InStr(listetitres, "Bullinger") <> 0 Then
            If InStr(Matrice, "Bullinger") = 0 Then
                EmplacementDuFichier(360, LienEnCours)
                Menu = Menu & " <a title = 'Bullinger, The Companion Bible ' href = '#BCB'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Schaff ?
        If InStr(listetitres, "Schaff") <> 0 Then
            If InStr(Matrice, "SPC") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(554, LienEnCours)
                Menu = Menu & " <a title = 'Schaff, A Popular Commentary on the New Testament ' href = '#SPC'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Rashi ?
        If InStr(listetitres, "Rashi") <> 0 Then
            ' Exactly 'AT' is required, as in the reading pass. With any other testament value the
            ' icon is hidden.
            If InStr(Matrice, "Rashi") = 0 And TestamentEnCours = "AT" Then
                EmplacementDuFichier(659, LienEnCours)
                Menu = Menu & " <a title = 'Rashi, Commentaire sur la Torah ' href = '#RAS'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Haupt ?
        If InStr(listetitres, "Haupt") <> 0 Then
            If InStr(Matrice, "Haupt") = 0 And LivreATraiter = "1 Jean" Then
                EmplacementDuFichier(917, LienEnCours)
                Menu = Menu & " <a title = 'Haupt, The First Epistle of St. John: A Contribution to Biblical Theology  ' href = '#HJO'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans le Jewish New ?
        If InStr(listetitres, "Jewish New") <> 0 Then
            If InStr(Matrice, "JNT") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(662, LienEnCours)
                Menu = Menu & " <a title = 'Jewish New Testament Commentary ' href = '#JNT'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Jamieson ?
        If InStr(listetitres, "Jamieson") <> 0 Then
            If InStr(Matrice, "JFB") = 0 Then
                EmplacementDuFichier(363, LienEnCours)
                Menu = Menu & " <a title = 'Jamieson-Fausset-Brown, A Commentary on the Old and New Testaments ' href = '#JFB'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Benson ?
        If InStr(listetitres, "Benson") <> 0 Then
            If InStr(Matrice, "BEN") = 0 Then
                EmplacementDuFichier(665, LienEnCours)
                Menu = Menu & " <a title = 'Joseph Benson, Bible Commentary ' href = '#BEN'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Fairbairn ?
        If InStr(listetitres, "Fairbairn") <> 0 Then
            ' The parentheses group the five book names so that the token test applies to all of
            ' them. Without the parentheses, And would bind only to the first name.
            If InStr(Matrice, "FAC") = 0 And (LivreATraiter = "Ezéchiel" Or LivreATraiter = "Jonas" Or LivreATraiter = "1 Timothée" Or LivreATraiter = "2 Timothée" Or LivreATraiter = "Tite") Then
                EmplacementDuFichier(752, LienEnCours)
                Menu = Menu & " <a title = 'Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles ' href = '#FAC'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans MacLaren ?
        If InStr(listetitres, "MacLaren") <> 0 Then
            If InStr(Matrice, "MCL") = 0 Then
                EmplacementDuFichier(744, LienEnCours)
                Menu = Menu & " <a title = 'Alexander MacLaren, Expositions Of Holy Scripture' href = '#MCL'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Exell ?
        If InStr(listetitres, "Illustrator") <> 0 Then
            If InStr(Matrice, "EBI") = 0 Then
                EmplacementDuFichier(738, LienEnCours)
                Menu = Menu & " <a title = 'Exell, Biblical Illustrator (56 vol.) ' href = '#EBI'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Preacher ?
        If InStr(listetitres, "Preacher") <> 0 Then
            If InStr(Matrice, "PHC") = 0 Then
                EmplacementDuFichier(735, LienEnCours)
                Menu = Menu & " <a title = 'Preacher`s Homelitical Commentary (37 vol.) ' href = '#PHC'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Pett ?
        If InStr(listetitres, "Pett") <> 0 Then
            If InStr(Matrice, "PET") = 0 Then
                EmplacementDuFichier(732, LienEnCours)
                Menu = Menu & " <a title = 'Pett, Commentary Series on the Bible  ' href = '#PET'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Barnes ?
        If InStr(listetitres, "Barnes") <> 0 Then
            If InStr(Matrice, "BAR") = 0 Then
                EmplacementDuFichier(729, LienEnCours)
                Menu = Menu & " <a title = 'Barnes Notes on the Old and New Testaments ' href = '#BAR'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Cambridge Bible ?
        If InStr(listetitres, "Cambridge Bible") <> 0 Then
            If InStr(Matrice, "CSC") = 0 Then
                EmplacementDuFichier(726, LienEnCours)
                Menu = Menu & " <a title = 'The Cambridge Bible for Schools and Colleges (54 vols)  ' href = '#CSC'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Hampton ?
        If InStr(listetitres, "Hampton") <> 0 Then
            If InStr(Matrice, "HPT") = 0 Then
                EmplacementDuFichier(719, LienEnCours)
                Menu = Menu & " <a title = 'Hampton, Commentaries ' href = '#HPT'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"
            End If
        End If


        'Y a-t-il un commentaire dans Hengstenberg ?
        If InStr(listetitres, "Hengstenberg") <> 0 Then
            If InStr(Matrice, "HGS") = 0 And (LivreATraiter = "Jean" Or LivreATraiter = "Révélation" Or LivreATraiter = "Ecclésiaste" Or LivreATraiter = "Ezéchiel" Or LivreATraiter = "Psaumes") Then
                EmplacementDuFichier(716, LienEnCours)
                Menu = Menu & " <a title = 'Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms ' href = '#HGS'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Godbey ?
        If InStr(listetitres, "Godbey") <> 0 Then
            If InStr(Matrice, "GDB") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(704, LienEnCours)
                Menu = Menu & " <a title = 'Godbey, Commentary on the New Testament ' href = '#GDB'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Broadus ?
        If InStr(listetitres, "Broadus") <> 0 Then
            If InStr(Matrice, "BCM") = 0 And LivreATraiter = "Matthieu" Then
                EmplacementDuFichier(713, LienEnCours)
                Menu = Menu & " <a title = 'Broadus, Commentary on the Gospel of Matthew ' href = '#BCM'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans McGarvey ?
        If InStr(listetitres, "McGarvey") <> 0 Then
            If InStr(Matrice, "MGA") = 0 And LivreATraiter = "Actes" Then
                EmplacementDuFichier(710, LienEnCours)
                Menu = Menu & " <a title = 'McGarvey, Commentary on Acts of the Apostles ' href = '#MGA'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Kretzmann ?
        If InStr(listetitres, "Kretzmann") <> 0 Then
            If InStr(Matrice, "KTZ") = 0 Then
                EmplacementDuFichier(707, LienEnCours)
                Menu = Menu & " <a title = 'Kretzmann, Popular Commentary of the Bible ' href = '#KTZ'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Mackintosh ?
        If InStr(listetitres, "Mackintosh") <> 0 Then
            If InStr(Matrice, "MNP") = 0 And (LivreATraiter = "Genèse" Or LivreATraiter = "Exode" Or LivreATraiter = "Nombres" Or LivreATraiter = "Deutéronome" Or LivreATraiter = "Lévitique") Then
                EmplacementDuFichier(698, LienEnCours)
                Menu = Menu & " <a title = 'Mackintosh, Notes on the Pentateuch ' href = '#MNP'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Molles ?
        If InStr(listetitres, "Molles") <> 0 Then
            If InStr(Matrice, "MOL") = 0 And LivreATraiter = "Révélation" Then
                EmplacementDuFichier(701, LienEnCours)
                Menu = Menu & " <a title = 'Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004) ' href = '#MOL'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Whedon ?
        If InStr(listetitres, "Whedon") <> 0 Then
            If InStr(Matrice, "WHE") = 0 Then
                EmplacementDuFichier(695, LienEnCours)
                Menu = Menu & " <a title = 'Whedon, Commentary on the Old and New Testaments (14 vol.) ' href = '#WHE'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Scofield ?
        If InStr(listetitres, "Scofield") <> 0 Then
            If InStr(Matrice, "SCO") = 0 Then
                EmplacementDuFichier(692, LienEnCours)
                Menu = Menu & " <a title = 'Scofield, Reference Notes ' href = '#SCO'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Gaebelein ?
        If InStr(listetitres, "Gaebelein") <> 0 Then
            If InStr(Matrice, "GAB") = 0 Then
                EmplacementDuFichier(686, LienEnCours)
                Menu = Menu & " <a title = 'Gaebelein, The Annotated Bible (9 vol.) ' href = '#GAB'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Morgan ?
        If InStr(listetitres, "Morgan") <> 0 Then
            If InStr(Matrice, "CMC") = 0 And (LivreATraiter = "Matthieu" Or LivreATraiter = "Marc" Or LivreATraiter = "Jean" Or LivreATraiter = "Actes" Or LivreATraiter = "Romains") Then
                EmplacementDuFichier(689, LienEnCours)
                Menu = Menu & " <a title = 'Morgan, Commentary on Matthew, Mark, John, Acts, and Romans ' href = '#CMC'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Horae ?
        If InStr(listetitres, "Horae Homileticae") <> 0 Then
            ' The menu requires the longer key 'Horae Homileticae', while the read block above
            ' needs only 'Horae'. A listed title with just 'Horae' gets its text read but no icon.
            If InStr(Matrice, "HOR") = 0 Then
                EmplacementDuFichier(683, LienEnCours)
                Menu = Menu & " <a title = 'Charles Simeon, Horae Homileticae (21 vol.) ' href = '#HOR'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Haldane ?
        If InStr(listetitres, "Haldane") <> 0 Then
            If InStr(Matrice, "HAL") = 0 And LivreATraiter = "Hébreux" Then
                EmplacementDuFichier(853, LienEnCours)
                Menu = Menu & " <a title = 'Haldane, Expositions of Hebrews' href = '#HAL'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Combined ?
        If InStr(listetitres, "Combined") <> 0 Then
            If InStr(Matrice, "CBC") = 0 And (LivreATraiter = "Ephésiens" Or LivreATraiter = "Tite" Or LivreATraiter = "Galates" Or LivreATraiter = "Jean" Or LivreATraiter = "Hébreux" Or LivreATraiter = "Actes") Then
                EmplacementDuFichier(668, LienEnCours)
                Menu = Menu & " <a title = 'Combined Bible Commentary ' href = '#CBC'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Sutcliffe ?
        If InStr(listetitres, "Sutcliffe") <> 0 Then
            If InStr(Matrice, "SUT") = 0 Then
                EmplacementDuFichier(671, LienEnCours)
                Menu = Menu & " <a title = 'Sutcliffe, A Commentary on the Old Testament and New Testament ' href = '#SUT'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Turner ?
        If InStr(listetitres, "Turner") <> 0 Then
            If InStr(Matrice, "TUR") = 0 And LivreATraiter = "Ephésiens" Then
                EmplacementDuFichier(674, LienEnCours)
                Menu = Menu & " <a title = 'Turner, Commentary of Ephesians ' href = '#TUR'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Catena Aurea ?
        If InStr(listetitres, "Thomas") <> 0 Then
            If LivreATraiter = "Matthieu" Or LivreATraiter = "Marc" Or LivreATraiter = "Luc" Or LivreATraiter = "Jean" Then
                ' 'eCAT' is removed before searching for 'CAT', because the eCATENA source's token
                ' contains 'CAT' and would otherwise hide this icon. For example, if Matrice holds
                ' 'xx eCAT yy', the search runs on 'xx  yy' and returns 0, so the icon still
                ' appears. Any other 'CAT' left in Matrice still hides it.
                If InStr(Replace(Matrice, "eCAT", ""), "CAT") = 0 Then
                    EmplacementDuFichier(653, LienEnCours)
                    Menu = Menu & " <a title = 'Thomas d''Aquin, Catena Aurea ' href = '#CAT'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

                End If
            End If
        End If

        'Y a-t-il un commentaire dans Vincent ?
        If InStr(listetitres, "Vincent") <> 0 Then
            If InStr(Matrice, "VWS") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(366, LienEnCours)
                Menu = Menu & " <a title = 'Vincent, Word Studies in the New Testament ' href = '#VWS'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Robertson ?
        If InStr(listetitres, "Robertson") <> 0 Then
            If InStr(Matrice, "RWP") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(369, LienEnCours)
                Menu = Menu & " <a title = 'Robertson, Word Pictures in the New Testament ' href = '#RWP'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Burkitt ?
        If InStr(listetitres, "Burkitt") <> 0 Then
            If InStr(Matrice, "BRK") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(677, LienEnCours)
                Menu = Menu & " <a title = 'William Burkitt, Expository Notes on the NT' href = '#BRK'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Charles Bridge ?
        If InStr(listetitres, "Charles Bridge") <> 0 Then
            If InStr(Matrice, "BCP") = 0 And LivreATraiter = "Proverbes" Then
                EmplacementDuFichier(680, LienEnCours)
                Menu = Menu & " <a title = 'Charles Bridge, A Commentary on Proverbs' href = '#BCP'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Glaire ?
        If InStr(listetitres, "Glaire") <> 0 Then
            If InStr(Matrice, "GVN") = 0 Then
                EmplacementDuFichier(372, LienEnCours)
                Menu = Menu & " <a title = 'Glaire-Vigouroux, Notes ' href = '#GVN'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Lange ?
        If InStr(listetitres, "Lange") <> 0 Then
            If InStr(Matrice, "Lange") = 0 Then
                EmplacementDuFichier(379, LienEnCours)
                Menu = Menu & " <a title = 'Lange, A Commentary on the Holy Scriptures' href = '#LANGE'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans eCATENA ?
        If InStr(listetitres, "eCATENA") <> 0 Then
            If InStr(Matrice, "eCAT") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(382, LienEnCours)
                Menu = Menu & " <a title = 'eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers ' href = '#eCAT'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Keil ?
        If InStr(listetitres, "Keil") <> 0 Then
            ' Uses the same <> 'NT' test as the reading block, so the two passes agree even when
            ' the testament value is empty.
            If InStr(Matrice, "Keil") = 0 And TestamentEnCours <> "NT" Then
                EmplacementDuFichier(492, LienEnCours)
                Menu = Menu & " <a title = 'Keil & Delitzsch, Commentary on the Old Testament' href = '#KAD'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Coke ?
        If InStr(listetitres, "Coke") <> 0 Then
            If InStr(Matrice, "Coke") = 0 Then
                EmplacementDuFichier(386, LienEnCours)
                Menu = Menu & " <a title = 'Coke, Commentary on the Holy Bible' href = '#COKE'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Clarke ?
        If InStr(listetitres, "Clarke") <> 0 Then
            If InStr(Matrice, "Clarke") = 0 Then
                EmplacementDuFichier(394, LienEnCours)
                Menu = Menu & " <a title = 'Clarke, Commentary on the  Bible' href = '#ADC'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Calvin ?
        If InStr(listetitres, "Calvin") <> 0 Then
            If InStr(Matrice, "Calvin") = 0 Then
                EmplacementDuFichier(608, LienEnCours)
                Menu = Menu & " <a title = 'Calvin, Commentaires bibliques' href = '#CCO'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Pulpit ?
        If InStr(listetitres, "Pulpit") <> 0 Then
            If InStr(Matrice, "TPC") = 0 Then
                EmplacementDuFichier(397, LienEnCours)
                Menu = Menu & " <a title = 'The Pulpit Commentary' href = '#TPC'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Constable ?
        If InStr(listetitres, "Constable") <> 0 Then
            If InStr(Matrice, "Constable") = 0 Then
                EmplacementDuFichier(400, LienEnCours)
                Menu = Menu & " <a title = 'Dr Constable, The Expository Notes' href = '#CSN'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Alexander ?
        If InStr(listetitres, "Alexander") <> 0 Then
            If InStr(Matrice, "CAA") = 0 Then
                If LivreATraiter = "Esaïe" Then
                    EmplacementDuFichier(560, LienEnCours)
                    Menu = Menu & " <a title = 'Alexander, Commentary on Isaiah' href = '#CAA'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

                End If
            End If
        End If

        'Y a-t-il un commentaire dans Trapp ?
        If InStr(listetitres, "Trapp") <> 0 Then
            If InStr(Matrice, "Trapp") = 0 Then
                EmplacementDuFichier(403, LienEnCours)
                Menu = Menu & " <a title = 'John Trapp, A Commentary on the Whole Bible' href = '#TRA'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Eadie ?
        If InStr(listetitres, "Eadie") <> 0 Then
            ' AndAlso skips the token test when the book is not one of the four. Unlike the
            ' reading pass, this entry also requires 'NT'.
            If (LivreATraiter = "Galates" Or LivreATraiter = "Ephésiens" Or LivreATraiter = "Philippiens" Or LivreATraiter = "Colossiens") AndAlso InStr(Matrice, "Eadie") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(406, LienEnCours)
                Menu = Menu & " <a title = 'John Eadie, A Commentary on Galatians, Ephesians, Philippians and Colossians based on the Greek Text' href = '#EAD'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Milligan ?
        If InStr(listetitres, "Milligan") <> 0 Then
            If (LivreATraiter = "1 Thessaloniciens" Or LivreATraiter = "2 Thessaloniciens") AndAlso InStr(Matrice, "Milligan") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(409, LienEnCours)
                Menu = Menu & " <a title = 'Milligan, St Paul Epistles to the Thessalonians' href = '#MIL'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Wallace ?
        If InStr(listetitres, "Wallace") <> 0 Then
            If InStr(Matrice, "Wallace") = 0 And LivreATraiter = "Révélation" Then
                EmplacementDuFichier(557, LienEnCours)
                Menu = Menu & " <a title = 'Wallace, A Commentary on the book of Revelation' href = '#WRE'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Bengel ?
        If InStr(listetitres, "Bengel") <> 0 Then
            If InStr(Matrice, "Gnomon") = 0 And TestamentEnCours = "NT" Then
                EmplacementDuFichier(417, LienEnCours)
                Menu = Menu & " <a title = 'Bengel, Gnomon Novi Testamenti ' href = '#GNO'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Y a-t-il un commentaire dans Citations Bibliques ?
        If InStr(listetitres, "Citations Bibliques") <> 0 Then
            ' The key 'Citations Bibliques' gates this entry, while the reading pass used 'Pères
            ' de'. Here 'Pères de' serves as the token searched for in Matrice.
            If InStr(Matrice, "Pères de") = 0 Then
                EmplacementDuFichier(412, LienEnCours)
                Menu = Menu & " <a title = 'Citations Bibliques des Pères de l`Eglise' href = '#ECF'><img src='" & LienEnCours & "' border='0' width='38' height='57' /></a>"

            End If
        End If

        'Remplacer le @ par le menu et compter le nombre de commentaires
        Dim totalCommentaires As String
        ' With three sources holding content, the page opens with the header and menu, then '3
        ' références.'. With none it shows 'Aucun résultat' after the menu, which can still
        ' contain icons for sources whose token is missing from Matrice.
        If NumeroCommentaire > 0 Then
            totalCommentaires = Replace(EnTete, "@", Menu) & "<b>" & _
            "<table width='' border='0'>" & _
            "  <tr>" & _
            "    <td width='10'>&nbsp;</td>" & _
            "    <td width=''><b><font face = 'Gentium' size = '3'>" & NumeroCommentaire.ToString & "</b> références.</td>" & _
            "  </tr>" & _
            "</table><hr></b>"
        Else
            totalCommentaires = Replace(EnTete, "@", Menu) & "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If

        'Standardiser les présentations avant de tout réunir
        Texteborne = Replace(Texteborne, "<p align = 'justify'>", "")
        ' Justify paragraph tags are first removed from the joined sources. Then a style block
        ' that draws links black and without underline, red on hover, is placed in front, followed
        ' by a font tag that governs the text after it.
        Texteborne = "<style>" & _
        "A:link {text-decoration:none; color:black }" & _
        "A:visited {text-decoration:none; color:black }" & _
         " A:hover {text-decoration:none; color:red}" & _
         "</style>" & _
            "<font face = 'Gentium' size = '3'>" & Texteborne

        ' The order matters: runs of three are collapsed before runs of two. Four '<br>' in a row
        ' become one after the first pass leaves two; five become two, because the first pass
        ' leaves a run of three and the second pass collapses only its first pair.
        Texteborne = Replace(Texteborne, "<br><br><br>", RetourLigne)
        Texteborne = Replace(Texteborne, "<br><br>", RetourLigne)
        ' Each image is made to start a new paragraph, then a paragraph opened right after a
        ' self-closed tag and a space is dropped, and doubled paragraph tags are merged. These
        ' replacements run before the header is joined, so the menu's own images are left
        ' untouched.
        Texteborne = Replace(Texteborne, "<img", "<p><img")
        Texteborne = Replace(Texteborne, "/> <p>", "/> ")
        Texteborne = Replace(Texteborne, "<p><p>", "<p>")
        'On construit et on affiche
        Texteborne = totalCommentaires & Texteborne
        'On produit le fichier
        EmplacementDuFichier(168, ITF)
        ' ITF now holds the output path numbered 168, overwriting the last source path. The page
        ' is written there with a run of empty paragraphs appended, which adds blank space below
        ' the last commentary.
        EnregistreCeDocument(Texteborne & "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>", ITF)
        'On affiche
        Me.Text = ""
        ' A hidden window is replaced, as in Afficher_Exegese (Mono's browser).
        If Not frmCommentaires.Visible Then frmCommentaires.Dispose()
        ' frmCommentaires is the VB default instance, so after Dispose the next reference creates
        ' a fresh form. The browser is pointed at the file just written before the form is made an
        ' MDI child and shown.
        frmCommentaires.ctlWeb.Navigate(ITF)
        'On prétend faussement que c'est une fenêtre généraliste non contextuelle
        frmCommentaires.MdiParent = Me
        ' Loaded from a fixed path under the application folder. A missing icon file raises an
        ' error here, after the page is written and navigated but before Show, so GestErr ends the
        ' run with the window never displayed.
        Dim ico As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        frmCommentaires.Icon = ico
        'On va chercher la péricope pour le titre de la fenêtre de commentaire
        Dim Pericope As String = ""
        ' The untrimmed text box values are passed here, unlike the trimmed chapitre and verset
        ' used for NomComplet. The result arrives in Pericope, which is shown in both titles.
        DeterminerPericope(LivreATraiter, Me.txtChapitre.Text, Me.txtVerset.Text, Pericope)
        frmCommentaires.Text = "Commentaires : " & LivreATraiter & Mid(NomComplet, 4, NomComplet.Length) & " ~ " & Pericope
        frmCommentaires.Show()
        ' Tiles every MDI child of this form side by side, including the commentary window that
        ' was made a child just above.
        LayoutMdi(MdiLayout.TileVertical)
        Me.info.Text = "Commentaires : " & LivreATraiter & Mid(NomComplet, 4, NomComplet.Length) & " (" & Pericope & ")"
        ' Leaves before the GestErr label, so the normal path never shows the error box.
        Exit Sub
GestErr:
        ' Shows only the error text, with nothing saying which source or step failed. The sub then
        ' ends, so no later step runs.
        MsgBox(Err.Description)
    End Sub
End Class
