-- The vendor's "lanremex" database, where the time-session screen deletes a session: here views
-- on the same tables of "gatethis", so both names reach one store.
IF OBJECT_ID('TOdrMchHdr') IS NULL EXEC('CREATE VIEW TOdrMchHdr AS SELECT * FROM gatethis.dbo.TOdrMchHdr')
IF OBJECT_ID('TOdrTmSsn') IS NULL EXEC('CREATE VIEW TOdrTmSsn AS SELECT * FROM gatethis.dbo.TOdrTmSsn')
IF OBJECT_ID('TOdrTmSchd') IS NULL EXEC('CREATE VIEW TOdrTmSchd AS SELECT * FROM gatethis.dbo.TOdrTmSchd')
IF OBJECT_ID('TOdrMnItmMapTmSsn') IS NULL EXEC('CREATE VIEW TOdrMnItmMapTmSsn AS SELECT * FROM gatethis.dbo.TOdrMnItmMapTmSsn')
