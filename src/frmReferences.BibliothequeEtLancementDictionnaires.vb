' Searches a library list, fills the word autocompletion and looks up an entry in two word files
' for the references form. All file paths come from fctNavigationGenerale.EmplacementDuFichier by
' number. Ajouter_Bibli_GR scans title lines and reads the location line right after each matching
' title. It turns the matches into HTML links and saves the page to another numbered location.
' RemplirSuggestionsDictionnaires loads a word list into txtMot's suggestions.
' Lancement_Direct_Dictionnaires splits a "word, word" entry, picks code G or H from one file and
' takes a field from another, using Verifier_Si_Mot_NonUnicodeHebreuOuGrec to choose which half is
' the search key; it then opens frmDonnees or a definition through frmMain.
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

#Region "Procédures privées"
    ''' <summary>
    ''' Ajouter : Accès rapide à votre bibliothèque
    ''' </summary>
    Private Sub Ajouter_Bibli_GR(ByVal mots As String)

        'Ajouter : Accès rapide à votre bibliothèque

        Dim vt_Emplacement_Du_Fichier As String = ""
        ' Location number 169 gives the library list; the reader is opened before the Try, so that
        ' file must exist or the constructor's exception reaches the caller.
        fctNavigationGenerale.EmplacementDuFichier(169, vt_Emplacement_Du_Fichier)

        Dim fluxDeDonnees As StreamReader = New StreamReader(vt_Emplacement_Du_Fichier)
        Dim ligne As String = ""
        Dim recup1 As String = ""
        Dim resultats As String = ""
        Dim url As String = ""
        Dim Sortie As String = ""
        Dim tempresponse As String = ""
        Dim resultatsdico As String = ""
        ' The tooltip text is not reset between lines; each matching line that produces output
        ' sets it again in one of the branches below before it is used.
        Dim Infobullecle1 As String = "Ouvrir cet ouvrage"

        ' Words are split on single spaces. Empty words from consecutive or trailing spaces
        ' are dropped.
        Dim motsuivants As String() = mots.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim motencoursdetraitement As String = ""
        Dim mottransforme As String = ""

        Dim Encodage_Pref As String = ""
        ' Preference 25 is compared below with "#BND#": when equal, titles whose local file cannot
        ' be found are left out entirely instead of being listed as not owned.
        frmMain.LectureDesPreferences(25, Encodage_Pref)

        Try
            Do While fluxDeDonnees.Peek <> -1

                ligne = fluxDeDonnees.ReadLine
                recup1 = ligne.ToLower

                For Each motencoursdetraitement In motsuivants

                    mottransforme = motencoursdetraitement.ToLower
                    ' A line counts as a title when, lowercased, it contains any search word and
                    ' holds no backslash, so a location line with a backslash is never taken as a
                    ' title even when reached because the title above it did not match.
                    If recup1.Contains(mottransforme) And InStr(recup1, "\") = 0 Then

                        ' tempresponse keeps the unbolded title with apostrophes escaped as &#39;,
                        ' so it can sit inside the single-quoted title and href attributes built
                        ' below.
                        tempresponse = Replace(ligne, "'", "&#39;")
                        ' Only three spellings of the matched word get bold tags: as typed, with
                        ' its first letter capitalized, and all capitals. For "amour" in "Amour,
                        ' amour, AMOUR" all three are bolded, but a typed "Dieu" leaves "dieu"
                        ' plain, since its capitalized form is itself.
                        ligne = Replace(ligne, motencoursdetraitement, "<b>" & motencoursdetraitement & "</b>")
                        ligne = Replace(ligne, Mid(motencoursdetraitement, 1, 1).ToUpper & Mid(motencoursdetraitement, 2, motencoursdetraitement.Length), "<b>" & Mid(motencoursdetraitement, 1, 1).ToUpper & Mid(motencoursdetraitement, 2, motencoursdetraitement.Length) & "</b>")
                        ligne = Replace(ligne, motencoursdetraitement.ToUpper, "<b>" & motencoursdetraitement.ToUpper & "</b>")

                        ' The location line is consumed here, so it is never tested as a title.
                        url = fluxDeDonnees.ReadLine

                        ' Locations without "http", "*" or "//" are taken as relative to the
                        ' application folder and appended to its path with no separator added.
                        If InStr(url, "http") = 0 And InStr(url, "*") = 0 And InStr(url, "//") = 0 Then
                            url = My.Application.Info.DirectoryPath & url
                        End If

                        ' When the file is not there and the location holds a backslash, only the
                        ' part after the last backslash is kept and passed to EmplacementBibliotheque
                        ' to be located again.
                        If File.Exists(url) = False And InStr(url, "\") <> 0 Then
                            ' Reversing, cutting at the first backslash and reversing back keeps
                            ' the file name: "C:\Livres\Genese.pdf" becomes "Genese.pdf".
                            url = StrReverse(url)
                            url = Mid(url, 1, InStr(url, "\") - 1)
                            url = StrReverse(url)
                            frmWeb.EmplacementBibliotheque(url, url)
                        End If

                        ' A missing local file is dropped under #BND# or marked as not owned, a
                        ' missing web-style location is marked as online, and an existing file
                        ' uses the escaped title as tooltip.
                        If File.Exists(url) = False Then
                            If InStr(url, "http") = 0 And InStr(url, "*") = 0 And InStr(url, "//") = 0 Then
                                If Encodage_Pref = "#BND#" Then
                                    Exit For
                                Else
                                    url = "#"
                                    Infobullecle1 = "Vous ne possédez pas cet ouvrage."
                                End If
                            Else
                                Infobullecle1 = "En ligne"
                            End If
                        Else
                            Infobullecle1 = tempresponse
                        End If

                        ' Only not-owned entries get the icon from location 172 in front of the
                        ' link.
                        If Infobullecle1 = "Vous ne possédez pas cet ouvrage." Then

                            Dim vt_ouvrir_web As String = ""
                            fctNavigationGenerale.EmplacementDuFichier(172, vt_ouvrir_web)

                            resultatsdico = "<img src='" & vt_ouvrir_web & "' width='16' height='16' /> <a title = '" & Infobullecle1 & "' href = '#*BIBLI_" & tempresponse & "'>" & Trim(ligne) & "</a>"
                        Else

                            ' The link target is '#*BIBLI_' plus the escaped unbolded title; the
                            ' visible text is the trimmed, bolded line.
                            resultatsdico = "<a title = '" & Infobullecle1 & "' href = '#*BIBLI_" & tempresponse & "'>" & Trim(ligne) & "</a>"
                        End If

                        Sortie = Sortie & " " & resultatsdico
                        ' Sortie only serves to tell whether anything matched; resultats holds the
                        ' page, one paragraph per matched title. Exit For stops at the first
                        ' matching word, so a title is listed once and only that word is bolded.
                        resultats = resultats & "<p><img src='ferme.jpg' border='0' /> " & resultatsdico
                        Exit For

                    End If

                Next

            Loop
        Catch excepention As Exception
        End Try

        ' Any exception while reading ends the scan silently; the titles matched so far are still
        ' saved below.
        fluxDeDonnees.Close()

        Dim vt_emplacement_fichier As String = ""
        Try
            fctNavigationGenerale.EmplacementDuFichier(170, vt_emplacement_fichier)

            ' With no match the page is a single "Aucune entrée." line, saved to location 171 like
            ' a normal result.
            If Sortie = "" Then resultats = "<br>Aucune entrée."

            Dim vt_emplacement_fichier2 As String = ""
            fctNavigationGenerale.EmplacementDuFichier(171, vt_emplacement_fichier2)
            fctNavigationGenerale.EnregistreCeDocument(resultats, vt_emplacement_fichier2)
        Catch exception As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Remplir les suggestions des dictionnaires linguistiques (autocomplétion)
    ''' </summary>
    Public Sub RemplirSuggestionsDictionnaires()

        'Remplir les suggestions des dictionnaires linguistiques (autocomplétion)

        Dim fluxDeDonnees As StreamReader = Nothing
        Dim Automplet As New AutoCompleteStringCollection
        Dim vt_emplacement_fichier As String = ""
        Dim mot As String = ""

        frmMain.Info.Text = "Dictionnaires linguistiques : initialisation de l'autocomplétion..."
        ' Refresh repaints frmMain so the status text shows while the word file loads.
        frmMain.Refresh()

        fctNavigationGenerale.EmplacementDuFichier(247, vt_emplacement_fichier)

        ' Each line of the word file becomes one suggestion; without the file the list stays empty.
        If File.Exists(vt_emplacement_fichier) Then
            fluxDeDonnees = New StreamReader(vt_emplacement_fichier)
            Do While fluxDeDonnees.Peek <> -1
                mot = fluxDeDonnees.ReadLine
                Automplet.Add(mot)
            Loop
            fluxDeDonnees.Close()
        End If

        ' The new collection replaces txtMot's suggestions as a whole, so calling this again
        ' reloads the list from the file.
        Me.txtMot.AutoCompleteCustomSource = Automplet

        frmMain.Info.Text = "Dictionnaires linguistiques."
        frmMain.Refresh()

    End Sub


    ''' <summary>
    ''' Lancer la recherche des mots (suite de la procédure antérieure)
    ''' </summary>
    Private Sub Lancement_Direct_Dictionnaires(ByVal mot As String, ByRef wb As String)

        ' The entry must hold a comma; otherwise nothing happens and wb keeps its value.
        If InStr(mot, ",") = 0 Then Exit Sub

        Dim code_langue As String = ""
        Dim emplacement As String = ""
        Dim ligneacopier As String = ""
        Dim reponsestrong As String = ""
        Dim originali As Boolean = False
        Dim originalid As Boolean = False
        Dim motrecherche As String = ""

        Dim mot_en_hebreu As String = ""
        Dim mot_en_grec As String = ""

        ' The parts are split at the first comma; the second starts two characters after it,
        ' skipping the comma and one following character: "abc, xyz" gives "abc" and "xyz".
        mot_en_hebreu = Mid(mot, 1, InStr(mot, ",") - 1)
        mot_en_grec = Mid(mot, InStr(mot, ",") + 2, mot.Length)


        ' The form is hidden in both outcomes below.
        Me.Visible = False
        fctNavigationGenerale.EmplacementDuFichier(250, emplacement)

        Dim fluxDeDonnees As StreamReader = New StreamReader(emplacement)

        Do While fluxDeDonnees.Peek <> -1
            ligneacopier = fluxDeDonnees.ReadLine

            ' A line in file 250 starting with the first part followed by a comma selects code G;
            ' no such line gives H.
            If Microsoft.VisualBasic.Left(ligneacopier, mot_en_hebreu.Length + 1) = mot_en_hebreu & "," Then originalid = True : Exit Do
        Loop

        fluxDeDonnees.Close()

        If originalid = True Then
            code_langue = "G"
        Else
            code_langue = "H"
        End If

        fctNavigationGenerale.EmplacementDuFichier(248, emplacement)

        fluxDeDonnees = New StreamReader(emplacement)

        ' The first part is the search key when its first character is one of those listed in the
        ' check, otherwise the second part is; the key ends with ';' so it matches a whole first
        ' field.
        Verifier_Si_Mot_NonUnicodeHebreuOuGrec(mot_en_hebreu, originali)

        If originali = True Then
            motrecherche = mot_en_hebreu & ";"
        Else
            motrecherche = mot_en_grec & ";"
        End If

        Try
            Do While fluxDeDonnees.Peek <> -1
                ligneacopier = fluxDeDonnees.ReadLine

                ' When no line matches, ligneacopier is emptied after the loop.
                If Microsoft.VisualBasic.Left(ligneacopier, motrecherche.Length) = motrecherche Then Exit Do
            Loop
            ' With no match the loop ends on the last line read, so the prefix is checked again
            ' and the line emptied when it differs.
            If Microsoft.VisualBasic.Left(ligneacopier, motrecherche.Length) <> motrecherche Then ligneacopier = ""
        Catch exception As Exception
            fctGestionDesErreurs.BP_Log(exception.Message & exception.StackTrace)
        End Try

        fluxDeDonnees.Close()

        Try
            If code_langue = "H" Then
                ' Both codes take the text after the second semicolon: "abc;x;123" gives "x;123"
                ' then "123". An empty line gives an empty result, and a line with one semicolon
                ' keeps all after it, since InStr returns 0 and Mid then starts at 1.
                reponsestrong = Mid(ligneacopier, InStr(ligneacopier, ";") + 1, ligneacopier.Length)
                reponsestrong = Mid(reponsestrong, InStr(reponsestrong, ";") + 1, reponsestrong.Length)
            Else
                reponsestrong = Mid(ligneacopier, InStr(ligneacopier, ";") + 1, ligneacopier.Length)
                reponsestrong = Mid(reponsestrong, InStr(reponsestrong, ";") + 1, reponsestrong.Length)
            End If
        Catch exception As Exception
            fctGestionDesErreurs.BP_Log(exception.Message & exception.StackTrace)
        End Try

        ' A caption containing "Request" switches to the morphology path: the form is closed and
        ' disposed, the analysis fills mot_en_alphabet_grec, and frmDonnees opens with it.
        If InStr(Me.Text, "Request") <> 0 Then

            Me.Close()
            Me.Dispose()

            Dim mot_en_alphabet_grec As String = ""

            Dim nomcomplet As String = ""
            fctAnalyseMorphologique.Strong_To_Uni(code_langue, reponsestrong, nomcomplet)

            If code_langue = "H" Then

                Dim vt_traduction As String = ""
                Dim mot_en_lettres_francaises As String = ""
                fctAnalyseMorphologique.AnalyseMorphologie_Hebreu_UN(vt_traduction, mot_en_alphabet_grec, reponsestrong, mot_en_lettres_francaises)

            Else

                Dim forme_grammaticale_mot As String = ""
                Dim esprit_declinaison As String = ""
                Dim nombre As String = ""
                Dim personne As String = ""
                Dim morph_grecque_complet As String = ""
                fctAnalyseMorphologique.AnalyseMotGrec_Strong(forme_grammaticale_mot, esprit_declinaison, nombre, reponsestrong, personne, mot_en_alphabet_grec, morph_grecque_complet)

            End If

            frmDonnees.txtMot.Text = mot_en_alphabet_grec
            frmDonnees.Show()
        Else

            ' Otherwise the code is returned through wb with an underscore, so G and 123 give
            ' "G_123", while the definition call gets them joined without it, "G123", before
            ' frmMain is shown modally.
            wb = code_langue & "_" & reponsestrong
            Lancer_Definition_Linguistique_frmReferences(code_langue & reponsestrong)

            frmMain.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Vérifier si le mot dans la langue originale est codé dans un système non unicode.
    ''' </summary>
    ''' <remarks>
    ''' Appelée par : Lancement_Direct_Dictionnaires
    ''' </remarks>
    Public Sub Verifier_Si_Mot_NonUnicodeHebreuOuGrec(ByVal mot As String, ByRef pasunicode As Boolean)

        ' Only the first character counts: the ASCII letters and ê or ô give True, any other first
        ' character or an empty word gives False.
        Select Case Mid(mot, 1, 1)

            Case "a"
                pasunicode = True

            Case "b"
                pasunicode = True

            Case "c"
                pasunicode = True

            Case "d"
                pasunicode = True

            Case "e"
                pasunicode = True

            Case "f"
                pasunicode = True

            Case "g"
                pasunicode = True

            Case "h"
                pasunicode = True

            Case "i"
                pasunicode = True

            Case "j"
                pasunicode = True

            Case "k"
                pasunicode = True

            Case "l"
                pasunicode = True

            Case "m"
                pasunicode = True

            Case "n"
                pasunicode = True

            Case "o"
                pasunicode = True

            Case "p"
                pasunicode = True

            Case "q"
                pasunicode = True

            Case "r"
                pasunicode = True

            Case "s"
                pasunicode = True

            Case "t"
                pasunicode = True

            Case "u"
                pasunicode = True

            Case "v"
                pasunicode = True

            Case "w"
                pasunicode = True

            Case "x"
                pasunicode = True

            Case "y"
                pasunicode = True

            Case "z"
                pasunicode = True

            Case "A"
                pasunicode = True

            Case "B"
                pasunicode = True

            Case "C"
                pasunicode = True

            Case "D"
                pasunicode = True

            Case "E"
                pasunicode = True

            Case "F"
                pasunicode = True

            Case "G"
                pasunicode = True

            Case "H"
                pasunicode = True

            Case "I"
                pasunicode = True

            Case "J"
                pasunicode = True

            Case "K"
                pasunicode = True

            Case "L"
                pasunicode = True

            Case "M"
                pasunicode = True

            Case "N"
                pasunicode = True

            Case "O"
                pasunicode = True

            Case "P"
                pasunicode = True

            Case "Q"
                pasunicode = True

            Case "R"
                pasunicode = True

            Case "S"
                pasunicode = True

            Case "T"
                pasunicode = True

            Case "U"
                pasunicode = True

            Case "V"
                pasunicode = True

            Case "W"
                pasunicode = True

            Case "X"
                pasunicode = True

            Case "Y"
                pasunicode = True

            Case "Z"
                pasunicode = True

            Case "ê"
                pasunicode = True

            Case "ô"
                pasunicode = True

            Case Else
                pasunicode = False
        End Select

    End Sub

#End Region

End Class
