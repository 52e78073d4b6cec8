' Fills the submenus of the text context menu for a selected Hebrew or Greek word (equivalents in
' the other language, lemma, derived words, LN domains, Définir) and shows statistics of a word's
' uses. Each Ajoute or MAJ method takes delimited lists filled by helper modules, splits them into
' arrays that are paired by position, and adds one ToolStripMenuItem per entry whose Name holds
' the Strong number or list. The usage part reads a whole data file, cuts out the record for one
' Strong number, saves the cleaned lines to the stats results file and copies a pipe-joined form
' to the clipboard before frmStats displays "emplois". When the LSG file gives nothing, a second
' lookup in a per-language file is tried; most errors are logged through BP_Log rather than
' raised.
Partial Public Class frmRTF
    Inherits System.Windows.Forms.Form

#Region "DÉRIVES"
    ''' <summary>
    ''' Asks EquivalentsHebreuxGrec for the words of the other language linked to astrong, then
    ''' fills EquivalentsHG: more than 10 equivalents give one summary item plus a stats call, fewer
    ''' give one item per word whose tooltip is "Strong, definition".
    ''' </summary>
    Private Sub MenuContextuel_RTF_AjouteLesEquivalentsHebreuxGrec(ByVal langue As String, ByVal astrong As String)

        'Lancement du script d'aquisition des équivalents hébreux ou grecs
        'langue doit être hébreu ou grec
        'astrong doit être du type H5647, G5485

        Dim lstEquivalents As String = "" 'HEBREUX DANS L'OT et GREC DANS LE NT
        Dim lstStrongEquivalents As String = "" 'Strong hébreux ou grecs
        Dim veqv As String = ""
        Dim nbre_equivalents As Integer = 0
        Dim strong_veqvtt As String
        Dim tabl_hebreux As String()
        Dim tabl_strong_hebreux As String()
        Dim t1_te As Integer
        Dim t2_st As String

        ' Later code sets tooltips through Item(0) and Item(t1_te), which only match the new items
        ' because the list starts empty here.
        EquivalentsHG.DropDownItems.Clear()
        Dim lang As String = ""

        ' lang is the language to search: "hébreu" gives "grec", and any other value, including
        ' "grec", gives "hébreu".
        If langue = "hébreu" Then
            lang = "grec"
        Else
            lang = "hébreu"
        End If

        Try

            Dim l As String = lang : Dim a As String = astrong : Dim b As String = "" : Dim c As String = ""
            fctAnalyseMorphologique.EquivalentsHebreuxGrec(l, a, b, lstEquivalents, lstStrongEquivalents, nbre_equivalents, c)

            ' Both lists are comma-separated and paired by position. If the Strong list is
            ' shorter, the indexing in the loop throws, the Catch logs it, and the items added
            ' before that stay in the menu.
            tabl_hebreux = lstEquivalents.Split(",")
            tabl_strong_hebreux = lstStrongEquivalents.Split(",")

            strong_veqvtt = ""
            t2_st = ""
            Dim subitemEQV As ToolStripMenuItem = Nothing
            ' With 12 equivalents, for example, a single item is built whose Name is the whole
            ' list, not one item per word.
            If nbre_equivalents > 10 Then
                EquivalentsHG.Enabled = True
                Dim lastring As String = lstEquivalents
                ' The visible text is cut to its first 100 characters plus "...". The Name passed
                ' just below still holds the full list.
                If lastring.Length > 100 Then
                    lastring = Mid(lastring, 1, 100) & "..."
                End If

                subitemEQV = New ToolStripMenuItem(lastring, My.Resources.Equivalents, Nothing, lstEquivalents)
                subitemEQV.Font = New Font("Gentium", 10)
                EquivalentsHG.DropDownItems.Add(subitemEQV)

                AddHandler subitemEQV.Click, AddressOf Clic_sur_EquivalentsHG_Click
                EquivalentsHG.DropDownItems.Item(0).ToolTipText = "Voir les " & nbre_equivalents.ToString & " équivalents"

                'REGROUPER LES HB/GREC/NBRE PAR BIBLE
                fctAnalyseMorphologique.Stats_EquivalentsHebreux(tabl_strong_hebreux, langue)

            Else

                ' "".Split would give one empty element, so an empty list is tested first and
                ' simply disables the menu.
                If lstEquivalents <> "" Then
                    EquivalentsHG.Enabled = True
                    For t1_te = LBound(tabl_hebreux) To UBound(tabl_hebreux)
                        'lstEquivalents correspond à l'ensemble des équivalents hebreux 

                        'hébreu en cours
                        veqv = tabl_hebreux(t1_te)
                        strong_veqvtt = tabl_strong_hebreux(t1_te)

                        subitemEQV = New ToolStripMenuItem(veqv, My.Resources.Equivalents, Nothing, strong_veqvtt)
                        subitemEQV.Font = New Font("SBL Hebrew", 10)
                        EquivalentsHG.DropDownItems.Add(subitemEQV)

                        c = ""
                        ' c is reset before every call, and the definition is looked up in lang,
                        ' the language of the equivalent, not in langue.
                        fctNavigationGenerale.DefinitionStrong(lang, strong_veqvtt, c, t2_st)
                        ' In VB a Nothing string compares equal to "", so this turns a Nothing
                        ' definition into "" and keeps the ToString call below from failing.
                        If t2_st = String.Empty Or t2_st = Nothing Then t2_st = ""

                        ' One item is added per pass starting at index 0, so Item(t1_te) is the
                        ' item just added; e.g. "H1234, definition".
                        EquivalentsHG.DropDownItems.Item(t1_te).ToolTipText = strong_veqvtt & ", " & t2_st.ToString
                        AddHandler subitemEQV.Click, AddressOf Clic_sur_EquivalentsHG_Click

                    Next
                Else
                    EquivalentsHG.Enabled = False
                End If

            End If

        Catch ex As Exception
            ' A failure leaves EquivalentsHG with whatever items and Enabled state were set before
            ' it.
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub
#End Region


#Region "LEMME"
    ''' <summary>
    ''' lemme_beta is passed to BetaVersUnicodeGrec both as source and destination. Because it is
    ''' ByRef here, whatever it holds afterwards also reaches the caller, and that value decides the
    ''' label and whether the item is enabled.
    ''' </summary>
    Private Sub MenuContextuel_RTF_AjouteLeLemme(ByRef lemme_beta As String, ByVal strong As String)

        fctNavigationGenerale.BetaVersUnicodeGrec(lemme_beta, lemme_beta)

        If lemme_beta <> "" Then
            LemmeToolStripMenuItem1.Text = "Lemme : " & lemme_beta
            LemmeToolStripMenuItem1.Enabled = True
        Else
            LemmeToolStripMenuItem1.Text = "Lemme inconnu"
            LemmeToolStripMenuItem1.Enabled = False
        End If

        If lemme_beta = "" Then LemmeToolStripMenuItem1.Enabled = False

    End Sub
