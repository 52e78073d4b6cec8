Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region "VARIABLES"    'toutes les variables privées
#End Region
#Region "MODULES PERSONNELS"    'tous les modules personnels
#Region "Ajouter_TSKe_Threading"
    Private Sub Ajouter_TSKe_Threading()
        Dim emplacementtexteaanalyser As String = ""
        EmplacementDuFichier(934, emplacementtexteaanalyser)    'Le paramètre passé par référence sera modifié ici dans le module
        Dim textesource As String = My.Computer.FileSystem.ReadAllText(emplacementtexteaanalyser)    'Lit le contenu du fichier
        ' Reversing puts the reference's last ':' and last space first, so InStr finds them. For
        ' example, "Jean 3:16" gives verse "16", chapter "3" and book "Jean", and a book name that
        ' contains spaces stays whole.
        textesource = StrReverse(textesource)    'Inverse (le verset arrive à la fin du texte)

        '== Extraction de la référence biblique de la source analysée ==
        Dim rfLivre, rfChapitre, rfVerset As String
        rfVerset = textesource
        rfVerset = Mid(rfVerset, 1, InStr(rfVerset, ":") - 1)    'Conserve le verset jusqu'aux deux points
        textesource = Mid(textesource, InStr(textesource, ":") + 1, textesource.Length)   'Raccourcit la source analysée en supprimant le verset
        rfVerset = StrReverse(rfVerset)    'Retourne pour lecture normale

        rfChapitre = Trim(Mid(textesource, 1, InStr(textesource, " ") - 1))   'Extrait le chapitre jusqu'à l'espace
        rfChapitre = StrReverse(rfChapitre)    'Retourne pour lecture normale
        textesource = Mid(textesource, InStr(textesource, " ") + 1, textesource.Length) 'Raccourcit la source analysée en supprimant le chapitre
        rfLivre = StrReverse(textesource)

        '(Référence du verset en cours, si elle existe : livre_chapitre:verset)
        Dim seulementversetseul As String = ""
        ' A Nothing value also equals "" in VB string comparison. Otherwise the value must read
        ' "livre_chapitre:verset", for example "Jn_3:16", and it replaces the reference read from
        ' the file.
        If leversetencours = "" Then
            GoTo continue1                          'Pas de verset en cours : on utilise la référence biblique naturelle
        Else
            'On utilise la référence du verset en cours
            rfLivre = leversetencours
            rfLivre = Mid(rfLivre, 1, InStr(rfLivre, "_") - 1)
            rfChapitre = Mid(leversetencours, InStr(leversetencours, "_") + 1)
            rfChapitre = Mid(rfChapitre, 1, InStr(rfChapitre, ":") - 1)
            rfVerset = Mid(leversetencours, InStr(leversetencours, ":") + 1)
        End If

