-- SQL_OdrMnItm_Cat: the touch-retail screen's items, item categories and promotions
SELECT * FROM VStoItmAccOrder WHERE stoitmActive=1 AND stoitmCanSell=1 AND stoitmHide=0 ORDER BY stoitmIndex
SELECT *, N'' AS mncatPrefix FROM VStoItmCat WHERE stoitmCatActive=1 ORDER BY stoitmCatIndex
SELECT * FROM VPmtSchdDtl WHERE pmtschdhdrActive=1 AND pmtschdhdrDateFrom<GETDATE()
