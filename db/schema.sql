-- Schema of the ALVEDOR database (MariaDB stand-in for SQL Server): every table and column the code reads or writes.

-- Monteursteuerung (DB_MobALVEDOR, StundenErfassung, MonTermine, SQLDBUnb, SQL_NATIVE_CLIENT, FMTermin, eMIC; 006, 007)
CREATE TABLE IF NOT EXISTS MontStrgTermine (
  TerminID INT AUTO_INCREMENT PRIMARY KEY, Art VARCHAR(10), Typ VARCHAR(10), Status INT, TypNr VARCHAR(50),
  TerminArt VARCHAR(10), WV BOOLEAN, Kurzbezeichnung VARCHAR(255), Beschreibung TEXT, TerminDauertermin VARCHAR(255),
  Adresse VARCHAR(50), WartMK INT, WartTerminNr VARCHAR(50), TerminVon DATETIME, TerminBis DATETIME, WVDatum DATETIME,
  Private BOOLEAN, InternExtern BOOLEAN, BStatus INT, BTyp INT, TerminSerieID INT, IDSERIE INT, ausSerieEntfernt BOOLEAN,
  PictureIndex INT, Createuser VARCHAR(100), Edituser VARCHAR(100), Createdate DATETIME, Editdate DATETIME,
  SyncDate DATETIME, SyncItemID VARCHAR(512), KundenterminerinnerungAktiv BOOLEAN, KundenterminerinnerungArt INT,
  KundenterminerinnerungEmpfaenger VARCHAR(255), KundenterminerinnerungDatum DATETIME,
  KundenterminerinnerungErfolgreichVersendet VARCHAR(50), weiterverarbeitet INT, FolgeTermin INT,
  FarbkennzeichnungIconIndex INT, FarbkennzeichnungBeschreibung VARCHAR(255), RAZ DOUBLE);
CREATE TABLE IF NOT EXISTS MontStrgPers (
  ID INT AUTO_INCREMENT PRIMARY KEY, fkTerminID INT, PersNr VARCHAR(50), PersArt INT, SyncDate DATETIME, UserID INT);
CREATE TABLE IF NOT EXISTS MontStrgTerminSerie (
  SerienID INT AUTO_INCREMENT PRIMARY KEY, Beginn DATETIME, Ende DATETIME, SerienMuster VARCHAR(50));
CREATE TABLE IF NOT EXISTS MontStrgEinstellungen (
  ArtID INT AUTO_INCREMENT PRIMARY KEY, Bezeichnung VARCHAR(255), Art INT, Anzeigen BOOLEAN, HintergrundFarbe INT,
  ImageIndex INT, TextbausteinInhalt VARCHAR(255));
CREATE TABLE IF NOT EXISTS MontStrgTerminVerschiebungMM (
  ID INT AUTO_INCREMENT PRIMARY KEY, fkTerminID INT, Createuser VARCHAR(100), Edituser VARCHAR(100),
  Createdate DATETIME, Editdate DATETIME, TerminVonAlt DATETIME, TerminBisAlt DATETIME, TerminVonNeu DATETIME,
  TerminBisNeu DATETIME, Beschreibung TEXT, MMSync INT);
CREATE TABLE IF NOT EXISTS Montjourn (MontJournID INT AUTO_INCREMENT PRIMARY KEY, TerminID INT, Status INT);
CREATE TABLE IF NOT EXISTS MontJournMobLog (ID INT AUTO_INCREMENT PRIMARY KEY, fkMontJournID INT);
CREATE TABLE IF NOT EXISTS ConnectorLog (
  ID INT AUTO_INCREMENT PRIMARY KEY, ConnectorFunction VARCHAR(255), ConnectorType VARCHAR(255),
  CallingFunction VARCHAR(255), CallingType VARCHAR(255), Timestamp DATETIME, Count INT);

-- Sync and users (WF, WFSTAMM, WFSTRUKTUR, SQLDBGlob, BenutzerDaten, Benutzerverwaltung; 006, 007)
CREATE TABLE IF NOT EXISTS syncTermine (
  Id INT AUTO_INCREMENT PRIMARY KEY, AlvedorTerminId INT, Benutzer VARCHAR(100), SyncTerminId VARCHAR(255),
  SyncItemId VARCHAR(512), SyncExtendedId VARCHAR(50), SyncDate DATETIME, Role INT, Deleted BOOLEAN);
