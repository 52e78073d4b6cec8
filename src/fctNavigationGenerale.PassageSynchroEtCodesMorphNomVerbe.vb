' Reads the current Bible passage from the title of the main form's active MDI child window, or
' from the main form's navigation fields. It also checks whether reference windows are open, maps
' a chapter and verse through a tab-separated synchronisation file, and turns compact morphology
' codes into French labels. Most routines share state only through frmMain's controls and hand
' back results through ByRef parameters. Synchroniser_LXX_LSG picks its file from the version in
' the main form, or from the vv argument, and locates it through EmplacementDuFichier.
' LireCodeMorph_BW dispatches on the code's first letter to per-part-of-speech decoders that
' overwrite the code with a label.
Partial Module fctNavigationGenerale

    ''' <summary>
    ''' Parses the active window title, e.g. "LSG - Gn 1:3" gives version "LSG", book "Gn", chapter
    ''' "1" and verse "3". Result, search and sequence windows, or no active window, take the
    ''' values from the main form instead.
    ''' </summary>
    Public Sub DeterminerPassage_FeuilleActive(ByRef livre As String, ByRef chapitre As String, ByRef verset As String, ByRef vversion As String)
        'Déterminer avec quel livre on est
        Dim test_repere As String
        Dim prudence As Boolean
        Dim quelle_feuille_active As System.Windows.Forms.Form

        prudence = False
        test_repere = frmMain.cboLivres.Text

        'Si on est sur la fenêtre bibliothèque)
        frmMain.ATouNT2(test_repere, "", prudence)
        ' prudence is filled by frmMain.ATouNT2 through its ByRef argument, and the audio and TSK
        ' buttons are enabled only when it comes back True for the book shown in the main form's
        ' combo box.
        If prudence = False Then
            frmMain.btnAudio.Enabled = False
            frmMain.btnTSK.Enabled = False
        Else
            frmMain.btnAudio.Enabled = True
            frmMain.btnTSK.Enabled = True
        End If

        'On est dans une nouvelle fenêtre (13/06/15 InStr(cbo_livre...)
        quelle_feuille_active = frmMain.ActiveMdiChild

        ' livre is overwritten only when an active child with a title exists; otherwise it keeps
        ' the caller's value until the test below replaces it from the main form.
        If IsNothing(quelle_feuille_active) = False AndAlso IsNothing(quelle_feuille_active.Text) = False Then
            livre = quelle_feuille_active.Text
        End If

        'On extrait l'abréviation du livre
        If IsNothing(quelle_feuille_active) Or InStr(livre, "résultats", CompareMethod.Binary) Or InStr(livre, "Recherche", CompareMethod.Binary) Or InStr(livre, "Séquence", CompareMethod.Binary) Then
            ' The main form's fields become the source whenever there is no active child or its
            ' title contains one of these words, and those word checks are case-sensitive.
            livre = frmMain.cboLivres.Text
            chapitre = frmMain.txtChapitre.Text
            verset = frmMain.txtVerset.Text
            vversion = frmMain.txtVersion.Text
        Else

            'Ajouté le 2015 02 17
            If InStr(livre, "~", CompareMethod.Binary) Then
                ' Anything from the first "~" on is dropped, so a title such as "LSG - Gn 1:3 ~
                ' extra" is parsed as "LSG - Gn 1:3".
                livre = Trim(Mid(livre, 1, InStr(livre, "~", CompareMethod.Binary) - 1)) '2015 02 26
            End If

            'Déterminer la version
            vversion = Mid(livre, 1, InStr(livre, " ", CompareMethod.Binary) - 1)

            ' The version taken just above is the text before the first space. The book is what
            ' lies between the "-" and the last space: reversing "Gn 1:3" gives "3:1 nG", which is
            ' cut after its first space to "nG" and reversed back to "Gn". This is how multi-word
            ' names such as "1 S" survive.
            livre = Mid(livre, InStr(livre, "-", CompareMethod.Binary) + 1, livre.Length)
            livre = Trim(livre)
            livre = StrReverse(livre)
            'Enlever la version
            livre = Mid(livre, InStr(livre, " ", CompareMethod.Binary) + 1, livre.Length)
            livre = StrReverse(livre)
            livre = Trim(livre)

            Dim endroit As String
            endroit = ""
            ' The title is parsed a second time because livre now holds only the book. Removing
            ' the book from the text after the "-" leaves just "1:3".
            endroit = quelle_feuille_active.Text

            If InStr(endroit, "~", CompareMethod.Binary) Then
                endroit = Trim(Mid(endroit, 1, InStr(endroit, "~", CompareMethod.Binary) - 1)) '2015 02 26
            End If
            'Enlever la version
            endroit = Mid(endroit, InStr(endroit, "-", CompareMethod.Binary) + 1, endroit.Length)
            endroit = Trim(endroit)
            'Enlever l'abréviation du livre 
            endroit = Replace(endroit, livre, "", 1, -1, CompareMethod.Binary)
            endroit = Trim(endroit)

            ' Without a ":" InStr gives 0, and Math.Max keeps the length at 0, so chapitre becomes
            ' "" and verset takes the whole remainder.
            chapitre = Mid(endroit, 1, Math.Max(InStr(endroit, ":", CompareMethod.Binary) - 1, 0))
            verset = Mid(endroit, InStr(endroit, ":", CompareMethod.Binary) + 1, endroit.Length)

        End If
    End Sub

    Public Sub Determiner_Si_References_EN_EnCours(ByRef reference_en_cours As Boolean)

        ' The flag is only ever set to True, so the caller must pass it in as False. Any MDI child
        ' whose title contains the text, compared case-sensitively, counts.
        For Each enfant As Form In frmMain.MdiChildren
            If InStr(enfant.Text, "Références Anglaises", CompareMethod.Binary) Then
                reference_en_cours = True
                Exit For
            End If
        Next

    End Sub

    Public Sub Determiner_Si_References_FR_EnCours(ByRef reference_en_cours As Boolean)

        ' Same scan as the English check, with the same rule that a False input stays False when
        ' no title matches.
        For Each enfant As Form In frmMain.MdiChildren
            If InStr(enfant.Text, "Références Françaises", CompareMethod.Binary) Then
                reference_en_cours = True
                Exit For
            End If
        Next

    End Sub

    Public Sub Synchroniser_LXX_LSG(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef chapitresynchronise As String, ByRef versetsynchronise As String, Optional ByVal vv As String = "")

        Dim versportee_finale As String
        versportee_finale = ""
        ' DecodeLivresUnbound fills versportee_finale from the book name, and that value becomes
        ' the start of the lookup key.
        DecodeLivresUnbound(livre, versportee_finale)

        ' The trailing tab ends the key, so chapter 1 verse 1 cannot match a line that begins with
        ' chapter 1 verse 10 or 11.
        versportee_finale = versportee_finale & vbTab & chapitre & vbTab & verset & vbTab

        Dim emplacementfichier As String
        emplacementfichier = ""

        Dim chapitre_verset_num As String
        chapitre_verset_num = ""

        Dim version As String
        version = frmMain.txtVersion.Text

        ' The file number comes from the main form's version. A recognised vv overrides it, and
        ' "56" is used when neither matches, so the number is never left empty.
        Select Case version
            'GREC -------
            Case "LXX", "TOV", "LXM"
                chapitre_verset_num = "54"

            Case "BHS", "ALE"
                chapitre_verset_num = "55"

                'UBS -----------------
            Case "VUL", "NOV", "CLEM"
                chapitre_verset_num = "56"
        End Select

        'Cas repere différent de vv
        If vv <> "" Then
            ' vv is checked second so that it wins, but an unrecognised vv keeps the choice made
            ' from the main form.
            Select Case vv

                'GREC -------
                Case "LXX", "TOV", "LXM"
                    chapitre_verset_num = "54"

                Case "BHS", "ALE"
                    chapitre_verset_num = "55"

                    'UBS -----------------
                Case "VUL", "NOV", "CLEM"
                    chapitre_verset_num = "56"
            End Select
        End If

        'UBS SI AUCUN REPERE DE SYNCHRONISATION N'EST DÉFINI
        If chapitre_verset_num = "" Then
            chapitre_verset_num = "56"
        End If

        EmplacementDuFichier(chapitre_verset_num, emplacementfichier)

        ' The reader is opened outside the Try, so a file that cannot be opened raises to the
        ' caller. Errors while reading are only logged and leave trouve False, which returns the
        ' input reference unchanged.
        Dim Coded_StreamIn As New System.IO.StreamReader(emplacementfichier)

        Dim ligne As String
        ligne = ""
        Dim trouve As Boolean
        trouve = False

        Try
            While Coded_StreamIn.Peek <> -1

                ligne = Coded_StreamIn.ReadLine

                ' Comparing only the first key-length characters makes this a starts-with test, so
                ' the key must open the line.
                If InStr(Mid(ligne, 1, versportee_finale.Length), versportee_finale, CompareMethod.Binary) Then

                    trouve = True
                    Exit While
                End If
            End While

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

        Coded_StreamIn.Close()

        If trouve = True Then

            Try
                ' After the key is removed, the next four characters are skipped and the rest
                ' holds chapter, tab, verse. For example, "xxxx12" & tab & "5/6" gives chapter
                ' "12" and verse "5/6".
                ligne = Replace(ligne, versportee_finale, "", 1, -1, CompareMethod.Binary)
                ligne = Mid(ligne, 5, ligne.Length)

                ligne = ligne

                ' Taking up to and including the first tab, then stripping tabs, yields the
                ' chapter. With no tab, InStr is 0, so the chapter becomes "" and the verse takes
                ' the whole rest.
                chapitresynchronise = Mid(ligne, 1, InStr(ligne, Chr(9), CompareMethod.Binary))
                chapitresynchronise = Replace(chapitresynchronise, Chr(9), "", 1, -1, CompareMethod.Binary) 'Enlève les tabulations

                versetsynchronise = Mid(ligne, InStr(ligne, Chr(9), CompareMethod.Binary) + 1, ligne.Length)

                versetsynchronise = versetsynchronise

            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            End Try
        Else
            ' With no matching line the reference passes through as given.
            chapitresynchronise = chapitre
            versetsynchronise = verset
        End If

        'Enlève le verset final
        If InStr(versetsynchronise, "/", CompareMethod.Binary) Then
            ' Only the first verse of a range is kept, so "5/6" becomes "5", and the next step
            ' drops anything after a space. Both steps also apply to the pass-through case.
            versetsynchronise = Mid(versetsynchronise, 1, InStr(versetsynchronise, "/", CompareMethod.Binary) - 1)
        End If

        If InStr(versetsynchronise, " ", CompareMethod.Binary) Then
            versetsynchronise = Mid(versetsynchronise, 1, InStr(versetsynchronise, " ", CompareMethod.Binary) - 1)
        End If

    End Sub

    Public Sub LireCodeMorph_BW(ByRef code As String, ByVal code_decode As String)
        'Lire les codes morphologique du lexique Bible Works
        On Error Resume Next

        ' On Error Resume Next also absorbs errors raised inside the decoders below. A decoder
        ' that fails before its final assignment therefore leaves code as it stands after this
        ' replacement.
        code = Replace(code, "j;", "s;", 1, -1, CompareMethod.Binary) 'Autre version

        If code = "" Then
            Exit Sub
        End If

        'Lire première lettre - Noms
        If Mid(code, 1, 1) = "n" Then
            ' Each decoder overwrites code with a readable label through its ByRef parameter. The
            ' letter test is case-sensitive, and a first letter with no decoder returns the code
            ' unchanged.
            LireCodeMorphNom(code)

            'Lire première lettre - Verbes
        ElseIf Mid(code, 1, 1) = "v" Then
            LireCodeMorphVerbe(code)

            'Lire première lettre - Adjectifs
        ElseIf Mid(code, 1, 1) = "a" Then
            LireCodeMorphAdjectif(code)

            'Lire première lettre - Pronoms
        ElseIf Mid(code, 1, 1) = "r" Then
            LireCodeMorphPronom(code)

            'Lire première lettre - Conjonction
        ElseIf Mid(code, 1, 1) = "c" Then
            LireCodeMorphConjonction(code)

            'Lire première lettre - Indéclinable
        ElseIf Mid(code, 1, 1) = "t" Then
            LireCodeMorphIndeclinable(code)

            'Lire première lettre - Particule
        ElseIf Mid(code, 1, 1) = "x" Then
            LireCodeMorphParticule(code)

            'Lire première lettre - Interjection
        ElseIf Mid(code, 1, 1) = "i" Then
            LireCodeMorphInterjection(code)

            'Lire première lettre - Préposition
        ElseIf Mid(code, 1, 1) = "p" Then
            LireCodeMorphPreposition(code)

            'Lire première lettre - Adverbe
        ElseIf Mid(code, 1, 1) = "b" Then
            LireCodeMorphAdverbe(code)

            'Lire première lettre - Article
        ElseIf Mid(code, 1, 1) = "d" Then
            LireCodeMorphArticle(code)

        End If

    End Sub

    Public Sub LireCodeMorphNom(ByRef code As String)

        'Lire les codes morphologique du lexique Bible Works

        Dim t0 As String
        Dim t1 As String
        Dim t2 As String
        Dim t3 As String
        Dim t4 As String

        t0 = ""
        t1 = ""
        t2 = ""
        t3 = ""
        t4 = ""

        t0 = "nom (n)"
        ' Position 4 (number) goes to t4 and position 5 (common or proper) goes to t3, and the
        ' label joins them in that code order.
        t1 = Mid(code, 2, 1)
        t2 = Mid(code, 3, 1)
        t4 = Mid(code, 4, 1)
        t3 = Mid(code, 5, 1)

        If t1 = "n" Then
            t1 = "nominatif (n)"
        End If

        If t1 = "g" Then
            t1 = "génitif (g)"
        End If

        If t1 = "a" Then
            t1 = "accusatif (a)"
        End If

        If t1 = "d" Then
            t1 = "datif (d)"
        End If

        If t1 = "v" Then
            t1 = "vocatif (v)"
        End If

        If t2 = "f" Then
            t2 = "féminin (f)"
        End If

        If t2 = "m" Then
            t2 = "masculin (m)"
        End If

        If t2 = "n" Then
            t2 = "neutre (n)"
        End If

        If t4 = "s" Then
            t4 = "singulier (s)"
        End If

        If t4 = "p" Then
            t4 = "pluriel (p)"
        End If

        If t3 = "c" Then
            t3 = "(nom commun) (c)"
        End If

        If t3 = "p" Then
            t3 = "(nom propre) (p)"
        End If

        ' Each label ends in a three-character "(x)" tag, so cutting three characters keeps the
        ' word plus a trailing space as separator: "ngmsc" gives "nom génitif masculin singulier
        ' (nom commun) ". A letter with no label leaves a one- or zero-character value, Mid then
        ' receives a negative length and raises, and code stays raw under the caller's handler.
        code = Mid(t0, 1, Len(t0) - 3) & Mid(t1, 1, Len(t1) - 3) & Mid(t2, 1, Len(t2) - 3) & Mid(t4, 1, Len(t4) - 3) & Mid(t3, 1, Len(t3) - 3)
    End Sub

    Public Sub LireCodeMorphVerbe(ByRef code As String)

        'Lire les codes morphologique du lexique Bible Works

        Dim t0 As String
        Dim t1 As String
        Dim t2 As String
        Dim t3 As String
        Dim t4 As String
        Dim t5 As String
        Dim t6 As String
        Dim t7 As String

        t0 = "verbe (v)"
        t1 = ""
        t2 = ""
        t3 = ""
        t4 = ""
        t5 = ""
        t6 = ""
        t7 = ""

        ' A six-character code has person at position 5 and number at position 6. Any other length
        ' reads case, gender and number from positions 5 to 7, which are empty for a
        ' four-character code.
        If Len(code) = 6 Then
            t1 = Mid(code, 2, 1)
            t2 = Mid(code, 3, 1)
            t3 = Mid(code, 4, 1)
            t4 = Mid(code, 5, 1)
            t7 = Mid(code, 6, 1)
        Else
            t1 = Mid(code, 2, 1)
            t2 = Mid(code, 3, 1)
            t3 = Mid(code, 4, 1)
            t5 = Mid(code, 5, 1)
            t6 = Mid(code, 6, 1)
            t7 = Mid(code, 7, 1) 'corrigé le 2009-02-22
        End If

        If t1 = "i" Then
            t1 = "indicatif (i)"
        End If

        If t1 = "s" Then
            t1 = "subjonctif (s)"
        End If

        If t1 = "o" Then
            t1 = "optatif (o)"
        End If

        If t1 = "d" Then
            t1 = "impératif (d)"
        End If

        If t1 = "n" Then
            t1 = "infinitif (n)"
        End If

        If t1 = "p" Then
            t1 = "participe (p)"
        End If

        If t2 = "p" Then
            t2 = "présent (p)"
        End If

        If t2 = "i" Then
            t2 = "imparfait (i)"
        End If

        If t2 = "f" Then
            t2 = "futur (f)"
        End If

        If t2 = "a" Then
            t2 = "aoriste (a)"
        End If

        If t2 = "x" Then
            t2 = "parfait (x)"
        End If

        If t2 = "y" Then
            t2 = "plusqueparfait (y)"
        End If

        If t2 = "z" Then
            t2 = "futur du parfait (z)"
        End If

        If t3 = "a" Then
            t3 = "actif (a)"
        End If

        If t3 = "m" Then
            t3 = "moyen (m)"
        End If

        If t3 = "p" Then
            t3 = "passif (p)"
        End If

        If t3 = "e" Then
            t3 = "moyen ou passif (e)"
        End If

        If t5 = "n" Then
            t5 = "nominatif (n)"
        End If

        If t5 = "g" Then
            t5 = "génitif (g)"
        End If

        If t5 = "a" Then
            t5 = "accusatif (a)"
        End If

        If t5 = "d" Then
            t5 = "datif (d)"
        End If

        If t5 = "v" Then
            t5 = "vocatif (v)"
        End If

        If t6 = "m" Then
            t6 = "masculin (m)"
        End If

        If t6 = "f" Then
            t6 = "féminin (f)"
        End If

        If t6 = "n" Then
            t6 = "neutre (n)"
        End If

        If t4 = "1" Then
            t4 = "1ère personne (1)"
        End If

        If t4 = "2" Then
            t4 = "2ème personne (2)"
        End If

        If t4 = "3" Then
            t4 = "3ème personne (3)"
        End If

        If t7 = "s" Then
            t7 = "singulier (s)"
        End If

        If t7 = "p" Then
            t7 = "pluriel (p)"
        End If

        ' Six characters give mood, tense, voice, person and number, so "vipa3s" becomes "verbe
        ' indicatif présent actif 3ème personne singulier ". Seven characters give mood, tense,
        ' voice, case, gender and number, as with "vppanms". An unlabelled letter raises here just
        ' as in LireCodeMorphNom.
        If Len(code) = 6 Then
            code = Mid(t0, 1, Len(t0) - 3) & Mid(t1, 1, Len(t1) - 3) & Mid(t2, 1, Len(t2) - 3) & Mid(t3, 1, Len(t3) - 3) & Mid(t4, 1, Len(t4) - 3) & Mid(t7, 1, Len(t7) - 3)
        ElseIf Len(code) = 7 Then
            code = Mid(t0, 1, Len(t0) - 3) & Mid(t1, 1, Len(t1) - 3) & Mid(t2, 1, Len(t2) - 3) & Mid(t3, 1, Len(t3) - 3) & Mid(t5, 1, Len(t5) - 3) & Mid(t6, 1, Len(t6) - 3) & Mid(t7, 1, Len(t7) - 3)
        End If

        ' Len(code) is read again after a possible rewrite, but any decoded label is longer than
        ' four characters. Only a raw four-character code reaches this branch, so "vipa" becomes
        ' "verbe indicatif présent actif ", and any other length stays raw.
        If Len(code) = 4 Then
            code = Mid(t0, 1, Len(t0) - 3) & Mid(t1, 1, Len(t1) - 3) & Mid(t2, 1, Len(t2) - 3) & Mid(t3, 1, Len(t3) - 3)
        End If

    End Sub

End Module
