' Converts a Beta-Code-style ASCII transliteration of Greek into precomposed polytonic Unicode
' Greek in three stages. First the trimmed text is prepared: a word-final s becomes j, three
' special signs are parked as *n* markers, and ^ becomes =. Then a long, ordered chain of
' case-sensitive Replace calls merges each vowel, or capital rho, with its breathing, accent,
' iota-subscript, breve, macron or diaeresis marks into one precomposed character, trying longer
' mark groups before shorter ones. Finally a character loop maps the remaining ASCII letters to
' Greek, leftover mark characters are deleted and the markers are restored, so rules cannot be
' moved from one stage to another without changing results.
Partial Module fctNavigationGenerale

    ''' <summary>
    ''' beta is ByVal and only read; the result is returned through the ByRef uni, whose earlier
    ''' value is replaced at the end.
    ''' </summary>
    Public Sub BetaVersUnicodeGrec(beta As String, ByRef uni As String)

        Dim tempStr As String
        ' Working text for the whole conversion: each statement below rewrites it, so every
        ' Replace sees the output of all the earlier ones.
        Dim tempString As String

        ' Trimming must come before the final-sigma check below: with a trailing space, Right
        ' would see the space and the last s would stay a medial sigma.
        tempString = Trim(beta)
        ' Runs on the trimmed text before any conversion rule; every capital rule below matches a
        ' bare uppercase letter with its marks, and no rule pattern contains an asterisk.
        PbAsterisqueMajuscule(tempString)
        ' A trailing s is rewritten as j, which the letter loop turns into final ς. Example:
        ' "lo/gos" becomes "lo/goj", later "o/" becomes ό, and the loop yields λόγος. For the
        ' one-letter input "s", Mid with length 0 gives "" and the text becomes "j".
        If Right(tempString, 1) = "s" Then
            tempStr = tempString
            tempString = Mid(tempStr, 1, tempStr.Length - 1)
            tempString = tempString & "j"
        End If
        Pb_Sigma_Final(tempString)
        ' Covers a word-final s inside the text, but only when a space follows it; the
        ' end-of-string case was handled above, since Trim left no trailing space there.
        tempString = Replace(tempString, "s ", "j ")
        ' These three signs travel as *1*, *2* and *3* until the end. No rule pattern and no loop
        ' case contains an asterisk or a digit, so the markers pass through untouched and are
        ' turned back at the bottom, after the mark cleanup.
        tempString = Replace(tempString, "⸀", "*1*")
        tempString = Replace(tempString, "⸃", "*2*")
        tempString = Replace(tempString, "·", "*3*")
        ' ^ is accepted as another spelling of the circumflex mark =, so every = rule below also
        ' serves input written with ^.
        tempString = Replace(tempString, "^", "=")

        ' Replace here uses binary comparison, so "A" rules never touch "a". Longer groups must
        ' come first: if "A)" ran before "A)\|", it would leave "Ἀ\|", and the cleanup at the end
        ' would drop the grave and the iota subscript. Later blocks keep the same longest-first
        ' order.
        tempString = Replace(tempString, "A)\|", "ᾊ")
        tempString = Replace(tempString, "A(\|", "ᾋ")
        tempString = Replace(tempString, "A)/|", "ᾌ")
        tempString = Replace(tempString, "A(/|", "ᾍ")
        tempString = Replace(tempString, "A)=|", "ᾎ")
        tempString = Replace(tempString, "A(=|", "ᾏ")
        tempString = Replace(tempString, "A)|", "ᾈ")
        tempString = Replace(tempString, "A(|", "ᾉ")

        ' Capital alpha without iota subscript; these run after the |-forms so that "A)|" is not
        ' split up by "A)".
        tempString = Replace(tempString, "A)\", "Ἂ")
        tempString = Replace(tempString, "A(\", "Ἃ")
        tempString = Replace(tempString, "A)/", "Ἄ")
        tempString = Replace(tempString, "A(/", "Ἅ")
        tempString = Replace(tempString, "A)=", "Ἆ")
        tempString = Replace(tempString, "A(=", "Ἇ")
        tempString = Replace(tempString, "A\", "Ὰ")
        tempString = Replace(tempString, "A/", "Ά")
        ' A + or < after the vowel gives the breve or macron form.
        tempString = Replace(tempString, "A+", "Ᾰ")
        tempString = Replace(tempString, "A<", "Ᾱ")
        tempString = Replace(tempString, "A)", "Ἀ")
        tempString = Replace(tempString, "A(", "Ἁ")
        tempString = Replace(tempString, "A|", "ᾼ")

        ' Capitals also accept their marks written before the letter, as in ")A" or "(/|A"; this
        ' block yields the same characters as the mark-after block above.
        tempString = Replace(tempString, ")\|A", "ᾊ")
        tempString = Replace(tempString, "(\|A", "ᾋ")
        tempString = Replace(tempString, ")/|A", "ᾌ")
        tempString = Replace(tempString, "(/|A", "ᾍ")
        tempString = Replace(tempString, ")=|A", "ᾎ")
        tempString = Replace(tempString, "(=|A", "ᾏ")
        tempString = Replace(tempString, ")|A", "ᾈ")
        tempString = Replace(tempString, "(|A", "ᾉ")

        tempString = Replace(tempString, ")\A", "Ἂ")
        tempString = Replace(tempString, "(\A", "Ἃ")
        tempString = Replace(tempString, ")/A", "Ἄ")
        tempString = Replace(tempString, "(/A", "Ἅ")
        tempString = Replace(tempString, ")=A", "Ἆ")
        tempString = Replace(tempString, "(=A", "Ἇ")
        tempString = Replace(tempString, "\A", "Ὰ")
        tempString = Replace(tempString, "/A", "Ά")
        tempString = Replace(tempString, "+A", "Ᾰ")
        tempString = Replace(tempString, "<A", "Ᾱ")
        tempString = Replace(tempString, ")A", "Ἀ")
        tempString = Replace(tempString, "(A", "Ἁ")
        tempString = Replace(tempString, "|A", "ᾼ")

        ' Lowercase alpha with marks after it. Example: "a)/|" (smooth breathing, acute, iota
        ' subscript) matches here and becomes ᾄ; were "a)" tried first it would give "ἀ/|", and
        ' the cleanup would remove the accent and subscript.
        tempString = Replace(tempString, "a)/|", "ᾄ")
        tempString = Replace(tempString, "a(/|", "ᾅ")
        tempString = Replace(tempString, "a)\|", "ᾂ")
        tempString = Replace(tempString, "a(\|", "ᾃ")
        tempString = Replace(tempString, "a(=|", "ᾇ")
        tempString = Replace(tempString, "a)=|", "ᾆ")
        tempString = Replace(tempString, "a)\", "ἂ")
        tempString = Replace(tempString, "a\|", "ᾲ")
        tempString = Replace(tempString, "a=|", "ᾷ")
        tempString = Replace(tempString, "a/|", "ᾴ")
        tempString = Replace(tempString, "a)/", "ἄ")
        tempString = Replace(tempString, "a(/", "ἅ")
        tempString = Replace(tempString, "a)=", "ἆ")
        tempString = Replace(tempString, "a(\", "ἃ")
        tempString = Replace(tempString, "a(=", "ἇ")
        tempString = Replace(tempString, "a)|", "ᾀ")
        tempString = Replace(tempString, "a(|", "ᾁ")
        tempString = Replace(tempString, "a)", "ἀ")
        tempString = Replace(tempString, "a(", "ἁ")

        ' Single-mark alpha forms follow all multi-mark forms, because "a\" would otherwise
        ' consume the start of "a\|" and leave a stray "|".
        tempString = Replace(tempString, "a\", "ὰ")
        tempString = Replace(tempString, "a=", "ᾶ")
        tempString = Replace(tempString, "a/", "ά")
        tempString = Replace(tempString, "a|", "ᾳ")
        tempString = Replace(tempString, "a+", "ᾰ")
        tempString = Replace(tempString, "a<", "ᾱ")
        tempString = Replace(tempString, "A+", "Ᾰ")
        tempString = Replace(tempString, "A<", "Ᾱ")

        tempString = Replace(tempString, "A+", "Ᾰ")
        tempString = Replace(tempString, "A<", "Ᾱ")
        tempString = Replace(tempString, "+A", "Ᾰ")
        tempString = Replace(tempString, "<A", "Ᾱ")

        ' Capital epsilon, this time with the mark-before forms ahead of the mark-after forms;
        ' both halves give the same characters.
        tempString = Replace(tempString, ")\E", "Ἒ")
        tempString = Replace(tempString, "(\E", "Ἓ")
        tempString = Replace(tempString, ")/E", "Ἔ")
        tempString = Replace(tempString, "(/E", "Ἕ")
        tempString = Replace(tempString, ")E", "Ἐ")
        tempString = Replace(tempString, "(E", "Ἑ")
        tempString = Replace(tempString, "\E", "Ὲ")
        tempString = Replace(tempString, "E)\", "Ἒ")
        tempString = Replace(tempString, "E(\", "Ἓ")
        tempString = Replace(tempString, "E)/", "Ἔ")
        tempString = Replace(tempString, "E(/", "Ἕ")
        tempString = Replace(tempString, "E)", "Ἐ")
        tempString = Replace(tempString, "E(", "Ἑ")
        tempString = Replace(tempString, "E\", "Ὲ")

        ' Lowercase epsilon takes breathings with acute or grave, three-character groups first.
        tempString = Replace(tempString, "e)\", "ἒ")
        tempString = Replace(tempString, "e)/", "ἔ")
        tempString = Replace(tempString, "e(\", "ἓ")
        tempString = Replace(tempString, "e(/", "ἕ")
        tempString = Replace(tempString, "e)", "ἐ")
        tempString = Replace(tempString, "e(", "ἑ")
        tempString = Replace(tempString, "e\", "ὲ")
        tempString = Replace(tempString, "e/", "έ")
        ' "e=" maps to a code point in Unicode's Private Use Area, so how it displays depends on
        ' the font in use; the mark-before form "=e" further down produces the same code point.
        tempString = Replace(tempString, "e=", ChrW(&HE1B0))

        ' Capital eta, mark-before forms first; the two-mark |-groups precede the plain
        ' breathing-accent groups, and single marks come last.
        tempString = Replace(tempString, ")\|H", "ᾚ")
        tempString = Replace(tempString, "(\|H", "ᾛ")
        tempString = Replace(tempString, ")/|H", "ᾜ")
        tempString = Replace(tempString, "(/|H", "ᾝ")
        tempString = Replace(tempString, ")=|H", "ᾞ")
        tempString = Replace(tempString, "(=|H", "ᾟ")
        tempString = Replace(tempString, ")|H", "ᾘ")
        tempString = Replace(tempString, "(|H", "ᾙ")
        tempString = Replace(tempString, ")\H", "Ἢ")
        tempString = Replace(tempString, "(\H", "Ἣ")
        tempString = Replace(tempString, ")/H", "Ἤ")
        tempString = Replace(tempString, "(/H", "Ἥ")
        tempString = Replace(tempString, ")=H", "Ἦ")
        tempString = Replace(tempString, "(=H", "Ἧ")
        tempString = Replace(tempString, ")H", "Ἠ")
        tempString = Replace(tempString, "(H", "Ἡ")
        tempString = Replace(tempString, "\H", "Ὴ")
        tempString = Replace(tempString, "/H", "Ή")
        tempString = Replace(tempString, "|H", "ῌ")

        ' Mark-after forms of capital eta, in the same order and with the same results as the
        ' block above.
        tempString = Replace(tempString, "H)\|", "ᾚ")
        tempString = Replace(tempString, "H(\|", "ᾛ")
        tempString = Replace(tempString, "H)/|", "ᾜ")
        tempString = Replace(tempString, "H(/|", "ᾝ")
        tempString = Replace(tempString, "H)=|", "ᾞ")
        tempString = Replace(tempString, "H(=|", "ᾟ")
        tempString = Replace(tempString, "H)|", "ᾘ")
        tempString = Replace(tempString, "H(|", "ᾙ")
        tempString = Replace(tempString, "H)\", "Ἢ")
        tempString = Replace(tempString, "H(\", "Ἣ")
        tempString = Replace(tempString, "H)/", "Ἤ")
        tempString = Replace(tempString, "H(/", "Ἥ")
        tempString = Replace(tempString, "H)=", "Ἦ")
        tempString = Replace(tempString, "H(=", "Ἧ")
        tempString = Replace(tempString, "H)", "Ἠ")
        tempString = Replace(tempString, "H(", "Ἡ")
        tempString = Replace(tempString, "H\", "Ὴ")
        tempString = Replace(tempString, "H/", "Ή")
        tempString = Replace(tempString, "H|", "ῌ")

        ' Lowercase eta (the letter h); breathings are the ( and ) marks. Groups with iota
        ' subscript and two marks come first, then one mark plus subscript, then breathing-accent
        ' pairs.
        tempString = Replace(tempString, "h)\|", "ᾒ")
        tempString = Replace(tempString, "h(\|", "ᾓ")
        tempString = Replace(tempString, "h)/|", "ᾔ")
        tempString = Replace(tempString, "h(/|", "ᾕ")
        tempString = Replace(tempString, "h)=|", "ᾖ")
        tempString = Replace(tempString, "h(=|", "ᾗ")
        tempString = Replace(tempString, "h\|", "ῂ")
        tempString = Replace(tempString, "h=|", "ῇ")
        tempString = Replace(tempString, "h/|", "ῄ")
        tempString = Replace(tempString, "h)|", "ᾐ")
        tempString = Replace(tempString, "h(|", "ᾑ")
        tempString = Replace(tempString, "h)\", "ἢ")
        tempString = Replace(tempString, "h(\", "ἣ")
        tempString = Replace(tempString, "h)/", "ἤ")
        tempString = Replace(tempString, "h(/", "ἥ")
        tempString = Replace(tempString, "h)=", "ἦ")
        tempString = Replace(tempString, "h(=", "ἧ")

        ' Single-mark eta forms, safe only now that every "h…|" group is gone; "h|" is last so
        ' that "h\|" and the like were matched whole.
        tempString = Replace(tempString, "h\", "ὴ")
        tempString = Replace(tempString, "h=", "ῆ")
        tempString = Replace(tempString, "h/", "ή")
        tempString = Replace(tempString, "h)", "ἠ")
        tempString = Replace(tempString, "h(", "ἡ")
        tempString = Replace(tempString, "h|", "ῃ")

        ' Iota has no iota subscript, so its groups are breathing plus accent first; lower and
        ' capital rules can be interleaved because the comparison is case-sensitive.
        tempString = Replace(tempString, "i)\", "ἲ")
        tempString = Replace(tempString, "i(\", "ἳ")
        tempString = Replace(tempString, "i)/", "ἴ")
        tempString = Replace(tempString, "i(/", "ἵ")
        tempString = Replace(tempString, "i)=", "ἶ")
        tempString = Replace(tempString, "i(=", "ἷ")
        tempString = Replace(tempString, "I)\", "Ἲ")
        tempString = Replace(tempString, "I(\", "Ἳ")
        tempString = Replace(tempString, "I)/", "Ἴ")
        tempString = Replace(tempString, "I(/", "Ἵ")
        tempString = Replace(tempString, "I)=", "Ἶ")
        tempString = Replace(tempString, "I(=", "Ἷ")
        tempString = Replace(tempString, ")\I", "Ἲ")
        tempString = Replace(tempString, "(\I", "Ἳ")
        tempString = Replace(tempString, ")/I", "Ἴ")
        tempString = Replace(tempString, "(/I", "Ἵ")
        tempString = Replace(tempString, ")=I", "Ἶ")
        tempString = Replace(tempString, "(=I", "Ἷ")
        ' Diaeresis groups: a + followed by an accent. Example: "i+/" becomes ΐ; it must run
        ' before "i+", or "i+/" would end as ῐ with the acute dropped by the cleanup. A lone "i+"
        ' gives the breve form ῐ.
        tempString = Replace(tempString, "i+=", "ῗ")
        tempString = Replace(tempString, "i+\", "ῒ")
        tempString = Replace(tempString, "i+/", "ΐ")
        tempString = Replace(tempString, "i+", "ῐ")
        tempString = Replace(tempString, "i<", "ῑ")
        tempString = Replace(tempString, "I<", "Ῑ")
        tempString = Replace(tempString, "i\", "ὶ")
        tempString = Replace(tempString, "i=", "ῖ")
        tempString = Replace(tempString, "i)", "ἰ")
        tempString = Replace(tempString, "i(", "ἱ")
        tempString = Replace(tempString, "i/", "ί")
        tempString = Replace(tempString, "I/", "Ί")
        tempString = Replace(tempString, "I\", "Ὶ")
        tempString = Replace(tempString, "I)", "Ἰ")
        tempString = Replace(tempString, "I(", "Ἱ")
        tempString = Replace(tempString, "/I", "Ί")
        tempString = Replace(tempString, "\I", "Ὶ")
        tempString = Replace(tempString, ")I", "Ἰ")
        tempString = Replace(tempString, "(I", "Ἱ")
        ' Capital rho with a smooth breathing, in either order, becomes another private-use code
        ' point.
        tempString = Replace(tempString, "R)", ChrW(&HE1AB))

        tempString = Replace(tempString, ")R", ChrW(&HE1AB))

        ' Omicron takes breathings with acute or grave; "o=" below is its only circumflex case and
        ' also goes to a private-use code point.
        tempString = Replace(tempString, "O)\", "Ὂ")
        tempString = Replace(tempString, "O(\", "Ὃ")
        tempString = Replace(tempString, "O)/", "Ὄ")
        tempString = Replace(tempString, "O(/", "Ὅ")
        tempString = Replace(tempString, "O\", "Ὸ")
        tempString = Replace(tempString, "O/", "Ό")
        tempString = Replace(tempString, "O)", "Ὀ")
        tempString = Replace(tempString, "O(", "Ὁ")
        tempString = Replace(tempString, ")\O", "Ὂ")
        tempString = Replace(tempString, "(\O", "Ὃ")
        tempString = Replace(tempString, ")/O", "Ὄ")
        tempString = Replace(tempString, "(/O", "Ὅ")
        tempString = Replace(tempString, "o)\", "ὂ")
        tempString = Replace(tempString, "o)/", "ὄ")
        tempString = Replace(tempString, "o(\", "ὃ")
        tempString = Replace(tempString, "o(/", "ὅ")
        tempString = Replace(tempString, "o)", "ὀ")
        tempString = Replace(tempString, "o(", "ὁ")
        tempString = Replace(tempString, "o\", "ὸ")
        tempString = Replace(tempString, "o/", "ό")
        tempString = Replace(tempString, "o=", ChrW(&HE1C0))
        tempString = Replace(tempString, "\O", "Ὸ")
        tempString = Replace(tempString, "/O", "Ό")
        tempString = Replace(tempString, ")O", "Ὀ")
        tempString = Replace(tempString, "(O", "Ὁ")

        ' Lowercase upsilon first. The capital rules that follow cover the rough breathing only,
        ' so "U)" reaches the cleanup, which deletes the ")" and leaves plain Υ.
        tempString = Replace(tempString, "u)\", "ὒ")
        tempString = Replace(tempString, "u(\", "ὓ")
        tempString = Replace(tempString, "u)/", "ὔ")
        tempString = Replace(tempString, "u(/", "ὕ")
        tempString = Replace(tempString, "u)=", "ὖ")
        tempString = Replace(tempString, "u(=", "ὗ")
        tempString = Replace(tempString, "u\", "ὺ")
        tempString = Replace(tempString, "u/", "ύ")
        tempString = Replace(tempString, "u=", "ῦ")
        tempString = Replace(tempString, "u)", "ὐ")
        tempString = Replace(tempString, "u(", "ὑ")
        tempString = Replace(tempString, "U(\", "Ὓ")
        tempString = Replace(tempString, "U(/", "Ὕ")
        tempString = Replace(tempString, "U(=", "Ὗ")
        tempString = Replace(tempString, "U(", "Ὑ")
        tempString = Replace(tempString, "U\", "Ὺ")
        tempString = Replace(tempString, "U+", "Ῠ")
        tempString = Replace(tempString, "U<", "Ῡ")
        tempString = Replace(tempString, "U/", "Ύ")
        tempString = Replace(tempString, "(\U", "Ὓ")
        tempString = Replace(tempString, "(/U", "Ὕ")
        tempString = Replace(tempString, "(=U", "Ὗ")
        tempString = Replace(tempString, "(U", "Ὑ")
        tempString = Replace(tempString, "\U", "Ὺ")
        tempString = Replace(tempString, "+U", "Ῠ")
        tempString = Replace(tempString, "<U", "Ῡ")
        tempString = Replace(tempString, "/U", "Ύ")
        ' These groups may follow "u\", "u/" and "u=" because the + sits between letter and
        ' accent, so those shorter patterns cannot match inside "u+/"; "u+" alone still has to
        ' come after all three.
        tempString = Replace(tempString, "u+=", "ῧ")
        tempString = Replace(tempString, "u+\", "ῢ")
        tempString = Replace(tempString, "u+/", "ΰ")
        tempString = Replace(tempString, "u+", "ῠ")
        tempString = Replace(tempString, "u<", "ῡ")

        ' Capital omega follows the capital alpha pattern: two-mark |-groups, then one-mark
        ' |-groups, then breathing-accent groups, then single marks, with the |-form "W|" last.
        tempString = Replace(tempString, "W)\|", "ᾪ")
        tempString = Replace(tempString, "W(\|", "ᾫ")
        tempString = Replace(tempString, "W)/|", "ᾬ")
        tempString = Replace(tempString, "W(/|", "ᾭ")
        tempString = Replace(tempString, "W)=|", "ᾮ")
        tempString = Replace(tempString, "W(=|", "ᾯ")
        tempString = Replace(tempString, "W)|", "ᾨ")
        tempString = Replace(tempString, "W(|", "ᾩ")
        tempString = Replace(tempString, "W)\", "Ὢ")
        tempString = Replace(tempString, "W(\", "Ὣ")
        tempString = Replace(tempString, "W)/", "Ὤ")
        tempString = Replace(tempString, "W(/", "Ὥ")
        tempString = Replace(tempString, "W)=", "Ὦ")
        tempString = Replace(tempString, "W(=", "Ὧ")
        tempString = Replace(tempString, "W\", "Ὼ")
        tempString = Replace(tempString, "W)", "Ὠ")
        tempString = Replace(tempString, "W(", "Ὡ")
        tempString = Replace(tempString, "W|", "ῼ")

        ' Mark-before forms of capital omega, giving the same characters as the block above.
        tempString = Replace(tempString, ")\|W", "ᾪ")
        tempString = Replace(tempString, "(\|W", "ᾫ")
        tempString = Replace(tempString, ")/|W", "ᾬ")
        tempString = Replace(tempString, "(/|W", "ᾭ")
        tempString = Replace(tempString, ")=|W", "ᾮ")
        tempString = Replace(tempString, "(=|W", "ᾯ")
        tempString = Replace(tempString, ")|W", "ᾨ")
        tempString = Replace(tempString, "(|W", "ᾩ")
        tempString = Replace(tempString, ")\W", "Ὢ")
        tempString = Replace(tempString, "(\W", "Ὣ")
        tempString = Replace(tempString, ")/W", "Ὤ")
        tempString = Replace(tempString, "(/W", "Ὥ")
        tempString = Replace(tempString, ")=W", "Ὦ")
        tempString = Replace(tempString, "(=W", "Ὧ")
        tempString = Replace(tempString, "\W", "Ὼ")
        tempString = Replace(tempString, ")W", "Ὠ")
        tempString = Replace(tempString, "(W", "Ὡ")
        tempString = Replace(tempString, "|W", "ῼ")

        ' Lowercase omega with iota subscript before the plain forms in the next block; "w)|" may
        ' precede "w)\|" because neither pattern occurs inside the other, but "w|" must stay last.
        tempString = Replace(tempString, "w)|", "ᾠ")
        tempString = Replace(tempString, "w(|", "ᾡ")
        tempString = Replace(tempString, "w)\|", "ᾢ")
        tempString = Replace(tempString, "w(\|", "ᾣ")
        tempString = Replace(tempString, "w)/|", "ᾤ")
        tempString = Replace(tempString, "w(/|", "ᾥ")
        tempString = Replace(tempString, "w)=|", "ᾦ")
        tempString = Replace(tempString, "w(=|", "ᾧ")
        tempString = Replace(tempString, "w\|", "ῲ")
        tempString = Replace(tempString, "w=|", "ῷ")
        tempString = Replace(tempString, "w/|", "ῴ")
        tempString = Replace(tempString, "w|", "ῳ")

        tempString = Replace(tempString, "w)\", "ὢ")
        tempString = Replace(tempString, "w(\", "ὣ")
        tempString = Replace(tempString, "w)/", "ὤ")
        tempString = Replace(tempString, "w(/", "ὥ")
        tempString = Replace(tempString, "w)=", "ὦ")
        tempString = Replace(tempString, "w(=", "ὧ")
        tempString = Replace(tempString, "w\", "ὼ")
        tempString = Replace(tempString, "w/", "ώ")
        tempString = Replace(tempString, "w=", "ῶ")
        tempString = Replace(tempString, "w)", "ὠ")
        tempString = Replace(tempString, "w(", "ὡ")

        ' Mark-before forms of omega; like the other prefix blocks they run after all lowercase
        ' mark-after blocks, so in "lu/w" the acute has already joined the u at the "u/" rule.
        tempString = Replace(tempString, ")|w", "ᾠ")
        tempString = Replace(tempString, "(|w", "ᾡ")
        tempString = Replace(tempString, ")\|w", "ᾢ")
        tempString = Replace(tempString, "(\|w", "ᾣ")
        tempString = Replace(tempString, ")/|w", "ᾤ")
        tempString = Replace(tempString, "(/|w", "ᾥ")
        tempString = Replace(tempString, ")=|w", "ᾦ")
        tempString = Replace(tempString, "(=|w", "ᾧ")
        tempString = Replace(tempString, "\|w", "ῲ")
        tempString = Replace(tempString, "=|w", "ῷ")
        tempString = Replace(tempString, "/|w", "ῴ")
        tempString = Replace(tempString, "|w", "ῳ")

        tempString = Replace(tempString, ")\w", "ὢ")
        tempString = Replace(tempString, "(\w", "ὣ")
        tempString = Replace(tempString, ")/w", "ὤ")
        tempString = Replace(tempString, "(/w", "ὥ")
        tempString = Replace(tempString, ")=w", "ὦ")
        tempString = Replace(tempString, "(=w", "ὧ")
        tempString = Replace(tempString, "\w", "ὼ")
        tempString = Replace(tempString, "/w", "ώ")
        tempString = Replace(tempString, "=w", "ῶ")
        tempString = Replace(tempString, ")w", "ὠ")
        tempString = Replace(tempString, "(w", "ὡ")

        ' Prefix forms of the lowercase vowels, after the mark-after forms of every lowercase
        ' vowel: marks written after a vowel stay on it when another vowel follows ("kardi/a",
        ' "i(ero/n", "ei)/h", "du/o").
        tempString = Replace(tempString, ")/|a", "ᾄ")
        tempString = Replace(tempString, "(/|a", "ᾅ")
        tempString = Replace(tempString, ")\|a", "ᾂ")
        tempString = Replace(tempString, "(\|a", "ᾃ")
        tempString = Replace(tempString, "(=|a", "ᾇ")
        tempString = Replace(tempString, ")=|a", "ᾆ")
        tempString = Replace(tempString, ")\a", "ἂ")
        tempString = Replace(tempString, "\|a", "ᾲ")
        tempString = Replace(tempString, "=|a", "ᾷ")
        tempString = Replace(tempString, "/|a", "ᾴ")
        tempString = Replace(tempString, ")/a", "ἄ")
        tempString = Replace(tempString, "(/a", "ἅ")
        tempString = Replace(tempString, ")=a", "ἆ")
        tempString = Replace(tempString, "(\a", "ἃ")
        tempString = Replace(tempString, "(=a", "ἇ")
        tempString = Replace(tempString, ")|a", "ᾀ")
        tempString = Replace(tempString, "(|a", "ᾁ")
        tempString = Replace(tempString, ")a", "ἀ")
        tempString = Replace(tempString, "(a", "ἁ")

        ' Single-mark prefix forms of alpha, after every group that ends in the same two
        ' characters, such as "\a" after ")\a".
        tempString = Replace(tempString, "\a", "ὰ")
        tempString = Replace(tempString, "=a", "ᾶ")
        tempString = Replace(tempString, "/a", "ά")
        tempString = Replace(tempString, "|a", "ᾳ")
        tempString = Replace(tempString, "+a", "ᾰ")
        tempString = Replace(tempString, "<a", "ᾱ")

        tempString = Replace(tempString, ")\e", "ἒ")
        tempString = Replace(tempString, ")/e", "ἔ")
        tempString = Replace(tempString, "(\e", "ἓ")
        tempString = Replace(tempString, "(/e", "ἕ")
        tempString = Replace(tempString, ")e", "ἐ")
        tempString = Replace(tempString, "(e", "ἑ")
        tempString = Replace(tempString, "\e", "ὲ")
        tempString = Replace(tempString, "/e", "έ")
        ' Mark-before form of the same private-use code point that "e=" produces above.
        tempString = Replace(tempString, "=e", ChrW(&HE1B0))

        tempString = Replace(tempString, ")\|h", "ᾒ")
        tempString = Replace(tempString, "(\|h", "ᾓ")
        tempString = Replace(tempString, ")/|h", "ᾔ")
        tempString = Replace(tempString, "(/|h", "ᾕ")
        tempString = Replace(tempString, ")=|h", "ᾖ")
        tempString = Replace(tempString, "(=|h", "ᾗ")
        tempString = Replace(tempString, "\|h", "ῂ")
        tempString = Replace(tempString, "=|h", "ῇ")
        tempString = Replace(tempString, "/|h", "ῄ")
        tempString = Replace(tempString, ")|h", "ᾐ")
        tempString = Replace(tempString, "(|h", "ᾑ")
        tempString = Replace(tempString, ")\h", "ἢ")
        tempString = Replace(tempString, "(\h", "ἣ")
        tempString = Replace(tempString, ")/h", "ἤ")
        tempString = Replace(tempString, "(/h", "ἥ")
        tempString = Replace(tempString, ")=h", "ἦ")
        tempString = Replace(tempString, "(=h", "ἧ")
        tempString = Replace(tempString, "\h", "ὴ")
        tempString = Replace(tempString, "=h", "ῆ")
        tempString = Replace(tempString, "/h", "ή")
        tempString = Replace(tempString, ")h", "ἠ")
        tempString = Replace(tempString, "(h", "ἡ")
        tempString = Replace(tempString, "|h", "ῃ")

        tempString = Replace(tempString, ")\i", "ἲ")
        tempString = Replace(tempString, "(\i", "ἳ")
        tempString = Replace(tempString, ")/i", "ἴ")
        tempString = Replace(tempString, "(/i", "ἵ")
        tempString = Replace(tempString, ")=i", "ἶ")
        tempString = Replace(tempString, "(=i", "ἷ")
        ' "+/i" must come before "/i", which would otherwise take the acute and leave the + to be
        ' deleted in the cleanup; "+i" alone gives ῐ.
        tempString = Replace(tempString, "+=i", "ῗ")
        tempString = Replace(tempString, "+\i", "ῒ")
        tempString = Replace(tempString, "+/i", "ΐ")
        tempString = Replace(tempString, "+i", "ῐ")
        tempString = Replace(tempString, "<i", "ῑ")
        tempString = Replace(tempString, "\i", "ὶ")
        tempString = Replace(tempString, "=i", "ῖ")
        tempString = Replace(tempString, ")i", "ἰ")
        tempString = Replace(tempString, "(i", "ἱ")
        tempString = Replace(tempString, "/i", "ί")

        tempString = Replace(tempString, ")\o", "ὂ")
        tempString = Replace(tempString, ")/o", "ὄ")
        tempString = Replace(tempString, "(\o", "ὃ")
        tempString = Replace(tempString, "(/o", "ὅ")
        tempString = Replace(tempString, ")o", "ὀ")
        tempString = Replace(tempString, "(o", "ὁ")
        tempString = Replace(tempString, "\o", "ὸ")
        tempString = Replace(tempString, "/o", "ό")
        ' Mark-before form of the private-use code point that "o=" produces above.
        tempString = Replace(tempString, "=o", ChrW(&HE1C0))

        tempString = Replace(tempString, ")\u", "ὒ")
        tempString = Replace(tempString, "(\u", "ὓ")
        tempString = Replace(tempString, ")/u", "ὔ")
        tempString = Replace(tempString, "(/u", "ὕ")
        tempString = Replace(tempString, ")=u", "ὖ")
        tempString = Replace(tempString, "(=u", "ὗ")
        tempString = Replace(tempString, "+=u", "ῧ")
        tempString = Replace(tempString, "+\u", "ῢ")
        tempString = Replace(tempString, "+/u", "ΰ")
        tempString = Replace(tempString, "\u", "ὺ")
        tempString = Replace(tempString, "/u", "ύ")
        tempString = Replace(tempString, "=u", "ῦ")
        tempString = Replace(tempString, ")u", "ὐ")
        tempString = Replace(tempString, "(u", "ὑ")
        tempString = Replace(tempString, "+u", "ῠ")
        tempString = Replace(tempString, "<u", "ῡ")

        ' Lowercase rho with a smooth breathing becomes ῤ; capital rho was handled above.
        tempString = Replace(tempString, "r)", "ῤ")
        ' The colon becomes the raised dot; nothing later matches that character, so it reaches
        ' the output as is.
        tempString = Replace(tempString, ":", "·")
        ' Apostrophes become the prime-like sign ʹ.
        tempString = Replace(tempString, "'", "ʹ")

        Dim letter As String
        Dim stringres As String

        ' Second stage: each remaining character is mapped on its own and appended here.
        stringres = ""
        ' Select Case has no Case Else, so characters already converted above, spaces, digits,
        ' punctuation, leftover marks and the *n* markers keep their value. Example: "lόgoj" maps
        ' l, g, o and j and keeps ό, giving λόγος.
        For i As Integer = 1 To Len(tempString)
            letter = Mid(tempString, i, 1)
            Select Case letter
                Case Is = "a" : letter = "α"
                Case Is = "b" : letter = "β"
                Case Is = "x" : letter = "χ"
                Case Is = "d" : letter = "δ"
                Case Is = "e" : letter = "ε"
                Case Is = "f" : letter = "φ"
                Case Is = "g" : letter = "γ"
                Case Is = "h" : letter = "η"
                Case Is = "i" : letter = "ι"
                ' j is the final-sigma letter set at the top of the method; J becomes Σ, the same
                ' as S, since capital sigma has only one form.
                Case Is = "j" : letter = "ς"
                Case Is = "k" : letter = "κ"
                Case Is = "l" : letter = "λ"
                Case Is = "m" : letter = "μ"
                Case Is = "n" : letter = "ν"
                Case Is = "o" : letter = "ο"
                Case Is = "p" : letter = "π"
                Case Is = "q" : letter = "θ"
                Case Is = "r" : letter = "ρ"
                Case Is = "s" : letter = "σ"
                Case Is = "t" : letter = "τ"
                Case Is = "u" : letter = "υ"
                ' v and V both become the raised dot, the same sign produced from ":" above.
                Case Is = "v" : letter = "·"
                Case Is = "w" : letter = "ω"
                Case Is = "c" : letter = "ξ"
                Case Is = "y" : letter = "ψ"
                Case Is = "z" : letter = "ζ"
                Case Is = "A" : letter = "Α"
                Case Is = "B" : letter = "Β"
                Case Is = "X" : letter = "Χ"
                Case Is = "D" : letter = "Δ"
                Case Is = "E" : letter = "Ε"
                Case Is = "F" : letter = "Φ"
                Case Is = "G" : letter = "Γ"
                Case Is = "H" : letter = "Η"
                Case Is = "I" : letter = "Ι"
                Case Is = "J" : letter = "Σ"
                Case Is = "K" : letter = "Κ"
                Case Is = "L" : letter = "Λ"
                Case Is = "M" : letter = "Μ"
                Case Is = "N" : letter = "Ν"
                Case Is = "O" : letter = "Ο"
                Case Is = "P" : letter = "Π"
                Case Is = "Q" : letter = "Θ"
                Case Is = "R" : letter = "Ρ"
                Case Is = "S" : letter = "Σ"
                Case Is = "T" : letter = "Τ"
                Case Is = "U" : letter = "Υ"
                Case Is = "V" : letter = "·"
                Case Is = "W" : letter = "Ω"
                Case Is = "C" : letter = "Ξ"
                Case Is = "Y" : letter = "Ψ"
                Case Is = "Z" : letter = "Ζ"

            End Select

            ' Each input character adds exactly one character, so the output keeps the length of
            ' tempString until the cleanup below.
            stringres = stringres & letter
        Next i

        ' Third stage: marks that no rule consumed are deleted. Example: "r(" has no rule, so it
        ' arrives here as "ρ(" and leaves as plain ρ. Parentheses, slashes and = written as
        ' ordinary text in the input are deleted the same way.
        uni = stringres
        uni = Replace(uni, "+", "")
        uni = Replace(uni, "(", "")
        uni = Replace(uni, ")", "")
        uni = Replace(uni, "=", "")
        uni = Replace(uni, "/", "")
        uni = Replace(uni, "\", "")
        uni = Replace(uni, "|", "")
        ' The markers are restored only after the deletions above; their characters were never
        ' among those removed, and "*3*" becomes the raised dot it replaced.
        uni = Replace(uni, "*1*", "⸀")
        uni = Replace(uni, "*2*", "⸃")
        uni = Replace(uni, "*3*", "·")

    End Sub

End Module
