' Searches a library index file for the words typed by the user and writes the matches as an HTML
' list of links. It also fills the autocomplete list of txtMot from a word file. A "word, word"
' dictionary request is turned into a G or H prefix plus a number, using two linguistic files.
' Depending on whether the form title contains "Request", the result then goes either to
' frmDonnees after morphological analysis or to Lancer_Definition_Linguistique_frmReferences. The
' search reads the index as pairs of lines: a title line that is matched against the words, then
' the path line that follows it.
Imports Bible_Parser.fctGestionDesErreurs
Imports Bible_Parser.fctNavigationGenerale
Imports System.Windows.Forms
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    Private Sub Ajouter_Bibli_GR(ByVal mots As String)
        Dim fichierPhysique As String = ""

        fctNavigationGenerale.EmplacementDuFichier(NomsDesRessourcesInternes.FICHIER_LOCAL_BIBLI_GR, fichierPhysique)
        Dim DataIn As New StreamReader(fichierPhysique)

        Dim Ligne As String = ""
        Dim LigneSansMAJ As String = ""
        Dim Mot As String = ""
        Dim LignesPourTous As String = ""
        Dim DonneesPourTous As String = ""
        Dim Page As String = ""
        Dim ClefPage As String = ""
        Dim LePlusGrandTitreDePage As String = "Ouvrir cet ouvrage"

        Dim mottrouver() As String
        ' Several spaces in a row give empty entries; the Mot <> "" test below skips them.
        mottrouver = mots.Split(" ")

        Dim monMot As String = ""
        Dim TitrePage As String = ""

        Dim OptionSelectionDesPrincipalesReferences As String = ""
        ' Preference 25 holding "#BND#" makes matched local books that cannot be found drop out of
        ' the list instead of being listed as not owned.
        Call frmMain.LectureDesPreferences(25, OptionSelectionDesPrincipalesReferences)

        Try

            While DataIn.Peek <> -1
                Ligne = DataIn.ReadLine
                LigneSansMAJ = Ligne.ToLower

                For i As Integer = LBound(mottrouver) To UBound(mottrouver)

                    monMot = mottrouver(i)
                    Mot = monMot.ToLower

                    ' The match is case-insensitive, but lines containing a backslash are never
                    ' taken as titles. A path line that was not consumed after a title therefore
                    ' cannot be listed.
                    If Mot <> "" And LigneSansMAJ.Contains(Mot) And InStr(LigneSansMAJ, "\") = 0 Then

                        ClefPage = Ligne
                        ' Replace with Start = 1 and the default binary compare bolds every
                        ' occurrence in three spellings: as typed, with a capital first letter,
                        ' and in upper case. With "paul" on the line "Epître de Paul", only the
                        ' second replacement applies and gives "<b>Paul</b>".
                        Ligne = Replace(Ligne, monMot, "<b>" & monMot & "</b>", 1)

                        Ligne = Replace(Ligne, Mid(monMot, 1, 1).ToUpper & Mid(monMot, 2, monMot.Length), "<b>" & Mid(monMot, 1, 1).ToUpper & Mid(monMot, 2, monMot.Length) & "</b>", 1)

                        Ligne = Replace(Ligne, monMot.ToUpper, "<b>" & monMot.ToUpper & "</b>", 1)

                        ' The line after a matched title is consumed here as its target, so the
                        ' While loop never tests it as a title.
                        TitrePage = DataIn.ReadLine

                        ' Anything that is not a URL and has no "*" is treated as relative to the
                        ' application folder. It is appended as it is, with no separator inserted.
                        If InStr(TitrePage, "http") = 0 And InStr(TitrePage, "*") = 0 And InStr(TitrePage, "//") = 0 Then
                            TitrePage = My.Application.Info.DirectoryPath & TitrePage
                        End If

                        ' Reversing, cutting at the first backslash and reversing back keeps only
                        ' the file name: "D:\livres\x.pdf" becomes "x.pdf". That name is then
                        ' passed as both arguments of frmWeb.EmplacementBibliotheque.
                        If Not File.Exists(TitrePage) And InStr(TitrePage, "\") > 0 Then

                            TitrePage = StrReverse(TitrePage)
                            TitrePage = Mid(TitrePage, 1, InStr(TitrePage, "\") - 1)
                            TitrePage = StrReverse(TitrePage)

                            frmWeb.EmplacementBibliotheque(TitrePage, TitrePage)
                        End If

                        If File.Exists(TitrePage) Then
                            ' An existing file gets the unbolded title line as its tooltip. The
                            ' other branches set either "not owned" or "En ligne".
                            LePlusGrandTitreDePage = ClefPage
                        Else

                            If InStr(TitrePage, "http") = 0 And InStr(TitrePage, "*") = 0 And InStr(TitrePage, "//") = 0 Then 'Si c'est un fichier physique

                                If OptionSelectionDesPrincipalesReferences = "#BND#" Then
                                    ' Exit For leaves this line without adding anything, so the
                                    ' missing book is silently omitted.
                                    Exit For
                                End If

                                TitrePage = "#"
                                LePlusGrandTitreDePage = "Vous ne possédez pas cet ouvrage."

                            Else
                                LePlusGrandTitreDePage = "En ligne"
                            End If
                        End If

                        If LePlusGrandTitreDePage = "Vous ne possédez pas cet ouvrage." Then
                            Dim imageme As String = ""
                            fctNavigationGenerale.EmplacementDuFichier(NomsDesRessourcesInternes.ICONE_BALISE_GROSSE, imageme)

                            ' Books not owned get a small icon in front of them. In every case the
                            ' href carries "#*BIBLI_" followed by the raw title line, which serves
                            ' as the key for the click.
                            Page = "<img src='" & imageme & "' width='16' height='16' /> " & "<a title = '" & LePlusGrandTitreDePage & "' href = '#*BIBLI_" & ClefPage & "'>" & Trim(Ligne) & "</a>"
                        Else
                            Page = "<a title = '" & LePlusGrandTitreDePage & "' href = '#*BIBLI_" & ClefPage & "'>" & Trim(Ligne) & "</a>"
                        End If
                        ' LignesPourTous is only tested for emptiness further down.
                        ' DonneesPourTous holds the HTML that is actually saved.
                        LignesPourTous = LignesPourTous & " " & Page
                        DonneesPourTous = DonneesPourTous & "<p><img src='ferme.jpg' border='0' /> " & Page
                        ' At most one entry is added per line, even when several search words
                        ' match it.
                        Exit For
                    End If

                Next

            End While

        Catch ex As System.Exception

        End Try

        ' Any read error ends the loop silently; the entries collected so far are kept and the
        ' reader is still closed.
        DataIn.Close()

        Dim fichierReferencesTemporaire As String = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(NomsDesRessourcesInternes.FICHIER_HTM_DE_REFERENCES_TEMP, fichierReferencesTemporaire)

            If LignesPourTous = "" Then
                ' An empty search result produces the text "Aucune entrée." instead of an empty
                ' page.
                DonneesPourTous = "<br>Aucune entrée."
            End If

            Dim FicheTotale As String = ""
            fctNavigationGenerale.EmplacementDuFichier(NomsDesRessourcesInternes.FICHIER_HTM_DE_REFERENCES_TOTAL, FicheTotale)
            ' The whole page is written to the resolved total references file. Errors here are
            ' swallowed.
            fctNavigationGenerale.EnregistreCeDocument(DonneesPourTous, FicheTotale)
        Catch ex As System.Exception

        End Try

    End Sub

#Region "Suggestions de mot dans la recherche approximative"
    ''' <summary>
    ''' Loads each line of the dictionary word file as one suggestion for txtMot. If the file is
    ''' missing, an empty list is still assigned, so suggestions are cleared. frmMain is refreshed
    ''' before and after so the status text appears during this synchronous load.
    ''' </summary>
    Public Sub RemplirSuggestionsDictionnaires()
        Dim ProgrammeMonEmplacement As String = ""

        Dim SortieMonBibOuverte As StreamReader = Nothing

        Dim MotsAuto As New AutoCompleteStringCollection

        Dim ligne As String

        frmMain.Info.Text = "Dictionnaires linguistiques : initialisation de l'autocomplétion..."
        frmMain.Refresh()

        fctNavigationGenerale.EmplacementDuFichier(NomsDesRessourcesInternes.FICHIER_DES_MOST_DES_DICTIONNAIRES, ProgrammeMonEmplacement)

        If File.Exists(ProgrammeMonEmplacement) Then

            SortieMonBibOuverte = File.OpenText(ProgrammeMonEmplacement)

            While Not (SortieMonBibOuverte.EndOfStream)

                ligne = SortieMonBibOuverte.ReadLine
                MotsAuto.Add(ligne)
            End While
            SortieMonBibOuverte.Close()
        End If

        Me.txtMot.AutoCompleteCustomSource = MotsAuto
        Me.txtMot.AutoCompleteMode = AutoCompleteMode.Suggest
        Me.txtMot.AutoCompleteSource = AutoCompleteSource.CustomSource

        frmMain.Info.Text = "Dictionnaires linguistiques."
        frmMain.Refresh()

    End Sub

    ''' <summary>
    ''' Expects "dictionaryword, word", with exactly one character after the comma: "logos, λόγος"
    ''' gives motdico "logos" and mot "λόγος". Input without a comma does nothing.
    ''' </summary>
    Private Sub Lancement_Direct_Dictionnaires(ByVal mot As String)

        If InStr(mot, ",") = 0 Then
        Else

            Dim initiales As String = ""
            Dim LigneParseStrong As String = ""
            Dim ligneBrut As String = ""
            Dim numero As String = ""

            Dim pasunicode As Boolean = False

            Dim motdico As String = ""

            Dim mottrouve As Boolean = False

            Dim motsuivant As String = ""

            motdico = Mid(mot, 1, InStr(mot, ",") - 1)
            mot = Mid(mot, InStr(mot, ",") + 2, mot.Length)

            ' The form is hidden before the file scans because it is later closed, or replaced by
            ' a dialog.
            Me.Visible = False

            fctNavigationGenerale.EmplacementDuFichier(NomsDesRessourcesInternes.FICHIER_LINGUI_PARSE_STRONG, LigneParseStrong)

            Dim sr As New StreamReader(LigneParseStrong)

            While sr.Peek <> -1
                ligneBrut = sr.ReadLine
                ' Only a line that starts with motdico followed by a comma counts. Finding one
                ' selects the "G" prefix; otherwise "H" is used.
                If Strings.Left(ligneBrut, motdico.Length + 1) = motdico & "," Then 'On vérifie que le mot n'est pas n'importe où mais bien au début
                    mottrouve = True
                    Exit While
                End If
            End While
            sr.Close()

            If mottrouve Then
                initiales = "G"
            Else
                initiales = "H"
            End If

            fctNavigationGenerale.EmplacementDuFichier(NomsDesRessourcesInternes.FICHIER_LINGUISTIQUE_STRONG, LigneParseStrong)

            sr = New StreamReader(LigneParseStrong)

            Verifier_Si_Mot_NonUnicodeHebreuOuGrec(motdico, pasunicode)

            ' A key starting with a Latin letter, ê or ô is looked up by motdico. Any other key is
            ' looked up by the second word.
            If pasunicode Then
                motsuivant = motdico & ";"
            Else
                motsuivant = mot & ";"
            End If

            Try
                ' The scan stops at the first line starting with the key and ";". If no line
                ' matches, ligneBrut keeps the last line of the file.
                While sr.Peek <> -1
                    ligneBrut = sr.ReadLine
                    If Strings.Left(ligneBrut, motsuivant.Length) = motsuivant Then
                        Exit While
                    End If

                End While
            Catch ex As System.Exception
                BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            End Try

            sr.Close()

            Try
                If initiales = "H" Then
                    ' numero is whatever follows the second ";": "logos;x;3056" gives "x;3056",
                    ' then "3056". If a ";" is missing, InStr returns 0 and Mid keeps the whole
                    ' text.
                    numero = Mid(ligneBrut, InStr(ligneBrut, ";") + 1, ligneBrut.Length)
                    numero = Mid(numero, InStr(numero, ";") + 1, numero.Length)
                Else
                    numero = Mid(ligneBrut, InStr(ligneBrut, ";") + 1, ligneBrut.Length)
                    numero = Mid(numero, InStr(numero, ";") + 1, numero.Length)
                End If
            Catch ex As System.Exception
                BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            End Try

            ' InStr returns a position, and any non-zero position counts as True, so this branch
            ' runs whenever the form title contains "Request".
            If InStr(Me.Text, "Request") Then

                Me.Close()
                ' The form is disposed before the analysis, so the rest of this branch uses only
                ' local values and other forms.
                Me.Dispose()

                Dim motplat As String = ""
                Dim mot_traduit As String = ""
                fctAnalyseMorphologique.Strong_To_Uni(initiales, numero, motplat)
                If initiales = "H" Then
                    Dim sourceHebreu As String = ""
                    Dim LeMotDuDictionnaire As String
                    LeMotDuDictionnaire = ""
                    ' Hebrew and Greek analyses both return the translated word in mot_traduit,
                    ' which is shown in frmDonnees.
                    fctAnalyseMorphologique.AnalyseMorphologie_Hebreu_UN(sourceHebreu, mot_traduit, numero, LeMotDuDictionnaire)
                Else
                    Dim rgAffixe As String = ""
                    Dim rgLangue As String = ""
                    Dim leMotDuDico As String = ""
                    Dim EtatDuMot As String = ""
                    Dim TempsDeLaConjugaison As String = ""
                    fctAnalyseMorphologique.AnalyseMotGrec_Strong(rgAffixe, rgLangue, leMotDuDico, numero, TempsDeLaConjugaison, mot_traduit, EtatDuMot)

                End If

                frmDonnees.txtMot.Text = mot_traduit
                frmDonnees.Show()
            Else
                ' The definition is opened with the prefix and number joined, for example "G3056".
                ' frmMain is then shown modally.
                Call Lancer_Definition_Linguistique_frmReferences(initiales & numero)
                frmMain.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the first character is checked. An empty string yields "", falls to Case Else and
    ''' leaves pasunicode False.
    ''' </summary>
    Public Sub Verifier_Si_Mot_NonUnicodeHebreuOuGrec(ByVal mot As String, ByRef pasunicode As Boolean)
        Dim debutsansunicode As String = ""
        debutsansunicode = Mid(mot, 1, 1)

        Select Case debutsansunicode
            Case "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m", "n", "o", "p", "q", "r", "s", "t", "u", "v", "w", "x", "y", "z"
                pasunicode = True
            Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"
                pasunicode = True
            ' ê and ô are the only accented letters accepted as plain text; every other non-ASCII
            ' first character counts as Unicode Hebrew or Greek.
            Case "ê", "ô"
                pasunicode = True
            Case Else
                pasunicode = False
        End Select

    End Sub
#End Region

End Class
