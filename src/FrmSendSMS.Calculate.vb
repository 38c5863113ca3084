Imports System.Web
Partial Public Class FrmSendSMS
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Walks the chosen rows the way oldSendUnicodeSMS does, collecting numeric mobile numbers and
    ''' the per-row placeholder values, then posts the template and that data to CalculateSms.aspx
    ''' and shows the server's reply as the cost.
    ''' </summary>
    Private Sub btnCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strModesOfSubmission As String = ""

        Dim strHTTPServerURL, strPostData, strCost As String
        Dim lstartRow, lEndRow As Long
        Dim RowsCnt As Long = 1
        Dim Row_Id, intStartChar, intEndChar As Integer
        Dim strBuilder2 As New System.Text.StringBuilder("")
        Dim arrBuilder2() As String = Nothing
        Dim strBuilder1 As New System.Text.StringBuilder("")
        Dim strcontent As String = ""
        Dim arrVariables() As Long = Nothing
        Dim objPostInfo As New ClsPostInfo(gstrServer, gintPort)
        Dim ShowProgress As New FrmDisplay
        Dim strMsg1 As String
        Dim MobileNum As String
        Dim intvariablecount As Integer
        Dim str As String
        Dim n, intContentLength As Integer
        Dim GSM As Boolean
        ' Sent as the tos field: "N" for a normal message, "FLASH" when the flash box is checked.
        Dim Storestr As String = "N"
        Dim SerName As String = Nothing
        Dim intBreak As Integer = 0
        Dim initbreak As Boolean = True
        Dim language As String = ""
        Dim intComboIndex As Integer
        Dim Str1 As String
        Dim result As String

        Try
            If IsUserLoggedIn = False Then
                Dim dlg_login As New FrmLogin
                dlg_login.ShowDialog()
            End If

            If (IsUserLoggedIn = False) Then Exit Sub


            If (FlashCheckBox.Checked = True) Then
                Storestr = "FLASH"

            End If

            If optRowRange.Checked Then
                'user has entered a range
                lstartRow = CLng(Me.txtStartRow.Text)
                ' Val turns a blank end row into 0; unlike the send routine, the row-range loop
                ' below then stops after the start row, because lstartRow >= 0 is already true.
                lEndRow = Val(Me.txtEndRow.Text)
            ElseIf optRows.Checked Then
                'call array subroutine
                arrVariables = Get_ExcelRows(Trim(txtRows.Text))
                lstartRow = arrVariables(0)
                lEndRow = arrVariables(UBound(arrVariables))
                ' Get_ExcelRows answers a list it cannot parse with the single element 0, e.g.
                ' "3,x" gives {0}, so a 0 first row means bad input.
                If lstartRow = 0 Then
                    txtRows.Focus()
                    MsgBox("Invalid format in row range of rows", MsgBoxStyle.Critical, "SelvaLia.com")
                    Exit Sub
                End If
            End If
            With oApp
                If .ActiveSheet Is Nothing Then
                    Exit Sub
                End If

                strMsg1 = txtMsg1.Text


                ' The combo holds a column name; each cell address is that name followed by the
                ' row number, e.g. "C" and row 7 read C7.
                MobileNum = Trim(cmbMobileNumbersCell.Text)
                If MobileNum = "" Then
                    MsgBox("Invalid format at first row", MsgBoxStyle.Critical, "SelvaLia.com")
                    Exit Sub
                End If

                n = 0
                intStartChar = 1
                intEndChar = 1
                Me.Cursor = Cursors.WaitCursor
                Do While True
                    ' Each pair of # is consumed whole, so "#A##B#" yields A then B, and text
                    ' after a lone trailing # is left as it is.
                    intStartChar = InStr(intStartChar, strMsg1, "#")
                    If intStartChar = 0 Then Exit Do
                    intEndChar = InStr(intStartChar + 1, strMsg1, "#")
                    If intEndChar = 0 Then Exit Do
                    'found start char and end char.Get the string in between

                    ReDim Preserve arrBuilder2(n)
                    arrBuilder2(n) = Mid(strMsg1, intStartChar + 1, intEndChar - intStartChar - 1)
                    intStartChar = intEndChar + 1
                    n = n + 1
                Loop
                ShowProgress.Show()
                ShowProgress.Label1.Text = "Please wait - sending SMS messages"
                Str1 = ""
                Do
                    ShowProgress.Label1.Text = "Please wait - Processing Record No. " & lstartRow
                    System.Windows.Forms.Application.DoEvents()

                    ' Rows whose mobile cell is not numeric add neither a number nor placeholder
                    ' data, and the loop moves on to the next row.
                    If IsNumeric(.ActiveSheet.Range(MobileNum & lstartRow).Value) Then
                        str = strMsg1
                        If (n > 0) Then    'variables are there
                            For intvariablecount = 0 To UBound(arrBuilder2)
                                ' Leaves the whole Do, not just the For; it only fires when the
                                ' start row already lies past a non-zero end row, e.g. start 9 and
                                ' end 5 stops before row 9 adds anything.
                                If optRowRange.Checked And lEndRow > 0 And lstartRow > lEndRow Then Exit Do
                                str = Replace(str, "#" & arrBuilder2(intvariablecount) & "#", .ActiveSheet.Range(arrBuilder2(intvariablecount) & lstartRow).Value)
                                If IsUnicode_Cnt(str) > 5 And initbreak = True Then
                                End If

                                ' Str1 is filled only by the first field ever written, so every
                                ' later field takes the Else branch; the packet is name Chr(1)
                                ' value, fields joined by Chr(2), each row closed by Chr(127).
                                If Str1 = "" Then
                                    Str1 = arrBuilder2(intvariablecount) & Chr(1) & Replace(Replace(.ActiveSheet.Range(arrBuilder2(intvariablecount) & lstartRow).Value, Chr(1), ""), Chr(127), "")
                                    strBuilder1.Append(arrBuilder2(intvariablecount) & Chr(1) & Replace(Replace(.ActiveSheet.Range(arrBuilder2(intvariablecount) & lstartRow).Value, Chr(1), ""), Chr(127), ""))
                                Else
                                    ' intBreak is 1 right after a row terminator, so a row's first
                                    ' field gets no Chr(2) in front, e.g. columns A and B over
                                    ' rows 2 and 3 give A Chr(1) A2 Chr(2) B Chr(1) B2 Chr(127) A
                                    ' Chr(1) A3 Chr(2) B Chr(1) B3.
                                    If intBreak = 1 Then
                                        strBuilder1.Append(arrBuilder2(intvariablecount) & Chr(1) & Replace(Replace(Replace(.ActiveSheet.Range(arrBuilder2(intvariablecount) & lstartRow).Value, Chr(1), ""), Chr(127), ""), Chr(2), ""))
                                        intBreak = 0
                                    Else
                                        strBuilder1.Append(Chr(2) & arrBuilder2(intvariablecount) & Chr(1) & Replace(Replace(Replace(.ActiveSheet.Range(arrBuilder2(intvariablecount) & lstartRow).Value, Chr(1), ""), Chr(127), ""), Chr(2), ""))
                                    End If
                                End If
                            Next

                            If Str1 <> "" Then
                                strBuilder1.Append(Chr(127))
                                intBreak = 1
                            End If

                        End If 'If n > 0 Then
                        Row_Id = Row_Id + 1

                        If IsNumeric(.ActiveSheet.Range(MobileNum & lstartRow).Value) Then
                            If strBuilder2.ToString = "" Then
                                strBuilder2.Append(.ActiveSheet.Range(MobileNum & lstartRow).Value)
                            Else
                                strBuilder2.Append("," & .ActiveSheet.Range(MobileNum & lstartRow).Value)
                            End If
                        End If
                        result = SplCharacters(str, "[,{,^,},\,~,€,|,]")
                        If Not result = "" Then
                            ' When SplCharacters returns any characters from that set,
                            ' GetMessageLength works out the length from the message and those
                            ' characters; otherwise the plain character count is used.
                            intContentLength = GetMessageLength(str, result)
                        Else : intContentLength = str.Length
                        End If
                        ' GSM is never reset, so a single row above 160 characters, e.g. 161,
                        ' makes the whole request ask for concatenated SMS.
                        If intContentLength > 160 Then GSM = True
                    End If
                    If optRowRange.Checked = True Then
                        ' The range is inclusive and ends once the current row reaches the end
                        ' row; an end row of 0 therefore processes only the start row.
                        If (lstartRow >= lEndRow) Then Exit Do
                        lstartRow = lstartRow + 1
                    End If
                    If optRows.Checked Then
                        'index 0 was the first row, so the list goes on from index 1
                        If RowsCnt > UBound(arrVariables) Then Exit Do
                        lstartRow = arrVariables(RowsCnt)
                        RowsCnt = RowsCnt + 1
                    End If

                Loop
            End With
            arrBuilder2 = Nothing
            ' The language flag comes from the template alone, not from the filled-in rows: a
            ' template longer than 5 characters with an IsUnicode_Cnt above 1 gives "OL", anything
            ' else "L".
            If Len(strMsg1) > 5 And IsUnicode_Cnt(strMsg1) > 1 Then
                language = "OL"
            Else
                language = "L"
            End If

            If strBuilder1.ToString.Length > 0 Then
                ' Drops the last row's Chr(127) so the packet ends with a value.
                If Mid(strBuilder1.ToString, strBuilder1.ToString.Length) = Chr(127) Then
                    strcontent = Mid(strBuilder1.ToString, 1, strBuilder1.ToString.Length - 1)
                Else
                    strcontent = strBuilder1.ToString
                End If
            End If

            ShowProgress.Label1.Text = "Please wait - Caluculating Sms Cost"
            System.Windows.Forms.Application.DoEvents()
            'Calculate SMS function:
            If Not strBuilder2.ToString.Equals("") Then

                intComboIndex = Combo_SenderID.SelectedIndex
                If String.IsNullOrEmpty(intComboIndex.ToString) Then
                    SerName = "SOLNEVAN"
                End If
                ' When nothing is selected SelectedItem is Nothing, so SerName falls back to
                ' SOLNEVAN.
                SerName = Combo_SenderID.SelectedItem
                If String.IsNullOrEmpty(SerName) Then
                    SerName = "SOLNEVAN"
                End If
                strHTTPServerURL = "SMS_Excel_1/CalculateSms.aspx"

                ' The template goes with its # placeholders intact and the row values go in
                ' MMCellData; here both are URL-encoded as they stand, without the conStringToHex
                ' step of the send routine, and with ver=1.0.
                strPostData = "mobilenumber=" + System.Web.HttpUtility.UrlEncode(strBuilder2.ToString)
                strPostData = strPostData & "&message=" & System.Web.HttpUtility.UrlEncode(strMsg1)
                strPostData = strPostData & "&MMCellData=" & System.Web.HttpUtility.UrlEncode(strcontent)
                strPostData = strPostData & "&user=" & System.Web.HttpUtility.UrlEncode(Trim(gstrSMSUserName))
                strPostData = strPostData & "&passwd=" & System.Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
                strPostData = strPostData & "&ver=1.0"
                strPostData = strPostData & "&sendername=" & System.Web.HttpUtility.UrlEncode(Trim(SerName))
                strPostData = strPostData & "&tos=" & Storestr
                strPostData = strPostData & "&lang=" & language
                If (GSM) Then
                    strPostData = strPostData & "&IsConcatSMS=1"
                Else
                    strPostData = strPostData & "&IsConcatSMS=0"
                End If


                ' The reply is shown verbatim in the message box; no reply code is mapped to a
                ' message here.
                strCost = objPostInfo.PostInfo(strHTTPServerURL, strPostData)
                ShowProgress.Dispose()
                Dim message As String = ""
                message = strCost
                MsgBox(message, MsgBoxStyle.Information, "SelvaLia.com")
            End If


            arrVariables = Nothing
            ShowProgress.Dispose()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.ToString)
        Finally
            ' The early Exit Sub returns and the Catch path also pass through here, so the
            ' progress window is disposed on them too.
            ShowProgress.Dispose()
        End Try

    End Sub

End Class
