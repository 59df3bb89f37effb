-- SQL_StoItmDelete: deletes a stock item, or answers the message while it is in use
IF EXISTS(SELECT * FROM TStoTrans WHERE stoitmid={0}) OR EXISTS(SELECT * FROM TTrnDtl WHERE stoitmid={0}) OR EXISTS(SELECT * FROM TMapMnItmStoItm WHERE stoitmid={0}) OR EXISTS(SELECT * FROM TStoItmBom WHERE stoitmbomMapItmid={0}) BEGIN SELECT N'{1}' RETURN END
BEGIN TRANSACTION
DELETE TStoItmUom WHERE stoitmid={0}
DELETE TStoItmBom WHERE stoitmid={0}
DELETE TStoItmMvg WHERE stoitmid={0}
DELETE TMnStoImg WHERE stoitmid={0}
DELETE TStoItmAcc WHERE stoitmid={0}
COMMIT TRANSACTION
SELECT 1
