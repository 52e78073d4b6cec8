' Converts Greek written in Beta Code into an HTML string of numeric character references.
' BetaToUni_Grec works on a private copy in three stages. First, an ordered chain of Replace calls
' turns each vowel, and r/R, together with its marks into one combined reference. Next, a
' character loop maps each remaining Latin letter to a single-letter reference. Finally, a
' clean-up pass deletes leftover marks and turns @ into a <br> line break. Correctness rests on
' the order of the Replace calls: each call scans the whole string once, so a shorter pattern run
' too early eats part of a longer one.
Partial Module fctNavigationGenerale

    ''' <summary>
    ''' The caller reads the result from uni, and beta is never reassigned. Every vowel is matched
    ''' in two orders: suffix forms, with the marks after the letter as in "a)/", and prefix forms,
    ''' with the marks before it as in ")/A". Text with marks on either side of a letter therefore
    ''' converts.
    ''' </summary>
    Public Sub BetaToUni_Grec(ByVal beta As String, ByRef uni As String)

#Region "Beta Unicode"

        ' All work happens on Grec, and uni receives only the finished text.
        Dim Grec As String = beta

        ' Both helpers run before any other step, so the trailing-s test and every rule below see
        ' Grec as these calls leave it.
        Call PbAsterisqueMajuscule(Grec)
        Call Pb_Sigma_Final(Grec)

        ' A trailing s becomes j, which the letter loop maps to &#962; while a plain s maps to
        ' &#963;. For empty input Right returns an empty string, so this test is false and Mid is
        ' never reached.
        If Right(Grec, 1) = "s" Then
            ' Mid from position 1 with length Grec.Length - 1 keeps everything but the last
            ' character. Example: "logos" has length 5, so Mid gives "logo" and the result is
            ' "logoj".
            Grec = Mid(Grec, 1, Grec.Length - 1) + "j"
        End If
        ' Only an s followed by a space counts as word-final here. An s before punctuation or
        ' before the @ line marker keeps the &#963; form.
        Grec = Replace(Grec, "s ", "j ")
