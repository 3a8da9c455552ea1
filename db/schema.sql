-- Schema of the ALVEDOR database (MariaDB stand-in for SQL Server): every table and column the code reads or writes.

-- 002 target working hours [DB_PERSONAL]
CREATE TABLE IF NOT EXISTS Personal (
  PersonalNr INT NOT NULL PRIMARY KEY,
  Name VARCHAR(100) NULL,
  BenutzerID VARCHAR(50) NULL,
  AdrKuerzel VARCHAR(50) NULL,
  fkRegelarbeitszeit INT NULL
);
CREATE TABLE IF NOT EXISTS RegelArbeitsZeit (
  ID INT NOT NULL PRIMARY KEY,
  MonVon1 VARCHAR(5) NULL, MonBis1 VARCHAR(5) NULL, MonVon2 VARCHAR(5) NULL, MonBis2 VARCHAR(5) NULL, MonVon3 VARCHAR(5) NULL, MonBis3 VARCHAR(5) NULL,
  DieVon1 VARCHAR(5) NULL, DieBis1 VARCHAR(5) NULL, DieVon2 VARCHAR(5) NULL, DieBis2 VARCHAR(5) NULL, DieVon3 VARCHAR(5) NULL, DieBis3 VARCHAR(5) NULL,
  MitVon1 VARCHAR(5) NULL, MitBis1 VARCHAR(5) NULL, MitVon2 VARCHAR(5) NULL, MitBis2 VARCHAR(5) NULL, MitVon3 VARCHAR(5) NULL, MitBis3 VARCHAR(5) NULL,
  DonVon1 VARCHAR(5) NULL, DonBis1 VARCHAR(5) NULL, DonVon2 VARCHAR(5) NULL, DonBis2 VARCHAR(5) NULL, DonVon3 VARCHAR(5) NULL, DonBis3 VARCHAR(5) NULL,
  FreVon1 VARCHAR(5) NULL, FreBis1 VARCHAR(5) NULL, FreVon2 VARCHAR(5) NULL, FreBis2 VARCHAR(5) NULL, FreVon3 VARCHAR(5) NULL, FreBis3 VARCHAR(5) NULL,
  SamVon1 VARCHAR(5) NULL, SamBis1 VARCHAR(5) NULL, SamVon2 VARCHAR(5) NULL, SamBis2 VARCHAR(5) NULL, SamVon3 VARCHAR(5) NULL, SamBis3 VARCHAR(5) NULL,
  SonVon1 VARCHAR(5) NULL, SonBis1 VARCHAR(5) NULL, SonVon2 VARCHAR(5) NULL, SonBis2 VARCHAR(5) NULL, SonVon3 VARCHAR(5) NULL, SonBis3 VARCHAR(5) NULL
);
CREATE TABLE IF NOT EXISTS FeierTage (
  Datum VARCHAR(8) NOT NULL,
  Art VARCHAR(10) NULL,
  vonUhrzeit DATETIME NULL,
  bisUhrzeit DATETIME NULL
);
CREATE TABLE IF NOT EXISTS PersonalBewertung (
  PersNr INT NOT NULL,
  GueltigAb DATETIME NULL,
  RegelAzID INT NULL
);

