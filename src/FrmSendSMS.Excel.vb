' Stores an Excel application object given by the caller in the form's oApp field and reports
' success.
Imports Microsoft.Office.Core
Imports System.Web
Imports System.Net.NetworkInformation

Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic

Partial Public Class FrmSendSMS
    Inherits System.Windows.Forms.Form

    Public Function ExcelObj(ByVal objoApp As Microsoft.Office.Interop.Excel.Application) As Boolean
        oApp = objoApp
        ' Returns True on every call, even when objoApp is Nothing.
        ExcelObj = True
    End Function

End Class
