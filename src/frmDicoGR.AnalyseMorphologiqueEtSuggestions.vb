' Turns short grammatical codes into readable French, looks up Greek forms and Hebrew lemmas in
' text files, and builds small HTML fragments of results and suggestions. Each lookup gets a file
' path from EmplacementDuFichier, reads that file line by line with a StreamReader, cuts fields
' out of matching lines with InStr and Mid, and returns results through ByRef strings. Several
' routines append to the caller's html string rather than replacing it, so the caller decides
' whether to start from empty. Under Option Compare Text, = and InStr comparisons in this file
' ignore case.
Option Compare Text

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Management
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Data.SqlClient

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

    'Dictionnaire Grec-Hébreu
    Public Sub DecodeCode_DELAF(ByVal code As String, ByRef analyse As String)
        code = code.ToLower

        ' Each Replace rewrites the whole string, and later keys also scan French text inserted by
        ' earlier ones, so order matters. Compound keys come before their parts: "prépconjs" is
        ' handled before "conjs" can take its tail.
        code = Replace(code, "prépconjs", " & conjonction de subordination")
        code = Replace(code, "conjc", "conjonction de coordination")
        code = Replace(code, "conjs", "conjonction de subordination")

        code = Replace(code, "padv", "")
        code = Replace(code, "vadv", "")

        code = Replace(code, "intj", " interjection")
        code = Replace(code, "part", " particule")
        code = Replace(code, "pred", " pré-déterminant")
        code = Replace(code, "prep", " préposition")
        code = Replace(code, "pro", " pronom")
        code = Replace(code, "adv", " adverbe")
        code = Replace(code, "det", " déterminant")

        code = Replace(code, "v+", " verbe")

        ' Because InStr returns 0 when a word is absent, "= False" means "not found". So "n+"
        ' becomes " nom" only when none of these five words has already been produced.
        If InStr(1, code, "coordination") = False And InStr(1, code, "interjection") = False And InStr(1, code, "subordination") = False And InStr(1, code, "pronom") = False And InStr(1, code, "préposition") = False Then
            code = Replace(code, "n+", " nom")
        End If

        code = Replace(code, "a+", "* adjectif")

        ' The collective forms must run before the plain "+conc", "+hum" and "+anl" keys, which
        ' are their prefixes. Otherwise "+humcoll" would become "(humain)coll".
        code = Replace(code, "+anlcoll", "(genre animal)")
        code = Replace(code, "+conccoll", "(concret)")
        code = Replace(code, "+humcoll", "(genre humain)")

        code = Replace(code, "+abst", " (abstrait)")
        code = Replace(code, "+conc", "(concret)")
        code = Replace(code, "+hum", "(humain)")
        code = Replace(code, "+anl", "(animal)")

        ' The "+z" forms go first, then the bare z forms, so both spellings map to the same
        ' frequency label.
        code = Replace(code, "+z1", " (commun)")
        code = Replace(code, "+z2", " (rare)")
        code = Replace(code, "+z3", " (très rare)")

        code = Replace(code, "z1", " (commun)")
        code = Replace(code, "z2", " (rare)")
        code = Replace(code, "z3", " (très rare)")

        code = Replace(code, "+t", " transitif")
        code = Replace(code, "+i", " instransitif")

        code = Replace(code, "1s", " 1ère personne du singulier")
        code = Replace(code, "2s", " 2ème personne du singulier")
        code = Replace(code, "3s", " 3ème personne du singulier")
        code = Replace(code, "1p", " 1ère personne du pluriel")
        code = Replace(code, "2p", " 2ème personne du pluriel")
        code = Replace(code, "3p", " 3ème personne du pluriel")

        code = Replace(code, "1ms", " 1° pers masc sing")
        code = Replace(code, "2ms", " 2° pers masc sing")
        code = Replace(code, "3ms", " 3° pers masc sing")
        code = Replace(code, "1fs", " 1° pers fém sing")
        code = Replace(code, "2fs", " 2° pers fém sing")
        code = Replace(code, "3fs", " 3° pers fém sing")
        code = Replace(code, "1mp", " 1° pers masc plur")
        code = Replace(code, "2mp", " 2° pers masc plur")
        code = Replace(code, "3mp", " 3° pers masc plur")
        code = Replace(code, "1fp", " 1° pers fém plur")
        code = Replace(code, "2fp", " 2° pers fém plur")
        code = Replace(code, "3fp", " 3° pers fém plur")

        code = Replace(code, "ms", " masculin singulier ")
        code = Replace(code, "mp", " masculin pluriel ")
        code = Replace(code, "fs", " féminin singulier ")
        code = Replace(code, "fp", " féminin pluriel ")

        code = Replace(code, "w", " infinitif ")
        code = Replace(code, ":k", " participe passé ")
        code = Replace(code, ":pp", " indicatif présent,")
        code = Replace(code, ":p", " indicatif présent,")
        code = Replace(code, ":g", " participe présent ")
        code = Replace(code, ":n", " neutre ")
        code = Replace(code, ":ant", " participe présent ")

        code = Replace(code, ":i", " indicatif imparfait,")
        code = Replace(code, ":j", " indicatif passé simple,")
        code = Replace(code, ":f", " indicatif futur,")
        code = Replace(code, ":c", " conditionnel présent,")
        code = Replace(code, ":s", " subjonctif présent,")
        code = Replace(code, ":t", " subjonctif imparfait,")
        code = Replace(code, ":y", " impératif présent,")

        ' Separators are stripped and the text trimmed before checking for a lone leading category
        ' letter.
        code = Replace(code, ";", "")
        code = Replace(code, ":", "")
        code = Trim(code)

        Try
            ' A bare "v" or "n" left at the start is expanded. For example "v:w" becomes "v
            ' infinitif" after stripping, then "verbe infinitif".
            If Mid(code, 1, 2) = "v " Then
                code = "verbe" & Mid(code, 2, code.Length)
            End If
            If Mid(code, 1, 2) = "n " Then
                code = "nom" & Mid(code, 2, code.Length)
            End If
        Catch ex As Exception

        End Try

        ' Digits 4–9 are removed anywhere. 0–3 are removed only after "+", because bare 1–3 were
        ' already consumed as person markers.
        code = Replace(code, "+0", "")
        code = Replace(code, "+1", "")
        code = Replace(code, "+2", "")
        code = Replace(code, "+3", "")
        code = Replace(code, "4", "")
        code = Replace(code, "5", "")
        code = Replace(code, "6", "")
        code = Replace(code, "7", "")
        code = Replace(code, "8", "")
        code = Replace(code, "9", "")

        code = Replace(code, "+", " ")
        code = Replace(code, "*", " ")
        code = Replace(code, "):", ") ")
        code = Replace(code, ":", " ; ")
        code = Replace(code, "  ", " ")
        analyse = code
    End Sub

    Public Sub AnalyseMorphologique_MotGrec_DepuisBetaCode_BaseMorpheus(ByVal beta As String, ByRef lemme_beta As String, ByRef lemme_uni As String, ByRef analyse As String, ByRef def As String, ByRef html As String)
        Dim repertoire As String = ""
        ' The integer only selects which file path EmplacementDuFichier writes into repertoire.
        EmplacementDuFichier(834, repertoire)

        Dim contenu As String = ""
        beta = Replace(beta, "@", "")

        Dim sr As New StreamReader(repertoire)
        Dim contenu_analyse As String = ""
        Dim an As String = ""
        Try
            ' There is no Exit Do, so every matching line is processed. html gets one line per
            ' match, while lemme_beta, lemme_uni, analyse and def keep the last match.
            Do While sr.Peek <> -1
                contenu = sr.ReadLine
                contenu = contenu
                contenu_analyse = contenu

                ' Accents are stripped only from the copy used for matching. contenu_analyse keeps
                ' the raw line for field extraction.
                EnleverAccentsGrec_BetaCode(contenu)

                ' beta must appear as a whole token: preceded by "!" or a space, and followed by a
                ' tab or a space.
                If InStr(contenu, "!" & beta & vbTab) <> 0 Or InStr(contenu, " " & beta & vbTab) <> 0 Or InStr(contenu, " " & beta & " ") <> 0 Then
                    contenu = contenu
                    ' Text after the first "{" is kept. If there is none, InStr gives 0 and Mid
                    ' starts at 1, keeping the whole line.
                    contenu_analyse = Mid(contenu_analyse, InStr(contenu_analyse, "{") + 1, contenu_analyse.Length)
                    contenu = contenu_analyse
                    SuppressionChiffres(contenu_analyse)
                    contenu_analyse = Trim(contenu_analyse)

                    contenu_analyse = contenu_analyse

                    ' The lemma is the text before the first space, then cut at its first tab. If
                    ' either delimiter is missing, Mid gets length -1 and throws, and the Catch
                    ' ends the scan of the whole file.
                    lemme_beta = Mid(contenu_analyse, 1, InStr(contenu_analyse, " ") - 1)
                    lemme_beta = Mid(lemme_beta, 1, InStr(lemme_beta, vbTab) - 1)
                    ' def is the field between the first and second tabs.
                    def = Mid(contenu_analyse, InStr(contenu_analyse, vbTab) + 1, contenu.Length)
                    def = Mid(def, 1, InStr(def, vbTab) - 1)

                    ' Reversing, cutting at the first tab and reversing back yields the text after
                    ' the last tab, which is the final field.
                    contenu_analyse = StrReverse(contenu_analyse)
                    contenu_analyse = Mid(contenu_analyse, 1, InStr(contenu_analyse, vbTab) - 1)
                    contenu_analyse = StrReverse(contenu_analyse)
                    contenu_analyse = Replace(contenu_analyse, "}", "")

                    BetaVersUnicodeGrec2(lemme_beta, lemme_uni)

                    analyse = contenu_analyse
                    BetaVersUnicodeGrec2(beta, an)
                    ' Each match adds "form < lemma : analysis" in Greek Unicode, preceded by a
                    ' line break and "<br>".
                    an = an & " < " & lemme_uni & " : " & contenu_analyse
                    html = html & vbCrLf & "<br>" & an
                End If

            Loop
        Catch ex As Exception
        End Try

        ' Exceptions inside the loop are caught, so the reader is closed whether the scan ends
        ' normally or by error.
        sr.Close()
    End Sub

    Public Sub StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(ByVal mot As String, ByRef strong As String)
        Dim repertoire As String = ""
        EmplacementDuFichier(861, repertoire)
        Dim sr As New StreamReader(repertoire)
        Dim contenu As String = ""
        Try
            Do While sr.Peek <> -1
                contenu = sr.ReadLine

                ' The word must fill a whole semicolon-delimited field. The result is the second
                ' field, the first match wins, and strong keeps its incoming value when nothing
                ' matches.
                If contenu.Contains(";" & mot & ";") Then
                    strong = Mid(contenu, InStr(contenu, ";") + 1, contenu.Length)
                    strong = Mid(strong, 1, InStr(strong, ";") - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        sr.Close()
    End Sub

    Private Sub Suggestions_LemmesHebreu_DepuisFormeBetaCode(ByVal mot As String, ByRef lst_suggestions As String, ByRef suggestions_html As String)


        Dim repertoire As String = ""
        EmplacementDuFichier(248, repertoire)
        Dim sr As New StreamReader(repertoire)
        Dim contenu As String = ""
        Dim mot_suggere As String = ""
        Dim mot_suggere_uni As String = ""
        Dim lien As String = ""
        Dim lien_def As String = ""

        Try
            Do While sr.Peek <> -1
                contenu = sr.ReadLine

                ' This is a plain substring test at any position. The suggestion is everything
                ' after the second semicolon.
                If contenu.Contains(mot) Then
                    mot_suggere = Mid(contenu, InStr(contenu, ";") + 1, contenu.Length)
                    mot_suggere = Mid(mot_suggere, InStr(mot_suggere, ";") + 1, contenu.Length)

                    ' Each suggestion is converted to Unicode and given a short definition, which
                    ' becomes the link's title tooltip.
                    Strong_To_Uni("hébreu", mot_suggere, mot_suggere_uni)

                    Definition_Strong_Simplifiee("hébreu", mot_suggere, "", lien_def, False)

                    ' Entries are stored as ", x, " so the InStr test matches whole entries only,
                    ' not parts of longer ones.
                    If InStr(lst_suggestions, ", " & mot_suggere_uni & ", ") = 0 Then
                        lst_suggestions = lst_suggestions & ", " & mot_suggere_uni & ", "
                        lien = "<a title = '" & lien_def & "' href = '#*HEB_" & mot_suggere_uni & "'>" & mot_suggere_uni & "</a>"
                        suggestions_html = suggestions_html & ", " & lien
                    End If
                End If
            Loop
        Catch ex As Exception
        End Try

        sr.Close()

        If lst_suggestions <> "" Then
            lst_suggestions = Trim(lst_suggestions)
            suggestions_html = Trim(suggestions_html)

            ' The leading comma is dropped. For example ", a, , b, " becomes "a, , b," after the
            ' Trim, Mid and Trim.
            lst_suggestions = Trim(Mid(lst_suggestions, 2))
            suggestions_html = Trim(Mid(suggestions_html, 2))
        End If


        ' The style block and Hebrew font are prepended only when at least one suggestion was
        ' found.
        Dim style_rfi As String = "<style>A:link {" & "text-decoration:none; " & "color:black " & "} " & "A:visited {" & "text-decoration:none; " & "color:black " & "} " & "A:hover {" & "text-decoration:none; " & "color:red " & "} " & "</style>" & "<font face = 'SBL Hebrew' size = '4'>"
        If lst_suggestions <> "" Then
            suggestions_html = style_rfi & suggestions_html
        End If
    End Sub

    Private Sub ctlWeb_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles ctlWeb.Navigating
        '---  code du dictionnaire
        If Me.timer_DicoGR.Enabled = False Then
            ' Any navigation inside ctlWeb switches timer_DicoGR on if it is off.
            Me.timer_DicoGR.Enabled = True
        End If
    End Sub
    Private Sub Suggestions_FrancaisGrec(ByVal mot As String, ByRef html As String)
        Dim ligne As String = ""
        Dim repertoire As String = ""
        Dim liste As String = ""
        Dim liste_a_frequence() As String = Nothing
        Dim sr As StreamReader = Nothing
        Dim strong As String = ""
        Dim strong_fr As String = ""
        Dim strong_uni As String = ""
        Dim term_latin As String = ""
        Dim nb_resultats As Integer = 0

        Try
            ' First pass: every line containing mot, ignoring case, gives its first field as a
            ' number. nb_resultats counts distinct numbers only.
            EmplacementDuFichier(885, repertoire)
            sr = New StreamReader(repertoire)
            Do While sr.Peek <> -1

                ligne = sr.ReadLine

                If ligne.ToLower.Contains(mot.ToLower) Then
                    If InStr(ligne, ";") <> 0 Then
                        strong = Mid(ligne, 1, InStr(ligne, ";") - 1)

                        If InStr(liste, ", " & strong & ", ") = 0 Then
                            liste = liste & ", " & strong & ", "
                            nb_resultats = nb_resultats + 1
                        End If
                    End If


                End If


            Loop
        Catch ex As Exception
        End Try
        ' The first reader is closed before sr is reassigned to the second file.
        If sr IsNot Nothing Then sr.Close() 'do not forget this line
        Try
            EmplacementDuFichier(115, repertoire)
            sr = New StreamReader(repertoire)
            Do While sr.Peek <> -1

                ligne = sr.ReadLine

                ' Second pass: lines starting with "H" are skipped, and the first field loses its
                ' first character. It shares liste with the first pass, so a number found in both
                ' files is counted once.
                If ligne.ToLower.Contains(mot.ToLower) And Mid(ligne, 1, 1) <> "H" Then
                    If InStr(ligne, ";") <> 0 Then
                        strong = Mid(ligne, 1, InStr(ligne, ";") - 1)
                        strong = Mid(strong, 2)

                        If InStr(liste, ", " & strong & ", ") = 0 Then
                            liste = liste & ", " & strong & ", "
                            If strong = "" Then strong = strong
                            nb_resultats = nb_resultats + 1
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception
        End Try
        sr.Close()

        'traitement de la liste
        '---   dictionnaire de fréquence

        If liste <> "" Then
            ' Cleanup example: ", 12, , 34, " becomes " 12, , 34, ", then " 12, 34, ", then "12,
            ' 34," and finally "12, 34". Split leaves a leading space on later items, hence
            ' Trim(strong) below.
            liste = Mid(liste, 2)
            liste = Replace(liste, ", ,", ",")
            liste = Trim(liste)

            If VB.Right(liste, 1) = "," Then
                liste = Mid(liste, 1, liste.Length - 1)
            End If
            liste_a_frequence = liste.Split(",")


            For o As Integer = LBound(liste_a_frequence) To UBound(liste_a_frequence)

                strong = liste_a_frequence(o)

                ' Apostrophes in the French gloss become backquotes, because the gloss is placed
                ' inside a single-quoted title attribute.
                Definition_Strong_Simplifiee("grec", Trim(strong), strong_uni, strong_fr, False)
                strong_fr = Replace(strong_fr, "'", "`")

                BetaSansAccent_Depuis_MotUni(strong_uni, term_latin, Trim(strong))

                If strong_uni = "" Then
                    strong_uni = strong_uni
                End If

                ' If no transliteration came back, one is derived from the Unicode form instead.
                If term_latin = "" Then
                    term_latin = strong_uni
                    GrecUni_BetaSansAccents(term_latin)
                End If

                ' An entry missing either form is not written but has already been counted in
                ' nb_resultats.
                If term_latin <> "" And strong_uni <> "" Then
                    '---   série d'équivalence
                    html = html & vbCrLf & "<br>- <a href = '#*DGB_" & term_latin & "' title = '" & Trim(strong_fr) & " (S" & Trim(strong) & ")'>" & strong_uni & "</a> : " & Trim(strong_fr)
                End If
                ' These are cleared so each number starts from empty strings on the next
                ' iteration.
                strong_uni = ""
                strong_fr = ""
                strong = ""
                term_latin = ""
            Next
        End If

        ' The test includes any html the caller passed in, so "Pas de résultat." appears only if
        ' html was empty on entry and nothing was added.
        If html <> "" Then
            html = "<font face = 'Gentium' size = '3'>" + nb_resultats.ToString + " résultats : " + html
        Else
            html = "<font face = 'Gentium' size = '3'>Pas de résultat."
        End If
    End Sub

End Class