#End Region

#Region "DÉRIVES"
    ''' <summary>
    ''' Fills Derives from pipe-separated parallel lists. More than 10 derived words give a summary
    ''' item and a "Rechercher tout" item; otherwise there is one item per word plus a final search
    ''' item. mot, strong, tabl_deriv and tabl_strong_deriv are ByRef and are overwritten, so the
    ''' caller sees the last pair handled.
    ''' </summary>
    Public Sub MenuContextuel_RTF_AjouteLesDerives(ByRef mot As String, ByRef strong As String, ByRef lst_strong_derives As String, ByRef lst_mots_derives As String, ByRef lst_defs_derives As String, ByRef tabl_deriv() As String, ByRef tabl_strong_deriv() As String, ByVal nbre_derives As Integer)

        'Ajoutr les dérivés du mot, soit les mots qui sont dérivés de ce mot en hébre ou en grec
        'lst_strong_derives : "" ou des strongs de derives (H1234|G4123)(séparés par |)
        'tabl_deriv() : "" ou lst_mots_derives mise dans un tableau
        'tabl_strong_deriv() : "" ou lst_strong_derives mise dans un tableau  
        'nbre_derives maximum accepté est 10

        'NE PAS PRENDRE EN COMPTE LES QUESTIONS D'HOMOGRAPHE OU DE STRONGS MULTIPLES

        If nbre_derives > 10 Then
            Dim emplacement As String = ""
            Dim contenu As String

            ' The summary text is not built from the lists: it is the whole content of the file
            ' found for emplacement_fichier_analyses_nt_commun.
            fctNavigationGenerale.EmplacementDuFichier(mode_fichier.emplacement_fichier_analyses_nt_commun, emplacement)

            Dim sr As New System.IO.StreamReader(emplacement)
            contenu = sr.ReadToEnd
            sr.Close()

            ' The length test uses 150 but the cut keeps 100: 120 characters stay whole, while 200
            ' become the first 100 plus "...".
            If contenu.Length > 150 Then
                contenu = Mid(contenu, 1, 100) & "..."
            End If


            ' Both summary items carry the whole lst_strong_derives as Name and share the
            ' Clic_sur_Derives_Click handler.
            Dim subitemD_Plus As New ToolStripMenuItem(nbre_derives.ToString & " dérivés : " & contenu.ToString, My.Resources.mdr_strong, Nothing, lst_strong_derives)
            Derives.DropDownItems.Add(subitemD_Plus)
            ' This method never clears Derives. Index 0 is this item only if the list was emptied
            ' beforehand, as MenuContextuel_RTF_MAJGrec does.
            Derives.DropDownItems(0).ToolTipText = "Voir la liste des dérivés"

            AddHandler subitemD_Plus.Click, AddressOf Clic_sur_Derives_Click

            subitemD_Plus = New ToolStripMenuItem("Rechercher tout", My.Resources.find, Nothing, lst_strong_derives)
            Derives.DropDownItems.Add(subitemD_Plus)

            AddHandler subitemD_Plus.Click, AddressOf Clic_sur_Derives_Click

            Return

        End If

        Dim t1_de As Integer
        Dim subitemD As ToolStripMenuItem
        Dim t2_de As Integer
        Dim st_definition As String
        Dim tab_defs As String()


        Try
            subitemD = New ToolStripMenuItem(lst_mots_derives, My.Resources.mdr_strong, Nothing, lst_strong_derives)

            If lst_mots_derives <> "" Then
                Derives.Enabled = True
                st_definition = ""
                ' Words, Strong numbers and definitions are paired by index. If the Strong or
                ' definition list has fewer entries, an exception is thrown in the loop and caught
                ' below.
                tabl_deriv = lst_mots_derives.Split("|")

                tabl_strong_deriv = lst_strong_derives.Split("|")
                ' definitions_derives
                tab_defs = lst_defs_derives.Split("|")

                For t1_de = LBound(tabl_deriv) To UBound(tabl_deriv)
                    mot = tabl_deriv(t1_de)
                    strong = tabl_strong_deriv(t1_de)
                    st_definition = tab_defs(t1_de)
                    ' The "DXXX" marker in the definitions list is shown as readable text in the
                    ' tooltip.
                    If st_definition = "DXXX" Then
                        st_definition = "Terme non présent dans le corpus"
                    End If
                    subitemD = New ToolStripMenuItem(mot, My.Resources.Lemme, Nothing, strong)
                    Derives.DropDownItems.Add(subitemD)
                    Derives.DropDownItems(t1_de).ToolTipText = st_definition
                    AddHandler subitemD.Click, AddressOf Clic_sur_Derives_Click
                Next

                Derives.DropDownItems.Add(subitemD)
                t2_de = Derives.DropDownItems.Count + 1
                ' The count shown is nbre_derives as passed in, not the number of items produced
                ' by the split.
                subitemD = New ToolStripMenuItem("Rechercher les " & nbre_derives.ToString & " mots", My.Resources.find, Nothing, lst_strong_derives)
                Derives.DropDownItems.Add(subitemD)
                AddHandler subitemD.Click, AddressOf Clic_sur_Derives_Click
            Else
                Derives.Enabled = False
            End If

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
        End Try

    End Sub
