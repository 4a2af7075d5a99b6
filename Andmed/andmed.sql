-- Schema of andmed.mdb for the three programs (002 export, 003 and 004 exam), opened through the
-- OleDb stand-in (stubs/OleDb.vb) as a SQLite database. The licence and the question data go in
-- here; the shipped Admin row has no licence.
CREATE TABLE Admin (ID INT PRIMARY KEY, Lang TEXT, Pass TEXT NOT NULL, Litsents TEXT);
CREATE TABLE Kysimused (ID INT PRIMARY KEY, Nimi TEXT, Kysimus TEXT, Kysimus_add TEXT, Lang TEXT, Pilt TEXT);
CREATE TABLE Vastusevariandid (ID INT PRIMARY KEY, Kysimuse_ID INT, Vastusevariant TEXT, Oigevale INT);
CREATE TABLE Grupid (ID INT PRIMARY KEY, Grupi_nimi TEXT, Seletus TEXT, Lang TEXT);
CREATE TABLE Grupi_kysimused (ID INT PRIMARY KEY, Grupi_ID INT, Kysimuse_ID INT);
CREATE TABLE Piletid (ID INT PRIMARY KEY, Pileti_nimi TEXT, Pileti_kirjeldus TEXT, Kysimusi INT, Vigu_v6ib_olla INT, Aega_minutites INT, Lang TEXT);
CREATE TABLE Pileti_seaded (ID INT PRIMARY KEY, Pileti_ID INT, Grupi_ID INT, Kysimusi INT);
CREATE TABLE Tulemused (Id INT PRIMARY KEY, Nimi TEXT, Isikukood DOUBLE, Pileti_nimi TEXT, Kysimusi INT, Vastatud INT, Oigeid INT, Valesid INT, Tulemus TEXT, Test_alustatud TEXT, Test_l6petatud TEXT);
INSERT INTO Admin (ID, Lang, Pass, Litsents) VALUES (1, 'est', 'admin', '');
