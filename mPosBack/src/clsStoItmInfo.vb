''' <summary>
''' Builds a T-SQL batch that resolves a typed or scanned value to one stock item and returns its
''' row. The value is tried as a unit-of-measure barcode, then as an item PLU or barcode, then as an
''' item code, and each stage is accepted only on exactly one match, so duplicates fall through to
''' the next stage. A matched unit is returned as is; otherwise the item's active default units for
''' the branch, or failing that its plain account row. With no match, no row set is returned.
''' </summary>
Public Class clsStoItmInfo
    Public nStoItmId As Integer
    Public nStockQty As Integer

    Public Shared Function SQLFindItemString(szPLU As String, szCond As String, bUseUOM As Boolean, bIsPurchase As Boolean) As String
        Dim someXML = <a><![CDATA[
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
		Select * from VStoItmUom where stoitmuomid=@stoitmuomid
	END ELSE BEGIN
		SET @Count=(Select COUNT(*) from TStoItmUom where {2} and stoitmuomActive=1 and stoitmid=@stoitmid and bchid={3}); 
		IF @Count>0 BEGIN 
			Select * from VStoItmUom where {2} and stoitmuomActive=1 and stoitmid=@stoitmid and bchid={3}; 
		END ELSE BEGIN 
			Select * from VStoItmAcc where stoitmid=@stoitmid and bchid={3}; 
		END 
	END 
 END 
     ]]></a>.Value


        Dim szDefault As String = ""
        ' Purchases filter on the purchase-default unit and everything else on the sale default;
        ' this is substituted as {2} and only matters when the match came from item PLU, barcode
        ' or code.
        If bIsPurchase Then
            szDefault = "stoitmuomPchDefault=1"
        Else
            szDefault = "stoitmuomSpyDefault=1"
        End If

        Dim SqlCmd As String = String.Format(someXML, Replace(szPLU, "'", "''"), szCond, szDefault, mdConst.gnBchid)

        Return SqlCmd

    End Function

End Class
