<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.tbxDownUrl = New System.Windows.Forms.TextBox()
        Me.tbxContent = New System.Windows.Forms.TextBox()
        Me.wbsBBS = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.Location = New System.Drawing.Point(12, 12)
        Me.lblHeadline.Name = "lblHeadline"
        '
        'tbxDownUrl
        '
        Me.tbxDownUrl.Location = New System.Drawing.Point(12, 36)
        Me.tbxDownUrl.Name = "tbxDownUrl"
        Me.tbxDownUrl.ReadOnly = True
        Me.tbxDownUrl.Size = New System.Drawing.Size(356, 21)
        '
        'tbxContent
        '
        Me.tbxContent.Location = New System.Drawing.Point(12, 63)
        Me.tbxContent.Multiline = True
        Me.tbxContent.Name = "tbxContent"
        Me.tbxContent.ReadOnly = True
        Me.tbxContent.Size = New System.Drawing.Size(356, 80)
        '
        'wbsBBS
        '
        Me.wbsBBS.Location = New System.Drawing.Point(12, 149)
        Me.wbsBBS.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbsBBS.Name = "wbsBBS"
        Me.wbsBBS.Size = New System.Drawing.Size(356, 120)
        '
        'frmUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 281)
        Me.Controls.Add(Me.lblHeadline)
        Me.Controls.Add(Me.tbxDownUrl)
        Me.Controls.Add(Me.tbxContent)
        Me.Controls.Add(Me.wbsBBS)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmUpdate"
        Me.Text = "检查更新"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents tbxDownUrl As System.Windows.Forms.TextBox
    Friend WithEvents tbxContent As System.Windows.Forms.TextBox
    Friend WithEvents wbsBBS As System.Windows.Forms.WebBrowser
End Class
