' Builds and shows the exegesis page for one Bible reference once the bgw_Exegese worker has
' finished. The handler reads the reference from a file and splits it into book, chapter and
' verse. For each module listed in the enabled-modules text, it loads a prepared HTML fragment
' from disk. Fragments with results go into one buffer and fragments carrying the "Aucune entrée"
' marker go into another. A second pass adds an icon link to the menu bar for each module whose
' keyword is absent from that no-result buffer, so this pass must come after every fragment has
' been read. The menu, the fragments and one style block are then merged, cleaned up, saved as a
' file and opened in the frmExegese MDI child.
Imports System.Data.OleDb
Imports System.IO
Imports System.Resources


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The handler never reads e, so an error or cancellation reported by the worker does not
    ''' change its behaviour. It relies only on files already on disk and on helpers of
    ''' fctNavigationGenerale.
    ''' </summary>
    Private Sub bgw_Exegese_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw_Exegese.RunWorkerCompleted

        '========================================================================================================================
        '                                            SUB bgw_Exegese_RunWorkerCompleted
        '========================================================================================================================

        Dim strContenu As String = ""
        ' Collects every fragment that carries the no-entry marker. This text is never displayed.
        ' The menu pass only searches it for module keywords to decide which icons to leave out.
        Dim strContenuDuNon_Resultat As String = ""
        Dim strPreContenu As String = ""
        Dim strBarreMenu As String = ""
        Dim strIcon As String = ""
        ' Despite its name, this holds the numeric location code passed to EmplacementDuFichier,
        ' not a file length.
        Dim intLongueurDuFichier As Integer = 0
        ' Counts the fragments appended to strContenu. A count above zero prints "N références."
        ' under the menu; zero prints "Aucun résultat".
        Dim intNbrSignets As Integer = 0
        Dim strNomDuFichier As String = ""
        Dim strLigneAEcrire As String = ""
        ' Only the figures-of-speech block sets this. The menu pass shows that icon only when it
        ' is True.
        Dim Bullinger_FOC_exists As Boolean = False

        Dim strTraductions As String = ""

        ' strTraductions becomes the list of enabled modules. Each block below tests for its label
        ' as a substring with InStr, so a module is processed whenever its label text appears
        ' anywhere in this list.
        ToutLireFichier(0855, strTraductions)

        '' 
        ' LA RÉFÉRENCE biblique:
        '' 
        Dim strNomFichier As String = ""
        Dim Reference As String = ""
        ' EmplacementDuFichier fills strNomDuFichier with a path for the given code. The file at
        ' that path holds the current reference as text, e.g. "1 Rois 2:3".
        fctNavigationGenerale.EmplacementDuFichier(0934, strNomFichier)

        Dim mTxtBoxChapVers As String = My.Computer.FileSystem.ReadAllText(strNomFichier)
        ' Reversing the string makes the first ":" and the first space found by InStr the last
        ' ones in the original. A book name that contains spaces therefore stays whole. Example:
        ' "1 Rois 2:3" becomes "3:2 sioR 1".
        mTxtBoxChapVers = StrReverse(mTxtBoxChapVers)

        Dim VersetTemp As String = mTxtBoxChapVers
        ' Takes the characters before the first ":" of the reversed text, e.g. "3". Text with no
        ' ":" gives Mid a length of -1, and Mid rejects that with an ArgumentException.
        VersetTemp = Mid(VersetTemp, 1, (InStr(VersetTemp, ":") - 1))

        ' Drops the verse and the colon, e.g. "3:2 sioR 1" becomes "2 sioR 1".
        mTxtBoxChapVers = Mid(mTxtBoxChapVers, InStr(mTxtBoxChapVers, ":") + 1, mTxtBoxChapVers.Length)

        VersetTemp = StrReverse(VersetTemp)

        ''The chapter
        Dim ChapitreTemp As String = Trim(Mid(mTxtBoxChapVers, 1, (InStr(mTxtBoxChapVers, " ") - 1)))

        ' The chapter was cut from the reversed text before the first space ("2"), so it is
        ' reversed back here. For a chapter like "12", the reversed "21" becomes "12".
        ChapitreTemp = StrReverse(ChapitreTemp)

        ' What remains is the book text, still reversed, e.g. "sioR 1".
        mTxtBoxChapVers = Mid(mTxtBoxChapVers, InStr(mTxtBoxChapVers, " ") + 1, mTxtBoxChapVers.Length)

        ' Reversing again restores the book as written, e.g. "1 Rois".
        Dim mTextboxName As String = StrReverse(mTxtBoxChapVers)
        Dim NomLivre As String = ""

        ' A three-character book text is moved into NomLivre, and mTextboxName is emptied before
        ' DecodeAbrev. Longer texts stay in mTextboxName. After the call, NomLivre is used
        ' everywhere as the book name, for example in the Pentateuch test against "Genèse".
        If mTextboxName.Length = 3 Then
            NomLivre = mTextboxName
            mTextboxName = ""
        End If

        fctNavigationGenerale.DecodeAbrev(mTextboxName, NomLivre)

        Reference = NomLivre & " " & ChapitreTemp & ":" & VersetTemp
        '' 
        ' Fin de LA RÉFÉRENCE biblique
        '' 

        'ANALYSE MORPHOLOGIQUE
        If InStr(strTraductions, "Analyse morphologique") <> 0 Then
            '=====================
            intLongueurDuFichier = 0443
            ' This is the pattern every module block repeats: get the path for a code, read the
            ' whole fragment, and close the reader before testing it. StreamReader throws
            ' FileNotFoundException if the fragment file is missing, which ends the handler.
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            ' A fragment counts as empty when it contains "<br>Aucune entrée". A result fragment
            ' is appended after a "<br>" and adds one to the count. An empty one goes to the
            ' no-result buffer so the menu can hide its icon.
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'GRAMMAIRES
        If InStr(strTraductions, "Grammaires") <> 0 Then
            '===============
            intLongueurDuFichier = 0471
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'VISUELS
        If InStr(strTraductions, "Visuels") <> 0 Then
            '=======
            intLongueurDuFichier = 0195
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'PERSONNAGES BIBLIQUES
        If InStr(strTraductions, "Personnages Bibliques") <> 0 Then
            '=================
            intLongueurDuFichier = 0427
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'ATLAS
        Dim bolAtlasExists As Boolean = False
        If InStr(strTraductions, "Atlas") <> 0 Then
            '=================
            intLongueurDuFichier = 0191
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            ' Atlas is the only module that also treats an empty file as "nothing to show". An
            ' empty fragment goes into neither buffer and leaves bolAtlasExists False, and the
            ' Atlas icon needs that flag.
            If strLigneAEcrire = "" Then
                bolAtlasExists = False
            Else
                bolAtlasExists = True
                If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                    strContenu = strContenu & "<br>" & strLigneAEcrire
                    intNbrSignets += 1
                Else
                    strContenuDuNon_Resultat &= strLigneAEcrire
                End If
            End If
        End If

        '' SYNOPSE
        If InStr(strTraductions, "Synopse des évangiles") <> 0 Then
            '=========
            intLongueurDuFichier = 0647
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            ' This block and the Introductions, figures-of-speech, Parallèles and Expressions
            ' blocks test for "Aucune entrée" without the leading "<br>". The marker therefore
            ' matches wherever it appears in these fragments.
            If InStr(strLigneAEcrire, "Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'INTRODUCTIONS
        If InStr(strTraductions, "Introductions") <> 0 Then
            '=================
            intLongueurDuFichier = 0538
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'BULLINGER - FOS
        Dim FOS_exists As String = ""
        ' Bullinger_FOS fills FOS_exists for this reference. An empty result skips the block
        ' entirely, even when "Figures de style" is enabled.
        Bullinger_FOS(NomLivre, ChapitreTemp, VersetTemp, FOS_exists)
        If InStr(strTraductions, "Figures de style") <> 0 And FOS_exists <> "" Then
            '======================
            intLongueurDuFichier = 0613
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            ' The branches are written in the opposite order to the other blocks but have the same
            ' effect. The only addition is Bullinger_FOC_exists, which is set True only when a
            ' result fragment was kept.
            If Not InStr(strLigneAEcrire, "Aucune entrée") = 0 Then
                strContenuDuNon_Resultat &= strLigneAEcrire
                Bullinger_FOC_exists = False
            Else
                Bullinger_FOC_exists = True
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            End If
        End If

        'PARALLELES
        If InStr(strTraductions, "Parallèles Bibliques") <> 0 Then
            '=====================
            intLongueurDuFichier = 0532
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'EXPRESSIONS IDIOMATIQUES
        If InStr(strTraductions, "Expressions idiomatiques") <> 0 Then
            '=================
            intLongueurDuFichier = 0747
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'THEMES BIBLIQUES
        If InStr(strTraductions, "Thèmes Bibliques") <> 0 Then
            '===============
            intLongueurDuFichier = 0446
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'CITATIONS ANCIEN TESTAMENT
        If InStr(strTraductions, "Citations AT/NT") <> 0 Then
            '================
            intLongueurDuFichier = 0419
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        Dim donnees_de_base As String = ""
        ' Preference 17 can hold "Ne pas afficher TSKe". That value suppresses the TSKe fragment
        ' here, and the same preference is read again before the TSK icon is added.
        LectureDesPreferences(17, donnees_de_base)
        If InStr(strTraductions, "TSKe") <> 0 AndAlso donnees_de_base <> "Ne pas afficher TSKe" Then
            intLongueurDuFichier = 0433
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'CITATIONS ET ALLUSIONS
        If InStr(strTraductions, "Citations et Allusions") <> 0 Then
            '==========================
            intLongueurDuFichier = 0439
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        Dim Testament As String = ""
        ' ATouNT fills Testament from the book name. The later blocks compare it with "NT" or
        ' "AT". Some use "<> NT" and others "= AT", so a value that is neither passes only the "<>
        ' NT" tests.
        fctAnalyseMorphologique.ATouNT(NomLivre, Testament)

        ' VARIANTES
        If InStr(strTraductions, "Variantes / DSS") <> 0 AndAlso Testament <> "NT" Then
            '=================
            intLongueurDuFichier = 0421
            ' The variants fragment is read for any book whose Testament is not "NT".
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'APPARAT CRITIQUE GREC
        Dim bolNestleExists As Boolean = False
        ' Both critical-apparatus blocks set bolNestleExists when they keep a result. Only one of
        ' them can run for a given Testament, and each menu entry requires this flag.
        If InStr(strTraductions, "Apparat critique") <> 0 AndAlso Testament = "NT" Then
            '==================
            intLongueurDuFichier = 0453
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
                bolNestleExists = True
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        If InStr(strTraductions, "Apparat critique") <> 0 AndAlso Testament = "AT" Then
            '==================
            intLongueurDuFichier = 0499
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
                bolNestleExists = True
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'VERSIONS ANCIENNES
        If InStr(strTraductions, "Versions anciennes") <> 0 Then
            ' Ancient versions use one fragment code for "NT" and another for every other
            ' Testament value. The menu pass picks the "GRK" or "HEB" anchor on the same test.
            If Testament = "NT" Then
                intLongueurDuFichier = 0455
            Else
                intLongueurDuFichier = 0579
            End If
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'VERSIONS FRANCAISES
        If InStr(strTraductions, "Versions françaises") <> 0 Then
            '=======================
            intLongueurDuFichier = 0461
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'MIRECURENSIA
        If InStr(strTraductions, "Biblia Mirecurensia") <> 0 AndAlso Testament = "AT" Then
            '==================
            intLongueurDuFichier = 0452
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()
            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                strContenu = strContenu & "<br>" & strLigneAEcrire
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If

        'TOV BHS-LXX
        If InStr(strTraductions, "Tov BHS/LXX") <> 0 AndAlso Testament = "AT" Then
            '=============
            intLongueurDuFichier = 0448
            fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
            Dim SR As StreamReader = New StreamReader(strNomDuFichier)
            strLigneAEcrire = SR.ReadToEnd
            SR.Close()

            ' 1. déterminer la localisation de ce verset (permet de retrouver le module et le verset-référence)
            Dim strModuleENtete As String = ""
            Dim strChapitre As String = ""
            Dim Positions As Boolean = False
            Dim intNbr_De_Versets As Integer = 0
            Dim VersesNumber_cell As Integer = 0
            Dim strVerset_Commentaire As String = ""

            ' LireTov fills its output arguments from the book, chapter and verse. Only the
            ' fragment read above and the one read below go into the page.
            fctNavigationGenerale.LireTov(NomLivre, ChapitreTemp, VersetTemp, strModuleENtete, strChapitre, Positions, intNbr_De_Versets, VersesNumber_cell, strVerset_Commentaire) ' strVerset_Commentaire = verset biblique + commentaires

            Dim arena_texte_complet As String = ""

            ' A second fragment is read here and shown right after the Tov fragment, but only when
            ' the Tov fragment has results.
            fctNavigationGenerale.EmplacementDuFichier(0060, strNomDuFichier)
            Dim SR_ As StreamReader = New StreamReader(strNomDuFichier)
            arena_texte_complet = SR_.ReadToEnd
            SR_.Close()

            If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                ' The Tov and Samaritan Pentateuch fragments are prefixed with "</style>", unlike
                ' the other modules.
                strContenu = strContenu & "</style>" & "<br>" & strLigneAEcrire & "<br>" & arena_texte_complet & "<br>"
                intNbrSignets += 1
            Else
                strContenuDuNon_Resultat &= strLigneAEcrire
            End If
        End If


        ''
        ' PENTATEUQUE SAMARITAIN
        ''
        If InStr(strTraductions, "Pentateuque Samaritain") <> 0 Then
            ' This block runs only for these five exact book names, compared with "=". A book name
            ' spelled differently is skipped.
            If NomLivre = "Genèse" Or NomLivre = "Exode" Or NomLivre = "Nombres" Or NomLivre = "Lévitique" Or NomLivre = "Deutéronome" Then
                intLongueurDuFichier = 0423
                fctNavigationGenerale.EmplacementDuFichier(intLongueurDuFichier, strNomDuFichier)
                Dim SR As StreamReader = New StreamReader(strNomDuFichier)
                strLigneAEcrire = SR.ReadToEnd
                SR.Close()
                If InStr(strLigneAEcrire, "<br>Aucune entrée") = 0 Then
                    ' Removes the empty paragraphs from the Samaritan fragment before it is
                    ' appended.
                    strLigneAEcrire = Replace(strLigneAEcrire, "<p>&nbsp;</p>", "")
                    strContenu = strContenu & "</style>" & "<br>" & strLigneAEcrire & "<br>"
                    intNbrSignets += 1
                Else
                    strContenuDuNon_Resultat &= strLigneAEcrire
                End If
            End If
        End If

        ''
        ' FIN PENTATEUQUE SAMARITAIN
        ''

        ' LE MENU STANDARD
        strPreContenu = "<a name = 'menu'><table width='400' border='0'>" & _
                        "<font face = 'Gentium' size = '6' color = 'blue'>" & NomLivre & " " & ChapitreTemp & ":" & VersetTemp & "</font>" & _
                        "  <tr>" & _
                        "    <td width='10'>&nbsp;</td>" & _
                        "    <td width=''>@</td>" & _
                        "  </tr>" & _
                        "</table>" & _
                        "<font color = 'black'>"

        'Analyse morphologique
        If InStr(strTraductions, "Analyse morphologique") <> 0 Then
            ' Menu pass: an icon is added only when the module's keyword is absent from the
            ' no-result buffer. Here, any no-result fragment containing "morphologique" hides the
            ' morphology icon.
            If InStr(strContenuDuNon_Resultat, "morphologique") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0442, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Analyse morphologique' href = '#GMO'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Grammaires
        If InStr(strTraductions, "Grammaires") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "Grammaires") = 0 Then
                ' The grammar icon comes from one code for "NT" and another for every other
                ' Testament value.
                If Testament = "NT" Then
                    fctNavigationGenerale.EmplacementDuFichier(0467, strIcon)
                Else
                    fctNavigationGenerale.EmplacementDuFichier(0462, strIcon)
                End If
                strBarreMenu = strBarreMenu & " <a title = 'Grammaires' href = '#GRA'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Visuels
        If InStr(strTraductions, "Visuels") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "Visuels") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0194, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Visuels' href = '#Visuels'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'PersonnagesBibmenu
        If InStr(strTraductions, "Personnages Bibliques") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "Personnages") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0428, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Personnages Bibliques' href = '#Personnages'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Atlas
        If InStr(strTraductions, "Atlas") <> 0 Then
            ' The Atlas icon needs both the keyword test and the flag set while reading. An empty
            ' Atlas file leaves no trace in the no-result buffer, so the keyword test alone would
            ' still show the icon.
            If InStr(strContenuDuNon_Resultat, "Atlas") = 0 And bolAtlasExists Then
                fctNavigationGenerale.EmplacementDuFichier(0190, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Atlas' href = '#Atlas'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'ALA SYNOPSE
        If InStr(strTraductions, "Synopse des évangiles") <> 0 Then
            ' From here the keywords are short tags such as "ALA", "PLL" and "BAB". A tag hides
            ' its icon if it appears anywhere in any no-result fragment, including one from
            ' another module.
            If InStr(strContenuDuNon_Resultat, "ALA") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0238, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Aland, Synopse des Quatre Evangiles' href = '#ALA'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'PARALLELES
        If InStr(strTraductions, "Parallèles Bibliques") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "PLL") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0531, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Parallèles Bibliques' href = '#PLL'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Expressions idiomatiques
        If InStr(strTraductions, "Expressions idiomatiques") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "BAB") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0318, strIcon)
                ' The same icon and anchor are used for both testaments. Only the title text
                ' depends on whether Testament is "AT".
                If Testament = "AT" Then
                    strBarreMenu = strBarreMenu & " <a title = 'Babut & Fontaine, Les expressions idiomatiques de l`hébreu biblique' href = '#BAB'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
                Else
                    strBarreMenu = strBarreMenu & " <a title = 'Fontaine, Les expressions idiomatiques du grec biblique' href = '#BAB'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        'Introductions
        If InStr(strTraductions, "Introductions") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "INT") = 0 Then
                If Testament = "NT" Then
                    fctNavigationGenerale.EmplacementDuFichier(0536, strIcon)
                Else
                    fctNavigationGenerale.EmplacementDuFichier(0537, strIcon)
                End If
                strBarreMenu = strBarreMenu & " <a title = 'Introductions' href = '#INT'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Figures de style
        If InStr(strTraductions, "Figures de style") <> 0 And Bullinger_FOC_exists And FOS_exists <> "" Then
            ' The figures-of-speech icon needs the label, a non-empty FOS_exists, and
            ' Bullinger_FOC_exists. That flag is True only when the fragment had no marker.
            If InStr(strContenuDuNon_Resultat, "FOS") = 0 And Bullinger_FOC_exists Then
                fctNavigationGenerale.EmplacementDuFichier(0612, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Bullinger, Figure of Speech in the Bible' href = '#FOS'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
                intLongueurDuFichier += 1
            End If
        End If
        'Thèmes Bibliques
        If InStr(strTraductions, "Thèmes Bibliques") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "TMB_FR") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0145, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Thèmes bibliques' href = '#TMB_FR'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Variantes
        If InStr(strTraductions, "Variantes / DSS") <> 0 AndAlso Testament <> "NT" Then
            If InStr(strContenuDuNon_Resultat, "Manuscrits") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0422, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Variantes des Manuscrits de la Mer Morte' href = '#DSS'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Apparats critiques
        If InStr(strTraductions, "Apparat critique") <> 0 AndAlso Testament = "NT" And bolNestleExists Then
            ' The "NT" and "AT" critical-apparatus icons are chosen by Testament and also need
            ' bolNestleExists. They use different keywords: "ACG" and "APA".
            If InStr(strContenuDuNon_Resultat, "ACG") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0447, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Apparat critique grec' href = '#ACG'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Apparats critiques
        If InStr(strTraductions, "Apparat critique") <> 0 AndAlso Testament = "AT" And bolNestleExists Then
            If InStr(strContenuDuNon_Resultat, "APA") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0500, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Apparats critiques' href = '#APA'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Vidéos
        If InStr(strTraductions, "Vidéos") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "VID") = 0 Then
            End If
        End If
        'Versions anciennes
        If InStr(strTraductions, "Versions anciennes") <> 0 Then
            ' Both branches take the same icon code. Only the keyword checked ("GRK" or "HEB") and
            ' the anchor differ.
            If Testament = "NT" Then
                If InStr(strContenuDuNon_Resultat, "GRK") = 0 Then
                    fctNavigationGenerale.EmplacementDuFichier(0456, strIcon)
                    strBarreMenu = strBarreMenu & " <a title = 'Versions grecques et latines' href = '#GRK'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
                End If
            Else
                If InStr(strContenuDuNon_Resultat, "HEB") = 0 Then
                    fctNavigationGenerale.EmplacementDuFichier(0456, strIcon)
                    strBarreMenu = strBarreMenu & " <a title = 'Versions hébraïques, grecques et latines' href = '#HEB'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        'Biblia Mirecurensia
        If InStr(strTraductions, "Biblia Mirecurensia") <> 0 AndAlso _
           Testament = "AT" Then
            If InStr(strContenuDuNon_Resultat, "Mirecurensia") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0450, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Biblia Mirecurensia' href = '#MIR'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'Citations AT/NT
        If InStr(strTraductions, "Citations AT/NT") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "OTinNT") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0420, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Citations de l`Ancien Testament dans le Nouveau Testament' href = '#CIT'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'TOV BHS/LXX
        If InStr(strTraductions, "Tov BHS/LXX") <> 0 AndAlso _
           Testament <> "NT" Then
            '' 1ère chose à faire: déterminer la présence du Tov
            Dim ther_is_a_tov As Integer = 0
            '' Ensuite:                               
            ' 1. déterminer la localisation de ce verset 
            '    (permet de retrouver le module et le verset-réference)
            Dim strModuleENtete As String = ""
            Dim strChapitre As String = ""
            Dim Positions As Boolean = False
            Dim VersesNumber_cell As Integer = 0
            Dim Verset_cadre_hors_ov As String = ""

            ' Unlike the other modules, the Tov icon ignores the no-result buffer. LireTov is
            ' called again, and the icon appears when its seventh argument comes back non-zero.
            fctNavigationGenerale.LireTov(NomLivre, ChapitreTemp, VersetTemp, strModuleENtete, strChapitre, Positions, ther_is_a_tov, VersesNumber_cell, Verset_cadre_hors_ov)

            If ther_is_a_tov <> 0 Then ' s'il a trouvé un verset avec le Tov BHS/LXX
                fctNavigationGenerale.EmplacementDuFichier(0449, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Tov Parallel BHS LXX' href = '#TOVBHSLXX'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'PENTATEUQUE SAMARITAIN
        If InStr(strTraductions, "Pentateuque Samaritain") <> 0 Then
            ' Uses the same five-book test as the content block, so the Samaritan icon never
            ' appears for other books.
            If NomLivre = "Genèse" Or NomLivre = "Exode" Or NomLivre = "Nombres" Or NomLivre = "Lévitique" Or NomLivre = "Deutéronome" Then
                If InStr(strContenuDuNon_Resultat, "Samaritain") = 0 Then
                    fctNavigationGenerale.EmplacementDuFichier(0424, strIcon)
                    strBarreMenu = strBarreMenu & " <a title = 'Pentateuque Samaritain' href = '#PS'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
                End If
            End If
        End If
        'TSK
        LectureDesPreferences(17, donnees_de_base)
        ' donnees_de_base was refreshed from preference 17 just before this test, so the TSK icon
        ' follows the same setting as the TSKe fragment.
        If InStr(strTraductions, "TSKe") <> 0 AndAlso _
           donnees_de_base <> "Ne pas afficher TSKe" Then
            If InStr(strContenuDuNon_Resultat, "TSK") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0432, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Treasury of Scriptural Knowledge, enhanced' href = '#TSK'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'CAB
        If InStr(strTraductions, "Citations et Allusions") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "(CAB)") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0440, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Citations et Allusions Bibliques' href = '#CAB'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If
        'COMPARER VERSIONS FRANCAISES
        If InStr(strTraductions, "Versions françaises") <> 0 Then
            If InStr(strContenuDuNon_Resultat, "CPF") = 0 Then
                fctNavigationGenerale.EmplacementDuFichier(0460, strIcon)
                strBarreMenu = strBarreMenu & " <a title = 'Comparer les versions françaises' href = '#CPF'><img src='" & strIcon & "' border='0' width='38' height='57' /></a>"
            End If
        End If

        ''''''' FIN de la création du menu
        If intNbrSignets > 0 Then 'j'ajoute le contenu
            ' The "@" placeholder in strPreContenu receives the whole icon bar. Below it goes
            ' either the count of kept fragments, e.g. "3 références.", or "Aucun résultat".
            strPreContenu = Replace(strPreContenu, "@", strBarreMenu) & _
                            "<b>" & _
                            "<table width='' border='0'>" & _
                            "  <tr>" & _
                            "    <td width='10'>&nbsp;</td>" & _
                            "    <td width=''><b><font face = 'Gentium' size = '3'>" & intNbrSignets.ToString & "</b> références.</td>" & _
                            "  </tr>" & _
                            "</table><hr></b>"
        Else
            strPreContenu = Replace(strPreContenu, "@", strBarreMenu) & _
                            "<b><font face = 'Gentium'>Aucun résultat</b>."
        End If
        '' :::::::::::::::
        ' DÉLULEUR 
        '' :::::::::::::::
        strContenu = Replace(strContenu, "<p align = 'justify'>", "") 'tentative pour resserrer les écrits
        ' Replacing triple breaks before double breaks collapses longer runs. For example, four
        ' "<br>" become "<br><br>" after this line and a single "<br>" after the next.
        strContenu = Replace(strContenu, "<br><br><br>", "<br>") 'tentative pour resserrer les écrits
        strContenu = Replace(strContenu, "<br><br>", "<br>") 'tentative pour resserrer les écrits
        ' Every image gets its own paragraph first. Then a paragraph just after a self-closing tag
        ' and doubled "<p><p>" are removed again, so this order matters.
        strContenu = Replace(strContenu, "<img", "<p><img") 'tentative pour resserrer les écrits
        strContenu = Replace(strContenu, "/> <p>", "/> ") 'cette fois l'écriture est resserrée...
        strContenu = Replace(strContenu, "<p><p>", "<p>") 'is de l'écriture resserrée!
        strContenu = Replace(strContenu, "<table align=""center", "<table align=""left") 'pour replacer les figures à gauche
        ' This replaces every "1045" in the assembled text with "400", wherever it occurs.
        strContenu = Replace(strContenu, "1045", "400") 'pour replacer les figures à gauche
        ' Puts each paragraph on a new source line. This runs last so the newline does not stop
        ' the earlier "<p><p>" match.
        strContenu = Replace(strContenu, "<p>", vbCrLf & "<p>") 'pour resserrer l'écriture et donner l'illusion de gagner de la place au niveau de la longueur des signets

        ''''''' pour produire une page html complète avec style et feuille de style.
        strContenu = "<html>" & strPreContenu & strContenu & "</html>"
        ' The fragments are whole pages of their own. Their html/head wrappers are stripped, and
        ' <tbody> is turned into <body>, so the combined text nests inside the single <html> added
        ' above.
        strContenu = Replace(strContenu, "</body></html>", "")
        strContenu = Replace(strContenu, "<html><head>", "")
        strContenu = Replace(strContenu, "</head>", "")
        strContenu = Replace(strContenu, "<tbody>", "<body>")
        strContenu = Replace(strContenu, "</tbody>", "</body>")
        ' Each fragment's own link style is disabled by renaming its tag and deleting the rule
        ' text. strStyle then supplies the same rule once, at the top of the page.
        strContenu = Replace(strContenu, "<style>A:link ", "<ptyle>A:link ")
        strContenu = Replace(strContenu, "A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}", "")
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''

        ''''''' ce qui va aider à jolifier le tout
        Dim strStyle As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style>"

        ''' LE CONTENU Exégèse
        fctNavigationGenerale.EmplacementDuFichier(0425, strNomDuFichier)
        ' Saves the page to the file for code 0425, padded with twenty empty paragraphs at the
        ' end. The file must be written before ctlWeb navigates to the same path.
        fctNavigationGenerale.EnregistreCeDocument(strStyle & strContenu & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>" & "<p>&nbsp;</p>", strNomDuFichier)

        ' LA FEUILLE
        Text = ""
        ' Clears the main form's caption, loads the saved file in the exegesis form's browser
        ' control, and makes that form an MDI child of this form.
        frmExegese.ctlWeb.Navigate(strNomDuFichier)
        frmExegese.MdiParent = Me
        '================================

        ' Modifier l'icône de la feuille d'exégèse
        Dim MonIcone As Icon = New Icon(My.Application.Info.DirectoryPath & "\tools\pics\icopng\exegese.ico")
        ' Constructing the Icon throws if exegese.ico is missing under tools\pics\icopng in the
        ' application directory.
        frmExegese.Icon = MonIcone
        ' Modifier le titre de la feuille d'exégèse
        Dim strSECTION As String = ""
        ' DeterminerPericope supplies the section name shown after "~" in both the child title and
        ' the Info label.
        DeterminerPericope(NomLivre, ChapitreTemp, VersetTemp, strSECTION)
        frmExegese.Text = "Exégèse : " & NomLivre & " " & ChapitreTemp & ":" & VersetTemp & " ~ " & strSECTION
        frmExegese.Show()
        ' Tiles every open MDI child vertically, so the new exegesis window shares the space with
        ' the others.
        LayoutMdi(MdiLayout.TileVertical)
        Info.Text = "Exégèse : " & NomLivre & " " & ChapitreTemp & ":" & VersetTemp & " ~ " & strSECTION
        Dim Mdi_Titre As String = ""
        Dim Mdi_Count As Integer = 0
        For Each frmMDI As Form In Me.MdiChildren
            ' Builds a list of distinct child titles, each wrapped in commas, so the same title is
            ' counted only once. Mdi_Count ends as the number of distinct titles.
            If InStr(Mdi_Titre, "," & frmMDI.Text & ",") = 0 Then
                Mdi_Titre = Mdi_Titre & "," & frmMDI.Text & ","
                If InStr(Mdi_Titre, "Exégèse") <> 0 And InStr(frmMDI.Text, "TOV") <> 0 Then
                End If
                Mdi_Count += 1
            End If
        Next

        '' FIN DE LA FEUILLE FRM_RÉSULTATS ==========
        '=============================================

    End Sub


End Class
