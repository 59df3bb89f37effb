-- SQL_UPDATE_REQ: 0 when the database is at schema version {0}, 1 when older or new, 2 when newer
IF OBJECT_ID('TCommon') IS NULL SELECT 1 ELSE SELECT CASE WHEN ISNULL((SELECT TOP 1 comInt32 FROM TCommon WHERE comid=10),0)={0} THEN 0 WHEN ISNULL((SELECT TOP 1 comInt32 FROM TCommon WHERE comid=10),0)<{0} THEN 1 ELSE 2 END
