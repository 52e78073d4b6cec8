' Builds three HTML commentary pages for one verse reference, one per source, by scanning a
' plain-text commentary file for lines that start with "@" and collecting the lines under the
' headers that match. Each method gets its input, title-image and output paths from
' EmplacementDuFichier by number, turns the first three characters of the reference into a book
' abbreviation with DecodeAbrev and LivresFRtoEN, and reads the file line by line with GoTo-driven
' inner loops. The collected text is coloured with inline font tags, wrapped in an anchor and
' title banner, passed to Scripturize and written with EnregistreCeDocument. When nothing matches,
' the page reads "Aucune entrée." Ajouter_CBS and Ajouter_ICCNT2 also match chapter headers and
' verse-range headers, and frmMain.VerifSiMonVersetEstDansCeRange tests each range against the
' text read from file 24.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Haupt page for one verse. The first three characters of passage are taken as the book
    ''' abbreviation and the rest as " chapter:verse". Only the first block whose header equals the
    ''' verse is collected.
    ''' </summary>
    Private Sub Ajouter_HJO(ByVal passage As String)
        'Haupt, The First Epistle of St. John: A Contribution to Biblical Theology

        Dim emplacementDuFichier_Entree As String = ""
        ' The input path is read from emplacementDuFichier_Entree afterwards to open the reader,
        ' so EmplacementDuFichier must fill it from the number 918.
        EmplacementDuFichier(918, emplacementDuFichier_Entree)
        Dim ligne_EN_COURS As String = ""
        Dim abrev_fr As String = ""
        Dim abrev_en As String = Mid(passage, 1, 3)
        DecodeAbrev(abrev_fr, abrev_en)
        LivresFRtoEN(abrev_fr, abrev_en)
        ' The header is rebuilt from the rest of the passage, for example "1Jn 3:15" gives Mid
        ' from position 4 = " 3:15", so monmot is "@" & abrev_en & " 3:15". It must equal a
        ' trimmed file line exactly.
        Dim monmot As String = "@" & abrev_en & Mid(passage, 4, passage.Length)
        ' Keeps the text after the first space and then the text before the colon, so "1Jn 3:15"
        ' becomes "3". Without a colon, InStr returns 0 and Mid gets a length of -1, which raises
        ' an exception before the input file is opened.
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim mot2 As String = "@" & abrev_en & " " & passage & ":"
        Dim IL_Y_A_AU_MOINS_UN_TEXTE As String = ""
        Dim ENTREE As String = ""
        Dim MODULEPROGRAMME As String = ""
        EmplacementDuFichier(24, MODULEPROGRAMME)
        Dim monfichier_sub_GENESIS As New IO.StreamReader(MODULEPROGRAMME)
        monfichier_sub_GENESIS.ReadToEnd()
        monfichier_sub_GENESIS.Close()
        Dim monfichier_HJO As New IO.StreamReader(emplacementDuFichier_Entree)
        'trouver la ligne avec le mot cherché

        Try
            ' Peek returns -1 only at end of stream, so the outer loop stops after the last line
            ' unless FIN is reached first.
            While monfichier_HJO.Peek <> -1

                ligne_EN_COURS = monfichier_HJO.ReadLine
                ligne_EN_COURS = Trim(ligne_EN_COURS)

                ' Only the exact verse header starts collection. Chapter or range headers are not
                ' matched in this method.
                If ligne_EN_COURS = monmot Then
                    'monmot a été trouvé dans ce fichier. 
                    'On lit chaque ligne du fichier... tt le fichier... 
                    'jusqu'à la prochaine lettre @

PROCHAINLIGNE:
                    ' The label and GoTo form the inner loop. Each pass reads one line after the
                    ' matching header.
                    ligne_EN_COURS = monfichier_HJO.ReadLine

                    ' ReadLine returns Nothing at end of file. The block then ends at FIN with the
                    ' text gathered so far.
                    If ligne_EN_COURS Is Nothing Then GoTo FIN
                    ' A line that contains "@" anywhere, not only at its start, ends the block.
                    ' GoTo FIN leaves both the Try and the While, so later matching headers are
                    ' never read.
                    If InStr(ligne_EN_COURS, "@") Then GoTo FIN
                    ligne_EN_COURS = Trim(ligne_EN_COURS)
                    If ligne_EN_COURS = "" Then GoTo PROCHAINLIGNE

                    ' Lines with a dash are coloured green up to the first " - ", which is
                    ' narrowed to "-". For example "v. 15 - text" becomes "<font color =
                    ' 'green'>v. 15-<font color = 'black'>text".
                    If InStr(ligne_EN_COURS, "-") Then
                        ligne_EN_COURS = "<font color = 'green'>" & ligne_EN_COURS
                        ligne_EN_COURS = Replace(ligne_EN_COURS, " - ", "-<font color = 'black'>")
                    End If
                    ' Each kept line is prefixed with vbCrLf, so the text starts with a line
                    ' break. Trim later removes only spaces, so that break stays and becomes a
                    ' leading "<br>".
                    IL_Y_A_AU_MOINS_UN_TEXTE &= vbCrLf & ligne_EN_COURS
                    GoTo PROCHAINLIGNE
                End If

            End While
        Catch ex As Exception
            ' A read error is logged and control falls through to FIN, so the page is still built
            ' from whatever was collected.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

FIN:
        ' FIN is reached both by the GoTo jumps and by normal loop exit, so the reader is closed
        ' in either case.
        monfichier_HJO.Close()

        'quand le fichier est fini d'être lu...ICI
        If IL_Y_A_AU_MOINS_UN_TEXTE <> "" Then
            ' ENTREE is a flag: "x" means text was found, and "" later selects the "Aucune
            ' entrée." message.
            ENTREE = "x"
            Try

                ' Asterisks are removed first. Each "]" then resets the colour to black, ending
                ' any green started by a dashed line.
                IL_Y_A_AU_MOINS_UN_TEXTE = Replace(IL_Y_A_AU_MOINS_UN_TEXTE, "*", "")
                IL_Y_A_AU_MOINS_UN_TEXTE = Replace(IL_Y_A_AU_MOINS_UN_TEXTE, "]", "]<font color = 'black'>")
                If InStr(IL_Y_A_AU_MOINS_UN_TEXTE, "@") Then
                    ' InStr gives the 1-based position p of the first "@", and Mid keeps p-3
                    ' characters. This drops the "@" and the two characters before it, typically a
                    ' vbCrLf. If p is 1 or 2 the length is negative, and the empty Catch leaves
                    ' the text only partly processed.
                    IL_Y_A_AU_MOINS_UN_TEXTE = Mid(IL_Y_A_AU_MOINS_UN_TEXTE, 1, InStr(IL_Y_A_AU_MOINS_UN_TEXTE, "@") - 3)
                End If

                ' This runs after the truncation, so each remaining vbCrLf becomes an HTML line
                ' break.
                IL_Y_A_AU_MOINS_UN_TEXTE = Replace(IL_Y_A_AU_MOINS_UN_TEXTE, vbCrLf, vbCrLf & "<br>")
                IL_Y_A_AU_MOINS_UN_TEXTE = Replace(IL_Y_A_AU_MOINS_UN_TEXTE, "(", "(<font color = 'blue'>")
                IL_Y_A_AU_MOINS_UN_TEXTE = Replace(IL_Y_A_AU_MOINS_UN_TEXTE, ")", "<font color = 'black'>)")
                ' Every period, including one inside a number such as "3.15", is followed by a
                ' reset to black.
                IL_Y_A_AU_MOINS_UN_TEXTE = Replace(IL_Y_A_AU_MOINS_UN_TEXTE, ".", ".<font color = 'black'>")
                IL_Y_A_AU_MOINS_UN_TEXTE = Trim(IL_Y_A_AU_MOINS_UN_TEXTE)
                ' Underscores in the source are shown as spaces. This runs last, so none of the
                ' earlier replacements see them.
                IL_Y_A_AU_MOINS_UN_TEXTE = Replace(IL_Y_A_AU_MOINS_UN_TEXTE, "_", " ")
            Catch ex As Exception
            End Try
        Else
            ENTREE = ""
        End If


CI_DESSOUS:
        Dim Titre As String = ""
        Try
            ' Titre becomes the src of the banner image, so it must hold the path that
            ' EmplacementDuFichier fills for 917.
            EmplacementDuFichier(917, Titre)
            ' The anchor name 'HJO' lets a menu link jump to this section, and the image links
            ' back to '#menu'.
            Dim CONTENU2 As String = "<a name = 'HJO'><a href = '#menu'><img alt = 'Haupt, The First Epistle of St. John: A Contribution to Biblical Theology' src='" & Titre & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  Haupt, The First Epistle of St. John: A Contribution to Biblical Theology </font><font face = 'Gentium' size = '3'></b> "

            If ENTREE = "" Then
                ' The empty-result message replaces the text so the banner is never written alone.
                IL_Y_A_AU_MOINS_UN_TEXTE = "<br>Aucune entrée."
            End If

            ' The banner comes first, then the body in Gentium size 3. A trailing "</b>" and black
            ' font reset close any open colour.
            IL_Y_A_AU_MOINS_UN_TEXTE = CONTENU2 & "<br><font face= 'Gentium' size = '3'>" & IL_Y_A_AU_MOINS_UN_TEXTE & "</b><font color = 'black'>"

            Dim emplacementDuFichier_Sortie As String = ""
            Try
                ' A Scripturize failure is swallowed, so the page is still saved without that
                ' step.
                Scripturize(IL_Y_A_AU_MOINS_UN_TEXTE)

            Catch ex As Exception
            End Try

            EmplacementDuFichier(916, emplacementDuFichier_Sortie)
            ' The finished HTML is written to the path filled for 916. An exception in this block
            ' is logged rather than raised.
            EnregistreCeDocument(IL_Y_A_AU_MOINS_UN_TEXTE, emplacementDuFichier_Sortie)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Barnes : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Collects up to three kinds of notes for one verse: the chapter header block, the exact verse
    ''' header block, and any range header block that frmMain.VerifSiMonVersetEstDansCeRange sets
    ''' SPECIAL for.
    ''' </summary>
    Private Sub Ajouter_CBS(ByVal passage As String)
        'The Cambridge Bible for Schools and Colleges (54 vols) 
        Dim emplacementDuFichier_Entree As String = ""
        EmplacementDuFichier(724, emplacementDuFichier_Entree)
        Dim ligne_EN_COURS As String = "", abrev As String = ""
        ' Here the first three characters go into abrev_fr, and abrev is the other argument of
        ' both conversion calls.
        Dim abrev_fr As String = Mid(passage, 1, 3)
        DecodeAbrev(abrev, abrev_fr)
        Dim SOUSMODULE_debut As String = ""
        LivresFRtoEN(abrev, abrev_fr)
        ' SOUSMODULE_debut keeps the abbreviation as it stands after both calls, so the range test
        ' can later swap it out after abrev_fr is cleared.
        SOUSMODULE_debut = abrev_fr

        Dim monmot As String = "@" & abrev_fr & Mid(passage, 4, passage.Length)
        ' The chapter header is the verse header cut before the colon, for example "@Gen 3:15"
        ' becomes "@Gen 3".
        monmot = Mid(monmot, 1, InStr(monmot, ":") - 1)

        Dim ORIGINAL As String = "", VERSETCOMPLET As String = "@" & abrev_fr & Mid(passage, 4, passage.Length)
        Dim MONMOTfirst As String = VERSETCOMPLET
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        ' mot2 such as "@Gen 3:" is the prefix of every verse and range header in that chapter.
        ' "@Gen 13:4" does not contain it because "@" comes right before the "1".
        Dim mot2 As String = "@" & abrev_fr & " " & passage & ":"
        Dim IL_Y_A_AU_MOINS_UN_TEXTE As String = ""
        Dim VERSET_COMPLET_CBS As String = ""
        Dim ENTREE As String = ""
        Dim MODULEPROGRAMME As String = ""
        EmplacementDuFichier(24, MODULEPROGRAMME)
        Dim monfichier_sub_ALLBIBLE As New IO.StreamReader(MODULEPROGRAMME)
        ' The whole text is kept in memory and passed to every range check.
        Dim CONTENU_SUB_ALLBIBLE As String = monfichier_sub_ALLBIBLE.ReadToEnd()
        monfichier_sub_ALLBIBLE.Close()
        Dim monfichier_CBS As New IO.StreamReader(emplacementDuFichier_Entree)
        Dim SPECIAL As Boolean = False
        Dim MODULE_FIN As String = ""
        'trouver la ligne avec le mot cherché

        Try
            While monfichier_CBS.Peek <> -1

                ligne_EN_COURS = monfichier_CBS.ReadLine
