Option Strict Off
Option Explicit On

Partial Public Class dsCom
    Inherits Global.System.Data.DataSet
    
    Partial Public Class TPmtSchdHdrDataTable
        Inherits Global.System.Data.TypedTableBase(Of TPmtSchdHdrRow)
        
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
        Public ReadOnly Property pmtschdhdridColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrActiveColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrActive
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrDateFromColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrDateFrom
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrDateToColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrDateTo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrTimeFromColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrTimeFrom
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrTimeToColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrTimeTo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrDOWColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrDOW
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property bchidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbchid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrIsMbrPmtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrIsMbrPmt
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdrefidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdrefid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrBirthDateFromColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrBirthDateFrom
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrBirthDateToColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrBirthDateTo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pmtschdhdrGenderColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpmtschdhdrGender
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As TPmtSchdHdrRow
            Get
                Return CType(Me.Rows(index),TPmtSchdHdrRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event TPmtSchdHdrRowChanging As TPmtSchdHdrRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event TPmtSchdHdrRowChanged As TPmtSchdHdrRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event TPmtSchdHdrRowDeleting As TPmtSchdHdrRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event TPmtSchdHdrRowDeleted As TPmtSchdHdrRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddTPmtSchdHdrRow(ByVal row As TPmtSchdHdrRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddTPmtSchdHdrRow(ByVal pmtschdhdrid As Integer, ByVal pmtschdhdrActive As Boolean, ByVal pmtschdhdrDateFrom As Date, ByVal pmtschdhdrDateTo As Date, ByVal pmtschdhdrTimeFrom As Date, ByVal pmtschdhdrTimeTo As Date, ByVal pmtschdhdrDOW As Integer, ByVal bchid As Integer, ByVal pmtschdhdrName As String, ByVal pmtschdhdrIsMbrPmt As Boolean, ByVal pmtschdrefid As Integer, ByVal pmtschdhdrBirthDateFrom As Date, ByVal pmtschdhdrBirthDateTo As Date, ByVal pmtschdhdrGender As Integer) As TPmtSchdHdrRow
            Dim rowTPmtSchdHdrRow As TPmtSchdHdrRow = CType(Me.NewRow,TPmtSchdHdrRow)
            Dim columnValuesArray() As Object = New Object() {pmtschdhdrid, pmtschdhdrActive, pmtschdhdrDateFrom, pmtschdhdrDateTo, pmtschdhdrTimeFrom, pmtschdhdrTimeTo, pmtschdhdrDOW, bchid, pmtschdhdrName, pmtschdhdrIsMbrPmt, pmtschdrefid, pmtschdhdrBirthDateFrom, pmtschdhdrBirthDateTo, pmtschdhdrGender}
            rowTPmtSchdHdrRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowTPmtSchdHdrRow)
            Return rowTPmtSchdHdrRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TPmtSchdHdrDataTable = CType(MyBase.Clone,TPmtSchdHdrDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TPmtSchdHdrDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnpmtschdhdrid = MyBase.Columns("pmtschdhdrid")
            Me.columnpmtschdhdrActive = MyBase.Columns("pmtschdhdrActive")
            Me.columnpmtschdhdrDateFrom = MyBase.Columns("pmtschdhdrDateFrom")
            Me.columnpmtschdhdrDateTo = MyBase.Columns("pmtschdhdrDateTo")
            Me.columnpmtschdhdrTimeFrom = MyBase.Columns("pmtschdhdrTimeFrom")
            Me.columnpmtschdhdrTimeTo = MyBase.Columns("pmtschdhdrTimeTo")
            Me.columnpmtschdhdrDOW = MyBase.Columns("pmtschdhdrDOW")
            Me.columnbchid = MyBase.Columns("bchid")
            Me.columnpmtschdhdrName = MyBase.Columns("pmtschdhdrName")
            Me.columnpmtschdhdrIsMbrPmt = MyBase.Columns("pmtschdhdrIsMbrPmt")
            Me.columnpmtschdrefid = MyBase.Columns("pmtschdrefid")
            Me.columnpmtschdhdrBirthDateFrom = MyBase.Columns("pmtschdhdrBirthDateFrom")
            Me.columnpmtschdhdrBirthDateTo = MyBase.Columns("pmtschdhdrBirthDateTo")
            Me.columnpmtschdhdrGender = MyBase.Columns("pmtschdhdrGender")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnpmtschdhdrid = New Global.System.Data.DataColumn("pmtschdhdrid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrid)
            Me.columnpmtschdhdrActive = New Global.System.Data.DataColumn("pmtschdhdrActive", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrActive)
            Me.columnpmtschdhdrDateFrom = New Global.System.Data.DataColumn("pmtschdhdrDateFrom", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrDateFrom)
            Me.columnpmtschdhdrDateTo = New Global.System.Data.DataColumn("pmtschdhdrDateTo", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrDateTo)
            Me.columnpmtschdhdrTimeFrom = New Global.System.Data.DataColumn("pmtschdhdrTimeFrom", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrTimeFrom)
            Me.columnpmtschdhdrTimeTo = New Global.System.Data.DataColumn("pmtschdhdrTimeTo", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrTimeTo)
            Me.columnpmtschdhdrDOW = New Global.System.Data.DataColumn("pmtschdhdrDOW", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrDOW)
            Me.columnbchid = New Global.System.Data.DataColumn("bchid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnbchid)
            Me.columnpmtschdhdrName = New Global.System.Data.DataColumn("pmtschdhdrName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrName)
            Me.columnpmtschdhdrIsMbrPmt = New Global.System.Data.DataColumn("pmtschdhdrIsMbrPmt", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrIsMbrPmt)
            Me.columnpmtschdrefid = New Global.System.Data.DataColumn("pmtschdrefid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdrefid)
            Me.columnpmtschdhdrBirthDateFrom = New Global.System.Data.DataColumn("pmtschdhdrBirthDateFrom", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrBirthDateFrom)
            Me.columnpmtschdhdrBirthDateTo = New Global.System.Data.DataColumn("pmtschdhdrBirthDateTo", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrBirthDateTo)
            Me.columnpmtschdhdrGender = New Global.System.Data.DataColumn("pmtschdhdrGender", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpmtschdhdrGender)
            Me.columnpmtschdhdrid.AllowDBNull = false
            Me.columnpmtschdhdrName.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewTPmtSchdHdrRow() As TPmtSchdHdrRow
            Return CType(Me.NewRow,TPmtSchdHdrRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TPmtSchdHdrRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TPmtSchdHdrRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.TPmtSchdHdrRowChangedEvent) Is Nothing) Then
                RaiseEvent TPmtSchdHdrRowChanged(Me, New TPmtSchdHdrRowChangeEvent(CType(e.Row,TPmtSchdHdrRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.TPmtSchdHdrRowChangingEvent) Is Nothing) Then
                RaiseEvent TPmtSchdHdrRowChanging(Me, New TPmtSchdHdrRowChangeEvent(CType(e.Row,TPmtSchdHdrRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.TPmtSchdHdrRowDeletedEvent) Is Nothing) Then
                RaiseEvent TPmtSchdHdrRowDeleted(Me, New TPmtSchdHdrRowChangeEvent(CType(e.Row,TPmtSchdHdrRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.TPmtSchdHdrRowDeletingEvent) Is Nothing) Then
                RaiseEvent TPmtSchdHdrRowDeleting(Me, New TPmtSchdHdrRowChangeEvent(CType(e.Row,TPmtSchdHdrRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemoveTPmtSchdHdrRow(ByVal row As TPmtSchdHdrRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsCom = New dsCom()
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
            attribute2.FixedValue = "TPmtSchdHdrDataTable"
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
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class ScaleTblRow
        Inherits Global.System.Data.DataRow
        
        Private tableScaleTbl As ScaleTblDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableScaleTbl = CType(Me.Table,ScaleTblDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property bActive() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.bActiveColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'bActive' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.bActiveColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property FlagDigit() As String
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.FlagDigitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FlagDigit' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.FlagDigitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ItemCodeStart() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.ItemCodeStartColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ItemCodeStart' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.ItemCodeStartColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ItemCodeLen() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.ItemCodeLenColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ItemCodeLen' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.ItemCodeLenColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PriceStart() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.PriceStartColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PriceStart' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.PriceStartColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PriceLen() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.PriceLenColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PriceLen' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.PriceLenColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PriceDecimal() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableScaleTbl.PriceDecimalColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PriceDecimal' in table 'ScaleTbl' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableScaleTbl.PriceDecimalColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
