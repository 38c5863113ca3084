Public Class ThisAddIn

    ''' <summary>
    ''' Every request goes to the gateway named by the setting STARTUP\SERVER (default: this machine),
    ''' the language pages too; saved proxy settings apply from the start.
    ''' </summary>
    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        GlobalSubs.oApp = Me.Application
        gstrServer = GetSetting("SelvaLiaExcel", "STARTUP", "SERVER", "localhost:8086")
        Dim strBaseUrl As String = If(gstrServer.StartsWith("http://"), gstrServer, "http://" & gstrServer)
        GetLanguagesUrl = strBaseUrl & "/SMS_Excel_1/GetLanguages.asp"
        GetXMLUrl = strBaseUrl & "/SMS_Excel_1/Languages/"
        GetProxySettings()
    End Sub
End Class
