-- Stand-in for the KPPAT database KPP on the SQL Server: below version 7.91, some accounts twice
-- in tabKonto and no index IX_Konto. stub_procedures holds the stored procedures as SQLite.
CREATE TABLE _tabSystemparameter (Parametername TEXT PRIMARY KEY, Parameterwert TEXT);
INSERT INTO _tabSystemparameter VALUES ('VersionFuerUpdate', '7.90');
CREATE TABLE tabKonto (KontoID INTEGER PRIMARY KEY, Konto TEXT NOT NULL, Bezeichnung TEXT);
INSERT INTO tabKonto (Konto, Bezeichnung) VALUES
  ('4711', 'Büromaterial'), ('4711', 'Büromaterial'), ('4712', 'Porto'),
  ('4713', 'Reisekosten'), ('4713', 'Reisekosten'), ('4714', 'Fachliteratur');
CREATE INDEX IX_tabKonto_Bezeichnung ON tabKonto (Bezeichnung);
CREATE TABLE stub_procedures (name TEXT PRIMARY KEY, definition TEXT NOT NULL);
INSERT INTO stub_procedures VALUES ('spBereinigeDuplikateKonten',
  'DELETE FROM tabKonto WHERE KontoID NOT IN (SELECT MIN(KontoID) FROM tabKonto GROUP BY Konto);
   CREATE UNIQUE INDEX IF NOT EXISTS IX_Konto ON tabKonto (Konto);');
