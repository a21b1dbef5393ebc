' Switches the main window and several companion forms between English and Chinese captions by
' rewriting control texts and a few positions in place. changeToEn and changeToCn mirror each
' other: each assigns the same controls, so whichever ran last decides every caption they touch,
' and each then calls saveProj and saveCount. cbxUILanguage_Click picks one of them from the
' language checkbox's Checked state. btnFeedback_Click reuses that handler so the feedback form
' gets the current language before it is shown. A web browser control is refreshed whenever its
' document finishes loading.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the English captions to this form, then to the feedback, account, tutorial, update
    ''' and word-replace forms, and saves last.
    ''' </summary>
    Private Sub changeToEn()
        '功能   切换到英文
        'eng
        '主页面
        cbxUILanguage.Text = "中文"
        Me.Text = "SelviRo.2  Mira付费版"
        btnAccount.Text = "   Account"
        btnTut.Text = "Tutorial"
        btnFeedback.Text = "Feedback"
        btnWav.Text = "Create Wav"
        btnText2.Text = "Check Wav"
        btnSrt.Text = "Wav->Srt"
        btnTempleteTitleFile.Text = "Gnt Sub"
        Label14.Text = "Work Folder:"        '工作目录
        Label27.Text = "Langu.   *"      '语调
        rdbLangu_Pu.Text = "Mandarin"             '普通话
        rdbLangu_En.Text = "English"             '英语

        Label15.Text = "SPLIT BY：*"           '分隔：
        Label6.Text = "LINE-BREAK"           '换行
        cbxSplit_newLine.Text = "Line"              '换行
        cbxSplit_Space.Text = "Space"              '空格
        Label5.Text = "INSERT INTERVAL"  '插入空行
        cbxInst_Half.Text = "0.5Sec"
        cbxInst_Total.Text = "1Sec"
        cbxInst_No.Text = "No"                '否

        Label8.Text = "MAX LENGTH:"    '最大长度
        Label4.Text = "Column"              '列
        Label1.Text = "/Sec"              '秒  
        Label9.Text = "WPM"
        Label2.Text = "Speed:"
        Label12.Text = "PUT NUM."   '数字帧
        Label11.Text = "PUT PIC."    '配图位置
        Label16.Text = "PARA LINE SY"
        Label21.Text = "PARA SPACE SY"
        rdbPrSp.Text = "Space"
        rdbPrSc.Text = "Semicolon"

        Label7.Text = "TXT ALIGN:" '对齐方式 
        rbtLeft.Text = "Left" '向左对齐  
        rbtCenter.Text = "Center" '居中对齐
        Label13.Text = "TIME HEAD" '时间轴
        Label17.Text = "SRT NAME:"  '字幕文件
        rdbPrSrt.Text = "Lyrc."   '带'字幕
        btnTotalAI.Text = "Stop All"
        btnOpenProjFolder.Text = "ProjFold"
        btnReset.Text = "Reset"

        '反馈页面
        frmFeedBack.Label1.Text = "Your Email:"
        frmFeedBack.Label2.Text = "Your Suggestion:"
        frmFeedBack.btnSubmit.Text = "Submit"
        frmFeedBack.Text = "Feedback"

        '账号页面
        frmAcount.Text = "Account" '标题
        frmAcount.LinkLabel1.Text = "Forgot password?"
        frmAcount.LinkLabel2.Text = "No account? Sign up"
        frmAcount.Label3.Text = "Tom,You have 12 min Left./Expiration:06-08 12:23"
        ' Replace swaps only the currency code inside the existing amount text and keeps the rest;
        ' if "CNY" is absent the text is left unchanged. changeToCn does the reverse swap, so
        ' switching back and forth restores the original code.
        frmAcount.lblManey.Text = Replace(frmAcount.lblManey.Text, "CNY", "USD")
        ' Positions are reset together with the captions so each label fits its new text width;
        ' for Label8 English uses 97 and Chinese uses 124, a shift of 27 pixels.
        frmAcount.Label2.Left = 72
        frmAcount.Label2.Text = "Plan:"
        frmAcount.Label8.Left = 97
        frmAcount.Label8.Text = "Free - 5Min/Day"
        frmAcount.cbxRemAcc.Text = "Remember account"
        frmAcount.cbxAutoLogin.Text = "Auto Login"
        frmAcount.btnLogin.Text = " Login "
        frmAcount.btnLogout.Text = "Logout"
        frmAcount.btnCancel.Text = "Cancel"

        '教程页面
        frmTutorial.Text = "Tutorials" '标题
        frmTutorial.LinkLabel2.Text = "Data Audit：" '资料合规：
        ' The three tutorial links share one left edge, 115 here against 133 in changeToCn, so
        ' they stay aligned in both languages.
        frmTutorial.LinkLabel1.Left = 115
        frmTutorial.LinkLabel1.Text = "Written Tutorial     Video Tutorial"
        frmTutorial.llbVideoTutorial.Left = 115
        frmTutorial.llbVideoTutorial.Text = "ChatGPT Intro"
        frmTutorial.llbQQq.Left = 115
        frmTutorial.llbQQq.Text = "QQ Group"

        '更新页面
        frmUpdate.Text = "Check for updates"


        cbxReRecognite.Text = "AccUp." '重新识别
        btnErrWordCheck.Text = "Word Check"
        '错词截面
        frmWordShow.Text = "Word Replace"
        '查找
        frmWordShow.Label1.Text = "Find:"
        frmWordShow.btnSearchNext.Text = "Next"
        frmWordShow.btnSearchLast.Text = "Previous"
        frmWordShow.btnSearchAll.Text = "Mark All"
        '替换
        frmWordShow.Label2.Text = "Replace:"
        frmWordShow.btnReplaceNext.Text = "Next"
        frmWordShow.btnReplaceLast.Text = "Previous"
        frmWordShow.btnReplaceAll.Text = "Replace All"
        '数量
        frmWordShow.lblCount.Text = "num" '数量：  
        '保存替换
        frmWordShow.btnSaveChanged.Text = "Save Replace"

        cbxSplit_Dot.Text = "Punct.  "


        lblTxtLen.Text = "Len:" '文本长度
        lblSec.Text = "Len" '长度
        ' The saves run only after every caption has been assigned, so they see the finished
        ' language state; changeToCn ends the same way.
        saveProj()
        saveCount()
    End Sub

    ''' <summary>
    ''' Mirror of changeToEn: it sets the same controls and positions with Chinese text, so running
    ''' it fully undoes an earlier English switch.
    ''' </summary>
    Private Sub changeToCn()
        '功能  切换到中文
        'pu
        '主页

        cbxUILanguage.Text = "English"
        Me.Text = "Po小提字幕水印软件 V3.2 付费版"
        btnAccount.Text = "   账号"
        btnTut.Text = "教程"
        btnFeedback.Text = "反馈"

        btnWav.Text = "生成语音"
        btnText2.Text = "检查语音"
        btnSrt.Text = "语音生字幕"
        btnTempleteTitleFile.Text = "生成字幕"
        Label14.Text = "工作目录："        '工作目录
        Label27.Text = "语言*"      '语调
        rdbLangu_Pu.Text = "普通话"             '普通话
        rdbLangu_En.Text = "英语"             '英语

        Label15.Text = "分隔符*："           '分隔：
        Label6.Text = "换行："           '换行
        cbxSplit_newLine.Text = "换行"              '换行
        cbxSplit_Space.Text = "空格"              '空格
        Label5.Text = "插入空行："  '插入空行
        cbxInst_Half.Text = "0.5秒"
        cbxInst_Total.Text = "1秒"
        cbxInst_No.Text = "否"                '否

        Label8.Text = "字幕字数："    '最大长度
        Label4.Text = "列"              '列
        Label1.Text = "秒"              '秒  
        Label9.Text = "字属"
        Label2.Text = "语速："
        Label12.Text = "数字帧："   '数字帧
        Label11.Text = "插图："    '配图位置
        Label16.Text = "金句行标"
        Label21.Text = "金句空行"
        rdbPrSp.Text = "空格"
        rdbPrSc.Text = "分号"

        Label7.Text = "对齐：" '对齐方式 
        rbtLeft.Text = "左对齐" '向左对齐  
        rbtCenter.Text = "居中" '居中对齐
        Label13.Text = "语音按：" '时间轴
        Label17.Text = "时间轴："  '字幕文件
        rdbPrSrt.Text = "字幕"   '带'字幕
        btnTotalAI.Text = "全停止"
        btnOpenProjFolder.Text = "项目"
        btnReset.Text = "复位"

        '反馈页面
        frmFeedBack.Label1.Text = "邮箱:"
        frmFeedBack.Label2.Text = "建议："
        frmFeedBack.btnSubmit.Text = "提交"
        frmFeedBack.Text = "反馈"

        '账号页面
        frmAcount.Text = "账号" '标题
        frmAcount.LinkLabel1.Text = "密码忘记？"
        frmAcount.LinkLabel2.Text = "没有账号？去注册"
        frmAcount.Label3.Text = "Tom,You have 7803 min Left./Expiration:2024-06-08 12:23"
        ' Reverse of the currency swap in changeToEn, turning "USD" back into "CNY" and leaving
        ' the rest of the text as it was.
        frmAcount.lblManey.Text = Replace(frmAcount.lblManey.Text, "USD", "CNY")
        ' Restores the wider Chinese offsets: 83 for Label2 and 124 for Label8, against 72 and 97
        ' in English.
        frmAcount.Label2.Left = 83
        frmAcount.Label2.Text = "版本："
        frmAcount.Label8.Left = 124
        frmAcount.Label8.Text = "付费版-9000分钟"
        frmAcount.cbxRemAcc.Text = "记住帐号"
        frmAcount.cbxAutoLogin.Text = "自动登录"
        frmAcount.btnLogin.Text = "登录"
        frmAcount.btnLogout.Text = "登出"
        frmAcount.btnCancel.Text = "取消"

        '教程页面
        frmTutorial.Text = "指导手册" '标题
        frmTutorial.LinkLabel2.Text = "资料合规："
        frmTutorial.LinkLabel1.Left = 133
        frmTutorial.LinkLabel1.Text = "文字教程  视频教程"
        frmTutorial.llbVideoTutorial.Left = 133
        frmTutorial.llbVideoTutorial.Text = "ChatGPT Intro"
        frmTutorial.llbQQq.Left = 133
        frmTutorial.llbQQq.Text = "进QQ群"

        '更新页面
        frmUpdate.Text = "检查更新"

        cbxReRecognite.Text = "网络修复" '重新识别
        btnErrWordCheck.Text = "检查错词"
        '错词截面
        frmWordShow.Text = "错词替换"
        '查找
        frmWordShow.Label1.Text = "查找："
        frmWordShow.btnSearchNext.Text = "查找下处"
        frmWordShow.btnSearchLast.Text = "查找上处"
        frmWordShow.btnSearchAll.Text = "查找全部"
        '替换
        frmWordShow.Label2.Text = "替换："
        frmWordShow.btnReplaceNext.Text = "下一处"
        frmWordShow.btnReplaceLast.Text = "上一处"
        frmWordShow.btnReplaceAll.Text = "全部替换"
        '数量
        frmWordShow.lblCount.Text = "数量：" '数量：  
        '保存替换
        frmWordShow.btnSaveChanged.Text = "保存替换"

        cbxSplit_Dot.Text = "标点"

        lblTxtLen.Text = "字数：" '字数
        lblSec.Text = "插图："
        ' Same order as in changeToEn: the saves follow all caption changes.
        saveProj()
        saveCount()
    End Sub

    ''' <summary>
    ''' Checked True selects English and False selects Chinese. Any exception from either method or
    ''' from the saves is caught and dropped without a message, leaving whichever captions were
    ''' already assigned.
    ''' </summary>
    Private Sub cbxUILanguage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUILanguage.Click
        Try
            If cbxUILanguage.Checked Then
                changeToEn()
            Else

                changeToCn()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFeedback.Click
        ' Calling the handler directly does not toggle the checkbox; it only reapplies the
        ' language that matches the current Checked state, which also sets the feedback form's
        ' captions before Show.
        cbxUILanguage_Click(sender, e)

        frmFeedBack.Show()
    End Sub

    Private Sub wbsBBS_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbsBBS.DocumentCompleted
        ' Runs each time the browser finishes loading a document and calls Refresh on it.
        wbsBBS.Refresh()
    End Sub

End Class
