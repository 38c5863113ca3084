<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLang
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
        Me.lbl_Lang = New System.Windows.Forms.Label()
        Me.combo_lang_select = New System.Windows.Forms.ComboBox()
        Me.btn_Lang_select = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_Lang
        '
        Me.lbl_Lang.AutoSize = True
        Me.lbl_Lang.Location = New System.Drawing.Point(12, 67)
        Me.lbl_Lang.Name = "lbl_Lang"
        Me.lbl_Lang.Size = New System.Drawing.Size(153, 13)
        Me.lbl_Lang.TabIndex = 0
        Me.lbl_Lang.Text = "Language Theme(موضوع اللغة)"
        '
        'combo_lang_select
        '
        Me.combo_lang_select.FormattingEnabled = True
        Me.combo_lang_select.Location = New System.Drawing.Point(171, 59)
        Me.combo_lang_select.Name = "combo_lang_select"
        Me.combo_lang_select.Size = New System.Drawing.Size(135, 21)
        Me.combo_lang_select.TabIndex = 1
        '
        'btn_Lang_select
        '
        Me.btn_Lang_select.Location = New System.Drawing.Point(113, 132)
        Me.btn_Lang_select.Name = "btn_Lang_select"
        Me.btn_Lang_select.Size = New System.Drawing.Size(75, 23)
        Me.btn_Lang_select.TabIndex = 2
        Me.btn_Lang_select.Text = "Submit" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.btn_Lang_select.UseVisualStyleBackColor = True
        '
        'FrmLang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(353, 261)
        Me.Controls.Add(Me.btn_Lang_select)
        Me.Controls.Add(Me.combo_lang_select)
        Me.Controls.Add(Me.lbl_Lang)
        Me.Name = "FrmLang"
        Me.Text = "FrmLang"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_Lang As System.Windows.Forms.Label
    Friend WithEvents combo_lang_select As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Lang_select As System.Windows.Forms.Button
End Class
