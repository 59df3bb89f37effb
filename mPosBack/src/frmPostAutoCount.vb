' Defines a form that pulls point-of-sale figures for one branch and holds them for posting to an
' external accounting package. Three SQL templates live here as strings. Two summarise a cashier
' batch, one general and one for Axis. The third lists invoices, purchases, credit notes and their
' knock-offs for a date range. Each template is a composite-format string whose numbered
' placeholders must be filled before it runs. Each returns its result sets in the order given by
' its "--n" labels, so code that reads them must follow that order.
Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Math
Imports Newtonsoft.Json
Imports DevExpress.Spreadsheet
Imports System.Security.Cryptography

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class frmPostAutoCount
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The two date editors bound the range the user works on; WithEvents lets handlers elsewhere
    ''' in the class attach with Handles clauses.
    ''' </summary>
    Friend WithEvents dateFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dateTo As DevExpress.XtraEditors.DateEdit
    Friend WithEvents btGenerate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gcARInvoice As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvARInvoice As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents gcCashBook As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCashBook As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcARPayment As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvARPayment As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TabbedControlGroup1 As DevExpress.XtraLayout.TabbedControlGroup
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup4 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' Layout item for an export control; it is kept as a field so its visibility can be toggled
    ''' apart from the button it wraps.
    ''' </summary>
    Friend WithEvents lcExportXml As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents gcARCN As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvARCN As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlGroup5 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' Memo editor for text output, kept separate from the result grids.
    ''' </summary>
    Friend WithEvents txtMsg As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' Branch picker; its popup grid view is the field declared next to it.
    ''' </summary>
    Friend WithEvents sluBch As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lcBranch As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btSetting As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lcSetting As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btImport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lcImport As DevExpress.XtraLayout.LayoutControlItem

    ''' <summary>
    ''' Starts as enumFormType.Non until a caller assigns a mode, so code that branches on it sees a
    ''' defined value from construction on.
    ''' </summary>
    Public _nFormType As enumFormType = enumFormType.Non
    ''' <summary>
    ''' Built while the field initialises, before the constructor body runs, so
    ''' clsCommon.GetWorkFolder is called for every new instance. The trailing backslash lets a file
    ''' name be appended directly.
    ''' </summary>
    Private _szSQLWorkFolder As String = clsCommon.GetWorkFolder() + "\SQLAccTmp\"
    ''' <summary>
    ''' Empty until a save location is chosen; code that reads it must allow for the empty value.
    ''' </summary>
    Private _szSQLSavePath As String = ""
    Private _szPrefixSO As String = "SO"
    Private _szPrefixOR As String = "OR"
    ''' <summary>
    ''' Defaults to the closing date as the date used for cashier postings.
    ''' </summary>
    Private _nCashierDateType As enumPostAccCashierDateType = enumPostAccCashierDateType.ClosingDate

    ''' <summary>
    ''' Holds multi-table results; a multi-statement script loaded through an ADO.NET adapter yields
    ''' one DataTable per returned SELECT, in script order.
    ''' </summary>
    Private _dsAC As New DataSet
    Private _dtPymMth As New DataTable
    Private _nAutoCountId As Integer
    Private _szMsg As String = ""
    Private _dtGrpEdit As New DataTable

#Region "Batch SQL"

#Region "Default"
    ''' <summary>
    ''' Placeholders: {0} is the branch id, {1} a condition on TChrTrn rows, {2} a filter on the
    ''' #tSalesTrn header rows, and {3} extra SQL appended to both TChrTrn lookups. The range runs
    ''' from the lowest last-transaction id of type-1 TChrTrn rows to the highest of type-2 rows,
    ''' exclusive at the start and inclusive at the end. For example, start 100 and end 250 select
    ''' headers 101 to 250.
    ''' </summary>
    Private _szTransactionByBatch As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#tSalesTrn', 'U') IS NOT NULL DROP TABLE #tSalesTrn;
IF OBJECT_ID('tempdb..#tmp1', 'U') IS NOT NULL DROP TABLE #tmp1;

Declare @startid int ;
Declare @endid int ;
Declare @bchid int;

SET @bchid={0}
SET @startid=(SELECT MIN(chrtrnLasttrnhdrid) From TChrTrn Where chrtrnType=1 AND bchid=@bchid AND ({1}) {3}) ;
SET @endid=(SELECT MAX(chrtrnLasttrnhdrid) From TChrTrn Where chrtrnType=2 AND bchid=@bchid AND ({1}) {3}) ;

