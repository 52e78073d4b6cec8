Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Fonctions supplémentaires "

    ''' <summary>
    ''' Builds and saves the Keil &amp; Delitzsh page for the reference in mot, which starts with a
    ''' three-letter book abbreviation.
    ''' </summary>
    Private Sub Ajouter_KAD_Threading(ByVal mot As String)
        '------------------------------------------------------------------------------
        ' il faut trouver le début de l'article et le copier
        ' puis le scripturiser
        ' enfin le copier dans le bon fichier
        ' possibilité qu'on trouve plusieurs articles ... gros problèmes en perspective
        ' on va copier les deux tout de même
        ' mais plus rien pourra se mettre par la suite, tout sera dans un article à part
        '------------------------------------------------------------------------------
        Dim mreader As System.IO.StreamReader
        Dim a As String
        Dim Abr As String
        Dim mEntree As String

        ' où se trouve le fichier ?
        Dim sLectureFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(493, sLectureFichier)

        '---------------------------------------------------------------------------------
        ' on réanalyse le fichier de Latin pour trouver l'entrée correspondante
        mreader = New System.IO.StreamReader(sLectureFichier)
        a = ""
        mEntree = ""

        ' on va lire en entier, et chercher une ligne particulière
        'le problème ici c'est que c'est difficile de reconstituer la numérotation hébraïque
        'Abr=chapitre_mètre_verset

        Abr = Mid(mot, 1, 3)

        fctNavigationGenerale.DecodeAbrev("", Abr)
        Abr = Abr.ToLower() 'ce sont les abr en version micro

        ' These run after ToLower because Replace compares case-sensitively by default. Numbered
        ' books get the digit moved to the end, as "1sa" becomes "sa1", and some take another
        ' stem, as "1ki" becomes "kg1".
        Abr = Replace(Abr, "1sa", "sa1")
        Abr = Replace(Abr, "2sa", "sa2")
        Abr = Replace(Abr, "1ki", "kg1")
        Abr = Replace(Abr, "2ki", "kg2")
        Abr = Replace(Abr, "1ch", "ch1")
        Abr = Replace(Abr, "2ch", "ch2")
        Abr = Replace(Abr, "zec", "zac")

        Dim LigneCompte As String = ""
        Try
            ' This is the marker of the following verse, which ends the article. For "Gen 1:5" Val
            ' reads 5 and the marker is "#006", and verse 12 gives "#013". Without a ":" the whole
            ' reference is read, Val gives 0 and the marker is "#001".
            LigneCompte = "#" & CType(Val(Mid(mot, InStr(mot, ":") + 1, mot.Length)) + 1, Integer).ToString("000")
        Catch ex1 As Exception
        End Try

        ' Characters from position 5 on are the reference after the three-letter book and one
        ' separator. The closing "</A>" lets the reference match only at the end of a link text,
        ' so "1:1" cannot hit "1:10".
        mEntree = Trim(Abr).ToLower & " " & Mid(mot, 5, mot.Length) & "</A>"

        Dim mTrouve As String = ""
        Dim mParagraphe As String = ""

        ' Set once the heading is found. A heading needs both the reference and "@@". The second
        ' test lower-cases both sides, so the match ignores case.
        Dim vPremiereLigneArticle As Boolean = False
        Dim aPremiereLigne As String = ""
        Try
            While mreader.Peek <> -1
                a = mreader.ReadLine()

                ' on trouve les deux entrées ... on ne va lire que la seconde
                ' la seule solution est de copier au moins la totalité de la ligne d'avant
                ' 1ki 1.1 484.  AMEM [adv.] @@  GVN 004 b 51.
                If ((InStr(a, mEntree, vbBinaryCompare) <> 0) And (InStr(a, "@@", vbBinaryCompare) <> 0)) _
                    Or ((InStr(a.ToLower(), mEntree.ToLower(), vbBinaryCompare) <> 0) And (InStr(a, "@@", vbBinaryCompare) <> 0)) Then
                    'on a trouve la première ligne de l'article
                    vPremiereLigneArticle = True
                    aPremiereLigne = a
                    ' Reads the body until the next "@@" heading, the next-verse marker or end of
                    ' file. The GoTo leaves both loops, so only the first matching article is
                    ' kept.
                    While True
                        a = mreader.ReadLine
                        If a Is Nothing Then GoTo label
                        If InStr(a, "@@") <> 0 Or InStr(a, LigneCompte) <> 0 Then
                            GoTo label
                        End If
                        ' si on est arrivé là, c'est qu'on est dans un article
                        mParagraphe = mParagraphe & vbNewLine & a
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
label:

        mreader.Close()

        ' An empty body falls back to the heading line itself, so the found entry is still shown.
        If vPremiereLigneArticle And mParagraphe = "" Then
            mParagraphe = aPremiereLigne
        End If

        If mParagraphe <> "" Then
            mTrouve = "x"

            'debut de ce mini filtre.....

            Try
                ' Reversing, cutting after the first " p<" and reversing back keeps only the text
                ' before the last "<p " of the article, and drops that tag and everything after
                ' it. With no "<p " at all, the article is kept whole.
                mParagraphe = StrReverse(mParagraphe)
                If InStr(mParagraphe, " p<") <> 0 Then mParagraphe = Mid(mParagraphe, InStr(mParagraphe, " p<") + 3, mParagraphe.Length)
                mParagraphe = StrReverse(mParagraphe)

                mParagraphe = Replace(mParagraphe, "{", "<font color = 'green'><b>")
                mParagraphe = Replace(mParagraphe, "}", "<font color = 'black'></b>")
                mParagraphe = Replace(mParagraphe, "]", "]<font color = 'black'>")
                ' Turning "<A " into "<X " leaves the file's own anchors as unknown tags, so they
                ' no longer render as links.
                mParagraphe = Replace(mParagraphe, "<A ", "<X ")

                ' on va essayer de découper ligne par ligne pour ne pas dépasser la taille permise
                mParagraphe = Replace(mParagraphe, vbNewLine, vbNewLine & "<br>")
                ' Opening brackets go first. The markup inserted here holds no ")", so the next
                ' line does not touch it.
                mParagraphe = Replace(mParagraphe, "(", "(<font color = 'blue'>")
                mParagraphe = Replace(mParagraphe, ")", "<font color = 'black'>)")
                mParagraphe = Trim(mParagraphe)
                mParagraphe = Replace(mParagraphe, "_", " ")

            Catch ex As Exception

            End Try
        Else
            mTrouve = ""
        End If

        Dim LectureFichier As String = ""

        Try

            fctNavigationGenerale.EmplacementDuFichier(492, LectureFichier)

            ' On développe maintenant le résultat
            Dim Entete As String = "<a name = 'KAD'><a href = '#menu'><img alt = 'Keil & Delitzsh, Commentary on the Old Testament' src='" & LectureFichier & _
            "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Keil & Delitzsh, Commentary on the Old Testament</font><font face = 'Gentium' size = '3'></b> "

            ' When nothing is found the page is still written, with a placeholder under the
            ' heading.
            If mTrouve = "" Then
                mParagraphe = "<br>Aucune entrée."
            End If

            mParagraphe = Entete & "<br><font face= 'Gentium' size = '3'>" & mParagraphe & "</b><font color = 'black'>"

            Dim TitreFichierHTML As String = ""

            Try
                ' A failure here is swallowed, so the page is still saved, only without verse
                ' links.
                Scripturize_Threading(mParagraphe)
            Catch ex As Exception
            End Try

            ' X:\Parser\7.X\Exportation\Tables de Mâat\KAD.htm
            fctNavigationGenerale.EmplacementDuFichier(494, TitreFichierHTML)

            '-------------------------------------------------------------------------------------------
            ' enregistrer le fichier
            fctNavigationGenerale.EnregistreCeDocument(mParagraphe, TitreFichierHTML)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds and saves the eCATENA page, a list of citations each followed by its text.
    ''' </summary>
    Private Sub Ajouter_eCAT_Threading(ByVal mot As String)
        '------------------------------------------------------------------------------
        ' il faut trouver le début de l'article et le copier
        ' puis le scripturiser
        ' enfin le copier dans le bon fichier
        ' possibilité qu'on trouve plusieurs articles ... gros problèmes en perspective
        '------------------------------------------------------------------------------

        Dim mreader As System.IO.StreamReader
        Dim a As String
        Dim Abr As String
        Dim mEntree As String

        ' où se trouve le fichier ?
        Dim sLectureFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(380, sLectureFichier)

        '---------------------------------------------------------------------------------
        ' on réanalyse le fichier de Latin pour trouver l'entrée correspondante
        Dim sLivre As String = ""
        Abr = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(sLivre, Abr)
        fctNavigationGenerale.LivresFRtoEN(sLivre, Abr)

        ' The reader is opened outside the Try, so a missing or locked file throws out of this Sub
        ' and no page is written.
        mreader = New System.IO.StreamReader(sLectureFichier)
        a = ""
        ' The heading is "@", the English book abbreviation and the reference from position 4 on.
        ' It must begin the trimmed line.
        mEntree = "@" & Abr & Mid(mot, 4, mot.Length)


        ' on va lire en entier, et chercher une ligne particulière
        Dim mParagraphe As String = ""
        Dim mTrouve As String = ""

        Dim LectureFichier As String = ""
        ' Icon for each citation line. It must be read here, because LectureFichier is reused for
        ' the heading icon further down.
        fctNavigationGenerale.EmplacementDuFichier(383, LectureFichier)
        Dim LigneImpaire As Boolean = False
        Try

            While mreader.Peek <> -1
                a = mreader.ReadLine()
                a = Trim(a)

                ' on trouve les deux entrées ... on ne va lire que la seconde
                If Strings.Left(a, mEntree.Length) = mEntree AndAlso _
                    (a.Length = mEntree.Length OrElse Not Char.IsDigit(a(mEntree.Length))) Then
                    'on a trouve la première ligne de l'article
                    LigneImpaire = True
                    ' The body ends at the next line holding "@" anywhere, or at end of file. Only
                    ' the first matching entry is read.
                    While True
                        a = mreader.ReadLine
                        If a Is Nothing Then GoTo label
                        If InStr(a, "@") <> 0 Then
                            GoTo label
                        Else
                            ' si on est arrivé là, c'est qu'on est dans un article
                            a = Trim(a)
                            If a <> "" Then
                                ' il y a des liens insérés qui compliquent la lecture...
                                If InStr(a, "http") <> 0 Then
                                Else
                                    ' Non-blank lines alternate: odd ones become a bold citation
                                    ' with the icon, even ones its grey italic text. Lines holding
                                    ' "http" are dropped without flipping the parity.
                                    If LigneImpaire Then
                                        ' c'est une ligne de citation ... mais il faut la modifier...
                                        ' <br><b><img src='' border='0' /><font color = 'white'>...
                                        mParagraphe = mParagraphe & "<br><b><img src='" & LectureFichier & "' border='0' /> " & a & "</b>"
                                        LigneImpaire = False

                                    Else
                                        ' c'est le texte de la ligne de citation ici tout ce qui concerne l'article en question...
                                        mParagraphe = mParagraphe & "<i>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<font color = 'grey'>" & a & "<font color = 'black'></i>"
                                        LigneImpaire = True

                                    End If
                                End If
                            End If
                        End If

                    End While

                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
label:
        mreader.Close()

        ' traitement du résultat à afficher -------------------------------------------
        If mParagraphe <> "" Then
            mTrouve = "x"

            Try
                mParagraphe = Replace(mParagraphe, vbCrLf, vbCrLf & "<br>")
                mParagraphe = Replace(mParagraphe, "_", " ")
            Catch ex As Exception

            End Try

        Else
            mTrouve = ""
        End If

        Try


            ' On recherche l'icone à afficher devant
            fctNavigationGenerale.EmplacementDuFichier(382, LectureFichier)

            ' On développe maintenant le résultat
            Dim Entete As String = "<a name = 'eCAT'><a href = '#menu'><img alt = 'eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers' src='" & LectureFichier & _
            "' width='38' height='57' border = '0' /></a><b><font size = '4'>  eCATENA, Compiled Allusions to the NT in the Ante-Nicene Fathers</font><font face = 'Gentium' size = '3'></b> "
            If mTrouve = "" Then
                mParagraphe = "<br>Aucune entrée."
            End If
            mParagraphe = Entete & "<br><font face= 'Gentium' size = '3'>" & mParagraphe & "</b><font color = 'black'>"

            Dim TitreFichierHTML As String = ""

            Try
                Scripturize_Threading(mParagraphe)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(381, TitreFichierHTML)

            '-------------------------------------------------------------------------------------------
            ' enregistrer le fichier
            fctNavigationGenerale.EnregistreCeDocument(mParagraphe, TitreFichierHTML)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds and saves the Lange page, choosing one of two source files by testament.
    ''' </summary>
    Private Sub Ajouter_LANGE_Threading(ByVal mot As String)
        '------------------------------------------------------------------------------
        ' il faut trouver le début de l'article et le copier
        ' puis le scripturiser
        ' enfin le copier dans le bon fichier
        ' possibilité qu'on trouve plusieurs articles ... gros problèmes en perspective
        '-----------------------------------------------------------------------------

        Dim mreader As System.IO.StreamReader
        Dim a As String
        Dim Abr As String
        Dim mEntree As String

        ' où se trouve le fichier ?
        Dim sLectureFichier As String = ""

        Dim sLivre As String = ""
        Abr = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(sLivre, Abr)
        ' on détermine s'il s'agit d'un terme de l'octateuque ou du nt
        fctAnalyseMorphologique.ATouNT(sLivre, Abr)

        ' ATouNT overwrites Abr. "NT" picks one file and any other value picks the other.
        If Abr = "NT" Then
            fctNavigationGenerale.EmplacementDuFichier(377, sLectureFichier)
        Else
            fctNavigationGenerale.EmplacementDuFichier(376, sLectureFichier)
        End If

        '---------------------------------------------------------------------------------
        ' on réanalyse le fichier de Latin pour trouver l'entrée correspondante
        mot = Replace(mot, "Phi", "Php")
        mreader = New System.IO.StreamReader(sLectureFichier)
        a = ""
        ' Spaces become underscores and a "." and a space close the reference, so "Gal 2.1" gives
        ' "Gal_2.1. " and cannot hit "Gal_2.11. ".
        mEntree = mot & "."
        mEntree = Replace(mEntree, " ", "_")
        mEntree = mEntree & " "

        ' This is the book prefix up to and including the first underscore, as "Gal_". The next
        ' line starting with it opens another entry and ends this one, and it is compared before
        ' trimming. With no underscore the prefix is empty, every line matches, and the article
        ' stops after its heading.
        Dim LigneCompte As String = Mid(mEntree, 1, InStr(mEntree, "_"))

        ' on va lire en entier, et chercher une ligne particulière
        Dim mParagraphe As String = ""
        Dim mTrouve As String = ""

        Try
            While mreader.Peek <> -1
                a = mreader.ReadLine()
                a = Trim(a)

                If Strings.Left(a, mEntree.Length) = mEntree Then
                    ' on l'a trouvé
                    ' Gal      2.11.   4311.        Phi.  @6.26.p 1602. a
                    mParagraphe = a
                    While True
                        a = mreader.ReadLine
                        If a Is Nothing Then GoTo label
                        If Strings.Left(a, LigneCompte.Length) = LigneCompte Then
                            ' on a trouvé une seconde occurrence du même Strong
                            GoTo label
                        Else
                            ' si on est arrivé là, c'est qu'on est dans un article

                            a = Trim(a)
                            If a <> "" Then
                                mParagraphe = mParagraphe & vbNewLine & a
                            End If
                        End If
                    End While

                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
