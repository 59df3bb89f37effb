Imports System.IO
Imports Xunit

' The SMS hub and chat jobs on their stand-in (stubs/MessageHub, the web proxy build-and-test.sh sets):
' SMS Listing shows the hub's credit balance of the shop's SMS key, and a chat text message is queued.
Public Class MessagingTests

    Private Shared Function HubFolder() As String
        Dim szDir As String = Environment.GetEnvironmentVariable("MSGHUB_DATA")
        If Not String.IsNullOrEmpty(szDir) Then Return szDir
        Return If(Environment.UserName = "root", "/var/lib/mpos-msghub", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".local/share/mpos-msghub"))
    End Function

    <Fact>
    Public Sub SmsListingShowsTheHubsBalanceLessWhatWasSent()
        ' The shop's SMS key comes with the product's registration; a trial copy has none ("").
        UseDatabase("mPosBackMessagingTest")
        Dim decBefore As Decimal = clsCommon.DoCheckSmsBal()
        Assert.Equal("OK", clsCommon.TriggerSendSMS())
        MenuJobTests.OnMain(Sub(main)
                                main.SMSListingToolStripMenuItem.PerformClick()
                                Dim frm As frmSmsList = Assert.IsType(Of frmSmsList)(Assert.Single(main.MdiChildren))
                                Assert.Equal(decBefore - 1, CDec(frm.txtCreditBalance.Text))
                            End Sub)
    End Sub

    <Fact>
    Public Sub ChatTextMessageIsQueued()
        Dim szMsg As String = NewNumber("Backup uploaded ")
        Assert.True(clsCommon.SendToPostchat("ACC1", "SND1", szMsg, mdConst.enumPostchatMsgType.Text))
        Assert.Contains(File.ReadAllLines(Path.Combine(HubFolder(), "chat.txt")), Function(s) s.EndsWith("ACC1 SND1: " & szMsg))
    End Sub

    <Fact>
    Public Sub PostChatSendMessageSendsTheTypedMessage()
        UseDatabase("mPosBackMessagingTest")
        Dim szMsg As String = NewNumber("Stock count at 5pm ")
        MenuJobTests.OnMain(Sub(main) WhenShown(Of dlgPostChatSend)(Sub(dlg)
                                                                      dlg.txtChatAccToken.Text = "ACC2"
                                                                      dlg.txtSenderToken.Text = "SND2"
                                                                      dlg.txtMessage.Text = szMsg
                                                                      dlg.OK_Button.PerformClick()
                                                                  End Sub, Sub() main.SendToolStripMenuItem.PerformClick()))
        Assert.Contains(File.ReadAllLines(Path.Combine(HubFolder(), "chat.txt")), Function(s) s.EndsWith("ACC2 SND2: " & szMsg))
    End Sub

End Class
