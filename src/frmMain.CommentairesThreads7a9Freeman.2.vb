' Looks up the installed Bible commentaries for the current verse and builds the Freeman, Manners
' and Customs of the Bible page. Commentaires_Thread7, Commentaires_Thread8 and
' Commentaires_Thread9 each rebuild the same reference from the verse file at location 934 and
' read the installed-resources text from location 857. For each commentary whose key word appears
' in that text and whose book or testament test passes, they show its name in Info through
' Me.Invoke and then call its Ajouter_..._Threading routine with the reference. Every commentary
' sits in its own Try, so a failure is logged through BP_Log and the later ones still run.
' Freeman_MannersCustoms collects the entry numbers that cite a verse in file 939, gets each
' entry's text through Freeman_NumToContent, and saves the resulting HTML to location 941.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Commentaires"
    '*** FONCTIONS TRÈS GÉNÉRALES DE GESTION DES COMMENTAIRES VERSET PAR VERSET, A, B, etc. ***

#Region "Autres threads pour la recherche des commentaires"
#Region "Partie 2 des commentaires"

    ''' <summary>
    ''' THREAD - Recherche des commentaires installés pour le verset en cours (partie 2).
    ''' </summary>
    Public Sub Commentaires_Thread7()

        '*** Initialisation ***
        Dim fichier, nom_du_livre_NT As String

        fichier = ""
        nom_du_livre_NT = ""

        '*** Localise le fichier de la Bible ***
        EmplacementDuFichier(CStr(934), fichier)

        '*** Importe le fichier dans une variable string ***
        Dim file As String = My.Computer.FileSystem.ReadAllText(fichier)

        '*** Inverse le fichier de la Bible ***
        file = StrReverse(file)

        '*** Lit le reste du fichier après avoir trouvé les ":" : ***
        Dim v, chapitre_inv, livre, verset_inv, chapitre, livre_fr, ref As String
        ' The whole verse file is reversed so the reference can be split from its end. The text
        ' after the last colon is the verse, the word before it is the chapter, and whatever
        ' remains is the book, which may itself contain spaces. Example: "1 Thessaloniciens 4:3"
        ' reverses to "3:4 sneicinolassehT 1", which gives verse "3", chapter "4" and book "1
        ' Thessaloniciens".
        v = file
        ' The file must contain a colon. With none, InStr returns 0 and Mid receives a length of
        ' -1 and throws outside any Try, before any commentary is queried. Any characters after
        ' the verse number, such as a line break, stay part of the verse text.
        verset_inv = Mid(v, 1, InStr(v, ":") - 1)
        v = Mid(v, InStr(v, ":") + 1, v.Length)
        verset_inv = StrReverse(verset_inv)
        ' Only the first space in the reversed text, which is the last space before the chapter in
        ' the original, separates chapter from book; Trim removes any spaces left around the
        ' chapter.
        chapitre_inv = Trim(Mid(v, 1, InStr(v, " ") - 1))
        chapitre_inv = StrReverse(chapitre_inv)
        v = Mid(v, InStr(v, " ") + 1, v.Length)
        livre = StrReverse(v)

        livre_fr = ""
        ' livre keeps the book name exactly as read, and every book and testament test below
        ' compares against it. Only ref, which is passed to every Ajouter routine, uses the name
        ' returned by DecodeAbrev.
        DecodeAbrev(livre, livre_fr)
        ref = livre_fr & " " & chapitre_inv & ":" & verset_inv

        'Dans l'AT ou le NT?
        ATouNT(livre, nom_du_livre_NT)

        '*** Vérifie si le fichier Resources.bp existe ***
        Dim Resources As String
        Resources = ""
        ' Resources is searched with plain substring tests, so a commentary runs when its key word
        ' appears anywhere in this text; if the text is empty, no commentary in this method runs.
        ToutLireFichier(857, Resources)

        '*** Trouve ou réside le fichier des commentaires : ***
        Dim fichier_commentaire_evang As Boolean
        fichier_commentaire_evang = False
    
        '=========================================================================
        'COMBINED BIBLE COMMENTARY
        '=========================================================================
        If InStr(Resources, "Combined") <> 0 AndAlso (livre = "Ephésiens" Or livre = "Tite" Or livre = "Galates" Or livre = "Jean" Or livre = "Hébreux" Or livre = "Actes") Then
            ' The Combined Bible Commentary is queried only for the six books listed.
            Try
                ' Me.Invoke runs the lambda on the thread that owns the form and waits for it to
                ' finish; the lookup below then runs on the calling thread. Each later block
                ' overwrites Info, so it shows the commentary currently being read.
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Combined Bible Commentary"

                                            End Sub))

                ' A failure anywhere in this block, including the Invoke, goes to the Catch below
                ' and is logged with its stack trace, and the next commentary still runs.
                Ajouter_CBC_Threading(ref, fichier_commentaire_evang)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN COMBINED BIBLE COMMENTARY ***

        '=========================================================================
        'JOHN SUTCLIFFE
        '=========================================================================
        If InStr(Resources, "Sutcliffe") <> 0 Then
            ' Sutcliffe has no book or testament test, so it is queried for every verse whenever
            ' its name is installed.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Sutcliffe"

                                            End Sub))

                Ajouter_Sutcliffe_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN JOHN SUTCLIFFE ***

        '=========================================================================
        'JEREMIAH TURNER (Ephesians)
        '=========================================================================
        If InStr(Resources, "Turner") <> 0 AndAlso livre = "Ephésiens" Then
            ' Turner is queried only when livre is exactly "Ephésiens".
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Turner"

                                            End Sub))

                Ajouter_TurnerEphesiens_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN JEREMIAH TURNER (Ephesians) ***


        '=========================================================================
        'THOMAS D'AQUIN - CATENA AUREA
        '=========================================================================
        If InStr(Resources, "Thomas d'Aquin") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Thomas d'Aquin"

                                            End Sub))

                ' Only the four gospels reach Ajouter_Catena_Threading, although Info was already
                ' updated above for any book once Thomas d'Aquin is installed.
                If livre = "Matthieu" Or livre = "Marc" Or livre = "Luc" Or livre = "Jean" Then
                    Ajouter_Catena_Threading(ref)
                End If
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN THOMAS D'AQUIN - CATENA AUREA ***

        '=========================================================================
        'VINCENT WORD STUDIES
        '=========================================================================
        If InStr(Resources, "Vincent") <> 0 AndAlso nom_du_livre_NT = "NT" Then
            ' Vincent, Robertson and Burkitt run only when ATouNT has set nom_du_livre_NT to
            ' exactly "NT".
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Vincent Word Studies"

                                            End Sub))

                Ajouter_VWS_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN VINCENT WORD STUDIES ***

        '=========================================================================
        'ROBERTSON WORD PICTURES
        '=========================================================================
        If InStr(Resources, "Robertson") <> 0 AndAlso nom_du_livre_NT = "NT" Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Robertson Word Pictures"

                                            End Sub))

                Ajouter_RWP_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN ROBERTSON WORD PICTURES ***


        '=========================================================================
        'BURKITT
        '=========================================================================
        If InStr(Resources, "Burkitt") <> 0 AndAlso nom_du_livre_NT = "NT" Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Burkitt"

                                            End Sub))

                Ajouter_Burkitt_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN BURKITT ***

    End Sub
#End Region

#Region "Partie 3 des commentaires"
    ''' <summary>
    ''' THREAD - Recherche des commentaires installés pour le verset en cours (partie 3).
    ''' </summary>
    Public Sub Commentaires_Thread8()

        '*** Initialisation ***
        Dim fichier, nom_du_livre_NT As String

        ' Same reference parsing as Commentaires_Thread7: the verse file at location 934 is read
        ' whole and reversed so that verse, chapter and book can be taken from its end.
        fichier = ""
        nom_du_livre_NT = ""

        '*** Localise le fichier de la Bible ***
        EmplacementDuFichier(CStr(934), fichier)

        '*** Importe le fichier dans une variable string ***
        Dim file As String = My.Computer.FileSystem.ReadAllText(fichier)

        '*** Inverse le fichier de la Bible ***
        file = StrReverse(file)

        '*** Lit le reste du fichier après avoir trouvé les ":" : ***
        Dim v, chapitre_inv, livre, verset_inv, chapitre, livre_fr, ref As String
        v = file
        ' As in Commentaires_Thread7, a file without a colon makes Mid throw here, and no
        ' commentary of this part runs.
        verset_inv = Mid(v, 1, InStr(v, ":") - 1)
        v = Mid(v, InStr(v, ":") + 1, v.Length)
        verset_inv = StrReverse(verset_inv)
        chapitre_inv = Trim(Mid(v, 1, InStr(v, " ") - 1))
        chapitre_inv = StrReverse(chapitre_inv)
        v = Mid(v, InStr(v, " ") + 1, v.Length)
        livre = StrReverse(v)

        livre_fr = ""
        DecodeAbrev(livre, livre_fr)
        ref = livre_fr & " " & chapitre_inv & ":" & verset_inv

        'Dans l'AT ou le NT?
        ATouNT(livre, nom_du_livre_NT)

        '*** Vérifie si le fichier Resources.bp existe ***
        Dim Resources As String
        Resources = ""
        ' Each test below is a substring search in this resources text, so an empty text skips
        ' every commentary.
        ToutLireFichier(857, Resources)

        '*** Trouve ou réside le fichier des commentaires : ***

        '=========================================================================
        'CHARLES BRIDGES (Proverbs)
        '=========================================================================
        If InStr(Resources, "Charles Bridge") <> 0 AndAlso livre = "Proverbes" Then
            ' The key word is "Charles Bridge" without a final s, so text containing "Charles
            ' Bridges" also matches; only Proverbes is queried.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Charles Bridge"

                                            End Sub))

                Ajouter_BCP_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If

        '=========================================================================
        'GLAIRE-VIGOUREUX NOTES
        '=========================================================================
        If InStr(Resources, "Glaire") <> 0 Then
            ' Glaire-Vigouroux is queried for every book, and the key searched is only "Glaire".
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Glaire-Vigouroux, Notes"

                                            End Sub))

                Ajouter_GVN_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If

        '=========================================================================
        'LANGE
        '=========================================================================
        If InStr(Resources, "Lange") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Lange"

                                            End Sub))

                Ajouter_LANGE_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN LANGE ***

        '=========================================================================
        'ECATENA
        '=========================================================================
        If InStr(Resources, "eCATENA") <> 0 AndAlso nom_du_livre_NT = "NT" Then
            ' eCatena needs the key spelled "eCATENA" in the resources text and runs only for
            ' books marked "NT".
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : eCatena"

                                            End Sub))

                Ajouter_eCAT_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN eCATENA ***

        '=========================================================================
        'KEIL & DELITZSCH
        '=========================================================================
        If InStr(Resources, "Keil") <> 0 AndAlso nom_du_livre_NT <> "NT" Then
            ' Keil & Delitzsch runs whenever nom_du_livre_NT is anything other than "NT", so an
            ' empty value also lets it through.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Keil & Delitzsch"

                                            End Sub))

                Ajouter_KAD_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN KEIL & DELITZSCH ***

        '=========================================================================
        'COKE
        '=========================================================================
        If InStr(Resources, "Coke") <> 0 Then
            ' Coke and Clarke have no book condition; being last, Clarke's name is what Info shows
            ' when this method ends with both installed.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Coke"

                                            End Sub))

                Ajouter_COKE_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN COKE ***


        '=========================================================================
        'CLARKE
        '=========================================================================
        If InStr(Resources, "Clarke") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Clarke"

                                            End Sub))

                Ajouter_CLARKE_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN CLARKE ***

    End Sub