' The inner loops jump back here with the "@" line that ended their block, so that line is trimmed
' and tested as a header instead of being lost.
VerifierEntete:
                ligne_EN_COURS = Trim(ligne_EN_COURS)

                ' The tests run in order. Chapter header first, then the exact verse header, then
                ' a line with the chapter prefix and a dash.
                If ligne_EN_COURS = monmot Then

SOUSMODULE_FIN:


                    '----------------------------------------------------------------------
                    'monmot a été trouvé dans ce fichier. 
                    'On lit chaque ligne du fichier...
PROCHAINLIGNE:
                    ' Chapter-block lines are gathered into IL_Y_A_AU_MOINS_UN_TEXTE without
                    ' highlighting, unlike the verse block.
                    ligne_EN_COURS = monfichier_CBS.ReadLine

                    ' The "@" line that ends this block goes back to the header tests of the outer
                    ' loop, so a matching header placed directly after a collected block is read.
                    If ligne_EN_COURS Is Nothing Then Continue While
                    If InStr(ligne_EN_COURS, "@") Then GoTo VerifierEntete
                    ligne_EN_COURS = Trim(ligne_EN_COURS)
                    If ligne_EN_COURS = "" Then GoTo PROCHAINLIGNE
                    If ligne_EN_COURS = "" Then GoTo PROCHAINLIGNE

                    IL_Y_A_AU_MOINS_UN_TEXTE &= vbCrLf & ligne_EN_COURS
                    GoTo PROCHAINLIGNE


                ElseIf ligne_EN_COURS = VERSETCOMPLET Then
