Imports System.Reflection

''' <summary>
''' Answers the dialogs that the add-in opens while a test runs: a WinForms timer finds each message
''' box or modal form among Application.OpenForms. A message box's text is kept in Messages and it is
''' answered with the next queued answer, else with OK or Yes; a form is handed to the action queued
''' for its type, else closed.
''' </summary>
Public Module Dialogs
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answers As New Queue(Of String)
    Private ReadOnly FormActions As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly Handled As New HashSet(Of Form)
    Private WithEvents Ticker As Timer

    ''' <summary>Clears what an earlier test left, and starts the timer on this thread.</summary>
    Public Sub Reset()
        Messages.Clear() : Answers.Clear() : FormActions.Clear() : Handled.Clear()
        If Ticker Is Nothing Then
            Ticker = New Timer With {.Interval = 50}
            Ticker.Start()
        End If
    End Sub

    ''' <summary>The next message box is answered with this button text, such as "No" or "Cancel".</summary>
    Public Sub Answer(ByVal buttonText As String)
        Answers.Enqueue(buttonText)
    End Sub

    ''' <summary>The next form of type T that shows is handed to this action.</summary>
    Public Sub OnForm(Of T As Form)(ByVal action As Action(Of T))
        FormActions.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) action(DirectCast(f, T))))
    End Sub

    Public Function LastMessage() As String
        Return If(Messages.Count = 0, Nothing, Messages(Messages.Count - 1))
    End Function

    ''' <summary>Lets the timer and the forms run for a while, for forms shown without ShowDialog.</summary>
    Public Sub Pump(Optional ByVal milliseconds As Integer = 300)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        Dim open As New List(Of Form)
        For Each f As Form In Application.OpenForms
            open.Add(f)
        Next
        For Each f As Form In open
            If Handled.Contains(f) OrElse Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Handled.Add(f)
                Messages.Add(MessageText(f))
                Dim wanted As String = If(Answers.Count > 0, Answers.Dequeue(), Nothing)
                PressButton(f, wanted)
                Return
            End If
            For i As Integer = 0 To FormActions.Count - 1
                If FormActions(i).Key Is f.GetType() Then
                    Dim action As Action(Of Form) = FormActions(i).Value
                    FormActions.RemoveAt(i)
                    Handled.Add(f)
                    ' Run after this tick, so that the timer ticks again in the dialogs the action opens.
                    f.BeginInvoke(action, f)
                    Return
                End If
            Next
            If f.Modal Then
                Handled.Add(f)
                f.Close()
                Return
            End If
        Next
    End Sub

    Private Function MessageText(ByVal box As Form) As String
        For Each field As FieldInfo In box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If field.Name = "msgbox_text" Then Return CStr(field.GetValue(box))
        Next
        Return box.Text
    End Function

    Private Sub PressButton(ByVal box As Form, ByVal wanted As String)
        Dim buttons As New List(Of Button)
        For Each c As Control In box.Controls
            If TypeOf c Is Button Then buttons.Add(DirectCast(c, Button))
        Next
        For Each b As Button In buttons
            Dim text As String = b.Text.Replace("&", "")
            If (wanted IsNot Nothing AndAlso text = wanted) OrElse (wanted Is Nothing AndAlso (text = "OK" OrElse text = "Yes")) Then
                b.PerformClick()
                Return
            End If
        Next
        Throw New InvalidOperationException("No button " & wanted & " in the message box " & MessageText(box))
    End Sub
End Module
