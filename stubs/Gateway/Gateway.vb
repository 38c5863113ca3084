' Stands in for the SMS gateway, a server that hands messages to phone networks and can't be had here.
' It serves the pages the add-in calls, under SMS_Excel_1/, on a loopback port, and keeps real state:
' the users of users.txt beside it, their templates, and every message sent or scheduled. It answers a
' request made to it as a proxy (an absolute address in the request line) as if made to it directly.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Collections.Specialized

Public Class User
    Public Name As String
    Public Password As String
    Public Credits As Integer
    Public Blocked As Boolean
    Public SenderIds As New List(Of String)
    Public ReadOnly Templates As New List(Of KeyValuePair(Of String, String))
End Class

Public Class Message
    Public Id As Integer
    Public User As String
    Public Mobile As String
    Public Sender As String
    Public Text As String
    Public Kind As String
    Public Parts As Integer
    ''' <summary>IsConcatSMS=1: sent as one long message.</summary>
    Public Concatenated As Boolean
    Public Submitted As Date
    Public Title As String
    ''' <summary>When a scheduled message is due; Nothing for one sent at once.</summary>
    Public ScheduledAt As Date?
    Public Charged As Boolean
End Class

Public Class GatewayServer
    Public Const DefaultPort As Integer = 8086

    Public ReadOnly Users As New Dictionary(Of String, User)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Messages As New List(Of Message)
    Public Modes As String = ""
    ''' <summary>Every page asked for, in order.</summary>
    Public ReadOnly Pages As New List(Of String)
    ''' <summary>The port listened on; Start(0) takes a free one.</summary>
    Public Port As Integer
    Private ReadOnly mDataFolder As String
    Private ReadOnly mListeners As New List(Of TcpListener)
    Private mNextId As Integer = 1

    ''' <summary>Reads users.txt, modes.txt and Languages/ from the folder.</summary>
    Public Sub New(ByVal dataFolder As String)
        mDataFolder = dataFolder
        For Each line As String In IO.File.ReadAllLines(IO.Path.Combine(dataFolder, "users.txt"))
            If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
            Dim f() As String = line.Split("|"c)
            Dim u As New User With {.Name = f(0), .Password = f(1), .Credits = CInt(f(2)), .Blocked = (f(3) = "Y")}
            u.SenderIds.AddRange(f(4).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries))
            Users(u.Name) = u
        Next
        Modes = IO.File.ReadAllText(IO.Path.Combine(dataFolder, "modes.txt")).Trim()
    End Sub

    ''' <summary>Listens on the loopback addresses only.</summary>
    Public Sub Start(ByVal portNumber As Integer)
        Port = portNumber
        For Each address As IPAddress In {IPAddress.Loopback, IPAddress.IPv6Loopback}
            Try
                Dim listener As New TcpListener(address, Port)
                listener.Start()
                Port = CType(listener.LocalEndpoint, IPEndPoint).Port
                mListeners.Add(listener)
                Dim t As New Threading.Thread(Sub() AcceptLoop(listener)) With {.IsBackground = True}
                t.Start()
            Catch ex As SocketException
                If address Is IPAddress.Loopback Then Throw
            End Try
        Next
    End Sub

    Public Sub [Stop]()
        For Each listener As TcpListener In mListeners
            listener.Stop()
        Next
        mListeners.Clear()
    End Sub

    Private Sub AcceptLoop(ByVal listener As TcpListener)
        Try
            While True
                Dim client As TcpClient = listener.AcceptTcpClient()
                Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client))
            End While
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim head As New StringBuilder
            While Not head.ToString().EndsWith(vbCrLf & vbCrLf)
                Dim b As Integer = stream.ReadByte()
                If b < 0 Then Return
                head.Append(ChrW(b))
            End While
            Dim lines() As String = head.ToString().Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim target As String = lines(0).Split(" "c)(1)
            Dim length As Integer = 0
            For Each line As String In lines.Skip(1)
                Dim name As String = line.Substring(0, line.IndexOf(":"c)).Trim().ToLowerInvariant()
                Dim value As String = line.Substring(line.IndexOf(":"c) + 1).Trim()
                If name = "content-length" Then length = CInt(value)
                If name = "expect" AndAlso value.ToLowerInvariant() = "100-continue" Then
                    Dim go() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                    stream.Write(go, 0, go.Length)
                End If
            Next
            Dim body(length - 1) As Byte
            Dim read As Integer = 0
            While read < length
                Dim n As Integer = stream.Read(body, read, length - read)
                If n <= 0 Then Exit While
                read += n
            End While
            ' A request made to a proxy names the whole address: only its path counts here.
            If target.StartsWith("http://") Then target = target.Substring(target.IndexOf("/"c, 7))
            Dim path As String = Uri.UnescapeDataString(target.Split("?"c)(0).TrimStart("/"c))
            Dim form As NameValueCollection = System.Web.HttpUtility.ParseQueryString(Encoding.UTF8.GetString(body, 0, read))
            Dim status As String = "200 OK"
            Dim reply As String
            Try
                reply = Answer(path, form)
                If reply Is Nothing Then status = "404 Not Found" : reply = "No page " & path
            Catch ex As Exception
                status = "500 Internal Server Error" : reply = ex.Message
            End Try
            Dim content() As Byte = Encoding.UTF8.GetBytes(reply)
            Dim header() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf &
                "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & content.Length & vbCrLf &
                "Connection: close" & vbCrLf & vbCrLf)
            stream.Write(header, 0, header.Length)
            stream.Write(content, 0, content.Length)
        End Using
    End Sub

    ''' <summary>The reply to one page, or Nothing where there is no such page.</summary>
    Public Function Answer(ByVal path As String, ByVal form As NameValueCollection) As String
        SyncLock Me
            Pages.Add(path)
            SendDueMessages()
            Select Case path
                Case "SMS_Excel_1/Get_Modes.asp"
                    Return "<SELVALIA>" & Modes & "</SELVALIA>"
                Case "SMS_Excel_1/GetLanguages.asp"
                    Return LanguageList()
            End Select
            If path.StartsWith("SMS_Excel_1/Languages/") Then
                Dim file As String = IO.Path.Combine(mDataFolder, "Languages", IO.Path.GetFileName(path))
                Return If(IO.File.Exists(file), IO.File.ReadAllText(file), Nothing)
            End If

            Dim user As User = Nothing
            Dim refusal As String = Authenticate(form("user"), form("passwd"), user)
            Select Case path
                Case "SMS_Excel_1/LoginCheck.asp"
                    If refusal <> "" Then Return refusal
                    Return If(user.Credits <= 0, "001", "000")
                Case "SMS_Excel_1/Get_Balance.asp"
                    Return If(refusal <> "", refusal, "<SELVALIA>" & user.Credits & "</SELVALIA>")
                Case "SMS_Excel_1/SaveUserMessageExcel07.asp"
                    Return If(refusal <> "", refusal, Templates(user, form))
                Case "SMS_Excel_1/SaveExcelData_v2.asp"
                    Return If(refusal <> "", refusal, Send(user, form, False))
                Case "SMS_Excel_1/Save_UnicodeExcelData_v1.asp"
                    Return If(refusal <> "", refusal, Send(user, form, True))
                Case "SMS_Excel_1/SaveBulkSMS.aspx", "SMS_Excel_1/SaveSchedulerData_Excel.aspx"
                    Return If(refusal <> "", refusal, Send(user, form, form("tos") = "OL"))
                Case "SMS_Excel_1/getScheduledData_Excel.asp"
                    Return If(refusal <> "", refusal, ScheduledList(user))
                Case "SMS_Excel_1/EditDeleteScheduler.asp"
                    Return If(refusal <> "", refusal, EditSchedules(user, form))
                Case "SMS_Excel_1/Get_DR.asp"
                    Return If(refusal <> "", refusal, DeliveryReport(user, form))
            End Select
            Return Nothing
        End SyncLock
    End Function

    ''' <summary>"" for a known, unblocked user with the right password; else 002, 003 or 0110.</summary>
    Private Function Authenticate(ByVal name As String, ByVal password As String, ByRef user As User) As String
        If name Is Nothing OrElse Not Users.TryGetValue(name, user) Then Return "002"
        If user.Password <> password Then Return "003"
        If user.Blocked Then Return "0110"
        Return ""
    End Function

    Private Function LanguageList() As String
        Dim names As New List(Of String)
        For Each file As String In IO.Directory.GetFiles(IO.Path.Combine(mDataFolder, "Languages"), "*.xml")
            names.Add(IO.Path.GetFileNameWithoutExtension(file))
        Next
        ' English first, as the list's first entry is the one chosen when the form opens.
        names.Sort(Function(a, b) If(a = "English", -1, If(b = "English", 1, String.CompareOrdinal(a, b))))
        Return "{""Languages"": [" & String.Join(", ", names.Select(Function(n) """" & n & """")) & "]}"
    End Function

    Private Function Templates(ByVal user As User, ByVal form As NameValueCollection) As String
        Dim name As String = form("MsgName")
        If form("getMsg") = "Yes" Then
            Dim reply As New StringBuilder
            For Each t As KeyValuePair(Of String, String) In user.Templates
                reply.Append(t.Key & "|msg_name|" & t.Value & "|msg_text|")
            Next
            reply.Append("|SenderIDs_Data|")
            For Each sid As String In user.SenderIds
                reply.Append(sid & "|sid|")
            Next
            Return reply.ToString()
        End If
        Dim index As Integer = user.Templates.FindIndex(Function(t) t.Key = name)
        If form("delete") = "Y" Then
            If index < 0 Then Return "Message '" & name & "' Not Found"
            user.Templates.RemoveAt(index)
            Return "Successfully Deleted!!!"
        End If
        If String.IsNullOrEmpty(name) OrElse String.IsNullOrEmpty(form("SaveMsg")) Then Return "Message Name And Text Are Needed"
        If index >= 0 Then user.Templates.RemoveAt(index)
        user.Templates.Add(New KeyValuePair(Of String, String)(name, form("SaveMsg")))
        Return "Message '" & name & "' Saved Successfully!!!"
    End Function

    ''' <summary>
    ''' Fills the template from each number's row of MMCellData and records one message per number,
    ''' at one credit per part; scheduled messages are charged when they fall due.
    ''' </summary>
    Private Function Send(ByVal user As User, ByVal form As NameValueCollection, ByVal unicode As Boolean) As String
        Dim numbers() As String = (If(form("mobilenumber"), "")).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        Dim template As String = If(form("message"), "")
        Dim cellData As String = If(form("MMCellData"), "")
        Dim rows As List(Of Dictionary(Of String, String))
        If unicode Then
            template = FromHex(template)
            rows = ParseRows(cellData, "I"c, "H"c, "G"c, True)
        Else
            rows = ParseRows(cellData, ChrW(127), ChrW(2), ChrW(1), False)
        End If
        Dim minutes As String = form("ScheduledAfterMinutes")
        Dim scheduledAt As Date? = Nothing
        If Not String.IsNullOrEmpty(minutes) Then scheduledAt = Now.AddMinutes(CDbl(minutes))

        Dim batch As New List(Of Message)
        For i As Integer = 0 To numbers.Length - 1
            Dim text As String = template
            If i < rows.Count Then
                For Each cell As KeyValuePair(Of String, String) In rows(i)
                    text = text.Replace("#" & cell.Key & "#", cell.Value)
                Next
            End If
            batch.Add(New Message With {.User = user.Name, .Mobile = numbers(i).Trim(), .Sender = form("sendername"),
                .Text = text, .Kind = If(form("tos"), "N"), .Parts = PartsOf(text, unicode), .Concatenated = (form("IsConcatSMS") = "1"), .Submitted = Now,
                .Title = form("schedulerName"), .ScheduledAt = scheduledAt})
        Next
        Dim cost As Integer = batch.Sum(Function(m) m.Parts)
        If cost > user.Credits OrElse batch.Count = 0 Then Return "001"
        For Each m As Message In batch
            m.Id = mNextId : mNextId += 1
            Messages.Add(m)
        Next
        SendDueMessages()
        Return "000"
    End Function

    ''' <summary>Charges each message whose time has come.</summary>
    Private Sub SendDueMessages()
        For Each m As Message In Messages
            If Not m.Charged AndAlso (Not m.ScheduledAt.HasValue OrElse m.ScheduledAt.Value <= Now) Then
                Users(m.User).Credits -= m.Parts
                m.Charged = True
            End If
        Next
    End Sub

    Private Shared Function PartsOf(ByVal text As String, ByVal unicode As Boolean) As Integer
        Dim whole As Integer = If(unicode, 70, 160), multi As Integer = If(unicode, 67, 153)
        If text.Length <= whole Then Return 1
        Return CInt(Math.Ceiling(text.Length / multi))
    End Function

    ''' <summary>Rows of column/value pairs: rows split by rowEnd, pairs by pairSep, a column from its value by valueSep.</summary>
    Private Shared Function ParseRows(ByVal data As String, ByVal rowEnd As Char, ByVal pairSep As Char, ByVal valueSep As Char, ByVal hex As Boolean) As List(Of Dictionary(Of String, String))
        Dim rows As New List(Of Dictionary(Of String, String))
        If data = "" Then Return rows
        For Each row As String In data.Split(rowEnd)
            Dim cells As New Dictionary(Of String, String)
            For Each pair As String In row.Split(pairSep)
                Dim at As Integer = pair.IndexOf(valueSep)
                If at < 0 Then Continue For
                Dim column As String = pair.Substring(0, at), value As String = pair.Substring(at + 1)
                If hex Then column = FromHex(column) : value = FromHex(value)
                cells(column) = value
            Next
            rows.Add(cells)
        Next
        Return rows
    End Function

    ''' <summary>Four hex digits per UTF-16 unit, as the add-in encodes language messages.</summary>
    Public Shared Function FromHex(ByVal hex As String) As String
        Dim text As New StringBuilder
        For i As Integer = 0 To hex.Length - 4 Step 4
            text.Append(ChrW(Convert.ToInt32(hex.Substring(i, 4), 16)))
        Next
        Return text.ToString()
    End Function

    Private Function Pending(ByVal user As User) As IEnumerable(Of Message)
        Return Messages.Where(Function(m) m.User = user.Name AndAlso m.ScheduledAt.HasValue AndAlso Not m.Charged)
    End Function

    ''' <summary>"id-title-mobile-minutes from now," for each pending scheduled message.</summary>
    Private Function ScheduledList(ByVal user As User) As String
        Dim reply As New StringBuilder
        For Each m As Message In Pending(user)
            reply.Append(m.Id & "-" & m.Title & "-" & m.Mobile & "-" & CInt(Math.Round((m.ScheduledAt.Value - Now).TotalMinutes)) & ",")
        Next
        Return reply.ToString()
    End Function

    ''' <summary>Moves the schedules named in schIDs by newDateTimeMin minutes from now, or deletes them.</summary>
    Private Function EditSchedules(ByVal user As User, ByVal form As NameValueCollection) As String
        Dim ids As New List(Of String)((If(form("schIDs"), "")).Split(","c))
        Dim chosen As List(Of Message) = Pending(user).Where(Function(m) ids.Contains(CStr(m.Id))).ToList()
        If chosen.Count = 0 Then Return "No Such Scheduler Found"
        If form("newDateTimeMin") IsNot Nothing Then
            For Each m As Message In chosen
                m.ScheduledAt = Now.AddMinutes(CDbl(form("newDateTimeMin")))
            Next
            Return chosen.Count & " SMS(s) Rescheduled Successfully"
        End If
        For Each m As Message In chosen
            Messages.Remove(m)
        Next
        Return chosen.Count & " SMS(s) Deleted Successfully"
    End Function

    ''' <summary>
    ''' The user's messages submitted from fromDate to toDate (both whole days, yyyy-MM-dd), in the
    ''' format FrmDR reads: fields URL-encoded and joined by "|", records joined by ",".
    ''' </summary>
    Private Function DeliveryReport(ByVal user As User, ByVal form As NameValueCollection) As String
        Dim from As Date = Date.ParseExact(form("fromDate"), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        Dim till As Date = Date.ParseExact(form("toDate"), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture).AddDays(1)
        Dim records As New List(Of String)
        For Each m As Message In Messages
            If m.User <> user.Name OrElse m.Submitted < from OrElse m.Submitted >= till Then Continue For
            Dim status As String = If(m.Charged, "Submitted", "Scheduled for " & m.ScheduledAt.Value.ToString("yyyy-MM-dd HH:mm"))
            records.Add(String.Join("|", {m.Mobile, m.Sender, m.Text, m.Submitted.ToString("yyyy-MM-dd HH:mm:ss"), status}.Select(Function(f) Uri.EscapeDataString(If(f, "")))))
        Next
        Return "<SELVALIA>" & String.Join(",", records) & "</SELVALIA>"
    End Function
End Class

Module Program
    ''' <summary>SmsGateway.exe [port]: serves until stopped.</summary>
    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), GatewayServer.DefaultPort)
        Dim server As New GatewayServer(AppDomain.CurrentDomain.BaseDirectory)
        server.Start(port)
        Console.WriteLine("SMS gateway stand-in on http://localhost:" & port & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
