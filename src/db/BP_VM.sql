-- Base des versions avec numéros Strong du Request Builder (clé 619, "BP_Versions" devient "BP_VM").
-- Lue par le remplaçant d'OleDb (stubs/OleDb.vb), qui en construit une base SQLite en mémoire.
CREATE TABLE LGS (VerseID INTEGER PRIMARY KEY, Livre TEXT, Chapitre INTEGER, Verset INTEGER, Corpus TEXT, Reference TEXT, Passage TEXT);
INSERT INTO LGS VALUES (1, 'Gen', 1, 1, 'Pentateuque', 'Gen 1:1', 'Au commencement<H7225>, Dieu<H430> créa<H1254> les cieux<H8064> et la terre<H776>.');
INSERT INTO LGS VALUES (2, 'Gen', 1, 3, 'Pentateuque', 'Gen 1:3', 'Dieu<H430> dit<H559>: Que la lumière<H216> soit<H1961>! Et la lumière<H216> fut<H1961>.');
INSERT INTO LGS VALUES (3, 'Joh', 1, 4, 'Évangiles', 'Joh 1:4', 'En elle était la vie<G2222>, et la vie<G2222> était la lumière<G5457> des hommes<G444>.');
INSERT INTO LGS VALUES (4, 'Joh', 1, 5, 'Évangiles', 'Joh 1:5', 'La lumière<G5457> luit<G5316> dans les ténèbres<G4653>, et les ténèbres<G4653> ne l''ont point reçue<G2638>.');
-- NA27 morphologique (la requête "NA27" devient "NTM") : chaque mot du verset en lemme beta@code.
CREATE TABLE NTM (VerseID INTEGER PRIMARY KEY, Livre TEXT, Chapitre INTEGER, Verset INTEGER, Corpus TEXT, Reference TEXT, Passage TEXT);
INSERT INTO NTM VALUES (1, 'Mat', 1, 1, 'Évangiles', 'Mat 1:1', 'bi/bloj@nNSF ge/nesij@nGSF *)ihsou=j@nGSM xristo/j@nGSM ui(o/j@nGSM *daui/d@t ui(o/j@nGSM *)abraa/m@t');
INSERT INTO NTM VALUES (2, 'Mat', 1, 2, 'Évangiles', 'Mat 1:2', '*)abraa/m@t genna/w@vAAI o(@dASM *)isaa/k@t *)isaa/k@t de/@c genna/w@vAAI o(@dASM *)iakw/b@t *)iakw/b@t de/@c genna/w@vAAI o(@dASM *)iou/daj@nASM kai/@c o(@dAPM a)delfo/j@nAPM au)to/j@rGSM');
INSERT INTO NTM VALUES (3, 'Mat', 1, 3, 'Évangiles', 'Mat 1:3', '*)iou/daj@nNSM de/@c genna/w@vAAI o(@dASM *fare/j@t kai/@c o(@dASM *zara/@t e)k@p o(@dGSF *qama/r@t');
-- Pseudépigraphes grecs de l'AT morphologiques (la requête "OTP" devient "OTM") : chaque mot du verset en lemme beta@code.
CREATE TABLE OTM (VerseID INTEGER PRIMARY KEY, Livre TEXT, Chapitre INTEGER, Verset INTEGER, Corpus TEXT, Reference TEXT, Passage TEXT);
INSERT INTO OTM VALUES (1, 'PsS', 17, 21, 'Pseudépigraphes', 'PsS 17:21', 'o(ra/w@vAAM ku/rioj@nVSM kai/@c a)ni/sthmi@vAAM au)to/j@rDPM o(@dASM basileu/j@nASM au)to/j@rGPM ui(o/j@nASM *daui/d@t ei)j@p o(@dASM kairo/j@nASM o(/j@rASM ai(re/w@vAMI su/@rNS o(@dNSM qeo/j@nNSM o(@dGSN basileu/w@vAAN e)pi/@p *israh/l@t pai=j@nASM su/@rGS');
INSERT INTO OTM VALUES (2, 'PsS', 17, 32, 'Pseudépigraphes', 'PsS 17:32', 'kai/@c au)to/j@rNSM basileu/j@nNSM di/kaioj@aNSM didakto/j@aNSM u(po/@p qeo/j@nGSM e)pi/@p au)to/j@rAPM kai/@c ou)@x ei)mi/@vPAI a)diki/a@nNSF e)n@p o(@dDPF h(me/ra@nDPF au)to/j@rGSM e)n@p me/soj@aDSN au)to/j@rGPM o(/ti@c pa=j@aNPM a(/gioj@aNPM kai/@c basileu/j@nNSM au)to/j@rGPM xristo/j@nNSM ku/rioj@nNSM');
