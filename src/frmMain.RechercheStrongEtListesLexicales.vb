' Partial form code with two groups of routines: lookups that find Strong's numbers or lemmas for
' a Hebrew or Greek word in verse text or in lexical list files, and one-off converters that
' rebuild a word list. The lookups read files under the application directory, return their result
' through a ByRef parameter, and swallow exceptions, so a failed lookup leaves that parameter as
' it was. Each converter gets a path from EmplacementDuFichier and reads it line by line into
' ";field;field;" entries. It then copies the result to the clipboard and shows a count, and most
' of them save it to a second path that EmplacementDuFichier supplies for 23.
Imports System
Imports System.IO
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.Media
Imports System.Windows.Forms.DataVisualization.Charting 'statistiques

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------------------------------------------------------------
    '---- Séparation
    '-----------------------------------------------------------------------------------------------------------------------------------------
    '<___________COMMANDES_ET_AUTRES___________>

#Region "AvecVerset. Chercher le strong hbr. Sert a rechercher le sens dans un dictionnaire hebreu en ligne"
    ''' <summary>
    ''' Takes the line of txt_bhsp that starts at the passage reference pas, finds mot in it, and
    ''' reads a Strong's number from the first "#" after the word. A first pass needs the whole word
    ''' between spaces. A second pass, run only while strong_hebreu is still empty, accepts the word
    ''' at the end of a longer token.
    ''' </summary>
    Private Sub Strong_MotHebreuUni_AvecVerset(ByVal mot As String, ByVal pas As String, ByRef strong_hebreu As String, ByVal txt_bhsp As String)
        'Avant toute chose, on change forcement les abbregaitons avec le J pour avoir les bones correspondances au livre
        If InStr(pas, "Jdb") <> 0 Then pas = Replace(pas, "Jdb", "Jdg")
        If InStr(pas, "Jda") <> 0 Then pas = Replace(pas, "Jda", "Jdg")
        Dim texte As String = txt_bhsp

        Try
            ' If pas is absent, InStr gives 0 and Mid raises on a start of 0; the Catch leaves
            ' strong_hebreu untouched by this pass.
            texte = Mid(texte, InStr(texte, pas))
            ' The cut keeps text up to and including the line-break character. If there is no line
            ' break, the length is 0, so only the appended space is left and no word can match.
            texte = Mid(texte, 1, InStr(texte, vbNewLine)) & " "
            'On remet a plat
            texte = Replace(texte, "שׁ", "ש")
            texte = Replace(texte, "שֹ", "ש")
            ' Hyphens are deleted, not turned into spaces, so hyphen-joined words fuse into one
            ' token that only the second pass can reach.
            texte = Replace(texte, "-", "")

            mot = Replace(mot, "שׁ", "ש")
            mot = Replace(mot, "שֹ", "ש")
            'On continue
            If InStr(texte.ToLower, " " & mot.ToLower & " ") <> 0 Then
                texte = texte & " "
                ' This InStr is case-sensitive while the test above is not; if the two disagree,
                ' Mid receives 0 and the Catch ends the pass.
                texte = Mid(texte, InStr(texte, " " & mot & " "))
                ' Trace: if the text after the word is "w #ab123 x", then after "#" it is "ab123
                ' x", dropping two characters gives "123 x", and cutting at the space gives "123".
                ' The padding spaces added earlier guarantee that the space exists.
                strong_hebreu = Mid(texte, InStr(texte, "#") + 1)

                strong_hebreu = Mid(strong_hebreu, 3)
                strong_hebreu = Mid(strong_hebreu, 1, InStr(strong_hebreu, " ") - 1)
            End If
        Catch ex As Exception

        End Try

        ' If the caller passes a non-empty strong_hebreu and the first pass finds nothing, this
        ' fallback does not run.
        If strong_hebreu = "" Then
            texte = txt_bhsp

            Try
                texte = Mid(texte, InStr(texte, pas))
                texte = Mid(texte, 1, InStr(texte, vbNewLine)) & " "
                'On remet a plat
                texte = Replace(texte, "שׁ", "ש")
                texte = Replace(texte, "שֹ", "ש")
                texte = Replace(texte, "-", "")

                mot = Replace(mot, "שׁ", "ש")
                mot = Replace(mot, "שֹ", "ש")
                'On continue
                If InStr(texte.ToLower, mot & " ") <> 0 Then
                    texte = texte & " "
                    texte = Mid(texte, InStr(texte, mot & " "))
                    strong_hebreu = Mid(texte, InStr(texte, "#") + 1)

                    strong_hebreu = Mid(strong_hebreu, 3)
                    strong_hebreu = Mid(strong_hebreu, 1, InStr(strong_hebreu, " ") - 1)
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub
#End Region

