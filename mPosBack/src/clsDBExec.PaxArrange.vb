' Prices the order lines still marked "X" in odrdtlDesp3 according to the order's pax count, using
' two comma-separated rule files in the work folder's Fomular directory. PaxArrange first tags
' each detail row with a food type taken from the root category of its menu item via FoodType.txt.
' It then counts type 1 and type 2 rows, adds extra type 2 weight for type 3 and type 5 items, and
' matches those counts against formular.txt to choose a sized price such as "04人". Unmatched rows
' fall back to a price named after the pax count, or to the largest-sized price. IsEntitleDiscount
' separately reports whether an item has a point price above zero.
Imports mPosBack.clsDBSetting 'for connection string, password encrypt,executing sql and reading value
Imports mPosBack.mdDBUtil 'to create string,number in sql

Imports mPosBack.mdDBExec ' for store saving(insert & update), excuting sp(stored procedure)
Imports mPosBack.mdSqlComm ' for data filling(table,dataset,value by single sql),transaction,data insertion, updating, getting,simple updating

Imports CtrlLlsen.clsApp

Imports RockeyMyKad
Imports RockeyMyKad.clsKeyCode 'For check key code 20131219


Imports System.Globalization 'for number format

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports DevExpress.XtraRichEdit.API.Native

Imports Newtonsoft
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.Data.SqlClient

Imports System.Security.Cryptography
Partial Public Class clsDBExec


