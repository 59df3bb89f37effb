-- SQL_UPDATE_03: nothing to do after the base schema
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='ktndtlmapItmPriceRate') ALTER TABLE TKtnDtl ADD ktndtlmapItmPriceRate money
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='ktndtlmapItmPriceBase') ALTER TABLE TKtnDtl ADD ktndtlmapItmPriceBase money
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='ktndtlmapItmPriceUnit') ALTER TABLE TKtnDtl ADD ktndtlmapItmPriceUnit nvarchar(250)
IF NOT EXISTS(SELECT * FROM sys.columns WHERE object_id=OBJECT_ID('TKtnDtl') AND name='mnitmKtnIndex') ALTER TABLE TKtnDtl ADD mnitmKtnIndex int
