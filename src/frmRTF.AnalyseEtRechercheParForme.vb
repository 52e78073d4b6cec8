' Handles two context-menu actions on the RTF text view, word analysis and form search, plus
' helpers for Hebrew morphology lookup and for building verse lists. Both click handlers resolve
' the displayed version and require a matching picture file. They then take the word under the
' caret, strip digits and punctuation, and dispatch to a per-language routine chosen from the
' version code or the window title. AnalyseMorphologieHebreu_AuSurvol scans a data file in up to
' two passes to collect analysis lines for a word. It decodes each line with LireCodeMorph_WHM and
' passes the result through SuppressionDoublonsAn before adding the definition and Strong number.
' The verse-list helpers append references to a comma-separated string that the caller owns.
Imports System.IO

Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a string in analyse_morpho of the form "n : morphology + m : morphology &gt;&gt; def
    ''' (Sstrong)", where n is a word position. analyse_morpho is appended to, so it should arrive
    ''' empty. strong is only read.
    ''' </summary>
    Private Sub AnalyseMorphologieHebreu_AuSurvol(ByVal mot As String, ByRef strong As String, ByRef analyse_morpho As String, ByVal def As String)
        Dim aline As String = ""
        Dim lefichier As String = ""
        ' The data file path is resolved by key into lefichier, and both passes below read that
        ' same file.
        fctNavigationGenerale.EmplacementDuFichier("969", lefichier)
        Dim leStreamReader As IO.StreamReader = Nothing
        mot = Replace(mot, Chr(10), "")
        mot = Replace(mot, Chr(13), "")

        Dim toutes_analyses As String = ""
        Dim FL_Dedans As Boolean = False

        Dim numeronouveaumot As String
        Dim nouveaumot() As String

        Try
            leStreamReader = New StreamReader(lefichier)
            Do While leStreamReader.Peek <> -1
                aline = leStreamReader.ReadLine
                ' First pass: a line whose tail is "." followed by the exact word marks the entry.
                ' For mot "X", a line ending ".X" matches and a line ending "YX" does not.
                If Strings.Right(aline, mot.Length + 1) = "." & mot Then
                    FL_Dedans = True
                    ' Following lines are gathered until one starts with a digit, which begins the
                    ' next entry. Exit Try then ends the whole scan, so only the first match is
                    ' kept. Each gathered line gets a vbCrLf prefix, which the later split on
                    ' Chr(13) relies on.
                    Do
                        aline = leStreamReader.ReadLine
                        aline = Trim(aline)
                        If IsNumeric(Mid(aline, 1, 1)) = False Then
                            toutes_analyses = toutes_analyses & vbCrLf & aline
                        Else
                            Exit Try
                        End If
                    Loop Until leStreamReader.EndOfStream
                End If
            Loop
        Catch ex As Exception

        End Try
        ' A file that could not be opened leaves the reader Nothing.
        If leStreamReader IsNot Nothing Then leStreamReader.Close()

        numeronouveaumot = ""

        nouveaumot = Nothing

        ' Second pass, only when no line ended with the word: a looser substring match on any
        ' line, after which the word's position within that line selects a numbered entry further
        ' down.
        If FL_Dedans = False Then

            Try

                leStreamReader = New StreamReader(lefichier)
                Do While leStreamReader.Peek <> -1
                    aline = leStreamReader.ReadLine
                    If InStr(aline, mot) <> 0 Then
                        FL_Dedans = True
                        ' The text after the first ":" and then after the next space is taken as
                        ' the verse words. Maqaf is turned into a space so that joined Hebrew
                        ' words count separately.
                        aline = Mid(aline, InStr(aline, ":") + 1)
                        aline = Mid(aline, InStr(aline, " ") + 1)
                        aline = Replace(aline, "־", " ")
                        nouveaumot = aline.Split(" ")
                        ' numeronouveaumot becomes the 1-based index of the first token containing
                        ' mot. Tokens "A", "B", "mot" give j=2, incremented to "3". If no token
                        ' matches, it stays "".
                        For j = LBound(nouveaumot) To UBound(nouveaumot)
                            If InStr(nouveaumot(j), mot) <> 0 Then
                                j = j + 1
                                numeronouveaumot = j.ToString
                                Exit For
                            End If
                        Next

                        ' Skips forward to the line that starts with that number and a dot, such
                        ' as "3.". EndOfStream stops the skip if no such line exists.
                        Do
                            aline = leStreamReader.ReadLine
                            aline = Trim(aline)
                        Loop Until Strings.Left(aline, numeronouveaumot.Length + 1) = numeronouveaumot.ToString & "." Or leStreamReader.EndOfStream

                        ' Same collection rule as the first pass: non-digit lines are appended,
                        ' and the first digit-led line ends the scan.
                        Do
                            aline = leStreamReader.ReadLine
                            aline = Trim(aline)
                            If IsNumeric(Mid(aline, 1, 1)) = False Then
                                toutes_analyses = toutes_analyses & vbCrLf & aline
                            Else
                                Exit Try
                            End If
                        Loop Until leStreamReader.EndOfStream

                    End If
                Loop
            Catch ex As Exception

            End Try

        End If

        If leStreamReader IsNot Nothing Then leStreamReader.Close()


        Dim les_analyses() As String
        ' Because toutes_analyses begins with vbCrLf, splitting on CR leaves an empty first piece
        ' and an LF at the start of each other piece. The empty check and the LF removal handle
        ' both.
        les_analyses = toutes_analyses.Split(Chr(13))
        Dim chaine_auxier_param As String = ""
        Dim chaine_morpho As String = ""
        Dim cette_analyse As String


        For j = LBound(les_analyses) To UBound(les_analyses)

            aline = les_analyses(j)
            If aline <> "" Then
                aline = Replace(aline, Chr(10), "")
                ' In each analysis line, the text after the first "." up to the next space is the
                ' word number, and the token right after "Hebrew" is the morphology code. "k.3
                ' Hebrew C1 rest" gives number "3" and code "C1".
                numeronouveaumot = Mid(aline, InStr(aline, ".") + 1)
                numeronouveaumot = Mid(numeronouveaumot, 1, InStr(numeronouveaumot, " ") - 1)
                aline = Mid(aline, InStr(aline, "Hebrew"))
                chaine_auxier_param = Mid(aline, InStr(aline, " ") + 1)
                chaine_auxier_param = Mid(chaine_auxier_param, 1, InStr(chaine_auxier_param, " ") - 1)

                ' LireCodeMorph_WHM turns the code into readable morphology in chaine_morpho,
                ' which is then de-duplicated.
                fctLectureDesModulesBibliques.LireCodeMorph_WHM(chaine_auxier_param, chaine_morpho)

                SuppressionDoublonsAn(chaine_morpho)
                cette_analyse = chaine_morpho
                ' An analysis already contained in the result is skipped, so a reading repeated
                ' under different word numbers appears once.
                If InStr(analyse_morpho, cette_analyse) = 0 Then
                    analyse_morpho = analyse_morpho & "+ " & numeronouveaumot & " : " & cette_analyse
                End If
                numeronouveaumot = ""
                chaine_auxier_param = ""
                chaine_morpho = ""

            End If
        Next

        If analyse_morpho <> "" Then
            ' The built string starts with "+ ", so cutting up to the first space removes that
            ' marker. "+ 3 : A+ 5 : B" becomes "3 : A+ 5 : B", and widening "+" then gives "3 : A
            ' +  5 : B" before the definition and "(S" & strong & ")" are appended.
            analyse_morpho = Mid(analyse_morpho, InStr(analyse_morpho, " ") + 1)
            analyse_morpho = Replace(analyse_morpho, "+", " + ")
            analyse_morpho = analyse_morpho & " >> " & def & " (" & "S" & strong & ")"
            analyse_morpho = Trim(analyse_morpho)
            If Mid(analyse_morpho, 1, 1) = "+" Then analyse_morpho = Mid(analyse_morpho, 2)
        End If

    End Sub

    ''' <summary>
    ''' Removes repeated items from a "+"-separated list in place and rejoins it with " + ". "a + b
    ''' + a" builds " + a + b", which ends as "a + b". An empty input yields "".
    ''' </summary>
    Public Sub SuppressionDoublonsAn(ByRef an As String)
        'Suppression de doublons dans les analyses 
        Dim lesAn() As String
        lesAn = an.Split("+")
        Dim avant As String = ""
        Dim apres As String = ""

        For j = LBound(lesAn) To UBound(lesAn)
            avant = Trim(lesAn(j))
            ' A piece is kept only if " + piece" does not already occur in the rebuilt string. The
            ' comparison uses trimmed text and is case-sensitive.
            If InStr(apres, " + " & avant) = 0 Then
                apres = apres & " + " & avant
            End If
        Next

        ' Drops the leading " +" that was added before the first piece.
        If InStr(apres, "+") <> 0 Then
            apres = Mid(apres, InStr(apres, "+") + 1)
        End If

        an = Trim(apres)
    End Sub

    ''' <summary>
    ''' Appends the token between the first and second spaces of aline to liste, and writes the book
    ''' name alivre only if liste does not yet contain it. With aline "x 3:16 text", alivre "B" and
    ''' an empty liste, the result is ", B 3:16"; a later call with "x 3:17 text" adds ", 3:17". The
    ''' incoming lelivreencours value is overwritten, and aline needs at least two spaces for the
    ''' Mid length to be valid.
    ''' </summary>
    Public Sub ConstitutionListeVersetsTrouves(ByVal aline As String, ByVal lelivreencours As String, ByVal alivre As String, ByRef liste As String)

        lelivreencours = Mid(aline, InStr(aline, " ") + 1)
        lelivreencours = Mid(lelivreencours, 1, InStr(lelivreencours, " ") - 1)

        ' Lines starting with "#" and all other lines get identical treatment here.
        If Mid(aline, 1, 1) <> "#" Then
            If InStr(liste, alivre) = 0 Then
                liste = liste & ", " & alivre & " " & lelivreencours
            Else
                liste = liste & ", " & lelivreencours
            End If
        Else
            If InStr(liste, alivre) = 0 Then
                liste = liste & ", " & alivre & " " & lelivreencours
            Else
                liste = liste & ", " & lelivreencours
            End If

        End If
    End Sub

    ''' <summary>
    ''' Uses the same token extraction, but skips lines starting with "#" and writes the book name
    ''' before every reference.
    ''' </summary>
    Public Sub ConstitutionListeVersetsTrouves_CCO(ByVal aline As String, ByVal lelivreencours As String, ByVal alivre As String, ByRef liste As String)

        lelivreencours = Mid(aline, InStr(aline, " ") + 1)
        lelivreencours = Mid(lelivreencours, 1, InStr(lelivreencours, " ") - 1)

        If Mid(aline, 1, 1) <> "#" Then
            liste = liste & ", " & alivre & " " & lelivreencours
        End If

    End Sub

    ''' <summary>
    ''' Analyse menu: resolves which text the active window shows and routes the word under the
    ''' caret to a Greek NT, Hebrew, LXX or Latin analyser, or otherwise to the references window.
    ''' </summary>
    Private Sub AnalyseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Analyser.Click

        ReinitialiserLesBoutonsContextuels()
        Dim la_version_affichee As String = ""

        Dim cequiestaffiche As String = ""
        Dim cequiestaffiche_R As String = ""
        Dim cequiestaffiche_LV As String = ""
        ' Results come back through the ByRef arguments, and only la_version_affichee is used
        ' below.
        fctNavigationGenerale.DeterminerPassage_FeuilleActive(cequiestaffiche, cequiestaffiche_R, cequiestaffiche_LV, la_version_affichee)   ' lire derniere ligne (version avant concordance)
        frmMain.txtVersion.Text = la_version_affichee
        Dim _langue As String = ""

        Dim laversion As String

        Dim _file As String
        Dim _suffixe As String

        laversion = la_version_affichee

        Dim la_langue_pr_strong As String = ""

        Dim def As String
        def = ""
        Dim FL_Lang_Ang As Boolean = False
        Dim FL_Hebreu As Boolean = False
        _suffixe = ""
        Dim _mot_masorétique = ""
        ' Infos_DesVersions fills language, flags, suffix and definition for the version. Only
        ' _langue is read later, and FL_Hebreu is set again on the Hebrew path.
        Infos_DesVersions(laversion, la_langue_pr_strong, FL_Lang_Ang, FL_Hebreu, _suffixe, def, _langue, _mot_masorétique)

        ' "Pentateuque" maps to the "PS" picture name.
        If la_version_affichee = "Pentateuque" Then
            la_version_affichee = "PS"
        End If

        Dim le_pic As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & la_version_affichee & ".jpg"


        ' A version is accepted only if it is non-empty, at most five characters long and has a
        ' picture under tools\pics\versions. Otherwise the handler does nothing.
        If la_version_affichee = "" Or Len(la_version_affichee) > 5 Then
            Exit Sub
        End If
        If System.IO.File.Exists(le_pic) = False Then
            Exit Sub
        End If
        If InStr(la_version_affichee, "Dictionnaire") <> 0 Then
            Exit Sub
        End If

        If InStr(la_version_affichee, "Versions") <> 0 Then
            Exit Sub
        End If

        Try
            ' The path is built with backslashes and converted to the platform separator, and a
            ' failure to load the picture is ignored.
            frmMain.pctVersion.Load(le_pic.Replace("\"c, IO.Path.DirectorySeparatorChar))
        Catch ex As Exception

        End Try

        Dim le_mot As String

        ' GetWord takes the word around the caret in the RTF text, and digits and punctuation are
        ' then removed in place.
        le_mot = GetWord(Me.RTF.Text, RTF.SelectionStart)
        SuppressionChiffres(le_mot)
        SuppressionPonctuationCaracteresSpeciauxLangues(le_mot)

        ' Analysis needs a window title containing " - ", because the code before the first "-"
        ' names the source text.
        If InStr(frmMain.ActiveMdiChild.Text, " - ") = 0 Then
            Me.RTF.DeselectAll()
            frmMain.Info.Text = "Concordance non accessible depuis cette fenêtre."
            Exit Sub
        End If


        _file = frmMain.ActiveMdiChild.Text

        ' Juste avant traitement fenetre "reference"
        If InStr(_file, "-") <> 0 Then
            'Pour le résultat de la recherche morphologique ou de concordance
            _file = Mid(_file, 1, InStr(_file, "-") - 1)
        End If

        If InStr(_file, "BHS_C") <> 0 Then
            MessageBloquant("BHSNC")
            Exit Sub
        End If
        _file = Trim(_file)


        Dim bk_terminé As String
        Dim la_version_ana_mor As String
        Dim c_mot_1 As String
        Dim c_mot_2 As String

        bk_terminé = ""
        la_version_ana_mor = ""
        c_mot_1 = ""
        c_mot_2 = ""


        ' Only the first word is kept, and anything up to an apostrophe is dropped, so "l'homme"
        ' becomes "homme".
        If InStr(le_mot, " ") <> 0 Then
            le_mot = le_mot.Substring(0, le_mot.IndexOf(" "))
        End If
        If InStr(le_mot, "'") <> 0 Then
            le_mot = le_mot.Substring(le_mot.IndexOf("'") + 1)
        End If

        Dim lelivreencours1 As String = ""

        ' ATouNT classifies the current book as NT or not. PAR/PAR2 and BGR use that to choose
        ' between the Greek NT source and the Hebrew or LXX source.
        fctAnalyseMorphologique.ATouNT(frmMain.cboLivres.Text, lelivreencours1)

        If la_version_affichee = "PAR" Or la_version_affichee = "PAR2" Then
            If lelivreencours1 = "NT" Then
                _file = "NA27"
            Else
                _file = "BHS"
            End If
        End If
        If la_version_affichee = "BGR" Then
            If lelivreencours1 = "NT" Then
                _file = "NA27"
            Else
                _file = "LXX"
            End If
        End If

        ' Each branch exits after its analyser, so only codes that match none of them fall through
        ' to the references search.
        If _file = "NA27" Or _file = "SBL" Or _file = "WH" Or _file = "VST" Or _file = "BGR" _
            Or _file = "TIS" Or _file = "BYZ" Or _file = "STE" Or _file = "GPE" Or _file = "BAM" _
                Or _file = "GRI" Or _file = "F35" Then
            AnalyseNA27_RTF(le_mot, bk_terminé, la_version_ana_mor, c_mot_1)
            Exit Sub
        End If


        If _file = "BHS" Or _file = "WLC" Then
            Dim le_mot_heb = le_mot
            ' Analyse de la charge morphologique du mot hébreu
            ' lecture indépendante du fichier
            FL_Hebreu = True
            AnalyseHebreu_RTF(le_mot_heb, FL_Hebreu)
            Exit Sub

        End If    'Passage Bible Hebraique


        If _file = "LXX" Or _file = "LXM" Then
            AnalyseLXX_RTF(le_mot, bk_terminé, la_version_ana_mor, c_mot_1)
            Exit Sub

        End If

        If _file = "VUL" Or _file = "CLEM" Or _file = "VLA" Or _file = "NOV" Then
            AnalyseLatin_RTF(le_mot, bk_terminé, la_version_ana_mor, c_mot_1, c_mot_2)
            Exit Sub
        End If
        ' References fallback: the window title follows _langue, and the word is passed lowercased
        ' with LF removed.
        If _langue = "anglais" Then
            frmReferences.Text = "Recherche de Références Anglaises"
        Else
            frmReferences.Text = "Recherche de Références"
        End If
        le_mot = Replace(le_mot, Chr(10), "")
        frmReferences.Ajouter_Visuels_References(le_mot.ToLower)

    End Sub


    ''' <summary>
    ''' Permet de trouver une forme passée en paramètre dans une version française de la bible
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormeToolStripMenuItem1.Click

        'Recup le mot de la concordance, RTF etc

        Dim le_mot As String   'variable dans laquelle sera passé le mot à trouver
        Dim la_version_affichee As String = ""
        Dim cequiestaffiche As String = ""
        Dim cequiestaffiche_R As String = ""
        Dim cequiestaffiche_LV As String = ""
        fctNavigationGenerale.DeterminerPassage_FeuilleActive(cequiestaffiche, cequiestaffiche_R, cequiestaffiche_LV, la_version_affichee)   ' lire derniere ligne (version avant concordance)
        ' Versions containing these codes or markers are rejected before anything changes.
        ' ReinitialiserLesBoutonsContextuels runs only after these checks, unlike in the Analyse
        ' handler.
        If InStr(la_version_affichee, "VVF") <> 0 Or InStr(la_version_affichee, "VGH") <> 0 Then
            Exit Sub
        End If
        If InStr(la_version_affichee, "Dictionnaire") <> 0 Then
            Exit Sub
        End If
        If InStr(la_version_affichee, "Référence") <> 0 Then
            Exit Sub
        End If
        If InStr(la_version_affichee, "Résultats") <> 0 Then
            Exit Sub
        End If

        frmMain.txtVersion.Text = la_version_affichee

        If la_version_affichee = "Pentateuque" Then
            la_version_affichee = "PS"
        End If

        Dim le_pic As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & la_version_affichee & ".jpg"

        If la_version_affichee = "" Or Len(la_version_affichee) > 5 Then
            Exit Sub
        End If
        If System.IO.File.Exists(le_pic) = False Then
            Exit Sub
        End If
        If InStr(la_version_affichee, "Dictionnaire") <> 0 Then
            Exit Sub
        End If

        If InStr(la_version_affichee, "Versions") <> 0 Then
            Exit Sub
        End If

        Try
            frmMain.pctVersion.Load(le_pic.Replace("\"c, IO.Path.DirectorySeparatorChar))
        Catch ex As Exception

        End Try

        ReinitialiserLesBoutonsContextuels()

        le_mot = GetWord(Me.RTF.Text, RTF.SelectionStart)

        SuppressionChiffres(le_mot)
        SuppressionPonctuationCaracteresSpeciauxLangues(le_mot)

        Select Case la_version_affichee
            Case "BHS", "WLC"
                ' The word is rewritten in place by HebreuUni_BetaSansAccents and then
                ' OLBHEBtoUniRTF. txtVersion is forced to "BHS" before the concordance button
                ' handler is invoked.
                HebreuUni_BetaSansAccents(le_mot)
                OLBHEBtoUniRTF(le_mot, le_mot)
                frmMain.txtConcordance.Text = le_mot

                'Trouver
                frmMain.txtVersion.Text = "BHS"
                frmMain.btnConcordance_Click(sender, e)
            Case "NA27", "LXX", "SBL", "GPE", "WH", "VST", "ALF", "LXM"
                le_mot = Trim(le_mot)
                Dim column() As String
                ' The word is split on spaces, and the array is searched under the version code
                ' that was stored in txtVersion above.
                column = le_mot.Split(" ")
                fctConcordances.TrouverFormesAccentuees_NT_LXX(frmMain.txtVersion.Text, column)

            ' PAR/PAR2 follow the current book: NT words take the Greek form search, and all
            ' others take the Hebrew concordance path.
            Case "PAR", "PAR2"
                Dim lelivreencours As String = frmMain.cboLivres.Text
                Dim _ATouNT As String = ""

                fctAnalyseMorphologique.ATouNT(lelivreencours, _ATouNT)

                If _ATouNT = "NT" Then
                    le_mot = Trim(le_mot)
                    Dim column() As String
                    column = le_mot.Split(" ")
                    fctConcordances.TrouverFormesAccentuees_NT_LXX(frmMain.txtVersion.Text, column)
                Else
                    HebreuUni_BetaSansAccents(le_mot)
                    OLBHEBtoUniRTF(le_mot, le_mot)
                    frmMain.txtConcordance.Text = le_mot

                    'Trouver
                    frmMain.txtVersion.Text = "BHS"
                    frmMain.btnConcordance_Click(sender, e)

                End If


            ' Other versions go to the general search, with the word carried in the button's
            ' tooltip text.
            Case Else
                frmMain.btnSearchConcordance.ToolTipText = "Trouver : " & le_mot
                frmMain.btnSearchConcordance_Click(sender, e)

        End Select

    End Sub


End Class
