Imports System.Threading
Imports RestSharp
Imports System.Threading.Thread
Imports System.IO


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''var

    '####################################################################################

    Private Sub Button2_Click_1(sender As Object, e As EventArgs)
        ''Button2
        Try
            ' The shell opens whatever path the text box holds. An empty or missing path throws,
            ' and the catch below shows a message instead.
            Process.Start(tbxTitleFolder.Text)
        Catch ex As Exception
            ' A checked cbxUILanguage selects the English message. Otherwise the Chinese text is
            ' shown.
            If cbxUILanguage.Checked Then
                MsgBox("Error: No such directory.", MsgBoxStyle.OkOnly, "提示")
            Else
                MsgBox("没有找到目录，可先一键AI生成。", MsgBoxStyle.OkOnly, "提示")
            End If
        End Try
    End Sub

    Private Sub Button3_Click_1(sender As Object, e As EventArgs)
        ''Button3
        Try
            ' The trimmed folder path gets "\tip.ps" appended, and the shell opens that file with
            ' its associated program. Any failure is caught the same way as above.
            Process.Start(Trim(tbxWav.Text) + "\tip.ps")
        Catch ex As Exception
            If cbxUILanguage.Checked Then
                MsgBox("Error: No such directory.", MsgBoxStyle.OkOnly, "提示")
            Else
                MsgBox("没有找到目录，可先一键AI生成。", MsgBoxStyle.OkOnly, "提示")
            End If
        End Try
    End Sub

    Private Sub Button3_Click_2(sender As Object, e As EventArgs)
        ''Button3
        Dim theDlg As New OpenFileDialog()
        theDlg.Filter = "模板文件(*.ept;*.et)|*.ept;*.et"
        ' The dialog result is ignored. On cancel, FileName stays empty, neither extension check
        ' matches, and the template box keeps its old value.
        theDlg.ShowDialog()
        '否则取消
        If Microsoft.VisualBasic.Right(theDlg.FileName, 4) = ".ept" Then
            tbxTempleteTitleFile.Text = theDlg.FileName
        Else
            ' Right() compares case-sensitively, so a name ending in ".ET" or ".EPT" is not
            ' accepted.
            If Microsoft.VisualBasic.Right(theDlg.FileName, 3) = ".et" Then
                tbxTempleteTitleFile.Text = theDlg.FileName
            End If
        End If
        ' The progress text and step are reset even when the dialog was cancelled.
        tbxProcessing.Text = ""
        theProcessStep = "0"
    End Sub


    Private Sub cbxMode_Auto_CheckedChanged(sender As Object, e As EventArgs) Handles cbxMode_Auto.CheckedChanged
    End Sub

    ''' <summary>
    ''' Leaving this box switches to auto mode and enables btnText2 and tbxTextHand before saveProj
    ''' runs. The saved project therefore records auto mode.
    ''' </summary>
    Private Sub tbxMaxTitleLeng_LostFocus(sender As Object, e As EventArgs) Handles tbxMaxTitleLeng.LostFocus
        If Not cbxMode_Auto.Checked Then
            cbxMode_Auto.Checked = True
            btnText2.Enabled = True
            tbxTextHand.Enabled = True
        End If
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
    End Sub

    Private Sub tbxMaxTitleLeng_TextChanged_1(sender As Object, e As EventArgs) Handles tbxMaxTitleLeng.TextChanged
    End Sub

    Private Sub cbxSplit_Space_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSplit_Space.CheckedChanged
    End Sub

    Private Sub cbxSplit_newLine_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSplit_newLine.CheckedChanged
    End Sub


    Private Sub tbxTitleExLong_LostFocus(sender As Object, e As EventArgs) Handles tbxTitleExLong.LostFocus
        If Not cbxMode_Auto.Checked Then
            cbxMode_Auto.Checked = True
            btnText2.Enabled = True
            tbxTextHand.Enabled = True
        End If
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
    End Sub

    Private Sub tbxTitleExLong_TextChanged(sender As Object, e As EventArgs) Handles tbxTitleExLong.TextChanged
    End Sub

    ''' <summary>
    ''' One handler serves four boxes: rate, height, width and text length. Leaving any of them
    ''' resets processing and saves the project.
    ''' </summary>
    Private Sub tbxRate_LostFocus(sender As Object, e As EventArgs) Handles tbxRate.LostFocus, tbxHeight.LostFocus, tbxWidth.LostFocus, tbxTxtLen.LostFocus
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
    End Sub

    Private Sub tbxWav_LostFocus(sender As Object, e As EventArgs) Handles tbxWav.LostFocus
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
    End Sub

    ''' <summary>
    ''' Any edit to the audio path checks auto mode, including edits made by code.
    ''' </summary>
    Private Sub tbxWav_TextChanged(sender As Object, e As EventArgs) Handles tbxWav.TextChanged
        cbxMode_Auto.Checked = True
    End Sub

    ''' <summary>
    ''' Editing the subtitle path checks the Srt mode box in the same way.
    ''' </summary>
    Private Sub tbxSrt_TextChanged(sender As Object, e As EventArgs) Handles tbxSrt.TextChanged
        cbxMode_Srt.Checked = True
    End Sub

    Private Sub Button1_Click_2(sender As Object, e As EventArgs)
        btnTotalAI_Click(sender, e)
    End Sub

    '############################################################################
    Private Sub rdb4K_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

