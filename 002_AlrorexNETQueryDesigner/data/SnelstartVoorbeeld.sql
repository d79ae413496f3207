-- The example database SnelstartVoorbeeld in its plainest form, for the OLE DB stand-in (SQLite):
--   sqlite3 "$OLEDB_DATA_DIR/SnelstartVoorbeeld.db" < SnelstartVoorbeeld.sql
CREATE TABLE Klanten (KlantId INTEGER PRIMARY KEY, Naam TEXT, Plaats TEXT);
CREATE TABLE Artikelen (ArtikelId INTEGER PRIMARY KEY, Omschrijving TEXT, Prijs REAL);
CREATE TABLE Facturen (FactuurId INTEGER PRIMARY KEY, KlantId INTEGER REFERENCES Klanten (KlantId), Datum TEXT);
CREATE TABLE Factuurregels (RegelId INTEGER PRIMARY KEY, FactuurId INTEGER REFERENCES Facturen (FactuurId),
  ArtikelId INTEGER REFERENCES Artikelen (ArtikelId), Aantal INTEGER);
CREATE TABLE Medewerkers (MedewerkerId INTEGER PRIMARY KEY, Naam TEXT, Plaats TEXT);
CREATE VIEW Omzet AS SELECT f.FactuurId, SUM(r.Aantal * a.Prijs) AS Bedrag
  FROM Facturen f JOIN Factuurregels r ON r.FactuurId = f.FactuurId JOIN Artikelen a ON a.ArtikelId = r.ArtikelId GROUP BY f.FactuurId;
INSERT INTO Klanten VALUES (1, 'Bakkerij Jansen', 'Utrecht'), (2, 'De Vries BV', 'Amsterdam'), (3, 'Smit & Zn', 'Utrecht');
INSERT INTO Artikelen VALUES (1, 'Brood', 2.5), (2, 'Koffie', 7.25), (3, 'Thee', 3.0);
INSERT INTO Facturen VALUES (1, 1, '2026-01-05'), (2, 2, '2026-01-06'), (3, 1, '2026-02-01');
INSERT INTO Factuurregels VALUES (1, 1, 1, 10), (2, 1, 2, 2), (3, 2, 3, 5), (4, 3, 1, 4);
INSERT INTO Medewerkers VALUES (1, 'Anna', 'Utrecht'), (2, 'Bram', 'Amsterdam');
