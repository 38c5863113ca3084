Imports DralaRix
Imports SmsGateway
Imports Microsoft.Office.Interop.Excel

''' <summary>The delivery report and the proxy settings, from their ribbon buttons, against the gateway stand-in.</summary>
<TestFixture>
Public Class ReportAndProxyTests

    ''' <summary>Opens FrmDR from the ribbon; the action fills it in and clicks.</summary>
    Private Sub GetReport(ByVal action As Action(Of FrmDR))
        ' The action is queued before the click so that it runs when FrmDR shows; if the action
        ' leaves the form open, it is closed afterwards so no report form lingers into the next
        ' call.
        Dialogs.OnForm(Of FrmDR)(Sub(f)
                                     action(f)
                                     If Not f.IsDisposed Then f.Close()
                                 End Sub)
        AddInHost.Ribbon.btnTbDr.PerformClick()
    End Sub

    <Test>
    Public Sub DeliveryReportWritesTheSentAndScheduledMessagesIntoANewSheet()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        ' Index 1 makes column B the number column, and the year list's index 1 is next year, so
        ' rows 2 and 3 go now and row 4 is scheduled, giving three gateway messages.
        form.cmbMobileNumbersCell.SelectedIndex = 1
        form.txtMsg1.Text = "Hi #A#, you owe" & vbCrLf & "#C#"
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "3"
        form.cmdSend.PerformClick()
        form.txtStartRow.Text = "4" : form.txtEndRow.Text = "4"
        form.chkSetScheduler.Checked = True
        form.txt_SchedulerName.Text = "Later"
        form.combo_year.SelectedIndex = 1
        form.cmdSend.PerformClick()
        Assert.That(AddInHost.Gateway.Messages.Count, [Is].EqualTo(3))
        Dim book As Workbook = AddInHost.App.ActiveWorkbook

        ' A From date of tomorrow is later than the default To date, so the request is refused and
        ' the form ends up disposed.
        Dim shown As FrmDR = Nothing
        GetReport(Sub(f)
                      shown = f
                      f.dtpFrom.Value = Now.AddDays(1)
                      f.cmdGetReport.PerformClick()
                  End Sub)
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("From date should not be later than To date"))
        Assert.That(shown.IsDisposed, [Is].True)

        ' A range that ends twenty days back holds none of today's messages, so a message is shown
        ' and no sheet is added.
        GetReport(Sub(f)
                      f.dtpFrom.Value = Now.AddDays(-30) : f.dtpTo.Value = Now.AddDays(-20)
                      f.cmdGetReport.PerformClick()
                  End Sub)
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("There is no delivery report for the selected dates"))
        Assert.That(book.Worksheets.Count, [Is].EqualTo(1))

        ' With the default dates, the report goes to a new active sheet: a header row, then one
        ' row per message in sending order.
        GetReport(Sub(f) f.cmdGetReport.PerformClick())
        Assert.That(book.Worksheets.Count, [Is].EqualTo(2))
        Dim sheet As Worksheet = book.ActiveSheet
        Dim row = Function(r As Integer) String.Join("|", Enumerable.Range(1, 5).Select(Function(c) CStr(sheet.Cells(r, c).Value)).ToArray())
        Assert.That(row(1), [Is].EqualTo("Mobile|Sender|Message|Submitted|Status"))
        ' The CRLF typed in the message reaches the cell as a line feed alone, and the Submitted
        ' column starts with today's date.
        Assert.That(row(2), Does.StartWith("971501234567|SOLNEVAN|Hi Ann, you owe" & vbLf & "120|" & Now.ToString("yyyy-MM-dd")))
        Assert.That(row(2), Does.EndWith("|Submitted"))
        Assert.That(row(3), Does.StartWith("971502345678|SOLNEVAN|Hi Bob, you owe" & vbLf & "75|"))
        Assert.That(row(4), Does.StartWith("971503456789|SOLNEVAN|Hi Chitra, you owe" & vbLf & "310|"))
        ' The scheduled row's status names next year.
        Assert.That(row(4), Does.Contain("|Scheduled for " & (Now.Year + 1)))
        ' Four used rows: the header plus three messages.
        Assert.That(sheet.UsedRange.Rows.Count, [Is].EqualTo(4))
    End Sub

    <Test>
    Public Sub OneClientSendsEachRequestToItsOwnPageOnTheGivenPort()
        AddInHost.Start()
        ' The port is passed as text, and one client reaches both pages; each reply comes wrapped
        ' in one root element.
        Dim post As New ClsPostInfo("localhost", CStr(AddInHost.Gateway.Port))
        Assert.That(post.PostInfo("SMS_Excel_1/Get_Modes.asp", ""), [Is].EqualTo("<SELVALIA>" & AddInHost.Gateway.Modes & "</SELVALIA>"))
        Assert.That(post.PostInfo("SMS_Excel_1/Get_Balance.asp", "user=demo&passwd=demo123"), [Is].EqualTo("<SELVALIA>5000</SELVALIA>"))
    End Sub

    <Test>
    Public Sub RequestsGoThroughTheSavedProxyUntilItIsCleared()
        AddInHost.Start()
        ' A second gateway server, on a port the system picks, acts as the proxy and records the
        ' pages requested through it.
        Dim proxy As New GatewayServer(TestContext.CurrentContext.TestDirectory)
        proxy.Start(0)
        Try
            ' A .invalid host name never resolves, so the login can only succeed by going through
            ' the proxy.
            GlobalSubs.gstrServer = "sms-gateway.invalid:8086"
            Dim settings As New FrmProxySettings()
            settings.Show()
            settings.chkUseProxy.Checked = True
            settings.txtProxyName.Text = "localhost"
            settings.txtProxyPort.Text = CStr(proxy.Port)
            settings.cmdSave.PerformClick()
            AddInHost.LogIn()
            Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Logged in successfully"))
            ' Exactly one page, the login check, went through the proxy.
            Assert.That(proxy.Pages, [Is].EqualTo({"SMS_Excel_1/LoginCheck.asp"}))

            AddInHost.Ribbon.btnMbLogout.PerformClick()
            settings = New FrmProxySettings()
            settings.Show()
            ' With the proxy cleared, the login goes to the unresolvable server and fails, and the
            ' proxy sees no new request.
            settings.chkUseProxy.Checked = False
            settings.cmdSave.PerformClick()
            AddInHost.LogIn()
            Assert.That(GlobalSubs.IsUserLoggedIn, [Is].False)
            Assert.That(proxy.Pages.Count, [Is].EqualTo(1))
        Finally
            ' The proxy settings are removed and read again, so the next test starts with no proxy
            ' in the globals.
            proxy.Stop()
            DeleteSetting("SelvaLiaExcel", "ProxySettings")
            GlobalSubs.GetProxySettings()
        End Try
    End Sub
End Class
