-- Schema of the ALVEDOR database (MariaDB stand-in for SQL Server): every table and column the code reads or writes.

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