label:
        mreader.Close()

        ' traitement du résultat à afficher -------------------------------------------
        If mParagraphe <> "" Then
            mTrouve = "x"

            Try
                ' The heading stays blue up to its first "]".
                mParagraphe = "<font color = 'blue'>" & mParagraphe
                mParagraphe = Replace(mParagraphe, "]", "]<font color = 'black'>")
                ' on va retirer la partie que l'on ne veut pas montrer
                If InStr(mParagraphe, "@") <> 0 Then
                    ' Cuts at the first "@" and also drops the two characters before it. In "Phi.
                    ' @6.26.p" the tail and its two leading spaces go. The blue prefix keeps "@"
                    ' past position 3.
                    mParagraphe = Mid(mParagraphe, 1, InStr(mParagraphe, "@") - 3)
                End If
                ' on va essayer de découper ligne par ligne pour ne pas dépasser la taille permise
                mParagraphe = Replace(mParagraphe, vbNewLine, vbNewLine & "<br>")
                mParagraphe = Replace(mParagraphe, "(", "(<font color = 'blue'>")
                mParagraphe = Replace(mParagraphe, ")", "<font color = 'black'>)")
                mParagraphe = Trim(mParagraphe)
                mParagraphe = Replace(mParagraphe, "_", " ")

            Catch ex As Exception

            End Try

        Else
            mTrouve = ""
        End If

        Dim LectureFichier As String = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(379, LectureFichier)

            ' On développe maintenant le résultat
            Dim Entete As String = "<a name = 'LANGE'><a href = '#menu'><img alt = 'Lange, A Commentary on the Holy Scriptures' src='" & LectureFichier & _
            "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Lange, A Commentary on the Holy Scriptures</font><font face = 'Gentium' size = '3'></b> "
            If mTrouve = "" Then
                mParagraphe = "<br>Aucune entrée."
            End If
            mParagraphe = Entete & "<br><font face= 'Gentium' size = '3'>" & mParagraphe & "<font color = 'black'>"

            Dim TitreFichierHTML As String = ""

            Try
                Scripturize_Threading(mParagraphe)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(378, TitreFichierHTML)

            '-------------------------------------------------------------------------------------------
            ' enregistrer le fichier
            fctNavigationGenerale.EnregistreCeDocument(mParagraphe, TitreFichierHTML)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds and saves the Glaire-Vigouroux page from a single line found within the book's
    ''' section.
    ''' </summary>
    Private Sub Ajouter_GVN_Threading(ByVal mot As String)
        '------------------------------------------------------------------------------------------------
        ' il faut trouver le début de l'article et le copier
        ' puis le scripturiser
        ' enfin le copier dans le bon fichier
        ' possibilité qu'on trouve plusieurs articles ... gros problèmes en perspective
        '------------------------------------------------------------------------------------------------
        ' source GV Notes 2011
        'ça se complique, pour cette source, il faut forcer le lecteur à changer de colonne

        Dim mreader As System.IO.StreamReader
        Dim a As String
        Dim Abr As String
        Dim mEntree As String

        ' où se trouve le fichier ?
        Dim sLectureFichier As String = ""
        fctNavigationGenerale.EmplacementDuFichier(370, sLectureFichier)

        '---------------------------------------------------------------------------------
        ' on réanalyse le fichier de Latin pour trouver l'entrée correspondante
        mreader = New System.IO.StreamReader(sLectureFichier)
        a = ""
        Dim sLivre As String = ""
        Abr = Mid(mot, 1, 3)
        fctNavigationGenerale.DecodeAbrev(sLivre, Abr)
        ' Book marker line, which may occur anywhere in the line. Only the section after the first
        ' marker is searched, because the next "#" line ends the scan.
        mEntree = "#" & sLivre

        ' For "Jhn 3:16" this gives "3.16 ". The trailing space stops "3.1" from hitting "3.16".
        Dim mRef As String = Trim(Mid(mot, 4, mot.Length)) & " "

        mRef = Replace(mRef, ":", ".")
        ' on va lire en entier, et chercher une ligne particulière
        Dim mParagraphe As String = ""
        Dim mTrouve As String = ""

        Try
            While mreader.Peek <> -1
                a = mreader.ReadLine()
                a = Trim(a)

                If InStr(a, mEntree) <> 0 Then
                    ' on l'a trouvé donc on peut chercher un verset
                    ' dès qu'il y a une nouvelle ligne avec un mot-clef... c'est la bonne ou pas...
                    While True
                        a = mreader.ReadLine
                        If a Is Nothing Then GoTo label
                        If InStr(a, "#") <> 0 Then
                            GoTo label
                        ElseIf Strings.Left(a, mRef.Length) = mRef Then
                            mParagraphe = a
                            GoTo label
                        End If                        ' si on est arrivé là, c'est qu'on est dans un article
                    End While
                End If
            End While
        Catch ex As Exception
            fctGestionDesErreurs.BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
