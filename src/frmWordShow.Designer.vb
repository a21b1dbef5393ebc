<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWordShow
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWordShow))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.tbxSearchStr = New System.Windows.Forms.TextBox()
        Me.btnSearchNext = New System.Windows.Forms.Button()
        Me.btnSearchLast = New System.Windows.Forms.Button()
        Me.btnReplaceLast = New System.Windows.Forms.Button()
        Me.btnReplaceNext = New System.Windows.Forms.Button()
        Me.tbxReplaceStr = New System.Windows.Forms.TextBox()
        Me.btnReplaceAll = New System.Windows.Forms.Button()
        Me.btnSaveChanged = New System.Windows.Forms.Button()
        Me.pnlWord = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSearchAll = New System.Windows.Forms.Button()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'tbxSearchStr
        '
        Me.tbxSearchStr.Location = New System.Drawing.Point(51, 5)
        Me.tbxSearchStr.Name = "tbxSearchStr"
        Me.tbxSearchStr.Size = New System.Drawing.Size(100, 21)
        Me.tbxSearchStr.TabIndex = 0
        '
        'btnSearchNext
        '
        Me.btnSearchNext.Location = New System.Drawing.Point(157, 4)
        Me.btnSearchNext.Name = "btnSearchNext"
        Me.btnSearchNext.Size = New System.Drawing.Size(75, 23)
        Me.btnSearchNext.TabIndex = 1
        Me.btnSearchNext.Text = "查找下一个"
        Me.btnSearchNext.UseVisualStyleBackColor = True
        '
        'btnSearchLast
        '
        Me.btnSearchLast.Location = New System.Drawing.Point(238, 4)
        Me.btnSearchLast.Name = "btnSearchLast"
        Me.btnSearchLast.Size = New System.Drawing.Size(75, 23)
        Me.btnSearchLast.TabIndex = 3
        Me.btnSearchLast.Text = "查找上一个"
        Me.btnSearchLast.UseVisualStyleBackColor = True
        '
        'btnReplaceLast
        '
        Me.btnReplaceLast.Location = New System.Drawing.Point(631, 4)
        Me.btnReplaceLast.Name = "btnReplaceLast"
        Me.btnReplaceLast.Size = New System.Drawing.Size(75, 23)
        Me.btnReplaceLast.TabIndex = 6
        Me.btnReplaceLast.Text = "替换上一个"
        Me.btnReplaceLast.UseVisualStyleBackColor = True
        '
        'btnReplaceNext
        '
        Me.btnReplaceNext.Location = New System.Drawing.Point(550, 4)
        Me.btnReplaceNext.Name = "btnReplaceNext"
        Me.btnReplaceNext.Size = New System.Drawing.Size(75, 23)
        Me.btnReplaceNext.TabIndex = 5
        Me.btnReplaceNext.Text = "替换下一个"
        Me.btnReplaceNext.UseVisualStyleBackColor = True
        '
        'tbxReplaceStr
        '
        Me.tbxReplaceStr.Location = New System.Drawing.Point(444, 5)
        Me.tbxReplaceStr.Name = "tbxReplaceStr"
        Me.tbxReplaceStr.Size = New System.Drawing.Size(100, 21)
        Me.tbxReplaceStr.TabIndex = 4
        '
        'btnReplaceAll
        '
        Me.btnReplaceAll.Location = New System.Drawing.Point(712, 4)
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.Size = New System.Drawing.Size(75, 23)
        Me.btnReplaceAll.TabIndex = 7
        Me.btnReplaceAll.Text = "全部替换"
        Me.btnReplaceAll.UseVisualStyleBackColor = True
        '
        'btnSaveChanged
        '
        Me.btnSaveChanged.Location = New System.Drawing.Point(885, 4)
        Me.btnSaveChanged.Name = "btnSaveChanged"
        Me.btnSaveChanged.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveChanged.TabIndex = 8
        Me.btnSaveChanged.Text = "保存修改"
        Me.btnSaveChanged.UseVisualStyleBackColor = True
        '
        'pnlWord
        '
        Me.pnlWord.AutoScroll = True
        Me.pnlWord.BackColor = System.Drawing.SystemColors.HighlightText
        Me.pnlWord.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWord.Location = New System.Drawing.Point(2, 31)
        Me.pnlWord.Name = "pnlWord"
        Me.pnlWord.Size = New System.Drawing.Size(958, 731)
        Me.pnlWord.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "查找内容"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(398, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "替换内容"
        '
        'btnSearchAll
        '
        Me.btnSearchAll.Location = New System.Drawing.Point(319, 4)
        Me.btnSearchAll.Name = "btnSearchAll"
        Me.btnSearchAll.Size = New System.Drawing.Size(75, 23)
        Me.btnSearchAll.TabIndex = 12
        Me.btnSearchAll.Text = "全部查找"
        Me.btnSearchAll.UseVisualStyleBackColor = True
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(793, 10)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(71, 12)
        Me.lblCount.TabIndex = 13
        Me.lblCount.Text = "查找到0个"
        '
        'frmWordShow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(962, 765)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.btnSearchAll)
        Me.Controls.Add(Me.tbxReplaceStr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbxSearchStr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlWord)
        Me.Controls.Add(Me.btnSaveChanged)
        Me.Controls.Add(Me.btnReplaceAll)
        Me.Controls.Add(Me.btnReplaceLast)
        Me.Controls.Add(Me.btnReplaceNext)
        Me.Controls.Add(Me.btnSearchLast)
        Me.Controls.Add(Me.btnSearchNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmWordShow"
        Me.Text = "字幕展示和修改"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents tbxSearchStr As System.Windows.Forms.TextBox
    Friend WithEvents btnSearchNext As System.Windows.Forms.Button
    Friend WithEvents btnSearchLast As System.Windows.Forms.Button
    Friend WithEvents btnReplaceLast As System.Windows.Forms.Button
    Friend WithEvents btnReplaceNext As System.Windows.Forms.Button
    Friend WithEvents tbxReplaceStr As System.Windows.Forms.TextBox
    Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
    Friend WithEvents btnSaveChanged As System.Windows.Forms.Button
    Friend WithEvents pnlWord As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSearchAll As System.Windows.Forms.Button
    Friend WithEvents lblCount As System.Windows.Forms.Label
End Class
