<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSendSMS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdAddCellToSMS As System.Windows.Forms.Button
    Friend WithEvents lstExcelCells As System.Windows.Forms.ListBox
    Friend WithEvents txtMsg1 As System.Windows.Forms.TextBox
    Friend WithEvents FlashCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents chk_preview_send As System.Windows.Forms.CheckBox
    Friend WithEvents SaveMsgChkBox As System.Windows.Forms.CheckBox
    Friend WithEvents SaveMsgBtn As System.Windows.Forms.Button
    Friend WithEvents combo_display_MsgNames As System.Windows.Forms.ComboBox
    Friend WithEvents chkSetScheduler As System.Windows.Forms.CheckBox
    Friend WithEvents txt_MsgName As System.Windows.Forms.TextBox
    Friend WithEvents btn_DeleteMsg As System.Windows.Forms.Button
    Friend WithEvents btn_getTemplates As System.Windows.Forms.Button
    Friend WithEvents combo_Times As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents combo_dd As System.Windows.Forms.ComboBox
    Friend WithEvents combo_month As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_SchedulerName As System.Windows.Forms.TextBox
    Friend WithEvents combo_year As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbMobileNumbersCell As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SenderidFrame As System.Windows.Forms.GroupBox
    Friend WithEvents Disp_send_btn As System.Windows.Forms.Button
    Friend WithEvents Combo_SenderID As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents SelectAllRadio As System.Windows.Forms.RadioButton
    Friend WithEvents optRowRange As System.Windows.Forms.RadioButton
    Friend WithEvents txtEndRow As System.Windows.Forms.TextBox
    Friend WithEvents txtRows As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optRows As System.Windows.Forms.RadioButton
    Friend WithEvents txtStartRow As System.Windows.Forms.TextBox
    Friend WithEvents ShedulerFrame As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
