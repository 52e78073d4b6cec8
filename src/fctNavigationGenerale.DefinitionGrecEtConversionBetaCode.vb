' Finds the Strong number and definition of a Greek word by searching a delimited data file,
' strips Beta Code accent symbols from a string, and converts Beta Code letters to Greek Unicode
' characters. DefinitionGrecUnicode_BaseNT scans the file for the first line holding the word as a
' whole field, takes the number from the start of that line and passes it to Definition_Strong_NT
' for the definition text. The other two routines are independent string transforms that return
' through ByRef parameters.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.IO.Path

Imports System.Diagnostics

Partial Module fctNavigationGenerale

    Public Sub DefinitionGrecUnicode_BaseNT(ByVal mot As String, ByRef strong As String, ByRef definition As String)
        Dim nomFichier As String = ""
        ' The file path comes back through nomFichier, which this routine then opens directly.
        Call EmplacementDuFichier("15", nomFichier)
        Dim lecteur As New System.IO.StreamReader(nomFichier)
        Dim trouve As Boolean = False
        Dim ligneEnregistrement As String = ""
        mot = Trim(mot)
        ' The semicolons force a whole-field match: "logos" matches ";logos;" but not ";logoi;" or
        ' ";logosx;".
        Dim mot2 As String = ";" & mot & ";"
        Try
            ' Peek returns -1 at end of stream; the loop stops at the first matching line, so
            ' later duplicates are never seen.
            Do While Not lecteur.Peek = -1
                ligneEnregistrement = lecteur.ReadLine
                If InStr(ligneEnregistrement, mot2) <> 0 Then
                    trouve = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            ' A read error is only logged; trouve stays False, so the caller gets an empty strong
            ' and an unchanged definition.
            BP_Log(ex.Message & ex.StackTrace)
        Finally
            lecteur.Close()
        End Try
        ' On a miss, definition is left untouched and the lookup is skipped.
        If trouve = False Then
            strong = ""
            Exit Sub
        End If
        ' The matched line always contains ";" because mot2 does, so InStr is at least 1. The
        ' first field is kept and its first character dropped, so a first field "G0025" gives
        ' "0025".
        strong = Mid(ligneEnregistrement, 1, InStr(ligneEnregistrement, ";") - 1)
        strong = Mid(strong, 2, strong.Length)

        ' Up to three leading zeros are removed: "0025" becomes "25", and "0000" becomes "0".
        If Left(strong, 1) = "0" Then strong = Mid(strong, 2, strong.Length)
        If Left(strong, 1) = "0" Then strong = Mid(strong, 2, strong.Length)
        If Left(strong, 1) = "0" Then strong = Mid(strong, 2, strong.Length)

        Definition_Strong_NT(strong, definition)
        ' Only the text after the first ";" is kept; with no ";", InStr returns 0 and the whole
        ' string stays.
        definition = Mid(definition, InStr(definition, ";") + 1, definition.Length)
        definition = Trim(definition)
    End Sub

    ''' <summary>
    ''' Deletes each Beta Code diacritic symbol and leaves letters alone, so "lo/gos" becomes
    ''' "logos"; the caller's string is changed in place.
    ''' </summary>
    Public Sub EnleverAccentsGrec_BetaCode(ByRef ligne As String)
        'grec accents
        ligne = Replace(ligne, "+", "")
        ligne = Replace(ligne, "=", "")
        ligne = Replace(ligne, "(", "")
        ligne = Replace(ligne, ")", "")
        ligne = Replace(ligne, "/", "")
        ligne = Replace(ligne, "\", "")
        ligne = Replace(ligne, "^", "")
        ligne = Replace(ligne, "|", "")
    End Sub

    ''' <summary>
    ''' Works one character at a time; any character without a Case, such as digits or spaces,
    ''' passes through unchanged.
    ''' </summary>
    Public Sub BetaVersLettresGrecques(ByVal beta As String, ByRef uni As String)
        Dim Mot As String
        Dim lettre As String = ""
        Dim tampon As String = ""

        Mot = beta
        For i As Integer = 1 To Len(Mot)
            lettre = Mid(Mot, i, 1)
            ' 945 is the code point of Greek alpha, so a Greek alpha already present becomes "a"
            ' here and is then mapped back to α by the Case below.
            If AscW(lettre) = 945 Then lettre = "a"
            ' This value becomes the two-character string "u(", which matches no Case and is
            ' appended as is.
            If AscW(lettre) = 8017 Then lettre = "u("
            Select Case lettre

                Case "a"
                    lettre = "α"
                Case "b"
                    lettre = "β"
                Case "x"
                    lettre = "χ"
                Case "d"
                    lettre = "δ"
                Case "e"
                    lettre = "ε"
                Case "f"
                    lettre = "φ"
                Case "g"
                    lettre = "γ"
                Case "h"
                    lettre = "η"
                Case "i"
                    lettre = "ι"
                ' "j" gives final sigma, while "J" gives capital Σ, the same result as "S".
                Case "j"
                    lettre = "ς"
                Case "k"
                    lettre = "κ"
                Case "l"
                    lettre = "λ"
                Case "m"
                    lettre = "μ"
                Case "n"
                    lettre = "ν"
                Case "o"
                    lettre = "ο"
                Case "p"
                    lettre = "π"
                Case "q"
                    lettre = "θ"
                Case "r"
                    lettre = "ρ"
                Case "s"
                    lettre = "σ"
                Case "t"
                    lettre = "τ"
                Case "u"
                    lettre = "υ"
                ' Both "v" and "V" become a middle dot rather than a letter.
                Case "v"
                    lettre = "·"
                Case "w"
                    lettre = "ω"
                Case "c"
                    lettre = "ξ"
                Case "y"
                    lettre = "ψ"
                Case "z"
                    lettre = "ζ"
                Case "A"
                    lettre = "Α"
                Case "B"
                    lettre = "Β"
                Case "X"
                    lettre = "Χ"
                Case "D"
                    lettre = "Δ"
                Case "E"
                    lettre = "Ε"
                Case "F"
                    lettre = "Φ"
                Case "G"
                    lettre = "Γ"
                Case "H"
                    lettre = "Η"
                Case "I"
                    lettre = "Ι"
                Case "J"
                    lettre = "Σ"
                Case "K"
                    lettre = "Κ"
                Case "L"
                    lettre = "Λ"
                Case "M"
                    lettre = "Μ"
                Case "N"
                    lettre = "Ν"
                Case "O"
                    lettre = "Ο"
                Case "P"
                    lettre = "Π"
                Case "Q"
                    lettre = "Θ"
                Case "R"
                    lettre = "Ρ"
                Case "S"
                    lettre = "Σ"
                Case "T"
                    lettre = "Τ"
                Case "U"
                    lettre = "Υ"
                Case "V"
                    lettre = "·"
                Case "W"
                    lettre = "Ω"
                Case "C"
                    lettre = "Ξ"
                Case "Y"
                    lettre = "Ψ"
                Case "Z"
                    lettre = "Ζ"
            End Select
            tampon = tampon & lettre
        Next

        ' uni is written only once, after the whole input has been converted.
        uni = tampon
    End Sub

End Module
