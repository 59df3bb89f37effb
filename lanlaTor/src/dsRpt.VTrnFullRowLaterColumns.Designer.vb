Partial Public Class dsRpt
    Inherits Global.System.Data.DataSet
    
    Partial Public Class VTrnFullRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property KtnName() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.KtnNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'KtnName' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.KtnNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrVoidDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrVoidDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrVoidDate' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrVoidDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrVoidUserDocid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrVoidUserDocidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrVoidUserDocid' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrVoidUserDocidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrVoidUserName() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrVoidUserNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrVoidUserName' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrVoidUserNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlRcpLineAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlRcpLineAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlRcpLineAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlRcpLineAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlSpCat() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlSpCatColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlSpCat' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlSpCatColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlRcpNameid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlRcpNameidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlRcpNameid' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlRcpNameidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlRcpName() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlRcpNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlRcpName' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlRcpNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlInt1() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlInt1Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlInt1' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlInt1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlInt2() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlInt2Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlInt2' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlInt2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlInt3() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlInt3Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlInt3' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlInt3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlInt4() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlInt4Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlInt4' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlInt4Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlStrid1() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlStrid1Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlStrid1' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlStrid1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlStrid2() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlStrid2Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlStrid2' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlStrid2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlDouble1() As Double
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlDouble1Column),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlDouble1' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlDouble1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlDouble2() As Double
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlDouble2Column),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlDouble2' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlDouble2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlMoney1() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlMoney1Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlMoney1' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlMoney1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlMoney2() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlMoney2Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlMoney2' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlMoney2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrHide() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrHideColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrHide' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrHideColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlCommission() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlCommissionColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlCommission' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlCommissionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlPropAddAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlPropAddAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlPropAddAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlPropAddAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlPropMinusAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlPropMinusAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlPropMinusAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlPropMinusAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlPropMinusPercent() As Double
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlPropMinusPercentColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlPropMinusPercent' in table 'VTrnFull' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlPropMinusPercentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlLineAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlLineAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlLineAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlLineAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlGSTCode() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlGSTCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlGSTCode' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlGSTCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlGSTPercent() As Byte
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlGSTPercentColumn),Byte)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlGSTPercent' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlGSTPercentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlGSTAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlGSTAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlGSTAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlGSTAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlGSTLineAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlGSTLineAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlGSTLineAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlGSTLineAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlGSTInclusive() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlGSTInclusiveColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlGSTInclusive' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlGSTInclusiveColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlSvcAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlSvcAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlSvcAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlSvcAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property LineTotal() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.LineTotalColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LineTotal' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.LineTotalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlPriceDiscAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlPriceDiscAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlPriceDiscAmt' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlPriceDiscAmtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trndtlPriceAfterDisc() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trndtlPriceAfterDiscColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trndtlPriceAfterDisc' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trndtlPriceAfterDiscColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrDvAddr() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrDvAddrColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrDvAddr' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrDvAddrColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property trnhdrDvMemo() As String
            Get
                Try 
                    Return CType(Me(Me.tableVTrnFull.trnhdrDvMemoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'trnhdrDvMemo' in table 'VTrnFull' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableVTrnFull.trnhdrDvMemoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IstrnhdridNull() As Boolean
            Return Me.IsNull(Me.tableVTrnFull.trnhdridColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SettrnhdridNull()
            Me(Me.tableVTrnFull.trnhdridColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IstrnhdrCreateDateNull() As Boolean
            Return Me.IsNull(Me.tableVTrnFull.trnhdrCreateDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SettrnhdrCreateDateNull()
            Me(Me.tableVTrnFull.trnhdrCreateDateColumn) = Global.System.Convert.DBNull
        End Sub
        
    End Class
    
End Class