label:
        mreader.Close()

        ' traitement du résultat à afficher -------------------------------------------
        If mParagraphe <> "" Then
            mTrouve = "x"

            Try

                mParagraphe = Replace(mParagraphe, "{", "<font color = 'green'><b>")
                mParagraphe = Replace(mParagraphe, "}", "<font color = 'black'></b>")
                mParagraphe = Replace(mParagraphe, "]", "]<font color = 'black'>")
                ' on va retirer la partie que l'on ne veut pas montrer
                If InStr(mParagraphe, "@") <> 0 Then
                    ' Same cut, but with no prefix. An "@" at position 1 or 2 gives Mid a negative
                    ' length, so it throws and the catch leaves the later colouring undone.
                    mParagraphe = Mid(mParagraphe, 1, InStr(mParagraphe, "@") - 3)
                End If
                ' on va essayer de découper ligne par ligne pour ne pas dépasser la taille permise
                mParagraphe = Replace(mParagraphe, vbNewLine, vbNewLine & "<br>")
                mParagraphe = Replace(mParagraphe, "(", "(<font color = 'blue'>")
                mParagraphe = Replace(mParagraphe, ")", "<font color = 'black'>)")
                mParagraphe = Trim(mParagraphe)
                mParagraphe = Replace(mParagraphe, "_", " ")

            Catch ex As Exception

            End Try

        Else
            mTrouve = ""
        End If

        ' On recherche l'icone à afficher devant
        Dim LectureFichier As String = ""
        Try

            fctNavigationGenerale.EmplacementDuFichier(372, LectureFichier)

            ' On développe maintenant le résultat
            Dim Entete As String = "<a name = 'GVN'><a href = '#menu'><img alt = 'Glaire-Vigouroux, Notes' src='" & LectureFichier & _
            "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Glaire-Vigouroux, Notes</font><font face = 'Gentium' size = '3'></b> "
            If mTrouve = "" Then
                mParagraphe = "<br>Aucune entrée."
            End If
            mParagraphe = Entete & "<br><font face= 'Gentium' size = '3'>" & mParagraphe & "</b><font color = 'black'>"

            Dim TitreFichierHTML As String = ""

            Try
                Scripturize_Threading(mParagraphe)
            Catch ex As Exception
            End Try

            fctNavigationGenerale.EmplacementDuFichier(371, TitreFichierHTML)

            '-------------------------------------------------------------------------------------------
            ' enregistrer le fichier
            fctNavigationGenerale.EnregistreCeDocument(mParagraphe, TitreFichierHTML)
        Catch ex As Exception

        End Try
    End Sub

#End Region ' Fonctions supplémentaires


End Class
