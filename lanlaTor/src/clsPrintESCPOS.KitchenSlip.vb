' Prints a kitchen slip for one print device from the dataset _dsPnt, using the class's Draw
' helpers, each called with the device address, so the order of calls is the order on paper. Table
' 1 holds one row per item, and the header fields are read from its first row. Row 0 of table 2
' supplies the order number, table reference, memo and address strings. Table 3, table 4 and two
' named tables hold the style codes and bit flags that choose which blocks appear and how they are
' aligned. The slip runs banner, header, items, optional total, memo and address, then the ticket
' number, and DrawEnd closes it.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Management


Partial Public Class clsPrintESCPOS

    ''' <summary>
    ''' Reads row 0 of tables 1 to 4 and of the two named style tables without checking them, so
    ''' each must have at least one row or the indexing throws before anything is drawn. Every line
    ''' is sent through the Draw helpers, and DrawEnd is called once at the end.
    ''' </summary>
    Private Sub PrintDoc_Ktn(ByVal szDevIP As String)
        Dim grandTotal As Double
        Dim headerRow As DataTable
        Dim index As Integer
        Dim xFlag As Integer
        Dim nKtnHdrStyle As Integer
        Dim nPrintStyle As Integer
        Dim nShowItemPriceStyle As Integer

        ' Bit &H20 of this print style prints the order number without the "Table: " prefix, and
        ' it also hides the quantity of items whose price is negative.
        nPrintStyle = _dsPnt.Tables(3).Rows(0)(0)
        ' Price style 1 to 4 selects which amount is shown beside each item; any other value
        ' leaves the price out.
        nShowItemPriceStyle = _dsPnt.Tables("PrintKtnShowItemPriceStyle").Rows(0)(0)
        ' A header style of 0 right-aligns the header fields and puts the type label on the left
        ' before its time. Any other value left-aligns the fields and puts the type label on the
        ' right after the time.
        nKtnHdrStyle = mdUtil.mdVal(_dsPnt.Tables("PrintKtnHeaderStyle").Rows(0)(0))

        Dim szString As String = ""
        index = 0
        grandTotal = 0

        headerRow = _dsPnt.Tables(1)
        ' Flag bits used below: &H1 prints the total, &H2 drops the separators between items, &H4
        ' drops the ATT line, and &H8 joins properties onto the description line.
        xFlag = _dsPnt.Tables(4).Rows(0)(0)

        Dim itemFontStyle As FontStyle
        itemFontStyle = FontStyle.Regular
        ' The index is still 0 here, so the first row's header type decides. Every type other than
        ' NewItem, AddOn and MoveTable, such as ChangeItem and RemoveItem, gets strikeout, and
        ' later only the item at index 0 is drawn struck through.
        If Not (headerRow.Rows(index)("pnthdrType") = enumPntHdrType.NewItem Or headerRow.Rows(index)("pnthdrType") = enumPntHdrType.AddOn Or headerRow.Rows(index)("pnthdrType") = enumPntHdrType.MoveTable) Then
            itemFontStyle = FontStyle.Strikeout
        End If

        ' A non-blank Str06 adds a banner at the top: a caption, then the value in large font,
        ' then a separator.
        If _dsPnt.Tables(2).Rows(0)("Str06").ToString().Trim() <> "" Then
            szString = "Your order number is"
            DrawCentre(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            szString = _dsPnt.Tables(2).Rows(0)("Str06")
            DrawCentre(szString, szDevIP, enumFontSize.Large, enumNextLine.Yes)
            DrawLine(szDevIP)
        End If

        If _bShowKtnName = True Then
            szString = "Dept.: " + headerRow.Rows(0)("pnthdrKtnName")
            DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
        End If

        If nKtnHdrStyle = 0 Then

            If (nPrintStyle And &H20) = &H20 Then
                szString = headerRow.Rows(0)("pnthdrOrderNo")
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            Else
                szString = "Table: " + headerRow.Rows(0)("pnthdrOrderNo")
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If


            If _dsPnt.Tables(2).Rows(0)("Str07") <> "" Then
                szString = "Table Ref No: " + _dsPnt.Tables(2).Rows(0)("Str07")
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If


            If _bShowPax = True Then
                szString = "Pax: " & headerRow.Rows(0)("pnthdrPax")
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If

            ' NewItem and AddOn print the header's own creation time, while ChangeItem, RemoveItem
            ' and MoveTable print RefpnthdrCreateTime. The format is day/month/year followed by
            ' gszTimeFormat.
            If headerRow.Rows(index)("pnthdrType") = enumPntHdrType.NewItem Then
                szString = CDate(headerRow.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            ElseIf headerRow.Rows(index)("pnthdrType") = enumPntHdrType.ChangeItem Then
                szString = "Modify"
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                szString = CDate(headerRow.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            ElseIf headerRow.Rows(index)("pnthdrType") = enumPntHdrType.RemoveItem Then
                szString = "Cancel"
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                szString = CDate(headerRow.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            ElseIf headerRow.Rows(index)("pnthdrType") = enumPntHdrType.MoveTable Then

                szString = "Move Table "
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                szString = CDate(headerRow.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

                ' A table move names both the referenced order number and the current one on the
                ' same line.
                szString = "From " & headerRow.Rows(0)("RefpnthdrOrderNo") & " Change To " & headerRow.Rows(0)("pnthdrOrderNo")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

            ElseIf headerRow.Rows(index)("pnthdrType") = enumPntHdrType.AddOn Then
                szString = "ADD ON"
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                szString = CDate(headerRow.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If

            ' The ATT line is printed unless bit &H4 is set.
            If (xFlag And &H4) = 0 Then
                szString = "ATT: " & headerRow.Rows(0)("pnthdrCreateUser")
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If
        Else

            ' This branch has the same content and conditions as the style-0 branch, with only the
            ' alignment and the order of label and time swapped.
            If (nPrintStyle And &H20) = &H20 Then
                szString = headerRow.Rows(0)("pnthdrOrderNo")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            Else
                szString = "Table: " + headerRow.Rows(0)("pnthdrOrderNo")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

            If _dsPnt.Tables(2).Rows(0)("Str07") <> "" Then
                szString = "Table Ref No: " + _dsPnt.Tables(2).Rows(0)("Str07")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

            If _bShowPax = True Then
                szString = "Pax: " & headerRow.Rows(0)("pnthdrPax")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

            If headerRow.Rows(index)("pnthdrType") = enumPntHdrType.NewItem Then
                szString = CDate(headerRow.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            ElseIf headerRow.Rows(index)("pnthdrType") = enumPntHdrType.ChangeItem Then
                szString = CDate(headerRow.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                szString = "Modify"
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            ElseIf headerRow.Rows(index)("pnthdrType") = enumPntHdrType.RemoveItem Then
                szString = CDate(headerRow.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                szString = "Cancel"
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            ElseIf headerRow.Rows(index)("pnthdrType") = enumPntHdrType.MoveTable Then
                szString = CDate(headerRow.Rows(0)("RefpnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)

                szString = "Move Table "
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
                szString = "From " & headerRow.Rows(0)("RefpnthdrOrderNo") & " Change To " & headerRow.Rows(0)("pnthdrOrderNo")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            ElseIf headerRow.Rows(index)("pnthdrType") = enumPntHdrType.AddOn Then
                szString = CDate(headerRow.Rows(0)("pnthdrCreateTime")).ToString("dd/MM/yyyy " + gszTimeFormat)
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                szString = "ADD ON"
                DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
            End If

            If (xFlag And &H4) = 0 Then
                szString = "ATT: " & headerRow.Rows(0)("pnthdrCreateUser")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

        End If

        DrawLine(szDevIP)

        ' The DBNull test comes first, so the string comparison never sees a null memo. An empty
        ' memo prints nothing and adds no separator.
        If Not IsDBNull(headerRow.Rows(0)("pnthdrTableMemo")) Then
            If headerRow.Rows(0)("pnthdrTableMemo") <> "" Then
                szString = headerRow.Rows(0)("pnthdrTableMemo")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                DrawLine(szDevIP)
            End If
        End If

        ' Each row of table 1 is one item line, drawn as quantity, optional price, then
        ' description. The quantity and price calls do not end the line, so the description
        ' follows on the same printed line.
        For index = 0 To headerRow.Rows.Count - 1

            Dim bPrint As Boolean

            ' A separator goes before every item except the first, unless bit &H2 is set.
            If index <> 0 Then
                If Not (xFlag And &H2) = &H2 Then
                    DrawLine(szDevIP)
                End If
            End If

            bPrint = True
            ' Only the quantity is suppressed for negative-price rows. Their price, description
            ' and share of the total are still produced.
            If (nPrintStyle And &H20) = &H20 Then
                If headerRow.Rows(index)("pntdtlPrice") < 0 Then
                    bPrint = False
                End If
            End If

            If bPrint = True Then
                If Not IsDBNull(headerRow.Rows(index)("pntdtlQty")) Then
                    ' The quantity shows up to four decimals with no trailing zeros, so 2 prints
                    ' as "2x" and 1.5 as "1.5x". A DBNull quantity skips this part.
                    szString = CDec(headerRow.Rows(index)("pntdtlQty")).ToString("##0.####") + "x"
                    If Not itemFontStyle = FontStyle.Regular AndAlso index = 0 Then
                        DrawOut(szString, szDevIP, 11, enumFontSize.Normal, enumFontType.Strikeout, enumNextLine.No)
                    Else
                        DrawOut(szString, szDevIP, 11, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                    End If
                End If
            End If

            ' Take price 10, property add-on 2 and quantity 3. Style 1 prints "10.00", style 2
            ' "30.00", style 3 "12.00" and style 4 "36.00". A negative amount keeps its minus
            ' sign, as in "-10.00".
            If nShowItemPriceStyle = 1 Then
                szString = CDec(mdUtil.mdVal(headerRow.Rows(index)("pntdtlPrice"))).ToString("#,##0.00;-#,##0.00")
            ElseIf nShowItemPriceStyle = 3 Then
                szString = CDec(mdUtil.mdVal(headerRow.Rows(index)("pntdtlPrice")) + mdUtil.mdVal(headerRow.Rows(index)("pntdtlPropAddAmt"))).ToString("#,##0.00;-#,##0.00")
            ElseIf nShowItemPriceStyle = 4 Then
                szString = CDec((mdUtil.mdVal(headerRow.Rows(index)("pntdtlPrice")) + mdUtil.mdVal(headerRow.Rows(index)("pntdtlPropAddAmt"))) * mdUtil.mdVal(headerRow.Rows(index)("pntdtlQty"))).ToString("#,##0.00;-#,##0.00")
            ElseIf nShowItemPriceStyle = 2 Then
                szString = CDec(mdUtil.mdVal(headerRow.Rows(index)("pntdtlPrice")) * mdUtil.mdVal(headerRow.Rows(index)("pntdtlQty"))).ToString("#,##0.00;-#,##0.00")
            Else
                szString = ""
            End If

            ' An empty string means no price style applies, so no price is drawn for this item.
            If szString <> "" Then
                If Not itemFontStyle = FontStyle.Regular AndAlso index = 0 Then
                    DrawOut(szString, szDevIP, 13, enumFontSize.Normal, enumFontType.Strikeout, enumNextLine.No)
                Else
                    DrawOut(szString, szDevIP, 13, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No)
                End If
            End If

            ' With bit &H8 the description and property text share one line, joined by " : ".
            ' Otherwise the properties go on their own line, and only when their view text is
            ' non-empty.
            If (xFlag And &H8) = &H8 Then

                szString = headerRow.Rows(index)("pntdtlDesp1")
                ' PropStringRemoveTableProp first removes the property matching _szTablePropCode
                ' from pntdtlDesp3. PropStringToView then formats what remains according to
                ' _nPropListType.
                Dim szProp As String = clsPrintPOS.PropStringRemoveTableProp(headerRow.Rows(index)("pntdtlDesp3"), _szTablePropCode)
                szString = szString & " : " & clsCommon.PropStringToView(szProp, _nPropListType)
                If Not itemFontStyle = FontStyle.Regular AndAlso index = 0 Then
                    DrawOut(szString, szDevIP, 12, enumFontSize.Normal, enumFontType.Strikeout, enumNextLine.Yes)
                Else
                    DrawOut(szString, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If

            Else

                szString = headerRow.Rows(index)("pntdtlDesp1")
                If Not itemFontStyle = FontStyle.Regular AndAlso index = 0 Then
                    DrawOut(szString, szDevIP, 12, enumFontSize.Normal, enumFontType.Strikeout, enumNextLine.Yes)
                Else
                    DrawOut(szString, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                End If
                Dim szProp As String = clsPrintPOS.PropStringRemoveTableProp(headerRow.Rows(index)("pntdtlDesp3"), _szTablePropCode)
                szString = clsCommon.PropStringToView(szProp, _nPropListType)
                If Not szString.Length = 0 Then
                    If Not itemFontStyle = FontStyle.Regular AndAlso index = 0 Then
                        DrawOut(szString, szDevIP, 12, enumFontSize.Normal, enumFontType.Strikeout, enumNextLine.Yes)
                    Else
                        DrawOut(szString, szDevIP, 12, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                    End If
                End If

            End If

            ' The total adds (price + property add-on) × quantity for every row, whatever the
            ' price style or negative-price hiding. With 10, 2 and 3 the row adds 36.
            grandTotal = grandTotal + ((mdUtil.mdVal(headerRow.Rows(index)("pntdtlPrice")) + mdUtil.mdVal(headerRow.Rows(index)("pntdtlPropAddAmt"))) * mdUtil.mdVal(headerRow.Rows(index)("pntdtlQty")))

        Next

        If (xFlag And &H1) = &H1 Then
            DrawLine(szDevIP)
            ' The running Double total is converted to Decimal and formatted with thousands
            ' separators and two decimals, prefixed by the currency symbol.
            szString = "Total (" + gszCurrencySymbol + "): " + CType(grandTotal, Decimal).ToString("#,##0.00;-#,##0.00")
            DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)
        End If

        ' The memo block needs the registry value KtnShowDvMemo to equal "1", with "0" used when
        ' it is absent, and Str08 to be non-empty.
        If mdRegistry.mdRegGetLocalMachineString("KtnShowDvMemo", "0") = "1" Then

            If _dsPnt.Tables(2).Rows(0)("Str08") <> "" Then
                DrawLine(szDevIP)
                szString = "Memo : "
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                szString = _dsPnt.Tables(2).Rows(0)("Str08")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

        End If

        ' The delivery address follows the same rule as the memo, using the value KtnShowDvAddr
        ' and Str09.
        If mdRegistry.mdRegGetLocalMachineString("KtnShowDvAddr", "0") = "1" Then

            If _dsPnt.Tables(2).Rows(0)("Str09") <> "" Then
                DrawLine(szDevIP)
                szString = "Delivery Address : "
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
                szString = _dsPnt.Tables(2).Rows(0)("Str09")
                DrawOut(szString, szDevIP, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Yes)
            End If

        End If

        ' print ticket no.
        DrawLine(szDevIP)
        Dim nTicketNo As Integer
        ' The ticket number comes from pnthdrIndex on the first row and is converted to Integer by
        ' the assignment.
        nTicketNo = headerRow.Rows(0)("pnthdrIndex")
        szString = "Ticket no: " + nTicketNo.ToString
        DrawRight(szString, szDevIP, enumFontSize.Normal, enumNextLine.Yes)

        ' DrawEnd is called after every line has been drawn, so anything added to the slip must
        ' come before it.
        DrawEnd(szDevIP)

    End Sub


End Class
