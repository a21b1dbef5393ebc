Partial Module Tests

    Function VendorLog() As String
        Dim theLog As String = Path.Combine(Application.StartupPath, "vendor-requests.log")
        Return If(File.Exists(theLog), File.ReadAllText(theLog), "")
    End Function

    ''' <summary>Opens the account window from the main window and logs in as the user would.</summary>
    Sub LogIn(ByVal theForm As FormMain, ByVal theMail As String, ByVal thePassword As String, Optional ByVal theAuto As Boolean = False)
        theForm.btnAccount.PerformClick()
        Forms.frmAcount.tbxUserMail.Text = theMail
        Forms.frmAcount.tbxPassWord.Text = thePassword
        ' Raising the click ticks the remember box, so LogInAndOut can expect a fresh main window
        ' to load this account again.
        Raise(Forms.frmAcount.cbxRemAcc, "OnClick")
        If theAuto Then Raise(Forms.frmAcount.cbxAutoLogin, "OnClick")
        ' Enter in the password box sends the login, as a user would.
        Raise(Forms.frmAcount.tbxPassWord, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    Sub LogInAndOut()
        Dim theForm As FormMain = ShowMainWindow()
        LogIn(theForm, "demo@selviro.test", "wrong")
        Check(WaitFor(Function() Messages.Contains("Wrong password.")), "a wrong password did not show the server's message")
        ' With the mail field empty, the program must show its own message rather than the
        ' server's.
        Forms.frmAcount.tbxUserMail.Text = ""
        Forms.frmAcount.btnLogin.PerformClick()
        Check(WaitFor(Function() Messages.Any(Function(m) m.Contains("先把用户名、密码填一下嘛"))), "empty fields did not show the program's message")

        Forms.frmAcount.tbxUserMail.Text = "demo@selviro.test"
        Forms.frmAcount.tbxPassWord.Text = "demo123"
        Forms.frmAcount.btnLogin.PerformClick()
        Check(theForm.lblHi.Text.EndsWith("-Demo") And theForm.lblVIP.Text = "", "the greeting shows " & theForm.lblHi.Text)
        Dim theCount As String = File.ReadAllText(Path.Combine(Application.StartupPath, "count.pop"))
        Check(Not theCount.Contains("demo123") And Not theCount.Contains(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("demo123"))), "the password is kept in plain text")
        ' Form fields are logged in the order they were sent, so this also checks the field names
        ' and their order.
        Check(VendorLog().Contains("POST login theUserMail=demo@selviro.test&thePassWeb=demo123"), "the stand-in got no login")

        ' A new main window reads the account back from count.pop, which proves the remember box
        ' saved it.
        theForm = ShowMainWindow()
        Check(theForm.thePassWord = "demo123" And theForm.theUserMail = "demo@selviro.test", "the remembered account did not come back")
        theForm.btnAccount.PerformClick()
        Forms.frmAcount.btnLogout.PerformClick()
        ' Log out must clear the greeting in both windows as well as the password kept in memory.
        Check(theForm.lblHi.Text = "" And Forms.frmAcount.lblHi.Text = "" And theForm.thePassWord = "", "log out left the account")
        Check(VendorLog().Contains("GET logout/demo@selviro.test/demo123"), "the stand-in got no log out")
        ' Only a fresh start shows whether the password also left count.pop.
        theForm = ShowMainWindow()
        Check(theForm.thePassWord = "", "log out left the password in count.pop")
    End Sub

    Sub AutoLoginAndCancel()
        Dim theForm As FormMain = ShowMainWindow()
        LogIn(theForm, "demo@selviro.test", "demo123", True)
        theForm = ShowMainWindow()
        ' The automatic login can finish after ShowMainWindow returns, so it is polled.
        Check(WaitFor(Function() theForm.lblHi.Text.EndsWith("-Demo")), "the next start did not log in by itself")
        theForm.btnAccount.PerformClick()
        Forms.frmAcount.btnCancel.PerformClick()
        ' Cancel must clear the account and also untick automatic login, and the check at 653
        ' confirms this was written to count.pop.
        Check(theForm.lblHi.Text = "" And Forms.frmAcount.tbxUserMail.Text = "" And Not Forms.frmAcount.cbxAutoLogin.Checked, "Cancel left the account")
        theForm = ShowMainWindow()
        Check(theForm.theUserMail = "" And Not theForm.theAutoLogin And theForm.lblHi.Text = "", "Cancel left the account in count.pop")
    End Sub

    Sub UpdateCheckShowsNewerVersion()
        Dim theNewest As String = Path.Combine(Application.StartupPath, "vendor-newest.txt")
        File.WriteAllText(theNewest, "9.9#Version 9.9#http://127.0.0.1/SelviRo-9.9.zip#Faster titles")
        Try
            ShowMainWindow()
            Check(WaitFor(Function() Forms.frmUpdate.Visible), "no update window")
            Check(Forms.frmUpdate.lblHeadline.Text = "Version 9.9" And Forms.frmUpdate.tbxDownUrl.Text = "http://127.0.0.1/SelviRo-9.9.zip" And Forms.frmUpdate.tbxContent.Text = "Faster titles", "the update window shows the wrong text")
        Finally
            ' Deleting the file makes later update checks get "NO".
            File.Delete(theNewest)
            Forms.frmUpdate.Hide()
        End Try
    End Sub

    Sub ReportAndLogOutReachTheServer()
        Dim theForm As FormMain = ShowMainWindow()
        theForm.btnTotalAI.PerformClick()
        Check(Messages.Any(Function(m) m.Contains("请输入有效的字幕（文本）文件")), "an empty run got no message")
        ' The report is sent even when the run stops at the empty-input message.
        Check(VendorLog().Contains("POST AE4f5eG56b6b79Bl9Hb name="), "no report after the run")
        Forms.FormMain = Nothing
        ' Dropping the main window must send logOut with its values in the body, which the log
        ' records after the route.
        Check(VendorLog().Contains("POST logOut email="), "no log-out request, its values in the body, when the window went")
    End Sub

End Module