#End Region

#Region "LN"
    ''' <summary>
    ''' Gets the domains for strong from LN_Domaines_Depuis_StrongNT, clears LN, and adds one item
    ''' per domain name, with the matching tabl_ln entry as Name. The ByRef parameters serve as
    ''' working variables, so the caller gets their last values.
    ''' </summary>
    Private Sub MenuContextuel_RTF_AjouteLN(ByVal strong As String, ByRef lemme_beta As String, ByRef lst_domaines As String, ByRef tabl_ln() As String, ByRef noms_domaine As String, ByRef tabl_nom_domaines() As String, ByRef SubItem As ToolStripItem, ByRef tt As String, ByRef nln As String, ByRef tp As String)

        fctAnalyseMorphologique.LN_Domaines_Depuis_StrongNT(strong, lst_domaines, "", tabl_ln, tabl_nom_domaines)

        LN.DropDownItems.Clear()

        ' From here on, a failing statement is skipped and the next one runs. A missing tabl_ln
        ' entry, for instance, leaves nln at its previous value. Errors in the lookup or the Clear
        ' above still reach the caller.
        On Error Resume Next
        If lst_domaines <> "" Then
            LN.Enabled = True
            tp = "" : nln = ""
            For cpt_th As Integer = 0 To tabl_nom_domaines.Count - 1
                tt = tabl_nom_domaines(cpt_th).ToString
                tt = Trim(tt)
                nln = tabl_ln(cpt_th)
                SubItem = New ToolStripMenuItem(tt, My.Resources.LN, Nothing, nln)
                ' Names without "(" are never added. A name already contained in tp, the
                ' space-joined earlier names, is skipped: with tp " Move (15)", a second "Move
                ' (15)" is dropped, and so is any name that is a substring of an earlier one.
                If InStr(tp, tt) = 0 And InStr(tt, "(") <> 0 Then
                    LN.DropDownItems.Add(SubItem)
                    AddHandler SubItem.Click, AddressOf Clic_sur_LN_Click
                End If
                tp = tp & " " & tt
            Next
        End If

    End Sub
#End Region


#Region "DÉFINIR"
    ''' <summary>
    ''' lemme is ByVal, so the Unicode form written into it is only used for the label and never
    ''' reaches the caller. If the conversion throws, Definir keeps its previous text and state.
    ''' </summary>
    Private Sub MenuContextuel_RTF_AjouteDefinirGrec(ByVal lemme_beta As String, ByVal lemme As String, policegrec As Font)

        Try

            fctNavigationGenerale.BetaVersUnicodeGrec(lemme_beta, lemme)

            Definir.Text = "Définir " & lemme
            Definir.Font = policegrec
            Definir.Enabled = True

        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace & vbNewLine & ex.StackTrace)
        End Try

    End Sub
#End Region

#Region "EQUIVALENTS"
    ''' <summary>
    ''' Resets the menu for a Greek word. It applies the Greek font, forces left-to-right on LN,
    ''' empties the LN, Derives and Equivalents lists, and uses definition as the tooltip of
    ''' Equivalents and Analyser. MenuContextuel_RTF_AjouteLesDerives relies on such an emptied
    ''' Derives for its index-based tooltips.
    ''' </summary>
    Private Sub MenuContextuel_RTF_MAJGrec(ByVal policegrec As Font, ByVal definition As String)

        'Je mets à jour le menu pour un mot grec
        Trouver.Font = policegrec

        Analyser.Enabled = True
        Analyser.Font = policegrec

        LN.Enabled = True
        LN.DropDownItems.Clear()
        LN.Font = policegrec
        LN.Alignment = ToolStripItemAlignment.Left
        LN.RightToLeft = RightToLeft.No

        LemmeToolStripMenuItem1.Enabled = True
        LemmeToolStripMenuItem1.Font = policegrec

        Derives.DropDownItems.Clear()
        Derives.Font = policegrec

        ' ToString is called on definition, so a Nothing definition throws here.
        Equivalents.ToolTipText = definition.ToString

        Equivalents.DropDownItems.Clear()
        Equivalents.Font = policegrec

        Analyser.ToolTipText = definition

    End Sub
#End Region

#Region "DÉRIVÉS H"
    ''' <summary>
    ''' Builds the Hebrew derived words from space-separated lists returned by
    ''' TrouverDerives_Strong, with each item's tooltip set to its Strong number. All parameters are
    ''' ByVal, so the caller never sees the lists or arrays filled here.
    ''' </summary>
    Public Sub MenuContextuel_RTF_AjouteDerives_Hebreu(ByVal pref As String, ByVal strong As String, ByVal lst_strong_derives As String, ByVal lst_mots_derives As String, ByVal tabl_deriv() As String, ByVal mot As String, ByVal tabl_strong_deriv() As String, ByVal subitem As ToolStripMenuItem, policehebreu As Font)

        Derives.DropDownItems.Clear()
        Derives.Font = policehebreu

        ' InStr returns 0 when the text is absent. Any pref containing "Ne pas" leaves Derives
        ' empty, with its Enabled state unchanged.
        If InStr(pref, "Ne pas") = 0 Then

            Dim l As String = "hébreu" : Dim m As String = ""
            fctAnalyseMorphologique.TrouverDerives_Strong(l, m, strong, lst_strong_derives, lst_mots_derives)

            subitem = New ToolStripMenuItem(lst_mots_derives, My.Resources.mdr_strong, Nothing, lst_strong_derives)

            If lst_mots_derives <> "" Then
                Derives.Enabled = True
                ' Words and Strong numbers are paired by their position after splitting on spaces.
                tabl_deriv = lst_mots_derives.Split(" ")
                tabl_strong_deriv = lst_strong_derives.Split(" ")

                For t1 = LBound(tabl_deriv) To UBound(tabl_deriv)

                    mot = tabl_deriv(t1)
                    strong = tabl_strong_deriv(t1)
                    subitem = New ToolStripMenuItem(mot, My.Resources.mdr_strong, Nothing, strong)

                    Derives.DropDownItems.Add(subitem)
                    Derives.DropDownItems.Item(t1).ToolTipText = strong
                    AddHandler subitem.Click, AddressOf Clic_sur_Derives_Click

                Next

                Derives.DropDownItems.Add(subitem)

            Else
                Derives.Enabled = False
            End If

        End If

    End Sub
