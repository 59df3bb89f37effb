Option Strict Off
Option Explicit On

Partial Public Class dsRpt
    Inherits Global.System.Data.DataSet
    
    Partial Public Class CompanyRow
        Inherits Global.System.Data.DataRow
        
        Private tableCompany As CompanyDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableCompany = CType(Me.Table,CompanyDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IscmpCountryNull() As Boolean
            Return Me.IsNull(Me.tableCompany.cmpCountryColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetcmpCountryNull()
            Me(Me.tableCompany.cmpCountryColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IscmpTelNull() As Boolean
            Return Me.IsNull(Me.tableCompany.cmpTelColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetcmpTelNull()
            Me(Me.tableCompany.cmpTelColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IscmpFaxNull() As Boolean
            Return Me.IsNull(Me.tableCompany.cmpFaxColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetcmpFaxNull()
            Me(Me.tableCompany.cmpFaxColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IscmpLogoPOSNull() As Boolean
            Return Me.IsNull(Me.tableCompany.cmpLogoPOSColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetcmpLogoPOSNull()
            Me(Me.tableCompany.cmpLogoPOSColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IscmpFullAddrNull() As Boolean
            Return Me.IsNull(Me.tableCompany.cmpFullAddrColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetcmpFullAddrNull()
            Me(Me.tableCompany.cmpFullAddrColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class VTrnFullRow
        Inherits Global.System.Data.DataRow
        
        Private tableVTrnFull As VTrnFullDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableVTrnFull = CType(Me.Table,VTrnFullDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdridColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrid' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdridColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrCreateDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrCreateDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrCreateDate' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrCreateDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.OrderNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'OrderNo' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.OrderNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrTaxFee() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrTaxFeeColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrTaxFee' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrTaxFeeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrTotalAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrTotalAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrTotalAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrTotalAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CreatedUserName() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.CreatedUserNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CreatedUserName' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.CreatedUserNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrServiceFee() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrServiceFeeColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrServiceFee' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrServiceFeeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrPymType() As Byte
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrPymTypeColumn),Byte)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrPymType' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrPymTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PaymentNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.PaymentNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PaymentNo' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.PaymentNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrRoundAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrRoundAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrRoundAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrRoundAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrPymRecvAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrPymRecvAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrPymRecvAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrPymRecvAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrPymChgAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrPymChgAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrPymChgAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrPymChgAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrServicePercent() As Double
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrServicePercentColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrServicePercent' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrServicePercentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrTaxPercent() As Double
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrTaxPercentColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrTaxPercent' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrTaxPercentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrGrossAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrGrossAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrGrossAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrGrossAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrCost() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrCostColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrCost' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrCostColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlDesp1() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlDesp1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlDesp1' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlDesp1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlDesp2() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlDesp2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlDesp2' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlDesp2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlIndex() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlIndexColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlIndex' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlIndexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlQty() As Double
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlQtyColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlQty' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlQtyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlPrice() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlPriceColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlPrice' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlPriceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property odrdtlid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.odrdtlidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'odrdtlid' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.odrdtlidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlCost() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlCostColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlCost' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlCostColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property odrhdrid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.odrhdridColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'odrhdrid' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.odrhdridColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlid' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ktnid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.ktnidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ktnid' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.ktnidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlDesp2id() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlDesp2idColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlDesp2id' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlDesp2idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlDesp1id() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlDesp1idColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlDesp1id' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlDesp1idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlDesp3id() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlDesp3idColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlDesp3id' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlDesp3idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlDesp3() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlDesp3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlDesp3' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlDesp3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlTakeAway() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlTakeAwayColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlTakeAway' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlTakeAwayColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlKtnNameid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlKtnNameidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlKtnNameid' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlKtnNameidColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
