' Builds two HTML reference pages for a searched word and saves each one to a file. Ajouter_SOT
' scans a text lexicon for headings marked with "@" that contain the word, and gathers each such
' heading with the lines under it. FauneFlore_ParMot scans a numbered fauna-and-flora text, turns
' each matching line into an image plus Strong's-number links taken from the lines that follow it,
' and reads one line ahead to do this. Both methods get their source, image and output paths from
' EmplacementDuFichier by numeric id, add a header that links to '#menu', and write the result
' with EnregistreCeDocument.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    Public Sub Ajouter_SOT(ByVal mot As String)
        '##### Ajouter une dimension supplémentaire a la recherche dans le SOT...
        Dim emplacement As String = ""   'Emplacement de la BD
        fctNavigationGenerale.EmplacementDuFichier(336, emplacement)   'locate the db, and get its location
        Dim srTIMM As New StreamReader(emplacement)
        Dim scriptureSOT As String = ""
        Dim Ligne_Lexique As String = ""
        ' Heading key is "@" plus the word with a capital first letter, so "LOVE" gives "@Love".
        ' The test below lowercases both sides and matches substrings, so "@Lovely" also matches.
        ' An empty word gives "@", which matches every heading.
        Dim Je_Cherche_ce_mot_SOT As String = "@" + Mid$(mot, 1, 1).ToUpper + Mid$(mot, 2, mot.Length).ToLower
        Dim SOT_Trouve As String = ""       'si trouver un element dans SOT
        Dim Scripture_Apres As String = ""      'Conserve la ligne du GreenLex
        Dim Def_scripture As String = ""    'Definition de Strong DICTIONARY2
        Dim Mot_SOT As String = ""  'Le mot du SOT
        Dim SOT_a_ecrire As String = ""

        Try
            Do Until srTIMM.Peek = -1

                Ligne_Lexique = srTIMM.ReadLine()
                If InStr(Ligne_Lexique.ToLower, Je_Cherche_ce_mot_SOT.ToLower) Then  'C Bon
Entree_SOT:
                    ' Drops the first character, which is the marker when the line starts with it,
                    ' and uppercases the rest to use as the bold title.
                    Mot_SOT = Mid$(Ligne_Lexique, 2, Ligne_Lexique.Length).ToUpper

                    'AJOUTER GRECLEX A LA FIN
Ajouter_Scripture_SOT:
                    ' Reads the body lines of the entry; ReadLine returns Nothing at end of file,
                    ' and that case is tested first below.
                    Ligne_Lexique = srTIMM.ReadLine

                    ' A line holding "@" begins the next entry, so the body stops there and that
                    ' line has already been consumed.
                    If Ligne_Lexique Is Nothing OrElse InStr(Ligne_Lexique, "@") Then 'on est rendu au prochain mot dans l'index
                        GoTo Afficher_Greclex
                    Else
                        Scripture_Apres = Scripture_Apres + ControlChars.NewLine + Ligne_Lexique
                    End If

                    'GO TO Le prochain mot
                    GoTo Ajouter_Scripture_SOT