If @endid=0 Begin Select 'Error to find trnhdrid' Return End ;

SELECT  a.trnhdrid, a.trnhdrGrossAmt, a.trnhdrRounding, a.trnhdrType, a.trnhdrCreateDate, a.trnhdrDpstRefid, a.trnhdrVoidReasonStr,
        a.trnhdrRoundAmt, a.trnhdrTaxFee, a.trnhdrRcpStr,  a.bchid, a.trnhdrTaxPercent,
		b.trnhdrCreateDate AS DpstCreateDate, b.trnhdrType as DpstHdrType, b.trnhdrDpstRefid as DpstRefid,
		c.trnhdrid as IsSameBatch, a.trnhdrTotalAmt-a.trnhdrServiceFee-a.trnhdrTaxFee as GSTGrossAmt
INTO    #tSalesTrn
FROM    TTrnHdr As a Left Join TTrnHdr AS b ON a.trnhdrDpstRefid=b.trnhdrid AND a.bchid=b.bchid
		LEFT JOIN TTrnHdr As c ON a.trnhdrDpstRefid=c.trnhdrid AND a.bchid=c.bchid AND c.trnhdrid > @startid AND c.trnhdrid <= @endid
WHERE   a.bchid=@bchid AND a.trnhdrid > @startid AND a.trnhdrid <= @endid;

--Delete deposit record in same batch
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=2 AND DpstHdrType=6 AND IsSameBatch=trnhdrDpstRefid;
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=6 AND DpstHdrType=2 AND IsSameBatch=trnhdrDpstRefid;
--Delete Sales record in same batch
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=1 AND DpstHdrType=7 AND IsSameBatch=trnhdrDpstRefid;
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=7 AND DpstHdrType=1 AND IsSameBatch=trnhdrDpstRefid;


--0  Branch Infomation 
SELECT TOP 1 * FROM TBchInfo WHERE bchinfoid=@bchid

--1  Total Sales Amount From Header
SELECT		ISNULL(SUM(trnhdrRoundAmt),0) as TtlRoundAmt, ISNULL(SUM(trnhdrGrossAmt),0) as TtlGrossAmt, 
			ISNULL(SUM(GSTGrossAmt),0) as TtlGSTGrossAmt, ISNULL(SUM(trnhdrRounding),0) as TtlRounding, 
			ISNULL(SUM(trnhdrTaxFee),0) as trnhdrTaxFee
FROM		#tSalesTrn 
WHERE		{2};

--2  Total Sales Amount From Detail
SELECT		ISNULL(SUM(trndtlLineAmt),0) as TotalLineAmt, ISNULL(SUM(trndtlRcpLineAmt),0) as TotalRcpLineAmt, 
			ISNULL(ROUND(SUM(trndtlGSTAmt),2),0) as TotalGSTAmt, ISNULL(SUM(ROUND(trndtlGSTLineAmt,2)),0) as TotalGSTLineAmt, 
			ISNULL(SUM(trndtlSvcAmt),0) as TotalSvcAmt, trndtlGSTCode, trndtlGSTPercent
INTO		#tmp1
FROM		TTrnDtl 
WHERE		bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE {2})
GROUP BY	trnhdrid,trndtlGSTCode,trndtlGSTPercent;

SELECT		ISNULL(SUM(TotalLineAmt),0) as TotalLineAmt, ISNULL(SUM(TotalRcpLineAmt),0) as TotalRcpLineAmt, 
            ISNULL(SUM(TotalGSTAmt),0) as TotalGSTAmt, ISNULL(SUM(TotalGSTLineAmt),0) as TotalGSTLineAmt, 
            ISNULL(SUM(TotalSvcAmt),0) as TotalSvcAmt, trndtlGSTCode,trndtlGSTPercent
FROM		#tmp1 
GROUP BY	trndtlGSTCode,trndtlGSTPercent;

--3  Sales payment method by Cash
SELECT ISNULL(SUM(trnpymAmt),0),pymtypeAccCode from VTrnPym WHERE pymtypeid=1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE {2}) Group By pymtypeAccCode;
--4  Sales payment method by Deposit
SELECT ISNULL(SUM(trnpymAmt),0),pymtypeAccCode from VTrnPym WHERE pymtypeid=18 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE {2}) Group By pymtypeAccCode;
--5  Sales payment method by other than cash
SELECT * FROM VTrnPym WHERE pymtypeid<>1 AND pymtypeid<>18 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE {2});



--6  Total CN record From Header
SELECT * FROM #tSalesTrn WHERE trnhdrType=7 ;

