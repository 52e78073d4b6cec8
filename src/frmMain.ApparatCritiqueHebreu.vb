' Builds an HTML page that sets one verse side by side in its Hebrew, Greek and Latin versions and
' writes it to a draft page file. The verse reference is parsed from a text file whose path
' EmplacementDuFichier fills in, but the field leversetencours overrides it when not empty. Each
' version is fetched through LireBible_BW_Threading into its own string, and words of ALE and PS
' that are absent from BHC are shown in red. The pieces are joined into one HTML block. Its #PS#,
' #QEB# and #LEI# markers are then filled in or removed, depending on the book and on whether
' certain files exist. Errors during assembly are logged through BP_Log and the page is still
' written, with "Aucune entrée." when nothing was built.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs start to finish with no return value; its only output is the HTML file saved at the
    ''' end.
    ''' </summary>
    Private Sub Apparat_HEB_Threading()
        Dim CheminDuFichier_ApparatHEB As String = ""
        Dim CheminDuFichier_PageDeBrouillon As String = ""

        ' EmplacementDuFichier receives the path variable and fills it in, and the file at that
        ' path holds the reference text read just below.
        EmplacementDuFichier(CStr(934), CheminDuFichier_ApparatHEB)
        Dim Apparat_HEB_Texte As String = ""
        ' A failed read is retried once after 250 ms. A second failure is raised from inside the
        ' Catch block, so it leaves this method uncaught.
        Try
            Apparat_HEB_Texte = My.Computer.FileSystem.ReadAllText(CheminDuFichier_ApparatHEB)
        Catch ex As Exception
            Threading.Thread.Sleep(250)
            Apparat_HEB_Texte = My.Computer.FileSystem.ReadAllText(CheminDuFichier_ApparatHEB)
        End Try

        ' Reversing the text makes InStr find the last colon and then the last space of the
        ' original. Book names that contain spaces therefore stay whole. For example "1 Rois 2:4"
        ' reverses to "4:2 sioR 1", which gives Chapitre "4", verset "2" and Livre "1 Rois" once
        ' each piece is reversed back.
        Apparat_HEB_Texte = StrReverse(Apparat_HEB_Texte)

        Dim Chapitre As String = Apparat_HEB_Texte
        Chapitre = Mid(Chapitre, 1, InStr(Chapitre, ":") - 1)

        Apparat_HEB_Texte = Mid(Apparat_HEB_Texte, InStr(Apparat_HEB_Texte, ":") + 1, Apparat_HEB_Texte.Length)

        Chapitre = StrReverse(Chapitre)
        ' verset is the number between the last space and the colon. Trim removes padding before
        ' the piece is reversed back.
        Dim verset As String = Trim(Mid(Apparat_HEB_Texte, 1, InStr(Apparat_HEB_Texte, " ") - 1))

        verset = StrReverse(verset)

        Apparat_HEB_Texte = Mid(Apparat_HEB_Texte, InStr(Apparat_HEB_Texte, " ") + 1, Apparat_HEB_Texte.Length)

        Dim Livre As String = StrReverse(Apparat_HEB_Texte)

        ' A three-letter Livre is blanked unless it is "Job" or "Luc", the three-letter names kept
        ' here.
        If Livre.Length = 3 And Livre <> "Job" And Livre <> "Luc" Then Livre = ""

        ' leversetencours is read as "Livre_verset:Chapitre". For example "Exode_3:14" gives Livre
        ' "Exode", verset "3" and Chapitre "14", replacing everything parsed from the file.
        If leversetencours <> "" Then
            Livre = leversetencours
            Livre = Mid(Livre, 1, InStr(Livre, "_") - 1)
            verset = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            verset = Mid(verset, 1, InStr(verset, ":") - 1)
            Chapitre = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

        Dim Testament As String = ""
        ATouNT(Livre, Testament)

        Dim Style_Liens As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        Dim Apparat_HEB_Texte_BHS As String = ""
        Dim Entree_EntreesTrouvees As String = ""
        Dim Entree_BHS As String = ""
        Dim Entree_ALE As String = ""
        Dim Entree_SHO As String = ""
        Dim Entree_BHC As String = ""
        Dim Entree_TAR As String = ""
        Dim Entree_VUL As String = ""
        Dim Entree_LXX As String = ""
        Dim Entree_LEI As String = ""
        Dim Entree_CAL As String = ""
        Dim Entree_GIG As String = ""
        Dim Entree_PS As String = ""
        Dim Entree_HM As String = ""
        Dim Entree_BRE As String = ""
        Dim Entree_NETS As String = ""
        Dim Entree_TEXTE_WLC As String = ""
        Dim Entree_LSG As String = ""
        Dim cible As String = ""
        Dim Entree_QEB As String = ""
        Dim CheminDuFichier_Qumran As String = ""


        Try

            ' Each call fills the Entree_ variable passed to it with the text of the given version
            ' code. These calls run inside the Try, so a failure stops the remaining reads and
            ' goes to the log.
            LireBible_BW_Threading(Livre, verset, Chapitre, "BHS", Entree_BHS, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "WLC", Entree_TEXTE_WLC, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "BHC", Entree_BHC, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "ALE", Entree_ALE, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "LXM", Entree_LXX, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "SHO", Entree_SHO, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "TAR", Entree_TAR, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "CAL", Entree_CAL, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "HM", Entree_HM, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "VUS", Entree_VUL, , False)

            ' When the Vulgate text contains both "-" and ")", everything up to and including the
            ' first ")" is dropped.
            If InStr(Entree_VUL, "-") <> 0 And InStr(Entree_VUL, ")") <> 0 Then
                Entree_VUL = Mid(Entree_VUL, InStr(Entree_VUL, ")") + 1, Entree_VUL.Length)
            End If

            LireBible_BW_Threading(Livre, verset, Chapitre, "GIG", Entree_GIG, , False)
            LireBible_BW_Threading(Livre, verset, Chapitre, "BRE", Entree_BRE, , False)

            ' Synchroniser_LXX_LSG fills Entree_LSG and cible. The NETS read below passes them in
            ' the verse and chapter positions, in place of verset and Chapitre.
            Synchroniser_LXX_LSG(Livre, verset, Chapitre, Entree_LSG, cible, "LXM")

            LireBible_BW_Threading(Livre, Entree_LSG, cible, "NETS", Entree_NETS, , False)
            ' The same rule as the Vulgate, but triggered by a "(" and a ")": everything up to and
            ' including the first ")" is removed.
            If InStr(Entree_NETS, "(") <> 0 And InStr(Entree_NETS, ")") <> 0 Then
                Entree_NETS = Mid(Entree_NETS, InStr(Entree_NETS, ")") + 1, Entree_NETS.Length)
            End If

            If Livre = "Genèse" Or Livre = "Exode" Or Livre = "Lévitique" Or Livre = "Nombres" Or Livre = "Deutéronome" Then
                LireBible_BW_Threading(Livre, verset, Chapitre, "PS", Entree_PS, , False)
            End If

            Dim tabmot() As String = Entree_BHC.Split(" ")
            Dim mot As String = ""
            tabmot = Entree_ALE.Split(" ")
            Entree_ALE = ""
            mot = ""

            ' A word is marked red when it does not stand whole in BHC. A word found only inside
            ' a longer BHC word is therefore red too. Each word gets a leading space, so the result
            ' starts with a space.
            For cpt As Integer = LBound(tabmot) To UBound(tabmot)
                mot = tabmot(cpt)
                If Not frmReferences.MotPresent(Entree_BHC, mot) Then mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                Entree_ALE = Entree_ALE & " " & mot
            Next

            ' The two branches build the same block except for the GIG line, which appears only
            ' when GIG text was found. The #PS##QEB##LEI# markers sit in front of the TAR line so
            ' that the optional versions appear there once substituted.
            If Entree_GIG = "" Then
                Apparat_HEB_Texte_BHS = Apparat_HEB_Texte_BHS & "<b><a title = 'BHS (vocalisée)'>BHS</a> : </b><font face = 'SBL Hebrew' size = '6'>" & Entree_BHS & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Westminster Leningrad Codex'>WLC</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_TEXTE_WLC & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'BHS (consonantique)'>BHC</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_BHC & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Codex Aleppo'>ALE</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_ALE & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Shoroshim'>SHO</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_SHO & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Hébreu moderne'>HM</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_HM & "<font face = 'Gentium' size = '3'><br>" &
                    "#PS##QEB##LEI#<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums'>TAR</a> : </b>" & Entree_TAR & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums (CAL)'>CAL</a> : </b>" & Entree_CAL & "<font face = 'Gentium' size = '3'><br>" &
                    "<br><b><a title = 'Septante'>LXX</a> : </b><font face = 'Gentium' size = '3'>" & Entree_LXX & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'New English Translation of the Septuagint'>NETS</a> : </b><font face = 'Gentium' size = '3'>" & Entree_NETS & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Brenton&#39;s translation of the Septuagint'>BRE</a> : </b><font face = 'Gentium' size = '3'>" & Entree_BRE & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Vulgate'>VUL</a> : </b><font face = 'Gentium' size = '3'>" & Entree_VUL & "<font face = 'Gentium' size = '3'><br>"

            Else

                Apparat_HEB_Texte_BHS = Apparat_HEB_Texte_BHS & "<b><a title = 'BHS (vocalisée)'>BHS</a> : </b><font face = 'SBL Hebrew' size = '6'>" & Entree_BHS & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Westminster Leningrad Codex'>WLC</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_TEXTE_WLC & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'BHS (consonantique)'>BHC</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_BHC & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Codex Aleppo'>ALE</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_ALE & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Shoroshim'>SHO</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_SHO & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Hébreu moderne'>HM</a> : </b><font face = 'SBL Hebrew' size = '16'>" & Entree_HM & "<font face = 'Gentium' size = '3'><br>" &
                    "#PS##QEB##LEI#<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums'>TAR</a> : </b>" & Entree_TAR & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Targums (CAL)'>CAL</a> : </b>" & Entree_CAL & "<font face = 'Gentium' size = '3'><br>" &
                    "<br><b><a title = 'Septante'>LXX</a> : </b><font face = 'Gentium' size = '3'>" & Entree_LXX & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Giguet'>GIG</a> : </b><font face = 'Gentium' size = '3'>" & Entree_GIG & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'New English Translation of the Septuagint'>NETS</a> : </b><font face = 'Gentium' size = '3'>" & Entree_NETS & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Brenton&#39;s translation of the Septuagint'>BRE</a> : </b><font face = 'Gentium' size = '3'>" & Entree_BRE & "<font face = 'Gentium' size = '3'><br>" &
                    "<b><a title = 'Vulgate'>VUL</a> : </b><font face = 'Gentium' size = '3'>" & Entree_VUL & "<font face = 'Gentium' size = '3'><br>"
            End If

            ' PS words get the same red marking against BHC as the ALE words. Each word gains a
            ' leading space.
            If Entree_PS <> "" Then
                tabmot = Entree_PS.Split(" ")
                Entree_PS = ""
                mot = ""
                For cpt As Integer = LBound(tabmot) To UBound(tabmot)
                    mot = tabmot(cpt)
                    If Not frmReferences.MotPresent(Entree_BHC, mot) Then mot = "<font color = 'red'>" & mot & "<font color = 'black'>"
                    Entree_PS = Entree_PS & " " & mot
                Next
                Apparat_HEB_Texte_BHS = Replace(Apparat_HEB_Texte_BHS, "#PS#", "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Pentateuque Samaritain'>PS</a> : </b>" & Entree_PS & "<font face = 'Gentium' size = '3'><br>")
            Else
                Apparat_HEB_Texte_BHS = Replace(Apparat_HEB_Texte_BHS, "#PS#", "")
            End If


            ' The DSS line depends only on whether the file at this resolved path exists. When the
            ' file exists but QEB yields nothing, it shows "Texte non attesté" instead of
            ' disappearing.
            EmplacementDuFichier(CStr(581), CheminDuFichier_Qumran)
            If File.Exists(CheminDuFichier_Qumran) = True Then
                LireBible_BW_Threading(Livre, verset, Chapitre, "QEB", Entree_QEB, , False)
                Entree_QEB = Trim(Entree_QEB)
                SuppressionChiffres(Entree_QEB)

                If Entree_QEB = "" Then Entree_QEB = "<i>Texte non attesté</i>"
                ' The href starts with "#*". The DSS label is thus a link whose target is passed
                ' to whatever handles clicks on the page.
                Apparat_HEB_Texte_BHS = Replace(Apparat_HEB_Texte_BHS, "#QEB#", "<b><font face = 'SBL Hebrew' size = '6'><a href = '#*BIBLI_DSS.html' title = 'Manuscrits bibliques de la Mer Morte (cliquer pour consulter)'>DSS</a> : </b>" & Entree_QEB & "<font face = 'Gentium' size = '3'><br>")
            Else
                Apparat_HEB_Texte_BHS = Replace(Apparat_HEB_Texte_BHS, "#QEB#", "")
            End If

            Dim CheminDuFichier_Leiden As String = ""
            EmplacementDuFichier(CStr(583), CheminDuFichier_Leiden)
            ' LEI is shown only when this file exists. Each branch either substitutes the marker
            ' or removes it, so none of the three markers is left once this step is reached.
            If File.Exists(CheminDuFichier_Leiden) = True Then
                LireBible_BW_Threading(Livre, verset, Chapitre, "LEI", Entree_LEI, , False)
                Apparat_HEB_Texte_BHS = Replace(Apparat_HEB_Texte_BHS, "#LEI#", "<b><font face = 'SBL Hebrew' size = '6'><a title = 'Leiden Peshitta'>LEI</a> : </b>" & Entree_LEI & "<font face = 'Gentium' size = '3'><br>")
            Else
                Apparat_HEB_Texte_BHS = Replace(Apparat_HEB_Texte_BHS, "#LEI#", "")
            End If

            ' This step runs after every substitution, so it also covers the inserted PS, DSS and
            ' LEI lines.
            SuppressionChiffres(Apparat_HEB_Texte_BHS)

        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try

        ' Entree_EntreesTrouvees serves only as a flag: "x" when any HTML was built, empty
        ' otherwise.
        If Apparat_HEB_Texte_BHS <> "" Then
            Entree_EntreesTrouvees = "x"
        Else
            Entree_EntreesTrouvees = ""
        End If

        Dim CheminDuFichier_ImageHEB As String = ""

        Try

            EmplacementDuFichier(CStr(456), CheminDuFichier_ImageHEB)
            Dim Entete_HEB As String = "<a name = 'HEB'><a href = '#menu'><img alt = 'Versions hébraïques, grecques et latines' src='" & CheminDuFichier_ImageHEB & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Versions hébraïques, grecques et latines</font></b><font face = 'Gentium' size = '3'><br> "

            ' With no content, the body is replaced by the message so that the header is still
            ' followed by text.
            If Entree_EntreesTrouvees = "" Then Apparat_HEB_Texte_BHS = "<br>Aucune entrée."

            ' The closing tags reset bold, colour and font after the block, since the red marking
            ' and the font changes above are never closed individually.
            Apparat_HEB_Texte_BHS = Entete_HEB & "<br>" & Apparat_HEB_Texte_BHS & "</b><font color = 'black'><font face = 'Gentium' size = '3'>"

            EmplacementDuFichier(CStr(579), CheminDuFichier_PageDeBrouillon)
            ' Style_Liens is placed in front so that the links on the page show black without
            ' underline and turn red on hover. The draft page is overwritten with the result at
            ' the path resolved from 579.
            EnregistreCeDocument(Style_Liens & Apparat_HEB_Texte_BHS, CheminDuFichier_PageDeBrouillon)

        Catch ex As Exception
            ' This second handler covers the header, the path lookups and the save, and it tags
            ' the log entry with the method name.
            BP_Log("frmMain.Apparat_HEB_Threading : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

End Class
