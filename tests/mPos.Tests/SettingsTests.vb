Imports Xunit

' The POS settings the back office's Advanced Setting (dlgAdvSetting) saves in TCommon reach the sale
' screen through the log-in's load.
Public Class SettingsTests

    <Fact>
    Public Sub SavedSettingsRuleTheSaleScreenAfterLogIn()
        StartPos("mPosSettingsTest", enumStartUpType.POS_RetailBarcode)
        AddStockItem("9555009", "Roti Canai", 2D)
        ' As dlgAdvSetting.Save writes them: must open cash (41), the drawer needs permission (154).
        mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt32=1 WHERE comid IN (@p0,@p1) ", CInt(enumTCommon.MustOpenCash), CInt(enumTCommon.OpenDrawerNeedPermission))
        Try
            LogIn("1234")
            Dim f As frmMainRetail = _fOrder_Retail
            ' The till is not open: the sale is refused and nothing is saved.
            Assert.Single(SellForCash(f, "9555009", "2"))
            Assert.Null(SqlValue(" SELECT COUNT(*) FROM TTrnHdr HAVING COUNT(*)>0 "))

            Dim bAsked As Boolean = False
            RunJob(Sub() f.btOpenDrawer.PerformClick(), Answer(Sub(d As dlgCaptainPw)
                                                                    bAsked = True
                                                                    d.Close()
                                                                End Sub))
            Assert.True(bAsked)
        Finally
            gbMustOpenCash = False
            gbOpenDrawerNeedPermission = False
        End Try
    End Sub

End Class
