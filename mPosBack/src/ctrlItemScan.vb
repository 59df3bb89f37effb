''' <summary>
''' A user control that looks up a stock item from a typed code and passes the matching row, with
''' the entered quantity, to whoever handles ItemFound. Setting SetFormType runs DoInit, which
''' chooses the SQL filter, the price column and whether the purchase or sales default unit is used,
''' and shows or hides the price box. Pressing Enter in the code box builds the query through
''' SQLFindItemString, fills _dtAddItem and shows its first row. Pressing Enter in the quantity box
''' writes Qty into that row, raises ItemFound and clears the inputs. FindItem runs the same query
''' for callers.
''' </summary>
Public Class ctrlItemScan
    ''' <summary>
    ''' The row passed is the first lookup row, with Qty already replaced by the typed quantity.
    ''' </summary>
    Delegate Sub ItemFoundEventHandler(ByVal sender As Object, ByVal drRet As DataRow)
    Event ItemFound As ItemFoundEventHandler
    Enum enumFormType
        Non = 0
        StockAdjustment
        PurchaseInOutExpenses
        PurchaseInOutRcvRtn
        BranchesStockTransfer
        SalesInvoice
    End Enum
    ''' <summary>
    ''' True only between a successful lookup and the quantity Enter that raises ItemFound.
    ''' </summary>
    Private bItemFound As Boolean
    Private _dtAddItem As DataTable
    ''' <summary>
    ''' Until SetFormType is assigned, DoInit has not run, so the filter and price column keep these
    ''' defaults.
    ''' </summary>
    Private _nType As enumFormType = enumFormType.Non
    Private _bShowCost As Boolean = True
    Private _szCond As String = ""
    Private _szPriceCol As String = ""
    Private _bUseUOM As Boolean = False
    Private _bIsPurchase As Boolean = True
    ''' <summary>
    ''' Each assignment reruns DoInit, which also sets the visibility of the price label and box.
    ''' </summary>
    Public Property SetFormType() As enumFormType
        Get
            Return _nType
        End Get
        Set(ByVal value As enumFormType)
            _nType = value
            DoInit()
        End Set
    End Property
    Public Sub SetPriceColumns(ByVal szPriceCol As String)
        _szPriceCol = szPriceCol
    End Sub
    ''' <summary>
    ''' Uses the current filter and price column, and returns Nothing instead of an empty table when
    ''' nothing matches.
    ''' </summary>
    Public Function FindItem(ByVal szSchVal As String) As DataTable
        Dim szSQL As String = ""
        Dim dt As New DataTable

        szSQL = SQLFindItemString(szSchVal, _szCond, _bIsPurchase, _szPriceCol)
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Return Nothing
        Else
            Return dt
        End If
    End Function
    Private Sub DoInit()

        If gModuleType And enumModuleType.UOM Then
            _bUseUOM = True
        End If

        ' Base filter for the current branch excludes inactive items and items of type 2; only the
        ' expenses case replaces it, keeping type 2 items that cannot be sold.
        _szCond = "bchid=" & gnBchid & " AND stoitmActive=1 AND stoitmType<>2"
        _szPriceCol = "stoitmMvAvg"
        ' For Non, the base filter and stoitmMvAvg stay in place, and _bIsPurchase keeps its
        ' previous value, which defaults to True.
        Select Case _nType
            Case enumFormType.StockAdjustment
                _bIsPurchase = True
                _szPriceCol = "stoitmMvAvg"
                ' The bitwise And with the user level is nonzero only when the cost-viewing flag
                ' is set, so CBool turns it into True.
                _bShowCost = CBool(glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost)
            Case enumFormType.BranchesStockTransfer
                _bIsPurchase = True
                _szPriceCol = "stoitmMvAvg"
                _bShowCost = CBool(glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost)
            Case enumFormType.PurchaseInOutExpenses
                _bIsPurchase = True
                _szCond = "bchid=" & gnBchid & " AND stoitmActive=1 AND stoitmCanSell=0 AND stoitmType=2"
                _szPriceCol = "stoitmCostPrice"
                _bShowCost = CBool(glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost)
            Case enumFormType.PurchaseInOutRcvRtn
                _bIsPurchase = True
                _szPriceCol = "stoitmCostPrice"
                _bShowCost = CBool(glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost)
            Case enumFormType.SalesInvoice
                _bIsPurchase = False
                _szPriceCol = "stoitmPrice"
                _bShowCost = True
        End Select
        lbPrice.Visible = _bShowCost
        txtPrice.Visible = _bShowCost
    End Sub
    
    Private Sub txtItmCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItmCode.KeyPress
        ' Every key press clears the found state and the other boxes, so an edited code must be
        ' looked up again before a quantity Enter can raise the event.
        bItemFound = False
        txtItmName.Text = ""
        txtUnitName.Text = ""
        txtQty.Text = ""
        txtPrice.Text = ""
        If e.KeyChar = Chr(Keys.Enter) Then
            ' A blank code returns without querying.
            If txtItmCode.Text.Trim = "" Then Return

            Dim szSQL As String = ""
            _dtAddItem = New DataTable

            szSQL = SQLFindItemString(txtItmCode.Text.Trim, _szCond, _bIsPurchase, _szPriceCol)
            mdSQLFillData(szSQL, _dtAddItem, Nothing)

            ' When several unit rows come back, only the first is shown and later sent.
            If _dtAddItem.Rows.Count > 0 Then
                txtItmName.Text = _dtAddItem.Rows(0)("stoitmName")
                txtUnitName.Text = _dtAddItem.Rows(0)("UnitName")
                txtPrice.Text = _dtAddItem.Rows(0)("Price")
                txtItmName.ForeColor = Color.Black
                bItemFound = True
                txtQty.Text = 1
                txtQty.Focus()
            Else
                txtItmName.Text = "Item Not Found"
                txtItmName.ForeColor = Color.Red
                bItemFound = False
                txtItmCode.SelectAll()
            End If
        End If
    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            If _dtAddItem IsNot Nothing AndAlso _dtAddItem.Rows.Count > 0 AndAlso bItemFound Then
                Dim dr As DataRow = _dtAddItem.Rows(0)
                ' AcceptChanges leaves the row unmodified after the quantity is written, before it
                ' goes to the handler.
                dr("Qty") = mdUtil.mdVal(txtQty.Text)
                dr.AcceptChanges()
                RaiseEvent ItemFound(Me, dr)
                ' Clearing the flag stops a second Enter from raising the same row again.
                bItemFound = False
                txtItmCode.Text = ""
                txtItmName.Text = ""
                txtUnitName.Text = ""
                txtQty.Text = ""
                txtPrice.Text = ""
                txtItmCode.Focus()
            End If
        End If
    End Sub

    Private Function SQLFindItemString(ByVal szPLU As String, ByVal szCond As String, ByVal bIsPurchase As Boolean, ByVal szPriceCol As String) As String
        Dim szRet As String = ""
        Dim szUOMCond As String = ""

        ' Purchase forms match the default purchase unit, and sales forms match the other default
        ' flag.
        If bIsPurchase Then
            szUOMCond = "stoitmuomPchDefault=1"
        Else
            szUOMCond = "stoitmuomSpyDefault=1"
        End If


        ' The script tries, in order, a unique barcode on the unit view, a unique PLU or barcode
        ' on the item view, then a unique item code; zero or several matches leave stoitmid at 0
        ' and return no rows. A barcode unique to one unit returns just that unit. Otherwise every
        ' active default unit for the branch is returned, or the plain item row with rate 1 when
        ' none exists.
        szRet = <a><![CDATA[
 DECLARE @Count int 
 DECLARE @catid int 
 DECLARE @stoitmid int 
 DECLARE @stoitmuomid int = 0 
 DECLARE @SchVal nvarchar(4000) 

 SET @SchVal=N'{0}' 
 SET @Count=(Select COUNT(*) from VStoItmUom where {1} and stoitmBarCode=@SchVal); 
 IF @Count=1 BEGIN 
    SET @stoitmuomid=(Select stoitmuomid from VStoItmUom where {1} and stoitmBarCode=@SchVal); 
	SET @stoitmid=(Select stoitmid from TStoItmUom where stoitmuomid=@stoitmuomid); 
 END ELSE BEGIN 
	SET @Count=(Select COUNT(*) from VStoItmAcc where {1} and (stoitmPLU=@SchVal OR stoitmBarCode=@SchVal)); 
	IF @Count=1 BEGIN  
		SET @stoitmid=(Select stoitmid from VStoItmAcc where {1} and (stoitmPLU=@SchVal OR stoitmBarCode=@SchVal)); 
	END ELSE BEGIN 
		SET @Count=(Select COUNT(*) from VStoItmAcc where {1} and stoitmCode=@SchVal); 
		IF @Count=1 BEGIN 
			SET @stoitmid=(Select stoitmid from VStoItmAcc where {1} and stoitmCode=@SchVal); 
		END ELSE BEGIN
			SET @stoitmid=0; 
		END 
	END 
 END 

 IF @stoitmid>0 BEGIN 
	IF @stoitmuomid>0 BEGIN 
		Select CAST(1 as float) as 'Qty', {4} as 'Price', * from VStoItmUom where stoitmuomid=@stoitmuomid
	END ELSE BEGIN
		SET @Count=(Select COUNT(*) from TStoItmUom where {2} and stoitmuomActive=1 and stoitmid=@stoitmid and bchid={3}); 
		IF @Count>0 BEGIN 
			Select CAST(1 as float) as 'Qty', {4} as 'Price', * from VStoItmUom where {2} and stoitmuomActive=1 and stoitmid=@stoitmid and bchid={3}; 
		END ELSE BEGIN 
			Select CAST(1 as float) as 'Qty', {4} as 'Price', CAST(1 as float) as 'stoitmuomRate', * from VStoItmAcc where stoitmid=@stoitmid and bchid={3}; 
		END 
	END 
 END 
     ]]></a>.Value
        ' The placeholders are filled as {0} search value, {1} filter, {2} unit default condition,
        ' {3} branch and {4} price column; single quotes are doubled, so O'Neil becomes O''Neil
        ' inside N'...'.
        Return String.Format(szRet, Replace(szPLU, "'", "''"), szCond, szUOMCond, gnBchid, szPriceCol)
    End Function
End Class
