' Builds per-verse lists of word and Strong-number pairs in French, Greek or Hebrew, writes each
' list to a file located through EmplacementDuFichier, then hands off to the interlinear parser
' for the book's testament. It also holds one-off helpers that scan folders of text or HTML files
' to pull out entry names or references, download pages, or look Hebrew words up in a lemma base.
' InterlinearParser sets the order: the French list is written first, then the Greek or Hebrew
' one, then the parser runs. Each list builder finds the verse by its header text, reshapes the
' matched text into "word, number" lines, and mostly swallows errors, so a missing verse yields
' empty output.
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Keeps only the text after the last "»": the string is reversed, cut before its first "»",
    ''' and reversed back. For example, "a»b»cd" becomes "dc»b»a", which is cut to "dc" and restored
    ''' as "cd". With no "»", InStr gives 0 and Mid gets length -1, which throws. The Catch then
    ''' leaves art unchanged and skips SuppressionLettres.
    ''' </summary>
    Private Sub TraitementArticle_DBT(ByRef art As String)
        Try
            Dim rev As String = StrReverse(art)
            rev = Mid(rev, 1, InStr(rev, "»") - 1)
            art = StrReverse(rev)
            SuppressionLettres(art)
        Catch ex As Exception

        End Try
    End Sub
#Region "BIBLIOTHEQUE"

    Private Sub BibliothèqueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BibliothèqueToolStripMenuItem.Click
        frmBibliotheque.Show()
    End Sub
#End Region

    Private Sub MaFoncTemp4()
        Dim t_Ln As String = ""
        Dim t_Ln2 As String = ""
        Dim chem As String = "D:\temp\JewishEncyclopedia"
        Dim fichier As String = ""
        Dim leC As IO.StreamReader = Nothing
        Dim lettre As String = ""
#Region "GET FILES"
        Dim t_Knt() As String = Directory.GetFiles(chem)
        ' Count of files (upper bound + 1). An empty folder gives 0, so the loop body never runs.
        Dim tUB As Integer = t_Knt.GetUpperBound(0) + 1
        Dim err As String = ""
        For i As Integer = 0 To tUB - 1
            fichier = t_Knt(i)