#Region "mod paxAuto"

    ''' <summary>
    ''' Edits dtOdrDtl rows in place (odrdtlDesp3, odrdtlPrice, odrdtlLineAmt) and reads only the
    ''' first row of dtOdrHdr.
    ''' </summary>
    Public Shared Function PaxArrange(ByRef dtOdrHdr As DataTable _
                                      , ByRef dtOdrDtl As DataTable _
                                      , ByVal dtOdrDtlRowVersion As DataTable _
                                      , ByVal szCmd As String _
                                      , ByVal szUserName As String _
                                      , ByRef szErr As String _
                                      , ByRef lstPntHdrid As List(Of Integer) _
                                      ) As Boolean

        ' Without the matching key code, the method reports success without touching any row.
        If clsKeyCode.GetKeyCode <> "K3yHt6" Then
            Return True
        End If

        Dim dt As New DataTable
        Dim mysql As String

        Dim lstFT As New List(Of Integer)


        If dtOdrHdr.Rows(0)("odrhdrPax") Is System.DBNull.Value Then

            clsCommon.LogException("Error PAX, dtOdrHdr.Rows(0)(odrhdrPax) Is DBNull.Value", Nothing)
            Return False
        End If

        Dim iPAX As Integer = CType(dtOdrHdr.Rows(0)("odrhdrPax"), Integer)

        ' With zero pax, each row still marked "X" is logged by its odrdtlDesp1, and the method
        ' returns False without pricing anything.
        If iPAX = 0 Then 'no pax check, assign no qty
            For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
                If CType(dtOdrDtl.Rows(i)("odrdtlDesp3"), String).Trim = "X" Then
                    clsCommon.LogException("Error PAX: " + CType(dtOdrDtl.Rows(i)("odrdtlDesp1"), String).Trim, Nothing)
                End If
            Next
            Return False
        End If


        ' Each formular.txt line is read as type, pax, count, size and optional further fields. A
        ' missing formular.txt returns True, but a missing FoodType.txt returns False.
        Dim szFile As String = clsCommon.GetWorkFolder & "\Fomular\formular.txt"
        Dim aStrItems As String()
        Dim aStrSplited As String() = {","}



        If (IO.File.Exists(szFile) = False) Then
            clsCommon.LogException("Error PAX, If (IO.File.Exists(szFile) = False) Then", Nothing)
            Return True '20150122
        End If

        Dim aStrCookMthd As String() = IO.File.ReadAllLines(szFile)

        szFile = clsCommon.GetWorkFolder & "\Fomular\FoodType.txt"
        If (IO.File.Exists(szFile) = False) Then
            clsCommon.LogException("Error PAX, If (IO.File.Exists(szFile) = False) Then", Nothing)
            Return False
        End If

        Dim aStrFdType As String() = IO.File.ReadAllLines(szFile)


        Dim strFT As String = ""
        Dim bFound As Boolean

        Try
            ' Builds lstFT with exactly one entry per detail row, in row order, so lstFT(i) is
            ' later read as the type of dtOdrDtl row i.
            For i As Integer = 0 To dtOdrDtl.Rows.Count - 1

                strFT = "" '-(A),non-aw(B),a-la-carte(C)
                dt = New DataTable

                ' The item is found by its name in odrdtlDesp1, and only the first match is used.
                ' A name with no match leaves strFT empty, giving type 0.
                mysql = "(select top 1 mnitmid from TMnItem where mnitmName=N'" & mdDBUtil.mdSQLMkStr(dtOdrDtl.Rows(i)("odrdtlDesp1")) & "')"
                mdSqlComm.mdSQLFillData(mysql, dt, Nothing)

                If dt.Rows.Count = 0 Then
                    'need to check p-rolls specification
                Else
                    mysql = "select top 1 mncatid from VMapItmCat where mnitmid =" & dt.Rows(0)(0)
                    dt.Dispose()
                    dt = New DataTable
                    mdSqlComm.mdSQLFillData(mysql, dt, Nothing)
                    If dt.Rows.Count = 0 Then
                        'no cat
                    Else

                        Dim iParentCatid As Integer = CType(dt.Rows(0)(0), Integer)

                        ' Climbs VCatHierachy until the parent id is 0 and keeps that root
                        ' category's name. For example, category 12 with parent 4, whose parent is
                        ' 0, yields the name of category 4. If a lookup returns no row, Rows(0)
                        ' throws and the catch below rethrows.
                        While True
                            dt.Dispose()
                            dt = New DataTable
                            mysql = "select  top 1 mncatParentid,mncatName from VCatHierachy where mncatid=" & iParentCatid

                            mdSqlComm.mdSQLFillData(mysql, dt, Nothing)
                            If dt.Rows(0)(0) = 0 Then
                                strFT = CType(dt.Rows(0)(1), String)
                                Exit While
                            Else
                                iParentCatid = CType(dt.Rows(0)(0), Integer)
                            End If
                        End While

                    End If

                End If

                If strFT = "" Then '--(A)--

                    lstFT.Add(0)

                Else

                    ' FoodType.txt lines are name,type. Blank lines and lines starting with "rem"
                    ' are skipped, the first matching name wins, and an unknown name gives type 0.
                    bFound = False
                    For j As Integer = 0 To aStrFdType.Length - 1
                        If aStrFdType(j).Trim = "" Then
                            Continue For '-- blank row, get next line
                        End If
                        If aStrFdType(j).Trim.ToLower.StartsWith("rem") Then
                            Continue For '-- comment start with "Rem", get next line
                        End If

                        aStrItems = aStrFdType(j).Split(aStrSplited, StringSplitOptions.RemoveEmptyEntries)

                        If aStrItems(0).Trim = strFT Then
                            lstFT.Add(CType(mdUtil.mdVal(aStrItems(1)), Integer))
                            bFound = True
                            Exit For
                        End If 'xFT value
                    Next
                    If Not bFound Then
                        lstFT.Add(0)
                    End If

                End If


            Next

        Catch ex As Exception
            ' Rethrows with the line number of the innermost stack frame, keeping the original
            ' exception as the inner one.
            Throw New Exception("PaxArrange- Line: " & New StackTrace(ex, True).GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        End Try

        ' iW ends as the count of type 1 rows. iT starts as the count of type 2 rows and is raised
        ' further by the next loop.
        Dim iW As Integer = 0 'non-aw count
        Dim iT As Integer = 0 'TB
        Dim iNo As Integer


        For i As Integer = 0 To lstFT.Count - 1
            If lstFT(i) = 1 Then
                iW += 1 '(wet cook)
            ElseIf lstFT(i) = 2 Then
                iT += 1 'Dry,roast(TB) cook
            End If
        Next


        ' This pass matches FoodType.txt names against the item description itself rather than the
        ' root category name. Only types 3 and 5 change iT here.
        For iRow As Integer = 0 To dtOdrDtl.Rows.Count - 1
            Dim strItemDesp As String = CType(dtOdrDtl.Rows(iRow)("odrdtlDesp1"), String)
            bFound = False
            For i As Integer = 0 To aStrFdType.Length - 1
                If aStrFdType(i).Trim = "" Then
                    Continue For '-- blank row, get next line
                End If
                If aStrFdType(i).Trim.ToLower.StartsWith("rem") Then
                    Continue For '-- comment start with "Rem", get next line
                End If

                aStrItems = aStrFdType(i).Split(aStrSplited, StringSplitOptions.RemoveEmptyEntries)

                If aStrItems(0).Trim = strItemDesp Then
                    If mdUtil.mdVal(aStrItems(1)) = 3 Then 'dioff

                        ' The number held in odrdtlDesp3 adds weight by pax bracket. With 3 pax or
                        ' fewer, 601–800 adds 1, 801–1000 adds 2, 1001–1300 adds 3 and 1301–1500
                        ' adds 4. For example, 900 adds 2. Values of 600 or less, or above 1500,
                        ' add nothing.
                        Dim iDesp3No As Integer = CType(mdUtil.mdVal(dtOdrDtl.Rows(iRow)("odrdtlDesp3")), Integer)
                        If iPAX <= 3 Then

                            If iDesp3No > 600 AndAlso iDesp3No <= 800 Then
                                iT = iT + 1
                            ElseIf iDesp3No > 800 AndAlso iDesp3No <= 1000 Then
                                iT = iT + 2
                            ElseIf iDesp3No > 1000 AndAlso iDesp3No <= 1300 Then
                                iT = iT + 3
                            ElseIf iDesp3No > 1300 AndAlso iDesp3No <= 1500 Then
                                iT = iT + 4
                            End If

                        ElseIf iPAX <= 7 Then

                            ' For 4 to 7 pax, 801–1000 adds 1, 1001–1300 adds 2 and 1301–1500 adds
                            ' 3. Values of 800 or less add nothing.
                            If iDesp3No > 600 AndAlso iDesp3No > 800 AndAlso iDesp3No <= 1000 Then
                                iT = iT + 1
                            ElseIf iDesp3No > 1000 AndAlso iDesp3No <= 1300 Then
                                iT = iT + 2
                            ElseIf iDesp3No > 1300 AndAlso iDesp3No <= 1500 Then
                                iT = iT + 3
                            End If

                        ElseIf iPAX <= 10 Then

                            ' For 8 to 10 pax, only 1001–1300 (adds 1) and 1301–1500 (adds 2)
                            ' count.
                            If iDesp3No > 600 AndAlso iDesp3No > 800 AndAlso iDesp3No > 1000 AndAlso iDesp3No <= 1300 Then
                                iT = iT + 1
                            ElseIf iDesp3No > 1300 AndAlso iDesp3No <= 1500 Then
                                iT = iT + 2
                            End If

                        ElseIf iPAX <= 13 Then

                            ' For 11 to 13 pax, only 1301–1500 adds one. Above 13 pax, nothing is
                            ' added.
                            If iDesp3No > 600 AndAlso iDesp3No > 800 AndAlso iDesp3No > 1000 AndAlso iDesp3No > 1300 AndAlso iDesp3No <= 1500 Then
                                iT = iT + 1
                            End If

                        ElseIf iPAX <= 15 Then

                        End If

                    End If

                    ' A type 5 item adds one to iT only when pax is 5 or fewer.
                    If mdUtil.mdVal(aStrItems(1)) = 5 Then
                        If iPAX <= 5 Then
                            iT = iT + 1
                        ElseIf iPAX <= 10 Then

                        End If
                    End If

                    ' Only the first FoodType.txt line naming the item is applied.
                    Exit For
                End If
            Next

        Next

        'Count total, if cook method found , allocate Qty
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            bFound = False
            ' Only rows still marked "X" are priced; every other row keeps its values.
            If CType(dtOdrDtl.Rows(i)("odrdtlDesp3"), String).Trim = "X" Then

                For j As Integer = 0 To aStrCookMthd.Length - 1
                    If aStrCookMthd(j).Trim = "" Then
                        Continue For '-- blank row, get next line
                    End If
                    If aStrCookMthd(j).Trim.ToLower.StartsWith("rem") Then
                        Continue For '-- comment start with "Rem", get next line
                    End If

                    aStrItems = aStrCookMthd(j).Split(aStrSplited, StringSplitOptions.RemoveEmptyEntries)

                    ' iNo takes the count matching the row's type, so type 1 rows compare against
                    ' iW and type 2 rows against iT.
                    If lstFT(i) = 1 Then
                        iNo = iW
                    End If
                    If lstFT(i) = 2 Then
                        iNo = iT
                    End If

                    ' On lines with five or more fields, field 2 acts as a minimum. With
                    ' "2,8,3,6,x" and iT = 5, field 2 becomes 5, so the line matches whenever iT
                    ' is 3 or more.
                    If aStrItems.Length >= 5 Then
                        'min pax for major pax
                        If CType(aStrItems(2), Double) < iNo Then
                            aStrItems(2) = CStr(iNo)
                        End If
                    End If

                    ' A line matches when its type, count and pax all equal the row's. For
                    ' example, a type 1 row with iW = 2 in a 6-pax order matches "1,6,2,4" and
                    ' gets the "04人" price.
                    If lstFT(i) = CType(aStrItems(0), Double) AndAlso iNo = CType(aStrItems(2), Double) AndAlso iPAX = CType(aStrItems(1), Double) Then

                        dt = New DataTable
                        ' The price name is the size as two digits plus "人" (8 becomes "08人"). If
                        ' no such price exists, the search goes on with the next formula line.
                        mysql = "select top 1 mapItmPricePrice from VMapItmPrice where mnitmid =" & dtOdrDtl.Rows(i)("mnitmid") & " and mnPriceName=N'" & mdVal(aStrItems(3)).ToString("00") & "人" & "'"
                        mdSqlComm.mdSQLFillData(mysql, dt, Nothing)

                        If dt.Rows.Count > 0 Then
                            dtOdrDtl.Rows(i)("odrdtlDesp3") = mdVal(aStrItems(3)).ToString("00") & "人"
                            dtOdrDtl.Rows(i)("odrdtlPrice") = dt.Rows(0)(0)
                            bFound = True
                            Exit For
                        End If
                    End If

                Next

                ' When no formula line yields a price, the row falls back to a price named after
                ' the pax count.
                If Not bFound Then
                    'a la carte

                    dt = New DataTable
                    'special
                    Dim tmpPax As Integer = CType(dtOdrHdr.Rows(0)("odrhdrPax"), Integer)
                    Const szChangeDefault As String = "人"

                    ' A pax of 8 gives "08人".
                    Dim sztmp As String = tmpPax.ToString("00") & szChangeDefault

                    mysql = "select top 1 mapItmPricePrice from VMapItmPrice where mnitmid =" & dtOdrDtl.Rows(i)("mnitmid") & " and mnPriceName=N'" & sztmp & "'"
                    mdSqlComm.mdSQLFillData(mysql, dt, Nothing)

                    ' With no pax-named price, the row takes the price whose name has the largest
                    ' numeric value, and a tie keeps the first one read. An item with no prices at
                    ' all gets "00人" and a price of 0.
                    If dt.Rows.Count = 0 Then
                        Dim MaxPNValue As Integer = 0
                        Dim tempPNValue As Integer = 0

                        Dim tmpPrice As Decimal

                        mysql = "select  mnPriceName,mapItmPricePrice from VMapItmPrice where mnitmid =" & dtOdrDtl.Rows(i)("mnitmid") & " "
                        mdSqlComm.mdSQLFillData(mysql, dt, Nothing)
                        For ii As Integer = 0 To dt.Rows.Count - 1
                            tempPNValue = CInt(mdUtil.mdVal(dt.Rows(ii)("mnPriceName"))) ' for 20, 20++, 20+++

                            If tempPNValue > MaxPNValue Then
                                MaxPNValue = tempPNValue
                                tmpPrice = mdUtil.mdVal(dt.Rows(ii)("mapItmPricePrice"))
                            End If

                        Next
                        bFound = True

                        dtOdrDtl.Rows(i)("odrdtlDesp3") = MaxPNValue.ToString("00") & "人"
                        dtOdrDtl.Rows(i)("odrdtlPrice") = tmpPrice

                    Else
                        bFound = True

                        dtOdrDtl.Rows(i)("odrdtlDesp3") = sztmp
                        dtOdrDtl.Rows(i)("odrdtlPrice") = dt.Rows(0)(0)

                    End If


                End If
                If bFound Then

                    ' The line price adds both property amounts to the chosen price before any
                    ' percentage is applied.
                    Dim decTmpPrice As Decimal = CType(dtOdrDtl.Rows(i)("odrdtlPrice") _
                                                        + dtOdrDtl.Rows(i)("odrdtlPropAddAmt") _
                                                        + dtOdrDtl.Rows(i)("odrdtlPropMinusAmt") _
                                                        , Decimal)
                    ' A positive percent raises the price and a negative one lowers it. For
                    ' example, 30 + 2 + (−1) = 31 at −10 gives 27.9.
                    If dtOdrDtl.Rows(i)("odrdtlPropMinusPercent") > 0 Then
                        decTmpPrice += decTmpPrice / 100 * dtOdrDtl.Rows(i)("odrdtlPropMinusPercent")
                    ElseIf dtOdrDtl.Rows(i)("odrdtlPropMinusPercent") < 0 Then
                        decTmpPrice -= decTmpPrice / 100 * -dtOdrDtl.Rows(i)("odrdtlPropMinusPercent")
                    End If

                    ' The result is rounded to two decimals through the format string and read
                    ' back with mdVal. Continuing the example, a quantity of 2 gives 55.80.
                    dtOdrDtl.Rows(i)("odrdtlLineAmt") = mdUtil.mdVal(mdUtil.mdVal(CType(decTmpPrice * dtOdrDtl.Rows(i)("odrdtlQty"), Decimal).ToString("#,##0.00;-#,##0.00")))

                End If
            End If
        Next

        ' Rows still marked "X" are only logged; the method still returns True.
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            bFound = False
            If CType(dtOdrDtl.Rows(i)("odrdtlDesp3"), String).Trim = "X" Then
                clsCommon.LogException("Error PAX, still hv 'X' ", Nothing)
            End If
        Next


        Return True

    End Function

    ''' <summary>
    ''' Returns True only when the item's point price is above zero. A NULL point price counts as 0.
    ''' </summary>
    Private Shared Function IsEntitleDiscount(ByVal mnitmid As Integer, ByVal stoitmid As Integer) As Boolean
        IsEntitleDiscount = False
        Dim dt As DataTable
        Dim mysql As String = ""

        dt = New DataTable

        ' mnitmid takes precedence over stoitmid, and when neither is positive the method returns
        ' False without querying.
        If mnitmid > 0 Then
            mysql = " SELECT ISNULL(mnitmPointPrice,0) FROM TMnItem WHERE mnitmid=" & mnitmid
        ElseIf stoitmid > 0 Then
            mysql = " SELECT ISNULL(stoitmPointPrice,0) FROM TStoItmAcc WHERE stoitmid=" & stoitmid
        Else
            Return False
        End If

        mdSqlComm.mdSQLFillData(mysql, dt, Nothing)

        If dt.Rows.Count > 0 Then
            If dt.Rows(0)(0) > 0 Then
                Return True
            End If
        End If

        Return IsEntitleDiscount
    End Function


#End Region

End Class
