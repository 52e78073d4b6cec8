Option Strict Off
Option Explicit On

' Clés des fichiers de données. Chaque membre est passé comme clé à EmplacementDuFichier, qui
' cherche la ligne "#clé;\chemin\relatif" dans tools\lst\lst_Locations.bpf. Un membre d'Enum
' passé au paramètre String devient son nombre (EPS.BPE.Ref_Bibli cherche "#1183;"). Les
' numéros partent de 1101, au-dessus des clés numériques déjà employées (jusqu'à 1027).

''' <summary>
''' Fichiers de lecture minimum, des onglets consultables et de Freeman (frmMain.CommentairesThreads7a9Freeman.vb).
''' </summary>
Public Enum PlacesDesFichiers
    LectureMinimum = 1101
    Gestion_parmi_les_onglets_consultables = 1102
    Living_Water_FreemanManners = 1103
    Living_Water_FreemanManners_Icone = 1104
    Albert = 1105
End Enum

''' <summary>
''' Fichiers des dictionnaires en HTML et page HTML temporaire (frmDicoGR.DictionnairesGrecsDodsonATDNT.vb).
''' </summary>
Public Class Enumerations
    Public Enum CodeHTM
        TEXTEHTML_TEMP = 1111
    End Enum

    Public Enum FichiersDictionnairesHTML
        Dodson = 1121
        LiddellScottHT = 1122
        MLSJENSMF = 1123
        MLSJENSEFM = 1124
        VGTJENS = 1125
        LewisShort = 1126
    End Enum
End Class

''' <summary>
''' Listes de parallèles, de péricopes et de vidéos (frmMain.PericopesSynopseEtParallelesJosephe.vb).
''' </summary>
Public Enum FichierRessourcesTextuels
    Bible_Parser = 1131
    cb_videos = 1132
    lst_Livres_Bibliques = 1133
    lst_Paralleles_AT_Josephe = 1134
    lst_Paralleles_Samuel_Chroniques_Rois = 1135
    lst_Paralleles_synoptiques = 1136
    lst_Pericopes = 1137
    lst_Videos = 1138
    lst_ref_AJ_Whiston_Loeb = 1139
    lst_videos_ref_loc = 1140
    video_texte_haut_de_page = 1141
    videos_htm = 1142
End Enum

''' <summary>
''' Dictionnaires : texte, logo et page temporaire de chacun (frmReferences.DictionnairesTPDWATFOSBTDBBDATSTHO.vb).
''' </summary>
Public Enum FichiersSP
    TPD = 1151
    TPD_logo = 1152
    TPD_lookuptemp = 1153
    WAT = 1154
    WAT_logo = 1155
    WAT_lookuptemp = 1156
    FOS = 1157
    FOS_logo = 1158
    FOS_lookuptemp = 1159
    BTD = 1160
    BTD_logo = 1161
    BTD_lookuptemp = 1162
    BBD = 1163
    BBD_logo = 1164
    BBD_lookuptemp = 1165
    ATS = 1166
    ATS_logo = 1167
    ATS_lookuptemp = 1168
    THO = 1169
    THO_logo = 1170
    THO_lookuptemp = 1171
End Enum

