Partial Class FrmSendSMS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Disp_send_btn = New System.Windows.Forms.Button()
        Me.cmbMobileNumbersCell = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chk_preview_send = New System.Windows.Forms.CheckBox()
        Me.chkSetScheduler = New System.Windows.Forms.CheckBox()
        Me.btn_getTemplates = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.SelectAllRadio = New System.Windows.Forms.RadioButton()
        Me.optRowRange = New System.Windows.Forms.RadioButton()
        Me.SenderidFrame = New System.Windows.Forms.GroupBox()
        Me.Combo_SenderID = New System.Windows.Forms.ComboBox()
        Me.btn_DeleteMsg = New System.Windows.Forms.Button()
        Me.txtEndRow = New System.Windows.Forms.TextBox()
        Me.txtRows = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optRows = New System.Windows.Forms.RadioButton()
        Me.txtStartRow = New System.Windows.Forms.TextBox()
        Me.txt_MsgName = New System.Windows.Forms.TextBox()
        Me.SaveMsgBtn = New System.Windows.Forms.Button()
        Me.combo_display_MsgNames = New System.Windows.Forms.ComboBox()
        Me.SaveMsgChkBox = New System.Windows.Forms.CheckBox()
        Me.FlashCheckBox = New System.Windows.Forms.CheckBox()
        Me.txtMsg1 = New System.Windows.Forms.TextBox()
        Me.cmdAddCellToSMS = New System.Windows.Forms.Button()
        Me.lstExcelCells = New System.Windows.Forms.ListBox()
        Me.combo_Times = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.combo_dd = New System.Windows.Forms.ComboBox()
        Me.combo_month = New System.Windows.Forms.ComboBox()
        Me.combo_year = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_SchedulerName = New System.Windows.Forms.TextBox()
        Me.ShedulerFrame = New System.Windows.Forms.GroupBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SenderidFrame.SuspendLayout()
        Me.ShedulerFrame.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(125, 196)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(82, 26)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSend
        '
        Me.cmdSend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSend.Location = New System.Drawing.Point(27, 196)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(82, 27)
        Me.cmdSend.TabIndex = 14
        Me.cmdSend.Text = "Send"
        Me.cmdSend.UseVisualStyleBackColor = True
        '
        'RichTextBox2
        '
        Me.RichTextBox2.BackColor = System.Drawing.Color.White
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RichTextBox2.Location = New System.Drawing.Point(6, 16)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ReadOnly = True
        Me.RichTextBox2.Size = New System.Drawing.Size(221, 54)
        Me.RichTextBox2.TabIndex = 12
        Me.RichTextBox2.Text = "Select Column Name to replace the text with value in that column. for Eg; Dear #B" & _
            "# where B is the column which contains names of all recepients"
        '
        'RichTextBox3
        '
        Me.RichTextBox3.BackColor = System.Drawing.Color.White
        Me.RichTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox3.Location = New System.Drawing.Point(9, 152)
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.ReadOnly = True
        Me.RichTextBox3.Size = New System.Drawing.Size(215, 29)
        Me.RichTextBox3.TabIndex = 13
        Me.RichTextBox3.Text = "Enter either start, end rows OR enter the range of Rows. For Ex: 2-19, 27-35"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.SelvaLia
        Me.PictureBox1.Location = New System.Drawing.Point(20, 73)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(187, 60)
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.btn_getTemplates)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.txt_MsgName)
        Me.GroupBox1.Controls.Add(Me.SaveMsgBtn)
        Me.GroupBox1.Controls.Add(Me.combo_display_MsgNames)
        Me.GroupBox1.Controls.Add(Me.SaveMsgChkBox)
        Me.GroupBox1.Controls.Add(Me.FlashCheckBox)
        Me.GroupBox1.Controls.Add(Me.txtMsg1)
        Me.GroupBox1.Controls.Add(Me.cmdAddCellToSMS)
        Me.GroupBox1.Controls.Add(Me.lstExcelCells)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(327, 255)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Enter SMS Text Message"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Disp_send_btn)
        Me.GroupBox5.Controls.Add(Me.cmbMobileNumbersCell)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.chk_preview_send)
        Me.GroupBox5.Controls.Add(Me.chkSetScheduler)
        Me.GroupBox5.Location = New System.Drawing.Point(7, 179)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(317, 70)
        Me.GroupBox5.TabIndex = 31
        Me.GroupBox5.TabStop = False
        '
        'Disp_send_btn
        '
        Me.Disp_send_btn.Location = New System.Drawing.Point(222, 13)
        Me.Disp_send_btn.Name = "Disp_send_btn"
        Me.Disp_send_btn.Size = New System.Drawing.Size(91, 59)
        Me.Disp_send_btn.TabIndex = 30
        Me.Disp_send_btn.Text = "Display Senderids"
        Me.Disp_send_btn.UseVisualStyleBackColor = True
        '
        'cmbMobileNumbersCell
        '
        Me.cmbMobileNumbersCell.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMobileNumbersCell.FormattingEnabled = True
        Me.cmbMobileNumbersCell.Location = New System.Drawing.Point(120, 13)
        Me.cmbMobileNumbersCell.Name = "cmbMobileNumbersCell"
        Me.cmbMobileNumbersCell.Size = New System.Drawing.Size(80, 21)
        Me.cmbMobileNumbersCell.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "MobileNumbers Column"
        '
        'chk_preview_send
        '
        Me.chk_preview_send.AutoSize = True
        Me.chk_preview_send.Location = New System.Drawing.Point(6, 40)
        Me.chk_preview_send.Name = "chk_preview_send"
        Me.chk_preview_send.Size = New System.Drawing.Size(114, 17)
        Me.chk_preview_send.TabIndex = 16
        Me.chk_preview_send.Text = "Preview And Send"
        Me.chk_preview_send.UseVisualStyleBackColor = True
        '
        'chkSetScheduler
        '
        Me.chkSetScheduler.AutoSize = True
        Me.chkSetScheduler.Location = New System.Drawing.Point(128, 40)
        Me.chkSetScheduler.Name = "chkSetScheduler"
        Me.chkSetScheduler.Size = New System.Drawing.Size(93, 17)
        Me.chkSetScheduler.TabIndex = 21
        Me.chkSetScheduler.Text = "Set Scheduler"
        Me.chkSetScheduler.UseVisualStyleBackColor = True
        '
        'btn_getTemplates
        '
        Me.btn_getTemplates.Location = New System.Drawing.Point(25, 52)
        Me.btn_getTemplates.Name = "btn_getTemplates"
        Me.btn_getTemplates.Size = New System.Drawing.Size(158, 22)
        Me.btn_getTemplates.TabIndex = 25
        Me.btn_getTemplates.Text = "Display Saved Message"
        Me.btn_getTemplates.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.SelectAllRadio)
        Me.GroupBox3.Controls.Add(Me.optRowRange)
        Me.GroupBox3.Controls.Add(Me.SenderidFrame)
        Me.GroupBox3.Controls.Add(Me.txtEndRow)
        Me.GroupBox3.Controls.Add(Me.txtRows)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.optRows)
        Me.GroupBox3.Controls.Add(Me.txtStartRow)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 119)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(314, 61)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        '
        'SelectAllRadio
        '
        Me.SelectAllRadio.AutoSize = True
        Me.SelectAllRadio.Location = New System.Drawing.Point(146, 38)
        Me.SelectAllRadio.Name = "SelectAllRadio"
        Me.SelectAllRadio.Size = New System.Drawing.Size(69, 17)
        Me.SelectAllRadio.TabIndex = 23
        Me.SelectAllRadio.TabStop = True
        Me.SelectAllRadio.Text = "Select All"
        Me.SelectAllRadio.UseVisualStyleBackColor = True
        '
        'optRowRange
        '
        Me.optRowRange.AutoSize = True
        Me.optRowRange.Checked = True
        Me.optRowRange.Location = New System.Drawing.Point(3, 8)
        Me.optRowRange.Name = "optRowRange"
        Me.optRowRange.Size = New System.Drawing.Size(72, 17)
        Me.optRowRange.TabIndex = 16
        Me.optRowRange.TabStop = True
        Me.optRowRange.Text = "Start Row"
        Me.optRowRange.UseVisualStyleBackColor = True
        '
        'SenderidFrame
        '
        Me.SenderidFrame.Controls.Add(Me.Combo_SenderID)
        Me.SenderidFrame.Controls.Add(Me.btn_DeleteMsg)
        Me.SenderidFrame.Location = New System.Drawing.Point(220, 0)
        Me.SenderidFrame.Name = "SenderidFrame"
        Me.SenderidFrame.Size = New System.Drawing.Size(92, 61)
        Me.SenderidFrame.TabIndex = 30
        Me.SenderidFrame.TabStop = False
        Me.SenderidFrame.Text = "Senderid"
        '
        'Combo_SenderID
        '
        Me.Combo_SenderID.FormattingEnabled = True
        Me.Combo_SenderID.Location = New System.Drawing.Point(6, 30)
        Me.Combo_SenderID.Name = "Combo_SenderID"
        Me.Combo_SenderID.Size = New System.Drawing.Size(81, 21)
        Me.Combo_SenderID.TabIndex = 29
        Me.Combo_SenderID.Text = "SMSCnt"
        '
        'btn_DeleteMsg
        '
        Me.btn_DeleteMsg.Location = New System.Drawing.Point(39, 3)
        Me.btn_DeleteMsg.Name = "btn_DeleteMsg"
        Me.btn_DeleteMsg.Size = New System.Drawing.Size(62, 22)
        Me.btn_DeleteMsg.TabIndex = 24
        Me.btn_DeleteMsg.Text = "Delete"
        Me.btn_DeleteMsg.UseVisualStyleBackColor = True
        '
        'txtEndRow
        '
        Me.txtEndRow.Location = New System.Drawing.Point(175, 8)
        Me.txtEndRow.Name = "txtEndRow"
        Me.txtEndRow.Size = New System.Drawing.Size(40, 20)
        Me.txtEndRow.TabIndex = 19
        '
        'txtRows
        '
        Me.txtRows.Location = New System.Drawing.Point(87, 35)
        Me.txtRows.Name = "txtRows"
        Me.txtRows.Size = New System.Drawing.Size(56, 20)
        Me.txtRows.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(126, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "End Row"
        '
        'optRows
        '
        Me.optRows.AutoSize = True
        Me.optRows.Location = New System.Drawing.Point(3, 34)
        Me.optRows.Name = "optRows"
        Me.optRows.Size = New System.Drawing.Size(87, 17)
        Me.optRows.TabIndex = 20
        Me.optRows.Text = "Row Ranges"
        Me.optRows.UseVisualStyleBackColor = True
        '
        'txtStartRow
        '
        Me.txtStartRow.Location = New System.Drawing.Point(81, 7)
        Me.txtStartRow.Name = "txtStartRow"
        Me.txtStartRow.Size = New System.Drawing.Size(35, 20)
        Me.txtStartRow.TabIndex = 17
        '
        'txt_MsgName
        '
        Me.txt_MsgName.Location = New System.Drawing.Point(163, 93)
        Me.txt_MsgName.Name = "txt_MsgName"
        Me.txt_MsgName.Size = New System.Drawing.Size(92, 20)
        Me.txt_MsgName.TabIndex = 23
        '
        'SaveMsgBtn
        '
        Me.SaveMsgBtn.Location = New System.Drawing.Point(259, 93)
        Me.SaveMsgBtn.Name = "SaveMsgBtn"
        Me.SaveMsgBtn.Size = New System.Drawing.Size(62, 23)
        Me.SaveMsgBtn.TabIndex = 19
        Me.SaveMsgBtn.Text = "Save"
        Me.SaveMsgBtn.UseVisualStyleBackColor = True
        '
        'combo_display_MsgNames
        '
        Me.combo_display_MsgNames.FormattingEnabled = True
        Me.combo_display_MsgNames.Location = New System.Drawing.Point(163, 94)
        Me.combo_display_MsgNames.Name = "combo_display_MsgNames"
        Me.combo_display_MsgNames.Size = New System.Drawing.Size(95, 21)
        Me.combo_display_MsgNames.TabIndex = 18
        Me.combo_display_MsgNames.Text = "Select a Message"
        '
        'SaveMsgChkBox
        '
        Me.SaveMsgChkBox.AutoSize = True
        Me.SaveMsgChkBox.Location = New System.Drawing.Point(88, 99)
        Me.SaveMsgChkBox.Name = "SaveMsgChkBox"
        Me.SaveMsgChkBox.Size = New System.Drawing.Size(74, 17)
        Me.SaveMsgChkBox.TabIndex = 17
        Me.SaveMsgChkBox.Text = "Save Msg"
        Me.SaveMsgChkBox.UseVisualStyleBackColor = True
        '
        'FlashCheckBox
        '
        Me.FlashCheckBox.AutoSize = True
        Me.FlashCheckBox.Location = New System.Drawing.Point(6, 98)
        Me.FlashCheckBox.Name = "FlashCheckBox"
        Me.FlashCheckBox.Size = New System.Drawing.Size(77, 17)
        Me.FlashCheckBox.TabIndex = 14
        Me.FlashCheckBox.Text = "Flash SMS"
        Me.FlashCheckBox.UseVisualStyleBackColor = True
        '
        'txtMsg1
        '
        Me.txtMsg1.Location = New System.Drawing.Point(10, 16)
        Me.txtMsg1.Multiline = True
        Me.txtMsg1.Name = "txtMsg1"
        Me.txtMsg1.Size = New System.Drawing.Size(183, 71)
        Me.txtMsg1.TabIndex = 13
        '
        'cmdAddCellToSMS
        '
        Me.cmdAddCellToSMS.Location = New System.Drawing.Point(200, 73)
        Me.cmdAddCellToSMS.Name = "cmdAddCellToSMS"
        Me.cmdAddCellToSMS.Size = New System.Drawing.Size(119, 20)
        Me.cmdAddCellToSMS.TabIndex = 1
        Me.cmdAddCellToSMS.Text = "Add Column To Text"
        Me.cmdAddCellToSMS.UseVisualStyleBackColor = True
        '
        'lstExcelCells
        '
        Me.lstExcelCells.FormattingEnabled = True
        Me.lstExcelCells.Location = New System.Drawing.Point(199, 18)
        Me.lstExcelCells.Name = "lstExcelCells"
        Me.lstExcelCells.Size = New System.Drawing.Size(122, 56)
        Me.lstExcelCells.TabIndex = 12
        '
        'combo_Times
        '
        Me.combo_Times.FormattingEnabled = True
        Me.combo_Times.Location = New System.Drawing.Point(207, 68)
        Me.combo_Times.Name = "combo_Times"
        Me.combo_Times.Size = New System.Drawing.Size(77, 21)
        Me.combo_Times.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(201, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Time"
        '
        'combo_dd
        '
        Me.combo_dd.FormattingEnabled = True
        Me.combo_dd.Location = New System.Drawing.Point(152, 68)
        Me.combo_dd.Name = "combo_dd"
        Me.combo_dd.Size = New System.Drawing.Size(49, 21)
        Me.combo_dd.TabIndex = 5
        '
        'combo_month
        '
        Me.combo_month.FormattingEnabled = True
        Me.combo_month.Location = New System.Drawing.Point(69, 68)
        Me.combo_month.Name = "combo_month"
        Me.combo_month.Size = New System.Drawing.Size(77, 21)
        Me.combo_month.TabIndex = 4
        '
        'combo_year
        '
        Me.combo_year.FormattingEnabled = True
        Me.combo_year.Location = New System.Drawing.Point(6, 68)
        Me.combo_year.Name = "combo_year"
        Me.combo_year.Size = New System.Drawing.Size(57, 21)
        Me.combo_year.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Sheduler Title:"
        '
        'txt_SchedulerName
        '
        Me.txt_SchedulerName.Location = New System.Drawing.Point(96, 17)
        Me.txt_SchedulerName.Name = "txt_SchedulerName"
        Me.txt_SchedulerName.Size = New System.Drawing.Size(113, 20)
        Me.txt_SchedulerName.TabIndex = 0
        Me.txt_SchedulerName.Tag = "Enter scheduler Name"
        '
        'ShedulerFrame
        '
        Me.ShedulerFrame.Controls.Add(Me.Label4)
        Me.ShedulerFrame.Controls.Add(Me.Label5)
        Me.ShedulerFrame.Controls.Add(Me.combo_Times)
        Me.ShedulerFrame.Controls.Add(Me.Label3)
        Me.ShedulerFrame.Controls.Add(Me.txt_SchedulerName)
        Me.ShedulerFrame.Controls.Add(Me.combo_dd)
        Me.ShedulerFrame.Controls.Add(Me.combo_year)
        Me.ShedulerFrame.Controls.Add(Me.combo_month)
        Me.ShedulerFrame.Location = New System.Drawing.Point(271, 263)
        Me.ShedulerFrame.Name = "ShedulerFrame"
        Me.ShedulerFrame.Size = New System.Drawing.Size(290, 104)
        Me.ShedulerFrame.TabIndex = 5
        Me.ShedulerFrame.TabStop = False
        Me.ShedulerFrame.Text = "Scheduler"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.GroupBox2.Controls.Add(Me.cmdCancel)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.cmdSend)
        Me.GroupBox2.Controls.Add(Me.RichTextBox2)
        Me.GroupBox2.Controls.Add(Me.RichTextBox3)
        Me.GroupBox2.Location = New System.Drawing.Point(330, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(230, 254)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        '
        'FrmSendSMS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 373)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ShedulerFrame)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSendSMS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selvalia Send SMS"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.SenderidFrame.ResumeLayout(False)
        Me.ShedulerFrame.ResumeLayout(False)
        Me.ShedulerFrame.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
