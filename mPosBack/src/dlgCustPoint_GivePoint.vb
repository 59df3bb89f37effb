''' <summary>
''' A dialog that tops up the point balance of every active customer with id above 1 to one
''' configured target, using a single SQL batch. Clicking the generate button runs Save, and the
''' dialog closes with OK only if Save returns True. When _bIsAutoRun is set, the Shown handler
''' clicks that button itself.
''' </summary>
Public Class dlgCustPoint_GivePoint
    ''' <summary>
    ''' Shown reads this flag, so it must be set before the dialog is displayed.
    ''' </summary>
    Public _bIsAutoRun As Boolean = False
    ''' <summary>
    ''' The target is the configured amount divided by a rate. Each customer's balance is debits
    ''' minus credits, and one debit row of the difference is inserted; a target of 100 with a
    ''' balance of 30 gives 70, and a balance of 120 gives -20. Customers already at the target get
    ''' no row. Each new id is the current maximum plus one.
    ''' </summary>
    Private Shared szSQL_GivePoint As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#tmp', 'U') IS NOT NULL DROP TABLE #tmp; 

DECLARE @NumberRecords int
DECLARE @RowCount int
DECLARE @cstid int
DECLARE @balance money
DECLARE @cstpointid int
DECLARE @PointGiven money
DECLARE @PointRate money
DECLARE @bchid int

BEGIN TRANSACTION

SET @PointRate=(SELECT TOP 1 comMoney FROM TSyncCommon WHERE comid=6)
SET @PointGiven=(SELECT comMoney FROM TCommon WHERE comid=149) / @PointRate
SET @bchid=(SELECT TOP 1 bchid FROM TCompany)

SELECT	ROW_NUMBER() OVER(ORDER BY cstid) as rowno, cstid, 
		(select ISNULL(SUM(cstpointDebit),0)-ISNULL(SUM(cstpointCredit),0) FROM TCstPoint WHERE TCstPoint.cstid=TCst.cstid) as cstpointBal 
INTO	#tmp
FROM	TCst 
WHERE	cstid>1 and cstActive=1

SET @NumberRecords = @@ROWCOUNT
SET @RowCount = 1

WHILE @RowCount <= @NumberRecords
BEGIN

	SELECT @cstid=cstid, @balance=cstpointBal FROM #tmp WHERE rowno=@RowCount
	SET @cstpointid=ISNULL((SELECT MAX(cstpointid) FROM TCstPoint),0)+1

	IF (@PointGiven-@balance<>0) BEGIN
		INSERT INTO TCstPoint(cstpointid, cstid, trnhdrid, cstpointCredit, cstpointDebit, cstpointCreateDate, cstpointType, cstpointCreateuser, bchid, cstpointRcpNo, cstpointRemarks)
		VALUES (@cstpointid, @cstid, 0, 0, @PointGiven-@balance, GETDATE(), 5, 'Admin',@bchid , '', '')
        IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END
	END
		
	SET @RowCount = @RowCount + 1
END

COMMIT TRANSACTION

DROP TABLE #tmp

     ]]></a>.Value

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles btGenPoint.Click
        ' A failed save returns early, leaving the dialog open with no result set.
        If Not (Save()) Then Return

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCustPoint_GivePoint_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgCustPoint_GivePoint))

    End Sub

    Private Sub dlgCustPoint_GivePoint_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        ' Runs the batch once the dialog is first shown.
        If _bIsAutoRun Then btGenPoint.PerformClick()
    End Sub

    Private Function Save() As Boolean
        Save = False
        ' The start and end markers go through the exception log with no exception object.
        Call clsCommon.LogException("Give Point - Start", Nothing)

        Try
            'Lets do it in SQL Server.. Faster and more effecient. 
            Dim strSQL As String = szSQL_GivePoint

            Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString())
                ' The batch loops over every active customer in one call, so it can run for a long
                ' time.
                sqlConn._nCmdTimeOut = 0
                ' Save takes whatever ExecString returns, and an exception leaves it False.
                Save = sqlConn.ExecString(strSQL)
            End Using
        Catch ex As Exception
            Call clsCommon.LogException("Give Point.Error : ", ex)
        End Try
        Call clsCommon.LogException("Give Point - End", Nothing)

    End Function
End Class
