' Builds a fixed T-SQL text that declares two integer variables and a table variable @tblDtl,
' whose columns describe an order-detail line, and keeps it as a private shared helper on the
' partial clsDBExec class.
Imports System.Data.SqlClient
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Threading.Thread
Imports System.Web.HttpUtility
Imports DevExpress.XtraEditors
Imports CtrlLlsen.clsGb
Imports System.Security.Cryptography

Partial Public Class clsDBExec

    Private Shared Function VarTableSendSaveOrder() As String
        ' The CDATA section of the XML literal lets the SQL span lines without escaping, and
        ' .Value returns that text with its leading line break and indentation. Rows added to
        ' @tblDtl must supply every NOT NULL column, since none has a default. They must leave
        ' odrdtlRowVer out, because SQL Server generates timestamp values itself.
        Return <a><![CDATA[
 DECLARE @NumberRecords int
 DECLARE @RowCount int
 DECLARE @tblDtl TABLE (
	[odrdtlid] [int] NULL, [odrhdrid] [int] NULL, [odrdtlDesp1id] [int] NULL, [odrdtlDesp2id] [int] NULL, [odrdtlQty] [float] NULL, [odrdtlPrice] [money] NULL, [odrdtlRowVer] [timestamp] NULL, [odrdtlTakeAway] [bit] NULL, [pnthdrid] [int] NULL, [pntdtlIndex] [int] NULL, 
    [odrdtlIndex] [int] NULL, [ktnid] [int] NULL, [mnitmid] [int] NULL, [odrdtlQtyPaid] [float] NULL, [odrdtlKtnEnd] [bit] NULL, [odrdtlKtnTime] [datetime] NULL, [stoitmid] [int] NULL, [odrdtlCreateUserDocid] [int] NULL, [odrdtlDesp3id] [int] NULL, 
    [odrdtlKtnPrepared] [int] NULL, [catitmid] [int] NULL, [odrdtlcatMaxPrice] [money] NULL, [odrdtlSpCat] [int] NULL, [odrdtlBillNo] [tinyint] NULL, [odrdtlCreateTime] [datetime] NULL, [odrdtlInt1] [int] NULL, [odrdtlInt2] [int] NULL, [odrdtlInt3] [int] NULL, 
    [odrdtlInt4] [int] NULL, [odrdtlStrid1] [int] NULL, [odrdtlStrid2] [int] NULL, [odrdtlDouble1] [float] NULL, [odrdtlDouble2] [float] NULL, [odrdtlMoney1] [money] NULL, [odrdtlMoney2] [money] NULL, [odrdtlPropAddAmt] [money] NULL, [odrdtlPropMinusAmt] [money] NULL, 
    [odrdtlPropMinusPercent] [float] NULL, [odrdtlLineAmt] [money] NULL, [odrdtlPK] [int] NOT NULL, [odrdtlLineType] [tinyint] NOT NULL, [odrdtlCmbParent] [bit] NOT NULL, [odrdtlCmbGp] [int] NOT NULL, [odrdtlPKWeb] [int] NOT NULL, [odrdtlRdmPoint] [int] NOT NULL, 
    [odrdtlRdmMbinfid] [int] NOT NULL, [odrdtlRdmPhoneNumberDocid] [int] NOT NULL, [odrdtlRdmPsvid] [int] NOT NULL, [odrdtlIsSvcChg] [bit] NOT NULL, [odrdtlIsGovTax] [bit] NOT NULL, [odrdtlDuration] [int] NOT NULL, [bchid] [int] NULL, [odrdtlSvcChgPercent] [float] NULL, 
    [odrdtlSvcChgAmt] [money] NULL, [odrdtlSSTCode] [nvarchar](12) NULL, [odrdtlSSTPercent] [float] NULL, [odrdtlSSTAmt] [money] NULL, [odrdtlSvcTaxPercent] [float] NULL, [odrdtlSvcTaxAmt] [money] NULL, [odrdtlDesp1] [nvarchar](MAX) NULL, [odrdtlDesp2] [nvarchar](MAX) NULL, 
    [odrdtlDesp3] [nvarchar](MAX) NULL, [odrdtlCreateUser] [nvarchar](MAX) NULL, [odrdtlRdmPhoneNumber] [nvarchar](MAX) NULL
)
     ]]></a>.Value

    End Function

End Class
