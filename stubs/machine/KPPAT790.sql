-- Stand-in for the installed frontend KPPAT.accde at version 7.90; @SERVER@ is the stand-in's SQL
-- Server. The connections are kept encrypted by the frontend: here they are opaque stand-in values.
CREATE TABLE _tabSystemparameter (Parametername TEXT PRIMARY KEY, Parameterwert TEXT);
INSERT INTO _tabSystemparameter VALUES ('SQLServer', '@SERVER@'), ('VersionFuerUpdate', '7.90');
CREATE TABLE _tabVerbindungen (DBName TEXT, VArt TEXT, Verbindung TEXT);
INSERT INTO _tabVerbindungen VALUES ('@SERVER@', 'OLEDB', 'stand-in-oledb-0001'), ('@SERVER@', 'ODBC', 'stand-in-odbc-0001');
