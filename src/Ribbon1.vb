Public Class Ribbon1

    ''' <summary>
    ''' The toolbar actions stay disabled until login. The menu versions stay enabled because they
    ''' ask for a login themselves when needed.
    ''' </summary>
    Private Sub Ribbon1_Load(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load
        btnTbSendSms.Enabled = False
        btnTbDr.Enabled = False
        btnTbGetBalance.Enabled = False
        btnTbModeSubmit.Enabled = False
        btnMbLogin.Enabled = True
        btnMbLogout.Enabled = False
    End Sub

    Private Sub btnMbLogin_Click(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbLogin.Click

        Dim fmLogin As New FrmLogin
        Try
            fmLogin.ShowDialog()

            ' ShowDialog is modal, so this flag is read only after the login form has closed.
            If IsUserLoggedIn = True Then
                btnTbSendSms.Enabled = True
                btnTbDr.Enabled = True
                btnTbGetBalance.Enabled = True
                btnTbModeSubmit.Enabled = True
                btnMbLogin.Enabled = False
                btnMbLogout.Enabled = True
            End If
        Catch ex As Exception
            fmLogin.Dispose()
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub btnMbSendSms_Click(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbSendSms.Click, btnTbSendSms.Click
        Dim fmLogin As FrmLogin

        ' frmSendSMS is one shared instance reused across clicks. A disposed form cannot be shown
        ' again, so a new one replaces it here.
        If frmSendSMS.IsDisposed Then
            frmSendSMS = New FrmSendSMS
        End If

        ' Created is true while the form is open, so a second click brings the open form to the
        ' front instead of opening another copy.
        If frmSendSMS.Created Then
            frmSendSMS.BringToFront()
        Else
            If IsUserLoggedIn = False Then
                fmLogin = New FrmLogin
                fmLogin.ShowDialog()
            End If

            Try
                If oApp.ActiveWorkbook Is Nothing Then
                    MsgBox("Work book does not exit. Please check", MsgBoxStyle.Critical, "SelvaLia.com")
                    Exit Sub
                End If
                frmSendSMS.Show()
                frmSendSMS.ExcelObj(oApp)
            Catch ex As Exception
                ' Disposing the shared form here means the next click builds a fresh one at the
                ' check above.
                frmSendSMS.Dispose()
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub btnMbDr_Click(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbDr.Click, btnTbDr.Click
        Dim fmDr As New FrmDR
        Try
            If oApp.ActiveWorkbook Is Nothing Then
                MsgBox("Work book does not exit. Please check", MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If
            ' The workbook must be passed in before ShowDialog, because ShowDialog blocks until
            ' the form closes.
            fmDr.ExcelObj(oApp)
            fmDr.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbGetBalance_Click(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbGetBalance.Click, btnTbGetBalance.Click
        Dim fmLogin As New FrmLogin
        Dim myPost As New ClsPostInfo(gstrServer, gintPort)
        Try
            If IsUserLoggedIn = False Then
                fmLogin.ShowDialog()
            End If

            ' The menu items are enabled here as well, so a login started from this button updates
            ' the ribbon. If the user is still not logged in, nothing is posted.
            If IsUserLoggedIn = True Then
                btnMbSendSms.Enabled = True
                btnMbDr.Enabled = True
                btnMbModeSubmit.Enabled = True
                btnMbGetBalance.Enabled = True
                btnMbLogin.Enabled = False
                btnMbLogout.Enabled = True
            Else
                Exit Sub
            End If

            Dim content As String
            Dim vars As String

            vars = "user=" & Trim(gstrSMSUserName)
            vars = vars & "&passwd=" & System.Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))

            content = myPost.PostInfo("SMS_Excel_1/Get_Balance.asp", vars)

            If Not Mid(content, 1, Len("<SELVALIA>")) = "<SELVALIA>" And Not Right(content, Len("</SELVALIA>")) = "</SELVALIA>" Then
                MsgBox("Error occured while retrieving SMS balance credits", MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If
            ' Replace removes every occurrence of the markers, so "<SELVALIA>250</SELVALIA>" becomes
            ' "250".
            content = Replace(content, "<SELVALIA>", "")
            content = Replace(content, "</SELVALIA>", "")

            MsgBox("Your credit balance is " & content, MsgBoxStyle.Information, "SelvaLia.com")

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub btnMbModeSubmit_Click(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbModeSubmit.Click, btnTbModeSubmit.Click
        Dim myPost As New ClsPostInfo(gstrServer, gintPort)
        Try
            Dim content As String
            content = myPost.PostInfo("SMS_Excel_1/Get_Modes.asp", "")

            If Not Mid(content, 1, Len("<SELVALIA>")) = "<SELVALIA>" And Not Right(content, Len("</SELVALIA>")) = "</SELVALIA>" Then
                MsgBox("Error occured while retrieving mode of submissions", MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If
            content = Replace(content, "<SELVALIA>", "")
            content = Replace(content, "</SELVALIA>", "")

            ' SaveSetting writes to the current user's registry under the SelvaLiaExcel\STARTUP
            ' key, so the modes persist between sessions.
            SaveSetting("SelvaLiaExcel", "STARTUP", "MODES", content)
            MsgBox("Mode of submissions has been downloaded", MsgBoxStyle.Information, "SelvaLia.com")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbProxySet_Click(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbProxySet.Click, btnTbProxySet.Click
        Dim fmProxySettings As New FrmProxySettings
        Try

            ' Show is modeless, so this handler returns at once and the form stays open
            ' independently.
            fmProxySettings.Show()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbIDemo_Click(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbIDemo.Click
        Dim sCommand As String
        sCommand = "explorer http://www.sms-gateway.example/Excel_Demos/excel-demo.swf"
        ' Passing the URL to explorer opens it in the system's default handler for that address.
        Shell(sCommand, AppWinStyle.NormalFocus)
    End Sub

    Private Sub btnMbLogout_Click(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbLogout.Click
        Try
            gstrSMSUserName = ""
            gstrSMSPasswd = ""
            IsUserLoggedIn = False

            btnMbLogin.Enabled = True
            btnMbLogout.Enabled = False

            MsgBox("Logged out successfully")

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub frmschduler_Click(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles frmschduler.Click
        Dim fmscheduler As New frmScheduler
        Try

            fmscheduler.Show()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
