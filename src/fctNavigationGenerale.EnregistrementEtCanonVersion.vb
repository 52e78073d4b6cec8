Option Explicit On

Imports System.IO

Partial Module fctNavigationGenerale

    Public Sub EnregistreCeDocument(ByVal contenu As String, ByVal path_url As String)
        ' With no path, every call overwrites the same temp.txt.
        If path_url = "" Then path_url = My.Application.Info.DirectoryPath & "\tools\tmp\temp.txt" ' va sur la racine de l'application en tant que répertoire de travail temporaire

        If InStr(path_url, ".html") Then
        End If
        Try
            Using sw As StreamWriter = New StreamWriter(path_url, False, System.Text.Encoding.UTF8)  ' False = remplace le contenu existant; encoding.UTF8 = avec accentuation
                sw.Write(contenu)
                sw.Close()
            End Using
        Catch ex As Exception
            ' Write errors are only logged; the caller is not told.
            BP_Log(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Nature d'usage spécifique. Plusieurs modules appellent cette fonction avec le nom de la version active actuelle, pour savoir quel canon utiliser.
    ''' </summary>
    Public Sub QuelCanonPourMaVersion(ByVal maversion As String, ByRef fichierducanon As String)

        ''''''PROBLEMATIQUE
        ''''''Le canon de la bible sont les livres. Chaque version est un canon différent. Vérifier s'il n'existe pas déjà un fichier.
        ''''''PROPOSITION
        ''''''Dans l'onglet Configuration; Vous devriez pouvoir choisir votre canon qui sera traduit dans votre langue grâce aux versions.

        ''''''Dans le fichier CanonBible.lst, chaque ligne représente un canon. Le premier item de la ligne contient le nom du canon. Un item (en colonne) contient le nom d'une version de la bible.
        ''''''Si la version n'est dans aucune ligne du fichier; alors on prend le canon standard.


        Dim f As String = ""
        EmplacementDuFichier("5", f)
        ' Cleared first so that a missing file leaves the caller with an empty result.
        fichierducanon = ""

        If Not IO.File.Exists(f) Then
            MessageBox.Show("Le fichier " & f & " n'existe pas. Procédure QuelCanonPourMaVersion avortée.")
            Exit Sub

        End If
        Dim dsc As New StreamReader(f)
        ' The commas make a version match only a whole comma-separated item, so ",LS," does not
        ' match inside ",LSG,".
        maversion = "," & maversion & "," ' ajout du séparateur d'élément.

        Dim s As String = ""
        Try
            Do While dsc.Peek <> -1   ' tant qu'il y a de quoi lire
                s = dsc.ReadLine()    ' on lit la ligne
                If InStr(Replace(s, ";", ","), maversion) Then
                    ' InStr is 1-based, so InStr - 1 is the length before ";". For "NT;a,b,",
                    ' InStr gives 3 and Substring(0, 2) gives "NT".
                    fichierducanon = s.Substring(0, InStr(s, ";") - 1)       ' obtiens le premier élément d'une ligne; format souhaité "NOMCANON;versions" (LE NOM DU CANON DOIT ÊTRE UN ITEM SANS VIRGULE ET PAS D'ESPACE AU DÉBUT OU FIN)
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            MessageBox.Show(ex.Message & ex.StackTrace & vbCrLf & ex.ToString)
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            ' Finally runs even after a read error. A matched name becomes a path under tools\lst;
            ' otherwise location "6" is used.
            If fichierducanon <> "" Then
                fichierducanon = My.Application.Info.DirectoryPath & "\tools\lst\" & fichierducanon

            Else
                EmplacementDuFichier("6", fichierducanon)

            End If
            dsc.Close()
        End Try


    End Sub


End Module
