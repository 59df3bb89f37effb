Imports System.Data.SqlClient

' Helpers of the POS job tests: SQL on the test's database with values as parameters, and a driver
' for the dialogs a job opens with ShowDialog. While the job runs, a timer hands each form that is
' shown to the test's answer, once; the program's own message box (dlgMsgBox) is answered with its
' first button (OK or Yes) and its text kept in Messages.
Public Module PosDialogs

    Public ReadOnly Messages As New List(Of String)

    Public Function Sql(ByVal szSQL As String, ParamArray aVal() As Object) As DataTable
        Dim dt As New DataTable
        Using cn As New SqlConnection(mdConst.mdGetSQLConnectString())
            cn.Open()
            Using cmd As New SqlCommand(szSQL, cn)
                For i As Integer = 0 To aVal.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, aVal(i))
                Next
                Using rd As SqlDataReader = cmd.ExecuteReader()
                    dt.Load(rd)
                End Using
            End Using
        End Using
        Return dt
    End Function

    Public Function SqlValue(ByVal szSQL As String, ParamArray aVal() As Object) As Object
        Dim dt As DataTable = Sql(szSQL, aVal)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0))
    End Function

    ' answer gets each shown form and returns what to do with it (run once, from the message loop), or
    ' Nothing for a form it leaves alone.
    Public Sub Answering(ByVal answer As Func(Of Form, Action), ByVal job As Action)
        Dim lstSeen As New List(Of Form)
        Messages.Clear()
        Using tmr As New Timer With {.Interval = 150}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                         If Not f.Visible OrElse lstSeen.Contains(f) Then Continue For
                                         Dim frm As Form = f
                                         If TypeOf f Is dlgMsgBox Then
                                             lstSeen.Add(f)
                                             Messages.Add(CType(f, dlgMsgBox).lbMsg.Text)
                                             f.BeginInvoke(Sub() CType(frm, dlgMsgBox).bt1.PerformClick())
                                         ElseIf f.GetType().Name = "MessageBoxForm" Then
                                             lstSeen.Add(f)
                                             Messages.Add(f.Text)
                                             f.DialogResult = DialogResult.OK
                                         Else
                                             Dim act As Action = answer(f)
                                             lstSeen.Add(f)
                                             If act IsNot Nothing Then f.BeginInvoke(act)
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            job()
        End Using
    End Sub

End Module
