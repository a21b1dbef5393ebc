Imports RestSharp

''' <summary>
''' Account dialog. It logs in by POSTing the typed mail and password to the server and parses a
''' pipe-separated reply. It then writes the session (nickname, balances, VIP flag, remembered
''' credentials) into shared fields and labels on FormMain. Logout and cancel send a GET to the
''' logout route and reset those same fields. Each handler that changes the shared account fields
''' ends by calling FormMain.saveCount.
''' </summary>
Public Class frmAcount
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.titlemaker.example/manual/")
    End Sub
    ''' <summary>
    ''' Sends the logout request with the account mail and password in the URL path and ignores the
    ''' reply. It then clears the balances, password, nickname and greeting labels on both forms,
    ''' but keeps the mail and the remember and auto-login choices. btnLogin_Click also calls this
    ''' to drop a running session before it retries. If any step throws, the remaining resets are
    ''' skipped and no message is shown.
    ''' </summary>
    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        Try
            Dim theClient As New RestClient
            Dim theRequest As New RestRequest(FormMain.theRootURL & "logout/" & FormMain.theUserMail & "/" & FormMain.thePassWord)
            ' RestSharp timeouts are in milliseconds, so each call can block the UI thread for up
            ' to 150 seconds.
            theClient.Timeout = 150000
            Dim theResponse As IRestResponse = theClient.Execute(theRequest)
            Me.lblManeyRefer.Text = "加载中…"
            Me.lblManey.Text = "加载中…"
            Me.tbxPassWord.Text = ""
            Me.lblHi.Text = ""
            FormMain.theManeyRefer = 0
            FormMain.theManey = 0
            FormMain.thePassWord = ""
            FormMain.theUserNickName = ""
            FormMain.lblVIP.Text = ""
            FormMain.lblHi.Text = ""
            FormMain.saveCount()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each pass of the Do loop makes at most one login attempt. Only the FENMENIALOGINING reply
    ''' sets theyundolKey to False and repeats the pass; every other outcome, exceptions included,
    ''' sets it back to True and ends the loop.
    ''' </summary>
    Public Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim theyundolKey As Boolean = True
        Dim theNewPassWord As String = ""
        Do
            Try
                ' A non-empty greeting means this form already shows a session, so it is logged
                ' out first using the stored FormMain credentials before the new ones are sent.
                If Me.lblHi.Text <> "" Then
                    Dim theClient As New RestClient
                    Dim theRequest As New RestRequest(FormMain.theRootURL & "logout/" & FormMain.theUserMail & "/" & FormMain.thePassWord)
                    theClient.Timeout = 150000
                    Dim theResponse As IRestResponse = theClient.Execute(theRequest)
                    Me.lblManeyRefer.Text = "加载中…"
                    Me.lblManey.Text = "加载中…"
                    Me.lblHi.Text = ""
                    FormMain.theManeyRefer = 0
                    FormMain.theManey = 0
                    FormMain.lblHi.Text = ""
                    FormMain.lblVIP.Text = ""
                End If
                ' Both fields are trimmed, so whitespace-only input counts as empty and shows the
                ' fill-in prompt instead of calling the server.
                If Trim(Me.tbxUserMail.Text) <> "" And Trim(Me.tbxPassWord.Text) <> "" Then
                    ' The hardware ID is the CPU ID followed by the mainboard ID, with every dash
                    ' removed; it is sent with the login and kept on FormMain.
                    FormMain.theHardwareID = Replace(fl_GetHardwareID.GetCPUID + fl_GetHardwareID.GetMainBoardID, "-", "")
                    Dim client As New RestSharp.RestClient
                    Dim request As New RestSharp.RestRequest(FormMain.theRootURL & "login", Method.POST)

                    request.AddParameter("theUserMail", Trim(Me.tbxUserMail.Text))
                    request.AddParameter("thePassWeb", Trim(Me.tbxPassWord.Text))
                    ' The referrer comes from FormMain. After a successful login it is overwritten
                    ' with the user's own mail, so later logins send that value instead.
                    Dim theReferMail As String = FormMain.theReferMail
                    request.AddParameter("theReferMail", theReferMail)
                    request.AddParameter("theHardwareID", FormMain.theHardwareID)
                    client.Timeout = 150000
                    Dim response As IRestResponse = client.Execute(request)
                    ' The reply layout used below is as follows. Field 0 is the status tag. On
                    ' success, field 1 is the nickname, fields 2 and 3 are amounts parsed with
                    ' CSng, and field 4 is compared with VIP; for example
                    ' "FENMENIATRUE|Ann|3.456|0|VIP" shows 3.46元 and 0元 plus the VIP label. For
                    ' the FENMENIAFLASE and FENMENIAWARNING tags, field 1 is the message shown.
                    Dim theResponseArray() As String = Split(response.Content, "|")
                    Dim theUserHello As String = ""
                    ' An empty body is treated as the server being unreachable, and the message
                    ' language follows FormMain.cbxUILanguage.
                    If response.Content = "" Then
                        '访问服务器错误：
                        If FormMain.cbxUILanguage.Checked Then
                            MsgBox("Failed to access the Popularity Title Server!" & vbCrLf & "Server is maintaining, or Internet connection is down.")
                        Else
                            MsgBox("访问流量标题生成器服务器失败；" + vbCrLf + "原因可能是服务器正在维护，或者您的网络异常；")
                        End If
                    ElseIf theResponseArray(0) = "FENMENIATRUE" Then
                        ' Format gives a two-digit 24-hour string such as "07", which is converted
                        ' implicitly to the Integer 7.
                        Dim NowHour As Integer = Format(Now, "HH")
                        ' There are two greeting tables keyed by the hour: the checked branch uses
                        ' five ranges and the unchecked branch seven. Both cover all 24 hours, so
                        ' theUserHello is never left empty here. At hour 4, the checked branch
                        ' matches the 23-or-before-5 entry, while the unchecked branch matches the
                        ' after-3-and-before-6 entry.
                        If FormMain.cbxUILanguage.Checked Then
                            If NowHour >= 23 Or NowHour < 5 Then '深夜都没睡的程序员
                                theUserHello = "深夜代码不断 - "
                            ElseIf NowHour >= 5 And NowHour < 12 Then '上午
                                theUserHello = "身体健康敲代码 - "
                            ElseIf NowHour >= 12 And NowHour < 15 Then ' 中午
                                theUserHello = "午睡一刻敲代码 - "
                            ElseIf NowHour >= 15 And NowHour < 18 Then ' 下午
                                theUserHello = "智慧大脑敲代码 - "
                            ElseIf NowHour >= 18 And NowHour < 23 Then ' 晚上
                                theUserHello = "洗白白香香敲代码 - "
                            End If
                        Else
                            If NowHour >= 23 Or NowHour <= 3 Then '深夜都没睡的程序员
                                theUserHello = "深夜不睡觉小心变锅炉的代码 - "
                            ElseIf NowHour > 3 And NowHour < 6 Then ' 早上
                                theUserHello = "早起的鸟儿有虫吃的代码 - "
                            ElseIf NowHour >= 6 And NowHour < 10 Then '上午
                                theUserHello = "身体健康记得多运动的代码 - "
                            ElseIf NowHour >= 10 And NowHour < 12 Then ' 中午
                                theUserHello = "午睡一刻才舒服的代码 - "
                            ElseIf NowHour >= 12 And NowHour < 15 Then ' 下午
                                theUserHello = "智慧从此诞生的代码 - "
                            ElseIf NowHour >= 15 And NowHour < 18 Then ' 下午
                                theUserHello = "美丽容颜工作前记得打理好的代码 - "
                            ElseIf NowHour >= 18 And NowHour < 23 Then ' 晚上
                                theUserHello = "舒舒服服洗白白的代码 - "
                            End If
                        End If
                        ' A reply with fewer than five fields makes this index throw, and the
                        ' Catch below then reports it as a login failure.
                        If theResponseArray(4) = "VIP" Then
                            FormMain.lblVIP.Text = "VIP"
                        Else
                            FormMain.lblVIP.Text = ""
                        End If
                        FormMain.theUserNickName = theResponseArray(1)
                        FormMain.theUserMail = Trim(Me.tbxUserMail.Text)
                        FormMain.thePassWord = Trim(Me.tbxPassWord.Text)
                        FormMain.lblHi.Text = FormMain.theUserNickName
                        Me.lblHi.Text = theUserHello & "-" & FormMain.theUserNickName
                        FormMain.lblHi.Text = theUserHello & "-" & FormMain.theUserNickName
                        ' The VIP label is placed at the right edge of FormMain.lblHi, overlapping
                        ' it by 3 pixels and raised 4 pixels, so its position follows the
                        ' greeting's width.
                        FormMain.lblVIP.Left = FormMain.lblHi.Left + FormMain.lblHi.Width - 3
                        FormMain.lblVIP.Top = FormMain.lblHi.Top - 4
                        ' CSng parses using the current culture, so the server's amounts must use
                        ' the local decimal separator.
                        FormMain.theManey = CSng(theResponseArray(2))
                        FormMain.theManeyRefer = CSng(theResponseArray(3))
                        Me.lblManey.Text = Math.Round(FormMain.theManey, 2) & "元"
                        Me.lblManeyRefer.Text = Math.Round(FormMain.theManeyRefer, 2) & "元"

                        '记住账号密码；
                        FormMain.theRemAcc = Me.cbxRemAcc.Checked
                        FormMain.theAutoLogin = Me.cbxAutoLogin.Checked
                        FormMain.theReferMail = Trim(Me.tbxUserMail.Text)
                        FormMain.saveCount()

                        ' The dialog closes only on this success path; every other outcome leaves
                        ' it open with the fields as they are.
                        Me.Close()
                    ElseIf theResponseArray(0) = "FENMENIAFLASE" Then
                        MsgBox(theResponseArray(1))
                    ElseIf theResponseArray(0) = "FENMENIAWARNING" Then
                        MsgBox(theResponseArray(1))
                        Me.tbxPassWord.Text = ""
                        FormMain.thePassWord = Trim(Me.tbxPassWord.Text)
                        FormMain.saveCount()
                    ElseIf theResponseArray(0) = "FENMENIALOGINING" Then
                        theNewPassWord = Me.tbxPassWord.Text
                        theyundolKey = False
                        btnLogout_Click(sender, e)
                        fl_Time.WaitingSeconds(2)
                        Me.tbxPassWord.Text = theNewPassWord
                        Continue Do
                    End If
                Else
                    If FormMain.cbxUILanguage.Checked Then
                        MsgBox("Please fill in the UserName and PassWord!" + vbCrLf + "Click register for free account!")
                    Else
                        MsgBox("先把用户名、密码填一下嘛，不会请查看使用手册；" + vbCrLf + "如果你没有账号请点击免费注册按钮注册一个吧。（包含但不限于QQ、邮箱）")
                    End If
                End If
                ' This line is reached on every path except the retry, so the loop ends after one
                ' attempt.
                theyundolKey = True
            Catch ex As Exception
                If FormMain.cbxUILanguage.Checked Then
                    MsgBox("Login failed: " & ex.Message)
                Else
                    MsgBox("登录失败：" & ex.Message)
                End If
                theyundolKey = True
            End Try
        Loop While (theyundolKey = False)
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.titlemaker.example/manual/")
    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.titlemaker.example/manual/")
    End Sub

    Private Sub tbxUserMail_TextChanged(sender As Object, e As EventArgs) Handles tbxUserMail.TextChanged

    End Sub

    Private Sub btnManeyRefer_Click(sender As Object, e As EventArgs)
        System.Diagnostics.Process.Start("http://www.titlemaker.example/manual/")
    End Sub

    Private Sub LinkLabel4_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.titlemaker.example/manual/")
    End Sub

    ''' <summary>
    ''' Pressing Enter in the password box runs the same login as the button, passing the key event
    ''' arguments through.
    ''' </summary>
    Private Sub tbxPassWord_KeyDown(sender As Object, e As KeyEventArgs) Handles tbxPassWord.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnLogin_Click(sender, e)
        End If
    End Sub

    Private Sub tbxPassWord_TextChanged(sender As Object, e As EventArgs) Handles tbxPassWord.TextChanged

    End Sub

    Private Sub cbxRemAcc_CheckedChanged(sender As Object, e As EventArgs) Handles cbxRemAcc.CheckedChanged

    End Sub

    ''' <summary>
    ''' Click fires after the CheckBox has toggled, so the late-bound sender.Checked gives the new
    ''' state. Checking copies the current text boxes into FormMain. Unchecking also turns
    ''' auto-login off and wipes the nickname, mail and password, because cbxAutoLogin_Click forces
    ''' remembering on whenever auto-login is checked.
    ''' </summary>
    Private Sub cbxRemAcc_Click(sender As Object, e As EventArgs) Handles cbxRemAcc.Click
        Try
            If sender.Checked Then
                FormMain.theRemAcc = True
                FormMain.theUserMail = Me.tbxUserMail.Text
                FormMain.thePassWord = Me.tbxPassWord.Text
            Else
                FormMain.theRemAcc = False
                ' Setting Checked from code does not raise Click, so cbxAutoLogin_Click does not
                ' run and FormMain.theAutoLogin has to be cleared here directly.
                Me.cbxAutoLogin.Checked = False
                FormMain.theAutoLogin = False
                FormMain.theUserNickName = ""
                FormMain.theUserMail = ""
                FormMain.thePassWord = ""
            End If
            FormMain.saveCount()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works like btnLogout_Click, but also empties the mail box and FormMain.theUserMail and
    ''' unchecks both checkboxes, so no account is remembered after saveCount.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Dim theClient As New RestClient
            Dim theRequest As New RestRequest(FormMain.theRootURL & "logout/" & FormMain.theUserMail & "/" & FormMain.thePassWord)
            theClient.Timeout = 150000
            Dim theResponse As IRestResponse = theClient.Execute(theRequest)
            Me.lblManeyRefer.Text = "加载中…"
            Me.lblManey.Text = "加载中…"
            Me.tbxUserMail.Text = ""
            Me.tbxPassWord.Text = ""
            Me.lblHi.Text = ""
            FormMain.theManey = 0
            FormMain.theManeyRefer = 0
            FormMain.theUserMail = ""
            FormMain.thePassWord = ""
            FormMain.theUserNickName = ""
            FormMain.lblVIP.Text = ""
            FormMain.lblHi.Text = ""
            Me.cbxAutoLogin.Checked = False
            Me.cbxRemAcc.Checked = False
            ' Setting Checked from code raises no Click, so the FormMain flags are copied here
            ' from the now-unchecked boxes, leaving both False.
            FormMain.theAutoLogin = Me.cbxAutoLogin.Checked
            FormMain.theRemAcc = Me.cbxRemAcc.Checked
            FormMain.saveCount()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel5_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.titlemaker.example/manual/")
    End Sub

    Private Sub frmAcount_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmAcount_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus

    End Sub

    Private Sub cbxAutoLogin_CheckedChanged(sender As Object, e As EventArgs) Handles cbxAutoLogin.CheckedChanged

    End Sub

    ''' <summary>
    ''' Turning auto-login on also forces remember-account on and captures the current mail and
    ''' password. Turning it off leaves the remember choice and the credentials untouched.
    ''' </summary>
    Private Sub cbxAutoLogin_Click(sender As Object, e As EventArgs) Handles cbxAutoLogin.Click
        Try
            If sender.Checked Then
                FormMain.theAutoLogin = True

                ' Setting Checked from code raises no Click event, so theRemAcc is set on the next
                ' line rather than by cbxRemAcc_Click.
                Me.cbxRemAcc.Checked = True
                FormMain.theRemAcc = True

                FormMain.theUserMail = Me.tbxUserMail.Text
                FormMain.thePassWord = Me.tbxPassWord.Text
            Else
                FormMain.theAutoLogin = False
            End If
            FormMain.saveCount()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cbxAutoLogin_LostFocus(sender As Object, e As EventArgs) Handles cbxAutoLogin.LostFocus
    End Sub

    ''' <summary>
    ''' Opens the manual page through the shell, which hands the URL to the default browser.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.titlemaker.example/manual/")
    End Sub

    Private Sub frmAcount_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub

    Private Sub LinkLabel2_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("http://www.titlemaker.example/manual/")
    End Sub
End Class