' The verse block collects into VERSET_COMPLET_CBS, which becomes the page body.
PROCHAINLIGNE_2EME_PASSE:
                    ligne_EN_COURS = monfichier_CBS.ReadLine
                    'monmot a été trouvé dans ce fichier. 
                    'On lit chaque ligne du fichier... tt le fichier... 
                    'jusqu'à la prochaine lettre @
                    If ligne_EN_COURS Is Nothing Then Continue While
                    If InStr(ligne_EN_COURS, "@") Then GoTo VerifierEntete
                    ligne_EN_COURS = Trim(ligne_EN_COURS)
                    If ligne_EN_COURS = "" Then GoTo PROCHAINLIGNE_2EME_PASSE
                    If InStr(ligne_EN_COURS, "]") Then
                        ligne_EN_COURS = "<b><font color = 'green'>" & ligne_EN_COURS
                    End If
                    VERSET_COMPLET_CBS &= vbCrLf & ligne_EN_COURS & "</b><font color = 'black'>"
                    GoTo PROCHAINLIGNE_2EME_PASSE

                ElseIf InStr(ligne_EN_COURS, mot2) <> 0 And InStr(ligne_EN_COURS, "-") <> 0 Then
                    ' A range header such as "@Gen 38:1-15" loses its "@" so it compares with
                    ' MODULE_FIN, which is the verse without "@".
                    ligne_EN_COURS = Replace(ligne_EN_COURS, "@", "") 'Définir "range" ... ex: Gen 38:1-15

                    MODULE_FIN = Replace(VERSETCOMPLET, "@", "")
                    abrev_fr = ""
                    ' abrev_fr is cleared and refilled by DecodeAbrev. The original abbreviation
                    ' in both strings is then replaced by the new value, so range and verse use
                    ' the same form for the check.
                    DecodeAbrev(abrev, abrev_fr)
                    ligne_EN_COURS = Replace(ligne_EN_COURS, SOUSMODULE_debut, abrev_fr)
                    MODULE_FIN = Replace(MODULE_FIN, SOUSMODULE_debut, abrev_fr)


                    'ICI; BOUCLE SPÉCIALE
                    frmMain.VerifSiMonVersetEstDansCeRange(ligne_EN_COURS, MODULE_FIN, CONTENU_SUB_ALLBIBLE, SPECIAL)
                    ' SPECIAL is read right after the call and decides whether the range block is
                    ' collected.
                    If SPECIAL = True Then