''' <summary>
''' Fichiers des encyclopédies et de la bibliothèque (frmReferences.MenuContextuelEtBibliotheque.vb).
''' </summary>
Public Class EPS
    Public Enum BPE
        In_Bibli_Redirection = 1181
        In_Livre_Ref_Bibli = 1182
        Ref_Bibli = 1183
        Ref_BibliEncyclosMots = 1184
        Ref_BibliEncyclosMots_Titre = 1185
        Ref_BibliPerso = 1186
        Ref_CheminInaccessible = 1187
        Ref_DExB = 1188
        Ref_DExB_Fichier = 1189
        Ref_DExB_Titre = 1190
        Ref_SommaireReferences = 1191
        Ref_mots_Anglais = 1192
        Ref_mots_Francais = 1193
    End Enum
End Class

''' <summary>
''' Grammaires, commentaires et voyants de la page des grammaires (frmReferences.GrammairesKeilDelitzsch.vb).
''' </summary>
Public Enum Locator
    Abbott = 1201
    Branche = 1202
    Commentaire_KAD = 1203
    Conybeare = 1204
    Davidson = 1205
    Driver = 1206
    Encyclo = 1207
    EncycloWallace = 1208
    Ewald = 1209
    Goodwin = 1210
    GrammaireAutresVoyant = 1211
    GrammaireBDF = 1212
    GrammaireBotte = 1213
    GrammaireJouonMuraoka = 1214
    GrammaireSmyth = 1215
    GrammaireThackeray = 1216
    GrammaireTouzard = 1217
    GrammaireTouzardtxt = 1218
    GrammaireWallaceGG = 1219
    GrammaireWaltke = 1220
    Komm = 1221
    ModeleTextes = 1222
    MoultonGrammar = 1223
    TempBibliGrammaires = 1224
    TemplateKAD = 1225
    VoyantGesenius = 1226
    VoyantOrange = 1227
    VoyantVert = 1228
    VoyantWaltke = 1229
    Voyantrouge = 1230
    voyantviolet = 1231
End Enum

''' <summary>
''' Apparats et matrices des manuscrits (frmReferences.CodexWashingtonianusVaticanusSinaiticus.vb).
''' </summary>
Public Enum _Bibles_Types
    F_Bible_Parser_Apparat_Sinaiticus = 1241
    F_Bible_Parser_Notes_Discussions_depart = 1242
    F_Bible_Parser_Notes_Discussions_html_depart = 1243
    F_MSS_Discussion_Sinaiticus = 1244
    F_MSS_Matrice_18_Sinaiticus = 1245
    F_MSS_Matrice_18_Vaticanus = 1246
    F_MSS_Matrice_18_Washingtonianus = 1247
    F_Numero_Livre = 1248
    F_Numero_Livre_Sinaiticus = 1249
End Enum

''' <summary>
''' Classeurs de conversion des références (frmMain.ScriptsPreparationLSEtIndexPhilon.vb).
''' </summary>
Public Enum Nom_Classeurs
    Abrev_LS_LAT = 1251
    CodeSource = 1252
    Fichier = 1253
    Fichier_Abrev = 1254
    Fichier_Source = 1255
    IndexTBET_Source = 1256
    Titres_LS_LAT = 1257
End Enum

''' <summary>
''' Journal et Figures de Bullinger (frmMain.FiguresDeStyleBullinger.vb).
''' </summary>
Public Enum eFichier
    eBP_Log = 1261
    eBullingerJpg = 1262
    eFOS = 1263
    eFigures_Bullinger = 1264
    eFlêchePointAGauche = 1265
End Enum

''' <summary>
''' Analyses, index des noms et statistiques des résultats (frmRTF.AjoutsMenuContextuelEtStatsEmplois.vb).
''' </summary>
Public Enum mode_fichier
    emplacement_fichier_analyses_nt_commun = 1271
    emplacement_fichier_g_bp_verset_j_index_noms_ebl = 1272
    emplacement_fichier_h_bp_verset_j_index_noms_ebl = 1273
    emplacement_fichier_lsg = 1274
    emplacement_stats_resultats = 1275
End Enum

''' <summary>
''' Répertoire du programme et dictionnaires grecs (fctNavigationGenerale.LivresFRENBibleAnnoteeEtLexiquesGrecs.vb).
''' </summary>
Public Enum EmplacementRepertoiresFichiers
    initRepertoireProgramme = 1281
    initFichierPerseusDef = 1282
    initFichierGrcLsj = 1283
End Enum

''' <summary>
''' Textes rabbiniques et Bonsirven (frmMain.RequetesEtTextesRabbiniquesBonsirven.vb).
''' </summary>
Public Enum Fichiers_Donnees
    TextesRabbiniques = 1291
    Bonsirven = 1292
End Enum

