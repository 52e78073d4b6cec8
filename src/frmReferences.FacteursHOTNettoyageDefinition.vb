' Two text helpers of frmReferences rewrite a string passed ByRef in place. HOT_Facteur turns a
' comma-separated list of factor numbers 1 to 15 into HTML anchors. Each anchor's title attribute
' carries that factor's description, so the rendered number shows it as a tooltip, and entries
' that are not one of these numbers are dropped. Supprimer_ElementsInutiles_Definition strips
' leading French articles from a definition and spells out the œ ligature.
Imports System.Data.OleDb
Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' fac is both the input list and the output, and inside the loop it is reused as scratch for
    ''' the current anchor. The caller therefore sees the finished list only after the loop rebuilds
    ''' it.
    ''' </summary>
    Private Sub HOT_Facteur(ByRef fac As String)
        'Méthode permettant de joindre à chaque facteur sa signification renvoyée par une brève info-bulle

        
        Dim facteurs() As String = Split(fac, ",") 'Division en groupes (mise de chaque facteur seul dans un tableau)
        Dim texteFac As String = ""
        Dim tmp As String = ""
        For iFacteur As Integer = LBound(facteurs) To UBound(facteurs) 'Boucle sur chacun des groupes obtenus
            ' tmp keeps the original item because fac is overwritten inside the Select. Items are
            ' compared exactly, so one with a surrounding space such as " 2" from "1, 2" falls
            ' into Case Else.
            tmp = facteurs(iFacteur)
            'renvoyer une info-bulle sur chaque facteur sélectionné à partir de la table xHOT
            Select Case tmp     'v. Table ci-dessous pour les facteurs avec leur texte donné
                Case "1"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 1 = Appréciation : " + _
             "Etroitesse de la base d`une variante textuelle (HOTTP 1 : xxiii)" + _
                                  "'>1</a>"
                Case "2"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 2 = Appréciation : " + _
            "Largeur trompeuse de la base d`une variante textuelle (HOTTP 1 : xxiii)" + _
                                  "'>2</a>"
                Case "3"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 3 = Appréciation : " + _
                                    "Dépendance de diverses formes textuelles à l`égard d`une forme unique plus primitive (HOTTP 1 : xxiii)" + _
                                  "'>3</a>"
                Case "4"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 4 = Modification : " + _
                                    "Simplification du texte (leçon plus facile) (HOTTP 1 : xxiv)" + _
                                  "'>4</a>"
                Case "5"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 5 = Modification : " + _
                                    "Assimilation à des passages parallèles (HOTTP 1 : xxv)" + _
                                  "'>5</a>"
                Case "6"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 6 = Modification : " + _
                                    "Altérations textuelles requises par la traduction (HOTTP 1 : xxv)" + _
                                  "'>6</a>"
                Case "7"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 7 = Modification : " + _
                                    "Modifications du texte pour des motifs d`exégèse (HOTTP 1 : xxv)" + _
                                  "'>7</a>"
                Case "8"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 8 = Modification : " + _
                                    "Mauvaise compréhension de certaines données linguistiques (HOTTP 1 : xxvi)" + _
                                  "'>8</a>"
                Case "9"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 9 = Modification : " + _
                                    "Mauvaise compréhension de données historiques (HOTTP 1 : xxvi)" + _
                                  "'>9</a>"
                Case "10"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 10 = Modification : " + _
                                    "Omission accidentelle de lettres, syllabes ou paroles semblables (HOTTP 1 : xxvii)" + _
                                  "'>10</a>"
                Case "11"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 11 = Modification : " + _
                                    "Répétition accidentelle d`une séquence identique (HOTTP 1 : xxvii)" + _
                                  "'>11</a>"
                Case "12"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 12 = Modification : " + _
                                    "Autres erreurs de scribes (HOTTP 1 : xxvii)" + _
                                  "'>12</a>"
                Case "13"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 13 = Modification : " + _
                                    "Leçons gonflées et doublets (HOTTP 1 : xxviii)" + _
                                  "'>13</a>"
                Case "14"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 14 = Facteurs supplémentaires : " + _
                                    "Conjectures (HOTTP 1 : xxix)" + _
                                  "'>14</a>"
                Case "15"
                    fac = "<a href = '#' title = '" + _
                             "Facteur 15 = Facteurs supplémentaires : " + _
                                    "textes inexplicables (HOTTP 1 : xxix)" + _
                                  "'>15</a>"
                ' Any other item, including the empty one produced by a doubled or trailing comma,
                ' clears fac so the test below skips it.
                Case Else
                    fac = ""
            End Select

            If fac <> "" And tmp <> "" Then
                ' Each kept anchor is prefixed with ", ", e.g. "3,5" builds ", <a…>3</a>,
                ' <a…>5</a>".
                texteFac = texteFac + ", " + fac
            End If

        Next
        ' When nothing matched, every pass went through Case Else, so fac already holds "" and the
        ' caller gets an empty string.
        If texteFac <> "" Then
            ' Mid from position 2 drops only the comma, so the space after it stays. ", <a…>3</a>"
            ' becomes " <a…>3</a>".
            texteFac = Mid(texteFac, 2) 'Enlève la virgule qui se trouve au début de la liste de facteurs apr_s concaténation
            fac = texteFac  'Le résultat est envoyé à la méthode appelante via paramètre Par Référence, qui a donc été modifié
        End If
    End Sub

  
    ''' <summary>
    ''' Each test sees the string as left by the earlier ones, so articles in this order are
    ''' stripped in sequence: "un le chat" becomes "chat", while "le un chat" loses only "le ".
    ''' Matching is case-sensitive, so "Le " stays. The trailing space keeps words such as "lent" or
    ''' "unité" intact.
    ''' </summary>
    Private Sub Supprimer_ElementsInutiles_Definition(ByRef def_dexb As String)
        If Mid(def_dexb, 1, 3) = "un " Then def_dexb = Mid(def_dexb, 4)
        If Mid(def_dexb, 1, 4) = "une " Then def_dexb = Mid(def_dexb, 5)
        If Mid(def_dexb, 1, 3) = "le " Then def_dexb = Mid(def_dexb, 4)
        If Mid(def_dexb, 1, 3) = "la " Then def_dexb = Mid(def_dexb, 4)
        If Mid(def_dexb, 1, 4) = "les " Then def_dexb = Mid(def_dexb, 5)
        If Mid(def_dexb, 1, 4) = "des " Then def_dexb = Mid(def_dexb, 5)
        ' Replaces every œ in the string, not just a leading one, e.g. "cœur" becomes "coeur".
        def_dexb = Replace(def_dexb, "œ", "oe")

    End Sub


 
End Class
