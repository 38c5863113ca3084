' Sends one Unicode SMS per spreadsheet row through an HTTP post, reading mobile numbers and
' placeholder values from the active Excel sheet. GetMessageLength counts a message's characters
' with extra weight for listed special characters. SendUnicodeSMS scans the template for #column#
' placeholders and walks either a row range or an explicit row list. For each row it gathers the
' number and the hex-encoded cell values, and it can fill the shared GlobalSubs preview arrays for
' a preview dialog. It then posts everything in one request to a scheduler, standard or bulk
' endpoint and maps the reply code to a message box.
Imports System
Imports Microsoft.Office.Tools.Excel.Extensions
Imports Microsoft.Office.Interop
Imports System.Web
Partial Public Class FrmSendSMS
    Inherits System.Windows.Forms.Form

#Region "GetMsgLenght"

    '--Function definations Starts here--

    Function GetMessageLength(ByVal _Msg As String, ByVal SplChars As String) As Integer
        ' Starts from the plain length and adds one for each occurrence of each comma-separated
        ' special character, so "a[b]" with "[,]" gives 4 + 1 + 1 = 6.
        Dim Cnt As Integer = 0
        Dim SplCnt As Integer = 0
        Cnt = _Msg.Length()

        '--For Special Character--

        Try
            Dim chr As String
            For Each chr In SplChars.Split(",")
                Cnt = Cnt + (_Msg.Split(chr).Length - 1)
            Next
        Catch ex As Exception
        End Try

        Return Cnt
    End Function

