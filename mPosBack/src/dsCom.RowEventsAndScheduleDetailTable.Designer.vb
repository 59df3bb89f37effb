Option Strict Off
Option Explicit On

Partial Public Class dsCom
    Inherits Global.System.Data.DataSet

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub ScaleTblRowChangeEventHandler(ByVal sender As Object, ByVal e As ScaleTblRowChangeEvent)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub TLicenseRowChangeEventHandler(ByVal sender As Object, ByVal e As TLicenseRowChangeEvent)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub TPmtSchdHdrRowChangeEventHandler(ByVal sender As Object, ByVal e As TPmtSchdHdrRowChangeEvent)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub TPmtSchdDtlRowChangeEventHandler(ByVal sender As Object, ByVal e As TPmtSchdDtlRowChangeEvent)

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class TPmtSchdHdrRow
        Inherits Global.System.Data.DataRow

        Private tableTPmtSchdHdr As TPmtSchdHdrDataTable

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTPmtSchdHdr = CType(Me.Table,TPmtSchdHdrDataTable)
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class ScaleTblRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As ScaleTblRow

        Private eventAction As Global.System.Data.DataRowAction

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As ScaleTblRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As ScaleTblRow
            Get
                Return Me.eventRow
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class TLicenseRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As TLicenseRow

        Private eventAction As Global.System.Data.DataRowAction

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As TLicenseRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As TLicenseRow
            Get
                Return Me.eventRow
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class TPmtSchdHdrRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As TPmtSchdHdrRow

        Private eventAction As Global.System.Data.DataRowAction

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As TPmtSchdHdrRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As TPmtSchdHdrRow
            Get
                Return Me.eventRow
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class TPmtSchdDtlRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As TPmtSchdDtlRow

        Private eventAction As Global.System.Data.DataRowAction

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As TPmtSchdDtlRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As TPmtSchdDtlRow
            Get
                Return Me.eventRow
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    Partial Public Class TPmtSchdDtlDataTable
        Private columnpmtschddtlid As Global.System.Data.DataColumn
        
        Private columnpmtschdhdrid As Global.System.Data.DataColumn
        
        Private columnmncatid As Global.System.Data.DataColumn
        
        Private columnmnitmid As Global.System.Data.DataColumn
        
        Private columnstoitmid As Global.System.Data.DataColumn
        
        Private columnitmgrpid As Global.System.Data.DataColumn
        
        Private columnitmtypeid As Global.System.Data.DataColumn
        
        Private columnstoitmCatid As Global.System.Data.DataColumn
        
        Private columnpmtschdItmType As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPricingType As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPriceBookQty1 As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPriceBookPrice1 As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPriceBookQty2 As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPriceBookPrice2 As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPriceBookQty3 As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPriceBookPrice3 As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPriceBookQty4 As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPriceBookPrice4 As Global.System.Data.DataColumn
        
        Private columnpmtschdItmSinglePrice As Global.System.Data.DataColumn
        
        Private columnpmtschdItmPriceBookUseDiscount As Global.System.Data.DataColumn
        
        Private columnpmtschdItmSinglePriceUseDiscount As Global.System.Data.DataColumn
        
        Private columnDispName As Global.System.Data.DataColumn
        
        Private columnDispType As Global.System.Data.DataColumn
        
        Private columnbchid As Global.System.Data.DataColumn
        
        Private columnpmtschdhdrBirthDateFrom As Global.System.Data.DataColumn
        
        Private columnpmtschdhdrBirthDateTo As Global.System.Data.DataColumn
        
        Private columnpmtschdhdrGender As Global.System.Data.DataColumn
        
        Private columnpmtschdAllItem As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "TPmtSchdDtl"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschddtlidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschddtlid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdridColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property mncatidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmncatid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property mnitmidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmnitmid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property stoitmidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstoitmid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property itmgrpidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnitmgrpid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property itmtypeidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnitmtypeid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property stoitmCatidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstoitmCatid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPricingTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPricingType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPriceBookQty1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPriceBookQty1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPriceBookPrice1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPriceBookPrice1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPriceBookQty2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPriceBookQty2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPriceBookPrice2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPriceBookPrice2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPriceBookQty3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPriceBookQty3
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPriceBookPrice3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPriceBookPrice3
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPriceBookQty4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPriceBookQty4
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPriceBookPrice4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPriceBookPrice4
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmSinglePriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmSinglePrice
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmPriceBookUseDiscountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmPriceBookUseDiscount
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdItmSinglePriceUseDiscountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdItmSinglePriceUseDiscount
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DispNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DispTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDispType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdAllItemColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdAllItem
            End Get
        End Property
        
    End Class
    
    Partial Public Class TPmtSchdDtlRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmSinglePrice() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmSinglePriceColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmSinglePrice' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmSinglePriceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmPriceBookUseDiscount() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookUseDiscountColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmPriceBookUseDiscount' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmPriceBookUseDiscountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdItmSinglePriceUseDiscount() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdItmSinglePriceUseDiscountColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdItmSinglePriceUseDiscount' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdItmSinglePriceUseDiscountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DispName() As String
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.DispNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DispName' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.DispNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DispType() As String
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.DispTypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DispType' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.DispTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property pmtschdAllItem() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTPmtSchdDtl.pmtschdAllItemColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pmtschdAllItem' in table 'TPmtSchdDtl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTPmtSchdDtl.pmtschdAllItemColumn) = value
            End Set
        End Property
    End Class
End Class
