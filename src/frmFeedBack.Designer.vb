<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFeedBack
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbxMail = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbxSuggestion = New System.Windows.Forms.TextBox()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "邮箱:"
        '
        'tbxMail
        '
        Me.tbxMail.Location = New System.Drawing.Point(120, 12)
        Me.tbxMail.Name = "tbxMail"
        Me.tbxMail.Size = New System.Drawing.Size(248, 21)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "建议："
        '
        'tbxSuggestion
        '
        Me.tbxSuggestion.Location = New System.Drawing.Point(120, 42)
        Me.tbxSuggestion.Multiline = True
        Me.tbxSuggestion.Name = "tbxSuggestion"
        Me.tbxSuggestion.Size = New System.Drawing.Size(248, 100)
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(293, 150)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(75, 23)
        Me.btnSubmit.Text = "提交"
        '
        'frmFeedBack
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 185)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbxMail)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbxSuggestion)
        Me.Controls.Add(Me.btnSubmit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmFeedBack"
        Me.Text = "反馈"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbxMail As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbxSuggestion As System.Windows.Forms.TextBox
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
End Class
