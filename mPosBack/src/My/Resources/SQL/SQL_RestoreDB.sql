-- SQL_RestoreDB: restores the database from the given backup file, replacing it
RESTORE DATABASE [{DATABASENAME}] FROM DISK=N'{RESTOREFILEFULLPATH}' WITH REPLACE
