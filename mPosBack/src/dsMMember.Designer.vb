Option Strict Off
Option Explicit On

'''<summary>
'''The redeem item a merchant puts on the member service (TMchtRdmInfo) and its day options (TMchtRdmInfoEx), sent as XML by dlgMbPutRdmItem.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Partial Public Class dsMMember
    Inherits Global.System.Data.DataSet
    
    Private tableTMchtRdmInfo As TMchtRdmInfoDataTable
    
    Private tableTMchtRdmInfoEx As TMchtRdmInfoExDataTable
    
    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsMMember"
        Me.tableTMchtRdmInfo = New TMchtRdmInfoDataTable()
        MyBase.Tables.Add(Me.tableTMchtRdmInfo)
        Me.tableTMchtRdmInfoEx = New TMchtRdmInfoExDataTable()
        MyBase.Tables.Add(Me.tableTMchtRdmInfoEx)
    End Sub
    
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TMchtRdmInfo() As TMchtRdmInfoDataTable
        Get
            Return Me.tableTMchtRdmInfo
        End Get
    End Property
    
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TMchtRdmInfoEx() As TMchtRdmInfoExDataTable
        Get
            Return Me.tableTMchtRdmInfoEx
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class TMchtRdmInfoDataTable
        Inherits Global.System.Data.TypedTableBase(Of TMchtRdmInfoRow)
        
        Private columnmnitmid As Global.System.Data.DataColumn
        
        Private columnstoitmid As Global.System.Data.DataColumn
        
        Private columnmchtrdminfType As Global.System.Data.DataColumn
        
        Private columnmchtrdminfMaxQtyRedim As Global.System.Data.DataColumn
        
        Private columnmchtrdminfItemName As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDesp As Global.System.Data.DataColumn
        
        Private columnmchtrdminfPoint As Global.System.Data.DataColumn
        
        Private columnmchtrdminfRdmAmt As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDateFrom As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDateTo As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDow1 As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDow2 As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDow3 As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDow4 As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDow5 As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDow6 As Global.System.Data.DataColumn
        
        Private columnmchtrdminfDow7 As Global.System.Data.DataColumn
        
        Private columnszImage As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "TMchtRdmInfo"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public ReadOnly Property mnitmidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmnitmid
            End Get
        End Property
        
        Public ReadOnly Property stoitmidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstoitmid
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfType
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfMaxQtyRedimColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfMaxQtyRedim
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfItemNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfItemName
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDespColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDesp
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfPointColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfPoint
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfRdmAmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfRdmAmt
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDateFromColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDateFrom
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDateToColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDateTo
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDow1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDow1
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDow2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDow2
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDow3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDow3
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDow4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDow4
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDow5Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDow5
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDow6Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDow6
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfDow7Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfDow7
            End Get
        End Property
        
        Public ReadOnly Property szImageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnszImage
            End Get
        End Property
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As TMchtRdmInfoRow
            Get
                Return CType(Me.Rows(index),TMchtRdmInfoRow)
            End Get
        End Property
        
        Public Overloads Sub AddTMchtRdmInfoRow(ByVal row As TMchtRdmInfoRow)
            Me.Rows.Add(row)
        End Sub
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TMchtRdmInfoDataTable = CType(MyBase.Clone,TMchtRdmInfoDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TMchtRdmInfoDataTable()
        End Function
        
        Friend Sub InitVars()
            Me.columnmnitmid = MyBase.Columns("mnitmid")
            Me.columnstoitmid = MyBase.Columns("stoitmid")
            Me.columnmchtrdminfType = MyBase.Columns("mchtrdminfType")
            Me.columnmchtrdminfMaxQtyRedim = MyBase.Columns("mchtrdminfMaxQtyRedim")
            Me.columnmchtrdminfItemName = MyBase.Columns("mchtrdminfItemName")
            Me.columnmchtrdminfDesp = MyBase.Columns("mchtrdminfDesp")
            Me.columnmchtrdminfPoint = MyBase.Columns("mchtrdminfPoint")
            Me.columnmchtrdminfRdmAmt = MyBase.Columns("mchtrdminfRdmAmt")
            Me.columnmchtrdminfDateFrom = MyBase.Columns("mchtrdminfDateFrom")
            Me.columnmchtrdminfDateTo = MyBase.Columns("mchtrdminfDateTo")
            Me.columnmchtrdminfDow1 = MyBase.Columns("mchtrdminfDow1")
            Me.columnmchtrdminfDow2 = MyBase.Columns("mchtrdminfDow2")
            Me.columnmchtrdminfDow3 = MyBase.Columns("mchtrdminfDow3")
            Me.columnmchtrdminfDow4 = MyBase.Columns("mchtrdminfDow4")
            Me.columnmchtrdminfDow5 = MyBase.Columns("mchtrdminfDow5")
            Me.columnmchtrdminfDow6 = MyBase.Columns("mchtrdminfDow6")
            Me.columnmchtrdminfDow7 = MyBase.Columns("mchtrdminfDow7")
            Me.columnszImage = MyBase.Columns("szImage")
        End Sub
        
        Private Sub InitClass()
            Me.columnmnitmid = New Global.System.Data.DataColumn("mnitmid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmnitmid)
            Me.columnstoitmid = New Global.System.Data.DataColumn("stoitmid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnstoitmid)
            Me.columnmchtrdminfType = New Global.System.Data.DataColumn("mchtrdminfType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfType)
            Me.columnmchtrdminfMaxQtyRedim = New Global.System.Data.DataColumn("mchtrdminfMaxQtyRedim", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfMaxQtyRedim)
            Me.columnmchtrdminfItemName = New Global.System.Data.DataColumn("mchtrdminfItemName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfItemName)
            Me.columnmchtrdminfDesp = New Global.System.Data.DataColumn("mchtrdminfDesp", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDesp)
            Me.columnmchtrdminfPoint = New Global.System.Data.DataColumn("mchtrdminfPoint", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfPoint)
            Me.columnmchtrdminfRdmAmt = New Global.System.Data.DataColumn("mchtrdminfRdmAmt", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfRdmAmt)
            Me.columnmchtrdminfDateFrom = New Global.System.Data.DataColumn("mchtrdminfDateFrom", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDateFrom)
            Me.columnmchtrdminfDateTo = New Global.System.Data.DataColumn("mchtrdminfDateTo", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDateTo)
            Me.columnmchtrdminfDow1 = New Global.System.Data.DataColumn("mchtrdminfDow1", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDow1)
            Me.columnmchtrdminfDow2 = New Global.System.Data.DataColumn("mchtrdminfDow2", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDow2)
            Me.columnmchtrdminfDow3 = New Global.System.Data.DataColumn("mchtrdminfDow3", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDow3)
            Me.columnmchtrdminfDow4 = New Global.System.Data.DataColumn("mchtrdminfDow4", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDow4)
            Me.columnmchtrdminfDow5 = New Global.System.Data.DataColumn("mchtrdminfDow5", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDow5)
            Me.columnmchtrdminfDow6 = New Global.System.Data.DataColumn("mchtrdminfDow6", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDow6)
            Me.columnmchtrdminfDow7 = New Global.System.Data.DataColumn("mchtrdminfDow7", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfDow7)
            Me.columnszImage = New Global.System.Data.DataColumn("szImage", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnszImage)
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TMchtRdmInfoRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TMchtRdmInfoRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class TMchtRdmInfoRow
        Inherits Global.System.Data.DataRow
        
        Private tableTMchtRdmInfo As TMchtRdmInfoDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTMchtRdmInfo = CType(Me.Table,TMchtRdmInfoDataTable)
        End Sub
        
        Public Property mnitmid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mnitmidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mnitmid' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mnitmidColumn) = value
            End Set
        End Property
        
        Public Property stoitmid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.stoitmidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stoitmid' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.stoitmidColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfType() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfTypeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfType' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfTypeColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfMaxQtyRedim() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfMaxQtyRedimColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfMaxQtyRedim' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfMaxQtyRedimColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfItemName() As String
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfItemNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfItemName' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfItemNameColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfDesp() As String
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDespColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDesp' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDespColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfPoint() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfPointColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfPoint' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfPointColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfRdmAmt() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfRdmAmtColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfRdmAmt' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfRdmAmtColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfDateFrom() As Date
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDateFromColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDateFrom' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDateFromColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfDateTo() As Date
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDateToColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDateTo' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDateToColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfDow1() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDow1Column),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDow1' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDow1Column) = value
            End Set
        End Property
        
        Public Property mchtrdminfDow2() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDow2Column),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDow2' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDow2Column) = value
            End Set
        End Property
        
        Public Property mchtrdminfDow3() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDow3Column),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDow3' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDow3Column) = value
            End Set
        End Property
        
        Public Property mchtrdminfDow4() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDow4Column),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDow4' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDow4Column) = value
            End Set
        End Property
        
        Public Property mchtrdminfDow5() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDow5Column),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDow5' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDow5Column) = value
            End Set
        End Property
        
        Public Property mchtrdminfDow6() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDow6Column),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDow6' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDow6Column) = value
            End Set
        End Property
        
        Public Property mchtrdminfDow7() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.mchtrdminfDow7Column),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfDow7' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.mchtrdminfDow7Column) = value
            End Set
        End Property
        
        Public Property szImage() As String
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfo.szImageColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'szImage' in table 'TMchtRdmInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfo.szImageColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class TMchtRdmInfoExDataTable
        Inherits Global.System.Data.TypedTableBase(Of TMchtRdmInfoExRow)
        
        Private columnmchtrdminfexType As Global.System.Data.DataColumn
        
        Private columnmchtrdminfexInt01 As Global.System.Data.DataColumn
        
        Private columnmchtrdminfexStr01 As Global.System.Data.DataColumn
        
        Private columnmchtrdminfexStr02 As Global.System.Data.DataColumn
        
        Private columnTypeName As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "TMchtRdmInfoEx"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public ReadOnly Property mchtrdminfexTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfexType
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfexInt01Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfexInt01
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfexStr01Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfexStr01
            End Get
        End Property
        
        Public ReadOnly Property mchtrdminfexStr02Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmchtrdminfexStr02
            End Get
        End Property
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As TMchtRdmInfoExRow
            Get
                Return CType(Me.Rows(index),TMchtRdmInfoExRow)
            End Get
        End Property
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TMchtRdmInfoExDataTable = CType(MyBase.Clone,TMchtRdmInfoExDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TMchtRdmInfoExDataTable()
        End Function
        
        Friend Sub InitVars()
            Me.columnmchtrdminfexType = MyBase.Columns("mchtrdminfexType")
            Me.columnmchtrdminfexInt01 = MyBase.Columns("mchtrdminfexInt01")
            Me.columnmchtrdminfexStr01 = MyBase.Columns("mchtrdminfexStr01")
            Me.columnmchtrdminfexStr02 = MyBase.Columns("mchtrdminfexStr02")
            Me.columnTypeName = MyBase.Columns("TypeName")
        End Sub
        
        Private Sub InitClass()
            Me.columnmchtrdminfexType = New Global.System.Data.DataColumn("mchtrdminfexType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfexType)
            Me.columnmchtrdminfexInt01 = New Global.System.Data.DataColumn("mchtrdminfexInt01", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfexInt01)
            Me.columnmchtrdminfexStr01 = New Global.System.Data.DataColumn("mchtrdminfexStr01", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfexStr01)
            Me.columnmchtrdminfexStr02 = New Global.System.Data.DataColumn("mchtrdminfexStr02", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmchtrdminfexStr02)
            Me.columnTypeName = New Global.System.Data.DataColumn("TypeName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTypeName)
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TMchtRdmInfoExRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TMchtRdmInfoExRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class TMchtRdmInfoExRow
        Inherits Global.System.Data.DataRow
        
        Private tableTMchtRdmInfoEx As TMchtRdmInfoExDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTMchtRdmInfoEx = CType(Me.Table,TMchtRdmInfoExDataTable)
        End Sub
        
        Public Property mchtrdminfexType() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfoEx.mchtrdminfexTypeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfexType' in table 'TMchtRdmInfoEx' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfoEx.mchtrdminfexTypeColumn) = value
            End Set
        End Property
        
        Public Property mchtrdminfexInt01() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfoEx.mchtrdminfexInt01Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfexInt01' in table 'TMchtRdmInfoEx' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfoEx.mchtrdminfexInt01Column) = value
            End Set
        End Property
        
        Public Property mchtrdminfexStr01() As String
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfoEx.mchtrdminfexStr01Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfexStr01' in table 'TMchtRdmInfoEx' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfoEx.mchtrdminfexStr01Column) = value
            End Set
        End Property
        
        Public Property mchtrdminfexStr02() As String
            Get
                Try 
                    Return CType(Me(Me.tableTMchtRdmInfoEx.mchtrdminfexStr02Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'mchtrdminfexStr02' in table 'TMchtRdmInfoEx' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTMchtRdmInfoEx.mchtrdminfexStr02Column) = value
            End Set
        End Property
    End Class
    
End Class
