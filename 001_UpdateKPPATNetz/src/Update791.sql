-- Update der KPPAT-Datenbank auf Version 7.91. Eine Zeile mit GO schließt jeden Schritt ab.
UPDATE _tabSystemparameter SET Parameterwert = '7.91' WHERE Parametername = 'VersionFuerUpdate'
GO
