-- SQL_UPDATE_02: the rows a first start, the login and the jobs read
IF NOT EXISTS(SELECT * FROM TCommon) BEGIN
DECLARE @i int
SET @i=0
WHILE @i<=250 BEGIN
INSERT INTO TCommon(comid,comInt32,comInt64,comFloat,comMoney,comString,bchid) VALUES(@i,0,0,0,0,N'',0)
SET @i=@i+1
END
UPDATE TCommon SET comInt32=1 WHERE comid IN (44,127,177) -- 44, 127: the close-cash and EOD slips print the first report type
UPDATE TCommon SET comInt32=50000 WHERE comid=124 -- 124: a printout stops at 500 inches of paper (Advance Setting, Report Max Roll)
UPDATE TCommon SET comDateTime='1900-01-01' WHERE comid IN (4,90,91,141) -- 90, 91, 141: Advance Setting shows the attendance times and the transaction date lock
UPDATE TCommon SET comString=N'RM' WHERE comid=118 -- 118: the currency symbol the login and the back office take for none (NULL), as text that Advance Setting reads
END
IF NOT EXISTS(SELECT * FROM TSyncCommon) BEGIN
DECLARE @c int
SET @c=0
WHILE @c<=20 BEGIN
INSERT INTO TSyncCommon(comid,comInt32,comInt64,comFloat,comMoney,comString,bchid) VALUES(@c,0,0,0,0,N'',0)
SET @c=@c+1
END
UPDATE TSyncCommon SET comString=NULL WHERE comid=5 -- 5: the caption of the deposit's Convert Sales button, which keeps the designer's while none is set
END
IF NOT EXISTS(SELECT * FROM TCompany) INSERT INTO TCompany(cmpid,cmpName,cmpBchName,cmpFullAddr,cmpActComName,cmpMchtId,cmpEOrderMchtCode,cmpRegNo,cmpGSTNo,cmpSSTNo,bchid) VALUES(1,N'My Company',N'',N'',N'',N'',N'',N'',N'',N'',0)
IF NOT EXISTS(SELECT * FROM TUser) INSERT INTO TUser(usrid,usrName,usrFullName,usrPassword,usrMegnaticCard,usrCardNumber,usrActive,usrLevel,usrLevel2,usrRptLevel,usrRptLevel2,usrCommLevel,usrPrinterName,bchid) VALUES(1,N'admin',N'Administrator',N'H8JHKBL7',N'',N'',1,-1,-1,-1,-1,0,N'',0)
IF NOT EXISTS(SELECT * FROM TPymType) INSERT INTO TPymType(pymtypeid,pymtypeName,pymtypeIndex,pymtypeActive,pymtypeCash,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeIsSystemCtrl,pymtypeSignBill,pymtypeShowCardName,pymtypeExpenses,pymtypeValue,pymtypeExFee,pymtypeAccCode,pymtypeOthersText,pymtypeCardPrefixNo,pymtypeSyncFlag,cmpid,bchid) VALUES
(1,N'Cash',1,1,1,1,1,1,1,0,1,0,0,0,0,0,N'',N'',N'',0,1,0),
(2,N'Credit Card',2,1,0,0,1,1,1,0,0,0,1,0,0,0,N'',N'',N'',0,1,0),
(9,N'Mix',9,1,0,1,1,1,0,1,1,0,0,0,0,0,N'',N'',N'',0,1,0),
(18,N'Deposit',18,1,0,0,1,1,1,1,1,0,0,0,0,0,N'',N'',N'',0,1,0),
(19,N'Invoice',19,1,0,0,1,1,0,1,1,0,0,0,0,0,N'',N'',N'',0,1,0),
(20,N'Member Card',20,1,0,0,1,1,1,1,1,0,0,0,0,0,N'',N'',N'',0,1,0)
IF NOT EXISTS(SELECT * FROM TDocName) INSERT INTO TDocName(docnameid,docName,bchid) VALUES(1,N'',0)
IF NOT EXISTS(SELECT * FROM TUnit) INSERT INTO TUnit(unitID,unitName,unitIndex,bchid) VALUES(1,N'Unit',1,0)
IF NOT EXISTS(SELECT * FROM TKitchen) INSERT INTO TKitchen(ktnid,ktnName,ktnIndex,ktnActive,ktnOpen,ktnOpenItem,ktnPrinter,ktnPrinter2,bchid) VALUES(1,N'Kitchen',1,1,1,0,N'',N'',0) -- the department lists select the first department; open, so its items sell, with no printer
-- the credit note and the statement find these two by name; ids follow on as Payment Type numbers a new type
IF NOT EXISTS(SELECT * FROM TPymType WHERE pymtypeName=N'Knock Off') INSERT INTO TPymType(pymtypeid,pymtypeName,pymtypeIndex,pymtypeActive,pymtypeCash,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeIsSystemCtrl,pymtypeSignBill,pymtypeShowCardName,pymtypeExpenses,pymtypeValue,pymtypeExFee,pymtypeAccCode,pymtypeOthersText,pymtypeCardPrefixNo,pymtypeSyncFlag,cmpid,bchid) SELECT ISNULL(MAX(pymtypeid),0)+1,N'Knock Off',ISNULL(MAX(pymtypeIndex),0)+1,1,0,0,1,1,0,1,1,0,0,0,0,0,N'',N'',N'',0,1,0 FROM TPymType
IF NOT EXISTS(SELECT * FROM TPymType WHERE pymtypeName=N'Refund') INSERT INTO TPymType(pymtypeid,pymtypeName,pymtypeIndex,pymtypeActive,pymtypeCash,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeIsSystemCtrl,pymtypeSignBill,pymtypeShowCardName,pymtypeExpenses,pymtypeValue,pymtypeExFee,pymtypeAccCode,pymtypeOthersText,pymtypeCardPrefixNo,pymtypeSyncFlag,cmpid,bchid) SELECT ISNULL(MAX(pymtypeid),0)+1,N'Refund',ISNULL(MAX(pymtypeIndex),0)+1,1,0,0,1,1,0,1,1,0,0,0,0,0,N'',N'',N'',0,1,0 FROM TPymType
