<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProxySettings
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
        Me.chkUseProxy = New System.Windows.Forms.CheckBox()
        Me.lblProxyName = New System.Windows.Forms.Label()
        Me.txtProxyName = New System.Windows.Forms.TextBox()
        Me.lblProxyPort = New System.Windows.Forms.Label()
        Me.txtProxyPort = New System.Windows.Forms.TextBox()
        Me.lblProxyUserName = New System.Windows.Forms.Label()
        Me.txtProxyUserName = New System.Windows.Forms.TextBox()
        Me.lblProxyUserPWD = New System.Windows.Forms.Label()
        Me.txtProxyUserPWD = New System.Windows.Forms.TextBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkUseProxy
        '
        Me.chkUseProxy.AutoSize = True
        Me.chkUseProxy.Location = New System.Drawing.Point(15, 12)
        Me.chkUseProxy.Text = "Use proxy server"
        Me.chkUseProxy.UseVisualStyleBackColor = True
        Me.chkUseProxy.Name = "chkUseProxy"
        Me.chkUseProxy.TabIndex = 0
        '
        'lblProxyName
        '
        Me.lblProxyName.AutoSize = True
        Me.lblProxyName.Location = New System.Drawing.Point(15, 42)
        Me.lblProxyName.Text = "Server Name"
        Me.lblProxyName.Name = "lblProxyName"
        Me.lblProxyName.TabIndex = 1
        '
        'txtProxyName
        '
        Me.txtProxyName.Location = New System.Drawing.Point(120, 39)
        Me.txtProxyName.Size = New System.Drawing.Size(160, 20)
        Me.txtProxyName.Name = "txtProxyName"
        Me.txtProxyName.TabIndex = 2
        '
        'lblProxyPort
        '
        Me.lblProxyPort.AutoSize = True
        Me.lblProxyPort.Location = New System.Drawing.Point(15, 70)
        Me.lblProxyPort.Text = "Port"
        Me.lblProxyPort.Name = "lblProxyPort"
        Me.lblProxyPort.TabIndex = 3
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Location = New System.Drawing.Point(120, 67)
        Me.txtProxyPort.Size = New System.Drawing.Size(160, 20)
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.TabIndex = 4
        '
        'lblProxyUserName
        '
        Me.lblProxyUserName.AutoSize = True
        Me.lblProxyUserName.Location = New System.Drawing.Point(15, 98)
        Me.lblProxyUserName.Text = "User Name"
        Me.lblProxyUserName.Name = "lblProxyUserName"
        Me.lblProxyUserName.TabIndex = 5
        '
        'txtProxyUserName
        '
        Me.txtProxyUserName.Location = New System.Drawing.Point(120, 95)
        Me.txtProxyUserName.Size = New System.Drawing.Size(160, 20)
        Me.txtProxyUserName.Name = "txtProxyUserName"
        Me.txtProxyUserName.TabIndex = 6
        '
        'lblProxyUserPWD
        '
        Me.lblProxyUserPWD.AutoSize = True
        Me.lblProxyUserPWD.Location = New System.Drawing.Point(15, 126)
        Me.lblProxyUserPWD.Text = "Password"
        Me.lblProxyUserPWD.Name = "lblProxyUserPWD"
        Me.lblProxyUserPWD.TabIndex = 7
        '
        'txtProxyUserPWD
        '
        Me.txtProxyUserPWD.Location = New System.Drawing.Point(120, 123)
        Me.txtProxyUserPWD.Size = New System.Drawing.Size(160, 20)
        Me.txtProxyUserPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyUserPWD.Name = "txtProxyUserPWD"
        Me.txtProxyUserPWD.TabIndex = 8
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(124, 160)
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.TabIndex = 9
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(205, 160)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 10
        '
        'FrmProxySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 200)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.txtProxyUserPWD)
        Me.Controls.Add(Me.lblProxyUserPWD)
        Me.Controls.Add(Me.txtProxyUserName)
        Me.Controls.Add(Me.lblProxyUserName)
        Me.Controls.Add(Me.txtProxyPort)
        Me.Controls.Add(Me.lblProxyPort)
        Me.Controls.Add(Me.txtProxyName)
        Me.Controls.Add(Me.lblProxyName)
        Me.Controls.Add(Me.chkUseProxy)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmProxySettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Proxy Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkUseProxy As System.Windows.Forms.CheckBox
    Friend WithEvents lblProxyName As System.Windows.Forms.Label
    Friend WithEvents txtProxyName As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyPort As System.Windows.Forms.Label
    Friend WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyUserName As System.Windows.Forms.Label
    Friend WithEvents txtProxyUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyUserPWD As System.Windows.Forms.Label
    Friend WithEvents txtProxyUserPWD As System.Windows.Forms.TextBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
