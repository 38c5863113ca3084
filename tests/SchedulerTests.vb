Imports DralaRix
Imports SmsGateway

''' <summary>frmScheduler's jobs, opened from the ribbon, over schedules made through the gateway's own page.</summary>
<TestFixture>
Public Class SchedulerTests

    ''' <summary>
    ''' Schedules are made by posting straight to the gateway's save page as the demo user, and a
    ''' reply of 000 is required; minutes count from now, so 120 is two hours ahead.
    ''' </summary>
    Private Sub Schedule(ByVal title As String, ByVal numbers As String, ByVal minutes As Integer)
        Dim post As New ClsPostInfo(GlobalSubs.gstrServer, "")
        Assert.That(post.PostInfo("SMS_Excel_1/SaveSchedulerData_Excel.aspx", "mobilenumber=" & numbers & "&message=Hello&MMCellData=" &
            "&user=demo&passwd=demo123&sendername=SHOP&tos=N&IsConcatSMS=0&schedulerName=" & title & "&ScheduledAfterMinutes=" & minutes), [Is].EqualTo("000"))
    End Sub

    ''' <summary>Two schedules of "Payday" (two numbers) and one of "Promo", then the form from the ribbon.</summary>
    Private Function OpenScheduler() As frmScheduler
        ' Both schedules are made after login and before the form opens, so the form's first load
        ' lists them.
        AddInHost.Start()
        AddInHost.LogIn()
        Schedule("Payday", "971501234567,971502345678", 120)
        Schedule("Promo", "971503456789", 300)
        AddInHost.Ribbon.btnMbScheduler.PerformClick()
        Dialogs.Pump()
        ' The scheduler form is shown without ShowDialog, and after pumping exactly one is open.
        Return System.Windows.Forms.Application.OpenForms.OfType(Of frmScheduler)().Single()
    End Function

    ''' <summary>
    ''' Each list row becomes its sub-item texts joined with bars, so whole rows can be compared.
    ''' </summary>
    Private Function Rows(ByVal form As frmScheduler) As List(Of String)
        Return form.listScheduledData.Items.Cast(Of ListViewItem)().Select(
            Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToList()
    End Function

    <Test>
    Public Sub TheListShowsEachScheduledSendAsOneRow()
        Dim form As frmScheduler = OpenScheduler()
        Dim rowsShown As List(Of String) = Rows(form)
        ' The form shows now plus the gateway's minutes: this minute's or, just past a minute's end, the last one's.
        Dim at = Function(minutes As Integer) {Now.AddMinutes(minutes - 1), Now.AddMinutes(minutes)}.Select(Function(t) t.ToString("dddd dd MMM yyyy hh:mm tt"))
        ' There is one row per schedule name, not per number: Payday's two numbers share a row
        ' with count 2 and last column 1,2, while Promo has count 1 and 3. Each time may be this
        ' minute's or the one before.
        Assert.That(rowsShown.Count, [Is].EqualTo(2))
        Assert.That(at(120).Select(Function(t) "Payday|2|" & t & "|1,2"), Has.Member(rowsShown(0)))
        Assert.That(at(300).Select(Function(t) "Promo|1|" & t & "|3"), Has.Member(rowsShown(1)))
    End Sub

    <Test>
    Public Sub SaveMovesEveryScheduleOfTheChosenRow()
        Dim form As frmScheduler = OpenScheduler()
        ' The page count taken now shows that a save with no row chosen sends no request.
        Dim asked As Integer = AddInHost.Gateway.Pages.Count
        form.btn_save.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Please Select Scheduler To Edit!!!"))
        Assert.That(AddInHost.Gateway.Pages.Count, [Is].EqualTo(asked))
        form.listScheduledData.Items(0).Selected = True
        ' Yesterday's month and day in the current year are refused as a past time.
        Dim past As Date = Now.AddDays(-1)
        form.combo_month.SelectedIndex = past.Month - 1
        form.combo_dd.SelectedItem = past.Day
        form.btn_save.PerformClick()
        Assert.That(Dialogs.LastMessage(), Does.StartWith("Please Select Date & Time Greater Than"))

        ' Three days ahead at 09:00 is accepted, and both Payday messages move to within two
        ' minutes of it, while Promo keeps its own time, before now plus 301 minutes.
        Dim due As Date = Now.Date.AddDays(3).AddHours(9)
        form.combo_year.SelectedItem = due.Year
        form.combo_month.SelectedIndex = due.Month - 1
        form.combo_dd.SelectedItem = due.Day
        form.combo_Times.SelectedItem = "09:00 AM"
        form.btn_save.PerformClick()
        Assert.That(Dialogs.LastMessage(), Does.Contain("Success"))
        Dim moved As List(Of Message) = AddInHost.Gateway.Messages.Where(Function(m) m.Title = "Payday").ToList()
        Assert.That(moved.Count, [Is].EqualTo(2))
        Assert.That(moved.All(Function(m) Math.Abs((m.ScheduledAt.Value - due).TotalMinutes) < 2), [Is].True)
        Assert.That(AddInHost.Gateway.Messages.Single(Function(m) m.Title = "Promo").ScheduledAt.Value, [Is].LessThan(Now.AddMinutes(301)))
    End Sub

    <Test>
    Public Sub DeleteAsksThenRemovesEveryScheduleOfTheRow()
        Dim form As frmScheduler = OpenScheduler()
        ' As with save, a delete with no row chosen is refused without a request.
        Dim asked As Integer = AddInHost.Gateway.Pages.Count
        form.DeleteScheduler.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Please Select Scheduler To Delete!!!"))
        Assert.That(AddInHost.Gateway.Pages.Count, [Is].EqualTo(asked))

        ' One row at a time: choosing a row lets go of the one chosen before.
        form.listScheduledData.Items(1).Selected = True
        ' Choosing row 0 after row 1 leaves only row 0 chosen, so the delete acts on Payday.
        form.listScheduledData.Items(0).Selected = True
        ' The confirmation is answered No, so all three messages remain.
        Dialogs.Answer("No")
        form.DeleteScheduler.PerformClick()
        Assert.That(AddInHost.Gateway.Messages.Count, [Is].EqualTo(3))

        ' This time the confirmation gets the default Yes, so both Payday messages go and the list
        ' keeps only the Promo row.
        form.DeleteScheduler.PerformClick()
        Assert.That(Dialogs.Messages.Any(Function(m) m.StartsWith("Do You Really Want To Delete Scheduler?")), [Is].True)
        Assert.That(AddInHost.Gateway.Messages.Select(Function(m) m.Title), [Is].EqualTo({"Promo"}))
        Assert.That(Rows(form).Count, [Is].EqualTo(1))
        Assert.That(Rows(form)(0), Does.StartWith("Promo|"))
    End Sub

    <Test>
    Public Sub ARefusedSaveOrDeleteShowsWhyAndChangesNothing()
        Dim form As frmScheduler = OpenScheduler()
        Dim before As List(Of String) = Rows(form)
        form.listScheduledData.Items(0).Selected = True
        ' Changing the password at the gateway makes every later request fail with Invalid
        ' Password.
        AddInHost.Gateway.Users("demo").Password = "changed"
        form.combo_year.SelectedIndex = 1
        form.btn_save.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Invalid Password"))
        form.DeleteScheduler.PerformClick()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Invalid Password"))
        ' Neither refused request changed the list.
        Assert.That(Rows(form), [Is].EqualTo(before))

        ' Reopening from the ribbon loads the list with the changed password, so the refusal shows
        ' on opening too.
        form.Dispose()
        AddInHost.Ribbon.btnMbScheduler.PerformClick()
        Dialogs.Pump()
        Assert.That(Dialogs.LastMessage(), [Is].EqualTo("Invalid Password"))
    End Sub

    <Test>
    Public Sub TheDatePickersFollowTheChosenRowAndTheCalendar()
        ' The schedule is made that many minutes from now, so choosing its row sets the pickers to
        ' next year, March (index 2) and day 15.
        Dim due As New Date(Now.Year + 1, 3, 15, 10, 0, 0)
        AddInHost.Start()
        AddInHost.LogIn()
        Schedule("Spring", "971504567890", CInt((due - Now).TotalMinutes))
        AddInHost.Ribbon.btnMbScheduler.PerformClick()
        Dialogs.Pump()
        Dim form As frmScheduler = System.Windows.Forms.Application.OpenForms.OfType(Of frmScheduler)().Single()
        form.listScheduledData.Items(0).Selected = True
        Assert.That(form.combo_year.SelectedItem, [Is].EqualTo(due.Year))
        Assert.That(form.combo_month.SelectedIndex, [Is].EqualTo(2))
        Assert.That(form.combo_dd.SelectedItem, [Is].EqualTo(15))

        ' Day-first dates change nothing: a leap February has 29 days and March 31.
        AddInHost.DayFirst(Sub()
                               ' Under day-first dates, choosing the first leap year in the list
                               ' and then February gives 29 days, and March gives 31.
                               form.combo_year.SelectedItem = form.combo_year.Items.Cast(Of Integer)().First(Function(y) Date.IsLeapYear(y))
                               form.combo_month.SelectedIndex = 1
                               Assert.That(form.combo_dd.Items.Count, [Is].EqualTo(29))
                               form.combo_month.SelectedIndex = 2
                               Assert.That(form.combo_dd.Items.Count, [Is].EqualTo(31))
                           End Sub)
    End Sub
End Class
