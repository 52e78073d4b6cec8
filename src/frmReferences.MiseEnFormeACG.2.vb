' Translates an HTML fragment of English notes on New Testament manuscripts and text types into
' French, rewriting the caller's string in place. Each step is a plain substring `Replace` on the
' output of the step before it, so the order matters. Longer or more specific phrases come before
' the shorter ones they contain.
Imports Bible_Parser.basFonctions
Imports System.Data.OleDb
Imports System.Web

Partial Public Class frmReferences
    Inherits System.Windows.Forms.Form

    Public Sub MiseEnForme_ACG(ByRef html As String)

        ' VB `Replace` is case-sensitive by default, so the capitalised and lower-case forms each
        ' need their own call.
        html = Replace(html, "See", "Voir")
        html = Replace(html, "see", "voir")
        html = Replace(html, "M&uuml;nster<", "")


        html = Replace(html, "IGNT Majuscules</a>)", "")
        ' Strips the parenthesis that wraps an anchor. For example, "(<a" becomes "<a", and a
        ' closing ">/a>)" becomes "></a>".
        html = Replace(html, "(<a", "<a")
        html = Replace(html, ">/a>)", "></a>")


        html = Replace(html, "A Student's Guide to New Testament Textual Variants", "<a href='http://bible.ovc.edu/tc/'>A Student's Guide to New Testament Textual Variants</a>")

        ' Runs before the general "letters" rule at 86, so "the letters" yields "les
        ' &eacute;p&icirc;tres" with no stray article.
        html = Replace(html, "the letters", "les &eacute;p&icirc;tres")
        html = Replace(html, "-Revelation", "-R&eacute;v&eacute;lation")
        ' Must follow the "-Revelation" rule. Run first, it would turn "-Revelation" into
        ' "-R&eacute;v&eacute;lationelation".
        html = Replace(html, "-Rev", "-R&eacute;v&eacute;lation")

        html = Replace(html, "less in", "moins dans")
        html = Replace(html, "before", "avant")

        html = Replace(html, "after", "apr&egrave;s")

        html = Replace(html, "Text type=A", "Type de texte = Alexandrin")
        html = Replace(html, "Text type=B", "Type de texte = Syrien/Byzantin")
        html = Replace(html, "Text type=C", "Type de texte = C&eacute;sar&eacute;en")
        html = Replace(html, "Text type=W", "Type de texte = Occidental")
        html = Replace(html, "Text type=M", "Type de texte = Mixte")
        ' The catch-all for any text-type code not matched above. It comes last so the specific
        ' A/B/C/W/M forms win.
        html = Replace(html, "Text type=", "Type de texte =")

        ' Brings "un po'" to "a bit" so the following rules also translate it. For example, "un
        ' po' W" becomes "a bit W" and then "en partie Occidental".
        html = Replace(html, "un po'", "a bit")
        html = Replace(html, "a bit A", "en partie Alexandrin")
        html = Replace(html, "a bit B", "en partie Syrien/Byzantin")
        html = Replace(html, "a bit C", "en partie C&eacute;sar&eacute;en")
        html = Replace(html, "a bit W", "en partie Occidental")

        html = Replace(html, "a bit in", "en partie dans")
        html = Replace(html, "in the ", "dans les ")

        ' Full book names are translated here. Abbreviated forms followed by a space are handled
        ' at 113–116.
        html = Replace(html, "Matthew", "Matthieu")
        html = Replace(html, "Mark", "Marc")
        html = Replace(html, "Luke", "Luc")
        html = Replace(html, "John", "Jean")
        html = Replace(html, "Acts", "Actes")
        html = Replace(html, "Romans", "Romains")
        html = Replace(html, "Corinthians", "Corinthiens")
        html = Replace(html, "Galatians", "Galates")
        html = Replace(html, "Ephesians", "Eph&eacute;siens")
        html = Replace(html, "Philippians", "Philippiens")
        html = Replace(html, "Colossians", "Colossiens")
        html = Replace(html, "Thessalonians", "Thessaloniciens")
        html = Replace(html, "Thessalonicians", "Thessaloniciens")
        html = Replace(html, "Timothy", "Timoth&eacute;e")
        html = Replace(html, "Titus", "Tite")
        html = Replace(html, "Philemon", "Phil&eacute;mon")
        html = Replace(html, "Hebrews", "H&eacute;breux")
        html = Replace(html, "James", "Jacques")
        html = Replace(html, "Peter", "Pierre")
        html = Replace(html, "Revelation", "R&eacute;v&eacute;lation")

        html = Replace(html, "is A", "est Alexandrin")
        html = Replace(html, "is B", "est Syrien/Byzantin")
        html = Replace(html, "is C", "est C&eacute;sar&eacute;en")
        html = Replace(html, "is W", "est Occidental")

        html = Replace(html, "mixed with A", " + partiellement Alexandrin")
        html = Replace(html, "mixed with B", " + partiellement Syrien/Byzantin")
        html = Replace(html, "mixed with C", " + partiellement C&eacute;sar&eacute;en")
        html = Replace(html, "mixed with W", " + partiellement Occidental")

        html = Replace(html, "other", "autre")
        html = Replace(html, "Like", "Comme")
        html = Replace(html, "like", "comme")
        html = Replace(html, "Catholics", "Catholiques")
        html = Replace(html, "catholics", "catholiques")

        html = Replace(html, "Gospels", "Evangiles ")
        html = Replace(html, "letters", "&eacute;p&icirc;tres ")
        html = Replace(html, "Letters", "&eacute;p&icirc;tres ")
        html = Replace(html, "gospels", "&eacute;vangiles ")
        html = Replace(html, "often", "souvent")
        html = Replace(html, "very", "tr&egrave;s")
        html = Replace(html, "similar to", "semblable &agrave")
        html = Replace(html, " to the ", " aux ")
        html = Replace(html, " the ", " les ")
        ' A single non-overlapping pass, so four spaces become two, not one.
        html = Replace(html, "  ", " ")
        html = Replace(html, "especially in", "particuli&egrave;rement")
        html = Replace(html, " in the ", " dans ")
        ' The " A?" forms run before the bare " A " forms. Otherwise " A ?" would lose its letter
        ' to the later rule and the question mark would be left behind.
        html = Replace(html, " A?", " Alexandrin? ")
        html = Replace(html, " B?", " Syrien/Byzantin? ")
        html = Replace(html, " C?", " C&eacute;sar&eacute;en? ")
        html = Replace(html, " W?", " Occidental? ")
        html = Replace(html, " A ?", " Alexandrin?")
        html = Replace(html, " B ?", " Syrien/Byzantin?")
        html = Replace(html, " C ?", " C&eacute;sar&eacute;en?")
        html = Replace(html, " W ?", " Occidental?")
        html = Replace(html, " A ", " Alexandrin ")
        html = Replace(html, " B ", " Syrien/Byzantin ")
        html = Replace(html, " C ", " C&eacute;sar&eacute;en ")
        html = Replace(html, " W ", " Occidental ")
        html = Replace(html, " mostly ", " en grande partie ")
        html = Replace(html, " and ", " et ")
        html = Replace(html, "except", "except&eacute;")
        html = Replace(html, "early", "début")
        ' By this point "Revelation" is already rewritten, so this catches only the short form.
        ' For example, "Rev 2" becomes "R&eacute;v&eacute;lation 2".
        html = Replace(html, "Rev ", "R&eacute;v&eacute;lation ")
        html = Replace(html, "Jam ", "Jacques ")
        html = Replace(html, "Joh ", "Jean ")
        html = Replace(html, "Luk ", "Luc ")

        html = Replace(html, "West", "Occ.")
        ' Covers both the raw ligature character and its HTML entity, since the input may carry
        ' either form.
        html = Replace(html, "Cæs", "C&eacute;sar.")
        html = Replace(html, "C&aelig;s", "C&eacute;sar.")

        html = Replace(html, " in ", " dans ")
        ' The spaced form runs first, then "text " catches the same word at the start of a line or
        ' after markup.
        html = Replace(html, " text ", " texte ")
        html = Replace(html, "text ", "texte ")


    End Sub
End Class
