''' <summary>
''' Lists the messages SendSMS or SendUnicodeSMS built, a mobile number and its message a row. Send
''' lets the sending go on through GlobalSubs.ContinueFromPreview; Cancel leaves it False.
''' </summary>
Public Class frmPreviewSMS

    Private Sub frmPreviewSMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Slot 0 of both arrays stays unused: the first message is at 1.
        For i = 1 To UBound(mnoArray)
            listPreview.Items.Add(mnoArray(i)).SubItems.Add(msgarray(i))
        Next
    End Sub

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        ContinueFromPreview = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