CREATE TABLE IF NOT EXISTS logBenutzer (
  Id INT AUTO_INCREMENT PRIMARY KEY, Anmeldekuerzel VARCHAR(50), Vorname VARCHAR(100), Nachname VARCHAR(100),
  syncEmailAdresse VARCHAR(255), syncBenutzername VARCHAR(255), syncDomain VARCHAR(255), syncUrl VARCHAR(255),
  syncPasswort TEXT, useSync INT, ExchangeSyncState TEXT);
CREATE TABLE IF NOT EXISTS logFirmen (firmenID INT PRIMARY KEY, firmenkuerzel VARCHAR(50));
CREATE TABLE IF NOT EXISTS logFirmenZugang (FirmenID INT, BenutzerID INT, PRIMARY KEY (FirmenID, BenutzerID));
CREATE TABLE IF NOT EXISTS GrdFelde (GrdNummer VARCHAR(50) PRIMARY KEY, GrdInhalt TEXT);

-- Personal (DB_PERSONAL, Personal, Stamm; 002, 006, 007)
CREATE TABLE IF NOT EXISTS Personal (
  PersonalNr INT PRIMARY KEY, Name VARCHAR(100), BenutzerID VARCHAR(50), AdrKuerzel VARCHAR(50), fkRegelarbeitszeit INT);
CREATE TABLE IF NOT EXISTS RegelArbeitsZeit (
  ID INT PRIMARY KEY,
  MonVon1 VARCHAR(5), MonBis1 VARCHAR(5), MonVon2 VARCHAR(5), MonBis2 VARCHAR(5), MonVon3 VARCHAR(5), MonBis3 VARCHAR(5),
  DieVon1 VARCHAR(5), DieBis1 VARCHAR(5), DieVon2 VARCHAR(5), DieBis2 VARCHAR(5), DieVon3 VARCHAR(5), DieBis3 VARCHAR(5),
  MitVon1 VARCHAR(5), MitBis1 VARCHAR(5), MitVon2 VARCHAR(5), MitBis2 VARCHAR(5), MitVon3 VARCHAR(5), MitBis3 VARCHAR(5),
  DonVon1 VARCHAR(5), DonBis1 VARCHAR(5), DonVon2 VARCHAR(5), DonBis2 VARCHAR(5), DonVon3 VARCHAR(5), DonBis3 VARCHAR(5),
  FreVon1 VARCHAR(5), FreBis1 VARCHAR(5), FreVon2 VARCHAR(5), FreBis2 VARCHAR(5), FreVon3 VARCHAR(5), FreBis3 VARCHAR(5),
  SamVon1 VARCHAR(5), SamBis1 VARCHAR(5), SamVon2 VARCHAR(5), SamBis2 VARCHAR(5), SamVon3 VARCHAR(5), SamBis3 VARCHAR(5),
  SonVon1 VARCHAR(5), SonBis1 VARCHAR(5), SonVon2 VARCHAR(5), SonBis2 VARCHAR(5), SonVon3 VARCHAR(5), SonBis3 VARCHAR(5));
CREATE TABLE IF NOT EXISTS FeierTage (Datum DATE, Art INT, vonUhrzeit DATETIME, bisUhrzeit DATETIME);
CREATE TABLE IF NOT EXISTS PersonalBewertung (PersNr INT, GueltigAb DATETIME, RegelAzID INT);

-- Projects, orders and maintenance as far as 007 reads them (Projekt, Regie, PsStd, RgStd, WaPsStd, Wartung, WartAuftraege)
CREATE TABLE IF NOT EXISTS Projekt (
  ProjNr VARCHAR(20) PRIMARY KEY, ProjBezeichnung VARCHAR(255), ProjAnlage DATETIME, FestPreis BOOLEAN,
  FestPreisMaterial DECIMAL(19,4), FestPreisLohn DECIMAL(19,4), ProjAdr VARCHAR(20), RechAdr VARCHAR(20),
  ArchAdr VARCHAR(20), BauHrAdr VARCHAR(20), AuftragStatus INT, AAuftragStatus INT, BAuftragStatus INT,
  AbtNr VARCHAR(20), Kategorie VARCHAR(50), Qualifikation VARCHAR(50));
