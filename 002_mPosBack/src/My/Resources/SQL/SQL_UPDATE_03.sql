-- SQL_UPDATE_03: what databases made before need of the base schema
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TTrnDtl') AND name='trndtlRowVer') ALTER TABLE TTrnDtl ADD trndtlRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TCst') AND name='cstRowVer') ALTER TABLE TCst ADD cstRowVer timestamp
IF OBJECT_ID('TLogDel_sync') IS NOT NULL AND NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TLogDel_sync') AND name='logdelScript') DROP TABLE TLogDel_sync
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TDpstHdr') AND name='cstid') ALTER TABLE TDpstHdr ADD cstid int
IF EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TStoItmCat') AND name='stoitmCatBackColor' AND default_object_id=0) ALTER TABLE TStoItmCat ADD DEFAULT 0 FOR stoitmCatBackColor
IF EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TStoItmCat') AND name='stoitmCatForeColor' AND default_object_id=0) ALTER TABLE TStoItmCat ADD DEFAULT 0 FOR stoitmCatForeColor
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='ktndtlmapItmPriceRate') ALTER TABLE TKtnDtl ADD ktndtlmapItmPriceRate money
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='ktndtlmapItmPriceBase') ALTER TABLE TKtnDtl ADD ktndtlmapItmPriceBase money
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='ktndtlmapItmPriceUnit') ALTER TABLE TKtnDtl ADD ktndtlmapItmPriceUnit nvarchar(250)
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='mnitmKtnIndex') ALTER TABLE TKtnDtl ADD mnitmKtnIndex int
IF EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TTrnHdr') AND name='trnhdrPax' AND default_object_id=0) ALTER TABLE TTrnHdr ADD DEFAULT 0 FOR trnhdrPax
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TGRBuffHdr') AND name='Sprid') ALTER TABLE TGRBuffHdr ADD Sprid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TGRBuffDtl') AND name='StoTransid') ALTER TABLE TGRBuffDtl ADD StoTransid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TStoIssDtl') AND name='StoTransid') ALTER TABLE TStoIssDtl ADD StoTransid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TDOTrnDtl') AND name='StoTransid') ALTER TABLE TDOTrnDtl ADD StoTransid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TBchInfo') AND name='bchinfoRowVer') ALTER TABLE TBchInfo ADD bchinfoRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TUnit') AND name='unitRowVer') ALTER TABLE TUnit ADD unitRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKitchen') AND name='ktnRowVer') ALTER TABLE TKitchen ADD ktnRowVer timestamp