SPECIAL_LOOP:
                        ' In this method range-block lines join the chapter notes under the
                        ' chapter heading, with the same "]" highlighting as verse lines.
                        ligne_EN_COURS = monfichier_CBS.ReadLine
                        If ligne_EN_COURS Is Nothing Then Continue While
                        If InStr(ligne_EN_COURS, "@") Then GoTo VerifierEntete
                        ligne_EN_COURS = Trim(ligne_EN_COURS)
                        ' Empty lines are skipped here by not appending, and the loop still
                        ' continues to the next line.
                        If ligne_EN_COURS <> "" Then

                            If InStr(ligne_EN_COURS, "]") Then
                                ligne_EN_COURS = "<b><font color = 'green'>" & ligne_EN_COURS
                            End If
                            IL_Y_A_AU_MOINS_UN_TEXTE &= vbCrLf & ligne_EN_COURS & "</b><font color = 'black'>"
                        End If
                        GoTo SPECIAL_LOOP
                    End If

                End If

            End While
        Catch ex As Exception
            ' A read error is logged and the lines collected so far are kept.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

FIN:
        monfichier_CBS.Close()


        'ici traitement de l'information.
        If IL_Y_A_AU_MOINS_UN_TEXTE <> "" Then

            ' The leading "@" is dropped for the heading, so "@Gen 3" becomes "Gen 3".
            monmot = Mid(monmot, 2, monmot.Length)
            ' The heading is two em dashes (&#8212;) and the chapter reference with its leading
            ' "@" dropped, for example "——Gen 3".
            IL_Y_A_AU_MOINS_UN_TEXTE = "<b><br><font color = 'green'>&#8212;&#8212;" & monmot & "</b><br><font color = 'black'>" & IL_Y_A_AU_MOINS_UN_TEXTE

        End If


        If VERSET_COMPLET_CBS <> "" Then
            ' Mid from position 2 drops the "@", so "@Gen 3:15" gives "Gen 3:15". A length longer
            ' than the remaining text just returns the rest.
            VERSETCOMPLET = "<b><font color = 'green'>&#8212;&#8212;" & Mid(MONMOTfirst, 2, VERSETCOMPLET.Length) & "<font color = 'black'></b>"
            VERSET_COMPLET_CBS = VERSETCOMPLET & VERSET_COMPLET_CBS
        End If
        ' Chapter and range notes follow any verse notes, which get their own heading.
        If IL_Y_A_AU_MOINS_UN_TEXTE <> "" Then VERSET_COMPLET_CBS &= "<br>" & IL_Y_A_AU_MOINS_UN_TEXTE

        ' ENTREE is set from the combined text, so any of the three kinds of blocks produces a
        ' page body.
        If VERSET_COMPLET_CBS <> "" Then
            ENTREE = "x"
            Try

                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, "*", "")
                ' Unlike Ajouter_HJO, each "]" closes the bold as well, and periods get no colour
                ' reset.
                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, "]", "]</b><font color = 'black'>")
                If InStr(VERSET_COMPLET_CBS, "@") Then
                    ' Same truncation as in Ajouter_HJO: it keeps the text before the first "@"
                    ' minus the two characters before it. A position of 1 or 2 makes the length
                    ' negative, and the empty Catch leaves the text partly processed.
                    VERSET_COMPLET_CBS = Mid(VERSET_COMPLET_CBS, 1, InStr(VERSET_COMPLET_CBS, "@") - 3)
                End If

                ' Line breaks become "<br>" only after the headings are joined, so the headings'
                ' own "<br>" tags come in addition to these.
                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, vbCrLf, vbCrLf & "<br>")
                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, "(", "(<font color = 'blue'>")
                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, ")", "<font color = 'black'>)")
                VERSET_COMPLET_CBS = Trim(VERSET_COMPLET_CBS)
                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, "_", " ")
            Catch ex As Exception
            End Try

        Else
            ENTREE = ""
        End If


