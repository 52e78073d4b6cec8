' Builds two HTML fragments for the reference pane of one verse and saves each to a path that
' EmplacementDuFichier returns for a numeric key. Apparat_HEB puts Hebrew, Aramaic, Greek and
' Latin readings of the verse in one block. Ajouter_Comparer_VersionsFR lists the text of every
' French version named in a version table. Both read verse text through frmMain.LireBible_BW and
' pass text through SuppressionChiffres. Both write the result with EnregistreCeDocument, and
' errors in their main phases go to BP_Log instead of being raised.
Imports System.IO
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each reading is kept in its own variable, and the Hebrew block is assembled from them.
    ''' Optional sources (PS, QEB, LEI) go in through placeholders that are replaced or removed
    ''' afterwards. The block is then saved under key 579 with the Header style in front of it.
    ''' </summary>
    Public Sub Apparat_HEB(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim FichiersindexI As String = ""
        fctAnalyseMorphologique.ATouNT(livre, FichiersindexI)
        ' Header is added only at the save step, outside S, so the link style also covers the
        ' "Aucune entrée" fallback.
        Dim Header As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>" ' Style du corps de texte de la Bible
        Dim S As String = ""
        Dim APARAT As String = ""
        Dim passage As String = ""
        Dim ALE As String = ""
        Dim SHO As String = ""
        Dim BHC As String = ""
        Dim TAR As String = ""
        Dim VUL As String = ""
        Dim LXX As String = ""
        Dim Leiden As String = ""
        Dim CAL As String = ""
        Dim GIG As String = ""
        Dim PS As String = ""
        Dim HM As String = ""
        Dim BRE As String = ""
        Dim NETS As String = ""
        Dim WLC As String = ""
        Dim Chap As String = ""
        Dim RefV As String = ""
        ' Kept so that txtVersion can be put back after it is switched to LXX for the
        ' synchronisation call.
        Dim Version_Origine As String = frmMain.txtVersion.Text
        Dim ligne1 As String = ""
        Dim Destination_file As String = ""
        Try
            ' LECTURE DES VERSIONS HEBRAIQUES
            frmMain.LireBible_BW(livre, chapitre, verset, "BHS", passage, "", False)
            ' Each LireBible_BW call writes its reading into the variable given as the fifth
            ' argument; the BHS text goes into passage.
            frmMain.LireBible_BW(livre, chapitre, verset, "WLC", WLC, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "BHC", BHC, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "ALE", ALE, "", False)
            ' LECTURE DES VERSIONS GRECQUES
            ' Le passage de labible est synchronise par rapport a la LXX
            frmMain.txtVersion.Text = "LXX"
            ' Maps the Hebrew-numbered chapitre and verset to LXX numbering in Chap and RefV,
            ' while the main form's version box reads LXX.
            Synchroniser_LXX_LSG(livre, chapitre, verset, Chap, RefV, "")
            frmMain.LireBible_BW(livre, Chap, RefV, "LXX", LXX, "", False)
            ' The version box is restored before any other reading, so every later call runs under
            ' the user's version.
            frmMain.txtVersion.Text = Version_Origine
            frmMain.LireBible_BW(livre, chapitre, verset, "SHO", SHO, "", False)
            ' LECTURE DES VERSIONS ARAMEENNES
            ' Targums
            frmMain.LireBible_BW(livre, chapitre, verset, "TAR", TAR, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "CAL", CAL, "", False)
            frmMain.LireBible_BW(livre, chapitre, verset, "HM", HM, "", False)
            ' LECTURE DES VERSIONS LATINES
            frmMain.LireBible_BW(livre, chapitre, verset, "VUS", VUL, "", False)
            ' A Vulgate reading that holds both '-' and ')' is cut after the first ')'; for
            ' example "(3-4) In principio" becomes " In principio".
            If InStr(VUL, "-") <> 0 And InStr(VUL, ")") <> 0 Then
                VUL = Mid(VUL, InStr(VUL, ")") + 1, VUL.Length)
            End If

            frmMain.LireBible_BW(livre, chapitre, verset, "GIG", GIG, "", False)

            frmMain.LireBible_BW(livre, chapitre, verset, "BRE", BRE, "", False)
            ' NETS uses the LXX-synchronised Chap and RefV, like LXX itself, and not the Hebrew
            ' numbering.
            frmMain.LireBible_BW(livre, Chap, RefV, "NETS", NETS, "", False)
            ' Here the test is for '(' instead of '-', but the cut is again after the first ')'.
            If InStr(NETS, "(") <> 0 And InStr(NETS, ")") <> 0 Then
                NETS = Mid(NETS, InStr(NETS, ")") + 1, NETS.Length)
            End If
            ' PS
            If livre = "Genèse" Or livre = "Exode" Or livre = "Lévitique" Or livre = "Nombres" Or livre = "Deutéronome" Then
                frmMain.LireBible_BW(livre, chapitre, verset, "PS", PS, "", False)
            End If
            Dim myarr() As String
            Dim Element As String
            'CORRECTION HBC
            myarr = BHC.Split(" "c)
            Element = ""
            ' Reinitialiser les variables
            myarr = ALE.Split(" "c)
            ALE = ""
            Element = ""
            For k As Integer = LBound(myarr) To UBound(myarr)
                Element = myarr(k)
                If Not MotPresent(BHC, Element) Then Element = "<font color = 'red'>" & Element & "<font color = 'black'>"
                ALE = ALE & " " & Element
            Next
            ' Verifier que Giguet a un verset
            If GIG = "" Then
                ' The #PS##QEB##LEI# marker sits between HM and TAR. The Replace calls below rely
                ' on this template already being in S, so they must run after it.
                S = S & "<b><a title = 'BHS (vocalisée)'>BHS</a> : </b>" & "<font face = 'SBL Hebrew' size = '6'>" & _
                                passage & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'Westminster Leningrad Codex'>WLC</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                WLC & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'BHS (consonantique)'>BHC</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                BHC & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'Codex Aleppo'>ALE</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                ALE & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'Shoroshim'>SHO</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                SHO & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'Hébreu moderne'>HM</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                HM & "<font face = 'Gentium' size = '3'>" & "<br>" & "#PS##QEB##LEI#" & _
                                "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums'>TAR</a> : </b>" & _
                                 TAR & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums (CAL)'>CAL</a> : </b>" & _
                               CAL & "<font face = 'Gentium' size = '3'>" & "<br>" & "<br>" & _
                                "<b><a title = 'Septante'>LXX</a> : </b>" & "<font face = 'Gentium' size = '3'>" & _
                                 LXX & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                               "<b><a title = 'New English Translation of the Septuagint'>NETS</a> : </b>" & "<font face = 'Gentium' size = '3'>" & _
                               NETS & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                            "<b><a title = 'Brenton&#39;s translation of the Septuagint'>BRE</a> : </b>" & "<font face = 'Gentium' size = '3'>" & _
                               BRE & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                               "<b><a title = 'Vulgate'>VUL</a> : </b>" & "<font face = 'Gentium' size = '3'>" & _
                               VUL & "<font face = 'Gentium' size = '3'>" & "<br>"
            Else
                S = S & "<b><a title = 'BHS (vocalisée)'>BHS</a> : </b>" & "<font face = 'SBL Hebrew' size = '6'>" & _
                                passage & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'Westminster Leningrad Codex'>WLC</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                WLC & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'BHS (consonantique)'>BHC</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                BHC & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'Codex Aleppo'>ALE</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                ALE & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'Shoroshim'>SHO</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                SHO & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><a title = 'Hébreu moderne'>HM</a> : </b>" & "<font face = 'SBL Hebrew' size = '16'>" & _
                                HM & "<font face = 'Gentium' size = '3'>" & "<br>" & "#PS##QEB##LEI#" & _
                                "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums'>TAR</a> : </b>" & _
                                 TAR & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                                "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums (CAL)'>CAL</a> : </b>" & _
                               CAL & "<font face = 'Gentium' size = '3'>" & "<br>" & "<br>" & _
                                "<b><a title = 'Septante'>LXX</a> : </b>" & "<font face = 'Gentium' size = '3'>" & _
                                 LXX & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                               "<b><a title = 'Giguet'>GIG</a> : </b>" & "<font face = 'Gentium' size = '3'>" & _
                                 GIG & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                               "<b><a title = 'New English Translation of the Septuagint'>NETS</a> : </b>" & "<font face = 'Gentium' size = '3'>" & _
                               NETS & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                            "<b><a title = 'Brenton&#39;s translation of the Septuagint'>BRE</a> : </b>" & "<font face = 'Gentium' size = '3'>" & _
                               BRE & "<font face = 'Gentium' size = '3'>" & "<br>" & _
                               "<b><a title = 'Vulgate'>VUL</a> : </b>" & "<font face = 'Gentium' size = '3'>" & _
                               VUL & "<font face = 'Gentium' size = '3'>" & "<br>"
            End If
            'CORRECTION PS
            If PS <> "" Then
                ' PS gets the same word marking against BHC as ALE, and it is inserted only when
                ' the reading is not empty.
                myarr = PS.Split(" "c)
                PS = ""
                Element = ""
                ' Reinitialiser les variables
                For k As Integer = LBound(myarr) To UBound(myarr)
                    Element = myarr(k)
                    If Not MotPresent(BHC, Element) Then Element = "<font color = 'red'>" & Element & "<font color = 'black'>"
                    PS = PS & " " & Element
                Next
                S = Replace(S, "#PS#", "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Pentateuque Samaritain'>PS</a> : </b>" & _
                PS & "<font face = 'Gentium' size = '3'>" & "<br>")
            Else
                S = Replace(S, "#PS#", "")
            End If
            ' Copier les donnees du fichier DSS
            EmplacementDuFichier(581, Destination_file)
            If System.IO.File.Exists(Destination_file) = True Then
                frmMain.LireBible_BW(livre, chapitre, verset, "QEB", ligne1, "", False)
                ' Trimmed and passed through SuppressionChiffres before the empty test, so "Texte
                ' non attesté" shows when nothing is left after both steps.
                ligne1 = Trim(ligne1)
                SuppressionChiffres(ligne1)
                If ligne1 = "" Then
                    ligne1 = "<i>Texte non attesté</i>"
                End If
                ' The DSS label links to '#*BIBLI_DSS.html', unlike the other labels, which carry
                ' only a title.
                S = Replace(S, "#QEB#", "<b><font face = 'SBL Hebrew' size = '6'><a href = '#*BIBLI_DSS.html' title = 'Manuscrits bibliques de la Mer Morte (cliquer pour consulter)'>DSS</a> : </b>" & ligne1 & "<font face = 'Gentium' size = '3'>" & "<br>")
            Else
                S = Replace(S, "#QEB#", "")
            End If
            ' Ajouter la Peshitta de Leiden si elle existe
            Dim Fichier_Leiden As String = ""
            ' Same pattern as QEB: the Leiden reading is fetched and shown only when the file at
            ' key 583 exists.
            EmplacementDuFichier(583, Fichier_Leiden)
            If System.IO.File.Exists(Fichier_Leiden) = True Then
                frmMain.LireBible_BW(livre, chapitre, verset, "LEI", Leiden, "", False)
                S = Replace(S, "#LEI#", "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Leiden Peshitta'>LEI</a> : </b>" & Leiden & "<font face = 'Gentium' size = '3'>" & "<br>")
            Else
                S = Replace(S, "#LEI#", "")
            End If
            ' Runs once over the whole assembled block, after every placeholder has been resolved.
            SuppressionChiffres(S)
        Catch ex As Exception
            ' A failure leaves S as it was at that moment. If it happens before the template is
            ' built, S is empty and the section shows "Aucune entrée".
            BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        ' APARAT is only a flag: "x" when any text was assembled.
        If S <> "" Then APARAT = "x" Else APARAT = ""
        Dim Footer As String = ""
        Try
            EmplacementDuFichier(456, Footer)
            ' Footer holds the path returned for key 456, used as the section icon's src. The
            ' 'HEB' anchor and the '#menu' link let the page jump to and from this section.
            Dim TempFichier As String = "<a name = 'HEB'><a href = '#menu'><img alt = 'Versions hébraïques, grecques et latines' src='" & Footer & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Versions hébraïques, grecques et latines</font></b><font face = 'Gentium' size = '3'><br> "
            If APARAT = "" Then
                S = "<br>Aucune entrée."
            End If
            ' The closing tags are added after either the content or the "Aucune entrée" text.
            S = TempFichier & "<br>" & S & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"
            Dim Fichier_Sortie As String = ""
            EmplacementDuFichier(579, Fichier_Sortie)
            EnregistreCeDocument(Header & S, Fichier_Sortie)
        Catch ex As Exception
            BP_Log("frmReferences.Apparat_HEB : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    Public Sub Ajouter_Comparer_VersionsFR(ByVal livre As String, ByVal chapitre As String, ByVal verset As String) 'table 57
        ' Page complete de comparaison de toutes les versions francaises disponibles
        ' Positionner Texte sur le passage
        Dim TVF As String = ""
        Dim resu As String = ""
        Dim APARAT As String = ""
        Dim Element As String = ""
        Dim resu1 As String = ""
        Dim arrSplit() As String
        Dim LigneVersion As String = ""
        Dim NomVersion As String = ""
        Dim Version As String = ""
        Dim Livre_Recherche_3L As String = ""
        DecodeAbrev(livre, Livre_Recherche_3L)
        'Recuperer les versions francaises disponibles
        EmplacementDuFichier(57, TVF)
        ' The reader is opened before the Try, so a missing or unreadable table path raises to the
        ' caller and is not logged.
        Dim Srf4 As New StreamReader(TVF) ' Debut du Fichier separateur de sections
        Try
            ' Only lines holding "français" count. Each gives its text up to and including the
            ' first tab, with ';' removed. For "LSG;<tab>…français" the entry is "LSG" plus the
            ' tab, because VB Trim leaves tabs. A line without a tab gives an empty entry, since
            ' InStr returns 0.
            While Srf4.Peek <> -1
                resu1 = Srf4.ReadLine 'Lire entrée du fichier des versions
                If InStr(resu1, "français") <> 0 Then
                    resu1 = Mid(resu1, 1, InStr(resu1, vbTab))
                    resu1 = Replace(resu1, ";", "")
                    Element = Element & "," & Trim(resu1)
                End If
            End While
        Catch ex As Exception
        Finally
            ' Closed in Finally, so the file is released even when a read fails; the empty Catch
            ' keeps whatever entries were gathered before the failure.
            Srf4.Close()
        End Try
        ' Drops the leading comma that each append added. With no French line, Element stays empty
        ' and Split yields one empty code.
        Element = Mid(Element, 2, Element.Length)
        ' COMPARAISON DES VERSIONS
        arrSplit = Element.Split(","c)
        Element = "<table width='1000' border='0'> "
        Dim Compteur As Integer = 0
        For k As Integer = LBound(arrSplit) To UBound(arrSplit) ' Itérer dans la table des versions francaises disponibles
            Version = arrSplit(k)
            ' Removes the trailing tab left in each code by the table parsing.
            Version = Replace(Version, vbTab, "")
            frmMain.LireBible_BW(livre, chapitre, verset, Version, resu, "", False)
            Dim V As String = Version
            Dim phv As Boolean = False
            Dim phvt As Boolean = False
            Dim FichierVersion As String = ""
            Dim IncSaison As String = ""
            Dim ExpSaison As String = ""
            Dim EntetesVersions As String = ""
            ' Only NomVersion is used below, as the icon's alt text; the other outputs are local
            ' to each pass.
            Infos_Versions(V, NomVersion, phv, phvt, FichierVersion, IncSaison, ExpSaison, EntetesVersions)
            SuppressionChiffres(resu)
            LigneVersion = Trim(resu)
            ' Each version's icon is looked up as tools\pics\versions\<code>.jpg under the
            ' application folder.
            Dim TempFile As String = My.Application.Info.DirectoryPath & "\tools\pics\versions\" & Version & ".jpg"
            LigneVersion = "<img alt = '" & NomVersion & "' src='" & TempFile & "' width='38' height='57' border = '0' /></a><font face = 'Gentium' size = '3' color = 'black'>&nbsp;&nbsp;" & LigneVersion
            resu = Trim(resu)
            ' A version with no text after trimming gets no row and is not counted.
            If resu <> "" Then
                Element = Element & "<td width='40'>&nbsp;</td>  <td width='1000'>" & LigneVersion & "</td></tr> "
            End If
            If resu <> "" Then Compteur += 1
            ' Cleared so that a version whose read yields nothing does not reuse the previous
            ' version's text or name.
            resu = ""
            NomVersion = ""
        Next
        Element = Element & "  </tr> </table>"
        APARAT = "x"
        Dim Footer As String = ""
        Try
            EmplacementDuFichier(460, Footer)
            Dim TempFile As String = "<a name = 'CPF'><a href = '#menu'><img alt = 'Comparer les versions françaises' src='" & Footer & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Comparer les versions françaises</font><font face = 'Gentium' size = '3'></b> "
            If APARAT = "" Then
                Element = "<br>Aucune entrée."
            End If
            ' The count goes in front of the rows; three non-empty versions give "3 versions.".
            Element = TempFile & "<br><font face= 'Gentium' size = '3'><td width='40'>&nbsp;</td>" & CStr(Compteur) & " versions." & Element & "</b><font color = 'black'>"
            Dim Destination_file As String = ""
            EmplacementDuFichier(461, Destination_file)
            ' Saved without the Header link style that Apparat_HEB puts in front of its page.
            EnregistreCeDocument(Element, Destination_file)
        Catch ex As Exception
            BP_Log("frmReferences.Ajouter_Comparer_VersionsFr : " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    '=========================================================================
End Class
