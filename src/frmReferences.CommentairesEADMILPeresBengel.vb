' Builds HTML reference sections for one Bible passage, each from its own data file. The locations
' of the data file, the header icon and the output file all come from EmplacementDuFichier by
' numeric key. Ajouter_EAD, Ajouter_MIL and Ajouter_BENGEL share one path: read the commentary
' file line by line, keep the lines under the first heading that matches the passage, add font
' tags, prepend a titled icon anchor, run Scripturize and save with EnregistreCeDocument.
' Ajouter_ECF instead gathers every matching index line into a list of links, titled through
' TitreVolumeECFDepuisNomFichier. Each builds its search key from the passage's first three
' characters after DecodeAbrev and LivresFRtoEN.
Option Strict Off
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports Microsoft.win32
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing
Imports System.IO

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form
    Private Sub Ajouter_EAD(ByVal passage As String)
        Dim emplacement As String = ""

        EmplacementDuFichier(404, emplacement)
        ' The reader is created outside any Try, so a missing or unreadable commentary file raises
        ' to the caller before anything is written.
        Dim objReader As New System.IO.StreamReader(emplacement)
        Dim ligne As String = ""
        Dim VolumeEAD As String = ""
        Dim abr, occurence, test, tablo As String


        ' abr holds the first three characters, and DecodeAbrev and LivresFRtoEN receive it before
        ' the key is built; the key uses abr as those calls leave it.
        abr = Mid(passage, 1, 3)
        DecodeAbrev(VolumeEAD, abr)
        LivresFRtoEN(VolumeEAD, abr)

        ' The heading searched for is "@", then abr, then passage from its fourth character on,
        ' compared against each trimmed line as a whole.
        occurence = "@" & abr & Mid(passage, 4, passage.Length)
        test = ""

        tablo = ""

        Try
            While objReader.Peek() <> -1
                ligne = objReader.ReadLine()
                ligne = Trim(ligne)

                If ligne = occurence Then
                    ' Takes the lines after the heading until end of file or the next line
                    ' containing "@"; both exits leave the outer loop, so only the first matching
                    ' heading is used. Blank lines are skipped, and each kept line is prefixed
                    ' with vbNewLine, so tablo starts with a line break.
                    Do
                        ligne = objReader.ReadLine()
                        If ligne Is Nothing Then Exit While
                        ligne = Trim(ligne)
                        If InStr(ligne, "@") <> 0 Then Exit While
                        If ligne <> "" Then
                            tablo = tablo & vbNewLine & ligne
                        End If
                    Loop

                End If

            End While
        Catch Ex As Exception
            ' A read error is logged and swallowed, keeping whatever was collected; Close below
            ' still runs.
            fctGestionDesErreurs.BP_Log(Ex.Message & Ex.StackTrace)
        End Try

        objReader.Close()


        If tablo <> "" Then
            ' test records that text was found; the header step uses it to choose the placeholder.
            test = "x"
            Try

                ' Each line break gets a following "<br>", then parentheses are wrapped: "a (b) c"
                ' becomes "a (<font color = 'blue'>b<font color = 'black'>) c". The inserted tags
                ' contain no parentheses, so the second Replace does not touch the first one's
                ' output.
                tablo = Replace(tablo, vbNewLine, vbNewLine & "<br>")
                tablo = Replace(tablo, "(", "(<font color = 'blue'>")
                tablo = Replace(tablo, ")", "<font color = 'black'>)")
                tablo = Trim(tablo)

                ' Underscores in the text are shown as spaces; the tags inserted above contain
                ' none.
                tablo = Replace(tablo, "_", " ")


            Catch ex As Exception
            End Try
        Else
            test = ""
        End If

        Dim empl As String = ""

        Try

            EmplacementDuFichier(406, empl)
            Dim ico As String
            ico = "<a name = 'EAD'><a href = '#menu'><img alt = 'John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians based on the Greek Text' src='" & empl & "' width='38' height='57' border = '0' /></a>" & _
                  "<b><font size = '4'>  John Eadie, A Commentary on Galatians, Ephesians, Philippians, Colossians based on the Greek Text</font><font face = 'Gentium' size = '3'></b> "
            ' With no entry the section is still built and saved, showing "Aucune entrée." after
            ' the header.
            If test = "" Then tablo = "<br>Aucune entrée."
            tablo = ico & "<br><font face= 'Gentium' size = '3'>" & tablo & "</b><font color = 'black'>"
            Dim reponse As String = ""
            Try

                ' Scripturize gets the whole section including the header; if it fails, the text
                ' is saved as it stands.
                Scripturize(tablo)
            Catch ex As Exception

            End Try
            ' Key 405 gives the output file, 404 the commentary source and 406 the header icon.
            EmplacementDuFichier(405, reponse)
            EnregistreCeDocument(tablo, reponse)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Ajouter_MIL(ByVal passage As String)
        Dim emplacement As String = ""

        ' Same flow as Ajouter_EAD, with keys 407 for the source, 409 for the icon and 408 for the
        ' output.
        EmplacementDuFichier(407, emplacement)
        Dim objReader As New System.IO.StreamReader(emplacement)
        Dim ligne As String = ""
        Dim VolumeMIL As String = ""
        Dim abr, occurence, test, tablo As String


        abr = Mid(passage, 1, 3)
        DecodeAbrev(VolumeMIL, abr)
        LivresFRtoEN(VolumeMIL, abr)

        occurence = "@" & abr & Mid(passage, 4, passage.Length)

        test = ""
        tablo = ""

        Try
            While objReader.Peek() <> -1
                ligne = objReader.ReadLine()
                ligne = Trim(ligne)

                If ligne = occurence Then
                    Do

                        ligne = objReader.ReadLine()
                        If ligne Is Nothing Then Exit While
                        ligne = Trim(ligne)
                        If InStr(ligne, "@") <> 0 Then Exit While
                        If ligne <> "" Then
                            ' A line containing "]" is made green and bold up to its bracket: "[a]
                            ' b" becomes "<font color = 'green'><b>[a]</b><font color = 'black'>
                            ' b". Every "]" on the line gets the closing tags.
                            If InStr(ligne, "]") <> 0 Then
                                ligne = "<font color = 'green'><b>" & ligne
                                ligne = Replace(ligne, "]", "]</b><font color = 'black'>")
                            End If
                            tablo = tablo & vbNewLine & ligne

                        End If
                    Loop

                End If

            End While
        Catch Ex As Exception
            fctGestionDesErreurs.BP_Log(Ex.Message & Ex.StackTrace)
        End Try

        objReader.Close()


        If tablo <> "" Then
            test = "x"
            Try

                tablo = Replace(tablo, vbNewLine, vbNewLine & "<br>")
                tablo = Replace(tablo, "(", "(<font color = 'blue'>")
                tablo = Replace(tablo, ")", "<font color = 'black'>)")
                tablo = Trim(tablo)

                tablo = Replace(tablo, "_", " ")

            Catch ex As Exception
            End Try
        Else
            test = ""
        End If

        Dim empl As String = ""

        Try
            EmplacementDuFichier(409, empl)
            Dim ico As String
            ico = "<a name = 'MIL'><a href = '#menu'><img alt = 'Milligan, St Paul Epistles to the Thessalonians' src='" & empl & "' width='38' height='57' border = '0' /></a>" & _
                  "<b><font size = '4'>  Milligan, St Paul Epistles to the Thessalonians</font><font face = 'Gentium' size = '3'></b> "
            If test = "" Then tablo = "<br>Aucune entrée."
            tablo = ico & "<br><font face= 'Gentium' size = '3'>" & tablo & "</b><font color = 'black'>"
            Dim reponse As String = ""
            Try

                Scripturize(tablo)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(408, reponse)
            EnregistreCeDocument(tablo, reponse)
        Catch ex As Exception

        End Try

    End Sub


    Private Sub Ajouter_ECF(ByVal passage As String)

        Dim emplacement As String = ""

        EmplacementDuFichier(410, emplacement)


        Dim objReader As New System.IO.StreamReader(emplacement)
        Dim ligne As String = ""
        Dim volumeECF As String = ""

        Dim abr, occurence, occurence2, test, tablo As String


        abr = Mid(passage, 1, 3)
        DecodeAbrev(volumeECF, abr)
        LivresFRtoEN(volumeECF, abr)

        ' Two keys: occurence matches the passage enclosed in semicolons anywhere on a line,
        ' occurence2 matches it at the very start of a line followed by a semicolon. With abr
        ' "ABC" and passage "ABC1:2", these are ";ABC1:2;" and "ABC1:2;".
        occurence = ";" & abr & Mid(passage, 4, passage.Length) & ";"
        occurence2 = abr & Mid(passage, 4, passage.Length) & ";"

        test = ""

        tablo = ""
        Dim compteur As Integer = 0


        Try
            While objReader.Peek() <> -1
                ligne = objReader.ReadLine()
                ligne = Trim(ligne)
                ' Unlike the other sections, every matching line is kept, and compteur counts them
                ' for the result total.
                If InStr(ligne, occurence) <> 0 Or VB.Left(ligne, occurence2.Length) = occurence2 Then
                    tablo = tablo & vbNewLine & ligne
                    compteur = compteur + 1
                End If

            End While
        Catch Ex As Exception
            fctGestionDesErreurs.BP_Log(Ex.Message & Ex.StackTrace)
        End Try

        objReader.Close()

        Dim fichier As String = ""
        Dim Vol As String = ""
        Dim balisefichier As String = ""
        Dim titrevolume As String = ""
        Dim lien As String = ""
        Dim emplIco As String = ""

        EmplacementDuFichier(383, emplIco)

        If tablo <> "" Then
            test = "x"
            Try

                ' Drops the two-character vbNewLine placed before the first collected line, so
                ' splitting gives no empty first entry.
                tablo = Mid(tablo, 3, tablo.Length)
                Dim tabloMot As String()
                tabloMot = tablo.Split(vbNewLine)

                For indice As Integer = LBound(tabloMot) To UBound(tabloMot)
                    passage = tabloMot(indice)
                    ' Entries without "?s" point to a local file; entries with it point to a page
                    ' on the fixed web address built below.
                    If InStr(passage, "?s") = 0 Then

                        ' For an entry "k 002;x;003.htm#n4": fichier is "002", the text after the
                        ' second ";" is "003.htm#n4", and Vol is "003.htm".
                        fichier = Mid(passage, InStr(passage, " ") + 1, passage.Length)
                        fichier = Mid(fichier, 1, InStr(fichier, ";") - 1)

                        passage = Mid(passage, InStr(passage, ";") + 1, passage.Length)
                        passage = Mid(passage, InStr(passage, ";") + 1, passage.Length)
                        balisefichier = passage

                        Vol = Mid(passage, 1, InStr(passage, "#") - 1)

                        ' Vol is passed as the file-name parameter and fichier as the series, so
                        ' the title is read from base & "002\003.htm" in the example above.
                        TitreVolumeECFDepuisNomFichier(Vol, fichier, titrevolume)

                        EmplacementDuFichier(413, emplacement)

                        emplacement = emplacement & fichier & "\" & balisefichier

                        ' The href is "#*ECF_" followed by base folder, series folder and the file
                        ' name with its "#" fragment. Each link is prefixed with "<br>".
                        lien = lien & "<br><a href = '#*ECF_" & emplacement & "'><img src='" & emplIco & "' border='0' /> " & titrevolume & "</a>"

                    Else

                        ' For "k;anf05.xyz?s=1", fichier becomes "ANF05", and the text after the
                        ' first ";" is appended to the fixed address.
                        fichier = Mid(passage, InStr(passage, ";") + 1, passage.Length)
                        fichier = Mid(fichier, 1, InStr(fichier, ".") - 1).ToUpper
                        passage = Mid(passage, InStr(passage, ";") + 1, passage.Length)
                        balisefichier = "#*HTTP_" & "http://www.ccel.org/ccel/schaff/" & passage


                        ' Only these three keys set a title; any other key reuses the title left
                        ' by the previous entry, or the empty string for the first.
                        If fichier = "ANF04" Then titrevolume = "The Fathers of the Third Century (Tertullian Part IV; Minucius Felix; Commodian; Origen)"
                        If fichier = "ANF05" Then titrevolume = "The Fathers of the Third Century (Hippolytus; Cyprian; Caius; Novatian)"
                        If fichier = "ANF06" Then titrevolume = "The Fathers of the Third Century (Gregory Thaumaturgus; Dinoysius the Great; Julius Africanus; Anatolius and Minor Writers; Methodius; Arnobius)"

                        lien = lien & "<br><a href = '" & balisefichier & "'><img src='" & emplIco & "' border='0' /> " & titrevolume & "*</a>"

                    End If

                Next

            Catch ex As Exception
            End Try
        Else
            test = ""
        End If


        ' Mid from position 5 removes the leading "<br>" of the first link. The total is compteur,
        ' the number of matched lines, even if the loop above stopped early on an exception.
        If lien <> "" Then tablo = "<font face = 'Gentium' size = '3'><b>" & compteur.ToString & "</b> résultats.<br>" & Mid(lien, 5, lien.Length)


        Dim empl As String = ""

        Try


            EmplacementDuFichier(412, empl)

            Dim ico As String
            ico = "<a name = 'ECF'><a href = '#menu'><img alt = 'Citations Bibliques des Pères de l''Eglise' src='" & empl & "' width='38' height='57' border = '0' /></a>" & _
                    "<b><font size = '4'>  Citations Bibliques des Pères de l'Eglise</font><font face = 'Gentium' size = '3'></b> "
            ' test is still "" when no line matched; the placeholder then replaces tablo.
            If test = "" Then tablo = "<br>Aucune entrée."
            tablo = ico & "<br><font face= 'Gentium' size = '2'>" & tablo & "</b><font face ='Gentium' size = '3' color = 'black'>"
            Dim reponseECF As String = ""
            ' Key 411 gives the output file and 412 the header icon; this section is saved without
            ' Scripturize.
            EmplacementDuFichier(411, reponseECF)
            EnregistreCeDocument(tablo, reponseECF)

        Catch ex As Exception

        End Try

    End Sub

    ' Renvoie le titre du volume d'après une recherche dans le fichier ECF lui-même
    Private Sub TitreVolumeECFDepuisNomFichier(ByVal fichier As String, ByVal serie As String, ByRef titrevolume As String)

        Dim objReader As System.IO.StreamReader
        Dim emplacement, ligne As String
        emplacement = ""
        ligne = ""
        ' Key 413 gives the base folder; the file looked at is base & serie & "\" & fichier.
        EmplacementDuFichier(413, emplacement)
        emplacement = emplacement & serie & "\" & fichier

        If System.IO.File.Exists(emplacement) = True Then

            objReader = New System.IO.StreamReader(emplacement)
            ligne = objReader.ReadToEnd

            objReader.Close()
            Try
                ' Takes the text between the ">" of "<TITLE>" and the next "<": "...<TITLE>Vol
                ' I</TITLE>" gives "Vol I". If "<TITLE>" is absent, InStr returns 0 and Mid
                ' rejects a start of 0; if no "<" follows, the length is -1. Either raises, is
                ' caught, and titrevolume keeps the value the caller passed in.
                ligne = Mid(ligne, InStr(ligne, "<TITLE>"), ligne.Length)
                ligne = Mid(ligne, InStr(ligne, ">") + 1, ligne.Length)
                titrevolume = (Mid(ligne, 1, InStr(ligne, "<") - 1))
            Catch ex As Exception
            End Try

        Else

            ' The fixed titles apply whenever the file is absent, so a title from an earlier
            ' entry does not carry over.
            titrevolume = ""
            If titrevolume = "" Then
                ' Series "001" to "009" have fixed titles; any other series gets the generic
                ' title.
                Select Case serie

                    Case "001"

                        titrevolume = "The Ante-Nicene Fathers, I : The Apostolic Fathers, Justin Martyr, Irenaeaus "

                    Case "002"

                        titrevolume = "The Ante-Nicene Fathers, II : Fathers of the Second Century: Hermas, Tatian, Athenagoras, Theophilus, and Clement of Alexandria "

                    Case "003"

                        titrevolume = "The Ante-Nicene Fathers, III : Latin Christianity: Its Founder, Tertullian; I. Apologetic; II. Anti-Marcion; III. Ethical "

                    Case "004"

                        titrevolume = "The Ante-Nicene Fathers, IV : Fathers of the Third Century: Tertullian, Part Fourth; Minucius Felix; Commodian; Origen, Parts First and Second. "

                    Case "005"

                        titrevolume = "The Ante-Nicene Fathers, V : Fathers of the Third Century: Hippolytus, Cyprian, Caius, Novatian "

                    Case "006"

                        titrevolume = "The Ante-Nicene Fathers, VI : Fathers of the Third Century: Gregory Thaumaturgus, Dionysius the Great, Julius Africanus, Anatolius and Minor Writers, Methodius, Arnobius "

                    Case "007"

                        titrevolume = "The Ante-Nicene Fathers, VII : Fathers of the Third and Fourth Centuries: Lactantius, Venantius, Asterius, Victorinus, Dionysius, Apostolic Teaching and Constitutions, Homily, and Liturgies."

                    Case "008"

                        titrevolume = "The Ante-Nicene Fathers, VIII : Fathers of the Third and Fourth Centuries: The Twelve Patriarchs, Excerpts and Epistles, The Clementina, Apocrypha, Decretals, Memoirs of Edessa and Syriac Documents, Remains of the First Ages "

                    Case "009"

                        titrevolume = "The Ante-Nicene Fathers, IX : Recently Discovered Additions to Early Christian Literature; Commentaries of Origen: The Gospel of Peter, The Diatessaron of Tatian, The Apocalypse of Peter, The Visio Pauli, The Apocalypses of the Virgin and Sedrach, The Testament of Abraham, The Acts of Xanthippe and Polyxena, The Narrative of Zosimus, The Apology of Aristides, The Epistles of Clement (Complete Text), Origen's Commentary on John, Books I-X, Origen's Commentary on Mathew, Books I, II, and X-XIV"

                    Case Else

                        titrevolume = "The Early Church Fathers"

                End Select

            End If

        End If

    End Sub

    Private Sub Ajouter_BENGEL(ByVal passage As String)

        Dim emplacement As String = ""

        ' Same flow as Ajouter_EAD, with keys 415 for the source, 417 for the icon and 416 for the
        ' output.
        EmplacementDuFichier(415, emplacement)
        Dim objReader As New System.IO.StreamReader(emplacement)
        Dim ligne As String = ""
        Dim VolumeBENGEL As String = ""
        Dim abr, occurence, test, tablo As String


        abr = Mid(passage, 1, 3)
        DecodeAbrev(VolumeBENGEL, abr)
        LivresFRtoEN(VolumeBENGEL, abr)

        occurence = "@" & abr & Mid(passage, 4, passage.Length)
        test = ""

        tablo = ""

        Try
            While objReader.Peek() <> -1
                ligne = objReader.ReadLine()
                ligne = Trim(ligne)

                If ligne = occurence Then
                    Do

                        ligne = objReader.ReadLine()
                        If ligne Is Nothing Then Exit While
                        ligne = Trim(ligne)
                        If InStr(ligne, "@") <> 0 Then Exit While
                        If ligne <> "" Then
                            ' Drops everything up to the first "." and colours the rest green
                            ' until each ")". "3. a (b)" becomes "<font color = 'green'>a (b)<font
                            ' color = 'black'>". A line without "." is kept whole, since InStr
                            ' returns 0 and Mid starts at 1.
                            ligne = Mid(ligne, InStr(ligne, ".") + 1, ligne.Length)
                            ligne = Trim(ligne)
                            tablo = tablo & vbNewLine & "<font color = 'green'>" & Replace(ligne, ")", ")<font color = 'black'>")

                        End If
                    Loop

                End If

            End While
        Catch Ex As Exception
            fctGestionDesErreurs.BP_Log(Ex.Message & Ex.StackTrace)
        End Try

        objReader.Close()


        If tablo <> "" Then
            test = "x"
            Try

                tablo = Replace(tablo, vbNewLine, vbNewLine & "<br>")
                tablo = Replace(tablo, "(", "(<font color = 'blue'>")
                ' A ")" already followed by a black font tag from the loop gets a second black tag
                ' placed before it here.
                tablo = Replace(tablo, ")", "<font color = 'black'>)")
                tablo = Trim(tablo)

                tablo = Replace(tablo, "_", " ")


            Catch ex As Exception
            End Try
        Else
            test = ""
        End If

        Dim empl As String = ""
        Try
            EmplacementDuFichier(417, empl)
            Dim ico As String
            ' The anchor name here is 'GNO', which the menu link targets for this section.
            ico = "<a name = 'GNO'><a href = '#menu'><img alt = 'Johann Bengel, Gnomon Novi Testamenti' src='" & empl & "' width='38' height='57' border = '0' /></a>" & _
                  "<b><font size = '4'>  Johann Bengel, Gnomon Novi Testamenti</font><font face = 'Gentium' size = '3'></b> "
            If test = "" Then tablo = "<br>Aucune entrée."
            tablo = ico & "<br><font face= 'Gentium' size = '3'>" & tablo & "</b><font color = 'black'>"
            Dim reponse As String = ""
            Try

                Scripturize(tablo)
            Catch ex As Exception

            End Try
            EmplacementDuFichier(416, reponse)
            EnregistreCeDocument(tablo, reponse)
        Catch ex As Exception

        End Try

    End Sub
End Class