CREATE TABLE IF NOT EXISTS Regie (
  ProjNr VARCHAR(20) PRIMARY KEY, ProjBezeichnung VARCHAR(255), ProjAnlage DATETIME, ProjAdr VARCHAR(20),
  BauHrAdr VARCHAR(20), RechAdr VARCHAR(20), Sperrvermerk VARCHAR(255), RechnungGedruckt BOOLEAN, AuftragStatus INT,
  AAuftragStatus INT, BAuftragStatus INT, AbtNr VARCHAR(20), Kategorie VARCHAR(50), Qualifikation VARCHAR(50));
CREATE TABLE IF NOT EXISTS `Position` (
  ID INT AUTO_INCREMENT PRIMARY KEY, PosProj VARCHAR(20), PosGP DECIMAL(19,4), PosSAKZ VARCHAR(1), PosSASZ VARCHAR(1),
  PosUNr VARCHAR(20), PosAztW DOUBLE, PosAztB DOUBLE, PosMenge DOUBLE, PosAztEH VARCHAR(20));
CREATE TABLE IF NOT EXISTS RegiePos (
  ID INT AUTO_INCREMENT PRIMARY KEY, PosProj VARCHAR(20), PosGP DECIMAL(19,4), PosSAKZ VARCHAR(1), PosSASZ VARCHAR(1),
  PosUNr VARCHAR(20), PosAztW DOUBLE, PosAztB DOUBLE, PosMenge DOUBLE, PosAztEH VARCHAR(20));
CREATE TABLE IF NOT EXISTS WartAuftraege (
  AuftragsNr VARCHAR(20) PRIMARY KEY, AnlagenNr VARCHAR(20), AnlageDatum DATETIME, Status INT, Betreff VARCHAR(255),
  fkMontStrgTermine INT, TerminDatum DATETIME, AbtNr VARCHAR(20), Kategorie VARCHAR(50), Qualifikation VARCHAR(50));
CREATE TABLE IF NOT EXISTS WartTermine (
  TerminKey VARCHAR(50) PRIMARY KEY, fkMontStrgTermine INT, Termindatum DATETIME, TerminUhrzeit DATETIME,
  Monteur VARCHAR(50), Kategorie VARCHAR(50));
CREATE TABLE IF NOT EXISTS WartVertraege (
  ID INT AUTO_INCREMENT PRIMARY KEY, AnlagenNr VARCHAR(20), Datum DATETIME, Beginn DATETIME, Ende DATETIME,
  VertragZurueck BOOLEAN, Kalkstunden DOUBLE);
-- Departments (bnNETcboAbteilung).
CREATE TABLE IF NOT EXISTS Abteilungen (
  AbteilungsNr int NOT NULL PRIMARY KEY,
  Bezeichnung varchar(100)
);
-- The address management takes the first department of its list (clsAdress.FormSteuerungSpezialsuche.vb, frmPrivoLia.RegisterToolbarPopupMenues.vb): one is there.
INSERT IGNORE INTO Abteilungen (AbteilungsNr, Bezeichnung) VALUES (0, 'Zentrale');