continue1:
        '(Décode le livre pour le traitement)
        Call DecodeAbrev(rfLivre, seulementversetseul)  'Les paramètres sont modifiés ici 
        ' The reference is rebuilt as "book chapter:verse", and the steps below split it again
        ' from the right.
        Dim référencebiblique As String = rfLivre & " " & rfChapitre & ":" & rfVerset

        Dim emplacementdu_Fichier_TSKe_FRBase_770 As String = ""
        EmplacementDuFichier(431, emplacementdu_Fichier_TSKe_FRBase_770)
        Dim srTSKeFRBase As New IO.StreamReader(emplacementdu_Fichier_TSKe_FRBase_770)    'Déclare la lecture du fichier 431
        Dim ligneTSKe As String = ""
        Dim livretrouve As String = ""

        '(Extrait le livre de la référence biblique)
        rfLivre = StrReverse(référencebiblique)
        ' Everything before the last space is the book, so "1 Jean 3:16" keeps "1 Jean".
        rfLivre = Mid(rfLivre, InStr(rfLivre, " ") + 1, rfLivre.Length)  'Restreint la source analysée à partir du livre 
        rfLivre = Trim(rfLivre)
        rfLivre = StrReverse(rfLivre)

        Dim textepassage As String = Replace(référencebiblique, rfLivre, "")    'Extrait le passage en supprimant l'abréviation du livre. Le but était de rechercher @abr chap:ver
        textepassage = Trim(textepassage)

        Call LivresFRtoEN(rfLivre, livretrouve)  'Donne l'abréviation anglaise du livre dans livretrouve
        ' This is the verse marker, for example "@abr 3:16", and it is compared only against the
        ' start of a line.
        Dim LivreEtPassage As String = "@" & livretrouve & " " & textepassage
        LivreEtPassage = Trim(LivreEtPassage)    'LivreEtPassage variable --> contient l'abréviation, le chapitre et le verset

        référencebiblique = StrReverse(référencebiblique)
        référencebiblique = Mid(référencebiblique, InStr(référencebiblique, ":") + 1, référencebiblique.Length)  'Supprime le verset
        référencebiblique = Mid(référencebiblique, 1, InStr(référencebiblique, " ") - 1)
        référencebiblique = StrReverse(référencebiblique)   'Chapitre isolé

        ' This is the chapter marker, for example "@@abr 3", and it must equal the whole trimmed
        ' line.
        Dim VersetEnNum As String = "@@" & livretrouve & " " & référencebiblique   'VersetEnNum variable --> contient l'abréviation et le chapitre
        Dim ordonnéeversenum As String = ""
        Dim monTSK As String = ""
        Dim ordonnéeTSKrBrut As String = ""
        Dim ordonneeTSKr As String = ""
        Dim vsNom As String = ""

        Try
            Do While srTSKeFRBase.Peek() <> -1
                ligneTSKe = srTSKeFRBase.ReadLine()
                ligneTSKe = Trim(ligneTSKe)
                If ligneTSKe = VersetEnNum Then       'La ligne est exacte, on entre dans la boucle d'extraction de TSK
                    '(Entre dans la boucle @@ et extrait les lignes jusqu'au dernier nom)--------------------------------------------------
                    ligneTSKe = srTSKeFRBase.ReadLine()
                    Do
                        ligneTSKe = srTSKeFRBase.ReadLine()
                        If ligneTSKe Is Nothing Then Exit Try
                        ligneTSKe = Trim(ligneTSKe)
                        ' Any '@' line ends the chapter notes. It stays in ligneTSKe, so the verse
                        ' test below checks that same line without reading another, and a verse
                        ' marker directly after the notes is still found.
                        If InStr(ligneTSKe, "@") <> 0 Then Exit Do 'la recherche des @@ nom passage est terminée
                        If ligneTSKe = "" Then GoTo suitevgtek
                        Call MiseEnForme_TSKe_Threading(ligneTSKe)
                        ordonnéeversenum = ordonnéeversenum & vbCrLf & ligneTSKe
