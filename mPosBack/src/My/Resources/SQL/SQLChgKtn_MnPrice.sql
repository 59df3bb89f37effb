-- Change kitchen: the id of the price named {2} in kitchen {0}, copied from price {1} when the kitchen has none.
DECLARE @id int
SELECT @id = mnPriceid FROM TMnPrice WHERE ktnid = {0} AND mnPriceName = N'{2}'
IF @id IS NULL
BEGIN
	SELECT @id = ISNULL(MAX(mnPriceid), 0) + 1 FROM TMnPrice
	INSERT INTO TMnPrice (mnPriceid, ktnid, mnPriceDespKtn, mnPriceDespRcp, mnPriceIndex, mnPriceName, mnPriceSyncFlag, mnPriceSyncTime, mnPriceTimeFrom, mnPriceTimeTo, bchid)
	SELECT TOP 1 @id, {0}, mnPriceDespKtn, mnPriceDespRcp, mnPriceIndex, mnPriceName, mnPriceSyncFlag, mnPriceSyncTime, mnPriceTimeFrom, mnPriceTimeTo, bchid FROM TMnPrice WHERE mnPriceid = {1}
END
SELECT @id
