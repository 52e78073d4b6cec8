' Builds an HTML page that lists, for one verse given as book, chapter and verse, each theme or
' article in a series of dictionary index files whose reference list cites that verse, then
' enables or disables btnThemes. A marker file holding the last verse processed lets a repeat call
' for the same verse return at once. Each index file is read line by line. Three of them are
' scanned with loose pattern tests, and only in one Info.Text mode. The rest are scanned by
' exact-verse or range-start match. Each source collects its own deduplicated links, which are
' then joined in a fixed order under image headers, saved through
' fctNavigationGenerale.EnregistreCeDocument, and followed by rewriting or emptying the marker.
Imports System.IO

Partial Public Class frmMain
    Inherits Form

    'Liste des Thèmes
    Sub ThemesBibliques(ByVal livre As String, ByVal chapitre As String, ByVal verset As String, ByRef themes As String, ByRef path_themes As String)
        Dim ColorBible As String = ""

        LectureDesPreferences(28, ColorBible)

        ' ByLivreChapitreVerset takes the marker file path (key 891), which the end of this method
        ' fills with the verse just processed or empties when nothing was found.
        Dim ByLivreChapitreVerset As String = ""
        Dim YaThemes As String = ""

        EmplacementDuFichier(891, ByLivreChapitreVerset)

        ' LitToutCeDocument loads the marker file's whole content into YaThemes, so the test below
        ' compares the complete file text, not a single line.
        LitToutCeDocument(ByLivreChapitreVerset, YaThemes)

        ' Early return when the marker holds this verse in exactly the form written at the end.
        ' For example, livre "Genèse", chapitre "1", verset "3" gives ";Genèse 1:3;". The page
        ' saved by the earlier run stays as it is. Info.Text is not checked here, so a change of
        ' mode alone does not force a rebuild.
        If YaThemes = ";" & livre & " " & chapitre & ":" & verset & ";" Then
            btnThemes.Enabled = True
            Exit Sub
        End If

        ' mytxt holds the current line during every scan, and later the HTML page being assembled.
        Dim mytxt As String = ""
        ' Holds the path of whichever index file is being read; each section overwrites it through
        ' EmplacementDuFichier before opening a reader.
        Dim TMB_NDB_GDB As String = ""
        ' WEST collects the links found in the key 889 file.
        Dim WEST As String = ""
        ' bwtxt holds one finished link. It always starts with ", ", and is appended after another
        ' ", ", so entries end up separated by ", , " until the assembly step collapses them.
        Dim bwtxt As String = ""

        Dim abrev As String = ""

        ' DecodeAbrev fills abrev. This abbreviated book name, not livre, is the book key for
        ' every index below except the exact BOST test and the DBT section.
        DecodeAbrev(livre, abrev)

        Dim livre_chapitre_verset As String = ""
        Dim livre_chapitre As String = ""
        ' Range-start pattern. With abrev "Gen", chapter 1 and verse 3 it is "Gen 1:3-", which
        ' matches "Gen 1:3-5" but not a range that starts earlier, such as "Gen 1:1-5". It has no
        ' leading pipe and is reused unchanged by most sections after the Info.Text block.
        Dim livre_chapitre_pVerset As String = abrev & " " & chapitre & ":" & verset & "-"
        ' ThemeExistant holds the theme name of the current line; during assembly it is reused to
        ' hold each header image path.
        Dim ThemeExistant As String = ""
        Dim complement_detail As String = ""
        ' Becomes True on the first match in any source, even a duplicate. At the end it decides
        ' between a new marker with the button enabled and an emptied marker with the button
        ' disabled.
        Dim YaThemesBib As Boolean = False

        Dim EmplacementTout As String = ""
        ' The file at key 24 is read whole, once, into TOUT_GDB and passed to every
        ' Verif_Complementaire_GDB call, so the loose scans never reopen it. It is read even when
        ' the Info.Text block is skipped.
        EmplacementDuFichier(24, EmplacementTout)
        ' No Try surrounds this read, so a missing or unreadable file raises out of the method
        ' before any page or marker is written.
        Dim sr_TOUT As StreamReader = New StreamReader(EmplacementTout)
        Dim TOUT_GDB As String = sr_TOUT.ReadToEnd()
        sr_TOUT.Close()
        ' Result slot for Verif_Complementaire_GDB. Each loose scan puts it back to False after a
        ' hit so the next line starts from False.
        Dim verset_trouve As Boolean = False
        ' Accumulators for the three loose scans. The key 960 file feeds TMB_CONCAT with GDB_
        ' links, key 961 feeds NDB_CONCAT with NDB_ links, and key 968 feeds GDB_CONCAT with BPT_
        ' links.
        Dim TMB_CONCAT As String = ""
        Dim NDB_CONCAT As String = ""
        Dim GDB_CONCAT As String = ""

        ' The three loose-pattern indexes are searched only when Info.Text holds exactly this
        ' caption; the string compare is case- and accent-sensitive.
        If Info.Text = "Consultation des Thèmes Bibliques" Then

            ' Inside this block the names are swapped from their later meaning. livre_chapitre is
            ' the full "abrev ch:v " with a trailing space, and livre_chapitre_verset is only
            ' "abrev ch:". Both are reassigned after the block.
            livre_chapitre = abrev & " " & chapitre & ":" & verset & " "
            livre_chapitre_verset = abrev & " " & chapitre & ":"

            ' Worked values for abrev "Gen", chapter 1, verse 3: param_tot1 "Gen 1:3;", param_tot2
            ' "Gen 1:", param_tot3 ",3;", param_tot4 "Gen ", param_tot5 ";1:3 ", param_tot6
            ' ";1:3,". The tests below combine them to find the verse in comma or semicolon lists.
            Dim param_tot1 As String = abrev & " " & chapitre & ":" & verset & ";"
            Dim param_tot2 As String = abrev & " " & chapitre & ":"
            Dim param_tot3 As String = "," & verset & ";"
            Dim param_tot4 As String = abrev & " "
            Dim param_tot5 As String = ";" & chapitre & ":" & verset & " "
            Dim param_tot6 As String = ";" & chapitre & ":" & verset & ","
            Dim FIC_GENERAL As String = ""
            ' FIC_GENERAL (key 953) serves only as an existence check for the whole block.
            EmplacementDuFichier(953, FIC_GENERAL)


            ' Only the key 953 file is tested. The three files actually read come from keys 960,
            ' 961 and 968 and are opened without a check, so if one is missing the exception
            ' leaves the method.
            If File.Exists(FIC_GENERAL) = True Then
                EmplacementDuFichier(960, TMB_NDB_GDB)
                Dim sr_TMB_NDB_GDB As StreamReader = New StreamReader(TMB_NDB_GDB)

                ' Per-line match flag, reset at the top of every iteration.
                Dim yathemes_NDB As Boolean = False

                Try

                    ' Peek returns -1 at end of stream; each pass handles one line.
                    While sr_TMB_NDB_GDB.Peek <> -1
                        mytxt = sr_TMB_NDB_GDB.ReadLine()
                        yathemes_NDB = False
                        ' Coarse filter. And binds tighter than Or, so this reads A Or (B And C)
                        ' Or (D And E). The line passes if it holds "abrev ch:", or holds "|abrev
                        ' " together with ";ch:" or ",ch:". VB's And and Or evaluate every
                        ' operand.
                        If mytxt.Contains(livre_chapitre_verset) = True Or InStr(mytxt, "|" & abrev & " ") <> 0 And InStr(mytxt, ";" & chapitre & ":") <> 0 Or InStr(mytxt, "|" & abrev & " ") <> 0 And InStr(mytxt, "," & chapitre & ":") <> 0 Then


                            ' Any one of these tests marks the line. With Gen 1:3 they accept, for
                            ' example, "Gen 1:3," as the first verse of a comma list, "Gen 1:3 "
                            ' or "Gen 1:3;", "Gen 1:1,3;" through param_tot2 with param_tot3, and
                            ' ";1:3 " or ";1:3," after another chapter in the same book list.
                            If InStr(mytxt, livre_chapitre_verset & verset & ",") <> 0 Then yathemes_NDB = True
                            If InStr(mytxt, livre_chapitre) <> 0 Then yathemes_NDB = True
                            If InStr(mytxt, param_tot1) <> 0 Then yathemes_NDB = True
                            If InStr(mytxt, abrev & " ") <> 0 And InStr(mytxt, ";" & chapitre & ":" & verset & " ") <> 0 Then yathemes_NDB = True
                            If InStr(mytxt, abrev & " ") <> 0 And InStr(mytxt, "," & chapitre & ":" & verset & " ") <> 0 Then yathemes_NDB = True '***
                            If InStr(mytxt, param_tot2) <> 0 And InStr(mytxt, param_tot3) <> 0 Then yathemes_NDB = True
                            If InStr(mytxt, param_tot4) <> 0 And (InStr(mytxt, param_tot5) <> 0 Or InStr(mytxt, param_tot6) <> 0) Then yathemes_NDB = True
                            ' Accepts a line whose last characters are a pipe, abrev and a space,
                            ' for example one ending in "|Gen ", without looking at chapter or
                            ' verse. Here the line is tested as read, with no padding.
                            If Strings.Right(mytxt, param_tot4.Length + 1) = "|" & param_tot4 Then yathemes_NDB = True
                            If InStr(mytxt, "|" & abrev & " ") <> 0 And (InStr(mytxt, ";" & chapitre & ":" & verset & " ") <> 0 Or InStr(mytxt, "," & chapitre & ":" & verset & " ") <> 0) Then yathemes_NDB = True

                            ' Fallback for lines with this book and chapter right after a pipe
                            ' that passed none of the tests above. Verif_Complementaire_GDB gets
                            ' the line, the "abrev ch:v " pattern and TOUT_GDB, and answers
                            ' through verset_trouve. As a substring test, "|Gen 1" also holds for
                            ' chapter 10 lines, so those reach the helper too.
                            If yathemes_NDB = False And InStr(mytxt, "|" & abrev & " " & chapitre) <> 0 Then
                                Verif_Complementaire_GDB(mytxt, livre_chapitre, verset_trouve, TOUT_GDB)
                                If verset_trouve = True Then
                                    verset_trouve = False
                                    yathemes_NDB = True
                                End If
                            End If

                            If yathemes_NDB = True Then
                                ' The theme name is everything before the first pipe, and the
                                ' references follow it. A line with no pipe makes InStr return 0,
                                ' so Mid gets length -1 and throws; the catch logs it and the rest
                                ' of this file is not read.
                                ThemeExistant = Mid(mytxt, 1, InStr(mytxt, "|") - 1)
                                mytxt = Mid(mytxt, InStr(mytxt, "|") + 1)
                                ' The href is "#*THB/GDB_" plus the theme, and the tooltip is the
                                ' trimmed reference text after the pipe.
                                bwtxt = ", <a href = '#*THB/GDB_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                                ' Deduplication looks for the href tail including the closing
                                ' quote, so a theme that is a prefix of another already listed is
                                ' not taken for it.
                                If InStr(TMB_CONCAT, "THB/GDB_" & ThemeExistant & "'") = 0 Then
                                    TMB_CONCAT = TMB_CONCAT & ", " & bwtxt
                                    yathemes_NDB = False
                                End If
                                ' Set even when the theme was already listed, because any hit
                                ' counts for the button.
                                YaThemesBib = True
                            End If
                        End If
                    End While
                Catch ex As Exception
                    ' An exception anywhere in the loop logs the message and stack, then ends the
                    ' scan of this file; links already collected are kept.
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
                ' The reader is closed after the Try, whether the loop finished or was cut short
                ' by a caught exception.
                sr_TMB_NDB_GDB.Close()
                ' The path variable is reused; key 961 now points it at the second loose-pattern
                ' file.
                EmplacementDuFichier(961, TMB_NDB_GDB)

                Dim sr_TMB_NDB_GDB1 As StreamReader = New StreamReader(TMB_NDB_GDB)

                ' Per-line match flag for the second loose scan, reset on every line.
                Dim avecThemeEnPlus As Boolean = False

                Try

                    While sr_TMB_NDB_GDB1.Peek <> -1
                        mytxt = sr_TMB_NDB_GDB1.ReadLine()
                        avecThemeEnPlus = False
                        ' A trailing space is appended so that a reference at the very end of the
                        ' line can satisfy the space-terminated tests: "...|Gen 1:3" becomes
                        ' "...|Gen 1:3 " and matches livre_chapitre. It also means the end-of-line
                        ' test now fires on a raw line ending in "|Gen".
                        mytxt = mytxt & " "


                        ' Same coarse filter and detail tests as the first scan; only the flag,
                        ' the NDB_ link prefix and the target accumulator differ.
                        If mytxt.Contains(livre_chapitre_verset) = True Or InStr(mytxt, "|" & abrev & " ") <> 0 And InStr(mytxt, ";" & chapitre & ":") <> 0 Or InStr(mytxt, "|" & abrev & " ") <> 0 And InStr(mytxt, "," & chapitre & ":") <> 0 Then

                            If InStr(mytxt, livre_chapitre_verset & verset & ",") <> 0 Then avecThemeEnPlus = True
                            If InStr(mytxt, livre_chapitre) <> 0 Then avecThemeEnPlus = True
                            If InStr(mytxt, param_tot1) <> 0 Then avecThemeEnPlus = True
                            If InStr(mytxt, abrev & " ") <> 0 And InStr(mytxt, ";" & chapitre & ":" & verset & " ") <> 0 Then avecThemeEnPlus = True
                            If InStr(mytxt, abrev & " ") <> 0 And InStr(mytxt, "," & chapitre & ":" & verset & " ") <> 0 Then avecThemeEnPlus = True '***
                            If InStr(mytxt, param_tot2) <> 0 And InStr(mytxt, param_tot3) <> 0 Then avecThemeEnPlus = True
                            If InStr(mytxt, param_tot4) <> 0 And (InStr(mytxt, param_tot5) <> 0 Or InStr(mytxt, param_tot6) <> 0) Then avecThemeEnPlus = True
                            If Strings.Right(mytxt, param_tot4.Length + 1) = "|" & param_tot4 Then avecThemeEnPlus = True
                            If InStr(mytxt, "|" & abrev & " ") <> 0 And (InStr(mytxt, ";" & chapitre & ":" & verset & " ") <> 0 Or InStr(mytxt, "," & chapitre & ":" & verset & " ") <> 0) Then avecThemeEnPlus = True

                            If avecThemeEnPlus = False And InStr(mytxt, "|" & abrev & " " & chapitre) <> 0 Then
                                ' Same fallback through Verif_Complementaire_GDB, with
                                ' verset_trouve set back to False after each hit.
                                Verif_Complementaire_GDB(mytxt, livre_chapitre, verset_trouve, TOUT_GDB)
                                If verset_trouve = True Then
                                    verset_trouve = False
                                    avecThemeEnPlus = True
                                End If
                            End If

                            If avecThemeEnPlus = True Then
                                ThemeExistant = Mid(mytxt, 1, InStr(mytxt, "|") - 1)
                                mytxt = Mid(mytxt, InStr(mytxt, "|") + 1)
                                ' Links from this file use the NDB_ prefix, which is also the key
                                ' for the deduplication test below.
                                bwtxt = ", <a href = '#*THB/NDB_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                                If InStr(NDB_CONCAT, "THB/NDB_" & ThemeExistant & "'") = 0 Then
                                    NDB_CONCAT = NDB_CONCAT & ", " & bwtxt
                                    avecThemeEnPlus = False
                                End If
                                YaThemesBib = True
                            End If
                        End If

                    End While
                Catch ex As Exception
                    ' Same logging behavior: the first exception ends this file's scan and keeps
                    ' earlier links.
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
                sr_TMB_NDB_GDB1.Close()
                ' Key 968 selects the third loose-pattern file.
                EmplacementDuFichier(968, TMB_NDB_GDB)

                Dim sr_TMB_NDB_GDB2 As StreamReader = New StreamReader(TMB_NDB_GDB)

                Dim avecThemeEnPlus2 As Boolean = False

                Try

                    While sr_TMB_NDB_GDB2.Peek <> -1
                        mytxt = sr_TMB_NDB_GDB2.ReadLine()
                        avecThemeEnPlus2 = False
                        ' Padded with a space for the same reason as in the second scan.
                        mytxt = mytxt & " "
                        ' Coarse filter identical to the other two loose scans.
                        If mytxt.Contains(livre_chapitre_verset) = True Or InStr(mytxt, "|" & abrev & " ") <> 0 And InStr(mytxt, ";" & chapitre & ":") <> 0 Or InStr(mytxt, "|" & abrev & " ") <> 0 And InStr(mytxt, "," & chapitre & ":") <> 0 Then

                            If InStr(mytxt, livre_chapitre_verset & verset & ",") <> 0 Then avecThemeEnPlus2 = True
                            If InStr(mytxt, livre_chapitre) <> 0 Then avecThemeEnPlus2 = True
                            If InStr(mytxt, param_tot1) <> 0 Then avecThemeEnPlus2 = True
                            If InStr(mytxt, abrev & " ") <> 0 And InStr(mytxt, ";" & chapitre & ":" & verset & " ") <> 0 Then avecThemeEnPlus2 = True
                            If InStr(mytxt, abrev & " ") <> 0 And InStr(mytxt, "," & chapitre & ":" & verset & " ") <> 0 Then avecThemeEnPlus2 = True '***
                            If InStr(mytxt, param_tot2) <> 0 And InStr(mytxt, param_tot3) <> 0 Then avecThemeEnPlus2 = True
                            If InStr(mytxt, param_tot4) <> 0 And (InStr(mytxt, param_tot5) <> 0 Or InStr(mytxt, param_tot6) <> 0) Then avecThemeEnPlus2 = True
                            If Strings.Right(mytxt, param_tot4.Length + 1) = "|" & param_tot4 Then avecThemeEnPlus2 = True
                            If InStr(mytxt, "|" & abrev & " ") <> 0 And (InStr(mytxt, ";" & chapitre & ":" & verset & " ") <> 0 Or InStr(mytxt, "," & chapitre & ":" & verset & " ") <> 0) Then avecThemeEnPlus2 = True

                            If avecThemeEnPlus2 = False And InStr(mytxt, "|" & abrev & " " & chapitre) <> 0 Then
                                ' Lines that pass no detail test are sent to
                                ' Verif_Complementaire_GDB, which checks them against TOUT_GDB.
                                Verif_Complementaire_GDB(mytxt, livre_chapitre, verset_trouve, TOUT_GDB)
                                If verset_trouve = True Then
                                    verset_trouve = False
                                    avecThemeEnPlus2 = True
                                End If
                            End If

                            If avecThemeEnPlus2 = True Then
                                ThemeExistant = Mid(mytxt, 1, InStr(mytxt, "|") - 1)
                                mytxt = Mid(mytxt, InStr(mytxt, "|") + 1)
                                ' Links from the key 968 file carry the BPT_ prefix, although they
                                ' are gathered in GDB_CONCAT.
                                bwtxt = ", <a href = '#*THB/BPT_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                                ' The deduplication key uses the same BPT_ prefix as the href
                                ' built above; the two must stay in step.
                                If InStr(GDB_CONCAT, "THB/BPT_" & ThemeExistant & "'") = 0 Then
                                    GDB_CONCAT = GDB_CONCAT & ", " & bwtxt
                                    avecThemeEnPlus2 = False
                                End If
                                YaThemesBib = True
                            End If
                        End If

                    End While
                Catch ex As Exception
                    BP_Log(ex.Message & ex.StackTrace)
                End Try
                ' Closed after the Try, like the two readers before it.
                sr_TMB_NDB_GDB2.Close()

            End If


        End If

        ' From here on, livre_chapitre_verset is the single-verse entry between pipes, for example
        ' "|Gen 1:3|". Most later sections assign the same value again before scanning.
        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        ' livre_chapitre is reassigned here and in most later sections. Among them, only the DBT
        ' section reads it, after giving it its own form.
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' voyons WEST_CONCAT

        EmplacementDuFichier(889, TMB_NDB_GDB)

        ' Opened outside the Try, so a missing WEST file raises out of the method. The later
        ' sources are then not scanned, and no page or marker is written.
        Dim sr_WEST As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_WEST.Peek <> -1
                mytxt = sr_WEST.ReadLine()
                ' Match rule shared by this and most later sources: the line contains the exact
                ' verse between pipes, or a range that starts at this verse. A range that only
                ' covers the verse does not match.
                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ' The line layout read here is the theme before the first ";", then references
                    ' separated by pipes. A matching line without ";" makes Mid get length -1 and
                    ' throw, which ends this scan through the catch.
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    ' Worked example: "Lumière;|Gen 1:3|Jean 8:12|" gives the theme "Lumière".
                    ' After pipes become spaces and the text after ";" is taken, the tooltip trims
                    ' to "Gen 1:3 Jean 8:12".
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/WEST_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    ' This section has no duplicate check, so a theme found on two lines gets two
                    ' links.
                    WEST = WEST & ", " & bwtxt
                    YaThemesBib = True
                End If
            End While
        Catch ex As Exception
            ' A caught exception ends the WEST scan; links already in WEST are kept and the method
            ' goes on to CALMET.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_WEST.Close()

        ''********************************************************************************************************
        ' voyons CALMET

        Dim txt_CALMET As String = ""
        ' bwtxt is cleared between sections, and each match below rebuilds it in full.
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 900 selects the CALMET index, read with the same exact-verse or range-start rule.
        EmplacementDuFichier(900, TMB_NDB_GDB)

        Dim sr_CALMET As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_CALMET.Peek <> -1
                mytxt = sr_CALMET.ReadLine()

                ' Both patterns come from abrev; livre_chapitre_pVerset has kept its value since
                ' it was built at the top.
                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/CALMET_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    ' Deduplication searches for "_" plus the theme plus the closing quote, which
                    ' is the end of an href already in txt_CALMET.
                    If InStr(txt_CALMET, "_" & ThemeExistant & "'") = 0 Then
                        txt_CALMET = txt_CALMET & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If
            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        ' Closed outside the Try, after either normal end of stream or a logged exception.
        sr_CALMET.Close()

        ''********************************************************************************************************

        '******** Emplacement de BOST *************************
        Dim bostText As String = ""
        bwtxt = ""

        ' BOST entries are keyed on the full book name rather than abrev. The range test uses a
        ' form with spaces removed and é, è, ë, ï folded to plain letters, so "Genèse" becomes
        ' "Genese".
        Dim livreSansAccents As String = livre
        livreSansAccents = Replace(livreSansAccents, " ", "")
        livreSansAccents = Replace(livreSansAccents, "é", "e")
        livreSansAccents = Replace(livreSansAccents, "è", "e")
        livreSansAccents = Replace(livreSansAccents, "ë", "e")
        livreSansAccents = Replace(livreSansAccents, "ï", "i")
        ' The exact test keeps livre with its accents and spaces, while the range test below uses
        ' the folded form; an entry must match one of the two spellings.
        livre_chapitre_verset = "|" & livre & " " & chapitre & ":" & verset & "|"
        Dim livreSansAccents_pVerset As String = "|" & livreSansAccents & " " & chapitre & ":" & verset & "-"

        ' Key 927 selects the BOST index.
        EmplacementDuFichier(927, TMB_NDB_GDB)

        Dim sr_BOST As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_BOST.Peek <> -1
                mytxt = sr_BOST.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livreSansAccents_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)

                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    ' BOST theme names are cut at the first space, so only the first word is
                    ' linked and used for deduplication.
                    If InStr(ThemeExistant, " ") <> 0 Then
                        ThemeExistant = Mid(ThemeExistant, 1, InStr(ThemeExistant, " ") - 1)
                    End If
                    bwtxt = ", <a href = '#*THB/BOST_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    ' Because of the first-word cut, two different themes that share a first word
                    ' produce a single link.
                    If InStr(bostText, "_" & ThemeExistant & "'") = 0 Then
                        bostText = bostText & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_BOST.Close()


        '******** Emplacement de PDB ***************************************************
        Dim PetitDico_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 911 selects the PDB index, matched with the abrev-based patterns reset just above.
        EmplacementDuFichier(911, TMB_NDB_GDB)

        Dim sr_PDB As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_PDB.Peek <> -1
                mytxt = sr_PDB.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    ' Same first-word cut as BOST.
                    If InStr(ThemeExistant, " ") <> 0 Then
                        ThemeExistant = Mid(ThemeExistant, 1, InStr(ThemeExistant, " ") - 1)
                    End If
                    ' After the cut, ":" and "," are removed, so "Abraham:" becomes "Abraham". The
                    ' cleaned name is used in the href, the link text and the deduplication key.
                    ThemeExistant = Replace(ThemeExistant, ":", "")
                    ThemeExistant = Replace(ThemeExistant, ",", "")
                    bwtxt = ", <a href = '#*THB/PDB_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"

                    ' Deduplication compares the cleaned name, so raw names that differ only in
                    ' ":" or "," give one link.
                    If InStr(PetitDico_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        PetitDico_CONCAT = PetitDico_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_PDB.Close()


        '******** Emplacement de DBT ********************************************
        Dim DBT_CONCAT As String = ""
        bwtxt = ""

        ' livre is ByVal, so whatever LivresFRtoEN does to it stays within this call. It does last
        ' to the end of the method, including the marker string written last.
        LivresFRtoEN(livre, livre) 'livre pour le DBT

        livre_chapitre_verset = "|" & livre & " " & chapitre & ":" & verset & "|"
        ' In this section livre_chapitre is the range-start form "book ch:v-" with no leading
        ' pipe, built from livre as it stands after LivresFRtoEN.
        livre_chapitre = livre & " " & chapitre & ":" & verset & "-"

        Dim SaveklJust_bookChap As String = ""

        ' Key 902 selects the DBT index.
        EmplacementDuFichier(902, TMB_NDB_GDB)

        Dim sr_DBT As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_DBT.Peek <> -1
                mytxt = sr_DBT.ReadLine()
                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    ' Keeps the text before ";" as read, because TraitementArticle_DBT receives
                    ' ThemeExistant and its result is what appears in the href and link text.
                    SaveklJust_bookChap = ThemeExistant
                    TraitementArticle_DBT(ThemeExistant)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    ' Unlike the other sources, the tooltip is the saved raw name, not the
                    ' reference list. The mytxt rewrite just above does not feed this link.
                    bwtxt = ", <a href = '#*THB/DBT_" & ThemeExistant & "' title = '" & SaveklJust_bookChap & "'>" & ThemeExistant & "</a>"
                    ' An entry whose processed name is empty gets no link, but YaThemesBib is
                    ' still set below.
                    If InStr(DBT_CONCAT, "_" & ThemeExistant & "'") = 0 And ThemeExistant <> "" Then
                        DBT_CONCAT = DBT_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        ' Closed after the Try; the book name stays in its DBT form from here on.
        sr_DBT.Close()

        '******** Emplacement de TPD ********************************************
        Dim TDT_CONCAT As String = ""
        bwtxt = ""

        ' The abrev-based patterns are restored here, since DBT changed livre_chapitre to a
        ' different shape.
        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 913 selects the TPD index; its links carry the TPD_ prefix and are gathered in
        ' TDT_CONCAT.
        EmplacementDuFichier(913, TMB_NDB_GDB)

        Dim sr_TPD As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_TPD.Peek <> -1
                mytxt = sr_TPD.ReadLine()

                ' Same exact-verse or range-start rule as the CALMET section.
                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/TPD_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(TDT_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        TDT_CONCAT = TDT_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_TPD.Close()

        '******** Emplacement de FOS ********************************************

        Dim FOS_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 915 selects the FOS index, scanned with the same rule and deduplication.
        EmplacementDuFichier(915, TMB_NDB_GDB)

        Dim sr_FOS As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_FOS.Peek <> -1
                mytxt = sr_FOS.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then

                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    ' The full text before ";" becomes the theme here; unlike BOST and PDB, there
                    ' is no first-word cut.
                    bwtxt = ", <a href = '#*THB/FOS_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(FOS_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        FOS_CONCAT = FOS_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_FOS.Close()

        '******************************************************************************
        'Les Articles des principaux Dictionnaires bibliques

        '******** Emplacement de CSC ********************************************

        Dim CSC_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 901 selects the CSC index.
        EmplacementDuFichier(901, TMB_NDB_GDB)

        Dim sr_CSC As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_CSC.Peek <> -1
                mytxt = sr_CSC.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/CSC_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    ' Deduplication by href tail, as in every section from CALMET on except DBT,
                    ' which also skips empty names.
                    If InStr(CSC_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        CSC_CONCAT = CSC_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_CSC.Close()

        '******************************************************************************
        '******** Emplacement de ISBE ********************************************

        Dim ISBE_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 909 selects the ISBE index.
        EmplacementDuFichier(909, TMB_NDB_GDB)

        Dim sr_ISBE As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_ISBE.Peek <> -1
                mytxt = sr_ISBE.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    ' Pipes inside the theme part are shown as "; " in the link text, the href and
                    ' the deduplication key.
                    ThemeExistant = Replace(ThemeExistant, "|", "; ")
                    bwtxt = ", <a href = '#*THB/ISBE_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(ISBE_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        ISBE_CONCAT = ISBE_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_ISBE.Close()

        '******************************************************************************
        '******** Emplacement de FBD ********************************************

        Dim FBD_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 892 selects the FBD index.
        EmplacementDuFichier(892, TMB_NDB_GDB)

        Dim sr_FBD As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_FBD.Peek <> -1
                mytxt = sr_FBD.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    ' Links carry the FBD_ prefix, and the tooltip is the reference list with
                    ' pipes shown as spaces.
                    bwtxt = ", <a href = '#*THB/FBD_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(FBD_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        FBD_CONCAT = FBD_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_FBD.Close()

        '******************************************************************************
        '******** Emplacement de HBD ********************************************

        Dim HBD_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 908 selects the HBD index.
        EmplacementDuFichier(908, TMB_NDB_GDB)

        Dim sr_HBD As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_HBD.Peek <> -1
                mytxt = sr_HBD.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/HBD_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(HBD_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        HBD_CONCAT = HBD_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_HBD.Close()

        '******************************************************************************
        '******** Emplacement de DCG ********************************************

        Dim DCG_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 907 selects the DCG index.
        EmplacementDuFichier(907, TMB_NDB_GDB)

        Dim sr_DCG As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_DCG.Peek <> -1
                mytxt = sr_DCG.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)

                    bwtxt = ", <a href = '#*THB/DCG_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(DCG_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        DCG_CONCAT = DCG_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_DCG.Close()

        '******************************************************************************
        '******** Emplacement de DAC ********************************************

        Dim DAC_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 893 selects the DAC index.
        EmplacementDuFichier(893, TMB_NDB_GDB)

        Dim sr_DAC As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_DAC.Peek <> -1
                mytxt = sr_DAC.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/DAC_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(DAC_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        DAC_CONCAT = DAC_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_DAC.Close()

        '******************************************************************************
        '******** Emplacement de NELSON ********************************************

        Dim NELSON_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 928 selects the NELSON index.
        EmplacementDuFichier(928, TMB_NDB_GDB)

        Dim sr_NELSON As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_NELSON.Peek <> -1
                mytxt = sr_NELSON.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/NELSON_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(NELSON_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        NELSON_CONCAT = NELSON_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_NELSON.Close()

        '******************************************************************************
        '******** Emplacement de VINE ********************************************

        Dim VINE_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 930 selects the VINE index.
        EmplacementDuFichier(930, TMB_NDB_GDB)

        Dim sr_VINE As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_VINE.Peek <> -1
                mytxt = sr_VINE.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/VINE_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(VINE_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        VINE_CONCAT = VINE_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_VINE.Close()

        '******************************************************************************
        '******** Emplacement de SMITH ********************************************

        Dim SMITH_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 894 selects the SMITH index.
        EmplacementDuFichier(894, TMB_NDB_GDB)

        Dim sr_SMITH As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_SMITH.Peek <> -1
                mytxt = sr_SMITH.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/SMITH_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(SMITH_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        SMITH_CONCAT = SMITH_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_SMITH.Close()

        '******************************************************************************
        '******** Emplacement de EASTON ********************************************

        Dim EASTON_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 895 selects the EASTON index.
        EmplacementDuFichier(895, TMB_NDB_GDB)

        Dim sr_EASTON As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_EASTON.Peek <> -1
                mytxt = sr_EASTON.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/EASTON_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(EASTON_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        EASTON_CONCAT = EASTON_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_EASTON.Close()

        '******************************************************************************
        '******** Emplacement de THO ********************************************

        Dim THO_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 896 selects the THO index.
        EmplacementDuFichier(896, TMB_NDB_GDB)

        Dim sr_THO As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_THO.Peek <> -1
                mytxt = sr_THO.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/THO_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(THO_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        THO_CONCAT = THO_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_THO.Close()

        '******************************************************************************
        '******** Emplacement de ATS ********************************************

        Dim ATS_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 897 selects the ATS index.
        EmplacementDuFichier(897, TMB_NDB_GDB)

        Dim sr_ATS As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_ATS.Peek <> -1
                mytxt = sr_ATS.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/ATS_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(ATS_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        ATS_CONCAT = ATS_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_ATS.Close()

        '******************************************************************************
        '******** Emplacement de BBD ********************************************

        Dim BBD_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 898 selects the BBD index.
        EmplacementDuFichier(898, TMB_NDB_GDB)

        Dim sr_BBD As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_BBD.Peek <> -1
                mytxt = sr_BBD.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/BBD_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(BBD_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        BBD_CONCAT = BBD_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_BBD.Close()

        '******************************************************************************
        '******** Emplacement de BTD ********************************************

        Dim BTD_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 899 selects the BTD index.
        EmplacementDuFichier(899, TMB_NDB_GDB)

        Dim sr_BTD As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_BTD.Peek <> -1
                mytxt = sr_BTD.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/BTD_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(BTD_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        BTD_CONCAT = BTD_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_BTD.Close()

        '******************************************************************************
        '******** Emplacement de KITTO ********************************************

        Dim KITTO_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 910 selects the KITTO index.
        EmplacementDuFichier(910, TMB_NDB_GDB)

        Dim sr_KITTO As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_KITTO.Peek <> -1
                mytxt = sr_KITTO.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/KITTO_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(KITTO_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        KITTO_CONCAT = KITTO_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_KITTO.Close()

        '******************************************************************************
        '******** Emplacement de WAT ********************************************

        Dim WAT_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 914 selects the WAT index.
        EmplacementDuFichier(914, TMB_NDB_GDB)

        Dim sr_WAT As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try

            While sr_WAT.Peek <> -1
                mytxt = sr_WAT.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)

                    bwtxt = ", <a href = '#*THB/WAT_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    ' Deduplication for WAT works like the other href-tail checks; the first
                    ' matching line sets the tooltip.
                    If InStr(WAT_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        WAT_CONCAT = WAT_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        sr_WAT.Close()

        '******************************************************************************
        '******** Emplacement de SOT ********************************************

        Dim SOT_CONCAT As String = ""
        bwtxt = ""

        livre_chapitre_verset = "|" & abrev & " " & chapitre & ":" & verset & "|"
        livre_chapitre = "|" & abrev & " " & chapitre & ":"

        ' Key 912 selects the SOT index, the last source scanned.
        EmplacementDuFichier(912, TMB_NDB_GDB)

        Dim sr_SOT As StreamReader = New StreamReader(TMB_NDB_GDB)

        Try
            While sr_SOT.Peek <> -1
                mytxt = sr_SOT.ReadLine()

                If mytxt.Contains(livre_chapitre_verset) = True Or mytxt.Contains(livre_chapitre_pVerset) = True Then
                    ThemeExistant = Mid(mytxt, 1, InStr(mytxt, ";") - 1)
                    mytxt = Replace(mytxt, "|", " ")
                    mytxt = Mid(mytxt, InStr(mytxt, ";") + 1)
                    bwtxt = ", <a href = '#*THB/SOT_" & ThemeExistant & "' title = '" & Trim(mytxt) & "'>" & ThemeExistant & "</a>"
                    If InStr(SOT_CONCAT, "_" & ThemeExistant & "'") = 0 Then
                        SOT_CONCAT = SOT_CONCAT & ", " & bwtxt
                    End If
                    YaThemesBib = True
                End If

            End While
        Catch ex As Exception
            BP_Log(ex.Message & ex.StackTrace)
        End Try
        ' After this close every accumulator is final. Assembly below only reads them.
        sr_SOT.Close()

        '******************************************************************************

        Try

            ' complement_detail receives the header image path (key 145). mytxt now starts the
            ' page with the header and the 'TMB' anchor.
            EmplacementDuFichier(145, complement_detail)

            mytxt = "<a name = 'TMB'><a href = '#menu'><img alt = 'Thèmes Bibliques' src='" & complement_detail & "' width='38' height='57' border = '0' /></a><b><font size = '4'>  Thèmes Bibliques</font><font face = 'Gentium' size = '3'></b> "

            ' Each non-empty source adds one paragraph, in the fixed order below. This order
            ' differs from the scanning order; DBT, for instance, appears after FOS. Empty sources
            ' add nothing.
            If TMB_CONCAT <> "" Then

                ThemeExistant = ""
                ' ThemeExistant is reused to hold this source's header image path (key 962).
                EmplacementDuFichier(962, ThemeExistant)

                ' Worked trim: after two hits, TMB_CONCAT is ", , <a…A>, , <a…B>". Mid from the
                ' first "<" drops the leading ", , ", and the Replace below turns ", , " into ",
                ' ", giving "<a…A>, <a…B>" after the image. InStr cannot return 0 here, because
                ' every non-empty accumulator contains "<a".
                TMB_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Excelsis, Grand Dictionnaire de la Bible'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(TMB_CONCAT, InStr(TMB_CONCAT, "<"))

                TMB_CONCAT = Replace(TMB_CONCAT, ", ,", ",")
                ' Each paragraph is preceded by two line breaks.
                mytxt = mytxt & "<br><br>" & TMB_CONCAT

            End If

            If NDB_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(963, ThemeExistant)

                ' Same trim and collapse for the NDB_ links, under the key 963 image.
                NDB_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Emmaüs, Nouveau Dictionnaire de la Bible'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(NDB_CONCAT, InStr(NDB_CONCAT, "<"))
                NDB_CONCAT = Replace(NDB_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & NDB_CONCAT

            End If

            If GDB_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(967, ThemeExistant)

                ' GDB_CONCAT, which holds the BPT_ links, gets the key 967 image.
                GDB_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'LLB, Dictionnaire Biblique pour Tous'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(GDB_CONCAT, InStr(GDB_CONCAT, "<"))
                GDB_CONCAT = Replace(GDB_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & GDB_CONCAT

            End If

            If WEST <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(149, ThemeExistant)

                ' WEST was filled without deduplication, so any repeated links remain after this
                ' trim.
                WEST = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Westphal, Dictionnaire Encyclopédique de la Bible (2 vol.)'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(WEST, InStr(WEST, "<"))

                WEST = Replace(WEST, ", ,", ",")
                mytxt = mytxt & "<br><br>" & WEST

            End If

            If txt_CALMET <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(151, ThemeExistant)

                ' The CALMET paragraph uses the key 151 image.
                txt_CALMET = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Calmet & Migne, Encyclopédie Théologique'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(txt_CALMET, InStr(txt_CALMET, "<"))

                txt_CALMET = Replace(txt_CALMET, ", ,", ",")
                mytxt = mytxt & "<br><br>" & txt_CALMET

            End If

            If bostText <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(153, ThemeExistant)

                ' The BOST paragraph uses the key 153 image.
                bostText = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Bost, Dictionnaire de la Bible'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(bostText, InStr(bostText, "<"))

                bostText = Replace(bostText, ", ,", ",")
                mytxt = mytxt & "<br><br>" & bostText

            End If

            If PetitDico_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(148, ThemeExistant)

                ' The PDB paragraph uses the key 148 image.
                PetitDico_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Pigeon & Reece, Petit Dictionnaire Biblique'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(PetitDico_CONCAT, InStr(PetitDico_CONCAT, "<"))

                PetitDico_CONCAT = Replace(PetitDico_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & PetitDico_CONCAT

            End If

            If TDT_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(314, ThemeExistant)

                ' The TPD paragraph uses the key 314 image.
                TDT_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Topical Bible Dictionary'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(TDT_CONCAT, InStr(TDT_CONCAT, "<"))

                TDT_CONCAT = Replace(TDT_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & TDT_CONCAT

            End If

            If FOS_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(612, ThemeExistant)

                ' The FOS paragraph uses the key 612 image.
                FOS_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Bullinger, Figures of Speech in the Bible'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(FOS_CONCAT, InStr(FOS_CONCAT, "<"))

                FOS_CONCAT = Replace(FOS_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & FOS_CONCAT

            End If

            If DBT_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(903, ThemeExistant)

                ' The DBT paragraph uses the key 903 image. Its link tooltips hold the raw names
                ' saved during the scan.
                DBT_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Dictionary of Bible Themes'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(DBT_CONCAT, InStr(DBT_CONCAT, "<"))

                DBT_CONCAT = Replace(DBT_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & DBT_CONCAT

            End If

            If CSC_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(279, ThemeExistant)

                ' The CSC paragraph uses the key 279 image.
                CSC_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'McClintock & Strong, Cyclopedia of Biblical, Theological and Ecclesiastical Literature'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(CSC_CONCAT, InStr(CSC_CONCAT, "<"))

                CSC_CONCAT = Replace(CSC_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & CSC_CONCAT

            End If

            If ISBE_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(290, ThemeExistant)

                ' The ISBE paragraph uses the key 290 image.
                ISBE_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'International Standard Encyclopedia'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(ISBE_CONCAT, InStr(ISBE_CONCAT, "<"))

                ISBE_CONCAT = Replace(ISBE_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & ISBE_CONCAT

            End If

            If WAT_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(321, ThemeExistant)

                ' The WAT paragraph comes here, ahead of FBD, although it was scanned near the
                ' end.
                WAT_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Watson, Biblical and Theological Dictionary (5 vol.)'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(WAT_CONCAT, InStr(WAT_CONCAT, "<"))

                WAT_CONCAT = Replace(WAT_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & WAT_CONCAT

            End If

            If FBD_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(293, ThemeExistant)

                ' The FBD paragraph uses the key 293 image.
                FBD_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Fausset Bible Dictionary'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(FBD_CONCAT, InStr(FBD_CONCAT, "<"))

                FBD_CONCAT = Replace(FBD_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & FBD_CONCAT

            End If

            If HBD_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(287, ThemeExistant)

                ' The HBD paragraph uses the key 287 image.
                HBD_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Hastings Dictionary of Christ and the Gospels'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(HBD_CONCAT, InStr(HBD_CONCAT, "<"))

                HBD_CONCAT = Replace(HBD_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & HBD_CONCAT

            End If

            If DCG_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(308, ThemeExistant)

                ' The DCG paragraph uses the key 308 image.
                DCG_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Hastings Dictionary of Christ and the Gospels'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(DCG_CONCAT, InStr(DCG_CONCAT, "<"))

                DCG_CONCAT = Replace(DCG_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & DCG_CONCAT

            End If

            If DAC_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(296, ThemeExistant)

                ' The DAC paragraph uses the key 296 image.
                DAC_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Hastings Dictionary of the Apostolic Church'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(DAC_CONCAT, InStr(DAC_CONCAT, "<"))

                DAC_CONCAT = Replace(DAC_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & DAC_CONCAT

            End If

            If NELSON_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(258, ThemeExistant)

                ' The NELSON paragraph uses the key 258 image.
                NELSON_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Nelson, Expository of Old Testament Words'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(NELSON_CONCAT, InStr(NELSON_CONCAT, "<"))

                NELSON_CONCAT = Replace(NELSON_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & NELSON_CONCAT

            End If

            If VINE_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(237, ThemeExistant)

                ' The VINE paragraph uses the key 237 image.
                VINE_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Vine, Expository of New Testament Words'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(VINE_CONCAT, InStr(VINE_CONCAT, "<"))

                VINE_CONCAT = Replace(VINE_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & VINE_CONCAT

            End If

            If SMITH_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(305, ThemeExistant)

                ' The SMITH paragraph uses the key 305 image.
                SMITH_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Smith Bible Dictionary'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(SMITH_CONCAT, InStr(SMITH_CONCAT, "<"))

                SMITH_CONCAT = Replace(SMITH_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & SMITH_CONCAT

            End If

            If EASTON_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(302, ThemeExistant)

                ' The EASTON paragraph uses the key 302 image.
                EASTON_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Easton Bible Dictionary'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(EASTON_CONCAT, InStr(EASTON_CONCAT, "<"))

                EASTON_CONCAT = Replace(EASTON_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & EASTON_CONCAT

            End If

            If THO_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(332, ThemeExistant)

                ' The THO paragraph uses the key 332 image.
                THO_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Thompson Chain Reference'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(THO_CONCAT, InStr(THO_CONCAT, "<"))

                THO_CONCAT = Replace(THO_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & THO_CONCAT

            End If

            If ATS_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(329, ThemeExistant)

                ' The ATS paragraph uses the key 329 image.
                ATS_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'American Tract Society Bible Dictionary'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(ATS_CONCAT, InStr(ATS_CONCAT, "<"))

                ATS_CONCAT = Replace(ATS_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & ATS_CONCAT

            End If

            If BBD_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(326, ThemeExistant)

                ' The BBD paragraph uses the key 326 image.
                BBD_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Bridgeway Bible Dictionary'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(BBD_CONCAT, InStr(BBD_CONCAT, "<"))

                BBD_CONCAT = Replace(BBD_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & BBD_CONCAT

            End If

            If BTD_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(323, ThemeExistant)

                ' The BTD paragraph uses the key 323 image.
                BTD_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Buck Theological Dictionary'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(BTD_CONCAT, InStr(BTD_CONCAT, "<"))

                BTD_CONCAT = Replace(BTD_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & BTD_CONCAT

            End If

            If KITTO_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(311, ThemeExistant)

                ' The KITTO paragraph uses the key 311 image.
                KITTO_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Kitto, A Popular Cyclopedia of Biblical Literature'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(KITTO_CONCAT, InStr(KITTO_CONCAT, "<"))

                KITTO_CONCAT = Replace(KITTO_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & KITTO_CONCAT

            End If

            If SOT_CONCAT <> "" Then

                ThemeExistant = ""
                EmplacementDuFichier(335, ThemeExistant)

                ' The SOT paragraph is the last section of the page.
                SOT_CONCAT = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <a title = 'Girdlestone, Synonyms of the Old Testament'><img src = '" & ThemeExistant & "' width = '38' height = '57' border = '0' /></a> " & Mid(SOT_CONCAT, InStr(SOT_CONCAT, "<"))

                SOT_CONCAT = Replace(SOT_CONCAT, ", ,", ",")
                mytxt = mytxt & "<br><br>" & SOT_CONCAT

            End If

            ' VB names are case-insensitive, so yathemes is the local YaThemes. It is reused to
            ' hold an invisible hover anchor.
            yathemes = ""
            ' The reference passed to JS_Verse_IN is this fixed string, whatever verse the page is
            ' for.
            Dim MaListeThemes As String = "Phi 2:9"
            ' Calls through window.external go to the object that the hosting browser control
            ' exposes to page scripts. The anchor text is a single space.
            yathemes = vbCrLf & vbCrLf & "<a href = '#' onmouseover=""window.external.JS_Verse_IN('" & MaListeThemes & "')"" onmouseout=""window.external.JS_Verse_OUT('')""> </a>"

            ' Defines InvokeVerse for links in the page; it forwards its argument to
            ' window.external.afficheLSG.
            Dim Passage_de_InvokeVerse As String = vbCrLf & "<script>" & vbCrLf & "function InvokeVerse(txtverset) {" & vbCrLf & "window.external.afficheLSG(txtverset);" & vbCrLf & "}" & vbCrLf & "</script>"

            Dim EmplacementTextGrec As String = ""

            ' OCC holds a style block that shows links in black without underline and in red on
            ' hover, plus the opening font tag placed before the page body.
            Dim OCC As String = "<style>A:link {text-decoration:none; color:black } A:visited {text-decoration:none; color:black } A:hover {text-decoration:none; color:red}</style><font face = 'Gentium' size = '3'>"

            EmplacementDuFichier(890, EmplacementTextGrec)
            ' The page is OCC, then the header and source paragraphs, the hover anchor and the
            ' script, written to the key 890 path. The empty Catch below swallows any failure in
            ' building or saving, and the button and marker steps still run.
            fctNavigationGenerale.EnregistreCeDocument(OCC & mytxt & "<br><br>" & vbCrLf & yathemes & Passage_de_InvokeVerse, EmplacementTextGrec)

        Catch ex As Exception

        End Try

        ' Errors while setting the button are swallowed, and control then reaches the marker write
        ' below.
        Try

            ' A verse with no themes returns here before 1418, and the cache file is emptied so
            ' that no verse matches it. The page file has still been rewritten at 1395.
            If YaThemesBib = False Then

                fctNavigationGenerale.EnregistreCeDocument("", ByLivreChapitreVerset)

                ' With no theme found, the button is disabled and the method stops before the
                ' marker is written.
                btnThemes.Enabled = False
                Exit Sub

            Else

                ' At least one source matched, so the button is enabled and the marker below is
                ' updated.
                btnThemes.Enabled = True

            End If

        Catch
        End Try

        ' The marker path is fetched again before writing, in the same way as at the start.
        EmplacementDuFichier(891, ByLivreChapitreVerset)
        ' Writes the marker in exactly the form the early-return test compares, for example
        ' ";Genèse 1:3;". It uses livre as it stands after LivresFRtoEN.
        fctNavigationGenerale.EnregistreCeDocument(";" & livre & " " & chapitre & ":" & verset & ";", ByLivreChapitreVerset)

    End Sub

End Class
