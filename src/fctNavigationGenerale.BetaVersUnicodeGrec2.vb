' Converts a Greek text written in an ASCII Beta Code style transliteration into Unicode Greek and
' returns it through a ByRef parameter. It works on a copy of the input in three stages. First,
' ordered literal replacements turn each letter plus its breathing, accent, diaeresis, length or
' iota-subscript markers into one precomposed Greek character. Next, a per-character pass maps
' every remaining plain Latin letter to its base Greek letter. Last, any marker characters left
' over are stripped. The order of the replacements matters, because a shorter pattern run earlier
' would break up a longer one.
Option Explicit On
Imports System
Imports System.Web
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Text.Encoding
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.FileIO

Partial Module fctNavigationGenerale
    ''' <summary>
    ''' The result goes only to uni, and the string passed as beta is never reassigned because all
    ''' work is done on temp_beta. The patterns expect the base letter first and its markers after
    ''' it, for example "h(=|". Replace compares case-sensitively by default, so upper and lower
    ''' case letters need their own rules.
    ''' </summary>
    Public Sub BetaVersUnicodeGrec2(ByVal beta As String, ByRef uni As String)
        Dim temp_beta As String
        temp_beta = beta
        ' PbAsterisqueMajuscule and Pb_Sigma_Final are called on the working copy before any
        ' marker or letter is converted, so whatever they produce is still in the ASCII form that
        ' the rules below expect.
        PbAsterisqueMajuscule(temp_beta)
        Pb_Sigma_Final(temp_beta)

        ' A final "s" is turned into "j", which the letter loop later maps to final sigma ς, while
        ' any other "s" becomes σ. For example, "logos" becomes "logoj" and then "λογος". The
        ' branch is entered only when the string ends in "s", so Length - 1 is never negative.
        If Right(temp_beta, 1) = "s" Then
            temp_beta = Mid(temp_beta, 1, temp_beta.Length - 1) & "j"
        End If
        ' The same final-sigma marking applies to an "s" that ends a word followed by a space. An
        ' "s" followed by any other character stays σ.
        temp_beta = Replace(temp_beta, "s ", "j ")
        ' "^" is accepted as a second circumflex marker. Turning it into "=" lets the circumflex
        ' rules below handle both forms.
        temp_beta = Replace(temp_beta, "^", "=")

        ' Lettres Majuscules
        temp_beta = Replace(temp_beta, "A)\|", "ᾊ")
        temp_beta = Replace(temp_beta, "A(\|", "ᾋ")
        temp_beta = Replace(temp_beta, "A)/|", "ᾌ")
        temp_beta = Replace(temp_beta, "A(/|", "ᾍ")
        temp_beta = Replace(temp_beta, "A)=|", "ᾎ")
        temp_beta = Replace(temp_beta, "A(=|", "ᾏ")
        temp_beta = Replace(temp_beta, "A)|", "ᾈ")
        temp_beta = Replace(temp_beta, "A(|", "ᾉ")
        temp_beta = Replace(temp_beta, "A)\", "Ἂ")
        temp_beta = Replace(temp_beta, "A(\", "Ἃ")
        temp_beta = Replace(temp_beta, "A)/", "Ἄ")
        temp_beta = Replace(temp_beta, "A(/", "Ἅ")
        temp_beta = Replace(temp_beta, "A)=", "Ἆ")
        temp_beta = Replace(temp_beta, "A(=", "Ἇ")
        temp_beta = Replace(temp_beta, "A\", "Ὰ")
        temp_beta = Replace(temp_beta, "A/", "Ά")
        temp_beta = Replace(temp_beta, "A+", "Ᾰ")
        temp_beta = Replace(temp_beta, "A<", "Ᾱ")
        temp_beta = Replace(temp_beta, "A)", "Ἀ")
        temp_beta = Replace(temp_beta, "A(", "Ἁ")
        temp_beta = Replace(temp_beta, "A|", "ᾼ")
        ' ************************************** Minuscules ********************************
        temp_beta = Replace(temp_beta, "a)/|", "ᾄ")
        temp_beta = Replace(temp_beta, "a(/|", "ᾅ")
        temp_beta = Replace(temp_beta, "a)\|", "ᾂ")
        temp_beta = Replace(temp_beta, "a(\|", "ᾃ")
        temp_beta = Replace(temp_beta, "a(=|", "ᾇ")
        temp_beta = Replace(temp_beta, "a)=|", "ᾆ")
        temp_beta = Replace(temp_beta, "a)\", "ἂ")
        temp_beta = Replace(temp_beta, "a\|", "ᾲ")
        temp_beta = Replace(temp_beta, "a=|", "ᾷ")
        temp_beta = Replace(temp_beta, "a/|", "ᾴ")
        temp_beta = Replace(temp_beta, "a)/", "ἄ")
        temp_beta = Replace(temp_beta, "a(/", "ἅ")
        temp_beta = Replace(temp_beta, "a)=", "ἆ")
        temp_beta = Replace(temp_beta, "a(\", "ἃ")
        temp_beta = Replace(temp_beta, "a(=", "ἇ")
        temp_beta = Replace(temp_beta, "a)|", "ᾀ")
        temp_beta = Replace(temp_beta, "a(|", "ᾁ")
        temp_beta = Replace(temp_beta, "a)", "ἀ")
        temp_beta = Replace(temp_beta, "a(", "ἁ")
        temp_beta = Replace(temp_beta, "a\", "ὰ")
        temp_beta = Replace(temp_beta, "a=", "ᾶ")
        temp_beta = Replace(temp_beta, "a/", "ά")
        temp_beta = Replace(temp_beta, "a|", "ᾳ")
        temp_beta = Replace(temp_beta, "a+", "ᾰ")
        temp_beta = Replace(temp_beta, "a<", "ᾱ")
        temp_beta = Replace(temp_beta, "A+", "Ᾰ")
        temp_beta = Replace(temp_beta, "A<", "Ᾱ")
        temp_beta = Replace(temp_beta, "A+", "Ᾰ")
        temp_beta = Replace(temp_beta, "A<", "Ᾱ")

        ' Epsilon has no iota-subscript forms, so it needs only three-character breathing+accent
        ' patterns, followed by the two-character ones.
        temp_beta = Replace(temp_beta, "E)\", "Ἒ")
        temp_beta = Replace(temp_beta, "E(\", "Ἓ")
        temp_beta = Replace(temp_beta, "E)/", "Ἔ")
        temp_beta = Replace(temp_beta, "E(/", "Ἕ")
        temp_beta = Replace(temp_beta, "E)", "Ἐ")
        temp_beta = Replace(temp_beta, "E(", "Ἑ")
        temp_beta = Replace(temp_beta, "E\", "Ὲ")
        temp_beta = Replace(temp_beta, "e)\", "ἒ")
        temp_beta = Replace(temp_beta, "e)/", "ἔ")
        temp_beta = Replace(temp_beta, "e(\", "ἓ")
        temp_beta = Replace(temp_beta, "e(/", "ἕ")
        temp_beta = Replace(temp_beta, "e)", "ἐ")
        temp_beta = Replace(temp_beta, "e(", "ἑ")
        temp_beta = Replace(temp_beta, "e\", "ὲ")
        temp_beta = Replace(temp_beta, "e/", "έ")
        ' This result is written as a numeric code point through ChrW rather than as a literal
        ' character. The same is done for "R)" and "o=".
        temp_beta = Replace(temp_beta, "e=", ChrW(&HE1B0))

        ' Capital eta repeats the capital alpha scheme: breathing + accent + subscript first, then
        ' breathing + subscript, breathing + accent, and single markers last.
        temp_beta = Replace(temp_beta, "H)\|", "ᾚ")
        temp_beta = Replace(temp_beta, "H(\|", "ᾛ")
        temp_beta = Replace(temp_beta, "H)/|", "ᾜ")
        temp_beta = Replace(temp_beta, "H(/|", "ᾝ")
        temp_beta = Replace(temp_beta, "H)=|", "ᾞ")
        temp_beta = Replace(temp_beta, "H(=|", "ᾟ")
        temp_beta = Replace(temp_beta, "H)|", "ᾘ")
        temp_beta = Replace(temp_beta, "H(|", "ᾙ")
        temp_beta = Replace(temp_beta, "H)\", "Ἢ")
        temp_beta = Replace(temp_beta, "H(\", "Ἣ")
        temp_beta = Replace(temp_beta, "H)/", "Ἤ")
        temp_beta = Replace(temp_beta, "H(/", "Ἥ")
        temp_beta = Replace(temp_beta, "H)=", "Ἦ")
        temp_beta = Replace(temp_beta, "H(=", "Ἧ")
        temp_beta = Replace(temp_beta, "H)", "Ἠ")
        temp_beta = Replace(temp_beta, "H(", "Ἡ")
        temp_beta = Replace(temp_beta, "H\", "Ὴ")
        temp_beta = Replace(temp_beta, "H/", "Ή")
        temp_beta = Replace(temp_beta, "H|", "ῌ")
        ' ************************************** Minuscules ********************************
        temp_beta = Replace(temp_beta, "h)\|", "ᾒ")
        temp_beta = Replace(temp_beta, "h(\|", "ᾓ")
        temp_beta = Replace(temp_beta, "h)/|", "ᾔ")
        temp_beta = Replace(temp_beta, "h(/|", "ᾕ")
        temp_beta = Replace(temp_beta, "h)=|", "ᾖ")
        temp_beta = Replace(temp_beta, "h(=|", "ᾗ")
        temp_beta = Replace(temp_beta, "h\|", "ῂ")
        temp_beta = Replace(temp_beta, "h=|", "ῇ")
        temp_beta = Replace(temp_beta, "h/|", "ῄ")
        temp_beta = Replace(temp_beta, "h)|", "ᾐ")
        temp_beta = Replace(temp_beta, "h(|", "ᾑ")
        temp_beta = Replace(temp_beta, "h)\", "ἢ")
        temp_beta = Replace(temp_beta, "h(\", "ἣ")
        temp_beta = Replace(temp_beta, "h)/", "ἤ")
        temp_beta = Replace(temp_beta, "h(/", "ἥ")
        temp_beta = Replace(temp_beta, "h)=", "ἦ")
        temp_beta = Replace(temp_beta, "h(=", "ἧ")
        temp_beta = Replace(temp_beta, "h\", "ὴ")
        temp_beta = Replace(temp_beta, "h=", "ῆ")
        temp_beta = Replace(temp_beta, "h/", "ή")
        temp_beta = Replace(temp_beta, "h)", "ἠ")
        temp_beta = Replace(temp_beta, "h(", "ἡ")
        temp_beta = Replace(temp_beta, "h|", "ῃ")

        temp_beta = Replace(temp_beta, "i)\", "ἲ")
        temp_beta = Replace(temp_beta, "i(\", "ἳ")
        temp_beta = Replace(temp_beta, "i)/", "ἴ")
        temp_beta = Replace(temp_beta, "i(/", "ἵ")
        temp_beta = Replace(temp_beta, "i)=", "ἶ")
        temp_beta = Replace(temp_beta, "i(=", "ἷ")

        temp_beta = Replace(temp_beta, "I)\", "Ἲ")
        temp_beta = Replace(temp_beta, "I(\", "Ἳ")
        temp_beta = Replace(temp_beta, "I)/", "Ἴ")
        temp_beta = Replace(temp_beta, "I(/", "Ἵ")
        temp_beta = Replace(temp_beta, "I)=", "Ἶ")
        temp_beta = Replace(temp_beta, "I(=", "Ἷ")
        ' Diaeresis "+" combined with an accent is replaced before a bare "i+". Otherwise "i+/"
        ' would become "ῐ/", and the accent would then be stripped.
        temp_beta = Replace(temp_beta, "i+=", "ῗ")
        temp_beta = Replace(temp_beta, "i+\", "ῒ")
        temp_beta = Replace(temp_beta, "i+/", "ΐ")
        temp_beta = Replace(temp_beta, "i+", "ῐ")
        temp_beta = Replace(temp_beta, "i<", "ῑ")
        temp_beta = Replace(temp_beta, "I<", "Ῑ")
        temp_beta = Replace(temp_beta, "i\", "ὶ")
        temp_beta = Replace(temp_beta, "i=", "ῖ")
        temp_beta = Replace(temp_beta, "i)", "ἰ")
        temp_beta = Replace(temp_beta, "i(", "ἱ")
        temp_beta = Replace(temp_beta, "i/", "ί")
        temp_beta = Replace(temp_beta, "I/", "Ί")
        temp_beta = Replace(temp_beta, "I\", "Ὶ")
        temp_beta = Replace(temp_beta, "I)", "Ἰ")
        temp_beta = Replace(temp_beta, "I(", "Ἱ")

        temp_beta = Replace(temp_beta, "R)", ChrW(&HE1AB))

        ' Omicron follows the pattern used for epsilon: three-character forms first, then
        ' accent-only and breathing-only forms.
        temp_beta = Replace(temp_beta, "O)\", "Ὂ")
        temp_beta = Replace(temp_beta, "O(\", "Ὃ")
        temp_beta = Replace(temp_beta, "O)/", "Ὄ")
        temp_beta = Replace(temp_beta, "O(/", "Ὅ")
        temp_beta = Replace(temp_beta, "O\", "Ὸ")
        temp_beta = Replace(temp_beta, "O/", "Ό")
        temp_beta = Replace(temp_beta, "O)", "Ὀ")
        temp_beta = Replace(temp_beta, "O(", "Ὁ")


        ' **************************************** Minuscules ******************************************
        temp_beta = Replace(temp_beta, "o)\", "ὂ")
        temp_beta = Replace(temp_beta, "o)/", "ὄ")
        temp_beta = Replace(temp_beta, "o(\", "ὃ")
        temp_beta = Replace(temp_beta, "o(/", "ὅ")
        temp_beta = Replace(temp_beta, "o)", "ὀ")
        temp_beta = Replace(temp_beta, "o(", "ὁ")
        temp_beta = Replace(temp_beta, "o\", "ὸ")
        temp_beta = Replace(temp_beta, "o/", "ό")
        temp_beta = Replace(temp_beta, "o=", ChrW(&HE1C0))

        ' Lowercase upsilon follows the same ordering, with three-character breathing + accent
        ' forms converted before the single markers.
        temp_beta = Replace(temp_beta, "u)\", "ὒ")
        temp_beta = Replace(temp_beta, "u(\", "ὓ")
        temp_beta = Replace(temp_beta, "u)/", "ὔ")
        temp_beta = Replace(temp_beta, "u(/", "ὕ")
        temp_beta = Replace(temp_beta, "u)=", "ὖ")
        temp_beta = Replace(temp_beta, "u(=", "ὗ")
        temp_beta = Replace(temp_beta, "u\", "ὺ")
        temp_beta = Replace(temp_beta, "u/", "ύ")
        temp_beta = Replace(temp_beta, "u=", "ῦ")
        temp_beta = Replace(temp_beta, "u)", "ὐ")
        temp_beta = Replace(temp_beta, "u(", "ὑ")
        '** Greek Capital Letter Upsilon with Dasia  ***************************************************
        temp_beta = Replace(temp_beta, "U(\", "Ὓ")
        temp_beta = Replace(temp_beta, "U(/", "Ὕ")
        temp_beta = Replace(temp_beta, "U(=", "Ὗ")
        temp_beta = Replace(temp_beta, "U(", "Ὑ")

        temp_beta = Replace(temp_beta, "U\", "Ὺ")
        temp_beta = Replace(temp_beta, "U+", "Ῠ")
        temp_beta = Replace(temp_beta, "U<", "Ῡ")
        temp_beta = Replace(temp_beta, "U/", "Ύ")
        '** GREEK SMALL LETTER UPSILON **********************************************************************
        temp_beta = Replace(temp_beta, "u+=", "ῧ")
        temp_beta = Replace(temp_beta, "u+\", "ῢ")
        temp_beta = Replace(temp_beta, "u+/", "ΰ")
        temp_beta = Replace(temp_beta, "u+", "ῠ")
        temp_beta = Replace(temp_beta, "u<", "ῡ")

        ' Omega has the full set of breathing, accent and iota-subscript combinations, ordered
        ' longest first as for alpha and eta.
        temp_beta = Replace(temp_beta, "W)\|", "ᾪ")
        temp_beta = Replace(temp_beta, "W(\|", "ᾫ")
        temp_beta = Replace(temp_beta, "W)/|", "ᾬ")
        temp_beta = Replace(temp_beta, "W(/|", "ᾭ")
        temp_beta = Replace(temp_beta, "W)=|", "ᾮ")
        temp_beta = Replace(temp_beta, "W(=|", "ᾯ")
        temp_beta = Replace(temp_beta, "W)|", "ᾨ")
        temp_beta = Replace(temp_beta, "W(|", "ᾩ")
        temp_beta = Replace(temp_beta, "W)\", "Ὢ")
        temp_beta = Replace(temp_beta, "W(\", "Ὣ")
        temp_beta = Replace(temp_beta, "W)/", "Ὤ")
        temp_beta = Replace(temp_beta, "W(/", "Ὥ")
        temp_beta = Replace(temp_beta, "W)=", "Ὦ")
        temp_beta = Replace(temp_beta, "W(=", "Ὧ")
        temp_beta = Replace(temp_beta, "W\", "Ὼ")
        temp_beta = Replace(temp_beta, "W)", "Ὠ")
        temp_beta = Replace(temp_beta, "W(", "Ὡ")
        temp_beta = Replace(temp_beta, "W|", "ῼ")
        ' ************************************** Minuscules ********************************
        temp_beta = Replace(temp_beta, "w)|", "ᾠ")
        temp_beta = Replace(temp_beta, "w(|", "ᾡ")
        temp_beta = Replace(temp_beta, "w)\|", "ᾢ")
        temp_beta = Replace(temp_beta, "w(\|", "ᾣ")
        temp_beta = Replace(temp_beta, "w)/|", "ᾤ")
        temp_beta = Replace(temp_beta, "w(/|", "ᾥ")
        temp_beta = Replace(temp_beta, "w)=|", "ᾦ")
        temp_beta = Replace(temp_beta, "w(=|", "ᾧ")
        temp_beta = Replace(temp_beta, "w\|", "ῲ")
        temp_beta = Replace(temp_beta, "w=|", "ῷ")
        temp_beta = Replace(temp_beta, "w/|", "ῴ")
        temp_beta = Replace(temp_beta, "w|", "ῳ")
        temp_beta = Replace(temp_beta, "w)\", "ὢ")
        temp_beta = Replace(temp_beta, "w(\", "ὣ")
        temp_beta = Replace(temp_beta, "w)/", "ὤ")
        temp_beta = Replace(temp_beta, "w(/", "ὥ")
        temp_beta = Replace(temp_beta, "w)=", "ὦ")
        temp_beta = Replace(temp_beta, "w(=", "ὧ")
        temp_beta = Replace(temp_beta, "w\", "ὼ")
        temp_beta = Replace(temp_beta, "w/", "ώ")
        temp_beta = Replace(temp_beta, "w=", "ῶ")
        temp_beta = Replace(temp_beta, "w)", "ὠ")
        temp_beta = Replace(temp_beta, "w(", "ὡ")
        temp_beta = Replace(temp_beta, "r)", "ῤ")
        ' Punctuation substitutions: ":" becomes a raised middle dot, and "'" becomes a prime
        ' sign.
        temp_beta = Replace(temp_beta, ":", "·")
        temp_beta = Replace(temp_beta, "'", "ʹ")

        ' Every multi-character pattern has now been replaced. This loop maps each single
        ' remaining ASCII letter to its base Greek letter, walking temp_beta with the 1-based Mid.
        ' With no Case Else, already converted Greek characters, spaces, digits and leftover
        ' markers are copied through unchanged. For an empty string, Len is 0 and the loop does
        ' not run.
        Dim car_a_code As String = ""
        Dim resultat As String = ""
        For i As Integer = 1 To Len(temp_beta)
            car_a_code = Mid(temp_beta, i, 1)
            ' Minuscules
            Select Case car_a_code
                Case "a" : car_a_code = "α"
                Case "b" : car_a_code = "β"
                Case "x" : car_a_code = "χ"
                Case "d" : car_a_code = "δ"
                Case "e" : car_a_code = "ε"
                Case "f" : car_a_code = "φ"
                Case "g" : car_a_code = "γ"
                Case "h" : car_a_code = "η"
                Case "i" : car_a_code = "ι"
                Case "j" : car_a_code = "ς"
                Case "k" : car_a_code = "κ"
                Case "l" : car_a_code = "λ"
                Case "m" : car_a_code = "μ"
                Case "n" : car_a_code = "ν"
                Case "o" : car_a_code = "ο"
                Case "p" : car_a_code = "π"
                Case "q" : car_a_code = "θ"
                Case "r" : car_a_code = "ρ"
                Case "s" : car_a_code = "σ"
                Case "t" : car_a_code = "τ"
                Case "u" : car_a_code = "υ"
                Case "v" : car_a_code = "·"
                Case "w" : car_a_code = "ω"
                Case "c" : car_a_code = "ξ"
                Case "y" : car_a_code = "ψ"
                Case "z" : car_a_code = "ζ"

                    ' MAJUSCULES
                Case "A" : car_a_code = "Α"
                Case "B" : car_a_code = "Β"
                Case "X" : car_a_code = "Χ"
                Case "D" : car_a_code = "Δ"
                Case "E" : car_a_code = "Ε"
                Case "F" : car_a_code = "Φ"
                Case "G" : car_a_code = "Γ"
                Case "H" : car_a_code = "Η"
                Case "I" : car_a_code = "Ι"
                ' "J" has no separate capital final form, so it maps to Σ, the same as "S".
                Case "J" : car_a_code = "Σ"
                Case "K" : car_a_code = "Κ"
                Case "L" : car_a_code = "Λ"
                Case "M" : car_a_code = "Μ"
                Case "N" : car_a_code = "Ν"
                Case "O" : car_a_code = "Ο"
                Case "P" : car_a_code = "Π"
                Case "Q" : car_a_code = "Θ"
                Case "R" : car_a_code = "Ρ"
                Case "S" : car_a_code = "Σ"
                Case "T" : car_a_code = "Τ"
                Case "U" : car_a_code = "Υ"
                Case "V" : car_a_code = "·"
                Case "W" : car_a_code = "Ω"
                Case "C" : car_a_code = "Ξ"
                Case "Y" : car_a_code = "Ψ"
                Case "Z" : car_a_code = "Ζ"
            End Select
            resultat &= car_a_code
        Next i

        ' Any marker that no rule consumed is deleted here. For example, "r(" has no rule, so the
        ' loop gives "ρ(" and this step yields plain "ρ". Markers that are not in this list, such
        ' as "<", remain in the output.
        uni = resultat
        uni = Replace(uni, "+", "")
        uni = Replace(uni, "(", "")
        uni = Replace(uni, ")", "")
        uni = Replace(uni, "=", "")
        uni = Replace(uni, "/", "")
        uni = Replace(uni, "\", "")
        uni = Replace(uni, "|", "")
    End Sub

End Module
