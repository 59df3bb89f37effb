' Decides whether a WhatsApp message of a given kind is enabled, using one batch query that reads
' a settings row from TCommon and the merchant id from TCompany. IsWhatsApp returns True only when
' both rows exist with non-empty values and bit 1 of the option integer is set. For types 1, 2 and
' 3 it also needs bit 2, 4 or 8 to be set.
Imports mPosBack.clsSQLConn

Public Class clsToWhatsApp

    ''' <summary>
    ''' Values 1 to 3 match the nType codes that IsWhatsApp tests against bits 2, 4 and 8.
    ''' </summary>
    Public Enum enumMsgType
        Non = 0
        TypeEOD = 1
        TypeCloseCashier = 2
        TypeTrans = 3
    End Enum

    Public Shared Function IsWhatsApp(ByVal nType As Integer) As Boolean
        Dim bRv As Boolean = False
        Dim ds As New DataSet
        Dim opt As Integer

        ' The two SELECTs in one batch fill Tables(0) from TCommon and Tables(1) from TCompany.
        Dim szSQL As String = " Select " _
                            & " comInt32,comString" _
                            & " From TCommon Where comid=" & enumTCommon.WhatsApp & " "
        szSQL &= " Select cmpMchtId " _
               & " from TCompany; "

        Dim MCHTID As String
        Dim AdminNo As String

        Using cn As New clsSQLConn(mdGetSQLConnectString)
            cn.FillData(szSQL, ds, Nothing)
        End Using

        With ds.Tables(0)
            ' Exit Function returns False, also when a table has no row.
            If .Rows.Count = 0 Then Exit Function
            If .AsEnumerable()(0).Item("comInt32") Is DBNull.Value Then Exit Function
            If .AsEnumerable()(0).Item("comString") Is DBNull.Value Then Exit Function
            If .AsEnumerable()(0).Item("comString") = "" Then Exit Function
        End With

        With ds.Tables(1)
            If .Rows.Count = 0 Then Exit Function
            If .AsEnumerable()(0).Item("cmpMchtId") Is DBNull.Value Then Exit Function
            If .AsEnumerable()(0).Item("cmpMchtId") = "" Then Exit Function
        End With

        ' Only the first row of each table is read, and any extra rows are ignored.
        AdminNo = ds.Tables(0).AsEnumerable()(0).Item("comString")
        opt = ds.Tables(0).AsEnumerable()(0).Item("comInt32")
        MCHTID = ds.Tables(1).AsEnumerable()(0).Item("cmpMchtId")

        ' With opt = 5 (bits 1 and 4), nType 2 gives True and nType 1 gives False. Any other nType
        ' passes on bit 1 alone.
        If opt And 1 Then
            If nType = 1 Then
                If opt And 2 Then
                Else
                    Exit Function
                End If
            ElseIf nType = 2 Then
                If opt And 4 Then
                Else
                    Exit Function
                End If
            ElseIf nType = 3 Then
                If opt And 8 Then
                Else
                    Exit Function
                End If

            End If
            bRv = True
        End If

        Return bRv
    End Function


    Public Shared Function RunWhatsApp(ByVal szMsg As String, ByVal nType As Integer) As String
        Dim szRv As String

        Return szRv
    End Function

End Class
