Imports DralaRix

''' <summary>The ribbon's own jobs, started as the host starts the add-in, against the gateway stand-in.</summary>
<TestFixture>
Public Class RibbonJobTests

    <Test>
    Public Sub StartupPointsAtTheSettingsGatewayAndLoadsTheRibbonDisabled()
        ' With no stored server, startup falls back to localhost on port 8086.
        DeleteSetting("SelvaLiaExcel", "STARTUP", "SERVER")
        Dim addIn As New ThisAddIn(New Microsoft.Office.Interop.Excel.Application())
        addIn.OnStartup()
        Assert.That(GlobalSubs.gstrServer, [Is].EqualTo("localhost:8086"))

        ' Starting through the host then points the server and the languages address at the
        ' gateway's own port, and the toolbar stays off until login.
        Dim ribbon As Ribbon1 = AddInHost.Start()
        Assert.That(GlobalSubs.oApp, [Is].SameAs(AddInHost.App))
        Assert.That(GlobalSubs.gstrServer, [Is].EqualTo("localhost:" & AddInHost.Gateway.Port))
        Assert.That(GlobalSubs.GetLanguagesUrl, Does.StartWith("http://localhost:" & AddInHost.Gateway.Port & "/"))
        Assert.That(ribbon.btnTbSendSms.Enabled Or ribbon.btnTbDr.Enabled Or ribbon.btnTbGetBalance.Enabled Or ribbon.btnTbModeSubmit.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub LoginWithGoodPasswordEnablesTheToolbar()
        Dim ribbon As Ribbon1 = AddInHost.Start()
        ' A good login reports success, enables the three toolbar actions and swaps which of login
        ' and logout is enabled.
        AddInHost.LogIn()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Logged in successfully"))
        Assert.That(GlobalSubs.IsUserLoggedIn, [Is].True)
        Assert.That(ribbon.btnTbSendSms.Enabled And ribbon.btnTbDr.Enabled And ribbon.btnTbGetBalance.Enabled, [Is].True)
        Assert.That(ribbon.btnMbLogin.Enabled, [Is].False)
        Assert.That(ribbon.btnMbLogout.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub LoginRefusesAnEmptyNameWithoutARequestAndAWrongPassword()
        Dim ribbon As Ribbon1 = AddInHost.Start()
        ' An empty user name is refused before any page is requested, so the gateway has recorded
        ' none.
        AddInHost.LogIn("", "demo123")
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Please enter user name"))
        Assert.That(AddInHost.Gateway.Pages, [Is].Empty)

        ' A wrong password, a blocked account and an account without balance each show the
        ' gateway's reason, and each leaves the user logged out with login still enabled.
        AddInHost.LogIn("demo", "wrong")
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Invalid Password"))
        Assert.That(GlobalSubs.IsUserLoggedIn, [Is].False)
        Assert.That(ribbon.btnMbLogin.Enabled, [Is].True)

        AddInHost.LogIn("locked", "locked123")
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Your account has been blocked"))
        AddInHost.LogIn("broke", "broke123")
        Assert.That(Dialogs.LastMessage(), Does.StartWith("No Balance"))
        Assert.That(GlobalSubs.IsUserLoggedIn, [Is].False)

        ' Closed without a login, the login form is disposed, and Send SMS opens no form.
        Dim closed As FrmLogin = Nothing
        ' The login form is closed without logging in, and closing it disposes it.
        Dialogs.OnForm(Of FrmLogin)(Sub(f)
                                        closed = f
                                        f.Close()
                                    End Sub)
        ribbon.btnMbLogin.PerformClick()
        Assert.That(closed.IsDisposed, [Is].True)
        ' Send SMS while logged out opens no send form, and pumping gives any form shown without
        ' ShowDialog time to appear.
        ribbon.btnMbSendSms.PerformClick()
        Dialogs.Pump()
        Assert.That(Application.OpenForms.OfType(Of FrmSendSMS)(), [Is].Empty)
    End Sub

    <Test>
    Public Sub ANameWithAnAmpersandReachesEveryPage()
        Dim ribbon As Ribbon1 = AddInHost.Start()
        ' The ampersand has to reach each page as part of the name, because the balance, the
        ' sender ids, the sent message and the scheduler must all find this user.
        Dim user As New SmsGateway.User With {.Name = "pat&co", .Password = "pw", .Credits = 50}
        user.SenderIds.Add("PAT")
        AddInHost.Gateway.Users.Add(user.Name, user)
        AddInHost.LogIn("pat&co", "pw")
        ribbon.btnTbGetBalance.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Your credit balance is 50"))
        Dim form As FrmSendSMS = AddInHost.OpenSendForm(False)
        Assert.That(form.Combo_SenderID.Items.Cast(Of String)(), [Is].EqualTo({"PAT"}))
        form.cmbMobileNumbersCell.SelectedIndex = 1
        form.txtMsg1.Text = "Hi #A#"
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "2"
        form.cmdSend.PerformClick()
        ' The gateway recorded the full name, ampersand included, as the sending account.
        Assert.That(AddInHost.Gateway.Messages.Single().User, [Is].EqualTo("pat&co"))
        ribbon.btnMbScheduler.PerformClick()
        Dialogs.Pump()
        ' Opening the scheduler under this name must not produce a user-name error.
        Assert.That(Dialogs.Messages, Has.No.Member("Invalid User Name"))
    End Sub

    <Test>
    Public Sub LogoutForgetsTheUser()
        Dim ribbon As Ribbon1 = AddInHost.Start()
        AddInHost.LogIn()
        ' Logout clears the stored user name as well as the logged-in flag and enables only login.
        ribbon.btnMbLogout.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Logged out successfully"))
        Assert.That(GlobalSubs.IsUserLoggedIn, [Is].False)
        Assert.That(GlobalSubs.gstrSMSUserName, [Is].EqualTo(""))
        Assert.That(ribbon.btnMbLogin.Enabled And Not ribbon.btnMbLogout.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub CreditBalanceShowsTheGatewaysBalance()
        Dim ribbon As Ribbon1 = AddInHost.Start()
        ' Credits are set at the gateway before login, and the balance message shows that number
        ' as returned.
        AddInHost.Gateway.Users("demo").Credits = 321
        AddInHost.LogIn()
        ribbon.btnTbGetBalance.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Your credit balance is 321"))
    End Sub

    <Test>
    Public Sub ModeSubmissionsAreStoredInTheSettings()
        Dim ribbon As Ribbon1 = AddInHost.Start()
        ' The mode list is fetched without logging in and stored in the settings exactly as the
        ' gateway sent it.
        AddInHost.Gateway.Modes = "N,FLASH"
        ribbon.btnMbModeSubmit.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Mode of submissions has been downloaded"))
        Assert.That(GetSetting("SelvaLiaExcel", "STARTUP", "MODES"), [Is].EqualTo("N,FLASH"))
    End Sub

    <Test>
    Public Sub ChoosingALanguageRelabelsTheRibbon()
        Dim ribbon As Ribbon1 = AddInHost.Start()
        ' A truncated XML file placed in the Languages folder becomes a third choice, named after
        ' the file.
        Dim broken As String = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "Languages", "Broken.xml")
        IO.File.WriteAllText(broken, "<Labels><Language>")
        Try
            ' A language file that fails to load is reported, and the next choice still loads.
            GlobalSubs.ExcelLanguages.Clear()
            ' The cached language list was cleared just before, so the language form reads the
            ' folder again and picks up the new file.
            ribbon.btnTbLangSet.PerformClick()
            Dialogs.Pump()
            ' The language form is shown without ShowDialog, so after pumping it is found among
            ' the open forms.
            Dim form As FrmLang = Application.OpenForms.OfType(Of FrmLang)().Single()
            Assert.That(form.combo_lang_select.Items.Cast(Of String)(), [Is].EqualTo({"English", "Arabic", "Broken"}))
            form.combo_lang_select.SelectedItem = "Broken"
            form.btn_Lang_select.PerformClick()
            ' The failed load is reported with the language's name, and a second choice of Arabic
            ' still relabels the ribbon.
            Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Error occured while loading the language Broken"))
            ribbon.btnTbLangSet.PerformClick()
            Dialogs.Pump()
            form = Application.OpenForms.OfType(Of FrmLang)().Single()
            form.combo_lang_select.SelectedItem = "Arabic"
            form.btn_Lang_select.PerformClick()
            Assert.That(ribbon.btnTbLangSet.Label, [Is].EqualTo("اللغة"))
            Assert.That(ribbon.btnMbLogout.Label, [Is].EqualTo("خروج"))
            Assert.That(ribbon.btnMbScheduler.Label, [Is].EqualTo("الجدولة"))
        Finally
            ' The file, the cached list and the label document are all reset, so other tests see
            ' the usual labels and languages.
            IO.File.Delete(broken)
            GlobalSubs.ExcelLanguages.Clear()
            GlobalSubs.xmlDoc = New Xml.XmlDocument()
        End Try
    End Sub

    <Test>
    Public Sub InteractiveDemoHandsItsAddressToExplorer()
        Dim ribbon As Ribbon1 = AddInHost.Start()
        Dim log As String = IO.Path.GetTempFileName()
        ' EXPLORER_LOG names an empty temp file, and the folder two levels above the sample CSV
        ' goes first on PATH, so the explorer found there is the one started.
        Environment.SetEnvironmentVariable("EXPLORER_LOG", log)
        Environment.SetEnvironmentVariable("PATH", IO.Path.GetFullPath(IO.Path.Combine(AddInHost.SampleCsv, "..", "..")) & ":" & Environment.GetEnvironmentVariable("PATH"))
        ribbon.btnMbIDemo.PerformClick()
        ' The log is polled for up to ten seconds, until something has been written to it.
        Dim until As Date = Now.AddSeconds(10)
        While IO.File.ReadAllText(log) = "" AndAlso Now < until
            Threading.Thread.Sleep(100)
        End While
        ' The address handed over ends in the demo's path.
        Assert.That(IO.File.ReadAllText(log), Does.Contain("/Excel_Demos/excel-demo.swf"))
    End Sub
End Class