#Region "Traitement des multiples"


        ' Circumflex can arrive as either ^ or =. Folding ^ into = before any rule lets one set of
        ' "=" patterns serve both, and leaves no ^ for the letter loop or the final clean-up.
        Grec = Replace(Grec, "^", "=")

        ' A grave crase ) \ |
        Grec = Replace(Grec, "A)\|", "&#8074;")
        ' A grave crase ( \ |
        Grec = Replace(Grec, "A(\|", "&#8075;")
        ' A aigüe crase ) \ |
        Grec = Replace(Grec, "A)/|", "&#8076;")
        ' A aigüe crase ( \ |
        Grec = Replace(Grec, "A(/|", "&#8077;")
        ' A circonflexe crase ) \ |
        Grec = Replace(Grec, "A)=|", "&#8078;")
        ' A circonflexe crase ( \ |
        Grec = Replace(Grec, "A(=|", "&#8079;")
        ' A grave ) caractere
        Grec = Replace(Grec, "A)|", "&#8072;")
        ' A grave ( caractere
        Grec = Replace(Grec, "A(|", "&#8073;")

        ' A grave ) \
        Grec = Replace(Grec, "A)\", "&#7946;")
        ' A grave ( \
        Grec = Replace(Grec, "A(\", "&#7947;")
        ' A aigüe ) \
        Grec = Replace(Grec, "A)/", "&#7948;")
        ' A aigüe ( \
        Grec = Replace(Grec, "A(/", "&#7949;")
        ' A circonflexe ) \
        Grec = Replace(Grec, "A)=", "&#7950;")
        ' A circonflexe ( \
        Grec = Replace(Grec, "A(=", "&#7951;")

        ' Single-mark forms must stay after the multi-mark forms above. Example: if "A)" ran
        ' first, "A)/|" would become "&#7944;/|". The leftover / and | are removed at the end, so
        ' the accent and the iota subscript would be lost.
        Grec = Replace(Grec, "A\", "&#8122;")
        Grec = Replace(Grec, "A/", "&#902;")
        Grec = Replace(Grec, "A+", "&#8120;")
        Grec = Replace(Grec, "A<", "&#8121;")

        ' Any "A)" or "A(" that reaches this point carries no second mark. Example: "A)k" becomes
        ' "&#7944;k".
        Grec = Replace(Grec, "A)", "&#7944;")
        Grec = Replace(Grec, "A(", "&#7945;")

        ' "A|" must run after every pattern with a breathing and an iota subscript, or "A)|" would
        ' be split.
        Grec = Replace(Grec, "A|", "&#8124;")
        ' Inversion

        ' A grave ) \ |
        Grec = Replace(Grec, ")\|A", "&#8074;")
        ' A grave ( \ |
        Grec = Replace(Grec, "(\|A", "&#8075;")
        ' A aigüe ) \ |
        Grec = Replace(Grec, ")/|A", "&#8076;")
        ' A aigüe ( \ |
        Grec = Replace(Grec, "(/|A", "&#8077;")
        ' A circonflexe ) \ |
        Grec = Replace(Grec, ")=|A", "&#8078;")
        ' A circonflexe ( \ |
        Grec = Replace(Grec, "(=|A", "&#8079;")
        ' A grave ) caractere
        Grec = Replace(Grec, ")|A", "&#8072;")
        ' A grave ( caractere
        Grec = Replace(Grec, "(|A", "&#8073;")

        ' A grave ) \
        Grec = Replace(Grec, ")\A", "&#7946;")
        ' A grave ( \
        Grec = Replace(Grec, "(\A", "&#7947;")
        ' A aigüe ) \
        Grec = Replace(Grec, ")/A", "&#7948;")
        ' A aigüe ( \
        Grec = Replace(Grec, "(/A", "&#7949;")
        ' A circonflexe ) \
        Grec = Replace(Grec, ")=A", "&#7950;")
        ' A circonflexe ( \
        Grec = Replace(Grec, "(=A", "&#7951;")

        ' The capital alpha rules in both orders run before any epsilon rule. Marks sitting between
        ' a vowel and a capital alpha therefore go to the alpha. Example: in "e)A" the ")A" rule
        ' produces "e&#7944;", and "e)" is never tried.
        Grec = Replace(Grec, "\A", "&#8122;")
        Grec = Replace(Grec, "/A", "&#902;")
        Grec = Replace(Grec, "+A", "&#8120;")
        Grec = Replace(Grec, "<A", "&#8121;")

        Grec = Replace(Grec, ")A", "&#7944;")
        Grec = Replace(Grec, "(A", "&#7945;")

        ' "|A" runs last among the prefix capital alpha rules. Run earlier, it would turn "(|A"
        ' into "(&#8124;", and the rough breathing would be stripped at the end.
        Grec = Replace(Grec, "|A", "&#8124;")

        ' a)/| &#8068;
        Grec = Replace(Grec, "a)/|", "&#8068;")
        ' a(/| &#8069;
        Grec = Replace(Grec, "a(/|", "&#8069;")
        ' a)\| &#8066;
        Grec = Replace(Grec, "a)\|", "&#8066;")
        ' a(\| &#8067;
        Grec = Replace(Grec, "a(\|", "&#8067;")
        ' a(=| &#8071;
        Grec = Replace(Grec, "a(=|", "&#8071;")
        ' a)=| &#8070;
        Grec = Replace(Grec, "a)=|", "&#8070;")
        ' a)\ &#7938;
        Grec = Replace(Grec, "a)\", "&#7938;")
        ' a\| &#8114;
        Grec = Replace(Grec, "a\|", "&#8114;")
        ' a=| &#8119;
        Grec = Replace(Grec, "a=|", "&#8119;")
        ' a/| &#8116;
        Grec = Replace(Grec, "a/|", "&#8116;")
        ' a)/ &#7940;
        Grec = Replace(Grec, "a)/", "&#7940;")
        ' a(/ &#7941;
        Grec = Replace(Grec, "a(/", "&#7941;")
        ' a)= &#7942;
        Grec = Replace(Grec, "a)=", "&#7942;")
        ' a(\ &#7939;
        Grec = Replace(Grec, "a(\", "&#7939;")
        ' a(= &#7943;
        Grec = Replace(Grec, "a(=", "&#7943;")
        ' a)| &#8064;
        Grec = Replace(Grec, "a)|", "&#8064;")
        ' a(| &#8065;
        Grec = Replace(Grec, "a(|", "&#8065;")
        ' a) &#7936;
        Grec = Replace(Grec, "a)", "&#7936;")
        ' a( &#7937;
        Grec = Replace(Grec, "a(", "&#7937;")
        ' a\ &#8048;
        Grec = Replace(Grec, "a\", "&#8048;")
        ' a= &#8118;
        Grec = Replace(Grec, "a=", "&#8118;")
        ' a/ &#8049;
        Grec = Replace(Grec, "a/", "&#8049;")
        ' a| &#8115;
        Grec = Replace(Grec, "a|", "&#8115;")

        ' a+ &#8112;
        Grec = Replace(Grec, "a+", "&#8112;")
        ' a< &#8113;
        Grec = Replace(Grec, "a<", "&#8113;")

        ' A+ &#8120;
        Grec = Replace(Grec, "A+", "&#8120;")
        ' A< &#8121;
        Grec = Replace(Grec, "A<", "&#8121;")

#Region "E"

        ' For capital epsilon, the prefix forms run first and longest first. If "\E" ran before
        ' ")\E", it would leave ")&#8136;", and the final clean-up would drop the breathing.
        Grec = Replace(Grec, ")\E", "&#7962;")
        Grec = Replace(Grec, "(\E", "&#7963;")
        Grec = Replace(Grec, ")/E", "&#7964;")
        Grec = Replace(Grec, "(/E", "&#7965;")
        Grec = Replace(Grec, ")E", "&#7960;")
        Grec = Replace(Grec, "(E", "&#7961;")
        Grec = Replace(Grec, "\E", "&#8136;")

        ' The two-mark suffix forms precede "E)", "E(" and "E\". This way "E)/" yields one
        ' reference rather than "&#7960;/" with the accent stripped later.
        Grec = Replace(Grec, "E)\", "&#7962;")
        Grec = Replace(Grec, "E(\", "&#7963;")
        Grec = Replace(Grec, "E)/", "&#7964;")
        Grec = Replace(Grec, "E(/", "&#7965;")

        Grec = Replace(Grec, "E)", "&#7960;")
        Grec = Replace(Grec, "E(", "&#7961;")
        Grec = Replace(Grec, "E\", "&#8136;")

        ' e)\ &#7954;
        Grec = Replace(Grec, "e)\", "&#7954;")
        ' e)/ &#7956;
        Grec = Replace(Grec, "e)/", "&#7956;")
        ' e(\ &#7955;
        Grec = Replace(Grec, "e(\", "&#7955;")
        ' e(/ &#7957;
        Grec = Replace(Grec, "e(/", "&#7957;")
        ' e) &#7952;
        Grec = Replace(Grec, "e)", "&#7952;")
        ' e( &#7953;
        Grec = Replace(Grec, "e(", "&#7953;")
        ' e\ &#8050;
        Grec = Replace(Grec, "e\", "&#8050;")
        ' e/ &#8051;
        Grec = Replace(Grec, "e/", "&#8051;")
        ' e= 
        Grec = Replace(Grec, "e=", "&#57776;")


#End Region

#Region "H"
        ' H)\| &#8090;
        Grec = Replace(Grec, ")\|H", "&#8090;")
        ' H( \| &#8091;
        Grec = Replace(Grec, "(\|H", "&#8091;")
        ' H)/| &#8092;
        Grec = Replace(Grec, ")/|H", "&#8092;")
        ' H(/| &#8093;
        Grec = Replace(Grec, "(/|H", "&#8093;")
        ' H)=| &#8094;
        Grec = Replace(Grec, ")=|H", "&#8094;")
        ' H(=| &#8095;
        Grec = Replace(Grec, "(=|H", "&#8095;")
        ' H)| &#8088;
        Grec = Replace(Grec, ")|H", "&#8088;")
        ' H(| &#8089;
        Grec = Replace(Grec, "(|H", "&#8089;")

        ' H)\ &#7978;
        Grec = Replace(Grec, ")\H", "&#7978;")
        ' H(\ &#7979;
        Grec = Replace(Grec, "(\H", "&#7979;")
        ' H)/ &#7980;
        Grec = Replace(Grec, ")/H", "&#7980;")
        ' H(/ &#7981;
        Grec = Replace(Grec, "(/H", "&#7981;")
        ' H)= &#7982;
        Grec = Replace(Grec, ")=H", "&#7982;")
        ' H(= &#7983;
        Grec = Replace(Grec, "(=H", "&#7983;")
        ' H) &#7976;
        Grec = Replace(Grec, ")H", "&#7976;")
        ' H( &#7977;
        Grec = Replace(Grec, "(H", "&#7977;")
        ' H\ &#8138;
        Grec = Replace(Grec, "\H", "&#8138;")
        ' H/ &#905;
        Grec = Replace(Grec, "/H", "&#905;")
        ' H| &#8140;
        Grec = Replace(Grec, "|H", "&#8140;")

        ' Inversé
        Grec = Replace(Grec, "H)\|", "&#8090;")
        Grec = Replace(Grec, "H(\|", "&#8091;")
        Grec = Replace(Grec, "H)/|", "&#8092;")
        Grec = Replace(Grec, "H(/|", "&#8093;")
        Grec = Replace(Grec, "H)=|", "&#8094;")
        Grec = Replace(Grec, "H(=|", "&#8095;")
        ' "H)|" and "H(|" follow the three-mark forms and precede "H)" and "H(". Otherwise "H)|"
        ' would become "&#7976;|", and the subscript would be lost in the clean-up.
        Grec = Replace(Grec, "H)|", "&#8088;")
        Grec = Replace(Grec, "H(|", "&#8089;")

        Grec = Replace(Grec, "H)\", "&#7978;")
        Grec = Replace(Grec, "H(\", "&#7979;")
        Grec = Replace(Grec, "H)/", "&#7980;")
        Grec = Replace(Grec, "H(/", "&#7981;")
        Grec = Replace(Grec, "H)=", "&#7982;")
        Grec = Replace(Grec, "H(=", "&#7983;")
        Grec = Replace(Grec, "H)", "&#7976;")
        Grec = Replace(Grec, "H(", "&#7977;")
        Grec = Replace(Grec, "H\", "&#8138;")
        Grec = Replace(Grec, "H/", "&#905;")
        Grec = Replace(Grec, "H|", "&#8095;")

        ' h)\| &#8082;
        Grec = Replace(Grec, "h)\|", "&#8082;")
        ' h(\| &#8083;
        Grec = Replace(Grec, "h(\|", "&#8083;")
        ' h)/| &#8084;
        Grec = Replace(Grec, "h)/|", "&#8084;")
        ' h(/| &#8085;
        Grec = Replace(Grec, "h(/|", "&#8085;")
        ' h)=| &#8086;
        Grec = Replace(Grec, "h)=|", "&#8086;")
        ' h(=| &#8087;
        Grec = Replace(Grec, "h(=|", "&#8087;")
        ' h\| &#8130;
        Grec = Replace(Grec, "h\|", "&#8130;")
        ' h=| &#8135;
        Grec = Replace(Grec, "h=|", "&#8135;")
        ' h/| &#8132;
        Grec = Replace(Grec, "h/|", "&#8132;")
        ' h)| &#8080;
        Grec = Replace(Grec, "h)|", "&#8080;")
        ' h(| &#8081;
        Grec = Replace(Grec, "h(|", "&#8081;")
        ' h)\ &#7970;
        Grec = Replace(Grec, "h)\", "&#7970;")
        ' h(\ &#7971;
        Grec = Replace(Grec, "h(\", "&#7971;")
        ' h)/ &#7972;
        Grec = Replace(Grec, "h)/", "&#7972;")
        ' h(/ &#7973;
        Grec = Replace(Grec, "h(/", "&#7973;")
        ' h)= &#7974;
        Grec = Replace(Grec, "h)=", "&#7974;")
        ' h(= &#7975;
        Grec = Replace(Grec, "h(=", "&#7975;")
        ' h\ &#8052;
        Grec = Replace(Grec, "h\", "&#8052;")
        ' h= &#8134;
        Grec = Replace(Grec, "h=", "&#8134;")
        ' h/ &#942;
        Grec = Replace(Grec, "h/", "&#942;")
        ' h) &#7968;
        Grec = Replace(Grec, "h)", "&#7968;")
        ' h( &#7969;
        Grec = Replace(Grec, "h(", "&#7969;")
        ' h| &#8131;
        Grec = Replace(Grec, "h|", "&#8131;")


#End Region

#Region "I"
        ' I)\ &#7986;
        Grec = Replace(Grec, "i)\", "&#7986;")

        ' I(\ &#7987;
        Grec = Replace(Grec, "i(\", "&#7987;")
        ' I)/ &#7988;
        Grec = Replace(Grec, "i)/", "&#7988;")
        ' I(/ &#7989;
        Grec = Replace(Grec, "i(/", "&#7989;")
        ' I)= &#7990;
        Grec = Replace(Grec, "i)=", "&#7990;")
        ' I(= &#7991;
        Grec = Replace(Grec, "i(=", "&#7991;")

        ' Capital iota suffix forms carrying a breathing and an accent run before the single-mark
        ' "I)" and "I(" rules further down. Because of this, "I)/" is not cut into "&#7992;/".
        Grec = Replace(Grec, "I)\", "&#7994;")
        Grec = Replace(Grec, "I(\", "&#7995;")
        Grec = Replace(Grec, "I)/", "&#7996;")
        Grec = Replace(Grec, "I(/", "&#7997;")
        Grec = Replace(Grec, "I)=", "&#7998;")
        Grec = Replace(Grec, "I(=", "&#7999;")

        ' Inversé

        Grec = Replace(Grec, ")\I", "&#7994;")
        ' Prefix capital iota forms with two marks. Their single-mark prefix counterparts wait
        ' until the end of this region, after the suffix forms.
        Grec = Replace(Grec, "(\I", "&#7995;")
        Grec = Replace(Grec, ")/I", "&#7996;")
        Grec = Replace(Grec, "(/I", "&#7997;")
        Grec = Replace(Grec, ")=I", "&#7998;")
        Grec = Replace(Grec, "(=I", "&#7999;")
        ' i+= &#8151;
        Grec = Replace(Grec, "i+=", "&#8151;")
        ' i+| &#8146;
        Grec = Replace(Grec, "i+\", "&#8146;")
        ' i+/ &#8147;
        Grec = Replace(Grec, "i+/", "&#8147;")
        ' i+ &#8144;
        Grec = Replace(Grec, "i+", "&#8144;")
        ' i< &#8145;
        Grec = Replace(Grec, "i<", "&#8145;")

        ' I< &#8153;
        Grec = Replace(Grec, "I<", "&#8153;")

        ' i| &#8054;
        Grec = Replace(Grec, "i\", "&#8054;")
        ' i= &#8150;
        Grec = Replace(Grec, "i=", "&#8150;")
        ' i) &#7984;
        Grec = Replace(Grec, "i)", "&#7984;")
        ' i( &#7985;
        Grec = Replace(Grec, "i(", "&#7985;")
        ' i/ &#943;
        Grec = Replace(Grec, "i/", "&#943;")
        ' I/ &#906;
        Grec = Replace(Grec, "I/", "&#906;")
        ' I\ &#8154;
        Grec = Replace(Grec, "I\", "&#8154;")

        ' I) &#7992;
        Grec = Replace(Grec, "I)", "&#7992;")
        ' I( &#7993;
        Grec = Replace(Grec, "I(", "&#7993;")

        ' Inversé
        Grec = Replace(Grec, "/I", "&#906;")
        Grec = Replace(Grec, "\I", "&#8154;")
        Grec = Replace(Grec, ")I", "&#7992;")
        Grec = Replace(Grec, "(I", "&#7993;")

#End Region

        ' R)
        Grec = Replace(Grec, "R)", "&#57771;")
        ' Both orders of capital rho with a smooth breathing give the same reference. A rough
        ' breathing on R matches neither pattern, so its "(" is removed by the clean-up.
        Grec = Replace(Grec, ")R", "&#57771;")

#Region "Omicron"
        ' O)\ &#8010;
        Grec = Replace(Grec, "O)\", "&#8010;")
        ' O(\ &#8011;
        Grec = Replace(Grec, "O(\", "&#8011;")
        ' O)/ &#8012;
        Grec = Replace(Grec, "O)/", "&#8012;")
        ' O(/ &#8013;
        Grec = Replace(Grec, "O(/", "&#8013;")
        ' The single-mark capital omicron suffix forms follow the four two-mark forms, so "O)/"
        ' becomes one reference instead of "&#8008;/".
        Grec = Replace(Grec, "O\", "&#8184;")
        Grec = Replace(Grec, "O/", "&#908;")
        Grec = Replace(Grec, "O)", "&#8008;")
        Grec = Replace(Grec, "O(", "&#8009;")

        ' Two-mark prefix capital omicron. The single-mark prefix forms come after the lowercase
        ' omicron suffix rules.
        Grec = Replace(Grec, ")\O", "&#8010;")
        Grec = Replace(Grec, "(\O", "&#8011;")
        Grec = Replace(Grec, ")/O", "&#8012;")
        Grec = Replace(Grec, "(/O", "&#8013;")


        ' o)\ &#8002;
        Grec = Replace(Grec, "o)\", "&#8002;")
        ' o)/ &#8004;
        Grec = Replace(Grec, "o)/", "&#8004;")
        ' o(\ &#8003;
        Grec = Replace(Grec, "o(\", "&#8003;")
        ' o(/ &#8005;
        Grec = Replace(Grec, "o(/", "&#8005;")
        ' o) &#8000;
        Grec = Replace(Grec, "o)", "&#8000;")
        ' o( &#8001;
        Grec = Replace(Grec, "o(", "&#8001;")
        ' o\ &#8056;
        Grec = Replace(Grec, "o\", "&#8056;")
        ' o/ &#8057;
        Grec = Replace(Grec, "o/", "&#8057;")
        ' o=
        Grec = Replace(Grec, "o=", "&#57792;")
        ' O\
        Grec = Replace(Grec, "\O", "&#8184;")
        ' O/
        Grec = Replace(Grec, "/O", "&#908;")
        ' O)
        Grec = Replace(Grec, ")O", "&#8008;")
        ' O(
        Grec = Replace(Grec, "(O", "&#8009;")

        ' Inversé

        Grec = Replace(Grec, "\O", "&#8184;")
        Grec = Replace(Grec, "/O", "&#908;")
        Grec = Replace(Grec, ")O", "&#8008;")
        Grec = Replace(Grec, "(O", "&#8009;")

#End Region

#Region "Upsilon"
        ' U)\ &#8018;
        Grec = Replace(Grec, "u)\", "&#8018;")
        ' In each lowercase upsilon group the two-mark forms come before "u\", "u/", "u=", "u)"
        ' and "u(". Example: "u(/" must match as a whole before "u(" can take its first two
        ' characters.
        Grec = Replace(Grec, "u(\", "&#8019;")
        ' U)/ &#8020;
        Grec = Replace(Grec, "u)/", "&#8020;")
        ' U(/ &#8021;
        Grec = Replace(Grec, "u(/", "&#8021;")
        ' U)= &#8022;
        Grec = Replace(Grec, "u)=", "&#8022;")
        ' U(= &#8023;
        Grec = Replace(Grec, "u(=", "&#8023;")
        ' u\ &#8058;
        Grec = Replace(Grec, "u\", "&#8058;")
        ' u/ &#973;
        Grec = Replace(Grec, "u/", "&#973;")
        ' u= &#8166;
        Grec = Replace(Grec, "u=", "&#8166;")
        ' u) &#8016;
        Grec = Replace(Grec, "u)", "&#8016;")
        ' u( &#8017;
        Grec = Replace(Grec, "u(", "&#8017;")
        ' Capital upsilon suffix forms are matched with a rough breathing, longest first, followed
        ' by the single marks \, +, < and /.
        Grec = Replace(Grec, "U(\", "&#8027;")
        Grec = Replace(Grec, "U(/", "&#8029;")
        Grec = Replace(Grec, "U(=", "&#8031;")
        Grec = Replace(Grec, "U(", "&#8025;")
        Grec = Replace(Grec, "U\", "&#8170;")
        ' "+" and "<" are marks like the others; once matched here they never reach the final
        ' clean-up.
        Grec = Replace(Grec, "U+", "&#8168;")
        Grec = Replace(Grec, "U<", "&#8169;")
        Grec = Replace(Grec, "U/", "&#910;")

        ' Prefix capital upsilon mirrors the suffix list just above, in the same longest-first
        ' order.
        Grec = Replace(Grec, "(\U", "&#8027;")
        Grec = Replace(Grec, "(/U", "&#8029;")
        Grec = Replace(Grec, "(=U", "&#8031;")
        Grec = Replace(Grec, "(U", "&#8025;")
        Grec = Replace(Grec, "\U", "&#8170;")
        Grec = Replace(Grec, "+U", "&#8168;")
        Grec = Replace(Grec, "<U", "&#8169;")
        Grec = Replace(Grec, "/U", "&#910;")

        ' u+= &#8167;
        Grec = Replace(Grec, "u+=", "&#8167;")
        ' u+| &#8162;
        Grec = Replace(Grec, "u+\", "&#8162;")
        ' u+/ &#8163;
        Grec = Replace(Grec, "u+/", "&#8163;")
        ' u+ &#8160;
        Grec = Replace(Grec, "u+", "&#8160;")
        ' u< &#8161;
        Grec = Replace(Grec, "u<", "&#8161;")


        ' Inversé

        Grec = Replace(Grec, "(\U", "&#8027;")
        Grec = Replace(Grec, "(/U", "&#8029;")
        Grec = Replace(Grec, "(=U", "&#8031;")
        Grec = Replace(Grec, "(U", "&#8025;")
        Grec = Replace(Grec, "\U", "&#8170;")
        Grec = Replace(Grec, "+U", "&#8168;")
        Grec = Replace(Grec, "<U", "&#8169;")
        Grec = Replace(Grec, "/U", "&#910;")

        ' u+ &#8160;
        Grec = Replace(Grec, "+u", "&#8160;")
        ' u< &#8161;
        Grec = Replace(Grec, "<u", "&#8161;")


#End Region

#Region "Omega"
        ' W)\| &#8106;
        Grec = Replace(Grec, "W)\|", "&#8106;")
        ' W(\| &#8107;
        Grec = Replace(Grec, "W(\|", "&#8107;")
        ' W)/| &#8108;
        Grec = Replace(Grec, "W)/|", "&#8108;")
        ' W(/| &#8109;
        Grec = Replace(Grec, "W(/|", "&#8109;")
        ' W)=| &#8110;
        Grec = Replace(Grec, "W)=|", "&#8110;")
        ' W(=| &#8111;
        Grec = Replace(Grec, "W(=|", "&#8111;")
        ' W)| &#8104;
        Grec = Replace(Grec, "W)|", "&#8104;")
        ' W(| &#8105;
        Grec = Replace(Grec, "W(|", "&#8105;")

        ' W)\ &#8042;
        Grec = Replace(Grec, "W)\", "&#8042;")
        ' W(\ &#8043;
        Grec = Replace(Grec, "W(\", "&#8043;")
        ' W)/ &#8044;
        Grec = Replace(Grec, "W)/", "&#8044;")
        ' W(/ &#8045;
        Grec = Replace(Grec, "W(/", "&#8045;")
        ' W)= &#8046;
        Grec = Replace(Grec, "W)=", "&#8046;")
        ' W(= &#8047;
        Grec = Replace(Grec, "W(=", "&#8047;")
        ' W\ &#8186;
        Grec = Replace(Grec, "W\", "&#8186;")
        ' W) &#8040;
        Grec = Replace(Grec, "W)", "&#8040;")
        ' W( &#8041;
        Grec = Replace(Grec, "W(", "&#8041;")
        ' W| &#8188;
        Grec = Replace(Grec, "W|", "&#8188;")

        ' Inversé
        Grec = Replace(Grec, ")\|W", "&#8106;")
        Grec = Replace(Grec, "(\|W", "&#8107;")
        Grec = Replace(Grec, ")/|W", "&#8108;")
        Grec = Replace(Grec, "(/|W", "&#8109;")
        Grec = Replace(Grec, ")=|W", "&#8110;")
        Grec = Replace(Grec, "(=|W", "&#8111;")
        Grec = Replace(Grec, ")|W", "&#8104;")
        Grec = Replace(Grec, "(|W", "&#8105;")

        Grec = Replace(Grec, ")\W", "&#8042;")
        Grec = Replace(Grec, "(\W", "&#8043;")
        Grec = Replace(Grec, ")/W", "&#8044;")
        Grec = Replace(Grec, "(/W", "&#8045;")
        Grec = Replace(Grec, ")=W", "&#8046;")
        Grec = Replace(Grec, "(=W", "&#8047;")
        Grec = Replace(Grec, "\W", "&#8186;")
        Grec = Replace(Grec, ")W", "&#8040;")
        Grec = Replace(Grec, "(W", "&#8041;")
        Grec = Replace(Grec, "|W", "&#8188;")

        ' w)| &#8096;
        Grec = Replace(Grec, "w)|", "&#8096;")
        ' w(| &#8097;
        Grec = Replace(Grec, "w(|", "&#8097;")
        ' w)\| &#8098;
        Grec = Replace(Grec, "w)\|", "&#8098;")
        ' w(\| &#8099;
        Grec = Replace(Grec, "w(\|", "&#8099;")
        ' w)/| &#8100;
        Grec = Replace(Grec, "w)/|", "&#8100;")
        ' w(/| &#8101;
        Grec = Replace(Grec, "w(/|", "&#8101;")
        ' w)=| &#8102;
        Grec = Replace(Grec, "w)=|", "&#8102;")
        ' w(=| &#8103;
        Grec = Replace(Grec, "w(=|", "&#8103;")
        ' w\| &#8178;
        Grec = Replace(Grec, "w\|", "&#8178;")
        ' w=| &#8183;
        Grec = Replace(Grec, "w=|", "&#8183;")
        ' w/| &#8180;
        Grec = Replace(Grec, "w/|", "&#8180;")
        ' w| &#8179;
        Grec = Replace(Grec, "w|", "&#8179;")

        ' w)\ &#8034;
        Grec = Replace(Grec, "w)\", "&#8034;")
        ' w(\ &#8035;
        Grec = Replace(Grec, "w(\", "&#8035;")
        ' w)/ &#8036;
        Grec = Replace(Grec, "w)/", "&#8036;")
        ' w(/ &#8037;
        Grec = Replace(Grec, "w(/", "&#8037;")
        ' w)= &#8038;
        Grec = Replace(Grec, "w)=", "&#8038;")
        ' w(= &#8039;
        Grec = Replace(Grec, "w(=", "&#8039;")
        ' w\ &#8060;
        Grec = Replace(Grec, "w\", "&#8060;")
        ' w/ &#974;
        Grec = Replace(Grec, "w/", "&#974;")
        ' w= &#8182;
        Grec = Replace(Grec, "w=", "&#8182;")
        ' w) &#8032;
        Grec = Replace(Grec, "w)", "&#8032;")
        ' w( &#8033;
        Grec = Replace(Grec, "w(", "&#8033;")

        ' Inversé
        Grec = Replace(Grec, ")|w", "&#8096;")
        Grec = Replace(Grec, "(|w", "&#8097;")
        Grec = Replace(Grec, ")\|w", "&#8098;")
        Grec = Replace(Grec, "(\|w", "&#8099;")
        Grec = Replace(Grec, ")/|w", "&#8100;")
        Grec = Replace(Grec, "(/|w", "&#8101;")
        Grec = Replace(Grec, ")=|w", "&#8102;")
        Grec = Replace(Grec, "(=|w", "&#8103;")
        ' The prefix forms of "\|w", "=|w" and "/|w" run after the three-mark versions that end
        ' with them. For example, ")\|w" must already be consumed before "\|w" is tried.
        Grec = Replace(Grec, "\|w", "&#8178;")
        Grec = Replace(Grec, "=|w", "&#8183;")
        Grec = Replace(Grec, "/|w", "&#8180;")
        ' "|w" runs after every longer form ending in "|w". Run first, it would turn ")\|w" into
        ' ")\&#8179;", and the breathing and accent would be stripped at the end.
        Grec = Replace(Grec, "|w", "&#8179;")

        ' Prefix lowercase omega without subscript. None of these patterns occurs inside an
        ' iota-subscript form, so they could not disturb the rules above.
        Grec = Replace(Grec, ")\w", "&#8034;")
        Grec = Replace(Grec, "(\w", "&#8035;")
        Grec = Replace(Grec, ")/w", "&#8036;")
        Grec = Replace(Grec, "(/w", "&#8037;")
        Grec = Replace(Grec, ")=w", "&#8038;")
        Grec = Replace(Grec, "(=w", "&#8039;")
        ' The single-mark prefix forms "\w", "/w", "=w", ")w" and "(w" follow the two-mark ones.
        ' Otherwise ")\w" would leave ")&#8060;".
        Grec = Replace(Grec, "\w", "&#8060;")
        Grec = Replace(Grec, "/w", "&#974;")
        Grec = Replace(Grec, "=w", "&#8182;")
        Grec = Replace(Grec, ")w", "&#8032;")
        Grec = Replace(Grec, "(w", "&#8033;")

#End Region

        ' Prefix forms of the lowercase vowels, after the suffix forms of every lowercase vowel:
        ' marks written after a vowel stay on it when another vowel follows ("kardi/a", "i(ero/n",
        ' "ei)/h", "du/o").
        ' Inversé

        ' a)/| &#8068;
        Grec = Replace(Grec, ")/|a", "&#8068;")
        ' a(/| &#8069;
        Grec = Replace(Grec, "(/|a", "&#8069;")
        ' a)\| &#8066;
        Grec = Replace(Grec, ")\|a", "&#8066;")
        ' a(\| &#8067;
        Grec = Replace(Grec, "(\|a", "&#8067;")
        ' a(=| &#8071;
        Grec = Replace(Grec, "(=|a", "&#8071;")
        ' a)=| &#8070;
        Grec = Replace(Grec, ")=|a", "&#8070;")
        ' a)\ &#7938;
        Grec = Replace(Grec, ")\a", "&#7938;")
        ' a\| &#8114;
        Grec = Replace(Grec, "\|a", "&#8114;")
        ' a=| &#8119;
        Grec = Replace(Grec, "=|a", "&#8119;")
        ' a/| &#8116;
        Grec = Replace(Grec, "/|a", "&#8116;")
        ' a)/ &#7940;
        Grec = Replace(Grec, ")/a", "&#7940;")
        ' a(/ &#7941;
        Grec = Replace(Grec, "(/a", "&#7941;")
        ' a)= &#7942;
        Grec = Replace(Grec, ")=a", "&#7942;")
        ' a(\ &#7939;
        Grec = Replace(Grec, "(\a", "&#7939;")
        ' a(= &#7943;
        Grec = Replace(Grec, "(=a", "&#7943;")
        ' a)| &#8064;
        Grec = Replace(Grec, ")|a", "&#8064;")
        ' a(| &#8065;
        Grec = Replace(Grec, "(|a", "&#8065;")
        ' a) &#7936;
        Grec = Replace(Grec, ")a", "&#7936;")
        ' a( &#7937;
        Grec = Replace(Grec, "(a", "&#7937;")
        ' a\ &#8048;
        Grec = Replace(Grec, "\a", "&#8048;")
        ' a= &#8118;
        Grec = Replace(Grec, "=a", "&#8118;")
        ' a/ &#8049;
        Grec = Replace(Grec, "/a", "&#8049;")
        ' a| &#8115;
        Grec = Replace(Grec, "|a", "&#8115;")

        ' a+ &#8112;
        Grec = Replace(Grec, "+a", "&#8112;")
        ' a< &#8113;
        Grec = Replace(Grec, "<a", "&#8113;")

        ' A+ &#8120;
        Grec = Replace(Grec, "+a", "&#8120;")
        ' A< &#8121;
        Grec = Replace(Grec, "<a", "&#8121;")

        ' Inversé
        Grec = Replace(Grec, ")\e", "&#7954;")
        Grec = Replace(Grec, ")/e", "&#7956;")
        Grec = Replace(Grec, "(\e", "&#7955;")
        Grec = Replace(Grec, "(/e", "&#7957;")
        ' ")e" and "(e" follow the forms that also carry an accent, and "\e", "/e" and "=e" follow
        ' those.
        Grec = Replace(Grec, ")e", "&#7952;")
        Grec = Replace(Grec, "(e", "&#7953;")
        Grec = Replace(Grec, "\e", "&#8050;")
        Grec = Replace(Grec, "/e", "&#8051;")
        Grec = Replace(Grec, "=e", "&#57776;")

        ' Inversé

        Grec = Replace(Grec, ")\|h", "&#8082;")
        Grec = Replace(Grec, "(\|h", "&#8083;")
        Grec = Replace(Grec, ")/|h", "&#8084;")
        Grec = Replace(Grec, "(/|h", "&#8085;")
        Grec = Replace(Grec, ")=|h", "&#8086;")
        Grec = Replace(Grec, "(=|h", "&#8087;")
        Grec = Replace(Grec, "\|h", "&#8130;")
        Grec = Replace(Grec, "=|h", "&#8135;")
        Grec = Replace(Grec, "/|h", "&#8132;")
        Grec = Replace(Grec, ")|h", "&#8080;")
        Grec = Replace(Grec, "(|h", "&#8081;")

        Grec = Replace(Grec, ")\h", "&#7970;")
        Grec = Replace(Grec, "(\h", "&#7971;")
        Grec = Replace(Grec, ")/h", "&#7972;")
        Grec = Replace(Grec, "(/h", "&#7973;")
        Grec = Replace(Grec, ")=h", "&#7974;")
        Grec = Replace(Grec, "(=h", "&#7975;")
        Grec = Replace(Grec, "\h", "&#8052;")
        Grec = Replace(Grec, "=h", "&#8134;")
        Grec = Replace(Grec, "/h", "&#942;")
        Grec = Replace(Grec, ")h", "&#7968;")
        Grec = Replace(Grec, "(h", "&#7969;")
        ' "|h" comes last in the prefix eta list, because every iota-subscript prefix form ends
        ' with it.
        Grec = Replace(Grec, "|h", "&#8131;")

        ' i)\ &#7986;
        Grec = Replace(Grec, ")\i", "&#7986;")
        ' Prefix lowercase iota follows the same order: breathing plus accent, then diaeresis
        ' combinations, then single marks.
        Grec = Replace(Grec, "(\i", "&#7987;")
        ' I)/ &#7988;
        Grec = Replace(Grec, ")/i", "&#7988;")
        ' I(/ &#7989;
        Grec = Replace(Grec, "(/i", "&#7989;")
        ' I)= &#7990;
        Grec = Replace(Grec, ")=i", "&#7990;")
        ' I(= &#7991;
        Grec = Replace(Grec, "(=i", "&#7991;")
        ' i+= &#8151;
        Grec = Replace(Grec, "+=i", "&#8151;")
        ' i+| &#8146;
        Grec = Replace(Grec, "+\i", "&#8146;")
        ' i+/ &#8147;
        Grec = Replace(Grec, "+/i", "&#8147;")
        ' i+ &#8144;
        Grec = Replace(Grec, "+i", "&#8144;")
        ' i< &#8145;
        Grec = Replace(Grec, "<i", "&#8145;")

        ' I< &#8153;
        Grec = Replace(Grec, "<i", "&#8153;")

        ' i| &#8054;
        Grec = Replace(Grec, "\i", "&#8054;")
        ' i= &#8150;
        Grec = Replace(Grec, "=i", "&#8150;")
        ' i) &#7984;
        Grec = Replace(Grec, ")i", "&#7984;")
        ' i( &#7985;
        Grec = Replace(Grec, "(i", "&#7985;")
        ' i/ &#943;
        Grec = Replace(Grec, "/i", "&#943;")

        ' Prefix lowercase omicron runs the two-mark forms before ")o", "(o", "\o", "/o" and "=o".
        Grec = Replace(Grec, ")\o", "&#8002;")
        Grec = Replace(Grec, ")/o", "&#8004;")
        Grec = Replace(Grec, "(\o", "&#8003;")
        Grec = Replace(Grec, "(/o", "&#8005;")
        Grec = Replace(Grec, ")o", "&#8000;")
        Grec = Replace(Grec, "(o", "&#8001;")
        Grec = Replace(Grec, "\o", "&#8056;")
        Grec = Replace(Grec, "/o", "&#8057;")
        Grec = Replace(Grec, "=o", "&#57792;")

        ' In the prefix lowercase upsilon block, the breathing-plus-accent and "+" combinations
        ' precede the single-mark forms.
        Grec = Replace(Grec, ")\u", "&#8018;")
        Grec = Replace(Grec, "(\u", "&#8019;")
        ' U)/ &#8020;
        Grec = Replace(Grec, ")/u", "&#8020;")
        ' U(/ &#8021;
        Grec = Replace(Grec, "(/u", "&#8021;")
        ' U)= &#8022;
        Grec = Replace(Grec, ")=u", "&#8022;")
        ' U(= &#8023;
        Grec = Replace(Grec, "(=u", "&#8023;")
        ' u+= &#8167;
        Grec = Replace(Grec, "+=u", "&#8167;")
        ' u+| &#8162;
        Grec = Replace(Grec, "+\u", "&#8162;")
        ' u+/ &#8163;
        Grec = Replace(Grec, "+/u", "&#8163;")
        ' u\ &#8058;
        Grec = Replace(Grec, "\u", "&#8058;")
        ' u/ &#973;
        Grec = Replace(Grec, "/u", "&#973;")
        ' u= &#8166;
        Grec = Replace(Grec, "=u", "&#8166;")
        ' u) &#8016;
        Grec = Replace(Grec, ")u", "&#8016;")
        ' u( &#8017;
        Grec = Replace(Grec, "(u", "&#8017;")
        Grec = Replace(Grec, "(\u", "&#8027;")
        Grec = Replace(Grec, "(/u", "&#8029;")
        Grec = Replace(Grec, "(=u", "&#8031;")
        Grec = Replace(Grec, "(u", "&#8025;")
        Grec = Replace(Grec, "\u", "&#8170;")
        Grec = Replace(Grec, "+u", "&#8168;")
        Grec = Replace(Grec, "<u", "&#8169;")
        Grec = Replace(Grec, "/u", "&#910;")

        ' r) &#8164;
        Grec = Replace(Grec, "r)", "&#8164;")

        ' Punctuation is mapped after every mark rule and before the letter loop. What it produces
        ' contains only &, #, digits and ;, which the loop copies through unchanged.
        Grec = Replace(Grec, ":", "&#903;")
        Grec = Replace(Grec, "?", ";")
        Grec = Replace(Grec, "'", "&#884;")

#End Region

        Dim LettreSuivante As String = ""
        Dim LettreBeta As String = ""
        Dim Grec_Unicode As String = ""
        ' The length is taken once, because Grec is not changed inside the loop. For empty text
        ' the loop does not run, and uni ends up empty.
        Dim LongMot As Integer = Len(Grec)


        ' Example: the working string "l&#8057;goj" gives "&#955;" for l, copies "&#8057;"
        ' character by character, then gives "&#947;", "&#959;" and "&#962;". The result is
        ' "&#955;&#8057;&#947;&#959;&#962;".
        For q = 1 To LongMot

            ' Mid is 1-based, so q runs from the first character to the last inclusive.
            LettreSuivante = Mid(Grec, q, 1)

            ' Traduction des lettres
            Select Case LettreSuivante
                ' Upper and lower case are separate cases here. Any character not listed,
                ' including &, #, digits, ;, spaces, marks and @, keeps its value and is appended
                ' as it is. This is why the references built by the rules above survive the loop.
                Case "a" : LettreSuivante = "&#945;"
                Case "b" : LettreSuivante = "&#946;"
                Case "x" : LettreSuivante = "&#967;"
                Case "d" : LettreSuivante = "&#948;"
                Case "e" : LettreSuivante = "&#949;"
                Case "f" : LettreSuivante = "&#966;"
                Case "g" : LettreSuivante = "&#947;"
                Case "h" : LettreSuivante = "&#951;"
                Case "i" : LettreSuivante = "&#953;"
                Case "j" : LettreSuivante = "&#962;"
                Case "k" : LettreSuivante = "&#954;"
                Case "l" : LettreSuivante = "&#955;"
                Case "m" : LettreSuivante = "&#956;"
                Case "n" : LettreSuivante = "&#957;"
                Case "o" : LettreSuivante = "&#959;"
                Case "p" : LettreSuivante = "&#960;"
                Case "q" : LettreSuivante = "&#952;"
                Case "r" : LettreSuivante = "&#961;"
                Case "s" : LettreSuivante = "&#963;"
                Case "t" : LettreSuivante = "&#964;"
                Case "u" : LettreSuivante = "&#965;"
                ' "v" and "V" produce the same reference as ":" does in the punctuation step.
                Case "v" : LettreSuivante = "&#903;"
                Case "w" : LettreSuivante = "&#969;"
                Case "c" : LettreSuivante = "&#958;"
                Case "y" : LettreSuivante = "&#968;"
                Case "z" : LettreSuivante = "&#950;"
                Case "A" : LettreSuivante = "&#913;"
                Case "B" : LettreSuivante = "&#914;"
                Case "X" : LettreSuivante = "&#935;"
                Case "D" : LettreSuivante = "&#916;"
                Case "E" : LettreSuivante = "&#917;"
                Case "F" : LettreSuivante = "&#934;"
                Case "G" : LettreSuivante = "&#915;"
                Case "H" : LettreSuivante = "&#919;"
                Case "I" : LettreSuivante = "&#921;"
                Case "J" : LettreSuivante = "&#931;" ' Sub en diacritique forme T°O°L°
                Case "K" : LettreSuivante = "&#922;"
                Case "L" : LettreSuivante = "&#923;"
                Case "M" : LettreSuivante = "&#924;"
                Case "N" : LettreSuivante = "&#925;" ' Sub en diacritique forme T°O°L°
                Case "O" : LettreSuivante = "&#927;"
                Case "P" : LettreSuivante = "&#928;"
                Case "Q" : LettreSuivante = "&#920;"
                Case "R" : LettreSuivante = "&#929;"
                Case "S" : LettreSuivante = "&#931;"
                Case "T" : LettreSuivante = "&#932;"
                Case "U" : LettreSuivante = "&#933;" ' Sub en diacritique forme T°O°L°
                Case "V" : LettreSuivante = "&#903;" ' Sub en diacritique forme T°O°L°
                Case "W" : LettreSuivante = "&#937;"
                Case "C" : LettreSuivante = "&#926;" ' Sub en diacritique forme T°O°L°
                Case "Y" : LettreSuivante = "&#936;"
                Case "Z" : LettreSuivante = "&#918;"

            End Select

            ' The output grows one source character, or one letter reference, at a time, in the
            ' same order as Grec.
            Grec_Unicode = Grec_Unicode + LettreSuivante
        Next q

        ' uni is ByRef, so every following Replace on it changes what the caller receives.
        uni = Grec_Unicode

        ' Supprésion des 
        uni = Replace(uni, "+", "")
        ' Any mark no rule consumed is dropped, and its letter is emitted bare. Example: "b)"
        ' passes through the loop as "&#946;)" and ends as "&#946;". References contain none of
        ' these marks, so they are not touched.
        uni = Replace(uni, "(", "")
        uni = Replace(uni, ")", "")
        uni = Replace(uni, "=", "")
        uni = Replace(uni, "/", "")
        uni = Replace(uni, "\", "")
        uni = Replace(uni, "|", "")
        ' Must come after the letter loop. Done earlier, the b and r of <br> would be mapped,
        ' giving "<&#946;&#961;>" instead of a line break.
        uni = Replace(uni, "@", "<br>")

#End Region

    End Sub

End Module
