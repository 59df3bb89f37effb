Option Strict Off
Option Explicit On

'''<summary>
'''The saved report layouts of TXmlSto, as clsXmlSto, clsRptDesigner and dlgRptSelect read them.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Partial Public Class dsXmlSto
    Inherits Global.System.Data.DataSet
    
    Private tableTXmlSto As TXmlStoDataTable
    
    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsXmlSto"
        Me.tableTXmlSto = New TXmlStoDataTable()
        MyBase.Tables.Add(Me.tableTXmlSto)
    End Sub
    
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TXmlSto() As TXmlStoDataTable
        Get
            Return Me.tableTXmlSto
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable()>  _
    Partial Public Class TXmlStoDataTable
        Inherits Global.System.Data.TypedTableBase(Of TXmlStoRow)
        
        Private columnxmlstoid As Global.System.Data.DataColumn
        
        Private columnxmlstoName As Global.System.Data.DataColumn
        
        Private columnxmlstoType As Global.System.Data.DataColumn
        
        Private columnxmlstoVersion As Global.System.Data.DataColumn
        
        Private columnxmlstoData As Global.System.Data.DataColumn
        
        Private columnxmlstoCreateByAlias As Global.System.Data.DataColumn
        
        Private columnxmlstoCreateDate As Global.System.Data.DataColumn
        
        Private columnxmlstoModifyByAlias As Global.System.Data.DataColumn
        
        Private columnxmlstoModifyDate As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "TXmlSto"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Public ReadOnly Property xmlstoidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnxmlstoid
            End Get
        End Property
        
        Public ReadOnly Property xmlstoNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnxmlstoName
            End Get
        End Property
        
        Public ReadOnly Property xmlstoTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnxmlstoType
            End Get
        End Property
        
        Public ReadOnly Property xmlstoVersionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnxmlstoVersion
            End Get
        End Property
        
        Public ReadOnly Property xmlstoDataColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnxmlstoData
            End Get
        End Property
        
        Public ReadOnly Property xmlstoCreateByAliasColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnxmlstoCreateByAlias
            End Get
        End Property
        
        Public ReadOnly Property xmlstoCreateDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnxmlstoCreateDate
            End Get
        End Property
        
        Public ReadOnly Property xmlstoModifyByAliasColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnxmlstoModifyByAlias
            End Get
        End Property
        
        Public ReadOnly Property xmlstoModifyDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnxmlstoModifyDate
            End Get
        End Property
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As TXmlStoRow
            Get
                Return CType(Me.Rows(index),TXmlStoRow)
            End Get
        End Property
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TXmlStoDataTable = CType(MyBase.Clone,TXmlStoDataTable)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TXmlStoDataTable()
        End Function
        
        Friend Sub InitVars()
            Me.columnxmlstoid = MyBase.Columns("xmlstoid")
            Me.columnxmlstoName = MyBase.Columns("xmlstoName")
            Me.columnxmlstoType = MyBase.Columns("xmlstoType")
            Me.columnxmlstoVersion = MyBase.Columns("xmlstoVersion")
            Me.columnxmlstoData = MyBase.Columns("xmlstoData")
            Me.columnxmlstoCreateByAlias = MyBase.Columns("xmlstoCreateByAlias")
            Me.columnxmlstoCreateDate = MyBase.Columns("xmlstoCreateDate")
            Me.columnxmlstoModifyByAlias = MyBase.Columns("xmlstoModifyByAlias")
            Me.columnxmlstoModifyDate = MyBase.Columns("xmlstoModifyDate")
        End Sub
        
        Private Sub InitClass()
            Me.columnxmlstoid = New Global.System.Data.DataColumn("xmlstoid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnxmlstoid)
            Me.columnxmlstoName = New Global.System.Data.DataColumn("xmlstoName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnxmlstoName)
            Me.columnxmlstoType = New Global.System.Data.DataColumn("xmlstoType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnxmlstoType)
            Me.columnxmlstoVersion = New Global.System.Data.DataColumn("xmlstoVersion", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnxmlstoVersion)
            Me.columnxmlstoData = New Global.System.Data.DataColumn("xmlstoData", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnxmlstoData)
            Me.columnxmlstoCreateByAlias = New Global.System.Data.DataColumn("xmlstoCreateByAlias", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnxmlstoCreateByAlias)
            Me.columnxmlstoCreateDate = New Global.System.Data.DataColumn("xmlstoCreateDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnxmlstoCreateDate)
            Me.columnxmlstoModifyByAlias = New Global.System.Data.DataColumn("xmlstoModifyByAlias", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnxmlstoModifyByAlias)
            Me.columnxmlstoModifyDate = New Global.System.Data.DataColumn("xmlstoModifyDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnxmlstoModifyDate)
        End Sub
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TXmlStoRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TXmlStoRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class TXmlStoRow
        Inherits Global.System.Data.DataRow
        
        Private tableTXmlSto As TXmlStoDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTXmlSto = CType(Me.Table,TXmlStoDataTable)
        End Sub
        
        Public Property xmlstoid() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableTXmlSto.xmlstoidColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'xmlstoid' in table 'TXmlSto' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTXmlSto.xmlstoidColumn) = value
            End Set
        End Property
        
        Public Property xmlstoName() As String
            Get
                Try 
                    Return CType(Me(Me.tableTXmlSto.xmlstoNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'xmlstoName' in table 'TXmlSto' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTXmlSto.xmlstoNameColumn) = value
            End Set
        End Property
    End Class
    
End Class
