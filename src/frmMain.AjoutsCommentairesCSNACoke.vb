' Builds one HTML section for the key mot from each of five commentary text files, in five
' parallel methods that share no state. Each method gets a source path, an image path and an
' output path from EmplacementDuFichier through its own three numeric codes, then scans the source
' for the first heading that matches a target built from mot. It gathers the non-empty lines up to
' the next stop line and turns parentheses, and in three methods braces and brackets, into font
' tags. It then prepends a header with a named anchor and a link to '#menu', or uses 'Aucune
' entrée.' when nothing matched. Finally it passes the page to Scripturize_Threading and saves it
' with EnregistreCeDocument. The three codes inside one method belong together, so changing one
' means checking the other two.
Imports VB = Microsoft.VisualBasic

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the CSN section for mot. It reads the file from code 398, collects the first entry
    ''' whose trimmed heading equals Cible exactly, renders it as HTML with the image from code 400,
    ''' and saves it to the path from code 399.
    ''' </summary>
    Private Sub Ajouter_CSN_Threading(ByVal mot As String)
        Dim NomDuFichier_CSN_Aut_Niv_1 As String
        NomDuFichier_CSN_Aut_Niv_1 = ""
        Call EmplacementDuFichier(CStr(398), NomDuFichier_CSN_Aut_Niv_1)

        Dim MonFichierLecture As IO.StreamReader
        ' The reader is opened outside every Try, so a failure to open the source file reaches the
        ' caller and is not logged through BP_Log.
        MonFichierLecture = New IO.StreamReader(NomDuFichier_CSN_Aut_Niv_1)

        Dim Ligne_De_Texte As String
        Ligne_De_Texte = ""
        Dim Ligne_De_Texte_Sans_Espace As String
        ' Ligne_De_Texte_Sans_Espace is only passed as the first argument of DecodeAbrev and
        ' LivresFRtoEN; nothing later in this method reads it.
        Ligne_De_Texte_Sans_Espace = ""

        Dim LivresFR As String
        ' Only the first three characters of mot are the book part; everything from the fourth
        ' character on is appended to Cible unchanged.
        LivresFR = VB.Mid(mot, 1, 3)
        Call DecodeAbrev(Ligne_De_Texte_Sans_Espace, LivresFR) 'Va chercher le nom du livre en français
        Call LivresFRtoEN(Ligne_De_Texte_Sans_Espace, LivresFR) 'Traduit en anglais

        Dim Cible As String
        ' Example: for mot "ABC 3:4", if LivresFR holds "Xyz" at this point, Cible is "@Xyz 3:4".
        ' The test below compares whole trimmed lines, so a heading with anything after the
        ' reference is not found.
        Cible = "@" & LivresFR & VB.Mid(mot, 4, mot.Length)

        Dim Entree_Trouvee_CSN As String
        Entree_Trouvee_CSN = ""

        Dim THE_BACK_BONE_CSN As String
        THE_BACK_BONE_CSN = ""

        Try
            ' Once a heading matches, the inner loop reads on until a stop line or the end of the
            ' file. At the end of the file Peek is -1 for this loop too, so only the first
            ' matching heading is ever collected.
            Do While MonFichierLecture.Peek <> -1
                Ligne_De_Texte = MonFichierLecture.ReadLine
                Ligne_De_Texte = VB.Trim(Ligne_De_Texte)

                If Ligne_De_Texte = Cible Then
                    Do While MonFichierLecture.Peek <> -1
                        Ligne_De_Texte = MonFichierLecture.ReadLine
                        Ligne_De_Texte = VB.Trim(Ligne_De_Texte)
                        ' Any line containing "@" counts as the next heading. The GoTo leaves both
                        ' loops and the Try and goes straight to closing the reader; that line is
                        ' not appended.
                        If InStr(Ligne_De_Texte, "@") Then GoTo Goto_Fin_In_BP
                        If Not (Ligne_De_Texte = "") Then
                            ' Blank lines are dropped, and each kept line is prefixed with vbCrLf,
                            ' so a non-empty result always starts with a line break. The
                            ' replacement below therefore also puts a <br> before the first line.
                            THE_BACK_BONE_CSN = THE_BACK_BONE_CSN & vbCrLf & Ligne_De_Texte
                        End If
                    Loop
                End If
            Loop
        Catch excpt As Exception
            ' After a read error is logged, control falls through to the label. The reader is
            ' still closed, and whatever was collected is still rendered and saved.
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

Goto_Fin_In_BP:
        ' Both the GoTo and the normal end of the loops arrive here, and this is the only place
        ' the reader is closed.
        MonFichierLecture.Close()

        If Not THE_BACK_BONE_CSN = "" Then
            ' The flag records whether an entry was found before THE_BACK_BONE_CSN is rewritten,
            ' and the placeholder test further down reads only this flag.
            Entree_Trouvee_CSN = "x"
            Try
                ' Each line break gains a <br> after it, so the break stays in the saved text and
                ' also shows in HTML.
                THE_BACK_BONE_CSN = VB.Replace(THE_BACK_BONE_CSN, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                ' Text after "(" turns blue and the closing parenthesis is drawn in black: "(v.
                ' 2)" becomes "(<font color = 'blue'>v. 2<font color = 'black'>)".
                THE_BACK_BONE_CSN = VB.Replace(THE_BACK_BONE_CSN, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_CSN = VB.Replace(THE_BACK_BONE_CSN, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)

                THE_BACK_BONE_CSN = Trim(THE_BACK_BONE_CSN)
                ' Here underscores are deleted, while the other four methods turn them into
                ' spaces. This runs after the tags are inserted, and none of those tags contain
                ' "_".
                THE_BACK_BONE_CSN = VB.Replace(THE_BACK_BONE_CSN, "_", "", 1, -1, CompareMethod.Binary)

            Catch excpt As Exception
            End Try

        Else
            Entree_Trouvee_CSN = ""
        End If

        Dim Lien_Image_Csn As String
        Lien_Image_Csn = ""
        ' Any failure in the path lookups or the save is logged, and this commentary's page
        ' may then not be updated.
        Try
            ' The path from code 400 is placed as it is into the src attribute of the header
            ' image.
            Call EmplacementDuFichier(CStr(400), Lien_Image_Csn)

            Dim Entete_CSN As String
            ' The named anchor 'CSN' is the jump target for this section, and the image links to
            ' the '#menu' anchor.
            Entete_CSN = "<a name = 'CSN'><a href = '#menu'><img alt = 'Dr Constable, The Expository Notes' src='" & Lien_Image_Csn & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Dr Constable, The Expository Notes</font><font face = 'Gentium' size = '3'></b> "
            If Entree_Trouvee_CSN = "" Then
                ' With no entry, the body becomes this placeholder, so a page is saved for every
                ' call that gets this far.
                THE_BACK_BONE_CSN = "<br>Aucune entrée."
            End If
            ' The final order is header, <br>, Gentium font tag, body, then a closing </b> and a
            ' reset to black.
            THE_BACK_BONE_CSN = Entete_CSN & "<br>" & "<font face= 'Gentium' size = '3'>" & THE_BACK_BONE_CSN & "</b><font color = 'black'>"

            Dim Emplacement_Csn_Entre_Libre As String
            Emplacement_Csn_Entre_Libre = ""
            Try
                ' Any exception from Scripturize_Threading is dropped without logging, and the
                ' page is still saved below.
                Call Scripturize_Threading(THE_BACK_BONE_CSN)
            Catch excpt As Exception
            End Try

            ' Code 399 gives the output path, and the page is written only after
            ' Scripturize_Threading has been called with it.
            Call EmplacementDuFichier(CStr(399), Emplacement_Csn_Entre_Libre)
            Call EnregistreCeDocument(THE_BACK_BONE_CSN, Emplacement_Csn_Entre_Libre)

        Catch excpt As Exception
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the steps of Ajouter_CSN_Threading with codes 395 (source), 397 (image) and 396
    ''' (output). The target heading is built directly from mot with no book lookup, and an entry
    ''' ends at a reference-like line instead of an "@" line.
    ''' </summary>
    Private Sub Ajouter_TPC_Threading(ByVal mot As String)
        Dim NomDuFichier_TPC_Aut_Niv_1 As String
        NomDuFichier_TPC_Aut_Niv_1 = ""
        Call EmplacementDuFichier(CStr(395), NomDuFichier_TPC_Aut_Niv_1)

        Dim MonFichierLecture As IO.StreamReader
        MonFichierLecture = New IO.StreamReader(NomDuFichier_TPC_Aut_Niv_1)

        Dim Ligne_De_Texte As String
        Ligne_De_Texte = ""

        Dim Cible As String
        ' The fourth character of mot is replaced by "_": "ABC 3:4" gives "ABC" & "_" & "3:4" =
        ' "ABC_3:4". As in the CSN method, the test below compares whole trimmed lines.
        Cible = VB.Mid(mot, 1, 3) & "_" & VB.Mid(mot, 5, mot.Length)

        Dim Entree_Trouvee_TPC As String
        Entree_Trouvee_TPC = ""

        Dim THE_BACK_BONE_TPC As String
        THE_BACK_BONE_TPC = ""

        Try
            Do While MonFichierLecture.Peek <> -1
                Ligne_De_Texte = MonFichierLecture.ReadLine
                Ligne_De_Texte = VB.Trim(Ligne_De_Texte)

                If Ligne_De_Texte = Cible Then
                    Do While MonFichierLecture.Peek <> -1
                        Ligne_De_Texte = MonFichierLecture.ReadLine
                        Ligne_De_Texte = VB.Trim(Ligne_De_Texte)
                        ' An entry ends at the first line that ends in a digit and also contains a
                        ' colon. "XYZ_2:5" stops the collection, and so does a body line such as
                        ' "see Rom 8:28". "see 2:5." (last character ".") and "chapter 12" (no
                        ' colon) are kept.
                        If (IsNumeric(VB.Right(Ligne_De_Texte, 1))) And (InStr(Ligne_De_Texte, ":") <> 0) Then GoTo Goto_Fin_In_BP
                        If Not (Ligne_De_Texte = "") Then
                            ' Blank lines are skipped, and each kept line starts with vbCrLf, as
                            ' in Ajouter_CSN_Threading.
                            THE_BACK_BONE_TPC = THE_BACK_BONE_TPC & vbCrLf & Ligne_De_Texte
                        End If
                    Loop
                End If
            Loop
        Catch excpt As Exception
            ' The error is logged, and the reader is still closed at the label below with the
            ' partial text kept.
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

