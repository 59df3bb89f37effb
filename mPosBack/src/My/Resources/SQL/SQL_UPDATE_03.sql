-- SQL_UPDATE_03: what databases made before need of the base schema
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TTrnDtl') AND name='trndtlRowVer') ALTER TABLE TTrnDtl ADD trndtlRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TTrnPym') AND name='trnpymRowVer') ALTER TABLE TTrnPym ADD trnpymRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TStoItmMvg') AND name='stoitmMvgRowVer') ALTER TABLE TStoItmMvg ADD stoitmMvgRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TDocName') AND name='docRowVer') ALTER TABLE TDocName ADD docRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TStoTrans') AND name='stotransRowVer') ALTER TABLE TStoTrans ADD stotransRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TCst') AND name='cstRowVer') ALTER TABLE TCst ADD cstRowVer timestamp
IF OBJECT_ID('TLogDel_sync') IS NOT NULL AND NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TLogDel_sync') AND name='logdelScript') DROP TABLE TLogDel_sync
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TDpstHdr') AND name='cstid') ALTER TABLE TDpstHdr ADD cstid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TCstmg') AND name='cstid') ALTER TABLE TCstmg ADD cstid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TCstmg') AND name='cstImg') ALTER TABLE TCstmg ADD cstImg image
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TCstmg') AND name='cstmgSyncFlag') ALTER TABLE TCstmg ADD cstmgSyncFlag int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TCstmg') AND name='cstSmlImg') ALTER TABLE TCstmg ADD cstSmlImg image
IF EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TStoItmCat') AND name='stoitmCatBackColor' AND default_object_id=0) ALTER TABLE TStoItmCat ADD DEFAULT 0 FOR stoitmCatBackColor
IF EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TStoItmCat') AND name='stoitmCatForeColor' AND default_object_id=0) ALTER TABLE TStoItmCat ADD DEFAULT 0 FOR stoitmCatForeColor
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='ktndtlmapItmPriceRate') ALTER TABLE TKtnDtl ADD ktndtlmapItmPriceRate money
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='ktndtlmapItmPriceBase') ALTER TABLE TKtnDtl ADD ktndtlmapItmPriceBase money
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='ktndtlmapItmPriceUnit') ALTER TABLE TKtnDtl ADD ktndtlmapItmPriceUnit nvarchar(250)
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='mnitmKtnIndex') ALTER TABLE TKtnDtl ADD mnitmKtnIndex int
IF EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TTrnHdr') AND name='trnhdrPax' AND default_object_id=0) ALTER TABLE TTrnHdr ADD DEFAULT 0 FOR trnhdrPax
IF EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TTrnHdr') AND name='trnhdrPointPrice' AND default_object_id=0) ALTER TABLE TTrnHdr ADD DEFAULT 0 FOR trnhdrPointPrice
IF EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TCstPym') AND name='bchid' AND default_object_id=0) ALTER TABLE TCstPym ADD DEFAULT 0 FOR bchid
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TGRBuffHdr') AND name='Sprid') ALTER TABLE TGRBuffHdr ADD Sprid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TGRBuffDtl') AND name='StoTransid') ALTER TABLE TGRBuffDtl ADD StoTransid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TStoIssDtl') AND name='StoTransid') ALTER TABLE TStoIssDtl ADD StoTransid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TDOTrnDtl') AND name='StoTransid') ALTER TABLE TDOTrnDtl ADD StoTransid int
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TBchInfo') AND name='bchinfoRowVer') ALTER TABLE TBchInfo ADD bchinfoRowVer timestamp
IF EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TBchInfo') AND name='bchinfoComName' AND default_object_id=0) ALTER TABLE TBchInfo ADD DEFAULT N'' FOR bchinfoComName
UPDATE TBchInfo SET bchinfoComName=N'' WHERE bchinfoComName IS NULL
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TUnit') AND name='unitRowVer') ALTER TABLE TUnit ADD unitRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKitchen') AND name='ktnRowVer') ALTER TABLE TKitchen ADD ktnRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TCstSpr') AND name='cstsprRowVer') ALTER TABLE TCstSpr ADD cstsprRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TDscntOption') AND name='dscntoptionRowVer') ALTER TABLE TDscntOption ADD dscntoptionRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TDscntPermission') AND name='dscntpermissionRowVer') ALTER TABLE TDscntPermission ADD dscntpermissionRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TDscntRef') AND name='dscntrefRowVer') ALTER TABLE TDscntRef ADD dscntrefRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TGSTAcc') AND name='gstaccRowVer') ALTER TABLE TGSTAcc ADD gstaccRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TItmGrp') AND name='itmgrpRowVer') ALTER TABLE TItmGrp ADD itmgrpRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TItmType') AND name='itmtypeRowVer') ALTER TABLE TItmType ADD itmtypeRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TMnPriceGrp') AND name='mnpricegrpRowVer') ALTER TABLE TMnPriceGrp ADD mnpricegrpRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TPmtSchdDtl') AND name='pmtschddtlRowVer') ALTER TABLE TPmtSchdDtl ADD pmtschddtlRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TPmtSchdHdr') AND name='pmtschdhdrRowVer') ALTER TABLE TPmtSchdHdr ADD pmtschdhdrRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TPmtSchdRef') AND name='pmtschdrefRowVer') ALTER TABLE TPmtSchdRef ADD pmtschdrefRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TPymType') AND name='pymtypeRowVer') ALTER TABLE TPymType ADD pymtypeRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TSalesTrg') AND name='salestrgRowVer') ALTER TABLE TSalesTrg ADD salestrgRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TSSTAcc') AND name='sstaccRowVer') ALTER TABLE TSSTAcc ADD sstaccRowVer timestamp
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TTblGrp') AND name='tblgrpRowVer') ALTER TABLE TTblGrp ADD tblgrpRowVer timestamp
