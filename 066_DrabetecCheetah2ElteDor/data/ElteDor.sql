-- The ElteDor fan database in its plainest working form (SQLite, read through Mono.Data.Sqlite).
-- Tables and columns follow the ElteDorDataSet; fFanRangeId/fFanSubCategoriesId link fan groups to the product
-- tree and tHeader.fSpecificationURL_PT is the Portuguese specification link that the fan query reads.
-- Build ElteDor.db3 from it with:  sqlite3 ElteDor.db3 < ElteDor.sql

CREATE TABLE tFanRanges (fFanRangeId TEXT, COMPILE BIT, fFanRange TEXT, fOrder INTEGER, fActionedBy TEXT, fActionedDate DATETIME, PROFILE TEXT);
CREATE TABLE tFanSubCategories (fFanSubCategoriesId TEXT, COMPILE BIT, fFanSubCategories TEXT, fLanguageId TEXT, fActionedBy TEXT, fActionedDate DATETIME);
CREATE TABLE tFanSubCategoriesFanRanges (COMPILE BIT, fActionedBy TEXT, fActionedDate DATETIME, fFanRangeId TEXT, fFanSubCategoriesId TEXT, fOrder INTEGER);
CREATE TABLE tFanGroups (COMPILE BIT, fFanGroupId TEXT, fFanGroup TEXT, fSpecificationURL TEXT, fInterpolation BIT, fPowerInput BIT, fVAV BIT, fCAV BIT, fCAP BIT, fErPFanType INTEGER, fActionedBy TEXT, fActionedDate DATETIME, fHeaderCount INTEGER, PROFILE TEXT, fSpecificationURL_PT TEXT, fInterpolationStep DOUBLE, fInterpolationUnit TEXT, fInterpolationTitle TEXT, fRTControl BIT, fFanRangeId TEXT, fFanSubCategoriesId TEXT);
CREATE TABLE tHeader (PROFILE TEXT, COMPILE BIT, fFanId TEXT, fCurveSetId TEXT, fOutput TEXT, fFanGroupId TEXT, fFanSize TEXT, fFanDiameter INTEGER, fInletArea DOUBLE, fOutletArea DOUBLE, fPhase INTEGER, fHz INTEGER, fPoles INTEGER, fSpeed INTEGER, fMinimumTemperature INTEGER, fMaximumTemperature INTEGER, fMinimumSpeed INTEGER, fMaximumSpeed INTEGER, fSmokeSpillID TEXT, fInstallationTypeId TEXT, fMotorDriveId TEXT, fSoundSpectrumId TEXT, fCurveStart INTEGER, fCurveEnd INTEGER, fActionedBy TEXT, fActionedDate DATETIME, fMotorID TEXT, fDimensionID TEXT, fSpecificationURL_PT TEXT);
CREATE TABLE tPoints (fCurveSetID TEXT, fCurveID DOUBLE, fReference TEXT, fColour TEXT, fDataSpeed INTEGER, fDataDiameter INTEGER, fVolume INTEGER, fStaticPressure DOUBLE, fInputPower DOUBLE, fShaftPower INTEGER, fRPM INTEGER, fdB INTEGER, COMPILE BIT, PROFILE TEXT);
CREATE TABLE tMotors (fMotorID TEXT, fFrame TEXT, fSize INTEGER, fWatts1 INTEGER, fWatts2 INTEGER, fSpeed1 INTEGER, fSpeed2 INTEGER, fHz INTEGER, fPhase INTEGER, fMinVoltage INTEGER, fMaxVoltage INTEGER, fPole1 INTEGER, fPole2 INTEGER, fFLC1 DOUBLE, fFLC2 DOUBLE, fEfficiency_25 INTEGER, fEfficiency_50 INTEGER, fEfficiency_75 INTEGER, fEfficiency_100 INTEGER, fMotorEnclosureId TEXT, fWinding TEXT, fStartType TEXT, fActionedBy TEXT, fActionedDate DATETIME, fCRMCode TEXT, Fprice DOUBLE, fFACode TEXT, fFAPrice DOUBLE, COMPILE BIT, PROFILE TEXT);
CREATE TABLE tMotorCurve (PROFILE TEXT, COMPILE BIT, fCurveSetID TEXT, fCurveID INTEGER, fDataSpeed INTEGER, fDataDiameter INTEGER, fVolume DOUBLE, fPressure DOUBLE);
CREATE TABLE tSoundSpectrum (COMPILE BIT, fSoundSpectrumId TEXT, fCurveId INTEGER, fRPM INTEGER, fHz INTEGER, fPressureDistance INTEGER, f63Hz REAL, f125Hz REAL, f250Hz REAL, f500Hz REAL, f1000Hz REAL, f2000Hz REAL, f4000Hz REAL, f8000Hz REAL, fOverall REAL, fActionedBy TEXT, fActionedDate DATETIME, fDirectivityConstant INTEGER, fSpectrumUnit TEXT, PROFILE TEXT);
CREATE TABLE tDimensionDetails (PROFILE TEXT, COMPILE BIT, fid INTEGER, fRecid INTEGER, fGroup INTEGER, fSize INTEGER, fScreenWMF TEXT, fFullWMF TEXT, fCadDXF TEXT, fActionedBy TEXT, fActionedDate DATETIME, fDimensionID TEXT);
CREATE TABLE tDimensionKeyValue (PROFILE TEXT, COMPILE BIT, fDimensionID TEXT, fKey TEXT, fValue TEXT, fActionedBy TEXT, fActionedDate DATETIME);
CREATE TABLE tUnits (fUnitType TEXT, fUnitId INTEGER, fUnitText TEXT, fOrder INTEGER, fVisible BIT, COMPILE BIT);
CREATE TABLE tVersion (fVersion TEXT);
CREATE TABLE tSpeedControllerType (fSpeedControllerTypeId INTEGER, fSpeedControllerType TEXT, fInverter BIT, fLanguageId TEXT, fOrder INTEGER, fActionedBy TEXT, fActionedDate DATETIME);
CREATE TABLE tAccessory (COMPILE BIT, fAccessoryID TEXT, fDescription TEXT, fSetQty INTEGER, fImageFile TEXT, fOrder INTEGER, fLanguageId TEXT, fSilencer BIT, fActionedBy TEXT, fActionedDate DATETIME);

