Imports Microsoft.Office.Interop

Imports System
Imports System.Collections.Generic


Partial Public Class FrmSendSMS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the day list for the given month and year, then selects today when that month is the
    ''' current one and day 1 otherwise.
    ''' </summary>
    Private Sub BuildFromDate(ByVal intYear As Integer, ByVal intMonth As Integer)

        Dim intDays As Integer
        Dim i As Integer

        '   First of all, we must clear the combo comtrol.

        If combo_dd.Items.Count > 0 Then

            ' Cleared first so days from a previously chosen longer month don't stay in the list.
            combo_dd.Items.Clear()

        End If


        '   Check for leap year, if necessary run a function (shown further
        '   below) that will scan the year passed to it and return true (leap
        '   year) or false (not a leap year)
        '-----------------------------------------------------------------

        intDays = 28

        ' Days start at 28 and only February in a leap year is raised to 29.
        If IsLeapYear(intYear) And intMonth = 2 Then    'Is the year passed to us a leap year

            intDays = 29

        End If


        '   Only want the correct number of days for the month that's selected.
        '-----------------------------------------------------------------

        If intMonth <> 2 Then

            ' Every month other than February starts at 30, and the months listed below are raised
            ' to 31.
            intDays = 30

            If intMonth = 1 _
            Or intMonth = 3 _
            Or intMonth = 5 _
            Or intMonth = 7 _
            Or intMonth = 8 _
            Or intMonth = 10 _
            Or intMonth = 12 Then

                intDays = 31

            End If

        End If


        '   Write the combo box adding the correct number of days
        '-----------------------------------------------------------

        For i = 1 To intDays

            combo_dd.Items.Add(i)

        Next


        '   If we are currently displaying the month & year, also highlight
        '   the current date
        '----------------------------------------------------------------------

        If DatePart(DateInterval.Year, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = intYear And DatePart(DateInterval.Month, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = intMonth Then

            ' Items are 1 to intDays in order, so day 15 sits at index 14.
            combo_dd.SelectedIndex = DatePart(DateInterval.Day, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - 1  ' Minus one required as indexed from zero.

        Else

            combo_dd.SelectedIndex = 0

        End If

    End Sub


    ' Given a year, this function returns True (leap year) or False (not leap year).

    Public Function IsLeapYear(ByVal intYear As Integer) As Boolean


        ' True only when 29 February exists in that year, so 2024 gives True and 2023 gives
        ' False.
        IsLeapYear = Date.IsLeapYear(intYear)  'Function will return True (leap year) or False (not leap year).

    End Function


    ''' <summary>
    ''' SelectedIndex is zero-based, hence the plus one. CInt needs the year text to be a number.
    ''' </summary>
    Private Sub combo_month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_month.SelectedIndexChanged

        '   Are the year and month controls populated?
        '-----------------------------------------------------------------

        If (combo_year.Text <> "") And (combo_month.Text <> "") Then

            'Yes, call routine to rebuild the date control.

            BuildFromDate(CInt(combo_year.Text), combo_month.SelectedIndex + 1)

        End If

    End Sub


    Private Sub combo_dd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_dd.SelectedIndexChanged

        '   Has a date been selected?
        '-------------------------------------------------------

        If (combo_year.Text <> "") And (combo_month.Text <> "") And (combo_dd.SelectedIndex = DatePart(DateInterval.Day, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - 1) Then

            'Yes, select the first time after the current time.

            For intTime As Integer = 0 To combo_Times.Items.Count - 1

                ' CDate of a bare time string has no date part, so only times of day are compared.
                ' Because of Exit For, the first slot in list order that is later than now gets
                ' selected, and the selection is left unchanged when no slot is later.
                If CDate(combo_Times.Items(intTime)) > CDate(Format(Now, "hh:mm tt")) Then

                    combo_Times.SelectedIndex = intTime

                    Exit For

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Toggles between scheduling mode (taller form, Submit) and immediate sending (shorter form,
    ''' Send).
    ''' </summary>
    Private Sub chkSetScheduler_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetScheduler.CheckedChanged

        If chkSetScheduler.Checked = True Then

            ShedulerFrame.Visible = True

            Me.Height = 400

            cmdSend.Text = "Submit"

            ToolTip1.SetToolTip(cmdSend, "Submit Scheduler!!! (SMS's will be send at mentioned Date & Time.)")

            RichTextBox3.Text = "Make Sure That Your System's Clock (Date and Time) Is Set Correctly."

            ToolTip1.SetToolTip(RichTextBox3, "Scheduled SMS's will be send according to your systems Date and Time.")

            ' Flash is offered only for immediate sends, and turning the scheduler off enables it
            ' again.
            FlashCheckBox.Enabled = False

        Else

            RichTextBox3.Text = "Enter either start, end rows OR enter the range of Rows. For Ex: 2-19, 27-35"
            RichTextBox3.Tag = ""

            ShedulerFrame.Visible = False

            ToolTip1.SetToolTip(cmdSend, "Send SMS!!!")

            cmdSend.Text = "Send"

            FlashCheckBox.Enabled = True

            Me.Height = 280

        End If

    End Sub

    Private Sub Disp_send_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Disp_send_btn.Click

        ' The login dialog is modal, so nothing below runs until it closes.
        If IsUserLoggedIn = False Then
            Dim myLoginFrm As New FrmLogin
            myLoginFrm.ShowDialog()
        End If

        If combo_display_MsgNames.Items.Count <= 0 Then

            ' Load Users Saved Templates.

            Call GetUserTemplates()

        End If

    End Sub

    Private Sub btn_DeleteMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeleteMsg.Click

        Dim poster As New ClsPostInfo(gstrServer, gintPort)

        Dim strPostData, txt3, result As String

        If combo_display_MsgNames.Text = "" Then

            MsgBox("Please Select Message Name!!!", MsgBoxStyle.Information, "SelvaLia.com")

            Exit Sub

        End If


        ' Deletion on the server happens only after a Yes.
        If MsgBox("Do You Really Want To Delete '" & combo_display_MsgNames.Text & "'", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "SelvaLia.com") = MsgBoxResult.Yes Then


            If gstrSMSUserName = "" Or gstrSMSPasswd = "" Then

                Dim myLoginFrm As New FrmLogin
                myLoginFrm.ShowDialog()

            End If

            ' If the login dialog didn't end in a logged-in state, nothing is posted.
            If IsUserLoggedIn = False Then
                Exit Sub
            End If

            ' Name and password are URL-encoded so characters such as & or = don't break up the
            ' form fields.
            strPostData = "MsgName=" & Web.HttpUtility.UrlEncode(combo_display_MsgNames.Text)
            strPostData = strPostData & "&delete=Y"
            strPostData = strPostData & "&user=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSUserName))
            strPostData = strPostData & "&passwd=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
            strPostData = strPostData & "&ver=1.0"

            ' Same page as saving; delete=Y asks for removal.
            result = poster.PostInfo("SMS_Excel_1/SaveUserMessageExcel07.asp", strPostData)

            Select Case result
                Case "000"
                    txt3 = " SMS Messages Sent"
                Case "001"
                    txt3 = "No Balance. Please buy SMS credits from SelvaLia.com"
                Case "002"
                    txt3 = "Invalid User Name"
                Case "003"
                    txt3 = "Invalid Password"
                Case "0110"
                    txt3 = "Your account has been blocked"
                Case "<ERROR>"
                    txt3 = "Error occured while sending SMS messages"
                Case Else
                    txt3 = result
            End Select
            ' The name leaves the list only on this exact reply, and any other reply keeps it.
            If result = "Successfully Deleted!!!" Then
                combo_display_MsgNames.Items.Remove(combo_display_MsgNames.SelectedItem)

            End If
            MsgBox(txt3, MsgBoxStyle.Information, "SelvaLia.com")
        End If

    End Sub

    Private Sub SaveMsgBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMsgBtn.Click

        Dim poster As New ClsPostInfo(gstrServer, gintPort)

        Dim strPostData, txt3, result, text1 As String

        text1 = txtMsg1.Text.Trim

        If text1 = "" Then

            MsgBox("There is no SMS message found!!!", MsgBoxStyle.Information, "SelvaLia.com")

            Exit Sub
        ElseIf txt_MsgName.Text = "" Or txt_MsgName.Text = "Enter Msg Name" Then

            MsgBox("Please Provide Msg Name!!!", MsgBoxStyle.Information, "SelvaLia.com")
            txt_MsgName.Focus()

        Else


            If gstrSMSUserName = "" Or gstrSMSPasswd = "" Then

                Dim myLoginFrm As New FrmLogin
                myLoginFrm.ShowDialog()

            End If

            If IsUserLoggedIn = False Then
                Exit Sub
            End If
            strPostData = "SaveMsg=" & Web.HttpUtility.UrlEncode(text1)
            strPostData = strPostData & "&MsgName=" & Web.HttpUtility.UrlEncode(txt_MsgName.Text)
            strPostData = strPostData & "&user=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSUserName))
            strPostData = strPostData & "&passwd=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
            strPostData = strPostData & "&ver=1.0"

            result = poster.PostInfo("SMS_Excel_1/SaveUserMessageExcel07.asp", strPostData)

            Select Case result
                Case "000"
                    txt3 = " SMS Messages Sent"
                Case "001"
                    txt3 = "No Balance. Please buy SMS credits from SelvaLia.com"
                Case "002"
                    txt3 = "Invalid User Name"
                Case "003"
                    txt3 = "Invalid Password"
                Case "0110"
                    txt3 = "Your account has been blocked"
                Case "<ERROR>"
                    txt3 = "Error occured while sending SMS messages"
                Case ""
                    txt3 = "Please Check Your Internet Connection & Proxy Settings"
                Case Else
                    txt3 = result
            End Select

            MsgBox(txt3, MsgBoxStyle.Information, "SelvaLia.com")
            txt_MsgName.Visible = False

            ' Grows the array so the new text lands at the index the new combo item is about to
            ' get. With 3 names listed, the upper bound becomes 3, the text goes to slot 3, and
            ' the name is added as item 3. Only a template the gateway saved is listed.
            If InStr(1, result, "Success") <> 0 Then
                ReDim Preserve msg_Text_Template(combo_display_MsgNames.Items.Count)
                msg_Text_Template(combo_display_MsgNames.Items.Count) = text1

                combo_display_MsgNames.Items.Add(txt_MsgName.Text)
            End If

        End If

    End Sub

    Private Sub combo_display_MsgNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_display_MsgNames.SelectedIndexChanged

        If combo_display_MsgNames.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' Template texts are held in the same order as the combo items, so the combo index picks
        ' the matching text.
        txtMsg1.Text = msg_Text_Template(combo_display_MsgNames.SelectedIndex)

        btn_DeleteMsg.Visible = True

    End Sub

    Private Sub SelectAllRadio_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllRadio.CheckedChanged
        txtStartRow.Text = "1"

        If Not oApp Is Nothing Then

            ' End row is the used range's last row: its row count plus its first row, less one. A
            ' range starting at row 3 with 10 rows gives 12.
            txtEndRow.Text = oApp.ActiveSheet.UsedRange.Rows.Count + oApp.ActiveSheet.UsedRange.Row - 1 ' This is to set All Rows in String.

        End If

        ' Switches to row-range mode so the start and end rows just filled in are the ones used.
        optRowRange.Checked = True

    End Sub

    Private Sub chk_preview_send_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_preview_send.CheckedChanged
        If txtEndRow.Text = "" Or txtStartRow.Text = "" Then
            Exit Sub
        End If
        ' Caps the previewed span. Rows 2 to 30003 give 30001 and are refused. The empty check
        ' above keeps CDbl away from blank boxes.
        If CDbl(txtEndRow.Text) - CDbl(txtStartRow.Text) > 30000 And chk_preview_send.Checked = True Then

            MsgBox("Preview Is Not Allowed For More Then 30,000 Rows", MsgBoxStyle.Information, "www.selvalia.com")

            ' Unchecking fires this handler again, but Checked is then False, so it stops there.
            chk_preview_send.Checked = False

        End If
    End Sub


End Class
