-- SQL_ShrinkBackupDB: shrinks the database and writes its full backup to the given file
DBCC SHRINKDATABASE([{DATABASENAME}])
BACKUP DATABASE [{DATABASENAME}] TO DISK=N'{BACKUPFULLPATH}' WITH INIT