-- One fan range, sub-category and group of three direct-drive axial fans (4 poles, 50 Hz, three phase).
INSERT INTO tFanRanges VALUES ('R1', 1, 'Axial fans', 1, 'ED', '2024-01-01', 'FRANCE');
INSERT INTO tFanSubCategories VALUES ('S1', 1, 'Wall mounted axial fans', 'S1', 'ED', '2024-01-01');
INSERT INTO tFanSubCategoriesFanRanges VALUES (1, 'ED', '2024-01-01', 'R1', 'S1', 1);
INSERT INTO tFanGroups VALUES (1, 'EDA', 'EDA wall axial fans', 'https://example.invalid/eda', 0, 0, 1, 1, 1, 1, 'ED', '2024-01-01', 3, 'FRANCE', 'https://example.invalid/pt/eda', 0, '', '', 0, 'R1', 'S1');

-- Fans: size 315 is too small for 5000 m3/h at 150 Pa; 400 and 500 reach it.
INSERT INTO tHeader VALUES ('FRANCE', 1, 'EDA315', 'CS315', 'EDA 315/?', 'EDA', '315', 315, 0.078, 0.078, 3, 50, 4, 1400, -20, 60, 0, 1400, NULL, 'A', NULL, 'SS315', 25, 25, 'ED', '2024-01-01', 'MOT4', 'D315', 'https://example.invalid/pt/eda315');
INSERT INTO tHeader VALUES ('FRANCE', 1, 'EDA400', 'CS400', 'EDA 400/?', 'EDA', '400', 400, 0.126, 0.126, 3, 50, 4, 1400, -20, 60, 0, 1400, NULL, 'A', NULL, 'SS400', 25, 25, 'ED', '2024-01-01', 'MOT4', 'D400', 'https://example.invalid/pt/eda400');
INSERT INTO tHeader VALUES ('FRANCE', 1, 'EDA500', 'CS500', 'EDA 500/?', 'EDA', '500', 500, 0.196, 0.196, 3, 50, 4, 1400, -20, 60, 0, 1400, NULL, 'A', NULL, 'SS500', 25, 25, 'ED', '2024-01-01', 'MOT4', 'D500', 'https://example.invalid/pt/eda500');