#End Region

#End Region

#Region "PAUL FREEMAN - MANNERS AND CUSTOMS OF THE BIBLE"

    ''' <summary>
    ''' Va à la recherche du numéro entré correspondant
    ''' </summary>
    Private Sub Freeman_MannersCustoms(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef freeman As String)

        '*** Initialisation ***
        Dim data, bc, tp, item, texte_du_num As String

        ' freeman is ByRef and is appended to, not replaced: entries are added after whatever text
        ' it holds on entry, separated by "<br />".
        data = ""
        bc = ""
        tp = ""
        item = ""
        texte_du_num = ""

        '**********************************************************************************************************
        '*** PARTIE 1 : Trouve le numéro associé ***
        DecodeAbrev(livre, bc)
        ' tp is the reference searched for in the file; for a decoded book name of "Jean", chapter
        ' "3" and verse "16", tp is "Jean 3:16".
        tp = bc & " " & chapitre & ":" & verset

        Dim fichier As String
        fichier = ""

        '*** Localise le fichier ***
        Dim read As System.IO.StreamReader = Nothing

        ' read stays Nothing if locating or opening the file fails, which is why the Close after
        ' the Try checks it. An exception during the scan stops it but keeps the numbers found so
        ' far.
        Try
            EmplacementDuFichier(CStr(939), fichier)
            read = New System.IO.StreamReader(fichier)

            'Recherche la référence du verset dans le fichier
            Do While read.Peek() <> -1
                ' A reference that ends a line, with none of the six characters after it, does not
                ' match.
                data = read.ReadLine

                ' Each line holding "@" starts a new entry. item keeps the trimmed text after "@"
                ' and stays the current entry number for every following line until the next "@"
                ' line. A nonzero InStr result converts to True here.
                If InStr(data, "@") Then
                    item = Trim(Mid(data, InStr(data, "@") + 1))
                End If

                'Si la référence est trouvée on va chercher la bonne entrée
                If InStr(data, tp & " ") <> 0 _
                    Or InStr(data, tp & ")") <> 0 _
                    Or InStr(data, tp & ",") <> 0 _
                    Or InStr(data, tp & ";") <> 0 _
                    Or InStr(data, tp & ".") <> 0 _
                    Or InStr(data, tp & "-") <> 0 Then

                    ' The required character after tp keeps "3:1" from matching "3:16". When one
                    ' entry cites the verse on several lines, its number is added only once.
                    If InStr(texte_du_num & ",", "," & item & ",") = 0 Then
                        ' texte_du_num grows as a comma-led list such as ",12,45". Wrapping both
                        ' sides in commas means item "2" searches for ",2," in ",12,45," and is
                        ' still added, while a repeated "12" is not.
                        texte_du_num = texte_du_num & "," & item
                    End If
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
        End Try

        ' Closed outside the Try so the file is released whether the scan finished or threw.
        If read IsNot Nothing Then read.Close()
        '**********************************************************************************************************
        '*** PARTIE 1 : Trouve le numéro associé - FIN ***

        '**********************************************************************************************************
        '*** PARTIE 2 : Sépare les NUM_Article et contruit les articles correspondants ***
        Dim separe, art, result, num_art As String

        separe = ""
        art = ""
        result = ""
        num_art = ""

        Try
            If Not texte_du_num = "" Then
                ' Drops the leading comma, so ",12,45" becomes "12,45" and splits into "12" and
                ' "45", in the order the entries were first met in the file.
                texte_du_num = Mid(texte_du_num, 2)

                separe = texte_du_num
                Dim mots_separes As String() = separe.Split(","c)

                Dim word As String
                For Each word In mots_separes
                    ' Freeman_NumToContent appends to art, which is why art is cleared at the end
                    ' of each pass; otherwise each entry would also carry the text of the ones
                    ' before it. A number with no matching header leaves art empty, so only its
                    ' bold number is output.
                    num_art = word

                    'Récupère le text à partir du numéro
                    Freeman_NumToContent(num_art, art)

                    'Construit le résultat
                    num_art = "<strong>" & num_art & "</strong><br />"
                    ' With two numbers and freeman empty on entry, the result is
                    ' "<strong>12</strong><br />" & text12 & "<br />" & "<strong>45</strong><br
                    ' />" & text45.
                    If freeman = "" Then
                        freeman = num_art & art
                    Else
                        freeman = freeman & "<br />" & num_art & art
                    End If

                    num_art = ""
                    art = ""
                Next

            End If
        Catch ex As Exception
            ' An exception, such as file 939 not opening inside Freeman_NumToContent, stops the
            ' remaining numbers. Entries already added to freeman are kept, and Part 3 still saves
            ' them.
            BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
        End Try
        '**********************************************************************************************************

        '**********************************************************************************************************
        '*** PARTIE 3 : Sauvegarde le commentaire ***

        Try
            Dim fichier_travail, fichier_enregistrer As String

            fichier_travail = ""
            fichier_enregistrer = ""

            Dim doc As String
            ' Later assignments to doc do not change freeman, which keeps the joined entries for
            ' the caller.
            doc = freeman
            ' Location 940 supplies the image path placed in the src attribute of the title.
            EmplacementDuFichier(CStr(940), fichier_travail)

            Dim titre As String
            titre = "<a name = 'FRE'><a href = '#menu'><img alt = 'Freeman, Manners and Customs of the Bible' src='" & fichier_travail & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Freeman, Manners and Customs of the Bible</font><font face = 'Gentium' size = '3'></b> "
            ' When no entry number was found, the body becomes "Aucune entrée.", and anything
            ' freeman held on entry is left out of the saved page.
            If texte_du_num = "" Then
                doc = "<br>Aucune entrée."
            End If
            doc = titre & "<br><font face= 'Gentium' size = '3'>" & doc & "</b><font color = 'black'>"

            'Scripturise avec les liens référentiels
            Try
                ' Scripturize_Threading has its own Try, so if it throws, the error is logged and
                ' doc is still saved as built so far.
                Scripturize_Threading(doc)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try

            'N.B. Les autres lignes de doc seront complétées avec les commandes ci-dessus.
            EmplacementDuFichier(CStr(941), fichier_enregistrer)
            ' The finished page is written to location 941. A failure here, or while locating it,
            ' is only logged and is not reported to the caller.
            EnregistreCeDocument(doc, fichier_enregistrer)
        Catch ex As Exception
            BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
        End Try
        '**********************************************************************************************************
        '*** PARTIE 3 : Sauvegarde le commentaire - FIN ***
        '**********************************************************************************************************

    End Sub

    ''' <summary>
    ''' Num to Content::FM
    ''' </summary>
    Private Sub Freeman_NumToContent(ByVal num_art As String, ByRef art As String)

        '*** Initialisation variables ***
        Dim data, fichier As String

        ' Returns the text of the first entry whose header number is num_art, with lines
        ' joined by "<br />". Reopens and scans file 939 from the start on every call.
        data = ""
        fichier = ""

        '*** Ouvre le fichier ***
        EmplacementDuFichier(CStr(939), fichier)
        ' The reader is created outside the Try, so a file that cannot be opened throws to the
        ' caller instead of being logged here; in Freeman_MannersCustoms that lands in Part 2's
        ' Catch. art is appended to, so the caller must pass it empty.
        Dim read As New System.IO.StreamReader(fichier)

        Try
            Do While read.Peek() <> -1
                data = read.ReadLine

                ' The first "@" line whose number equals num_art is taken as the header, and only
                ' that one entry is read.
                If InStr(data, "@") <> 0 AndAlso Trim(Mid(data, InStr(data, "@") + 1)) = num_art Then
                    ' The line right after the header is read and discarded, so the entry text
                    ' starts on the second line after the header.
                    data = read.ReadLine

                    Do
                        data = read.ReadLine
                        ' End of file, where ReadLine returns Nothing, or the next "@" header ends
                        ' the entry. Exit Try leaves both loops at once and goes straight to
                        ' Close.
                        If data Is Nothing OrElse InStr(data, "@") <> 0 Then
                            Exit Try
                        End If

                        ' Lines are trimmed and blank ones dropped, and each kept line is prefixed
                        ' with vbNewLine.
                        data = Trim(data)
                        If data <> "" Then
                            art = art & vbNewLine & data
                        End If
                    Loop
                End If
            Loop

        Catch ex As Exception
            BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
        End Try

        read.Close()

        If Not art = "" Then
            ' Dropping the first two characters removes the leading vbNewLine (carriage return and
            ' line feed). For example, lines "a" and "b" give vbNewLine & "a" & vbNewLine & "b",
            ' then "a" & vbNewLine & "b", then "a<br />b".
            art = Mid(art, 3)
            art = Replace(art, vbNewLine, "<br />")
        End If

    End Sub