#Region "Strong_Depuis_Uni_Base_LXX. On retrouve uniquement si : le mot unicode grec en entrée est placé devant un lemme grec en affichage LXX interlinéaire (TOV) et pas ailleurs car trop risqué"
    ''' <summary>
    ''' Scans the LXX parallel file for the first line holding mot as a whole word, and appends "_G"
    ''' plus the number found after the next "G" to strong_grec. After one hit, Exit While stops the
    ''' scan.
    ''' </summary>
    Private Sub Strong_Depuis_Uni_Base_LXX(ByVal mot As String, ByRef strong_grec As String)
        Dim ligne As String = ""
        Dim compteur As Integer = 0
        Dim srParallele As New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\modules\[TOV] Parallel BHS LXX\LXXP.txt")
        Dim strong_te As String = ""

        ' mot goes through GrecUni_BetaSansAccents and then BetaVersUnicodeGrec2 before matching,
        ' so the comparison uses the form these helpers produce, not the caller's raw string.
        GrecUni_BetaSansAccents(mot)
        BetaVersUnicodeGrec2(mot, mot)
        Dim re As String = ""
        Dim strong As String = ""
        Try
            While srParallele.Peek <> -1

                'On avance de ligne en ligne
                ligne = srParallele.ReadLine & " "
                re = ligne

                ligne = ligne & " "
                'Si on a trouvé la ligne qui contient le mot figé en grec
                If InStr(ligne.ToLower, " " & (mot).ToLower & " ") <> 0 Then
                    If compteur = 4 Then Exit Sub
                    'On continue la ligne ici
                    ligne = re

                    'Si le mot est vraiment présent devant le lemme, et pas "invisible"
                    ligne = Mid(ligne, (InStr(ligne, mot) + mot.Length))
                    ligne = Trim(ligne)
                    ' A parenthesised group right after the word is skipped, so the number comes
                    ' from the lemma that follows it.
                    If Mid(ligne, 1, 1) = "(" Then ligne = Mid(ligne, InStr(ligne, ")") + 1)
                    ligne = Trim(ligne)
                    ' Trace: if the rest of the line is "(x) lemma G1234 y", then after dropping
                    ' "(x)" and cutting after the first "G" the text is "1234 y", which gives
                    ' "_G1234". A "G" inside the lemma text would be taken first.
                    ligne = Mid(ligne, InStr(ligne, "G") + 1)

                    'On extrait seulement le strong
                    If InStr(ligne, " ") <> 0 Then
                        strong = "_G" & Mid(ligne, 1, InStr(ligne, " ") - 1)
                    Else
                        strong = "_G" & ligne
                    End If
                    '--------------------------------------------------------------
                    'Pour ne pas dupliquer
                    If InStr(strong_te, strong) = 0 Then strong_grec = strong_grec & strong
                    '----------------------------------------------------------------------------------

                    compteur = compteur + 1
                    strong = ""
                    ligne = ""
                    re = ""
                    Exit While
                End If
            End While
        Catch ex2 As Exception

        End Try
        srParallele.Close()
    End Sub
#End Region

#Region "LexiqueLXX depuis la liste de la forme. TRENCH (LXX) uniquement."
    ''' <summary>
    ''' Finds the first line of the lemma list holding ";mot;" (case-insensitive) and returns,
    ''' without accents, the field just before that line's last "@".
    ''' </summary>
    Private Sub LemmeLXX_DepuisForme(ByVal mot As String, ByRef lemme_lxx As String)
        'Ici, trench n'utilise que la TOV donc, le lemme va de soit.
        Dim ligne As String = ""

        Dim srLemmes As New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\lex\nt_lxx\lst_base_lemmes_BGR.bpf")
        Try
            While srLemmes.Peek <> -1
                'On avance de ligne en ligne
                ligne = srLemmes.ReadLine
                If InStr(ligne.ToLower, ";" & mot.ToLower & ";") <> 0 Then
                    'Pour recup l'entrée grecque
                    ligne = StrReverse(ligne)
                    ligne = Mid(ligne, InStr(ligne, "@") + 1)
                    ligne = Mid(ligne, 1, InStr(ligne, ";") - 1)
                    lemme_lxx = StrReverse(ligne)
                    EnleverAccentsGrec_BetaCode(lemme_lxx)
                    Exit While
                End If
            End While
        Catch ex2 As Exception

        End Try
        srLemmes.Close()
    End Sub
#End Region

#Region "Strong_Depuis_MotHebreuUniSansAccents2"
    ''' <summary>
    ''' Collects up to five lines of the Old Testament lemma base that contain ";mot;". Each line is
    ''' reduced by SuppressionLettres and appended as "_H" plus that text plus a space. The trailing
    ''' space keeps "_H12 " from matching inside "_H123 ", so the duplicate check holds.
    ''' </summary>
    Private Sub Strong_Depuis_MotHebreuUniSansAccents2(ByVal mot As String, ByRef strong_hebreu As String)
        'Semblable à la précédente mais prend en plus en compte par exemple si le premier mot de la phrase est un lettre conjointe (ou-le-et, mais ici)
        'et aussi en comparant par rapport à la recherche du bhs bibcore (ignore le tétragramme par exemple.
        Dim ligne As String = ""
        Dim compteur As Integer = 0
        Dim srLemmes As New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\lex\at_morph\base_lemme_AT.bpf")
        Dim strong_te As String = ""

        Try
            While srLemmes.Peek <> -1
                'On avance de ligne en ligne
                ligne = srLemmes.ReadLine

                ' Only the file line is lowered; mot is compared as given.
                If InStr(ligne.ToLower, ";" & mot & ";") <> 0 Then
                    ' This fires on the sixth match, so at most five lines are added.
                    If compteur = 5 Then Exit While
                    '--------------------------------------------------------------------

                    strong_te = ligne
                    'Suppression des lettres ici
                    SuppressionLettres(strong_te)
                    'Pour ne pas dupliquer
                    If InStr(strong_hebreu, "_H" & strong_te & " ") = 0 Then strong_hebreu = strong_hebreu & "_H" & strong_te & " "
                    '--------------------------------------------------------------------
                    compteur = compteur + 1
                End If
            End While
        Catch ex3 As Exception

        End Try
        srLemmes.Close()
    End Sub
