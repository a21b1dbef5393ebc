<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ff_PgBar
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblDFSize = New System.Windows.Forms.Label()
        Me.lblSpeed = New System.Windows.Forms.Label()
        Me.pgbPercentage = New System.Windows.Forms.ProgressBar()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblDFSize)
        Me.Panel1.Controls.Add(Me.lblSpeed)
        Me.Panel1.Controls.Add(Me.pgbPercentage)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(394, 48)
        Me.Panel1.TabIndex = 5
        '
        'lblDFSize
        '
        Me.lblDFSize.AutoSize = True
        Me.lblDFSize.Location = New System.Drawing.Point(196, 31)
        Me.lblDFSize.Name = "lblDFSize"
        Me.lblDFSize.Size = New System.Drawing.Size(35, 12)
        Me.lblDFSize.TabIndex = 9
        Me.lblDFSize.Text = "已下载"
        '
        'lblSpeed
        '
        Me.lblSpeed.AutoSize = True
        Me.lblSpeed.Location = New System.Drawing.Point(3, 31)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(29, 12)
        Me.lblSpeed.TabIndex = 7
        Me.lblSpeed.Text = "速度"
        '
        'pgbPercentage
        '
        Me.pgbPercentage.Location = New System.Drawing.Point(1, 1)
        Me.pgbPercentage.Name = "pgbPercentage"
        Me.pgbPercentage.Size = New System.Drawing.Size(390, 24)
        Me.pgbPercentage.Step = 1
        Me.pgbPercentage.TabIndex = 5
        '
        'ff_PgBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(398, 52)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "ff_PgBar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "下载中……"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDFSize As System.Windows.Forms.Label
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents pgbPercentage As System.Windows.Forms.ProgressBar
End Class
