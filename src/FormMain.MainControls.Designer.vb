Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbxWav As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents tbxTitleFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnText2 As System.Windows.Forms.Button
    Friend WithEvents tbxTempleteTitleFile As System.Windows.Forms.TextBox
    Friend WithEvents tbxTextHand As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnTotalAI As System.Windows.Forms.Button
    Friend WithEvents rdbLangu_Do As System.Windows.Forms.RadioButton
    Friend WithEvents rdbLangu_Ao As System.Windows.Forms.RadioButton
    Friend WithEvents rdbLangu_Ta As System.Windows.Forms.RadioButton
    Friend WithEvents rdbLangu_Ch As System.Windows.Forms.RadioButton
    Friend WithEvents rdbLangu_He As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cbxProjList As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents pgbProcessing As System.Windows.Forms.ProgressBar
    Friend WithEvents tmrPickWin As System.Windows.Forms.Timer
    Friend WithEvents btnWav As System.Windows.Forms.Button
    Friend WithEvents btnTempleteTitleFile As System.Windows.Forms.Button
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents lblHi As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DfsfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SfsfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SfdsfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SfadsfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FsadsfaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FsafdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SfadsfToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FsasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnTut As System.Windows.Forms.Button
    Friend WithEvents btnAccount As System.Windows.Forms.Button
    Friend WithEvents tbxTextTras As System.Windows.Forms.TextBox
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
End Class