#End Region

#Region "Supprimer tous les caractères hébreux, sauf les 22 lettres de base, les lettres prononcées, et les autres lettres carrées. Utilisé pour si un mot isolé devient hébreu et commence par une lettre classique inconnue"
    ''' <summary>
    ''' Rebuilds hebreu from single characters, keeping those that are one of the listed consonants,
    ''' final forms included, and dropping all others, such as vowel points, cantillation, spaces
    ''' and punctuation. Empty input returns empty.
    ''' </summary>
    Private Sub Suppression_CaracteresAutresHebreuUniNonAccentue(ByRef hebreu As String)
        Dim caractere As String = ""
        Dim txt As String = hebreu
        hebreu = ""
        ' Mid yields one character at a time, so each character is tested alone against the list.
        For CC As Integer = 1 To txt.Length
            caractere = Mid(txt, CC, 1)

            Select Case caractere
                Case "א", "ב", "ג", "ד", "ה", "ו", "ז", "ח", "ט", "י", "כ", "ך", "ל", "מ", "ם", "נ", "ן", "ס", "פ", "ף", "צ", "ץ", "ק", "ר", "ש", "ת", "שׁ", "שׂ"
                    caractere = caractere
                Case Else
                    caractere = ""
            End Select

            hebreu = hebreu & caractere
        Next

    End Sub
#End Region

#Region "MyTempD"
    ''' <summary>
    ''' Turns a dictionary text into ";unicode;headword;definition" lines, one per distinct headword
    ''' with a non-empty definition, then copies, reports and saves them.
    ''' </summary>
    Private Sub MyTempD()
        Dim chemin_ As String = ""
        chemin_ = (My.Application.Info.DirectoryPath & "\lex\dict\LSJ\essaigad.txt")
        Dim ligne As String = ""
        Dim ListeDesLemmes As String = ""
        Dim srFichier As New System.IO.StreamReader(chemin_)
        Dim temp As String = ""
        Dim motVedette As String = ""
        Dim tf As Integer = 0
        Dim cptAffichage As Integer = 0
        While srFichier.Peek <> -1
            ligne = srFichier.ReadLine
            ' Digits are removed before parsing, so numeric markers never reach the headword or
            ' the definition.
            SuppressionChiffres(ligne)
            ' Without "{", InStr gives 0 and the whole line is kept.
            ligne = Mid(ligne, InStr(ligne, "{") + 1, ligne.Length)
            ligne = Trim(ligne)

            ' The headword is the text before the first tab. With no tab the length is 0 and the
            ' headword is empty.
            motVedette = Trim(Mid(ligne, 1, InStr(ligne, vbTab)))

            ligne = Mid(ligne, InStr(ligne, vbTab) + 1, ligne.Length)
            ' The text is cut at the second tab after '{'. Without it, the whole remainder is kept.
            If InStr(ligne, vbTab) <> 0 Then ligne = Mid(ligne, 1, InStr(ligne, vbTab) - 1)
            ligne = Trim(ligne)

            ' "_-" is removed before "_", so both marker forms disappear from the headword.
            motVedette = Replace(motVedette, "_-", "")
            motVedette = Replace(motVedette, "_", "")
            motVedette = Replace(motVedette, vbTab, "")


            ' The stored entry is ";temp;motVedette;ligne", so ";motVedette;" matches the second field of an
            ' earlier entry and drops repeated headwords.
            If InStr(ListeDesLemmes, ";" & motVedette & ";") = 0 Then
                ligne = Trim(ligne)
                If ligne <> "" Then
                    ' temp receives the Unicode form of the headword and becomes the first field
                    ' of the entry.
                    BetaVersUnicodeGrec(motVedette, temp)
                    ListeDesLemmes = ListeDesLemmes & vbNewLine & ";" & temp & ";" & Trim(motVedette) & ";" & ligne
                End If
            End If

            tf = tf + 1
            cptAffichage = cptAffichage + 1
            ' Every 1000 lines the count is shown in Info and the form is repainted, so progress
            ' stays visible during the long loop.
            If cptAffichage = 1000 Then
                cptAffichage = 0
                Info.Text = "En cours : " & tf.ToString
                Refresh()
            End If

            motVedette = ""
            temp = ""
        End While
        srFichier.Close()
        Clipboard.Clear() : Clipboard.SetText(ListeDesLemmes)
        MsgBox("Fini : " & tf.ToString & " résultats", MsgBoxStyle.OkOnly)
        ' chemin_ is overwritten with the path returned for 23, so the save below targets that
        ' location.
        EmplacementDuFichier(23, chemin_)
        EnregistreCeDocument(ListeDesLemmes, chemin_)
    End Sub
#End Region

#Region "MyTempU"
    ''' <summary>
    ''' Copies the file at location 787, starting a new line before each "&lt;br&gt;". It then puts
    ''' the text on the clipboard and saves it to location 23.
    ''' </summary>
    Private Sub MyTempU()
        Dim chemin_ As String = ""
        EmplacementDuFichier(787, chemin_)
        Dim ligne As String = ""
        Dim ListeDesLettres As String = ""
        Dim tf As Integer = 0
        Dim srFichier As New System.IO.StreamReader(chemin_)
        While srFichier.Peek <> -1
            ligne = srFichier.ReadLine
            ' Each "<br>" is pushed to the start of its own line; the tag itself is kept.
            ligne = Replace(ligne, "<br>", vbNewLine & "<br>")
            ListeDesLettres = ListeDesLettres & vbNewLine & ligne
            tf = tf + 1
        End While
        srFichier.Close()
        Clipboard.Clear() : Clipboard.SetText(ListeDesLettres)
        MsgBox("Fini : " & tf.ToString & " résultats", MsgBoxStyle.OkOnly)
        EmplacementDuFichier(23, chemin_)
        EnregistreCeDocument(ListeDesLettres, chemin_)
    End Sub
#End Region

#Region "Convertir_ListeDeMotsUnicode_ListeDeMotsUnicodeAvecBetaCode"
    ''' <summary>
    ''' Pairs each trimmed Unicode line of file 802 with its unaccented beta code as
    ''' ";unicode;beta;". The result goes to the clipboard only.
    ''' </summary>
    Private Sub Convertir_ListeDeMotsUnicode_ListeDeMotsUnicodeAvecBetaCode()
        Dim chemin_ As String = ""
        EmplacementDuFichier(802, chemin_)
        Dim ListeDesForme As String = ""
        Dim tf As Integer = 0
        Dim srFichier As New System.IO.StreamReader(chemin_)
        Dim betacode As String = ""
        Dim unicode As String = ""
        While srFichier.Peek <> -1
            unicode = Trim(srFichier.ReadLine)
            betacode = unicode
            GrecUni_BetaSansAccents(betacode)

            ' A line is dropped when it is empty or when the conversion gives an empty string.
            If unicode <> "" And betacode <> "" Then ListeDesForme = ListeDesForme & vbNewLine & ";" & unicode & ";" & Trim(betacode) & ";"
            ' tf counts every line read, including dropped ones.
            tf = tf + 1
            betacode = "" : unicode = ""
        End While
        srFichier.Close()
        Clipboard.Clear() : Clipboard.SetText(ListeDesForme)
        MsgBox("Fini : " & tf.ToString & " résultats", MsgBoxStyle.OkOnly)
    End Sub
#End Region

#Region "ConvertirTrench"
    ''' <summary>
    ''' Extracts headwords from file 232 and writes ";headword;beta;" entries. Lines whose first
    ''' letter occurs in the text loaded from 808 are skipped.
    ''' </summary>
    Private Sub ConvertirTrench()
        Dim chemin_ As String = ""
        Dim ListeBeta_ As String = ""
        ToutLireFichier(808, ListeBeta_)
        EmplacementDuFichier(232, chemin_)
        Dim ligne As String = ""
        Dim dic As String = ""
        Dim tf As Integer = 0
        Dim chemin As New System.IO.StreamReader(chemin_)
        Dim betacode As String = ""
        Dim motVedette As String = ""
        Dim premiereLettre As String = ""
        While chemin.Peek <> -1
            ligne = chemin.ReadLine
            ligne = Trim(ligne)
            ' A leading "*" is looked past, so the letter test uses the word's first real letter.
            If Mid(ligne, 1, 1) <> "*" Then
                premiereLettre = Mid(ligne, 1, 1)
            Else
                premiereLettre = Mid(ligne, 2, 1)
            End If
            ' An empty line gives premiereLettre = "", and Contains("") is true, so empty lines are skipped.
            ' Any line whose first letter, after an optional '*', occurs anywhere in ListeBeta_ is
            ' skipped too.
            If Not ListeBeta_.Contains(premiereLettre) Then
                ' Only lines with a comma yield an entry; the headword is the text before it.
                If InStr(ligne, ",") <> 0 Then
                    motVedette = Mid(ligne, 1, InStr(ligne, ",") - 1)
                    ' Trace: "*abc (x) =y, ..." becomes "*abc (x) =y", cut at "(" to "*abc", and
                    ' then "abc" after "*" is removed. The "=" and space cuts handle other
                    ' trailing notes the same way.
                    If InStr(motVedette, "(") <> 0 Then motVedette = Trim(Mid(motVedette, 1, InStr(motVedette, "(") - 1))
                    If InStr(motVedette, "=") <> 0 Then motVedette = Trim(Mid(motVedette, 1, InStr(motVedette, "=") - 1))
                    If InStr(motVedette, " ") <> 0 Then motVedette = Trim(Mid(motVedette, 1, InStr(motVedette, " ") - 1))
                    motVedette = Replace(motVedette, "-", "")
                    motVedette = Replace(motVedette, "*", "")
                    motVedette = Replace(motVedette, ".", "")
                    betacode = motVedette
                    GrecUni_BetaSansAccents(betacode)
                    dic = dic & vbNewLine & ";" & motVedette & ";" & betacode & ";"
                    betacode = "" : motVedette = ""
                    ' Unlike the other converters, tf counts only entries actually written.
                    tf = tf + 1
                End If
            End If
        End While
        chemin.Close()
        Clipboard.Clear() : Clipboard.SetText(dic)
        MsgBox("Fini : " & tf.ToString & " résultats", MsgBoxStyle.OkOnly)
        EmplacementDuFichier(23, chemin_)
        EnregistreCeDocument(dic, chemin_)
    End Sub
#End Region

#Region "ListeLatin"
    ''' <summary>
    ''' Collects the non-empty lines of file 643 that do not start with "÷", and for each line
    ''' containing "@" also builds a ";unicode;beta;" entry.
    ''' </summary>
    Private Sub ListeLatin()
        Dim chemin_ As String = ""
        Dim ListeBeta_ As String = ""
        ToutLireFichier(808, ListeBeta_)
        EmplacementDuFichier(643, chemin_)
        Dim ligne As String = ""
        Dim dic As String = ""
        Dim dic2 As String = ""
        Dim tf As Integer = 0
        Dim chemin As New System.IO.StreamReader(chemin_)
        Dim betacode As String = ""
        Dim unicode As String = ""
        Dim ListeSimple As String = ""
        While chemin.Peek <> -1
            ligne = chemin.ReadLine
            If ligne <> "" Then
                ligne = Trim(ligne)
                ' The second test catches lines that were only spaces before Trim.
                If Mid(ligne, 1, 1) <> "÷" And ligne <> "" Then

                    If ligne.Contains("@") Then
                        ' The first character is dropped, and the form ends at the first space.
                        unicode = Mid(ligne, 2, ligne.Length)
                        If InStr(unicode, " ") <> 0 Then unicode = Mid(unicode, 1, InStr(unicode, " ") - 1)
                        betacode = unicode
                        GrecUni_BetaSansAccents(betacode)

                        dic = ";" & unicode & ";" & betacode & ";"
                        ' dic always holds the semicolons, so only the ";;;" test can reject an
                        ' entry whose two fields are both empty.
                        If dic <> "" And dic <> ";;;" Then dic2 = dic2 & vbNewLine & dic : tf = tf + 1
                        dic = "" : betacode = "" : unicode = ""
                    End If
                    ' Every kept line goes into ListeSimple, whether or not it contains "@".
                    ListeSimple = ListeSimple & vbNewLine & ligne
                End If
            End If
        End While
        chemin.Close()
        Clipboard.Clear() : Clipboard.SetText(ListeSimple)
        Clipboard.Clear() : Clipboard.SetText(dic2)
        MsgBox("Fini : " & tf.ToString & " résultats", MsgBoxStyle.OkOnly)
    End Sub
#End Region
End Class