-- Address server (ALVEDOR.Adressverwaltung.bnNETAdrSrv) and the address management's own queries (005 modSQL).
CREATE TABLE IF NOT EXISTS adrAdressen (
  AdrNrGes VARCHAR(20) PRIMARY KEY, AdrNrA VARCHAR(20), AdrNrN INT, AdressArt INT DEFAULT 0,
  Anrede INT DEFAULT -1, BriefAnrede INT DEFAULT -1, Name VARCHAR(100), Vorname VARCHAR(100), Zusatz VARCHAR(100),
  Strasse VARCHAR(100), Ort INT DEFAULT -1, StrassePstf VARCHAR(100), OrtPstf INT DEFAULT -1,
  SperrVermerk INT DEFAULT 0, SperrVermerkText VARCHAR(255), Hinweis TEXT, HinweisRtf TEXT,
  Kontakt1 INT DEFAULT -1, Kontakt2 INT DEFAULT -1, Kontakt3 INT DEFAULT -1,
  BenutzerFeld1 VARCHAR(100), BenutzerFeld2 VARCHAR(100), BenutzerFeld3 VARCHAR(100), BenutzerFeld4 VARCHAR(100),
  BenutzerFeld5 VARCHAR(100), RechnungsMail VARCHAR(255), UmsatzSteuerID VARCHAR(50), MwStPflicht BOOLEAN DEFAULT 0,
  MahnSperre BOOLEAN DEFAULT 0, DebitKreditNr INT DEFAULT 0, EigeneKundenNr VARCHAR(50), KreditLimit DOUBLE DEFAULT 0,
  KST VARCHAR(50), Selekt1 INT DEFAULT -1, Selekt2 INT DEFAULT -1, IBAN VARCHAR(50), KtoNr VARCHAR(50),
  Bank INT DEFAULT -1, AbteilungsNr INT DEFAULT 0, FibuStatus INT DEFAULT 0, InfoText TEXT,
  DatumErfasst DATETIME, UserErfasst VARCHAR(50), DatumAenderung DATETIME, UserAenderung VARCHAR(50),
  DatumLetzterZugriff DATETIME, UserLetzterZugriff VARCHAR(50), Konditionsnummer INT DEFAULT -1,
  SonderFaktor INT DEFAULT 0, GenerellerNachlass DOUBLE DEFAULT 0, AusgenommeneKostenarten VARCHAR(255), TextRech TEXT);
CREATE TABLE IF NOT EXISTS adrKontakte (
  KontaktID INT AUTO_INCREMENT PRIMARY KEY, AdrNrGes VARCHAR(20), KontaktArt INT DEFAULT -1, KontaktArtTyp INT DEFAULT -1,
  Kontakt VARCHAR(255), KontaktName VARCHAR(100), Bemerkung VARCHAR(255), TelNrN VARCHAR(50), AnsprechpartnerID INT DEFAULT -1);
CREATE TABLE IF NOT EXISTS adrOrte (
  OrtID INT AUTO_INCREMENT PRIMARY KEY, Land VARCHAR(10), PLZ VARCHAR(20), PLZN VARCHAR(20), Ort VARCHAR(100), OrtTyp INT DEFAULT 0);
CREATE TABLE IF NOT EXISTS adrAnsprechpartner (
  AnsprechpartnerID INT AUTO_INCREMENT PRIMARY KEY, AdrNrGes VARCHAR(20), Anrede INT DEFAULT -1, Vorname VARCHAR(100),
  Nachname VARCHAR(100), Zusatz VARCHAR(100), Bemerkung VARCHAR(255), BenutzerFeld1 VARCHAR(100), BenutzerFeld2 VARCHAR(100),
  BenutzerFeld3 VARCHAR(100), BenutzerFeld4 VARCHAR(100), BenutzerFeld5 VARCHAR(100));
CREATE TABLE IF NOT EXISTS adrAnreden (
  AnredeID INT AUTO_INCREMENT PRIMARY KEY, Anrede VARCHAR(100), BriefAnredeID INT DEFAULT -1, Status INT DEFAULT 0);
CREATE TABLE IF NOT EXISTS adrBriefAnreden (
  BriefAnredeID INT AUTO_INCREMENT PRIMARY KEY, BriefAnrede VARCHAR(255), Status INT DEFAULT 0);
CREATE TABLE IF NOT EXISTS adrSelekts (SelektID INT AUTO_INCREMENT PRIMARY KEY, Selekt VARCHAR(100), SelektIndex INT);
-- The empty selection that an address without selection 1 or 2 refers to (ID -1), as 005's joins (modSQL) expect one.
INSERT IGNORE INTO adrSelekts (SelektID, Selekt, SelektIndex) VALUES (-1, '', 0);
CREATE TABLE IF NOT EXISTS adrBanken (BankID INT AUTO_INCREMENT PRIMARY KEY, Bank VARCHAR(100), BIC VARCHAR(20), BLZ VARCHAR(20));
CREATE TABLE IF NOT EXISTS adrVerteiler (VerteilerID INT AUTO_INCREMENT PRIMARY KEY, Verteiler VARCHAR(100));
CREATE TABLE IF NOT EXISTS adrAdressVerteiler (ID INT AUTO_INCREMENT PRIMARY KEY, AdrNrGes VARCHAR(20), VerteilerId INT);
CREATE TABLE IF NOT EXISTS adrKonditionen (
  KonditionsNr INT PRIMARY KEY, KondNr INT AS (KonditionsNr) VIRTUAL, Skonto DOUBLE DEFAULT 0, SkontoTage INT DEFAULT 0,
  NettoTage INT DEFAULT 0, SkontoArt INT DEFAULT 0, SkontoText VARCHAR(255), SkontoTextAngebot VARCHAR(255),
  SkontoKurzText VARCHAR(100), MahnSperre BOOLEAN DEFAULT 0, NichtSkontoFaehigeKostenArten VARCHAR(255), SkontoUmfang INT DEFAULT 0);