suitevgtek:
                    Loop

                End If
                If Microsoft.VisualBasic.Left(ligneTSKe, LivreEtPassage.Length) = LivreEtPassage AndAlso Not Char.IsDigit(Mid(ligneTSKe & " ", LivreEtPassage.Length + 1, 1), 0) Then   '@abr ch:ve
                    '(Extrait le numéro du nom --------------------------------------------------------------------------------------------
                    '      puis le texte du nom
                    '      puis sauvegarde la section --------------------------------------------------------------------------------------
                    Do
                        ligneTSKe = srTSKeFRBase.ReadLine()
                        ' This test runs before Trim. Any '@' ends all reading through Exit Try,
                        ' so only the first verse block is used, and the stream is closed below
                        ' either way.
                        If ligneTSKe Is Nothing OrElse InStr(ligneTSKe, "@") <> 0 Then Exit Try    '>>>>>>>>>>>>>>>> fin de la lecture <<<<<<<<<<<<<<<<<<
                        ligneTSKe = Trim(ligneTSKe)
                        If ligneTSKe = "" Then GoTo suitemvbgkel
                        If InStr(ligneTSKe, ":") <> 0 Then
                            ' The label runs up to and includes the first colon, for example "2:
                            ' texte" gives label "2:". If the label contains '_', the colon
                            ' belongs to a reference, so the whole line is kept as the text.
                            ordonneeTSKr = "<b><font color = 'blue'>" & Mid(ligneTSKe, 1, InStr(ligneTSKe, ":")) & "</b><font color = 'black'>"
                            If InStr(ordonneeTSKr, "_") = 0 Then
                                vsNom = Mid(ligneTSKe, InStr(ligneTSKe, ":") + 1, ligneTSKe.Length)
                            Else
                                vsNom = ligneTSKe
                            End If
                        Else
                            ordonneeTSKr = ""
                            vsNom = ligneTSKe
                        End If
                        If InStr(ordonneeTSKr, "_") <> 0 Then
                            If InStr(ordonneeTSKr, ":<") = 0 Then
                                Call MiseEnForme_TSKe_Threading(ordonneeTSKr)
                            End If
                        Else
                            ordonneeTSKr = ordonneeTSKr
                        End If
                        Call MiseEnForme_TSKe_Threading(vsNom)
                        ' Entries whose label contains "LSG_'" or "_:<" are not added.
                        If InStr(ordonneeTSKr, "LSG_'") = 0 And InStr(ordonneeTSKr, "_:<") = 0 Then
                            ordonnéeTSKrBrut = ordonnéeTSKrBrut & vbCrLf & ordonneeTSKr & vsNom
                        End If
