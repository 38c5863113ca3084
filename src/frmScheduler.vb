' Lets a user view, reschedule and delete SMS schedules kept on a remote server. On load it
' fetches the schedules, merges entries that share a title and send time into one list row, and
' fills the year, month, day and five-minute time pickers. Selecting a row copies its date and
' time into the pickers. Save posts the minute offset from now to the picked time, and delete
' posts the row's ids, both to the same server page. Every request carries the global user name
' and password, and each handler maps server codes to messages the same way.
Imports System.IO.DirectoryInfo
Imports System.Math
Imports System.Object
Imports System.Random

Public Class frmScheduler
    Private Sub frmScheduler_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim rcnt As Integer, aaryData() As String
        Dim tstr As String, iIndex As Integer

        ' The login dialog is modal, so loading waits until it closes, and the fetch below then
        ' uses whatever credentials the globals hold.
        If IsUserLoggedIn = False Then
            Dim frmObj As New FrmLogin : frmObj.ShowDialog()
        End If
        editdatetime.Visible = True
        ' The fetch runs before the pickers are filled; when the reply holds no schedule data it
        ' disables save and delete.
        GetScheduledSMSDetails()

        Dim i As Integer
        ' Six years are offered, the current one plus five; selecting index 0 raises
        ' combo_year_SelectedIndexChanged, but the month list is still empty, so no day list is
        ' built yet.
        For i = DatePart(DateInterval.Year, Now) To DatePart(DateInterval.Year, Now) + 5
            combo_year.Items.Add(i)
        Next i
        combo_year.SelectedIndex = 0

        Dim dtNewDate As DateTime
        Dim dtDay, dtOneDay, dt1 As DateTime

        ' The year is irrelevant here, since only the month names are read through "MMMM", which
        ' follows the current culture.
        dt1 = Convert.ToDateTime("1/1/2000")

        For i = 0 To 11
            dtNewDate = dt1.AddMonths(i)
            combo_month.Items.Add(dtNewDate.ToString("MMMM"))
        Next

        dt1 = Now()
        ' Selecting the month raises combo_month_SelectedIndexChanged, which builds the day list
        ' for the current year and month and selects today.
        combo_month.SelectedItem = dt1.ToString("MMMM")

        dtDay = Now()
        dtOneDay = Convert.ToDateTime("1/1/2000")

        Dim dtVal As String
        ' Starts at midnight and adds five minutes per pass; the loop ends after the text "11:55
        ' PM" is added, giving 288 slots.
        While (True)
            dtVal = dtOneDay.ToString("hh:mm tt")
            dtOneDay = dtOneDay.AddMinutes(5)
            combo_Times.Items.Add(dtVal)
            If dtVal = "11:55 PM" Then
                Exit While
            End If
        End While

        ' Picks the first slot at or after the current time of day, e.g. 14:07 selects "02:10 PM";
        ' after 11:55 PM no slot matches and the selection stays as it was.
        For iIndex = 0 To combo_Times.Items.Count - 1
            If CDate(combo_Times.Items.Item(iIndex)) >= TimeValue(CStr(dtDay)) Then
                combo_Times.SelectedIndex = iIndex
                Exit For
            End If
        Next iIndex


    End Sub
    ''' <summary>
    ''' Rebuilds the day list for a year and a 1-based month, then selects today when that month is
    ''' the current one, otherwise the 1st.
    ''' </summary>
    Private Sub BuildFromDate(ByVal intYear As Integer, ByVal intMonth As Integer)
        ' - Populate Date Part        
        If combo_dd.Items.Count > 0 Then combo_dd.Items.Clear()

        ' Worked values: February 2024 gives 29, February 2023 stays 28, April gives 30 and July
        ' gives 31.
        Dim dateMax As Integer = 28
        ' February has 29 days in a leap year and 28 otherwise; other months have 31 if the month
        ' has that many days, else 30.
        If IsLeapYear(intYear) And (intMonth = 2) Then
            dateMax = 29
        ElseIf intMonth <> 2 Then
            dateMax = 30
            If Date.DaysInMonth(intYear, intMonth) = 31 Then dateMax = 31
        End If
        For intD As Integer = 1 To dateMax
            combo_dd.Items.Add(intD)
        Next

        If (DatePart(DateInterval.Year, Now) = intYear) And (DatePart(DateInterval.Month, Now) = intMonth) Then
            combo_dd.SelectedIndex = DatePart(DateInterval.Day, Now) - 1
        Else
            combo_dd.SelectedIndex = 0
        End If
    End Sub
    Public Function IsLeapYear(ByVal intYear As Integer) As Boolean
        Return Date.IsLeapYear(intYear)
    End Function
    Private Sub combo_year_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_year.SelectedIndexChanged
        ' Month index plus one turns the zero-based selection into the month number BuildFromDate
        ' expects.
        If combo_year.Text <> "" And combo_month.Text <> "" And combo_month.Text <> "combo_month" Then
            BuildFromDate(CInt(combo_year.Text), combo_month.SelectedIndex + 1)
        End If
    End Sub
    Private Sub combo_month_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles combo_month.SelectedIndexChanged
        If combo_year.Text <> "" And combo_month.Text <> "" Then
            BuildFromDate(CInt(combo_year.Text), combo_month.SelectedIndex + 1)
        End If
    End Sub

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        Dim objPost As New ClsPostInfo(gstrServer, gintPort)
        Dim rstr As String, tstr As String, LstrStatus As String, schID As String
        Dim lstItem As ListViewItem, dblMinDiff As Double, tdt As DateTime
        Dim NewDateTime As DateTime

        If listScheduledData.Items.Count <= 0 Or listScheduledData.SelectedItems.Count <= 0 Then
            MsgBox("Please Select Scheduler To Edit!!!", MsgBoxStyle.Information, "SelvaLia.com")
            Exit Sub
        End If

        ' Refuses to continue when the clock's year is before 2012.
        If Year(Now()) < 2012 Then
            MsgBox("Please Correct Your System Clock And Submit Again.", MsgBoxStyle.Information, "www.selvalia.com")
            Exit Sub
        End If

        ' The text is month name, day, year and time, e.g. "March/5/2025 02:10 PM", parsed under
        ' the current culture; it must be strictly later than now. On rejection, resetting year
        ' and month also rebuilds the day list.
        If IsDate(CDate(combo_month.Text & "/" & combo_dd.Text & "/" & combo_year.Text & " " & combo_Times.Text)) = True And CDate(combo_month.Text & "/" & combo_dd.Text & "/" & combo_year.Text & " " & combo_Times.Text) > Now() Then
        Else
            MsgBox("Please Select Date & Time Greater Than '" & Now(), MsgBoxStyle.Information, "www.selvalia.com")
            combo_year.SelectedIndex = 0
            combo_month.SelectedIndex = Month(Now()) - 1
            Exit Sub
        End If


        ' The server gets minutes from now, not an absolute time, e.g. now 14:07 and chosen 14:30
        ' the same day give 23.
        dblMinDiff = DateDiff("n", Now(), CDate(combo_month.Text & "/" & combo_dd.Text & "/" & combo_year.Text & " " & combo_Times.Text))

        ' Rebuilds the time from the whole-minute offset so the confirmation shows what the server
        ' will be told.
        NewDateTime = DateAdd("n", CInt(dblMinDiff), Now())
        tstr = NewDateTime.ToString("dddd dd MMM yyyy hh:mm tt")
        If MsgBox("Are You Sure You Want To Set Scheculer On " & vbLf & "'" & tstr & "'", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "www.selvalia.com") = vbNo Then
            Exit Sub
        End If

        Dim selectedItems As System.Windows.Forms.ListView.SelectedListViewItemCollection = listScheduledData.SelectedItems
        ' Only the last selected row's id is sent, and the row's text changes once the server
        ' replies with success.
        For Each lstItem In selectedItems
            schID = lstItem.SubItems(3).Text
        Next

        ' Subitem 3 is filled by GetScheduledSMSDetails with the comma-joined first fields of a
        ' merged group, so one row can send several ids.
        tstr = "schIDs=" & schID
        tstr = tstr & "&newDateTimeMin=" & dblMinDiff
        tstr = tstr & "&user=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSUserName))
        tstr = tstr & "&passwd=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
        tstr = tstr & "&ver=1.0"
        rstr = objPost.PostInfo("SMS_Excel_1/EditDeleteScheduler.asp", tstr)
        ' Code "000" sets no message; success is judged later only by the text "Success" in the
        ' reply.
        Select Case rstr
            Case "000"
            Case "001"
                LstrStatus = "No Balance. Please buy SMS credits from SelvaLia.com"
            Case "002"
                LstrStatus = "Invalid User Name"
            Case "003"
                LstrStatus = "Invalid Password"
            Case "0110"
                LstrStatus = "Your account has been blocked"
            Case "<ERROR>"
                LstrStatus = "Error occured while sending SMS messages"
            Case Else
                LstrStatus = rstr
        End Select
        MsgBox(LstrStatus, MsgBoxStyle.Information, "SelvaLia.com")
        ' The new time is written in the list's own format, so selecting the row again parses it
        ' back into the pickers.
        If InStr(1, rstr, "Success") <> 0 Then
            For Each lstItem In selectedItems
                lstItem.SubItems(2).Text = CDate(combo_month.Text & "/" & combo_dd.Text & "/" & combo_year.Text & " " & combo_Times.Text).ToString("dddd dd MMM yyyy hh:mm tt")
            Next
        End If

    End Sub

    ''' <summary>
    ''' Asks the server for the user's schedules and adds one list row per run of consecutive
    ''' records with the same title and send time, holding title, record count, time and joined ids.
    ''' </summary>
    Public Function GetScheduledSMSDetails()
        Dim objPost As New ClsPostInfo(gstrServer, gintPort)
        Dim tstr As String, rstr As String, aarydateTime() As String
        Dim lstItem As ListViewItem, LstrStatus As String, aaryData() As String
        Dim lstrtemp As String, strDateTime As String = Nothing, strTitle As String = Nothing
        Dim tempNumSms As Integer = Nothing, strNumbers As String = Nothing, intCountSchedules As Integer = Nothing, strtemp As String = Nothing, intt = Nothing

        tstr = "getScheduledSMS=Y"
        tstr = tstr & "&user=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSUserName))
        tstr = tstr & "&passwd=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
        tstr = tstr & "&ver=1.0"
        rstr = objPost.PostInfo("SMS_Excel_1/getScheduledData_Excel.asp", tstr)

        Select Case rstr
            Case "000"
            Case "001"
                LstrStatus = "No Balance. Please buy SMS credits from SelvaLia.com"
            Case "002"
                LstrStatus = "Invalid User Name"
            Case "003"
                LstrStatus = "Invalid Password"
            Case "0110"
                LstrStatus = "Your account has been blocked"
            Case "<ERROR>"
                LstrStatus = "Error occured while sending SMS messages"
            Case Else
                LstrStatus = rstr
        End Select
        Dim k As Integer
        ' A reply containing both "," and "-" counts as data; its last character is dropped so the
        ' split leaves no empty final record. Each record is split on "-", using field 0 as id,
        ' field 1 as title and field 3 as minutes from now.
        If InStr(rstr, ",") > 0 And InStr(rstr, "-") > 0 Then
            rstr = Mid(rstr, 1, Len(rstr) - 1)
            aaryData = Split(rstr, ",")

            intCountSchedules = 1
            intt = 1
            For k = 0 To UBound(aaryData)
                aarydateTime = Split(aaryData(k), "-")
                ' The display time is now plus the offset, e.g. 90 at 14:00 shows 15:30.
                lstrtemp = DateAdd("n", CInt(aarydateTime(3)), Now()).ToString("dddd dd MMM yyyy hh:mm tt")

                ' Only neighbouring records merge; the same title and time separated by another
                ' record yield separate rows.
                If strDateTime = lstrtemp And strTitle = aarydateTime(1) Then
                    intCountSchedules = intCountSchedules + 1
                    strNumbers = strNumbers & strtemp & aarydateTime(0)
                    strtemp = ","
                Else
                    ' At k = 0 nothing is pending; later, a change first writes out the previous
                    ' group's row and resets the counters before the new group starts.
                    If k > 0 Then
                        lstItem = listScheduledData.Items.Add(strTitle)
                        With lstItem
                            .SubItems.Add(intCountSchedules)
                            .SubItems.Add(strDateTime)
                            .SubItems.Add(strNumbers)
                        End With
                        strNumbers = ""
                        intt = intt + 1
                        strtemp = ""
                        intCountSchedules = 1
                    End If

                    strDateTime = DateAdd("n", CInt(aarydateTime(3)), Now()).ToString("dddd dd MMM yyyy hh:mm tt")
                    strTitle = aarydateTime(1)
                    strNumbers = strNumbers & strtemp & aarydateTime(0)
                    strtemp = ","
                End If
            Next

            ' The last group is written here because the loop only writes a row when the group
            ' changes.
            lstItem = listScheduledData.Items.Add(strTitle)
            With lstItem
                .SubItems.Add(intCountSchedules)
                .SubItems.Add(strDateTime)
                .SubItems.Add(strNumbers)
            End With
        Else
            If LstrStatus <> "" Then MsgBox(LstrStatus, MsgBoxStyle.Information, "SelvaLia.com")
            btn_save.Enabled = False
            DeleteScheduler.Enabled = False
        End If
    End Function
    Private Sub listScheduledData_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles listScheduledData.SelectedIndexChanged
        Dim lstItem As ListViewItem, iIndex As Integer, yIndax As Integer
        Dim strTitle As String, dt As DateTime, schID As String

        Dim selectedItems As System.Windows.Forms.ListView.SelectedListViewItemCollection = listScheduledData.SelectedItems
        For Each lstItem In selectedItems
            strTitle = lstItem.SubItems(0).Text
            ' Turns the list's "dddd dd MMM yyyy hh:mm tt" text back into a date by implicit
            ' conversion.
            dt = lstItem.SubItems(2).Text
            schID = lstItem.SubItems(3).Text

            ' Order matters: the month change rebuilds the day list and resets its selection, so
            ' the day must be set afterwards. The year only selects if it is among the six listed.
            combo_year.SelectedItem = Year(dt)
            combo_month.SelectedIndex = Month(dt) - 1
            combo_dd.SelectedIndex = DatePart(DateInterval.Day, dt) - 1

            For iIndex = 0 To combo_Times.Items.Count - 1
                ' Rounds up to the next five-minute slot, the same way as on load.
                If CDate(combo_Times.Items.Item(iIndex)) >= TimeValue(CStr(dt)) Then
                    combo_Times.SelectedIndex = iIndex
                    Exit For
                End If
            Next iIndex

        Next

    End Sub

    Private Sub DeleteScheduler_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteScheduler.Click
        Dim objPost As New ClsPostInfo(gstrServer, gintPort)
        Dim rstr As String, tstr As String, LstrStatus As String, schID As String, lstrTitle As String
        Dim lstItem As ListViewItem

        If listScheduledData.Items.Count <= 0 Or listScheduledData.SelectedItems.Count <= 0 Then
            MsgBox("Please Select Scheduler To Delete!!!", MsgBoxStyle.Information, "SelvaLia.com")
            Exit Sub
        End If

        Dim selectedItems As System.Windows.Forms.ListView.SelectedListViewItemCollection = listScheduledData.SelectedItems
        ' With several rows selected, only the last one's title and ids are kept.
        For Each lstItem In selectedItems
            lstrTitle = lstItem.SubItems(0).Text
            schID = lstItem.SubItems(3).Text
        Next

        If MsgBox("Do You Really Want To Delete Scheduler? " & vbLf & """" & lstrTitle & """", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "SelvaLia.com") = MsgBoxResult.No Then Exit Sub

        ' The same server page as save is called, but without the newDateTimeMin field.
        tstr = "schIDs=" & schID
        tstr = tstr & "&user=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSUserName))
        tstr = tstr & "&passwd=" & Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
        tstr = tstr & "&ver=1.0"
        rstr = objPost.PostInfo("SMS_Excel_1/EditDeleteScheduler.asp", tstr)
        Select Case rstr
            Case "000"
            Case "001"
                LstrStatus = "No Balance. Please buy SMS credits from SelvaLia.com"
            Case "002"
                LstrStatus = "Invalid User Name"
            Case "003"
                LstrStatus = "Invalid Password"
            Case "0110"
                LstrStatus = "Your account has been blocked"
            Case "<ERROR>"
                LstrStatus = "Error occured while sending SMS messages"
            Case Else
                LstrStatus = rstr
        End Select
        MsgBox(LstrStatus, MsgBoxStyle.Information, "SelvaLia.com")

        ' Removes only the first selected row; Exit For also stops enumerating the selection after
        ' it has changed.
        If InStr(1, rstr, "Success") <> 0 Then
            For Each lstItem In selectedItems
                lstItem.Remove()
                Exit For
            Next
        End If

    End Sub

End Class
