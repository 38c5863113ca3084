<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreviewSMS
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.listPreview = New System.Windows.Forms.ListView()
        Me.colMobile = New System.Windows.Forms.ColumnHeader()
        Me.colMessage = New System.Windows.Forms.ColumnHeader()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'listPreview
        '
        Me.listPreview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMobile, Me.colMessage})
        Me.listPreview.FullRowSelect = True
        Me.listPreview.GridLines = True
        Me.listPreview.Location = New System.Drawing.Point(12, 12)
        Me.listPreview.Name = "listPreview"
        Me.listPreview.Size = New System.Drawing.Size(520, 260)
        Me.listPreview.TabIndex = 0
        Me.listPreview.View = System.Windows.Forms.View.Details
        '
        'colMobile
        '
        Me.colMobile.Text = "Mobile Number"
        Me.colMobile.Width = 120
        '
        'colMessage
        '
        Me.colMessage.Text = "Message"
        Me.colMessage.Width = 390
        '
        'cmdSend
        '
        Me.cmdSend.Location = New System.Drawing.Point(376, 282)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(75, 23)
        Me.cmdSend.TabIndex = 1
        Me.cmdSend.Text = "Send"
        Me.cmdSend.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(457, 282)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmPreviewSMS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 317)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSend)
        Me.Controls.Add(Me.listPreview)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreviewSMS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preview SMS"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents listPreview As System.Windows.Forms.ListView
    Friend WithEvents colMobile As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMessage As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
