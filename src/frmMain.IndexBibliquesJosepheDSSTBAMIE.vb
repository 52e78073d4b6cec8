' Four lookups find where one Bible reference (book, chapter, verse) is cited, each in its own
' index file, whose path comes from fctNavigationGenerale.EmplacementDuFichier. Each also reads a
' shared reference file whole and passes its text to VerifSiMonVersetEstDansCeRange to test cited
' ranges. Index lines are read as a key before the first ';' followed by references. Matching keys
' are collected into a ByRef list, which is then rewritten as display text, and a second ByRef
' string receives HTML links. Any exception during a scan is logged through
' fctGestionDesErreurs.BP_Log and ends that scan, but the keys already found are still turned into
' links.
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Keys already in jos on entry are kept and extended. On return jos holds every key separated
    ''' by single spaces and jos_html the links. When neither the caller nor the scan gives a key,
    ''' jos is emptied and jos_html is left as passed.
    ''' </summary>
    Public Sub IndexBiblique_JOSEPHE_New2(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef jos As String, ByRef jos_html As String)

        Dim Verset_De_La_Bible As String = ""
        ' The whole file is read into memory once per call because every range test below receives
        ' its full text.
        Call fctNavigationGenerale.EmplacementDuFichier(24, Verset_De_La_Bible)
        Dim SR_Verset_de_la_Bible As New StreamReader(Verset_De_La_Bible)
        Dim ContenuDuSR_Verset_de_la_Bible As String = SR_Verset_de_la_Bible.ReadToEnd
        SR_Verset_de_la_Bible.Close()


        Dim File_Index_General As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(983, File_Index_General)

        ' The reader stays open through the scan and is closed after the Try, so an exception
        ' caught inside the loop still reaches the Close.
        Dim Reader_Index_General As New StreamReader(File_Index_General)

        Dim Ligne_Lue_dans_index_general As String = ""
        Dim ValeurTemporaire As String = ""

        ' When the caller passes the same full reference in all three parameters, it is split
        ' here. For "1 Jn 3:4", cutting the reversed text at its first space keeps "1 Jn" as the
        ' book, so book names containing spaces survive. Removing "1 Jn " then leaves "3:4",
        ' giving chapter "3" and verse "4".
        If livre = chapitre And chapitre = verset Then
            'verset commun
            livre = StrReverse(livre) : 'inverser le dernier b -> premier b
            livre = StrReverse(Mid(livre, InStr(livre, " ") + 1)) : 'conserver que livre
            chapitre = Replace(chapitre, livre & " ", "")
            chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1)
            verset = Mid(verset, InStr(verset, ":") + 1)
        End If

        ' Every pattern below is built from DecodeAbrev's output, not from livre itself.
        Call fctNavigationGenerale.DecodeAbrev(livre, ValeurTemporaire)

        ' With decoded book X, chapter 3 and verse 4 these are ";X 3:4" for exact references and
        ' ";X 3:" for any reference in the chapter. The leading ';' ties each to the start of a
        ' field after the key.
        Dim Verset_de_la_Bible_Final As String = ";" & ValeurTemporaire & " " & chapitre & ":" & verset
        Dim Verset_de_la_Bible_Initial As String = ";" & ValeurTemporaire & " " & chapitre & ":"

        Dim CheminRangesVersets As String = ""
        Dim VerifRange As Boolean = False

        Try
            Do While Reader_Index_General.Peek <> -1
                ' An exact hit is a line ending with ";X 3:4" or containing ";X 3:4;". Requiring
                ' the end of line or the trailing ';' keeps ";X 3:40" from matching a search for
                ' verse 4.
                Ligne_Lue_dans_index_general = Reader_Index_General.ReadLine

                'Si c'est le verset directement dans l'index ..
                If Microsoft.VisualBasic.Right(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final.Length) = Verset_de_la_Bible_Final _
                Or InStr(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final & ";") Then

                    ' The key is added only when its text does not already appear in jos, so
                    ' repeated index lines add it once. Each append starts with ',', and that
                    ' first comma is stripped before splitting.
                    If InStr(jos, Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)) = 0 Then

                        jos = jos & "," & Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)

                    End If

                ElseIf InStr(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Initial) <> 0 And InStr(Ligne_Lue_dans_index_general, "-") <> 0 Then

                    ' Range branch: the line cites the chapter and contains a '-'. The field
                    ' starting at "X 3" is cut out up to the next ';', so "K;Y 1:1;X 3:1-9;Z 2:2"
                    ' gives "X 3:1-9".
                    CheminRangesVersets = Mid(Ligne_Lue_dans_index_general, InStr(Ligne_Lue_dans_index_general, ";") + 1)

                    Try

                        ' The line contains ";X 3:", so "X 3" always lies after the first ';' and
                        ' the cut starts there. The Try only guards these Mid calls.
                        CheminRangesVersets = Mid(CheminRangesVersets, InStr(CheminRangesVersets, ValeurTemporaire & " " & chapitre))

                        If InStr(CheminRangesVersets, ";") Then

                            CheminRangesVersets = Mid(CheminRangesVersets, 1, InStr(CheminRangesVersets, ";") - 1)

                        End If

                    Catch ex As Exception

                    End Try

                    ' The reference goes without its leading ';' as "X 3:4". VerifRange is reset
                    ' after a hit so that a True from one line cannot count for a later one.
                    Call VerifSiMonVersetEstDansCeRange(CheminRangesVersets, Mid(Verset_de_la_Bible_Final, 2), ContenuDuSR_Verset_de_la_Bible, VerifRange)

                    If VerifRange = True Then

                        VerifRange = False

                        If InStr(jos, Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)) = 0 Then

                            jos = jos & "," & Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)

                        End If
                    End If

                End If

            Loop

        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmMain.IndexBiblique_JOSEPHE_New2 : " & ex.ToString)
        End Try


        Reader_Index_General.Close()

        Dim jos_html_tmp As String = ""
        Dim versetJosephe_complet As String = ""

        Dim JOSString As String = jos

        If jos <> "" Then

            ' Dropping the leading ',' keeps Split from producing an empty first element.
            If Microsoft.VisualBasic.Left(jos, 1) = "," Then jos = Mid(jos, 2, jos.Length)

            Dim liendeeb As String = "JOE"

            Dim jos_subst_matches() As String = jos.Split(CChar(","))
            Dim selected As String = ""

            For Each selected In jos_subst_matches
                jos = selected
                ' Each key becomes a bold link to "#*VERSION(JOE) " plus the key, shown with the
                ' key itself as text. Key K gives ", <b><a href = '#*VERSION(JOE) K'>K</b></a>".
                jos_html_tmp = jos_html_tmp & ", <b><a href = '" & "#*VERSION(" & liendeeb & ") " & selected & "'>" & jos & "</b></a>"
                versetJosephe_complet = versetJosephe_complet & " " & selected
            Next


        End If

        ' jos_html_tmp can be empty only when jos was empty, since every key adds text.
        If jos_html_tmp = "" Then jos = "" : Exit Sub

        ' Only the comma before the first link is removed, so jos_html begins with a space. For
        ' keys K1 and K2, jos ends as "K1 K2".
        If Mid(jos_html_tmp, 1, 1) = "," Then jos_html_tmp = Mid(jos_html_tmp, 2)

        jos_html = jos_html_tmp

        JOSString = Trim(versetJosephe_complet)
        jos = JOSString

    End Sub

    ''' <summary>
    ''' Same scan and output rules as IndexBiblique_JOSEPHE_New2, on the index from
    ''' EmplacementDuFichier(985). It adds one more exact form and links to a fixed external search
    ''' address instead of an in-program anchor.
    ''' </summary>
    Public Sub IndexBiblique_DSS_Refs(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef dss As String, ByRef dss_html As String)

        Dim Verset_De_La_Bible As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(24, Verset_De_La_Bible)
        Dim SR_Verset_de_la_Bible As New StreamReader(Verset_De_La_Bible)
        Dim ContenuDuSR_Verset_de_la_Bible As String = SR_Verset_de_la_Bible.ReadToEnd
        SR_Verset_de_la_Bible.Close()


        Dim File_Index_General As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(985, File_Index_General)

        Dim Reader_Index_General As New StreamReader(File_Index_General)

        Dim Ligne_Lue_dans_index_general As String = ""
        Dim ValeurTemporaire As String = ""

        ' The same split of a single full reference as in IndexBiblique_JOSEPHE_New2.
        If livre = chapitre And chapitre = verset Then
            'verset commun
            livre = StrReverse(livre) : 'inverser le dernier b -> premier b
            livre = StrReverse(Mid(livre, InStr(livre, " ") + 1)) : 'conserver que livre
            chapitre = Replace(chapitre, livre & " ", "")
            chapitre = Mid(chapitre, 1, InStr(chapitre, ":") - 1)
            verset = Mid(verset, InStr(verset, ":") + 1)
        End If

        Call fctNavigationGenerale.DecodeAbrev(livre, ValeurTemporaire)

        Dim Verset_de_la_Bible_Final As String = ";" & ValeurTemporaire & " " & chapitre & ":" & verset
        Dim Verset_de_la_Bible_Initial As String = ";" & ValeurTemporaire & " " & chapitre & ":"
        ' This form matches a reference written as an empty field followed by chapter and verse
        ' only. For chapter 3 verse 4 it is ";;3:4", accepted at the end of a line that also
        ' contains "X " somewhere.
        Dim Verset_de_la_Bible_Final_seul As String = ";;" & chapitre & ":" & verset

        Dim CheminRangesVersets As String = ""
        Dim VerifRange As Boolean = False

        Try
            Do While Reader_Index_General.Peek <> -1
                Ligne_Lue_dans_index_general = Reader_Index_General.ReadLine

                'Si c'est le verset directement dans l'index ..
                If Microsoft.VisualBasic.Right(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final.Length) = Verset_de_la_Bible_Final _
                Or InStr(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final & ";") Then

                    If InStr(dss, Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)) = 0 Then

                        dss = dss & "," & Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)

                    End If

                ElseIf InStr(Ligne_Lue_dans_index_general, ValeurTemporaire & " ") And Microsoft.VisualBasic.Right(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final_seul.Length) = Verset_de_la_Bible_Final_seul Then

                    ' The branches are tried in order, so a line found by either exact form is
                    ' never also tested as a range. The range branch runs only when neither exact
                    ' form matched.
                    If InStr(dss, Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)) = 0 Then

                        dss = dss & "," & Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)

                    End If

                ElseIf InStr(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Initial) <> 0 And InStr(Ligne_Lue_dans_index_general, "-") <> 0 Then

                    ' Range text is cut out exactly as in IndexBiblique_JOSEPHE_New2, starting at
                    ' "X 3" and stopping at the next ';'.
                    CheminRangesVersets = Mid(Ligne_Lue_dans_index_general, InStr(Ligne_Lue_dans_index_general, ";") + 1)

                    Try

                        CheminRangesVersets = Mid(CheminRangesVersets, InStr(CheminRangesVersets, ValeurTemporaire & " " & chapitre))

                        If InStr(CheminRangesVersets, ";") Then

                            CheminRangesVersets = Mid(CheminRangesVersets, 1, InStr(CheminRangesVersets, ";") - 1)

                        End If

                    Catch ex As Exception

                    End Try

                    ' Exact and range hits feed the same comma-joined list.
                    Call VerifSiMonVersetEstDansCeRange(CheminRangesVersets, Mid(Verset_de_la_Bible_Final, 2), ContenuDuSR_Verset_de_la_Bible, VerifRange)

                    If VerifRange = True Then

                        VerifRange = False

                        If InStr(dss, Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)) = 0 Then

                            dss = dss & "," & Mid(Ligne_Lue_dans_index_general, 1, InStr(Ligne_Lue_dans_index_general, ";") - 1)

                        End If
                    End If

                End If

            Loop

        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmMain.IndexBiblique_DSS_Reds : " & ex.ToString)
        End Try


        Reader_Index_General.Close()

        Dim dss_html_tmp As String = ""
        Dim versetJosephe_complet As String = ""

        Dim dssString = dss

        ' Each key's query is its first word in double quotes (Chr(34)), appended to this fixed
        ' address.
        Dim addrLink1 = "http://www.deadseascrolls.org.il/explore-the-archive/search#q="
        Dim addrLink2 = ""
        If dss <> "" Then

            If Microsoft.VisualBasic.Left(dss, 1) = "," Then dss = Mid(dss, 2, dss.Length)

            Dim dss_subst_matches() As String = dss.Split(CChar(","))
            Dim selected As String = ""

            For Each selected In dss_subst_matches
                dss = selected


                ' Each key needs a space. For "K1 a" the query is "K1" in quotes. Without a space,
                ' InStr gives 0 and Mid gets length -1 and throws, and this loop is outside any
                ' Try.
                addrLink2 = addrLink1 & Chr(34) & Mid(dss, 1, InStr(dss, " ") - 1) & Chr(34)
                ' Links carry target='_blank' so they open in a new window; the visible text is
                ' the key itself.
                dss_html_tmp = dss_html_tmp & ", <b><a href = '" & addrLink2 & "' target='_blank" & "'>" & dss & "</b></a>"
                versetJosephe_complet = versetJosephe_complet & " " & selected
            Next


        End If

        ' An empty list clears dss and leaves dss_html as passed. Otherwise dss becomes the keys
        ' separated by single spaces.
        If dss_html_tmp = "" Then dss = "" : Exit Sub

        If Mid(dss_html_tmp, 1, 1) = "," Then dss_html_tmp = Mid(dss_html_tmp, 2)

        dss_html = dss_html_tmp

        dssString = Trim(versetJosephe_complet)
        dss = dssString

    End Sub

    ''' <summary>
    ''' Unlike the two lookups above, this one takes book, chapter and verse only as separate values
    ''' and separates keys with '|'. It also runs every match test on each candidate line rather
    ''' than choosing one branch.
    ''' </summary>
    Public Sub IndexBiblique_TBA(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef tba As String, ByRef tba_html As String)

        Dim Verset_De_La_Bible As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(24, Verset_De_La_Bible)
        Dim SR_Verset_de_la_Bible As New StreamReader(Verset_De_La_Bible)
        Dim ContenuDuSR_Verset_de_la_Bible As String = SR_Verset_de_la_Bible.ReadToEnd
        SR_Verset_de_la_Bible.Close()


        Dim File_Index_General As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(977, File_Index_General)

        Dim Reader_Index_General As New StreamReader(File_Index_General)

        Dim Ligne_Lue_dans_index_general As String = ""
        Dim ValeurTemporaire As String = ""


        Call fctNavigationGenerale.DecodeAbrev(livre, ValeurTemporaire)

        ' For book X, chapter 3 and verse 4: Final1 is "X 3:4", Final2 is "X 3:" and
        ' Final6_chapitre is " X 3".
        Dim Verset_de_la_Bible_Final1 As String = ValeurTemporaire & " " & chapitre & ":" & verset
        Dim Verset_de_la_Bible_Final1_chapitre As String = ValeurTemporaire & ", chapter " & chapitre
        Dim Verset_de_la_Bible_Final2 As String = ValeurTemporaire & " " & chapitre & ":"
        Dim Verset_de_la_Bible_Final3 As String = chapitre & ":" & verset & ";"
        Dim Verset_de_la_Bible_Final4 As String = chapitre & ":" & verset & ","
        Dim Verset_de_la_Bible_Final4_verset As String = ", " & verset

        Dim Verset_de_la_Bible_Final6_chapitre As String = " " & ValeurTemporaire & " " & chapitre

        Dim VerifRange As Boolean = False

        Dim VersetCommunPrecedent As String = ""

        Dim VerifierChapitre As Boolean = False

        Dim Chemin_Ranges_array() As String = Nothing

        ' A scanned line must contain ';' for its key to be taken. Otherwise Mid gets length -1,
        ' and the exception ends the scan through the Catch below.
        Try
            Do While Reader_Index_General.Peek <> -1
                Ligne_Lue_dans_index_general = Reader_Index_General.ReadLine

                'Si c'est le verset directement dans l'index ..
                If InStr(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final2) Then
                    ' Only lines containing "X 3:" are examined. The untouched line is kept here
                    ' because the range step below shortens Ligne_Lue_dans_index_general before
                    ' the key is read.
                    VersetCommunPrecedent = Ligne_Lue_dans_index_general

                    ' Exact hits are a line ending with ";X 3:4" or ", X 3:4", or a line
                    ' containing "X 3:4," after ';', '; ' or ', '. The required end of line or ','
                    ' keeps "X 3:40" from counting for verse 4.
                    If Microsoft.VisualBasic.Right(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final1.Length + 1) = ";" & Verset_de_la_Bible_Final1 Then
                        VerifierChapitre = True
                    End If

                    If InStr(Ligne_Lue_dans_index_general, ";" & Verset_de_la_Bible_Final1 & ",") Then
                        VerifierChapitre = True
                    End If

                    If InStr(Ligne_Lue_dans_index_general, "; " & Verset_de_la_Bible_Final1 & ",") Then
                        VerifierChapitre = True
                    End If

                    If InStr(Ligne_Lue_dans_index_general, ", " & Verset_de_la_Bible_Final1 & ",") Then
                        VerifierChapitre = True
                    End If


                    If Microsoft.VisualBasic.Right(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final1.Length + 2) = ", " & Verset_de_la_Bible_Final1 Then
                        VerifierChapitre = True
                    End If

                    If InStr(Ligne_Lue_dans_index_general, ";" & Verset_de_la_Bible_Final1 & ",") Then
                        VerifierChapitre = True
                    End If

                    ' A line ending in " X 3" cites the whole chapter. Because it also contains "X
                    ' 3:", it is accepted whatever verse is asked for.
                    If Microsoft.VisualBasic.Right(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final6_chapitre.Length) = Verset_de_la_Bible_Final6_chapitre Then
                        VerifierChapitre = True
                    End If

                    ' Any '-' marks the line for range testing. The key is removed first, and
                    ' several ','-separated pieces are tested one by one.
                    If InStr(Ligne_Lue_dans_index_general, "-") Then
                        '=> si c"est un range ;

                        Ligne_Lue_dans_index_general = Mid(Ligne_Lue_dans_index_general, InStr(Ligne_Lue_dans_index_general, ";") + 1)

                        If InStr(Ligne_Lue_dans_index_general, ",") Then

                            ' c'est une ligne avec un chemin de ranges virgule chiante
                            'mettre tous les ranges dans array()
                            'et vérifier tous les noeuds 1 par 1 
                            Chemin_Ranges_array = Ligne_Lue_dans_index_general.Split(CChar(","))

                            'pour chaque chemin de range 
                            For Each Chemin_Range In Chemin_Ranges_array

                                ' Pieces keep any space after their comma, so " X 3:1-9" is passed
                                ' as is. The loop stops at the first piece that holds the verse.
                                Call VerifSiMonVersetEstDansCeRange(Chemin_Range, Verset_de_la_Bible_Final1, ContenuDuSR_Verset_de_la_Bible, VerifRange)

                                If VerifRange = True Then
                                    VerifierChapitre = True
                                    VerifRange = False
                                    Exit For
                                End If

                            Next

                        Else

                            ' Without a ',' the whole remainder, which may still hold several
                            ' ';'-separated references, is tested as one range text.
                            Call VerifSiMonVersetEstDansCeRange(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final1, ContenuDuSR_Verset_de_la_Bible, VerifRange)

                            If VerifRange = True Then
                                VerifierChapitre = True
                                VerifRange = False
                            End If

                        End If

                    End If

                    If VerifierChapitre = True Then
                        ' The key is searched with its '|' prefix, so it is skipped only when it
                        ' already follows a separator in tba.
                        If InStr(tba, "|" & Mid(VersetCommunPrecedent, 1, InStr(VersetCommunPrecedent, ";") - 1)) = 0 Then
                            tba = tba & "|" & Mid(VersetCommunPrecedent, 1, InStr(VersetCommunPrecedent, ";") - 1)
                        End If
                        ' The flag is cleared so the next line starts from False.
                        VerifierChapitre = False
                    End If

                End If

            Loop

        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmMain.IndexBiblique_TBA : " & ex.ToString)
        End Try


        Reader_Index_General.Close()

        Dim CMString As String = ""
        Dim versetTBA_complet As String = ""
        Dim CMString_Final As String = tba

        Dim AbrevParallelasTBA As String = ""
        Dim NomCompletTBA As String = ""

        Dim VerseParallelasTBA As String = ""


        If tba <> "" Then

            ' Dropping the leading '|' keeps Split from producing an empty first element.
            If Microsoft.VisualBasic.Left(tba, 1) = "|" Then tba = Mid(tba, 2, tba.Length)

            Dim tba_subst_matches() As String = tba.Split(CChar("|"))
            Dim selected As String = ""

            For Each selected In tba_subst_matches
                tba = selected
                ' The abbreviation is everything before the key's last space. For "AB 12", the
                ' reversed text "21 BA" is cut after its first space to "BA", then reversed back
                ' to "AB". A key with no space is taken whole.
                Dim TypeCit As String = StrReverse(tba)
                AbrevParallelasTBA = StrReverse(Mid(TypeCit, InStr(TypeCit, " ") + 1))
                Dim TBA_And_Abrev As String = "@TBA_" & AbrevParallelasTBA
                ' DecodeAbrev is asked for "@TBA_" plus the abbreviation. Its result replaces "AB
                ' " only in the link target, while the visible text stays the key.
                Call fctNavigationGenerale.DecodeAbrev(TBA_And_Abrev, NomCompletTBA)


                ' decoder pour avoir le nom complet 
                ' et remplacer le nom de l'abrev 
                VerseParallelasTBA = tba


                VerseParallelasTBA = Replace(VerseParallelasTBA, AbrevParallelasTBA & " ", NomCompletTBA & " ")

                ' Links are joined with a space, not a comma, so tba_html begins with a space.
                CMString = CMString & " " & "<a href = '" & "#*VERSION(TBE) " & VerseParallelasTBA & "'>" & tba & "</a>"

                versetTBA_complet = versetTBA_complet & " " & tba

                ' Both values are cleared so that each key starts from empty strings before its
                ' own DecodeAbrev call.
                NomCompletTBA = "" : AbrevParallelasTBA = ""


            Next

        End If

        ' CMString is empty only when there is no key. In that case tba is cleared and tba_html
        ' keeps the caller's value.
        If CMString = "" Then tba = "" : Exit Sub

        tba_html = CMString

        ' versetTBA_complet starts with a space, so the label is followed by two spaces, as in
        ' "Talmud de Babylone (VI AD) :  AB 12 CD 3".
        CMString_Final = "Talmud de Babylone (VI AD) : " & versetTBA_complet
        tba = CMString_Final

    End Sub

    Public Sub IndexBiblique_MIE(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef mie As String, ByRef mie_html As String)

        Dim Verset_De_La_Bible As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(24, Verset_De_La_Bible)
        Dim SR_Verset_de_la_Bible As New StreamReader(Verset_De_La_Bible)
        Dim ContenuDuSR_Verset_de_la_Bible As String = SR_Verset_de_la_Bible.ReadToEnd
        SR_Verset_de_la_Bible.Close()


        Dim File_Index_General As String = ""
        Call fctNavigationGenerale.EmplacementDuFichier(980, File_Index_General)

        Dim Reader_Index_General As New StreamReader(File_Index_General)

        Dim Ligne_Lue_dans_index_general As String = ""
        Dim ValeurTemporaire As String = ""


        Call fctNavigationGenerale.DecodeAbrev(livre, ValeurTemporaire)

        Dim Verset_de_la_Bible_Final1 As String = ValeurTemporaire & " " & chapitre & ":" & verset
        ' Unlike IndexBiblique_TBA, the whole-chapter form here has no leading space.
        Dim Verset_de_la_Bible_Final1_chapitre As String = ValeurTemporaire & " " & chapitre
        Dim Verset_de_la_Bible_Final2 As String = ValeurTemporaire & " " & chapitre & ":"

        Dim VerifRange As Boolean = False

        Dim VersetCommunPrecedent As String = ""

        Dim VerifierChapitre As Boolean = False

        Dim Chemin_Ranges_array() As String = Nothing

        Try
            Do While Reader_Index_General.Peek <> -1
                Ligne_Lue_dans_index_general = Reader_Index_General.ReadLine

                'Si c'est le verset directement dans l'index ..
                If InStr(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final2) Then
                    ' The full line is kept for its key before the range step shortens
                    ' Ligne_Lue_dans_index_general.
                    VersetCommunPrecedent = Ligne_Lue_dans_index_general

                    ' The same exact forms as IndexBiblique_TBA: the end of line or a following
                    ' ',' keeps "X 3:40" from counting for verse 4.
                    If Microsoft.VisualBasic.Right(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final1.Length + 1) = ";" & Verset_de_la_Bible_Final1 Then
                        VerifierChapitre = True
                    End If

                    If InStr(Ligne_Lue_dans_index_general, ";" & Verset_de_la_Bible_Final1 & ",") Then
                        VerifierChapitre = True
                    End If

                    ' This test is looser than the others: "3:4" is searched without its book, so
                    ' it is also found in another book's reference.
                    If InStr(Ligne_Lue_dans_index_general, ";" & Verset_de_la_Bible_Final2) <> 0 And Regex.IsMatch(Ligne_Lue_dans_index_general, "(?<!\d)" & Regex.Escape(chapitre & ":" & verset) & "(?!\d)") Then
                        ' The lookarounds forbid a digit on either side, so for 3:4 the text
                        ' "13:45" does not match while "(3:4)" does.
                        VerifierChapitre = True
                    End If

                    If InStr(Ligne_Lue_dans_index_general, "; " & Verset_de_la_Bible_Final1 & ",") Then
                        VerifierChapitre = True
                    End If

                    If InStr(Ligne_Lue_dans_index_general, ", " & Verset_de_la_Bible_Final1 & ",") Then
                        VerifierChapitre = True
                    End If


                    If Microsoft.VisualBasic.Right(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final1.Length + 2) = ", " & Verset_de_la_Bible_Final1 Then
                        VerifierChapitre = True
                    End If

                    ' A line ending in "X 3" counts for any verse of chapter 3, because it also
                    ' contains "X 3:".
                    If Microsoft.VisualBasic.Right(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final1_chapitre.Length) = Verset_de_la_Bible_Final1_chapitre Then
                        VerifierChapitre = True
                    End If


                    If InStr(Ligne_Lue_dans_index_general, ";" & Verset_de_la_Bible_Final1 & ",") Then
                        VerifierChapitre = True
                    End If

                    ' Range handling is identical to IndexBiblique_TBA: the key is removed, and
                    ' ','-separated pieces are tested until one holds the verse.
                    If InStr(Ligne_Lue_dans_index_general, "-") Then
                        '=> si c"est un range ;

                        Ligne_Lue_dans_index_general = Mid(Ligne_Lue_dans_index_general, InStr(Ligne_Lue_dans_index_general, ";") + 1)

                        If InStr(Ligne_Lue_dans_index_general, ",") Then

                            ' c'est une ligne avec un chemin de ranges virgule chiante
                            'mettre tous les ranges dans array()
                            'et vérifier tous les noeuds 1 par 1 
                            Chemin_Ranges_array = Ligne_Lue_dans_index_general.Split(CChar(","))

                            'pour chaque chemin de range 
                            For Each Chemin_Range In Chemin_Ranges_array

                                Call VerifSiMonVersetEstDansCeRange(Chemin_Range, Verset_de_la_Bible_Final1, ContenuDuSR_Verset_de_la_Bible, VerifRange)

                                If VerifRange = True Then
                                    VerifierChapitre = True
                                    VerifRange = False
                                    Exit For
                                End If
                            Next

                        Else

                            ' The whole remainder is tested as one range text when it has no ','.
                            Call VerifSiMonVersetEstDansCeRange(Ligne_Lue_dans_index_general, Verset_de_la_Bible_Final1, ContenuDuSR_Verset_de_la_Bible, VerifRange)

                            If VerifRange = True Then
                                VerifierChapitre = True
                                VerifRange = False
                            End If

                        End If

                    End If

                    If VerifierChapitre = True Then
                        ' The dedup uses the '|' prefix as in IndexBiblique_TBA. The flag is
                        ' cleared afterwards so the next line starts from False.
                        If InStr(mie, "|" & Mid(VersetCommunPrecedent, 1, InStr(VersetCommunPrecedent, ";") - 1)) = 0 Then
                            mie = mie & "|" & Mid(VersetCommunPrecedent, 1, InStr(VersetCommunPrecedent, ";") - 1)
                        End If
                        VerifierChapitre = False
                    End If

                End If

            Loop

        Catch ex As Exception
            Call fctGestionDesErreurs.BP_Log("frmMain.IndexBiblique_MIE : " & ex.ToString)
        End Try


        Reader_Index_General.Close()

        Dim CMString As String = ""
        Dim versetTBA_complet As String = ""
        Dim CMString_Final As String = mie

        Dim AbrevParallelasTBA As String = ""
        Dim NomCompletMIE As String = ""

        Dim VerseParallelasTBA As String = ""

        If mie <> "" Then

            ' Dropping the leading '|' keeps Split from producing an empty first element.
            If Microsoft.VisualBasic.Left(mie, 1) = "|" Then mie = Mid(mie, 2, mie.Length)

            Dim mie_subst_matches() As String = mie.Split(CChar("|"))
            Dim selected As String = ""

            For Each selected In mie_subst_matches
                mie = selected
                Dim TypeCit As String = StrReverse(mie)
                ' As in IndexBiblique_TBA, the abbreviation is the text before the key's last
                ' space, or the whole key when it has no space.
                AbrevParallelasTBA = StrReverse(Mid(TypeCit, InStr(TypeCit, " ") + 1))
                Dim TBA_And_Abrev As String = "@MIE_" & AbrevParallelasTBA
                Call fctNavigationGenerale.DecodeAbrev(TBA_And_Abrev, NomCompletMIE)


                ' decoder pour avoir le nom complet 
                ' et remplacer le nom de l'abrev 
                VerseParallelasTBA = mie


                ' The decoded name replaces the abbreviation only in the link target; the visible
                ' text stays the key.
                VerseParallelasTBA = Replace(VerseParallelasTBA, AbrevParallelasTBA & " ", NomCompletMIE & " ")

                CMString = CMString & " " & "<a href = '" & "#*VERSION(MIE) " & VerseParallelasTBA & "'>" & mie & "</a>"

                versetTBA_complet = versetTBA_complet & " " & mie

                ' Cleared so the next key starts from empty values.
                NomCompletMIE = "" : AbrevParallelasTBA = ""


            Next

        End If

        ' With no key, mie is cleared and mie_html keeps the caller's value.
        If CMString = "" Then mie = "" : Exit Sub

        mie_html = CMString

        ' As in IndexBiblique_TBA, the accumulated list starts with a space, so the label is
        ' followed by two spaces.
        CMString_Final = "Mishna (II AD) : " & versetTBA_complet
        mie = CMString_Final

    End Sub


End Class