Afficher_Greclex:
                    SOT_a_ecrire = SOT_a_ecrire + ControlChars.NewLine + "<b>" + Mot_SOT + "</b><br>" + Scripture_Apres

                    ' Cleared so the next matching entry does not repeat this body.
                    Scripture_Apres = ""

                    ' The heading that ended the body was already read, so a matching one is
                    ' handled here by jumping back; otherwise the outer loop goes on from the next
                    ' line.
                    If Ligne_Lexique IsNot Nothing AndAlso InStr(Ligne_Lexique.ToLower, Je_Cherche_ce_mot_SOT.ToLower) > 0 Then GoTo Entree_SOT

                End If
            Loop
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log(ex.Message + ControlChars.NewLine + ex.Message + ControlChars.NewLine + ex.StackTrace)
        End Try

        srTIMM.Close()

        'Edition
        If SOT_a_ecrire <> "" Then 'Arrow de l'element trouvé
            SOT_Trouve = "x"

            'On annule les caracteres de formatage au complet ...******
            SOT_a_ecrire = Replace(SOT_a_ecrire, ControlChars.NewLine, ControlChars.NewLine + "<br>")
            SOT_a_ecrire = Replace(SOT_a_ecrire, "(", "(<font color = 'blue'>")
            SOT_a_ecrire = Replace(SOT_a_ecrire, ")", "<font color = 'black'>)")
            SOT_a_ecrire = Trim(SOT_a_ecrire)
            SOT_a_ecrire = Replace(SOT_a_ecrire, "_", " ")

        Else
            SOT_Trouve = ""
        End If


        Dim Chemin_Image As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(335, Chemin_Image)

            Dim Entete As String = "<a name = 'SOT'><a href = '#menu'><img alt = 'Girdlestone, Synonyms of the Old Testament' src='" + Chemin_Image + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Girdlestone, Synonyms of the Old Testament</font><font face = 'Gentium' size = '3'></b> "
            ' Fallback text when nothing matched; ChrW(233) is é.
            If SOT_Trouve = "" Then SOT_a_ecrire = "<br>Aucune entr" + ChrW(233) + "e."
            SOT_a_ecrire = Entete + "<br><font face= 'Gentium' size = '3'>" + SOT_a_ecrire

            Dim emplacement_includes As String = ""
            Try
                ' A failure in Scripturize is ignored so the page is still saved.
                Scripturize(SOT_a_ecrire)
            Catch ex As Exception

            End Try


            ' Output path comes from id 334 and is separate from the source and image ids.
            fctNavigationGenerale.EmplacementDuFichier(334, emplacement_includes)  'locate the db, and get its location
            fctNavigationGenerale.EnregistreCeDocument(SOT_a_ecrire, emplacement_includes)  'enregistrer ce document

        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log(ex.Message + ControlChars.NewLine + ex.StackTrace)
        End Try
    End Sub

    Private Sub FauneFlore_ParMot(ByVal mot As String)
        Dim emplacement_db_FF As String = ""   'Emplacement de la BD   (337)
        Dim emplacement_db_SOURCE As String = ""   'Emplacement de la BD   (131)

        Dim emplacement_includes As String = ""   'Emplacement de la Save

        fctNavigationGenerale.EmplacementDuFichier(337, emplacement_db_FF)   'locate the db, and get its location
        fctNavigationGenerale.EmplacementDuFichier(131, emplacement_db_SOURCE)   'locate the db, and get its location
        Dim sr_FF As New StreamReader(emplacement_db_FF)
        Dim ScriptureAvant As String = ""
        Dim ScriptureApres As String = ""           'Conserve la ligne du MHC
        Dim arrow_trouve As Boolean = False     'Si a trouver une arrow dans la synthese MHC?
        Dim mot1 As String = mot.ToLower
        Dim Def_scripture As String = ""            'Definition de Strong DICTIONARY2
        Dim Recup_reference As String = ""          'Recupere la reference de TOBC
        Dim Ligne_synthese As String = ""           'Analyse des Lignes de la synthese MHC
        Dim separateur As String = " - "            'Separateur d'entree MHC
        Dim Entree As String = ""
        Dim TOBC_a_ecrire As String = ""
        Dim FAU_a_ecrire As String = ""
        Dim FLO_a_ecrire As String = ""
        Dim Mot_hebreu_Grec As String = ""    'Mot
        Dim Def_Hebreu_Grec As String = ""    'Definition
        Dim Def_Transliteration As String = "" 'Transliteration
        Dim emplacement_progiciel_avec_images As String = emplacement_db_SOURCE + "\Visuels\FF\"
        Dim Str_Trouve As Boolean = False
        Dim Strongs_Definition As String = ""
        Dim Num_strong As String = ""
        Dim Num_Strong_Trouve As String = ""
        Dim SBLGreek As String = ""
        Dim Taille_Schema_Strongs_Strongs As String = "4"
        Dim entree_trouvee As Boolean = False
        ' Holds a line read ahead by the inner loop but not used as a Strong's reference, so the
        ' outer loop handles it next instead of losing it.
        Dim Ligne_En_Attente As String = Nothing

        Try
            ' Keeps going while the file has data or a pending line remains.
            Do Until sr_FF.Peek = -1 AndAlso Ligne_En_Attente Is Nothing
                If Ligne_En_Attente Is Nothing Then ScriptureAvant = sr_FF.ReadLine Else ScriptureAvant = Ligne_En_Attente
                Ligne_En_Attente = Nothing
                ScriptureAvant.ToLower()

                ' A line starting with a digit and containing ". " is kept as the display heading,
                ' blue, with the part from "(" onward in black.
                If IsNumeric(Mid$(ScriptureAvant, 1, 1)) And InStr(ScriptureAvant, ". ") Then
                    Def_Transliteration = ScriptureAvant
                    Def_Transliteration = Replace(ScriptureAvant, "(", "<font color = 'black'>(")
                    Def_Transliteration = "<font color = 'blue'>" + Def_Transliteration
                End If

                ' Entry test: the text before the first dot is numeric and the character after it
                ' is not a space. For "12.5 x" the key becomes "125". With no dot the length is 0
                ' through Math.Max, which keeps Mid$ from getting a negative length, and the empty
                ' prefix is not numeric.
                If IsNumeric(Mid$(ScriptureAvant, 1, Math.Max(InStr(ScriptureAvant, ".") - 1, 0))) And Mid$(ScriptureAvant, InStr(ScriptureAvant, ".") + 1, 1) <> " " Then 'On a un entree MHC
                    Entree = "<br>" + ScriptureAvant + "<br>"
                    ' Takes the text before the first space, with dots removed. With no space the
                    ' whole line is used.
                    If InStr(ScriptureAvant, " ") > 0 Then Mot_hebreu_Grec = Mid$(ScriptureAvant, 1, InStr(ScriptureAvant, " ") - 1) Else Mot_hebreu_Grec = ScriptureAvant
                    Mot_hebreu_Grec = Replace(Mot_hebreu_Grec, ".", "")
                End If

                '   Determination du Mot dans la definition.
                If InStr(ScriptureAvant.ToLower, mot1.ToLower) Then                 'On a trouvé quelque chose!!!
                    arrow_trouve = True
                    ' Only a numeric key yields an image, named <key>.png under Visuels\FF of
                    ' location 131.
                    If IsNumeric(Mot_hebreu_Grec) Then
                        FLO_a_ecrire = FLO_a_ecrire + "<br><font face = 'Gentium' size = '3'><img src = '" + Trim(emplacement_progiciel_avec_images) + Mot_hebreu_Grec + ".png' width = '80' height = '80' /> " + Def_Transliteration + " &raquo; " + ScriptureAvant + "<br>"
                        Do
                            ' Each following line is stored as pending first; at end of file Trim
                            ' turns Nothing into "", which ends the inner loop.
                            ScriptureAvant = sr_FF.ReadLine
                            Ligne_En_Attente = ScriptureAvant
                            ScriptureAvant = Trim(ScriptureAvant)

                            If ScriptureAvant = "" Then Exit Do

                            ' The second character picks the language: "G" means Greek, anything
                            ' else Hebrew; the number starts at the third character.
                            Mot_hebreu_Grec = Mid$(ScriptureAvant, 2, 1)  'Type grec ou hebreu?
                            If Mot_hebreu_Grec = "G" Then
                                Mot_hebreu_Grec = "grec"
                            Else
                                Mot_hebreu_Grec = "hébreu"
                            End If

                            If Mot_hebreu_Grec = "grec" Then SBLGreek = "Gentium" Else SBLGreek = "SBL Hebrew"
                            If Mot_hebreu_Grec = "H" Then Taille_Schema_Strongs_Strongs = "4"

                            Num_strong = Mid$(ScriptureAvant, 3, ScriptureAvant.Length)
                            If IsNumeric(Num_strong) Then
                                ' Fills Def_Hebreu_Grec and Strongs_Definition for the link text
                                ' and its tooltip.
                                Call Definition_Strong_Simplifiee(Mot_hebreu_Grec, Num_strong, Def_Hebreu_Grec, Strongs_Definition, False)
                                ' A valid reference consumes the line, so it is not processed
                                ' again.
                                Ligne_En_Attente = Nothing

                                ' The anchor is "#*STR_" plus the letter and the number, so the
                                ' G25 reference links to "#*STR_G25".
                                FLO_a_ecrire = FLO_a_ecrire + ", <a href = '#*STR_" + Mid$(ScriptureAvant, 2, 1) + Num_strong + "' title = '" + Strongs_Definition + ControlChars.NewLine + "Cliquer pour une Etude de Mot'><font face = '" + SBLGreek + "' size = '" + Taille_Schema_Strongs_Strongs + "'>" + Def_Hebreu_Grec + "</a><font face = 'Gentium' size = '3'>"
                            Else
                                ' A non-numeric line ends the references and stays pending for the
                                ' outer loop.
                                Exit Do
                            End If
                        Loop
                    End If
                End If
            Loop
        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log(ex.Message + ControlChars.NewLine + ex.StackTrace)
        End Try

        sr_FF.Close()


        Dim Chemin_Image As String = ""

        Try
            fctNavigationGenerale.EmplacementDuFichier(338, Chemin_Image)

            Dim Entete As String = "<a name = 'FAU'><a href = '#menu'><img alt = 'Faune & Flore de la Bible' src='" + Chemin_Image + "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Faune & Flore de la Bible</font><font face = 'Gentium' size = '3'></b> "
            ' An empty result gets the same "no entry" text as the other page.
            If arrow_trouve = False OrElse FLO_a_ecrire = "" Then FLO_a_ecrire = "<br>Aucune entr" + ChrW(233) + "e."
            FLO_a_ecrire = Entete + FLO_a_ecrire

            ' Removes the comma that would follow a line break when a link chain starts a line.
            FLO_a_ecrire = Replace(FLO_a_ecrire, "<br>,", "<br>")
            ' Parenthesized text is shown bold in black.
            FLO_a_ecrire = Replace(FLO_a_ecrire, "(", "<font color = 'black'>(<b>")
            FLO_a_ecrire = FLO_a_ecrire + "<font color = 'black' size = '3'>"
            FLO_a_ecrire = Replace(FLO_a_ecrire, ")", "</b>)")


            ' Saved to the path for id 339.
            fctNavigationGenerale.EmplacementDuFichier(339, emplacement_includes)  'locate the db, and get its location
            fctNavigationGenerale.EnregistreCeDocument(FLO_a_ecrire, emplacement_includes)  'enregistrer ce document

        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log(ex.Message + ControlChars.NewLine + ex.StackTrace)
        End Try

    End Sub

End Class