suitemvbgkel:
                    Loop    '(Sauvegarde le <<<numéro>>> du nom)
                End If
            Loop
        Catch ex As Exception
            ' The message is written twice, followed by the stack trace.
            BP_Log(ex.Message & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        srTSKeFRBase.Close()

        If ordonnéeTSKrBrut <> "" Then
            monTSK = "x"    'Pour décrire le statut de la variable monTSK
            ' The chapter notes are shown in grey italics only when verse entries exist.
            ordonnéeversenum = "<font color = 'grey'><i>" & ordonnéeversenum & "</i><font color = 'black'>"
            Try
                ordonnéeTSKrBrut = Replace(ordonnéeTSKrBrut, "{", "<font color = 'green'><b>")
                ordonnéeTSKrBrut = Replace(ordonnéeTSKrBrut, "}", "<font color = 'black'></b>")
                ordonnéeTSKrBrut = Replace(ordonnéeTSKrBrut, "]", "]<font color = 'black'>")
                If InStr(ordonnéeTSKrBrut, "@") <> 0 Then
                    ' Minus 3 drops the '@' and the two characters of the vbCrLf before it. For
                    ' example, "ab" & vbCrLf & "@x" keeps "ab". This must run before the <br>
                    ' insertion, or the cut would land inside "<br>".
                    ordonnéeTSKrBrut = Mid(ordonnéeTSKrBrut, 1, InStr(ordonnéeTSKrBrut, "@") - 3)   'Coupe la fin, s'il y a lieu
                End If
                ' Each line break also gets <br> so that the lines break in the HTML page.
                ordonnéeTSKrBrut = Replace(ordonnéeTSKrBrut, vbCrLf, vbCrLf & "<br>")
                ordonnéeTSKrBrut = Replace(ordonnéeTSKrBrut, "(", "(<font color = 'blue'>")
                ordonnéeTSKrBrut = Replace(ordonnéeTSKrBrut, ")", "<font color = 'black'>)")
                ordonnéeTSKrBrut = Trim(ordonnéeTSKrBrut)
            Catch ex As Exception

            End Try

        Else
            monTSK = ""
        End If

        Dim rCurrentDirectory As String = ""
        Try
            EmplacementDuFichier(432, rCurrentDirectory)
            ' The anchor 'TSK' is the target of this section, and the image links back to '#menu'.
            Dim monentete As String = "<a name = 'TSK'><a href = '#menu'><img alt = 'Treasury of Scriptural Knowledge, enhanced' src='" & rCurrentDirectory & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Treasury of Scriptural Knowledge, enhanced</font><font face = 'Gentium' size = '3'></b> "
            If monTSK = "" Then
                ordonnéeTSKrBrut = "<br>" & "Aucune entrée."
            End If
            ' The chapter notes come before the verse entries, under one header.
            ordonnéeTSKrBrut = monentete & "<br><font face= 'Gentium' size = '3'>" & ordonnéeversenum & ordonnéeTSKrBrut & "</b><font color = 'black'>"
            Dim emplacementtexteedité As String = ""
            EmplacementDuFichier(433, emplacementtexteedité)
            EnregistreCeDocument(ordonnéeTSKrBrut, emplacementtexteedité)
        Catch ex As System.Exception
            BP_Log(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub    'TSKe par recherche dans la Base
    Private Sub MiseEnForme_TSKe_Threading(ByRef ligne As String)
        Dim zfMeta, motencours, ligne1, motcherche, numerodusujet, versetcompletlivre, modele, lesentree As String
        zfMeta = ""
        motencours = ""
        ' Each space-separated word is handled on its own. Only words containing '_' become links.
        Dim tableauligne() As String = ligne.Split(" "c)
        motcherche = ""
        numerodusujet = ""
        modele = ""
        lesentree = ""
        ligne1 = ""
        versetcompletlivre = ""
        For I As Integer = LBound(tableauligne) To UBound(tableauligne)
            motencours = tableauligne(I)
            motencours = Trim(motencours)
            If InStr(motencours, "_") <> 0 Then
                'le mot contient un '_' sur la ligne pertinente (le paramètre passé)
                motcherche = motencours
                motcherche = Replace(motencours, ",", "")
                motcherche = Replace(motencours, "?", "")
                motcherche = Replace(motencours, "?", "")
                motcherche = Replace(motencours, ";", "")
                motencours = Replace(motencours, "_", " ")  ' enlève les _ dans le texte
                versetcompletlivre = Mid(motcherche, 1, 3)
                modele = ""
                Call DecodeAbrev(modele, versetcompletlivre)
                Try
                    numerodusujet = Mid(motcherche, 4, motcherche.Length)
                    numerodusujet = Mid(numerodusujet, 1, InStr(numerodusujet, ":") - 1)
                    numerodusujet = Trim(numerodusujet)
                    lesentree = Mid(motcherche, InStr(motcherche, ":") + 1, motcherche.Length)
                    numerodusujet = Replace(numerodusujet, "_", "")
                    If InStr(lesentree, "-") <> 0 Then
                        lesentree = Mid(lesentree, 1, InStr(lesentree, "-") - 1)
                    End If
                    Call SuppressionLettres(numerodusujet)
                    Call SuppressionLettres(lesentree)
                Catch ex As Exception
                End Try
                Try
                    zfMeta = Mid(zfMeta, InStr(zfMeta, " ") + 1, zfMeta.Length)
                    zfMeta = Replace(zfMeta, "'", "`")
                    Call AccentsHTML(zfMeta)
                Catch ex As Exception
                End Try
                motcherche = Replace(motencours, ",", "")
                motcherche = Replace(motcherche, "?", "")
                motcherche = Replace(motcherche, "?", "")
                motcherche = Replace(motcherche, ";", "")
                motcherche = Replace(motcherche, ",", "")
                motcherche = Replace(motcherche, "'", "")
                ' The link target is the displayed word with commas, question marks, semicolons and
                ' apostrophes removed, and its underscores are already turned into spaces.
                ligne = " <a href = '#*LSG_" & motcherche & "' title = '" & zfMeta & "'>" & motencours & "</a>"
            Else
                ligne = " " & motencours
            End If
            ligne1 = ligne1 & ligne
        Next
        ' The argument is ByRef, so the caller's string is replaced by the formatted line.
        ligne = ligne1
    End Sub 'Mise en forme du TSKe
#End Region
#End Region
End Class
