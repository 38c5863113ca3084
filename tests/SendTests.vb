Imports DralaRix
Imports SmsGateway

''' <summary>The send form's jobs, opened from the ribbon, against the gateway stand-in.</summary>
<TestFixture>
Public Class SendTests

    ''' <summary>
    ''' Each gateway message appears as number:text, in the order received.
    ''' </summary>
    Private Function Texts() As List(Of String)
        Return AddInHost.Gateway.Messages.Select(Function(m) m.Mobile & ":" & m.Text).ToList()
    End Function

    <Test>
    Public Sub SendFillsPlaceholdersForARowRangeWithTheChosenSender()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        ' Only row 2's number gets a plus sign, and it is sent as written.
        AddInHost.App.ActiveSheet.Range("B2").Value = "+971501234567"
        ' Index 1 makes column B the number column, and #A# and #C# take the same row's columns A
        ' and C.
        form.cmbMobileNumbersCell.SelectedIndex = 1
        form.txtMsg1.Text = "Hi #A#, you owe #C#"
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "4"
        form.Combo_SenderID.SelectedItem = "SHOP"
        form.cmdSend.PerformClick()
        ' Rows 2 to 4 give three messages, all sent with the chosen sender, plain kind N and no
        ' concatenation.
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("3 SMS Messages Sent"))
        Assert.That(Texts(), [Is].EqualTo({"+971501234567:Hi Ann, you owe 120", "971502345678:Hi Bob, you owe 75", "971503456789:Hi Chitra, you owe 310"}))
        Assert.That(AddInHost.Gateway.Messages.All(Function(m) m.Sender = "SHOP" AndAlso m.Kind = "N" AndAlso Not m.Concatenated), [Is].True)
        ' Each short message costs one credit from the 5000 a fresh demo user has: 5000 − 3 =
        ' 4997.
        Assert.That(AddInHost.Gateway.Users("demo").Credits, [Is].EqualTo(4997))
    End Sub

    <Test>
    Public Sub SendTakesARowList()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        form.cmbMobileNumbersCell.SelectedIndex = 1
        form.txtMsg1.Text = "Dear #A#"
        form.optRows.Checked = True
        ' 2,4-5 means rows 2, 4 and 5, so row 3 is skipped.
        form.txtRows.Text = "2,4-5"
        form.cmdSend.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("3 SMS Messages Sent"))
        Assert.That(Texts(), [Is].EqualTo({"971501234567:Dear Ann", "971503456789:Dear Chitra", "971504567890:Dear Dara"}))

        ' Rows listed out of order, plain and language text.
        form.txtRows.Text = "5,2"
        ' Rows are sent in the order listed, 5 before 2.
        form.cmdSend.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("2 SMS Messages Sent"))
        ' Arabic text follows the same rule, with row 3 sent before row 2.
        form.txtMsg1.Text = "مرحبا يا #A#"
        form.txtRows.Text = "3,2"
        form.cmdSend.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("2 SMS Messages Sent"))
        ' Skip(3) drops the first send, and the next four entries are the two later sends, each in
        ' its listed order.
        Assert.That(Texts().Skip(3), [Is].EqualTo({"971504567890:Dear Dara", "971501234567:Dear Ann", "971502345678:مرحبا يا Bob", "971501234567:مرحبا يا Ann"}))
    End Sub

    <Test>
    Public Sub SendRefusesAnEmptyMessageAndAnEndRowBeforeTheStartRow()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        form.cmbMobileNumbersCell.SelectedIndex = 1
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "5"
        ' A message made only of spaces counts as empty.
        form.txtMsg1.Text = "   "
        form.cmdSend.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Please enter message"))
        form.txtMsg1.Text = "Hello"
        ' A start row after the end row is refused, and neither refusal requested any send page.
        form.txtStartRow.Text = "5" : form.txtEndRow.Text = "2"
        form.cmdSend.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("End row should be greater than Start row"))
        Assert.That(AddInHost.SendPages(), [Is].Empty)
    End Sub

    <Test>
    Public Sub FlashSmsReachesTheGatewayAsFlash()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        form.cmbMobileNumbersCell.SelectedIndex = 1
        form.txtMsg1.Text = "Flash news"
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "2"
        ' The flash box makes the message go with kind FLASH instead of N.
        form.FlashCheckBox.Checked = True
        form.cmdSend.PerformClick()
        Assert.That(AddInHost.Gateway.Messages.Single().Kind, [Is].EqualTo("FLASH"))
    End Sub

    <Test>
    Public Sub ALongMessageIsAskedForOnceThenSentConcatenated()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        form.cmbMobileNumbersCell.SelectedIndex = 1
        ' Each filled-in text is over 160 characters: the name, a space and 170 x's.
        form.txtMsg1.Text = "#A# " & New String("x"c, 170)
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "3"
        form.cmdSend.PerformClick()
        ' The length warning is shown once for the whole send, not once per row, and both messages
        ' go in two concatenated parts.
        Assert.That(Dialogs.Messages.Where(Function(m) m.Contains("more than 160 characters")).Count(), [Is].EqualTo(1))
        Assert.That(AddInHost.Gateway.Messages.Count, [Is].EqualTo(2))
        Assert.That(AddInHost.Gateway.Messages.All(Function(m) m.Concatenated AndAlso m.Parts = 2), [Is].True)

        ' Answering Cancel to the warning stops the send, so the count stays at two.
        Dialogs.Answer("Cancel")
        form.cmdSend.PerformClick()
        Assert.That(AddInHost.Gateway.Messages.Count, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub ALanguageMessageGoesThroughTheHexPageAsTyped()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        AddInHost.App.ActiveSheet.Range("B2").Value = "+971501234567"
        form.cmbMobileNumbersCell.SelectedIndex = 1
        ' Arabic text goes to the Unicode page with kind OL, the placeholders are still filled,
        ' and the Arabic comma is kept.
        form.txtMsg1.Text = "مرحبا #A#، رصيدك #C#"
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "3"
        form.cmdSend.PerformClick()
        Assert.That(AddInHost.Gateway.Pages, Has.Member("SMS_Excel_1/Save_UnicodeExcelData_v1.asp"))
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("2 SMS Messages Sent"))
        Assert.That(Texts(), [Is].EqualTo({"+971501234567:مرحبا Ann، رصيدك 120", "971502345678:مرحبا Bob، رصيدك 75"}))
        Assert.That(AddInHost.Gateway.Messages(0).Kind, [Is].EqualTo("OL"))

        ' The header row has no mobile number: nothing is sent, and that is said.
        form.txtStartRow.Text = "1" : form.txtEndRow.Text = "1"
        ' Row 1 holds headers and has no number, so nothing is sent and the count is reported as
        ' 0.
        form.cmdSend.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("0 SMS Messages Sent"))
        Assert.That(AddInHost.Gateway.Messages.Count, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub PreviewListsTheMessagesThenSendsOrCancels()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        form.cmbMobileNumbersCell.SelectedIndex = 1
        form.txtMsg1.Text = "Hi #A#"
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "3"
        ' With preview on, the messages are listed in frmPreviewSMS before anything is sent.
        form.chk_preview_send.Checked = True
        Dim listed As New List(Of String)
        Dialogs.OnForm(Of frmPreviewSMS)(Sub(p)
                                             listed.AddRange(p.listPreview.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & ":" & i.SubItems(1).Text))
                                             ' Cancel in the preview sends nothing and puts the
                                             ' send form's cursor back to the default.
                                             p.cmdCancel.PerformClick()
                                         End Sub)
        form.cmdSend.PerformClick()
        Assert.That(listed, [Is].EqualTo({"971501234567:Hi Ann", "971502345678:Hi Bob"}))
        Assert.That(AddInHost.SendPages(), [Is].Empty)
        Assert.That(form.Cursor, [Is].EqualTo(Cursors.Default))

        Dim preview As frmPreviewSMS = Nothing
        ' Send in the preview sends the listed messages and disposes the preview form.
        Dialogs.OnForm(Of frmPreviewSMS)(Sub(p)
                                             preview = p
                                             p.cmdSend.PerformClick()
                                         End Sub)
        form.cmdSend.PerformClick()
        Assert.That(Texts(), [Is].EqualTo({"971501234567:Hi Ann", "971502345678:Hi Bob"}))
        Assert.That(preview.IsDisposed, [Is].True)
    End Sub

    <Test>
    Public Sub SchedulerKeepsTheMessagesForTheChosenTimeAndRefusesThePast()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        ' Choosing today picks the first time after this minute; a leap February has 29 days,
        ' with day-first dates too.
        Dim slot As Integer = (Now.Hour * 60 + Now.Minute) \ 5 + 1
        form.combo_Times.SelectedIndex = 0
        form.combo_dd.SelectedIndex = -1
        form.combo_dd.SelectedIndex = Now.Day - 1
        ' Picking today moves the time to the next five-minute slot: at 10:07, 607 \ 5 + 1 = 122,
        ' which is 10:10. The slot for either minute around the pick is accepted, and a slot past
        ' 287 wraps to 0.
        Assert.That({slot, (Now.Hour * 60 + Now.Minute) \ 5 + 1}.Select(Function(s) If(s > 287, 0, s)), Has.Member(form.combo_Times.SelectedIndex))
        ' Under day-first dates, a leap February still has 29 days.
        AddInHost.DayFirst(Sub()
                               form.combo_year.SelectedItem = form.combo_year.Items.Cast(Of Integer)().First(Function(y) Date.IsLeapYear(y))
                               form.combo_month.SelectedIndex = 1
                               Assert.That(form.combo_dd.Items.Count, [Is].EqualTo(29))
                           End Sub)

        form.cmbMobileNumbersCell.SelectedIndex = 1
        form.txtMsg1.Text = "Reminder for #A#"
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "3"
        form.chkSetScheduler.Checked = True
        form.txt_SchedulerName.Text = "Payday"
        ' Two days ahead at 10:00, and both messages get the title and a time within two minutes
        ' of it.
        Dim due As Date = Now.Date.AddDays(2).AddHours(10)
        form.combo_year.SelectedItem = due.Year
        form.combo_month.SelectedIndex = due.Month - 1
        form.combo_dd.SelectedItem = due.Day
        form.combo_Times.SelectedItem = "10:00 AM"
        form.cmdSend.PerformClick()
        Assert.That(Dialogs.LastMessage(), Does.StartWith("2 SMS(s) Scheduled Successfully"))
        Assert.That(AddInHost.Gateway.Messages.Count, [Is].EqualTo(2))
        Assert.That(AddInHost.Gateway.Messages.All(Function(m) m.Title = "Payday" AndAlso Math.Abs((m.ScheduledAt.Value - due).TotalMinutes) < 2), [Is].True)

        ' Yesterday in the current year, index 0, is refused and adds no message.
        Dim past As Date = Now.AddDays(-1)
        form.combo_year.SelectedIndex = 0
        form.combo_month.SelectedIndex = past.Month - 1
        form.combo_dd.SelectedItem = past.Day
        form.cmdSend.PerformClick()
        Assert.That(Dialogs.LastMessage(), Does.StartWith("Please Select Date & Time Greater Than"))
        Assert.That(AddInHost.Gateway.Messages.Count, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub TemplatesAreSavedLoadedChosenAndDeleted()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        ' The sender list and the save-template box are filled in on opening.
        Assert.That(form.Combo_SenderID.Items.Cast(Of String)(), [Is].EqualTo({"SELVALIA", "SHOP"}))
        Assert.That(form.SaveMsgChkBox.Checked, [Is].True)
        For Each template As String() In {New String() {"Due", "Dear #A#, your payment is due"}, New String() {"Thanks", "Thank you #A#"}}
            form.txt_MsgName.Visible = True
            form.txt_MsgName.Text = template(0)
            form.txtMsg1.Text = template(1)
            ' Each click saves one template, and the gateway keeps them in the order saved.
            form.SaveMsgBtn.PerformClick()
        Next
        Assert.That(AddInHost.Gateway.Users("demo").Templates.Select(Function(t) t.Key), [Is].EqualTo({"Due", "Thanks"}))

        ' A new send form opened while still logged in loads both templates and the sender ids
        ' from the gateway.
        form.Dispose()
        form = AddInHost.OpenSendForm(False)
        Assert.That(form.combo_display_MsgNames.Items.Cast(Of String)(), [Is].EqualTo({"Due", "Thanks"}))
        Assert.That(form.Combo_SenderID.Items.Cast(Of String)(), [Is].EqualTo({"SELVALIA", "SHOP"}))
        ' Choosing a template name puts its text into the message box.
        form.combo_display_MsgNames.SelectedItem = "Thanks"
        Assert.That(form.txtMsg1.Text, [Is].EqualTo("Thank you #A#"))
        ' Deleting removes the chosen template from the list and from the gateway.
        form.btn_DeleteMsg.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Successfully Deleted!!!"))
        Assert.That(form.combo_display_MsgNames.Items.Cast(Of String)(), [Is].EqualTo({"Due"}))
        Assert.That(AddInHost.Gateway.Users("demo").Templates.Select(Function(t) t.Key), [Is].EqualTo({"Due"}))

        ' Refused by the gateway: the reason is shown and the list stays as it is.
        AddInHost.Gateway.Users("demo").Password = "changed"
        ' After the password change, saving and deleting both show Invalid Password, and the list
        ' still holds Due.
        form.SaveMsgChkBox.Checked = True
        form.txt_MsgName.Text = "Late"
        form.SaveMsgBtn.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Invalid Password"))
        form.SaveMsgChkBox.Checked = False
        form.combo_display_MsgNames.SelectedItem = "Due"
        form.btn_DeleteMsg.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Invalid Password"))
        Assert.That(form.combo_display_MsgNames.Items.Cast(Of String)(), [Is].EqualTo({"Due"}))
    End Sub

    <Test>
    Public Sub DisplaySenderidsLogsInAndLoadsTemplatesAndSenderIds()
        AddInHost.Start()
        AddInHost.LogIn()
        ' Refused on opening (a blocked account): the reason is shown and nothing is loaded.
        AddInHost.Gateway.Users("demo").Blocked = True
        ' Opening while the account is blocked shows the reason, loads no templates and leaves the
        ' display button visible.
        Dim form As FrmSendSMS = AddInHost.OpenSendForm(False)
        Assert.That(Dialogs.Messages, Has.Member("Your account has been blocked"))
        Assert.That(form.combo_display_MsgNames.Items, [Is].Empty)
        Assert.That(form.Disp_send_btn.Visible, [Is].True)
        AddInHost.Gateway.Users("demo").Blocked = False
        Dim post As New ClsPostInfo(GlobalSubs.gstrServer, "")
        ' A template is saved at the gateway directly, and then the user logs out, so the display
        ' button must log in again.
        post.PostInfo("SMS_Excel_1/SaveUserMessageExcel07.asp", "SaveMsg=Hello&MsgName=Greeting&user=demo&passwd=demo123")
        AddInHost.Ribbon.btnMbLogout.PerformClick()
        ' The queued action fills in and submits the login form that the display button opens.
        Dialogs.OnForm(Of FrmLogin)(Sub(f)
                                        f.txtUsername.Text = "demo" : f.txtPasswd.Text = "demo123"
                                        f.cmdLogin.PerformClick()
                                    End Sub)
        ' Once logged in, the button loads the new template and the sender ids.
        form.Disp_send_btn.PerformClick()
        Assert.That(form.combo_display_MsgNames.Items.Cast(Of String)().ToList(), [Is].EqualTo({"Greeting"}))
        Assert.That(form.Combo_SenderID.Items.Cast(Of String)(), [Is].EqualTo({"SELVALIA", "SHOP"}))
    End Sub

    <Test>
    Public Sub AddColumnPutsThePlaceholderAtTheCaretAndSelectsTheColumn()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        form.txtMsg1.Text = "Hi , welcome"
        ' The caret is at 3 with nothing selected, just after the space that follows Hi.
        form.txtMsg1.SelectionStart = 3
        form.txtMsg1.SelectionLength = 0
        form.lstExcelCells.SelectedIndex = 1
        ' Column B's placeholder #B# goes in at the caret, the caret moves past it to 3 + 3 = 6,
        ' and the whole of column B is selected in the sheet.
        form.cmdAddCellToSMS.PerformClick()
        Assert.That(form.txtMsg1.Text, [Is].EqualTo("Hi #B#, welcome"))
        Assert.That(form.txtMsg1.SelectionStart, [Is].EqualTo(6))
        Dim selection As Microsoft.Office.Interop.Excel.Range = AddInHost.App.ActiveSheet.Selection
        Assert.That(selection.Column, [Is].EqualTo(2))
        Assert.That(selection.Rows.Count, [Is].EqualTo(Microsoft.Office.Interop.Excel.Worksheet.MaxRows))
    End Sub

    <Test>
    Public Sub SelectAllFillsTheRowsFromTheUsedRange()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        ' Select all fills rows 1 to 5 from the used range and switches to the row-range option.
        form.SelectAllRadio.Checked = True
        Assert.That(form.txtStartRow.Text, [Is].EqualTo("1"))
        Assert.That(form.txtEndRow.Text, [Is].EqualTo("5"))
        Assert.That(form.optRowRange.Checked, [Is].True)
    End Sub

    <Test>
    Public Sub MoreThanAThousandNumbersGoToTheBulkPage()
        Dim form As FrmSendSMS = AddInHost.OpenSendForm()
        Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = AddInHost.App.ActiveSheet
        ' Rows 2 to 1002 give 1001 numbers, each 971500000000 plus the row.
        For row As Integer = 2 To 1002
            sheet.Range("A" & row).Value = "P" & row
            sheet.Range("B" & row).Value = CStr(971500000000L + row)
        Next
        form.cmbMobileNumbersCell.SelectedIndex = 1
        form.txtMsg1.Text = "Hi #A#"
        form.txtStartRow.Text = "2" : form.txtEndRow.Text = "1002"
        form.cmdSend.PerformClick()
        ' More than a thousand numbers go in one request to the bulk page only, and message 1000,
        ' counting from zero, is row 1002.
        Assert.That(AddInHost.SendPages(), [Is].EqualTo({"SMS_Excel_1/SaveBulkSMS.aspx"}))
        Assert.That(AddInHost.Gateway.Messages.Count, [Is].EqualTo(1001))
        Assert.That(AddInHost.Gateway.Messages(1000).Text, [Is].EqualTo("Hi P1002"))
    End Sub
End Class
