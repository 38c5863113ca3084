Imports DralaRix
Imports SmsGateway
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' Starts the add-in as the host does (ThisAddIn, Startup, its ribbon, Load) against a fresh gateway
''' stand-in on a free loopback port, with a workbook opened from the sample CSV.
''' </summary>
Public Module AddInHost
    Public Gateway As GatewayServer
    Public Ribbon As Ribbon1
    Public App As Application

    Public ReadOnly SampleCsv As String = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "stubs", "Host", "sample.csv")

    Public Function Start() As Ribbon1
        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Dialogs.Reset()
        If Gateway IsNot Nothing Then Gateway.Stop()
        Gateway = New GatewayServer(TestContext.CurrentContext.TestDirectory)
        Gateway.Start(0)
        SaveSetting("SelvaLiaExcel", "STARTUP", "SERVER", "localhost:" & Gateway.Port)
        GlobalSubs.IsUserLoggedIn = False
        GlobalSubs.gstrSMSUserName = "" : GlobalSubs.gstrSMSPasswd = ""
        App = New Application()
        App.Workbooks.Open(SampleCsv)
        Dim addIn As New ThisAddIn(App)
        addIn.OnStartup()
        addIn.GetRibbons()
        Ribbon = Globals.Ribbons.Ribbon1
        Ribbon.PerformLoad(Nothing)
        Return Ribbon
    End Function

    ''' <summary>Logs in through the ribbon's Login button and the login form.</summary>
    Public Sub LogIn(Optional ByVal name As String = "demo", Optional ByVal password As String = "demo123")
        Dialogs.OnForm(Of FrmLogin)(Sub(f)
                                        f.txtUsername.Text = name
                                        f.txtPasswd.Text = password
                                        f.cmdLogin.PerformClick()
                                        If Not f.IsDisposed Then f.cmdCancel.PerformClick()
                                    End Sub)
        Ribbon.btnMbLogin.PerformClick()
    End Sub

    ''' <summary>Opens the send form from the ribbon's Send SMS button: fresh, after a new start and a login.</summary>
    Public Function OpenSendForm(Optional ByVal fresh As Boolean = True) As FrmSendSMS
        If fresh Then
            Start()
            LogIn()
        End If
        Ribbon.btnTbSendSms.PerformClick()
        Dialogs.Pump()
        Return System.Windows.Forms.Application.OpenForms.OfType(Of FrmSendSMS)().Single()
    End Function

    ''' <summary>Runs the action with day-first dates (en-GB), then puts the culture back.</summary>
    Public Sub DayFirst(ByVal action As Action)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            action()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>The pages asked for that send messages.</summary>
    Public Function SendPages() As List(Of String)
        Return Gateway.Pages.Where(Function(p) p.Contains("Save") AndAlso Not p.Contains("SaveUserMessage")).ToList()
    End Function
End Module