#End Region

#Region "DÉFINIR_H"
    ''' <summary>
    ''' A non-empty lemma is placed before "Définir", and an empty one gives the plain label. In
    ''' every case the item is enabled with the Hebrew font.
    ''' </summary>
    Public Sub MenuContextuel_RTF_MAJ_Definir(ByVal lemme_uni_cantille As String, policehebreu As Font)

        If lemme_uni_cantille <> "" Then
            Definir.Text = lemme_uni_cantille & " Définir"
        Else
            Definir.Text = "Définir"
        End If

        Definir.Enabled = True
        Definir.Font = policehebreu

    End Sub
#End Region

#Region "EMPLOIS"

    ''' <summary>
    ''' With VB default form instances, using frmStats after Dispose creates a fresh form. The word
    ''' comes from the Emplois text and the Strong number from its tooltip.
    ''' </summary>
    Private Sub Emplois_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Emplois.Click

        'Me permet de lancer l'analyse selon sémantique de tous les emplois
        'd'un mot donné dans la bible

        frmStats.Close()
        frmStats.Dispose()

        Dim mot As String = ""
        Dim strong As String = ""
        mot = Emplois.Text
        strong = Emplois.ToolTipText
        ' The space left after "Emplois de" is removed by the Trim at the start of
        ' Afficher_Stats_Emplois_Mot.
        mot = Replace(mot, "Emplois de", "")

        Afficher_Stats_Emplois_Mot(mot, strong)

    End Sub

    ''' <summary>
    ''' Looks for "strong|" in the LSG file and keeps the third |-field up to the end of the line.
    ''' The comma-separated entries before ";" become "text,count" lines in p and "|text,count" in
    ''' im. If nothing usable is found, it falls back to Afficher_Stats_Emplois_Mot_Anglais.
    ''' </summary>
    Public Sub Afficher_Stats_Emplois_Mot(ByVal mot As String, ByVal strong As String)

        'Affichage des emplois du mot donné dans l'ensemble du texte biblique
        ' on recherche ce strong tel qu'il est dans la LSG

        mot = Trim(mot)
        Dim im As String = ""
        Dim affiche_corps As Boolean = True

        ' A "_X" suffix still runs the statistics but keeps frmStats hidden; the suffix is removed
        ' before the lookup.
        If InStr(strong, "_X") <> 0 Then
            affiche_corps = False
            strong = Replace(strong, "_X", "")
        End If

        Dim emplacement As String = ""
        fctNavigationGenerale.EmplacementDuFichier(mode_fichier.emplacement_fichier_lsg, emplacement)

        Dim sr As New System.IO.StreamReader(emplacement)
        Dim contenu As String = ""
        Dim r As String = ""
        Dim p As String = ""
        Dim rq As String = ""
        Dim tabl_mots1() As String = Nothing

        Try
            contenu = sr.ReadToEnd
            sr.Close()

            If InStr(contenu, strong & "|") <> 0 Then
                ' These steps skip the Strong field and the second field. With "H430|x|y|Dieu
                ' 2600,dieux 200;z" the remaining text is "Dieu 2600,dieux 200;z", and the commas
                ' then become line breaks.
                contenu = Mid(contenu, InStr(contenu, strong & "|"), contenu.Length)
                contenu = Mid(contenu, InStr(contenu, "|") + 1, contenu.Length)
                contenu = Mid(contenu, InStr(contenu, "|") + 1, contenu.Length)
                contenu = Mid(contenu, 1, InStr(contenu, vbNewLine))
                contenu = Replace(contenu, vbNewLine, "")
                contenu = Replace(contenu, vbCr, "")
                contenu = Replace(contenu, ",", vbNewLine)

                r = Mid(contenu, InStr(contenu, ";") + 1, contenu.Length)
                ' With no ";" the length here is -1, so Mid throws. The Catch then empties p, and
                ' the fallback below runs.
                contenu = Mid(contenu, 1, InStr(contenu, ";") - 1)

                ' The list must end with a digit; otherwise the English lookup is used.
                If Not IsNumeric(Microsoft.VisualBasic.Right(contenu, 1)) Then GoTo suite

                tabl_mots1 = contenu.Split(vbCr)

                For i = LBound(tabl_mots1) To UBound(tabl_mots1)
                    contenu = tabl_mots1(i)
                    ' Reversing isolates the last word. "Dieu 2600" gives rq "2600", which is
                    ' removed, giving "Dieu,2600". An entry with no space makes Mid throw, which
                    ' cancels the whole result.
                    contenu = StrReverse(contenu)
                    contenu = Replace(contenu, vbLf, "")
                    rq = Mid(contenu, 1, InStr(contenu, " ") - 1)
                    rq = StrReverse(rq)
                    If IsNumeric(rq) Then
                        contenu = StrReverse(contenu)
                        contenu = Replace(contenu, rq, "")
                    Else
                        contenu = StrReverse(contenu)
                        rq = ""
                    End If
                    p = p & vbNewLine & Trim(contenu) & "," & rq
                    im = im & "|" & Trim(contenu) & "," & rq
                Next
            End If
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            p = ""
        End Try

        ' p loses its leading line break (two characters) before being saved. The btnStats tooltip
        ' is "emplois" only while AfficherStats runs.
        If p <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(mode_fichier.emplacement_stats_resultats, emplacement)
            p = Mid(p, 3, p.Length)
            fctNavigationGenerale.EnregistreCeDocument(p, emplacement)
            Clipboard.Clear()
            Clipboard.SetText(im)

            frmMain.btnStats.ToolTipText = "emplois"
            frmStats.AfficherStats("emplois")

            If affiche_corps = True Then
                frmStats.Show()
            End If

            frmMain.btnStats.ToolTipText = ""

            frmStats.Text = frmStats.Text & " : emplois de " & mot.ToString & " dans LSG"

            Exit Sub
        End If

' Reached by the GoTo and also by the fall-through when p stayed empty, whether the Strong number
' was not found or an error occurred.
suite:
        Afficher_Stats_Emplois_Mot_Anglais(mot, strong)

    End Sub


    ''' <summary>
    ''' Uses the first letter of strong to pick the file: "H" picks the Hebrew index, any other
    ''' letter the Greek one. It takes the lines between "@" + Strong and the next "@", saves the
    ''' kept lines to the stats results file and shows them. When no line qualifies, nothing is
    ''' saved or shown and no message appears.
    ''' </summary>
    Public Sub Afficher_Stats_Emplois_Mot_Anglais(ByVal mot As String, ByVal strong As String)

        'Extraire les données 
        'Stocker les résultats dans l'emplacement des résultats

        mot = Trim(mot)
        Dim p As String = ""
        Dim corps_affiche As String = True
        Dim emplacement As String = ""

        If InStr(strong, "_X") <> 0 Then
            strong = Replace(strong, "_X", "")
            corps_affiche = False
        End If

        Dim tp As String = Mid(strong, 1, 1)
        strong = Mid(strong, 2, strong.Length)

        'Si strong = H ou G on est dans les questions d'homographie strong
        If tp & strong = "H" Or tp & strong = "G" Then
            MessageBox.Show("Aucune analyse des emplois pour ce mot.", "Emplois", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If tp = "H" Then
            fctNavigationGenerale.EmplacementDuFichier(mode_fichier.emplacement_fichier_h_bp_verset_j_index_noms_ebl, emplacement)
        Else
            fctNavigationGenerale.EmplacementDuFichier(mode_fichier.emplacement_fichier_g_bp_verset_j_index_noms_ebl, emplacement)
        End If

        Dim sr As New System.IO.StreamReader(emplacement)
        Dim contenu As String = ""
        Dim re As String = ""
        Dim rq As String = ""
        Dim tabl_mots1() As String = Nothing

        Try
            contenu = sr.ReadToEnd
            sr.Close()

            If InStr(contenu, "@" & tp & strong & vbNewLine) <> 0 Then
                contenu = Mid(contenu, InStr(contenu, "@" & tp & strong & vbNewLine), contenu.Length)
                contenu = Mid(contenu, ("@" & tp & strong & vbNewLine).Length + 1, contenu.Length)
                ' The cut keeps the "@" that starts the next record. That last line ends with "@",
                ' not a digit, so the filter below drops it.
                If InStr(contenu, "@") <> 0 Then contenu = Mid(contenu, 1, InStr(contenu, "@"))

                tabl_mots1 = contenu.Split(vbCr)

                For i = LBound(tabl_mots1) To UBound(tabl_mots1)
                    contenu = Replace(tabl_mots1(i), vbLf, "")
                    'Si le résultat contient _ alors il contient un index mot
                    If InStr(contenu, "_") = 0 And InStr(contenu, ",") <> 0 And IsNumeric(Microsoft.VisualBasic.Right(contenu, 1)) And InStr(contenu, ":") = 0 Then
                        If Trim(contenu) <> "" Then
                            re = re & vbCrLf & Trim(contenu)
                        End If
                        If Trim(contenu) <> "" Then
                            ' rq is never set in this method, so every clipboard entry ends with a
                            ' bare comma.
                            p = p & "|" & Trim(contenu) & "," & rq
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & ex.StackTrace)
            re = ""
        End Try

        If re <> "" Then
            fctNavigationGenerale.EmplacementDuFichier(mode_fichier.emplacement_stats_resultats, emplacement)
            ' Mid from 3 drops the leading vbCrLf added before the first kept line.
            re = Mid(re, 3, re.Length)
            fctNavigationGenerale.EnregistreCeDocument(re, emplacement)
            Clipboard.Clear()
            Clipboard.SetText(p)

            frmMain.btnStats.ToolTipText = "emplois"
            frmStats.AfficherStats("emplois")

            If corps_affiche = True Then
                frmStats.Show()
            End If

            frmMain.btnStats.ToolTipText = ""

            frmStats.Text = frmStats.Text & " : emplois de " & mot.ToString & " dans LSG"

        End If

    End Sub

#End Region

End Class
