-- Stand-in for the frontend KPPAT.accde of version 7.91 that ships in the setup's folder KPPAT791:
-- the update writes the server and connections of the old frontend into it.
CREATE TABLE _tabSystemparameter (Parametername TEXT PRIMARY KEY, Parameterwert TEXT);
INSERT INTO _tabSystemparameter VALUES ('SQLServer', ''), ('VersionFuerUpdate', '7.91');
CREATE TABLE _tabVerbindungen (DBName TEXT, VArt TEXT, Verbindung TEXT);