--7  Total CN record From From Detail
SELECT		ISNULL(SUM(trndtlLineAmt),0) as TotalLineAmt, ISNULL(SUM(trndtlRcpLineAmt),0) as TotalRcpLineAmt, 
			ISNULL(SUM(trndtlGSTAmt),0) as TotalGSTAmt, ISNULL(SUM(trndtlGSTLineAmt),0) as TotalGSTLineAmt, 
			ISNULL(SUM(trndtlSvcAmt),0) as TotalSvcAmt, trndtlGSTCode,trndtlGSTPercent,trnhdrid
FROM		TTrnDtl 
WHERE		bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=7)
GROUP BY	trndtlGSTCode,trndtlGSTPercent,trnhdrid;

--8  CN payment method
SELECT * FROM TTrnPym WHERE bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=7) ;

--9  Total Deposit Receive Amount
SELECT ISNULL(SUM(trnhdrRoundAmt),0) FROM #tSalesTrn WHERE trnhdrType=2;
--10  Deposit Receive payment method by Cash
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid=1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=2);
--11  Deposit Receive payment method by Card
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid<>1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=2);

--12  Total Deposit Refund Amount
SELECT ISNULL(SUM(trnhdrRoundAmt),0) FROM #tSalesTrn WHERE trnhdrType=6;
--13  Deposit Refund payment method by Cash
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid=1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=6);
--14  Deposit Refund payment method by Card
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid<>1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=6);

DROP TABLE #tSalesTrn;
DROP TABLE #tmp1;
     ]]></a>.Value
#End Region

#Region "For Axis"
    ''' <summary>
    ''' Takes only {0} and {1}; there is no {2} header filter and no {3} suffix, because sales are
    ''' fixed to trnhdrType=1. If String.Format is given extra arguments, they are ignored here.
    ''' </summary>
    Private _szTransactionByBatchForAxis As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#tSalesTrn', 'U') IS NOT NULL DROP TABLE #tSalesTrn;

Declare @startid int ;
Declare @endid int ;
Declare @bchid int;

SET @bchid={0}
SET @startid=(SELECT MIN(chrtrnLasttrnhdrid) From TChrTrn Where chrtrnType=1 AND bchid=@bchid AND ({1})) ;
SET @endid=(SELECT MAX(chrtrnLasttrnhdrid) From TChrTrn Where chrtrnType=2 AND bchid=@bchid AND ({1})) ;

If @endid=0 Begin Select 'Error to find trnhdrid' Return End ;

SELECT  a.trnhdrid, a.trnhdrGrossAmt, a.trnhdrRounding, a.trnhdrType, a.trnhdrCreateDate, a.trnhdrDpstRefid, a.trnhdrVoidReasonStr,
        a.trnhdrRoundAmt, a.trnhdrTaxFee, a.trnhdrRcpStr,  a.bchid, a.trnhdrTaxPercent,
		b.trnhdrCreateDate AS DpstCreateDate, b.trnhdrType as DpstHdrType, b.trnhdrDpstRefid as DpstRefid,
		c.trnhdrid as IsSameBatch, a.trnhdrTotalAmt-a.trnhdrServiceFee-a.trnhdrTaxFee as GSTGrossAmt
INTO    #tSalesTrn
FROM    TTrnHdr As a Left Join TTrnHdr AS b ON a.trnhdrDpstRefid=b.trnhdrid AND a.bchid=b.bchid
		LEFT JOIN TTrnHdr As c ON a.trnhdrDpstRefid=c.trnhdrid AND a.bchid=c.bchid AND c.trnhdrid > @startid AND c.trnhdrid <= @endid
WHERE   a.bchid=@bchid AND a.trnhdrid > @startid AND a.trnhdrid <= @endid;

--Delete deposit record in same batch
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=2 AND DpstHdrType=6 AND IsSameBatch=trnhdrDpstRefid;
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=6 AND DpstHdrType=2 AND IsSameBatch=trnhdrDpstRefid;
--Delete Sales record in same batch
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=1 AND DpstHdrType=7 AND IsSameBatch=trnhdrDpstRefid;
DELETE  FROM #tSalesTrn WHERE IsSameBatch IS NOT NULL AND trnhdrType=7 AND DpstHdrType=1 AND IsSameBatch=trnhdrDpstRefid;


--0  Branch Infomation 
SELECT TOP 1 * FROM TBchInfo WHERE bchinfoid=@bchid

