' Builds three commentary panels for one verse reference by scanning module text files whose
' sections start with "@" header lines, collecting the matching sections, adding font tags and
' saving each result as HTML. Each method splits mot into a book name, an exact verse header and a
' chapter prefix, using DecodeAbrev and LivresFRtoEN for the book. Each also reads the file at
' location 24 whole, so that VerifSiMonVersetEstDansCeRange can decide whether a range header such
' as "@B 3:14-18" covers the verse. The first scan stops at the first "@" header after a collected
' section. The Hampton and Cambridge scans jump back to test that header again, so they run to the
' end of the file. Afterwards each method applies the same chain of replacements and prepends an
' anchored title with an image. It falls back to "Aucune entrée.", passes the text to
' Scripturize_Threading and writes it with EnregistreCeDocument.
Partial Public Class frmMain
    Inherits Form

    'HGS
    Private Sub Ajouter_HGS_Threading(ByVal mot As String)

        'Hengstenberg on John
        Dim MonFichier As String = ""
        EmplacementDuFichier(714, MonFichier)

        ' The module file comes from location code 714 and is opened before any Try, so a failure
        ' to open it goes straight to the caller.
        Dim sr = New IO.StreamReader(MonFichier)
        Dim ligne = ""    'ligne du fichier de module..
        Dim FRLivreSource As String = "" 'ex.: Gen (dans le verset source)
        Dim ENLivreSource As String = ""
        Dim FRLivreSourceComplet As String = ""
        Dim ENLivreSourceInText As String = ""

        ' mot is expected as a three-character book abbreviation followed by " chapter:verse".
        ' ENLivreSource takes whatever FRLivreSource holds after the two calls. For example, with
        ' mot "Jea 3:16" and resulting book name B, ENLivreSourceInText becomes "@B 3:16", the
        ' exact header of that verse's section.
        FRLivreSource = Mid(mot, 1, 3)
        DecodeAbrev(FRLivreSourceComplet, FRLivreSource)
        LivresFRtoEN(FRLivreSourceComplet, FRLivreSource)
        ENLivreSource = FRLivreSource
        ENLivreSourceInText = "@" & FRLivreSource & Mid(mot, 4, mot.Length)

        ' These two cuts reduce mot to the chapter: "Jea 3:16" becomes "3:16", then "3". If there
        ' is no ":", InStr gives 0, so Mid gets a length of -1 and throws outside any Try.
        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        'livresource avec notre verset:
        Dim LeLivreEtSonChapitre As String = "@" & FRLivreSource & " " & mot & ":"
        ' LeLivreEtSonChapitre ("@B 3:" in the example) is the prefix that any range header for
        ' the same chapter contains. Every collected line is appended to
        ' TrouveDansListeDeReference after a vbNewLine.
        Dim TrouveDansListeDeReference As String = "" '""/x
        Dim FoundInVerse = ""
        Dim Cible = ""
        Dim MonFichier2 As String = "" 'rien à faire, juste pour trouver le bon fichier de ref à ouvrir..
        EmplacementDuFichier(24, MonFichier2)
        Dim srBibleListeDeReference = New IO.StreamReader(MonFichier2)
        ' The reference file is read once into memory and is used only as input to the range check
        ' below.
        Dim ContenuDeBible = srBibleListeDeReference.ReadToEnd
        srBibleListeDeReference.Close()
        Dim TrouveRange As Boolean = False

        Try
            Do While sr.Peek <> -1
                ligne = sr.ReadLine
                ligne = Trim(ligne)

                'gen
                If ligne = ENLivreSourceInText Then
                    ' Exact header match starts the collecting of this section. A following "@"
                    ' line or end of file ends the whole scan through Exit Try. A line that ends
                    ' in a digit and contains ":" only leaves this inner loop, and that untrimmed
                    ' line is then tested as a range header below.
                    Do
                        ligne = sr.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit Try
                        If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then
                            Exit Do
                        Else
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                ' A line starting with a digit turns green, and every "." switches
                                ' back to black, so only the leading number stays green. A line
                                ' ending in a digit is wrapped in blue. Blank lines are dropped.
                                If IsNumeric(Mid(ligne, 1, 1)) Then
                                    ligne = "<font color = 'green'>" & ligne
                                    ligne = Replace(ligne, ".", ".<font color = 'black'>")
                                End If
                                If IsNumeric(Strings.Right(ligne, 1)) Then
                                    ligne = "<font color = 'blue'>" & ligne & "<font color = 'black'>"
                                End If
                                TrouveDansListeDeReference = TrouveDansListeDeReference & vbNewLine & ligne
                            End If
                        End If
                    Loop
                End If

                'found in verse
                If InStr(ligne, LeLivreEtSonChapitre) <> 0 And InStr(ligne, "-") <> 0 Then

                    'controle de la liste de bible pour voir si les versets sont dans le range.
                    ligne = Replace(ligne, "@", "")
                    ' Here ligne is a range header of the same chapter, for example "@B 3:14-18".
                    ' Both it and the target verse lose their "@" before comparison.
                    Cible = Replace(ENLivreSourceInText, "@", "")

                    'convertir les noms en anglais (Bishops = Palmer.txt) = english name(s) Hengstenberg .. Do'h!
                    FRLivreSource = ""

                    ' FRLivreSource is cleared before DecodeAbrev is called with
                    ' FRLivreSourceComplet. Whatever it then holds replaces the module's book name
                    ' in both header and target, so that both use the naming of the reference
                    ' file.
                    DecodeAbrev(FRLivreSourceComplet, FRLivreSource)
                    'Pour trouver ton verset dans le module, il faudra donc le mettre dans le format du module!
                    ligne = Replace(ligne, ENLivreSource, FRLivreSource)
                    Cible = Replace(Cible, ENLivreSource, FRLivreSource)

                    ' TrouveRange starts False before the scan. In the code shown, only this call
                    ' changes it.
                    VerifSiMonVersetEstDansCeRange(ligne, Cible, ContenuDeBible, TrouveRange)

                    If TrouveRange Then
                        ' The range section is coloured the same way as above. Its loop leaves
                        ' only through Exit Try, so at most one range section is ever added and it
                        ' ends the scan.
                        Do
                            ligne = sr.ReadLine
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                                Exit Try
                            Else
                                ligne = Trim(ligne)
                                If ligne <> "" Then
                                    If IsNumeric(Mid(ligne, 1, 1)) Then
                                        ligne = "<font color = 'green'>" & ligne
                                        ligne = Replace(ligne, ".", ".<font color = 'black'>")
                                    End If
                                    If IsNumeric(Strings.Right(ligne, 1)) Then
                                        ligne = "<font color = 'blue'>" & ligne & "<font color = 'black'>"
                                    End If
                                    TrouveDansListeDeReference = TrouveDansListeDeReference & vbNewLine & ligne
                                End If
                            End If
                        Loop
                    End If

                End If
            Loop
        Catch ex As Exception
            ' A scan error is only logged, and whatever text was collected before it is still
            ' published.
            BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        sr.Close()


        'tous les commentaires d'un seul livre de la bible.. Hengstenberg n'a que le nouveau testament..

        If TrouveDansListeDeReference <> "" Then

            FoundInVerse = "x"
            Try

                ' The replacements run in this order. For the "@" cut, "abc" & vbNewLine & "@X"
                ' gives InStr 6 and Mid keeps 3 characters, "abc", dropping the "@" and the
                ' two-character line break before it.
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, "*", "")
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, "]", "]<font color = 'black'>")
                If InStr(TrouveDansListeDeReference, "@") Then TrouveDansListeDeReference = Mid(TrouveDansListeDeReference, 1, InStr(TrouveDansListeDeReference, "@") - 3)
                ' Each line break gets a "<br>" so that lines show separately, and text inside
                ' parentheses shows in blue. Any error in this chain is swallowed, leaving the
                ' text as transformed so far.
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, vbNewLine, vbNewLine & "<br>")
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, "(", "(<font color = 'blue'>")
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, ")", "<font color = 'black'>)")
                TrouveDansListeDeReference = Trim(TrouveDansListeDeReference)
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, "_", " ")
            Catch ex As Exception
            End Try

        Else

            FoundInVerse = ""

        End If

        Dim CelaEcrit As String = ""
        Try

            EmplacementDuFichier(716, CelaEcrit)

            ' The title block carries anchor "HGS", a link back to "#menu", and the image path
            ' from location 716.
            Dim ajout As String = "<a name = 'HGS'><a href = '#menu'><img alt = 'Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms' src='" & CelaEcrit & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hengstenberg, Commentary on John, Revelation, Ecc., Ezekiel, Psalms</font><font face = 'Gentium' size = '3'></b> "

            ' An empty result still produces a page, holding only the title and "Aucune entrée.".
            If FoundInVerse = "" Then TrouveDansListeDeReference = "<br>Aucune entrée."

            TrouveDansListeDeReference = ajout & "<br><font face= 'Gentium' size = '3'>" & TrouveDansListeDeReference & "</b><font color = 'black'>"

            Dim FichierResultat As String = ""

            'parsing
            Try
                ' Errors from Scripturize_Threading are ignored so that the page is still saved.
                Scripturize_Threading(TrouveDansListeDeReference)
            Catch ex As Exception
            End Try

            'affichage et sauvegarde
            EmplacementDuFichier(715, FichierResultat)
            ' The page goes to the path from location 715.
            EnregistreCeDocument(TrouveDansListeDeReference, FichierResultat)

        Catch ex As Exception

            BP_Log("frmMain.Ajouter_HGS_Threading : " & ex.Message & vbNewLine & ex.StackTrace)

        End Try

    End Sub

    'HAM
    Private Sub Ajouter_Hampton_Threading(ByVal mot As String)

        Dim MonFichier As String = ""
        ' Same flow as the previous method, reading the module at location 717.
        EmplacementDuFichier(717, MonFichier)

        Dim sr = New IO.StreamReader(MonFichier)
        Dim ligne = ""    'ligne du fichier de module..
        Dim FRLivreSource As String = "" 'ex.: Gen (dans le verset source)
        Dim ENLivreSource As String = ""
        Dim FRLivreSourceComplet As String = ""
        Dim ENLivreSourceInText As String = ""

        FRLivreSource = Mid(mot, 1, 3)
        DecodeAbrev(FRLivreSourceComplet, FRLivreSource)
        LivresFRtoEN(FRLivreSourceComplet, FRLivreSource)
        ENLivreSource = FRLivreSource
        ' Same header and chapter derivation as above. For example, "Jea 3:16" gives "@B 3:16" and
        ' "@B 3:".
        ENLivreSourceInText = "@" & FRLivreSource & Mid(mot, 4, mot.Length)

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        'livresource avec notre verset:
        Dim LeLivreEtSonChapitre As String = "@" & FRLivreSource & " " & mot & ":"
        Dim TrouveDansListeDeReference As String = "" '""/x
        Dim FoundInVerse = ""
        Dim Cible = ""
        Dim MonFichier2 As String = "" 'rien à faire, juste pour trouver le bon fichier de ref à ouvrir..
        EmplacementDuFichier(24, MonFichier2)
        Dim srBibleListeDeReference = New IO.StreamReader(MonFichier2)
        Dim ContenuDeBible = srBibleListeDeReference.ReadToEnd
        srBibleListeDeReference.Close()
        Dim TrouveRange As Boolean = False

        Try
            Do While sr.Peek <> -1
                ligne = sr.ReadLine