CI_DESSOUS:
        Dim Titre As String = ""
        Try
            EmplacementDuFichier(726, Titre)
            ' The anchor here is named 'CSC', which is the name a menu link must target.
            Dim CONTENU2 As String = "<a name = 'CSC'><a href = '#menu'><img alt = 'The Cambridge Bible for Schools and Colleges (54 vols) ' src='" & Titre & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  The Cambridge Bible for Schools and Colleges (54 vols) </font><font face = 'Gentium' size = '3'></b> "

            If ENTREE = "" Then
                VERSET_COMPLET_CBS = "<br>Aucune entrée."
            End If

            ' When no block matched, the body is just the empty-result message under the banner.
            VERSET_COMPLET_CBS = CONTENU2 & "<br><font face= 'Gentium' size = '3'>" & VERSET_COMPLET_CBS & "</b><font color = 'black'>"

            Dim emplacementDuFichier_Sortie As String = ""
            Try
                Scripturize(VERSET_COMPLET_CBS)

            Catch ex As Exception
            End Try

            EmplacementDuFichier(725, emplacementDuFichier_Sortie)
            ' The page goes to the path filled for 725. A failure while saving or building the
            ' banner is logged with this method's name.
            EnregistreCeDocument(VERSET_COMPLET_CBS, emplacementDuFichier_Sortie)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_CBS : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same scan as Ajouter_CBS, with its own input, title and output numbers. Range
    ''' blocks are added to the verse text instead of the chapter text.
    ''' </summary>
    Private Sub Ajouter_ICCNT2(ByVal passage As String)
        'International Critical Commentary / New Testament
        Dim emplacementDuFichier_Entree As String = ""
        EmplacementDuFichier(722, emplacementDuFichier_Entree)
        Dim ligne_EN_COURS As String = "", abrev As String = ""
        Dim abrev_fr As String = Mid(passage, 1, 3)
        DecodeAbrev(abrev, abrev_fr)
        Dim SOUSMODULE_debut As String = ""
        LivresFRtoEN(abrev, abrev_fr)
        SOUSMODULE_debut = abrev_fr

        ' For "Gen 3:15" this yields "@Gen 3", and VERSETCOMPLET on the next line yields "@Gen
        ' 3:15".
        Dim monmot As String = "@" & abrev_fr & Mid(passage, 4, passage.Length)
        monmot = Mid(monmot, 1, InStr(monmot, ":") - 1)

        Dim ORIGINAL As String = "", VERSETCOMPLET As String = "@" & abrev_fr & Mid(passage, 4, passage.Length)
        Dim MONMOTfirst As String = VERSETCOMPLET
        passage = Mid(passage, InStr(passage, " ") + 1, passage.Length)
        passage = Mid(passage, 1, InStr(passage, ":") - 1)
        Dim mot2 As String = "@" & abrev_fr & " " & passage & ":"
        Dim IL_Y_A_AU_MOINS_UN_TEXTE As String = ""
        Dim VERSET_COMPLET_CBS As String = ""
        Dim ENTREE As String = ""
        Dim MODULEPROGRAMME As String = ""
        EmplacementDuFichier(24, MODULEPROGRAMME)
        Dim monfichier_sub_ALLBIBLE As New IO.StreamReader(MODULEPROGRAMME)
        Dim CONTENU_SUB_ALLBIBLE As String = monfichier_sub_ALLBIBLE.ReadToEnd()
        monfichier_sub_ALLBIBLE.Close()
        Dim monfichier_ICCNT As New IO.StreamReader(emplacementDuFichier_Entree)
        Dim SPECIAL As Boolean = False
        Dim MODULE_FIN As String = ""
        'trouver la ligne avec le mot cherché

        Try
            ' The outer loop ends only at end of stream. Every inner loop returns to
            ' VerifierEntete or uses Continue While.
            While monfichier_ICCNT.Peek <> -1

                ligne_EN_COURS = monfichier_ICCNT.ReadLine
