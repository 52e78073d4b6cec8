' Rebuilds the RTF form's right-click menu for the word the user clicked. The method cleans the
' word and asks which sheet is active. It stops early when the sheet's criterion contains
' "Versions" or "Dictionnaire" or is empty. It then reads the version's type and one preference,
' and shows or hides whole item groups by sheet code. Each type (grec, hébreu, français, and
' hébreu/grec, which jumps into one of the first two) fills the Lemme, Définir, Emplois, Dérivés,
' LN and equivalents items from the morphology lookups. Other MenuContextuel_RTF_* members of this
' partial class build several of the submenus.
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Font
Imports Bible_Parser.General
Imports Bible_Parser.VersParVers


Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On Error Resume Next sends any failing statement straight to the next line instead of
    ''' raising, so a failed lookup or index can leave the menu partly updated rather than stopping
    ''' the method.
    ''' </summary>
    Private Sub MiseAJour_MenuContextuel(ByVal mot As String)
        On Error Resume Next
        Dim Definir_Lemme_Hebreu As String = ""
        ' Line breaks are stripped before anything else, so the captions and every lookup receive
        ' the bare word, e.g. "abc" & vbCrLf becomes "abc".
        mot = Replace(mot, vbCrLf, "")
        mot = Replace(mot, vbLf, "")

        Dim Definition As String = ""
        Trouver.Text = "Trouver " & mot

        Dim sCritere As String
        sCritere = ""
        Dim ci As String = ""
        Dim cj As String = ""
        Dim ck As String = ""
        ' DeterminerPassage_FeuilleActive fills ci, cj, ck and sCritere by reference; sCritere
        ' becomes feuille2, the code every Select Case below compares against.
        fctNavigationGenerale.DeterminerPassage_FeuilleActive(ci, cj, ck, sCritere)

        ' These are substring tests, so a criterion containing "Versions" or "Dictionnaire"
        ' anywhere, or an empty one, leaves the menu exactly as the previous call set it.
        If InStr(sCritere, "Versions") <> 0 Then
            Exit Sub
        End If
        If InStr(sCritere, "Dictionnaire") <> 0 Then
            Exit Sub
        End If
        If sCritere = "" Then
            Exit Sub
        End If
        Dim f1 As String = ""

        ' ATouNT fills f1 from ci; f1 is copied to hebreu and later compared with "AT" and "NT" to
        ' pick fonts, load domains and choose the hébreu/grec jump.
        fctAnalyseMorphologique.ATouNT(ci, f1)
        Dim tablNomsDomaines() As Object
        Dim Graph As String = ""
        Dim cm As System.Windows.Forms.ToolStripMenuItem = Nothing
        Dim Cwrd As String = ""
        Dim Mots As String = ""
        Dim Sens As String = ""
        Dim Grammaire() As Object
        Dim grc As String = ""
        Dim hebgrc As String = ""
        Dim hebreu As String
        hebreu = f1
        Dim nature, ccn As String
        nature = ""
        ccn = ""
        Dim ichaine As String = ""
        Dim ng As String = ""
        Dim Lemme_Grec As String = ""
        Dim Derivation As String = ""
        Dim RacinesTrouvees_LN As String = ""
        Dim ng_francais As String = ""
        Dim anglais_trad_origine As String = ""
        Dim Lemme_choisi As String = ""
        Dim allemand_sera_traduit_corespondant As Boolean
        Dim mdr, linterro As String
        ' These fonts are created on every call; hebv serves Hebrew-side captions and Gpolice8 the
        ' others.
        Dim Gpolice8 As New Font("Gentium", 10) 'Gentium
        Dim hebv As New Font("SBL Hebrew", 10) 'SBL Hebrew
        Dim hebg As New Font("SBL Hebrew", 14) 'SBL Hebrew
        Dim dmdr(), lngrm() As Object
        Dim feuille2 As String
        feuille2 = sCritere
        Dim vTitreVersion As String = ""
        Dim vApocryphe, vFavorite As Boolean
        vApocryphe = False
        vFavorite = False
        Dim Version_BD As String = ""
        Dim TraduitDe As String = ""
        Dim vStrong As String = ""
        Dim vTypeVersion As String = ""
        ' Infos_DesVersions fills the version details by reference; vTypeVersion is the value that
        ' chooses the branch of the last Select Case.
        Infos_DesVersions(feuille2, vTitreVersion, vApocryphe, vFavorite, Version_BD, TraduitDe, vTypeVersion, vStrong)

        Dim action As String
        action = ""
        mdr = ""
        Dim switchpastrong As Integer = 0
        '---Lecture de la destination Press papier Google hebreu Strong
        EquivalentsHG.Visible = True
        ' Preference 12 is read into action; every later InStr(action, "Ne pas") test treats that
        ' text as an opt-out from the submenus built by lookups.
        Call Bible_Parser.frmMain.LectureDesPreferences(12, action)
        'Efface menus
        Derives.DropDownItems.Clear()
        EquivalentsHG.DropDownItems.Clear()
        Bible_Parser.frmMain.btnStats.Enabled = False

        ' This list only decides the Analyser caption; the next, longer list decides whether the
        ' word-study items appear at all, so codes such as LSG or TM show them under "Références".
        Select Case feuille2
            Case "BHS", "NA27", "LXX", "SBL", "VUL", "NOV", "CLEM", "PAR", "PAR2", "BGR", "GPE", "BEZ" _
                ,
                "VST", "WH", "STE", "TIS", "SCR", "BYZ", "WLC", "LXM", "BGB"

                Analyser.Text = "Analyse"
            Case Else
                Analyser.Text = "Références"
        End Select


        ' Sheets outside this list keep only Trouver and the form item, both set to Gpolice8, and
        ' the method returns before any lookup.
        Select Case feuille2
            Case "BHS", "NA27", "LXX", "SBL", "ALE", "ALF" _
                  , "TM", "TIS", "SCR", "BYZ", "WLC", "LXM", "HM" _
                  , "TAR", "OTP", "APO", "APF", "FJ", "JOS", "PHI", "WH" _
                  , "VST", "STE", "LSG", "CAG", "BGR", "GPE", "BEZ" _
                  , "PLA", "APG", "BGB", "GM", "SHT", "PAR", "PAR2"
                Analyser.Visible = True
                Definir.Visible = False
                LemmeToolStripMenuItem1.Visible = True

                Derives.Visible = True
                LN.Visible = True
                EquivalentsHG.Visible = True
                Definir.Visible = True

            Case Else
                Definir.Visible = False

                LemmeToolStripMenuItem1.Visible = False

                Derives.Visible = False
                LN.Visible = False
                EquivalentsHG.Visible = False
                Equivalents.Visible = False
                Emplois.Visible = False
                Trouver.Font = Gpolice8

                FormeToolStripMenuItem1.Font = Gpolice8
                Exit Sub
        End Select

        ' "hébreu/grec" reuses the grec or hébreu code through the Etape_Grec and Etape_Hebreu
        ' labels; any other type just disables Lemme, Analyser, Dérivés and LN.
        Select Case vTypeVersion
            Case "grec"
Etape_Grec:
                EquivalentsHG.Visible = True
                ' Sheets in the first list resolve mot to a lemma and ccn through
                ' AnalyseMotGrec_Strong; JOS, APF, PHI and OTP only get a lemma and ichaine
                ' through an "@"-prefixed tag, so ccn stays empty and the Emplois and Dérivés
                ' parts take their empty-ccn paths.
                Select Case feuille2
                    Case "LXX", "BGR", "NA27", "SBL", "WH", "VST", "STE", "LSG", "CAG", "LXM", "BGB" _
                   , "PAR", "PAR2", "APG", "PLA", "BEZ", "GPE"


                        Call fctAnalyseMorphologique.AnalyseMotGrec_Strong(mot,
                                                          Lemme_Grec, nature, ccn, Definir_Lemme_Hebreu,
                                                          ng, ichaine)
                    Case "JOS"
                        Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@JOS", mot, Definir_Lemme_Hebreu, ichaine)
                    Case "APF"
                        Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@APF", mot, Definir_Lemme_Hebreu, ichaine)
                    Case "PHI"
                        Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@PHI", mot, Definir_Lemme_Hebreu, ichaine)
                    Case "OTP"
                        Call fctAnalyseMorphologique.TrouveLemmeBeta_MotAbsentNTLXX("@OTP", mot, Definir_Lemme_Hebreu, ichaine)

                End Select
                ' Porigine and motorigine are copies taken right after the lookup; the equivalents
                ' and derivatives helpers receive these rather than ccn and mot.
                Dim Porigine As String = ccn
                Dim motorigine As String = mot

                MenuContextuel_RTF_MAJGrec(Gpolice8, ichaine)

                MenuContextuel_RTF_AjouteLeLemme(Definir_Lemme_Hebreu, ccn)

                MenuContextuel_RTF_AjouteDefinirGrec(Definir_Lemme_Hebreu, hebgrc, Gpolice8)
                If InStr(action, "Ne pas") = 0 Then
                    ' LN is enabled only when AjouteLN hands back a non-empty Mots.
                    MenuContextuel_RTF_AjouteLN(ccn, Definir_Lemme_Hebreu, Mots, Grammaire, Sens, tablNomsDomaines, cm, Graph, Cwrd, Definition)

                    If Mots = "" Then
                        LN.Enabled = False
                    Else
                        LN.Enabled = True
                    End If

                End If

                If InStr(action, "Ne pas") = 0 Then
                    If ccn <> "" Then 'Emplois de
                        Emplois.Visible = True

                        Emplois.Text = "Emplois de " & mot

                        ' The tag is "G" followed by ccn, e.g. ccn "123" gives "G123"; the Définir
                        ' item receives the same tag.
                        Emplois.ToolTipText = "G" & ccn
                        Emplois.Font = New Font("Gentium", 10)
                        Definir.ToolTipText = "G" & ccn

                    Else
                        Emplois.Visible = False
                    End If
                Else
                    Emplois.Visible = False

                End If

                If InStr(action, "Ne pas") = 0 Then
                    ' Inside this branch Equivalents is enabled only for the nine codes listed;
                    ' other sheets keep the item visible but greyed out.
                    If feuille2 = "NA27" Or feuille2 = "LXX" Or feuille2 = "SBL" Or feuille2 = "BHS" _
                        Or feuille2 = "WLC" Or feuille2 = "PAR" Or feuille2 = "BGR" _
                       Or feuille2 = "LXM" Or feuille2 = "BGB" Then
                        Equivalents.Enabled = True
                    Else
                        Equivalents.Enabled = False
                    End If
                End If
                If InStr(action, "Ne pas") = 0 Then
                    If ccn <> "" Then
                        'C'est un grec
                        allemand_sera_traduit_corespondant = True
                        anglais_trad_origine = ""

                        ' RacinesGrecques_BP fills ng_francais, RacinesTrouvees_LN, Derivation,
                        ' mdr and switchpastrong by reference from ccn; the derivatives helper
                        ' builds the Dérivés submenu from them, and only a non-empty
                        ' RacinesTrouvees_LN sets its caption and enables it.
                        Call fctAnalyseMorphologique.RacinesGrecques_BP(allemand_sera_traduit_corespondant, anglais_trad_origine, ccn, ng_francais, RacinesTrouvees_LN, Derivation, mdr, switchpastrong)


                        Call MenuContextuel_RTF_AjouteLesDerives(motorigine, ccn, Derivation, RacinesTrouvees_LN, mdr, dmdr, lngrm, switchpastrong)
                        'Affichage des racines dans Derives

                        If RacinesTrouvees_LN <> "" Then
                            Derives.Enabled = True
                            Derives.Text = "Dérivés"
                        End If

                    Else
                        ' Without ccn the item stays visible but shows this caption and cannot be
                        ' clicked.
                        Derives.Text = "Pas de dérivés connu"
                        Derives.Enabled = False
                    End If

                End If
                If InStr(action, "Ne pas") = 0 Then
                    Call MenuContextuel_RTF_AjouteLesEquivalentsHebreuxGrec("grec", Porigine)
                    EquivalentsHG.Text = "Équivalents en hébreu"

                End If

                ' This runs last in the branch, so the opt-out overrides any Enabled = True set
                ' above for these three items.
                If InStr(action, "Ne pas") <> 0 Then
                    Derives.Enabled = False
                    LN.Enabled = False
                    Equivalents.Enabled = False
                End If
                Emplois.Font = Gpolice8

            Case "hébreu"
Etape_Hebreu:
                ' Cleared so the Hebrew lookup writes into empty strings, whether this code is
                ' reached directly or by the jump from hébreu/grec.
                ng_francais = ""
                RacinesTrouvees_LN = ""
                anglais_trad_origine = ""
                Lemme_choisi = ""

                ' The lemma comes back in nature, shown below as "Lemme : " & nature, alongside
                ' ccn and ichaine.
                Call fctAnalyseMorphologique.AnalyseMotHebreu_Strong(mot,
                                                                 ng_francais, anglais_trad_origine, ccn, nature,
                                                                 Lemme_choisi, ichaine)

                Trouver.Font = hebv
                Analyser.Enabled = True
                Analyser.Font = hebv

                If InStr(action, "Ne pas") = 0 Then
                    Emplois.Visible = True

                    ' Here the word comes before the label, and the tooltip tag uses the "H"
                    ' prefix instead of "G".
                    Emplois.Text = mot & " Emplois de "
                    Emplois.ToolTipText = "H" & ccn
                    Emplois.Font = New Font("SBL Hebrew", 10)
                Else
                    Emplois.Visible = False

                End If

                Call MenuContextuel_RTF_MAJ_Definir(nature, hebv)

                LemmeToolStripMenuItem1.Enabled = True
                LemmeToolStripMenuItem1.Font = hebv


                LemmeToolStripMenuItem1.Enabled = True
                If nature <> "" Then
                    LemmeToolStripMenuItem1.Text = "Lemme : " & nature
                End If

                ' The Hebrew lookup's ichaine becomes the Equivalents tooltip, and the item's old
                ' children are removed.
                Equivalents.ToolTipText = ichaine.ToString
                Equivalents.DropDownItems.Clear()
                If InStr(action, "Ne pas") = 0 Then
                    Call MenuContextuel_RTF_AjouteDerives_Hebreu(action, ccn, mdr,
                                                                         RacinesTrouvees_LN, dmdr, mot, lngrm, cm, hebv)

                End If
                '--Constitution des LN
                If InStr(action, "Ne pas") = 0 Then


                    ' With hebreu "AT" and an empty ccn the method returns at once, so the
                    ' equivalents submenu and the final opt-out step are skipped; for any other
                    ' hebreu value no domains are loaded, Mots stays empty and LN is disabled.
                    If hebreu = "AT" Then

                        If ccn = "" Then 'Il n'y a pas de strong
                            LN.Enabled = False
                            Exit Sub

                        End If

                        Call fctAnalyseMorphologique.Domaine_Semantique_Depuis_Strong(hebreu, ccn, grc, Mots, tablNomsDomaines)
                    End If

                    If hebreu = "AT" Then
                        ' Each "|" field of Mots becomes the name of the matching entry in tablNomsDomaines.
                        ' Item wrd of tablNomsDomaines needs field wrd here.
                        Grammaire = Mots.Split(CChar("|")) '10/2011
                    End If

                    ' Each domain name is trimmed and its parentheses turned into spaces, e.g. "a
                    ' (b)" becomes "a  b ". A name already found inside Definition, including one
                    ' contained in an earlier name, gets no second item. Each item's Name is the
                    ' matching Grammaire field.
                    If Mots <> "" Then
                        LN.Enabled = True
                        LN.DropDownItems.Clear()
                        Definition = ""
                        Cwrd = ""
                        For wrd As Integer = 0 To tablNomsDomaines.Count - 1
                            Graph = tablNomsDomaines(wrd).ToString
                            Graph = Trim(Graph)
                            Graph = Replace(Graph, ")", " ")
                            Graph = Replace(Graph, "(", " ")
                            Cwrd = Grammaire(wrd)
                            cm = New System.Windows.Forms.ToolStripMenuItem(Graph, My.Resources.LN, Nothing, Cwrd)
                            If (InStr(Definition, Graph) = 0) And Graph <> "" Then
                                LN.DropDownItems.Add(cm)
                                AddHandler cm.Click, AddressOf Clic_sur_DerivesHebreu_Click
                            End If
                            Definition = Definition & " " & Graph
                        Next wrd
                    Else
                        LN.Enabled = False
                    End If
                End If
                If InStr(action, "Ne pas") = 0 Then
                    Call MenuContextuel_RTF_AjouteLesEquivalentsHebreuxGrec("hébreu", ccn)
                    EquivalentsHG.Text = "Équivalents en grec"
                    EquivalentsHG.Enabled = True

                End If

                If InStr(action, "Ne pas") <> 0 Then
                    Derives.Enabled = False
                    LN.Enabled = False
                    Equivalents.Enabled = False
                End If
                Analyser.Font = hebv

            Case "français"
                LemmeToolStripMenuItem1.Text = "Lemme"
                LemmeToolStripMenuItem1.Enabled = False

                ' The font is chosen from f1 as ATouNT set it, before f1 is rewritten below: "AT"
                ' gives hebv, anything else Gpolice8.
                Dim polActive As Font
                Select Case f1
                    Case "AT"
                        polActive = hebv
                    Case Else
                        polActive = Gpolice8
                End Select

                Derives.DropDownItems.Clear()
                LN.DropDownItems.Clear()

                Trouver.Font = polActive
                Analyser.Font = polActive
                Definir.Font = polActive
                Derives.Font = polActive
                Equivalents.Font = polActive

                LemmeToolStripMenuItem1.Font = polActive
                FormeToolStripMenuItem1.Font = polActive
                LN.Font = polActive

                linterro = ""
                anglais_trad_origine = ""
                RacinesTrouvees_LN = ""
                Definition = ""
                ' After AnalyseMotFrancais_Strong, f1 becomes a prefixed tag: "NT" gives "G" &
                ' ccn, anything else "H" & ccn, e.g. f1 "NT" with ccn "7" gives "G7".
                fctAnalyseMorphologique.AnalyseMotFrancais_Strong(mot,
                                                     anglais_trad_origine, RacinesTrouvees_LN, ccn, Definir_Lemme_Hebreu, Lemme_choisi, Definition, f1)

                If f1 = "NT" Then
                    f1 = "G" & ccn
                Else
                    f1 = "H" & ccn
                End If

                Definir.ToolTipText = f1.ToString

                If InStr(action, "Ne pas") = 0 Then
                    Emplois.Visible = True

                    Emplois.Text = "Emplois de " & mot
                    Emplois.ToolTipText = f1
                    Emplois.Font = polActive
                    Definir.ToolTipText = f1
                Else
                    Emplois.Visible = False

                End If

                If Definir_Lemme_Hebreu <> "" Then
                    LemmeToolStripMenuItem1.Text = "Lemme (" & f1 & ")"
                    LemmeToolStripMenuItem1.Enabled = True
                End If

                Analyser.Enabled = True
                Derives.Enabled = False
                Definir.Enabled = True

                Definir.Text = "Définir " & Definir_Lemme_Hebreu

                ' LN starts enabled here; the domain section below disables it again when no
                ' domains are found.
                LN.Enabled = True


                Equivalents.ToolTipText = mot.ToString
                Equivalents.DropDownItems.Clear()

                If InStr(action, "Ne pas") = 0 Then
                    Call MiseAJour_EquivalentsFrancais() 'Mettre a jours
                End If

                'Affichagedes LN---------------------
                If InStr(action, "Ne pas") = 0 Then
                    ' hebreu still holds the first ATouNT result. "AT" loads domains only when ccn
                    ' is present, and "NT" loads them through the same call, but Grammaire is
                    ' split only in the "AT" case.
                    If hebreu = "AT" Then

                        If ccn = "" Then 'Il n'y a pas de strong
                            LN.Enabled = False
                            Exit Sub
                        End If
                        Call fctAnalyseMorphologique.Domaine_Semantique_Depuis_Strong(hebreu, ccn, grc, Mots, tablNomsDomaines)
                    End If

                    If hebreu = "AT" Then
                        Grammaire = Mots.Split(CChar("|")) '10/2011
                    End If

                    If hebreu = "NT" Then
                        Call fctAnalyseMorphologique.Domaine_Semantique_Depuis_Strong("NT", ccn, grc, Mots, tablNomsDomaines)
                    End If
                    On Error Resume Next
                    If Mots <> "" Then

                        LN.Enabled = True
                        LN.DropDownItems.Clear()
                        Definition = ""
                        Cwrd = ""
                        For wrd As Integer = 0 To tablNomsDomaines.Count - 1
                            Graph = tablNomsDomaines(wrd).ToString
                            Graph = Trim(Graph)
                            Cwrd = Grammaire(wrd)
                            cm = New System.Windows.Forms.ToolStripMenuItem(Graph, My.Resources.LN, Nothing, Cwrd)
                            If (InStr(Definition, Graph) = 0) And Graph <> "" Then
                                LN.DropDownItems.Add(cm)
                                AddHandler cm.Click, AddressOf Clic_sur_LN_Click
                            End If
                            Definition = Definition & " " & Graph
                        Next wrd
                    Else
                        LN.Enabled = False
                    End If

                    ' hebreu is refreshed from ci and mapped to "grec" for "NT" and "hébreu"
                    ' otherwise before it is passed to TrouverDerives_Strong.
                    Call fctAnalyseMorphologique.ATouNT(ci, hebreu)

                    If hebreu = "NT" Then
                        hebreu = "grec"
                    Else
                        hebreu = "hébreu"
                    End If
                    'Affichage des derivees dans le menu
                    If InStr(action, "Ne pas") = 0 Then
                        Derives.Visible = True

                        linterro = ""
                        ' ng_francais and ichaine come back as space-separated lists read in
                        ' parallel: word i of dmdr pairs with entry i of lngrm, which becomes both
                        ' the item's Name and its tooltip, e.g. "a b" with "1 2" gives items a/1
                        ' and b/2. The loop reuses mot and ccn for each pair.
                        Call fctAnalyseMorphologique.TrouverDerives_Strong(hebreu, linterro,
                                                                           ccn, ichaine, ng_francais)


                        cm = New System.Windows.Forms.ToolStripMenuItem(ng_francais, My.Resources.mdr_strong, Nothing, ichaine)
                        If ng_francais <> "" Then
                            Derives.Enabled = True
                            dmdr = ng_francais.Split(CChar(" "))
                            lngrm = ichaine.Split(CChar(" "))
                            For i As Integer = LBound(dmdr) To UBound(dmdr)
                                mot = dmdr(i)
                                ccn = lngrm(i)
                                cm = New System.Windows.Forms.ToolStripMenuItem(mot, My.Resources.mdr_strong, Nothing, ccn)
                                Derives.DropDownItems.Add(cm)
                                ' Index i reaches the item just added because Dérivés was emptied
                                ' at the start of this branch.
                                Derives.DropDownItems(i).ToolTipText = ccn
                                AddHandler cm.Click, AddressOf Clic_sur_Derives_Click
                            Next

                            Derives.DropDownItems.Add(cm)
                        Else
                            Derives.Enabled = False
                        End If
                    End If
                Else
                    ' This Else belongs to the opt-out test, so with the preference set Dérivés is
                    ' both disabled and hidden.
                    Derives.Enabled = False
                    Derives.Visible = False
                End If
                If InStr(action, "Ne pas") <> 0 Then
                    Derives.Enabled = False
                    LN.Enabled = False
                    Equivalents.Enabled = False
                End If
            Case "hébreu/grec"


                ' f1 still holds the ATouNT result here, since only the français branch rewrites
                ' it: "NT" runs the grec code and anything else the hébreu code, each through to
                ' the end of its own Case block.
                If f1 = "NT" Then
                    GoTo Etape_Grec
                Else
                    GoTo Etape_Hebreu
                End If


            Case Else
                LemmeToolStripMenuItem1.Enabled = False
                Analyser.Enabled = False
                Derives.Enabled = False
                LN.Enabled = False
        End Select
    End Sub

End Class
