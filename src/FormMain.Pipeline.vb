' Runs the subtitle pipeline from one button click and writes title and timing files. The click
' handler checks the inputs for the chosen mode. It then starts the split, recognition, title and
' track stages on worker threads in turn, joining each one before the next, so they run in
' sequence rather than in parallel. Four state fields block a second run while any stage is marked
' 1, and the shared goOnOff flag is read between stages to stop the chain. The helper methods
' write one title template and one start/end file, and score a waveform dip by its distance to the
' nearest peaks.
Imports System.Threading
Imports System.IO
Imports RestSharp

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each mode branch first checks that the needed files exist and shows one message box for the
    ''' first missing file. Only when every check passes does it start any stage. Any exception ends
    ''' the handler silently, including in the closing POST.
    ''' </summary>
    Public Sub btnTotalAI_Click(sender As System.Object, e As System.EventArgs) Handles btnTotalAI.Click
        Try
            tbxProcessing.Text = ""
            theProcessStep = 3
            ' A value of 1 marks a stage as running. If any of the four flags is 1, the whole
            ' pipeline is refused and only the waiting message is shown.
            If theTd_SplitAudioToPice_State <> 1 And theTd_PiceToText_State <> 1 And
                theTd_TextToTitle_State <> 1 And theTd_TitleToTrack_State <> 1 Then
                Dim theSplitThread As New Thread(AddressOf SplitAudioToPice2)
                Dim theRecognitionThread As New Thread(AddressOf RunPiceToTextAgain)
                Dim theTitleThread As New Thread(AddressOf TextToTitle2)
                Dim theTrackThread As New Thread(AddressOf TitleToTrack2)
                theTd_SplitAudioToPice_State = 1
                theTd_PiceToText_State = 1
                theTd_TextToTitle_State = 1
                theTd_TitleToTrack_State = 1
                ' This turns off the cross-thread check, so the stage threads can write to form
                ' controls such as tbxProcessing without raising InvalidOperationException.
                Control.CheckForIllegalCrossThreadCalls = False

                ' Auto mode needs the audio file. When rdbPrSc or rdbEdSc is selected, it also
                ' needs the script file in tbxTempleteTitleFile.
                If cbxMode_Auto.Checked Then
                    If File.Exists(Trim(tbxWav.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid AUDIO file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的音频文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    ElseIf rdbPrSc.Checked And File.Exists(Trim(tbxTempleteTitleFile.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid SCRIPT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的稿子文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    ElseIf rdbEdSc.Checked And File.Exists(Trim(tbxTempleteTitleFile.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid SCRIPT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的稿子文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    Else
                        ' Splitting and recognition are skipped when re-recognition is unchecked
                        ' and a transcript already sits next to the audio. For example, talk.wav
                        ' is paired with talk.wav.azure.txt. The title stage then works from that
                        ' existing text.
                        If cbxReRecognite.Checked = True Or File.Exists(Trim(tbxWav.Text) & ".azure.txt") = False Then
                            theSplitThread.Start()
                            ' Join blocks this handler until splitting ends, so recognition never
                            ' starts on missing pieces.
                            theSplitThread.Join()
                            theTd_SplitAudioToPice_State = 2
                            ' goOnOff is the only signal read here to decide whether the previous
                            ' stage allows the next one to run.
                            If goOnOff = True Then
                                theRecognitionThread.Start()
                                theRecognitionThread.Join()
                                theTd_PiceToText_State = 2
                            End If
                        End If
                        ' When goOnOff is False after recognition, no title stage runs. The
                        ' failure text is shown, and the flag is set back to True so the next
                        ' click starts clear.
                        If goOnOff = True Then
                            theTitleThread.Start()
                            theTitleThread.Join()
                            theTd_TextToTitle_State = 2
                            If goOnOff = True Then
                                theTrackThread.Start()
                                ' The track thread is started but not joined, so the handler goes
                                ' on to the POST while tracks are still being built.
                                theTd_TitleToTrack_State = 2
                            Else
                                goOnOff = True
                            End If
                            ' Clearing re-recognition makes the next run reuse the .azure.txt
                            ' transcript unless the user ticks it again.
                            cbxReRecognite.Checked = False
                        Else
                            If cbxUILanguage.Checked Then
                                tbxProcessing.Text = "Failed.Please try again."
                            Else
                                tbxProcessing.Text = "失败。请重试或联系管理员。"
                            End If
                            goOnOff = True
                        End If
                    End If
                ElseIf cbxMode_Hand.Checked = True Then
                    ' Hand mode has no audio stage. It needs the text file in tbxTextHand, and it
                    ' runs only the title and track stages.
                    If File.Exists(Trim(tbxTextHand.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid TEXT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的字幕（文本）文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    ElseIf rdbPrSc.Checked And File.Exists(Trim(tbxTempleteTitleFile.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid SCRIPT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的稿子文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    ElseIf rdbEdSc.Checked And File.Exists(Trim(tbxTempleteTitleFile.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid SCRIPT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的稿子文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    Else
                        theTitleThread.Start()
                        theTitleThread.Join()
                        theTd_TextToTitle_State = 2

                        theTrackThread.Start()
                        theTd_TitleToTrack_State = 2
                    End If
                ElseIf cbxMode_Mix.Checked Then
                    ' Mix mode follows the same path as auto mode. The one difference is that
                    ' TextRevise runs on this thread between recognition and titles.
                    If File.Exists(Trim(tbxWav.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid AUDIO file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的音频文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    ElseIf rdbPrSc.Checked And File.Exists(Trim(tbxTempleteTitleFile.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid SCRIPT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的稿子文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    ElseIf rdbEdSc.Checked And File.Exists(Trim(tbxTempleteTitleFile.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid SCRIPT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的稿子文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    Else
                        If cbxReRecognite.Checked = True Or File.Exists(Trim(tbxWav.Text) & ".azure.txt") = False Then
                            theSplitThread.Start()
                            theSplitThread.Join()
                            theTd_SplitAudioToPice_State = 2
                            If goOnOff = True Then
                                theRecognitionThread.Start()
                                theRecognitionThread.Join()
                                theTd_PiceToText_State = 2
                            End If
                        End If
                        If goOnOff = True Then
                            ' TextRevise runs synchronously here. Its effect on goOnOff decides
                            ' whether the title stage starts.
                            TextRevise()
                            If goOnOff = True Then
                                theTitleThread.Start()
                                theTitleThread.Join()
                                theTd_TextToTitle_State = 2
                                If goOnOff = True Then
                                    theTrackThread.Start()
                                    theTd_TitleToTrack_State = 2
                                Else
                                    goOnOff = True
                                End If
                            Else
                                goOnOff = True
                            End If
                            cbxReRecognite.Checked = False
                        Else
                            ' When recognition stops the chain, mix mode resets the flag without
                            ' showing the failure text that auto mode shows.
                            goOnOff = True
                        End If
                        cbxReRecognite.Checked = False
                    End If
                ElseIf cbxMode_Srt.Checked Then
                    ' SRT mode starts from the subtitle file in tbxSrt and runs only the title and
                    ' track stages.
                    If File.Exists(Trim(tbxSrt.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid SRT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的字幕文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    ElseIf rdbPrSc.Checked And File.Exists(Trim(tbxTempleteTitleFile.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid SCRIPT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的稿子文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    ElseIf rdbEdSc.Checked And File.Exists(Trim(tbxTempleteTitleFile.Text)) = False Then
                        If cbxUILanguage.Checked Then
                            MsgBox("Please enter valid SCRIPT file!", MsgBoxStyle.OkOnly, "Error")
                        Else
                            MsgBox("请输入有效的稿子文件！", MsgBoxStyle.OkOnly, "Error")
                        End If
                    Else
                        theTitleThread.Start()
                        theTitleThread.Join()
                        theTd_TextToTitle_State = 2

                        theTrackThread.Start()
                        theTd_TitleToTrack_State = 2
                    End If
                End If

                ' Every path through the mode branches sets all four flags to 2, including failed
                ' validation. A later click therefore always passes the guard.
                theTd_SplitAudioToPice_State = 2
                theTd_PiceToText_State = 2
                theTd_TextToTitle_State = 2
                theTd_TitleToTrack_State = 2
            Else
                If cbxUILanguage.Checked Then
                    MsgBox("Waiting AUTO Recognite Wav Task Finish......", MsgBoxStyle.OkOnly, "Error")
                Else
                    MsgBox("等待自动识别音频任务完成......", MsgBoxStyle.OkOnly, "Error")
                End If
            End If

            ' This request runs after every click, whether or not the pipeline ran. It posts
            ' theUserMail, a hardware string and theManey to theRootURL plus a fixed path, and the
            ' response is discarded.
            Dim restClient As RestSharp.RestClient = New RestSharp.RestClient()
            Dim request As RestSharp.RestRequest = New RestSharp.RestRequest(theRootURL & "AE4f5eG56b6b79Bl9Hb", RestSharp.Method.POST)
            request.AddParameter("name", theUserMail)
            ' theHardwareID is the CPU ID joined to the mainboard ID with spaces removed. The
            ' posted string labels the same two IDs as theCPUID and theMacID query fields.
            theHardwareID = Replace(fl_GetHardwareID.GetCPUID() & fl_GetHardwareID.GetMainBoardID(), Chr(32), "")
            Dim theStr As String = Replace("theCPUID=" & fl_GetHardwareID.GetCPUID() & "&theMacID=" & fl_GetHardwareID.GetMainBoardID(), Chr(32), "")
            request.AddParameter("HardwareID", Trim(theStr))
            request.AddParameter("theManey", theManey)
            ' 1500 * 1000 gives 1,500,000. RestSharp reads this timeout in milliseconds, which is
            ' 25 minutes, and Execute blocks the UI thread for that long.
            restClient.Timeout = 1500 * 1000
            restClient.Execute(request)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The extension of theTitleFileName picks the format. For .rtt, nothing is written unless the
    ''' template is also .rtt. For .titl, a bundled template is used instead. Any other extension
    ''' writes nothing. An exception, such as one from AscW on an empty sentence, leaves no output.
    ''' </summary>
    Private Sub createTitleFile(theTempTitleFileName As String, theSentence As String, theTitleFileName As String)
        Try
            If Microsoft.VisualBasic.Right(theTitleFileName, 4) = ".rtt" Then
                If Microsoft.VisualBasic.Right(theTempTitleFileName, 4) = ".rtt" Then
                    Dim reader As StreamReader = New StreamReader(theTempTitleFileName)
                    Dim theTempletContent As String = reader.ReadToEnd
                    reader.Close()
                    ' The template's FontSize:( ) value holds its sample text. That text is later
                    ' replaced by theSentence, and its length is taken as the template's character
                    ' count.
                    Dim theFontSize As String = fl_String.GetBetween(theTempletContent, "FontSize:(", ")")
                    Dim thePageSize As String = fl_String.GetBetween(theTempletContent, "PageSize:(", ")")
                    Dim theSpaceKey As String = fl_String.GetBetween(theTempletContent, "Space:(", ")")
                    ' theSpaceFontSize is the text after the Space key up to ")". It is kept with
                    ' its ")" so it can be used as a search anchor.
                    Dim theSpaceFontSize As String = fl_String.GetBetween(theTempletContent, theSpaceKey, ")") & ")"
                    ' The number that follows the anchor is the template's total text width.
                    ' Dividing it by the sample's character count gives the width of one
                    ' character. For example, 160 across 4 characters gives 40.
                    Dim theSpaceSpace As Integer = CInt(CInt(fl_String.GetBetween(theTempletContent, theSpaceFontSize, ")")) / theFontSize.Length)
                    ' This removes that width number from the template, so the written file keeps
                    ' only the anchor followed by ")".
                    theTempletContent = Replace(theTempletContent, theSpaceFontSize & fl_String.GetBetween(theTempletContent, theSpaceFontSize, ")") & ")", theSpaceFontSize & ")")
                    Dim theSpaceValue As String = fl_String.GetBetween(theTempletContent, "Space:(", ")")
                    Dim theNewSentence As String = Replace(theTempletContent, "FontSize:(" & theFontSize & ")", "FontSize:(" & theSentence & ")")
                    Dim theSentenceLen As Integer = Len(theSentence)
                    Dim theFontSizeCnt As Integer = theFontSize.Length
                    Dim writer As StreamWriter
                    ' Centering moves the start so the new text keeps the old center. Page size
                    ' cancels out, leaving old start + (old width - new width)/2. For example,
                    ' with start 300, width 40, 4 sample characters and 5 CJK characters, the
                    ' start is 300 + (160 - 200)/2 = 280.
                    If rbtCenter.Checked Then
                        Dim theSpaceBegin As Integer
                        ' AscW reads only the first character. If its code is above 256, the whole
                        ' sentence is sized at full width. Otherwise each character counts as half
                        ' width, so 5 characters would give 300 + (160 - 100)/2 = 330.
                        If AscW(theSentence) > 256 Then
                            theSpaceBegin = CInt((CDbl(thePageSize) - theSpaceSpace * theSentenceLen) / 2 - (CDbl(thePageSize) / 2 - CInt(CInt(theSpaceValue) + theSpaceSpace * (theFontSizeCnt / 2))))
                        Else
                            theSpaceBegin = CInt((CDbl(thePageSize) - theSpaceSpace / 2 * theSentenceLen) / 2 - (CDbl(thePageSize) / 2 - CInt(CInt(theSpaceValue) + theSpaceSpace * (theFontSizeCnt / 2))))
                        End If
                        Dim theNewFontSizeSpace As String = CStr(theSpaceBegin) & ")"
                        theNewSentence = Replace(theNewSentence, "Space:(" & theSpaceValue & ")", "Space:(" & theNewFontSizeSpace & ")")
                    End If
                    ' .rtt output is written as big-endian UTF-16 and overwrites any existing
                    ' file.
                    writer = New StreamWriter(theTitleFileName, False, System.Text.Encoding.BigEndianUnicode)
                    writer.Write(theNewSentence)
                    writer.Close()
                    writer.Dispose()
                End If
            ElseIf Microsoft.VisualBasic.Right(theTitleFileName, 5) = ".titl" Then
                Dim reader As StreamReader
                If Microsoft.VisualBasic.Right(theTempTitleFileName, 5) = ".titl" Then
                    reader = New StreamReader(theTempTitleFileName)
                Else
                    ' A non-.titl template falls back to lvjing.titl under the application's
                    ' resources\titledata folder.
                    reader = New StreamReader(Application.StartupPath & "\resources\titledata\lvjing.titl")
                End If

                Dim theTempletContent As String = reader.ReadToEnd
                reader.Close()
                Dim theFontSize As String = fl_String.GetBetween(theTempletContent, "FontSize=""", """")
                Dim theFontFamily As String = fl_String.GetBetween(theTempletContent, "FontFamily=""", """")

                Dim theNewTempletContent As String = Replace(theTempletContent, "FontSize=""" & theFontSize & """", "FontSize=""" & theSentence & """")
                ' The whole FontFamily attribute is replaced by an X attribute set to the sentence
                ' length plus one. For example, Hello gives X="6".
                theNewTempletContent = Replace(theNewTempletContent, "FontFamily=""" & theFontFamily & """", "X=""" & (Len(theSentence) + 1).ToString() & """")
                ' .titl output is written as little-endian UTF-16, unlike the big-endian .rtt
                ' output.
                Dim writer As StreamWriter = New StreamWriter(theTitleFileName, False, System.Text.Encoding.Unicode)
                writer.Write(theNewTempletContent)
                writer.Close()
                writer.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This writes the start time and then the end time on two lines in big-endian UTF-16,
    ''' replacing the file. Any failure is silently ignored.
    ''' </summary>
    Private Sub createTitleTimeFile(theStartTime As String, theEndTime As String, theFileName As String)
        Try
            Dim writer2 As StreamWriter = New StreamWriter(theFileName, False, System.Text.Encoding.BigEndianUnicode)
            writer2.WriteLine(theStartTime)
            writer2.WriteLine(theEndTime)
            writer2.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The method scores a dip by its height plus its distances to the nearest peak on each side.
    ''' It stores the score in the ByRef theDale and also returns it.
    ''' </summary>
    Private Function CalDaleSplitAmount(ByRef theDale As struAudioDale, thePeaks As ArrayList, theImg As Bitmap) As Single
        ' The image width acts as a "no neighbour found" marker. Only gaps smaller than the width
        ' are recorded, and a peak at exactly the dip's time is ignored.
        Dim theLeftMinDiff As Single = theImg.Width
        Dim theRightMinDiff As Single = theImg.Width
        Dim theDale2 As struAudioDale
        For Each theDale2 In thePeaks
            If theDale2.theTime < theDale.theTime Then
                If theDale.theTime - theDale2.theTime < theLeftMinDiff Then
                    theLeftMinDiff = theDale.theTime - theDale2.theTime
                End If
            ElseIf theDale2.theTime > theDale.theTime Then
                If theDale2.theTime - theDale.theTime < theRightMinDiff Then
                    theRightMinDiff = theDale2.theTime - theDale.theTime
                End If
            End If
        Next
        ' A score is given only when there are peaks on both sides. A dip at either edge of the
        ' peak list scores 0.
        If theLeftMinDiff <> theImg.Width And theRightMinDiff <> theImg.Width Then
            ' For example, a dip at time 100 with height 10 and peaks at 70, 90 and 130 has a left
            ' gap of 10 and a right gap of 30. Its score is 20 + 10 + 30 = 60.
            theDale.SplitAmount = theDale.Height * 2 + theLeftMinDiff + theRightMinDiff
        Else
            theDale.SplitAmount = 0
        End If
        Return theDale.SplitAmount
    End Function

End Class
