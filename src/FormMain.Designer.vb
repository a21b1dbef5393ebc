Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tbxTextTras = New System.Windows.Forms.TextBox()
        Me.btnWav = New System.Windows.Forms.Button()
        Me.tbxWav = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdbLangu_Do = New System.Windows.Forms.RadioButton()
        Me.rdbLangu_Ao = New System.Windows.Forms.RadioButton()
        Me.rdbLangu_Ta = New System.Windows.Forms.RadioButton()
        Me.rdbLangu_Ch = New System.Windows.Forms.RadioButton()
        Me.rdbLangu_He = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pgbProcessing = New System.Windows.Forms.ProgressBar()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnSrt = New System.Windows.Forms.Button()
        Me.tbxSrt = New System.Windows.Forms.TextBox()
        Me.btnTempleteTitleFile = New System.Windows.Forms.Button()
        Me.btnText2 = New System.Windows.Forms.Button()
        Me.tbxTempleteTitleFile = New System.Windows.Forms.TextBox()
        Me.tbxTextHand = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cbxMode_Mix = New System.Windows.Forms.RadioButton()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbxMode_Srt = New System.Windows.Forms.RadioButton()
        Me.cbxMode_Hand = New System.Windows.Forms.RadioButton()
        Me.cbxMode_Auto = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnErrWordCheck = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.rdbEdSc = New System.Windows.Forms.RadioButton()
        Me.rdbPrSrt = New System.Windows.Forms.RadioButton()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.rbtCenter = New System.Windows.Forms.RadioButton()
        Me.rbtLeft = New System.Windows.Forms.RadioButton()
        Me.rdbPrSc = New System.Windows.Forms.RadioButton()
        Me.rdbPrSp = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblTxtLen = New System.Windows.Forms.Label()
        Me.lblSec = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.tbxTxtLen = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cbxSplit_Dot = New System.Windows.Forms.RadioButton()
        Me.cbxSplit_Space = New System.Windows.Forms.RadioButton()
        Me.cbxSplit_newLine = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbxMaxTitleLeng = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cbxInst_Total = New System.Windows.Forms.RadioButton()
        Me.cbxInst_Half = New System.Windows.Forms.RadioButton()
        Me.cbxInst_No = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.tbxTitleExLong = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbxRate = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbxReRecognite = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.tbxHeight = New System.Windows.Forms.TextBox()
        Me.tbxWidth = New System.Windows.Forms.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.rdbLangu_En = New System.Windows.Forms.RadioButton()
        Me.rdbLangu_Pu = New System.Windows.Forms.RadioButton()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.tbxProj = New System.Windows.Forms.TextBox()
        Me.tbxTitleFolder = New System.Windows.Forms.TextBox()
        Me.btnTotalAI = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbxProjList = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tmrPickWin = New System.Windows.Forms.Timer(Me.components)
        Me.lblHi = New System.Windows.Forms.Label()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DfsfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SfsfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SfdsfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SfadsfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FsadsfaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FsafdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SfadsfToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FsasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTut = New System.Windows.Forms.Button()
        Me.btnAccount = New System.Windows.Forms.Button()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.tbxProcessing = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.tmrLogin = New System.Windows.Forms.Timer(Me.components)
        Me.cbxUILanguage = New System.Windows.Forms.CheckBox()
        Me.wbsBBS = New System.Windows.Forms.WebBrowser()
        Me.btnFeedback = New System.Windows.Forms.Button()
        Me.lblVIP = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ServiceController1 = New System.ServiceProcess.ServiceController()
        Me.btnOpenProjFolder = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.ErrorImage = CType(resources.GetObject("PictureBox1.ErrorImage"), System.Drawing.Image)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(380, 61)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'tbxTextTras
        '
        Me.tbxTextTras.Location = New System.Drawing.Point(117, 40)
        Me.tbxTextTras.Name = "tbxTextTras"
        Me.tbxTextTras.Size = New System.Drawing.Size(24, 21)
        Me.tbxTextTras.TabIndex = 78
        Me.tbxTextTras.Visible = False
        '
        'btnWav
        '
        Me.btnWav.BackColor = System.Drawing.SystemColors.Control
        Me.btnWav.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnWav.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnWav.Location = New System.Drawing.Point(6, 14)
        Me.btnWav.Name = "btnWav"
        Me.btnWav.Size = New System.Drawing.Size(68, 21)
        Me.btnWav.TabIndex = 0
        Me.btnWav.Text = "音频文件"
        Me.btnWav.UseVisualStyleBackColor = False
        '
        'tbxWav
        '
        Me.tbxWav.AllowDrop = True
        Me.tbxWav.BackColor = System.Drawing.SystemColors.Window
        Me.tbxWav.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxWav.Location = New System.Drawing.Point(80, 14)
        Me.tbxWav.Name = "tbxWav"
        Me.tbxWav.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbxWav.Size = New System.Drawing.Size(247, 21)
        Me.tbxWav.TabIndex = 3
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.rdbLangu_Do)
        Me.GroupBox3.Controls.Add(Me.rdbLangu_Ao)
        Me.GroupBox3.Controls.Add(Me.rdbLangu_Ta)
        Me.GroupBox3.Controls.Add(Me.rdbLangu_Ch)
        Me.GroupBox3.Controls.Add(Me.rdbLangu_He)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(436, 14)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(429, 31)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Visible = False
        '
        'rdbLangu_Do
        '
        Me.rdbLangu_Do.AutoSize = True
        Me.rdbLangu_Do.Checked = True
        Me.rdbLangu_Do.Location = New System.Drawing.Point(275, 12)
        Me.rdbLangu_Do.Name = "rdbLangu_Do"
        Me.rdbLangu_Do.Size = New System.Drawing.Size(59, 16)
        Me.rdbLangu_Do.TabIndex = 34
        Me.rdbLangu_Do.TabStop = True
        Me.rdbLangu_Do.Text = "德语"
        Me.rdbLangu_Do.UseVisualStyleBackColor = True
        Me.rdbLangu_Do.Visible = False
        '
        'rdbLangu_Ao
        '
        Me.rdbLangu_Ao.AutoSize = True
        Me.rdbLangu_Ao.Checked = True
        Me.rdbLangu_Ao.Location = New System.Drawing.Point(318, 12)
        Me.rdbLangu_Ao.Name = "rdbLangu_Ao"
        Me.rdbLangu_Ao.Size = New System.Drawing.Size(47, 16)
        Me.rdbLangu_Ao.TabIndex = 33
        Me.rdbLangu_Ao.TabStop = True
        Me.rdbLangu_Ao.Tag = ""
        Me.rdbLangu_Ao.Text = "韩语"
        Me.rdbLangu_Ao.UseVisualStyleBackColor = True
        Me.rdbLangu_Ao.Visible = False
        '
        'rdbLangu_Ta
        '
        Me.rdbLangu_Ta.AutoSize = True
        Me.rdbLangu_Ta.Checked = True
        Me.rdbLangu_Ta.Location = New System.Drawing.Point(368, 12)
        Me.rdbLangu_Ta.Name = "rdbLangu_Ta"
        Me.rdbLangu_Ta.Size = New System.Drawing.Size(59, 16)
        Me.rdbLangu_Ta.TabIndex = 32
        Me.rdbLangu_Ta.TabStop = True
        Me.rdbLangu_Ta.Tag = ""
        Me.rdbLangu_Ta.Text = "泰国语"
        Me.rdbLangu_Ta.UseVisualStyleBackColor = True
        Me.rdbLangu_Ta.Visible = False
        '
        'rdbLangu_Ch
        '
        Me.rdbLangu_Ch.AutoSize = True
        Me.rdbLangu_Ch.Checked = True
        Me.rdbLangu_Ch.Location = New System.Drawing.Point(256, 12)
        Me.rdbLangu_Ch.Name = "rdbLangu_Ch"
        Me.rdbLangu_Ch.Size = New System.Drawing.Size(59, 16)
        Me.rdbLangu_Ch.TabIndex = 31
        Me.rdbLangu_Ch.TabStop = True
        Me.rdbLangu_Ch.Tag = ""
        Me.rdbLangu_Ch.Text = "中文"
        Me.rdbLangu_Ch.UseVisualStyleBackColor = True
        Me.rdbLangu_Ch.Visible = False
        '
        'rdbLangu_He
        '
        Me.rdbLangu_He.AutoSize = True
        Me.rdbLangu_He.Checked = True
        Me.rdbLangu_He.Location = New System.Drawing.Point(195, 12)
        Me.rdbLangu_He.Name = "rdbLangu_He"
        Me.rdbLangu_He.Size = New System.Drawing.Size(59, 16)
        Me.rdbLangu_He.TabIndex = 30
        Me.rdbLangu_He.TabStop = True
        Me.rdbLangu_He.Text = "西语"
        Me.rdbLangu_He.UseVisualStyleBackColor = True
        Me.rdbLangu_He.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 12)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "请选择目标语言:"
        '
        'pgbProcessing
        '
        Me.pgbProcessing.Location = New System.Drawing.Point(8, 443)
        Me.pgbProcessing.Name = "pgbProcessing"
        Me.pgbProcessing.Size = New System.Drawing.Size(364, 18)
        Me.pgbProcessing.TabIndex = 54
        Me.pgbProcessing.Tag = ""
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.btnSrt)
        Me.GroupBox4.Controls.Add(Me.tbxSrt)
        Me.GroupBox4.Controls.Add(Me.btnWav)
        Me.GroupBox4.Controls.Add(Me.tbxWav)
        Me.GroupBox4.Controls.Add(Me.btnTempleteTitleFile)
        Me.GroupBox4.Controls.Add(Me.btnText2)
        Me.GroupBox4.Controls.Add(Me.tbxTempleteTitleFile)
        Me.GroupBox4.Controls.Add(Me.tbxTextHand)
        Me.GroupBox4.Controls.Add(Me.Panel1)
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox4.Location = New System.Drawing.Point(2, 78)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(376, 341)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        '
        'btnSrt
        '
        Me.btnSrt.BackColor = System.Drawing.SystemColors.Control
        Me.btnSrt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSrt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnSrt.Location = New System.Drawing.Point(6, 66)
        Me.btnSrt.Name = "btnSrt"
        Me.btnSrt.Size = New System.Drawing.Size(68, 21)
        Me.btnSrt.TabIndex = 135
        Me.btnSrt.Text = "字幕文件"
        Me.btnSrt.UseVisualStyleBackColor = False
        '
        'tbxSrt
        '
        Me.tbxSrt.BackColor = System.Drawing.SystemColors.Window
        Me.tbxSrt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxSrt.Location = New System.Drawing.Point(80, 66)
        Me.tbxSrt.Name = "tbxSrt"
        Me.tbxSrt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbxSrt.Size = New System.Drawing.Size(247, 21)
        Me.tbxSrt.TabIndex = 136
        '
        'btnTempleteTitleFile
        '
        Me.btnTempleteTitleFile.BackColor = System.Drawing.SystemColors.Control
        Me.btnTempleteTitleFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTempleteTitleFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnTempleteTitleFile.Location = New System.Drawing.Point(6, 92)
        Me.btnTempleteTitleFile.Name = "btnTempleteTitleFile"
        Me.btnTempleteTitleFile.Size = New System.Drawing.Size(68, 21)
        Me.btnTempleteTitleFile.TabIndex = 6
        Me.btnTempleteTitleFile.Text = "标题模板"
        Me.btnTempleteTitleFile.UseVisualStyleBackColor = False
        '
        'btnText2
        '
        Me.btnText2.BackColor = System.Drawing.SystemColors.Control
        Me.btnText2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnText2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnText2.Location = New System.Drawing.Point(6, 40)
        Me.btnText2.Name = "btnText2"
        Me.btnText2.Size = New System.Drawing.Size(68, 21)
        Me.btnText2.TabIndex = 4
        Me.btnText2.Text = "文案文件"
        Me.btnText2.UseVisualStyleBackColor = False
        '
        'tbxTempleteTitleFile
        '
        Me.tbxTempleteTitleFile.BackColor = System.Drawing.SystemColors.Window
        Me.tbxTempleteTitleFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxTempleteTitleFile.Location = New System.Drawing.Point(80, 92)
        Me.tbxTempleteTitleFile.Name = "tbxTempleteTitleFile"
        Me.tbxTempleteTitleFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbxTempleteTitleFile.Size = New System.Drawing.Size(247, 21)
        Me.tbxTempleteTitleFile.TabIndex = 7
        '
        'tbxTextHand
        '
        Me.tbxTextHand.BackColor = System.Drawing.SystemColors.Window
        Me.tbxTextHand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxTextHand.Location = New System.Drawing.Point(80, 40)
        Me.tbxTextHand.Name = "tbxTextHand"
        Me.tbxTextHand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbxTextHand.Size = New System.Drawing.Size(247, 21)
        Me.tbxTextHand.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cbxMode_Mix)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.GroupBox8)
        Me.Panel1.Controls.Add(Me.GroupBox7)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.cbxMode_Srt)
        Me.Panel1.Controls.Add(Me.cbxMode_Hand)
        Me.Panel1.Controls.Add(Me.cbxMode_Auto)
        Me.Panel1.Location = New System.Drawing.Point(332, 13)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(40, 74)
        Me.Panel1.TabIndex = 132
        '
        'cbxMode_Mix
        '
        Me.cbxMode_Mix.AutoSize = True
        Me.cbxMode_Mix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbxMode_Mix.Location = New System.Drawing.Point(25, 18)
        Me.cbxMode_Mix.Name = "cbxMode_Mix"
        Me.cbxMode_Mix.Size = New System.Drawing.Size(14, 13)
        Me.cbxMode_Mix.TabIndex = 175
        Me.cbxMode_Mix.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(31, 38)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(11, 11)
        Me.Label23.TabIndex = 174
        '
        'GroupBox8
        '
        Me.GroupBox8.Location = New System.Drawing.Point(31, 6)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(2, 32)
        Me.GroupBox8.TabIndex = 173
        Me.GroupBox8.TabStop = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Location = New System.Drawing.Point(22, 37)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(11, 2)
        Me.GroupBox7.TabIndex = 172
        Me.GroupBox7.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(22, 11)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(11, 2)
        Me.GroupBox2.TabIndex = 171
        Me.GroupBox2.TabStop = False
        '
        'cbxMode_Srt
        '
        Me.cbxMode_Srt.AutoSize = True
        Me.cbxMode_Srt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbxMode_Srt.Location = New System.Drawing.Point(3, 57)
        Me.cbxMode_Srt.Name = "cbxMode_Srt"
        Me.cbxMode_Srt.Size = New System.Drawing.Size(14, 13)
        Me.cbxMode_Srt.TabIndex = 132
        Me.cbxMode_Srt.UseVisualStyleBackColor = True
        '
        'cbxMode_Hand
        '
        Me.cbxMode_Hand.AutoSize = True
        Me.cbxMode_Hand.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbxMode_Hand.Location = New System.Drawing.Point(3, 31)
        Me.cbxMode_Hand.Name = "cbxMode_Hand"
        Me.cbxMode_Hand.Size = New System.Drawing.Size(14, 13)
        Me.cbxMode_Hand.TabIndex = 131
        Me.cbxMode_Hand.UseVisualStyleBackColor = True
        '
        'cbxMode_Auto
        '
        Me.cbxMode_Auto.AutoSize = True
        Me.cbxMode_Auto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbxMode_Auto.Location = New System.Drawing.Point(3, 5)
        Me.cbxMode_Auto.Name = "cbxMode_Auto"
        Me.cbxMode_Auto.Size = New System.Drawing.Size(14, 13)
        Me.cbxMode_Auto.TabIndex = 130
        Me.cbxMode_Auto.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox6.Controls.Add(Me.Label34)
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Controls.Add(Me.GroupBox5)
        Me.GroupBox6.Controls.Add(Me.btnErrWordCheck)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.Button2)
        Me.GroupBox6.Controls.Add(Me.GroupBox9)
        Me.GroupBox6.Controls.Add(Me.Panel6)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.lblTxtLen)
        Me.GroupBox6.Controls.Add(Me.lblSec)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.tbxTxtLen)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.Panel2)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.tbxMaxTitleLeng)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Panel3)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.tbxTitleExLong)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.tbxRate)
        Me.GroupBox6.Controls.Add(Me.GroupBox1)
        Me.GroupBox6.Controls.Add(Me.cbxReRecognite)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox6.Location = New System.Drawing.Point(6, 113)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(364, 223)
        Me.GroupBox6.TabIndex = 13
        Me.GroupBox6.TabStop = False
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(347, 154)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(11, 11)
        Me.Label34.TabIndex = 212
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(183, 134)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(0, 12)
        Me.Label29.TabIndex = 198
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(347, 127)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(11, 11)
        Me.Label28.TabIndex = 197
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(17, 126)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(339, 2)
        Me.GroupBox5.TabIndex = 192
        Me.GroupBox5.TabStop = False
        '
        'btnErrWordCheck
        '
        Me.btnErrWordCheck.BackColor = System.Drawing.SystemColors.Control
        Me.btnErrWordCheck.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnErrWordCheck.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnErrWordCheck.Location = New System.Drawing.Point(286, 11)
        Me.btnErrWordCheck.Name = "btnErrWordCheck"
        Me.btnErrWordCheck.Size = New System.Drawing.Size(69, 21)
        Me.btnErrWordCheck.TabIndex = 179
        Me.btnErrWordCheck.Text = "检查生词"
        Me.btnErrWordCheck.UseVisualStyleBackColor = False
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(349, 102)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(11, 2)
        Me.Label25.TabIndex = 190
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(350, 58)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(11, 11)
        Me.Label24.TabIndex = 189
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(20, 184)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(43, 32)
        Me.Button2.TabIndex = 152
        Me.Button2.Text = "验码"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Location = New System.Drawing.Point(17, 153)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(339, 2)
        Me.GroupBox9.TabIndex = 171
        Me.GroupBox9.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.rdbEdSc)
        Me.Panel6.Controls.Add(Me.rdbPrSrt)
        Me.Panel6.Controls.Add(Me.Panel5)
        Me.Panel6.Controls.Add(Me.rdbPrSc)
        Me.Panel6.Controls.Add(Me.rdbPrSp)
        Me.Panel6.Location = New System.Drawing.Point(126, 157)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(231, 61)
        Me.Panel6.TabIndex = 172
        '
        'rdbEdSc
        '
        Me.rdbEdSc.AutoSize = True
        Me.rdbEdSc.Location = New System.Drawing.Point(3, 24)
        Me.rdbEdSc.Name = "rdbEdSc"
        Me.rdbEdSc.Size = New System.Drawing.Size(53, 16)
        Me.rdbEdSc.TabIndex = 25
        Me.rdbEdSc.Text = "  避头"
        Me.rdbEdSc.UseVisualStyleBackColor = True
        '
        'rdbPrSrt
        '
        Me.rdbPrSrt.AutoSize = True
        Me.rdbPrSrt.Location = New System.Drawing.Point(3, 46)
        Me.rdbPrSrt.Name = "rdbPrSrt"
        Me.rdbPrSrt.Size = New System.Drawing.Size(227, 16)
        Me.rdbPrSrt.TabIndex = 20
        Me.rdbPrSrt.Text = "    自定义位置(屏幕比例结构高度)："
        Me.rdbPrSrt.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Panel5.Controls.Add(Me.rbtCenter)
        Me.Panel5.Controls.Add(Me.rbtLeft)
        Me.Panel5.Location = New System.Drawing.Point(80, 21)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(150, 21)
        Me.Panel5.TabIndex = 176
        '
        'rbtCenter
        '
        Me.rbtCenter.AutoSize = True
        Me.rbtCenter.Checked = True
        Me.rbtCenter.Location = New System.Drawing.Point(81, 3)
        Me.rbtCenter.Name = "rbtCenter"
        Me.rbtCenter.Size = New System.Drawing.Size(59, 16)
        Me.rbtCenter.TabIndex = 14
        Me.rbtCenter.TabStop = True
        Me.rbtCenter.Text = "  中间"
        Me.rbtCenter.UseVisualStyleBackColor = True
        '
        'rbtLeft
        '
        Me.rbtLeft.AutoSize = True
        Me.rbtLeft.Location = New System.Drawing.Point(5, 3)
        Me.rbtLeft.Name = "rbtLeft"
        Me.rbtLeft.Size = New System.Drawing.Size(59, 16)
        Me.rbtLeft.TabIndex = 13
        Me.rbtLeft.Text = "  左对齐"
        Me.rbtLeft.UseVisualStyleBackColor = True
        '
        'rdbPrSc
        '
        Me.rdbPrSc.AutoSize = True
        Me.rdbPrSc.Location = New System.Drawing.Point(85, 1)
        Me.rdbPrSc.Name = "rdbPrSc"
        Me.rdbPrSc.Size = New System.Drawing.Size(71, 16)
        Me.rdbPrSc.TabIndex = 24
        Me.rdbPrSc.Text = "    结尾顶格"
        Me.rdbPrSc.UseVisualStyleBackColor = True
        '
        'rdbPrSp
        '
        Me.rdbPrSp.AutoSize = True
        Me.rdbPrSp.Checked = True
        Me.rdbPrSp.Location = New System.Drawing.Point(3, 1)
        Me.rdbPrSp.Name = "rdbPrSp"
        Me.rdbPrSp.Size = New System.Drawing.Size(71, 16)
        Me.rdbPrSp.TabIndex = 177
        Me.rdbPrSp.TabStop = True
        Me.rdbPrSp.Text = "    智能去尾"
        Me.rdbPrSp.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(74, 204)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 12)
        Me.Label17.TabIndex = 173
        Me.Label17.Text = "保证率"
        '
        'lblTxtLen
        '
        Me.lblTxtLen.AutoSize = True
        Me.lblTxtLen.Location = New System.Drawing.Point(73, 107)
        Me.lblTxtLen.Name = "lblTxtLen"
        Me.lblTxtLen.Size = New System.Drawing.Size(53, 12)
        Me.lblTxtLen.TabIndex = 183
        Me.lblTxtLen.Text = "分割长度"
        '
        'lblSec
        '
        Me.lblSec.AutoSize = True
        Me.lblSec.Location = New System.Drawing.Point(162, 107)
        Me.lblSec.Name = "lblSec"
        Me.lblSec.Size = New System.Drawing.Size(17, 12)
        Me.lblSec.TabIndex = 182
        Me.lblSec.Text = "秒"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(19, 159)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 12)
        Me.Label16.TabIndex = 169
        Me.Label16.Text = "标题位置"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(18, 65)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 12)
        Me.Label15.TabIndex = 153
        Me.Label15.Text = "使用切割"
        '
        'tbxTxtLen
        '
        Me.tbxTxtLen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxTxtLen.Location = New System.Drawing.Point(130, 103)
        Me.tbxTxtLen.Name = "tbxTxtLen"
        Me.tbxTxtLen.Size = New System.Drawing.Size(30, 21)
        Me.tbxTxtLen.TabIndex = 181
        Me.tbxTxtLen.Text = "15"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(18, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 12)
        Me.Label14.TabIndex = 152
        Me.Label14.Text = "标题数量"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(161, 38)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 12)
        Me.Label11.TabIndex = 127
        Me.Label11.Text = "秒"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cbxSplit_Dot)
        Me.Panel2.Controls.Add(Me.cbxSplit_Space)
        Me.Panel2.Controls.Add(Me.cbxSplit_newLine)
        Me.Panel2.Location = New System.Drawing.Point(126, 60)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(230, 23)
        Me.Panel2.TabIndex = 133
        '
        'cbxSplit_Dot
        '
        Me.cbxSplit_Dot.AutoSize = True
        Me.cbxSplit_Dot.Location = New System.Drawing.Point(160, 3)
        Me.cbxSplit_Dot.Name = "cbxSplit_Dot"
        Me.cbxSplit_Dot.Size = New System.Drawing.Size(71, 16)
        Me.cbxSplit_Dot.TabIndex = 15
        Me.cbxSplit_Dot.Text = "  符号分割"
        Me.cbxSplit_Dot.UseVisualStyleBackColor = True
        '
        'cbxSplit_Space
        '
        Me.cbxSplit_Space.AutoSize = True
        Me.cbxSplit_Space.Location = New System.Drawing.Point(84, 3)
        Me.cbxSplit_Space.Name = "cbxSplit_Space"
        Me.cbxSplit_Space.Size = New System.Drawing.Size(47, 16)
        Me.cbxSplit_Space.TabIndex = 14
        Me.cbxSplit_Space.Text = "  空格"
        Me.cbxSplit_Space.UseVisualStyleBackColor = True
        '
        'cbxSplit_newLine
        '
        Me.cbxSplit_newLine.AutoSize = True
        Me.cbxSplit_newLine.Checked = True
        Me.cbxSplit_newLine.Location = New System.Drawing.Point(4, 3)
        Me.cbxSplit_newLine.Name = "cbxSplit_newLine"
        Me.cbxSplit_newLine.Size = New System.Drawing.Size(47, 16)
        Me.cbxSplit_newLine.TabIndex = 13
        Me.cbxSplit_newLine.TabStop = True
        Me.cbxSplit_newLine.Text = "  空行"
        Me.cbxSplit_newLine.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(73, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "分割模式"
        '
        'tbxMaxTitleLeng
        '
        Me.tbxMaxTitleLeng.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxMaxTitleLeng.Location = New System.Drawing.Point(129, 11)
        Me.tbxMaxTitleLeng.Name = "tbxMaxTitleLeng"
        Me.tbxMaxTitleLeng.Size = New System.Drawing.Size(30, 21)
        Me.tbxMaxTitleLeng.TabIndex = 11
        Me.tbxMaxTitleLeng.Text = "18"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(4, 15)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(0, 12)
        Me.Label18.TabIndex = 114
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cbxInst_Total)
        Me.Panel3.Controls.Add(Me.cbxInst_Half)
        Me.Panel3.Controls.Add(Me.cbxInst_No)
        Me.Panel3.Location = New System.Drawing.Point(126, 82)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(230, 22)
        Me.Panel3.TabIndex = 134
        '
        'cbxInst_Total
        '
        Me.cbxInst_Total.Location = New System.Drawing.Point(84, 3)
        Me.cbxInst_Total.Name = "cbxInst_Total"
        Me.cbxInst_Total.Size = New System.Drawing.Size(71, 16)
        Me.cbxInst_Total.TabIndex = 17
        Me.cbxInst_Total.TabStop = True
        Me.cbxInst_Total.Text = "  全标出"
        Me.cbxInst_Total.UseVisualStyleBackColor = True
        '
        'cbxInst_Half
        '
        Me.cbxInst_Half.AutoSize = True
        Me.cbxInst_Half.Checked = True
        Me.cbxInst_Half.Location = New System.Drawing.Point(3, 3)
        Me.cbxInst_Half.Name = "cbxInst_Half"
        Me.cbxInst_Half.Size = New System.Drawing.Size(71, 16)
        Me.cbxInst_Half.TabIndex = 16
        Me.cbxInst_Half.TabStop = True
        Me.cbxInst_Half.Text = "  半标出"
        Me.cbxInst_Half.UseVisualStyleBackColor = True
        '
        'cbxInst_No
        '
        Me.cbxInst_No.Location = New System.Drawing.Point(160, 3)
        Me.cbxInst_No.Name = "cbxInst_No"
        Me.cbxInst_No.Size = New System.Drawing.Size(62, 16)
        Me.cbxInst_No.TabIndex = 18
        Me.cbxInst_No.TabStop = True
        Me.cbxInst_No.Text = "  不标出"
        Me.cbxInst_No.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(161, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 123
        Me.Label2.Text = "个"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(74, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 122
        Me.Label9.Text = "每行字数"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(74, 38)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 126
        Me.Label12.Text = "切割间隔"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 134)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 175
        Me.Label8.Text = "默认语速"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(74, 159)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(47, 12)
        Me.Label21.TabIndex = 171
        Me.Label21.Text = "偏移量"
        '
        'tbxTitleExLong
        '
        Me.tbxTitleExLong.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxTitleExLong.Location = New System.Drawing.Point(129, 34)
        Me.tbxTitleExLong.Name = "tbxTitleExLong"
        Me.tbxTitleExLong.Size = New System.Drawing.Size(30, 21)
        Me.tbxTitleExLong.TabIndex = 12
        Me.tbxTitleExLong.Text = "6"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(73, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "标出个体"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(74, 182)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 12)
        Me.Label7.TabIndex = 184
        Me.Label7.Text = "启用VIP"
        '
        'tbxRate
        '
        Me.tbxRate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxRate.Location = New System.Drawing.Point(130, 130)
        Me.tbxRate.Name = "tbxRate"
        Me.tbxRate.Size = New System.Drawing.Size(30, 21)
        Me.tbxRate.TabIndex = 19
        Me.tbxRate.Text = "1.0"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(16, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(339, 2)
        Me.GroupBox1.TabIndex = 163
        Me.GroupBox1.TabStop = False
        '
        'cbxReRecognite
        '
        Me.cbxReRecognite.AutoSize = True
        Me.cbxReRecognite.Location = New System.Drawing.Point(210, 14)
        Me.cbxReRecognite.Name = "cbxReRecognite"
        Me.cbxReRecognite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbxReRecognite.Size = New System.Drawing.Size(72, 16)
        Me.cbxReRecognite.TabIndex = 180
        Me.cbxReRecognite.Text = "边识边出"
        Me.cbxReRecognite.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(73, 134)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 155
        Me.Label4.Text = "单位偏移"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(162, 134)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 12)
        Me.Label1.TabIndex = 156
        Me.Label1.Text = "字"
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(1071, 96)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox9.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox9.TabIndex = 211
        Me.CheckBox9.Text = "一组"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(836, 96)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox5.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox5.TabIndex = 210
        Me.CheckBox5.Text = "七组"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(945, 96)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox6.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox6.TabIndex = 209
        Me.CheckBox6.Text = "四组"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(1017, 96)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox7.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox7.TabIndex = 208
        Me.CheckBox7.Text = "二组"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(890, 96)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox8.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox8.TabIndex = 207
        Me.CheckBox8.Text = "六组"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(1017, 78)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox4.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox4.TabIndex = 206
        Me.CheckBox4.Text = "随机标黄"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(945, 78)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox3.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox3.TabIndex = 205
        Me.CheckBox3.Text = "智能识别"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(890, 78)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox2.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox2.TabIndex = 204
        Me.CheckBox2.Text = "英语"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(836, 78)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox1.Size = New System.Drawing.Size(36, 16)
        Me.CheckBox1.TabIndex = 203
        Me.CheckBox1.Text = "蓝0"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(1107, 99)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(11, 11)
        Me.Label33.TabIndex = 202
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(1108, 74)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(11, 11)
        Me.Label32.TabIndex = 201
        '
        'GroupBox11
        '
        Me.GroupBox11.Location = New System.Drawing.Point(777, 73)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(339, 2)
        Me.GroupBox11.TabIndex = 200
        Me.GroupBox11.TabStop = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(779, 80)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(53, 12)
        Me.Label31.TabIndex = 199
        Me.Label31.Text = "标出标准"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(1110, 83)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(11, 11)
        Me.Label26.TabIndex = 191
        '
        'tbxHeight
        '
        Me.tbxHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxHeight.Location = New System.Drawing.Point(1190, 22)
        Me.tbxHeight.Name = "tbxHeight"
        Me.tbxHeight.Size = New System.Drawing.Size(45, 21)
        Me.tbxHeight.TabIndex = 187
        Me.tbxHeight.Text = "1280"
        Me.tbxHeight.Visible = False
        '
        'tbxWidth
        '
        Me.tbxWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxWidth.Location = New System.Drawing.Point(1132, 22)
        Me.tbxWidth.Name = "tbxWidth"
        Me.tbxWidth.Size = New System.Drawing.Size(45, 21)
        Me.tbxWidth.TabIndex = 185
        Me.tbxWidth.Text = "720"
        Me.tbxWidth.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.rdbLangu_En)
        Me.Panel4.Controls.Add(Me.rdbLangu_Pu)
        Me.Panel4.Location = New System.Drawing.Point(1270, 11)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(74, 46)
        Me.Panel4.TabIndex = 174
        '
        'rdbLangu_En
        '
        Me.rdbLangu_En.AutoSize = True
        Me.rdbLangu_En.Location = New System.Drawing.Point(2, 25)
        Me.rdbLangu_En.Name = "rdbLangu_En"
        Me.rdbLangu_En.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbLangu_En.Size = New System.Drawing.Size(47, 16)
        Me.rdbLangu_En.TabIndex = 14
        Me.rdbLangu_En.TabStop = True
        Me.rdbLangu_En.Text = "英语"
        Me.rdbLangu_En.UseVisualStyleBackColor = True
        '
        'rdbLangu_Pu
        '
        Me.rdbLangu_Pu.AutoSize = True
        Me.rdbLangu_Pu.Checked = True
        Me.rdbLangu_Pu.Location = New System.Drawing.Point(2, 3)
        Me.rdbLangu_Pu.Name = "rdbLangu_Pu"
        Me.rdbLangu_Pu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbLangu_Pu.Size = New System.Drawing.Size(47, 16)
        Me.rdbLangu_Pu.TabIndex = 13
        Me.rdbLangu_Pu.TabStop = True
        Me.rdbLangu_Pu.Text = "普通"
        Me.rdbLangu_Pu.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(1179, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(11, 12)
        Me.Label20.TabIndex = 188
        Me.Label20.Text = "X"
        Me.Label20.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(1088, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 186
        Me.Label13.Text = "分辨率"
        Me.Label13.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(418, 52)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(53, 12)
        Me.Label22.TabIndex = 137
        Me.Label22.Text = "工作台："
        '
        'tbxProj
        '
        Me.tbxProj.BackColor = System.Drawing.SystemColors.Window
        Me.tbxProj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxProj.Location = New System.Drawing.Point(477, 48)
        Me.tbxProj.Name = "tbxProj"
        Me.tbxProj.ReadOnly = True
        Me.tbxProj.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbxProj.Size = New System.Drawing.Size(247, 21)
        Me.tbxProj.TabIndex = 134
        '
        'tbxTitleFolder
        '
        Me.tbxTitleFolder.Location = New System.Drawing.Point(147, 40)
        Me.tbxTitleFolder.Name = "tbxTitleFolder"
        Me.tbxTitleFolder.Size = New System.Drawing.Size(26, 21)
        Me.tbxTitleFolder.TabIndex = 9
        Me.tbxTitleFolder.Visible = False
        '
        'btnTotalAI
        '
        Me.btnTotalAI.BackColor = System.Drawing.SystemColors.Control
        Me.btnTotalAI.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTotalAI.Location = New System.Drawing.Point(79, 466)
        Me.btnTotalAI.Name = "btnTotalAI"
        Me.btnTotalAI.Size = New System.Drawing.Size(245, 28)
        Me.btnTotalAI.TabIndex = 25
        Me.btnTotalAI.Text = "一键生成和打包"
        Me.btnTotalAI.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(95, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 12)
        Me.Label10.TabIndex = 54
        Me.Label10.Text = "工作系统"
        Me.Label10.Visible = False
        '
        'cbxProjList
        '
        Me.cbxProjList.FormattingEnabled = True
        Me.cbxProjList.Items.AddRange(New Object() {"Pop标题口播系统V1", "Pop标题口播系统V2", "Pop标题口播系统V3"})
        Me.cbxProjList.Location = New System.Drawing.Point(150, 3)
        Me.cbxProjList.Name = "cbxProjList"
        Me.cbxProjList.Size = New System.Drawing.Size(160, 20)
        Me.cbxProjList.TabIndex = 57
        Me.cbxProjList.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(194, 11)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(0, 12)
        Me.Label19.TabIndex = 58
        Me.Label19.Visible = False
        '
        'lblHi
        '
        Me.lblHi.AutoSize = True
        Me.lblHi.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.5!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHi.ForeColor = System.Drawing.Color.OrangeRed
        Me.lblHi.Location = New System.Drawing.Point(6, 59)
        Me.lblHi.Name = "lblHi"
        Me.lblHi.Size = New System.Drawing.Size(0, 20)
        Me.lblHi.TabIndex = 102
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(3, 0)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(73, 23)
        Me.Button12.TabIndex = 104
        Me.Button12.Text = "大小免修"
        Me.Button12.UseVisualStyleBackColor = True
        Me.Button12.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DfsfToolStripMenuItem, Me.SfsfToolStripMenuItem, Me.SfdsfToolStripMenuItem, Me.SfadsfToolStripMenuItem, Me.SfadsfToolStripMenuItem1, Me.FsasToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(112, 136)
        '
        'DfsfToolStripMenuItem
        '
        Me.DfsfToolStripMenuItem.Name = "DfsfToolStripMenuItem"
        Me.DfsfToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.DfsfToolStripMenuItem.Text = "再制作"
        '
        'SfsfToolStripMenuItem
        '
        Me.SfsfToolStripMenuItem.Name = "SfsfToolStripMenuItem"
        Me.SfsfToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.SfsfToolStripMenuItem.Text = "关于我们"
        '
        'SfdsfToolStripMenuItem
        '
        Me.SfdsfToolStripMenuItem.Name = "SfdsfToolStripMenuItem"
        Me.SfdsfToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.SfdsfToolStripMenuItem.Text = "再次洗稿"
        '
        'SfadsfToolStripMenuItem
        '
        Me.SfadsfToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FsadsfaToolStripMenuItem, Me.FsafdToolStripMenuItem})
        Me.SfadsfToolStripMenuItem.Name = "SfadsfToolStripMenuItem"
        Me.SfadsfToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.SfadsfToolStripMenuItem.Text = "视频工具"
        '
        'FsadsfaToolStripMenuItem
        '
        Me.FsadsfaToolStripMenuItem.Name = "FsadsfaToolStripMenuItem"
        Me.FsadsfaToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.FsadsfaToolStripMenuItem.Text = "统一文件名"
        '
        'FsafdToolStripMenuItem
        '
        Me.FsafdToolStripMenuItem.Name = "FsafdToolStripMenuItem"
        Me.FsafdToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.FsafdToolStripMenuItem.Text = "时间戳排序"
        '
        'SfadsfToolStripMenuItem1
        '
        Me.SfadsfToolStripMenuItem1.Name = "SfadsfToolStripMenuItem1"
        Me.SfadsfToolStripMenuItem1.Size = New System.Drawing.Size(111, 22)
        Me.SfadsfToolStripMenuItem1.Text = "视频工具"
        '
        'FsasToolStripMenuItem
        '
        Me.FsasToolStripMenuItem.Name = "FsasToolStripMenuItem"
        Me.FsasToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.FsasToolStripMenuItem.Text = "关于我们"
        '
        'btnTut
        '
        Me.btnTut.BackColor = System.Drawing.SystemColors.Control
        Me.btnTut.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTut.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnTut.Location = New System.Drawing.Point(291, 60)
        Me.btnTut.Name = "btnTut"
        Me.btnTut.Size = New System.Drawing.Size(38, 21)
        Me.btnTut.TabIndex = 2
        Me.btnTut.Text = "教程"
        Me.btnTut.UseVisualStyleBackColor = False
        '
        'btnAccount
        '
        Me.btnAccount.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAccount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnAccount.Location = New System.Drawing.Point(225, 60)
        Me.btnAccount.Name = "btnAccount"
        Me.btnAccount.Size = New System.Drawing.Size(61, 21)
        Me.btnAccount.TabIndex = 1
        Me.btnAccount.Text = "周边产品"
        Me.btnAccount.UseVisualStyleBackColor = True
        '
        'tbxProcessing
        '
        Me.tbxProcessing.BackColor = System.Drawing.SystemColors.ControlLight
        Me.tbxProcessing.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbxProcessing.Enabled = False
        Me.tbxProcessing.Location = New System.Drawing.Point(8, 424)
        Me.tbxProcessing.Name = "tbxProcessing"
        Me.tbxProcessing.Size = New System.Drawing.Size(364, 14)
        Me.tbxProcessing.TabIndex = 78
        Me.tbxProcessing.TabStop = False
        Me.tbxProcessing.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbxProcessing.WordWrap = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(179, 40)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(25, 21)
        Me.TextBox1.TabIndex = 145
        Me.TextBox1.Visible = False
        '
        'tmrUpdate
        '
        Me.tmrUpdate.Interval = 500
        '
        'cbxUILanguage
        '
        Me.cbxUILanguage.AutoSize = True
        Me.cbxUILanguage.Location = New System.Drawing.Point(151, 63)
        Me.cbxUILanguage.Name = "cbxUILanguage"
        Me.cbxUILanguage.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbxUILanguage.Size = New System.Drawing.Size(66, 16)
        Me.cbxUILanguage.TabIndex = 149
        Me.cbxUILanguage.Text = "English"
        Me.cbxUILanguage.UseVisualStyleBackColor = True
        '
        'wbsBBS
        '
        Me.wbsBBS.Location = New System.Drawing.Point(0, 0)
        Me.wbsBBS.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbsBBS.Name = "wbsBBS"
        Me.wbsBBS.ScrollBarsEnabled = False
        Me.wbsBBS.Size = New System.Drawing.Size(380, 54)
        Me.wbsBBS.TabIndex = 150
        Me.wbsBBS.Url = New System.Uri("http://forum.example/bbs/", System.UriKind.Absolute)
        '
        'btnFeedback
        '
        Me.btnFeedback.BackColor = System.Drawing.SystemColors.Control
        Me.btnFeedback.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFeedback.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnFeedback.Location = New System.Drawing.Point(334, 60)
        Me.btnFeedback.Name = "btnFeedback"
        Me.btnFeedback.Size = New System.Drawing.Size(38, 21)
        Me.btnFeedback.TabIndex = 151
        Me.btnFeedback.Text = "反馈"
        Me.btnFeedback.UseVisualStyleBackColor = False
        '
        'lblVIP
        '
        Me.lblVIP.AutoSize = True
        Me.lblVIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblVIP.ForeColor = System.Drawing.Color.Red
        Me.lblVIP.Location = New System.Drawing.Point(135, 53)
        Me.lblVIP.Name = "lblVIP"
        Me.lblVIP.Size = New System.Drawing.Size(0, 9)
        Me.lblVIP.TabIndex = 153
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(396, 129)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(4199, 342)
        Me.PictureBox2.TabIndex = 155
        Me.PictureBox2.TabStop = False
        '
        'btnOpenProjFolder
        '
        Me.btnOpenProjFolder.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpenProjFolder.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOpenProjFolder.Location = New System.Drawing.Point(8, 466)
        Me.btnOpenProjFolder.Name = "btnOpenProjFolder"
        Me.btnOpenProjFolder.Size = New System.Drawing.Size(68, 28)
        Me.btnOpenProjFolder.TabIndex = 156
        Me.btnOpenProjFolder.Text = "打开工作"
        Me.btnOpenProjFolder.UseVisualStyleBackColor = False
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.SystemColors.Control
        Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnReset.Location = New System.Drawing.Point(327, 466)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(45, 28)
        Me.btnReset.TabIndex = 157
        Me.btnReset.Text = "重置"
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(1360, 16)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(53, 12)
        Me.Label27.TabIndex = 192
        Me.Label27.Text = "超清设置"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Location = New System.Drawing.Point(420, 75)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 28)
        Me.Button1.TabIndex = 193
        Me.Button1.Text = "全部不同意"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(380, 498)
        Me.Controls.Add(Me.CheckBox9)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.lblVIP)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.CheckBox8)
        Me.Controls.Add(Me.btnOpenProjFolder)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.tbxHeight)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.tbxWidth)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.tbxProj)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.btnFeedback)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.wbsBBS)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.btnTotalAI)
        Me.Controls.Add(Me.tbxTextTras)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnAccount)
        Me.Controls.Add(Me.btnTut)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.pgbProcessing)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.tbxTitleFolder)
        Me.Controls.Add(Me.tbxProcessing)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.lblHi)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.cbxProjList)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cbxUILanguage)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label20)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pop标题口播系统V3"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