''' <summary>
''' Numéros de ligne du fichier des préférences (#22) lus par LectureDesPreferences.
''' </summary>
Public Enum Fenêtre
    ' Ligne 9 : variantes du Pentateuque samaritain (case à cocher chkPS de frmOptions).
    cwindowRTF = 9
End Enum

''' <summary>
''' Clés appelées par leur seul nom (frmReferences.PericopesThemesFRDictionnairesPDBDEBGDB.vb, .DictionnairesNDBBPTCalmetBostDBCEP.vb, .VisuelsDefinitionEtSuggestionsDict.vb) et préfixes de clés.
''' </summary>
Module EmplacementsDesFichiers

    ' Préfixes joints au nom du fichier : la clé est par exemple "Txt\Calvin.txt" (frmReferences.CommentairesClarkeATrapp.vb).
    Public Const csTxt As String = "Txt\"
    Public Const csTitresImages As String = "TitresImages\"

    ' Péricopes, thèmes bibliques, lexique et dictionnaires bibliques (frmReferences.PericopesThemesFRDictionnairesPDBDEBGDB.vb).
    Public Const cheminBase_Pericopes As Integer = 1301
    Public Const IcoPericopes As Integer = 1302
    Public Const FichierPericopes As Integer = 1303
    Public Const baseThemesFR As Integer = 1304
    Public Const Icone_baseThemesBibliques As Integer = 1305
    Public Const empFichierPreference_Lexique As Integer = 1306
    Public Const cheminLexique As Integer = 1307
    Public Const Onglet_ThemesBibliques As Integer = 1308
    Public Const Bible_PDB As Integer = 1309
    Public Const BibleIco_PDB As Integer = 1310
    Public Const Onglet_PDB As Integer = 1311
    Public Const Bible_DBE As Integer = 1312
    Public Const BibleIco_DEB As Integer = 1313
    Public Const Onglet_DEB As Integer = 1314
    Public Const PetitDic_ExcelsisGrDicBib As Integer = 1315
    Public Const IconePetitDic_ExcelsisGrDicBib As Integer = 1316
    Public Const OngletExcelsisGrandDictionnaireBible As Integer = 1317

    ' Dictionnaires : texte, icône et page de navigation (frmReferences.DictionnairesNDBBPTCalmetBostDBCEP.vb).
    Public Const NDB_TXT As Integer = 1321
    Public Const NDB_ICONE_gif As Integer = 1322
    Public Const DEB_NAVIGATION_html As Integer = 1323
    Public Const BPT_TXT As Integer = 1324
    Public Const BPT_ICONE_gif As Integer = 1325
    Public Const BPT_NAVIGATION_html As Integer = 1326
    Public Const Calmet_TXT As Integer = 1327
    Public Const Calmet_IMG As Integer = 1328
    Public Const Calmet_html As Integer = 1329
    Public Const Bost_TXT As Integer = 1330
    Public Const Bost_IMG As Integer = 1331
    Public Const Bost_html As Integer = 1332
    Public Const DBC_TXT As Integer = 1333
    Public Const DBC_IMG As Integer = 1334
    Public Const DBC_html As Integer = 1335
    Public Const EP_TXT As Integer = 1336
    Public Const EP_IMG As Integer = 1337
    Public Const EP_html As Integer = 1338

    ' Index des dictionnaires, visuels et script de la page (frmReferences.VisuelsDefinitionEtSuggestionsDict.vb).
    Public Const Dictionnaires_Index As Integer = 1341
    Public Const Visuels_Format As Integer = 1342
    Public Const Visuels_Definition_Format As Integer = 1343
    Public Const Visuels_Dossier As Integer = 1344
    Public Const Intro_Navigation As Integer = 1345
    Public Const Visuels_Entete_Definition As Integer = 1346
    Public Const Visuels_Definition As Integer = 1347
    Public Const Script_JavaScript As Integer = 1348
    Public Const Dictionnaires_Definition_Strong_Francais_Index As Integer = 1349
    Public Const Dictionnaires_Definition_Strong_Grec_Index As Integer = 1350
    Public Const Dictionnaires_Definition_Strong_Hebreu_Index As Integer = 1351

End Module
