Imports System.Web

''' <summary>
''' Gets the delivery report for a range of dates and writes it into a new worksheet of the workbook
''' handed over by ExcelObj: a header row, then one row per message.
''' </summary>
Public Class FrmDR

    Dim oApp As Microsoft.Office.Interop.Excel.Application

    Public Function ExcelObj(ByVal objoApp As Microsoft.Office.Interop.Excel.Application) As Boolean
        oApp = objoApp
        ExcelObj = True
    End Function

    ''' <summary>
    ''' The gateway answers "&lt;SELVALIA&gt;records&lt;/SELVALIA&gt;": records are joined by ",", the
    ''' five fields of a record (mobile, sender, message, submitted, status) by "|", and every field is
    ''' URL-encoded (UTF-8), so no comma, bar or line break of a message can break the format. An empty
    ''' report is "&lt;SELVALIA&gt;&lt;/SELVALIA&gt;"; 001, 002, 003 and 0110 are the usual reply codes.
    ''' </summary>
    Private Sub cmdGetReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetReport.Click
        Dim oPostInfo As New ClsPostInfo(gstrServer, gintPort)
        Dim oWait As New FrmDisplay
        Dim strPost, strRes As String
        Dim strErr As String = ""
        Try
            If dtpFrom.Value.Date > dtpTo.Value.Date Then
                dtpFrom.Focus()
                MsgBox("From date should not be later than To date", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If

            If IsUserLoggedIn = False Then
                Dim oFrmLogin As New FrmLogin
                oFrmLogin.ShowDialog()
            End If
            If IsUserLoggedIn = False Then Exit Sub

            oWait.Show()
            System.Windows.Forms.Application.DoEvents()
            strPost = "user=" & HttpUtility.UrlEncode(Trim(gstrSMSUserName))
            strPost = strPost & "&passwd=" & HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
            strPost = strPost & "&fromDate=" & dtpFrom.Value.ToString("yyyy-MM-dd")
            strPost = strPost & "&toDate=" & dtpTo.Value.ToString("yyyy-MM-dd")
            strRes = oPostInfo.PostInfo("SMS_Excel_1/Get_DR.asp", strPost)
            oWait.Dispose()

            Select Case strRes
                Case "001"
                    strErr = "No Balance. Please buy SMS credits from SelvaLia.com"
                Case "002"
                    strErr = "Invalid User Name"
                Case "003"
                    strErr = "Invalid Password"
                Case "0110"
                    strErr = "Your account has been blocked"
                Case "<ERROR>"
                    strErr = "Error occured while retrieving delivery report"
                Case Else
                    If Not (strRes.StartsWith("<SELVALIA>") And strRes.EndsWith("</SELVALIA>")) Then strErr = strRes
            End Select
            If strErr <> "" Then
                MsgBox(strErr, MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If

            strRes = Replace(Replace(strRes, "<SELVALIA>", ""), "</SELVALIA>", "")
            If strRes = "" Then
                MsgBox("There is no delivery report for the selected dates", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If

            Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet = oApp.ActiveWorkbook.Worksheets.Add()
            Dim aryHeader() As String = {"Mobile", "Sender", "Message", "Submitted", "Status"}
            Dim aryRecords() As String = Split(strRes, ",")
            Dim intRow, intCol As Integer
            For intCol = 0 To UBound(aryHeader)
                oSheet.Cells(1, intCol + 1).Value = aryHeader(intCol)
            Next
            For intRow = 0 To UBound(aryRecords)
                Dim aryFields() As String = Split(aryRecords(intRow), "|")
                For intCol = 0 To UBound(aryFields)
                    oSheet.Cells(intRow + 2, intCol + 1).Value = HttpUtility.UrlDecode(aryFields(intCol))
                Next
            Next
            MsgBox(aryRecords.Length & " message(s) written to the sheet " & oSheet.Name, MsgBoxStyle.Information, "SelvaLia.com")
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            oWait.Dispose()
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
