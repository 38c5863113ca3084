' Sends a form-encoded HTTP request to a base address fixed at construction and returns the reply
' body or an error message as text. PostInfo stores the target and payload in fields, runs
' postdata on a worker thread, and polls every 200 ms until that thread ends, so the caller blocks
' for the whole exchange. Failures come back as text wrapped in <ERROR> tags rather than as
' exceptions. Proxy settings are read from GlobalSubs on each request.
Imports System.Threading
Imports System.Net
Imports System.IO

Public Class ClsPostInfo

    ''' <summary>
    ''' Target, payload and result pass between PostInfo and the worker thread through these fields,
    ''' and each PostInfo call overwrites them.
    ''' </summary>
    Private strPostInfo As String = ""
    Private posturl As String = ""
    Private requesturl As String = ""
    Private strReturnvalue As String = ""
    Private IsThreadKilled As Boolean = False


    Public Sub New(ByVal httpurl As String, ByVal httpport As String)

        If Not String.IsNullOrEmpty(httpurl) Then
            If httpurl.StartsWith("http://") Then
                posturl = httpurl
            Else
                posturl = "http://" + httpurl.ToString
            End If

            If Not String.IsNullOrEmpty(httpport) Then
                If Val(httpport) > 0 Then posturl = posturl & ":" & httpport
            End If
            posturl = posturl + "/"
        End If

    End Sub

    ''' <summary>
    ''' Keeps httpurl unchanged apart from a trailing slash, so the caller supplies scheme and port.
    ''' </summary>
    Public Sub New(ByVal httpurl As String)
        If Not String.IsNullOrEmpty(httpurl) Then
            posturl = httpurl
            If Not httpurl.EndsWith("/") Then
                posturl = posturl + "/"
            End If
        End If

    End Sub

    Public Function PostInfo(ByVal strUrl As String, ByVal strPostData As String) As String
        ' strUrl is appended as is to the base, which stays as it is for the next call.
        requesturl = posturl + strUrl
        Me.strPostInfo = strPostData
        IsThreadKilled = False
        strReturnvalue = ""
        Dim td As New Thread(New ThreadStart(AddressOf postdata))
        td.Start()
        ' The loop exits only once the worker thread has finished, so the wait lasts as long as
        ' the request does.
        While Not IsThreadKilled
            Thread.Sleep(200)
            If td IsNot Nothing Then
                If Not td.IsAlive Then
                    IsThreadKilled = True
                    Exit While
                End If
            End If
        End While
        td = Nothing
        Return strReturnvalue
    End Function

    Private Sub postdata()
        Dim strPagesource As String = ""
        Dim strTime As String = ""
        Dim objHttpRequest As HttpWebRequest = Nothing
        Dim objHttpResponse As HttpWebResponse = Nothing
        Try
            objHttpRequest = CType(WebRequest.Create(requesturl), HttpWebRequest)
            objHttpRequest.ProtocolVersion = New System.Version(1, 1)
            objHttpRequest.ContentType = "application/x-www-form-urlencoded"
            ' The trimmed payload is encoded before the method is chosen, so ContentLength is set
            ' for GET too, where it is 0.
            Dim bytePostData As Byte() = System.Text.Encoding.UTF8.GetBytes(strPostInfo.Trim())
            objHttpRequest.ContentLength = bytePostData.Length
            ' The system proxy is used only when no proxy name and no positive port are
            ' configured; otherwise an explicit proxy with the stored credentials is used.
            If String.IsNullOrEmpty(GlobalSubs.gstrProxyName) And GlobalSubs.gintProxyPort <= 0 Then
                objHttpRequest.Proxy = WebRequest.GetSystemWebProxy
            Else
                objHttpRequest.Proxy = New WebProxy(GlobalSubs.gstrProxyName, GlobalSubs.gintProxyPort)
                Dim proxyCredential As New NetworkCredential
                proxyCredential.UserName = GlobalSubs.gstrProxyUserName
                proxyCredential.Password = GlobalSubs.gstrProxyUserPWD
                objHttpRequest.Proxy.Credentials = proxyCredential
                objHttpRequest.MediaType = "text/html"
            End If

            ' An empty or whitespace-only payload makes the request a GET with no body.
            If String.IsNullOrEmpty(strPostInfo.Trim()) Then
                objHttpRequest.Method = "GET"
            Else
                objHttpRequest.Method = "POST"
                Dim requestStream As Stream = objHttpRequest.GetRequestStream()
                requestStream.Write(bytePostData, 0, bytePostData.Length)
                requestStream.Close()
            End If

            objHttpResponse = CType(objHttpRequest.GetResponse(), HttpWebResponse)

            ' GetResponse normally raises a WebException for error statuses, so most such replies
            ' reach the handler below rather than these branches.
            If (objHttpResponse.StatusCode = HttpStatusCode.RequestTimeout) Then
                strReturnvalue = "Request Timed Out"
            ElseIf (objHttpResponse.StatusCode = HttpStatusCode.NotFound) Then

                strReturnvalue = "Page Cannot Be Found"
            ElseIf (Not objHttpResponse.StatusCode = HttpStatusCode.OK) Then
                strReturnvalue = "Error connecting to Site"
            Else
                Dim streamReaderRespose As New StreamReader(objHttpResponse.GetResponseStream())
                ' An empty body leaves the result as the empty string set by PostInfo.
                If Not streamReaderRespose.EndOfStream Then
                    strReturnvalue = streamReaderRespose.ReadToEnd
                End If
            End If
        Catch ex As UriFormatException
            strReturnvalue = "<ERROR>Invalid Url Format" & ex.Message & "</ERROR>"
        Catch ex As HttpListenerException
            'Error Response ...
            strReturnvalue = "<ERROR>" & ex.Message & "</ERROR>"
        Catch ex As WebException
            Try
                ' When the server answered with an error status, its body is returned inside the
                ' tags; if reading it fails, both messages are joined.
                If Not ex.Response Is Nothing Then
                    Dim sr As New System.IO.StreamReader(ex.Response.GetResponseStream)
                    strReturnvalue = "<ERROR>" & sr.ReadToEnd & "</ERROR>"
                    ex.Response.Close()
                Else
                    strReturnvalue = "<ERROR>" & ex.Message & "</ERROR>"
                End If
            Catch exp As Exception
                strReturnvalue = "<ERROR>" & ex.Message & ":" & exp.Message & "</ERROR>"
            End Try
        Catch ex As Exception
            strReturnvalue = "<ERROR>" & ex.Message & "</ERROR>"
        Finally
            ' Closing the response frees its connection for the next request to the gateway.
            If objHttpResponse IsNot Nothing Then objHttpResponse.Close()
            objHttpRequest = Nothing
            objHttpResponse = Nothing
        End Try
    End Sub

End Class