' GoTo VerifierEntete lands here with the "@" line that ended a section, which is then trimmed and
' tested as a verse or range header. The scan therefore goes on to the end of the file and can
' collect several range sections. At end of file, ligne is Nothing, Trim gives "", nothing
' matches, and the Peek test ends the loop.
VerifierEntete:
                ligne = Trim(ligne)

                'gen
                If ligne = ENLivreSourceInText Then
                    ' Lines are only trimmed and blank ones dropped; this module gets none of the
                    ' digit colouring used above.
                    Do
                        ligne = sr.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then GoTo VerifierEntete
                        If IsNumeric(Strings.Right(ligne, 1)) And InStr(ligne, ":") <> 0 And ligne <> "" Then
                            Exit Do
                        Else
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                TrouveDansListeDeReference = TrouveDansListeDeReference & vbNewLine & ligne
                            End If
                        End If
                    Loop
                End If

                'found in verse
                If InStr(ligne, LeLivreEtSonChapitre) <> 0 And InStr(ligne, "-") <> 0 Then

                    'controle de la liste de bible pour voir si les versets sont dans le range.
                    ligne = Replace(ligne, "@", "")
                    Cible = Replace(ENLivreSourceInText, "@", "")

                    'convertir les noms en anglais (Bishops = Palmer.txt) = english name(s) Hengstenberg .. Do'h!
                    FRLivreSource = ""

                    DecodeAbrev(FRLivreSourceComplet, FRLivreSource)
                    'Pour trouver ton verset dans le module, il faudra donc le mettre dans le format du module!
                    ligne = Replace(ligne, ENLivreSource, FRLivreSource)
                    Cible = Replace(Cible, ENLivreSource, FRLivreSource)

                    ' A header that fails the range check is skipped, and the outer loop moves to
                    ' its next line.
                    VerifSiMonVersetEstDansCeRange(ligne, Cible, ContenuDeBible, TrouveRange)

                    If TrouveRange Then
                        ' The collected range section ends at the next "@" header, which is
                        ' re-examined rather than ending the scan.
                        Do
                            ligne = sr.ReadLine
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then
                                GoTo VerifierEntete
                            Else
                                ligne = Trim(ligne)
                                If ligne <> "" Then
                                    TrouveDansListeDeReference = TrouveDansListeDeReference & vbNewLine & ligne
                                End If
                            End If
                        Loop
                    End If

                End If
            Loop
        Catch ex As Exception
            ' As above, errors are logged and partial results are kept.
            BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        sr.Close()


        If TrouveDansListeDeReference <> "" Then

            FoundInVerse = "x"
            Try

                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, "*", "")
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, "]", "]<font color = 'black'>")
                ' The same cut as in the first method: if an "@" is present, the two characters
                ' before it are dropped along with everything from it onward.
                If InStr(TrouveDansListeDeReference, "@") Then TrouveDansListeDeReference = Mid(TrouveDansListeDeReference, 1, InStr(TrouveDansListeDeReference, "@") - 3)
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, vbNewLine, vbNewLine & "<br>")
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, "(", "(<font color = 'blue'>")
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, ")", "<font color = 'black'>)")
                TrouveDansListeDeReference = Trim(TrouveDansListeDeReference)
                TrouveDansListeDeReference = Replace(TrouveDansListeDeReference, "_", " ")
            Catch ex As Exception
            End Try

        Else

            FoundInVerse = ""

        End If

        Dim CelaEcrit As String = ""
        Try

            ' The title uses anchor "HPT" and the image from location 719.
            EmplacementDuFichier(719, CelaEcrit)

            Dim ajout As String = "<a name = 'HPT'><a href = '#menu'><img alt = 'Hampton, Commentaries' src='" & CelaEcrit & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Hampton, Commentaries</font><font face = 'Gentium' size = '3'></b> "

            If FoundInVerse = "" Then TrouveDansListeDeReference = "<br>Aucune entrée."

            TrouveDansListeDeReference = ajout & "<br><font face= 'Gentium' size = '3'>" & TrouveDansListeDeReference & "</b><font color = 'black'>"

            Dim FichierResultat As String = ""

            'parsing
            Try
                Scripturize_Threading(TrouveDansListeDeReference)
            Catch ex As Exception
            End Try

            'affichage et sauvegarde
            EmplacementDuFichier(718, FichierResultat)
            ' The Hampton page is written to location 718.
            EnregistreCeDocument(TrouveDansListeDeReference, FichierResultat)

        Catch ex As Exception
            BP_Log("frmMain.Ajouter_Hampton_Threading: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    'CBS
    Private Sub Ajouter_CBS_Threading(ByVal mot As String)

        Dim MonFichier As String = ""
        ' The Cambridge module is read from location 724.
        EmplacementDuFichier(724, MonFichier)

        Dim sr = New IO.StreamReader(MonFichier)
        Dim ligne = ""    'ligne du fichier de module..
        Dim FRLivreSource As String = "" 'ex.: Gen (dans le verset source)
        Dim ENLivreSource As String = ""
        Dim FRLivreSourceComplet As String = ""
        Dim ENLivreSourceInText As String = ""

        FRLivreSource = Mid(mot, 1, 3)
        DecodeAbrev(FRLivreSourceComplet, FRLivreSource)
        LivresFRtoEN(FRLivreSourceComplet, FRLivreSource)
        ENLivreSource = FRLivreSource
        ENLivreSourceInText = "@" & FRLivreSource & Mid(mot, 4, mot.Length)
        ' ENLivreSourceInText is cut at ":" to the chapter header, so "@B 3:16" becomes "@B 3".
        ' ENLivreSourceInText_Chap keeps the full verse header. Its _Sauv copy is what the verse
        ' block matches, and it is later overwritten with the verse heading.
        ENLivreSourceInText = Mid(ENLivreSourceInText, 1, InStr(ENLivreSourceInText, ":") - 1)
        Dim ENLivreSourceInText_Chap As String = "@" & FRLivreSource & Mid(mot, 4, mot.Length)
        Dim ENLivreSourceInText_Chap_Sauv As String = ENLivreSourceInText_Chap

        mot = Mid(mot, InStr(mot, " ") + 1, mot.Length)
        mot = Mid(mot, 1, InStr(mot, ":") - 1)

        'livresource avec notre verset:
        Dim LeLivreEtSonChapitre As String = "@" & FRLivreSource & " " & mot & ":"
        Dim TrouveDansListeDeReference As String = "" '""/x
        ' TrouveDansListeDeReference receives the chapter section and every range section.
        ' TrouveDansListeDeReference2 receives the exact verse section.
        Dim TrouveDansListeDeReference2 As String = "" '""/x
        Dim FoundInText As String = ""

        Dim Cible As String = ""
        Dim MonFichier2 As String = "" 'rien à faire, juste pour trouver le bon fichier de ref à ouvrir..
        EmplacementDuFichier(24, MonFichier2)
        Dim srBibleListeDeReference = New IO.StreamReader(MonFichier2)
        Dim ContenuDeBible As String = srBibleListeDeReference.ReadToEnd
        srBibleListeDeReference.Close()
        Dim TrouveRange As Boolean = False


        Try
            Do While sr.Peek <> -1

                ligne = sr.ReadLine
VerifierEntete:
                ligne = Trim(ligne)

                'commentaire à l'introduction du livre
                If ligne = ENLivreSourceInText Then
                    ' Blocks here end with Exit Do, not Exit Try, so the scan goes on and chapter,
                    ' verse and range sections can all be collected in one pass. The "@" header
                    ' that ends this block is tested below as a possible verse or range section.
                    Do
                        ' The chapter section ends at the next "@" line or at end of file, where
                        ' Trim of Nothing gives "" and nothing below matches.
                        ligne = sr.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then Exit Do
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            If ligne <> "" Then
                                TrouveDansListeDeReference = TrouveDansListeDeReference & vbNewLine & ligne
                            End If
                        End If
                    Loop
                End If
                ' Trim is needed because an "@" line that ended the chapter block comes back
                ' untrimmed. Lines containing "]" open bold green, and every line closes bold and
                ' returns to black.
                If Trim(ligne) = ENLivreSourceInText_Chap_Sauv Then
                    Do
                        ligne = sr.ReadLine
                        If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then GoTo VerifierEntete
                        ligne = Trim(ligne)
                        If ligne <> "" Then
                            If InStr(ligne, "]") Then
                                ligne = "<b><font color = 'green'>" & ligne
                            End If
                            TrouveDansListeDeReference2 = TrouveDansListeDeReference2 & vbNewLine & ligne & "</b><font color = 'black'>"
                        End If
                    Loop
                ElseIf InStr(ligne, LeLivreEtSonChapitre) <> 0 And InStr(ligne, "-") <> 0 Then

                    'commentaire dans le verset!

                    'controle de la liste de bible pour voir si les versets sont dans le range.
                    ligne = Replace(ligne, "@", "")
                    ' The range check targets the full verse header, not the chapter header.
                    Cible = Replace(ENLivreSourceInText_Chap, "@", "")

                    'convertir les noms en anglais (Bishops = Palmer.txt) = english name(s) Hengstenberg .. Do'h!
                    FRLivreSource = ""

                    DecodeAbrev(FRLivreSourceComplet, FRLivreSource)
                    'Pour trouver ton verset dans le module, il faudra donc le mettre dans le format du module!
                    ligne = Replace(ligne, ENLivreSource, FRLivreSource)
                    Cible = Replace(Cible, ENLivreSource, FRLivreSource)

                    VerifSiMonVersetEstDansCeRange(ligne, Cible, ContenuDeBible, TrouveRange)

                    ' Range text is formatted like the verse text but lands in the chapter buffer,
                    ' after the chapter introduction.
                    If TrouveRange Then
                        Do
                            ligne = sr.ReadLine
                            If ligne Is Nothing OrElse InStr(ligne, "@") <> 0 Then GoTo VerifierEntete
                            ligne = Trim(ligne)
                            If ligne <> "" Then
                                If InStr(ligne, "]") Then
                                    ligne = "<b><font color = 'green'>" & ligne
                                End If
                                TrouveDansListeDeReference = TrouveDansListeDeReference & vbNewLine & ligne & "</b><font color = 'black'>"
                            End If
                        Loop
                    End If
                End If

            Loop
        Catch ex As Exception
            BP_Log(ex.Message & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        sr.Close()


        ' With chapter or range text present, the chapter header loses its "@" and becomes a green
        ' heading: "@B 3" yields two em dashes and "B 3" above that text.
        If TrouveDansListeDeReference <> "" Then ENLivreSourceInText = Mid(ENLivreSourceInText, 2, ENLivreSourceInText.Length) : TrouveDansListeDeReference = "<b><br><font color = 'green'>&#8212;&#8212;" & ENLivreSourceInText & "</b><br><font color = 'black'>" & TrouveDansListeDeReference
        ' Chapter and range text reach the page only through this append. They follow any verse
        ' notes, which get their own heading, after a "<br>".
        If TrouveDansListeDeReference2 <> "" Then ENLivreSourceInText_Chap_Sauv = "<b><font color = 'green'>&#8212;&#8212;" & Mid(ENLivreSourceInText_Chap, 2, ENLivreSourceInText_Chap_Sauv.Length) & "<font color = 'black'></b>" : TrouveDansListeDeReference2 = ENLivreSourceInText_Chap_Sauv & TrouveDansListeDeReference2
        If TrouveDansListeDeReference <> "" Then TrouveDansListeDeReference2 = TrouveDansListeDeReference2 & "<br>" & TrouveDansListeDeReference
        If TrouveDansListeDeReference2 <> "" Then

            FoundInText = "x"
            Try

                TrouveDansListeDeReference2 = Replace(TrouveDansListeDeReference2, "*", "")
                ' Each "]" also closes the bold opened on green lines.
                TrouveDansListeDeReference2 = Replace(TrouveDansListeDeReference2, "]", "]</b><font color = 'black'>")
                ' As in the other methods, the text is cut just before the first "@", dropping the
                ' preceding two-character line break.
                If InStr(TrouveDansListeDeReference2, "@") Then TrouveDansListeDeReference2 = Mid(TrouveDansListeDeReference2, 1, InStr(TrouveDansListeDeReference2, "@") - 3)
                TrouveDansListeDeReference2 = Replace(TrouveDansListeDeReference2, vbNewLine, vbNewLine & "<br>")
                TrouveDansListeDeReference2 = Replace(TrouveDansListeDeReference2, "(", "(<font color = 'blue'>")
                TrouveDansListeDeReference2 = Replace(TrouveDansListeDeReference2, ")", "<font color = 'black'>)")
                TrouveDansListeDeReference2 = Trim(TrouveDansListeDeReference2)
                TrouveDansListeDeReference2 = Replace(TrouveDansListeDeReference2, "_", " ")
            Catch ex As Exception
            End Try

        Else

            FoundInText = ""

        End If
        Dim CelaEcrit As String = ""
        Try

            ' The title uses anchor "CSC" and the image from location 726.
            EmplacementDuFichier(726, CelaEcrit)


            Dim ajout As String = "<a name = 'CSC'><a href = '#menu'><img alt = 'The Cambridge Bible for Schools and Colleges (54 vols) ' src='" & CelaEcrit & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  The Cambridge Bible for Schools and Colleges (54 vols) </font><font face = 'Gentium' size = '3'></b> "

            ' When neither buffer had text, only the title and "Aucune entrée." are saved.
            If FoundInText = "" Then TrouveDansListeDeReference2 = "<br>Aucune entrée."

            TrouveDansListeDeReference2 = ajout & "<br><font face= 'Gentium' size = '3'>" & TrouveDansListeDeReference2 & "</b><font color = 'black'>"

            Dim FichierResultat As String = ""

            'parsing
            Try
                ' The merged HTML is passed to Scripturize_Threading, and any error from it is
                ' ignored.
                Scripturize_Threading(TrouveDansListeDeReference2)
            Catch ex As Exception
            End Try

            'affichage et sauvegarde
            EmplacementDuFichier(725, FichierResultat)
            ' The page is saved to location 725.
            EnregistreCeDocument(TrouveDansListeDeReference2, FichierResultat)
        Catch ex As Exception

            ' This catches failures in building or saving the page. Failures in the scan were
            ' logged separately above.
            BP_Log("frmMain.Ajouter_CBS_Threading : " & ex.Message & vbNewLine & ex.StackTrace)

        End Try

    End Sub


End Class
