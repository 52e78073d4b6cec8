' Converts between book abbreviations and full book names using the file found through
' EmplacementDuFichier("2"), saves the open MDI documents as a session, and provides small text
' tools. In that file, lines read as "abbreviation;book", and section headers contain "*" together
' with "[VERSION]". DecodeAbrev is the entry point: for the versions it lists, or when the book
' carries an "@VERSION_" prefix, it hands over to DecodeAbrevNew, which searches only that
' version's section; otherwise it scans the whole file. frmMain.txtVersion is shared state that
' DecodeAbrev may overwrite briefly and then restore. EnregistreLaSession relies on DecodeAbrev to
' expand three-letter book names before saving.
Partial Module fctNavigationGenerale

    ''' <summary>
    ''' Works in one direction per call: a non-empty livre of at least three characters fills abrev,
    ''' otherwise abrev is looked up and livre is filled. Both are ByRef and are the results.
    ''' </summary>
    Public Sub DecodeAbrev(ByRef livre As String, ByRef abrev As String)
        Dim ligne As String
        Dim fichier As String = ""
        Call EmplacementDuFichier("2", fichier)
        Dim sum1 As New IO.StreamReader(fichier)
        Dim trouve As Boolean = False
        Dim livre1 As String = livre.ToLower 'livre sans majuscule
        Dim abrev1 As String = abrev.ToLower 'abrev sans majuscule
        ' A worker thread has no frmMain of its own: reading frmMain there built a new, hidden one
        ' (empty version) on that thread, which corrupted Mono's heap. It reads the empty version.
        Dim version_courante As String = If(My.Forms.m_frmMain Is Nothing, "", frmMain.txtVersion.Text)
        Dim version As String = ""
        ' The version chooses the lookup. The listed versions use the per-version sections; every
        ' other version uses the first match anywhere in the file.
        Dim dernière_version As String = version_courante

        Select Case dernière_version
            Case "TBA", "TBE", "TBY", "TYE", "ROD", "TAL", _
                "TOS", "TOE", "MIS", "MIH"
                ' The reader opened above is closed before handing over, because DecodeAbrevNew
                ' opens its own reader on the same file.
                sum1.Close()
                Call DecodeAbrevNew(frmMain.txtVersion.Text, livre, abrev)
            Case Else
                If Mid(livre, 1, 1) = "@" Then
                    version = Mid(livre, 2)
                    ' Overrides the line above: version keeps the "@" and stops before the first
                    ' "_". For example, "@TBA_Genèse" gives version "@TBA", txtVersion "TBA" and
                    ' livre "Genèse".
                    version = Mid(livre, 1, InStr(livre, "_") - 1)
                    frmMain.txtVersion.Text = Mid(version, 2)
                    livre = Mid(livre, InStr(livre, "_") + 1)
                    DecodeAbrevNew(frmMain.txtVersion.Text, livre, abrev)
                    ' Puts back the version that was read at entry, so the prefix only affects
                    ' this lookup.
                    frmMain.txtVersion.Text = version_courante
                    sum1.Close()
                    Exit Sub
                End If
                If livre <> "" Then
                    ' Book names shorter than three characters are cleared, so the abbreviation
                    ' search below runs with abrev instead.
                    If livre.Length < 3 Then
                        livre = ""
                    Else
                        If Not System.IO.File.Exists(fichier) Then
                            Call BP_Log("Fichier manquant : " & fichier & " n'existe pas.")
                        End If
                        Try
                            ' Stops at the first line that contains the book name, either as
                            ' written or in lower case. The line can contain it anywhere, not only
                            ' after the ";".
                            Do While sum1.Peek <> -1
                                If trouve Then Exit Do
                                ligne = sum1.ReadLine()
                                If InStr(ligne, livre) <> 0 Or _
                                    InStr(ligne.ToLower, livre1) <> 0 Then
                                    ' InStr is 1-based, so for "Gn;Genèse" it returns 3 and
                                    ' Substring(0, 2) keeps "Gn".
                                    abrev = ligne.Substring(0, InStr(ligne, ";") - 1)
                                    trouve = True
                                End If
                            Loop
                        Catch ex As Exception
                            Call BP_Log(ex.Message & ex.StackTrace)
                        Finally
                            sum1.Close()
                        End Try
                        Exit Sub
                    End If
                End If
                Try
                    Do While sum1.Peek <> -1
                        If trouve Then Exit Do
                        ligne = sum1.ReadLine()
                        ' Requires the abbreviation followed directly by ";" at the start of the
                        ' line, so "Gn" does not match a line that begins "Gna;".
                        If Microsoft.VisualBasic.Left(ligne, Microsoft.VisualBasic.Len(abrev) + 1) = abrev & ";" Or _
                            Microsoft.VisualBasic.Left(ligne.ToLower, Microsoft.VisualBasic.Len(abrev) + 1) = abrev.ToLower & ";" Then
                            ' Substring is 0-based, so passing the 1-based position of ";" starts
                            ' just after it. For "Gn;Genèse", that is Substring(3), which gives
                            ' "Genèse".
                            livre = ligne.Substring(InStr(ligne, ";"))
                            trouve = True
                        End If
                    Loop
                Catch ex As Exception
                    Call BP_Log(ex.Message & ex.StackTrace)
                Finally
                    sum1.Close()
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Searches only the lines after the first header that holds "*" and "[version]", and stops at
    ''' the next header or at a blank line.
    ''' </summary>
    Private Sub DecodeAbrevNew(ByVal version As String, ByRef livre As String, ByRef abrev As String)
        'Nouvelle fonction de conversion des versets : il n'y a plus qu'un seul fichier pour tout
        Dim ligne As String = ""
        Dim fichier As String = ""
        Call EmplacementDuFichier("2", fichier)
        Dim sum1 As New IO.StreamReader(fichier)
        Dim livre1 As String = livre.ToLower 'livre sans majuscule
        Dim abrev1 As String = abrev.ToLower 'abrev sans majuscule

        Dim sum2 As IO.StreamReader


        If livre <> "" Then
            'Décodage du livre
            Try
                Do While sum1.Peek <> -1
                    ligne = sum1.ReadLine()
                    ' The version is matched in upper case here, so the headers must write it in
                    ' upper case for a book lookup to find its section.
                    If InStr(ligne, "*") <> 0 And InStr(ligne, "[" & version.ToUpper & "]") <> 0 Then
                        Do
                            ligne = sum1.ReadLine()
                            ' In Visual Basic, Nothing = "" is True, so reaching the end of the
                            ' file also leaves the Try here. abrev then keeps any earlier match
                            ' from the fallback below.
                            If ligne = "" Or InStr(ligne, "*") <> 0 Or IsNothing(ligne) Then Exit Try
                        Loop Until Microsoft.VisualBasic.Right(ligne.ToLower, livre.Length + 1) = ";" & livre.ToLower
                        ' The book must end the line after ";" (case ignored). The abbreviation is
                        ' the text before the first ";".
                        abrev = Mid(ligne, 1, InStr(ligne, ";") - 1)
                        Exit Do
                    End If
                    ' Applies to lines outside the version section, including headers. It keeps
                    ' overwriting abrev, so the last such match wins unless the section search
                    ' sets it afterwards.
                    If InStr(ligne, livre) <> 0 Or InStr(ligne.ToLower, livre1) <> 0 Then
                        abrev = ligne.Substring(0, InStr(ligne, ";") - 1)
                    End If
                Loop
            Catch ex As Exception
                Call BP_Log(ex.Message & ex.StackTrace)
            End Try
            sum1.Close()

        Else
            'décodage de l'abrév'
            sum1.Close()
            ' Reopens the same file from the start for the abbreviation search.
            fichier = ""
            Call EmplacementDuFichier("2", fichier)
            sum2 = New IO.StreamReader(fichier)
            Try
                Do While sum2.Peek <> -1
                    ligne = sum2.ReadLine()
                    ' The header is matched against the version as given or in lower case. Each
                    ' line is read before its content is tested.
                    If ligne.Contains("*") And ligne.Contains("[" & version & "]") Or _
                    ligne.Contains("*") And ligne.ToLower.Contains("[" & version.ToLower & "]") Then
                        Do
                            ligne = sum2.ReadLine()
                            If ligne = "" Or InStr(ligne, "*") <> 0 Or IsNothing(ligne) Then Exit Try
                        Loop Until Microsoft.VisualBasic.Left(ligne.ToLower, abrev.Length + 1) = abrev.ToLower & ";"
                        ' Takes everything after the first ";" as the book name.
                        livre = Mid(ligne, InStr(ligne, ";") + 1)
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                Call BP_Log(ex.Message & ex.StackTrace)
            End Try
            sum2.Close()
        End If

    End Sub

    ''' <summary>
    ''' Each iteration handles the active child, not the enumerated one, and then closes it, so the
    ''' next child becomes active. MdiChildren returns an array, so closing forms does not disturb
    ''' the loop.
    ''' </summary>
    Public Sub EnregistreLaSession()
        'Enregistre tous les mots clés dans un fichier texte DIVERS\Session.txt dans le format : TYPE_DE_DOCUMENT|LIVRE|CHAPITRE|VERSET.
        'Fonction lancée à l'ouverture de Bible Parser pour afficher tous les documents ouverts la dernière fois
        'Et sauvegarde la session automatiquement à la fermeture de Bible Parser
        Dim Session As String = ""
        Dim feuille_active As String = ""
        Dim Livre As String = ""
        Dim Chapitre As String = ""
        Dim Verset As String = ""
        Dim mot_clé As String = ""
        Dim FichierMotClé As String = ""
        ' Without the file that 520 points to, nothing is saved. That file is first given an empty
        ' text, and the session is written to the file from "31".
        Call EmplacementDuFichier(520, FichierMotClé)
        'Sauvegarde TOUTE la session
        If Not System.IO.File.Exists(FichierMotClé) Then Exit Sub
        Call EmplacementDuFichier("31", mot_clé)
        Call EnregistreCeDocument("", FichierMotClé)
        Try
            For Each enfant As Form In frmMain.MdiChildren
                Call DeterminerPassage_FeuilleActive(Livre, Chapitre, Verset, feuille_active)
                'correction du nom pour créer l'icône dans la barre des tâches, dans NouveauDocument
                If feuille_active = "Exégèse" Then feuille_active = "EXE"
                If feuille_active = "Commentaires" Then feuille_active = "COM"
                If feuille_active <> "Dictionnaire" AndAlso feuille_active <> "Recherche" AndAlso feuille_active <> "Thèmes" AndAlso feuille_active <> "Bibliothèque" AndAlso feuille_active <> "Versions" AndAlso feuille_active.Length <= 4 Then
                    ' Keeps only the text after ":" in a book label that contains one.
                    If InStr(Livre, ":") <> 0 Then Livre = Trim(Mid(Livre, InStr(Livre, ":") + 1, Livre.Length))
                    Dim document As String
                    ' A three-character book is taken as an abbreviation. Passing an empty livre
                    ' makes DecodeAbrev look up the full name.
                    If Livre.Length = 3 Then
                        Dim abreviation As String = Livre
                        Livre = ""
                        Call DecodeAbrev(Livre, abreviation)
                    End If
                    document = feuille_active & "|" & Livre & "|" & Chapitre & "|" & Verset

                    ' Documents whose text contains "résultats" are never saved.
                    If InStr(document, "résultats") = 0 Then
                        If Session = "" Then
                            If document <> "|||" And document.Length >= 4 Then Session = document
                        Else
                            ' Wrapping both sides in vbCrLf matches whole lines only. For example,
                            ' with Session "EXE|Genèse|1|1", the document "BHS|Genèse|1|1" is not
                            ' found and is put first, so later documents come before earlier ones.
                            If InStr(vbCrLf & Session & vbCrLf, vbCrLf & document & vbCrLf) = 0 Then
                                Session = document & vbCrLf & Session
                            End If
                        End If
                    End If
                End If
                ' The session is rewritten after every document, so closing forms loses nothing if
                ' a later step fails. "BHS_C" is always stored as "BHS".
                If IsNothing(frmMain.ActiveMdiChild) Then 'dernier document avant la fermeture du programme
                    Session = Replace(Session, "BHS_C", "BHS")
                    Call EnregistreCeDocument(Session, mot_clé)
                    Exit Sub
                Else
                    Session = Replace(Session, "BHS_C", "BHS")
                    Call EnregistreCeDocument(Session, mot_clé)
                    frmMain.ActiveMdiChild.Close()
                End If
            Next
        Catch ex As Exception
            Call BP_Log("fctNavigationGenerale.EnregistreLaSession : " & ex.Message.ToLower & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' Writes the final session again after the loop, including when the loop ended through an
        ' exception.
        Try
            Session = Replace(Session, "BHS_C", "BHS")
            Call EnregistreCeDocument(Session, mot_clé)
        Catch ex As Exception
            Call BP_Log("fctNavigationGenerale.EnregistreLaSession : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        Session = Replace(Session, "BHS_C", "BHS")
        Call EnregistreCeDocument(Session, mot_clé)
    End Sub
#Region "Outils de lecture "
    ''' <summary>
    ''' Reads the whole file into txt and closes the reader.
    ''' </summary>
    Public Sub LitToutCeDocument(ByVal path_url As String, ByRef txt As String)
        Dim objStreamReader As New System.IO.StreamReader(path_url)
        txt = objStreamReader.ReadToEnd()
        objStreamReader.Close()
    End Sub
