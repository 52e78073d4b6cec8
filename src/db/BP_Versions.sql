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
