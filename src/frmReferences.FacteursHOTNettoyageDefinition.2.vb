' Holds two helpers that rewrite their ByRef string in place. One turns a comma-separated list of
' HOT factor numbers into HTML links whose title explains each factor. The other trims leading
' French articles from a definition and spells out the œ ligature.
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' fac is both input and output: it is read once by Split before the loop, then reused to hold
    ''' each item's link.
    ''' </summary>
    Private Sub HOT_Facteur(ByRef fac As String)
        'Description Facteur HOT, Grammaire de la Textologie Biblique, version française, Ed Hexagone, p. 90
        'https://books.google.fr/books?isbn=2349310632
        Dim f_all As String() = Split(fac, ",")
        Dim fac2 As String = ""
        Dim f As String = ""
        ' Items must equal "1" to "15" exactly, and Split keeps spaces, so in "1, 2" the item " 2"
        ' falls to Case Else.
        For i = LBound(f_all) To UBound(f_all)
            f = f_all(i)
            Select Case f
                Case "1"
                    fac = "<a href = '#' title = 'Facteur 1 = Appréciation : Etroitesse de la base d`une variante textuelle (HOTTP 1 : xxiii)'>1</a>"
                Case "2"
                    fac = "<a href = '#' title = 'Facteur 2 = Appréciation : Largeur trompeuse de la base d`une variante textuelle (HOTTP 1 : xxiii)'>2</a>"
                Case "3"
                    fac = "<a href = '#' title = 'Facteur 3 = Appréciation : Dépendance de diverses formes textuelles à l`égard d`une forme unique plus primitive (HOTTP 1 : xxiii)'>3</a>"
                Case "4"
                    fac = "<a href = '#' title = 'Facteur 4 = Modification : Simplification du texte (leçon plus facile) (HOTTP 1 : xxiv)'>4</a>"
                Case "5"
                    fac = "<a href = '#' title = 'Facteur 5 = Modification : Assimilation à des passages parallèles (HOTTP 1 : xxv)'>5</a>"
                Case "6"
                    fac = "<a href = '#' title = 'Facteur 6 = Modification : Altérations textuelles requises par la traduction (HOTTP 1 : xxv)'>6</a>"
                Case "7"
                    fac = "<a href = '#' title = 'Facteur 7 = Modification : Modifications du texte pour des motifs d`exégèse (HOTTP 1 : xxv)'>7</a>"
                Case "8"
                    fac = "<a href = '#' title = 'Facteur 8 = Modification : Mauvaise compréhension de certaines données linguistiques (HOTTP 1 : xxvi)'>8</a>"
                Case "9"
                    fac = "<a href = '#' title = 'Facteur 9 = Modification : Mauvaise compréhension de données historiques (HOTTP 1 : xxvi)'>9</a>"
                Case "10"
                    fac = "<a href = '#' title = 'Facteur 10 = Modification : Omission accidentelle de lettres, syllabes ou paroles semblables (HOTTP 1 : xxvii)'>10</a>"
                Case "11"
                    fac = "<a href = '#' title = 'Facteur 11 = Modification : Répétition accidentelle d`une séquence identique (HOTTP 1 : xxvii)'>11</a>"
                Case "12"
                    fac = "<a href = '#' title = 'Facteur 12 = Modification : Autres erreurs de scribes (HOTTP 1 : xxvii)'>12</a>"
                Case "13"
                    fac = "<a href = '#' title = 'Facteur 13 = Modification : Leçons gonflées et doublets (HOTTP 1 : xxviii)'>13</a>"
                Case "14"
                    fac = "<a href = '#' title = 'Facteur 14 = Facteurs supplémentaires : Conjectures (HOTTP 1 : xxix)'>14</a>"
                Case "15"
                    fac = "<a href = '#' title = 'Facteur 15 = Facteurs supplémentaires : textes inexplicables (HOTTP 1 : xxix)'>15</a>"
                ' Unknown items are dropped, so "3,x" keeps only the factor 3 link.
                Case Else
                    fac = ""
            End Select

            ' Each kept link is added after ", ", so fac2 always begins with a separator.
            If fac <> "" And f <> "" Then
                fac2 = fac2 & ", " & fac
            End If
        Next

        If fac2 <> "" Then
            ' Mid from position 2 removes only the comma, so "1,4" gives " <a…>1</a>, <a…>4</a>"
            ' with a leading space.
            fac2 = Mid(fac2, 2)
            fac = fac2
        End If

    End Sub
    ''' <summary>
    ''' The article tests run in sequence on the already shortened text, so "le la x" loses both
    ''' articles, while "la le x" loses only "la " because "le " was tested first. The trailing
    ''' space keeps words such as "unité" intact.
    ''' </summary>
    Private Sub Supprimer_ElementsInutiles_Definition(ByRef def_dexb As String)
        If Mid(def_dexb, 1, 3) = "un " Then
            def_dexb = Mid(def_dexb, 4)
        End If
        If Mid(def_dexb, 1, 4) = "une " Then
            def_dexb = Mid(def_dexb, 5)
        End If
        If Mid(def_dexb, 1, 3) = "le " Then
            def_dexb = Mid(def_dexb, 4)
        End If
        If Mid(def_dexb, 1, 3) = "la " Then
            def_dexb = Mid(def_dexb, 4)
        End If
        If Mid(def_dexb, 1, 4) = "les " Then
            def_dexb = Mid(def_dexb, 5)
        End If
        If Mid(def_dexb, 1, 4) = "des " Then
            def_dexb = Mid(def_dexb, 5)
        End If

        ' The ligature is replaced after the articles are stripped, so "le cœur" becomes "coeur".
        def_dexb = Replace(def_dexb, "œ", "oe")

    End Sub

End Class
