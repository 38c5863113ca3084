' Validates a send request, prepares the form's pickers and loads saved message templates and
' sender ids from a server for a form that sends text messages from rows of the active workbook.
' On load, the form builds the column lists, fetches templates when none are listed yet, and fills
' the year, month and five-minute time pickers. cmdSend_Click checks the row range, the message
' and an optional schedule, then calls SendSMS; a scheduled send first stores the minute offset in
' ScheduledAfterMinutes and the name in strSchedulerNames. Column placeholders written as #COL#
' are inserted into the message at the caret. The text helpers classify and hex-encode messages by
' UTF-16 code unit.
Partial Public Class FrmSendSMS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks run in a fixed order, and the first failure focuses the offending box, shows a
    ''' message and returns without sending. Row bounds are checked only when the row-range option
    ''' is selected.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Dim pickedDate As Date
        Dim scheduledText As String
        Try
            If oApp.ActiveWorkbook Is Nothing Then
                MsgBox("Work book does not exit. Please check", MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If

            If optRowRange.Checked = True Then

                ' Setting the text to "" clears input that held only spaces before the user is
                ' sent back to it.
                If Trim(txtStartRow.Text) = "" Then
                    txtStartRow.Text = ""
                    txtStartRow.Focus()
                    MsgBox("Please enter start row", MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                End If

                If Not IsNumeric(Trim(txtStartRow.Text)) Then
                    txtStartRow.Focus()
                    MsgBox("Start row should be numeric only", MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                End If

                ' CDbl accepts fractions here; CLng below rounds them, so a start of "2.6" is
                ' compared as 3.
                If CDbl(Trim(txtStartRow.Text)) <= 0 Then
                    txtStartRow.Focus()
                    MsgBox("Start row should be greater than zero", MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                End If

                ' An end row must be present and numeric; a blank end row is rejected, not treated
                ' as open-ended.
                If Not Trim(txtEndRow.Text) = "" Then
                    If Not IsNumeric(Trim(txtEndRow.Text)) Then
                        txtEndRow.Focus()
                        MsgBox("End row should be numeric only", MsgBoxStyle.Information, "SelvaLia.com")
                        Exit Sub
                    End If
                Else
                    txtEndRow.Text = ""
                    txtEndRow.Focus()
                    MsgBox("Please enter end row", MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                End If

                If CDbl(Trim(txtEndRow.Text)) <= 0 Then
                    txtEndRow.Focus()
                    MsgBox("End row should be greater than zero", MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                End If

                If Not Trim(txtEndRow.Text) = "" Then
                    ' Equal bounds pass, giving a single row; a start of 10 with an end of 5 is
                    ' rejected.
                    If CLng(Trim(txtStartRow.Text)) > CLng(Trim(txtEndRow.Text)) Then
                        txtEndRow.Focus()
                        MsgBox("End row should be greater than Start row", MsgBoxStyle.Information, "SelvaLia.com")
                        Exit Sub
                    End If
                End If

            End If

            If Trim(txtMsg1.Text) = "" Then
                txtMsg1.Text = ""
                txtMsg1.Focus()
                MsgBox("Please enter message", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If

            If (chkSetScheduler.Checked = True) Then
                ' A scheduler name shorter than four characters stops the send before any date
                ' work.
                If Len(txt_SchedulerName.Text) < 4 Then
                    MsgBox("Scheduler Title Should Have Minimum 6 Characters.")
                    txt_SchedulerName.Focus()
                    Exit Sub
                Else

                End If

                ' The chosen moment is measured against Now, so a clock reporting a year below the
                ' code's threshold blocks scheduling.
                If Year(Now) < 2012 Then
                    MsgBox("Please Correct Your System Clock And Submit Again.", MsgBoxStyle.Information, "www.selvalia.com")
                    Exit Sub
                End If

                ' Joined as month/day/year time text and converted to a Date under the current
                ' culture; text that cannot convert throws and reaches the Catch below.
                pickedDate = combo_month.Text & "/" & combo_dd.Text & "/" & combo_year.Text & " " & combo_Times.Text
                ' Only a moment strictly later than Now is accepted; otherwise year and month are
                ' reset to the first year and the current month.
                If (IsDate(pickedDate) And (pickedDate > Now)) Then

                Else
                    MsgBox("Please Select Date & Time Greater Than '" & Now, MsgBoxStyle.Information, "www.selvalia.com")
                    combo_year.SelectedIndex = 0
                    ' Month items are listed in calendar order from index 0, so the current month
                    ' number minus one is its index.
                    combo_month.SelectedIndex = Month(Now) - 1
                    Exit Sub
                End If
                ' DateDiff with "n" counts the minute boundaries crossed, so a moment 90 minutes
                ' ahead stores 90.
                ScheduledAfterMinutes = DateDiff("n", Now, CDate(combo_month.Text & "/" & combo_dd.Text & "/" & combo_year.Text & " " & combo_Times.Text), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1)
                Dim scheduledDate As Date
                ' The confirmation time is rebuilt from the stored minute count, so the user
                ' confirms the offset that will actually be used.
                scheduledDate = DateAdd("n", CInt(ScheduledAfterMinutes), Now)
                scheduledText = scheduledDate.ToString("dddd dd MMM yyyy hh:mm tt")
                ' Answering No returns before strSchedulerNames is set, leaving nothing recorded
                ' for this attempt.
                If (MsgBox("Are You Sure You Want To Set Scheculer On " & vbLf & "'" & scheduledText & "'", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "www.selvalia.com") = MsgBoxResult.No) Then
                    Exit Sub
                Else
                End If
                strSchedulerNames = txt_SchedulerName.Text
            End If
            ' Reached only after every check passes, for both immediate and scheduled sends.
            SendSMS()
        Catch msg As Exception
            ' Any failure, including a date that does not convert, is shown as the full exception
            ' text.
            MsgBox(msg.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills both column lists with sheet column names: A to Z first, then AA onward, stopping at
    ''' IV for 256 entries (26 + 8×26 + 22).
    ''' </summary>
    Private Sub BuildCells()
        Dim c As Byte
        Dim d As Byte
        '  Looping Variables  
        Try
            'first pass gives the single letters, then the two letter columns
            For d = 64 To Asc("Z")
                'loop iterates for the letters to be paired  
                'with the first letter
                For c = Asc("A") To Asc("Z")
                    ' On the first pass d is 64, the code just before "A", which marks the
                    ' single-letter names.
                    If d > 64 Then
                        cmbMobileNumbersCell.Items.Add(Chr(d) & Chr(c))
                        lstExcelCells.Items.Add(Chr(d) & Chr(c))
                    Else
                        cmbMobileNumbersCell.Items.Add(Chr(c))
                        lstExcelCells.Items.Add(Chr(c))
                    End If

                    ' During the first pass Chr(64) & Chr(c) never equals "IV", so all 26 single
                    ' letters are always added first.
                    If Chr(d) & Chr(c) = "IV" Then
                        lstExcelCells.SelectedIndex = 0
                        cmbMobileNumbersCell.SelectedIndex = 0
                        ' Leaving here ends both loops; the first entry, "A", is selected in each
                        ' list.
                        Exit Sub
                    End If
                Next
            Next

        Catch msg As Exception
            MsgBox(msg.ToString)

        End Try
    End Sub

    Private Sub frmSendSMS_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    ''' <summary>
    ''' Order matters: column lists first, then templates, then the year, month and time pickers
    ''' that cmdSend_Click reads.
    ''' </summary>
    Private Sub frmSendSMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim index As Integer
        Dim LoopStart As Integer
        Dim LoopEnd As Integer
        Dim TimeLoop As Date
        Dim FreshTime As Date

        'REM Building Cell position from VB Codding
        BuildCells()

        Me.Height = 280

        ' Templates are fetched only when none are listed; if the list is still empty afterward,
        ' save-template mode is switched on.
        If combo_display_MsgNames.Items.Count < 1 Then
            GetUserTemplates()
        End If
        If combo_display_MsgNames.Items.Count = 0 Then
            ' Setting Checked raises SaveMsgChkBox_CheckedChanged, which may open the login dialog
            ' and shows the name box.
            SaveMsgChkBox.Checked = True
            btn_getTemplates.Visible = False
        End If

        If combo_display_MsgNames.Items.Count > 0 Then
            btn_getTemplates.Visible = False
            txt_MsgName.Visible = False
        End If

        ' Offers the current year and the next five years; choosing index 0 raises
        ' combo_year_SelectedIndexChanged before the month list is filled.
        LoopStart = DatePart(DateInterval.Year, Now)
        LoopEnd = DatePart(DateInterval.Year, Now) + 5
        For index = LoopStart To LoopEnd
            combo_year.Items.Add(index)
        Next
        combo_year.SelectedIndex = 0

        'set dates

        TimeLoop = (System.Convert.ToDateTime("1/1/2000"))

        ' Adding 0 to 11 months to a fixed January base gives the month names in calendar order,
        ' so each item's index plus one is its month number.
        For index = 0 To 11
            FreshTime = TimeLoop.AddMonths(index)
            combo_month.Items.Add(FreshTime.ToString("MMMM"))
        Next
        TimeLoop = Now
        ' Matches because the selected name is formatted with the same "MMMM" pattern as the list
        ' items.
        combo_month.SelectedItem = TimeLoop.ToString("MMMM")

        'set times
        Dim strValue As String
        Dim CurrentTime As Date
        CurrentTime = Now
        ' Builds the times of one day in five-minute steps from midnight, giving 288 entries
        ' ending at 11:55 PM. The loop also stops once the day rolls over, which ends it even if
        ' the AM/PM text differs under another culture.
        TimeLoop = (System.Convert.ToDateTime("1/1/2000"))
        Do While True
            strValue = TimeLoop.ToString("hh:mm tt")
            TimeLoop = TimeLoop.AddMinutes(5)

            combo_Times.Items.Add(strValue)
            If strValue = "11:55 PM" Or TimeLoop.Day <> 1 Then
                Exit Do
            End If
        Loop
        Dim CountOfItem As Integer

        ' Selects the first slot at or after the current time of day; at 10:42 this is 10:45 AM.
        ' After 11:55 PM, no slot is selected.
        For CountOfItem = 0 To combo_Times.Items.Count - 1
            If CDate(combo_Times.Items(CountOfItem)) >= TimeValue(CurrentTime) Then
                combo_Times.SelectedIndex = CountOfItem
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Double-clicking a column name inserts it, just as the add button does.
    ''' </summary>
    Private Sub lstExcelCells_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstExcelCells.DoubleClick
        cmdAddCellToSMS_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Replaces the selected text in the message with a #column# placeholder and puts the caret
    ''' after it. F1 is the text before the caret and F2 the text after the selection. For example,
    ''' "Hi there" with "there" selected becomes "Hi #B#".
    ''' </summary>
    Private Sub cmdAddCellToSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddCellToSMS.Click
        Dim F1 As String
        Dim F2 As String

        Try
            If oApp.ActiveWorkbook Is Nothing Then
                MsgBox("Work book does not exit. Please check", MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If
            ' Selects the chosen column in the active sheet so the user can see which data the
            ' placeholder refers to.
            oApp.ActiveWorkbook.ActiveSheet.Columns(lstExcelCells.Text).Select()
            F1 = Mid(txtMsg1.Text, 1, txtMsg1.SelectionStart)



            F2 = Mid(txtMsg1.Text, txtMsg1.SelectionStart + 1 + txtMsg1.SelectionLength)

            txtMsg1.Text = Replace(txtMsg1.Text, txtMsg1.SelectionStart, "")

            txtMsg1.Text = F1 & "#" & lstExcelCells.Text & "#" & F2

            ' The caret goes just past the closing # so typing continues after the placeholder.
            txtMsg1.SelectionStart = Len(F1 & "#" & lstExcelCells.Text & "#")
            txtMsg1.Focus()

        Catch msg As Exception
            MsgBox(msg.ToString)

        End Try

    End Sub
    ''' <summary>
    ''' The row-count and row-range inputs are enabled in opposite ways, so only one way of choosing
    ''' rows is active at a time.
    ''' </summary>
    Private Sub optRows_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        txtStartRow.Enabled = False
        txtEndRow.Enabled = False
        txtRows.Enabled = True

    End Sub
    Private Sub optRowRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        txtStartRow.Enabled = True
        txtEndRow.Enabled = True
        txtRows.Enabled = False

    End Sub
    ''' <summary>
    ''' Selects the chosen column in the active sheet so the user can see where the mobile numbers
    ''' are read from.
    ''' </summary>
    Private Sub cmbMobileNumbersCell_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not oApp Is Nothing Then
            oApp.ActiveWorkbook.ActiveSheet.Columns(cmbMobileNumbersCell.Text).Select()
        End If

    End Sub
    ''' <summary>
    ''' Returns True as soon as one UTF-16 code unit is above 255, outside the single-byte Latin-1
    ''' range; an empty string returns False.
    ''' </summary>
    Private Function IsUnicode(ByVal str1 As String) As Boolean

        Dim j As Integer
        Try

            For j = 1 To str1.Length
                If AscW(Mid(str1, j, 1)) > 255 Then
                    IsUnicode = True
                    Exit Function
                End If
            Next
            IsUnicode = False

        Catch msg As Exception
            MsgBox("Error Finding Unicode.")
            IsUnicode = False
        End Try


    End Function

    ''' <summary>
    ''' Counts code units above 255; a character stored as a surrogate pair counts as two.
    ''' </summary>
    Private Function IsUnicode_Cnt(ByVal str1 As String) As Integer

        Dim j As Integer
        Dim cnt As Integer
        Try
            cnt = 0

            For j = 1 To str1.Length
                If AscW(Mid(str1, j, 1)) > 255 Then
                    cnt = cnt + 1
                End If
            Next
            IsUnicode_Cnt = cnt
        Catch msg As Exception
            MsgBox("Error Finding Unicode.")
            IsUnicode_Cnt = 0
        End Try


    End Function

    ''' <summary>
    ''' Encodes each UTF-16 code unit as four uppercase hex digits, so "A" gives "0041". Nothing, an
    ''' empty string or only spaces becomes a single space, giving "0020".
    ''' </summary>
    Private Function conStringToHex(ByVal str1 As String) As String

        Dim cnt As Integer
        Dim HexString As String
        Dim retHexString As String
        cnt = 0
        retHexString = ""
        conStringToHex = ""
        HexString = ""
        If Trim("" & str1) = "" Then
            str1 = Space(1)
        End If

        For cnt = 1 To str1.Length
            ' Prefixing "0000" and keeping the last four characters pads short values: Hex(65) is
            ' "41", "000041" becomes "0041".
            HexString = "0000" & Hex(AscW(Mid(str1, cnt, 1)))
            retHexString = retHexString & Mid(HexString, HexString.Length - 3)
        Next

        conStringToHex = retHexString

    End Function

    ''' <summary>
    ''' Posts the credentials and a template request, then parses the reply. Each segment before a
    ''' "|msg_text|" marker is name|msg_name|text. Names go into the combo, and the texts go into
    ''' msg_Text_Template at the same index. The piece after the last marker is not read as a
    ''' template.
    ''' </summary>
    Private Function GetUserTemplates()

        Dim index As Integer

        Dim clsPostReq As New ClsPostInfo(gstrServer, gintPort)
        Dim strResult As String
        Dim PostData As String

        PostData = "getMsg=Yes"
        PostData = PostData & "&user=" & System.Web.HttpUtility.UrlEncode(Trim(gstrSMSUserName))
        PostData = PostData & "&passwd=" & System.Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
        PostData = PostData & "&ver=1.3"


        ' The reply string drives everything below; an empty reply is reported as a connection
        ' problem.
        Dim strResponse As String = clsPostReq.PostInfo("SMS_Excel_1/SaveUserMessageExcel07.asp", PostData)
        Dim strMsgString() As String
        Dim SenderID_ARR() As String
        Dim SenderID_DATA() As String
        Dim msg_cnt As Integer
        If InStr(1, strResponse, "|msg_text|") Then
            strMsgString = Split(strResponse, "|msg_text|")
            For msg_cnt = 0 To strMsgString.Length - 2

                combo_display_MsgNames.Items.Add(Mid(strMsgString(msg_cnt), 1, InStr(1, strMsgString(msg_cnt), "|msg_name|") - 1))
                ReDim Preserve msg_Text_Template(msg_cnt)
                ' The offset 10 is the length of "|msg_name|", so the text starts just after the
                ' marker; for "N1|msg_name|T1" it is "T1".
                msg_Text_Template(msg_cnt) = Mid(strMsgString(msg_cnt), InStr(1, strMsgString(msg_cnt), "|msg_name|") + 10, Len(strMsgString(msg_cnt)))
            Next
            If InStr(1, strResponse, "|SenderIDs_Data|") Then
                SenderID_DATA = Split(strResponse, "|SenderIDs_Data|")
                ' Ids are the pieces between "|sid|" separators after the sender-id marker. The
                ' piece after the last separator is skipped, so "S1|sid|S2|sid|" lists S1 and S2.
                SenderID_ARR = Split(SenderID_DATA(1), "|sid|")
                For index = 0 To UBound(SenderID_ARR) - 1
                    Combo_SenderID.Items.Add(Replace(SenderID_ARR(index), "|sid|", ""))
                Next
                ' After the loop, index equals the number of ids listed, so a value of 1 means
                ' exactly one id, which is preselected.
                If index = 1 Then
                    Combo_SenderID.SelectedIndex = 0
                End If
                If index >= 1 Then
                    Combo_SenderID.Visible = True
                    SenderidFrame.Visible = True
                End If
            End If
        End If
        If InStr(1, strResponse, "|SenderIDs_Data|") Then

            SenderID_DATA = Split(strResponse, "|SenderIDs_Data|")
            SenderID_ARR = Split(SenderID_DATA(1), "|sid|")
            ' Filled afresh, so the ids listed with the templates above are not added twice.
            Combo_SenderID.Items.Clear()
            For index = 0 To UBound(SenderID_ARR) - 1
                Combo_SenderID.Items.Add(Replace(SenderID_ARR(index), "|sid|", ""))
            Next
            If index = 1 Then
                Combo_SenderID.SelectedIndex = 0
            End If
            If index >= 1 Then
                Combo_SenderID.Visible = True
                SenderidFrame.Visible = True
                Disp_send_btn.Visible = False

            Else
                Combo_SenderID.Visible = False
                SenderidFrame.Visible = False
                Disp_send_btn.Visible = False
            End If
        Else
            ' Without a sender-id section, the reply is read as a status code; known codes map to
            ' text, and anything else is shown as received.
            Select Case strResponse
                Case "000"
                    strResult = " SMS Messages Sent"

                Case "001"
                    strResult = "No Balance. Please buy SMS credits from www.selvalia.com"

                Case "002"
                    strResult = "Invalid User Name"

                Case "003"
                    strResult = "Invalid Password"

                Case "0110"
                    strResult = "Your account has been blocked"

                Case "<ERROR>"
                    strResult = "Error occured while sending SMS messages"
                Case ""
                    strResult = "Please Check Your Internet Connection & Proxy Settings"

                Case Else
                    strResult = strResponse

            End Select
            ' A reply that held templates but no sender ids shows no message.
            If InStr(1, strResponse, "|msg_text|") = 0 Then MsgBox(strResult, MsgBoxStyle.Information, "SelvaLia.com")
        End If

        ' Template management controls are hidden whatever the reply was.
        btn_getTemplates.Visible = False
        btn_DeleteMsg.Visible = False
        SaveMsgBtn.Visible = False
        txt_MsgName.Visible = False
    End Function
    Private Sub SaveMsgChkBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMsgChkBox.CheckedChanged

        ' A login dialog is shown first when no user is logged in, since saving templates needs an
        ' account.
        If Not (IsUserLoggedIn) Then
            Dim loginForm As New FrmLogin
            loginForm.ShowDialog()
        End If
        If SaveMsgChkBox.Checked = True Then
            txt_MsgName.Visible = True
            SaveMsgBtn.Visible = True
            txt_MsgName.Text = "Enter Msg Name"
            btn_getTemplates.Visible = False
            btn_DeleteMsg.Visible = False
        Else
            txt_MsgName.Visible = False
            SaveMsgBtn.Visible = False
            btn_DeleteMsg.Visible = True
            If combo_display_MsgNames.Items.Count < 1 Then
                btn_getTemplates.Visible = True
                btn_getTemplates.Left = 2760
                btn_getTemplates.Top = 1380
            End If

        End If
    End Sub
    Private Sub btn_getTemplates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_getTemplates.Click
        If Not (IsUserLoggedIn) Then
            Dim loginForm As New FrmLogin
            loginForm.ShowDialog()
        End If
        ' Shows the current template count before deciding whether to fetch templates.
        MsgBox(combo_display_MsgNames.Items.Count)
        If combo_display_MsgNames.Items.Count <= 0 Then

            GetUserTemplates()
        End If
    End Sub
    Private Sub SelectAllRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The range always starts at row 1, even when the used range begins lower, and ends at the
        ' last used row.
        txtStartRow.Text = "1"

        If Not oApp Is Nothing Then

            ' Example: a used range on rows 3 to 10 gives 8 + 3 - 1 = 10.
            txtEndRow.Text = oApp.ActiveSheet.UsedRange.Rows.Count + oApp.ActiveSheet.UsedRange.Row - 1

        End If
    End Sub

    Private Sub combo_year_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_year.SelectedIndexChanged
        ' BuildFromDate runs only when year and month hold real values; the month number is
        ' SelectedIndex + 1 because the months are listed in calendar order.
        If combo_year.Text <> "" And combo_month.Text <> "" And combo_month.Text <> "combo_month" Then
            BuildFromDate(CInt(combo_year.Text), combo_month.SelectedIndex + 1)
        End If
    End Sub
End Class
