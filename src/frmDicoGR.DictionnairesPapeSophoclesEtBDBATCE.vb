' Looks up a typed word in Greek and Hebrew dictionaries stored as text files and shows the entry
' as HTML in ctlWeb. The Greek lookups take two passes: a lemma index whose lines look like
' ';lemma;form;form;' maps the typed form to its lemma, then a second file is scanned for the line
' that starts with that lemma, and its brackets and digits are turned into colour tags. The BDB,
' TWOT and DBH lookups go through a Strong number instead. The Westphal, Calmet, Bost and TCE
' lookups match the word against a plain word list and fall back to a suggestion routine. Each
' display path first writes the HTML with EnregistreCeDocument and then navigates ctlWeb to that
' file, so the write must come first. Option Compare Text makes '=' on strings case-insensitive in
' this file, but String.Contains stays ordinal.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class frmDicoGR
    Inherits System.Windows.Forms.Form

#Region "DicoGR/Définition/Bailly supplément"
    ''' <summary>
    ''' Returns the coloured supplement line for mot through the ByRef supplement_bailly. It does
    ''' not display anything. If the lemma is not in the index, supplement_bailly is left exactly as
    ''' the caller passed it, so callers should clear it beforehand if they test it afterwards.
    ''' </summary>
    Sub Definition_SupplementBailly(ByVal mot As String, ByRef supplement_bailly As String)
        Dim emplacement As String
        Dim ligne As String
        Dim def_bailly As String
        Dim mot_suivant As String
        Dim sr As IO.StreamReader = Nothing
        Dim le_lemme_a_ete_trouve As Boolean
        Dim le_lemme_precis As String

        emplacement = ""
        ligne = ""
        def_bailly = ""
        mot_suivant = ""
        le_lemme_a_ete_trouve = False
        le_lemme_precis = ""
        ' The lemma search uses mot as it stands after GrecUni_BetaSansAccents. Since mot is
        ' ByVal, the caller's string is not changed.
        GrecUni_BetaSansAccents(mot)

        'RECHERCHE DU LEMME PRECIS
        '========================================================================================================
        Try
            EmplacementDuFichier(797, emplacement) 'DGBailly.txt (lemme seul) dans le dossier "Grec"
            sr = New IO.StreamReader(emplacement)
            Do While sr.Peek() <> -1
                ligne = sr.ReadLine()
                ' String.Contains is ordinal, so mot must already be lowercase to match the
                ' lowercased line. The ' ;' variant also accepts a form stored with a trailing
                ' space. Only the first matching line counts, because of Exit Do.
                If ligne.ToLower.Contains(";" & mot & ";") Or ligne.ToLower.Contains(";" & mot & " ;") Then
                    le_lemme_a_ete_trouve = True
                    ' For the line ';abc;xyz;' and mot 'xyz', dropping the first character gives
                    ' 'abc;xyz;', and cutting at the first ';' gives 'abc'. The ';mot;' match
                    ' guarantees a ';' after position 1, so InStr is never 0 here.
                    le_lemme_precis = Mid(ligne, 2, ligne.Length)
                    le_lemme_precis = Mid(le_lemme_precis, 1, InStr(le_lemme_precis, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        ' The Catch swallows every I/O error, so a missing index file behaves the same as an
        ' unknown word.
        If sr IsNot Nothing Then sr.Close()


        'RECHERCHE DE LA DEFINITION
        '=================================================================================================================
        If le_lemme_a_ete_trouve = True Then
            ' The second pass runs only when a lemma was found. It looks for the first line whose
            ' opening characters are exactly the lemma.
            EmplacementDuFichier(798, emplacement) 'DGBailly_LemmaSupplémentNumèrique (fichier de base créé à partir de Strong/lemme/parallèle/DGBaill_Corrigé.txt)
            Try
                sr = New IO.StreamReader(emplacement)
                Do While sr.Peek() <> -1
                    ligne = sr.ReadLine()
                    ' mot_suivant takes the first lemma-length+1 characters. For the lemma 'abc',
                    ' the line 'abc;def…' gives 'abc;'. Blank lines leave it at the '' set at the
                    ' end of each loop pass, which never matches.
                    If ligne <> "" Then mot_suivant = Mid(ligne, 1, le_lemme_precis.Length + 1)
                    ' Because mot_suivant is exactly as long as lemma plus separator, this only
                    ' accepts the lemma at the very start, followed by ';' or ','. So 'abcd;…' is
                    ' rejected for 'abc'.
                    If InStr(mot_suivant.ToLower, le_lemme_precis.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(mot_suivant.ToLower, le_lemme_precis.ToLower & ",", CompareMethod.Text) <> 0 Then
                        def_bailly = ligne
                        ' The matched line keeps its lemma prefix. Its ';' field separators become
                        ' spaces so the entry reads as running text.
                        def_bailly = Replace(def_bailly, ";", " ", 1, -1, CompareMethod.Text)
                        Exit Do
                    End If
                    mot_suivant = ""
                Loop
            Catch ex As Exception
            End Try
            sr.Close()
            ' Digits are coloured before any bracket tags are inserted, so ColoriserChiffres sees
            ' only the raw entry text.
            ColoriserChiffres("chiffres", "vert", def_bailly)
            ' Each bracket adds a <font> tag without closing it. Text inside ( ) turns blue,
            ' and ')' switches back to black; text from '[' to ']' turns gray.
            def_bailly = Replace(def_bailly, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Text)
            def_bailly = Replace(def_bailly, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Text)
            def_bailly = Replace(def_bailly, "[", "[<font color = 'gray'>", 1, -1, CompareMethod.Text)
            def_bailly = Replace(def_bailly, "]", "<font color = 'black'>]", 1, -1, CompareMethod.Text)
            ' This is the only place supplement_bailly is written.
            supplement_bailly = def_bailly
        End If
    End Sub
#End Region

#Region "Dico/GR/Définition/Pape"
    ''' <summary>
    ''' Interactive Pape lookup. It follows the same two-pass lemma-then-entry search as
    ''' Definition_SupplementBailly, then writes the result to an HTML file and shows it. Unlike
    ''' Definition_Pape, it does not pass mot through GrecUni_BetaSansAccents, so mot must already
    ''' be in the index's form and lowercase.
    ''' </summary>
    Private Sub DicoGR_Pape(ByVal mot As String)
        Dim emplacement As String
        Dim ligne As String
        Dim def_pape As String
        Dim mot_suivant As String
        Dim sr As IO.StreamReader = Nothing
        Dim le_lemme_a_ete_trouve As Boolean
        Dim le_lemme_precis As String
        Dim suggestion As String


        emplacement = ""
        ligne = ""
        def_pape = ""
        mot_suivant = ""
        le_lemme_a_ete_trouve = False
        le_lemme_precis = ""
        suggestion = ""

        'RECHERCHE DU LEMME PRECIS
        '========================================================================================================
        Try
            EmplacementDuFichier(803, emplacement) 'DGPape_LemmeSeul
            sr = New IO.StreamReader(emplacement)
            Do While sr.Peek() <> -1
                ligne = sr.ReadLine()
                ' Uses the same ';lemma;form;' index format and first-match rule as the Bailly
                ' lookup.
                If ligne.ToLower.Contains(";" & mot & ";") Or ligne.ToLower.Contains(";" & mot & " ;") Then
                    le_lemme_a_ete_trouve = True
                    le_lemme_precis = Mid(ligne, 2, ligne.Length)
                    le_lemme_precis = Mid(le_lemme_precis, 1, InStr(le_lemme_precis, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If sr IsNot Nothing Then sr.Close()

        '=====================
        ' Mot non trouvé
        '====================
        If le_lemme_a_ete_trouve = False Then
            ' For an unknown word, Remplir_Suggestion_DicoGR_Pape fills suggestion. Only an empty
            ' suggestion produces the message box. With a non-empty one, this method ends without
            ' displaying anything itself.
            Call Remplir_Suggestion_DicoGR_Pape(mot, suggestion)
            If suggestion = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
            End If

        Else
            'RECHERCHE DE LA DEFINITION
            '========================================================================================================
            Try
                EmplacementDuFichier(804, emplacement) 'DGPape_StrongCorrige
                sr = New IO.StreamReader(emplacement)
                Do While sr.Peek() <> -1
                    ligne = sr.ReadLine()
                    ' Uses the same start-of-line rule as the Bailly entry search: the lemma
                    ' followed by ';' or ','.
                    If ligne <> "" Then mot_suivant = Mid(ligne, 1, le_lemme_precis.Length + 1)
                    If InStr(mot_suivant.ToLower, le_lemme_precis.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(mot_suivant.ToLower, le_lemme_precis.ToLower & ",", CompareMethod.Text) <> 0 Then
                        def_pape = ligne
                        def_pape = Replace(def_pape, ";", " ", 1, -1, CompareMethod.Text)
                        Exit Do
                    End If
                    mot_suivant = ""
                Loop
            Catch ex As Exception
            End Try
            sr.Close()
            ' Uses the same digit and bracket colouring as the Bailly supplement.
            ColoriserChiffres("chiffres", "vert", def_pape)
            def_pape = Replace(def_pape, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Text)
            def_pape = Replace(def_pape, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Text)
            def_pape = Replace(def_pape, "[", "[<font color = 'gray'>", 1, -1, CompareMethod.Text)
            def_pape = Replace(def_pape, "]", "<font color = 'black'>]", 1, -1, CompareMethod.Text)

            'AFFICHAGE DU RESULTAT
            '=================================================================================================
            EmplacementDuFichier(3, emplacement)
            ' The Gentium font wrapper is prepended only after the bracket replacements, so those
            ' replacements never touch it.
            def_pape = "<font face = 'Gentium' size = '3'>" & def_pape
            ' The document must be saved before Navigate, since ctlWeb loads it from that file
            ' path.
            EnregistreCeDocument(def_pape, emplacement)
            ctlWeb.Navigate(emplacement)
            ' lstMots shows the lemma found in the index, not the form the user typed.
            lstMots.Text = le_lemme_precis
        End If

    End Sub
    ''' <summary>
    ''' Non-interactive Pape lookup returning the coloured entry through the ByRef def_pape.
    ''' def_pape is cleared at the start, so a caller always gets '' when the word is unknown.
    ''' </summary>
    Sub Definition_Pape(ByVal mot As String, ByRef def_pape As String)
        Dim emplacement As String
        Dim ligne As String
        Dim mot_suivant As String
        Dim sr As IO.StreamReader = Nothing
        Dim le_lemme_a_ete_trouve As Boolean
        Dim le_lemme_precis As String

        emplacement = ""
        ligne = ""
        def_pape = ""
        mot_suivant = ""
        le_lemme_a_ete_trouve = False
        le_lemme_precis = ""
        ' As in the Bailly supplement, mot is passed through GrecUni_BetaSansAccents before the
        ' ordinal, lowercase-sensitive index search.
        GrecUni_BetaSansAccents(mot)

        'RECHERCHE DU LEMME PRECIS
        '========================================================================================================
        Try
            EmplacementDuFichier(803, emplacement) 'DGPape_LemmeSeul
            sr = New IO.StreamReader(emplacement)
            Do While sr.Peek() <> -1
                ligne = sr.ReadLine()
                If ligne.ToLower.Contains(";" & mot & ";") Or ligne.ToLower.Contains(";" & mot & " ;") Then
                    le_lemme_a_ete_trouve = True
                    le_lemme_precis = Mid(ligne, 2, ligne.Length)
                    le_lemme_precis = Mid(le_lemme_precis, 1, InStr(le_lemme_precis, ";", CompareMethod.Text) - 1)
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If sr IsNot Nothing Then sr.Close()
        ' With no lemma, the function returns '' without opening the entry file.
        If le_lemme_a_ete_trouve = False Then
            def_pape = ""
            Exit Sub
        End If

        'RECHERCHE DE LA DEFINITION
        '========================================================================================================
        Try
            EmplacementDuFichier(804, emplacement) 'DGPape_StrongCorrige
            sr = New IO.StreamReader(emplacement)
            Do While sr.Peek() <> -1
                ligne = sr.ReadLine()
                If ligne <> "" Then mot_suivant = Mid(ligne, 1, le_lemme_precis.Length + 1)
                'SI L'ON TROUVE LA LIGNE CORRESPONDANTE
                If InStr(mot_suivant.ToLower, le_lemme_precis.ToLower & ";", CompareMethod.Text) <> 0 Or InStr(mot_suivant.ToLower, le_lemme_precis.ToLower & ",", CompareMethod.Text) <> 0 Then
                    def_pape = ligne
                    def_pape = Replace(def_pape, ";", " ", 1, -1, CompareMethod.Text)
                    Exit Do
                End If
                'SINON ON CONTINUE Jusqu'à CE QU'ON TROUVE POUR ALLER CHERCHER LA DEFINITION
                mot_suivant = ""
            Loop
        Catch ex As Exception
        End Try
        sr.Close()
        ' This colouring runs even when no entry line matched.
        ColoriserChiffres("chiffres", "vert", def_pape)
        def_pape = Replace(def_pape, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Text)
        def_pape = Replace(def_pape, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Text)
        def_pape = Replace(def_pape, "[", "[<font color = 'gray'>", 1, -1, CompareMethod.Text)
        def_pape = Replace(def_pape, "]", "<font color = 'black'>]", 1, -1, CompareMethod.Text)

    End Sub
#End Region

#Region "Dico/GR/Définition/Sophocles"
    ''' <summary>
    ''' Sophocles lookup. It finds the lemma in the 810 index with the same ';lemma;form;' rule,
    ''' then scans the Sophocles file with a looser match that tolerates leading '-' and '*'
    ''' markers. The result is written and displayed like the Pape entry.
    ''' </summary>
    Private Sub DicoGR_Sophocles(ByVal mot As String)
        Dim emplacement As String
        Dim ligne As String
        Dim def_sophocles As String
        Dim mot_suivant As String
        Dim sr As IO.StreamReader = Nothing
        Dim le_lemme_a_ete_trouve As Boolean
        Dim mot_trouve As String
        Dim suggestion As String

        emplacement = ""
        ligne = ""
        def_sophocles = ""
        mot_suivant = ""
        le_lemme_a_ete_trouve = False
        mot_trouve = ""
        suggestion = ""

        'RECHERCHE DU LEMME PRECIS
        '========================================================================================================
        Try
            EmplacementDuFichier(810, emplacement) 'DGSanz_Pour_Mots_Lemmes
            sr = New IO.StreamReader(emplacement)
            Do While sr.Peek() <> -1
                ligne = sr.ReadLine()
                ' As in the other Greek lookups, the match is ordinal, so mot must be lowercase.
                ' The first matching line wins.
                If ligne.ToLower.Contains(";" & mot & ";") Or ligne.ToLower.Contains(";" & mot & " ;") Then
                    le_lemme_a_ete_trouve = True
                    mot_trouve = Mid(ligne, 2, ligne.Length)
                    mot_trouve = Mid(mot_trouve, 1, InStr(mot_trouve, ";", CompareMethod.Text) - 1)
                    le_lemme_a_ete_trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If sr IsNot Nothing Then sr.Close()

        '=====================
        ' Mot non trouvé
        '====================
        If le_lemme_a_ete_trouve = False Then
            ' An empty suggestion shows the message box. A non-empty one ends the method without a
            ' display here.
            Call Remplir_Suggestion_DicoGR_Sophocles(mot, suggestion)
            If suggestion = "" Then
                MessageBox.Show("Mot inconnu !", "Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
            End If

        Else
            'RECHERCHE DE LA DEFINITION
            '========================================================================================================
            Dim ligne_depouillee As String = ""
            Try
                EmplacementDuFichier(232, emplacement) 'Sophocles_Avec_Lemmes (pris net de Sophocles-Greek_Lexicon_0.0.1.9.xml)
                sr = New IO.StreamReader(emplacement)
                Do While sr.Peek() <> -1
                    ligne = sr.ReadLine()
                    ' A copy with every '-' and '*' removed is used only for the first-character
                    ' test. def_sophocles keeps the original line, markers included.
                    ligne_depouillee = Replace(ligne, "-", "", 1, -1, CompareMethod.Text)
                    ligne_depouillee = Replace(ligne_depouillee, "*", "", 1, -1, CompareMethod.Text)

                    ' Three tests must all pass. The line must contain the lemma (case-sensitive).
                    ' The lemma must appear within the first length+2 characters
                    ' (case-insensitive). The first character after stripping markers must equal
                    ' the lemma's first character. For the lemma 'abc', '*abc;…' passes, while
                    ' 'xabc;…' fails the first-character test.
                    If ligne.Contains(mot_trouve) AndAlso (InStr(Mid(ligne, 1, mot_trouve.Length + 2), mot_trouve, CompareMethod.Text) <> 0 And Mid(ligne_depouillee, 1, 1) = Mid(mot_trouve, 1, 1)) Then
                        def_sophocles = ligne
                        ' Semicolons become spaces, as in the other Greek entries.
                        def_sophocles = Replace(def_sophocles, ";", " ", 1, -1, CompareMethod.Text)
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
            End Try
            sr.Close()
            ColoriserChiffres("chiffres", "vert", def_sophocles)
            def_sophocles = Replace(def_sophocles, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Text)
            def_sophocles = Replace(def_sophocles, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Text)
            def_sophocles = Replace(def_sophocles, "[", "[<font color = 'gray'>", 1, -1, CompareMethod.Text)
            def_sophocles = Replace(def_sophocles, "]", "<font color = 'black'>]", 1, -1, CompareMethod.Text)

            EmplacementDuFichier(3, emplacement)
            ' Same font wrapper, save-then-navigate order and lstMots update as DicoGR_Pape, using
            ' the lemma from the index.
            def_sophocles = "<font face = 'Gentium' size = '3'>" & def_sophocles
            EnregistreCeDocument(def_sophocles, emplacement)
            ctlWeb.Navigate(emplacement)
            lstMots.Text = mot_trouve
        End If

    End Sub
#End Region

#Region "Dico/HEB/BDB & co"

    ''' <summary>
    ''' Hebrew lookup through a Strong number. The typed lemma is resolved to a Strong number,
    ''' Definition_BDB fills the entry from it, and lstMots shows the Hebrew form rebuilt from that
    ''' number.
    ''' </summary>
    Private Sub DicoHEB_BDB(ByVal mot As String)
        Dim mot_trouve As String
        Dim definition As String
        Dim mot_explique As String
        Dim emplacement As String
        Dim mot_en_Hebreu As String
        Dim suggestion_lemme As String
        Dim suggestion_definition As String

        mot_en_Hebreu = ""
        suggestion_lemme = ""
        suggestion_definition = ""
        emplacement = ""
        mot_trouve = ""
        definition = ""
        mot_explique = ""

        ' mot is trimmed before lookup, so surrounding spaces do not block a match.
        StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(Trim(mot), mot_trouve)
        EmplacementDuFichier(3, emplacement)
        ' Both '' and '-' from StrongDuMotHebreu_Depuis_LemmeUniFormeNominale count as not found.
        If mot_trouve = "" Or mot_trouve = "-" Then
            ' Suggestions_LemmesHebreu_DepuisFormeBetaCode receives the untrimmed mot. Its
            ' suggestion_definition is displayed only when it also returned a non-empty
            ' suggestion_lemme.
            Call Suggestions_LemmesHebreu_DepuisFormeBetaCode(mot, suggestion_lemme, suggestion_definition)
            If suggestion_lemme <> "" Then
                EnregistreCeDocument(suggestion_definition, emplacement)
                ctlWeb.Navigate(emplacement)
            Else
                ' mot_trouve is shown in the message title, so its '-' value is visible there.
                MessageBox.Show("Mot inconnu !", "Strong = " & mot_trouve & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If
        ' Strong_To_Uni turns the Strong number back into Hebrew text for lstMots, rather than
        ' echoing the typed input.
        Strong_To_Uni("hébreu", mot_trouve, mot_en_Hebreu)
        ' The BDB entry is displayed as returned, with no extra wrapper or colouring here.
        Definition_BDB(mot_trouve, definition)
        mot_explique = definition

        EmplacementDuFichier(3, emplacement)
        EnregistreCeDocument(mot_explique, emplacement)
        ctlWeb.Navigate(emplacement)
        lstMots.Text = mot_en_Hebreu

    End Sub
    ''' <summary>
    ''' Same flow as DicoHEB_BDB, including the '' or '-' test and the suggestion fallback. Only the
    ''' definition routine, Definition_TWOT, differs.
    ''' </summary>
    Private Sub DicoHEB_TWOT(ByVal mot As String)
        Dim mot_trouve As String
        Dim definition As String
        Dim mot_explique As String
        Dim emplacement As String
        Dim mot_en_Hebreu As String
        Dim suggestion_lemme As String
        Dim suggestion_definition As String

        mot_en_Hebreu = ""
        suggestion_lemme = ""
        suggestion_definition = ""
        emplacement = ""
        mot_trouve = ""
        definition = ""
        mot_explique = ""

        ''RECHERCHE DU LEMME PRECIS
        ''========================================================================================================
        StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(Trim(mot), mot_trouve)
        EmplacementDuFichier(3, emplacement)
        If mot_trouve = "" Or mot_trouve = "-" Then
            Call Suggestions_LemmesHebreu_DepuisFormeBetaCode(mot, suggestion_lemme, suggestion_definition)
            If suggestion_lemme <> "" Then
                EnregistreCeDocument(suggestion_definition, emplacement)
                ctlWeb.Navigate(emplacement)
            Else
                MessageBox.Show("Mot inconnu !", "Strong = " & mot_trouve & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If
        Strong_To_Uni("hébreu", mot_trouve, mot_en_Hebreu)

        ''RECHERCHE DE LA DEFINITION
        ''========================================================================================================
        Definition_TWOT(mot_trouve, definition)
        mot_explique = definition
        EmplacementDuFichier(3, emplacement)
        EnregistreCeDocument(mot_explique, emplacement)
        ctlWeb.Navigate(emplacement)
        lstMots.Text = mot_en_Hebreu


    End Sub
    ''' <summary>
    ''' Same flow as DicoHEB_BDB. Only the definition comes from Definition_DBH.
    ''' </summary>
    Private Sub DicoHEB_DBH(ByVal mot As String)
        Dim mot_trouve As String
        Dim definition As String
        Dim mot_explique As String
        Dim emplacement As String
        Dim mot_en_Hebreu As String
        Dim suggestion_lemme As String
        Dim suggestion_definition As String

        mot_en_Hebreu = ""
        suggestion_lemme = ""
        suggestion_definition = ""
        emplacement = ""
        mot_trouve = ""
        definition = ""
        mot_explique = ""

        StrongDuMotHebreu_Depuis_LemmeUniFormeNominale(Trim(mot), mot_trouve)
        EmplacementDuFichier(3, emplacement)
        If mot_trouve = "" Or mot_trouve = "-" Then
            Call Suggestions_LemmesHebreu_DepuisFormeBetaCode(mot, suggestion_lemme, suggestion_definition)
            If suggestion_lemme <> "" Then
                EnregistreCeDocument(suggestion_definition, emplacement)
                ctlWeb.Navigate(emplacement)
            Else
                MessageBox.Show("Mot inconnu !", "Strong = " & mot_trouve & "; Mot = " & mot, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If
        Strong_To_Uni("hébreu", mot_trouve, mot_en_Hebreu)

        ''RECHERCHE DE LA DEFINITION
        ''========================================================================================================
        Definition_DBH(mot_trouve, definition)
        mot_explique = definition

        EmplacementDuFichier(3, emplacement)
        EnregistreCeDocument(mot_explique, emplacement)
        ctlWeb.Navigate(emplacement)
        lstMots.Text = mot_en_Hebreu
    End Sub
#End Region

#Region "Dico/HEB/BANQUE D'OUTILS (Westphal, Calmet, Bost, TCE)"
    ''' <summary>
    ''' Westphal lookup. The typed word must equal a whole line of the word list, ignoring case. On
    ''' a match, mot takes the list's own spelling for both the definition call and the heading.
    ''' </summary>
    Private Sub DicoHEB_Westphal(ByVal mot As String)
        Dim def As String
        Dim suggestion As String
        Dim emplacement As String

        def = ""
        suggestion = ""
        emplacement = ""
        EmplacementDuFichier(150, emplacement) 'Westphal 
        Dim seul_mot_trouve As String = ""
        Dim mot_a_ete_trouve As Boolean = False

        Dim sr As IO.StreamReader = Nothing
        ' Backticks become apostrophes so the input matches the list's spelling of apostrophes.
        mot = Replace(mot, "`", "'", 1, -1, CompareMethod.Text)

        Try
            sr = New IO.StreamReader(emplacement)
            Do While sr.Peek() <> -1
                seul_mot_trouve = sr.ReadLine()
                ' Unlike Calmet, Bost and TCE, list lines are not trimmed here, so a line with
                ' trailing spaces never matches.
                If seul_mot_trouve.ToLower = mot.ToLower Then
                    ' mot adopts the exact casing and spelling from the list. Definition_Westphal
                    ' and the heading rely on that spelling.
                    mot = seul_mot_trouve
                    mot_a_ete_trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If sr IsNot Nothing Then sr.Close()
        '=====================
        ' Mot non trouvé
        '====================
        If mot_a_ete_trouve = False Then
            ' Remplir_Suggestion_DicoGR_GENERIQUE receives the same file number as the word list.
            ' A non-empty suggestion is shown as the whole document.
            Call Remplir_Suggestion_DicoGR_GENERIQUE(150, mot, suggestion)
            If suggestion <> "" Then
                def = suggestion
                EmplacementDuFichier(3, emplacement)
                EnregistreCeDocument(def, emplacement)
                ctlWeb.Navigate(emplacement)
            Else
                ' The message shows mot after the backtick replacement.
                MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        '=====================
        ' Mot  trouvé
        '====================
        Definition_Westphal(mot, def)
        If def <> "" Then
            ' The heading is the uppercased word in bold blue, followed by the body in black,
            ' justified. An empty def gets no heading.
            def = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b>" & "<font size = '3'><p align = 'justify'><font color = 'black'>" & def
        End If
        ' Westphal output goes to this path rather than the number 3 used by the other lookups. An
        ' empty def is still saved and navigated to.
        EmplacementDuFichier(163, emplacement) 'modelecopieweb9.html (style dico1)
        EnregistreCeDocument(def, emplacement)
        ctlWeb.Navigate(emplacement)
        lstMots.Text = mot


    End Sub
    ''' <summary>
    ''' Same flow as DicoHEB_Westphal, except that list lines are trimmed before comparison and the
    ''' result is written to the number 3 path.
    ''' </summary>
    Private Sub DicoHEB_Calmet(ByVal mot As String)
        Dim def As String
        Dim suggestion As String
        Dim emplacement As String

        def = ""
        suggestion = ""
        emplacement = ""
        EmplacementDuFichier(152, emplacement) 'CliquableCalmet.txt
        Dim seul_mot_trouve As String = ""
        Dim mot_a_ete_trouve As Boolean = False
        Dim sr As IO.StreamReader = Nothing
        mot = Replace(mot, "`", "'", 1, -1, CompareMethod.Text)
        Try
            sr = New IO.StreamReader(emplacement)
            Do While sr.Peek() <> -1
                seul_mot_trouve = sr.ReadLine()
                ' Trimming lets list lines with stray spaces still match the typed word.
                seul_mot_trouve = Trim(seul_mot_trouve)
                If seul_mot_trouve.ToLower = mot.ToLower Then
                    mot = seul_mot_trouve
                    mot_a_ete_trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If sr IsNot Nothing Then sr.Close()
        '=====================
        ' Mot non trouvé
        '====================
        If mot_a_ete_trouve = False Then
            Call Remplir_Suggestion_DicoGR_GENERIQUE(152, mot, suggestion)
            If suggestion <> "" Then
                def = suggestion
                EmplacementDuFichier(3, emplacement)
                EnregistreCeDocument(def, emplacement)
                ctlWeb.Navigate(emplacement)
            Else
                MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        '=====================
        ' Mot  trouvé
        '====================
        Definition_Calmet(mot, def)
        If def <> "" Then
            def = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b>" & "<font size = '3'><p align = 'justify'><font color = 'black'>" & def
        End If
        EmplacementDuFichier(3, emplacement)
        EnregistreCeDocument(def, emplacement)
        ctlWeb.Navigate(emplacement)
        lstMots.Text = mot
    End Sub
    ''' <summary>
    ''' Same flow as DicoHEB_Calmet, with the Bost word list (154) and Definition_Bost.
    ''' </summary>
    Private Sub DicoHEB_Bost(ByVal mot As String)
        Dim def As String
        Dim suggestion As String
        Dim emplacement As String

        def = ""
        suggestion = ""
        emplacement = ""
        EmplacementDuFichier(154, emplacement) 'CliquableBost
        Dim seul_mot_trouve As String = ""
        Dim mot_a_ete_trouve As Boolean = False
        Dim sr As IO.StreamReader = Nothing
        mot = Replace(mot, "`", "'", 1, -1, CompareMethod.Text)
        Try
            sr = New IO.StreamReader(emplacement)
            Do While sr.Peek() <> -1
                seul_mot_trouve = sr.ReadLine()
                ' Trimming lets list lines with stray spaces still match the typed word.
                seul_mot_trouve = Trim(seul_mot_trouve)
                If seul_mot_trouve.ToLower = mot.ToLower Then
                    mot = seul_mot_trouve
                    mot_a_ete_trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If sr IsNot Nothing Then sr.Close()
        '=====================
        ' Mot non trouvé
        '====================
        If mot_a_ete_trouve = False Then
            Call Remplir_Suggestion_DicoGR_GENERIQUE(154, mot, suggestion)
            If suggestion <> "" Then
                def = suggestion
                EmplacementDuFichier(3, emplacement)
                EnregistreCeDocument(def, emplacement)
                ctlWeb.Navigate(emplacement)
            Else
                MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        '=====================
        ' Mot  trouvé
        '====================
        Definition_Bost(mot, def)
        If def <> "" Then
            def = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b>" & "<font size = '3'><p align = 'justify'><font color = 'black'>" & def
        End If
        EmplacementDuFichier(3, emplacement)
        EnregistreCeDocument(def, emplacement)
        ctlWeb.Navigate(emplacement)
        lstMots.Text = mot
    End Sub

    ''' <summary>
    ''' Same flow as DicoHEB_Calmet, using the 872 word list. The definition comes from
    ''' frmReferences.Definition_TCE instead of a method of this form.
    ''' </summary>
    Private Sub DicoHEB_TCE(ByVal mot As String) 'Trésor de la Langue Hébraïque Classique
        Dim def As String
        Dim suggestion As String
        Dim emplacement As String

        def = ""
        suggestion = ""
        emplacement = ""
        EmplacementDuFichier(872, emplacement) 'THEBREU_LEM
        Dim seul_mot_trouve As String = ""
        Dim mot_a_ete_trouve As Boolean = False
        Dim sr As IO.StreamReader = Nothing
        mot = Replace(mot, "`", "'", 1, -1, CompareMethod.Text)
        Try
            sr = New IO.StreamReader(emplacement)
            Do While sr.Peek() <> -1
                seul_mot_trouve = sr.ReadLine()
                ' Trimming lets list lines with stray spaces still match the typed word.
                seul_mot_trouve = Trim(seul_mot_trouve)
                If seul_mot_trouve.ToLower = mot.ToLower Then
                    mot = seul_mot_trouve
                    mot_a_ete_trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
        If sr IsNot Nothing Then sr.Close()
        '=====================
        ' Mot non trouvé
        '====================
        If mot_a_ete_trouve = False Then
            ' The suggestion routine receives the same file number, 872, as the word list.
            Call Remplir_Suggestion_DicoGR_GENERIQUE(872, mot, suggestion)
            If suggestion <> "" Then
                def = suggestion
                EmplacementDuFichier(3, emplacement)
                EnregistreCeDocument(def, emplacement)
                ctlWeb.Navigate(emplacement)
            Else
                MessageBox.Show("Pas de résultat pour " & mot, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If

        '=====================
        ' Mot  trouvé
        '====================
        frmReferences.Definition_TCE(mot, def)
        If def <> "" Then
            ' Uses the same heading format as the other word-list lookups: the word uppercased in
            ' bold blue, then a black justified body.
            def = "<font face = 'Gentium' size = '4'><font color = 'blue'><b>" & mot.ToUpper & "</b>" & "<font size = '3'><p align = 'justify'><font color = 'black'>" & def
        End If
        EmplacementDuFichier(3, emplacement)
        EnregistreCeDocument(def, emplacement)
        ctlWeb.Navigate(emplacement)
        lstMots.Text = mot
    End Sub

#End Region


End Class
