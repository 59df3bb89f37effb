' Builds a fixed T-SQL fragment that declares two integer counters and an in-memory table
' variable, @tblDtl, with one column per order-detail field. The single shared function returns
' the same text on every call and runs nothing itself. Because the text only declares, any
' statements that fill or read @tblDtl must run in the same batch, since SQL variables and table
' variables vanish when their batch ends.
Imports System.Data.SqlClient
Imports System.Math
Imports DevExpress.XtraEditors
Imports mPosBack.clsDBFunc
Imports mPosBack.clsDBVar
Imports PrintPhotAccsLib
Imports System.Management
Imports mPosBack.clsMsg
Imports mPosBack.modSysFunc
Imports mPosBack.clsMultiLing
Imports mPosBack.modMalay
Imports mPosBack.clsPrint
Imports mPosBack.My
Imports mPosBack.clsMemberCard
Imports mPosBack.clsVoucher
Imports mPosBack.clsCentralVar
Imports mPosBack.clsOrder_Chit
Imports mPosBack.clsItem
Imports mPosBack.clsFirstTimeSetup
Imports mPosBack.modMain
Partial Public Class clsDBExec


#Region "Table ::"

    Private Shared Function VarTableSendSaveOrder() As String

        ' The XML literal's CDATA section keeps brackets and line breaks verbatim, and .Value
        ' yields that raw text. In @tblDtl, the columns from odrdtlPK through odrdtlDuration are
        ' NOT NULL with no defaults, so every inserted row must supply them. odrdtlRowVer is a
        ' timestamp column, which SQL Server fills itself, and it rejects explicit values.
        VarTableSendSaveOrder = <a><![CDATA[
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

#End Region

End Class