#End Region

#Region "Autres threads pour la recherche des commentaires"
#Region "Partie 4 des commentaires"

    ''' <summary>
    ''' THREAD - Recherche des commentaires installés pour le verset en cours (partie 4).
    ''' </summary>
    Public Sub Commentaires_Thread9()

        '*** Initialisation ***
        Dim fichier, nom_du_livre_NT As String

        ' Reference parsing and the resources test follow Commentaires_Thread7 exactly: the verse
        ' file at location 934 is reversed and split at its last colon and at the space before it.
        fichier = ""
        nom_du_livre_NT = ""

        '*** Localise le fichier de la Bible ***
        EmplacementDuFichier(CStr(934), fichier)

        '*** Importe le fichier dans une variable string ***
        Dim file As String = My.Computer.FileSystem.ReadAllText(fichier)

        '*** Inverse le fichier de la Bible ***
        file = StrReverse(file)

        '*** Lit le reste du fichier après avoir trouvé les ":" : ***
        Dim v, chapitre_inv, livre, verset_inv, chapitre, livre_fr, ref As String
        v = file
        ' A verse file without a colon makes Mid throw here, before any commentary of this part is
        ' queried.
        verset_inv = Mid(v, 1, InStr(v, ":") - 1)
        v = Mid(v, InStr(v, ":") + 1, v.Length)
        verset_inv = StrReverse(verset_inv)
        chapitre_inv = Trim(Mid(v, 1, InStr(v, " ") - 1))
        chapitre_inv = StrReverse(chapitre_inv)
        v = Mid(v, InStr(v, " ") + 1, v.Length)
        livre = StrReverse(v)

        livre_fr = ""
        DecodeAbrev(livre, livre_fr)
        ref = livre_fr & " " & chapitre_inv & ":" & verset_inv

        'Dans l'AT ou le NT?
        ATouNT(livre, nom_du_livre_NT)

        '*** Vérifie si le fichier Resources.bp existe ***
        Dim Resources As String
        Resources = ""
        ToutLireFichier(857, Resources)

        '*** Trouve ou réside le fichier des commentaires : ***

        '=========================================================================
        'JOHN CALVIN - COMMENTARIES ON THE BIBLE
        '=========================================================================
        If InStr(Resources, "Calvin") <> 0 Then
            ' Calvin, Pulpit, Constable and Trapp have no book condition and run for every verse
            ' when installed.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Calvin"

                                            End Sub))

                Ajouter_CALVIN_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN JOHN CALVIN - COMMENTARIES ON THE BIBLE ***

        '=========================================================================
        'PULPIT COMMENTARY
        '=========================================================================
        If InStr(Resources, "Pulpit") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Pulpit"

                                            End Sub))

                Ajouter_TPC_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN PULPIT COMMENTARY ***

        '=========================================================================
        'THOMAS CONSTABLE
        '=========================================================================
        If InStr(Resources, "Constable") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Constable"

                                            End Sub))

                Ajouter_CSN_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN THOMAS CONSTABLE ***


        '=========================================================================
        'JOSEPH ADDISON ALEXANDER (Isaiah)
        '=========================================================================
        If InStr(Resources, "Alexander") <> 0 AndAlso livre = "Esaïe" Then
            ' Alexander runs only for Esaïe, compared against livre as read from the file, not
            ' against the DecodeAbrev name in ref.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Alexander"

                                            End Sub))

                Ajouter_AlexanderEsaie_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN JOSEPH ADDISON ALEXANDER (Isaiah) ***


        '=========================================================================
        'TRAPP COMMENTS
        '=========================================================================
        If InStr(Resources, "Trapp") <> 0 Then
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Trapp"

                                            End Sub))

                Ajouter_TRA_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN TRAPP COMMENTS ***

        '=========================================================================
        'JOHN EADIE
        '=========================================================================
        If InStr(Resources, "Eadie") <> 0 AndAlso (livre = "Galates" Or livre = "Ephésiens" Or livre = "Philippiens" Or livre = "Colossiens") Then
            ' Eadie runs only for the four epistles listed.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Eadie"

                                            End Sub))

                Ajouter_EAD_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN JOHN EADIE ***

        '=========================================================================
        'MILLIGAN
        '=========================================================================
        If InStr(Resources, "Milligan") <> 0 AndAlso (livre = "1 Thessaloniciens" Or livre = "2 Thessaloniciens") Then
            ' These book names include a leading digit and space, which survive parsing because
            ' the reference is split from its end.
            Try
                Me.Invoke(New MethodInvoker(Sub()
                                                Info.Text = "Consultation des commentaires : Milligan"

                                            End Sub))

                Ajouter_MIL_Threading(ref)
            Catch ex As Exception
                BP_Log(ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        End If
        '*** FIN MILLIGAN ***

    End Sub
#End Region
#End Region
#End Region
End Class