VerifierEntete:
                ligne_EN_COURS = Trim(ligne_EN_COURS)

                ' Tested before the verse header, so a chapter header line is never treated as a
                ' range.
                If ligne_EN_COURS = monmot Then

SOUSMODULE_FIN:


                    '----------------------------------------------------------------------
                    'monmot a été trouvé dans ce fichier. 
                    'On lit chaque ligne du fichier...
PROCHAINLIGNE:
                    ligne_EN_COURS = monfichier_ICCNT.ReadLine

                    ' As in Ajouter_CBS, the header that ends a block goes back to the header tests
                    ' of the outer loop.
                    If ligne_EN_COURS Is Nothing Then Continue While
                    If InStr(ligne_EN_COURS, "@") Then GoTo VerifierEntete
                    ligne_EN_COURS = Trim(ligne_EN_COURS)
                    If ligne_EN_COURS = "" Then GoTo PROCHAINLIGNE
                    If ligne_EN_COURS = "" Then GoTo PROCHAINLIGNE

                    IL_Y_A_AU_MOINS_UN_TEXTE &= vbCrLf & ligne_EN_COURS
                    GoTo PROCHAINLIGNE


                ElseIf ligne_EN_COURS = VERSETCOMPLET Then
PROCHAINLIGNE_2EME_PASSE:
                    ' Verse-block lines go into VERSET_COMPLET_CBS, the same variable the range
                    ' loop below appends to.
                    ligne_EN_COURS = monfichier_ICCNT.ReadLine
                    'monmot a été trouvé dans ce fichier. 
                    'On lit chaque ligne du fichier... tt le fichier... 
                    'jusqu'à la prochaine lettre @
                    If ligne_EN_COURS Is Nothing Then Continue While
                    If InStr(ligne_EN_COURS, "@") Then GoTo VerifierEntete
                    ligne_EN_COURS = Trim(ligne_EN_COURS)
                    If ligne_EN_COURS = "" Then GoTo PROCHAINLIGNE_2EME_PASSE
                    If InStr(ligne_EN_COURS, "]") Then
                        ligne_EN_COURS = "<b><font color = 'green'>" & ligne_EN_COURS
                    End If
                    VERSET_COMPLET_CBS &= vbCrLf & ligne_EN_COURS & "</b><font color = 'black'>"
                    GoTo PROCHAINLIGNE_2EME_PASSE

                ElseIf InStr(ligne_EN_COURS, mot2) <> 0 And InStr(ligne_EN_COURS, "-") <> 0 Then
                    ' Same range handling as Ajouter_CBS. The stripped header and the verse are
                    ' brought to the same abbreviation before the check.
                    ligne_EN_COURS = Replace(ligne_EN_COURS, "@", "") 'Définir "range" ... ex: Gen 38:1-15

                    MODULE_FIN = Replace(VERSETCOMPLET, "@", "")
                    abrev_fr = ""
                    DecodeAbrev(abrev, abrev_fr)
                    ligne_EN_COURS = Replace(ligne_EN_COURS, SOUSMODULE_debut, abrev_fr)
                    MODULE_FIN = Replace(MODULE_FIN, SOUSMODULE_debut, abrev_fr)


                    'ICI; BOUCLE SPÉCIALE
                    frmMain.VerifSiMonVersetEstDansCeRange(ligne_EN_COURS, MODULE_FIN, CONTENU_SUB_ALLBIBLE, SPECIAL)
                    ' Here a range that includes the verse adds its lines to the verse text. The
                    ' verse heading is then shown even if only a range matched.
                    If SPECIAL = True Then
