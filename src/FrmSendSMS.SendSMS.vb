' Sends one SMS per selected worksheet row of the running Excel application, merging cell values
' into a message template and posting the batch to a remote SMS service over HTTP. SendSMS walks
' the chosen rows, resolves #Column# placeholders against each row, collects the mobile numbers
' and the per-row field data, checks message length, optionally shows a preview, then posts once
' and reports the service's reply code. Messages judged to contain non-English text are handed to
' SendUnicodeSMS instead. SplCharacters supplies the list of special characters that feed the
' length calculation.
Imports Microsoft.Office.Interop.Excel
Imports System.Text
Imports System.Web

Partial Public Class FrmSendSMS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once a send attempt has been made, either here or through SendUnicodeSMS. It
    ''' stays False on login failure, cancellation, validation failure or an exception.
    ''' </summary>
    Function SendSMS() As Boolean
        Dim StartRowNumber As Long, EndRowNumber As Long, bytLoopCnt As Byte, i As Integer = 0
        Dim bSplBtwMsg As Boolean, blnSending As Boolean
        Dim intSplCharCnt As Integer
        Dim blnResumeAsc As Boolean
        Dim intLoop As Integer, j As Integer, RowsCnt As Long
        ' Built from the global server and port; its PostInfo call makes the single HTTP request
        ' at the end.
        Dim oPostInfo As New ClsPostInfo(gstrServer, gintPort)
        Dim oSendingInfo As New FrmDisplay
        ' "N" marks a normal SMS; it is posted as the tos field and becomes "FLASH" when the flash
        ' option is ticked.
        Dim strSmsType As String = "N"
        Dim aryNumbers(), Sender_ID As String
        Dim aryCells() As String
        Dim aryRows() As Long = Nothing
        Dim aryMobNumbersList As StringBuilder = New StringBuilder("")
        Dim MMCellData As String = ""
        Dim intMsgLen As Integer, strSplCharacters As String
        Dim strSMSData As String, strMobileColumn As String, intEndHash As Integer, rsImportData As StringBuilder = New StringBuilder("")
        Dim objPostData As Object, strMsg As String
        Try
            ' Offers the login dialog once, then re-checks, so a cancelled login quits before any
            ' sheet access.
            If IsUserLoggedIn = False Then
                Dim oFrmLogin As FrmLogin
                oFrmLogin = New FrmLogin
                oFrmLogin.ShowDialog()
            End If
            If IsUserLoggedIn = False Then
                Exit Try
            End If
            blnResumeAsc = False
            blnSending = False
            If FlashCheckBox.Checked = True Then
                strSmsType = "FLASH"
            End If
            If optRowRange.Checked = True Then
                StartRowNumber = CLng(txtStartRow.Text)
                ' Val yields 0 for empty or non-numeric text, and 0 makes the range stop after its
                ' first row, since any StartRowNumber is at least 0.
                EndRowNumber = Val(txtEndRow.Text)
            ElseIf optRows.Checked = True Then
                ' In list mode the rows come from Get_ExcelRows. StartRowNumber holds the current
                ' row, and RowsCnt is the index of the next entry to visit.
                aryRows = Get_ExcelRows(Trim(txtRows.Text))
                StartRowNumber = aryRows(0)
                EndRowNumber = aryRows(UBound(aryRows))
                ' A first entry of 0 is treated as a parse failure of the row list.
                If StartRowNumber = 0 Then
                    txtRows.Focus()
                    MsgBox("Invalid format in row range of rows", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SelvaLia.com")
                    Exit Try
                End If
            End If
            Dim SentMessage As Integer
            Dim ErrMsg As String
            With oApp
                If .ActiveSheet Is Nothing Then
                    Exit Try
                End If
                strMsg = txtMsg1.Text
                ' Turning CRLF into LF and curly quotes and dashes into ASCII keeps them from
                ' counting as extra length or as Unicode characters in the checks below.
                strMsg = strMsg.Replace(vbCrLf, vbLf)
                strMsg = strMsg.Replace("’", "'")
                strMsg = strMsg.Replace("‘", "'")
                strMsg = strMsg.Replace("—", "-")
                ' Before any placeholders are filled, a template longer than 5 characters with
                ' more than one Unicode character can be routed to SendUnicodeSMS; either choice
                ' ends this method.
                If Len(strMsg) > 5 And (IsUnicode_Cnt(strMsg) > 1) Then
                    If MessageBox.Show("Message is considering language SMS Send Anyway", "Language Sms", MessageBoxButtons.OKCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
                        SendUnicodeSMS()
                        blnSending = True
                        Exit Try
                    Else
                        Exit Try
                    End If
                End If
                strMobileColumn = Trim(cmbMobileNumbersCell.Text)
                If strMobileColumn = "" Then
                    MsgBox("Invalid format at first row", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SelvaLia.com")
                    Exit Try
                End If
                j = 0
                intLoop = 1
                RowsCnt = 1
                Cursor = Cursors.WaitCursor
                ' Collects every #name# pair from the template. For example, "Hi #B#, due #C#"
                ' gives aryCells = {"B", "C"}. A lone trailing # is ignored, and j ends as the
                ' placeholder count.
                Do Until 1 = 0
                    intLoop = InStr(intLoop, strMsg, "#")
                    If intLoop = 0 Then
                        Exit Do
                    End If
                    intEndHash = InStr(intLoop + 1, strMsg, "#")
                    If intEndHash = 0 Then
                        Exit Do
                    End If
                    ' ReDim Preserve grows the array by one per placeholder found.
                    ReDim Preserve aryCells(j)
                    aryCells(j) = Mid(strMsg, intLoop + 1, intEndHash - intLoop - 1)
                    intLoop = intEndHash + 1
                    j = j + 1
                Loop

                oSendingInfo.Show()
                oSendingInfo.Label1.Text = "Please wait - sending SMS messages"
                ' Pumping messages 100 times lets the progress form paint before the sheet loop
                ' takes over the UI thread.
                For bytLoopCnt = 0 To 99
                    System.Windows.Forms.Application.DoEvents()
                Next bytLoopCnt
                Dim strData As String = ""
                Dim rsTemp As String, blnOverFlow As Boolean = False
                Dim HasLanguage As Boolean = True
                ' Each pass handles the row in StartRowNumber, then advances by range or by list
                ' position. Rows whose mobile cell is not numeric are skipped without counting.
                While True
                    oSendingInfo.Label1.Text = "Please wait - Processing Record No. " & StartRowNumber
                    System.Windows.Forms.Application.DoEvents()
                    If IsNumeric(.ActiveSheet.Range(strMobileColumn & StartRowNumber).Value) Then
                        strSMSData = strMsg

                        ' After the For loop j is UBound + 1, so it stays above 0 for later rows
                        ' and the placeholder loop runs again.
                        If j > 0 Then
                            For j = 0 To UBound(aryCells)
                                If optRowRange.Checked And EndRowNumber > 0 And StartRowNumber > EndRowNumber Then Exit While
                                ' Each placeholder column letter joins the row number to form a
                                ' cell address such as "B5", and every occurrence of "#B#" is
                                ' replaced with that cell's value.
                                strSMSData = Replace(strSMSData, "#" & aryCells(j) & "#", .ActiveSheet.Range(aryCells(j) & StartRowNumber).Value)
                                ' The check runs on the merged text with a higher limit of 5. Once
                                ' the user chooses to send as English, HasLanguage stops further
                                ' prompts.
                                If IsUnicode_Cnt(strSMSData) > 5 And HasLanguage = True Then
                                    If MessageBox.Show("Message is considering language SMS Send Anyway", "Language Sms", MessageBoxButtons.OKCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
                                        SendUnicodeSMS()
                                        blnSending = True
                                        Exit Try
                                    Else
                                        If MessageBox.Show("Message is Sending as English SMS Send AnyWay", "English Sms", MessageBoxButtons.OKCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.OK Then
                                            HasLanguage = False
                                        Else
                                            Exit Try
                                        End If
                                    End If
                                End If
                                ' Builds MMCellData. Each field is "column Chr(1) value", fields
                                ' in a row are joined by Chr(2), and rows are closed by Chr(127).
                                ' Separator characters are stripped from the values so they cannot
                                ' break the format.
                                If strData = "" Then
                                    strData = aryCells(j) & Chr(1) & Replace(Replace(.ActiveSheet.Range(aryCells(j) & StartRowNumber).Value, Chr(1), ""), Chr(127), "")
                                    rsImportData.Append(aryCells(j) & Chr(1) & Replace(Replace(.ActiveSheet.Range(aryCells(j) & StartRowNumber).Value, Chr(1), ""), Chr(127), ""))
                                Else
                                    ' i = 1 marks the first field after a row terminator, so that
                                    ' field gets no leading Chr(2).
                                    If i = 1 Then
                                        rsImportData.Append(aryCells(j) & Chr(1) & Replace(Replace(Replace(.ActiveSheet.Range(aryCells(j) & StartRowNumber).Value, Chr(1), ""), Chr(127), ""), Chr(2), ""))
                                        i = 0
                                    Else
                                        rsImportData.Append(Chr(2) & aryCells(j) & Chr(1) & Replace(Replace(Replace(.ActiveSheet.Range(aryCells(j) & StartRowNumber).Value, Chr(1), ""), Chr(127), ""), Chr(2), ""))
                                    End If
                                End If

                            Next

                            If strData <> "" Then
                                rsImportData.Append(Chr(127))
                                i = 1
                            End If
                        End If
                        ' SentMessage counts accepted rows and also serves as the preview array
                        ' index, so index 0 of those arrays is never filled.
                        SentMessage += 1
                        If IsNumeric(.ActiveSheet.Range(strMobileColumn & StartRowNumber).Value) Then
                            ' Numbers are gathered into one comma-separated list, which becomes
                            ' the mobilenumber field.
                            If aryMobNumbersList.ToString() = "" Then
                                aryMobNumbersList.Append(.ActiveSheet.Range(strMobileColumn & StartRowNumber).Value)
                            Else
                                aryMobNumbersList.Append("," & .ActiveSheet.Range(strMobileColumn & StartRowNumber).Value)
                            End If
                        Else
                            If optRowRange.Checked = True Then
                                If EndRowNumber = 0 Then
                                    If j = 0 Then
                                        If aryMobNumbersList.ToString = "" Then
                                            MsgBox("Invalid mobile number in column of " & strMobileColumn & StartRowNumber, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SelvaLia.com")
                                        End If
                                        Exit While
                                    End If
                                Else
                                    If StartRowNumber > EndRowNumber Then Exit While
                                End If

                            End If
                            oSendingInfo.Dispose()
                            Cursor = Cursors.Default
                            MsgBox("Invalid mobile number in column of " & strMobileColumn & StartRowNumber, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SelvaLia.com")
                            Exit Try
                        End If
                        ' The special-character list and the merged text go to GetMessageLength
                        ' for the effective length. Without any special characters the plain
                        ' character count is used.
                        rsTemp = SplCharacters(strSMSData, "[,{,^,},\,~,€,|,]")

                        If rsTemp <> "" Then
                            intMsgLen = GetMessageLength(strSMSData, rsTemp)
                        Else
                            intMsgLen = strSMSData.Length
                        End If

                        ' Going over 160 characters asks once per run. Agreeing sets blnResumeAsc,
                        ' which suppresses later prompts and posts IsConcatSMS=1.
                        If intMsgLen > 160 And blnResumeAsc = False Then
                            Cursor = Cursors.Default
                            If (MsgBox("SMS message contains more than 160 characters for the row(" & StartRowNumber & ")." & vbNewLine & "Would you like to send more than 160 characters.", MsgBoxStyle.OkCancel, "SelvaLia.com") = MsgBoxResult.Ok) Then
                                blnResumeAsc = True
                                Cursor = Cursors.WaitCursor
                            Else
                                Exit Try
                            End If
                        End If
                        ' Any row over 918 or at 0 effective characters stops the whole run before
                        ' anything is posted.
                        If intMsgLen > 918 Then
                            oSendingInfo.Dispose()
                            Cursor = Cursors.Default
                            MsgBox("SMS message contains more than 918 characters for the row(" & StartRowNumber & ")", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SelvaLia.com")
                            Exit Try
                        End If
                        If intMsgLen <= 0 Then
                            oSendingInfo.Dispose()
                            Cursor = Cursors.Default
                            MsgBox("SMS message is empty for the row(" & StartRowNumber & ")", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SelvaLia.com")
                            Exit Try
                        End If

                        ' For preview, both arrays grow to SentMessage. The number is stored with
                        ' dots and hyphens removed.
                        If chk_preview_send.Checked = True Then
                            ReDim Preserve msgarray(SentMessage)
                            ReDim Preserve mnoArray(SentMessage)
                            msgarray(SentMessage) = strSMSData
                            mnoArray(SentMessage) = Replace(Replace(.ActiveSheet.Range(strMobileColumn & StartRowNumber).Value, ".", ""), "-", "")
                        End If

                    End If
                    ' In range mode the loop ends after processing EndRowNumber. For example, rows
                    ' 3 to 5 process 3, 4 and 5, then exit.
                    If optRowRange.Checked Then
                        If StartRowNumber >= EndRowNumber Then
                            Exit While
                        Else
                            StartRowNumber = StartRowNumber + 1
                        End If
                    End If
                    ' In list mode the loop ends once every entry of aryRows has been visited.
                    If optRows.Checked Then
                        If RowsCnt > UBound(aryRows) Then
                            Exit While
                        Else
                            StartRowNumber = aryRows(RowsCnt)
                            RowsCnt = RowsCnt + 1
                        End If
                    End If

                    System.Windows.Forms.Application.DoEvents()
                End While
            End With
            aryCells = Nothing
            Dim oNewFrmDisplay As New FrmDisplay
            ' The preview dialog decides through ContinueFromPreview. Unless that value is True
            ' after the dialog closes, the arrays are cleared and nothing is posted.
            If chk_preview_send.Checked = True Then
                If SentMessage > 0 Then
                    ContinueFromPreview = False
                    Dim oFrmPreviewSMS As frmPreviewSMS
                    oFrmPreviewSMS = New frmPreviewSMS()
                    oFrmPreviewSMS.ShowDialog()
                    oFrmPreviewSMS.Dispose()
                    If ContinueFromPreview = False Then
                        aryRows = Nothing
                        msgarray = Nothing
                        mnoArray = Nothing
                        oFrmPreviewSMS.Dispose()
                        oNewFrmDisplay.Dispose()
                        Exit Try
                    End If
                Else
                    MsgBox("There Is No Mobile Number In Specified Range.", vbOKOnly + vbInformation, "www.selvalia.com")
                    aryRows = Nothing
                    oNewFrmDisplay.Dispose()
                    Exit Try
                End If
            End If
            ' The preview arrays are cleared whether or not a preview was shown, so they never
            ' carry over to the next call.
            msgarray = Nothing
            mnoArray = Nothing
            ' The final Chr(127) terminator is dropped, so rows are only separated. For example,
            ' "B\x01Ann\x7FB\x01Raj\x7F" becomes "B\x01Ann\x7FB\x01Raj".
            If rsImportData.ToString.Length > 0 Then
                If Mid(rsImportData.ToString, rsImportData.ToString.Length) = Chr(127) Then
                    MMCellData = Mid(rsImportData.ToString, 1, rsImportData.ToString.Length - 1)
                Else
                    MMCellData = rsImportData.ToString
                End If
            End If

            oSendingInfo.Label1.Text = "Please wait - Sending SMS Messages "
            System.Windows.Forms.Application.DoEvents()
            ' Nothing is posted when no row had a numeric mobile number.
            If aryMobNumbersList.ToString <> "" Then
                Dim SenderIndex As Integer = Combo_SenderID.SelectedIndex
                If String.IsNullOrEmpty(SenderIndex.ToString) Then
                    Sender_ID = "SOLNEVAN"
                End If
                Sender_ID = Combo_SenderID.SelectedItem
                If String.IsNullOrEmpty(Sender_ID) Then
                    Sender_ID = "SOLNEVAN"
                End If
                ' The template strMsg, not a merged message, is posted, together with the per-row
                ' field data in MMCellData. Every free-text field is URL-encoded into one form
                ' body.
                objPostData = "mobilenumber=" & HttpUtility.UrlEncode(aryMobNumbersList.ToString)
                objPostData = objPostData & "&message=" & HttpUtility.UrlEncode(strMsg)
                objPostData = objPostData & "&MMCellData=" & HttpUtility.UrlEncode(MMCellData)
                objPostData = objPostData & "&user=" & HttpUtility.UrlEncode(Trim(gstrSMSUserName))
                objPostData = objPostData & "&passwd=" & HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
                objPostData = objPostData & "&ver=1.0"
                objPostData = objPostData & "&sendername=" & HttpUtility.UrlEncode(Trim(Sender_ID))
                objPostData = objPostData & "&tos=" & strSmsType
                If blnResumeAsc = True Then
                    objPostData = objPostData & "&IsConcatSMS=1"
                Else
                    objPostData = objPostData & "&IsConcatSMS=0"
                End If
                ' A leading Chr(127) or comma is trimmed from the scheduler fields before posting
                ' them to the scheduler endpoint. Those fields are rewritten in place.
                If chkSetScheduler.Checked = True Then
                    If Mid(strSchedulerNames, 1, 1) = Chr(127) Then
                        strSchedulerNames = Mid(strSchedulerNames, 2, Len(strSchedulerNames) - 1)
                    End If
                    If Mid(ScheduledAfterMinutes, 1, 1) = "," Then
                        ScheduledAfterMinutes = Mid(ScheduledAfterMinutes, 2, Len(ScheduledAfterMinutes) - 1)
                    End If

                    objPostData = objPostData & "&schedulerName=" & HttpUtility.UrlEncode(strSchedulerNames)
                    objPostData = objPostData & "&ScheduledAfterMinutes=" & ScheduledAfterMinutes
                    strSMSData = oPostInfo.PostInfo("SMS_Excel_1/SaveSchedulerData_Excel.aspx", objPostData)
                Else

                    ' Lists of more than 1000 numbers go to the bulk endpoint; smaller ones go to
                    ' the standard endpoint.
                    If aryMobNumbersList.ToString.Split(",").Length <= 1000 Then
                        strSMSData = oPostInfo.PostInfo("SMS_Excel_1/SaveExcelData_v2.asp", objPostData)
                    Else
                        strSMSData = oPostInfo.PostInfo("SMS_Excel_1/SaveBulkSMS.aspx", objPostData)
                    End If

                End If
                ' Known reply codes map to messages. Any other reply text is shown unchanged.
                Select Case strSMSData
                    Case "000"
                        If chkSetScheduler.Checked = True Then
                            ErrMsg = SentMessage & " SMS(s) Scheduled Successfully. Credits will be deducted at the time of sending SMS!!!"
                        Else
                            ErrMsg = SentMessage & " SMS Messages Sent"
                        End If
                    Case "001"
                        ErrMsg = "No Balance. Please buy SMS credits from SelvaLia.com "
                    Case "002"
                        ErrMsg = "Invalid User Name"
                    Case "003"
                        ErrMsg = "Invalid Password"
                    Case "0110"
                        ErrMsg = "Your account has been blocked"
                    Case "<ERROR>"
                        ErrMsg = "Error occured while sending SMS messages"
                    Case Else
                        ErrMsg = strSMSData
                End Select
                oSendingInfo.Dispose()
                MsgBox(ErrMsg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SelvaLia.com")
                blnSending = True
            Else
                MsgBox("0 SMS Messages Sent", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SelvaLia.com")
                blnSending = True
            End If
            aryRows = Nothing
            oSendingInfo.Dispose()
            Cursor = Cursors.Default
            blnSending = True
        Catch oExp As Exception

            ' Any exception shows its full text and makes the method return False.
            Cursor = Cursors.Default
            MsgBox(oExp.ToString)
            blnSending = False
        Finally
            ' Runs on every path, including each Exit Try, so the progress form is disposed and
            ' the cursor restored even when a branch above skipped that step.
            oSendingInfo.Dispose()
            Cursor = Cursors.Default
        End Try
        Return blnSending
    End Function
    ''' <summary>
    ''' Returns the characters from the comma-separated SplChars list that occur in _Msg, joined by
    ''' commas in reverse list order with a trailing comma. For example, "a{b|" gives "|,{,". It
    ''' returns "" when none occur.
    ''' </summary>
    Public Function SplCharacters(_Msg As String, SplChars As String) As String
        Dim All_SplChars As String = ""
        Try
            ' Splitting on "," is why the list itself cannot contain a comma as a searchable
            ' character.
            For Each ch In SplChars.Split(",")
                If _Msg.Contains(ch) Then

                    All_SplChars = ch + "," + All_SplChars
                End If
            Next

        Catch ex As Exception

        End Try
        ' SendSMS treats a non-empty result as the signal to use GetMessageLength instead of the
        ' raw string length.
        Return All_SplChars

    End Function
End Class
