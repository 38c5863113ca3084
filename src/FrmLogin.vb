' Runs a login dialog. It checks that the trimmed user name and password are not empty, then
' URL-encodes them into a form body. The body is posted to a login-check page through ClsPostInfo,
' using the global server and port. The reply code is turned into a message for the user. On
' success, the trimmed credentials go into shared globals, IsUserLoggedIn is set and the form
' disposes itself.
Imports System.Windows.Forms
Public Class FrmLogin

    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click

        Dim Post As New ClsPostInfo(gstrServer, gintPort)
        Dim strLoginStatus As String
        Dim strParameter As String
        Dim strResult As String

        Try

            If Trim(txtUsername.Text) = "" Then
                txtUsername.Text = ""
                txtUsername.Focus()
                MsgBox("Please enter user name", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If

            If Trim(txtPasswd.Text) = "" Then
                txtPasswd.Text = ""
                txtPasswd.Focus()
                MsgBox("Please enter password", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If

            ' The trimmed values are URL-encoded so that characters such as & or = cannot split
            ' the form body. For example, a name of "a&b" is sent as "a%26b".
            strParameter = "user=" & System.Web.HttpUtility.UrlEncode(Trim(txtUsername.Text))
            strParameter = strParameter & "&passwd=" & System.Web.HttpUtility.UrlEncode(Trim(txtPasswd.Text))
            Me.Cursor = Cursors.WaitCursor

            strResult = Post.PostInfo("SMS_Excel_1/LoginCheck.asp", strParameter)


            ' The shared login state is cleared before the reply is examined, so any reply other
            ' than "000" leaves the program logged out, even after an earlier successful login.
            gstrSMSUserName = ""
            gstrSMSPasswd = ""
            IsUserLoggedIn = False


            ' The reply must match a code exactly. Surrounding whitespace or extra text sends it
            ' to Case Else. Codes "002" and "003" focus the rejected field and select its text for
            ' retyping.
            Select Case strResult
                Case "000"
                    strLoginStatus = "Logged in successfully"
                    gstrSMSUserName = Trim(txtUsername.Text)
                    gstrSMSPasswd = Trim(txtPasswd.Text)
                    IsUserLoggedIn = True
                Case "001"
                    strLoginStatus = "No Balance. Please buy SMS credits from SelvaLia.com"
                Case "002"
                    strLoginStatus = "Invalid User Name"
                    txtUsername.Focus()
                    txtUsername.SelectionStart = 0
                    txtUsername.SelectionLength = Len(txtUsername.Text)
                Case "003"
                    strLoginStatus = "Invalid Password"
                    txtPasswd.Focus()
                    txtPasswd.SelectionStart = 0
                    txtPasswd.SelectionLength = Len(txtPasswd.Text)
                Case "0110"
                    strLoginStatus = "Your account has been blocked"
                Case "<ERROR>"
                    strLoginStatus = "Error occured while Logging to SelvaLia.com"
                Case Else
                    ' InStr returns a position, and a nonzero position counts as True. Any other
                    ' unrecognised reply is shown as it stands.
                    If InStr(strResult, "Unable to connect") Then
                        strLoginStatus = "Unable to connect!!! Please Check Your Internet Connection or Proxy Settings"
                    Else
                        strLoginStatus = strResult
                    End If
            End Select

            Me.Cursor = Cursors.Default

            MsgBox(strLoginStatus, MsgBoxStyle.Information, "SelvaLia.com")

            ' Closing the form depends on the exact message text, so rewording the "000" message
            ' would keep the form open after a successful login.
            If strLoginStatus = "Logged in successfully" Then
                Me.Dispose()
            End If

        Catch ex As Exception

            Me.Cursor = Cursors.Default
            ' The cursor is reset here because the reset in the normal path is skipped when an
            ' exception is thrown.
            MsgBox(Err.Description, MsgBoxStyle.Critical, "SelvaLia.com")

        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Dispose()
    End Sub

    Private Sub txtPasswd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPasswd.KeyPress
        ' On Enter, the key is marked handled so the character never reaches the textbox. A TAB is
        ' queued and the login handler is called directly.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
            e.Handled = True
            cmdLogin_Click(Me, System.EventArgs.Empty)
        End If
    End Sub
End Class
