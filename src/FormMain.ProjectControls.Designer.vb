Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents wbsBBS As System.Windows.Forms.WebBrowser
    Friend WithEvents btnFeedback As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnErrWordCheck As System.Windows.Forms.Button
    Friend WithEvents cbxSplit_Dot As System.Windows.Forms.RadioButton
    Friend WithEvents cbxReRecognite As System.Windows.Forms.CheckBox
    Friend WithEvents lblVIP As System.Windows.Forms.Label
    Friend WithEvents tbxRate As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblTxtLen As System.Windows.Forms.Label
    Friend WithEvents lblSec As System.Windows.Forms.Label
    Friend WithEvents tbxTxtLen As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents rdbPrSp As System.Windows.Forms.RadioButton
    Friend WithEvents tbxHeight As System.Windows.Forms.TextBox
    Friend WithEvents tbxWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents tbxProj As System.Windows.Forms.TextBox
    Friend WithEvents btnSrt As System.Windows.Forms.Button
    Friend WithEvents tbxSrt As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cbxMode_Srt As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cbxMode_Mix As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ServiceController1 As System.ServiceProcess.ServiceController
    Friend WithEvents btnOpenProjFolder As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button

    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
End Class
