' Builds and shows a combined commentary page for one Bible passage by querying many commentary
' sources in turn. Ajouter_Commentaires turns the passage's three-character prefix into a book
' name and a testament. It stops early when frmMain.ATouNT2 finds nothing for the book, or when a
' commentary window for the passage is already open, and otherwise reads a text whose substrings
' switch each source on. It then makes three passes over the enabled sources that apply to the
' book: one calls each source's Ajouter_ routine, one reads each source's result file from a
' numbered location, and one builds a row of linked icons. The page is finally assembled, saved to
' another numbered location and shown in frmCommentaires as a tiled MDI child of frmMain.
Imports System.IO

Partial Public Class frmReferences
    Inherits Form

    ''' <summary>
    ''' Runs the whole search for one passage such as "XYZ 3:16". The first three characters are
    ''' decoded as a book abbreviation, and the rest, from the fourth character on, is reused as the
    ''' chapter and verse part of every title. The passage must contain a space: the second title
    ''' check starts Mid at the position InStr returns, InStr returns 0 when there is no space, and
    ''' Mid rejects a start of 0. On its normal path the method ends by closing and disposing this
    ''' form.
    ''' </summary>
    Public Sub Ajouter_Commentaires(ByVal passage As String)

        ' The caption and Refresh give visible feedback before a long synchronous search. Refresh
        ' repaints at once, because no messages are processed until this method returns. The
        ' caption is cleared again near the end, but not on the jump to Fin_Commentaires.
        Me.Text = " Commentaires : Recherche en cours..."
        Me.Refresh()
        ' ****************************************************************
        ' **** Détermine le nom du livre et l'Ancien/Nouveau testament ***
        ' ****************************************************************
        Dim l As String = Mid(passage, 1, 3)
        Dim Livre As String = ""
        Dim TestamentLivre As String = ""
        ' DecodeAbrev fills Livre from the abbreviation in l, and ATouNT then derives
        ' TestamentLivre from that name, so the order of these two calls matters. Every later test
        ' compares Livre with exact book names such as "Jean" or "Hébreux", and TestamentLivre
        ' with "NT" or "AT". Both must therefore hold exactly the spellings used in those
        ' comparisons, accents included.
        DecodeAbrev(Livre, l)
        ATouNT(Livre, TestamentLivre)

        ' Variables diverses utilisées dans cette sub
        Dim Nom_Pages As String = ""             ' Recherche : Nom de la page Web qui va être construite
        Dim Informatique As String = ""          ' Variable qui va contenir le texte sélectionné
        Dim Titre As String = ""                 ' Titre de la page à rechercher
        Dim NomDeLaPage As String = ""           ' Emplacement de la page web créée
        Dim trouvé As Boolean = False            ' mémoire pour "recherche dans une base de données"
        Dim CheminFichierAccess As String = ""   ' Fichier à lire
        ' NBS and Kuen receive file paths during the search step, and the read and icon steps
        ' reuse them unchanged. Their existence tests therefore check the same files all three
        ' times.
        Dim NBS As String = ""
        Dim Kuen As String = ""
        ' ATouNT2 reports through trouvé whether commentary exists for this book at all. Nothing
        ' else in the method runs unless it sets trouvé to True.
        frmMain.ATouNT2(Livre, CheminFichierAccess, trouvé)
        If trouvé = False Then
            frmMain.Info.Text = "Pas de Commentaires pour ce passage."
            frmMain.btnCommentaires.Enabled = False
            frmMain.Refresh()
            Exit Sub
        Else
            frmMain.btnCommentaires.Enabled = True
        End If

        ' Lancer la recherche dans : Godet, Commentaires
        Titre = "Commentaires : " & Livre & Mid(passage, 4, passage.Length)
        ' First duplicate check: if any MDI child of this form has a caption containing Titre, the
        ' method jumps to Fin_Commentaires and does nothing more. For "XYZ 3:16", Mid from
        ' position 4 gives " 3:16", so Titre is "Commentaires : " followed by the decoded book
        ' name and " 3:16". InStr returns a position, and any non-zero position counts as True.
        For Each leform As Form In Me.MdiChildren
            If InStr(leform.Text, Titre) Then
                GoTo Fin_Commentaires
            End If
        Next
        ' Recherche Access
        Dim datas As String = ""
        ' ToutLireFichier fills datas with a text in which each commentary source is enabled by
        ' the presence of a key substring. Every later search, read and icon step is gated on
        ' these keys with InStr, which returns 0 when a key is absent. With an empty datas every
        ' source is skipped, and the method still saves and shows a page whose header reads "Aucun
        ' résultat".
        frmMain.ToutLireFichier(857, datas)
        ' Test : si datas n'est pas vide = la table "commentaires" existe.
        If InStr(datas, "Bible Annotée") Then
            ' Each source below follows the same pattern. It posts its name in the main form's
            ' status text, repaints, then calls its Ajouter_ routine inside a Try whose Catch
            ' discards the exception, so one failing source does not stop the others. This source
            ' runs before the second duplicate check, so it is searched even when that check later
            ' ends the method.
            frmMain.Info.Text = "Recherche dans : Godet, Bible Annotée"
            frmMain.Refresh()
            Try
                Ajouter_BibleAnnotee(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Nouvelle Bible Segond, Notes
        Titre = "Commentaires : " & Livre & Mid(passage, InStr(passage, " "), passage.Length)
        ' Second duplicate check, this time against the main form's MDI children. A caption
        ' matches either exactly or when it starts with Titre followed by " ~ ", which is the
        ' shape frmCommentaires is given at the end of this method. Here the chapter and verse
        ' part is cut from the first space, not from position 4, so the two titles agree when the
        ' abbreviation is exactly three characters followed by one space.
        For Each leform As Form In frmMain.MdiChildren
            If leform.Text = Titre OrElse leform.Text.StartsWith(Titre & " ~ ", StringComparison.Ordinal) Then
                GoTo Fin_Commentaires
            End If
        Next
        ' The notes source runs only when datas enables it and a Genèse.txt file exists in the
        ' folder from location 391. That single file is used as the presence test for the whole
        ' set of notes.
        If InStr(datas, "Nouvelle Bible Segond") Then
            EmplacementDuFichier(391, NBS)
            NBS = NBS & "\Genèse.txt"
            If File.Exists(NBS) Then
                frmMain.Info.Text = "Recherche dans : Notes de la NBS"
                frmMain.Refresh()
                Try
                    Ajouter_NBSNotes(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : NET Bible, Notes
        If InStr(datas, "NET Bible") Then
            ' The NET notes have no book or testament condition, so when enabled they are searched
            ' for every passage, Old or New Testament.
            frmMain.Info.Text = "Recherche dans : Notes de la NET Bible"
            frmMain.Refresh()
            Try
                Ajouter_NETNotes(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Kuen
        If InStr(datas, "Kuen") Then
            ' This source needs three things: the "Kuen" key in datas, an existing file at the
            ' path from location 340, and a New Testament book. The read step and the icon step
            ' repeat all three conditions.
            EmplacementDuFichier(340, Kuen)
            If File.Exists(Kuen) Then
                ' The testament test sits inside the file test, so the existence check runs even
                ' for Old Testament books, although nothing is searched for them.
                If TestamentLivre = "NT" Then
                    frmMain.Info.Text = "Recherche dans : Kuen, Encyclopédie des Difficultés Bibliques (NT)"
                    frmMain.Refresh()
                    Try
                        Ajouter_Kuen(passage)
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If

        ' Lancer la recherche dans : Bibliothèque, Commentaires spécialisés
        If InStr(datas, "Bibliothèque") Then
            ' Unlike the others, this source receives only the book name rather than the full
            ' passage. A chapter or verse change within the same book therefore passes it
            ' identical input.
            frmMain.Info.Text = "Recherche dans : Bibliothèque / Commentaires spécialisés"
            frmMain.Refresh()
            Try
                Ajouter_CommentairesSpecialises(Livre)
            Catch ex As Exception
                ' This is the only source whose failure is reported. The message box shows the
                ' exception text and stack trace and blocks until it is closed, after which the
                ' search continues with the next source.
                MessageBox.Show("frmReferences.Ajouter_Commentaires : " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

        ' Lancer la recherche dans : Godet, Commentaires
        If InStr(datas, "Godet") Then
            ' This source is limited to four New Testament books. The same four-name list
            ' reappears in the read step and the icon step, so a book added here must be added in
            ' both places for its page and icon to appear.
            If TestamentLivre = "NT" Then
                If Livre = "Luc" Or Livre = "Jean" Or Livre = "Romains" Or Livre = "1 Corinthiens" Then
                    frmMain.Info.Text = "Recherche dans : Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)"
                    frmMain.Refresh()
                    Try
                        Ajouter_Godet_Commentaires(passage)
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If

        ' Lancer la recherche dans : Tresmontant
        If InStr(datas, "Tresmontant") Then
            ' The outer Try adds protection around the testament and book tests. The inner Try
            ' around the call is what keeps a failing search from reaching it.
            Try
                Dim bok As String = ""
                Dim vers As String = ""
                If TestamentLivre = "NT" Then
                    If Livre = "Luc" Or Livre = "Jean" Or Livre = "Matthieu" Or Livre = "Révélation" Then
                        ' This source is called with the book plus chapter and verse taken from
                        ' the main form's trimmed text boxes, not from passage. It therefore
                        ' relies on those boxes describing the same passage that was handed to
                        ' this method.
                        frmMain.Info.Text = "Recherche dans : Tresmontant (Matthieu, Luc, Jean, Révélation)"
                        frmMain.Refresh()
                        ' Appelle AjouterNotesTresmontant  au _PASSAGE_
                        Try
                            ' Inutile de rechercher le test "si passage est vide" puisque frmReferences est invoqué dans frmMain txtPassage change
                            Ajouter_NotesTresmontant(Livre, (Trim(frmMain.txtChapitre.Text)), Trim(frmMain.txtVerset.Text))
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Alford
        If InStr(datas, "Alford") Then
            ' This source applies to every New Testament book, while Owen below is limited to
            ' Hébreux alone. Both use the same exact-string tests on Livre and TestamentLivre.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Alford, The Greek Testament"
                frmMain.Refresh()
                Try
                    Ajouter_Alford2(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Owen
        If InStr(datas, "Owen") Then
            ' Only the exact book name "Hébreux" qualifies. Haldane further down uses the same
            ' single-book test.
            If Livre = "Hébreux" Then
                frmMain.Info.Text = "Recherche dans : Owen, Commentary on the Epistle to the Hebrews"
                frmMain.Refresh()
                Try
                    Ajouter_OWEN(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : International Critical Commentary
        If InStr(datas, "International Critical Commentary (NT)") Then
            ' The datas key includes the "(NT)" suffix, so a settings text that names the source
            ' without it enables neither this search, the read step nor the icon.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : International Critical Commentary (NT)"
                frmMain.Refresh()
                Try
                    Ajouter_ICCNT2(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Cambridge Greek Testament for Schools and Colleges
        If InStr(datas, "Cambridge Greek") Then
            ' Like most New Testament sources, this block tests only TestamentLivre. Any book that
            ' ATouNT classes as "NT" triggers the search, with no further book list.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Cambridge Greek Testament for Schools and Colleges"
                frmMain.Refresh()
                Try
                    Ajouter_CGS2(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Meyer
        If InStr(datas, "Meyer") Then
            ' The status text names the full work, but the gate is the short key "Meyer". Any
            ' enabled source whose name contains those five letters also switches this block on.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Meyer, Critical and Exegetical Commentary on the New Testament"
                frmMain.Refresh()
                Try
                    Ajouter_MEYER(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Nicoll
        If InStr(datas, "Nicoll") Then
            ' Nicoll follows the same pattern as the other New Testament sources. Its read and
            ' icon steps test "NT" in the same way.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Nicoll, Expositor's Greek Testament"
                frmMain.Refresh()
                Try
                    Ajouter_NICOLL(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Bullinger
        If InStr(datas, "Bullinger") Then
            ' The call runs for every passage, with no testament or book test. The comment above
            ' the call notes that passage comes from the main form's passage text-change handler.
            frmMain.Info.Text = "Recherche dans : Bullinger, The Companion Bible"
            frmMain.Refresh()
            Try
                ' Passage passé depuis frmMain.txtPassage_TextChanged
                Ajouter_BCB(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Schaff, a Popular Commentary on the New Testament
        If InStr(datas, "Schaff") Then
            ' The long name is shown in the status text. The gate remains the single word
            ' "Schaff", and only New Testament books are searched.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Schaff, A Popular Commentary on the New Testament"
                frmMain.Refresh()
                Try
                    Ajouter_SchaffPopularCommentary(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Rashi
        If InStr(datas, "Rashi") Then
            ' This source requires TestamentLivre to equal "AT" exactly, while Keil further down
            ' uses the test <> "NT". If ATouNT leaves any third value, Keil's test still passes
            ' but this one does not.
            If TestamentLivre = "AT" Then
                frmMain.Info.Text = "Recherche dans : Rashi, Commentaires"
                frmMain.Refresh()
                Try
                    Ajouter_Rashi(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Haupt
        If InStr(datas, "Haupt") Then
            ' Book tests are exact string comparisons, so "1 Jean" triggers only this source.
            ' Conversely, the tests for "Jean" elsewhere do not match "1 Jean".
            If Livre = "1 Jean" Then
                frmMain.Info.Text = "Recherche dans : Haupt, 1 Jean"
                frmMain.Refresh()
                Try
                    Ajouter_HJO(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Jewish New Testament Commentary
        If InStr(datas, "Jewish New") Then
            ' The key is "Jewish New", so the settings text must contain those two words in that
            ' order to enable this source.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Jewish New Testament Commentary"
                frmMain.Refresh()
                Try
                    Ajouter_JNTC(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Jamieson-Fausset-Brown
        If InStr(datas, "Jamieson") Then
            ' No book or testament condition applies, so when enabled this source is searched for
            ' every passage.
            frmMain.Info.Text = "Recherche dans : Jamieson-Fausset-Brown"
            frmMain.Refresh()
            Try
                Ajouter_JFB(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Joseph Benson, Bible Commentary
        If InStr(datas, "Benson") Then
            ' The key "Benson" is a plain substring test, like every other key.
            frmMain.Info.Text = "Recherche dans : Joseph Benson, Bible Commentary"
            frmMain.Refresh()
            Try
                Ajouter_Benson(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Fairbairn
        If InStr(datas, "Fairbairn") Then
            ' This source covers five books spread across both testaments, so it uses a book list
            ' instead of a testament test. The read and icon steps repeat the same five names.
            If Livre = "Ezéchiel" Or Livre = "Jonas" Or Livre = "1 Timothée" Or Livre = "2 Timothée" Or Livre = "Tite" Then
                frmMain.Info.Text = "Recherche dans : Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles"
                frmMain.Refresh()
                Try
                    Ajouter_Fairbairn(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : MacLaren
        If InStr(datas, "MacLaren") Then
            ' Whole-Bible sources such as this one have no book condition in any of the three
            ' steps.
            frmMain.Info.Text = "Recherche dans : Alexander MacLaren, Expositions Of Holy Scripture"
            frmMain.Refresh()
            Try
                Ajouter_MCL(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Geisler & Howe, When Critics Ask
        If InStr(datas, "Geisler") Then
            ' The gate here and in the read and icon steps is the surname key "Geisler". The
            ' co-author named in the status text plays no part in the test.
            frmMain.Info.Text = "Recherche dans : Geisler & Howe, When Critics Ask"
            frmMain.Refresh()
            Try
                Ajouter_WCA(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Exell, Biiblical Illustrator
        If datas.Contains("Illustrator") Then
            ' String.Contains gives the same yes or no answer as the InStr tests used everywhere
            ' else. The read and icon steps both gate on the same "Illustrator" key.
            frmMain.Info.Text = "Recherche dans : Exell, Biblical Illustrator (56 vol.)"
            frmMain.Refresh()
            Try
                Ajouter_EBI(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Preacher's Homelitical Commentary
        If InStr(datas, "Preacher") Then
            ' The key is the shortened word "Preacher", which the read and icon steps also use.
            frmMain.Info.Text = "Recherche dans : Preacher's Homelitical Commentary (37 vol.)"
            frmMain.Refresh()
            Try
                Ajouter_PHC(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Commentary Series
        If InStr(datas, "Pett") Then
            ' This source has no book filter. It is searched for every passage once "Pett" is
            ' present in datas.
            frmMain.Info.Text = "Recherche dans : Pett, Commentary Series on the Bible "
            frmMain.Refresh()
            Try
                Ajouter_Pett(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Barnes' Notes
        If InStr(datas, "Barnes") Then
            ' The status text is set before the call, so it shows even when Ajouter_Barnes fails
            ' immediately. The Catch only protects the call itself.
            frmMain.Info.Text = "Recherche dans : Barnes' Notes on the Old and New Testaments"
            frmMain.Refresh()
            Try
                Ajouter_Barnes(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Cambridge Bible for Schools and Colleges
        If InStr(datas, "Cambridge Bible") Then
            ' "Cambridge Bible" and "Cambridge Greek" are separate keys, so each Cambridge source
            ' can be enabled on its own. Neither key is a substring of the other.
            frmMain.Info.Text = "Recherche dans : The Cambridge Bible for Schools and Colleges (54 vols)"
            frmMain.Refresh()
            Try
                Ajouter_CBS(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Hampton
        If InStr(datas, "Hampton") Then
            ' Like the other unconditioned sources, this one always proceeds to the read step when
            ' enabled.
            frmMain.Info.Text = "Recherche dans : Hampton, Commentaries"
            frmMain.Refresh()
            Try
                Ajouter_Hampton(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Hengstenberg
        If InStr(datas, "Hengstenberg") Then
            ' Five books qualify here. The same five are listed in the read step, even though the
            ' read step's heading names only three of them.
            If Livre = "Jean" Or Livre = "Révélation" Or Livre = "Ecclésiaste" Or Livre = "Ezéchiel" Or Livre = "Psaumes" Then
                frmMain.Info.Text = "Recherche dans : Hengstenberg, Commentary on John, Revelation, Ecclesiastes, Ezekiel & Psalms"
                frmMain.Refresh()
                Try
                    Ajouter_HGS(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Godbey
        If InStr(datas, "Godbey") Then
            ' New Testament only. The read and icon steps apply the same testament test.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Godbey, Commentary on the New Testament"
                frmMain.Refresh()
                Try
                    Ajouter_Godbey(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Broadus
        If InStr(datas, "Broadus") Then
            ' And evaluates both sides before combining them, so both conditions must hold. The
            ' book name alone already limits this source to a single book.
            If TestamentLivre = "NT" And Livre = "Matthieu" Then
                frmMain.Info.Text = "Recherche dans : Broadus, Commentary on the Gospel of Matthew"
                frmMain.Refresh()
                Try
                    Ajouter_Broadus(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : McGarvey
        If InStr(datas, "McGarvey") Then
            ' Only Actes qualifies here. The Combined commentary further down also lists Actes, so
            ' both sources can contribute pages for the same passage.
            If TestamentLivre = "NT" And Livre = "Actes" Then
                frmMain.Info.Text = "Recherche dans : McGarvey, Commentary on Acts of the Apostles"
                frmMain.Refresh()
                Try
                    Ajouter_McGarvey(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Kretzmann
        If InStr(datas, "Kretzmann") Then
            frmMain.Info.Text = "Recherche dans : Kretzmann, Popular Commentary of the Bible"
            frmMain.Refresh()
            Try
                Ajouter_Kretzmann(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Mackintosh
        If InStr(datas, "Mackintosh") Then
            ' Five Pentateuch books qualify. The read step lists them in a different order, which
            ' makes no difference to an Or chain.
            If Livre = "Genèse" Or Livre = "Exode" Or Livre = "Deutéronome" Or Livre = "Nombres" Or Livre = "Lévitique" Then
                frmMain.Info.Text = "Recherche dans : Mackintosh, Notes on the Pentateuch"
                frmMain.Refresh()
                Try
                    Ajouter_MNP(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Molles
        If InStr(datas, "Molles") Then
            ' Révélation is a single exact book name. It also gates Wallace and is one of the
            ' books for Hengstenberg and Tresmontant.
            If Livre = "Révélation" Then
                frmMain.Info.Text = "Recherche dans : Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004)"
                frmMain.Refresh()
                Try
                    Ajouter_MOL(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Whedon
        If InStr(datas, "Whedon") Then
            ' No book condition. Whedon is searched whenever its key is present in datas.
            frmMain.Info.Text = "Recherche dans : Whedon, Commentary on the Old and New Testaments"
            frmMain.Refresh()
            Try
                Ajouter_Whedon(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Scofield
        If InStr(datas, "Scofield") Then
            ' This source is always searched when enabled. Its later icon uses the marker "SCO".
            frmMain.Info.Text = "Recherche dans : Scofield, Reference Notes"
            frmMain.Refresh()
            Try
                Ajouter_Scofield(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Gaebelein
        If InStr(datas, "Gaebelein") Then
            ' Gaebelein is searched without a book test. Its read step is one of only two that
            ' check whether the file exists before opening it.
            frmMain.Info.Text = "Recherche dans : Gaebelein, The Annotated Bible (9 vol.)"
            frmMain.Refresh()
            Try
                Ajouter_Gaebelein(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Morgan
        If InStr(datas, "Morgan") Then
            ' Morgan covers five books. The read step checks file existence before reading, as
            ' Gaebelein's does.
            If Livre = "Matthieu" Or Livre = "Marc" Or Livre = "Jean" Or Livre = "Actes" Or Livre = "Romains" Then
                frmMain.Info.Text = "Recherche dans : Morgan, Commentary on Matthew, Mark, John, Acts, and Romans"
                frmMain.Refresh()
                Try
                    Ajouter_CMC(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Horae
        If InStr(datas, "Horae Homileticae") Then
            ' The gate here is the full "Horae Homileticae" key. The icon step uses the same full
            ' key.
            frmMain.Info.Text = "Recherche dans : Charles Simeon, Horae Homileticae (21 vol.)"
            frmMain.Refresh()
            Try
                Ajouter_Horae(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Haldane
        If InStr(datas, "Haldane") Then
            ' This source uses the same single-book test as Owen.
            If Livre = "Hébreux" Then
                frmMain.Info.Text = "Recherche dans : Haldane, Exposition of Hebrews"
                frmMain.Refresh()
                Try
                    Ajouter_Haldane(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Combined Bible Commentary
        Dim itisCBC As Boolean = False
        ' itisCBC starts False and is passed to Ajouter_CBC. The icon step shows the Combined icon
        ' only when it is True, so it stays False, and no icon appears, whenever the book is not
        ' one of the six listed or the source is disabled.
        If InStr(datas, "Combined") Then
            If Livre = "Ephésiens" Or Livre = "Tite" Or Livre = "Galates" Or Livre = "Jean" Or Livre = "Hébreux" Or Livre = "Actes" Then
                frmMain.Info.Text = "Recherche dans : Combined Bible Commentary (Bowman/Ephésiens, Graves/Titus, Luther/Galates, Pink/Jean & Hébreux, McGarvey/Actes)"
                frmMain.Refresh()
                Try
                    Ajouter_CBC(passage, itisCBC)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Sutcliffe
        If InStr(datas, "Sutcliffe") Then
            ' No book or testament condition applies to Sutcliffe in any of the three steps.
            frmMain.Info.Text = "Recherche dans : Sutcliffe, A Commentary on the Old Testament and New Testament"
            frmMain.Refresh()
            Try
                Ajouter_Sutcliffe(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Turner
        If InStr(datas, "Turner") Then
            ' Only Ephésiens qualifies. The read step assigns its location number before making
            ' the same book test.
            If Livre = "Ephésiens" Then
                frmMain.Info.Text = "Recherche dans : Turner, Commentary of Ephesians"
                frmMain.Refresh()
                Try
                    Ajouter_TurnerEphesiens(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Thomas d'Aquin, Catena Aurea
        If InStr(datas, "Thomas d'Aquin") Then
            ' Here the status text is posted before the book test, which sits inside the Try. The
            ' status line therefore names this source for every book, although the call runs only
            ' for the four Gospels.
            frmMain.Info.Text = "Recherche dans : Thomas d'Aquin, Catena Aurea"
            frmMain.Refresh()
            Try
                ' The four Gospel names are also the list used by the read step and the icon step
                ' for this source.
                If Livre = "Matthieu" Or Livre = "Marc" Or Livre = "Luc" Or Livre = "Jean" Then
                    Ajouter_Catena(passage)
                End If
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Vincent
        If InStr(datas, "Vincent") Then
            ' New Testament only. Robertson and Burkitt below follow exactly the same pattern.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Vincent, Word Studies in the New Testament"
                frmMain.Refresh()
                Try
                    Ajouter_VWS(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Robertson
        If InStr(datas, "Robertson") Then
            ' Robertson is gated on "NT" in all three steps.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Robertson, Word Pictures in the New Testament"
                frmMain.Refresh()
                Try
                    Ajouter_RWP(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Burkitt
        If InStr(datas, "Burkitt") Then
            ' Burkitt is another New Testament source with no per-book list.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : William Burkitt's Expository Notes on the NT"
                frmMain.Refresh()
                Try
                    Ajouter_Burkitt(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Charles Bridge, A Commentary on Proverbs, 1958.
        If InStr(datas, "Charles Bridge") Then
            ' Only Proverbes qualifies. The read and icon steps repeat this exact name.
            If Livre = "Proverbes" Then
                frmMain.Info.Text = "Recherche dans : Charles Bridge, A Commentary on Proverbs"
                frmMain.Refresh()
                Try
                    Ajouter_BCP(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Glaire-Vigouroux
        If InStr(datas, "Glaire") Then
            ' The key "Glaire" is enough to enable this source. There is no book condition.
            frmMain.Info.Text = "Recherche dans : Glaire-Vigouroux, Notes"
            frmMain.Refresh()
            Try
                Ajouter_GVN(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Lange
        If InStr(datas, "Lange") Then
            ' The key "Lange" has no book condition. Its icon marker is also "Lange".
            frmMain.Info.Text = "Recherche dans : Lange, A Commentary on the Holy Scriptures"
            frmMain.Refresh()
            Try
                Ajouter_LANGE(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : eCatena
        If InStr(datas, "eCATENA") Then
            ' The key is written "eCATENA", so InStr looks for those exact characters. The Catena
            ' source further down takes care that the shorter marker "CAT" is not confused with
            ' this one.
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers"
                frmMain.Refresh()
                Try
                    Ajouter_eCAT(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Keil & Delitsch
        If InStr(datas, "Keil") Then
            ' This test passes for any TestamentLivre other than "NT", which is broader than
            ' Rashi's test for "AT" alone.
            If TestamentLivre <> "NT" Then
                frmMain.Info.Text = "Recherche dans : Keil && Delitzsch, Commentary on the Old Testament"
                frmMain.Refresh()
                Try
                    Ajouter_KAD(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Coke
        If InStr(datas, "Coke") Then
            ' Coke has no book condition. Its icon marker is the same word as its key.
            frmMain.Info.Text = "Recherche dans : Coke, Commentary on the Holy Bible"
            frmMain.Refresh()
            Try
                Ajouter_COKE(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Clarke
        If InStr(datas, "Clarke") Then
            ' No condition beyond the key. The icon later links to the anchor '#ADC'.
            frmMain.Info.Text = "Recherche dans : Clarke, Commentary on the Bible"
            frmMain.Refresh()
            Try
                Ajouter_CLARKE(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Calvin
        If InStr(datas, "Calvin") Then
            ' Calvin is searched for every passage when enabled.
            frmMain.Info.Text = "Recherche dans : Calvin, Commentaires bibliques"
            frmMain.Refresh()
            Try
                Ajouter_CALVIN(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Pulpit Commentary
        If InStr(datas, "Pulpit") Then
            ' The key "Pulpit" also gates the read step at location 396 and the icon with marker
            ' "TPC".
            frmMain.Info.Text = "Recherche dans : The Pulpit Commentary"
            frmMain.Refresh()
            Try
                Ajouter_TPC(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Constable
        If InStr(datas, "Constable") Then
            ' No book condition. The icon marker is "Constable", the same as the key.
            frmMain.Info.Text = "Recherche dans : Dr Constable, The Expository Notes"
            frmMain.Refresh()
            Try
                Ajouter_CSN(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Alexander
        If InStr(datas, "Alexander") Then
            ' Commentaire sur Esaïe (Alexander)
            If Livre = "Esaïe" Then
                ' The key "Alexander" also matches the status text used for MacLaren, but that
                ' text is never searched. Only datas is tested, and only Esaïe qualifies here.
                frmMain.Info.Text = "Recherche dans : Alexander, Commentary on Isaiah"
                frmMain.Refresh()
                Try
                    Ajouter_AlexanderEsaie(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Trapp
        If InStr(datas, "Trapp") Then
            ' Trapp runs for every passage once enabled.
            frmMain.Info.Text = "Recherche dans : John Trapp, A Commentary on the Whole Bible"
            frmMain.Refresh()
            Try
                Ajouter_TRA(passage)
            Catch ex As Exception
            End Try
        End If

        ' Lancer la recherche dans : Eadie
        If InStr(datas, "Eadie") Then
            ' Four epistles qualify here. The icon step adds a "NT" test on top of the same four
            ' names.
            If Livre = "Galates" Or Livre = "Ephésiens" Or Livre = "Philippiens" Or Livre = "Colossiens" Then
                frmMain.Info.Text = "Recherche dans : John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians"
                frmMain.Refresh()
                Try
                    Ajouter_EAD(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Milligan
        If InStr(datas, "Milligan") Then
            ' Both Thessalonian epistles qualify. The read step writes the same test with OrElse,
            ' which stops at the first true side.
            If Livre = "1 Thessaloniciens" Or Livre = "2 Thessaloniciens" Then
                frmMain.Info.Text = "Recherche dans : Milligan, St Paul Epistles to the Thessalonians"
                frmMain.Refresh()
                Try
                    Ajouter_MIL(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Wallace
        If InStr(datas, "Wallace") Then
            ' Only Révélation qualifies. The page anchor for this source is '#WRE'.
            If Livre = "Révélation" Then
                frmMain.Info.Text = "Recherche dans : Wallace, Commentary on the book of Revelation"
                frmMain.Refresh()
                Try
                    Ajouter_WallaceRevelation(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Bengel
        If InStr(datas, "Bengel") Then
            ' New Testament only. The icon step looks for the marker "Gnomon".
            If TestamentLivre = "NT" Then
                frmMain.Info.Text = "Recherche dans : Bengel, Gnomon Novi Testamenti"
                frmMain.Refresh()
                Try
                    Ajouter_BENGEL(passage)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Lancer la recherche dans : Pères de l'Eglise
        If InStr(datas, "Pères de l'Eglise") Then
            ' This is the last search call. Once it returns, every enabled source has had its
            ' chance to run before any result file is read.
            frmMain.Info.Text = "Recherche dans : " & " Citations Bibliques des Pères de l'Eglise"
            frmMain.Refresh()
            Try
                Ajouter_ECF(passage)
            Catch ex As Exception
            End Try
        End If

        ' ****************************************************************************
        ' *** AFFICHE LES COMMENTAIRES TROUVÉS SI IL Y A PLUS D'UN COMMENTAIRE *******
        ' **** RAJOUTE LE MENU AU DÉBUT DES RÉFÉRENCES TROUVÉES ***********************
        ' ****************************************************************************

        Dim pages As String = ""                  ' Emplacement des notes
        Dim icones As String = ""                 ' Icones créées pour illustrer la recherche
        ' repfu holds the location number passed to EmplacementDuFichier for each result file and
        ' is overwritten before every read. The increments in the icon step come after all reads
        ' are done.
        Dim repfu As Integer = 0
        ' itempage holds the whole text of the file just read. Each block replaces it completely.
        Dim itempage As String = ""
        Dim repemp As String = ""
        Dim replgnbrs As Integer = 0
        ' lgnbrs counts the sources whose file has entries, and it becomes the number in the
        ' header. For example, three pages without "<br>Aucune entrée" give "3 références".
        Dim lgnbrs As Integer = 0
        ' ResultatsCherches concatenates the text of every file that contains "<br>Aucune entrée".
        ' The icon step searches it for each source's marker to leave out icons of sources that
        ' found nothing.
        Dim ResultatsCherches As String = ""
        ' Resultats collects the icon links. Each is an anchor whose href jumps to a name such as
        ' '#BA' inside the combined page, and the collection replaces the "@" placeholder in
        ' EnteteMenu.
        Dim Resultats As String = ""
        ' EnteteMenu is the header block that is placed before all the pages.
        Dim EnteteMenu As String = ""
        Dim Commentaires(,) As String

        ' ****************************************************
        ' *** Bible Annotée                             ******
        ' ****************************************************
        If InStr(datas, "Bible Annotée") Then      '  1) Si Bible Annotée est activé
            ' Every read block has this shape. It gets the file path for a location number, reads
            ' the whole file, closes the reader and tests for "<br>Aucune entrée". A file without
            ' that text is appended to pages after a "<br>" and counted in lgnbrs, while a file
            ' with it goes to ResultatsCherches. Only the Gaebelein and Morgan blocks check that
            ' the file exists first. Elsewhere a missing file makes StreamReader throw, and
            ' because no Try surrounds these reads, the exception leaves the method.
            repfu = 375
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            ' InStr returns 0 when the marker is absent, so 0 here means the file holds real
            ' entries. Sections enter pages in the order of these read blocks, which differs in
            ' places from the search order; Turner, for example, is read after Horae.
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' ****************************************************
        ' *** Nouvelle Bible Segond, Notes               *****
        ' ****************************************************
        If InStr(datas, "Nouvelle Bible Segond") Then      ' Si Nouvelle Bible Segond est activé
            ' Si Genèse existe
            If File.Exists(NBS) Then
                ' This block reuses NBS, which already ends with "\Genèse.txt", so it repeats the
                ' search step's existence test exactly.
                repfu = 390
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' ****************************************************
        ' *** NET Bible, Notes                          ******
        ' ****************************************************
        If InStr(datas, "NET Bible") Then
            ' NET notes are read with no book condition, matching their search call.
            repfu = 388
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' ****************************************************
        ' *** Kuen                                      ******
        ' ****************************************************
        If InStr(datas, "Kuen") Then
            ' And evaluates both sides, so File.Exists is called even for Old Testament books. The
            ' block runs only when both sides are true.
            If File.Exists(Kuen) And TestamentLivre = "NT" Then
                repfu = 342
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' ****************************************************
        ' *** Bibliothèque, Commentaires spécialisés    ******
        ' ****************************************************
        Dim verstexte As String = ""
        Dim ItisBiblioteque As String = ""
        Dim ItisTresmontant As Boolean = False
        ' For this source, a result with no entries is not added to ResultatsCherches. Instead the
        ' flag ItisBiblioteque is set to "x", and the icon step tests that flag rather than a
        ' marker.
        If InStr(datas, "Bibliothèque") Then
            repfu = 517
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ' "x" is the only value ever assigned here. Any other value, including the initial
                ' one, lets the icon through.
                ItisBiblioteque = "x"
            End If
        End If

        ' ****************************************************
        ' *** GODET, COMMENTAIRE SONT INSCR. DANS UNE BDD *****
        ' ****************************************************
        If InStr(datas, "Godet") Then
            ' The Godet read repeats the search step's nesting: the key, "NT", then the four-book
            ' list.
            If TestamentLivre = "NT" Then
                If Livre = "Luc" Or Livre = "Jean" Or Livre = "Romains" Or Livre = "1 Corinthiens" Then
                    repfu = 550
                    EmplacementDuFichier(repfu, repemp)
                    Dim myReader As New System.IO.StreamReader(repemp)
                    itempage = myReader.ReadToEnd
                    myReader.Close()
                    If InStr(itempage, "<br>Aucune entrée") = 0 Then
                        pages = pages & "<br>" & itempage
                        lgnbrs = lgnbrs + 1
                    Else
                        ResultatsCherches = ResultatsCherches & itempage
                    End If
                End If
            End If
        End If

        ' ****************************************************************************
        ' **** Tresmontant, Notes de traduction EST INSCR. SUR UNE BDD ***************
        ' ****************************************************************************
        Dim itisTresmontant2 As Boolean = False
        ' itisTresmontant2 records whether the Tresmontant file had entries, and the icon appears
        ' only when it is True. It stays False when the key is absent, when the book is outside
        ' the list, or when the file reports no entries.
        If InStr(datas, "Tresmontant") Then
            If TestamentLivre = "NT" Then
                If Livre = "Luc" Or Livre = "Jean" Or Livre = "Matthieu" Or Livre = "Révélation" Then
                    repfu = 649
                    EmplacementDuFichier(repfu, repemp)
                    Dim myReader As New System.IO.StreamReader(repemp)
                    itempage = myReader.ReadToEnd
                    myReader.Close()
                    If InStr(itempage, "<br>Aucune entrée") = 0 Then
                        pages = pages & "<br>" & itempage
                        lgnbrs = lgnbrs + 1
                        ' Only this assignment turns the flag on, and only after the file has been
                        ' found to contain entries.
                        itisTresmontant2 = True
                    Else
                        itisTresmontant2 = False
                        ResultatsCherches = ResultatsCherches & itempage
                    End If
                End If
            Else
                itisTresmontant2 = False
            End If
        End If

        ' ****************************************************
        ' *** Alford, Notes (TestamentLivre = NT)        *****
        ' ****************************************************
        If InStr(datas, "Alford") Then
            ' Alford's file is read for any New Testament book, matching its search condition.
            If TestamentLivre = "NT" Then
                repfu = 344
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' ****************************************************
        ' *** Owen, Commentaires (Livre = "Hébreux")    ******
        ' ****************************************************
        If InStr(datas, "Owen") Then
            ' The Owen file is read only for Hébreux.
            If Livre = "Hébreux" Then
                repfu = 642
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' ****************************************************************
        ' *** International Critical Commentary                     ******
        ' ****************************************************************
        If InStr(datas, "International Critical Commentary (NT)") Then
            ' The key includes "(NT)" here as well, so it is the same exact substring that gates
            ' the search and the icon.
            If TestamentLivre = "NT" Then
                repfu = 347
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' ****************************************************************
        ' *** Cambridge Greek Testament for Schools and Colleges   ********
        ' ****************************************************************
        If InStr(datas, "Cambridge Greek") Then
            If TestamentLivre = "NT" Then
                repfu = 350
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' ****************************************************************
        ' *** Meyer, Critical & Exegetical Commentary Notes         ********
        ' ****************************************************************
        If InStr(datas, "Meyer") Then
            If TestamentLivre = "NT" Then
                repfu = 353
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' ****************************************************************
        ' *** Nicoll, Expositors Greek Testament                    ********
        ' ****************************************************************
        If InStr(datas, "Nicoll") Then
            If TestamentLivre = "NT" Then
                repfu = 356
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' ****************************************************
        ' *** Bullinger, Companion Bible                ******
        ' ****************************************************
        If InStr(datas, "Bullinger") Then
            ' Bullinger's file is read for every passage when enabled.
            repfu = 359
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' **********************************************************************
        ' *** Schaff, A Popular Commentary on the New Testament      ***********
        ' **********************************************************************
        If InStr(datas, "Schaff") Then
            If TestamentLivre = "NT" Then
                repfu = 553
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' ****************************************************
        ' *** Rashi, AT  NT)                            ******
        ' ****************************************************
        If InStr(datas, "Rashi") Then
            ' The exact "AT" test matches the search step, so the Rashi file is never read for
            ' other testament values.
            If TestamentLivre = "AT" Then
                repfu = 658
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *********************************************************************
        ' *** Haupt, 1 John                                         ***********
        ' *********************************************************************
        If InStr(datas, "Haupt") Then
            ' The Haupt file is read only for "1 Jean".
            If Livre = "1 Jean" Then
                repfu = 916
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *********************************************************************
        ' *** Jewish New Testament Commentary, NT                   ***********
        ' *********************************************************************
        If InStr(datas, "Jewish New") Then
            If TestamentLivre = "NT" Then
                repfu = 661
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' **********************************************************************
        ' *** Jamieson-Fausset-Brown                              **************
        ' **********************************************************************
        If InStr(datas, "Jamieson") Then
            ' The JFB file is read unconditionally once the key is present.
            repfu = 362
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' **********************************************************************
        ' *** Joseph Benson, Bible Commentary                     **************
        ' **********************************************************************
        If InStr(datas, "Benson") Then
            repfu = 664
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles           ************
        ' *************************************************************************************
        If InStr(datas, "Fairbairn") Then
            ' The same five-book list as the search step appears here, and again in the icon step.
            If Livre = "Ezéchiel" Or Livre = "Jonas" Or Livre = "1 Timothée" Or Livre = "2 Timothée" Or Livre = "Tite" Then
                repfu = 751
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** MacLaren, Expositions Of Holy Scripture                              ************
        ' *************************************************************************************
        If InStr(datas, "MacLaren") Then
            ' MacLaren's file at location 743 is read with no book condition.
            repfu = 743
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Geisler & Howe, When Critics Ask                                      ************
        ' *************************************************************************************
        If InStr(datas, "Geisler") Then
            repfu = 740
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Exell, Biblical Illustrator                                           ************
        ' *************************************************************************************
        If InStr(datas, "Illustrator") Then
            ' This block tests the key with InStr, while the search step used Contains. Both give
            ' the same answer for the same text.
            repfu = 737
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Preacher's Homelitical Commentary                                     ************
        ' *************************************************************************************
        If InStr(datas, "Preacher") Then
            repfu = 734
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Pett, Commentary Series on the Bible                                  ************
        ' *************************************************************************************
        If InStr(datas, "Pett") Then
            repfu = 731
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Barnes' Notes                                                         ************
        ' *************************************************************************************
        If InStr(datas, "Barnes") Then
            repfu = 728
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** The Cambridge Bible for Schools and Colleges (54 vols)               ************
        ' *************************************************************************************
        If InStr(datas, "Cambridge Bible") Then
            repfu = 725
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Hampton, Commentaries                                                 ************
        ' *************************************************************************************
        If InStr(datas, "Hampton") Then
            repfu = 718
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Hengstenberg, Commentary on John, Revelation & Ecclesiastes          ************
        ' *************************************************************************************
        If InStr(datas, "Hengstenberg") Then
            ' The five names here decide whether the file is read, whatever the heading above
            ' lists.
            If Livre = "Jean" Or Livre = "Révélation" Or Livre = "Ecclésiaste" Or Livre = "Ezéchiel" Or Livre = "Psaumes" Then
                repfu = 715
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Godbey, Commentary on the New Testament                              ************
        ' *************************************************************************************
        If InStr(datas, "Godbey") Then
            If TestamentLivre = "NT" Then
                repfu = 703
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Broadus, Commentary on the Gospel of Matthew                         ************
        ' *************************************************************************************
        If InStr(datas, "Broadus") Then
            ' Both conditions are evaluated, and both must be true.
            If TestamentLivre = "NT" And Livre = "Matthieu" Then
                repfu = 712
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** McGarvey, Commentary on Acts of the Apostles                         ************
        ' *************************************************************************************
        If InStr(datas, "McGarvey") Then
            If TestamentLivre = "NT" And Livre = "Actes" Then
                repfu = 709
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Kretzmann, Popular Commentary of the Bible                           ************
        ' *************************************************************************************
        If InStr(datas, "Kretzmann") Then
            repfu = 706
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Mackintosh, Notes on the Pentateuch                                   ************
        ' *************************************************************************************
        If InStr(datas, "Mackintosh") Then
            ' The order differs from the search step, but the same five names are accepted.
            If Livre = "Genèse" Or Livre = "Exode" Or Livre = "Nombres" Or Livre = "Deutéronome" Or Livre = "Lévitique" Then
                repfu = 697
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Molles, The Beast and the Bride                                       ************
        ' *************************************************************************************
        If InStr(datas, "Molles") Then
            If Livre = "Révélation" Then
                repfu = 700
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Whedon, Commentary on the Old and New Testaments                     ************
        ' *************************************************************************************
        If InStr(datas, "Whedon") Then
            ' Whedon's file is read for every passage when enabled.
            repfu = 694
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Scofield, Reference Notes                                            ************
        ' *************************************************************************************
        If InStr(datas, "Scofield") Then
            repfu = 691
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Gaebelein, The Annotated Bible                                       ************
        ' *************************************************************************************
        If InStr(datas, "Gaebelein") Then
            repfu = 685
            EmplacementDuFichier(repfu, repemp)
            ' When the file is missing, this block neither counts it nor adds anything to
            ' ResultatsCherches. The icon step, which looks only for "GAB" in ResultatsCherches,
            ' therefore still adds the Gaebelein icon.
            If File.Exists(repemp) Then
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        If InStr(datas, "Morgan") Then
            ' The five-book test comes first and the existence test second, so the path is looked
            ' up only for those books.
            If Livre = "Matthieu" Or Livre = "Marc" Or Livre = "Jean" Or Livre = "Actes" Or Livre = "Romains" Then
                ' *************************************************************************************
                ' *** Morgan, Commentary on Matthew, Mark, John, Acts, and Romans          ************
                ' *************************************************************************************
                repfu = 688
                EmplacementDuFichier(repfu, repemp)
                ' As with Gaebelein, a missing file leaves no trace in ResultatsCherches, so the
                ' "CMC" icon test passes.
                If File.Exists(repemp) Then
                    Dim myReader As New System.IO.StreamReader(repemp)
                    itempage = myReader.ReadToEnd
                    myReader.Close()
                    If InStr(itempage, "<br>Aucune entrée") = 0 Then
                        pages = pages & "<br>" & itempage
                        lgnbrs = lgnbrs + 1
                    Else
                        ResultatsCherches = ResultatsCherches & itempage
                    End If
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Charles Simeon, Horae Homileticae (21 vol.)                          ************
        ' *************************************************************************************
        If InStr(datas, "Horae") Then
            ' Horae's file at location 682 is read with no book condition.
            repfu = 682
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Turner, Comm. on Ephésiens                                           ************
        ' *************************************************************************************
        If InStr(datas, "Turner") Then
            ' repfu is set before the book test, but the path lookup and the read happen only for
            ' Ephésiens.
            repfu = 673
            If Livre = "Ephésiens" Then
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Sutcliffe, A Commentary on the Old Testament and New Testament       ************
        ' *************************************************************************************
        If InStr(datas, "Sutcliffe") Then
            repfu = 670
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Combined Bible Commentary                                            ************
        ' *************************************************************************************
        If InStr(datas, "Combined") Then
            ' As with Turner, the location number is assigned first. The read follows only for the
            ' six books listed.
            repfu = 667
            If Livre = "Ephésiens" Or Livre = "Tite" Or Livre = "Galates" Or Livre = "Jean" Or Livre = "Hébreux" Or Livre = "Actes" Then
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Thomas d'Aquin, Catena Aurea                                         ************
        ' *************************************************************************************
        If InStr(datas, "Catena Aurea") Then
            ' The file is read only for the four Gospels, the same list used by the search call.
            If Livre = "Matthieu" Or Livre = "Marc" Or Livre = "Luc" Or Livre = "Jean" Then
                repfu = 652
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Vincent, Word Studies in the New Testament                           ************
        ' *************************************************************************************
        If InStr(datas, "Vincent") Then
            If TestamentLivre = "NT" Then
                repfu = 365
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Robertson, Word Pictures in the New Testament                        ************
        ' *************************************************************************************
        If InStr(datas, "Robertson") Then
            If TestamentLivre = "NT" Then
                repfu = 368
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** William Burkitt's Expository Notes                                    ************
        ' *************************************************************************************
        If InStr(datas, "Burkitt") Then
            If TestamentLivre = "NT" Then
                repfu = 676
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Charles Bridge, A Commentary on Proverbs ( 1958)                     ************
        ' *************************************************************************************
        If InStr(datas, "Charles Bridge") Then
            If Livre = "Proverbes" Then
                repfu = 679
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Glaire-Vigouroux, Notes                                                ************
        ' *************************************************************************************
        If InStr(datas, "Glaire") Then
            ' Glaire-Vigouroux is read with no condition beyond the key.
            repfu = 371
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Lange, A commentary of the Holy Scriptures                                              ************
        ' *************************************************************************************
        If InStr(datas, "Lange") Then
            repfu = 378
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** e-Catena                                                              ************
        ' *************************************************************************************
        If InStr(datas, "eCATENA") Then
            If TestamentLivre = "NT" Then
                repfu = 381
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Keil && Delitzsch, Commentary on the Old Testament                   ************
        ' *************************************************************************************
        If InStr(datas, "Keil") Then
            ' The location number is assigned first. The file is read for every TestamentLivre
            ' other than "NT".
            repfu = 494
            If TestamentLivre <> "NT" Then
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Coke, Commentary on the Holy Bible                                   ************
        ' *************************************************************************************
        If InStr(datas, "Coke") Then
            ' Coke's file at location 385 is read for every passage.
            repfu = 385
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Clarke, Commentary on the Bible                                      ************
        ' *************************************************************************************
        If InStr(datas, "Clarke") Then
            repfu = 393
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Calvin                                                                ************
        ' *************************************************************************************
        If InStr(datas, "Calvin") Then
            repfu = 609
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** The Pulpit Commentary                                                 ************
        ' *************************************************************************************
        If InStr(datas, "Pulpit") Then
            repfu = 396
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Dr Constable, The Expository Notes                                    ************
        ' *************************************************************************************
        If InStr(datas, "Constable") Then
            repfu = 399
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Commentaire sur Esaïe (Alexander)                                    ************
        ' *************************************************************************************
        If InStr(datas, "Alexander") Then
            If Livre = "Esaïe" Then
                repfu = 559
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Trapp                                                                 ************
        ' *************************************************************************************
        If InStr(datas, "Trapp") Then
            repfu = 402
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' *************************************************************************************
        ' *** Eadie                                                                 ************
        ' *************************************************************************************
        If InStr(datas, "Eadie") Then
            ' OrElse stops at the first matching name. The result is the same as the Or chain in
            ' the search step.
            If Livre = "Galates" OrElse Livre = "Ephésiens" OrElse Livre = "Philippiens" OrElse Livre = "Colossiens" Then
                repfu = 405
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Milligan                                                              ************
        ' *************************************************************************************
        If InStr(datas, "Milligan") Then
            If Livre = "1 Thessaloniciens" OrElse Livre = "2 Thessaloniciens" Then
                repfu = 408
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Wallace                                                               ************
        ' *************************************************************************************
        If InStr(datas, "Wallace") Then
            If Livre = "Révélation" Then
                repfu = 556
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Haldane                                                               ************
        ' *************************************************************************************
        If InStr(datas, "Haldane") Then
            If Livre = "Hébreux" Then
                repfu = 852
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Bengel                                                                ************
        ' *************************************************************************************
        If InStr(datas, "Bengel") Then
            ' Bengel's file is read for New Testament books only.
            If TestamentLivre = "NT" Then
                repfu = 416
                EmplacementDuFichier(repfu, repemp)
                Dim myReader As New System.IO.StreamReader(repemp)
                itempage = myReader.ReadToEnd
                myReader.Close()
                If InStr(itempage, "<br>Aucune entrée") = 0 Then
                    pages = pages & "<br>" & itempage
                    lgnbrs = lgnbrs + 1
                Else
                    ResultatsCherches = ResultatsCherches & itempage
                End If
            End If
        End If

        ' *************************************************************************************
        ' *** Pères de l'Eglise                                                         *******
        ' ***                                         ********************************************************
        If InStr(datas, "Pères de") Then
            ' This is the last read. After it, pages holds every section with entries and lgnbrs
            ' holds their count.
            repfu = 411
            EmplacementDuFichier(repfu, repemp)
            Dim myReader As New System.IO.StreamReader(repemp)
            itempage = myReader.ReadToEnd
            myReader.Close()
            If InStr(itempage, "<br>Aucune entrée") = 0 Then
                pages = pages & "<br>" & itempage
                lgnbrs = lgnbrs + 1
            Else
                ResultatsCherches = ResultatsCherches & itempage
            End If
        End If

        ' ****************************************************************************
        ' *** AFFICHE LES COMMENTAIRES TROUVÉS SI IL Y A PLUS D'UN COMMENTAIRE *******
        ' **** RAJOUTE LE MENU AU DÉBUT DES RÉFÉRENCES TROUVÉES ***********************
        ' ****************************************************************************
        EnteteMenu = "<a name = 'menu'>" & "<table width='400' border='0'><font face = 'Gentium' size = '6' color = 'blue'>" & Livre & Mid(passage, 4, passage.Length) & "</font>  <tr>    <td width='10'>&nbsp;</td>    <td width='" & "'>@" & "</td>  </tr></table>"
        ' The icon row is built here. Each icon is added unless its marker appears in
        ' ResultatsCherches, the text of the no-entry pages. The match is a plain substring test,
        ' so a marker found anywhere in another source's no-entry page also hides this icon. Each
        ' link carries a title tooltip, an href to an anchor in the combined page, and an image
        ' whose path comes from a separate location number, drawn at 38 by 57.
        If InStr(datas, "Bible Annotée") Then
            If InStr(ResultatsCherches, "Godet") = 0 Then
                EmplacementDuFichier(374, icones)
                Resultats = Resultats & " <a title = 'Godet, Bible Annotée' href = '#BA'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
                repfu = repfu + 1
            End If
        End If
        Dim Icon_NBS As String = ""
        ' This source's icon depends on a different file, the one at location 491, rather than on
        ' NBS. The search and read steps test NBS, so the icon can differ from them.
        If InStr(datas, "Nouvelle Bible Segond") Then
            EmplacementDuFichier(491, Icon_NBS)
            ' Icon_NBS is filled only inside this block and is not used anywhere else.
            If File.Exists(Icon_NBS) Then
                If InStr(ResultatsCherches, "NBSNOTES") = 0 Then
                    EmplacementDuFichier(389, icones)
                    Resultats = Resultats & " <a title = 'Nouvelle Bible Segond, Notes' href = '#NBSNOTES'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        ' Here the marker is "NETBIBLE", not the key "NET Bible". The marker is what the no-entry
        ' page text is searched for.
        If InStr(datas, "NET Bible") Then
            If InStr(ResultatsCherches, "NETBIBLE") = 0 Then
                EmplacementDuFichier(285, icones)
                Resultats = Resultats & " <a title = 'NET Bible, Notes' href = '#NETBIBLE'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Kuen") Then
            ' All three Kuen conditions are tested again, with marker "Kuen".
            If File.Exists(Kuen) Then
                If InStr(ResultatsCherches, "Kuen") = 0 And TestamentLivre = "NT" Then
                    EmplacementDuFichier(341, icones)
                    Resultats = Resultats & " <a title = 'Kuen, Encyclopédie des Difficultés Bibliques' href = '#KUE'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        If InStr(datas, "Geisler") Then
            If InStr(ResultatsCherches, "WCA") = 0 Then
                EmplacementDuFichier(741, icones)
                Resultats = Resultats & " <a title = 'Geiseler & Howe, When Critics Ask ' href = '#WCA'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Godet") Then
            If InStr(ResultatsCherches, "GCZ") = 0 Then
                ' The marker check runs before the book check. Both must pass, with marker "GCZ".
                If Livre = "Luc" Or Livre = "Jean" Or Livre = "Romains" Or Livre = "1 Corinthiens" Then
                    EmplacementDuFichier(551, icones)
                    Resultats = Resultats & " <a title = 'Godet, Commentaires (Luc, Jean, Romains, 1 Corinthiens)' href = '#GCZ'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        If InStr(datas, "Tresmontant") Then
            ' The marker test and the flag both have to allow the icon. The flag alone already
            ' excludes books outside the list and files without entries.
            If InStr(ResultatsCherches, "Tresmontant") = 0 And itisTresmontant2 = True Then
                EmplacementDuFichier(650, icones)
                Resultats = Resultats & " <a title = 'Tresmontant, Notes de Traduction' href = '#TRE'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
                repfu = repfu + 1
            End If
        End If
        If InStr(datas, "Bibliothèque") Then
            ' This icon depends only on the flag set during the read step. ResultatsCherches is
            ' not consulted.
            If ItisBiblioteque <> "x" Then
                EmplacementDuFichier(516, icones)
                Resultats = Resultats & " <a title = 'Bibliothèque - Commentaires Bibliques Spécialisés' href = '#CBS'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Alford") Then
            If InStr(ResultatsCherches, "Alford") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(345, icones)
                Resultats = Resultats & " <a title = 'Alford, The Greek Testament' href = '#ALF'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Owen") Then
            ' The marker is "OWE", and the icon is limited to Hébreux.
            If InStr(ResultatsCherches, "OWE") = 0 And Livre = "Hébreux" Then
                EmplacementDuFichier(641, icones)
                Resultats = Resultats & " <a title = 'Owen, Commntary on the Epistle to the Hebrews' href = '#OWE'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "International Critical Commentary (NT)") Then
            If InStr(ResultatsCherches, "ICCNT") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(348, icones)
                Resultats = Resultats & " <a title = 'International Critical Commentary' href = '#ICCNT'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Cambridge Greek") Then
            If InStr(ResultatsCherches, "CGTSC") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(351, icones)
                Resultats = Resultats & " <a title = 'Cambridge Greek Testament for Schools and Colleges' href = '#CGTSC'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Meyer") Then
            If InStr(ResultatsCherches, "MEYER") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(354, icones)
                Resultats = Resultats & " <a title = 'Meyer, Critical & Exegetical Commentary on the New Testament ' href = '#MEYER'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Nicoll") Then
            If InStr(ResultatsCherches, "NICOLL") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(357, icones)
                Resultats = Resultats & " <a title = 'Nicoll, Expositors Greek Testament ' href = '#NICOLL'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Bullinger") Then
            ' The marker is the full surname "Bullinger". There is no book condition.
            If InStr(ResultatsCherches, "Bullinger") = 0 Then
                EmplacementDuFichier(360, icones)
                Resultats = Resultats & " <a title = 'Bullinger, The Companion Bible ' href = '#BCB'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Schaff") Then
            If InStr(ResultatsCherches, "SPC") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(554, icones)
                Resultats = Resultats & " <a title = 'Schaff, A Popular Commentary on the New Testament ' href = '#SPC'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Rashi") Then
            ' Rashi's icon keeps the exact "AT" test.
            If InStr(ResultatsCherches, "Rashi") = 0 And TestamentLivre = "AT" Then
                EmplacementDuFichier(659, icones)
                Resultats = Resultats & " <a title = 'Rashi, Commentaire sur la Torah ' href = '#RAS'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Haupt") Then
            ' The icon appears only for "1 Jean", and only if "Haupt" is absent from
            ' ResultatsCherches.
            If InStr(ResultatsCherches, "Haupt") = 0 And Livre = "1 Jean" Then
                EmplacementDuFichier(917, icones)
                Resultats = Resultats & " <a title = 'Haupt, The First Epistle of St. John: A Contribution to Biblical Theology  ' href = '#HJO'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Jewish New") Then
            If InStr(ResultatsCherches, "JNT") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(662, icones)
                Resultats = Resultats & " <a title = 'Jewish New Testament Commentary ' href = '#JNT'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Jamieson") Then
            If InStr(ResultatsCherches, "JFB") = 0 Then
                EmplacementDuFichier(363, icones)
                Resultats = Resultats & " <a title = 'Jamieson-Fausset-Brown, A Commentary on the Old and New Testaments ' href = '#JFB'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Benson") Then
            If InStr(ResultatsCherches, "BEN") = 0 Then
                EmplacementDuFichier(665, icones)
                Resultats = Resultats & " <a title = 'Joseph Benson, Bible Commentary ' href = '#BEN'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Fairbairn") Then
            ' The parentheses group the five book tests, so the marker test is combined with the
            ' whole Or chain, not just with the first book.
            If InStr(ResultatsCherches, "FAC") = 0 And (Livre = "Ezéchiel" Or Livre = "Jonas" Or Livre = "1 Timothée" Or Livre = "2 Timothée" Or Livre = "Tite") Then
                EmplacementDuFichier(752, icones)
                Resultats = Resultats & " <a title = 'Fairbairn, Commentary on Ezekiel, Jonah, Pastoral Epistles ' href = '#FAC'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "MacLaren") Then
            If InStr(ResultatsCherches, "MCL") = 0 Then
                EmplacementDuFichier(744, icones)
                Resultats = Resultats & " <a title = 'Alexander MacLaren, Expositions Of Holy Scripture' href = '#MCL'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Illustrator") Then
            If InStr(ResultatsCherches, "EBI") = 0 Then
                EmplacementDuFichier(738, icones)
                Resultats = Resultats & " <a title = 'Exell, Biblical Illustrator (56 vol.) ' href = '#EBI'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Preacher") Then
            If InStr(ResultatsCherches, "PHC") = 0 Then
                EmplacementDuFichier(735, icones)
                ' The title attribute is enclosed in single quotes, so an apostrophe in the text
                ' would end it early. A backtick stands in that position in the displayed text.
                Resultats = Resultats & " <a title = 'Preacher`s Homelitical Commentary (37 vol.) ' href = '#PHC'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Pett") Then
            If InStr(ResultatsCherches, "PET") = 0 Then
                EmplacementDuFichier(732, icones)
                Resultats = Resultats & " <a title = 'Pett, Commentary Series on the Bible  ' href = '#PET'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Barnes") Then
            If InStr(ResultatsCherches, "BAR") = 0 Then
                EmplacementDuFichier(729, icones)
                Resultats = Resultats & " <a title = 'Barnes Notes on the Old and New Testaments ' href = '#BAR'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Cambridge Bible") Then
            If InStr(ResultatsCherches, "CSC") = 0 Then
                EmplacementDuFichier(726, icones)
                Resultats = Resultats & " <a title = 'The Cambridge Bible for Schools and Colleges (54 vols)  ' href = '#CSC'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Hampton") Then
            If InStr(ResultatsCherches, "HPT") = 0 Then
                EmplacementDuFichier(719, icones)
                Resultats = Resultats & " <a title = 'Hampton, Commentaries ' href = '#HPT'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Hengstenberg") Then
            If InStr(ResultatsCherches, "HGS") = 0 And (Livre = "Jean" Or Livre = "Révélation" Or Livre = "Ecclésiaste" Or Livre = "Ezéchiel" Or Livre = "Psaumes") Then
                EmplacementDuFichier(716, icones)
                Resultats = Resultats & " <a title = 'Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms ' href = '#HGS'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Godbey") Then
            If InStr(ResultatsCherches, "GDB") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(704, icones)
                Resultats = Resultats & " <a title = 'Godbey, Commentary on the New Testament ' href = '#GDB'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Broadus") Then
            If InStr(ResultatsCherches, "BCM") = 0 And Livre = "Matthieu" Then
                EmplacementDuFichier(713, icones)
                Resultats = Resultats & " <a title = 'Broadus, Commentary on the Gospel of Matthew ' href = '#BCM'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "McGarvey") Then
            ' Only Actes qualifies, with marker "MGA".
            If InStr(ResultatsCherches, "MGA") = 0 And Livre = "Actes" Then
                EmplacementDuFichier(710, icones)
                Resultats = Resultats & " <a title = 'McGarvey, Commentary on Acts of the Apostles ' href = '#MGA'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Kretzmann") Then
            If InStr(ResultatsCherches, "KTZ") = 0 Then
                EmplacementDuFichier(707, icones)
                Resultats = Resultats & " <a title = 'Kretzmann, Popular Commentary of the Bible ' href = '#KTZ'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Mackintosh") Then
            If InStr(ResultatsCherches, "MNP") = 0 And (Livre = "Genèse" Or Livre = "Exode" Or Livre = "Nombres" Or Livre = "Deutéronome" Or Livre = "Lévitique") Then
                EmplacementDuFichier(698, icones)
                Resultats = Resultats & " <a title = 'Mackintosh, Notes on the Pentateuch ' href = '#MNP'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Molles") Then
            If InStr(ResultatsCherches, "MOL") = 0 And Livre = "Révélation" Then
                EmplacementDuFichier(701, icones)
                Resultats = Resultats & " <a title = 'Molles, The Beast and the Bride -  Interpreting Revelation in the light of history (2004) ' href = '#MOL'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Whedon") Then
            If InStr(ResultatsCherches, "WHE") = 0 Then
                EmplacementDuFichier(695, icones)
                Resultats = Resultats & " <a title = 'Whedon, Commentary on the Old and New Testaments (14 vol.) ' href = '#WHE'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Scofield") Then
            If InStr(ResultatsCherches, "SCO") = 0 Then
                EmplacementDuFichier(692, icones)
                Resultats = Resultats & " <a title = 'Scofield, Reference Notes ' href = '#SCO'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Gaebelein") Then
            If InStr(ResultatsCherches, "GAB") = 0 Then
                EmplacementDuFichier(686, icones)
                Resultats = Resultats & " <a title = 'Gaebelein, The Annotated Bible (9 vol.) ' href = '#GAB'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Morgan") Then
            If InStr(ResultatsCherches, "CMC") = 0 And (Livre = "Matthieu" Or Livre = "Marc" Or Livre = "Jean" Or Livre = "Actes" Or Livre = "Romains") Then
                EmplacementDuFichier(689, icones)
                Resultats = Resultats & " <a title = 'Morgan, Commentary on Matthew, Mark, John, Acts, and Romans ' href = '#CMC'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Horae Homileticae") Then
            If InStr(ResultatsCherches, "HOR") = 0 Then
                EmplacementDuFichier(683, icones)
                Resultats = Resultats & " <a title = 'Charles Simeon, Horae Homileticae (21 vol.) ' href = '#HOR'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Haldane") Then
            If InStr(ResultatsCherches, "HAL") = 0 And Livre = "Hébreux" Then
                EmplacementDuFichier(853, icones)
                Resultats = Resultats & " <a title = 'Haldane, Expositions of Hebrews' href = '#HAL'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Combined") Then
            ' itisCBC must be True, which cannot happen unless Ajouter_CBC was called for one of
            ' the six books.
            If InStr(ResultatsCherches, "CBC") = 0 And itisCBC = True Then
                EmplacementDuFichier(668, icones)
                Resultats = Resultats & " <a title = 'Combined Bible Commentary ' href = '#CBC'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Sutcliffe") Then
            If InStr(ResultatsCherches, "SUT") = 0 Then
                EmplacementDuFichier(671, icones)
                Resultats = Resultats & " <a title = 'Sutcliffe, A Commentary on the Old Testament and New Testament ' href = '#SUT'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Turner") Then
            If InStr(ResultatsCherches, "TUR") = 0 And Livre = "Ephésiens" Then
                EmplacementDuFichier(674, icones)
                Resultats = Resultats & " <a title = 'Turner, Commentary of Ephesians ' href = '#TUR'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Thomas") Then
            ' The four Gospel names are grouped in parentheses and compared with True. The result
            ' is the same as testing the group directly.
            If (Livre = "Matthieu" Or Livre = "Marc" Or Livre = "Luc" Or Livre = "Jean") = True Then
                ' Every "eCAT" is removed before searching for "CAT", so a no-entry page from the
                ' eCATENA source does not hide this icon. For example, if ResultatsCherches
                ' contains only "eCAT", the replaced text has no "CAT", InStr returns 0 and the
                ' icon is added.
                If InStr(Replace(ResultatsCherches, "eCAT", ""), "CAT") = 0 Then
                    EmplacementDuFichier(653, icones)
                    Resultats = Resultats & " <a title = 'Thomas d''Aquin, Catena Aurea ' href = '#CAT'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        If InStr(datas, "Vincent") Then
            If InStr(ResultatsCherches, "VWS") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(366, icones)
                Resultats = Resultats & " <a title = 'Vincent, Word Studies in the New Testament ' href = '#VWS'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Robertson") Then
            If InStr(ResultatsCherches, "RWP") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(369, icones)
                Resultats = Resultats & " <a title = 'Robertson, Word Pictures in the New Testament ' href = '#RWP'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Burkitt") Then
            If InStr(ResultatsCherches, "BRK") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(677, icones)
                Resultats = Resultats & " <a title = 'William Burkitt, Expository Notes on the NT' href = '#BRK'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Charles Bridge") Then
            If InStr(ResultatsCherches, "BCP") = 0 And Livre = "Proverbes" Then
                EmplacementDuFichier(680, icones)
                Resultats = Resultats & " <a title = 'Charles Bridge, A Commentary on Proverbs' href = '#BCP'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Glaire") Then
            If InStr(ResultatsCherches, "GVN") = 0 Then
                EmplacementDuFichier(372, icones)
                Resultats = Resultats & " <a title = 'Glaire-Vigouroux, Notes ' href = '#GVN'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Lange") Then
            If InStr(ResultatsCherches, "Lange") = 0 Then
                EmplacementDuFichier(379, icones)
                Resultats = Resultats & " <a title = 'Lange, A Commentary on the Holy Scriptures' href = '#LANGE'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "eCATENA") Then
            ' The marker "eCAT" also appears inside "eCATENA", so either spelling in a no-entry
            ' page suppresses this icon.
            If InStr(ResultatsCherches, "eCAT") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(382, icones)
                Resultats = Resultats & " <a title = 'eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers ' href = '#eCAT'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Keil") Then
            ' This test uses the same broad condition as the search and read steps: any
            ' TestamentLivre other than "NT".
            If InStr(ResultatsCherches, "Keil") = 0 And TestamentLivre <> "NT" Then
                EmplacementDuFichier(492, icones)
                Resultats = Resultats & " <a title = 'Keil & Delitzsch, Commentary on the Old Testament' href = '#KAD'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Coke") Then
            If InStr(ResultatsCherches, "Coke") = 0 Then
                EmplacementDuFichier(386, icones)
                Resultats = Resultats & " <a title = 'Coke, Commentary on the Holy Bible' href = '#COKE'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Clarke") Then
            If InStr(ResultatsCherches, "Clarke") = 0 Then
                EmplacementDuFichier(394, icones)
                Resultats = Resultats & " <a title = 'Clarke, Commentary on the  Bible' href = '#ADC'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Calvin") Then
            If InStr(ResultatsCherches, "Calvin") = 0 Then
                EmplacementDuFichier(608, icones)
                Resultats = Resultats & " <a title = 'Calvin, Commentaires bibliques' href = '#CCO'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Pulpit") Then
            If InStr(ResultatsCherches, "TPC") = 0 Then
                EmplacementDuFichier(397, icones)
                Resultats = Resultats & " <a title = 'The Pulpit Commentary' href = '#TPC'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Constable") Then
            If InStr(ResultatsCherches, "Constable") = 0 Then
                EmplacementDuFichier(400, icones)
                Resultats = Resultats & " <a title = 'Dr Constable, The Expository Notes' href = '#CSN'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Alexander") Then
            If InStr(ResultatsCherches, "CAA") = 0 Then
                ' The book test is nested inside the marker test. The icon needs both, as in the
                ' Esaïe-only search step.
                If Livre = "Esaïe" Then
                    EmplacementDuFichier(560, icones)
                    Resultats = Resultats & " <a title = 'Alexander, Commentary on Isaiah' href = '#CAA'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        If InStr(datas, "Trapp") Then
            If InStr(ResultatsCherches, "Trapp") = 0 Then
                EmplacementDuFichier(403, icones)
                Resultats = Resultats & " <a title = 'John Trapp, A Commentary on the Whole Bible' href = '#TRA'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Eadie") Then
            If Livre = "Galates" Or Livre = "Ephésiens" Or Livre = "Philippiens" Or Livre = "Colossiens" Then
                ' This icon adds a "NT" test to the four-book list, a test the search and read
                ' steps do not make.
                If InStr(ResultatsCherches, "Eadie") = 0 And TestamentLivre = "NT" Then
                    EmplacementDuFichier(406, icones)
                    Resultats = Resultats & " <a title = 'John Eadie, A Commentary on Galatians, Ephesians, Philippians and Colossians based on the Greek Text' href = '#EAD'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        If InStr(datas, "Milligan") Then
            If Livre = "1 Thessaloniciens" Or Livre = "2 Thessaloniciens" Then
                If InStr(ResultatsCherches, "Milligan") = 0 And TestamentLivre = "NT" Then
                    EmplacementDuFichier(409, icones)
                    Resultats = Resultats & " <a title = 'Milligan, St Paul Epistles to the Thessalonians' href = '#MIL'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        If InStr(datas, "Wallace") Then
            If InStr(ResultatsCherches, "Wallace") = 0 And Livre = "Révélation" Then
                EmplacementDuFichier(557, icones)
                Resultats = Resultats & " <a title = 'Wallace, A Commentary on the book of Revelation' href = '#WRE'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        If InStr(datas, "Bengel") Then
            ' The marker is "Gnomon", not the key "Bengel".
            If InStr(ResultatsCherches, "Gnomon") = 0 And TestamentLivre = "NT" Then
                EmplacementDuFichier(417, icones)
                Resultats = Resultats & " <a title = 'Bengel, Gnomon Novi Testamenti ' href = '#GNO'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' This icon is gated on the key "Citations Bibliques", which differs from the keys tested
        ' by this source's search and read steps.
        If InStr(datas, "Citations Bibliques") Then
            If InStr(ResultatsCherches, "Pères de") = 0 Then
                EmplacementDuFichier(412, icones)
                ' The title is split into pieces and uses a backtick where an apostrophe would
                ' close the single-quoted attribute.
                Resultats = Resultats & " <a title = '" & "Citations Bibliques des Pères de l`" & "Eglise' href = '#ECF'><img src='" & icones & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        ' The "@" placeholder in the header table is replaced by the icon row, and a line with the
        ' count is appended. For example, with lgnbrs = 2 the header ends with "2 références."
        ' followed by a rule.
        If lgnbrs > 0 Then
            EnteteMenu = Replace(EnteteMenu, "@", Resultats) & "<b><table width='' border='0'>  <tr>    <td width='10'>&nbsp;</td>    <td width=''><b><font face = 'Gentium' size = '3'>" & lgnbrs.ToString & "</b> références.</td>  </tr></table><hr></b>"
        Else
            ' With no page counted, the icon row is still inserted, and the header ends with
            ' "Aucun résultat" instead of a count.
            EnteteMenu = Replace(EnteteMenu, "@", Resultats) & "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If
        ' Justified paragraph openers are removed from all section text before the style block and
        ' font tag are placed in front.
        pages = Replace(pages, "<p align = 'justify'>", "")
        ' The style block makes links black and undecorated, and red when hovered. It applies to
        ' the icon anchors and to any links inside the sections.
        pages = "<style>A:link {text-decoration:none; color:black }A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" & "<font face = 'Gentium' size = '3'>" & pages
        ' Two passes collapse runs of line breaks, and the order matters. Four breaks become two
        ' after the first pass and one after the second, while five become three and then two.
        ' Each Replace makes one left-to-right pass without rescanning its own output.
        pages = Replace(pages, "<br><br><br>", "<br>")
        pages = Replace(pages, "<br><br>", "<br>")
        ' Every image is pushed to a new paragraph. The next two replacements remove the paragraph
        ' opener left after a closing "/> " and any doubled "<p><p>" created where an image
        ' already followed a "<p>".
        pages = Replace(pages, "<img", "<p><img")
        ' This step undoes an opener that follows a self-closed tag and a space, so text written
        ' just after an image stays on the same line.
        pages = Replace(pages, "/> <p>", "/> ")
        pages = Replace(pages, "<p><p>", "<p>")
        ' The header goes first, so the icon anchors sit above every section they jump to.
        pages = EnteteMenu & pages

        ' *******************************************************************************************************************************************
        ' *** Enregistrer le document *************************************************************************************************************
        ' *******************************************************************************************************************************************
        EmplacementDuFichier(168, NomDeLaPage)
        ' The page is saved to the path from location 168, with twenty empty paragraphs appended
        ' after the last section.
        EnregistreCeDocument(pages & "<p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p><p>&nbsp;</p>", NomDeLaPage)
        ' This clears the caption set at the start of the method.
        Text = ""

        ' *******************************************************************************************************************************************
        ' *** Afficher le mode : Commentaires *****************************************************************************************************
        ' *******************************************************************************************************************************************
        frmCommentaires.ctlWeb.Navigate(NomDeLaPage)
        ' Setting MdiParent makes the commentary window a child of the main form. That is the
        ' collection the second duplicate check scans on the next call.
        frmCommentaires.MdiParent = frmMain
        ' The icon path is built from the application folder. New Icon throws if that file is
        ' missing, and no Try surrounds it.
        Dim icone As Icon = New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\references.ico")
        frmCommentaires.Icon = icone
        Dim perico As String = ""
        ' The text box values are enclosed in parentheses, which makes them expressions. Even if
        ' DeterminerPericope takes them ByRef, its changes cannot be written back to the text
        ' boxes; only perico receives a result.
        frmMain.DeterminerPericope(Livre, (frmMain.txtChapitre.Text), (frmMain.txtVerset.Text), perico)
        frmCommentaires.Text = "Commentaires : " & Livre & Mid(passage, 4, passage.Length) & " ~ " & perico
        ' Show comes after the page, parent, icon and caption are set, so the window appears with
        ' all of them in place.
        frmCommentaires.Show()
        ' Tiling rearranges every MDI child of the main form, not just the new one.
        frmMain.LayoutMdi(MdiLayout.TileVertical)
        txtMot.Text = ""
        ' This form is closed and disposed before the final status update. That update uses only
        ' the main form and local strings, so it does not depend on this form still existing.
        Me.Close()
        Me.Dispose()

        ' The status line repeats the caption, with the pericope in parentheses instead of after "
        ' ~ ".
        frmMain.Info.Text = "Commentaires : " & Livre & Mid(passage, 4, passage.Length) & " (" & perico & ")"

' Both duplicate checks jump here. Everything after the check that fired is skipped, and this form
' stays open with the caption set at the start.
Fin_Commentaires:
    End Sub

End Class
