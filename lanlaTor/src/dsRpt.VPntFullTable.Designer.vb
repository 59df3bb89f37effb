Option Strict Off
Option Explicit On

Partial Public Class dsRpt
    Inherits Global.System.Data.DataSet
    
    Partial Public Class VTrnFullDataTable
        Inherits Global.System.Data.TypedTableBase(Of VTrnFullRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.VTrnFullRowDeletingEvent) Is Nothing) Then
                RaiseEvent VTrnFullRowDeleting(Me, New VTrnFullRowChangeEvent(CType(e.Row,VTrnFullRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemoveVTrnFullRow(ByVal row As VTrnFullRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsRpt = New dsRpt()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "VTrnFullDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class VPntFullDataTable
        Inherits Global.System.Data.TypedTableBase(Of VPntFullRow)
        
        Private columnpntdtlDesp1 As Global.System.Data.DataColumn
        
        Private columnpntdtlDesp1id As Global.System.Data.DataColumn
        
        Private columnpntdtlDesp2 As Global.System.Data.DataColumn
        
        Private columnpntdtlDesp2id As Global.System.Data.DataColumn
        
        Private columnpnthdrKtnName As Global.System.Data.DataColumn
        
        Private columnpnthdrKtnNameid As Global.System.Data.DataColumn
        
        Private columnpnthdrCreateUserDocid As Global.System.Data.DataColumn
        
        Private columnpnthdrCreateUser As Global.System.Data.DataColumn
        
        Private columnpnthdrid As Global.System.Data.DataColumn
        
        Private columnpnthdrIndex As Global.System.Data.DataColumn
        
        Private columnktnid As Global.System.Data.DataColumn
        
        Private columnpnthdrCreateTime As Global.System.Data.DataColumn
        
        Private columnpnthdrType As Global.System.Data.DataColumn
        
        Private columnpnthdrRefpnthdrid As Global.System.Data.DataColumn
        
        Private columnpnthdrOrderNo As Global.System.Data.DataColumn
        
        Private columnpntdtlIndex As Global.System.Data.DataColumn
        
        Private columnpntdtlPrice As Global.System.Data.DataColumn
        
        Private columnpntdtlQty As Global.System.Data.DataColumn
        
        Private columnpntdtlTakeAway As Global.System.Data.DataColumn
        
        Private columnpnthdrRefpntdtlIndex As Global.System.Data.DataColumn
        
        Private columnktnPrinter As Global.System.Data.DataColumn
        
        Private columnpntdtlDesp3id As Global.System.Data.DataColumn
        
        Private columnpntdtlDesp3 As Global.System.Data.DataColumn
        
        Private columnRefpnthdrIndex As Global.System.Data.DataColumn
        
        Private columnRefpnthdrCreateTime As Global.System.Data.DataColumn
        
        Private columnpnthdrktnSeq As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "VPntFull"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlDesp1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlDesp1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlDesp1idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlDesp1id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlDesp2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlDesp2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlDesp2idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlDesp2id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrKtnNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrKtnName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrKtnNameidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrKtnNameid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrCreateUserDocidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrCreateUserDocid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrCreateUserColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrCreateUser
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdridColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrIndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrIndex
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ktnidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnktnid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrCreateTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrCreateTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrRefpnthdridColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrRefpnthdrid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrOrderNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrOrderNo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlIndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlIndex
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlPriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlPrice
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlQtyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlQty
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlTakeAwayColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlTakeAway
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrRefpntdtlIndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrRefpntdtlIndex
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ktnPrinterColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnktnPrinter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlDesp3idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlDesp3id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pntdtlDesp3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnpntdtlDesp3
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property RefpnthdrIndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRefpnthdrIndex
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property RefpnthdrCreateTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRefpnthdrCreateTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pnthdrktnSeqColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpnthdrktnSeq
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As VPntFullRow
            Get
                Return CType(Me.Rows(index),VPntFullRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event VPntFullRowChanging As VPntFullRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event VPntFullRowChanged As VPntFullRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event VPntFullRowDeleting As VPntFullRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event VPntFullRowDeleted As VPntFullRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddVPntFullRow(ByVal row As VPntFullRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddVPntFullRow(ByVal pntdtlDesp1 As String, ByVal pntdtlDesp1id As Integer, ByVal pntdtlDesp2 As String, ByVal pntdtlDesp2id As Integer, ByVal pnthdrKtnName As String, ByVal pnthdrKtnNameid As Integer, ByVal pnthdrCreateUserDocid As Integer, ByVal pnthdrCreateUser As String, ByVal pnthdrid As Integer, ByVal pnthdrIndex As Integer, ByVal ktnid As Integer, ByVal pnthdrCreateTime As Date, ByVal pnthdrType As Byte, ByVal pnthdrRefpnthdrid As Integer, ByVal pnthdrOrderNo As String, ByVal pntdtlIndex As Integer, ByVal pntdtlPrice As Decimal, ByVal pntdtlQty As Double, ByVal pntdtlTakeAway As Boolean, ByVal pnthdrRefpntdtlIndex As Integer, ByVal ktnPrinter As String, ByVal pntdtlDesp3id As Integer, ByVal pntdtlDesp3 As String, ByVal RefpnthdrIndex As Integer, ByVal RefpnthdrCreateTime As Date, ByVal pnthdrktnSeq As Integer) As VPntFullRow
            Dim rowVPntFullRow As VPntFullRow = CType(Me.NewRow,VPntFullRow)
            Dim columnValuesArray() As Object = New Object() {pntdtlDesp1, pntdtlDesp1id, pntdtlDesp2, pntdtlDesp2id, pnthdrKtnName, pnthdrKtnNameid, pnthdrCreateUserDocid, pnthdrCreateUser, pnthdrid, pnthdrIndex, ktnid, pnthdrCreateTime, pnthdrType, pnthdrRefpnthdrid, pnthdrOrderNo, pntdtlIndex, pntdtlPrice, pntdtlQty, pntdtlTakeAway, pnthdrRefpntdtlIndex, ktnPrinter, pntdtlDesp3id, pntdtlDesp3, RefpnthdrIndex, RefpnthdrCreateTime, pnthdrktnSeq}
            rowVPntFullRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowVPntFullRow)
            Return rowVPntFullRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As VPntFullDataTable = CType(MyBase.Clone,VPntFullDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New VPntFullDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnpntdtlDesp1 = MyBase.Columns("pntdtlDesp1")
            Me.columnpntdtlDesp1id = MyBase.Columns("pntdtlDesp1id")
            Me.columnpntdtlDesp2 = MyBase.Columns("pntdtlDesp2")
            Me.columnpntdtlDesp2id = MyBase.Columns("pntdtlDesp2id")
            Me.columnpnthdrKtnName = MyBase.Columns("pnthdrKtnName")
            Me.columnpnthdrKtnNameid = MyBase.Columns("pnthdrKtnNameid")
            Me.columnpnthdrCreateUserDocid = MyBase.Columns("pnthdrCreateUserDocid")
            Me.columnpnthdrCreateUser = MyBase.Columns("pnthdrCreateUser")
            Me.columnpnthdrid = MyBase.Columns("pnthdrid")
            Me.columnpnthdrIndex = MyBase.Columns("pnthdrIndex")
            Me.columnktnid = MyBase.Columns("ktnid")
            Me.columnpnthdrCreateTime = MyBase.Columns("pnthdrCreateTime")
            Me.columnpnthdrType = MyBase.Columns("pnthdrType")
            Me.columnpnthdrRefpnthdrid = MyBase.Columns("pnthdrRefpnthdrid")
            Me.columnpnthdrOrderNo = MyBase.Columns("pnthdrOrderNo")
            Me.columnpntdtlIndex = MyBase.Columns("pntdtlIndex")
            Me.columnpntdtlPrice = MyBase.Columns("pntdtlPrice")
            Me.columnpntdtlQty = MyBase.Columns("pntdtlQty")
            Me.columnpntdtlTakeAway = MyBase.Columns("pntdtlTakeAway")
            Me.columnpnthdrRefpntdtlIndex = MyBase.Columns("pnthdrRefpntdtlIndex")
            Me.columnktnPrinter = MyBase.Columns("ktnPrinter")
            Me.columnpntdtlDesp3id = MyBase.Columns("pntdtlDesp3id")
            Me.columnpntdtlDesp3 = MyBase.Columns("pntdtlDesp3")
            Me.columnRefpnthdrIndex = MyBase.Columns("RefpnthdrIndex")
            Me.columnRefpnthdrCreateTime = MyBase.Columns("RefpnthdrCreateTime")
            Me.columnpnthdrktnSeq = MyBase.Columns("pnthdrktnSeq")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnpntdtlDesp1 = New Global.System.Data.DataColumn("pntdtlDesp1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlDesp1)
            Me.columnpntdtlDesp1id = New Global.System.Data.DataColumn("pntdtlDesp1id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlDesp1id)
            Me.columnpntdtlDesp2 = New Global.System.Data.DataColumn("pntdtlDesp2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlDesp2)
            Me.columnpntdtlDesp2id = New Global.System.Data.DataColumn("pntdtlDesp2id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlDesp2id)
            Me.columnpnthdrKtnName = New Global.System.Data.DataColumn("pnthdrKtnName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrKtnName)
            Me.columnpnthdrKtnNameid = New Global.System.Data.DataColumn("pnthdrKtnNameid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrKtnNameid)
            Me.columnpnthdrCreateUserDocid = New Global.System.Data.DataColumn("pnthdrCreateUserDocid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrCreateUserDocid)
            Me.columnpnthdrCreateUser = New Global.System.Data.DataColumn("pnthdrCreateUser", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrCreateUser)
            Me.columnpnthdrid = New Global.System.Data.DataColumn("pnthdrid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrid)
            Me.columnpnthdrIndex = New Global.System.Data.DataColumn("pnthdrIndex", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrIndex)
            Me.columnktnid = New Global.System.Data.DataColumn("ktnid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnktnid)
            Me.columnpnthdrCreateTime = New Global.System.Data.DataColumn("pnthdrCreateTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrCreateTime)
            Me.columnpnthdrType = New Global.System.Data.DataColumn("pnthdrType", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrType)
            Me.columnpnthdrRefpnthdrid = New Global.System.Data.DataColumn("pnthdrRefpnthdrid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrRefpnthdrid)
            Me.columnpnthdrOrderNo = New Global.System.Data.DataColumn("pnthdrOrderNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrOrderNo)
            Me.columnpntdtlIndex = New Global.System.Data.DataColumn("pntdtlIndex", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlIndex)
            Me.columnpntdtlPrice = New Global.System.Data.DataColumn("pntdtlPrice", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlPrice)
            Me.columnpntdtlQty = New Global.System.Data.DataColumn("pntdtlQty", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlQty)
            Me.columnpntdtlTakeAway = New Global.System.Data.DataColumn("pntdtlTakeAway", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlTakeAway)
            Me.columnpnthdrRefpntdtlIndex = New Global.System.Data.DataColumn("pnthdrRefpntdtlIndex", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrRefpntdtlIndex)
            Me.columnktnPrinter = New Global.System.Data.DataColumn("ktnPrinter", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnktnPrinter)
            Me.columnpntdtlDesp3id = New Global.System.Data.DataColumn("pntdtlDesp3id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlDesp3id)
            Me.columnpntdtlDesp3 = New Global.System.Data.DataColumn("pntdtlDesp3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpntdtlDesp3)
            Me.columnRefpnthdrIndex = New Global.System.Data.DataColumn("RefpnthdrIndex", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRefpnthdrIndex)
            Me.columnRefpnthdrCreateTime = New Global.System.Data.DataColumn("RefpnthdrCreateTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRefpnthdrCreateTime)
            Me.columnpnthdrktnSeq = New Global.System.Data.DataColumn("pnthdrktnSeq", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpnthdrktnSeq)
            Me.columnpnthdrKtnName.MaxLength = 4000
            Me.columnpnthdrCreateUser.MaxLength = 250
            Me.columnktnPrinter.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewVPntFullRow() As VPntFullRow
            Return CType(Me.NewRow,VPntFullRow)
        End Function
        
    End Class
    
End Class
