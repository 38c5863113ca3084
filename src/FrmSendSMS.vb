' Partial form class whose constructor builds its controls; its fields hold an Excel application
' and string state.
Partial Public Class FrmSendSMS

    Dim oApp As Microsoft.Office.Interop.Excel.Application
    Dim msg_Text_Template As String() = Nothing
    Dim strSchedulerNames As String
    Dim ScheduledAfterMinutes As String

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
