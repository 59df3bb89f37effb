-- Change kitchen: the id of the category named {2} in kitchen {0}, copied from category {1} when the kitchen has none.
DECLARE @id int
SELECT @id = mncatid FROM TMnCat WHERE ktnid = {0} AND mncatName = N'{2}'
IF @id IS NULL
BEGIN
	SELECT @id = ISNULL(MAX(mncatid), 0) + 1 FROM TMnCat
	INSERT INTO TMnCat (mncatid, ktnid, mncatActive, mncatBackColor, mncatForeColor, mncatIndex, mncatName, mncatParentid, mncatPLU, mncatPrefix, mncatRcpName, mncatSellingPrice, mncatSyncFlag, mncatTN, bchid)
	SELECT TOP 1 @id, {0}, mncatActive, mncatBackColor, mncatForeColor, mncatIndex, mncatName, mncatParentid, mncatPLU, mncatPrefix, mncatRcpName, mncatSellingPrice, mncatSyncFlag, mncatTN, bchid FROM TMnCat WHERE mncatid = {1}
END
SELECT @id