Goto_Fin_In_BP:
        MonFichierLecture.Close()

        If Not THE_BACK_BONE_TPC = "" Then
            Entree_Trouvee_TPC = "x"
            Try
                ' Same line-break and parenthesis rendering as in the CSN method.
                THE_BACK_BONE_TPC = VB.Replace(THE_BACK_BONE_TPC, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_TPC = VB.Replace(THE_BACK_BONE_TPC, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_TPC = VB.Replace(THE_BACK_BONE_TPC, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)

                THE_BACK_BONE_TPC = Trim(THE_BACK_BONE_TPC)
                ' Underscores become spaces here, not empty strings.
                THE_BACK_BONE_TPC = VB.Replace(THE_BACK_BONE_TPC, "_", " ", 1, -1, CompareMethod.Binary)

            Catch excpt As Exception
            End Try

        Else
            Entree_Trouvee_TPC = ""
        End If

        Dim Lien_Image_TPC As String
        Lien_Image_TPC = ""
        Try
            Call EmplacementDuFichier(CStr(397), Lien_Image_TPC)

            Dim Entete_TPC As String
            ' The anchor is named 'TPC'; the layout matches the other headers apart from the name,
            ' alt text and title.
            Entete_TPC = "<a name = 'TPC'><a href = '#menu'><img alt = 'The Pulpit Commentary' src='" & Lien_Image_TPC & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  The Pulpit Commentary</font><font face = 'Gentium' size = '3'></b> "
            If Entree_Trouvee_TPC = "" Then
                THE_BACK_BONE_TPC = "<br>Aucune entrée."
            End If
            THE_BACK_BONE_TPC = Entete_TPC & "<br>" & "<font face= 'Gentium' size = '3'>" & THE_BACK_BONE_TPC & "</b><font color = 'black'>"

            Dim Emplacement_Tpc_Entre_Libre As String
            Emplacement_Tpc_Entre_Libre = ""
            Try
                ' Exceptions from Scripturize_Threading are dropped silently, and the save below
                ' still runs.
                Call Scripturize_Threading(THE_BACK_BONE_TPC)
            Catch excpt As Exception
            End Try

            Call EmplacementDuFichier(CStr(396), Emplacement_Tpc_Entre_Libre)
            ' The page is saved to the path from code 396.
            Call EnregistreCeDocument(THE_BACK_BONE_TPC, Emplacement_Tpc_Entre_Libre)

        Catch excpt As Exception
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the steps of Ajouter_CSN_Threading with codes 607 (source), 608 (image) and 609
    ''' (output). The heading is matched by prefix, and braces and brackets are styled before the
    ''' line-break and parenthesis passes.
    ''' </summary>
    Private Sub Ajouter_CALVIN_Threading(ByVal mot As String)
        Dim NomDuFichier_CALVIN_Aut_Niv_1 As String
        NomDuFichier_CALVIN_Aut_Niv_1 = ""
        Call EmplacementDuFichier(CStr(607), NomDuFichier_CALVIN_Aut_Niv_1)

        Dim MonFichierLecture As IO.StreamReader
        MonFichierLecture = New IO.StreamReader(NomDuFichier_CALVIN_Aut_Niv_1)

        Dim Ligne_De_Texte As String
        Ligne_De_Texte = ""
        Dim Ligne_De_Texte_Sans_Espace As String
        Ligne_De_Texte_Sans_Espace = ""

        Dim LivresFR As String
        LivresFR = VB.Mid(mot, 1, 3)
        Call DecodeAbrev(Ligne_De_Texte_Sans_Espace, LivresFR) 'Va chercher le nom du livre en français
        Call LivresFRtoEN(Ligne_De_Texte_Sans_Espace, LivresFR) 'Traduit en anglais

        Dim Cible As String
        ' Cible is built as in Ajouter_CSN_Threading, including the "@" prefix that the prefix
        ' test below compares against.
        Cible = "@" & LivresFR & VB.Mid(mot, 4, mot.Length)

        Dim Entree_Trouvee_CALVIN As String
        Entree_Trouvee_CALVIN = ""

        Dim THE_BACK_BONE_CALVIN As String
        THE_BACK_BONE_CALVIN = ""

        Try
            Do While MonFichierLecture.Peek <> -1
                Ligne_De_Texte = MonFichierLecture.ReadLine
                Ligne_De_Texte = VB.Trim(Ligne_De_Texte)

                ' This is a prefix match, so a heading line that carries text after the
                ' reference still counts, but not one where a digit follows Cible, such as a
                ' longer verse number. Only the first one in file order is collected, because
                ' the GoTo below leaves both loops.
                If VB.Left(Ligne_De_Texte, Cible.Length) = Cible AndAlso Not IsNumeric(VB.Mid(Ligne_De_Texte, Cible.Length + 1, 1)) Then
                    Do While MonFichierLecture.Peek <> -1
                        Ligne_De_Texte = MonFichierLecture.ReadLine
                        ' The "@" test runs before Trim here; the result is the same because
                        ' trimming never removes "@". The stop line is not appended.
                        If InStr(Ligne_De_Texte, "@") Then GoTo Goto_Fin_In_BP
                        Ligne_De_Texte = VB.Trim(Ligne_De_Texte)
                        If Not (Ligne_De_Texte = "") Then
                            THE_BACK_BONE_CALVIN = THE_BACK_BONE_CALVIN & vbCrLf & Ligne_De_Texte
                        End If
                    Loop
                End If
            Loop
        Catch excpt As Exception
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

Goto_Fin_In_BP:
        MonFichierLecture.Close()

        If Not THE_BACK_BONE_CALVIN = "" Then
            Entree_Trouvee_CALVIN = "x"
            Try
                ' Text between braces becomes green and bold: "{Note}" becomes "<font color =
                ' 'green'><b>Note<font color = 'black'></b>". These replacements run before the
                ' <br> pass, so a braced span may cover several lines.
                THE_BACK_BONE_CALVIN = VB.Replace(THE_BACK_BONE_CALVIN, "{", "<font color = 'green'><b>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_CALVIN = VB.Replace(THE_BACK_BONE_CALVIN, "}", "<font color = 'black'></b>", 1, -1, CompareMethod.Binary)
                ' Only "]" gets a reset to black after it; "[" is left unchanged.
                THE_BACK_BONE_CALVIN = VB.Replace(THE_BACK_BONE_CALVIN, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(THE_BACK_BONE_CALVIN, "@") Then
                    THE_BACK_BONE_CALVIN = Mid(THE_BACK_BONE_CALVIN, 1, InStr(THE_BACK_BONE_CALVIN, "@") - 3)
                End If
                ' From here on the steps match the CSN method, except that underscores become
                ' spaces.
                THE_BACK_BONE_CALVIN = VB.Replace(THE_BACK_BONE_CALVIN, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_CALVIN = VB.Replace(THE_BACK_BONE_CALVIN, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_CALVIN = VB.Replace(THE_BACK_BONE_CALVIN, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)

                THE_BACK_BONE_CALVIN = Trim(THE_BACK_BONE_CALVIN)
                THE_BACK_BONE_CALVIN = VB.Replace(THE_BACK_BONE_CALVIN, "_", " ", 1, -1, CompareMethod.Binary)

            Catch excpt As Exception
            End Try

        Else
            Entree_Trouvee_CALVIN = ""
        End If

        Dim Lien_Image_Calvin As String
        Lien_Image_Calvin = ""
        Try
            Call EmplacementDuFichier(CStr(608), Lien_Image_Calvin)

            Dim Entete_CALVIN As String
            ' The anchor is named 'CCO'.
            Entete_CALVIN = "<a name = 'CCO'><a href = '#menu'><img alt = 'Calvin, Commentaires bibliques' src='" & Lien_Image_Calvin & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Calvin, Commentaires bibliques</font><font face = 'Gentium' size = '3'></b> "
            If Entree_Trouvee_CALVIN = "" Then
                THE_BACK_BONE_CALVIN = "<br>Aucune entrée."
            End If
            THE_BACK_BONE_CALVIN = Entete_CALVIN & "<br>" & "<font face= 'Gentium' size = '3'>" & THE_BACK_BONE_CALVIN & "</b><font color = 'black'>"

            Dim Emplacement_Calvin_Entre_Libre As String
            Emplacement_Calvin_Entre_Libre = ""
            Try
                ' Exceptions here are dropped without logging, and the page is still saved.
                Call Scripturize_Threading(THE_BACK_BONE_CALVIN)
            Catch excpt As Exception
            End Try

            Call EmplacementDuFichier(CStr(609), Emplacement_Calvin_Entre_Libre)
            ' The page is saved to the path from code 609.
            Call EnregistreCeDocument(THE_BACK_BONE_CALVIN, Emplacement_Calvin_Entre_Libre)

        Catch excpt As Exception
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same as Ajouter_CALVIN_Threading except for codes 392 (source), 394 (image) and 393
    ''' (output), the anchor 'ADC', and that a failure in Scripturize_Threading is logged.
    ''' </summary>
    Private Sub Ajouter_CLARKE_Threading(ByVal mot As String)
        Dim NomDuFichier_CLARKE_Aut_Niv_1 As String
        NomDuFichier_CLARKE_Aut_Niv_1 = ""
        Call EmplacementDuFichier(CStr(392), NomDuFichier_CLARKE_Aut_Niv_1)

        Dim MonFichierLecture As IO.StreamReader
        MonFichierLecture = New IO.StreamReader(NomDuFichier_CLARKE_Aut_Niv_1)

        Dim Ligne_De_Texte As String
        Ligne_De_Texte = ""
        Dim Ligne_De_Texte_Sans_Espace As String
        Ligne_De_Texte_Sans_Espace = ""

        Dim LivresFR As String
        LivresFR = VB.Mid(mot, 1, 3)
        Call DecodeAbrev(Ligne_De_Texte_Sans_Espace, LivresFR) 'Va chercher le nom du livre en français
        Call LivresFRtoEN(Ligne_De_Texte_Sans_Espace, LivresFR) 'Traduit en anglais

        Dim Cible As String
        Cible = "@" & LivresFR & VB.Mid(mot, 4, mot.Length)

        Dim Entree_Trouvee_CLARKE As String
        Entree_Trouvee_CLARKE = ""


        Dim THE_BACK_BONE_CLARKE As String
        THE_BACK_BONE_CLARKE = ""

        Try
            Do While MonFichierLecture.Peek <> -1
                Ligne_De_Texte = MonFichierLecture.ReadLine
                Ligne_De_Texte = VB.Trim(Ligne_De_Texte)

                ' This is the prefix test of the CALVIN method. A line exactly equal to Cible also
                ' matches, because Mid past the end returns "" and IsNumeric("") is False.
                If VB.Left(Ligne_De_Texte, Cible.Length) = Cible AndAlso Not IsNumeric(VB.Mid(Ligne_De_Texte, Cible.Length + 1, 1)) Then
                    Do While MonFichierLecture.Peek <> -1
                        Ligne_De_Texte = MonFichierLecture.ReadLine
                        ' Collection stops at the next line that contains "@", and the GoTo leaves
                        ' both loops.
                        If InStr(Ligne_De_Texte, "@") Then GoTo Goto_Fin_In_BP
                        Ligne_De_Texte = VB.Trim(Ligne_De_Texte)
                        If Not (Ligne_De_Texte = "") Then
                            THE_BACK_BONE_CLARKE = THE_BACK_BONE_CLARKE & vbCrLf & Ligne_De_Texte
                        End If
                    Loop
                End If
            Loop
        Catch excpt As Exception
            ' The error is logged, and the partial text is still closed off, rendered and saved.
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

Goto_Fin_In_BP:
        MonFichierLecture.Close()

        If Not THE_BACK_BONE_CLARKE = "" Then
            Entree_Trouvee_CLARKE = "x"
            Try
                ' The brace and bracket passes run in the same order as in the CALVIN method,
                ' before the <br> and parenthesis passes.
                THE_BACK_BONE_CLARKE = VB.Replace(THE_BACK_BONE_CLARKE, "{", "<font color = 'green'><b>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_CLARKE = VB.Replace(THE_BACK_BONE_CLARKE, "}", "<font color = 'black'></b>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_CLARKE = VB.Replace(THE_BACK_BONE_CLARKE, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(THE_BACK_BONE_CLARKE, "@") Then
                    THE_BACK_BONE_CLARKE = Mid(THE_BACK_BONE_CLARKE, 1, InStr(THE_BACK_BONE_CLARKE, "@") - 3)
                End If
                THE_BACK_BONE_CLARKE = VB.Replace(THE_BACK_BONE_CLARKE, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_CLARKE = VB.Replace(THE_BACK_BONE_CLARKE, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_CLARKE = VB.Replace(THE_BACK_BONE_CLARKE, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)

                THE_BACK_BONE_CLARKE = Trim(THE_BACK_BONE_CLARKE)
                ' Underscores become spaces.
                THE_BACK_BONE_CLARKE = VB.Replace(THE_BACK_BONE_CLARKE, "_", " ", 1, -1, CompareMethod.Binary)

            Catch excpt As Exception
            End Try

        Else
            Entree_Trouvee_CLARKE = ""
        End If

        Dim Lien_Image_Clark As String
        Lien_Image_Clark = ""
        Try
            Call EmplacementDuFichier(CStr(394), Lien_Image_Clark)

            Dim Entete_CLARKE As String
            ' The anchor is named 'ADC'.
            Entete_CLARKE = "<a name = 'ADC'><a href = '#menu'><img alt = 'Adam Clarke, Commentary on the Bible' src='" & Lien_Image_Clark & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Adam Clarke, Commentary on the Bible</font><font face = 'Gentium' size = '3'></b> "
            If Entree_Trouvee_CLARKE = "" Then
                THE_BACK_BONE_CLARKE = "<br>Aucune entrée."
            End If
            THE_BACK_BONE_CLARKE = Entete_CLARKE & "<br>" & "<font face= 'Gentium' size = '3'>" & THE_BACK_BONE_CLARKE & "</b><font color = 'black'>"

            Dim Emplacement_Clarke_Entre_Libre As String
            Emplacement_Clarke_Entre_Libre = ""
            Try
                Call Scripturize_Threading(THE_BACK_BONE_CLARKE)
            Catch excpt As Exception
                ' Here a Scripturize_Threading failure is logged; the CSN, TPC and CALVIN methods
                ' drop it silently. The save still runs either way.
                BP_Log(excpt.Message & excpt.StackTrace)
            End Try

            Call EmplacementDuFichier(CStr(393), Emplacement_Clarke_Entre_Libre)
            ' The page is saved to the path from code 393.
            Call EnregistreCeDocument(THE_BACK_BONE_CLARKE, Emplacement_Clarke_Entre_Libre)

        Catch excpt As Exception
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same as Ajouter_CLARKE_Threading, with codes 384 (source), 386 (image) and 385 (output) and
    ''' the anchor 'COKE'.
    ''' </summary>
    Private Sub Ajouter_COKE_Threading(ByVal mot As String)
        Dim NomDuFichier_COKE_Aut_Niv_1 As String
        NomDuFichier_COKE_Aut_Niv_1 = ""
        Call EmplacementDuFichier(CStr(384), NomDuFichier_COKE_Aut_Niv_1)

        Dim MonFichierLecture As IO.StreamReader
        MonFichierLecture = New IO.StreamReader(NomDuFichier_COKE_Aut_Niv_1)

        Dim Ligne_De_Texte As String
        Ligne_De_Texte = ""
        Dim Ligne_De_Texte_Sans_Espace As String
        Ligne_De_Texte_Sans_Espace = ""

        Dim LivresFR As String
        LivresFR = VB.Mid(mot, 1, 3)
        Call DecodeAbrev(Ligne_De_Texte_Sans_Espace, LivresFR) 'Va chercher le nom du livre en français
        Call LivresFRtoEN(Ligne_De_Texte_Sans_Espace, LivresFR) 'Traduit en anglais

        Dim Cible As String
        Cible = "@" & LivresFR & VB.Mid(mot, 4, mot.Length)

        Dim Entree_Trouvee_COKE As String
        Entree_Trouvee_COKE = ""


        Dim THE_BACK_BONE_COKE As String
        THE_BACK_BONE_COKE = ""

        Try
            Do While MonFichierLecture.Peek <> -1
                Ligne_De_Texte = MonFichierLecture.ReadLine
                Ligne_De_Texte = VB.Trim(Ligne_De_Texte)

                ' Prefix test with a digit guard: for Cible "@X 1:2", the lines "@X 1:2 intro" and
                ' "@X 1:2" match, but "@X 1:20" does not because the next character, "0", is
                ' numeric.
                If VB.Left(Ligne_De_Texte, Cible.Length) = Cible AndAlso Not IsNumeric(VB.Mid(Ligne_De_Texte, Cible.Length + 1, 1)) Then
                    Do While MonFichierLecture.Peek <> -1
                        Ligne_De_Texte = MonFichierLecture.ReadLine
                        ' The next line containing "@" ends the entry and leaves both loops; that
                        ' line is not kept.
                        If InStr(Ligne_De_Texte, "@") Then GoTo Goto_Fin_In_BP
                        Ligne_De_Texte = VB.Trim(Ligne_De_Texte)
                        If Not (Ligne_De_Texte = "") Then
                            ' Each kept line is prefixed with vbCrLf so that the <br> pass below
                            ' puts a break before every line.
                            THE_BACK_BONE_COKE = THE_BACK_BONE_COKE & vbCrLf & Ligne_De_Texte
                        End If
                    Loop
                End If
            Loop
        Catch excpt As Exception
            ' The error is logged, and the partial text is still rendered and saved.
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

Goto_Fin_In_BP:
        ' This is the only place the reader is closed, whether the loops stopped at a stop line,
        ' at the end of the file or after an error.
        MonFichierLecture.Close()

        If Not THE_BACK_BONE_COKE = "" Then
            Entree_Trouvee_COKE = "x"
            Try
                ' Green bold for braced text and a reset to black after "]", the same as in the
                ' CALVIN and CLARKE methods.
                THE_BACK_BONE_COKE = VB.Replace(THE_BACK_BONE_COKE, "{", "<font color = 'green'><b>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_COKE = VB.Replace(THE_BACK_BONE_COKE, "}", "<font color = 'black'></b>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_COKE = VB.Replace(THE_BACK_BONE_COKE, "]", "]<font color = 'black'>", 1, -1, CompareMethod.Binary)
                If InStr(THE_BACK_BONE_COKE, "@") Then
                    THE_BACK_BONE_COKE = Mid(THE_BACK_BONE_COKE, 1, InStr(THE_BACK_BONE_COKE, "@") - 3)
                End If
                THE_BACK_BONE_COKE = VB.Replace(THE_BACK_BONE_COKE, vbCrLf, vbCrLf & "<br>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_COKE = VB.Replace(THE_BACK_BONE_COKE, "(", "(<font color = 'blue'>", 1, -1, CompareMethod.Binary)
                THE_BACK_BONE_COKE = VB.Replace(THE_BACK_BONE_COKE, ")", "<font color = 'black'>)", 1, -1, CompareMethod.Binary)

                THE_BACK_BONE_COKE = Trim(THE_BACK_BONE_COKE)
                ' Underscores become spaces.
                THE_BACK_BONE_COKE = VB.Replace(THE_BACK_BONE_COKE, "_", " ", 1, -1, CompareMethod.Binary)

            Catch excpt As Exception
            End Try

        Else
            Entree_Trouvee_COKE = ""
        End If

        Dim Lien_Image_Coke As String
        Lien_Image_Coke = ""
        Try
            Call EmplacementDuFichier(CStr(386), Lien_Image_Coke)

            Dim Entete_COKE As String
            ' The anchor is named 'COKE'.
            Entete_COKE = "<a name = 'COKE'><a href = '#menu'><img alt = 'Coke, Commentary on the Holy Bible' src='" & Lien_Image_Coke & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Coke, Commentary on the Holy Bible</font><font face = 'Gentium' size = '3'></b> "
            If Entree_Trouvee_COKE = "" Then
                ' This placeholder replaces the body when no heading matched.
                THE_BACK_BONE_COKE = "<br>Aucune entrée."
            End If
            THE_BACK_BONE_COKE = Entete_COKE & "<br>" & "<font face= 'Gentium' size = '3'>" & THE_BACK_BONE_COKE & "</b><font color = 'black'>"

            Dim Emplacement_Coke_Entre_Libre As String
            Emplacement_Coke_Entre_Libre = ""
            Try
                Call Scripturize_Threading(THE_BACK_BONE_COKE)
            Catch excpt As Exception
                ' The failure is logged, and the save below still runs.
                BP_Log(excpt.Message & excpt.StackTrace)
            End Try

            Call EmplacementDuFichier(CStr(385), Emplacement_Coke_Entre_Libre)
            ' The page is saved to the path from code 385.
            Call EnregistreCeDocument(THE_BACK_BONE_COKE, Emplacement_Coke_Entre_Libre)

        Catch excpt As Exception
            BP_Log(excpt.Message & excpt.StackTrace)
        End Try

    End Sub

End Class