SPECIAL_LOOP:
                        ligne_EN_COURS = monfichier_ICCNT.ReadLine
                        If ligne_EN_COURS Is Nothing Then Continue While
                        If InStr(ligne_EN_COURS, "@") Then GoTo VerifierEntete
                        ligne_EN_COURS = Trim(ligne_EN_COURS)
                        If ligne_EN_COURS <> "" Then

                            If InStr(ligne_EN_COURS, "]") Then
                                ligne_EN_COURS = "<b><font color = 'green'>" & ligne_EN_COURS
                            End If
                            ' Each range line ends with a bold close and black reset, so a green
                            ' "]" line does not colour the next one.
                            VERSET_COMPLET_CBS &= vbCrLf & ligne_EN_COURS & "</b><font color = 'black'>"
                        End If
                        GoTo SPECIAL_LOOP
                    End If

                End If

            End While
        Catch ex As Exception
            ' Errors are logged and the page is still built from the lines read so far.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

FIN:
        monfichier_ICCNT.Close()


        'ici traitement de l'information.
        If IL_Y_A_AU_MOINS_UN_TEXTE <> "" Then

            monmot = Mid(monmot, 2, monmot.Length)
            ' Chapter notes get their own heading and are appended after the verse and range text,
            ' or stand alone when that text is empty.
            IL_Y_A_AU_MOINS_UN_TEXTE = "<b><br><font color = 'green'>&#8212;&#8212;" & monmot & "</b><br><font color = 'black'>" & IL_Y_A_AU_MOINS_UN_TEXTE

        End If


        ' When verse or range text exists, it gets the verse heading and the chapter notes follow
        ' after a "<br>".
        If VERSET_COMPLET_CBS <> "" Then
            VERSETCOMPLET = "<b><font color = 'green'>&#8212;&#8212;" & Mid(MONMOTfirst, 2, VERSETCOMPLET.Length) & "<font color = 'black'></b>"
            VERSET_COMPLET_CBS = VERSETCOMPLET & VERSET_COMPLET_CBS
            If IL_Y_A_AU_MOINS_UN_TEXTE <> "" Then
                VERSET_COMPLET_CBS &= "<br>" & IL_Y_A_AU_MOINS_UN_TEXTE
            End If
        Else
            ' With no verse or range text, the chapter notes alone, with their own heading, become
            ' the body.
            VERSET_COMPLET_CBS = IL_Y_A_AU_MOINS_UN_TEXTE
        End If

        If VERSET_COMPLET_CBS <> "" Then
            ENTREE = "x"
            Try

                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, "*", "")
                ' Each "]" closes bold and resets to black, as in Ajouter_CBS.
                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, "]", "]</b><font color = 'black'>")
                If InStr(VERSET_COMPLET_CBS, "@") Then
                    ' The same "@" truncation applies. A position below 3 gives a negative length,
                    ' which the empty Catch swallows.
                    VERSET_COMPLET_CBS = Mid(VERSET_COMPLET_CBS, 1, InStr(VERSET_COMPLET_CBS, "@") - 3)
                End If

                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, vbCrLf, vbCrLf & "<br>")
                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, "(", "(<font color = 'blue'>")
                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, ")", "<font color = 'black'>)")
                ' Trim removes only spaces here, so the leading line break from the first
                ' collected line stays.
                VERSET_COMPLET_CBS = Trim(VERSET_COMPLET_CBS)
                VERSET_COMPLET_CBS = Replace(VERSET_COMPLET_CBS, "_", " ")
            Catch ex As Exception
            End Try

        Else
            ENTREE = ""
        End If


