' Reads rows of the active worksheet, builds one bulk SMS request from them and posts it to the
' server, reporting the outcome in message boxes. The send routine first makes sure the user is
' logged in, then takes rows either as a start/end range or as a list expanded by Get_ExcelRows,
' and collects the #column# placeholders from the message text. For each row it fills the
' placeholders in for a length and emptiness check, appends that row's cell values to a delimited
' packet and adds its mobile number to a comma list. After the loop a single POST carries the
' numbers, the hex-encoded template and the packet, and the reply code is turned into a message.
Imports System.Windows.Forms.Clipboard
Imports System.Web
Imports system.text.RegularExpressions


Partial Public Class FrmSendSMS
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True once a result message is reached, including the case where no numbers were
    ''' found, and False when an exception is caught; early exits for login, bad rows, bad numbers
    ''' or a user cancel leave the default False.
    ''' </summary>
    Public Function oldSendUnicodeSMS() As Boolean
        Dim intProfileID As Int32

        Dim intAcctID As Int32, lngStartRow As Long, lngEndRow As Long

        Dim strUserMobileNo As String

        Dim frmProgress As FrmDisplay, bytLoop As Byte
        Dim bolExceeded As Boolean, bolData As Boolean, intNumLength As Integer
        Dim bolMoreChars As Boolean
        Dim intStartStr As Integer, intEndStr As Integer, intCellCount As Int32, lngCount As Long
        Dim strArgs() As String, strData As String
        Dim strResults As String, strMobNo As String
        Dim strRes As String
        ' Built from the global server and port before anything else; its PostInfo call is made
        ' only once, after every row has been read.
        Dim postInfo As New ClsPostInfo(gstrServer, gintPort)
        Const conRowAdd As Integer = 1
        Dim strMobileNumbers As String = "", strCellRanges As String = ""
        Dim strArgsCellRange() As String = Nothing
        Dim lngMMRows() As Long = Nothing
        Dim intRowIndex As Int32, intMsgLen As Integer
        Dim strExcelHTTPPacket As String = "", strMMHTTPPacket As Object, strMMCellData As String
        Dim strSMSMessage As String, strResBody As String, strMsg As String
        ' Created outside the Try so that the Finally block can dispose it whichever way the
        ' routine leaves.
        frmProgress = New FrmDisplay() 'progress form
        Try
            ' The login dialog is offered once; if the user is still not logged in afterwards, the
            ' routine stops without sending.
            If IsUserLoggedIn = False Then
                Dim oFrmLogin As New FrmLogin()
                oFrmLogin.ShowDialog()
            End If

            If IsUserLoggedIn = False Then Exit Try
            bolMoreChars = False : oldSendUnicodeSMS = False

            If optRowRange.Checked = True Then
                ' With a range, lngStartRow walks from the start row to the end row; an end row of
                ' 0, which Val also returns for non-numeric text, means there is no upper bound.
                lngStartRow = txtStartRow.Text
                lngEndRow = Val(txtEndRow.Text)
            ElseIf optRows.Checked = True Then
                ' Get_ExcelRows returns {0} when parsing fails, so a first row of 0 marks bad
                ' input; later rows are taken from lngMMRows through lngCount.
                lngMMRows = Get_ExcelRows(Trim(txtRows.Text))
                lngStartRow = lngMMRows(0)
                If lngStartRow = 0 Then
                    txtRows.Focus() : MsgBox("Invalid format in row range of rows", MsgBoxStyle.Critical, "SelvaLia.com")
                    Exit Try
                End If
            End If
            With oApp
                If .ActiveSheet Is Nothing Then Exit Try
                strSMSMessage = Trim(txtMsg1.Text)
                ' Turning CrLf into Lf makes each line break one character, both in the sent text
                ' and in the length check below.
                strSMSMessage = strSMSMessage.Replace(ControlChars.CrLf, ControlChars.Lf)
                ' This column letter is joined with a row number to form a cell address, for
                ' example "A" and 5 give "A5".
                strMMCellData = Trim(cmbMobileNumbersCell.Text)
                If strMMCellData = "" Then
                    MsgBox("Invalid format at first row", MsgBoxStyle.Critical, "SelvaLia.com") : Exit Try
                End If

                ' Collects the text between each pair of # marks as a column name, so "Dear #B#,
                ' pay #C#" yields {"B","C"}; an unpaired trailing # is ignored because the second
                ' InStr returns 0.
                intCellCount = 0
                intStartStr = 1 : lngCount = 1
                Me.Cursor = Cursors.WaitCursor
                Do
                    intStartStr = InStr(intStartStr, strSMSMessage, "#")
                    If intStartStr = 0 Then Exit Do
                    intEndStr = InStr(intStartStr + 1, strSMSMessage, "#")
                    If intEndStr = 0 Then Exit Do
                    ReDim Preserve strArgsCellRange(intCellCount)
                    strArgsCellRange(intCellCount) = Mid(strSMSMessage, intStartStr + 1, intEndStr - intStartStr - 1)
                    intStartStr = intEndStr + 1
                    intCellCount = intCellCount + 1
                Loop
                frmProgress.Show() : frmProgress.Label1.Text = "Please wait - sending SMS messages"
                ' DoEvents gives the progress form a chance to paint before the sheet is read.
                For bytLoop = 0 To 99 ' loop until 100
                    Application.DoEvents() ' yield control
                Next
                Do
                    ' Starting again from the template on each row stops one row's substitutions
                    ' from carrying over to the next.
                    strMsg = strSMSMessage
                    If intCellCount > 0 Then
                        For intRowIndex = 0 To UBound(strArgsCellRange)
                            If optRowRange.Checked = True And lngEndRow > 0 And lngStartRow > lngEndRow Then Exit Do
                            strMsg = Replace(strMsg, "#" & strArgsCellRange(intRowIndex) & "#", .ActiveSheet.Range(strArgsCellRange(intRowIndex) & lngStartRow).Value)

                            ' Each cell is written as column, ChrW(1), value; cells in a row are
                            ' joined with ChrW(2) and each row ends with ChrW(127). Row 5 with
                            ' B5="Ann" and C5="10" adds B, 1, Ann, 2, C, 1, 10, 127.
                            If strExcelHTTPPacket = "" Then
                                strExcelHTTPPacket = strArgsCellRange(intRowIndex) & ChrW(1) & Replace(Replace(.ActiveSheet.Range(strArgsCellRange(intRowIndex) & lngStartRow).Value, ChrW(1), ""), ChrW(127), "")
                            Else
                                ' A packet that ends in ChrW(127) means a new row is starting, so
                                ' no ChrW(2) goes before its first cell; delimiter characters are
                                ' removed from the value.
                                If Mid(strExcelHTTPPacket, strExcelHTTPPacket.Length) = ChrW(127) Then
                                    strExcelHTTPPacket = strExcelHTTPPacket & strArgsCellRange(intRowIndex) & ChrW(1) & Replace(Replace(Replace(.ActiveSheet.Range(strArgsCellRange(intRowIndex) & lngStartRow).Value, ChrW(1), ""), ChrW(127), ""), ChrW(2), "")
                                Else
                                    strExcelHTTPPacket = strExcelHTTPPacket & ChrW(2) & strArgsCellRange(intRowIndex) & ChrW(1) & Replace(Replace(Replace(.ActiveSheet.Range(strArgsCellRange(intRowIndex) & lngStartRow).Value, ChrW(1), ""), ChrW(127), ""), ChrW(2), "")
                                End If
                            End If
                        Next
                        If strExcelHTTPPacket <> "" Then
                            strExcelHTTPPacket = strExcelHTTPPacket & ChrW(127)
                        End If
                    End If

                    ' Only numeric mobile cells are added to the comma-separated list.
                    If IsNumeric(.ActiveSheet.Range(strMMCellData & lngStartRow).Value) Then
                        If strMobileNumbers = "" Then
                            strMobileNumbers = .ActiveSheet.Range(strMMCellData & lngStartRow).Value
                        Else
                            strMobileNumbers = strMobileNumbers & "," & .ActiveSheet.Range(strMMCellData & lngStartRow).Value
                        End If
                    Else
                        If optRowRange.Checked = True Then
                            If lngEndRow = 0 Then
                                ' With an open-ended range, a non-numeric mobile cell ends the
                                ' loop normally. intRowIndex is 0 here only when there are no
                                ' placeholders, because the For loop otherwise leaves it one past
                                ' the last index.
                                If intRowIndex = 0 Then
                                    If strMobileNumbers = "" Then
                                        MsgBox("Invalid mobile number in column of " & strMMCellData & lngStartRow, MsgBoxStyle.Critical, "SelvaLia.com")
                                    End If
                                    ' Back to the last row with a number, which the sent count below uses.
                                    lngStartRow = lngStartRow - 1
                                    Exit Do
                                End If
                            Else
                                If lngStartRow > lngEndRow Then Exit Do
                            End If
                        End If
                        ' Any other non-numeric mobile cell cancels the whole send, and nothing is
                        ' posted.
                        frmProgress.Dispose() : Me.Cursor = Cursors.Default
                        MsgBox("Invalid mobile number in column of " & strMMCellData & lngStartRow, MsgBoxStyle.Critical, "SelvaLia.com")
                        Exit Try
                    End If
                    ' The check uses the substituted text and is asked only once: choosing OK sets
                    ' bolMoreChars so later rows skip it, and a new progress form is made because
                    ' the old one was disposed.
                    If Len(strMsg) > 70 And bolMoreChars = False Then
                        frmProgress.Dispose() : Me.Cursor = Cursors.Default
                        If MsgBox("SMS message contains more than 70 characters for the row(" & lngStartRow & ")." & ControlChars.CrLf & "Would you like to send more than 160 characters.", MsgBoxStyle.OkCancel, "SelvaLia.com") = MsgBoxResult.Ok Then
                            bolMoreChars = True
                            Me.Cursor = Cursors.WaitCursor
                            frmProgress = New FrmDisplay()
                            frmProgress.Show()
                            frmProgress.Label1.Text = "Please wait - sending SMS messages"
                        Else
                            Exit Try
                        End If
                    End If
                    ' A message that is blank after trimming cancels the whole send.
                    If Len(Trim(strMsg)) < 1 Then
                        frmProgress.Dispose() : Me.Cursor = Cursors.Default
                        MsgBox("SMS message is empty for the row(" & lngStartRow & ")", MsgBoxStyle.Information, "SelvaLia.com")
                        Exit Try
                    End If
                    If optRowRange.Checked = True Then
                        ' The row range is inclusive. The loop stops with lngStartRow equal to the
                        ' end row, and the sent count depends on that.
                        ' An end row of 0 goes on to the first non-numeric mobile cell.
                        If lngEndRow > 0 And lngStartRow >= lngEndRow Then Exit Do
                        lngStartRow = lngStartRow + 1
                    End If
                    ' lngCount starts at 1 because element 0 was already used as the first row, so
                    ' {2,5,6,7} visits rows 2, 5, 6 and 7 and then stops.
                    If optRows.Checked = True Then
                        If lngCount > UBound(lngMMRows) Then Exit Do
                        lngStartRow = lngMMRows(lngCount) : lngCount = lngCount + 1
                    End If
                Loop

            End With
            strArgsCellRange = Nothing

            ' The final ChrW(127) is dropped, so the packet ends right after the last row's data.
            If strExcelHTTPPacket.Length > 0 Then
                If Mid(strExcelHTTPPacket, strExcelHTTPPacket.Length) = ChrW(127) Then
                    strExcelHTTPPacket = Mid(strExcelHTTPPacket, 1, Len(strExcelHTTPPacket) - 1)
                End If
            End If
            If strMobileNumbers <> "" Then
                ' The body is URL-encoded form data. The message sent is the unsubstituted
                ' template, hex-encoded like the cell packet, and the server gets the numbers
                ' joined by commas.
                strMMHTTPPacket = "mobilenumber=" & HttpUtility.UrlEncode(strMobileNumbers)
                strMMHTTPPacket = strMMHTTPPacket & "&message=" & HttpUtility.UrlEncode(conStringToHex(strSMSMessage))
                strMMHTTPPacket = strMMHTTPPacket & "&MMCellData=" & HttpUtility.UrlEncode(conStringToHex(strExcelHTTPPacket))
                strMMHTTPPacket = strMMHTTPPacket & "&user=" & HttpUtility.UrlEncode(Trim(gstrSMSUserName))
                strMMHTTPPacket = strMMHTTPPacket & "&passwd=" & HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
                strMMHTTPPacket = strMMHTTPPacket & "&ver=1.2"
                strResBody = postInfo.PostInfo("SMS_Excel_1/SaveExcelData.asp", strMMHTTPPacket)
                ' Each known reply code maps to its own text; only "000" counts as success, and
                ' anything else falls back to a general error.
                Select Case strResBody
                    Case "000"
                        If optRowRange.Checked = True Then
                            ' lngStartRow stops on the last row processed, so the count is last
                            ' minus start plus one; start 3 and end 10 give 8.
                            strResults = (lngStartRow + 1) - txtStartRow.Text & " SMS Messages Sent"
                        Else
                            strResults = UBound(lngMMRows) + 1 & " SMS Messages Sent"
                        End If
                    Case "001"
                        strResults = "No Balance. Please buy SMS credits from SelvaLia.com"
                    Case "002"
                        strResults = "Invalid User Name"
                    Case "003"
                        strResults = "Invalid Password"
                    Case "0110"
                        strResults = "Your account has been blocked"
                    Case "<ERROR>"
                        strResults = "Error occured while sending SMS messages"
                    Case Else
                        strResults = "Error occured while sending SMS messages." & ControlChars.CrLf & "Please try after some time."
                End Select

                frmProgress.Dispose()

                MsgBox(strResults, MsgBoxStyle.Information, "SelvaLia.com")
                oldSendUnicodeSMS = True
            Else
                ' No numeric mobile cell was found, so no request is made.
                MsgBox("0 SMS Messages Sent", MsgBoxStyle.Information, "SelvaLia.com")
                oldSendUnicodeSMS = True
            End If
            lngMMRows = Nothing
            frmProgress.Dispose() : Me.Cursor = Cursors.Default
            oldSendUnicodeSMS = True
        Catch ex As Exception
            ' Any exception shows its full text and makes the routine return False.
            Me.Cursor = Cursors.Default : MsgBox(ex.ToString) : oldSendUnicodeSMS = False
        Finally
            frmProgress.Dispose()
        End Try
    End Function
    'splits the string containing rows
    Private Function Get_ExcelRows(ByVal strRows As String) As Long()
        ' Expands a comma list of rows and inclusive ranges, so "2,5-7" gives {2,5,6,7}. Any
        ' failed conversion, such as a non-numeric part or an empty string, returns {0}, which the
        ' caller treats as invalid. A range written high-to-low adds nothing because its For loop
        ' never runs.
        Dim lngCount As Long, lngStartInt As Long, lngEndInt As Long, lngRows As Long
        Dim arRowsRange() As String, lngLoop As Long, lngRowsArray() As Long = Nothing

        Try
            arRowsRange = Split(strRows, ",")
            lngCount = 0
            For lngLoop = 0 To UBound(arRowsRange)
                If InStr(1, arRowsRange(lngLoop), "-") > 0 Then
                    lngStartInt = Mid(arRowsRange(lngLoop), 1, InStr(1, arRowsRange(lngLoop), "-") - 1)
                    lngEndInt = Mid(arRowsRange(lngLoop), InStr(1, arRowsRange(lngLoop), "-") + 1)

                    For lngRows = lngStartInt To lngEndInt
                        ReDim Preserve lngRowsArray(lngCount) : lngRowsArray(lngCount) = lngRows
                        lngCount = lngCount + 1
                    Next
                Else
                    ' A single number is handled as a range that starts and ends on itself.
                    lngStartInt = arRowsRange(lngLoop)
                    lngEndInt = arRowsRange(lngLoop)
                    For lngRows = lngStartInt To lngEndInt
                        ReDim Preserve lngRowsArray(lngCount) : lngRowsArray(lngCount) = lngRows
                        lngCount = lngCount + 1
                    Next
                End If
            Next
            arRowsRange = Nothing
            Get_ExcelRows = lngRowsArray
        Catch ex As Exception
            ReDim lngRowsArray(0) : lngRowsArray(0) = 0 : Get_ExcelRows = lngRowsArray
        End Try
    End Function

    Private Sub cmbMobileNumbersCell_Click()
        Try
            If Not oApp Is Nothing Then
                With oApp.ActiveWorkbook.ActiveSheet
                    ' Selects the whole column named in the combo on the active sheet; any
                    ' failure, such as an invalid column name, is shown as an error.
                    .Columns(cmbMobileNumbersCell.Text).Select()
                End With
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closing works by disposing the form itself.
        Dispose()
    End Sub
End Class
