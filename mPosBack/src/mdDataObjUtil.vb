' Reads, writes and deletes the current row of a DataGrid whose DataSource is a DataView, and sets
' the date format and null handling of DataGrid column styles. The row helpers index the view by
' CurrentRowIndex and then reach the underlying DataRow, so the row they find follows the view's
' sort and filter order.
Imports System.Globalization.CultureInfo

Imports System.Globalization.DateTimeFormatInfo
Imports System.Threading

Module mdDataObjUtil
   ''dataObj's Utilites

   '' use DataView
   Property mdGetSelDataViewValue(ByVal dgList As DataGrid, ByVal szColName As String) As Object
      Get
         ' The cast requires DataSource to be a DataView, otherwise it throws.
         Dim dv As DataView = dgList.DataSource
         Return dv(dgList.CurrentRowIndex).Row(szColName)
      End Get
      Set(ByVal Value As Object)
         Dim dv As DataView = dgList.DataSource
         dv(dgList.CurrentRowIndex).Row(szColName) = Value
      End Set
   End Property
   Property mdGetSelDataViewValue(ByVal dgList As DataGrid, ByVal nIndex As Integer) As Object
      Get
         Dim dv As DataView = dgList.DataSource
         Return dv(dgList.CurrentRowIndex).Row(nIndex)
      End Get
      Set(ByVal Value As Object)
         Dim dv As DataView = dgList.DataSource
         dv(dgList.CurrentRowIndex).Row(nIndex) = Value
      End Set
   End Property
   Sub mdDeleteSelDataViewRow(ByVal dgList As DataGrid)
      Dim dv As DataView = dgList.DataSource, dt As DataTable = dv.Table

      If dt.Rows.Count = 0 Then Exit Sub
      ' The row is located through the view but removed from the table itself. An empty table is
      ' checked first so that indexing the view is skipped.
      dt.Rows.Remove(dv(dgList.CurrentRowIndex).Row)
   End Sub

   Sub mdSetDataGridDateTimeFormat(ByRef dgColumnStyles As DataGridTextBoxColumn, Optional ByVal bTime As Boolean = True)
      If bTime Then
         ' The culture's short date pattern is followed by a 12-hour time with an AM/PM
         ' designator.
         dgColumnStyles.Format = Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern & _
       " hh:mm tt"
      Else
         dgColumnStyles.Format = Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern
      End If
   End Sub

   Sub mdSetDataGridAllowNull(ByRef dgColumnStyles As DataGridBoolColumn, ByVal bAllowNull As Boolean)
      dgColumnStyles.AllowNull = bAllowNull
   End Sub

End Module
