' Runs the add-in's ribbon inside Excel. The load handler starts the ribbon logged out and stores
' the ribbon in GlobalSubs. The click handlers open forms or call the server. Login state lives in
' GlobalSubs.IsUserLoggedIn, which FrmLogin sets; handlers read it after showing the login dialog
' and then switch buttons on or off. Server calls go through ClsPostInfo with
' GlobalSubs.gstrServer and gintPort, post form fields and expect replies wrapped in SELVALIA
' tags. ChangeRibbonLabels reads captions from GlobalSubs.xmlDoc, so that document must be loaded
' first.
Imports Microsoft.Office.Tools.Ribbon
Imports System.Windows.Forms
Partial Public Class Ribbon1

    ''' <summary>
    ''' The ribbon starts with the account actions disabled and only Login enabled, so the user has
    ''' to log in before sending, reporting or checking the balance from the tab group.
    ''' </summary>
    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load
        Me.btnTbSendSms.Enabled = False
        Me.btnTbDr.Enabled = False
        Me.btnTbGetBalance.Enabled = False
        Me.btnTbModeSubmit.Enabled = False

        Me.btnMbLogin.Enabled = True
        Me.btnMbLogout.Enabled = False

        ' Storing the ribbon UI and this instance lets other code reach the ribbon's controls, for
        ' example to call ChangeRibbonLabels. These globals hold these values only once the ribbon
        ' has loaded.
        GlobalSubs.globalRibbonUI = e.RibbonUI
        GlobalSubs.globalRibbonObj = Me

    End Sub

    ''' <summary>
    ''' The login dialog is modal, so the check below runs after it closes. Buttons change only if
    ''' FrmLogin set IsUserLoggedIn; a cancelled or failed login leaves the ribbon unchanged. Only
    ''' the tab group's Send, DR and Balance buttons are enabled here.
    ''' </summary>
    Private Sub btnMbLogin_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbLogin.Click
        Dim frmObj As New FrmLogin
        Try
            frmObj.ShowDialog()

            If GlobalSubs.IsUserLoggedIn Then
                Me.btnTbSendSms.Enabled = True

                Me.btnTbDr.Enabled = True
                Me.btnTbGetBalance.Enabled = True

                Me.btnMbLogin.Enabled = False
                Me.btnMbLogout.Enabled = True

            End If

        Catch ex As Exception
            frmObj.Dispose()
            MsgBox(ex.ToString)
        Finally
            frmObj.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Each caption is the text of the first element with that name anywhere in xmlDoc, or an
    ''' English default when none exists. For example, &lt;Login&gt;Connexion&lt;/Login&gt; makes
    ''' btnMbLogin show "Connexion", and with no Login element it shows "Login". Paired Tb and Mb
    ''' buttons read the same element. Any exception, such as xmlDoc being Nothing, is swallowed:
    ''' labels set before the failure keep their new text and the rest keep their old text.
    ''' </summary>
    Public Sub ChangeRibbonLabels()
        Try
            Me.btnTbSendSms.Label = If(GlobalSubs.xmlDoc.SelectNodes("//SendSMS")(0) Is Nothing, "Send SMS", GlobalSubs.xmlDoc.SelectNodes("//SendSMS")(0).InnerText)
            Me.btnTbDr.Label = If(GlobalSubs.xmlDoc.SelectNodes("//DeliveryReports")(0) Is Nothing, "Delivery Report", GlobalSubs.xmlDoc.SelectNodes("//DeliveryReports")(0).InnerText)
            Me.btnTbGetBalance.Label = If(GlobalSubs.xmlDoc.SelectNodes("//GetCreditBalance")(0) Is Nothing, "Get Credits Balance", GlobalSubs.xmlDoc.SelectNodes("//GetCreditBalance")(0).InnerText)

            Me.btnTbProxySet.Label = If(GlobalSubs.xmlDoc.SelectNodes("//ProxySettings")(0) Is Nothing, "Proxy Settings", GlobalSubs.xmlDoc.SelectNodes("//ProxySettings")(0).InnerText)
            Me.btnTbLangSet.Label = If(GlobalSubs.xmlDoc.SelectNodes("//Language")(0) Is Nothing, "Language", GlobalSubs.xmlDoc.SelectNodes("//Language")(0).InnerText)

            Me.btnMbLogin.Label = If(GlobalSubs.xmlDoc.SelectNodes("//Login")(0) Is Nothing, "Login", GlobalSubs.xmlDoc.SelectNodes("//Login")(0).InnerText)
            Me.btnMbSendSms.Label = If(GlobalSubs.xmlDoc.SelectNodes("//SendSMS")(0) Is Nothing, "Send SMS", GlobalSubs.xmlDoc.SelectNodes("//SendSMS")(0).InnerText)
            Me.btnMbDr.Label = If(GlobalSubs.xmlDoc.SelectNodes("//DeliveryReports")(0) Is Nothing, "Delivery Report", GlobalSubs.xmlDoc.SelectNodes("//DeliveryReports")(0).InnerText)

            Me.btnMbGetBalance.Label = If(GlobalSubs.xmlDoc.SelectNodes("//GetCreditBalance")(0) Is Nothing, "Get Credits Balance", GlobalSubs.xmlDoc.SelectNodes("//GetCreditBalance")(0).InnerText)
            Me.btnMbProxySet.Label = If(GlobalSubs.xmlDoc.SelectNodes("//ProxySettings")(0) Is Nothing, "Proxy Settings", GlobalSubs.xmlDoc.SelectNodes("//ProxySettings")(0).InnerText)
            Me.btnMbScheduler.Label = If(GlobalSubs.xmlDoc.SelectNodes("//Scheduler")(0) Is Nothing, "Scheduler", GlobalSubs.xmlDoc.SelectNodes("//Scheduler")(0).InnerText)
            Me.btnMbLang.Label = If(GlobalSubs.xmlDoc.SelectNodes("//Language")(0) Is Nothing, "Language", GlobalSubs.xmlDoc.SelectNodes("//Language")(0).InnerText)
            Me.btnMbIDemo.Label = If(GlobalSubs.xmlDoc.SelectNodes("//InteractiveDemo")(0) Is Nothing, "Interactive Demo", GlobalSubs.xmlDoc.SelectNodes("//InteractiveDemo")(0).InnerText)
            Me.btnMbLogout.Label = If(GlobalSubs.xmlDoc.SelectNodes("//LogOut")(0) Is Nothing, "Logout", GlobalSubs.xmlDoc.SelectNodes("//LogOut")(0).InnerText)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both send buttons share one form instance. A disposed instance is replaced, and one that is
    ''' already open is brought to the front instead of being opened twice.
    ''' </summary>
    Private Sub btnMbSendSms_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbSendSms.Click, btnTbSendSms.Click
        If frmSendSMS.IsDisposed Then
            frmSendSMS = New FrmSendSMS
        End If
        If frmSendSMS.Created Then
            frmSendSMS.BringToFront()
            Exit Sub
        End If
        ' The login dialog is offered when logged out, and the form opens only once logged in.
        If Not GlobalSubs.IsUserLoggedIn Then
            Dim frmLoginObj As New FrmLogin
            frmLoginObj.ShowDialog()
            If Not GlobalSubs.IsUserLoggedIn Then Exit Sub
        End If
        Try
            ' An active workbook is required before the form is shown and given the Excel
            ' application object.
            If GlobalSubs.oApp.ActiveWorkbook Is Nothing Then
                MsgBox("Work book does not exit. Please check", MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If
            frmSendSMS.Show()
            ' Show runs before ExcelObj, so the form is already visible when it receives the
            ' application.
            frmSendSMS.ExcelObj(GlobalSubs.oApp)
        Catch ex As Exception
            ' Disposing the shared form on error makes the next click build a fresh one through
            ' the IsDisposed check.
            frmSendSMS.Dispose()
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The delivery report form opens modally with no login check in this handler. It receives the
    ''' application before ShowDialog, and Finally disposes it on every path, including the early
    ''' exit when no workbook is active.
    ''' </summary>
    Private Sub btnMbDr_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbDr.Click, btnTbDr.Click
        Dim frmObj As New FrmDR
        Try
            If GlobalSubs.oApp.ActiveWorkbook Is Nothing Then
                MsgBox("Work book does not exit. Please check", MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If

            frmObj.ExcelObj(GlobalSubs.oApp)

            frmObj.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            frmObj.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the login dialog only when logged out, then posts the trimmed credentials to
    ''' Get_Balance.asp and displays the reply once its wrapper tags are removed.
    ''' </summary>
    Private Sub btnMbGetBalance_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbGetBalance.Click, btnTbGetBalance.Click
        Dim frmObj As New FrmLogin
        Dim clsPostInfoObj As New ClsPostInfo(GlobalSubs.gstrServer, GlobalSubs.gintPort)
        Dim strPostInfo As String
        Try
            If Not GlobalSubs.IsUserLoggedIn Then
                frmObj.ShowDialog()
            End If

            If GlobalSubs.IsUserLoggedIn Then

                ' A successful login here enables the Mb group's buttons, including Mode Submit,
                ' whereas the Login handler enables the Tb group's buttons.
                Me.btnMbSendSms.Enabled = True

                Me.btnMbDr.Enabled = True
                Me.btnMbModeSubmit.Enabled = True
                Me.btnMbGetBalance.Enabled = True

                Me.btnMbLogin.Enabled = False
                Me.btnMbLogout.Enabled = True

            Else
                Exit Sub
            End If

            ' Encoding each value keeps characters such as & or = inside one field. For example,
            ' user " ann " and password "a&b" become "user=ann&passwd=a%26b".
            strPostInfo = "user=" & System.Web.HttpUtility.UrlEncode(Trim(GlobalSubs.gstrSMSUserName))
            strPostInfo = strPostInfo & "&passwd=" & System.Web.HttpUtility.UrlEncode(Trim(GlobalSubs.gstrSMSPasswd))

            Dim strRes As String
            strRes = clsPostInfoObj.PostInfo("SMS_Excel_1/Get_Balance.asp", strPostInfo)

            ' A reply without the wrapper tags is treated as an error. Otherwise both tags are
            ' stripped and the rest is shown as the balance; for example, "<SELVALIA>150</SELVALIA>"
            ' shows as "150".
            If Mid(strRes, 1, Len("<SELVALIA>")) <> "<SELVALIA>" And Right(strRes, Len("</SELVALIA>")) <> "</SELVALIA>" Then
                MsgBox("Error occured while retrieving SMS balance credits", MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If
            strRes = Replace(strRes, "<SELVALIA>", "")
            strRes = Replace(strRes, "</SELVALIA>", "")
            MsgBox("Your credit balance is " & strRes, MsgBoxStyle.Information, "SelvaLia.com")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Posts an empty body to Get_Modes.asp without checking login state, so this download does not
    ''' depend on any user credentials.
    ''' </summary>
    Private Sub btnMbModeSubmit_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbModeSubmit.Click, btnTbModeSubmit.Click
        Dim clsPostInfoObj As New ClsPostInfo(GlobalSubs.gstrServer, GlobalSubs.gintPort)
        Dim strPostInfo As String
        Try
            strPostInfo = ""
            Dim strRes As String
            strRes = clsPostInfoObj.PostInfo("SMS_Excel_1/Get_Modes.asp", strPostInfo)
            If Mid(strRes, 1, Len("<SELVALIA>")) <> "<SELVALIA>" And Right(strRes, Len("</SELVALIA>")) <> "</SELVALIA>" Then
                MsgBox("Error occured while retrieving mode of submissions", MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If
            strRes = Replace(strRes, "<SELVALIA>", "")
            strRes = Replace(strRes, "</SELVALIA>", "")
            ' The stripped reply is saved in the user's VB settings under
            ' SelvaLiaExcel/STARTUP/MODES, replacing any earlier download.
            SaveSetting("SelvaLiaExcel", "STARTUP", "MODES", strRes)
            MsgBox("Mode of submissions has been downloaded", MsgBoxStyle.Information, "SelvaLia.com")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The language form opens modeless and is not disposed here, so closing it is left to the form
    ''' itself.
    ''' </summary>
    Private Sub btnMbLang_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbLang.Click, btnTbLangSet.Click
        Dim frmObj As New FrmLang
        Try
            frmObj.Show()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The proxy settings form opens modeless in the same way as the language form.
    ''' </summary>
    Private Sub btnMbProxySet_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbProxySet.Click, btnTbProxySet.Click
        Dim frmObj As New FrmProxySettings
        Try
            frmObj.Show()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbIDemo_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbIDemo.Click
        ' Hands the demo address to explorer through Shell, which opens it with the system's
        ' handler for that kind of address.
        Shell("explorer http://www.sms-gateway.example/Excel_Demos/excel-demo.swf", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' Logout clears the stored credentials and the login flag but only swaps the Login and Logout
    ''' buttons. Other enabled buttons stay enabled, and handlers that check IsUserLoggedIn will
    ''' show the login dialog again.
    ''' </summary>
    Private Sub btnMbLogout_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbLogout.Click
        Try
            GlobalSubs.gstrSMSUserName = ""
            GlobalSubs.gstrSMSPasswd = ""
            GlobalSubs.IsUserLoggedIn = False
            Me.btnMbLogin.Enabled = True
            Me.btnMbLogout.Enabled = False
            MsgBox("Logged out successfully")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The scheduler form opens modeless, like the language and proxy forms, and is not tracked
    ''' after it is shown.
    ''' </summary>
    Private Sub btnMbScheduler_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbScheduler.Click
        Dim frmObj As New frmScheduler
        Try
            frmObj.Show()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
