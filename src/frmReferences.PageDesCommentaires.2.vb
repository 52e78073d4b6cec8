' Builds one combined commentary page for a Bible passage and opens it in a new MDI child window
' of frmMain. Ajouter_Commentaires makes three passes over the same list of source names, read
' from file 857. The search pass calls an Ajouter_ routine for each listed source whose book or
' testament conditions hold. The read pass opens a numbered result file for each of those sources
' and sorts its text into hits (resultat) or "no entry" replies (Sources). The menu pass adds a
' cover icon for each source whose marker is absent from Sources. The page is then saved to file
' 168 and shown in frmCommentaires, and this form closes itself; the menu pass depends on Sources,
' sBibli and the flags left by the earlier passes.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region " Commentaires "
    ''' <summary>
    ''' The first three characters of passage must be the book abbreviation, and everything from the
    ''' fourth character on is copied verbatim into every title. passage must also contain a space:
    ''' titre2 below starts at the first space, and Mid$ raises an exception when InStr returns 0 as
    ''' the start. There is no return value. The results are the saved page, the frmCommentaires
    ''' window and the status text in frmMain.Info. The method stops early when the book has no
    ''' commentary or a window for the passage is already open.
    ''' </summary>
    Public Sub Ajouter_Commentaires(ByVal passage As String)
        ' The title is set and repainted at once because all the work below runs on the UI thread
        ' without yielding. Without Refresh the message would not appear until the search had
        ' finished. Only the path that builds the page clears this title again; every early exit
        ' leaves it as it is.
        Me.Text = " Commentaires : Recherche en cours..."
        Me.Refresh()

        Dim titre As String
        Dim titre2 As String
        ' Example: for a passage such as "Luc 2:1", sAbrev is "Luc". Mid$ does not fail on a short
        ' string, so a passage shorter than three characters gives a shorter abbreviation rather
        ' than an exception.
        Dim sAbrev As String = Mid$(passage, 1, 3)
        Dim i As String = ""
        Dim Ou As String = ""
        ' i and Ou start empty and are handed to DecodeAbrev and ATouNT. Everything below uses i
        ' as the full book name, compared exactly (accents included) with values such as "Luc" or
        ' "Hébreux". Ou is used as the testament marker, compared with "NT" and "AT". Both calls
        ' must therefore run before any test that follows.
        DecodeAbrev(i, sAbrev)
        ATouNT(i, Ou)
        Dim sNBS As String = ""
        Dim kuen As String = ""
        Dim trouve As Boolean = False
        Dim sElement As String = ""

        ' Only the Boolean trouve is used from this call. It decides whether anything at all is
        ' searched for book i, before any file is read.
        frmMain.ATouNT2(i, sElement, trouve)

        ' When the book has no commentary, the button is disabled and the method returns before
        ' reading any file or opening any window, so the title set above is not cleared.
        If Not trouve Then
            With frmMain
                .Info.Text = "Pas de Commentaires pour ce passage."
                .btnCommentaires.Enabled = False
                .Refresh()
            End With

            Exit Sub
        End If

        With frmMain
            ' The button is enabled again on every passage that has commentary, because an earlier
            ' passage from a book without commentary may have disabled it at the step above.
            .btnCommentaires.Enabled = True
        End With

        ' Worked example: with i = "Luc" and passage = "Luc 2:1", Mid$(passage, 4, 7) gives "
        ' 2:1", so titre = "Commentaires : Luc 2:1". The length argument may be larger than what
        ' remains; Mid$ then returns the rest of the string.
        titre = "Commentaires : " & i & Mid$(passage, 4, passage.Length)
        ' If any child of this form has a title that contains titre, control jumps straight to
        ' fin. That skips every search, the page build and the status update.
        For Each oForm As Form In Me.MdiChildren
            If InStr(oForm.Text, titre) <> 0 Then GoTo fin
        Next

        Dim sCommentaires As String = ""
        ' sCommentaires holds the list of source names as one string. Every block below enables a
        ' source with a substring test on this list, so a source counts as listed as soon as its
        ' key appears anywhere in it. The same list is tested again, block by block, in the read
        ' pass and the menu pass.
        frmMain.ToutLireFichier(857, sCommentaires)

        ' 5. BIBLE ANNOTÉE (1 ouvrage / langue = ancien intitulé => " Bible Annotée ")
        If InStr(sCommentaires, "Bible Annotée") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Godet, Bible Annotée"
            frmMain.Refresh()
            ' The empty Catch makes any failure in this source silent, so the following sources
            ' still run. This call happens before the duplicate-window check below, so it runs
            ' even when that check then ends the method.
            Try : Ajouter_BibleAnnotee(passage) : Catch ex As Exception : End Try
        End If

        ' Traitement du livre :
        titre2 = "Commentaires : " & i & Mid$(passage, InStr(passage, " "), passage.Length)
        ' titre2 starts at the first space of passage rather than at position 4; for "Luc 2:1" the
        ' two titles are the same. The loop looks at frmMain's MDI children, where finished
        ' windows live. It matches either the bare title or the title followed by " ~ " and a
        ' pericope, which is the form given to frmCommentaires at the end. Requiring " ~ " after
        ' the title keeps "Luc 2:1" from matching a window for "Luc 2:10".
        For Each oForm As Form In frmMain.MdiChildren
            If oForm.Text = titre2 OrElse oForm.Text.StartsWith(titre2 & " ~ ", StringComparison.Ordinal) Then GoTo fin
        Next


        ' .1. NOUVELLE BIBLE SEGOND (1 ouvrage)
        ' Note : Cette bible est issue de l'Hebreu et du Grec original
        ' c'est une traduction littérale mot-à-mot.
        If InStr(sCommentaires, "Nouvelle Bible Segond") <> 0 Then
            ' sNBS is built once and kept. The read pass tests the same path again, so the NBS
            ' result file is read only when this search was allowed to run.
            EmplacementDuFichier(391, sNBS)
            ' Whether this one file (Genèse.txt) exists decides the NBS search for every book; the
            ' book of the passage is not checked against the folder.
            sNBS = sNBS & "\Genèse.txt"
            If File.Exists(sNBS) = True Then
                frmMain.Info.Text = "Recherche dans : Notes de la NBS"
                frmMain.Refresh()
                Try : Ajouter_NBSNotes(passage) : Catch ex As Exception : End Try
            End If
        End If

        ' .2. NET BIBLE (1 ouvrage)
        If InStr(sCommentaires, "NET Bible") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Notes de la NET Bible"
            frmMain.Refresh()
            ' Unlike the NBS block, the NET Bible search has no file-existence test, so it is
            ' tried whenever the name is in the list.
            Try : Ajouter_NETNotes(passage) : Catch ex As Exception : End Try
        End If
        ' 2. ENCYCLOPEDIE DES DIFFICULTES BIBLIQUES (1 volume / langue = ancien intitulé => " Kuen ")
        If InStr(sCommentaires, "Kuen") <> 0 Then
            ' The Kuen search needs three things together: the name in the list, the file resolved
            ' from number 340 present on disk, and an NT book. The read and menu passes repeat all
            ' three tests with the same kuen path.
            EmplacementDuFichier(340, kuen)
            If File.Exists(kuen) = True Then
                If Ou = "NT" Then
                    frmMain.Info.Text = "Recherche dans : Kuen, Encyclopédie des Difficultés Bibliques (NT)"
                    frmMain.Refresh()
                    Try : Ajouter_Kuen(passage) : Catch ex As Exception : End Try
                End If
            End If
        End If

        ' 9. BIBLIOTHEQUE / COMMENTAIRES BIBLIQUES SPECIALISES (plusieurs)
        If InStr(sCommentaires, "Bibliothèque") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Bibliothèque / Commentaires spécialisés"
            frmMain.Refresh()
            ' This is the only source that receives nothing but the book name, and the only one
            ' whose failure is reported instead of swallowed. The message box shows the message
            ' and the stack trace, and the search goes on with the next source once the box is
            ' closed.
            Try : Ajouter_CommentairesSpecialises(i) : Catch ex As Exception : MessageBox.Show("frmReferences.Ajouter_Commentaires : " & ex.Message & vbNewLine & ex.StackTrace) : End Try
        End If
        ' 10. GODET : Commentaires (1 volume / langue = ancien intitulé => " Godet ")
        If InStr(sCommentaires, "Godet") <> 0 AndAlso Ou = "NT" AndAlso (i = "Luc" Or i = "Jean" Or i = "Romains" Or i = "1 Corinthiens") Then
            frmMain.Info.Text = "Recherche dans : Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)"
            frmMain.Refresh()
            Try : Ajouter_Godet_Commentaires(passage) : Catch ex As Exception : End Try
        End If
        ' 26. TRESMONTANT : Notes (11 volume / langue = Ancien Testament, Nouveau Testement.
        If InStr(sCommentaires, "Tresmontant") <> 0 Then
            Try
                ' Tresmontant gets the book name and the trimmed chapter and verse boxes of
                ' frmMain instead of passage, so its search follows what those boxes hold. The
                ' inner Try swallows errors from the call itself; the outer one also covers the
                ' status lines.
                If Ou = "NT" AndAlso (i = "Luc" Or i = "Jean" Or i = "Matthieu" Or i = "Révélation") Then
                    frmMain.Info.Text = "Recherche dans : Tresmontant (Matthieu, Luc, Jean, Révélation)"
                    frmMain.Refresh()
                    Try : Ajouter_NotesTresmontant(i, Trim(frmMain.txtChapitre.Text), Trim(frmMain.txtVerset.Text)) : Catch ex As Exception : End Try
                End If
            Catch ex As Exception

            End Try
        End If
        ' 18. ALFORD : The Greek Testament (19 vol.)
        If InStr(sCommentaires, "Alford") <> 0 Then
            ' Alford, like the ICC, Cambridge Greek, Meyer, Nicoll, Schaff, Jewish New Testament,
            ' Godbey, Vincent, Robertson, Burkitt, eCATENA and Bengel blocks, is limited only by
            ' Ou = "NT". Any NT book is searched when the name is listed.
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Alford, The Greek Testament"
                frmMain.Refresh()
                Try : Ajouter_Alford2(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 1. OWEN : Commentary of Hebrews (4 vol.)
        If InStr(sCommentaires, "Owen") <> 0 Then
            ' Owen covers one book. The same test on i = "Hébreux" is repeated in the read pass
            ' and the menu pass, so changing the book means changing all three places.
            If i = "Hébreux" Then
                frmMain.Info.Text = "Recherche dans : Owen, Commentary on the Epistle to the Hebrews"
                frmMain.Refresh()
                Try : Ajouter_OWEN(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 2. INTERNATIONAL CRITICAL COMMENTARY NT
        If InStr(sCommentaires, "International Critical Commentary (NT)") <> 0 Then
            ' The key includes the literal "(NT)" suffix, so a list entry written without it does
            ' not enable this source. The read and menu passes use the identical key.
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : International Critical Commentary (NT)"
                frmMain.Refresh()
                Try : Ajouter_ICCNT2(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 9. CAMBRIDGE GREEK TESTAMENT FOR SCHOOLS AND COLLEGES (1974, 44 vol.)
        If InStr(sCommentaires, "Cambridge Greek") <> 0 Then
            ' "Cambridge Greek" and "Cambridge Bible" (further down) are separate keys, so each
            ' Cambridge series is enabled independently even though both names start with the same
            ' word.
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Cambridge Greek Testament for Schools and Colleges"
                frmMain.Refresh()
                Try : Ajouter_CGS2(passage) : Catch ex As Exception : End Try
            End If
        End If


        ' 5. MEYER:  Critical and Exegetical Commantary on the New Testament (90 vol.)
        If InStr(sCommentaires, "Meyer") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Meyer, Critical and Exegetical Commentary on the New Testament"
                frmMain.Refresh()
                Try : Ajouter_MEYER(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 5. NICOLL, Exposit Greek Tstmnt (5 vol.)
        If InStr(sCommentaires, "Nicoll") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Nicoll, Expositor's Greek Testament"
                frmMain.Refresh()
                Try : Ajouter_NICOLL(passage) : Catch ex As Exception : End Try
            End If
        End If

        ' 2. BULLINGER : The Companion Bible
        If InStr(sCommentaires, "Bullinger") <> 0 Then
            ' Bullinger, like Jamieson, Benson, MacLaren, Geisler, Illustrator, Preacher, Pett,
            ' Barnes, Cambridge Bible, Hampton, Kretzmann, Whedon and several later sources, has
            ' no book or testament condition. It is searched for every passage once it is listed.
            frmMain.Info.Text = "Recherche dans : Bullinger, The Companion Bible"
            frmMain.Refresh()
            Try : Ajouter_BCB(passage) : Catch ex As Exception : End Try
        End If
        ' 1. BIBLIOTHEQUE / COMMENTATEURS / Bibliothèque
        If InStr(sCommentaires, "Schaff") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Schaff, A Popular Commentary on the New Testament"
                frmMain.Refresh()
                Try : Ajouter_SchaffPopularCommentary(passage) : Catch ex As Exception : End Try
            End If
        End If

        ' 5. RASHI : Commentaires (6 volumes)
        If InStr(sCommentaires, "Rashi") <> 0 Then
            ' Rashi requires Ou to be exactly "AT", while Keil further down only requires Ou <>
            ' "NT". A book whose marker is neither value is searched by Keil but not by Rashi.
            If Ou = "AT" Then
                frmMain.Info.Text = "Recherche dans : Rashi, Commentaires"
                frmMain.Refresh()
                Try : Ajouter_Rashi(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 1. HAUPT : 1 Jean (1 vol.)
        If InStr(sCommentaires, "Haupt") <> 0 Then
            ' Haupt is limited to the single book "1 Jean". The comparison is exact, so it must
            ' match the spelling i carries.
            If i = "1 Jean" Then
                frmMain.Info.Text = "Recherche dans : Haupt, 1 Jean"
                frmMain.Refresh()
                Try : Ajouter_HJO(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 16. JEWISH NEW TESTAMENT COMMENTARY (1 vol.)
        If InStr(sCommentaires, "Jewish New") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Jewish New Testament Commentary"
                frmMain.Refresh()
                Try : Ajouter_JNTC(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 6. JAMIESON, A. R. FAUSSET, D. DAVID BROWN : Commentary on the Old and New Testaments
        If InStr(sCommentaires, "Jamieson") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Jamieson-Fausset-Brown"
            frmMain.Refresh()
            Try : Ajouter_JFB(passage) : Catch ex As Exception : End Try
        End If
        ' 1. BENSON
        If InStr(sCommentaires, "Benson") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Joseph Benson, Bible Commentary"
            frmMain.Refresh()
            Try : Ajouter_Benson(passage) : Catch ex As Exception : End Try
        End If
        ' 4. FAIRBAIRN : Commentaire : Ezekiel, Jonah, Pastoral Epistles
        If InStr(sCommentaires, "Fairbairn") <> 0 Then
            ' The five names mix Old and New Testament books, so no Ou test is used. The book list
            ' alone decides, and it is repeated unchanged in the read and menu passes.
            If i = "Ezéchiel" Or i = "Jonas" Or i = "1 Timothée" Or i = "2 Timothée" Or i = "Tite" Then
                frmMain.Info.Text = "Recherche dans : Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles"
                frmMain.Refresh()
                Try : Ajouter_Fairbairn(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 6. MacLAREN, Alexander : Expositions Of Holy Scripture
        If InStr(sCommentaires, "MacLaren") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Alexander MacLaren, Expositions Of Holy Scripture"
            frmMain.Refresh()
            Try : Ajouter_MCL(passage) : Catch ex As Exception : End Try
        End If

        ' 4. GEISLER : Bible Difficulties (1 volume / langue = ancien intitulé => " Geiseler ")
        If InStr(sCommentaires, "Geisler") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Geisler & Howe, When Critics Ask"
            frmMain.Refresh()
            Try : Ajouter_WCA(passage) : Catch ex As Exception : End Try
        End If
        ' 1. EXELL, Biblical Illustrator (56 vol. / langue = ancien intitulé => " Biblical Illustrator ")
        If sCommentaires.Contains("Illustrator") Then
            frmMain.Info.Text = "Recherche dans : Exell, Biblical Illustrator (56 vol.)"
            frmMain.Refresh()
            Try : Ajouter_EBI(passage) : Catch ex As Exception : End Try
        End If
        ' 2. PREACHER : Preacher`s Homelitical Commentary (37 vol.) / langue = ancien intitulé => " Preacher`s "
        If InStr(sCommentaires, "Preacher") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Preacher's Homelitical Commentary (37 vol.)"
            frmMain.Refresh()
            Try : Ajouter_PHC(passage) : Catch ex As Exception : End Try
        End If
        ' 6. PETT : Commentary Bible Series (13 vol.)
        If InStr(sCommentaires, "Pett") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Pett, Commentary Series on the Bible "
            frmMain.Refresh()
            Try : Ajouter_Pett(passage) : Catch ex As Exception : End Try
        End If
        If InStr(sCommentaires, "Barnes") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Barnes' Notes on the Old and New Testaments"
            frmMain.Refresh()
            Try : Ajouter_Barnes(passage) : Catch ex As Exception : End Try
        End If
        ' 11. CAMBRIDGE BIBLE FOR SCHOOLS AND COLLEGES (even if "The" is removed)
        If InStr(sCommentaires, "Cambridge Bible") <> 0 Then
            frmMain.Info.Text = "Recherche dans : The Cambridge Bible for Schools and Colleges (54 vols)"
            frmMain.Refresh()
            Try : Ajouter_CBS(passage) : Catch ex As Exception : End Try
        End If
        ' 8. HAMPTON : Commentaries
        If InStr(sCommentaires, "Hampton") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Hampton, Commentaries"
            frmMain.Refresh()
            Try : Ajouter_Hampton(passage) : Catch ex As Exception : End Try
        End If
        ' 1. HENGSTENBERG : Commentary on St John / Revelation (1 volume) & Ecclesiastes & Ezekiel & Psalms
        If InStr(sCommentaires, "Hengstenberg") <> 0 Then
            ' Hengstenberg covers five books from both Testaments, so only the book list limits
            ' it. The read and menu passes repeat the same five names.
            If i = "Jean" Or i = "Révélation" Or i = "Ecclésiaste" Or i = "Ezéchiel" Or i = "Psaumes" Then
                frmMain.Info.Text = "Recherche dans : Hengstenberg, Commentary on John, Revelation, Ecclesiastes, Ezekiel & Psalms"
                frmMain.Refresh()
                Try : Ajouter_HGS(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 1. GODBEY : Commentary on the  New Testament (1 vol.)
        If InStr(sCommentaires, "Godbey") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Godbey, Commentary on the New Testament"
                frmMain.Refresh()
                Try : Ajouter_Godbey(passage) : Catch ex As Exception : End Try
            End If
        End If
        If InStr(sCommentaires, "Broadus") <> 0 Then
            ' Broadus and McGarvey each need both the NT marker and one book. The read pass
            ' repeats both tests, while the menu pass tests only the book.
            If Ou = "NT" And i = "Matthieu" Then
                frmMain.Info.Text = "Recherche dans : Broadus, Commentary on the Gospel of Matthew"
                frmMain.Refresh()
                Try : Ajouter_Broadus(passage) : Catch ex As Exception : End Try
            End If
        End If
        If InStr(sCommentaires, "McGarvey") <> 0 Then
            If Ou = "NT" And i = "Actes" Then
                frmMain.Info.Text = "Recherche dans : McGarvey, Commentary on Acts of the Apostles"
                frmMain.Refresh()
                Try : Ajouter_McGarvey(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 6. KRETZMANN : The  Popular Commentary of the Bible (1 volume but 4 annex volumes)
        If InStr(sCommentaires, "Kretzmann") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Kretzmann, Popular Commentary of the Bible"
            frmMain.Refresh()
            Try : Ajouter_Kretzmann(passage) : Catch ex As Exception : End Try
        End If
        ' 3. MACKINTOSH:  Notes on the Pentateuch (10 vol.)
        If InStr(sCommentaires, "Mackintosh") <> 0 Then
            If i = "Genèse" Or i = "Exode" Or i = "Deutéronome" Or i = "Nombres" Or i = "Lévitique" Then
                frmMain.Info.Text = "Recherche dans : Mackintosh, Notes on the Pentateuch"
                frmMain.Refresh()
                Try : Ajouter_MNP(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' MOLLES : The Beast and the Bride
        If InStr(sCommentaires, "Molles") <> 0 AndAlso i = "Révélation" Then
            frmMain.Info.Text = "Recherche dans : Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)"
            frmMain.Refresh()
            Try : Ajouter_MOL(passage) : Catch ex As Exception : End Try
        End If
        ' 6. WHEDON : Commentary on the Old and New Testaments ( 14 vol.)
        If InStr(sCommentaires, "Whedon") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Whedon, Commentary on the Old and New Testaments"
            frmMain.Refresh()
            Try : Ajouter_Whedon(passage) : Catch ex As Exception : End Try
        End If
        ' 1. SCOFIELD : Reference Notes
        If InStr(sCommentaires, "Scofield") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Scofield, Reference Notes"
            frmMain.Refresh()
            Try : Ajouter_Scofield(passage) : Catch ex As Exception : End Try
        End If
        ' 2. GAEBELEIN : The Annotated Bible (9 vols)
        If InStr(sCommentaires, "Gaebelein") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Gaebelein, The Annotated Bible (9 vol.)"
            frmMain.Refresh()
            Try : Ajouter_Gaebelein(passage) : Catch ex As Exception : End Try
        End If
        ' MORGAN, G.Campbell : Expository Bible Commentary
        If InStr(sCommentaires, "Morgan") <> 0 AndAlso (i = "Matthieu" Or i = "Marc" Or i = "Jean" Or i = "Actes" Or i = "Romains") Then
            frmMain.Info.Text = "Recherche dans : Morgan, Commentary on Matthew, Mark, John, Acts, and Romans"
            frmMain.Refresh()
            Try : Ajouter_CMC(passage) : Catch ex As Exception : End Try
        End If
        ' HORAE HOMILETICAE
        If InStr(sCommentaires, "Horae Homileticae") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Charles Simeon, Horae Homileticae (21 vol.)"
            frmMain.Refresh()
            Try : Ajouter_Horae(passage) : Catch ex As Exception : End Try
        End If
        ' 4. HALDANE : Exposition of Hebrews
        If InStr(sCommentaires, "Haldane") <> 0 Then
            If i = "Hébreux" Then
                frmMain.Info.Text = "Recherche dans : Haldane, Exposition of Hebrews"
                frmMain.Refresh()
                Try : Ajouter_Haldane(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 1. COMBINED BIBLE COMMENTARY
        Dim bTrouveCBC As Boolean = False
        ' bTrouveCBC starts False and is handed to Ajouter_CBC. The menu pass shows the Combined
        ' icon only when it is True after this call, whatever the read pass finds in the result
        ' file.
        If InStr(sCommentaires, "Combined") <> 0 Then
            If i = "Ephésiens" Or i = "Tite" Or i = "Galates" Or i = "Jean" Or i = "Hébreux" Or i = "Actes" Then
                frmMain.Info.Text = "Recherche dans : Combined Bible Commentary (Bowman/Ephésiens, Graves/Titus, Luther/Galates, Pink/Jean & Hébreux, McGarvey/Actes)"
                frmMain.Refresh()
                Try : Ajouter_CBC(passage, bTrouveCBC) : Catch ex As Exception : End Try
            End If
        End If
        ' 6. SUTCLIFFE : a commentary on Old Testament New Testament
        If InStr(sCommentaires, "Sutcliffe") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Sutcliffe, A Commentary on the Old Testament and New Testament"
            frmMain.Refresh()
            Try : Ajouter_Sutcliffe(passage) : Catch ex As Exception : End Try
        End If

        ' 1. TURNER, Commentary of Ephesians
        If InStr(sCommentaires, "Turner") <> 0 Then
            If i = "Ephésiens" Then
                frmMain.Info.Text = "Recherche dans : Turner, Commentary of Ephesians"
                frmMain.Refresh()
                Try : Ajouter_TurnerEphesiens(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 23. THOMAS D'AQUIN : CATENA AUREA
        If InStr(sCommentaires, "Thomas d'Aquin") <> 0 Then
            ' The status text is written for any book, and the call inside the Try is limited to
            ' the four Gospels. The read pass keys this source on "Catena Aurea" and the menu pass
            ' on "Thomas", so the list entry must contain both texts for all three steps to run.
            frmMain.Info.Text = "Recherche dans : Thomas d'Aquin, Catena Aurea"
            frmMain.Refresh()
            Try
                If i = "Matthieu" Or i = "Marc" Or i = "Luc" Or i = "Jean" Then Ajouter_Catena(passage)
            Catch ex As Exception
            End Try
        End If
        ' 8. VINCENT, Word Studies in the New Testament (4 vol.)
        If InStr(sCommentaires, "Vincent") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Vincent, Word Studies in the New Testament"
                frmMain.Refresh()
                Try : Ajouter_VWS(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 10. ROBERTSON, Word Pictures in the New Testament ( 6 vol.)
        If InStr(sCommentaires, "Robertson") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Robertson, Word Pictures in the New Testament"
                frmMain.Refresh()
                Try : Ajouter_RWP(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 13. BURKITT's Expository Notes on the NT
        If InStr(sCommentaires, "Burkitt") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : William Burkitt's Expository Notes on the NT"
                frmMain.Refresh()
                Try : Ajouter_Burkitt(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' C. Charles Bridge : A Commentary on Proverbs
        If InStr(sCommentaires, "Charles Bridge") <> 0 Then
            If i = "Proverbes" Then
                frmMain.Info.Text = "Recherche dans : Charles Bridge, A Commentary on Proverbs"
                frmMain.Refresh()
                Try : Ajouter_BCP(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 12. GLAIRE-VIGOUROUX, Notes (4 volumes)
        If InStr(sCommentaires, "Glaire") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Glaire-Vigouroux, Notes"
            frmMain.Refresh()
            Try : Ajouter_GVN(passage) : Catch ex As Exception : End Try
        End If
        ' 18. LANGE,  A Commentary on the Holy Scriptures (21 vol.: the Catholic edition)
        If InStr(sCommentaires, "Lange") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Lange, A Commentary on the Holy Scriptures"
            frmMain.Refresh()
            Try : Ajouter_LANGE(passage) : Catch ex As Exception : End Try
        End If
        ' 1. ECATENA, Compiled Allusions to the New Testament in the Ante-Nicene Fathers
        If InStr(sCommentaires, "eCATENA") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers"
                frmMain.Refresh()
                Try : Ajouter_eCAT(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 1. KEIL & DELITZSCH, Commentary on the Old Testament
        If InStr(sCommentaires, "Keil") <> 0 Then
            ' Keil is skipped only for NT books. An empty or unexpected Ou value still lets it
            ' run, unlike Rashi above.
            If Ou <> "NT" Then
                frmMain.Info.Text = "Recherche dans : Keil && Delitzsch, Commentary on the Old Testament"
                frmMain.Refresh()
                Try : Ajouter_KAD(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 11. COKE, Commentary on the Holy Bible
        If InStr(sCommentaires, "Coke") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Coke, Commentary on the Holy Bible"
            frmMain.Refresh()
            Try : Ajouter_COKE(passage) : Catch ex As Exception : End Try
        End If
        ' 3. CLARKE, Commentary on the Holy Bible
        If InStr(sCommentaires, "Clarke") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Clarke, Commentary on the Bible"
            frmMain.Refresh()
            Try : Ajouter_CLARKE(passage) : Catch ex As Exception : End Try
        End If
        ' Calvin, Commentaires bibliques
        If InStr(sCommentaires, "Calvin") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Calvin, Commentaires bibliques"
            frmMain.Refresh()
            Try : Ajouter_CALVIN(passage) : Catch ex As Exception : End Try
        End If
        ' 2. THE PULPIT COMMENTARY (23 Vol.)
        If InStr(sCommentaires, "Pulpit") <> 0 Then
            frmMain.Info.Text = "Recherche dans : The Pulpit Commentary"
            frmMain.Refresh()
            Try : Ajouter_TPC(passage) : Catch ex As Exception : End Try
        End If
        ' 9. DR. Constable
        If InStr(sCommentaires, "Constable") <> 0 Then
            frmMain.Info.Text = "Recherche dans : Dr Constable, The Expository Notes"
            frmMain.Refresh()
            Try : Ajouter_CSN(passage) : Catch ex As Exception : End Try
        End If

        ' 18. ALEXANDER
        If InStr(sCommentaires, "Alexander") <> 0 Then
            If i = "Esaïe" Then
                frmMain.Info.Text = "Recherche dans : Alexander, Commentary on Isaiah"
                frmMain.Refresh()
                Try : Ajouter_AlexanderEsaie(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 10. TRAPP
        If InStr(sCommentaires, "Trapp") <> 0 Then
            frmMain.Info.Text = "Recherche dans : John Trapp, A Commentary on the Whole Bible"
            frmMain.Refresh()
            Try : Ajouter_TRA(passage) : Catch ex As Exception : End Try
        End If
        ' 23. EADIE : Commentary on Galatians, Ephesians, Philippians and Colossians
        If InStr(sCommentaires, "Eadie") <> 0 Then
            If i = "Galates" Or i = "Ephésiens" Or i = "Philippiens" Or i = "Colossiens" Then
                frmMain.Info.Text = "Recherche dans : John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians"
                frmMain.Refresh()
                Try : Ajouter_EAD(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' 13. MILLIGAN : Thessaloniciens : Pauli ad Thess.
        If InStr(sCommentaires, "Milligan") <> 0 Then
            If i = "1 Thessaloniciens" Or i = "2 Thessaloniciens" Then
                frmMain.Info.Text = "Recherche dans : Milligan, St Paul Epistles to the Thessalonians"
                frmMain.Refresh()
                Try : Ajouter_MIL(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' WALLACE, Revelation
        If InStr(sCommentaires, "Wallace") <> 0 AndAlso i = "Révélation" Then
            frmMain.Info.Text = "Recherche dans : Wallace, Commentary on the book of Revelation"
            frmMain.Refresh()
            Try : Ajouter_WallaceRevelation(passage) : Catch ex As Exception : End Try
        End If
        ' 5. BENGEL
        If InStr(sCommentaires, "Bengel") <> 0 Then
            If Ou = "NT" Then
                frmMain.Info.Text = "Recherche dans : Bengel, Gnomon Novi Testamenti"
                frmMain.Refresh()
                Try : Ajouter_BENGEL(passage) : Catch ex As Exception : End Try
            End If
        End If
        ' Citations Bibliques des Pères de l'Eglise
        If InStr(sCommentaires, "Pères de l'Eglise") <> 0 Then
            frmMain.Info.Text = "Recherche dans :  Citations Bibliques des Pères de l'Eglise"
            frmMain.Refresh()
            ' The search pass ends here. Any exception from the Ajouter_ routines has already been
            ' swallowed or shown, so the read pass below starts regardless of which searches
            ' succeeded.
            Try : Ajouter_ECF(passage) : Catch ex As Exception : End Try
        End If

        ' nTrouve is increased once per source whose result counts as a hit, so the number later
        ' shown as "références" is a count of sources with a hit, not of individual notes. nSource
        ' is set again before each read and only selects which numbered result file to open.
        Dim resultat As String = ""     ' Commentaires trouvés
        Dim Sources As String = ""      ' Menu des sources consultés
        Dim tempo As String = ""        ' Menu énumération
        Dim titres1 As String = ""      ' Menu Images
        Dim smallPicture As String = ""
        Dim nSource As Integer = 0
        Dim nTrouve As Integer = 0
        Dim sSuite As String = ""
        Dim sCommentaire As String = ""

        ' Initialisation des compteurs.

        If InStr(sCommentaires, "Bible Annotée") <> 0 Then
            ' Each block of this pass chooses a result-file number, resolves it to a path in
            ' sSuite, reads the whole file, then files the text as a hit or as a "no entry" reply.
            ' Its conditions repeat those of the search pass, so only searched sources are read.
            ' The order of these blocks, not the search order, sets the order of hits in the page.
            nSource = 375

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            ' No existence test comes before the reader, and this pass is not inside a Try. A
            ' missing result file therefore raises FileNotFoundException and leaves the method
            ' before the page is built. Only the Gaebelein and Morgan blocks check File.Exists
            ' first.
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            ' A file whose text contains "<br>Aucune entrée" anywhere is treated as having no
            ' result. Any other text, including an empty file, counts as a hit and raises nTrouve.
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                ' The "no entry" text is kept whole in Sources. The menu pass later searches
                ' Sources for each source's marker, so this reply text must contain that marker
                ' for the icon to be left out.
                Sources += sCommentaire
            End If
        End If

        ' sNBS still holds the Genèse.txt path tested in the search pass, so this read happens
        ' exactly when the NBS search was tried.
        If InStr(sCommentaires, "Nouvelle Bible Segond") <> 0 Then
            If File.Exists(sNBS) = True Then
                nSource = 390

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If
        If InStr(sCommentaires, "NET Bible") <> 0 Then
            nSource = 388

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd

            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' All three Kuen conditions from the search pass are repeated here, with the same kuen
        ' path, so the file is read only when the search ran.
        If InStr(sCommentaires, "Kuen") <> 0 Then
            If File.Exists(kuen) = True Then
                If Ou = "NT" Then
                    nSource = 342

                    ' On lit le fichier de résultats.
                    EmplacementDuFichier(nSource, sSuite)
                    Dim sr As StreamReader = New StreamReader(sSuite)
                    sCommentaire = sr.ReadToEnd
                    sr.Close()
                    If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                        resultat += "<br>" + sCommentaire
                        nTrouve += 1
                    Else
                        Sources += sCommentaire
                    End If
                End If
            End If
        End If

        ' 5. BIBLIOTHEQUE ***************************************************************
        Dim sBibli As String = ""
        If InStr(sCommentaires, "Bibliothèque") <> 0 Then
            nSource = 517

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd

            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                ' The Bibliothèque reply is not added to Sources. The flag sBibli = "x" alone
                ' keeps its icon out of the menu pass.
                sBibli = "x"
            End If
        End If

        If InStr(sCommentaires, "Godet") <> 0 Then
            If Ou = "NT" AndAlso (i = "Luc" Or i = "Jean" Or i = "Romains" Or i = "1 Corinthiens") Then
                ' Result file 550 is read only for the four Godet books in the NT. This matches
                ' the search pass, so no stale file is read for other books.
                nSource = 550

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 5. TRESMONTANT *************************************************************
        Dim bTrouveTres As Boolean = False
        If InStr(sCommentaires, "Tresmontant") <> 0 Then
            If Ou = "NT" Then
                If i = "Luc" Or i = "Jean" Or i = "Matthieu" Or i = "Révélation" Then
                    nSource = 649

                    ' On lit le fichier de résultats.
                    EmplacementDuFichier(nSource, sSuite)
                    Dim sr As StreamReader = New StreamReader(sSuite)
                    sCommentaire = sr.ReadToEnd

                    sr.Close()
                    If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                        resultat += "<br>" + sCommentaire
                        nTrouve += 1
                        ' bTrouveTres records a hit for the menu pass, which shows the Tresmontant
                        ' icon only when the flag is True.
                        bTrouveTres = True
                    Else
                        bTrouveTres = False
                        Sources += sCommentaire
                    End If
                End If
            Else
                ' An OT book sets the flag to False here. An NT book outside the four names keeps
                ' the initial False because the inner If does nothing.
                bTrouveTres = False
            End If
        End If

        '5. ALFORD : The Greek Testament (19 vol.) ********************************************
        If InStr(sCommentaires, "Alford") <> 0 Then
            If Ou = "NT" Then
                nSource = 344

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If


        '2. OWEN : Commentary on Hebrews (4 vol.) ***********************************
        If InStr(sCommentaires, "Owen") <> 0 Then
            If i = "Hébreux" Then
                nSource = 642

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 3. INTERNATIONAL CRITICAL COMMENTARY (NT)
        If InStr(sCommentaires, "International Critical Commentary (NT)") <> 0 Then
            If Ou = "NT" Then
                nSource = 347

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 9. CAMBRIDGE GREEK TESTAMENT FOR SCHOOLS AND COLLEGES (1974, 44 vol.)
        If InStr(sCommentaires, "Cambridge Greek") <> 0 Then
            If Ou = "NT" Then
                nSource = 350

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 5. MEYER : Critical and Exegetical Commantary on the New Testament (90 vol.)
        If InStr(sCommentaires, "Meyer") <> 0 Then
            If Ou = "NT" Then
                nSource = 353

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 9. NICOLL, Expositors Greek Tstmnt (21 vol.)
        If InStr(sCommentaires, "Nicoll") <> 0 Then
            If Ou = "NT" Then
                nSource = 356

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 5. BULLINGER - The Companion Bible *************************************
        If InStr(sCommentaires, "Bullinger") <> 0 Then
            ' With no book or testament test, this read runs for every passage once Bullinger is
            ' listed. This matches the search pass.
            nSource = 359

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd

            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 1. BIBLIOTHEQUE / COMMENTATEURS / Schaff ************************************************************
        If InStr(sCommentaires, "Schaff") <> 0 Then
            If Ou = "NT" Then
                nSource = 553

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 1. RASHI : Commentaire sur la Torah *********************************************************
        If InStr(sCommentaires, "Rashi") <> 0 Then
            ' Only the exact "AT" marker reads the Rashi file, mirroring the search pass.
            If Ou = "AT" Then
                nSource = 658

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 2. HAUPT : Biblical Theology : 1 Jean (1 vol.) ****************************************************************'
        If InStr(sCommentaires, "Haupt") <> 0 Then
            If i = "1 Jean" Then
                nSource = 916

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 4. JEWISH NEW TESTAMENT COMMENTARY
        If InStr(sCommentaires, "Jewish New") <> 0 Then
            If Ou = "NT" Then
                nSource = 661

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 3. JAMIESON, A. R. FAUSSET, D. DAVID BROWN : Commentary on the Old and New Testaments ( 6 vol. in rich text, with commentaries)
        If InStr(sCommentaires, "Jamieson") <> 0 Then
            nSource = 362

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If
        ' 1. BENSON : Commentary (5 vol.)
        If InStr(sCommentaires, "Benson") <> 0 Then
            nSource = 664

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 4. FAIRBAIRN : Commentaire : Ezekiel, Jonah, Pastoral Epistles
        If InStr(sCommentaires, "Fairbairn") <> 0 Then
            If i = "Ezéchiel" Or i = "Jonas" Or i = "1 Timothée" Or i = "2 Timothée" Or i = "Tite" Then
                nSource = 751

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 6. ALEXANDER MacLAREN : Expositions Of Holy Scripture
        If InStr(sCommentaires, "MacLaren") <> 0 Then
            nSource = 743

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 4. GEISLER & HOWE : When Critics Ask
        If InStr(sCommentaires, "Geisler") <> 0 Then
            nSource = 740

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 2. EXELL : BIBLICAL ILLUSTRATOR ( 56 vol.)
        If InStr(sCommentaires, "Illustrator") <> 0 Then
            nSource = 737

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If
        ' 3. PREACHER`s HOMELITICAL COMMENTARY (37 vol.)
        If InStr(sCommentaires, "Preacher") <> 0 Then
            nSource = 734

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If
        ' 4. PETT : Commentary series on the Bible (13 vol.)
        If InStr(sCommentaires, "Pett") <> 0 Then
            nSource = 731

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 4. BARNES : Notes on the Old and New Testaments (?? vol.)
        If InStr(sCommentaires, "Barnes") <> 0 Then
            nSource = 728

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 4. CAMBRIDGE BIBLE FOR SCHOOLS AND COLLEGES (1887-1909, 54 vol.)
        If InStr(sCommentaires, "Cambridge Bible") <> 0 Then
            nSource = 725

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 4. HAMPTON : Commentaires
        If InStr(sCommentaires, "Hampton") <> 0 Then
            nSource = 718

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 1. HENGSTENBERG : Commentary on St John / Revelation (1 volume) & Ecclesiastes & Ezekiel & Psalms
        If InStr(sCommentaires, "Hengstenberg") <> 0 Then
            ' The same five-book list as the search pass guards this read; a book outside it
            ' leaves resultat, Sources and nTrouve unchanged.
            If i = "Jean" Or i = "Révélation" Or i = "Ecclésiaste" Or i = "Ezéchiel" Or i = "Psaumes" Then
                nSource = 715

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 1. GODBEY : New Testament Commentary (1 vol., 1903)
        If InStr(sCommentaires, "Godbey") <> 0 Then
            If Ou = "NT" Then
                nSource = 703

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 1. BROADUS : Matthew, Commentary on the Gospel of Matthew (1 vol.)
        If InStr(sCommentaires, "Broadus") <> 0 Then
            If Ou = "NT" And i = "Matthieu" Then
                nSource = 712

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 1. McGARVEY : Commentary on Acts of the Apostles (1 vol.)
        If InStr(sCommentaires, "McGarvey") <> 0 Then
            If Ou = "NT" And i = "Actes" Then
                nSource = 709

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 3. KRETZMANN : The  Popular Commentary of the Bible (1 volume but 4 annex volumes)
        If InStr(sCommentaires, "Kretzmann") <> 0 Then
            nSource = 706

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 1. MACKINTOSH : Notes on the Pentateuch (1 vol., 1885)
        If InStr(sCommentaires, "Mackintosh") <> 0 Then
            If i = "Genèse" Or i = "Exode" Or i = "Nombres" Or i = "Deutéronome" Or i = "Lévitique" Then
                nSource = 697

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 1.  MOLLES,  The Beast and the Bride
        If InStr(sCommentaires, "Molles") <> 0 Then
            If i = "Révélation" Then
                nSource = 700

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' WHEDON : Commentaries on the Old and New Testaments (14 vol.)
        If InStr(sCommentaires, "Whedon") <> 0 Then
            nSource = 694

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' 1.  SCOFIELD, Reference Notes
        If InStr(sCommentaires, "Scofield") <> 0 Then
            nSource = 691

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' GAEBELEIN'S : The Annotated Bible (9 vols.)
        If InStr(sCommentaires, "Gaebelein") <> 0 Then
            nSource = 685

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            ' Gaebelein and Morgan are the only sources guarded by File.Exists here. When the file
            ' is absent, neither resultat nor Sources changes, so the source is neither a hit nor
            ' a "no entry" reply, and its icon is still added in the menu pass if the source is
            ' listed.
            If File.Exists(sSuite) = True Then
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' MORGAN - CHAPELL, G. Campbell The Expository Bible Commentary
        If InStr(sCommentaires, "Morgan") <> 0 Then
            If i = "Matthieu" Or i = "Marc" Or i = "Jean" Or i = "Actes" Or i = "Romains" Then
                nSource = 688

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                If File.Exists(sSuite) = True Then
                    Dim sr As StreamReader = New StreamReader(sSuite)
                    sCommentaire = sr.ReadToEnd
                    sr.Close()
                    If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                        resultat += "<br>" + sCommentaire
                        nTrouve += 1
                    Else
                        Sources += sCommentaire
                    End If
                End If
            End If
        End If

        ' HORAE HOMILETICAE (Charles Simeon, 21 vol.)
        If InStr(sCommentaires, "Horae") <> 0 Then
            nSource = 682

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        '1. TURNER : Commentary on Ephesians
        If InStr(sCommentaires, "Turner") <> 0 Then
            ' nSource is set before the book test here, as in the Combined and Keil blocks. The
            ' value only matters when the file is actually read.
            nSource = 673
            If i = "Ephésiens" Then
                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If
        ' SUTCLIFFE : A Commentary on the Old Testament and New Testament (1846)
        If InStr(sCommentaires, "Sutcliffe") <> 0 Then
            nSource = 670

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If
        '3. COMBINED BIBLE COMMENTARY
        If InStr(sCommentaires, "Combined") <> 0 Then
            nSource = 667
            ' This read uses the book list, not bTrouveCBC, so a hit can be counted here while the
            ' menu icon still depends on the flag from the search pass.
            If i = "Ephésiens" Or i = "Tite" Or i = "Galates" Or i = "Jean" Or i = "Hébreux" Or i = "Actes" Then
                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' 1. THOMAS D'AQUIN : Catena Aurea
        If InStr(sCommentaires, "Catena Aurea") <> 0 Then
            If i = "Matthieu" Or i = "Marc" Or i = "Luc" Or i = "Jean" Then
                nSource = 652

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' VINCENT - Word Studies in the New Testament
        If InStr(sCommentaires, "Vincent") <> 0 Then
            If Ou = "NT" Then
                nSource = 365

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' ROBERTSON : Word Pictures of the New Testament
        If InStr(sCommentaires, "Robertson") <> 0 Then
            If Ou = "NT" Then
                nSource = 368

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        '7. BURKITT's Expository Notes on new Testament ************************************
        If InStr(sCommentaires, "Burkitt") <> 0 Then
            If Ou = "NT" Then
                nSource = 676

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' CHARLES BRIDGE : A Commentary on Proverbs
        If InStr(sCommentaires, "Charles Bridge") <> 0 Then
            If i = "Proverbes" Then
                nSource = 679

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' Antoine Augustin GLAIRE-VIGOUROUX : Notes (4 vol.)
        If InStr(sCommentaires, "Glaire") <> 0 Then
            nSource = 371

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' LANGE  : A Commentary on the Holy Scriptures (Erdmann's edition 1877 - 16 vols.)
        If InStr(sCommentaires, "Lange") <> 0 Then
            nSource = 378

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' eCATENA : Compiled Allusions to the NT in the Ante-Nicene Fathers
        If InStr(sCommentaires, "eCATENA") <> 0 Then
            If Ou = "NT" Then
                nSource = 381

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        '1. KEIL & DELITZSCH : Commentary on the Old Testament
        If InStr(sCommentaires, "Keil") <> 0 Then
            ' The Keil read uses the same Ou <> "NT" rule as its search, so an empty Ou still
            ' reads result file 494.
            nSource = 494
            If Ou <> "NT" Then
                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd
                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' COKE : Commentary on the Holy Bible (1830, 4 vol.)
        If InStr(sCommentaires, "Coke") <> 0 Then
            nSource = 385

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' CLARKE  : Commentary on the Holy Bible (1810)
        If InStr(sCommentaires, "Clarke") <> 0 Then
            nSource = 393

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If
        '   CALVIN (Commentaires bibliques sur les livres de l'Ancien et du Nouveau Testament)
        If InStr(sCommentaires, "Calvin") <> 0 Then
            nSource = 609

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd
            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If
        ' The Pulpit Commentary (1 vol., 1879...) *******************************************************
        If InStr(sCommentaires, "Pulpit") <> 0 Then
            nSource = 396

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd

            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' Dr. Constable : Expository Notes (1 vol.)
        If InStr(sCommentaires, "Constable") <> 0 Then
            nSource = 399

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd

            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        '   Commentary on the Old Testament (5 volumes, New York, 1850-52)
        If InStr(sCommentaires, "Alexander") <> 0 Then
            If i = "Esaïe" Then
                nSource = 559

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If
        'TRAPP,  A Commentary on the Whole Bible (a Complete Commentary in Five Volumes, 1868)
        If InStr(sCommentaires, "Trapp") <> 0 Then
            nSource = 402

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd

            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' EADIE : Commentary on Galatians, Ephesians, Philippians and Colossians
        If InStr(sCommentaires, "Eadie") <> 0 Then
            ' OrElse stops at the first matching book; with plain string comparisons the outcome
            ' is the same as the Or used in the other blocks.
            If i = "Galates" OrElse i = "Ephésiens" OrElse i = "Philippiens" OrElse i = "Colossiens" Then
                nSource = 405


                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        '  MILLIGAN : 13 Saint Paul's Epistle to the Thessalonians
        If InStr(sCommentaires, "Milligan") <> 0 Then
            If i = "1 Thessaloniciens" OrElse i = "2 Thessaloniciens" Then
                nSource = 408

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If

        ' WALLACE, A Commentary on the book of Revelation
        If InStr(sCommentaires, "Wallace") <> 0 Then
            If i = "Révélation" Then
                nSource = 556

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If
        ' Haldane, Expositions of Hebrews
        If InStr(sCommentaires, "Haldane") <> 0 Then
            If i = "Hébreux" Then
                nSource = 852

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If
        ' BENGEL (Gnomon Novi Testamenti, 5 vol.)
        If InStr(sCommentaires, "Bengel") <> 0 Then
            If Ou = "NT" Then
                nSource = 416

                ' On lit le fichier de résultats.
                EmplacementDuFichier(nSource, sSuite)
                Dim sr As StreamReader = New StreamReader(sSuite)
                sCommentaire = sr.ReadToEnd

                sr.Close()
                If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                    resultat += "<br>" + sCommentaire
                    nTrouve += 1
                Else
                    Sources += sCommentaire
                End If
            End If
        End If
        ' Citations Bibliques des Pères de l'Eglise
        If InStr(sCommentaires, "Pères de") <> 0 Then
            nSource = 411

            ' On lit le fichier de résultats.
            EmplacementDuFichier(nSource, sSuite)
            Dim sr As StreamReader = New StreamReader(sSuite)
            sCommentaire = sr.ReadToEnd

            sr.Close()
            If InStr(sCommentaire, "<br>Aucune entrée") = 0 Then
                resultat += "<br>" + sCommentaire
                nTrouve += 1
            Else
                Sources += sCommentaire
            End If
        End If

        ' Menu avec images.
        tempo = "<a name = 'menu'>" +
                "<table width='400' border='0'>" +
                "<font face = 'Gentium' size = '6' color = 'blue'>" + i + Mid$(passage, 4, passage.Length()) + "</font>  " +
                "<tr>" +
                "    <td width='10'>&nbsp;</td>" +
                "    <td width=''>@</td>" +
                "  </tr>" +
                "</table>"

        ' Menu pass: tempo, built just above, has a "@" placeholder in its second cell that later
        ' receives titres1, the row of small cover icons. Each icon links to a named anchor, here
        ' #BA. An icon is added when the source is listed and its marker is absent from Sources.
        ' So a source with a hit gets one, and so does a source whose "no entry" reply lacks the
        ' marker.
        If InStr(sCommentaires, "Bible Annotée") <> 0 AndAlso InStr(Sources, "Godet") = 0 Then
            EmplacementDuFichier(374, smallPicture)
            ' Every icon uses the same 38 by 57 size. Its image path comes from
            ' EmplacementDuFichier with a number different from the result-file number of the same
            ' source.
            titres1 = titres1 + " <a title = 'Godet, Bible Annotée' href = '#BA'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            nSource = nSource + 1
        End If

        ' Menu avec images.
        Dim NBSNotes As String = ""
        If InStr(sCommentaires, "Nouvelle Bible Segond") <> 0 Then
            ' This test uses the file resolved from number 491, not the Genèse.txt path checked in
            ' the search and read passes, so the NBS icon depends on a separate file.
            EmplacementDuFichier(491, NBSNotes)
            If File.Exists(NBSNotes) = True Then
                If InStr(Sources, "NBSNOTES") = 0 Then
                    EmplacementDuFichier(389, smallPicture)
                    titres1 = titres1 + " <a title = 'Nouvelle Bible Segond, Notes' href = '#NBSNOTES'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        If InStr(sCommentaires, "NET Bible") <> 0 Then
            If InStr(Sources, "NETBIBLE") = 0 Then
                EmplacementDuFichier(285, smallPicture)
                titres1 = titres1 + " <a title = 'NET Bible, Notes' href = '#NETBIBLE'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        If InStr(sCommentaires, "Kuen") <> 0 Then
            If File.Exists(kuen) = True Then
                ' The same kuen path and NT test as the earlier passes guard the icon, plus the
                ' marker "Kuen" being absent from Sources.
                If InStr(Sources, "Kuen") = 0 And Ou = "NT" Then
                    EmplacementDuFichier(341, smallPicture)
                    titres1 = titres1 + " <a title = 'Kuen, Encyclopédie des Difficultés Bibliques' href = '#KUE'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If

        ' The marker searched in Sources is "WCA", the same text as the anchor name. Other sources
        ' use markers such as "Alford" or "Gnomon" that differ from their anchors.
        If InStr(sCommentaires, "Geisler") <> 0 AndAlso InStr(Sources, "WCA") = 0 Then
            EmplacementDuFichier(741, smallPicture)
            titres1 = titres1 + " <a title = 'Geiseler & Howe, When Critics Ask ' href = '#WCA'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
        End If

        If InStr(sCommentaires, "Godet") <> 0 AndAlso InStr(Sources, "GCZ") = 0 Then
            If i = "Luc" Or i = "Jean" Or i = "Romains" Or i = "1 Corinthiens" Then
                EmplacementDuFichier(551, smallPicture)
                titres1 = titres1 + " <a title = 'Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)' href = '#GCZ'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' The icon needs bTrouveTres, which only the read pass sets on a hit. An NT book with a
        ' "no entry" reply, or any OT book, gets no Tresmontant icon.
        If InStr(sCommentaires, "Tresmontant") <> 0 AndAlso InStr(Sources, "Tresmontant") = 0 And bTrouveTres Then
            EmplacementDuFichier(650, smallPicture)
            titres1 = titres1 + " <a title = 'Tresmontant, Notes de Traduction' href = '#TRE'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            nSource = nSource + 1
        End If
        ' 5. BIBLIOTHEQUE ***************************************************************
        If InStr(sCommentaires, "Bibliothèque") <> 0 Then
            ' The only icon in this pass that is decided by a flag instead of Sources: sBibli =
            ' "x" means the Bibliothèque file held a "no entry" reply.
            If sBibli <> "x" Then
                EmplacementDuFichier(516, smallPicture)
                titres1 = titres1 + " <a title = 'Bibliothèque - Commentaires Bibliques Spécialisés' href = '#CBS'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        '3. Alford : The Greek Testament
        If InStr(sCommentaires, "Alford") <> 0 Then
            If InStr(Sources, "Alford") = 0 And Ou = "NT" Then
                EmplacementDuFichier(345, smallPicture)
                titres1 = titres1 + " <a title = 'Alford, The Greek Testament' href = '#ALF'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. OWEN : Commentary of Hebrews (4 vol.)
        If InStr(sCommentaires, "Owen") <> 0 Then
            ' Marker "OWE" and the single book Hébreux must both hold; the book test matches the
            ' earlier passes.
            If InStr(Sources, "OWE") = 0 And i = "Hébreux" Then
                EmplacementDuFichier(641, smallPicture)
                titres1 = titres1 + " <a title = 'Owen, Commntary on the Epistle to the Hebrews' href = '#OWE'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. INTERNATIONAL CRITICAL COMMENTARY (New Testament)
        If InStr(sCommentaires, "International Critical Commentary (NT)") <> 0 Then
            If InStr(Sources, "ICCNT") = 0 And Ou = "NT" Then
                EmplacementDuFichier(348, smallPicture)
                titres1 = titres1 + " <a title = 'International Critical Commentary' href = '#ICCNT'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 9. CAMBRIDGE GREEK TESTAMENT FOR SCHOOLS AND COLLEGES (1974, 44 vol.)
        If InStr(sCommentaires, "Cambridge Greek") <> 0 Then
            If InStr(Sources, "CGTSC") = 0 And Ou = "NT" Then
                EmplacementDuFichier(351, smallPicture)
                titres1 = titres1 + " <a title = 'Cambridge Greek Testament for Schools and Colleges' href = '#CGTSC'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 5. Meyer:  Critical and Exegetical Commantary on the New Testament (90 vol.)
        If InStr(sCommentaires, "Meyer") <> 0 Then
            If InStr(Sources, "MEYER") = 0 And Ou = "NT" Then
                EmplacementDuFichier(354, smallPicture)
                titres1 = titres1 + " <a title = 'Meyer, Critical & Exegetical Commentary on the New Testament ' href = '#MEYER'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' 5. Nicoll, Exposit Greek Tstmnt (21 vol.)
        If InStr(sCommentaires, "Nicoll") <> 0 Then
            If InStr(Sources, "NICOLL") = 0 And Ou = "NT" Then
                EmplacementDuFichier(357, smallPicture)
                titres1 = titres1 + " <a title = 'Nicoll, Expositors Greek Testament ' href = '#NICOLL'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' BULLINGER
        If InStr(sCommentaires, "Bullinger") <> 0 Then
            If InStr(Sources, "Bullinger") = 0 Then
                EmplacementDuFichier(360, smallPicture)
                titres1 = titres1 + " <a title = 'Bullinger, The Companion Bible ' href = '#BCB'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' 1. BIBLIOTHEQUE / COMMENTATEURS / Schaff
        If InStr(sCommentaires, "Schaff") <> 0 Then
            If InStr(Sources, "SPC") = 0 And Ou = "NT" Then
                EmplacementDuFichier(554, smallPicture)
                titres1 = titres1 + " <a title = 'Schaff, A Popular Commentary on the New Testament ' href = '#SPC'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' 1. RASHI : Commentaire sur la Torah *********************************************************
        If InStr(sCommentaires, "Rashi") <> 0 Then
            If InStr(Sources, "Rashi") = 0 And Ou = "AT" Then
                EmplacementDuFichier(659, smallPicture)
                titres1 = titres1 + " <a title = 'Rashi, Commentaire sur la Torah ' href = '#RAS'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' 2. HAUPT : 1 Jean (1 vol.)
        If InStr(sCommentaires, "Haupt") <> 0 Then
            If InStr(Sources, "Haupt") = 0 And i = "1 Jean" Then
                EmplacementDuFichier(917, smallPicture)
                titres1 = titres1 + " <a title = 'Haupt, The First Epistle of St. John: A Contribution to Biblical Theology  ' href = '#HJO'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 5. JEWISH NEW TESTAMENT COMMENTARY
        If InStr(sCommentaires, "Jewish New") <> 0 Then
            If InStr(Sources, "JNT") = 0 And Ou = "NT" Then
                EmplacementDuFichier(662, smallPicture)
                titres1 = titres1 + " <a title = 'Jewish New Testament Commentary ' href = '#JNT'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 3. JAMIESON, A. R. FAUSSET, D. DAVID BROWN : Commentary on the Old and New Testaments ( 6 vol. in rich tex, with commentaries
        If InStr(sCommentaires, "Jamieson") <> 0 Then
            If InStr(Sources, "JFB") = 0 Then
                EmplacementDuFichier(363, smallPicture)
                titres1 = titres1 + " <a title = 'Jamieson-Fausset-Brown, A Commentary on the Old and New Testaments ' href = '#JFB'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. BENSON : Commentary (5 vol.)
        If InStr(sCommentaires, "Benson") <> 0 Then
            If InStr(Sources, "BEN") = 0 Then
                EmplacementDuFichier(665, smallPicture)
                titres1 = titres1 + " <a title = 'Joseph Benson, Bible Commentary ' href = '#BEN'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 4. FAIRBAIRN : Commentaire : Ezekiel, Jonah, Pastoral Epistles
        If InStr(sCommentaires, "Fairbairn") <> 0 Then
            ' The five-book list is wrapped in parentheses because And and Or would otherwise
            ' group as InStr(...) = 0 And i = "Ezéchiel" first, letting the other four books
            ' bypass the marker test.
            If InStr(Sources, "FAC") = 0 And (i = "Ezéchiel" Or i = "Jonas" Or i = "1 Timothée" Or i = "2 Timothée" Or i = "Tite") Then
                EmplacementDuFichier(752, smallPicture)
                titres1 = titres1 + " <a title = 'Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles ' href = '#FAC'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 6. ALEXANDER MacLAREN : Expositions Of Holy Scripture
        If InStr(sCommentaires, "MacLaren") <> 0 Then
            If InStr(Sources, "MCL") = 0 Then
                EmplacementDuFichier(744, smallPicture)
                titres1 = titres1 + " <a title = 'Alexander MacLaren, Expositions Of Holy Scripture' href = '#MCL'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 2. EXELL : BIBLICAL ILLUSTRATOR ( 56 vol.)
        If InStr(sCommentaires, "Illustrator") <> 0 Then
            If InStr(Sources, "EBI") = 0 Then
                EmplacementDuFichier(738, smallPicture)
                titres1 = titres1 + " <a title = 'Exell, Biblical Illustrator (56 vol.) ' href = '#EBI'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 3. PREACHER`s HOMELITICAL COMMENTARY (37 vol.)
        If InStr(sCommentaires, "Preacher") <> 0 Then
            If InStr(Sources, "PHC") = 0 Then
                EmplacementDuFichier(735, smallPicture)
                titres1 = titres1 + " <a title = 'Preacher`s Homelitical Commentary (37 vol.) ' href = '#PHC'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 4. PETT : Commentary series on the Bible (13 vol.)
        If InStr(sCommentaires, "Pett") <> 0 Then
            If InStr(Sources, "PET") = 0 Then
                EmplacementDuFichier(732, smallPicture)
                titres1 = titres1 + " <a title = 'Pett, Commentary Series on the Bible  ' href = '#PET'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 4. BARNES : Notes on the Old and New Testaments (?? vol.)
        If InStr(sCommentaires, "Barnes") <> 0 Then
            If InStr(Sources, "BAR") = 0 Then
                EmplacementDuFichier(729, smallPicture)
                titres1 = titres1 + " <a title = 'Barnes Notes on the Old and New Testaments ' href = '#BAR'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 4. CAMBRIDGE BIBLE FOR SCHOOLS AND COLLEGES (1887-1909, 54 vol.)
        If InStr(sCommentaires, "Cambridge Bible") <> 0 Then
            If InStr(Sources, "CSC") = 0 Then
                EmplacementDuFichier(726, smallPicture)
                titres1 = titres1 + " <a title = 'The Cambridge Bible for Schools and Colleges (54 vols)  ' href = '#CSC'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 4. HAMPTON : Commentaires
        If InStr(sCommentaires, "Hampton") <> 0 Then
            If InStr(Sources, "HPT") = 0 Then
                EmplacementDuFichier(719, smallPicture)
                titres1 = titres1 + " <a title = 'Hampton, Commentaries ' href = '#HPT'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. HENGSTENBERG : Commentary on St John / Revelation (1 volume) & Ecclesiastes & Ezekiel & Psalms
        If InStr(sCommentaires, "Hengstenberg") <> 0 Then
            If InStr(Sources, "HGS") = 0 And (i = "Jean" Or i = "Révélation" Or i = "Ecclésiaste" Or i = "Ezéchiel" Or i = "Psaumes") Then
                EmplacementDuFichier(716, smallPicture)
                titres1 = titres1 + " <a title = 'Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms ' href = '#HGS'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. GODBEY : New Testament Commentary (1 vol., 1903)
        If InStr(sCommentaires, "Godbey") <> 0 Then
            If InStr(Sources, "GDB") = 0 And Ou = "NT" Then
                EmplacementDuFichier(704, smallPicture)
                titres1 = titres1 + " <a title = 'Godbey, Commentary on the New Testament ' href = '#GDB'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. BROADUS : Matthieu, Commentary on the Gospel of Matthew (1 vol.)
        If InStr(sCommentaires, "Broadus") <> 0 Then
            If InStr(Sources, "BCM") = 0 And i = "Matthieu" Then
                EmplacementDuFichier(713, smallPicture)
                titres1 = titres1 + " <a title = 'Broadus, Commentary on the Gospel of Matthew ' href = '#BCM'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. McGARVEY : Commentary on Acts of the Apostles (1 vol.)
        If InStr(sCommentaires, "McGarvey") <> 0 Then
            If InStr(Sources, "MGA") = 0 And i = "Actes" Then
                EmplacementDuFichier(710, smallPicture)
                titres1 = titres1 + " <a title = 'McGarvey, Commentary on Acts of the Apostles ' href = '#MGA'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 3. KRETZMANN : The  Popular Commentary of the Bible (1 volume but 4 annex volumes)
        If InStr(sCommentaires, "Kretzmann") <> 0 Then
            If InStr(Sources, "KTZ") = 0 Then
                EmplacementDuFichier(707, smallPicture)
                titres1 = titres1 + " <a title = 'Kretzmann, Popular Commentary of the Bible ' href = '#KTZ'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 3. MACKINTOSH: Notes on the Pentateuch (10 vol., 1885)
        If InStr(sCommentaires, "Mackintosh") <> 0 Then
            If InStr(Sources, "MNP") = 0 And (i = "Genèse" Or i = "Exode" Or i = "Nombres" Or i = "Deutéronome" Or i = "Lévitique") Then
                EmplacementDuFichier(698, smallPicture)
                titres1 = titres1 + " <a title = 'Mackintosh, Notes on the Pentateuch ' href = '#MNP'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' 1.  MOLLES,  The Beast and the Bride
        If InStr(sCommentaires, "Molles") <> 0 Then
            If InStr(Sources, "MOL") = 0 And i = "Révélation" Then
                EmplacementDuFichier(701, smallPicture)
                titres1 = titres1 + " <a title = 'Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004) ' href = '#MOL'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' WHEDON : Commentaries on the Old and New Testaments (14 vol.)
        If InStr(sCommentaires, "Whedon") <> 0 Then
            If InStr(Sources, "WHE") = 0 Then
                EmplacementDuFichier(695, smallPicture)
                titres1 = titres1 + " <a title = 'Whedon, Commentary on the Old and New Testaments (14 vol.) ' href = '#WHE'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. SCOFIELD, Reference Notes
        If InStr(sCommentaires, "Scofield") <> 0 Then
            If InStr(Sources, "SCO") = 0 Then
                EmplacementDuFichier(692, smallPicture)
                titres1 = titres1 + " <a title = 'Scofield, Reference Notes ' href = '#SCO'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 2. GAEBELEIN'S : The Annotated Bible (9 vols.)
        If InStr(sCommentaires, "Gaebelein") <> 0 Then
            If InStr(Sources, "GAB") = 0 Then
                EmplacementDuFichier(686, smallPicture)
                titres1 = titres1 + " <a title = 'Gaebelein, The Annotated Bible (9 vol.) ' href = '#GAB'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 3. MORGAN : Expositor`s Bible
        If InStr(sCommentaires, "Morgan") <> 0 Then
            If InStr(Sources, "CMC") = 0 And _
            (i = "Matthieu" Or i = "Marc" Or i = "Jean" Or i = "Actes" Or i = "Romains") Then
                EmplacementDuFichier(689, smallPicture)
                titres1 = titres1 + " <a title = 'Morgan, Commentary on Matthew, Mark, John, Acts, and Romans ' href = '#CMC'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' HORAE HOMILETICAE (Charles Simeon, 21 vol.)
        If InStr(sCommentaires, "Horae Homileticae") <> 0 Then
            ' The full "Horae Homileticae" is needed here, as in the search pass; the marker
            ' searched in Sources is "HOR".
            If InStr(Sources, "HOR") = 0 Then
                EmplacementDuFichier(683, smallPicture)
                titres1 = titres1 + " <a title = 'Charles Simeon, Horae Homileticae (21 vol.) ' href = '#HOR'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        '1. HALDANE : Commentary on Hebrews
        If InStr(sCommentaires, "Haldane") <> 0 Then
            If InStr(Sources, "HAL") = 0 And i = "Hébreux" Then
                EmplacementDuFichier(853, smallPicture)
                titres1 = titres1 + " <a title = 'Haldane, Expositions of Hebrews' href = '#HAL'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. COMBINED BIBLE COMMENTARY
        If InStr(sCommentaires, "Combined") <> 0 Then
            ' The icon depends on bTrouveCBC from the search call and on the marker "CBC" being
            ' absent. The result read from file 667 plays no part in this test.
            If InStr(Sources, "CBC") = 0 And bTrouveCBC Then
                EmplacementDuFichier(668, smallPicture)
                titres1 = titres1 + " <a title = 'Combined Bible Commentary ' href = '#CBC'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 6. SUTCLIFFE : A Commentary on Old Testament New Testament
        If InStr(sCommentaires, "Sutcliffe") <> 0 Then
            If InStr(Sources, "SUT") = 0 Then
                EmplacementDuFichier(671, smallPicture)
                titres1 = titres1 + " <a title = 'Sutcliffe, A Commentary on the Old Testament and New Testament ' href = '#SUT'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1. TURNER : Commentary on Ephesians
        If InStr(sCommentaires, "Turner") <> 0 Then
            If InStr(Sources, "TUR") = 0 And i = "Ephésiens" Then
                EmplacementDuFichier(674, smallPicture)
                titres1 = titres1 + " <a title = 'Turner, Commentary of Ephesians ' href = '#TUR'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 23. THOMAS D'AQUIN; CATENA AUREA
        If InStr(sCommentaires, "Thomas") <> 0 Then
            ' "eCAT" is removed from a copy of Sources before searching for "CAT", so the eCATENA
            ' reply does not hide the Catena icon. Example: Sources = "...eCATENA..." becomes
            ' "...ENA...", which holds no "CAT", so the icon is added. A Catena reply containing
            ' "CAT" still hides it.
            If (i = "Matthieu" Or i = "Marc" Or i = "Luc" Or i = "Jean") AndAlso InStr(Replace(Sources, "eCAT", ""), "CAT") = 0 Then
                EmplacementDuFichier(653, smallPicture)
                titres1 = titres1 + " <a title = 'Thomas d''Aquin, Catena Aurea ' href = '#CAT'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 6. VINCENT - Word Studies in the New Testament (4 vol.)
        If InStr(sCommentaires, "Vincent") <> 0 Then
            If InStr(Sources, "VWS") = 0 And Ou = "NT" Then
                EmplacementDuFichier(366, smallPicture)
                titres1 = titres1 + " <a title = 'Vincent, Word Studies in the New Testament ' href = '#VWS'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 1O. ROBERTSON : Word Pictures in the New Testament (6 vol., 1930-1933)
        If InStr(sCommentaires, "Robertson") <> 0 Then
            If InStr(Sources, "RWP") = 0 And Ou = "NT" Then
                EmplacementDuFichier(369, smallPicture)
                titres1 = titres1 + " <a title = 'Robertson, Word Pictures in the New Testament ' href = '#RWP'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 13. BURKITT
        If InStr(sCommentaires, "Burkitt") <> 0 Then
            If InStr(Sources, "BRK") = 0 And Ou = "NT" Then
                EmplacementDuFichier(677, smallPicture)
                titres1 = titres1 + " <a title = 'William Burkitt, Expository Notes on the NT' href = '#BRK'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' CHARLES BRIDGE, A Commentary of on Proverbs
        If InStr(sCommentaires, "Charles Bridge") <> 0 Then
            If InStr(Sources, "BCP") = 0 And i = "Proverbes" Then
                EmplacementDuFichier(680, smallPicture)
                titres1 = titres1 + " <a title = 'Charles Bridge, A Commentary on Proverbs' href = '#BCP'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' Antoine Augustin GLAIRE-VIGOUROUX : Notes (4 vol.)
        If InStr(sCommentaires, "Glaire") <> 0 Then
            If InStr(Sources, "GVN") = 0 Then
                EmplacementDuFichier(372, smallPicture)
                titres1 = titres1 + " <a title = 'Glaire-Vigouroux, Notes ' href = '#GVN'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' LANGE : (Erdmann's edition 1877 - 16 vols.)
        If InStr(sCommentaires, "Lange") <> 0 Then
            If InStr(Sources, "Lange") = 0 Then
                EmplacementDuFichier(379, smallPicture)
                titres1 = titres1 + " <a title = 'Lange, A Commentary on the Holy Scriptures' href = '#LANGE'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' eCATENA, Compiled Allusions to the New Testament in the Ante-Nicene Fathers
        If InStr(sCommentaires, "eCATENA") <> 0 Then
            If InStr(Sources, "eCAT") = 0 And Ou = "NT" Then
                EmplacementDuFichier(382, smallPicture)
                titres1 = titres1 + " <a title = 'eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers ' href = '#eCAT'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' KED : BIBLE COMMENTARY  (1 volume + 6 annexes.) (25 volumes)
        If InStr(sCommentaires, "Keil") <> 0 Then
            ' Same Ou <> "NT" rule as the earlier Keil blocks; the marker is "Keil" and the anchor
            ' is #KAD.
            If InStr(Sources, "Keil") = 0 And Ou <> "NT" Then
                EmplacementDuFichier(492, smallPicture)
                titres1 = titres1 + " <a title = 'Keil & Delitzsch, Commentary on the Old Testament' href = '#KAD'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' COKE : Commentary on the Holy Bible (1830, 4 vol.)
        If InStr(sCommentaires, "Coke") <> 0 Then
            If InStr(Sources, "Coke") = 0 Then
                EmplacementDuFichier(386, smallPicture)
                titres1 = titres1 + " <a title = 'Coke, Commentary on the Holy Bible' href = '#COKE'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        '3. CLARKE  : COMM. ON THE  HOLY BIBLE - 1810 - 6 volumes + index
        If InStr(sCommentaires, "Clarke") <> 0 Then
            ' The marker "Clarke" and the anchor #ADC differ. Markers are only searched in
            ' Sources, and anchors only have to match names inside the result text.
            If InStr(Sources, "Clarke") = 0 Then
                EmplacementDuFichier(394, smallPicture)
                titres1 = titres1 + " <a title = 'Clarke, Commentary on the  Bible' href = '#ADC'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' CALVIN : (Commentaires bibliques sur les livres de l'Ancien et du Nouveau Testament)
        If InStr(sCommentaires, "Calvin") <> 0 Then
            If InStr(Sources, "Calvin") = 0 Then
                EmplacementDuFichier(608, smallPicture)
                titres1 = titres1 + " <a title = 'Calvin, Commentaires bibliques' href = '#CCO'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' The Pulpit Commentary (1 vol., 1879...)
        If InStr(sCommentaires, "Pulpit") <> 0 Then
            If InStr(Sources, "TPC") = 0 Then
                EmplacementDuFichier(397, smallPicture)
                titres1 = titres1 + " <a title = 'The Pulpit Commentary' href = '#TPC'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' Dr. Constable : Expository Notes. 1 Vol.,"
        If InStr(sCommentaires, "Constable") <> 0 Then
            If InStr(Sources, "Constable") = 0 Then
                EmplacementDuFichier(400, smallPicture)
                titres1 = titres1 + " <a title = 'Dr Constable, The Expository Notes' href = '#CSN'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 6. ALEXANDER : Commentary on the Old Testament -
        If InStr(sCommentaires, "Alexander") <> 0 Then
            If InStr(Sources, "CAA") = 0 AndAlso i = "Esaïe" Then
                EmplacementDuFichier(560, smallPicture)
                titres1 = titres1 + " <a title = 'Alexander, Commentary on Isaiah' href = '#CAA'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' TRAPP
        If InStr(sCommentaires, "Trapp") <> 0 Then
            If InStr(Sources, "Trapp") = 0 Then
                EmplacementDuFichier(403, smallPicture)
                titres1 = titres1 + " <a title = 'John Trapp, A Commentary on the Whole Bible' href = '#TRA'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' 23. EADIE : Commentary on Galatians, Ephesians, Philippians and Colossians
        If InStr(sCommentaires, "Eadie") <> 0 Then
            ' The menu adds Ou = "NT" to the four-book test, which the search and read passes do
            ' not have. The icon therefore also depends on Ou being "NT" for these books. Milligan
            ' below does the same.
            If (i = "Galates" Or i = "Ephésiens" Or i = "Philippiens" Or i = "Colossiens") AndAlso InStr(Sources, "Eadie") = 0 And Ou = "NT" Then
                EmplacementDuFichier(406, smallPicture)
                titres1 = titres1 + " <a title = 'John Eadie, A Commentary on Galatians, Ephesians, Philippians and Colossians based on the Greek Text' href = '#EAD'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        '  MILLIGAN : 13 Saint Paul's Epistle to the Thessalonians
        If InStr(sCommentaires, "Milligan") <> 0 Then
            If (i = "1 Thessaloniciens" Or i = "2 Thessaloniciens") AndAlso InStr(Sources, "Milligan") = 0 And Ou = "NT" Then
                EmplacementDuFichier(409, smallPicture)
                titres1 = titres1 + " <a title = 'Milligan, St Paul Epistles to the Thessalonians' href = '#MIL'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' WALLACE, A Commentary on the book of Revelation
        If InStr(sCommentaires, "Wallace") <> 0 Then
            If InStr(Sources, "Wallace") = 0 And i = "Révélation" Then
                EmplacementDuFichier(557, smallPicture)
                titres1 = titres1 + " <a title = 'Wallace, A Commentary on the book of Revelation' href = '#WRE'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' BENGEL
        If InStr(sCommentaires, "Bengel") <> 0 Then
            ' Bengel's marker in Sources is "Gnomon", while its anchor is #GNO.
            If InStr(Sources, "Gnomon") = 0 And Ou = "NT" Then
                EmplacementDuFichier(417, smallPicture)
                titres1 = titres1 + " <a title = 'Bengel, Gnomon Novi Testamenti ' href = '#GNO'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' Citations Bibliques des Pères de l'Eglise
        If InStr(sCommentaires, "Citations Bibliques") <> 0 Then
            ' The menu is keyed on "Citations Bibliques", a third text for the same source after
            ' the search and read keys.
            If InStr(Sources, "Pères de") = 0 Then
                EmplacementDuFichier(412, smallPicture)
                titres1 = titres1 + " <a title = 'Citations Bibliques des Pères de l`Eglise' href = '#ECF'>" + "<img src='" + smallPicture + "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ' The count row is added only when at least one source had a hit. Example: three hits give
        ' "3 références". The icon row replaces "@" in both branches, so icons can appear above an
        ' "Aucun résultat" message.
        If nTrouve > 0 Then
            tempo = Replace(tempo, "@", titres1) + "<b><table width='' border='0'>" +
                                                       "  <tr>" +
                                                       "    <td width='10'>&nbsp;</td>" +
                                                       "    <td width=''><b><font face = 'Gentium' size '3'>" + nTrouve.ToString + "</b> références.</td>" +
                                                       "  </tr>" +
                                                       "</table><hr></b>"
        Else
            tempo = Replace(tempo, "@", titres1) + "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If

        ' Removing the justified-paragraph openings leaves their closing tags and text in place.
        ' The font set just below then applies to the whole result.
        resultat = Replace(resultat, "<p align = 'justify'>", "")

        ' The style block removes underlines and colours links black, turning them red on hover.
        ' It is placed at the very start of the hit text, before the menu is prepended.
        resultat = "<style>" +
                   "A:link {text-decoration:none; color:black }" +
                   "A:visited {text-decoration:none; color:black } " +
                   "A:hover {text-decoration:none; color:red}" +
                   "</style>" +
                   "<font face = 'Gentium' size = '3'>" + resultat

        ' Replace makes one left-to-right pass, so runs are shortened in two steps. Four "<br>"
        ' become two after the first line and one after the second. Five become three, then two.
        resultat = Replace(resultat, "<br><br><br>", "<br>")
        resultat = Replace(resultat, "<br><br>", "<br>")
        ' These three lines start every image on a new paragraph and then remove doubled tags.
        ' Example: "<p><img src='a' /> <p>text" becomes "<p><p><img src='a' /> <p>text", then
        ' "<p><p><img src='a' /> text", then "<p><img src='a' /> text".
        resultat = Replace(resultat, "<img", "<p><img")
        resultat = Replace(resultat, "/> <p>", "/> ")
        resultat = Replace(resultat, "<p><p>", "<p>")

        ' The menu is joined only after the replacements above, so its icon <img> tags are not
        ' wrapped in paragraphs and its "@" has already been filled.
        resultat = tempo + resultat
        ' File 168 is fixed, so every call overwrites the page written by the previous one.
        EmplacementDuFichier(168, sSuite)
        ' Twenty empty paragraphs follow the content and leave blank space below the last result
        ' in the browser.
        EnregistreCeDocument(resultat + "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>" +
            "<p>&nbsp;</p>", sSuite)

        ' Clears this form's title, which still showed the searching message set at the start.
        Text = ""
        ' The browser loads the file just written, so the page reaches frmCommentaires through the
        ' disk rather than as a string.
        frmCommentaires.ctlWeb.Navigate(sSuite)
        ' The window becomes a child of frmMain, which is where the duplicate check at the start
        ' looks for it.
        frmCommentaires.MdiParent = frmMain
        ' The icon is loaded from the application folder on each call. System.Drawing.Icon throws
        ' if references.ico is missing, which leaves the page saved but the window not shown.
        Dim MyIcon01 As New System.Drawing.Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\" + "references.ico")
        frmCommentaires.Icon = MyIcon01

        Dim sPericope As String = ""
        ' The chapter and verse passed here come from frmMain's text boxes, not from passage.
        ' sPericope is used in both the window title and the status line.
        frmMain.DeterminerPericope(i, frmMain.txtChapitre.Text, frmMain.txtVerset.Text, sPericope)
        ' The title takes the form "Commentaires : Luc 2:1 ~ " followed by the pericope. This is
        ' the form the check on frmMain's children recognises, so a second request for the same
        ' passage stops there.
        frmCommentaires.Text = "Commentaires : " & i & Mid$(passage, 4, passage.Length) & " ~ " & sPericope
        frmCommentaires.Show()
        ' Tiling comes after Show so the new window is included in the vertical layout.
        frmMain.LayoutMdi(MdiLayout.TileVertical)
        txtMot.Text = ""
        ' This form is closed and disposed while the method is still running. The remaining line
        ' uses only frmMain and local variables.
        Me.Close()
        MyBase.Dispose()

        ' The status line repeats the window title with the pericope in parentheses. It is written
        ' last, so it replaces every "Recherche dans" message from the search pass.
        frmMain.Info.Text = "Commentaires : " & i & Mid$(passage, 4, passage.Length) & " (" & sPericope & ")"

' Target of every GoTo above. Arriving here skips the page build entirely and leaves the status
' text and this form's title as they were.
fin:
    End Sub

#End Region

End Class