CI_DESSOUS:
        Dim Titre As String = ""
        Try
            ' 348 fills the title-image path. The anchor in the banner is named 'ICCNT'.
            EmplacementDuFichier(348, Titre)
            Dim CONTENU2 As String = "<a name = 'ICCNT'><a href = '#menu'><img alt = 'International Critical Commentary / New Testament' src='" & Titre & "' width='38' height='57' border = '0' /></a>" & "<b><font size = '4'>  International Critical Commentary / New Testament</font><font face = 'Gentium' size = '3'></b> "

            If ENTREE = "" Then
                VERSET_COMPLET_CBS = "<br>Aucune entrée."
            End If

            ' The banner, the body and a final bold close and black reset make up the saved page.
            VERSET_COMPLET_CBS = CONTENU2 & "<br><font face= 'Gentium' size = '3'>" & VERSET_COMPLET_CBS & "</b><font color = 'black'>"

            Dim emplacementDuFichier_Sortie As String = ""
            Try
                ' A Scripturize failure is ignored and the page is still written.
                Scripturize(VERSET_COMPLET_CBS)

            Catch ex As Exception
            End Try

            EmplacementDuFichier(347, emplacementDuFichier_Sortie)
            ' The page is written to the path filled for 347. A failure anywhere in this block is
            ' logged under this method's name.
            EnregistreCeDocument(VERSET_COMPLET_CBS, emplacementDuFichier_Sortie)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_ICCNT2 : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub
End Class