CREATE TABLE IF NOT EXISTS adrRabatt (
  RabattKey VARCHAR(40) PRIMARY KEY, AdrNrGes VARCHAR(20), Katalog VARCHAR(50), RabattGruppe VARCHAR(50), Rabatt DOUBLE DEFAULT 0);
CREATE TABLE IF NOT EXISTS adrRabatte (RabattKey VARCHAR(40) PRIMARY KEY, AdrNrGes VARCHAR(20));
CREATE TABLE IF NOT EXISTS adrSonderPreise (
  SonderPreisKey VARCHAR(40) PRIMARY KEY, AdrNrGes VARCHAR(20), ArtikelNr VARCHAR(50), ArtikelKurztext VARCHAR(255),
  Preis DOUBLE DEFAULT 0,
  GueltigBis DATETIME);
ALTER TABLE adrSonderPreise ADD COLUMN IF NOT EXISTS ArtikelKurztext VARCHAR(255);
CREATE TABLE IF NOT EXISTS adrSonderFaktoren (
  ID INT AUTO_INCREMENT PRIMARY KEY, AdrNrGes VARCHAR(20), KostenArt INT, Material INT DEFAULT 0, Lohn INT DEFAULT 0,
  SonderFaktor DOUBLE DEFAULT 0);
CREATE TABLE IF NOT EXISTS adrVerknuepfungen (
  VerknuepfungsKey VARCHAR(40) PRIMARY KEY, Parent VARCHAR(20), Child VARCHAR(20), Bemerkung VARCHAR(255));
-- Tables the module stand-ins (stubs/ALVEDORModule) read and write; columns as the address management uses them.
CREATE TABLE IF NOT EXISTS wflowArten (ArtId INT PRIMARY KEY, Art VARCHAR(100));
CREATE TABLE IF NOT EXISTS wflowAktivitaeten (
  AktivitaetenId INT AUTO_INCREMENT PRIMARY KEY, AdrNrGes VARCHAR(20), Vorgang INT, VorgangsNr VARCHAR(50), Art INT, Status INT,
  Betreff VARCHAR(255), Eigentuemer VARCHAR(100), DatumErfasst DATETIME, DatumAenderung DATETIME, DatumFaellig DATETIME);
CREATE TABLE IF NOT EXISTS arcBezuege (ID INT AUTO_INCREMENT PRIMARY KEY, Bezugsart INT, BezugsNr VARCHAR(50), Dokument VARCHAR(255));
CREATE TABLE IF NOT EXISTS Rechnung (
  RechNr VARCHAR(20) PRIMARY KEY, ProjNr VARCHAR(20), AuftrNr VARCHAR(20), RechArt VARCHAR(20), Betreff VARCHAR(255), AdrKuerz VARCHAR(20),
  ZahlungStatus INT, Mahnstatus INT, BruttoWert DECIMAL(19,4), ZahlBetr DECIMAL(19,4), RestBetrag DECIMAL(19,4),
  MahnDat1 DATETIME, MahnDat2 DATETIME, MahnDat3 DATETIME, MahnDat4 DATETIME, ErstDat DATETIME, ErhRech VARCHAR(50));
CREATE TABLE IF NOT EXISTS Angebot (
  AngebotsNr VARCHAR(20) PRIMARY KEY, ProjektNr VARCHAR(20), Betreff VARCHAR(255), AngArt VARCHAR(20), AngAdresse VARCHAR(20),
  AngStatus INT, AAngStatus INT, BAngStatus INT, ErstellungsDatum DATETIME);
