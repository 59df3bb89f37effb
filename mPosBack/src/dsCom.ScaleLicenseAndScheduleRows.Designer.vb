Option Strict Off
Option Explicit On

Partial Public Class dsCom
    Inherits Global.System.Data.DataSet
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class ScaleTblRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property QtyStart() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.QtyStartColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'QtyStart' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.QtyStartColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property QtyLen() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.QtyLenColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'QtyLen' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.QtyLenColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property QtyDecimal() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.QtyDecimalColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'QtyDecimal' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.QtyDecimalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsbActiveNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.bActiveColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetbActiveNull()
            Me(Me.tableScaleTbl.bActiveColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsFlagDigitNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.FlagDigitColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetFlagDigitNull()
            Me(Me.tableScaleTbl.FlagDigitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsItemCodeStartNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.ItemCodeStartColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetItemCodeStartNull()
            Me(Me.tableScaleTbl.ItemCodeStartColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsItemCodeLenNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.ItemCodeLenColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetItemCodeLenNull()
            Me(Me.tableScaleTbl.ItemCodeLenColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPriceStartNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.PriceStartColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPriceStartNull()
            Me(Me.tableScaleTbl.PriceStartColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPriceLenNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.PriceLenColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPriceLenNull()
            Me(Me.tableScaleTbl.PriceLenColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPriceDecimalNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.PriceDecimalColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPriceDecimalNull()
            Me(Me.tableScaleTbl.PriceDecimalColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsQtyStartNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.QtyStartColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetQtyStartNull()
            Me(Me.tableScaleTbl.QtyStartColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsQtyLenNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.QtyLenColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetQtyLenNull()
            Me(Me.tableScaleTbl.QtyLenColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsQtyDecimalNull() As Boolean
            Return Me.IsNull(Me.tableScaleTbl.QtyDecimalColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetQtyDecimalNull()
            Me(Me.tableScaleTbl.QtyDecimalColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class TLicenseRow
        Inherits Global.System.Data.DataRow
        
        Private tableTLicense As TLicenseDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTLicense = CType(Me.Table,TLicenseDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property szAddr() As String
            Get
                Try 
                    Return CType(Me(Me.tableTLicense.szAddrColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'szAddr' in table 'TLicense' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTLicense.szAddrColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property bTry() As String
            Get
                Try 
                    Return CType(Me(Me.tableTLicense.bTryColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'bTry' in table 'TLicense' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTLicense.bTryColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property dtExpDate() As String
            Get
                Try 
                    Return CType(Me(Me.tableTLicense.dtExpDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'dtExpDate' in table 'TLicense' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTLicense.dtExpDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsszAddrNull() As Boolean
            Return Me.IsNull(Me.tableTLicense.szAddrColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetszAddrNull()
            Me(Me.tableTLicense.szAddrColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsbTryNull() As Boolean
            Return Me.IsNull(Me.tableTLicense.bTryColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetbTryNull()
            Me(Me.tableTLicense.bTryColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsdtExpDateNull() As Boolean
            Return Me.IsNull(Me.tableTLicense.dtExpDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetdtExpDateNull()
            Me(Me.tableTLicense.dtExpDateColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class TPmtSchdDtlRow
        Inherits Global.System.Data.DataRow
        
        Private tableTPmtSchdDtl As TPmtSchdDtlDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTPmtSchdDtl = CType(Me.Table,TPmtSchdDtlDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschddtlid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschddtlidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschddtlid' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschddtlidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdhdrid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdhdridColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdhdrid' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdhdridColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property mncatid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.mncatidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mncatid' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.mncatidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property mnitmid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.mnitmidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mnitmid' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.mnitmidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property stoitmid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.stoitmidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stoitmid' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.stoitmidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property itmgrpid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.itmgrpidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itmgrpid' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.itmgrpidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property itmtypeid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.itmtypeidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itmtypeid' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.itmtypeidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property stoitmCatid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.stoitmCatidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stoitmCatid' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.stoitmCatidColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmType() As Byte
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmTypeColumn),Byte)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmType' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPricingType() As Byte
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPricingTypeColumn),Byte)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPricingType' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPricingTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPriceBookQty1() As Double
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookQty1Column),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPriceBookQty1' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookQty1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPriceBookPrice1() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookPrice1Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPriceBookPrice1' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookPrice1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPriceBookQty2() As Double
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookQty2Column),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPriceBookQty2' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookQty2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPriceBookPrice2() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookPrice2Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPriceBookPrice2' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookPrice2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPriceBookQty3() As Double
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookQty3Column),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPriceBookQty3' in table 'TPmtSchdDtl' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookQty3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPriceBookPrice3() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookPrice3Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPriceBookPrice3' in table 'TPmtSchdDtl' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookPrice3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPriceBookQty4() As Double
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookQty4Column),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPriceBookQty4' in table 'TPmtSchdDtl' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookQty4Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPriceBookPrice4() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookPrice4Column),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPriceBookPrice4' in table 'TPmtSchdDtl' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookPrice4Column) = value
            End Set
        End Property
        
    End Class
    
End Class
