Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbxProcessing As System.Windows.Forms.TextBox
    Friend WithEvents tbxTitleExLong As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbxMaxTitleLeng As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbxMode_Hand As System.Windows.Forms.RadioButton
    Friend WithEvents cbxMode_Auto As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cbxSplit_Space As System.Windows.Forms.RadioButton
    Friend WithEvents cbxSplit_newLine As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cbxInst_No As System.Windows.Forms.RadioButton
    Friend WithEvents cbxInst_Total As System.Windows.Forms.RadioButton
    Friend WithEvents cbxInst_Half As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents tmrUpdate As Timer
    Friend WithEvents tmrLogin As Timer
    Friend WithEvents Panel6 As Panel
    Friend WithEvents rdbEdSc As RadioButton
    Friend WithEvents rdbPrSc As RadioButton
    Friend WithEvents rdbPrSrt As RadioButton
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents rdbLangu_En As RadioButton
    Friend WithEvents rdbLangu_Pu As RadioButton
    Friend WithEvents Panel5 As Panel
    Friend WithEvents rbtCenter As RadioButton
    Friend WithEvents rbtLeft As RadioButton
    Friend WithEvents cbxUILanguage As CheckBox
End Class