#Region "From page to v1"
            leC = New IO.StreamReader(fichier)
            Try
                While leC.Peek <> -1
                    t_Ln = leC.ReadLine
                    If InStr(t_Ln, "@D:\temp\TJE\") <> 0 Then
                        ' Cutting one character after the start of "TJE\" and then after the next
                        ' "\" leaves the file name. For example, "@D:\temp\TJE\Abel.html" gives
                        ' "Abel.html", and the next line turns that into "Abel".
                        lettre = Mid(t_Ln, InStr(t_Ln, "TJE\") + 1)
                        lettre = Mid(lettre, InStr(lettre, "\") + 1)
                        lettre = Replace(lettre, ".html", "")
                        t_Ln2 = t_Ln2 & vbNewLine & lettre
                    End If
                End While
                leC.Close()
            Catch
                ' A file whose reading fails is added to the comma-separated err list and the loop
                ' moves on to the next file.
                err = err & "," & fichier

            End Try

#End Region
        Next
#End Region
        ' Each name is added with a leading newline, so the saved text starts with an empty line.
        EnregistreCeDocument(t_Ln2, "D:\temp\Liste_TJE.txt")
        MsgBox("Fini pour lettre ")
        err = ""
    End Sub
    ''' <summary>
    ''' Repeatedly asks for a letter until "fini" is typed. Each round scans the same folder and
    ''' writes its "ref=" tokens and its failing files to files named after that letter. The letter
    ''' only affects the output file names; the scan is identical every round.
    ''' </summary>
    Private Sub MaFoncTemp3()
        Dim t_Ln As String = ""
        Dim t_Ln2 As String = ""
        Dim taille As Integer = 0
        Dim chem As String = "D:\temp\TJEF"
        Dim fichier As String = ""
        Dim lettre As String = ""
#Region "GET FILES"
        ' The file list is taken once, before the prompt loop, so the refs and error files written
        ' into this folder during the session are never scanned.
        Dim t_Knt() As String = Directory.GetFiles(chem)
        taille = t_Knt.GetUpperBound(0) + 1

        Dim lettreC As String = ""

        While True
            ' Cancelling the InputBox returns an empty string, which is not "fini", so it runs
            ' another round with an empty letter in the file names.
            lettreC = InputBox("Lettre")
            If lettreC = "fini" Then
                Exit While
            Else



                Dim err As String = ""
                t_Ln2 = ""
                For i As Integer = 0 To taille - 1
                    fichier = t_Knt(i)

                    Dim st As New StreamReader(fichier)
                    t_Ln = st.ReadToEnd
                    st.Close()
                    Dim t_Arl() As String = t_Ln.Split(vbCr)

                    Try
#Region "From page to v1"
                        For j = LBound(t_Arl) To UBound(t_Arl)
                            t_Ln = t_Arl(j)
                            If InStr(t_Ln, "Catania") <> 0 Then
                                t_Ln = t_Ln
                            End If
                            If InStr(t_Ln, "@D:\temp\") <> 0 Then
                                ' Tracks the current entry from its path line. Text after "E\" is
                                ' cut at the first dot, so "@D:\temp\TJE\Abel.html" gives "Abel".
                                ' The value carries over to the later "ref=" lines of the same
                                ' file.
                                lettre = Mid(t_Ln, InStr(t_Ln, "E\") + 2)
                                lettre = Mid(lettre, 1, InStr(lettre, ".") - 1)
                            End If
                            If InStr(t_Ln, "ref=") <> 0 Then
                                ' The line is split on spaces, and each token holding "ref=" is
                                ' stored as "entry;|token|".
                                Dim argb() As String = t_Ln.Split(" ")
                                For y = LBound(argb) To UBound(argb)
                                    t_Ln = argb(y)
                                    If InStr(t_Ln, "ref=") <> 0 Then
                                        ' t_Ln2 is reset for each letter, so each refs file
                                        ' holds only the results of its own letter.
                                        t_Ln2 = t_Ln2 & vbNewLine & lettre & ";|" & t_Ln & "|"
                                    End If

                                Next
                            End If
                        Next
#End Region
                    Catch
                        err = err & "," & fichier

                    End Try

                Next
#End Region
                EnregistreCeDocument(t_Ln2, "D:\temp\TJEF\refs" & lettreC & ".txt")
                EnregistreCeDocument(err, "D:\temp\TJEF\Erreurs_Lettre_" & lettreC & ".txt")
                MsgBox("Fini pour lettre " & lettreC)
            End If
        End While

    End Sub


    ''' <summary>
    ''' Scans the files in D:\temp for lines that link under "/encyclopedias/tje/" and hold "33%".
    ''' From each such line it builds a page address and downloads the page into D:\temp\TJE, named
    ''' after the link text.
    ''' </summary>
    Private Sub MaFoncTemp2()

        Dim t_Ln As String = ""
        Dim t_Ln2 As String = ""
        Dim chem As String = "D:\temp"
        Dim fichier As String = ""
        Dim mot As String = ""
        Dim adres As String = ""
#Region "GET FILES"
        Dim t_Knt() As String = Directory.GetFiles(chem)
        Dim tUB As Integer = t_Knt.GetUpperBound(0) + 1

        Dim err As String = ""
        For i As Integer = 0 To tUB - 1
            fichier = t_Knt(i)
            If Mid(fichier, 1, 1).ToUpper = "B" Then
                fichier = fichier
            End If
            Dim st As New StreamReader(fichier)
            t_Ln = st.ReadToEnd
            st.Close()
            Dim t_Arl() As String = t_Ln.Split(vbLf)

#Region "From page to v1"
            For j = LBound(t_Arl) To UBound(t_Arl)
                t_Ln = t_Arl(j)
                If InStr(t_Ln, "/encyclopedias/tje/") <> 0 And InStr(t_Ln, "33%") <> 0 Then
                    ' Trace for a line holding "/tje/abel.html">Abel</a>": the cut at "/tje/" and
                    ' the first "/" leaves "tje/abel.html">Abel</a>". The link text "Abel" is
                    ' taken between the next ">" and "<". The next "/" and the first dot leave
                    ' "abel", which becomes "abel.html".
                    t_Ln = Mid(t_Ln, InStr(t_Ln, "/tje/"))
                    t_Ln = Mid(t_Ln, InStr(t_Ln, "/") + 1)
                    mot = Mid(t_Ln, InStr(t_Ln, ">") + 1)
                    mot = Mid(mot, 1, InStr(mot, "<") - 1)
                    t_Ln = Mid(t_Ln, InStr(t_Ln, "/") + 1)
                    t_Ln = Mid(t_Ln, 1, InStr(t_Ln, ".") - 1) & ".html"
                    adres = "http://www.studylight.org/encyclopedias/tje/" & t_Ln
                    Try
                        My.Computer.Network.DownloadFile(adres, "D:\temp\TJE\" & mot & ".html")
                    Catch
                        ' Each failed download adds its name to err, which is saved to tmp.txt at
                        ' the end.
                        err = err & "," & mot & ","
                    End Try

                End If
            Next
#End Region

        Next
#End Region
        Clipboard.Clear()
        If t_Ln2 <> "" Then Clipboard.SetText(t_Ln2)
        Dim t_f As String = ""
        EmplacementBibliotheque_Threading(3, t_f)
        EnregistreCeDocument(err, "D:\temp\tmp.txt")
    End Sub
    ''' <summary>
    ''' Loads the whole lemma base once, then reads tov.bpf line by line. Lines holding ":" are
    ''' copied as they are. Other lines have their words looked up one by one and added as "word_H"
    ''' followed by the match. The result goes to the clipboard.
    ''' </summary>
    Private Sub MaFoncTemp()
        Dim i As Integer = 0
        Dim str As String = ""
        Dim Str2 As String = ""
        Dim str_Str As String = ""
        Dim tmp As String = ""
        Dim tmp2 As String = ""
        Dim chTov As String = My.Application.Info.DirectoryPath & "\lex\at_morph\base_lemme_AT.bpf"
        Dim fileReader As String = ""
        Dim sr As StreamReader = New StreamReader(chTov)
        Dim t_fi As String = sr.ReadToEnd() 'lecture du fichier 
        sr.Close()
        Dim t_Str As Integer = 0


        chTov = My.Application.Info.DirectoryPath & "\tools\tov.bpf"
        sr = New StreamReader(chTov)
        Dim mot As String = ""
        Dim Arg_mot() As String = Nothing
        Dim mot_Simp As String = ""
        Try

            While sr.Peek <> -1
                str = sr.ReadLine
                If InStr(str, ":") <> 0 And IsNumeric(Val(Microsoft.VisualBasic.Right(str, 1))) Then
                    Str2 = Str2 & vbNewLine & str
                Else
                    ' Tabs become "//" so the word group can be cut out. For example, "a<tab>b c
                    ' d<tab>e" becomes "a//b c d//e", which gives "c d" and then the words "c" and
                    ' "d".
                    str = Replace(str, vbTab, "//")
                    mot = Mid(str, InStr(str, "//") + 2)
                    mot = Mid(mot, InStr(mot, " ") + 1)
                    mot = Trim(Mid(mot, 1, InStr(mot, "//") - 1))
                    Arg_mot = mot.Split(" ")
                    For i = LBound(Arg_mot) To UBound(Arg_mot)
                        mot_Simp = Arg_mot(i)
                        Try
                            tmp = ""
                            Strong_Depuis_MotHebreuUniSansAccents(mot_Simp, tmp, t_fi)
                            ' When no line matches, tmp stays empty and the output is just
                            ' "word_H".
                            Str2 = Str2 & vbNewLine & mot_Simp & "_H" & tmp
                        Catch ex As Exception
                            tmp2 = ex.Message & ex.StackTrace
                        End Try
                    Next

                End If

            End While
        Catch ex As Exception
            tmp2 = ex.Message & ex.StackTrace
        End Try
        sr.Close()
        Clipboard.Clear()
        Clipboard.SetText(Str2)
        MsgBox("fini")
#Region "Analyse du document"




#End Region


    End Sub
    ''' <summary>
    ''' Scans the base text for the first line containing ";word;" and returns that line after
    ''' SuppressionLettres. If the first pass fails, the word is rewritten by
    ''' HebreuUni_BetaSansAccents and searched again. With no match in either pass, strong is left
    ''' as the caller passed it.
    ''' </summary>
    Private Sub Strong_Depuis_MotHebreuUniSansAccents(ByVal mot As String, ByRef strong As String, ByVal tovtxt As String)
        'Recherche dans BD_25(hebreu_strong.bpf) ou dans BD_52
        Dim chTov As String = My.Application.Info.DirectoryPath & "\lex\at_morph\base_lemme_AT.bpf"
        Dim mot_rech As String = ""
        ' Splitting on vbCr only leaves the vbLf at the start of each following line when the file
        ' has CRLF endings.
        Dim t_BD() As String = tovtxt.Split(vbCr)
        Dim trouve As Boolean = False
        'Première recherche avec caractère hebreu unicode sans accent
        Try
            For i = LBound(t_BD) To UBound(t_BD)
                ' Adding ";" lets a word in the last field match ";word;". A word in the first
                ' field has no ";" before it and never matches.
                mot_rech = t_BD(i) & ";"
                If InStr(mot_rech, ";" & mot & ";") <> 0 Then
                    SuppressionLettres(mot_rech)
                    strong = mot_rech
                    trouve = True
                    Exit For
                End If
            Next
            If Not trouve Then
                ' mot is ByVal, so this rewrite stays local to the second pass.
                HebreuUni_BetaSansAccents(mot)
                'deuxieme recherche avec caractère hebreu beta sans accent
                For i = LBound(t_BD) To UBound(t_BD)
                    mot_rech = t_BD(i) & ";"
                    If InStr(mot_rech, ";" & mot & ";") <> 0 Then
                        SuppressionLettres(mot_rech)
                        strong = mot_rech
                        trouve = True
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            mot_rech = ex.Message & ex.StackTrace
        End Try
    End Sub
    ''' <summary>
    ''' Drops one leading zero, so "01" becomes "1", but "001" only becomes "01". It then returns
    ''' the text after the first ";" of the first line that starts with "num;". If no line matches,
    ''' abrev is left unchanged.
    ''' </summary>
    Private Sub NumBJCtoAbrev(ByVal num As String, ByRef abrev As String)
        If Mid(num, 1, 1) = "0" Then
            num = Mid(num, 2)
        End If
        Dim CHM As String = ""
        EmplacementDuFichier(943, CHM)
        Dim str As String = ""
        Dim sr As StreamReader = New StreamReader(CHM)
        While sr.Peek <> -1
            str = sr.ReadLine
            ' The ";" after the number stops "1" from matching a line starting "12;".
            If Microsoft.VisualBasic.Left(str, num.Length + 1) = num & ";" Then
                abrev = Mid(str, InStr(str, ";") + 1)
                Exit While
            End If
        End While
        sr.Close()
    End Sub

    Private Sub InterlinearParserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterlinearParserToolStripMenuItem.Click
        InterlinearParser(cboLivres.Text, txtChapitre.Text, txtVerset.Text)
    End Sub
    ''' <summary>
    ''' Any value other than "AT" writes the Greek list. The parser itself runs only for "NT" or
    ''' "AT", so any other value writes the lists but shows nothing.
    ''' </summary>
    Public Sub InterlinearParser(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
#Region "Préparation de l'affichage des Strong"
        'Prise en compte des Strongs en français
        EnregistreLEsStrongsDuVersetFrancais(livre, chapitre, verset)
        Dim AT_ou_NT As String = ""
        ATouNT(livre, AT_ou_NT)
        If AT_ou_NT <> "AT" Then
            'Prise en compte des Strongs en grec
            EnregistreLEsStrongsDuVersetGrec(livre, chapitre, verset)
        Else
            'Prise en compte des Strongs en hebreu
            EnregistreLEsStrongsDuVersetHebreu(livre, chapitre, verset)
        End If
#End Region
        If AT_ou_NT = "NT" Then
            InterlinearParser_NT()
            Exit Sub
        End If
        If AT_ou_NT = "AT" Then
            InterlinearParser_AT()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Finds the line that starts with "abbrev chapter:verse " and splits it into entries at each
    ''' "@". For each entry it writes "word, Strong" to the file from EmplacementDuFichier(924).
    ''' </summary>
    Private Sub EnregistreLEsStrongsDuVersetGrec(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim CHM As String = ""
        EmplacementDuFichier(74, CHM)
        Dim abrevLi As String = ""
        DecodeAbrev(livre, abrevLi)
        ' The trailing space keeps "1:1" from matching "1:10".
        Dim Entete As String = abrevLi & " " & chapitre & ":" & verset & " "
        Dim str As String = ""
        Dim sr As StreamReader = New StreamReader(CHM)
        Try
            While sr.Peek <> -1

                str = sr.ReadLine
                If Microsoft.VisualBasic.Left(str, Entete.Length) = Entete Then
                    Exit While
                End If
            End While
        Catch ex As Exception

        End Try
        sr.Close()
        ' If the loop ended without a match, str holds the file's last line, so it is cleared
        ' here.
        If Microsoft.VisualBasic.Left(str, Entete.Length) <> Entete Then str = ""
        str = Replace(str, Entete, "")
        str = Replace(str, "@", vbNewLine)
#Region "Supression redondance"

#End Region
        ' Enregistrement pour traitement
        EmplacementDuFichier(77, CHM)
        ' The text is written to a file and read back so that each "@" entry becomes its own line.
        EnregistreCeDocument(str, CHM)
        EmplacementDuFichier(77, CHM)
        sr = New StreamReader(CHM)
        Dim mot As String = ""
        Dim strong As String = ""
        Dim df As String = ""
        Dim dfstr As String = ""
        Try
            While sr.Peek <> -1
                str = sr.ReadLine
                str = Trim(str)
                ' The first token is the word, passed lowercased through BetaVersUnicodeGrec. The
                ' Strong number is the fifth token: for "w t1 t2 t3 n rest", three more tokens are
                ' skipped, giving "n". A line with too few spaces makes Mid throw, and the Catch
                ' ends the whole loop, dropping the entries after it.
                mot = Mid(str, 1, InStr(str, " ") - 1)
                BetaVersUnicodeGrec(mot.ToLower, mot)
                str = Mid(str, InStr(str, " ") + 1)
                str = Mid(str, InStr(str, " ") + 1)
                str = Mid(str, InStr(str, " ") + 1)
                strong = Mid(str, 1, InStr(str, " ") - 1)
                df = mot & ", " & strong
                dfstr = dfstr & vbNewLine & df
                df = ""
            End While
        Catch ex As Exception

        End Try
        sr.Close()
        EmplacementDuFichier(924, CHM)
        EnregistreCeDocument(dfstr, CHM)
    End Sub
    ''' <summary>
    ''' Reads the book's own file, takes the first run of consecutive lines containing "
    ''' chapter:verse.", and writes one "word, Strong" line for each of them.
    ''' </summary>
    Private Sub EnregistreLEsStrongsDuVersetHebreu(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        Dim CHM As String = ""
        EmplacementDuFichier(17, CHM)
        CHM = CHM & livre & ".bpf"
        Dim Entete As String = " " & chapitre & ":" & verset & "."
        Dim str As String = ""
        Dim str_Str As String = ""
        Dim tmp As String = ""
        Dim mot As String = ""
        Dim strong As String = ""
        Dim sr As StreamReader = New StreamReader(CHM)
        Try
            While sr.Peek <> -1
                str = sr.ReadLine
                If str.Contains(Entete) Then
                    ' The Strong number lies between the first and second ";". The word is the
                    ' whole tail after the first ";", passed through SuppressionChiffres with
                    ' every ";" removed.
                    strong = Mid(str, InStr(str, ";") + 1)
                    strong = Mid(strong, 1, InStr(strong, ";") - 1)
                    mot = Mid(str, InStr(str, ";") + 1)
                    SuppressionChiffres(mot)
                    mot = Replace(mot, ";", "")
                    str_Str = mot & ", " & strong
                    tmp = str_Str
                    While True
                        str = sr.ReadLine
                        ' The first line without the header ends the run. If the file ends inside
                        ' the run, ReadLine returns Nothing, Contains throws, and the Catch keeps
                        ' what was gathered.
                        If str.Contains(Entete) = False Then Exit While

                        strong = Mid(str, InStr(str, ";") + 1)
                        strong = Mid(strong, 1, InStr(strong, ";") - 1)
                        mot = Mid(str, InStr(str, ";") + 1)
                        SuppressionChiffres(mot)
                        mot = Replace(mot, ";", "")
                        str_Str = mot & ", " & strong
                        ' A later run that is not next to this one restarts tmp at the line that
                        ' sets tmp, so only the last run is kept.
                        tmp = tmp & vbNewLine & str_Str
                    End While
                End If
            End While
        Catch ex As Exception

        End Try
        sr.Close()
        EmplacementDuFichier(925, CHM)
        EnregistreCeDocument(tmp, CHM)
    End Sub
    ''' <summary>
    ''' Finds the French verse line, cuts it after each "&lt;number&gt;" tag, and pairs the text
    ''' before each tag with that number. The pairs are written one per line to the file from
    ''' EmplacementDuFichier(926).
    ''' </summary>
    Private Sub EnregistreLEsStrongsDuVersetFrancais(ByVal livre As String, ByVal chapitre As String, ByVal verset As String)
        'Recherche du n° Strong des mots en français
        Dim chm As String = ""
        EmplacementDuFichier(100, chm)
        Dim abrevLi As String = ""
        DecodeAbrev(livre, abrevLi)
        Dim Entete As String = abrevLi & " " & chapitre & ":" & verset & " "
        Dim str As String = ""
        Dim tmp As String = ""
        Dim tmp2 As String = ""
        Dim tmp3 As String = ""
        Dim memSt As String = ""
        Dim memRes As String = ""
        Dim sr As StreamReader = New StreamReader(chm)
        Try
            While sr.Peek <> -1
                str = sr.ReadLine
                If str.Contains(Entete) Then Exit While
            End While
        Catch ex As Exception

        End Try
        sr.Close()
        If Not str.Contains(Entete) Then str = ""
        If str <> "" Then
            str = Replace(str, Entete, "")
            ' Every ">" ends an entry. Colons, commas and periods are then removed from the whole
            ' verse.
            str = Replace(str, ">", ">" & vbNewLine)
            str = Replace(str, ":", "")
            str = Replace(str, ",", "")
            str = Replace(str, ".", "")
            Dim ARG() As String = Nothing
            ARG = str.Split(vbCr)
            tmp = str
            memRes = ""
            For i = LBound(ARG) To UBound(ARG)
                tmp3 = ARG(i)
                tmp3 = Replace(tmp3, vbLf, "")
                tmp3 = Trim(tmp3)
                ' A leading "(...)" group is dropped from the entry.
                If Mid(tmp3, 1, 1) = "(" Then
                    tmp3 = Mid(tmp3, InStr(tmp3, ")") + 1)
                End If
                tmp3 = Trim(tmp3)
                If InStr(tmp3, "<") <> 0 Then
                    ' memSt is not reset between entries, so a piece without a tag, such as text
                    ' after the last ">", takes the number of the previous entry. For example,
                    ' "mot <123>" gives 123.
                    memSt = Mid(tmp3, InStr(tmp3, "<") + 1)
                    memSt = Mid(memSt, 1, InStr(memSt, ">") - 1)
                End If
                tmp2 = tmp3
                SuppressionChiffres(tmp2)
                tmp2 = Replace(tmp2, "<", "")
                tmp2 = Replace(tmp2, ">", "")
                tmp2 = Trim(tmp2)
                tmp3 = tmp2
                tmp = tmp3 & ", " & memSt
                ' Empty pieces are skipped. The list is joined with "@" and the leading one is
                ' removed below, so this output has no leading empty line.
                If tmp3 <> "" Then memRes = memRes & "@" & tmp
                tmp2 = tmp3
            Next
        End If
        If memRes <> "" Then
            memRes = Mid(memRes, 2)
            memRes = Replace(memRes, "@", vbNewLine)
        End If
        EmplacementDuFichier(926, chm)
        EnregistreCeDocument(memRes, chm)
    End Sub

End Class
