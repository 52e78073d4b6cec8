-- Base des versions du Request Builder (clé 619) : une table par version, un verset par ligne.
-- Lue par le remplaçant d'OleDb (stubs/OleDb.vb), qui en construit une base SQLite en mémoire.
CREATE TABLE LSG (VerseID INTEGER PRIMARY KEY, Livre TEXT, Chapitre INTEGER, Verset INTEGER, Corpus TEXT, Reference TEXT, Passage TEXT);
INSERT INTO LSG VALUES (1, 'Gen', 1, 1, 'Pentateuque', 'Gen 1:1', 'Au commencement, Dieu créa les cieux et la terre.');
INSERT INTO LSG VALUES (2, 'Gen', 1, 2, 'Pentateuque', 'Gen 1:2', 'La terre était informe et vide: il y avait des ténèbres à la surface de l''abîme, et l''esprit de Dieu se mouvait au-dessus des eaux.');
INSERT INTO LSG VALUES (3, 'Gen', 1, 3, 'Pentateuque', 'Gen 1:3', 'Dieu dit: Que la lumière soit! Et la lumière fut.');
INSERT INTO LSG VALUES (4, 'Joh', 1, 1, 'Évangiles', 'Joh 1:1', 'Au commencement était la Parole, et la Parole était avec Dieu, et la Parole était Dieu.');
INSERT INTO LSG VALUES (5, 'Joh', 1, 4, 'Évangiles', 'Joh 1:4', 'En elle était la vie, et la vie était la lumière des hommes.');
INSERT INTO LSG VALUES (6, 'Joh', 1, 5, 'Évangiles', 'Joh 1:5', 'La lumière luit dans les ténèbres, et les ténèbres ne l''ont point reçue.');
CREATE TABLE VUL (VerseID INTEGER PRIMARY KEY, Livre TEXT, Chapitre INTEGER, Verset INTEGER, Corpus TEXT, Reference TEXT, Passage TEXT);
INSERT INTO VUL VALUES (1, 'Gen', 1, 1, 'Pentateuque', 'Gen 1:1', 'In principio creavit Deus caelum et terram.');
INSERT INTO VUL VALUES (2, 'Gen', 1, 2, 'Pentateuque', 'Gen 1:2', 'Terra autem erat inanis et vacua, et tenebrae erant super faciem abyssi: et spiritus Dei ferebatur super aquas.');
INSERT INTO VUL VALUES (3, 'Gen', 1, 3, 'Pentateuque', 'Gen 1:3', 'Dixitque Deus: Fiat lux. Et facta est lux.');
INSERT INTO VUL VALUES (4, 'Joh', 1, 1, 'Évangiles', 'Joh 1:1', 'In principio erat Verbum, et Verbum erat apud Deum, et Deus erat Verbum.');
INSERT INTO VUL VALUES (5, 'Joh', 1, 4, 'Évangiles', 'Joh 1:4', 'In ipso vita erat, et vita erat lux hominum:');
INSERT INTO VUL VALUES (6, 'Joh', 1, 5, 'Évangiles', 'Joh 1:5', 'et lux in tenebris lucet, et tenebrae eam non comprehenderunt.');
-- NA27 sans accents (NAU) : les versets du module NA27, en grec Unicode sans accents ni esprits.
CREATE TABLE NAU (VerseID INTEGER PRIMARY KEY, Livre TEXT, Chapitre INTEGER, Verset INTEGER, Corpus TEXT, Reference TEXT, Passage TEXT);
INSERT INTO NAU VALUES (1, 'Mat', 1, 1, 'Évangiles', 'Mat 1:1', 'Βιβλος γενεσεως Ιησου Χριστου υιου Δαυιδ υιου Αβρααμ.');
INSERT INTO NAU VALUES (2, 'Mat', 1, 2, 'Évangiles', 'Mat 1:2', 'Αβρααμ εγεννησεν τον Ισαακ, Ισαακ δε εγεννησεν τον Ιακωβ, Ιακωβ δε εγεννησεν τον Ιουδαν και τους αδελφους αυτου,');
INSERT INTO NAU VALUES (3, 'Mat', 1, 3, 'Évangiles', 'Mat 1:3', 'Ιουδας δε εγεννησεν τον Φαρες και τον Ζαρα εκ της Θαμαρ, Φαρες δε εγεννησεν τον Εσρωμ, Εσρωμ δε εγεννησεν τον Αραμ,');
INSERT INTO NAU VALUES (4, 'Mat', 3, 3, 'Évangiles', 'Mat 3:3', 'ουτος γαρ εστιν ο ρηθεις δια Ησαιου του προφητου λεγοντος· φωνη βοωντος εν τη ερημω· ετοιμασατε την οδον κυριου, ευθειας ποιειτε τας τριβους αυτου.');
INSERT INTO NAU VALUES (5, 'Mar', 1, 2, 'Évangiles', 'Mar 1:2', 'Καθως γεγραπται εν τω Ησαια τω προφητη· ιδου αποστελλω τον αγγελον μου προ προσωπου σου, ος κατασκευασει την οδον σου·');
INSERT INTO NAU VALUES (6, 'Joh', 1, 4, 'Évangiles', 'Joh 1:4', 'εν αυτω ζωη ην, και η ζωη ην το φως των ανθρωπων·');
INSERT INTO NAU VALUES (7, 'Joh', 1, 5, 'Évangiles', 'Joh 1:5', 'και το φως εν τη σκοτια φαινει, και η σκοτια αυτο ου κατελαβεν.');
-- NA27 avec transcriptions (NTT) : chaque verset du module NA27, suivi de « # » et de sa transcription (bêta-code sans accents).
CREATE TABLE NTT (VerseID INTEGER PRIMARY KEY, Livre TEXT, Chapitre INTEGER, Verset INTEGER, Corpus TEXT, Reference TEXT, Passage TEXT);
INSERT INTO NTT VALUES (1, 'Mat', 1, 1, 'Évangiles', 'Mat 1:1', 'Βίβλος γενέσεως Ἰησοῦ Χριστοῦ υἱοῦ Δαυὶδ υἱοῦ Ἀβραάμ. # *biblos genesews *ihsou *xristou uiou *dauid uiou *abraam');
INSERT INTO NTT VALUES (2, 'Mat', 1, 2, 'Évangiles', 'Mat 1:2', 'Ἀβραὰμ ἐγέννησεν τὸν Ἰσαάκ, Ἰσαὰκ δὲ ἐγέννησεν τὸν Ἰακώβ, Ἰακὼβ δὲ ἐγέννησεν τὸν Ἰούδαν καὶ τοὺς ἀδελφοὺς αὐτοῦ, # *abraam egennhsen ton *isaak *isaak de egennhsen ton *iakwb *iakwb de egennhsen ton *ioudan kai tous adelfous autou');
INSERT INTO NTT VALUES (3, 'Mat', 1, 3, 'Évangiles', 'Mat 1:3', 'Ἰούδας δὲ ἐγέννησεν τὸν Φαρὲς καὶ τὸν Ζάρα ἐκ τῆς Θαμάρ, Φαρὲς δὲ ἐγέννησεν τὸν Ἑσρώμ, Ἑσρὼμ δὲ ἐγέννησεν τὸν Ἀράμ, # *ioudas de egennhsen ton *fares kai ton *zara ek ths *qamar *fares de egennhsen ton *esrwm *esrwm de egennhsen ton *aram');
INSERT INTO NTT VALUES (4, 'Mat', 3, 3, 'Évangiles', 'Mat 3:3', 'οὗτος γάρ ἐστιν ὁ ῥηθεὶς διὰ Ἠσαΐου τοῦ προφήτου λέγοντος· φωνὴ βοῶντος ἐν τῇ ἐρήμῳ· ἑτοιμάσατε τὴν ὁδὸν κυρίου, εὐθείας ποιεῖτε τὰς τρίβους αὐτοῦ. # outos gar estin o rhqeis dia *hsaiou tou profhtou legontos fwnh bowntos en th erhmw etoimasate thn odon kuriou euqeias poieite tas tribous autou');
INSERT INTO NTT VALUES (5, 'Mar', 1, 2, 'Évangiles', 'Mar 1:2', 'Καθὼς γέγραπται ἐν τῷ Ἠσαΐᾳ τῷ προφήτῃ· ἰδοὺ ἀποστέλλω τὸν ἄγγελόν μου πρὸ προσώπου σου, ὃς κατασκευάσει τὴν ὁδόν σου· # *kaqws gegraptai en tw *hsaia tw profhth idou apostellw ton aggelon mou pro proswpou sou os kataskeuasei thn odon sou');
INSERT INTO NTT VALUES (6, 'Joh', 1, 4, 'Évangiles', 'Joh 1:4', 'ἐν αὐτῷ ζωὴ ἦν, καὶ ἡ ζωὴ ἦν τὸ φῶς τῶν ἀνθρώπων· # en autw zwh hn kai h zwh hn to fws twn anqrwpwn');
INSERT INTO NTT VALUES (7, 'Joh', 1, 5, 'Évangiles', 'Joh 1:5', 'καὶ τὸ φῶς ἐν τῇ σκοτίᾳ φαίνει, καὶ ἡ σκοτία αὐτὸ οὐ κατέλαβεν. # kai to fws en th skotia fainei kai h skotia auto ou katelaben');
-- BHS : texte consonantique, où se cherche le mot saisi ; chaque verset trouvé est relu dans le module BHC.
CREATE TABLE BHS (VerseID INTEGER PRIMARY KEY, Livre TEXT, Chapitre INTEGER, Verset INTEGER, Corpus TEXT, Reference TEXT, Passage TEXT);
INSERT INTO BHS VALUES (1, 'Gen', 1, 1, 'Pentateuque', 'Gen 1:1', 'בראשית ברא אלהים את השמים ואת הארץ׃');
INSERT INTO BHS VALUES (2, 'Gen', 1, 2, 'Pentateuque', 'Gen 1:2', 'והארץ היתה תהו ובהו וחשך על־פני תהום ורוח אלהים מרחפת על־פני המים׃');
INSERT INTO BHS VALUES (3, 'Gen', 1, 3, 'Pentateuque', 'Gen 1:3', 'ויאמר אלהים יהי אור ויהי־אור׃');
INSERT INTO BHS VALUES (4, 'Gen', 2, 1, 'Pentateuque', 'Gen 2:1', 'ויכלו השמים והארץ וכל־צבאם׃');
INSERT INTO BHS VALUES (5, 'Gen', 2, 2, 'Pentateuque', 'Gen 2:2', 'ויכל אלהים ביום השביעי מלאכתו אשר עשה וישבת ביום השביעי מכל־מלאכתו אשר עשה׃');
INSERT INTO BHS VALUES (6, 'Gen', 2, 3, 'Pentateuque', 'Gen 2:3', 'ויברך אלהים את־יום השביעי ויקדש אתו כי בו שבת מכל־מלאכתו אשר־ברא אלהים לעשות׃');
INSERT INTO BHS VALUES (7, 'Exo', 1, 1, 'Pentateuque', 'Exo 1:1', 'ואלה שמות בני ישראל הבאים מצרימה את יעקב איש וביתו באו׃');
INSERT INTO BHS VALUES (8, 'Exo', 1, 2, 'Pentateuque', 'Exo 1:2', 'ראובן שמעון לוי ויהודה׃');
INSERT INTO BHS VALUES (9, 'Exo', 1, 3, 'Pentateuque', 'Exo 1:3', 'יששכר זבולן ובנימן׃');
INSERT INTO BHS VALUES (10, 'Exo', 23, 20, 'Pentateuque', 'Exo 23:20', 'הנה אנכי שלח מלאך לפניך לשמרך בדרך ולהביאך אל־המקום אשר הכנתי׃');
INSERT INTO BHS VALUES (11, '1Sa', 31, 1, 'Livres historiques', '1Sa 31:1', 'ופלשתים נלחמים בישראל וינסו אנשי ישראל מפני פלשתים ויפלו חללים בהר הגלבע׃');
INSERT INTO BHS VALUES (12, '1Sa', 31, 2, 'Livres historiques', '1Sa 31:2', 'וידבקו פלשתים את־שאול ואת־בניו ויכו פלשתים את־יהונתן ואת־אבינדב ואת־מלכי־שוע בני שאול׃');
INSERT INTO BHS VALUES (13, '2Sa', 5, 1, 'Livres historiques', '2Sa 5:1', 'ויבאו כל־שבטי ישראל אל־דוד חברונה ויאמרו לאמר הננו עצמך ובשרך אנחנו׃');
INSERT INTO BHS VALUES (14, '2Sa', 5, 2, 'Livres historiques', '2Sa 5:2', 'גם־אתמול גם־שלשום בהיות שאול מלך עלינו אתה היית המוציא והמביא את־ישראל ויאמר יהוה לך אתה תרעה את־עמי את־ישראל ואתה תהיה לנגיד על־ישראל׃');
INSERT INTO BHS VALUES (15, '1Ch', 10, 1, 'Livres historiques', '1Ch 10:1', 'ופלשתים נלחמו בישראל וינס איש־ישראל מפני פלשתים ויפלו חללים בהר גלבע׃');
INSERT INTO BHS VALUES (16, '1Ch', 10, 2, 'Livres historiques', '1Ch 10:2', 'וידבקו פלשתים אחרי שאול ואחרי בניו ויכו פלשתים את־יונתן ואת־אבינדב ואת־מלכי־שוע בני שאול׃');
INSERT INTO BHS VALUES (17, '1Ch', 11, 1, 'Livres historiques', '1Ch 11:1', 'ויקבצו כל־ישראל אל־דויד חברונה לאמר הנה עצמך ובשרך אנחנו׃');
INSERT INTO BHS VALUES (18, '1Ch', 11, 2, 'Livres historiques', '1Ch 11:2', 'גם־תמול גם־שלשום גם בהיות שאול מלך אתה המוציא והמביא את־ישראל ויאמר יהוה אלהיך לך אתה תרעה את־עמי את־ישראל ואתה תהיה נגיד על עמי ישראל׃');
INSERT INTO BHS VALUES (19, 'Isa', 40, 3, 'Grands prophètes', 'Isa 40:3', 'קול קורא במדבר פנו דרך יהוה ישרו בערבה מסלה לאלהינו׃');
INSERT INTO BHS VALUES (20, 'Mal', 3, 1, 'Petits prophètes', 'Mal 3:1', 'הנני שלח מלאכי ופנה־דרך לפני ופתאם יבוא אל־היכלו האדון אשר־אתם מבקשים ומלאך הברית אשר־אתם חפצים הנה־בא אמר יהוה צבאות׃');
-- BHS non vocalisée (TM) : le même texte consonantique que BHS, affiché tel quel.
CREATE VIEW TM AS SELECT * FROM BHS;
