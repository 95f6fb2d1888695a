-- Tables and columns of the host's database that the plug-in reads and writes, for SQLite and
-- MySQL/MariaDB alike. Make a database with:  sqlite3 EquusCRM.db < schema.sql
-- or:  mysql -u root -e "CREATE DATABASE equuscrm" && mysql -u root equuscrm < schema.sql
CREATE TABLE Kontakt (
  ID_Kontakt INTEGER PRIMARY KEY,
  Namen VARCHAR(255),
  Status INTEGER,
  PlugInString TEXT
);
CREATE TABLE Posten_Auto (
  ID_PA INTEGER PRIMARY KEY,
  ID_Pferd INTEGER,
  ID_Kontakt INTEGER,
  Datum DATETIME,
  EndetDatum DATETIME,
  EndetUNIXDatum BIGINT,
  Bruttobetrag DOUBLE,
  Faellig INTEGER,
  Buchungsart INTEGER,
  Postentext VARCHAR(255),
  Menge DOUBLE,
  ME VARCHAR(20),
  MWST DOUBLE,
  Postentyp INTEGER
);
CREATE TABLE Rechnung (
  Nummer INTEGER
);
CREATE TABLE Termine (
  ID_Termine INTEGER PRIMARY KEY,
  Terminart INTEGER,
  Ort VARCHAR(255),
  Datum DATE,
  Zeit VARCHAR(5),
  ZeitEnde VARCHAR(5),
  Betreff VARCHAR(255)
);