--1  Total Sales Amount From Header
SELECT		ISNULL(SUM(trnhdrRoundAmt),0) as TtlRoundAmt, ISNULL(SUM(trnhdrGrossAmt),0) as TtlGrossAmt, 
			ISNULL(SUM(GSTGrossAmt),0) as TtlGSTGrossAmt, ISNULL(SUM(trnhdrRounding),0) as TtlRounding, 
			ISNULL(SUM(trnhdrTaxFee),0) as trnhdrTaxFee
FROM		#tSalesTrn 
WHERE		trnhdrType=1;

--2  Total Sales Amount From Detail
SELECT		ISNULL(SUM(trndtlLineAmt),0) as TotalLineAmt, ISNULL(SUM(trndtlRcpLineAmt),0) as TotalRcpLineAmt, 
			ISNULL(SUM(trndtlGSTAmt),0) as TotalGSTAmt, ISNULL(SUM(trndtlGSTLineAmt),0) as TotalGSTLineAmt, 
			ISNULL(SUM(trndtlSvcAmt),0) as TotalSvcAmt, trndtlGSTCode,trndtlGSTPercent
FROM		TTrnDtl 
WHERE		bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=1)
GROUP BY	trndtlGSTCode,trndtlGSTPercent;

--3  Sales payment method by Cash
SELECT ISNULL(SUM(trnpymAmt),0) from TTrnPym WHERE pymtypeid=1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=1);
--4  Sales payment method by Deposit
SELECT ISNULL(SUM(trnpymAmt),0) from TTrnPym WHERE pymtypeid=18 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=1);
--5  Sales payment method by other than cash
SELECT * FROM VTrnPym WHERE pymtypeid<>1 AND pymtypeid<>18 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=1);



--6  Total CN record From Header
SELECT * FROM #tSalesTrn WHERE trnhdrType=7 ;

--7  Total CN record From From Detail
SELECT		ISNULL(SUM(trndtlLineAmt),0) as TotalLineAmt, ISNULL(SUM(trndtlRcpLineAmt),0) as TotalRcpLineAmt, 
			ISNULL(SUM(trndtlGSTAmt),0) as TotalGSTAmt, ISNULL(SUM(trndtlGSTLineAmt),0) as TotalGSTLineAmt, 
			ISNULL(SUM(trndtlSvcAmt),0) as TotalSvcAmt, trndtlGSTCode,trndtlGSTPercent,trnhdrid
FROM		TTrnDtl 
WHERE		bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=7)
GROUP BY	trndtlGSTCode,trndtlGSTPercent,trnhdrid;

--8  CN payment method
SELECT * FROM TTrnPym WHERE bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=7) ;

--9  Total Deposit Receive Amount
SELECT ISNULL(SUM(trnhdrRoundAmt),0) FROM #tSalesTrn WHERE trnhdrType=2;
--10  Deposit Receive payment method by Cash
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid=1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=2);
--11  Deposit Receive payment method by Card
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid<>1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=2);

--12  Total Deposit Refund Amount
SELECT ISNULL(SUM(trnhdrRoundAmt),0) FROM #tSalesTrn WHERE trnhdrType=6;
--13  Deposit Refund payment method by Cash
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid=1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=6);
--14  Deposit Refund payment method by Card
SELECT ISNULL(SUM(trnpymAmt),0) FROM TTrnPym WHERE pymtypeid<>1 AND bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesTrn WHERE trnhdrType=6);

DROP TABLE #tSalesTrn;


     ]]></a>.Value
#End Region

#End Region

