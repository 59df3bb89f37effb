''' <summary>
''' Typed DataSet behind the selectable button lists (clsShare.AssignSelectBtn_Init): one btn row per
''' button, with its id, caption and whether it is the selected one.
''' </summary>
Partial Public Class dsButton
    Inherits DataSet

    Public Sub New()
        DataSetName = "dsButton"
        Tables.Add(New btnDataTable)
    End Sub

    Public Class btnDataTable
        Inherits TypedTableBase(Of btnRow)

        Public Sub New()
            TableName = "btn"
            Columns.Add("btid", GetType(Integer))
            Columns.Add("btName", GetType(String))
            Columns.Add("btSelect", GetType(Boolean))
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As btnRow
            Get
                Return CType(Rows(index), btnRow)
            End Get
        End Property

        Public Function NewbtnRow() As btnRow
            Return CType(NewRow(), btnRow)
        End Function

        Public Sub AddbtnRow(ByVal row As btnRow)
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New btnRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(btnRow)
        End Function
    End Class

    Public Class btnRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property btid As Integer
            Get
                Return CInt(Me("btid"))
            End Get
            Set(ByVal value As Integer)
                Me("btid") = value
            End Set
        End Property

        Public Property btName As String
            Get
                Return CStr(Me("btName"))
            End Get
            Set(ByVal value As String)
                Me("btName") = value
            End Set
        End Property

        Public Property btSelect As Boolean
            Get
                Return CBool(Me("btSelect"))
            End Get
            Set(ByVal value As Boolean)
                Me("btSelect") = value
            End Set
        End Property
    End Class
End Class
