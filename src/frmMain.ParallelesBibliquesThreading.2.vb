Imports System.Management
Imports System.IO
Imports System.Security
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions

Partial Public Class frmMain
    Inherits Form


#Region "Fonctions - sous/procedures (80 to 89)"

    ''' <summary>Parallèles Bibliques : affiche dans le document traité tous les parallèles qu'il a pu trouver</summary>
    ''' <param name="livre">Livre d'extraction des parallèles</param>
    ''' <param name="chapitre">Chapitre du livre à partir duquel on extrait les parallèles</param>
    ''' <param name="verset">Verset à partir duquel on extrait les parallèles</param>
    ''' <param name="paralleles">Parallèles trouvés, en texte simple</param>
    Public Sub ParallelesBibliques_Threading(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef paralleles As String)

        ' On importe tout d'abord les fichiers des parallèles (bibliques, AT/DC/NT, pères apostoliques, ...)

        ' Synoptique
        Dim SourceQ_Mat_Luc As String = ""

        ' Files are read in a fixed order. Files 529, 530 and 540 are read for every book. For
        ' non-AT books, 533 and 534 follow, plus 535 for Jude. The HTML goes to file 532, and the
        ' plain text goes back through paralleles.
        Dim sChemin As String = "" : Dim Arrêt As String = "" : Dim position As String = "" : Dim s As String = ""
        Dim TrouvéPar As Boolean = False
        Dim Paralleles_AT_DC_NT As String = "" : Dim Paralleles_Bibliques As String = "" : Dim S_Synoptiques As String = "" : Dim Abrev As String = ""
        Dim Ligne_GC As String = "" : Dim BibliParCat As String = "#Synopses, Parallèles" : Dim Paralleles_AT As String = ""
        Dim ParallelesAPF As String = "" : Dim Ligne As String = "" : Dim ParallelesFin As String = "" : Dim OTP_Sur_Verset As String = ""
        Dim OTP_Sur_Mot As String = "" : Dim Paralleles_Jude1Henoch As String = "" : Dim Paralleles_Jude_2_Pierre As String = ""
        Dim Paralleles_AT_Josephe As String = "" : Dim ParallelesJosephe As String = ""
        Dim ParallelesEvThomas As String = "" : Dim Paralleles_AT_NT As String = "" : Dim filtre_AT_NT As String = ""

        ' Appelle de la fonction d'analyse, et placement de la valeur (AT/NT) dans la variable filtre_AT_NT
        fctAnalyseMorphologique.ATouNT(livre, filtre_AT_NT)

        ' Cas des livres de Samuel, Chroniques, Rois, Isaïe et de Jérémie
        Select Case livre
            ' Both 'Isaïe' and 'Esaïe' are accepted.
            Case "1 Samuel", "2 Samuel", "1 Chroniques", "2 Chroniques", "1 Rois", "2 Rois", "Isaïe", "Esaïe", "Jérémie"
                Paralleles_SamuelChroniquesRoisNew_Threading(livre, chapitre, verset, Paralleles_Bibliques)
        End Select

        ' On vérifie si le verset possède des parallèles (Samuel, Chroniques, Rois)
        fctNavigationGenerale.EmplacementDuFichier(529, sChemin)

        ' On lit d'abord le fichier
        Arrêt = livre & " " & chapitre & ":" & verset & ";"

        ' Opened outside the Try, so a missing or unreadable file escapes this method. Read errors
        ' are logged, and the reader is still closed after the Try. The readers below follow the
        ' same pattern.
        Dim objStreamReader As New StreamReader(sChemin)
        Try
            Do While objStreamReader.Peek <> -1
                s = objStreamReader.ReadLine()
                ' Prefix match that includes the ';', so '1 Rois 1:1;' does not match a line for 1
                ' Rois 1:10. Only the first matching line is used.
                If Strings.Left(s, Arrêt.Length) = Arrêt Then
                    position = Replace(s, ";", " = ")
                    TrouvéPar = True
                    Exit Do
                End If

            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)
        End Try
        ' On ferme le fichier d’entrée
        objStreamReader.Close()

        ' On vide la variable
        If TrouvéPar = True Then
            Ligne_GC = "<b>%Parallèles Bibliques (Samuel, Chroniques, Rois)</b> : " & position
        End If
        position = ""

        Paralleles_APF(livre, chapitre, verset, ParallelesAPF)
        Paralleles_OTP(livre, chapitre, verset, OTP_Sur_Verset, OTP_Sur_Mot)

        ' On vérifie si le livre a des parallèles AT/NT
        fctNavigationGenerale.EmplacementDuFichier(530, sChemin)
        objStreamReader = New StreamReader(sChemin)
        TrouvéPar = False

        fctNavigationGenerale.DecodeAbrev(livre, Abrev)
        Arrêt = Abrev & " " & chapitre & ":"
        Dim ArrêtVerset = Arrêt & verset

        Try

            Do While objStreamReader.Peek <> -1
                s = objStreamReader.ReadLine()
                If InStr(s, Arrêt) <> 0 Then 'dès qu'on a trouvé la ligne (Livre Chapitre:verset)
                    ' On récupère ici tous les parallèles du verset lus
                    s = Trim(s)

                    ' If a matching line has no '|', InStr returns 0 and Mid gets a start of -1,
                    ' which throws. The Catch logs it, and the rest of the file is not read.
                    If Mid(s, 1, 1) <> "|" Then
                        s = Mid(s, InStr(s, "|") - 1, s.Length)
                    End If
                    s = Mid(s, 2, s.Length)

                    ' Order matters. '|*' is removed first so those markers leave no gap. Each '|'
                    ' then becomes ', ', and the commas are stripped, leaving one space. Example
                    ' with Abrev 'Ab': '|Ab 1:2|Ab 1:5' becomes 'Ab 1:2 Ab 1:5', and the ' // '
                    ' insertion below turns it into 'Ab 1:2 // Ab 1:5'. Commas already in the data
                    ' are lost too.
                    s = Replace(s, "|*", "")
                    s = Replace(s, "|", ", ")
                    s = Replace(s, "*", "")
                    s = Replace(s, ",", "")
                    s = Replace(s, vbCrLf, "")

                    s = Trim(s)
                    s = Replace(s, " " & Abrev, " // " & Abrev)

                    ' On affiche uniquement les parallèles du chapitre entier dans un ordre indépendant de la progression verset par verset (pas de tri par ordre des versets).
                    If InStr(s, "@") = 0 Then
                        Paralleles_AT_NT = Paralleles_AT_NT & " | " & s
                    End If

                    ' On regarde si le chapitre du verset possède des parallèles AT - NT
                    If Regex.IsMatch(s, Regex.Escape(ArrêtVerset) & "(?!\d)") And s.Contains("@") = False Then
                        Paralleles_AT = s
                    End If
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)
        End Try
        ' On ferme le fichier d’entrée
        objStreamReader.Close()

        ' On met en forme la variable
        If Paralleles_AT_NT <> "" Then
            ' Drops the leading ' | ' (3 characters) added before the first line; the remaining
            ' '|' separators become ' ; '.
            Paralleles_AT_NT = Mid(Paralleles_AT_NT, 4, Paralleles_AT_NT.Length)
            Paralleles_AT_NT = Replace(Paralleles_AT_NT, vbCrLf, "")
            Paralleles_AT_NT = Replace(Paralleles_AT_NT, "|", " ; ")
            Paralleles_AT_NT = "<b>%Parallèles (chapitre entier)</b> : " & Paralleles_AT_NT
            Paralleles_AT_NT = Replace(Paralleles_AT_NT, "; ,", ", ")
        End If

        fctNavigationGenerale.EmplacementDuFichier(540, sChemin)
        objStreamReader = New StreamReader(sChemin)
        fctNavigationGenerale.DecodeAbrev(livre, Abrev)
        ' The ';' on both sides limits the match to the exact verse. Arrêt2 also picks up a range
        ' that starts at it, e.g. ';Ab 3:16-18'. A range that only spans or ends at the verse is
        ' not found.
        Arrêt = ";" & Abrev & " " & chapitre & ":" & verset & ";"

        ' Pour la fin de certaines ou début d'autres
        Dim Arrêt2 As String = ";" & Abrev & " " & chapitre & ":" & verset & "-"

        Try
            Do While objStreamReader.Peek <> -1
                s = objStreamReader.ReadLine()
                If InStr(s, Arrêt) <> 0 Or InStr(s, Arrêt2) <> 0 Then ' dès qu'on a trouvé la ligne (Livre Chapitre:verset)
                    s = Trim(s)
                    ' Every matching line is kept. ';' becomes ', ' here, and ', ' becomes ' '
                    ' when formatted below, so the separators end up as spaces.
                    ParallelesFin = ParallelesFin & " " & Replace(s, ";", ", ")
                End If
            Loop
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message.ToString)
        End Try

        ' On ferme le fichier d’entrée
        objStreamReader.Close()

        ' On met en forme la variable
        If ParallelesFin <> "" Then
            ParallelesFin = Replace(ParallelesFin, ", ", " ")
            ParallelesFin = "<b>%Parallèles AT/NT</b> : " & ParallelesFin
        End If

        Dim Start As String = ""

        ' For books that ATouNT classes as 'AT', this whole block is skipped, including the Jude
        ' files. Start, S_Synoptiques and Paralleles_AT_DC_NT then stay empty.
        If filtre_AT_NT <> "AT" Then
            Dim OTL_Synoptiques As String = ""

            ' On vérifie si le livre possède un parallèle synoptique
            fctNavigationGenerale.EmplacementDuFichier(533, sChemin)
            objStreamReader = New StreamReader(sChemin)
            TrouvéPar = False
            Abrev = ""
            fctNavigationGenerale.DecodeAbrev(livre, Abrev)
            ' File 533 is matched on the full book name, while the ' // ' insertion below uses the
            ' abbreviation.
            Arrêt = livre & " " & chapitre & ":"

            ' Arrêt en cas de parallèle avec un verset précedent ou suivant
            ArrêtVerset = Arrêt & verset

            Try
                Do While objStreamReader.Peek <> -1
                    s = objStreamReader.ReadLine()
                    If InStr(s, Arrêt) <> 0 Then 'Si on a trouvé la ligne (Livre Chapitre)
                        s = Trim(s)
                        If Mid(s, 1, 1) <> "|" Then
                            s = Mid(s, InStr(s, "|") - 1, s.Length)
                        End If

                        s = Mid(s, 2, s.Length)

                        s = Replace(s, "|*", "")
                        s = Replace(s, "|", ", ")
                        s = Replace(s, "*", "")
                        s = Replace(s, ",", "")
                        s = Replace(s, vbCrLf, "")

                        s = Trim(s)

                        s = Replace(s, " " & Abrev, " // " & Abrev)

                        ' On affiche uniquement les parallèles du chapitre entier dans un ordre indépendant de la progression verset par verset (pas de tri par ordre des versets).
                        If InStr(s, "@") = 0 Then
                            S_Synoptiques = S_Synoptiques & " | " & s
                        End If

                        ' On regarde si le chapitre possède des parallèles
                        If Regex.IsMatch(s, Regex.Escape(ArrêtVerset) & "(?!\d)") And s.Contains("@") = False Then
                            Paralleles_AT_DC_NT = s
                        End If
                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message.ToString)
            End Try

            ' On ferme le fichier d’entrée
            objStreamReader.Close()

            ' On met en forme la variable
            Dim OTL_Chap_Verset As String = ""
            Dim OTL_Chap As String = ""
            If S_Synoptiques <> "" Then
                S_Synoptiques = Mid(S_Synoptiques, 4, S_Synoptiques.Length)
                S_Synoptiques = Replace(S_Synoptiques, vbCrLf, "")
                S_Synoptiques = Replace(S_Synoptiques, "|", " ; ")
                S_Synoptiques = "<b>%Synoptiques (chapitre entier)</b> : " & S_Synoptiques
                S_Synoptiques = Replace(S_Synoptiques, "; ,", ", ")
                ' Only the prefix 'livre chapitre:' is coloured. The font tags are never closed;
                ' the black one just restores the colour.
                S_Synoptiques = Replace(S_Synoptiques, Arrêt, "<font color = 'red'>" & Arrêt & "<font color = 'black'>")
            End If

            If OTL_Chap_Verset = "" And OTL_Chap = "" Then
                OTL_Chap = "2"
                If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                    Paralleles_Synoptiques(livre, chapitre, verset, OTL_Synoptiques, OTL_Chap)
                End If
            End If

            ' On met en forme les parallèles synoptiques du verset
            If Paralleles_AT_DC_NT <> "" Or OTL_Synoptiques <> "" Then
                Paralleles_AT_DC_NT = Replace(Paralleles_AT_DC_NT, vbCrLf, "")
                Paralleles_AT_DC_NT = Replace(Paralleles_AT_DC_NT, "|", " ; ")
                If Paralleles_AT_DC_NT = "" Then
                    OTL_Chap_Verset = Mid(OTL_Chap_Verset, InStr(OTL_Chap_Verset, ":") + 1, OTL_Chap_Verset.Length)
                    If Paralleles_AT_DC_NT = "" Then Paralleles_AT_DC_NT = OTL_Chap
                    If OTL_Chap_Verset = "" Then OTL_Chap_Verset = OTL_Chap
                    Paralleles_AT_DC_NT = "<b>%Synoptiques</b> : " & vbCrLf & OTL_Chap_Verset
                Else
                    OTL_Chap = Mid(OTL_Chap, 3, OTL_Chap.Length)
                    Paralleles_AT_DC_NT = "<b>%Synoptiques</b> : " & Paralleles_AT_DC_NT & "<br><br>" & vbCrLf & OTL_Chap
                End If
                Paralleles_AT_DC_NT = Replace(Paralleles_AT_DC_NT, "; ,", ", ")
            End If

            ' On vérifie s’il y a des parallèles entre Jude et 2 Pierre
            fctNavigationGenerale.EmplacementDuFichier(534, sChemin)
            objStreamReader = New StreamReader(sChemin)
            TrouvéPar = False
            Abrev = ""
            fctNavigationGenerale.DecodeAbrev(livre, Abrev)
            ' A match must not be followed by a digit. Start keeps only the last matching line.
            Arrêt = Abrev & " " & chapitre & ":" & verset

            Try
                Do While objStreamReader.Peek <> -1
                    s = objStreamReader.ReadLine()
                    If Regex.IsMatch(s, Regex.Escape(Arrêt) & "(?!\d)") Then 'Si on a trouvé la ligne (Livre Chapitre)
                        s = Trim(s)
                        If Mid(s, 1, 1) <> "|" Then
                            s = Mid(s, InStr(s, "|") - 1, s.Length)
                        End If
                        s = Mid(s, 2, s.Length)

                        s = Replace(s, "|*", "")
                        s = Replace(s, "|", ", ")
                        s = Replace(s, "*", "")
                        s = Replace(s, ",", "")
                        s = Replace(s, vbCrLf, "")

                        s = Trim(s)

                        s = Replace(s, " " & Abrev, " // " & Abrev)
                        ' A run of six spaces left in the line is shown as a ' // ' separator.
                        Start = Replace(s, "      ", " // ")

                    End If
                Loop
            Catch ex As Exception
                fctGestionDesErreurs.BP_Log(ex.Message.ToString)
            End Try

            ' On ferme le fichier d’entrée
            objStreamReader.Close()

            ' On met en forme la variable
            If Start <> "" Then
                Start = Replace(Start, vbCrLf, "")
                Start = Replace(Start, "|", " ; ")
                Start = Replace(Start, "; ,", ", ")
                ' Copied before the red highlighting, so the plain-text summary carries no font
                ' tags.
                Paralleles_Jude_2_Pierre = Start
                Start = Replace(Start, Arrêt, "<font color = 'red'>" & Arrêt & "<font color = 'black'>")
            End If

            If livre = "Jude" Then

                fctNavigationGenerale.EmplacementDuFichier(535, sChemin)
                Arrêt = livre & " " & chapitre & ":" & verset & ";"
                objStreamReader = New StreamReader(sChemin)
                Try
                    Do While objStreamReader.Peek <> -1
                        s = objStreamReader.ReadLine()
                        ' Same exact prefix test as for file 529, first match only. Ligne keeps
                        ' the line without the HTML heading for the plain-text summary.
                        If Strings.Left(s, Arrêt.Length) = Arrêt Then
                            Paralleles_Jude1Henoch = Replace(s, ";", " cf. ")
                            ' Ligne holds the same text before the heading is prefixed; the
                            ' plain-text summary prints it under its own label.
                            Ligne = Paralleles_Jude1Henoch
                            TrouvéPar = True
                            Exit Do
                        End If
                    Loop
                Catch ex As Exception
                    fctGestionDesErreurs.BP_Log(ex.Message.ToString)
                End Try

                ' On ferme le fichier d’entrée
                objStreamReader.Close()

                ' On met en forme la variable
                If TrouvéPar = True Then
                    Paralleles_Jude1Henoch = "<b>%Parallèles Bibliques (Jude & 1 Hénoch)</b> : " & Paralleles_Jude1Henoch
                End If
            End If

        End If

        ' A failure while building or writing the HTML is logged and does not stop the plain-text
        ' summary below.
        Try

            ' On affiche les parallèles à la fin du fichier contenant le texte biblique
            Dim BibliPath = ""
            Dim info = ""

            fctNavigationGenerale.EmplacementDuFichier(531, BibliPath)

            ' On rappel le verset dans les parallèles bibliques et apocryphes
            info = "<a name = 'PLL'><a href = '#menu'><img alt = 'Parallèles Bibliques' src='" & BibliPath & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Parallèles Bibliques</font><font face = 'Gentium' size = '3'></b> " _
                        & "<br><font face= 'Gentium' size = '3'>"


            If Paralleles_Bibliques <> "" Then
                info &= Paralleles_Bibliques
            End If

            If Ligne_GC <> "" Then
                info &= Ligne_GC
            End If

            If Paralleles_AT <> "" Then
                info = info & "<b>%Parallèles (AT)</b> : " & Paralleles_AT
            End If
            If Paralleles_AT_NT <> "" Then 'chapitre entier
                info = info & "<br>" & Paralleles_AT_NT
            End If
            ' An entry containing 'exact' carries its own heading, so it is added without the
            ' Pères apostoliques label, here and in the plain text.
            If InStr(ParallelesAPF, "exact") = 0 Then 'verset seulement
                If ParallelesAPF <> "" Then
                    info = info & "<br><b>%Parallèles Pères apostoliques</b> : " & ParallelesAPF
                End If
            Else
                info = info & "<br>%" & ParallelesAPF
            End If

            If OTP_Sur_Verset <> "" Then
                info = info & "<br><b>%" & Replace(OTP_Sur_Verset, ":", "</b>:")
            End If
            If OTP_Sur_Mot <> "" Then
                info = info & "<br><b>%" & Replace(OTP_Sur_Mot, ":", "</b>:")
            End If
            If Paralleles_AT_DC_NT <> "" Then
                info = info & "<br>" & Paralleles_AT_DC_NT
                If S_Synoptiques <> "" Then
                    info = info & "<br>" & S_Synoptiques
                End If
            Else
                If S_Synoptiques <> "" Then
                    info = info & "<br>" & S_Synoptiques
                End If
            End If
            If (livre = "Matthieu" Or livre = "Luc") AndAlso SourceQ_Mat_Luc = "" Then

                SourceQ(Trim(livre), Trim(chapitre), Trim(verset), SourceQ_Mat_Luc)

                If SourceQ_Mat_Luc <> "" Then
                    SourceQ_Mat_Luc = Replace(SourceQ_Mat_Luc, "-", "</b>-")
                    info = info & "<br>" & "%" & "<b>" & SourceQ_Mat_Luc
                End If
            End If
            If (livre = "Matthieu" Or livre = "Luc" Or livre = "Marc" Or livre = "Jean" Or livre = "1 Corinthiens" Or livre = "Psaumes") AndAlso ParallelesEvThomas = "" Then

                ' On vérifie s'il existe des parallèles avec Thomas
                Paralleles_EvThomas(Trim(livre), Trim(chapitre), Trim(verset), ParallelesEvThomas)

                If ParallelesEvThomas <> "" Then
                    ParallelesEvThomas = Replace(ParallelesEvThomas, "-", "</b>-")
                    ' The link target is the text after the first '§' up to the next space, e.g.
                    ' '§12 ...' gives '#*ETH_12'. With no space after it, Mid gets a length of -1
                    ' and throws; the outer Catch then skips the rest of the HTML and the file
                    ' write.
                    Dim Addresse As String = Mid(ParallelesEvThomas, InStr(ParallelesEvThomas, "§") + 1, ParallelesEvThomas.Length)
                    Addresse = Mid(Addresse, 1, InStr(Addresse, " ") - 1)
                    Addresse = "<a href = '#*ETH_" & Addresse & "'>"

                    ParallelesEvThomas = Addresse & ParallelesEvThomas & "</a>"
                    If ParallelesEvThomas <> "" Then
                        info = info & "<br>" & "%" & "<b>" & ParallelesEvThomas
                    End If
                End If
            End If
            If Start <> "" Then
                info = info & "<br>" & "<b>%Parallèles Jude & 2 Pierre</b> : " & Start
            End If
            If Paralleles_Jude1Henoch <> "" Then
                info = info & "<br>" & Paralleles_Jude1Henoch
            End If

            If ParallelesFin <> "" Then
                info = info & "<br>" & ParallelesFin
            End If

            ' Filtre pour vérifier s'il faut afficher les parallèles de Josèphe
            Dim Josephe As String = ""
            LectureDesPreferences(21, Josephe)

            ' On affiche ou non l'historien Josèphe
            If Josephe = "#JOS#" And filtre_AT_NT = "AT" Then
                Paralleles_Josephe2(livre, chapitre, verset, ParallelesJosephe)
            End If

            If Josephe = "#JOS#" And filtre_AT_NT = "AT" Then
                Paralleles_Josephe(livre, chapitre, verset, Paralleles_AT_Josephe)
            End If

            Dim ligne_Josephe As String = "", Start_AT_Josephe As String = ""

            ' Keeps the text after the first ':'. The part after '=', with '.' turned into ':',
            ' becomes the anchor, e.g. 'X = 5.3' links to '#*JOS_5:3'.
            If InStr(ParallelesJosephe, "Josèphe :") <> 0 Then
                ParallelesJosephe = Trim(Mid(ParallelesJosephe, InStr(ParallelesJosephe, ":") + 1, ParallelesJosephe.Length))
                ligne_Josephe = Mid(ParallelesJosephe, InStr(ParallelesJosephe, "=") + 1, ParallelesJosephe.Length)
                ligne_Josephe = Replace(ligne_Josephe, ".", ":")
                Start_AT_Josephe = "%<b>Parallèles AT / Josèphe</b> : <a href = '#*JOS_" & Trim(ligne_Josephe) & "'>" & ParallelesJosephe & "</a>"
                If Start_AT_Josephe <> "" Then
                    info = info & "<br>" & Start_AT_Josephe
                End If
            End If

            If Paralleles_AT_Josephe <> "" Then
                info = info & "<br>%<b>" & Replace(Paralleles_AT_Josephe, ":", "</b>:")
            End If

            If ParallelesJosephe <> "" And Start_AT_Josephe = "" Then
                info = info & "<br>%<b>" & Replace(ParallelesJosephe, ":", "</b>:")
            End If

            ' On remplace les marqueurs des parallèles par le glyphe
            Dim gliff As String = ""
            fctNavigationGenerale.EmplacementDuFichier(383, gliff) ' Glif
            ' Runs only after every entry is appended. Each '%' marks the start of an entry and
            ' becomes the glyph image, so any '%' in the source data becomes a glyph as well.
            info = Replace(info, "%", "<img src='" & gliff & "' border='0' /> ")
            info = info & "</b><font color = 'black'>"

            ' For non-AT books ArrêtVerset holds the full book name, set in the synoptic block;
            ' for AT books it holds the abbreviation. The trailing space keeps 'X 3:1' from being
            ' coloured inside 'X 3:16'.
            info = Replace(info, ArrêtVerset & " ", "<font color = 'red'><b>" & ArrêtVerset & "</b><font color = 'black'> ")
            Ajouter_BibliParCategorie(BibliParCat)

            ' On charge le fichier BibliParCat.txt
            Dim BibliParCatPath = ""
            fctNavigationGenerale.EmplacementDuFichier(499, BibliParCatPath)
            objStreamReader = New StreamReader(BibliParCatPath)
            Dim BibliParCatFin As String = ""
            BibliParCatFin = objStreamReader.ReadToEnd()
            objStreamReader.Close()

            ' On insert le fichier BibliParCat.txt
            Dim ParallelesPath = ""
            ' On insert les parallèles bibliques
            fctNavigationGenerale.EmplacementDuFichier(532, ParallelesPath)
            ' On enregistre toutes les parallèles et renvois
            fctNavigationGenerale.EnregistreCeDocument(info & "<br>" & BibliParCatFin, ParallelesPath)

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.ParallelesBibliques : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

        ' On rassemble les parallèles en texte simple
        If Paralleles_Bibliques <> "" Then paralleles = paralleles & vbCrLf & Paralleles_Bibliques
        If Ligne_GC <> "" Then paralleles = paralleles & vbCrLf & Ligne_GC
        If Paralleles_AT <> "" Then paralleles = paralleles & vbCrLf & "Parallèles Bibliques (AT) : " & Paralleles_AT

        ' Start and Paralleles_Jude_2_Pierre are set together, so testing Start is enough; the
        ' untagged copy is used here.
        If Start <> "" Then paralleles = paralleles & vbCrLf & "Parallèles Jude - 2 Pierre : " & Paralleles_Jude_2_Pierre

        If Paralleles_Jude1Henoch <> "" Then paralleles = paralleles & vbCrLf & "Parallèles Jude - 1 Hénoch : " & Ligne

        If ParallelesFin <> "" Then paralleles = paralleles & vbCrLf & ParallelesFin

        If ParallelesAPF <> "" And InStr(ParallelesAPF, "exact") = 0 Then paralleles = paralleles & vbCrLf & "Parallèles chez les Pères apostoliques : " & ParallelesAPF Else If ParallelesAPF <> "" Then paralleles = paralleles & vbCrLf & ParallelesAPF

        If OTP_Sur_Verset <> "" Then paralleles = paralleles & vbCrLf & OTP_Sur_Verset
        If OTP_Sur_Mot <> "" Then paralleles = paralleles & vbCrLf & OTP_Sur_Mot
        If Paralleles_AT_Josephe <> "" Then paralleles = paralleles & vbCrLf & Paralleles_AT_Josephe
        If ParallelesJosephe <> "" Then paralleles = paralleles & vbCrLf & ParallelesJosephe
        If ParallelesEvThomas <> "" Then paralleles = paralleles & vbCrLf & ParallelesEvThomas

        If SourceQ_Mat_Luc <> "" Then paralleles = paralleles & vbCrLf & SourceQ_Mat_Luc

        If paralleles <> "" Then
            ' Drops the vbCrLf that every append puts first. This assumes paralleles came in
            ' empty; text passed in by the caller would lose its first two characters instead.
            paralleles = Mid(paralleles, 3, paralleles.Length)
        End If

        ' On retire les balises des parallèles
        Try
            ' Only bold tags, '%' and '>>' are removed. The Thomas link tags stay in the plain
            ' text.
            paralleles = Replace(paralleles, "<b>", "")
            paralleles = Replace(paralleles, "</b>", "")
            paralleles = Replace(paralleles, "%", "")
            paralleles = Replace(paralleles, ">>", "")

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log("frmMain.ParallelesBibliques : " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub

#End Region


End Class
