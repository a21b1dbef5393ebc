' Sends the split audio pieces to a remote recognition service one at a time, polls until each
' result is ready, and turns the returned word entries into timed records. PiceToText2 writes each
' piece's records to its own .txt_1 file as three lines per word: start time, the word with a "w"
' prefix, and end time. TotalText joins those words into one text file, and btnErrWordCheck_Click
' loads the same records for hand editing. While requests run, the show* functions step
' pgbProcessing forward on their own timers and PiceToText2 sets it to fixed values at each stage;
' pgbProcessing_Value_Float is kept beside the bar as a fractional copy. The piece .wav files and
' their .theUsedTime files must exist before PiceToText2 runs, and the other two routines read
' only what it leaves behind.
Imports System.Threading
Imports RestSharp
Imports System.IO
Imports System.Text.RegularExpressions
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works through pieces k = 0 to n-1 after one extra pass at k = -1. For each piece it uploads
    ''' the .wav, polls for the words, writes k.txt_1, and asks the server to delete its copy. It
    ''' returns early, leaving theTd_PiceToText_State unchanged, if the upload fails too often or
    ''' exceptions repeat.
    ''' </summary>
    Private Function PiceToText2()
        Dim theMatches As MatchCollection
        Dim theMatchesNext As MatchCollection
        Dim strA As String()
        Dim tFlag As Boolean = True
        ' One buffer reused for every word; each filled value is stored into strWord before the
        ' next word overwrites it.
        Dim m As New struWord
        Dim theIndex As Integer
        ' Rebuilt for each piece's reply, so it holds the words of the current piece only.
        Dim strWord As struWord()

        '记录刚开始转文字时进度条值为0，用于判断语音转文字失败后刷新显示
        pgbProcessing.Value = 0
        ' Each delete is tried up to 10 times, 0.1 s apart; a file that stays held is left.
        strA = Directory.GetFiles(Trim(tbxWav.Text) & theWavDir, "Wav?.wav")
        For Each theFile As String In strA
            If File.Exists(theFile) Then
                Dim tDeleteSuccess As Boolean = False
                Dim theTries As Integer = 0
                While tDeleteSuccess = False And theTries < 10
                    Try
                        File.Delete(theFile)
                        tDeleteSuccess = True
                    Catch ex As Exception
                        theTries += 1
                        Waiting(100)
                    End Try
                End While
            End If
        Next
        ' The count of the pieces the split wrote sets the loop bound, thePiceNum and the progress
        ' divisor.
        strA = Directory.GetFiles(Trim(tbxWav.Text) & theWavDir, "*.wav")
        ' Stays 0 through the k = -1 and k = 0 passes; from k = 1 on it is k + 1, the number of
        ' pieces finished.
        theIndex = 0
        If cbxUILanguage.Checked = True Then
            tbxProcessing.Text = "各分片行业匹配和提交云服务器..."
        Else
            tbxProcessing.Text = "Various packet matching and submitting cloud server..."
        End If
        ' Only the connect thread starts now; the recognition thread starts when k reaches 1, and
        ' the text thread starts once piece 1's records are written.
        Dim theConnectThread As New Thread(AddressOf RunShowConnect)
        theConnectThread.Start()
        Dim theRecognitionThread As New Thread(AddressOf RunShowRecognition)
        Dim theTextThread As New Thread(AddressOf RunShowText)
        thePiceNum = strA.Length
        ' The pass at k = -1 runs the same upload and poll on a fixed wav.wav under the
        ' application folder, but nothing is written for it. The later passes assume the folder's
        ' .wav files are exactly 0.wav to n-1.wav, since any other .wav also counts toward n.
        For k As Integer = -1 To strA.Length - 1
            Dim tFailNumber = 0
            Do
                Try
                    '当上传第2个服务器时，才刷新上传第1个服务器的进度条
                    If k = 1 Then
                        pgbProcessing.Value = 100
                        ' showConnect's loop stops once the bar is at 100, so setting the bar
                        ' first lets such a loop end before the join waits on it.
                        theConnectThread.Join()
                        If cbxUILanguage.Checked = True Then
                            tbxProcessing.Text = "正在识别音频内容..."
                        Else
                            tbxProcessing.Text = "The audio content is being identified..."
                        End If
                        Waiting(1)
                        pgbProcessing.Value = 0
                        ' Resetting the fractional copy to 0 lets showRecognition's step-up start
                        ' from an empty bar.
                        pgbProcessing_Value_Float = pgbProcessing.Value
                        ' With fewer than two pieces k never reaches 1, so theConnectThread is not
                        ' joined here and theRecognitionThread and theTextThread never start.
                        theRecognitionThread.Start()
                    End If
                    '记录已处理的分片数量
                    If k > -1 Then
                        theIndex = k + 1
                    End If


                    Dim theFile As String
                    Dim strResponseFilename As String
                    Dim theFilename_NoExtension As String
                    If k = -1 Then
                        theFile = Application.StartupPath & "\FenmeNiaAuto\wav.wav"
                    Else
                        theFile = Trim(tbxWav.Text) & theWavDir & k & ".wav"
                    End If

                    strResponseFilename = ""

                    ' Drops ".wav" so the .txt_1 output sits beside the piece with the same base
                    ' name.
                    theFilename_NoExtension = Strings.Left(theFile, theFile.Length - 4)

                    Dim tEchoFlag As Boolean = False

                    Dim tTryNumber = 0

                    ' A piece leaves this loop only after its words arrive, or it ends the
                    ' function through the tTryNumber limit.
                    Do Until tEchoFlag = True
                        Dim client As New RestClient()
                        Dim request As New RestRequest(theRootURL & theIATRemoteURL, Method.POST)
                        request.AddHeader("Accept-Encoding", "identity")
                        request.AddParameter("theUserMail", Trim(theUserMail))
                        request.AddParameter("useType", Trim(useType))
                        request.AddParameter("clientCode", theHardwareID)
                        request.AddParameter("Request_Remark", "QueryFenmeNiaWavTxt_OnLine")
                        ' RestSharp takes this timeout in milliseconds, so each call may wait up
                        ' to 150 s.
                        client.Timeout = 150000

                        request.AddFile("wav", theFile)

                        Dim response As RestResponse = client.Execute(request)

                        ' Only the exact reply "Received" counts as an accepted upload; any other
                        ' content counts as a failed try.
                        If response.Content = "Received" Then
                            strResponseFilename = Strings.Left(theFile, theFile.Length - 3) & "txt"

                            request = New RestRequest(theRootURL & theReceiveCompleteRemoteURL, Method.GET)
                            request.AddParameter("theUserMail", theUserMail)
                            request.AddParameter("clientCode", theHardwareID)
                            client.Timeout = 150000

                            '7. 请求服务器是否接收完成...

                            Dim ttResponseCount As Integer = 0
                            ' A reply of "1" or of "8" counts as not ready. The counter grows by 3
                            ' per wait and is checked before waiting, so the loop stops on the
                            ' 22nd not-ready reply.
                            ' Stopping leaves tEchoFlag False. After the delete request below, the
                            ' outer loop then uploads the same piece again, with tTryNumber reset
                            ' to 0.
                            Do While (tEchoFlag = False)
                                response = client.Execute(request)

                                If response.Content <> "1" And response.Content <> "8" Then
                                    ' The number in the piece's .theUsedTime file is added to
                                    ' every time taken from the reply. The k = -1 pass also reads
                                    ' a wav.theUsedTime next to its file.
                                    Dim sr As New StreamReader(Strings.Left(theFile, theFile.Length - 4) & ".theUsedTime")
                                    Dim theUsedTime As Single = sr.ReadToEnd()
                                    sr.Close()

                                    Dim tStr As String = response.Content
                                    ' At k = -1 the reply is only waited for, and no .txt_1 is
                                    ' written.
                                    If k > -1 Then
                                        ' Splits the reply into one chunk per "{w:" entry; each
                                        ' chunk is parsed for its own words and times.
                                        Dim theArraylist As ArrayList = Split_With_Str(tStr, "{" & "w" & ":")
                                        ' One placeholder element, so that ReDim Preserve below
                                        ' can grow the array.
                                        ReDim strWord(0 To 0)
                                        ' Holds the first word's start of the previous chunk, and
                                        ' is used by the per-word time of the next chunk.
                                        Dim tfirstStartTime As Single = theUsedTime
                                        For j As Integer = 0 To theArraylist.Count - 1
                                            Dim theWord As String = theArraylist.Item(j)

                                            ' The second captured number after "bg:" is read as
                                            ' the chunk's time in hundredths of a second.
                                            Dim theReg = New Regex("w\:.{1,50},bg\:(\d{1,}),(\d{1,})")

                                            theMatches = theReg.Matches(theWord)
                                            Dim strStartAndEndTime As Integer
                                            '如果存在时间码
                                            If theMatches.Count > 0 Then
                                                strStartAndEndTime = Int(GetAfter(theMatches.Item(0).Value, ","))

                                            Else
                                                strStartAndEndTime = "0"
                                            End If
                                            '检查下一个ww:xxx,bg:xxx,ed:xxx，下一个的起始时间和上一个的结束时间一致时，会发现ed:xxx的时间码，仍处理，如果起始时间不一致，不处理
                                            If strStartAndEndTime = "0" And j < theArraylist.Count() - 1 Then
                                                theMatchesNext = theReg.Matches(theArraylist.Item(j + 1))

                                                '如果存在时间码
                                                If theMatchesNext.Count > 0 Then
                                                    strStartAndEndTime = Int(GetAfter(theMatchesNext.Item(0).Value, ","))

                                                Else
                                                    strStartAndEndTime = "0"
                                                End If
                                            End If


                                            ' Anchored with $, so it can match only the ",ed:"
                                            ' value that ends the chunk.
                                            theReg = New Regex(",ed\:(\d{1,}$)")
                                            theMatches = theReg.Matches(theWord)
                                            ' The words are the texts between "w":" and the next
                                            ' quote; their total length is counted in characters.
                                            Dim theWordArr As ArrayList = getBetweens(theWord, """w"":""", """")
                                            Dim totalWordNumer As Integer = 0
                                            For jj As Integer = 0 To theWordArr.Count - 1
                                                totalWordNumer += theWordArr.Item(jj).Length
                                            Next

                                            ' Spreads the span from the first word's start to the
                                            ' chunk's time evenly over the characters, e.g. time
                                            ' 250, theUsedTime 10, tfirstStartTime 10 and 5
                                            ' characters give (2.5 + 10 - 10) / 5 = 0.5 s per
                                            ' character.
                                            Dim thePerWordTime As Single = (strStartAndEndTime / 100.0F + theUsedTime - tfirstStartTime) / totalWordNumer

                                            If theWordArr.Count > 0 Then
                                                Dim tIndex As Integer = strWord.Length
                                                ' A length of 1 is taken as the placeholder from
                                                ' ReDim, so the first chunk's words start at index 0
                                                ' and overwrite it.
                                                If tIndex = 1 Then
                                                    tIndex = 0
                                                End If
                                                ReDim Preserve strWord(0 To tIndex + theWordArr.Count - 1)


                                                Dim thePreEndTime1 As Single = 0
                                                Dim thePreEndTimeString As String
                                                ' A word gets an ",ed:" start time when a match
                                                ' exists at index i + 1; otherwise it starts at
                                                ' theUsedTime.
                                                For i As Integer = 0 To theWordArr.Count - 1
                                                    m.word = "w" & theWordArr.Item(i)

                                                    '计算每个字的开始和结束时间.............................................................
                                                    If theMatches.Count > i + 1 Then

                                                        m.startTime = CSng(Int(GetAfter(theMatches.Item(i + 1).Value, ","))) / 100 + theUsedTime
                                                    Else
                                                        m.startTime = theUsedTime
                                                    End If

                                                    '如果当前字符和上一个字符连接,以前一个字符结尾的时间为当前字符的开始时间............
                                                    If theMatches.Count > i + 1 Then
                                                        thePreEndTimeString = GetAfter(theMatches.Item(i + 1).Value, ",")
                                                    Else
                                                        thePreEndTimeString = "0"
                                                    End If

                                                    ' With no own time, a later word starts where the
                                                    ' previous word ended, chaining the words end to
                                                    ' end.
                                                    If i > 0 And (thePreEndTimeString = "0") Then
                                                        m.startTime = thePreEndTime1
                                                    End If

                                                    If i = 0 Then
                                                        tfirstStartTime = m.startTime
                                                    End If

                                                    ' Inner words get a matched time or a length-based
                                                    ' estimate; the last word of the chunk ends at the
                                                    ' chunk's time.
                                                    If i < theWordArr.Count - 1 Then
                                                        If theMatches.Count > i + 2 Then
                                                            m.endTime = CSng(Int(GetAfter(theMatches.Item(i + 2).Value, ","))) / 100 + theUsedTime

                                                            If GetAfter(theMatches.Item(i + 2).Value, ",") = "0" Then
                                                                ' m.word carries the "w" prefix, so Length - 1 is
                                                                ' the word's own character count: "w你好" gives 2 ×
                                                                ' thePerWordTime.
                                                                m.endTime = m.startTime + (thePerWordTime * (m.word.Length - 1))
                                                            End If
                                                        Else
                                                            m.endTime = m.startTime + (thePerWordTime * (m.word.Length - 1))
                                                        End If
                                                    Else
                                                        m.endTime = strStartAndEndTime / 100.0F + theUsedTime
                                                    End If
                                                    thePreEndTime1 = m.endTime

                                                    strWord(tIndex + i) = m

                                                Next

                                            End If
                                        Next


                                        '保存文本，每个字的开始时间，每个字，每个字的结束时间三行依次输出到wav.txt文件中
                                        Dim sw As StreamWriter
                                        ' Retries every Waiting(1) with no limit until the file
                                        ' can be opened for writing.
                                        Do
                                            Try
                                                sw = New StreamWriter(theFilename_NoExtension & ".txt_1")
                                                Exit Do
                                            Catch ex As Exception
                                                Waiting(1)
                                            End Try

                                        Loop

                                        ' The first word is written as computed; each later word
                                        ' is clamped so it starts no earlier than the previous
                                        ' word's end and never ends before its own start.
                                        For i As Integer = 0 To strWord.Length - 1
                                            If i > 0 Then
                                                If strWord(i).startTime = 0 Then
                                                    strWord(i).startTime = strWord(i - 1).endTime
                                                End If

                                                If strWord(i).startTime < strWord(i - 1).endTime Then
                                                    strWord(i).startTime = strWord(i - 1).endTime
                                                End If

                                                Dim tPosition1 As Integer = InStr(strWord(i).word, "！", CompareMethod.Binary)
                                                Dim tPosition2 As Integer = InStr(strWord(i).word, "。", CompareMethod.Binary)
                                                Dim tPosition3 As Integer = InStr(strWord(i).word, "？", CompareMethod.Binary)

                                                Dim tPosition7 As Integer = InStr(strWord(i).word, "'?')", CompareMethod.Binary)
                                                Dim tPosition8 As Integer = InStr(strWord(i).word, "'.')", CompareMethod.Binary)
                                                Dim tPosition9 As Integer = InStr(strWord(i).word, "'!')", CompareMethod.Binary)


                                                ' A word with no sentence-ending mark (full-width
                                                ' ！。？ or the quoted ? . ! forms) gets at least 0.2
                                                ' s, for example start 3.0 and end 3.0 become 3.0 to
                                                ' 3.2. A word with such a mark may have zero length.
                                                If tPosition1 = 0 And tPosition2 = 0 And tPosition3 = 0 _
                                                    And tPosition7 = 0 And tPosition8 = 0 And tPosition9 = 0 Then

                                                    '.txt_1的文件是不带结束标点的，    
                                                    If strWord(i).endTime <= strWord(i).startTime Then
                                                        strWord(i).endTime = strWord(i).startTime + 0.2
                                                    End If
                                                Else
                                                    If strWord(i).endTime < strWord(i).startTime Then
                                                        strWord(i).endTime = strWord(i).startTime
                                                    End If
                                                End If
                                            End If

                                            ' The three-line record that TotalText and
                                            ' btnErrWordCheck_Click read back: start, "w" plus the
                                            ' word, end.
                                            sw.WriteLine(strWord(i).startTime)
                                            sw.WriteLine(strWord(i).word)
                                            sw.WriteLine(strWord(i).endTime)
                                        Next

                                        sw.Close()
                                    End If

                                    tEchoFlag = True
                                    ' The text thread starts only after piece 1's .txt_1 exists.
                                    If k = 1 Then
                                        theTextThread.Start()
                                    End If
                                Else
                                    tEchoFlag = False
                                    '语音转文字失败
                                    If ttResponseCount > 60 Then
                                        Exit Do
                                    End If
                                    WaitingSeconds(3)
                                    ttResponseCount += 3
                                End If

                            Loop

                            '8. 服务器内文本全部接收完成...
                            request = New RestRequest(theRootURL & theDel_RemoteFileURL, Method.GET)
                            request.AddParameter("theUserMail", theUserMail)
                            request.AddParameter("clientCode", theHardwareID)
                            client.Timeout = 150000
                            response = client.Execute(request)
                            ' An accepted upload clears the failure count, so the limit below
                            ' applies only to failures in a row.
                            tTryNumber = 0
                        Else

                            ' A reply other than "Received" uploads the same piece again after a
                            ' short wait.
                            tTryNumber += 1
                            Waiting(0.25)
                        End If

                        ' The sixth failed upload in a row shows the disconnect message and leaves
                        ' the whole function.
                        If tTryNumber > 5 Then
                            If cbxUILanguage.Checked = True Then
                                MsgBox("抱歉，您的网络断开，稍后处理...", MsgBoxStyle.OkOnly, "连接断开")
                            Else
                                MsgBox("Sorry, network is disconnected...", MsgBoxStyle.OkOnly, "连接断开")
                            End If

                            Exit Function
                        End If
                    Loop

                    ' For example, with 4 pieces, piece k = 1 sets the bar to 2 / 4 × 100 = 50,
                    ' and the last piece sets it to 100.
                    If tEchoFlag = True And k > 0 Then
                        pgbProcessing.Value = theIndex / strA.Length * 100
                        pgbProcessing_Value_Float = pgbProcessing.Value
                    End If

                    tFlag = True

                    tFailNumber = 0
                Catch ex As Exception
                    ' Any exception reruns the whole piece from the upload. The seventh exception
                    ' in a row ends the function.
                    If tFailNumber > 5 Then
                        If cbxUILanguage.Checked = True Then
                            MsgBox("抱歉，您的网络断开，稍后处理...", MsgBoxStyle.OkOnly, "连接断开")
                        Else
                            MsgBox("Sorry, network is disconnected...", MsgBoxStyle.OkOnly, "连接断开")
                        End If

                        Exit Function
                    End If
                    tFailNumber += 1
                    tFlag = False
                    Waiting(0.25)
                End Try
            Loop Until tFlag = True

        Next k

        '删除所有分片wav和.theUsedTime文件；.txt_1留给后面的步骤......................................
        For k As Integer = 0 To strA.Length - 1

            ' Deletes the uploaded pieces and their .theUsedTime files; each piece's .txt_1 file
            ' stays.
            Dim theFile As String = Trim(tbxWav.Text) & theWavDir & k & ".wav"
            File.Delete(theFile)

            theFile = Trim(tbxWav.Text) & theWavDir & k & ".theUsedTime"
            File.Delete(theFile)
        Next

        ' Marks the conversion as complete. The early exits above never reach this line.
        theTd_PiceToText_State = 2
        pgbProcessing.Value = 100
        pgbProcessing_Value_Float = pgbProcessing.Value
        If cbxUILanguage.Checked = True Then
            tbxProcessing.Text = "语音转文字分片已完成。"
        Else
            tbxProcessing.Text = "Piced speech to text completed..."
        End If
        WaitingSeconds(2)
        pgbProcessing.Value = 0
        pgbProcessing_Value_Float = pgbProcessing.Value

        ' Saves the project before the marker file below is created.
        saveProj()
        ' The recognition is done: btnTotalAI_Click finds this file and reuses the words until
        ' cbxReRecognite is ticked.
        File.CreateText(Trim(tbxWav.Text) & ".azure.txt").Dispose()
        ' Hands the next stage its step name.
        theProcessStep = "开始编码"
    End Function


    ''' <summary>
    ''' Joins the words of pieces 0 to n-1 in order into one .txt named after the audio, where n is
    ''' the count of .txt_1 files. Returns False on any exception.
    ''' </summary>
    Public Function TotalText() As Boolean
        ' Expects the piece files to be named 0.txt_1 and onward; a gap in the numbering makes the
        ' open fail, and the function returns False.
        Dim thesw As StreamWriter = Nothing
        Try
            Dim tempLine As String
            thesw = New StreamWriter(Trim(tbxWav.Text) & theWavDir & getFileName_From_TotalPath(Trim(tbxWav.Text)) & ".txt")
            Dim strFiles As String() = Directory.GetFiles(Trim(tbxWav.Text) & theWavDir, "*.txt_1")
            Dim tI As Integer
            For tI = 0 To strFiles.Length - 1

                Dim theSr As StreamReader = New StreamReader(Trim(tbxWav.Text) & theWavDir & tI & ".txt_1")
                Dim tWord As String = ""
                Do
                    tempLine = theSr.ReadLine()

                    ' VB's InStr gives 0 for Nothing, so end of file reaches the ElseIf. Time
                    ' lines have no "w" and are skipped.
                    If InStr(tempLine, "w") > 0 Then
                        tWord &= Strings.Right(tempLine, tempLine.Length - 1)
                    ElseIf tempLine Is Nothing Then
                        Exit Do
                    End If
                Loop


                theSr.Close()

                ' Words are joined with no separator, and each piece follows straight on from the
                ' one before.
                thesw.Write(tWord)
            Next tI
            thesw.Close()

            ' Opens Explorer with the new text file selected.
            Shell("Explorer.exe /select," & """" & Trim(tbxWav.Text) & theWavDir & getFileName_From_TotalPath(Trim(tbxWav.Text)) & ".txt" & """", AppWinStyle.NormalFocus)

            TotalText = True
        Catch ex As Exception
            If thesw IsNot Nothing Then thesw.Close()
            TotalText = False
        End Try

    End Function


    ''' <summary>
    ''' Shows the recognised words of the open project in frmWordShow, one box a word, to find and
    ''' replace. theTimes1, theWords and theTimes2 take each word's start, text and end from the
    ''' pieces' .txt_1 records, in piece order; an edit in a box goes back to theWords, which
    ''' frmWordShow saves as the project's records for the next run.
    ''' </summary>
    Private Sub btnErrWordCheck_Click(sender As Object, e As EventArgs) Handles btnErrWordCheck.Click
        Try
            Dim theLines As New List(Of String)
            ' Piece files are read by number, from 0 up to the count of .txt_1 files in the
            ' folder.
            For i As Integer = 0 To Directory.GetFiles(Trim(tbxWav.Text) & theWavDir, "*.txt_1").Length - 1
                theLines.AddRange(File.ReadAllLines(Trim(tbxWav.Text) & theWavDir & i & ".txt_1"))
            Next
            ' Integer division drops a trailing incomplete record; with no lines the arrays are
            ' redimensioned to length zero.
            Dim theCount As Integer = theLines.Count \ 3
            ReDim theTimes1(theCount - 1), theWords(theCount - 1), theTimes2(theCount - 1)
            frmWordShow.pnlWord.Controls.Clear()
            For i As Integer = 0 To theCount - 1
                theTimes1(i) = theLines(i * 3)
                ' Drops the "w" prefix of the word line.
                theWords(i) = Mid(theLines(i * 3 + 1), 2)
                theTimes2(i) = theLines(i * 3 + 2)
                Dim theBox As New TextBox
                theBox.Text = theWords(i)
                theBox.Tag = i
                theBox.Width = 100
                ' Nine boxes a row at 105 px steps and 25 px rows, e.g. box 10 lands at (105, 25).
                theBox.Location = New Point((i Mod 9) * 105, (i \ 9) * 25)
                ' The Tag holds the word's index, so the handler writes the edited text back to
                ' the matching slot.
                AddHandler theBox.TextChanged, Sub(box As Object, args As EventArgs) theWords(box.Tag) = box.Text
                frmWordShow.pnlWord.Controls.Add(theBox)
            Next
            frmWordShow.Show()
        Catch ex As Exception
            ' Any failure, including a missing folder, shows the same not-found message.
            If cbxUILanguage.Checked = True Then
                MsgBox("没有找到识别完成的字幕文件。", , "提示")
            Else
                MsgBox("Didn't find the video text files.", , "提示")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Moves the bar forward by 1 after each Waiting(3.5) until it reaches 100, keeping the
    ''' fractional copy equal to the bar.
    ''' </summary>
    Public Function showConnect()

        pgbProcessing_Value_Float = pgbProcessing.Value

        Do Until pgbProcessing.Value >= 100
            pgbProcessing.Value += 1

            pgbProcessing_Value_Float = pgbProcessing.Value
            Waiting(3.5)
        Loop

    End Function


    ''' <summary>
    ''' Adds 100 / thePiceNum / 30 to the fractional copy after each WaitingSeconds(1), and raises
    ''' the bar by 1 whenever the copy is at least 1 ahead. With 4 pieces, for example, that adds
    ''' about 0.83 per second, so a piece fills its share in about 30 s.
    ''' </summary>
    Public Function showRecognition()
        Do Until pgbProcessing.Value >= 100
            If pgbProcessing.Value < 100 Then
                pgbProcessing_Value_Float += 100 / thePiceNum / 30
                If pgbProcessing_Value_Float - pgbProcessing.Value >= 1 Then
                    pgbProcessing.Value += 1
                End If

            Else
                pgbProcessing.Value = 95

            End If

            WaitingSeconds(1)


        Loop
    End Function

    ''' <summary>
    ''' Moves the bar forward by 1 after each Waiting(10) until it reaches 100, keeping the
    ''' fractional copy in step.
    ''' </summary>
    Public Function showRevising()
        Do Until pgbProcessing.Value >= 100
            pgbProcessing.Value += 1
            pgbProcessing_Value_Float = pgbProcessing.Value
            Waiting(10)
        Loop

    End Function

End Class