#End Region

    ''' <summary>
    ''' Returns True after a completed send or a "0 sent" result, and False on an early exit or any
    ''' exception. Early exits are flash mode, no login, a bad row list, an empty column or message,
    ''' a bad number, and a preview that is cancelled or empty.
    ''' </summary>
    Function SendUnicodeSMS() As Boolean
        Dim tmpmsg As String = ""
        Dim strMobileNumbers As String = ""
        Dim arrMsg() As String = Nothing
        Dim unicodemessage As String = ""
        Dim aryRows() As Long = Nothing
        Dim objPostInfo As New ClsPostInfo(GlobalSubs.gstrServer, GlobalSubs.gintPort)
        Dim FrmWait As New FrmDisplay()
        Dim strReply As String
        Dim sender As String = Nothing
        Dim group As String = "OL"
        Dim Try_message As String = Nothing
        Dim flash As Boolean = FlashCheckBox.Checked
        ' Flash mode is refused here, and the box is unticked before the function leaves with its
        ' default False.
        If flash Then
            MsgBox("Language Flash SMS not supported")
            FlashCheckBox.Checked = False
            Exit Function
        End If
        FlashCheckBox.Checked = False
        Try
            ' Offers a login dialog once, then checks again so that a cancelled login aborts the
            ' send.
            If GlobalSubs.IsUserLoggedIn = False Then
                Dim objLogin As New FrmLogin
                objLogin.ShowDialog()
            End If
            If GlobalSubs.IsUserLoggedIn = False Then
                Exit Function
            End If

            Dim blnLongMessage As Boolean = False
            SendUnicodeSMS = False
            Dim intStart, intEnd As Long
            If optRowRange.Checked Then
                intStart = CLng(txtStartRow.Text)
                ' Val turns an empty end row into 0, so the row-range loop then processes only the
                ' start row.
                intEnd = Val(txtEndRow.Text)
            ElseIf optRows.Checked Then
                aryRows = Get_ExcelRows(Trim(txtRows.Text))
                intStart = aryRows(0)
                intEnd = aryRows(UBound(aryRows))
                ' A first row of 0 from Get_ExcelRows is taken as an unparsable row list.
                If intStart = 0 Then
                    txtRows.Focus()
                    MsgBox("Invalid format in row range of rows", vbCritical, "SelvaLia.com")
                    Exit Function
                End If
            End If

            Dim strMsg As String
            Dim msgCount As Integer
            Dim messages As String
            With oApp
                If .ActiveSheet Is Nothing Then Exit Function
                strMsg = txtMsg1.Text
                ' Windows line breaks become single LF before placeholder parsing and hex
                ' encoding, so both see the same text.
                strMsg = strMsg.Replace(vbNewLine, vbLf)
                Dim strColumn As String = Trim(cmbMobileNumbersCell.Text)
                If strColumn = "" Then
                    MsgBox("Invalid format at first row", vbCritical, "SelvaLia.com")
                    Exit Function
                End If
                Dim i As Integer = 0
                Dim intpos As Integer = 1
                Dim intpos2 As Integer
                Dim count As Long = 1
                Me.Cursor = Cursors.WaitCursor
                ' Collects the text between each pair of '#' marks as a column name using 1-based
                ' InStr. For "Hi #B#!", marks at 4 and 6 give Mid(strMsg, 5, 1) = "B", and the
                ' search resumes at 7. A lone trailing '#' ends the scan, and i ends up as the
                ' placeholder count.
                Do
                    intpos = InStr(intpos, strMsg, "#")
                    If intpos = 0 Then
                        Exit Do
                    End If
                    intpos2 = InStr(intpos + 1, strMsg, "#")
                    If intpos2 = 0 Then
                        Exit Do
                    End If
                    ReDim Preserve arrMsg(i)
                    arrMsg(i) = Mid(strMsg, intpos + 1, intpos2 - intpos - 1)
                    intpos = intpos2 + 1
                    i = i + 1
                Loop


                FrmWait.Show()
                FrmWait.Label1.Text = "Please wait - sending SMS messages"
                Dim j As Byte = 0
                ' Pumps the message queue 100 times so the wait form can paint before the sheet is
                ' read.
                Do While j < 100
                    Application.DoEvents()
                    j = j + 1
                Loop

                While True

                    FrmWait.Label1.Text = "Please wait - Processing Record No. " & intStart
                    Application.DoEvents()
                    ' Rows whose mobile-number cell is not numeric are skipped entirely; they add
                    ' no count, no number and no preview entry.
                    If IsNumeric(.ActiveSheet.Range(strColumn & intStart).Value) Then
                        Try_message = strMsg
                        ' Without placeholders the whole template is hex-encoded at once;
                        ' otherwise encoding waits until the cell values are substituted.
                        If i <= 0 Then
                            tmpmsg = conStringToHex(strMsg)
                        Else

                            tmpmsg = strMsg
                        End If


                        If i > 0 Then
                            ' Reuses i as the loop counter; on exit it equals UBound + 1, the
                            ' placeholder count, so the i > 0 tests still hold for later rows.
                            For i = 0 To UBound(arrMsg)
                                If optRowRange.Checked And intEnd > 0 And intStart > intEnd Then Exit While
                                ' Binary-compare Replace with count -1 replaces every occurrence
                                ' of #col# with the cell's text for this row.
                                tmpmsg = Replace(tmpmsg, "#" & arrMsg(i) & "#", CStr(.ActiveSheet.Range(arrMsg(i) & intStart).Value), 1, -1, vbBinaryCompare)
                                Try_message = tmpmsg
                                ' unicodemessage holds hex(column) "G" hex(value) pairs joined by
                                ' "H", and each row ends with "I". For example, B=Ann and C=5 give
                                ' hex(B)Ghex(Ann)Hhex(C)Ghex(5)I, and the next row appends
                                ' directly after the "I".
                                If unicodemessage = "" Then
                                    unicodemessage = conStringToHex(arrMsg(i)) & "G" & conStringToHex(.ActiveSheet.Range(arrMsg(i) & intStart).Value)
                                ElseIf Mid(unicodemessage, unicodemessage.Length) = "I" Then
                                    unicodemessage = unicodemessage + conStringToHex(arrMsg(i)) & "G" & conStringToHex(.ActiveSheet.Range(arrMsg(i) & intStart).Value)
                                Else
                                    unicodemessage = unicodemessage & "H" & conStringToHex(arrMsg(i)) & "G" & conStringToHex(.ActiveSheet.Range(arrMsg(i) & intStart).Value)
                                End If
                            Next
                            tmpmsg = conStringToHex(tmpmsg)
                            If unicodemessage <> "" Then unicodemessage = unicodemessage & "I"
                        End If


                        msgCount = msgCount + 1

                        If IsNumeric(.ActiveSheet.Range(strColumn & intStart).Value) Then
                            If strMobileNumbers = "" Then
                                strMobileNumbers = .ActiveSheet.Range(strColumn & intStart).Value
                            Else
                                strMobileNumbers = strMobileNumbers & "," & .ActiveSheet.Range(strColumn & intStart).Value
                            End If
                        Else
                            If optRowRange.Checked Then
                                If intEnd = 0 Then
                                    If i = 0 Then
                                        If strMobileNumbers = "" Then
                                            MsgBox("Invalid mobile number in column of " & strColumn & intStart, vbCritical, "SelvaLia.com")
                                        End If
                                        Exit While
                                    End If
                                Else
                                    If intStart > intEnd Then Exit While
                                End If
                            End If
                            FrmWait.Dispose()
                            Me.Cursor = Cursors.Default
                            MsgBox("Invalid mobile number in column of " & strColumn & intStart, vbCritical, "SelvaLia.com")
                            Exit Function

                        End If

                        ' The flag is set at most once, the first time a row's encoded text is
                        ' longer than 280 characters.
                        If Len(tmpmsg) > 280 And blnLongMessage = False Then
                            Me.Cursor = Cursors.Default
                            blnLongMessage = True
                            Me.Cursor = Cursors.WaitCursor
                        End If

                        If Len(Trim(tmpmsg)) <= 0 Then
                            FrmWait.Dispose()
                            Me.Cursor = Cursors.Default
                            MsgBox("SMS message is empty for the row(" & intStart & ")", vbInformation, "SelvaLia.com")
                            Exit Function
                        End If
                        'enter  text into msgarray in preview_send button is check
                        If chk_preview_send.Checked = True Then
                            ' msgCount is incremented before this, so preview entries start at
                            ' index 1 and index 0 stays empty. The stored text is the substituted
                            ' plain text, and the number has dots and dashes removed.
                            ReDim Preserve GlobalSubs.msgarray(msgCount)
                            ReDim Preserve GlobalSubs.mnoArray(msgCount)
                            GlobalSubs.msgarray(msgCount) = Try_message
                            GlobalSubs.mnoArray(msgCount) = Replace(Replace(.ActiveSheet.Range(strColumn & intStart).Value, ".", ""), "-", "")
                        End If

                    End If
                    ' A row range from 2 to 4 processes rows 2, 3 and 4, then stops once intStart
                    ' reaches intEnd.
                    If optRowRange.Checked Then
                        If (intStart >= intEnd) Then
                            Exit While
                        Else
                            intStart = intStart + 1
                        End If
                    End If
                    If optRows.Checked Then
                        ' Index 0 of aryRows was used as the first row, so the walk continues
                        ' from index 1.
                        If (count > UBound(aryRows)) Then
                            Exit While
                        End If
                        ' count indexes the next row to visit, so the loop ends after the last
                        ' element of aryRows.
                        intStart = aryRows(count)
                        count = count + 1
                    End If
                End While

            End With
            arrMsg = Nothing

            Dim FrmWait2 As New FrmDisplay()
            If chk_preview_send.Checked = True Then
                If (msgCount > 0) Then
                    ' Reset to False before the dialog, so only a dialog that sets it True lets
                    ' sending continue.
                    GlobalSubs.ContinueFromPreview = False
                    Dim frmPreview As New frmPreviewSMS
                    frmPreview.ShowDialog()
                    frmPreview.Dispose()
                    If GlobalSubs.ContinueFromPreview = False Then
                        aryRows = Nothing
                        GlobalSubs.msgarray = Nothing
                        GlobalSubs.mnoArray = Nothing
                        frmPreview.Dispose()
                        FrmWait2.Dispose()
                        Exit Function
                    End If
                Else
                    MsgBox("There Is No Mobile Number In Specified Range.", MsgBoxStyle.Information, "www.selvalia.com")
                    aryRows = Nothing
                    FrmWait2.Dispose()
                    Exit Function
                End If
            End If
            ' The preview arrays are cleared whether or not a preview ran, so no stale rows carry
            ' into the next send.
            GlobalSubs.msgarray = Nothing
            GlobalSubs.mnoArray = Nothing
            If unicodemessage.Length > 0 Then
                ' Drops the final row terminator "I" so the posted data ends with the last value.
                If Mid(unicodemessage, unicodemessage.Length) = "I" Then
                    unicodemessage = Mid(unicodemessage, 1, Len(unicodemessage) - 1)
                End If
            End If

            FrmWait.Label1.Text = "Please wait - Sending SMS Messages " & msgCount
            Application.DoEvents()
            If Not strMobileNumbers = "" Then
                If String.IsNullOrEmpty(Combo_SenderID.SelectedIndex.ToString()) Then
                    sender = "SOLNEVAN"
                End If
                ' Uses the selected sender ID, or a fixed default name when nothing usable is
                ' selected.
                sender = Combo_SenderID.SelectedItem
                If String.IsNullOrEmpty(sender) Then
                    sender = "SOLNEVAN"
                End If
                Dim submitData As Object
                ' Builds a form-encoded body with the comma-joined numbers, the hex-encoded
                ' template, the per-row cell data and the credentials. The fixed version and group
                ' fields are added unencoded.
                submitData = "" & "mobilenumber=" & HttpUtility.UrlEncode(strMobileNumbers)
                submitData = submitData & "&message=" & HttpUtility.UrlEncode(conStringToHex(strMsg))
                submitData = submitData & "&MMCellData=" & HttpUtility.UrlEncode(unicodemessage)
                submitData = submitData & "&user=" & HttpUtility.UrlEncode(Trim(GlobalSubs.gstrSMSUserName))
                submitData = submitData & "&passwd=" & HttpUtility.UrlEncode(Trim(GlobalSubs.gstrSMSPasswd))
                submitData = submitData & "&ver=1.2"
                submitData = submitData & "&sendername=" & HttpUtility.UrlEncode(Trim(sender))
                submitData = submitData & "&tos=" & group


                If chkSetScheduler.Checked = True Then
                    ' Strips a leading Chr(127) from the scheduler names and a leading comma from
                    ' the minutes list before posting them.
                    If Mid(strSchedulerNames, 1, 1) = Chr(127) Then
                        strSchedulerNames = Mid(strSchedulerNames, 2, Len(strSchedulerNames) - 1)
                    End If
                    If Mid(ScheduledAfterMinutes, 1, 1) = "," Then
                        ScheduledAfterMinutes = Mid(ScheduledAfterMinutes, 2, Len(ScheduledAfterMinutes) - 1)
                    End If


                    submitData = submitData & "&schedulerName=" & HttpUtility.UrlEncode(strSchedulerNames)
                    submitData = submitData & "&ScheduledAfterMinutes=" & ScheduledAfterMinutes
                    strReply = objPostInfo.PostInfo("SMS_Excel_1/SaveSchedulerData_Excel.aspx", submitData)
                Else
                    ' Up to 1000 comma-separated numbers go to the standard endpoint, and 1001 or
                    ' more go to the bulk endpoint.
                    If strMobileNumbers.Split(",").Length <= 1000 Then
                        strReply = objPostInfo.PostInfo("SMS_Excel_1/Save_UnicodeExcelData_v1.asp", submitData)
                    Else
                        strReply = objPostInfo.PostInfo("SMS_Excel_1/SaveBulkSMS.aspx", submitData)

                    End If
                End If

                ' Known reply codes become readable messages, and any other reply text is shown to
                ' the user as it is.
                Select Case strReply
                    Case "000"
                        If chkSetScheduler.Checked = True Then
                            messages = msgCount & " SMS(s) Scheduled Successfully. Credits will be deducted at the time of sending SMS!!!"
                        Else
                            messages = msgCount & " SMS Messages Sent"
                        End If
                    Case "001"
                        messages = "No Balance. Please buy SMS credits from SelvaLia.com"
                    Case "002"
                        messages = "Invalid User Name"
                    Case "003"
                        messages = "Invalid Password"
                    Case "0110"
                        messages = "Your account has been blocked"
                    Case "<ERROR>"
                        messages = "Error occured while sending SMS messages"

                    Case Else
                        messages = strReply
                End Select
                FrmWait.Dispose()
                SendUnicodeSMS = True
            Else
                ' With no numbers collected, the send still counts as completed and reports zero
                ' messages.
                messages = "0 SMS Messages Sent"
                SendUnicodeSMS = True
            End If


            Erase aryRows
            FrmWait.Dispose()
            MsgBox(messages, MsgBoxStyle.Information, "SelvaLia.com")
            Me.Cursor = Cursors.Default
            Return True
        Catch ex As Exception
            ' Any exception ends the send silently with False, and the Finally block closes the
            ' wait form and restores the cursor.
            Me.Cursor = Cursors.Default
            Return False
        Finally
            FrmWait.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Function
End Class
