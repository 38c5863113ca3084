<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScheduler
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.listScheduledData = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.editdatetime = New System.Windows.Forms.GroupBox()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.combo_Times = New System.Windows.Forms.ComboBox()
        Me.combo_year = New System.Windows.Forms.ComboBox()
        Me.combo_dd = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.combo_month = New System.Windows.Forms.ComboBox()
        Me.DeleteScheduler = New System.Windows.Forms.Button()
        Me.editdatetime.SuspendLayout()
        Me.SuspendLayout()
        '
        'listScheduledData
        '
        Me.listScheduledData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.listScheduledData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.listScheduledData.FullRowSelect = True
        Me.listScheduledData.GridLines = True
        Me.listScheduledData.MultiSelect = False
        Me.listScheduledData.Location = New System.Drawing.Point(3, 3)
        Me.listScheduledData.Name = "listScheduledData"
        Me.listScheduledData.Size = New System.Drawing.Size(515, 268)
        Me.listScheduledData.TabIndex = 0
        Me.listScheduledData.UseCompatibleStateImageBehavior = False
        Me.listScheduledData.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Scheduler Title"
        Me.ColumnHeader1.Width = 163
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Number of SMS"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 140
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Delivery Date & Time"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader3.Width = 174
        '
        'editdatetime
        '
        Me.editdatetime.Controls.Add(Me.btn_save)
        Me.editdatetime.Controls.Add(Me.Label2)
        Me.editdatetime.Controls.Add(Me.combo_Times)
        Me.editdatetime.Controls.Add(Me.combo_year)
        Me.editdatetime.Controls.Add(Me.combo_dd)
        Me.editdatetime.Controls.Add(Me.Label1)
        Me.editdatetime.Controls.Add(Me.combo_month)
        Me.editdatetime.Location = New System.Drawing.Point(1, 277)
        Me.editdatetime.Name = "editdatetime"
        Me.editdatetime.Size = New System.Drawing.Size(398, 61)
        Me.editdatetime.TabIndex = 1
        Me.editdatetime.TabStop = False
        Me.editdatetime.Text = "Edit Date and Time"
        '
        'btn_save
        '
        Me.btn_save.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_save.Location = New System.Drawing.Point(329, 21)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(66, 23)
        Me.btn_save.TabIndex = 12
        Me.btn_save.Text = "Save"
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(213, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Time"
        '
        'combo_Times
        '
        Me.combo_Times.FormattingEnabled = True
        Me.combo_Times.Location = New System.Drawing.Point(246, 21)
        Me.combo_Times.Name = "combo_Times"
        Me.combo_Times.Size = New System.Drawing.Size(77, 21)
        Me.combo_Times.TabIndex = 10
        '
        'combo_year
        '
        Me.combo_year.FormattingEnabled = True
        Me.combo_year.Location = New System.Drawing.Point(37, 22)
        Me.combo_year.Name = "combo_year"
        Me.combo_year.Size = New System.Drawing.Size(57, 21)
        Me.combo_year.TabIndex = 4
        '
        'combo_dd
        '
        Me.combo_dd.FormattingEnabled = True
        Me.combo_dd.Location = New System.Drawing.Point(161, 22)
        Me.combo_dd.Name = "combo_dd"
        Me.combo_dd.Size = New System.Drawing.Size(49, 21)
        Me.combo_dd.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Date"
        '
        'combo_month
        '
        Me.combo_month.FormattingEnabled = True
        Me.combo_month.Location = New System.Drawing.Point(98, 22)
        Me.combo_month.Name = "combo_month"
        Me.combo_month.Size = New System.Drawing.Size(59, 21)
        Me.combo_month.TabIndex = 8
        '
        'DeleteScheduler
        '
        Me.DeleteScheduler.Location = New System.Drawing.Point(408, 287)
        Me.DeleteScheduler.Name = "DeleteScheduler"
        Me.DeleteScheduler.Size = New System.Drawing.Size(108, 40)
        Me.DeleteScheduler.TabIndex = 2
        Me.DeleteScheduler.Text = "Delete Scheduler"
        Me.DeleteScheduler.UseVisualStyleBackColor = True
        '
        'frmScheduler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(518, 344)
        Me.Controls.Add(Me.DeleteScheduler)
        Me.Controls.Add(Me.editdatetime)
        Me.Controls.Add(Me.listScheduledData)
        Me.Name = "frmScheduler"
        Me.Text = "frmScheduler"
        Me.editdatetime.ResumeLayout(False)
        Me.editdatetime.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents listScheduledData As System.Windows.Forms.ListView
    Friend WithEvents editdatetime As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents combo_year As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents combo_Times As System.Windows.Forms.ComboBox
    Friend WithEvents combo_dd As System.Windows.Forms.ComboBox
    Friend WithEvents combo_month As System.Windows.Forms.ComboBox
    Friend WithEvents DeleteScheduler As System.Windows.Forms.Button
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
End Class
