Imports DralaRix

''' <summary>The add-in's parts as the build joins them: the ribbon, the send form, the proxy form.</summary>
<TestFixture>
Public Class BuildTests

    ''' <summary>
    ''' Each test starts with no queued answers, no form actions and no recorded messages, so
    ''' LastMessage sees only this test's dialogs.
    ''' </summary>
    <SetUp>
    Public Sub SetUp()
        Dialogs.Reset()
    End Sub

    <Test>
    Public Sub RibbonLoadsWithToolbarActionsDisabledAndTakesLanguageLabels()
        Dim ribbon As New Ribbon1()
        ' Loading with no argument gives the state before login: every toolbar action is off, only
        ' login is on, and the ribbon is registered as the shared instance that other code
        ' relabels and enables.
        ribbon.PerformLoad(Nothing)
        Assert.That(ribbon.btnTbSendSms.Enabled Or ribbon.btnTbDr.Enabled Or ribbon.btnTbGetBalance.Enabled Or ribbon.btnTbModeSubmit.Enabled, [Is].False)
        Assert.That(ribbon.btnMbLogin.Enabled And Not ribbon.btnMbLogout.Enabled, [Is].True)
        Assert.That(GlobalSubs.globalRibbonObj, [Is].SameAs(ribbon))

        ' Each label element feeds the button of the same job, and Language feeds both the toolbar
        ' and the menu language buttons.
        GlobalSubs.xmlDoc.LoadXml("<Labels><SendSMS>SMS senden</SendSMS><DeliveryReports>Bericht</DeliveryReports>" &
            "<GetCreditBalance>Guthaben</GetCreditBalance><ProxySettings>Proxy</ProxySettings><Language>Sprache</Language>" &
            "<Login>Anmelden</Login><Scheduler>Planer</Scheduler><InteractiveDemo>Demo</InteractiveDemo><LogOut>Abmelden</LogOut></Labels>")
        Try
            ribbon.ChangeRibbonLabels()
        Finally
            ' The shared document is replaced even if relabelling throws, so later tests do not
            ' run with these labels loaded.
            GlobalSubs.xmlDoc = New Xml.XmlDocument()
        End Try
        Assert.That(ribbon.btnTbLangSet.Label, [Is].EqualTo("Sprache"))
        Assert.That(ribbon.btnMbLogout.Label, [Is].EqualTo("Abmelden"))
        Assert.That(ribbon.btnTbSendSms.Label, [Is].EqualTo("SMS senden"))
        Assert.That(ribbon.btnMbLang.Label, [Is].EqualTo("Sprache"))
    End Sub

    <Test>
    Public Sub SendFormOpensFromTheRibbonWithItsListsAndPicture()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        Try
            Assert.That(form.Visible, [Is].True)
            ' The 256 entries run from A to IV, so index 255 of the number-column list is IV and
            ' index 1 is B.
            Assert.That(form.lstExcelCells.Items.Count, [Is].EqualTo(256))
            Assert.That(form.cmbMobileNumbersCell.Items(255), [Is].EqualTo("IV"))
            ' The year list starts at the current year, and the time list has one entry per five
            ' minutes: 24 × 60 / 5 = 288.
            Assert.That(form.combo_year.Items(0), [Is].EqualTo(Now.Year))
            Assert.That(form.combo_month.Items.Count, [Is].EqualTo(12))
            Assert.That(form.combo_Times.Items.Count, [Is].EqualTo(288))
            Assert.That(form.PictureBox1.Image, [Is].Not.Null)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Test>
    Public Sub ProxySettingsSavedAreWhatGetProxySettingsReads()
        Dim form As New FrmProxySettings()
        form.Show()
        form.chkUseProxy.Checked = True
        form.txtProxyName.Text = "proxy.local"
        form.txtProxyPort.Text = "3128"
        form.txtProxyUserName.Text = "pat"
        form.txtProxyUserPWD.Text = "s&cret"
        form.cmdSave.PerformClick()
        Assert.That(form.Visible, [Is].False)
        ' The globals are blanked first, so the asserted values can only come from the saved
        ' settings, ampersand in the password included.
        GlobalSubs.gintProxyType = 0 : GlobalSubs.gstrProxyName = "" : GlobalSubs.gintProxyPort = 0
        GlobalSubs.GetProxySettings()
        Assert.That(GlobalSubs.gintProxyType, [Is].EqualTo(1))
        Assert.That(GlobalSubs.gstrProxyName, [Is].EqualTo("proxy.local"))
        Assert.That(GlobalSubs.gintProxyPort, [Is].EqualTo(3128))
        Assert.That(GlobalSubs.gstrProxyUserPWD, [Is].EqualTo("s&cret"))

        Dim again As New FrmProxySettings()
        again.Show()
        Assert.That(again.txtProxyPort.Text, [Is].EqualTo("3128"))
        ' A port that is not a number is refused with a message that mentions the port, the form
        ' stays open, and the stored port is still 3128.
        again.txtProxyPort.Text = "31x"
        again.cmdSave.PerformClick()
        Dialogs.Pump()
        Assert.That(Dialogs.LastMessage(), Does.Contain("port"))
        Assert.That(again.Visible, [Is].True)
        Assert.That(GetSetting("SelvaLiaExcel", "ProxySettings", "ProxyPort"), [Is].EqualTo("3128"))

        ' Saving with the proxy off empties the name and sets the port to 0.
        again.chkUseProxy.Checked = False
        again.cmdSave.PerformClick()
        Assert.That(GlobalSubs.gstrProxyName, [Is].EqualTo(""))
        Assert.That(GlobalSubs.gintProxyPort, [Is].EqualTo(0))
    End Sub
End Class
