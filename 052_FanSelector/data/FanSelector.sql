-- FanSelector's own part of the fan database (SQLite, read through Mono.Data.Sqlite), added to 066's ElteDor.sql:
-- the tables the program reads itself (lexicon and languages, lookup lists, ancillaries, accessory automation)
-- and the French residential collective ventilation range VMC_HABIT_COLLECT that the automatic RT mode selects from.
-- Build FanSelector.db3 (beside FanSelector.exe) with:
--   cat ../../066_DrabetecCheetah2ElteDor/data/ElteDor.sql FanSelector.sql | sqlite3 FanSelector.db3

-- Languages (fLanguageCode is the folder of html\<code>\index.htm), labels (screen keys) and their words.
CREATE TABLE tLexiconLanguage (fLanguageKey INTEGER, fLanguage TEXT, fExportColumnName TEXT, fFlag TEXT, fLanguageCode TEXT);
CREATE TABLE tLexiconLabels (fKey INTEGER, fWordKey INTEGER, fDesktopLabel TEXT);
CREATE TABLE tLexicon (fKey INTEGER PRIMARY KEY AUTOINCREMENT, fWordKey INTEGER, fWord TEXT, fCountryKey INTEGER);
INSERT INTO tLexiconLanguage VALUES (1, 'Français', 'French', 'france.png', 'fr');
INSERT INTO tLexiconLanguage VALUES (2, 'Português', 'Portuguese', 'portugal.png', 'pt');
INSERT INTO tLexiconLanguage VALUES (3, 'English', 'English', 'english.png', 'en');
INSERT INTO tLexiconLabels VALUES (1, 1, 'langProgramTitle');
INSERT INTO tLexiconLabels VALUES (2, 2, 'smVariableAirVolume');
INSERT INTO tLexiconLabels VALUES (3, 3, 'smConstantAirVolume');
INSERT INTO tLexiconLabels VALUES (4, 4, 'smConstantAirPressure');
INSERT INTO tLexiconLabels VALUES (5, 5, 'frmMain.mnuFile');
INSERT INTO tLexiconLabels VALUES (6, 6, 'SMOKE_NONE');
INSERT INTO tLexiconLabels VALUES (7, 7, 'dlgNoResultsFound');
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (1, 'ElteDor Product Selector (GIFan)', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (1, 'Sélecteur de produits ElteDor (GIFan)', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (1, 'Seletor de produtos ElteDor (GIFan)', 2);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (2, 'Variable air volume', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (2, 'Débit variable', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (3, 'Constant air volume', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (3, 'Débit constant', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (4, 'Constant air pressure', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (4, 'Pression constante', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (5, '&Fichier', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (6, 'None', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (6, 'Aucun', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (7, 'Aucun ventilateur ne correspond.', 1);

-- Lookup lists (clsGlobal.GetLookUps): id and text or lexicon key.
CREATE TABLE tFormOfRunning (fFormOfRunningId TEXT, fFormOfRunning TEXT, COMPILE BIT, fOrder INTEGER);
CREATE TABLE tInstallationType (fInstallationTypeId TEXT, fInstallationType TEXT, COMPILE BIT);
CREATE TABLE tMotorStartType (fRecId TEXT, fLanguageId TEXT, COMPILE BIT);
CREATE TABLE tMotorWinding (fMotorWindingId TEXT, fLanguageId TEXT, COMPILE BIT, fOrder INTEGER);
CREATE TABLE tMotorEnclosure (fMotorEnclosureId TEXT, fLanguageId TEXT, COMPILE BIT);
CREATE TABLE tSmokeSpill (fSmokespillId TEXT, fLanguageId TEXT, COMPILE BIT);
INSERT INTO tFormOfRunning VALUES ('S1', 'Continuous running (S1)', 1, 1);
INSERT INTO tInstallationType VALUES ('A', 'Free inlet, free outlet', 1);
INSERT INTO tInstallationType VALUES ('B', 'Free inlet, ducted outlet', 1);
INSERT INTO tInstallationType VALUES ('C', 'Ducted inlet, free outlet', 1);
INSERT INTO tInstallationType VALUES ('D', 'Ducted inlet, ducted outlet', 1);
INSERT INTO tMotorStartType VALUES ('msDOL', 'msDOL', 1);
INSERT INTO tMotorWinding VALUES ('mwSTD', 'mwSTD', 1, 1);
INSERT INTO tMotorEnclosure VALUES ('meTEFC', 'meTEFC', 1);
INSERT INTO tSmokeSpill VALUES ('SMOKE_NONE', 'SMOKE_NONE', 1);

-- Ancillaries offered per fan group (frmAccessories) and the ones recommended automatically.
CREATE TABLE tAncillaryDescriptions (fRecId INTEGER, fDescription TEXT, fLanguageId TEXT, fSilencer BIT, fImageFile TEXT, fSetQty INTEGER, COMPILE BIT);
CREATE TABLE tAncillaries (fDescriptionId INTEGER, fFeature BIT, fQtyBox BIT, fGroup TEXT, fMaxTemp INTEGER, COMPILE BIT);
CREATE TABLE tAccessoryAutomation (fAccessoryID TEXT, fFanGroupID TEXT, fMinimumSize INTEGER, fMaximumSize INTEGER, fMinimumHub INTEGER, fMaximumHub INTEGER, fMinimumTemperature INTEGER, fMaximumTemperature INTEGER, fMinimumTime INTEGER, fMaximumTime INTEGER, fPhase INTEGER, fQuantity INTEGER, fAutomationType TEXT, fActionedBy TEXT, fActionedDate TEXT, COMPILE BIT);
INSERT INTO tAncillaryDescriptions VALUES (1, 'ACC-GRILLE', 'ACC_GRILLE', 0, 'grille.png', 1, 1);
INSERT INTO tAncillaryDescriptions VALUES (2, 'ACC-SILENCER', 'ACC_SILENCER', 1, 'silencer.png', 1, 1);
INSERT INTO tAncillaries VALUES (1, 0, 0, 'EDA', NULL, 1);
INSERT INTO tAncillaries VALUES (2, 0, 1, 'EDA', 120, 1);
INSERT INTO tAncillaries VALUES (1, 0, 0, 'EDV', NULL, 1);
INSERT INTO tAccessoryAutomation VALUES ('ACC-GRILLE', 'EDA', 0, 9999, 0, 9999, -50, 400, 0, 9999, 3, 1, 'ALWAYS', 'ED', '2024-01-01', 1);

-- Range VMC_HABIT_COLLECT (residential collective ventilation): one sub-category and one group of two fans that
-- reuse the test curves, motors, sound and drawings of EDA 315 and EDA 400.
INSERT INTO tFanRanges VALUES ('VMC_HABIT_COLLECT', 1, 'VMC habitat collectif', 2, 'ED', '2024-01-01', 'FRANCE');
INSERT INTO tFanSubCategories VALUES ('S2', 1, 'Caissons VMC', 'S2', 'ED', '2024-01-01');
INSERT INTO tFanSubCategoriesFanRanges VALUES (1, 'ED', '2024-01-01', 'VMC_HABIT_COLLECT', 'S2', 1);
INSERT INTO tFanGroups VALUES (1, 'EDV', 'EDV VMC fans', 'https://example.invalid/edv', 0, 0, 1, 1, 1, 1, 'ED', '2024-01-01', 2, 'FRANCE', 'https://example.invalid/pt/edv', 0, '', '', 1, 'VMC_HABIT_COLLECT', 'S2');
INSERT INTO tHeader VALUES ('FRANCE', 1, 'EDV315', 'CS315', 'EDV 315/?', 'EDV', '315', 315, 0.078, 0.078, 3, 50, 4, 1400, -20, 60, 0, 1400, NULL, 'A', NULL, 'SS315', 25, 25, 'ED', '2024-01-01', 'MOT4', 'D315', 'https://example.invalid/pt/edv315');
INSERT INTO tHeader VALUES ('FRANCE', 1, 'EDV400', 'CS400', 'EDV 400/?', 'EDV', '400', 400, 0.126, 0.126, 3, 50, 4, 1400, -20, 60, 0, 1400, NULL, 'A', NULL, 'SS400', 25, 25, 'ED', '2024-01-01', 'MOT4', 'D400', 'https://example.invalid/pt/edv400');

-- Every fan is offered without smoke venting rating (the fan selection lists the smoke-venting ids of the chosen groups).
UPDATE tHeader SET fSmokeSpillID = 'SMOKE_NONE' WHERE fSmokeSpillID IS NULL;

-- Chart labels and the technical sheet's speed-line title of a variable drive (read with no default text, so every language needs its word).
INSERT INTO tLexiconLabels VALUES (8, 8, 'langChartPowerInput');
INSERT INTO tLexiconLabels VALUES (9, 9, 'langChartPowerOutput');
INSERT INTO tLexiconLabels VALUES (10, 10, 'langChartStaticPressure');
INSERT INTO tLexiconLabels VALUES (11, 11, 'langChartVolumeFlow');
INSERT INTO tLexiconLabels VALUES (12, 12, 'frmTechnical.langHz');
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (8, 'Input power', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (8, 'Puissance absorbée', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (8, 'Potência absorvida', 2);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (9, 'Shaft power', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (9, 'Puissance sur l''arbre', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (9, 'Potência no veio', 2);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (10, 'Static pressure', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (10, 'Pression statique', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (10, 'Pressão estática', 2);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (11, 'Volume flow', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (11, 'Débit', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (11, 'Caudal', 2);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (12, 'Hz', 3);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (12, 'Hz', 1);
INSERT INTO tLexicon (fWordKey, fWord, fCountryKey) VALUES (12, 'Hz', 2);