#Region "Invoice By Date"
    ''' <summary>
    ''' {0} is the branch id. {1} and {2} are pasted in as raw SQL text, so the caller must supply
    ''' complete date expressions, for example quoted literals. Both bounds are exclusive: a
    ''' document stamped exactly at the start or end value is left out.
    ''' </summary>
    Private _szInvoiceByDate As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#tSalesHdr', 'U') IS NOT NULL DROP TABLE #tSalesHdr;
IF OBJECT_ID('tempdb..#tPurchaseHdr', 'U') IS NOT NULL DROP TABLE #tPurchaseHdr;

Declare @startdate datetime ;
Declare @enddate datetime ;
Declare @bchid int;

SET @bchid={0}
SET @startdate={1};
SET @enddate={2};


SELECT	    *
INTO        #tSalesHdr
FROM	    VTrnHdr
WHERE       bchid=@bchid AND trnhdrType in (4,8) AND trnhdrVoidDate is null AND trnhdrCreateDate > @startdate AND trnhdrCreateDate < @enddate;

SELECT	    *
INTO        #tPurchaseHdr
FROM	    VGdRcvHdr
WHERE       bchid=@bchid AND gdRcvhdrLineType in (1,2) AND gdRcvhdrVoidDate is null AND gdRcvhdrDocDate > @startdate AND gdRcvhdrDocDate < @enddate;

--0  Branch Infomation 
SELECT TOP 1 * FROM TBchInfo WHERE bchinfoid=@bchid;

--1  Sales Invoice From Header
SELECT		*
FROM		#tSalesHdr
WHERE		trnhdrType=4
ORDER BY    trnhdrCreateDate;

--2  Sales Invoice From Detail
SELECT		ISNULL(SUM(trndtlLineAmt),0) as TotalLineAmt, ISNULL(SUM(trndtlRcpLineAmt),0) as TotalRcpLineAmt, 
			ISNULL(SUM(trndtlGSTAmt),0) as TotalGSTAmt, ISNULL(SUM(trndtlGSTLineAmt),0) as TotalGSTLineAmt, 
			ISNULL(SUM(trndtlSvcAmt),0) as TotalSvcAmt, trndtlGSTCode,trndtlGSTPercent,trnhdrid
FROM		TTrnDtl 
WHERE		bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesHdr WHERE trnhdrType=4)
GROUP BY	trnhdrid,trndtlGSTCode,trndtlGSTPercent;

--3  Payment Knockoff 
SELECT      *
FROM        VTrnKnkOffMapPym
WHERE       bchid=@bchid AND trnhdrType=4 AND trnknkoffType=0 AND trnhdrVoidDate is null AND trnknkoffDocDate > @startdate AND trnknkoffDocDate < @enddate
ORDER BY    trnknkoffid, trnpymid;

--4  Purchase Invoice From Header
SELECT		*
FROM		#tPurchaseHdr
ORDER BY    gdRcvhdrDocDate;

--5  Purchase Invoice From Detail
SELECT		ISNULL(SUM(gdRcvdtlLineAmt),0) as TotalLineAmt, ISNULL(SUM(gdRcvdtlOrgLineAmt),0) as TotalOrgLineAmt, 
			ISNULL(SUM(gdRcvdtlGSTAmt),0) as TotalGSTAmt, ISNULL(SUM(gdRcvdtlGSTLineAmt),0) as TotalGSTLineAmt, 
			gdRcvdtlGSTCode,gdRcvdtlGSTPercent,gdRcvhdrid
FROM		TGdRcvDtl 
WHERE		bchid=@bchid AND gdRcvhdrid IN (SELECT gdRcvhdrid FROM #tPurchaseHdr)
GROUP BY	gdRcvhdrid,gdRcvdtlGSTCode,gdRcvdtlGSTPercent;

--6  Credit Note From Header
SELECT		*
FROM		#tSalesHdr
WHERE		trnhdrType=8
ORDER BY    trnhdrCreateDate;

--7  Credit Note From Detail
SELECT		ISNULL(SUM(trndtlLineAmt),0) as TotalLineAmt, ISNULL(SUM(trndtlRcpLineAmt),0) as TotalRcpLineAmt, 
			ISNULL(SUM(trndtlGSTAmt),0) as TotalGSTAmt, ISNULL(SUM(trndtlGSTLineAmt),0) as TotalGSTLineAmt, 
			ISNULL(SUM(trndtlSvcAmt),0) as TotalSvcAmt, trndtlGSTCode,trndtlGSTPercent,trnhdrid
FROM		TTrnDtl 
WHERE		bchid=@bchid AND trnhdrid IN (SELECT trnhdrid FROM #tSalesHdr WHERE trnhdrType=8)
GROUP BY	trnhdrid,trndtlGSTCode,trndtlGSTPercent;

--8  Credit Note Knockoff 
SELECT      *
FROM        VTrnKnkOffMapPym
WHERE       bchid=@bchid AND trnknkoffType IN (1,2) AND trnhdrVoidDate is null AND trnknkoffDocDate > @startdate AND trnknkoffDocDate < @enddate
ORDER BY    trnknkoffid, trnpymid;

DROP TABLE #tSalesHdr;
DROP TABLE #tPurchaseHdr;

     ]]></a>.Value
#End Region

    ''' <summary>
    ''' InitializeComponent creates and wires the designer controls; field initialisers, including
    ''' the work-folder lookup, have already run by this point.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes base disposal run even if disposing the component container throws.
        Try
            ' components stays Nothing when the designer created no container-owned components,
            ' hence the check; the grids and editors are released through the base Form's control
            ' disposal.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
