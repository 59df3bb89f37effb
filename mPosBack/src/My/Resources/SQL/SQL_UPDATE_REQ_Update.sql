-- SQL_UPDATE_REQ_Update: stamps the schema version {0} after the update scripts
UPDATE TCommon SET comInt32={0} WHERE comid=10
