-- SQL_UPDATE_03: nothing to do after the base schema
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TTrnDtl') AND name='trndtlRowVer') ALTER TABLE TTrnDtl ADD trndtlRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TCst') AND name='cstRowVer') ALTER TABLE TCst ADD cstRowVer timestamp
IF OBJECT_ID('TLogDel_sync') IS NOT NULL AND NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TLogDel_sync') AND name='logdelScript') DROP TABLE TLogDel_sync
