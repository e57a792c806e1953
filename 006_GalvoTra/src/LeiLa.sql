-- Schema of a new LeiLa store (MitetorLeiLa.LeiLa creates it when the configured file is missing)
CREATE TABLE Lieferanten (ID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, Kürzel TEXT);
CREATE TABLE ArtikelBasis (Nr TEXT NOT NULL, Lieferant INTEGER NOT NULL, Bezeichnung TEXT, Mengeneinheit TEXT, Preis DOUBLE, Rab TEXT, Schutz BOOLEAN DEFAULT 0, Mindestbestand INTEGER DEFAULT 0, Reihenfolge INTEGER DEFAULT 0, PRIMARY KEY (Nr, Lieferant));
CREATE TABLE Rabattgruppen (HKZ INTEGER NOT NULL, RabNr TEXT NOT NULL, Rabatt DOUBLE, Beschreibung TEXT, PRIMARY KEY (HKZ, RabNr));
CREATE TABLE EAN2ANR (EAN TEXT, Nr TEXT);
CREATE TABLE Lagerorte (LONr INTEGER PRIMARY KEY AUTOINCREMENT, Lagerort TEXT);
CREATE TABLE Bestaende (LONr INTEGER, ArtikelNr TEXT, Menge DOUBLE, Lagerplatz TEXT, GHNr INTEGER);
CREATE TABLE LagerJournal (ArtNr TEXT, Menge TEXT, LONr TEXT, Datum TEXT, Bewegungsgrund TEXT, GHndx TEXT);
CREATE TABLE BestellJournal (ArtNr TEXT, Menge DOUBLE, Lieferant TEXT, Datum DATETIME);
CREATE TABLE Preiskalkulation (Faktor DOUBLE, [Preis von] DOUBLE, [Preis bis] DOUBLE);
CREATE TABLE Etiketten (Nr TEXT, Bezeichnung TEXT, Preis TEXT, Barcode TEXT, Reihenfolge INTEGER);
CREATE TABLE Berichte (Name TEXT, Bericht TEXT, Abfrage TEXT);
INSERT INTO Berichte VALUES ('Lagerliste', 'Lagerliste', 'SELECT Nr, Bezeichnung, Preis, Barcode FROM Etiketten ORDER BY Reihenfolge;');
INSERT INTO Berichte VALUES ('Inventur', 'Inventur', 'SELECT Lagerorte.Lagerort, Bestaende.Lagerplatz, Bestaende.ArtikelNr, ArtikelBasis.Bezeichnung, Bestaende.Menge FROM (Bestaende INNER JOIN Lagerorte ON Bestaende.LONr = Lagerorte.LONr) LEFT JOIN ArtikelBasis ON (Bestaende.ArtikelNr = ArtikelBasis.Nr) AND (Bestaende.GHNr = ArtikelBasis.Lieferant) ORDER BY Lagerorte.Lagerort, Bestaende.Lagerplatz, Bestaende.ArtikelNr;');
