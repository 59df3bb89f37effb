Option Strict Off
Option Explicit On

Partial Public Class dsRpt
    Inherits Global.System.Data.DataSet
    
    Partial Public Class VTrnFullDataTable
        Inherits Global.System.Data.TypedTableBase(Of VTrnFullRow)
        
        Private columntrnhdrid As Global.System.Data.DataColumn
        Private columntrnhdrCreateDate As Global.System.Data.DataColumn
        Private columnOrderNo As Global.System.Data.DataColumn
        Private columntrnhdrTaxFee As Global.System.Data.DataColumn
        Private columntrnhdrTotalAmt As Global.System.Data.DataColumn
        Private columnCreatedUserName As Global.System.Data.DataColumn
        Private columntrnhdrServiceFee As Global.System.Data.DataColumn
        Private columntrnhdrPymType As Global.System.Data.DataColumn
        Private columnPaymentNo As Global.System.Data.DataColumn
        Private columntrnhdrRoundAmt As Global.System.Data.DataColumn
        Private columntrnhdrPymRecvAmt As Global.System.Data.DataColumn
        Private columntrnhdrPymChgAmt As Global.System.Data.DataColumn
        Private columntrnhdrServicePercent As Global.System.Data.DataColumn
        Private columntrnhdrTaxPercent As Global.System.Data.DataColumn
        Private columntrnhdrGrossAmt As Global.System.Data.DataColumn
        Private columntrnhdrCost As Global.System.Data.DataColumn
        Private columntrndtlDesp1 As Global.System.Data.DataColumn
        Private columntrndtlDesp2 As Global.System.Data.DataColumn
        Private columntrndtlIndex As Global.System.Data.DataColumn
        Private columntrndtlQty As Global.System.Data.DataColumn
        Private columntrndtlPrice As Global.System.Data.DataColumn
        Private columnodrdtlid As Global.System.Data.DataColumn
        Private columntrndtlCost As Global.System.Data.DataColumn
        Private columnodrhdrid As Global.System.Data.DataColumn
        Private columntrndtlid As Global.System.Data.DataColumn
        Private columnktnid As Global.System.Data.DataColumn
        Private columntrndtlDesp2id As Global.System.Data.DataColumn
        Private columntrndtlDesp1id As Global.System.Data.DataColumn
        Private columntrndtlDesp3id As Global.System.Data.DataColumn
        Private columntrndtlDesp3 As Global.System.Data.DataColumn
        Private columntrndtlTakeAway As Global.System.Data.DataColumn
        Private columntrndtlKtnNameid As Global.System.Data.DataColumn
        Private columnKtnName As Global.System.Data.DataColumn
        Private columntrnhdrVoidDate As Global.System.Data.DataColumn
        Private columntrnhdrVoidUserDocid As Global.System.Data.DataColumn
        Private columntrnhdrVoidUserName As Global.System.Data.DataColumn
        Private columntrndtlRcpLineAmt As Global.System.Data.DataColumn
        Private columntrndtlSpCat As Global.System.Data.DataColumn
        Private columntrndtlRcpNameid As Global.System.Data.DataColumn
        Private columntrndtlRcpName As Global.System.Data.DataColumn
        Private columntrndtlInt1 As Global.System.Data.DataColumn
        Private columntrndtlInt2 As Global.System.Data.DataColumn
        Private columntrndtlInt3 As Global.System.Data.DataColumn
        Private columntrndtlInt4 As Global.System.Data.DataColumn
        Private columntrndtlStrid1 As Global.System.Data.DataColumn
        Private columntrndtlStrid2 As Global.System.Data.DataColumn
        Private columntrndtlDouble1 As Global.System.Data.DataColumn
        Private columntrndtlDouble2 As Global.System.Data.DataColumn
        Private columntrndtlMoney1 As Global.System.Data.DataColumn
        Private columntrndtlMoney2 As Global.System.Data.DataColumn
        Private columntrnhdrHide As Global.System.Data.DataColumn
        Private columntrndtlCommission As Global.System.Data.DataColumn
        Private columntrndtlPropAddAmt As Global.System.Data.DataColumn
        Private columntrndtlPropMinusAmt As Global.System.Data.DataColumn
        Private columntrndtlPropMinusPercent As Global.System.Data.DataColumn
        Private columntrndtlLineAmt As Global.System.Data.DataColumn
        Private columntrndtlGSTCode As Global.System.Data.DataColumn
        Private columntrndtlGSTPercent As Global.System.Data.DataColumn
        Private columntrndtlGSTAmt As Global.System.Data.DataColumn
        Private columntrndtlGSTLineAmt As Global.System.Data.DataColumn
        Private columntrndtlGSTInclusive As Global.System.Data.DataColumn
        Private columntrndtlSvcAmt As Global.System.Data.DataColumn
        Private columnLineTotal As Global.System.Data.DataColumn
        Private columntrndtlPriceDiscAmt As Global.System.Data.DataColumn
        Private columntrndtlPriceAfterDisc As Global.System.Data.DataColumn
        Private columntrnhdrDvAddr As Global.System.Data.DataColumn
        Private columntrnhdrDvMemo As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "VTrnFull"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property trnhdridColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrid
            End Get
        End Property

        Public ReadOnly Property trnhdrCreateDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrCreateDate
            End Get
        End Property

        Public ReadOnly Property OrderNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderNo
            End Get
        End Property

        Public ReadOnly Property trnhdrTaxFeeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrTaxFee
            End Get
        End Property

        Public ReadOnly Property trnhdrTotalAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrTotalAmt
            End Get
        End Property

        Public ReadOnly Property CreatedUserNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCreatedUserName
            End Get
        End Property

        Public ReadOnly Property trnhdrServiceFeeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrServiceFee
            End Get
        End Property

        Public ReadOnly Property trnhdrPymTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrPymType
            End Get
        End Property

        Public ReadOnly Property PaymentNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPaymentNo
            End Get
        End Property

        Public ReadOnly Property trnhdrRoundAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrRoundAmt
            End Get
        End Property

        Public ReadOnly Property trnhdrPymRecvAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrPymRecvAmt
            End Get
        End Property

        Public ReadOnly Property trnhdrPymChgAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrPymChgAmt
            End Get
        End Property

        Public ReadOnly Property trnhdrServicePercentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrServicePercent
            End Get
        End Property

        Public ReadOnly Property trnhdrTaxPercentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrTaxPercent
            End Get
        End Property

        Public ReadOnly Property trnhdrGrossAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrGrossAmt
            End Get
        End Property

        Public ReadOnly Property trnhdrCostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrCost
            End Get
        End Property

        Public ReadOnly Property trndtlDesp1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlDesp1
            End Get
        End Property

        Public ReadOnly Property trndtlDesp2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlDesp2
            End Get
        End Property

        Public ReadOnly Property trndtlIndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlIndex
            End Get
        End Property

        Public ReadOnly Property trndtlQtyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlQty
            End Get
        End Property

        Public ReadOnly Property trndtlPriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlPrice
            End Get
        End Property

        Public ReadOnly Property odrdtlidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnodrdtlid
            End Get
        End Property

        Public ReadOnly Property trndtlCostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlCost
            End Get
        End Property

        Public ReadOnly Property odrhdridColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnodrhdrid
            End Get
        End Property

        Public ReadOnly Property trndtlidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlid
            End Get
        End Property

        Public ReadOnly Property ktnidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnktnid
            End Get
        End Property

        Public ReadOnly Property trndtlDesp2idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlDesp2id
            End Get
        End Property

        Public ReadOnly Property trndtlDesp1idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlDesp1id
            End Get
        End Property

        Public ReadOnly Property trndtlDesp3idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlDesp3id
            End Get
        End Property

        Public ReadOnly Property trndtlDesp3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlDesp3
            End Get
        End Property

        Public ReadOnly Property trndtlTakeAwayColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlTakeAway
            End Get
        End Property

        Public ReadOnly Property trndtlKtnNameidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlKtnNameid
            End Get
        End Property

        Public ReadOnly Property KtnNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKtnName
            End Get
        End Property

        Public ReadOnly Property trnhdrVoidDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrVoidDate
            End Get
        End Property

        Public ReadOnly Property trnhdrVoidUserDocidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrVoidUserDocid
            End Get
        End Property

        Public ReadOnly Property trnhdrVoidUserNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrVoidUserName
            End Get
        End Property

        Public ReadOnly Property trndtlRcpLineAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlRcpLineAmt
            End Get
        End Property

        Public ReadOnly Property trndtlSpCatColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlSpCat
            End Get
        End Property

        Public ReadOnly Property trndtlRcpNameidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlRcpNameid
            End Get
        End Property

        Public ReadOnly Property trndtlRcpNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlRcpName
            End Get
        End Property

        Public ReadOnly Property trndtlInt1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlInt1
            End Get
        End Property

        Public ReadOnly Property trndtlInt2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlInt2
            End Get
        End Property

        Public ReadOnly Property trndtlInt3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlInt3
            End Get
        End Property

        Public ReadOnly Property trndtlInt4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlInt4
            End Get
        End Property

        Public ReadOnly Property trndtlStrid1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlStrid1
            End Get
        End Property

        Public ReadOnly Property trndtlStrid2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlStrid2
            End Get
        End Property

        Public ReadOnly Property trndtlDouble1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlDouble1
            End Get
        End Property

        Public ReadOnly Property trndtlDouble2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlDouble2
            End Get
        End Property

        Public ReadOnly Property trndtlMoney1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlMoney1
            End Get
        End Property

        Public ReadOnly Property trndtlMoney2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlMoney2
            End Get
        End Property

        Public ReadOnly Property trnhdrHideColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrHide
            End Get
        End Property

        Public ReadOnly Property trndtlCommissionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlCommission
            End Get
        End Property

        Public ReadOnly Property trndtlPropAddAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlPropAddAmt
            End Get
        End Property

        Public ReadOnly Property trndtlPropMinusAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlPropMinusAmt
            End Get
        End Property

        Public ReadOnly Property trndtlPropMinusPercentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlPropMinusPercent
            End Get
        End Property

        Public ReadOnly Property trndtlLineAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlLineAmt
            End Get
        End Property

        Public ReadOnly Property trndtlGSTCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlGSTCode
            End Get
        End Property

        Public ReadOnly Property trndtlGSTPercentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlGSTPercent
            End Get
        End Property

        Public ReadOnly Property trndtlGSTAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlGSTAmt
            End Get
        End Property

        Public ReadOnly Property trndtlGSTLineAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlGSTLineAmt
            End Get
        End Property

        Public ReadOnly Property trndtlGSTInclusiveColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlGSTInclusive
            End Get
        End Property

        Public ReadOnly Property trndtlSvcAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlSvcAmt
            End Get
        End Property

        Public ReadOnly Property LineTotalColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLineTotal
            End Get
        End Property

        Public ReadOnly Property trndtlPriceDiscAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlPriceDiscAmt
            End Get
        End Property

        Public ReadOnly Property trndtlPriceAfterDiscColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrndtlPriceAfterDisc
            End Get
        End Property

        Public ReadOnly Property trnhdrDvAddrColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrDvAddr
            End Get
        End Property

        Public ReadOnly Property trnhdrDvMemoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntrnhdrDvMemo
            End Get
        End Property

        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event VTrnFullRowChanging As VTrnFullRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event VTrnFullRowChanged As VTrnFullRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event VTrnFullRowDeleting As VTrnFullRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event VTrnFullRowDeleted As VTrnFullRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddVTrnFullRow(ByVal row As VTrnFullRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddVTrnFullRow( _
                    ByVal trnhdrid As Integer,  _
                    ByVal trnhdrCreateDate As Date,  _
                    ByVal OrderNo As String,  _
                    ByVal trnhdrTaxFee As Decimal,  _
                    ByVal trnhdrTotalAmt As Decimal,  _
                    ByVal CreatedUserName As String,  _
                    ByVal trnhdrServiceFee As Decimal,  _
                    ByVal trnhdrPymType As Byte,  _
                    ByVal PaymentNo As String,  _
                    ByVal trnhdrRoundAmt As Decimal,  _
                    ByVal trnhdrPymRecvAmt As Decimal,  _
                    ByVal trnhdrPymChgAmt As Decimal,  _
                    ByVal trnhdrServicePercent As Double,  _
                    ByVal trnhdrTaxPercent As Double,  _
                    ByVal trnhdrGrossAmt As Decimal,  _
                    ByVal trnhdrCost As Decimal,  _
                    ByVal trndtlDesp1 As String,  _
                    ByVal trndtlDesp2 As String,  _
                    ByVal trndtlIndex As Integer,  _
                    ByVal trndtlQty As Double,  _
                    ByVal trndtlPrice As Decimal,  _
                    ByVal odrdtlid As Integer,  _
                    ByVal trndtlCost As Decimal,  _
                    ByVal odrhdrid As Integer,  _
                    ByVal trndtlid As Integer,  _
                    ByVal ktnid As Integer,  _
                    ByVal trndtlDesp2id As Integer,  _
                    ByVal trndtlDesp1id As Integer,  _
                    ByVal trndtlDesp3id As Integer,  _
                    ByVal trndtlDesp3 As String,  _
                    ByVal trndtlTakeAway As Boolean,  _
                    ByVal trndtlKtnNameid As Integer,  _
                    ByVal KtnName As String,  _
                    ByVal trnhdrVoidDate As Date,  _
                    ByVal trnhdrVoidUserDocid As Integer,  _
                    ByVal trnhdrVoidUserName As String,  _
                    ByVal trndtlRcpLineAmt As Decimal,  _
                    ByVal trndtlSpCat As Integer,  _
                    ByVal trndtlRcpNameid As Integer,  _
                    ByVal trndtlRcpName As String,  _
                    ByVal trndtlInt1 As Integer,  _
                    ByVal trndtlInt2 As Integer,  _
                    ByVal trndtlInt3 As Integer,  _
                    ByVal trndtlInt4 As Integer,  _
                    ByVal trndtlStrid1 As Integer,  _
                    ByVal trndtlStrid2 As Integer,  _
                    ByVal trndtlDouble1 As Double,  _
                    ByVal trndtlDouble2 As Double,  _
                    ByVal trndtlMoney1 As Decimal,  _
                    ByVal trndtlMoney2 As Decimal,  _
                    ByVal trnhdrHide As Boolean,  _
                    ByVal trndtlCommission As Decimal,  _
                    ByVal trndtlPropAddAmt As Decimal,  _
                    ByVal trndtlPropMinusAmt As Decimal,  _
                    ByVal trndtlPropMinusPercent As Double,  _
                    ByVal trndtlLineAmt As Decimal,  _
                    ByVal trndtlGSTCode As String,  _
                    ByVal trndtlGSTPercent As Byte,  _
                    ByVal trndtlGSTAmt As Decimal,  _
                    ByVal trndtlGSTLineAmt As Decimal,  _
                    ByVal trndtlGSTInclusive As Boolean,  _
                    ByVal trndtlSvcAmt As Decimal,  _
                    ByVal LineTotal As Decimal,  _
                    ByVal trndtlPriceDiscAmt As Decimal,  _
                    ByVal trndtlPriceAfterDisc As Decimal,  _
                    ByVal trnhdrDvAddr As String,  _
                    ByVal trnhdrDvMemo As String) As VTrnFullRow
            Dim rowVTrnFullRow As VTrnFullRow = CType(Me.NewRow,VTrnFullRow)
            Dim columnValuesArray() As Object = New Object() {trnhdrid, trnhdrCreateDate, OrderNo, trnhdrTaxFee, trnhdrTotalAmt, CreatedUserName, trnhdrServiceFee, trnhdrPymType, PaymentNo, trnhdrRoundAmt, trnhdrPymRecvAmt, trnhdrPymChgAmt, trnhdrServicePercent, trnhdrTaxPercent, trnhdrGrossAmt, trnhdrCost, trndtlDesp1, trndtlDesp2, trndtlIndex, trndtlQty, trndtlPrice, odrdtlid, trndtlCost, odrhdrid, trndtlid, ktnid, trndtlDesp2id, trndtlDesp1id, trndtlDesp3id, trndtlDesp3, trndtlTakeAway, trndtlKtnNameid, KtnName, trnhdrVoidDate, trnhdrVoidUserDocid, trnhdrVoidUserName, trndtlRcpLineAmt, trndtlSpCat, trndtlRcpNameid, trndtlRcpName, trndtlInt1, trndtlInt2, trndtlInt3, trndtlInt4, trndtlStrid1, trndtlStrid2, trndtlDouble1, trndtlDouble2, trndtlMoney1, trndtlMoney2, trnhdrHide, trndtlCommission, trndtlPropAddAmt, trndtlPropMinusAmt, trndtlPropMinusPercent, trndtlLineAmt, trndtlGSTCode, trndtlGSTPercent, trndtlGSTAmt, trndtlGSTLineAmt, trndtlGSTInclusive, trndtlSvcAmt, LineTotal, trndtlPriceDiscAmt, trndtlPriceAfterDisc, trnhdrDvAddr, trnhdrDvMemo}
            rowVTrnFullRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowVTrnFullRow)
            Return rowVTrnFullRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As VTrnFullDataTable = CType(MyBase.Clone,VTrnFullDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New VTrnFullDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columntrnhdrid = MyBase.Columns("trnhdrid")
            Me.columntrnhdrCreateDate = MyBase.Columns("trnhdrCreateDate")
            Me.columnOrderNo = MyBase.Columns("OrderNo")
            Me.columntrnhdrTaxFee = MyBase.Columns("trnhdrTaxFee")
            Me.columntrnhdrTotalAmt = MyBase.Columns("trnhdrTotalAmt")
            Me.columnCreatedUserName = MyBase.Columns("CreatedUserName")
            Me.columntrnhdrServiceFee = MyBase.Columns("trnhdrServiceFee")
            Me.columntrnhdrPymType = MyBase.Columns("trnhdrPymType")
            Me.columnPaymentNo = MyBase.Columns("PaymentNo")
            Me.columntrnhdrRoundAmt = MyBase.Columns("trnhdrRoundAmt")
            Me.columntrnhdrPymRecvAmt = MyBase.Columns("trnhdrPymRecvAmt")
            Me.columntrnhdrPymChgAmt = MyBase.Columns("trnhdrPymChgAmt")
            Me.columntrnhdrServicePercent = MyBase.Columns("trnhdrServicePercent")
            Me.columntrnhdrTaxPercent = MyBase.Columns("trnhdrTaxPercent")
            Me.columntrnhdrGrossAmt = MyBase.Columns("trnhdrGrossAmt")
            Me.columntrnhdrCost = MyBase.Columns("trnhdrCost")
            Me.columntrndtlDesp1 = MyBase.Columns("trndtlDesp1")
            Me.columntrndtlDesp2 = MyBase.Columns("trndtlDesp2")
            Me.columntrndtlIndex = MyBase.Columns("trndtlIndex")
            Me.columntrndtlQty = MyBase.Columns("trndtlQty")
            Me.columntrndtlPrice = MyBase.Columns("trndtlPrice")
            Me.columnodrdtlid = MyBase.Columns("odrdtlid")
            Me.columntrndtlCost = MyBase.Columns("trndtlCost")
            Me.columnodrhdrid = MyBase.Columns("odrhdrid")
            Me.columntrndtlid = MyBase.Columns("trndtlid")
            Me.columnktnid = MyBase.Columns("ktnid")
            Me.columntrndtlDesp2id = MyBase.Columns("trndtlDesp2id")
            Me.columntrndtlDesp1id = MyBase.Columns("trndtlDesp1id")
            Me.columntrndtlDesp3id = MyBase.Columns("trndtlDesp3id")
            Me.columntrndtlDesp3 = MyBase.Columns("trndtlDesp3")
            Me.columntrndtlTakeAway = MyBase.Columns("trndtlTakeAway")
            Me.columntrndtlKtnNameid = MyBase.Columns("trndtlKtnNameid")
            Me.columnKtnName = MyBase.Columns("KtnName")
            Me.columntrnhdrVoidDate = MyBase.Columns("trnhdrVoidDate")
            Me.columntrnhdrVoidUserDocid = MyBase.Columns("trnhdrVoidUserDocid")
            Me.columntrnhdrVoidUserName = MyBase.Columns("trnhdrVoidUserName")
            Me.columntrndtlRcpLineAmt = MyBase.Columns("trndtlRcpLineAmt")
            Me.columntrndtlSpCat = MyBase.Columns("trndtlSpCat")
            Me.columntrndtlRcpNameid = MyBase.Columns("trndtlRcpNameid")
            Me.columntrndtlRcpName = MyBase.Columns("trndtlRcpName")
            Me.columntrndtlInt1 = MyBase.Columns("trndtlInt1")
            Me.columntrndtlInt2 = MyBase.Columns("trndtlInt2")
            Me.columntrndtlInt3 = MyBase.Columns("trndtlInt3")
            Me.columntrndtlInt4 = MyBase.Columns("trndtlInt4")
            Me.columntrndtlStrid1 = MyBase.Columns("trndtlStrid1")
            Me.columntrndtlStrid2 = MyBase.Columns("trndtlStrid2")
            Me.columntrndtlDouble1 = MyBase.Columns("trndtlDouble1")
            Me.columntrndtlDouble2 = MyBase.Columns("trndtlDouble2")
            Me.columntrndtlMoney1 = MyBase.Columns("trndtlMoney1")
            Me.columntrndtlMoney2 = MyBase.Columns("trndtlMoney2")
            Me.columntrnhdrHide = MyBase.Columns("trnhdrHide")
            Me.columntrndtlCommission = MyBase.Columns("trndtlCommission")
            Me.columntrndtlPropAddAmt = MyBase.Columns("trndtlPropAddAmt")
            Me.columntrndtlPropMinusAmt = MyBase.Columns("trndtlPropMinusAmt")
            Me.columntrndtlPropMinusPercent = MyBase.Columns("trndtlPropMinusPercent")
            Me.columntrndtlLineAmt = MyBase.Columns("trndtlLineAmt")
            Me.columntrndtlGSTCode = MyBase.Columns("trndtlGSTCode")
            Me.columntrndtlGSTPercent = MyBase.Columns("trndtlGSTPercent")
            Me.columntrndtlGSTAmt = MyBase.Columns("trndtlGSTAmt")
            Me.columntrndtlGSTLineAmt = MyBase.Columns("trndtlGSTLineAmt")
            Me.columntrndtlGSTInclusive = MyBase.Columns("trndtlGSTInclusive")
            Me.columntrndtlSvcAmt = MyBase.Columns("trndtlSvcAmt")
            Me.columnLineTotal = MyBase.Columns("LineTotal")
            Me.columntrndtlPriceDiscAmt = MyBase.Columns("trndtlPriceDiscAmt")
            Me.columntrndtlPriceAfterDisc = MyBase.Columns("trndtlPriceAfterDisc")
            Me.columntrnhdrDvAddr = MyBase.Columns("trnhdrDvAddr")
            Me.columntrnhdrDvMemo = MyBase.Columns("trnhdrDvMemo")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columntrnhdrid = New Global.System.Data.DataColumn("trnhdrid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrid)
            Me.columntrnhdrCreateDate = New Global.System.Data.DataColumn("trnhdrCreateDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrCreateDate)
            Me.columnOrderNo = New Global.System.Data.DataColumn("OrderNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderNo)
            Me.columntrnhdrTaxFee = New Global.System.Data.DataColumn("trnhdrTaxFee", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrTaxFee)
            Me.columntrnhdrTotalAmt = New Global.System.Data.DataColumn("trnhdrTotalAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrTotalAmt)
            Me.columnCreatedUserName = New Global.System.Data.DataColumn("CreatedUserName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCreatedUserName)
            Me.columntrnhdrServiceFee = New Global.System.Data.DataColumn("trnhdrServiceFee", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrServiceFee)
            Me.columntrnhdrPymType = New Global.System.Data.DataColumn("trnhdrPymType", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrPymType)
            Me.columnPaymentNo = New Global.System.Data.DataColumn("PaymentNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPaymentNo)
            Me.columntrnhdrRoundAmt = New Global.System.Data.DataColumn("trnhdrRoundAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrRoundAmt)
            Me.columntrnhdrPymRecvAmt = New Global.System.Data.DataColumn("trnhdrPymRecvAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrPymRecvAmt)
            Me.columntrnhdrPymChgAmt = New Global.System.Data.DataColumn("trnhdrPymChgAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrPymChgAmt)
            Me.columntrnhdrServicePercent = New Global.System.Data.DataColumn("trnhdrServicePercent", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrServicePercent)
            Me.columntrnhdrTaxPercent = New Global.System.Data.DataColumn("trnhdrTaxPercent", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrTaxPercent)
            Me.columntrnhdrGrossAmt = New Global.System.Data.DataColumn("trnhdrGrossAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrGrossAmt)
            Me.columntrnhdrCost = New Global.System.Data.DataColumn("trnhdrCost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrCost)
            Me.columntrndtlDesp1 = New Global.System.Data.DataColumn("trndtlDesp1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlDesp1)
            Me.columntrndtlDesp2 = New Global.System.Data.DataColumn("trndtlDesp2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlDesp2)
            Me.columntrndtlIndex = New Global.System.Data.DataColumn("trndtlIndex", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlIndex)
            Me.columntrndtlQty = New Global.System.Data.DataColumn("trndtlQty", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlQty)
            Me.columntrndtlPrice = New Global.System.Data.DataColumn("trndtlPrice", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlPrice)
            Me.columnodrdtlid = New Global.System.Data.DataColumn("odrdtlid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnodrdtlid)
            Me.columntrndtlCost = New Global.System.Data.DataColumn("trndtlCost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlCost)
            Me.columnodrhdrid = New Global.System.Data.DataColumn("odrhdrid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnodrhdrid)
            Me.columntrndtlid = New Global.System.Data.DataColumn("trndtlid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlid)
            Me.columnktnid = New Global.System.Data.DataColumn("ktnid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnktnid)
            Me.columntrndtlDesp2id = New Global.System.Data.DataColumn("trndtlDesp2id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlDesp2id)
            Me.columntrndtlDesp1id = New Global.System.Data.DataColumn("trndtlDesp1id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlDesp1id)
            Me.columntrndtlDesp3id = New Global.System.Data.DataColumn("trndtlDesp3id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlDesp3id)
            Me.columntrndtlDesp3 = New Global.System.Data.DataColumn("trndtlDesp3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlDesp3)
            Me.columntrndtlTakeAway = New Global.System.Data.DataColumn("trndtlTakeAway", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlTakeAway)
            Me.columntrndtlKtnNameid = New Global.System.Data.DataColumn("trndtlKtnNameid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlKtnNameid)
            Me.columnKtnName = New Global.System.Data.DataColumn("KtnName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKtnName)
            Me.columntrnhdrVoidDate = New Global.System.Data.DataColumn("trnhdrVoidDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrVoidDate)
            Me.columntrnhdrVoidUserDocid = New Global.System.Data.DataColumn("trnhdrVoidUserDocid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrVoidUserDocid)
            Me.columntrnhdrVoidUserName = New Global.System.Data.DataColumn("trnhdrVoidUserName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrVoidUserName)
            Me.columntrndtlRcpLineAmt = New Global.System.Data.DataColumn("trndtlRcpLineAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlRcpLineAmt)
            Me.columntrndtlSpCat = New Global.System.Data.DataColumn("trndtlSpCat", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlSpCat)
            Me.columntrndtlRcpNameid = New Global.System.Data.DataColumn("trndtlRcpNameid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlRcpNameid)
            Me.columntrndtlRcpName = New Global.System.Data.DataColumn("trndtlRcpName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlRcpName)
            Me.columntrndtlInt1 = New Global.System.Data.DataColumn("trndtlInt1", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlInt1)
            Me.columntrndtlInt2 = New Global.System.Data.DataColumn("trndtlInt2", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlInt2)
            Me.columntrndtlInt3 = New Global.System.Data.DataColumn("trndtlInt3", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlInt3)
            Me.columntrndtlInt4 = New Global.System.Data.DataColumn("trndtlInt4", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlInt4)
            Me.columntrndtlStrid1 = New Global.System.Data.DataColumn("trndtlStrid1", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlStrid1)
            Me.columntrndtlStrid2 = New Global.System.Data.DataColumn("trndtlStrid2", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlStrid2)
            Me.columntrndtlDouble1 = New Global.System.Data.DataColumn("trndtlDouble1", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlDouble1)
            Me.columntrndtlDouble2 = New Global.System.Data.DataColumn("trndtlDouble2", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlDouble2)
            Me.columntrndtlMoney1 = New Global.System.Data.DataColumn("trndtlMoney1", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlMoney1)
            Me.columntrndtlMoney2 = New Global.System.Data.DataColumn("trndtlMoney2", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlMoney2)
            Me.columntrnhdrHide = New Global.System.Data.DataColumn("trnhdrHide", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrHide)
            Me.columntrndtlCommission = New Global.System.Data.DataColumn("trndtlCommission", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlCommission)
            Me.columntrndtlPropAddAmt = New Global.System.Data.DataColumn("trndtlPropAddAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlPropAddAmt)
            Me.columntrndtlPropMinusAmt = New Global.System.Data.DataColumn("trndtlPropMinusAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlPropMinusAmt)
            Me.columntrndtlPropMinusPercent = New Global.System.Data.DataColumn("trndtlPropMinusPercent", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlPropMinusPercent)
            Me.columntrndtlLineAmt = New Global.System.Data.DataColumn("trndtlLineAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlLineAmt)
            Me.columntrndtlGSTCode = New Global.System.Data.DataColumn("trndtlGSTCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlGSTCode)
            Me.columntrndtlGSTPercent = New Global.System.Data.DataColumn("trndtlGSTPercent", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlGSTPercent)
            Me.columntrndtlGSTAmt = New Global.System.Data.DataColumn("trndtlGSTAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlGSTAmt)
            Me.columntrndtlGSTLineAmt = New Global.System.Data.DataColumn("trndtlGSTLineAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlGSTLineAmt)
            Me.columntrndtlGSTInclusive = New Global.System.Data.DataColumn("trndtlGSTInclusive", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlGSTInclusive)
            Me.columntrndtlSvcAmt = New Global.System.Data.DataColumn("trndtlSvcAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlSvcAmt)
            Me.columnLineTotal = New Global.System.Data.DataColumn("LineTotal", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLineTotal)
            Me.columntrndtlPriceDiscAmt = New Global.System.Data.DataColumn("trndtlPriceDiscAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlPriceDiscAmt)
            Me.columntrndtlPriceAfterDisc = New Global.System.Data.DataColumn("trndtlPriceAfterDisc", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrndtlPriceAfterDisc)
            Me.columntrnhdrDvAddr = New Global.System.Data.DataColumn("trnhdrDvAddr", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrDvAddr)
            Me.columntrnhdrDvMemo = New Global.System.Data.DataColumn("trnhdrDvMemo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntrnhdrDvMemo)
            Me.columnOrderNo.MaxLength = 250
            Me.columnCreatedUserName.MaxLength = 250
            Me.columnPaymentNo.MaxLength = 250
            Me.columnKtnName.MaxLength = 4000
            Me.columntrnhdrVoidUserName.MaxLength = 250
            Me.columntrndtlRcpName.MaxLength = 250
            Me.columntrndtlGSTCode.MaxLength = 12
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewVTrnFullRow() As VTrnFullRow
            Return CType(Me.NewRow,VTrnFullRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New VTrnFullRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(VTrnFullRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent VTrnFullRowChanged(Me, New VTrnFullRowChangeEvent(CType(e.Row,VTrnFullRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent VTrnFullRowChanging(Me, New VTrnFullRowChangeEvent(CType(e.Row,VTrnFullRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent VTrnFullRowDeleted(Me, New VTrnFullRowChangeEvent(CType(e.Row,VTrnFullRow), e.Action))
        End Sub
        
    End Class
    
End Class
