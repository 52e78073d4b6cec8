' Finds the words behind the current query in rtfRequete and colours them red through
' HighLightWords, with one routine for each way the query is written. The three ways are Greek
' forms expanded by the morphology helpers, plain %-quoted patterns, and Strong numbers looked up
' in a French lexicon. Each colouring routine ends the same way: it also colours every |-separated
' term on the clipboard, once as written and once with its first letter upper-cased. Option
' Compare Text makes the = and InStr tests below ignore case.
Option Compare Text

Imports System.IO

Partial Public Class frmDonnees
    Inherits System.Windows.Forms.Form

#Region "Méthodes privées"

    ''' <summary>
    ''' The query is cut at % signs, and each piece containing "@" gives the text before its "@" as
    ''' a word to colour.
    ''' </summary>
    Private Sub Colorisation_NTM()

        Dim requete() As String = rtfRequete.Text.Split("%")
        Dim mot As String = "" : Dim forme As String = ""
        Dim liste_formes As String = ""

        Dim mots_a_colorier() As String = Nothing
        Dim mots_a_colorier_simples As String = ""

        For Each mot In requete

            If InStr(mot, "@") <> 0 Then
                mot = Mid(mot, 1, InStr(mot, "@") - 1)
                mots_a_colorier_simples &= " " & mot
                forme = Replace(forme, "[", "")
                forme = Replace(forme, "]", "")
                If forme <> "" Then
                    fctNavigationGenerale.BetaVersUnicodeGrec(forme, forme)
                    liste_formes &= " " & forme
                    forme = ""
                End If
            End If

        Next

        ' After the loop, mot still holds the last %-piece; the words are rebuilt from the regular
        ' expression only if that piece carries "AND REGEXP".
        mot = Replace(mot, "'", "")

        If InStr(mot, "AND REGEXP") <> 0 Then

            mot = rtfRequete.Text

            ' Skips past "REGEXP" and then past the next space, so only the pattern text is left
            ' for the token stripping below.
            mot = Mid(mot, InStr(mot, "REGEXP") + 1)
            mot = Mid(mot, InStr(mot, " ") + 1)

            mot = Replace(mot, "\W+(?:\w+\W+)", " ")

            mot = Replace(mot, ",", " ")
            mot = Replace(mot, "{", " ")
            mot = Replace(mot, "}", " ")

            fctNavigationGenerale.SuppressionChiffres(mot)

            mot = Replace(mot, "AND REGEXP", "")
            mot = Replace(mot, "\b", " ")
            mot = Replace(mot, "\w", " ")
            mot = Replace(mot, "\W", " ")
            mot = Replace(mot, "+", " ")
            mot = Replace(mot, "?", " ")
            mot = Replace(mot, "(", " ")
            mot = Replace(mot, ")", " ")
            mot = Replace(mot, "\s", " ")
            mot = Replace(mot, "|", " ")

            ' Replace does not overlap matches, so each pass halves every run of spaces, for
            ' example 5 spaces go to 3, then 2, then 1; seven passes bring any run of up to 128
            ' spaces down to one.
            mot = Replace(mot, "  ", " ")
            mot = Replace(mot, "  ", " ")
            mot = Replace(mot, "  ", " ")
            mot = Replace(mot, "  ", " ")
            mot = Replace(mot, "  ", " ")
            mot = Replace(mot, "  ", " ")
            mot = Replace(mot, "  ", " ")

            mot = Replace(mot, "'", "")

            Dim mots() As String = mot.Split("@")

            Dim forme2 As String = "" : mot = ""

            ' From each "@"-separated segment only the text after its first space is kept, so "xyz
            ' logos" gives "logos"; a segment ending in "." is dropped.
            For Each forme2 In mots

                If InStr(forme2, " ") <> 0 Then
                    forme2 = Mid(forme2, InStr(forme2, " ") + 1)
                End If

                forme2 = Trim(forme2)

                If Strings.Right(forme2, 1) = "." Then
                    forme2 = ""
                End If

                If forme2 <> "" Then
                    mot &= " " & forme2
                End If

            Next

            mots_a_colorier_simples = Trim(mot)

        End If

        mots_a_colorier_simples = Trim(mots_a_colorier_simples)

        mots_a_colorier = (mots_a_colorier_simples).Split(" ")


        liste_formes = ""
        'OK pour amener les formes de chaque verset
        Dim sFormes As String = ""

        ' When the version text names both corpora, the later test wins and NA27 is used.
        If InStr(cboVersions.Text, "Septante") <> 0 Then
            sFormes = "LXX"
        End If

        If InStr(cboVersions.Text, "Nouveau") <> 0 Then
            sFormes = "NA27"
        End If

        ' The helper fills liste_formes with space-separated forms, and those are what get
        ' coloured; forms of three characters or fewer are skipped.
        fctAnalyseMorphologique.TrouverToutesLesFormes_TousCorpusGrecs(mots_a_colorier, liste_formes, sFormes)

        If liste_formes <> "" Then

            liste_formes = Trim(liste_formes)
            mots_a_colorier = liste_formes.Split(" ")


            For Each mot In mots_a_colorier

                If mot.Length > 3 Then
                    HighLightWords(mot, Color.Red)
                End If

            Next

        End If

        'Colorisation des éléments contenus différents
        Dim req As String = Clipboard.GetText()

        ' A term is coloured as written and capitalised, so "logos" also gives "Logos"; Mid past
        ' the end returns "", so a one-letter term is simply upper-cased.
        If req <> "" Then

            req = Trim(req)
            mots_a_colorier = req.Split("|")

            For Each mot In mots_a_colorier
                If mot <> "" Then
                    HighLightWords(mot, Color.Red)
                    HighLightWords(Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), Color.Red)
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Here the patterns lie between apostrophes: a quoted piece containing "%" loses all its %
    ''' signs, so "LIKE '%amour%'" yields "amour". A multi-word piece is split on spaces, and no
    ''' length filter applies.
    ''' </summary>
    Private Sub Colorisation_Autre()

        Dim requete() As String = rtfRequete.Text.Split("'")
        Dim mot As String = "" : Dim forme As String = ""
        Dim liste_formes As String = ""

        Dim mots_a_colorier() As String = Nothing

        For Each mot In requete

            If InStr(mot, "%") <> 0 Then

                mot = Replace(mot, "%", "")

                forme = mot

                If forme <> "" Then
                    liste_formes &= " " & forme
                    forme = ""
                End If
            End If

        Next

        If liste_formes <> "" Then
            liste_formes = Trim(liste_formes)
            mots_a_colorier = liste_formes.Split(" ")

            For Each mot In mots_a_colorier
                HighLightWords(mot, Color.Red)
                HighLightWords(Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), Color.Red)
            Next
        End If

        'Colorisation des éléments contenus différents
        Dim req As String = Clipboard.GetText()

        If req <> "" Then

            req = Trim(req)
            mots_a_colorier = req.Split("|")

            For Each mot In mots_a_colorier
                If mot <> "" Then
                    HighLightWords(mot, Color.Red)
                    HighLightWords(Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), Color.Red)
                End If
            Next

        End If


    End Sub

    ''' <summary>
    ''' Each %-piece is turned into a Strong key, "G" for Greek or "H" for Hebrew, and the French
    ''' lexicon field for that key supplies the words to colour.
    ''' </summary>
    Private Sub Colorisation_LGSFR()

        Dim emplacement_fichier_Lexique As String = "" : Dim liste_formes As String = ""
        Dim liste_formes_trouvees As String = ""
        Dim liste_mots_Lexique() As String = Nothing
        Dim requete() As String = rtfRequete.Text.Split("%")
        Dim sRemplacement As String = ""
        Dim forme_Strong_NT As String = "", numero_Strong As String = ""

        fctNavigationGenerale.EmplacementDuFichier(635, emplacement_fichier_Lexique)

        Dim reader_Lexique As New StreamReader(emplacement_fichier_Lexique)
        Dim data_Lexique As String = reader_Lexique.ReadToEnd()
        reader_Lexique.Close()
        Dim mots As String() = data_Lexique.Split(vbCr)
        Dim champ_Lexique As String = "français"

        For Each mot In requete

            sRemplacement = mot
            sRemplacement = Replace(sRemplacement, ">", "")
            forme_Strong_NT = ""

            ' A piece is treated as Greek beta code only when it has an "@" and the selected
            ' version is NA27.
            If InStr(sRemplacement, "@") <> 0 And InStr(cboVersions.Text, "NA27") <> 0 Then

                sRemplacement = Mid(sRemplacement, 1, InStr(sRemplacement, "@") - 1)

                fctNavigationGenerale.Strong_Depuis_BetaCode_BaseNT(sRemplacement, numero_Strong, forme_Strong_NT)
                sRemplacement = "G" & numero_Strong

            End If

            ' This test looks at the whole query, not at the piece, so in a query naming BHS, BHM
            ' or WLC every piece goes through the Hebrew analysis and any G key set above is
            ' replaced.
            If InStr(rtfRequete.Text, "BHS") <> 0 Or InStr(rtfRequete.Text, "BHM") <> 0 Or InStr(rtfRequete.Text, "WLC") <> 0 Then
                Dim type_analyse As String = "", tire As String = ""
                Dim masculin_feminin As String = "", indet_def_constructe As String = "", BetaCodeAvecAccents As String = ""

                fctAnalyseMorphologique.AnalyseMotHebreu_Strong(sRemplacement, type_analyse,
                                                                tire, numero_Strong,
                                                                masculin_feminin, indet_def_constructe, BetaCodeAvecAccents)

                sRemplacement = "H" & numero_Strong

            End If

            ' Only keys that start with H or G and end in a digit are looked up, so "G3056"
            ' passes; the forms found are added up across pieces.
            If (Mid(sRemplacement, 1, 1) = "H" Or Mid(sRemplacement, 1, 1) = "G") And IsNumeric(Strings.Right(sRemplacement, 1)) Then
                TrouverToutesLesFormes_Depuis_Strong(champ_Lexique, sRemplacement, liste_formes)
                liste_formes_trouvees &= liste_formes

            End If

        Next

        reader_Lexique.Close()

        If liste_formes_trouvees <> "" Then

            ' The first character of the list is dropped before it is split on "|", and only words
            ' longer than three characters are coloured.
            liste_formes_trouvees = Mid(liste_formes_trouvees, 2, liste_formes_trouvees.Length)

            liste_mots_Lexique = liste_formes_trouvees.Split("|")

            For Each mot In liste_mots_Lexique
                If mot <> "" And mot.Length > 3 Then
                    HighLightWords(mot, Color.Red)
                End If
            Next
        End If

        'Colorisation des éléments contenus différents
        Dim req As String = Clipboard.GetText()

        If req <> "" Then

            req = Trim(req)
            liste_mots_Lexique = req.Split("|")

            For Each mot In liste_mots_Lexique
                If mot <> "" Then
                    HighLightWords(mot, Color.Red)
                    HighLightWords(Mid(mot, 1, 1).ToUpper & Mid(mot, 2, mot.Length), Color.Red)
                End If
            Next

        End If


    End Sub

    ''' <summary>
    ''' Removes the listed French function words from a |-delimited list, in the order they are
    ''' written. A word goes only when pipes enclose it, and matches cannot share a pipe, so
    ''' "|car|car|" becomes "|car|", while "|et|car|" ends as "|".
    ''' </summary>
    Private Sub MotAExclure(ByRef liste_formes As String)

        liste_formes = Replace(liste_formes, "|car|", "|")
        liste_formes = Replace(liste_formes, "|et|", "|")
        liste_formes = Replace(liste_formes, "|il|", "|")
        liste_formes = Replace(liste_formes, "|elle|", "|")
        liste_formes = Replace(liste_formes, "|comme|", "|")
        liste_formes = Replace(liste_formes, "|quand|", "|")
        liste_formes = Replace(liste_formes, "|pour|", "|")
        liste_formes = Replace(liste_formes, "|à|", "|")
        liste_formes = Replace(liste_formes, "|de|", "|")
        liste_formes = Replace(liste_formes, "|vers|", "|")
        liste_formes = Replace(liste_formes, "|mon|", "|")
        liste_formes = Replace(liste_formes, "|son|", "|")
        liste_formes = Replace(liste_formes, "|ton|", "|")
        liste_formes = Replace(liste_formes, "|leur|", "|")
        liste_formes = Replace(liste_formes, "|ses|", "|")
        liste_formes = Replace(liste_formes, "|leurs|", "|")
        liste_formes = Replace(liste_formes, "|elles|", "|")
        liste_formes = Replace(liste_formes, "|vos|", "|")
        liste_formes = Replace(liste_formes, "|votre|", "|")
        liste_formes = Replace(liste_formes, "| |", "|")

    End Sub

    ''' <summary>
    ''' Enables search once a version is chosen; nothing here disables it again.
    ''' </summary>
    Private Sub frmDonnees_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged

        If cboVersions.Text <> "" Then btnRechercher.Enabled = True

    End Sub

    ''' <summary>
    ''' Adds to liste_formes_unies each distinct form that file 848 lists for the lemma and counts
    ''' new ones in nbre_formes; both ByRef values are added to, never reset.
    ''' </summary>
    Private Sub TrouverToutesLesFormes_Depuis_MotBetaFormeNominale(ByVal forme_nominale_beta As String,
                                                           ByRef liste_formes_unies As String,
                                                           ByRef nbre_formes As Integer)

        Dim contenu_fichier As String = ""
        frmMain.ToutLireFichier(808, contenu_fichier)

        ' If the lemma's first character does not occur in file 808's contents, the lemma goes
        ' through GrecUni_BetaSansAccents before the key is built.
        If contenu_fichier.Contains(Mid(forme_nominale_beta, 1, 1)) = False Then
            fctNavigationGenerale.GrecUni_BetaSansAccents(forme_nominale_beta)
        End If

        Dim emplacement_fichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(848, emplacement_fichier)

        Dim reader As New StreamReader(emplacement_fichier)
        Dim ligne As String = ""
        Dim recherche As String = ";" & forme_nominale_beta & "@"
        Dim forme_trouvee As Boolean = False
        Try

            While reader.Peek <> -1

                ligne = reader.ReadLine()

                If ligne.ToLower.Contains(recherche.ToLower) Then
                    forme_trouvee = True
                    ' Drops the first two ;-fields and keeps the third, so "a;b;c;d" gives "c";
                    ' with no ";" after the third field, Mid gets a negative length, throws, and
                    ' the Catch ends the scan.
                    ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    ligne = Mid(ligne, InStr(ligne, ";") + 1, ligne.Length)
                    ligne = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    fctNavigationGenerale.BetaVersUnicodeGrec2(ligne, ligne)
                    ' Forms are stored padded as " form ", so this test matches whole forms only
                    ' and a repeated form is counted once.
                    If InStr(liste_formes_unies, " " & ligne & " ") = 0 Then
                        liste_formes_unies &= " " & ligne & " "
                        nbre_formes += 1
                    End If
                End If

            End While

        Catch ex As Exception

            fctGestionDesErreurs.BP_Log("frmDonnes.TrouverToutesLesFormes_Depuis_MotBetaFormeNominale : " & ex.Message)

        End Try

        ' Reached both after a normal end and after a logged exception, since the Catch does not
        ' rethrow.
        reader.Close()

        If forme_trouvee = True Then
            ' The padding leaves double spaces between entries, for example " a  b " becomes "a
            ' b"; this runs only when this call found a match.
            liste_formes_unies = Replace(liste_formes_unies, "  ", " ")
            liste_formes_unies = Trim(liste_formes_unies)

        End If

    End Sub

#End Region

End Class