-- 007 fitter planner [DB_MobALVEDOR, StundenErfassung, MonTermine, FMTermin, DB_Journal, eMIC, PsStd, RgStd, WaPsStd, DB_Wartung]
CREATE TABLE IF NOT EXISTS MontStrgTermine (
  TerminID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Art VARCHAR(10) NULL,
  Typ VARCHAR(10) NULL,
  Status VARCHAR(10) NULL,
  TypNr VARCHAR(50) NULL,
  TerminArt VARCHAR(10) NULL,
  WV BIT NULL,
  Kurzbezeichnung VARCHAR(255) NULL,
  Beschreibung TEXT NULL,
  TerminDauertermin VARCHAR(255) NULL,
  Adresse VARCHAR(50) NULL,
  WartMK INT NULL,
  WartTerminNr VARCHAR(50) NULL,
  TerminVon DATETIME NULL,
  TerminBis DATETIME NULL,
  WVDatum DATETIME NULL,
  Private BIT NULL,
  InternExtern BIT NULL,
  BStatus INT NULL,
  BTyp INT NULL,
  TerminSerieID INT NULL,
  IDSERIE INT NULL,
  ausSerieEntfernt BIT NULL,
  PictureIndex INT NULL,
  Createuser VARCHAR(100) NULL,
  Createdate DATETIME NULL,
  Edituser VARCHAR(100) NULL,
  Editdate DATETIME NULL,
  SyncDate DATETIME NULL,
  SyncItemID VARCHAR(512) NULL,
  KundenterminerinnerungAktiv BIT NULL,
  KundenterminerinnerungArt INT NULL,
  KundenterminerinnerungEmpfaenger VARCHAR(255) NULL,
  KundenterminerinnerungDatum DATETIME NULL,
  KundenterminerinnerungErfolgreichVersendet VARCHAR(50) NULL,
  weiterverarbeitet INT NULL,
  FolgeTermin INT NULL,
  FarbkennzeichnungIconIndex INT NULL,
  FarbkennzeichnungBeschreibung VARCHAR(255) NULL,
  RAZ FLOAT NULL
);
CREATE TABLE IF NOT EXISTS MontStrgPers (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fkTerminID INT NULL,
  PersNr VARCHAR(50) NULL,
  PersArt INT NULL,
  SyncDate DATETIME NULL
);
CREATE TABLE IF NOT EXISTS MontStrgTerminSerie (
  SerienID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Beginn DATETIME NULL,
  Ende DATETIME NULL,
  SerienMuster VARCHAR(50) NULL
);
CREATE TABLE IF NOT EXISTS MontStrgEinstellungen (
  ArtID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Bezeichnung VARCHAR(255) NULL,
  Art INT NULL,
  Anzeigen BIT NULL,
  HintergrundFarbe INT NULL,
  ImageIndex INT NULL,
  TextbausteinInhalt VARCHAR(255) NULL
);
CREATE TABLE IF NOT EXISTS MontStrgTerminVerschiebungMM (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fkTerminID INT NULL,
  Createuser VARCHAR(100) NULL,
  Createdate DATETIME NULL,
  Edituser VARCHAR(100) NULL,
  Editdate DATETIME NULL,
  TerminVonAlt DATETIME NULL,
  TerminBisAlt DATETIME NULL,
  TerminVonNeu DATETIME NULL,
  TerminBisNeu DATETIME NULL,
  Beschreibung TEXT NULL,
  MMSync INT NULL
);
CREATE TABLE IF NOT EXISTS Montjourn (
  MontJournID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  TerminID INT NULL,
  Status INT NULL
);
CREATE TABLE IF NOT EXISTS MontJournMobLog (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  fkMontJournID INT NULL
);
CREATE TABLE IF NOT EXISTS ConnectorLog (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  ConnectorFunction VARCHAR(255) NULL,
  ConnectorType VARCHAR(255) NULL,
  CallingFunction VARCHAR(255) NULL,
  CallingType VARCHAR(255) NULL,
  Timestamp DATETIME NULL,
  Count INT NULL
);
CREATE TABLE IF NOT EXISTS `Position` (
  PosProj VARCHAR(50) NULL,
  PosSAKZ VARCHAR(1) NULL,
  PosSASZ VARCHAR(1) NULL,
  PosUNr VARCHAR(20) NULL,
  PosAztW FLOAT NULL,
  PosAztB FLOAT NULL,
  PosMenge FLOAT NULL,
  PosAztEH VARCHAR(20) NULL
);
CREATE TABLE IF NOT EXISTS RegiePos (
  PosProj VARCHAR(50) NULL,
  PosSAKZ VARCHAR(1) NULL,
  PosSASZ VARCHAR(1) NULL,
  PosUNr VARCHAR(20) NULL,
  PosAztW FLOAT NULL,
  PosAztB FLOAT NULL,
  PosMenge FLOAT NULL,
  PosAztEH VARCHAR(20) NULL
-- Base data store (clsBnNETGrdSrv): one text value per key.
CREATE TABLE IF NOT EXISTS GrdFelde (
  GrdNummer varchar(50) NOT NULL PRIMARY KEY,
  GrdInhalt text
);

-- Departments (bnNETcboAbteilung).
CREATE TABLE IF NOT EXISTS Abteilungen (
  AbteilungsNr int NOT NULL PRIMARY KEY,
  Bezeichnung varchar(100)
);