-- Test curves at 25 degrees blade pitch, in air of 1.2 kg/m3: volume m3/h, static pressure Pa, input power W (the
-- shaft power over a motor efficiency of 0.8), shaft power W.
INSERT INTO tPoints VALUES ('CS315', 25, '25', '087DB8', 1400, 315, 0, 200, 112.5, 90, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS315', 25, '25', '087DB8', 1400, 315, 1500, 180, 137.5, 110, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS315', 25, '25', '087DB8', 1400, 315, 3000, 120, 250, 200, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS315', 25, '25', '087DB8', 1400, 315, 4000, 60, 325, 260, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS315', 25, '25', '087DB8', 1400, 315, 4500, 0, 312.5, 250, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS400', 25, '25', '087DB8', 1400, 400, 0, 300, 312.5, 250, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS400', 25, '25', '087DB8', 1400, 400, 2000, 280, 400, 320, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS400', 25, '25', '087DB8', 1400, 400, 4000, 230, 487.5, 390, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS400', 25, '25', '087DB8', 1400, 400, 6000, 150, 675, 540, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS400', 25, '25', '087DB8', 1400, 400, 8000, 40, 800, 640, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS400', 25, '25', '087DB8', 1400, 400, 8500, 0, 787.5, 630, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS500', 25, '25', '087DB8', 1400, 500, 0, 450, 750, 600, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS500', 25, '25', '087DB8', 1400, 500, 4000, 420, 1000, 800, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS500', 25, '25', '087DB8', 1400, 500, 8000, 330, 1425, 1140, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS500', 25, '25', '087DB8', 1400, 500, 12000, 180, 1850, 1480, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS500', 25, '25', '087DB8', 1400, 500, 14000, 60, 1812.5, 1450, NULL, NULL, 1, 'FRANCE');
INSERT INTO tPoints VALUES ('CS500', 25, '25', '087DB8', 1400, 500, 15000, 0, 1775, 1420, NULL, NULL, 1, 'FRANCE');

-- Four-pole three-phase motors of range MOT4 (watts, rpm, volts, amps).
INSERT INTO tMotors VALUES ('MOT4', '63', 63, 180, NULL, 1380, NULL, 50, 3, 380, 415, 4, NULL, 0.6, NULL, 50, 58, 62, 64, 'meTEFC', 'mwSTD', 'msDOL', 'ED', '2024-01-01', 'M4-018', 60, 'FA-M4-018', 70, 1, 'FRANCE');
INSERT INTO tMotors VALUES ('MOT4', '71', 71, 370, NULL, 1390, NULL, 50, 3, 380, 415, 4, NULL, 1.0, NULL, 55, 63, 67, 69, 'meTEFC', 'mwSTD', 'msDOL', 'ED', '2024-01-01', 'M4-037', 80, 'FA-M4-037', 90, 1, 'FRANCE');
INSERT INTO tMotors VALUES ('MOT4', '80', 80, 750, NULL, 1400, NULL, 50, 3, 380, 415, 4, NULL, 1.8, NULL, 62, 70, 74, 76, 'meTEFC', 'mwSTD', 'msDOL', 'ED', '2024-01-01', 'M4-075', 110, 'FA-M4-075', 120, 1, 'FRANCE');
INSERT INTO tMotors VALUES ('MOT4', '90S', 90, 1500, NULL, 1420, NULL, 50, 3, 380, 415, 4, NULL, 3.4, NULL, 68, 76, 79, 81, 'meTEFC', 'mwSTD', 'msDOL', 'ED', '2024-01-01', 'M4-150', 160, 'FA-M4-150', 170, 1, 'FRANCE');
INSERT INTO tMotors VALUES ('MOT4', '90L', 90, 2200, NULL, 1430, NULL, 50, 3, 380, 415, 4, NULL, 4.8, NULL, 70, 78, 81, 83, 'meTEFC', 'mwSTD', 'msDOL', 'ED', '2024-01-01', 'M4-220', 210, 'FA-M4-220', 220, 1, 'FRANCE');

-- Sound power spectra (Lw, dB) at 1400 rpm.
INSERT INTO tSoundSpectrum VALUES (1, 'SS315', 25, 1400, 50, 1, 70, 72, 71, 69, 66, 62, 57, 50, 77.5, 'ED', '2024-01-01', 1, 'Lw', 'FRANCE');
INSERT INTO tSoundSpectrum VALUES (1, 'SS400', 25, 1400, 50, 1, 76, 78, 77, 75, 72, 68, 63, 56, 83.5, 'ED', '2024-01-01', 1, 'Lw', 'FRANCE');
INSERT INTO tSoundSpectrum VALUES (1, 'SS500', 25, 1400, 50, 1, 82, 84, 83, 81, 78, 74, 69, 62, 89.5, 'ED', '2024-01-01', 1, 'Lw', 'FRANCE');

-- Drawings and their dimensions (mm).
INSERT INTO tDimensionDetails VALUES ('FRANCE', 1, 1, 1, 1, 315, 'eda315.wmf', 'eda315_full.wmf', 'eda315.dxf', 'ED', '2024-01-01', 'D315');
INSERT INTO tDimensionDetails VALUES ('FRANCE', 1, 2, 2, 1, 400, 'eda400.wmf', 'eda400_full.wmf', 'eda400.dxf', 'ED', '2024-01-01', 'D400');
INSERT INTO tDimensionDetails VALUES ('FRANCE', 1, 3, 3, 1, 500, 'eda500.wmf', 'eda500_full.wmf', 'eda500.dxf', 'ED', '2024-01-01', 'D500');
INSERT INTO tDimensionKeyValue VALUES ('FRANCE', 1, 'D400', 'A', '400', 'ED', '2024-01-01');
INSERT INTO tDimensionKeyValue VALUES ('FRANCE', 1, 'D400', 'B', '460', 'ED', '2024-01-01');
INSERT INTO tDimensionKeyValue VALUES ('FRANCE', 1, 'D400', 'C', NULL, 'ED', '2024-01-01');

-- Units offered in the settings lists; the ids are those of the Constants unit enums.
INSERT INTO tUnits VALUES ('VOLUME', 0, 'm3/s', 1, 1, 1);
INSERT INTO tUnits VALUES ('VOLUME', 1, 'm3/h', 2, 1, 1);
INSERT INTO tUnits VALUES ('VOLUME', 2, 'l/s', 3, 1, 1);
INSERT INTO tUnits VALUES ('PRESSURE', 0, 'Pa', 1, 1, 1);
INSERT INTO tUnits VALUES ('PRESSURE', 1, 'mmwg', 2, 1, 1);
INSERT INTO tUnits VALUES ('PRESSURETYPE', 0, 'Static', 1, 1, 1);
INSERT INTO tUnits VALUES ('PRESSURETYPE', 1, 'Total', 2, 1, 1);
INSERT INTO tUnits VALUES ('POWER', 0, 'kW', 1, 1, 1);
INSERT INTO tUnits VALUES ('POWER', 1, 'W', 2, 1, 1);
INSERT INTO tUnits VALUES ('TEMPERATURE', 0, 'C', 1, 1, 1);
INSERT INTO tUnits VALUES ('ALTITUDE', 0, 'm', 1, 1, 1);
INSERT INTO tUnits VALUES ('DENSITY', 0, 'kg/m3', 1, 1, 1);
INSERT INTO tUnits VALUES ('VELOCITY', 0, 'm/s', 1, 1, 1);

INSERT INTO tVersion VALUES ('2024.1');

INSERT INTO tSpeedControllerType VALUES (0, 'None', 0, 'SC_NONE', 1, 'ED', '2024-01-01');
INSERT INTO tSpeedControllerType VALUES (8, 'Two-speed motor', 0, 'SC_2SPEED', 2, 'ED', '2024-01-01');
INSERT INTO tSpeedControllerType VALUES (1, 'Variable speed drive', 1, 'SC_VSD', 3, 'ED', '2024-01-01');

INSERT INTO tAccessory VALUES (1, 'ACC-GRILLE', '1', 1, 'grille.png', 1, 'ACC_GRILLE', 0, 'ED', '2024-01-01');
