Imports System.IO
Imports System.Threading
Imports System.Text

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " 人机对话 "
    ''' <summary>
    ''' Starts transcription only after three checks pass, in order: lblHi is non-empty (the message
    ''' asks the user to log in first), the audio file exists, and the transcript file exists. Each
    ''' failed check shows a message box whose text is the same whichever way cbxUILanguage is set.
    ''' Any exception is caught and dropped without notice.
    ''' </summary>
    Private Sub btnTrans_Click(sender As System.Object, e As System.EventArgs)
        Try
            ' Clearing the progress box and resetting theProcessStep to "0000" is done at the
            ' start of almost every handler here, so each action begins from a blank progress
            ' state.
            Me.tbxProcessing.Text = ""
            theProcessStep = "0000"
            If Me.lblHi.Text <> "" Then
                If System.IO.File.Exists(Trim(Me.tbxWav.Text)) = True Then
                    If System.IO.File.Exists(Trim(Me.tbxTextTras.Text)) = True Then
                        ' A state of 1 marks a stage as running. All four listed stages must be
                        ' idle, so a click made while any of them runs only shows the "already
                        ' running" message.
                        If theTd_SplitAudioToPice_State <> 1 And theTd_PiceToText_State <> 1 And theTd_TextToTitle_State <> 1 And theTd_TitleToTrack_State <> 1 Then

                            theTd_SplitAudioToPice = New Thread(AddressOf SplitAudioToPice2)
                            theTd_SplitAudioToPice_State = 1
                            ' Turning off the cross-thread check lets the worker threads write to
                            ' form controls directly without the WinForms
                            ' InvalidOperationException.
                            Control.CheckForIllegalCrossThreadCalls = False
                            ' An init.txt in the audio's project folder means the split was already done.
                            ' The split thread is created but not started, and its state is set to
                            ' 2 so the guard below still treats it as idle.
                            If System.IO.File.Exists(Trim(Me.tbxWav.Text) & ".proj\init.txt") = False Then
                                theTd_SplitAudioToPice.Start()
                                ' Join blocks the UI thread until splitting finishes, so the
                                ' transcription thread below never starts before its pieces exist.
                                theTd_SplitAudioToPice.Join()
                            Else
                                theTd_SplitAudioToPice_State = 2
                            End If

                            ' theEnoughManey gates the transcription thread. When it is False,
                            ' this click starts nothing and only sets it to True, so the next
                            ' click that gets here does start RunPiceToText.
                            If theEnoughManey = True Then
                                Dim theTd_PiceToText As Thread = New Thread(AddressOf RunPiceToText)
                                theTd_PiceToText_State = 1
                                theTd_PiceToText.Start()
                            Else
                                theEnoughManey = True     'only do once: Next time enough money 
                            End If
                        Else
                            If Me.cbxUILanguage.Checked = True Then
                                MsgBox(faneal & ia & "正在执行  音画匹配(您可调大““时间(秒)””重试)" & ja & ia & "开始执行", vbOKOnly, faneal)
                            Else
                                MsgBox(faneal & ia & "正在执行  音画匹配(您可调大““时间(秒)””重试)" & l & ia & "开始执行", vbOKOnly, faneal)
                            End If
                        End If
                    Else
                        If Me.cbxUILanguage.Checked = True Then
                            MsgBox(faneal & ia & "““语音转写文本””不存在", vbOKOnly, faneal)
                        Else
                            MsgBox(faneal & ia & "““语音转写文本””不存在", vbOKOnly, faneal)
                        End If
                    End If
                Else
                    If Me.cbxUILanguage.Checked = True Then
                        MsgBox(faneal & ia & "““音频文件””不存在", vbOKOnly, faneal)
                    Else
                        MsgBox(faneal & ia & "““音频文件””不存在", vbOKOnly, faneal)
                    End If
                End If
            Else
                If Me.cbxUILanguage.Checked = True Then
                    MsgBox(faneal & ia & "请先登录", vbOKOnly, faneal)
                Else
                    MsgBox(faneal & ia & "请先登录", vbOKOnly, faneal)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Forces a full redo of the split. Deleting init.txt stops btnTrans_Click from skipping the
    ''' split, and the old mp3 pieces are removed first.
    ''' </summary>
    Private Sub btnTransAgin_Click(sender As System.Object, e As System.EventArgs)
        Try
            File.Delete(Trim(tbxWav.Text) & ".proj\init.txt")
            ' GetFiles throws if the Pice folder is missing. The Catch then skips the remaining
            ' deletions, but the rerun below still happens because it sits outside the Try.
            Dim aFiles As String() = Directory.GetFiles(Trim(tbxWav.Text) & "\Pice", "*.mp3")
            For i = 0 To aFiles.Length - 1 Step +1
                File.Delete(aFiles(i))
            Next
        Catch ex As Exception

        End Try
        ' Calls the normal handler with the same sender and arguments, so every check and guard of
        ' a first run applies again.
        btnTrans_Click(sender, e)
    End Sub
#End Region

#Region " 标题设置 "
    ''' <summary>
    ''' Lets the user pick a title template, then reads its width and height from the file's text
    ''' into tbxWidth and tbxHeight. The choice of branch rests only on the last four characters of
    ''' the file name, with exact case. A cancelled dialog leaves FileName empty, so neither branch
    ''' runs, but the progress reset and saveProj still happen.
    ''' </summary>
    Private Sub btnTempleteTitleFile_Click(sender As System.Object, e As System.EventArgs) Handles btnTempleteTitleFile.Click
        Dim thePicDialog As OpenFileDialog = New OpenFileDialog()
        thePicDialog.Filter = "封面标题模板文件(*.psd,*.NGPT)|*.psd; *.NGPT"
        thePicDialog.ShowDialog()

        ' A .psd choice selects rdbPrSc. Its size is taken from the text between the markers of a
        ' titlebgcrop element, w="…" for width and h="…" for height.
        If Microsoft.VisualBasic.Right(thePicDialog.FileName, 4) = ".psd" Then
            Me.rdbPrSc.Checked = True
            Me.tbxTempleteTitleFile.Text = thePicDialog.FileName

            Dim btr As New System.IO.StreamReader(Me.tbxTempleteTitleFile.Text)
            Dim str As String = btr.ReadToEnd()
            btr.Close()
            btr.Dispose()
            ' GetBetween is given start and end markers. For a file holding <titlebgcrop w="1280"
            ' h="720"/>, width becomes "1280" and height becomes "720".
            Me.tbxWidth.Text = GetBetween(str, "<titlebgcrop w=""", """ h=")
            Me.tbxHeight.Text = GetBetween(str, """ h=""", """/>")
        ElseIf Microsoft.VisualBasic.Right(thePicDialog.FileName, 4) = "NGPT" Then
            Me.rdbEdSc.Checked = True
            Me.tbxTempleteTitleFile.Text = thePicDialog.FileName

            Dim btr As New System.IO.StreamReader(Me.tbxTempleteTitleFile.Text)
            Dim str As String = btr.ReadToEnd()
            btr.Close()
            btr.Dispose()

            Me.tbxWidth.Text = GetBetween(str, "<eraser Width="" ", "px"" Height=")
            Me.tbxHeight.Text = GetBetween(str, "px"" Height="" ", "px"" x" & """/>")
        End If

        Me.tbxProcessing.Text = ""
        theProcessStep = "0000"

        saveProj()
    End Sub

    Private Sub btnText2_Click(sender As System.Object, e As System.EventArgs) Handles btnText2.Click
        Try
            Dim theTHeDialog As OpenFileDialog = New OpenFileDialog()
            theTHeDialog.Filter = "解说词文本(*.txt)|*.txt"
            theTHeDialog.ShowDialog()

            ' A cancelled dialog leaves FileName empty, so no project is opened or saved. The
            ' progress reset below still runs.
            If theTHeDialog.FileName <> "" Then
                Open_CreateTextProj(theTHeDialog.FileName)
                saveProj()
            End If

            Me.tbxProcessing.Text = ""
            theProcessStep = "0000"
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Picks a subtitle file as btnText2_Click picks a script, then opens or creates its project.
    ''' </summary>
    Private Sub btnSrt_Click(sender As System.Object, e As System.EventArgs) Handles btnSrt.Click
        Try
            Dim theTHeDialog As OpenFileDialog = New OpenFileDialog()
            theTHeDialog.Filter = "字幕文件(*.srt)|*.srt"
            theTHeDialog.ShowDialog()

            If theTHeDialog.FileName <> "" Then
                Open_CreateSrtProj(theTHeDialog.FileName)
            End If

            Me.tbxProcessing.Text = ""
            theProcessStep = "0000"
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns a script file into a project, then estimates a length from the script's text. When an
    ''' audio path is already set, the script only becomes the hand-written text and mix mode is
    ''' switched on. No project is made in that case, and the length is not computed.
    ''' </summary>
    Private Sub Open_CreateTextProj(ByVal fileName As String)
        If Trim(Me.tbxWav.Text) <> "" Then
            Me.tbxTextHand.Text = fileName
            Me.cbxMode_Mix.Checked = True
            Exit Sub
        End If

        resetProj()
        ' Path pieces are kept in shared fields. For "D:\a\talk.txt", theFileName is "talk.txt",
        ' theFileNameNoEx is "talk" (four characters cut for ".txt"), theFilePath is "D:\a\", and
        ' the project folder becomes "D:\a\talk.txt(pt)\".
        theFileName = getFileName_From_TotalPath(fileName, "\")
        theFileNameNoEx = Mid(theFileName, 1, theFileName.Length - 4)
        theFilePath = Mid(fileName, 1, fileName.Length - theFileName.Length)

        Dim theProjPath As String = theFilePath & theFileName & "(pt)\"
        Dim theTitle As String = theFileNameNoEx

        Me.tbxTextHand.Text = fileName
        Me.tbxProj.Text = theProjPath

        If System.IO.Directory.Exists(theProjPath) = True Then
            Dim sFile1 As Boolean = False, sFile2 As Boolean = False
            If System.IO.Directory.Exists(theProjPath & "TitleFolder\") = True Then sFile1 = True
            If System.IO.File.Exists(theProjPath & theFileName & ".lrc") = True Then sFile2 = True

            If sFile1 = True And sFile2 = True Then
                openProj()
            Else
                Me.tbxProcessing.Text = ""
                theProcessStep = "0000"
                If Me.cbxUILanguage.Checked = True Then
                    MsgBox(faneal & ia & "发现项目Not OK,点击““重置””按钮重新建工程", vbOKOnly, faneal)
                Else
                    MsgBox(faneal & ia & "发现项目Not OK,点击““重置””按钮重新建工程", vbOKOnly, faneal)
                End If
            End If
        Else
            ' A new project gets the folder, its TitleFolder\ and Pice\ subfolders, and empty .lrc
            ' and .popproj files. Each created text file is disposed at once, so no handle stays
            ' open.
            System.IO.Directory.CreateDirectory(theProjPath)
            System.IO.Directory.CreateDirectory(theProjPath & "TitleFolder\")
            System.IO.Directory.CreateDirectory(theProjPath & "Pice\")
            System.IO.File.CreateText(theProjPath & theFileName & ".lrc").Dispose()
            System.IO.File.CreateText(theProjPath & theFileName & ".popproj").Dispose()

            Me.tbxTitleFolder.Text = theProjPath & "TitleFolder\"
            Me.tbxProcessing.Text = ""
            theProcessStep = "0000"

            saveProj()
        End If

        ' The script is read twice: once in the encoding GetFileEncoding reports and once as
        ' UTF-8. When the UTF-8 reading yields fewer characters, that text is used instead.
        Dim theFileEncode As Encoding = GetFileEncoding(Me.tbxTextHand.Text)
        Dim theLen As Integer = 0

        Dim S2 As StreamReader = New StreamReader(Me.tbxTextHand.Text, theFileEncode)
        Dim s2All As String = S2.ReadToEnd
        theLen = s2All.Length

        theFileEncode = System.Text.Encoding.UTF8

        Dim S2a As StreamReader = New StreamReader(Me.tbxTextHand.Text, theFileEncode)
        Dim s2AllA As String = S2a.ReadToEnd
        S2a.Close()
        If s2AllA.Length < theLen Then s2All = s2AllA

        S2.Close()
        ' These four digit strings are removed wherever they occur in the text before counting, so
        ' they add nothing to the length.
        s2All = Replace(s2All, "1080", "")
        s2All = Replace(s2All, "1920", "")
        s2All = Replace(s2All, "420", "")
        s2All = Replace(s2All, "320", "")

        ' The estimate is the remaining character count times 0.27272727, stored as the Double's
        ' text. For example, 1100 characters give about 300 (299.999997).
        Me.tbxTxtLen.Text = s2All.Length * 0.27272727
        saveProj()
    End Sub

    ''' <summary>
    ''' Opens or creates the project of a subtitle file as Open_CreateTextProj does for a script:
    ''' the project folder "&lt;file&gt;(pt)\" beside it, shown in tbxProj, with its TitleFolder.
    ''' </summary>
    Private Sub Open_CreateSrtProj(ByVal fileName As String)
        ' Unlike the script path, this path has no audio check and makes no resetProj call. An
        ' existing TitleFolder\ alone is enough for openProj to be used.
        theFileName = getFileName_From_TotalPath(fileName, "\")
        theFilePath = Mid(fileName, 1, fileName.Length - theFileName.Length)

        Dim theProjPath As String = theFilePath & theFileName & "(pt)\"
        Me.tbxSrt.Text = fileName
        Me.tbxProj.Text = theProjPath

        If System.IO.Directory.Exists(theProjPath & "TitleFolder\") = True Then
            openProj()
        Else
            System.IO.Directory.CreateDirectory(theProjPath & "TitleFolder\")
            System.IO.File.CreateText(theProjPath & theFileName & ".popproj").Dispose()
            Me.tbxTitleFolder.Text = theProjPath & "TitleFolder\"
        End If
        Me.tbxProcessing.Text = ""
        theProcessStep = "0000"
        saveProj()
    End Sub

    ''' <summary>
    ''' Lets the user choose the title output folder, starting from TitleFolder under the audio
    ''' path. Only an OK with a non-empty path replaces tbxTitleFolder, but saveProj runs whether or
    ''' not it was replaced.
    ''' </summary>
    Private Sub btnTitles_Click(sender As System.Object, e As System.EventArgs)
        Using theDialog As FolderBrowserDialog = New FolderBrowserDialog()
            theDialog.Description = "请选择文件夹"
            theDialog.ShowNewFolderButton = True
            theDialog.SelectedPath = Trim(Me.tbxWav.Text) & "\TitleFolder"
            If theDialog.ShowDialog() = DialogResult.OK AndAlso theDialog.SelectedPath <> "" Then
                Me.tbxTitleFolder.Text = theDialog.SelectedPath
            End If
        End Using

        Me.tbxProcessing.Text = ""
        theProcessStep = "0000"

        saveProj()
    End Sub

    ''' <summary>
    ''' Makes titles in one of two modes. Auto mode needs mp3 pieces in the audio's Pice folder and
    ''' starts TextToTitle2 on a worker thread. Otherwise a script file must exist, and TextToTitle
    ''' runs on the UI thread, blocking the form until it returns. Both modes also need an existing
    ''' template file and title folder, and all five stage states must be idle.
    ''' </summary>
    Private Sub btnCreateTitles_Click(sender As System.Object, e As System.EventArgs)
        Try
            Me.tbxProcessing.Text = ""
            theProcessStep = "0000"

            Dim theEnoughManeyToTra As Boolean = False

            If Me.cbxMode_Auto.Checked = True Then
                ' GetFiles throws when the Pice folder does not exist. The outer Catch then ends
                ' the click silently instead of showing the "no pieces" message.
                Dim aFiles2 As String() = Directory.GetFiles(Trim(Me.tbxWav.Text) & "\Pice", "*.mp3")
                If aFiles2.Length > 0 Then
                    If System.IO.File.Exists(Trim(Me.tbxTempleteTitleFile.Text)) = True Then
                        If System.IO.Directory.Exists(Trim(Me.tbxTitleFolder.Text)) = True Then
                            If theTd_SplitAudioToPice_State <> 1 And theTd_PiceToText_State <> 1 _
                                And theTd_TextToTitle_State <> 1 And theTd_TextToTitle0_State <> 1 And theTd_TitleToTrack_State <> 1 Then

                                Dim theTd_TextToTitle2 As Threading.Thread = New Thread(AddressOf TextToTitle2)
                                ' The state is set before Start so that a second click arriving
                                ' before the thread runs already sees the stage as busy.
                                theTd_TextToTitle_State = 1
                                Control.CheckForIllegalCrossThreadCalls = False
                                theTd_TextToTitle2.Start()
                            Else
                                If Me.cbxUILanguage.Checked = True Then
                                    MsgBox(faneal & ia & "正在执行  制作标题(您可调大““时间(秒)””重试)" & ja & ia & "开始执行", vbOKOnly, faneal)
                                Else
                                    MsgBox(faneal & ia & "正在执行  制作标题(您可调大““时间(秒)””重试)" & l & ia & "开始执行", vbOKOnly, faneal)
                                End If
                            End If
                        Else
                            If Me.cbxUILanguage.Checked = True Then
                                MsgBox(faneal & ia & "““标题输出文件夹””不存在" & ja & ia & "““试试断开/闭合 ““启动AI处理器””的开关后再来此按钮””", vbOKOnly, faneal)
                            Else
                                MsgBox(faneal & ia & "““标题输出文件夹””不存在" & l & ia & "““试试断开/闭合 ““启动AI处理器””的开关后再来此按钮””", vbOKOnly, faneal)
                            End If
                        End If
                    Else
                        If Me.cbxUILanguage.Checked = True Then
                            MsgBox(faneal & ia & "““标题模板文件””不存在" & ja & ia & "在““标题设置””页里面选择““标题模板文件””后，再来此按钮““””", vbOKOnly, faneal)
                        Else
                            MsgBox(faneal & ia & "““标题模板文件””不存在" & l & ia & "在““标题设置””页里面选择““标题模板文件””后，再来此按钮““””", vbOKOnly, faneal)
                        End If
                    End If
                Else
                    If Me.cbxUILanguage.Checked = True Then
                        MsgBox(faneal & ia & "片段文件夹““Pice”” 中需有MP3片段可处理" & ja & ia & "注意看 状态提示信息，此按钮需在状态提示信息之后点击。", vbOKOnly, faneal)
                    Else
                        MsgBox(faneal & ia & "片段文件夹““Pice”” 中需有MP3片段可处理" & l & ia & "注意看 状态提示信息，此按钮需在状态提示信息之后点击。", vbOKOnly, faneal)
                    End If
                End If
            Else
                If System.IO.File.Exists(Trim(Me.tbxTextHand.Text)) = True Then
                    If System.IO.File.Exists(Trim(Me.tbxTempleteTitleFile.Text)) = True Then
                        If System.IO.Directory.Exists(Trim(Me.tbxTitleFolder.Text)) = True Then
                            If theTd_SplitAudioToPice_State <> 1 And theTd_PiceToText_State <> 1 _
                                And theTd_TextToTitle_State <> 1 And theTd_TextToTitle0_State <> 1 And theTd_TitleToTrack_State <> 1 Then
                                ' The same five-state check guards this synchronous call, but no
                                ' state is set to 1 here, because the call finishes before the
                                ' handler returns.
                                TextToTitle()
                            Else
                                If Me.cbxUILanguage.Checked = True Then
                                    MsgBox(faneal & ia & "正在执行  制作标题(您可调大““时间(秒)””重试)" & ja & ia & "开始执行", vbOKOnly, faneal)
                                Else
                                    MsgBox(faneal & ia & "正在执行  制作标题(您可调大““时间(秒)””重试)" & l & ia & "开始执行", vbOKOnly, faneal)
                                End If
                            End If
                        Else
                            If Me.cbxUILanguage.Checked = True Then
                                MsgBox(faneal & ia & "““标题输出文件夹””不存在" & ja & ia & "““试试断开/闭合 ““启动AI处理器””的开关后再来此按钮””", vbOKOnly, faneal)
                            Else
                                MsgBox(faneal & ia & "““标题输出文件夹””不存在" & l & ia & "““试试断开/闭合 ““启动AI处理器””的开关后再来此按钮””", vbOKOnly, faneal)
                            End If
                        End If
                    Else
                        If Me.cbxUILanguage.Checked = True Then
                            MsgBox(faneal & ia & "““标题模板文件””不存在" & ja & ia & "在““标题设置””页里面选择““标题模板文件””后，再来此按钮““””", vbOKOnly, faneal)
                        Else
                            MsgBox(faneal & ia & "““标题模板文件””不存在" & l & ia & "在““标题设置””页里面选择““标题模板文件””后，再来此按钮““””", vbOKOnly, faneal)
                        End If
                    End If
                Else
                    If Me.cbxUILanguage.Checked = True Then
                        MsgBox(faneal & ia & "““解说词TXT文件””不存在" & ja & ia & "开创作者权限““点此选择片’ 解说词TXT文件’在解说词””", vbOKOnly, faneal)
                    Else
                        MsgBox(faneal & ia & "““解说词TXT文件””不存在" & l & ia & "开创作者权限““点此选择片’ 解说词TXT文件’在解说词””", vbOKOnly, faneal)
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reruns title creation with the same checks. Nothing is deleted first, unlike
    ''' btnTransAgin_Click.
    ''' </summary>
    Private Sub btnCreateTitlesAgin_Click(sender As System.Object, e As System.EventArgs)
        Me.btnCreateTitles_Click(sender, e)
    End Sub

#End Region

#Region " 标题轨道 "
    ''' <summary>
    ''' Places titles on a track. The TitleToTrack2 worker starts only when the title folder holds
    ''' at least one .psd and the four states it checks are idle. A missing title folder makes
    ''' GetFiles throw, and the click then ends silently in the Catch.
    ''' </summary>
    Private Sub btnPutTitiles_Click(sender As System.Object, e As System.EventArgs)
        Try
            Me.tbxProcessing.Text = ""
            theProcessStep = "0000"

            Dim aFiles3 As String() = Directory.GetFiles(Trim(Me.tbxTitleFolder.Text), "*.psd")
            If aFiles3.Length > 0 Then
                If theTd_SplitAudioToPice_State <> 1 And theTd_PiceToText_State <> 1 _
                    And theTd_TextToTitle_State <> 1 And theTd_TitleToTrack_State <> 1 Then
                    Dim theTd_TitleToTrack2 As Threading.Thread = New Threading.Thread(AddressOf TitleToTrack2)
                    ' Marking the stage busy before Start blocks a second launch through this
                    ' guard or through the guards of the other stages.
                    theTd_TitleToTrack_State = 1
                    Control.CheckForIllegalCrossThreadCalls = False
                    theTd_TitleToTrack2.Start()
                Else
                    If Me.cbxUILanguage.Checked = True Then
                        MsgBox(faneal & ia & "正在执行  标题轨道(您可调大““时间(秒)””重试)" & ja & ia & "开始执行", vbOKOnly, faneal)
                    Else
                        MsgBox(faneal & ia & "正在执行  标题轨道(您可调大““时间(秒)””重试)" & l & ia & "开始执行", vbOKOnly, faneal)
                    End If
                End If
            Else
                If Me.cbxUILanguage.Checked = True Then
                    MsgBox(faneal & ia & "标题文件夹中需有标题，才可以做开片轨道", vbOKOnly, faneal)
                Else
                    MsgBox(faneal & ia & "标题文件夹中需有标题，才可以做开片轨道", vbOKOnly, faneal)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPutTitilesAgin_Click(sender As System.Object, e As System.EventArgs)
    End Sub
#End Region

End Class