CREATE TABLE IF NOT EXISTS WartAnlagen (
  AnlagenNr VARCHAR(20) PRIMARY KEY, Bezeichnung VARCHAR(255), AnlagenAdr VARCHAR(20), EigentuemerAdr VARCHAR(20), MieterAdr VARCHAR(20),
  HausverwalterAdr VARCHAR(20), HausmeisterAdr VARCHAR(20), PaechterAdr VARCHAR(20), RechnungsAdr VARCHAR(20), Brennstoffart VARCHAR(50),
  Selekt VARCHAR(50), AbteilungsNr INT);
CREATE TABLE IF NOT EXISTS WartGeraeteEbenen (ID INT AUTO_INCREMENT PRIMARY KEY, AnlagenNr VARCHAR(20), Ebene INT, EbeneBeschr VARCHAR(255));
CREATE TABLE IF NOT EXISTS benWildcards (ID INT AUTO_INCREMENT PRIMARY KEY, Anmeldekuerzel VARCHAR(50), Art VARCHAR(20), Wildcard VARCHAR(100));
CREATE TABLE IF NOT EXISTS benRechte (Anmeldekuerzel VARCHAR(50), Programmteil INT, Recht INT, PRIMARY KEY (Anmeldekuerzel, Programmteil));
CREATE TABLE IF NOT EXISTS SonderFaktorKostenarten (
  KostenArt INT PRIMARY KEY, Bezeichnung VARCHAR(100), Material VARCHAR(50), MaterialFaktor DOUBLE, Lohn DOUBLE);

-- Address management (005) beyond the address server: preferred days, status texts, history, order positions, discount groups.
CREATE TABLE IF NOT EXISTS adrWunschtermin (
  AdrNrGes VARCHAR(20) PRIMARY KEY, Montag BOOLEAN, MontagArt INT, Dienstag BOOLEAN, DienstagArt INT,
  Mittwoch BOOLEAN, MittwochArt INT, Donnerstag BOOLEAN, DonnerstagArt INT, Freitag BOOLEAN, FreitagArt INT,
  Samstag BOOLEAN, SamstagArt INT, Sonntag BOOLEAN, SonntagArt INT, Gueltigkeit BOOLEAN,
  GueltigkeitVon DATETIME, GueltigkeitBis DATETIME);
CREATE TABLE IF NOT EXISTS ProjektStatus (Id INT PRIMARY KEY, ProjektstatusText VARCHAR(100));
CREATE TABLE IF NOT EXISTS RegieStatus (Id INT PRIMARY KEY, RegiestatusText VARCHAR(100));
CREATE TABLE IF NOT EXISTS HistRech (RechNr VARCHAR(20) PRIMARY KEY, AdrKuerz VARCHAR(20));
CREATE TABLE IF NOT EXISTS HistRechFw (ID INT AUTO_INCREMENT PRIMARY KEY, RechNr VARCHAR(20));
CREATE TABLE IF NOT EXISTS HistAuftr (
  ProjNr VARCHAR(20) PRIMARY KEY, ProjAdr VARCHAR(20), RechAdr VARCHAR(20), ArchAdr VARCHAR(20), BauHrAdr VARCHAR(20));
CREATE TABLE IF NOT EXISTS WartAuftragPos (
  ID INT AUTO_INCREMENT PRIMARY KEY, PosProj VARCHAR(20), PosGP DECIMAL(19,4), PosSAKZ VARCHAR(1), PosSASZ VARCHAR(1));
CREATE TABLE IF NOT EXISTS RabTab (RabGr VARCHAR(20) PRIMARY KEY, RabBesch VARCHAR(255), RabWert DOUBLE);
-- Sales restriction of the orders tab (bnContrl.ini [ProjektVerwaltung] Vertrieb_Restriktion).
ALTER TABLE Projekt ADD COLUMN IF NOT EXISTS Vertrieb VARCHAR(100);
-- The payment-terms editor keeps a fixed set of numbered terms (it changes and empties them, never adds one).
INSERT IGNORE INTO adrKonditionen (KonditionsNr, SkontoArt, SkontoText, SkontoTextAngebot, SkontoKurzText, NichtSkontoFaehigeKostenArten, SkontoUmfang)
  WITH RECURSIVE n (i) AS (SELECT 0 UNION ALL SELECT i + 1 FROM n WHERE i < 99) SELECT i, -1, '', '', '', '', -1 FROM n;