#End Region
#Region "Outils de conversion"
    ''' <summary>
    ''' Converts one character at a time: the listed letters become Hebrew letters, and any other
    ''' character, such as a vowel mark or a space, is copied unchanged.
    ''' </summary>
    Public Sub OLBHEBtoUniRTF(ByRef beta As String, ByRef uni As String)
        'IN: texte BETA
        'OUT: Résultat UNI RTF
        Dim chaine As String = beta
        Dim longueur As Integer = chaine.Length()
        Dim caractere As String = ""
        Dim caractere2 As String = ""

        For i As Integer = 1 To longueur
            caractere = Mid(chaine, i, 1)

            Select Case caractere

                Case "a"
                    caractere = "א"

                Case "b"
                    caractere = "ב"

                Case "g"
                    caractere = "ג"

                Case "d"
                    caractere = "ד"

                Case "h"
                    caractere = "ה"

                Case "w"
                    caractere = "ו"

                Case "z"
                    caractere = "ז"

                Case "x"
                    caractere = "ח"

                Case "j"
                    caractere = "ט"

                Case "y"
                    caractere = "י"

                Case "k"
                    caractere = "כ"

                ' Capital letters and a few symbols give final forms. Several codes share one
                ' result, for example s, v, S and V all give ש.
                Case "K"
                    caractere = "ך"

                Case "$"
                    caractere = "ך"

                Case "l"
                    caractere = "ל"

                Case "~"
                    caractere = "ם"

                Case "m"
                    caractere = "מ"

                Case "M"
                    caractere = "ם"

                Case "n"
                    caractere = "נ"

                Case "N"
                    caractere = "ן"

                Case "o"
                    caractere = "ס"

                Case "e"
                    caractere = "ע"

                Case "p"
                    caractere = "פ"

                Case "P"
                    caractere = "ף"

                Case "u"
                    caractere = "צ"

                Case "U"
                    caractere = "ץ"

                Case "#"
                    caractere = "ץ"

                Case "q"
                    caractere = "ק"

                Case "r"
                    caractere = "ר"

                Case "s"
                    caractere = "ש"

                Case "v"
                    caractere = "ש"

                Case "S"
                    caractere = "ש"

                Case "V"
                    caractere = "ש"

                Case "t"
                    caractere = "ת"

                Case "-"
                    caractere = "-"

                Case """"
                    caractere = "״"

            End Select

            caractere2 = caractere2 & caractere

        Next i

        ' The whole string is reversed at the end, so "db" first becomes "דב" and is returned as
        ' "בד".
        uni = StrReverse(caractere2)

    End Sub
#End Region
#Region "Outils de formulation"
    ''' <summary>
    ''' After each "*", the first character that is not in the punctuation list below is
    ''' upper-cased, and then the marker is reset.
    ''' </summary>
    Public Sub PbAsterisqueMajuscule(ByRef ligne As String)
        Dim longueur As Integer = Len(ligne)
        Dim ch As String = ""
        Dim car As String = ""
        Dim avant_asterisk As Boolean

        For i As Integer = 1 To longueur
            car = Mid(ligne, i, 1)
            ' A "*" sets the marker again even when one is already pending, and the "*" is kept
            ' until the final Replace.
            If car = "*" Then avant_asterisk = True

            If avant_asterisk = False Then
                '     sans asterisques AVANT
                ch = ch & car
            Else
                '     avec asterisques AVANT
                Select Case car
                    Case "(", ")", "/", "\", "=", "|", "^", ",", ".", ":", "!"
                        ch = ch & car

                    Case "*"
                        ch = ch & car

                    ' Any other character ends the marker, including "?". So "*?a" becomes "'a",
                    ' because "?" takes the capital and is only changed afterwards.
                    Case Else
                        ch = ch & UCase(car)
                        avant_asterisk = False
                End Select
            End If
        Next i
        ligne = ch
        ' These replacements run after the scan. For example, "*)a" is built as "*)A" and returned
        ' as ")A".
        ligne = Replace(ligne, "?", "'")
        ligne = Replace(ligne, "*", "")
    End Sub
#End Region


End Module