#Region "检查、升级、登录"

    ''' <summary>
    ''' Checks for an update, reports this machine to the server, then loads a page in the embedded
    ''' browser. All of it runs on the UI thread.
    ''' </summary>
    Private Sub tmrUpdate_Tick(sender As Object, e As EventArgs) Handles tmrUpdate.Tick
        ' Stopping first makes the timer fire only once.
        tmrUpdate.Stop()
        Dim client As New RestClient
        Dim request As New RestRequest(theRootURL + "register.asmx/UpdateFromVer", Method.POST)
        request.AddParameter("strAppVer", Application.ProductVersion.ToString())
        ' 1,500,000 ms is 25 minutes. Execute blocks the form for up to that long.
        client.Timeout = 1500000 '设置超时 25分钟
        Dim resD As RestResponse = client.Execute(request)
        ' The reply is expected as "OK#headline#url#content". An "OK" reply with fewer than four
        ' fields throws when indexing below.
        Dim strUpdate() As String = Split(resD.Content, "#")
        Dim tmp As String
        Dim uri As Uri
        If strUpdate(0) = "OK" Then
            frmUpdate.Show()
            frmUpdate.lblHeadline.Text = strUpdate(1)
            frmUpdate.tbxDownUrl.Text = strUpdate(2)
            frmUpdate.tbxContent.Text = strUpdate(3)
            ' The headline, URL and content are joined with <br> into a small HTML page for the
            ' update form's browser control.
            Dim strContain As String = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN""><HTML> <HEAD> <META content=""IE=8.0000.7600.16385"" http-equiv=X-UA.Compatible> <META http-equiv=Content-Type content=""text/html; charset=gb2312""> <META content=""MSHTML 8.00.7600.16618"" name=GENERATOR> <style> body, p, h1, h2, h3, form, img, ul, li { border: 0 none; margin: 0; padding: 0; }body { margin: 0px; color: #333; font-family:  ""微软雅黑"",Helvetica,Arial; }p, ul, li, dl, dt, dd { list-style: none; }</style> <font face=Arial, Helvetica, sans-serif size=2> <head> <p align=""left"">" + strUpdate(1) + "<br>" + strUpdate(2) + "<br>" + strUpdate(3) + "</p></font></body></html>"
            frmUpdate.wbsBBS.DocumentText = strContain
        End If

        '作为终端应用向服务器发送激活序列内容
        request = New RestRequest(theRootURL + "register.asmx/fl_import_code", Method.POST)
        ' The user's mail is sent as the "code" parameter.
        request.AddParameter("code", theUserMail)
        ' The hardware ID is the CPU ID followed by the board ID, with CRLFs removed. It is kept
        ' in the shared field for other code to use.
        theHardwareID = Replace(fl_GetHardwareID.GetCPUID() + fl_GetHardwareID.GetMainBoardID(), vbCrLf, "")
        ' "remar" carries the same two IDs, each labelled with the name of the call that produced
        ' it.
        tmp = Replace("GetCPUID()" + fl_GetHardwareID.GetCPUID() + "  GetMainBoardID()" + fl_GetHardwareID.GetMainBoardID(), vbCrLf, "")
        request.AddParameter("remar", Trim(tmp))
        request.AddParameter("maney", theManey)
        client.Timeout = 1500000 '设置超时 25分钟
        ' This response is not read.
        client.Execute(request)
        uri = New Uri("http://www.vendor.example/Home/ZDHQ")
        wbsBBS.Navigate(uri)
    End Sub

    ''' <summary>
    ''' Fires once: it opens the account form, and logs in automatically only when "remember" is
    ''' checked and both mail and password are filled in.
    ''' </summary>
    Private Sub tmrLogin_Tick(sender As Object, e As EventArgs) Handles tmrLogin.Tick
        tmrLogin.Stop()
        btnAccount_Click(sender, e)
        If frmAcount.cbxRemAcc.Checked = True And frmAcount.tbxUserMail.Text <> "" And frmAcount.tbxPassWord.Text <> "" Then
            frmAcount.btnLogin_Click(sender, e)
            ' The account form is closed only after an automatic login. Otherwise it stays open
            ' for manual entry.
            frmAcount.Close()
        End If
    End Sub


#End Region

    '############################################################################
    Private Sub Button2_Click_2(sender As Object, e As EventArgs)
        tbxProcessing.Text = ""
        theProcessStep = "0"
        ' Clears the template file and selects rdbPrSrt before saving, so the project is stored
        ' without a template.
        tbxTempleteTitleFile.Text = ""
        rdbPrSrt.Checked = True
        saveProj()
    End Sub
    '############################
    Private Sub rdbPrSc_CheckedChanged(sender As Object, e As EventArgs) Handles rdbPrSc.CheckedChanged
    End Sub

    ''' <summary>
    ''' Work is done on Click rather than CheckedChanged. Setting Checked from code, as
    ''' rbtLeft_Click does, does not raise Click, so these saves run only on user clicks.
    ''' </summary>
    Private Sub rdbPrSc_Click(sender As Object, e As EventArgs) Handles rdbPrSc.Click, rdbPrSp.Click
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
        ' saveCount runs after saveProj in each of these radio handlers.
        saveCount()
    End Sub

    Private Sub rdbEdSc_CheckedChanged(sender As Object, e As EventArgs) Handles rdbEdSc.CheckedChanged
    End Sub

    Private Sub rdbEdSc_Click(sender As Object, e As EventArgs) Handles rdbEdSc.Click
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
        saveCount()
    End Sub


    Private Sub rdbPrSrt_CheckedChanged(sender As Object, e As EventArgs) Handles rdbPrSrt.CheckedChanged
    End Sub

    Private Sub rdbPrSrt_Click(sender As Object, e As EventArgs) Handles rdbPrSrt.Click
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
        saveCount()
    End Sub

    Private Sub rbtLeft_CheckedChanged(sender As Object, e As EventArgs) Handles rbtLeft.CheckedChanged
    End Sub

    Private Sub rbtLeft_Click(sender As Object, e As EventArgs) Handles rbtLeft.Click
        ' Choosing an alignment forces rdbEdSc. That change is made in code and does not run
        ' rdbEdSc_Click, so the reset and saves are repeated here.
        rdbEdSc.Checked = True
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
        saveCount()
    End Sub


    Private Sub rbtCenter_CheckedChanged(sender As Object, e As EventArgs) Handles rbtCenter.CheckedChanged
    End Sub

    Private Sub rbtCenter_Click(sender As Object, e As EventArgs) Handles rbtCenter.Click
        ' Centre alignment forces rdbEdSc in the same way as left alignment.
        rdbEdSc.Checked = True
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
        saveCount()
    End Sub

    ''' <summary>
    ''' Opens the update form directly, without the server check done in tmrUpdate_Tick.
    ''' </summary>
    Private Sub Button3_Click_3(sender As Object, e As EventArgs)
        '更新
        frmUpdate.Show()
    End Sub

    Private Sub cbxUILanguage_CheckedChanged(sender As Object, e As EventArgs) Handles cbxUILanguage.CheckedChanged
    End Sub

End Class
