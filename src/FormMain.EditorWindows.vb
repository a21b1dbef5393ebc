' Drives a desktop video editor through simulated mouse and keyboard input placed at fixed offsets
' from located window rectangles, measures and cuts audio files by running ffmpeg in a hidden
' command shell, and builds timestamps, signatures and uploads for a web API. Editor windows are
' found by intersecting the top-level handles of the editor's process with those of a window
' class, keeping only visible ones, and the first match anchors every click position. Seconds are
' turned into H:M:S:F timecode at 25 fps before being typed, and itemWinInsertTopOneToTimeline
' calls timeLineSetTime first so the insert lands at the requested time. Shared form state
' includes the captured bitmap, the editor handle and the hover-window array polled by a timer.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports Newtonsoft.Json
Imports System.Drawing.Imaging
Imports System.Timers
Imports System.IO
Imports System.Threading
Imports System.Management
Imports Microsoft.Win32
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports RestSharp


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>获取宽度？ Left到Right，Top到Bottom。（毫秒值是便于计算而预设的，实际在计算时无所谓）</summary>
    Private Function GetDaleWidth(ByRef theDale As struAudioDale, thePeaks As ArrayList) As Single
        ' The width is written into theDale through ByRef; callers read theDale rather than this
        ' return value.
        Dim Result As Single
        ' 20000 is a sentinel meaning no peak found on that side. A peak exactly 20000 or more
        ' away is also never recorded.
        Dim LeftTime As Single = 20000
        Dim RightTime As Single = 20000
        Dim AD As struAudioDale '这是尖顶的数据，结构体通过引用传址。

        ' Keeps the smallest distance to a peak on each side of the dale. A peak at exactly the
        ' dale's time falls into neither branch and is ignored.
        For Each AD In thePeaks                                                                                   '遍历数组。 拿结构体值类型和当前时间，和后面的尖处，ad处，调用ad结构体。
            If AD.theTime < theDale.theTime Then
                If theDale.theTime - AD.theTime < LeftTime Then LeftTime = theDale.theTime - AD.theTime
            ElseIf AD.theTime > theDale.theTime Then
                If AD.theTime - theDale.theTime < RightTime Then RightTime = AD.theTime - theDale.theTime
            End If
        Next
        ' A dale with no peak before it or no peak after it gets zero width and zero bounds.
        ' Example: dale at 5000 with peaks at 3000, 4200 and 6500 gives Left 800 and Right 1500,
        ' so Width 2300, LeftTime 4200 and RightTime 6500.
        If LeftTime = 20000 Or RightTime = 20000 Then
            theDale.Width = 0                             '还是要能查一下值的是否为空。
            theDale.LeftTime = 0
            theDale.RightTime = 0
        Else
            theDale.Width = LeftTime + RightTime         '结构体中的宽度值。
            theDale.LeftTime = theDale.theTime - LeftTime        '结构体的左值和右值。
            theDale.RightTime = theDale.theTime + RightTime
        End If
        Return Result
    End Function

    Private Function prOpenProj(Optional theSpeed As Single = 1) As Boolean

    End Function
    Private Sub saveLayout(Optional theSpeed As Single = 1)

        ' The window must be in front before its screen pixels are captured below, or the capture
        ' would show whatever covers it.
        WindowHelper.SetWindowForeground(CStr(thePrFrmHandle), 1)

        thePoint = WindowHelper.GetWinPos(thePrFrmHandle)
        ' Positions are offsets from the window's top-left corner, so they hold only for the
        ' layout this was built against. The later False calls pass small values such as (0, 15),
        ' unlike the window-based coordinates of the True calls.
        fl_Mouse.MoveTo(thePoint.X + 360, thePoint.Y + 40, True, theSpeed)
        fl_Mouse.ClickL(1)

        fl_Mouse.MoveTo(0, 15, False, theSpeed)
        fl_Mouse.MoveTo(232, 0, False, theSpeed)

        ' Captures an 80 by 190 region of the screen into the shared theBitMap field. The template
        ' is searched only inside this region, so the match is relative to its corner.
        Me.theBitMap = fl_Image.CopyScreen(Me, False, thePoint.X + 540, thePoint.Y + 190, 80, 190, 1)

        Dim imgBit As Bitmap = Bitmap.FromFile(Application.StartupPath & ".\Imgs\save.layout.png")

        ' Parameter values are passed as they stand to the helper's template search.
        Dim theLocation As Point = fl_Image.FindIMG_In_IMG3(theBitMap, imgBit, 15, 15, 77)
        imgBit.Dispose()

        ' Converts the match back to screen coordinates by adding the capture origin (540, 190)
        ' and then nudges (30, 5) into the matched item before clicking.
        fl_Mouse.MoveTo(thePoint.X + 540 + theLocation.X + 30, thePoint.Y + 190 + theLocation.Y + 5, True, 1)
        fl_Mouse.ClickL(1)
    End Sub
    Private Function openTimelineFrameByTitleAndLayout()
        ' Handle lookup: a handle must appear in both the process list and the class list and be
        ' visible. If nothing qualifies, theOnlyWinArr(0) throws.
        Dim theOnlyWinArr As New ArrayList
        Dim theProsArr As New ArrayList
        Dim theClassesArr As New ArrayList

        theProsArr = WindowHelper.getTophandles_by_ProcessName("AdobePremiere")
        theClassesArr = WindowHelper.getTophandles_by_ClassName("Premiere Pro")

        For Each p1 As Integer In theProsArr
            For Each p2 As Integer In theClassesArr
                If p1 = p2 And WindowHelper.GetWinVisibility(p1) = True Then
                    theOnlyWinArr.Add(p1)
                End If
            Next
        Next

        Dim theRec As Rectangle = WindowHelper.GetWinRec(theOnlyWinArr(0))
        ' Drags from a fixed point near the top-left of the main window to near its bottom-right
        ' corner. The second drag ends 20 px further right.
        fl_Mouse.MoveTo(theRec.X + 80, theRec.Y + 145, True, 1)
        fl_Mouse.DownL()
        fl_Mouse.MoveTo(theRec.Right - 40, theRec.Bottom - 15, True, 1)
        fl_Mouse.UpL()
        fl_Time.Waiting(1)

        fl_Mouse.MoveTo(theRec.X + 80, theRec.Y + 145, True, 1)
        fl_Mouse.DownL()
        fl_Mouse.MoveTo(theRec.Right - 20, theRec.Bottom - 15, True, 1)
        fl_Mouse.UpL()
        fl_Time.Waiting(1)

        fl_Key.SendKey("CTRL+A", "®", "y00", True, 1)

        fl_Time.Waiting(1)

        fl_Key.SendKey("CTRL+A", "®", "y10", True, 1)

        '找到窗口，实际上是时间窗口的位置就是估值一个就行，关键是要打开窗口。
    End Function
    Private Function initTimelineChannal()
        ' Uses the first window of the timeline class; an empty list throws on index 0.
        Dim theWinArr As ArrayList = WindowHelper.getTophandles_by_ClassName("Premiere Timeline")                '这里传址写法 ArrayList{整数，整数}
        Dim theRec As Rectangle = WindowHelper.GetWinRec(theWinArr(0))
        fl_Mouse.MoveTo(theRec.Left + 25, theRec.Top + 230, True, 1)
        fl_Mouse.ClickL(1)

    End Function
    Private Function savePrProj() As Boolean
        Dim theWinArr As ArrayList = WindowHelper.getTophandles_by_ClassName("Premiere Timeline")                '这里传址写法 ArrayList{整数，整数}
        Dim thePoint As Point = WindowHelper.GetWinPos(theWinArr(0))
        ' Clicks near the timeline window's top-left corner, then clicks again at a 145 px
        ' vertical offset. Returns True without checking that anything was saved.
        fl_Mouse.MoveTo(thePoint.X + 30, thePoint.Y + 35, True, 1)
        fl_Mouse.ClickL(1)
        fl_Mouse.MoveTo(0, 145, False, 1)
        fl_Mouse.ClickL(1)
        Return True
    End Function
    Private Function timeLineSetTime(theTimeStr As Single) As Boolean
        ' Example: 12.2 s becomes "0:0:12:5" at 25 fps, which is then typed after clicking the
        ' timecode field at (35, 90).
        Dim theTimeStr0 = secondsToHHMMSSFF(theTimeStr, 25)
        Dim theWinArr1 As ArrayList = WindowHelper.getTophandles_by_ClassName("Premiere Timeline")                '这里传址写法 ArrayList{整数，整数}
        Dim theRec As Rectangle = WindowHelper.GetWinRec(theWinArr1(0))
        fl_Mouse.MoveTo(theRec.Left + 35, theRec.Top + 90, True, 1)
        fl_Mouse.ClickL(1)
        fl_Key.SendKey("CTRL+A", "®" & theTimeStr0, "y10", True, 1)
        Return True
    End Function

    Private Function itemWinInsertTopOneToTimeline(theStartTime As Single) As Boolean

        ' Moves the timeline to the start time first so the inserted item is placed there.
        Call timeLineSetTime(theStartTime)

        Dim theOnlyWinArr As New ArrayList
        Dim theProsArr As New ArrayList
        Dim theClassesArr As New ArrayList

        theProsArr = WindowHelper.getTophandles_by_ProcessName("AdobePremiere")
        theClassesArr = WindowHelper.getTophandles_by_ClassName("Premiere Pro")

        For Each p1 As Integer In theProsArr
            For Each p2 As Integer In theClassesArr
                If p1 = p2 And WindowHelper.GetWinVisibility(p1) = True Then
                    theOnlyWinArr.Add(p1)
                End If
            Next
        Next

        Dim theRec As Rectangle = WindowHelper.GetWinRec(theOnlyWinArr(0))
        fl_Mouse.MoveTo(theRec.X + 85, theRec.Y + 135, True, 1)
        fl_Mouse.ClickR(1)
        ' After the right-click, a relative move of (30, 395) selects a context-menu entry; the
        ' result depends on the menu layout staying the same.
        fl_Mouse.MoveTo(30, 395, False, 1)
        fl_Mouse.ClickL(1)
    End Function
    Private Function itemWinSetTopOneLength(theTimeStr As Single) As Boolean
        Dim theTimeStr0 = secondsToHHMMSSFF(theTimeStr, 25)

        Dim theOnlyWinArr As New ArrayList
        Dim theProsArr As New ArrayList
        Dim theClassesArr As New ArrayList

        theProsArr = WindowHelper.getTophandles_by_ProcessName("AdobePremiere")
        theClassesArr = WindowHelper.getTophandles_by_ClassName("Premiere Pro")

        For Each p1 As Integer In theProsArr
            For Each p2 As Integer In theClassesArr
                If p1 = p2 And WindowHelper.GetWinVisibility(p1) = True Then
                    theOnlyWinArr.Add(p1)
                End If
            Next
        Next

        Dim theRec As Rectangle = WindowHelper.GetWinRec(theOnlyWinArr(0))
        fl_Mouse.MoveTo(theRec.X + 85, theRec.Y + 135, True, 1)
        fl_Mouse.ClickR(1)
        ' Same context menu as the insert, but the entry at a 550 px offset opens a dialog that is
        ' found below by its window class.
        fl_Mouse.MoveTo(30, 550, False, 1)
        fl_Mouse.ClickL(1)
        ' Waits for the dialog to appear before enumerating windows; without the pause the class
        ' lookup can come back empty and index 0 throws.
        fl_Time.Waiting(1)

        theOnlyWinArr.Clear()
        theProsArr.Clear()
        theClassesArr.Clear()

        theProsArr = WindowHelper.getTophandles_by_ProcessName("AdobePremiere")
        theClassesArr = WindowHelper.getTophandles_by_ClassName("ATOM")

        For Each p1 As Integer In theProsArr
            For Each p2 As Integer In theClassesArr
                If p1 = p2 And WindowHelper.GetWinVisibility(p1) = True Then
                    theOnlyWinArr.Add(p1)
                End If
            Next
        Next


        theRec = WindowHelper.GetWinRec(theOnlyWinArr(0))
        fl_Mouse.MoveTo(theRec.X + 120, theRec.Y + 105, True, 1)
        fl_Mouse.ClickL(1)
        ' Types the timecode into the dialog field clicked at (120, 105), then waits before
        ' sending the final keys.
        fl_Key.SendKey("CTRL+A", "®" & theTimeStr0, "", True, 1)
        fl_Time.Waiting(1)

        fl_Key.SendKey("", "", "y10", True, 1)
    End Function
    Public Shared Function ToBase64String(value As String) As String
        ' 移除非ascii字符
        value = value.Replace("?", "")

        If value Is Nothing OrElse value = "" Then
            Return ""
        End If

        Dim binary As Byte() = Encoding.UTF8.GetBytes(value)
        Return Convert.ToBase64String(binary)
    End Function
    Public Shared Function MD5String(api_key As String, x_time As String, x_param As String) As String

        Dim md5hash As MD5 = MD5.Create()

        ' 然后，把密钥api_key、时间戳x_time、x_param参数拼接在一起：
        Dim waitMD5 As String = api_key + x_time + x_param

        ' 最终，把拼接后的字符串mdsignstr，使用UTF-8编码，并执行md5哈希运算,然后转为小写获取32位生成结果，即为接口鉴权所需的sign参数：

        Dim bytes As Byte() = Encoding.UTF8.GetBytes(waitMD5)

        Dim result As Byte() = md5hash.ComputeHash(bytes)

        Dim sb As New StringBuilder()

        ' 获取十六进制格式的MD5值
        For Each b As Byte In result
            ' "x2" writes each byte as two lowercase hex digits, so the 16-byte hash becomes 32
            ' characters.
            sb.Append(b.ToString("x2"))
        Next

        Return sb.ToString().ToLower()

    End Function
    Public Shared Function GetTimeStamp(bflag As Boolean) As String
        ' Unix epoch time in UTC. True gives seconds, False gives milliseconds; Convert.ToInt64
        ' rounds the fractional part.
        Dim ts As TimeSpan = DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Dim retval As String = String.Empty
        If bflag Then
            retval = Convert.ToInt64(ts.TotalSeconds).ToString()
        Else
            retval = Convert.ToInt64(ts.TotalMilliseconds).ToString()
        End If
        Return retval
    End Function

    Public Function UploadFilePost(postUrl As String, postFilepath As String, filePostname As String, postDataStr As String) As String
        Dim client As New RestClient()
        Dim request As New RestRequest(postUrl, Method.POST)
        request.AddHeader("Content-Type", "application/json")
        ' The file and the "title" field are attached only when the path exists; otherwise the
        ' request goes out with just the JSON header and no body.
        If postFilepath IsNot Nothing And System.IO.File.Exists(postFilepath) = True Then
            request.AddFile(filePostname, postFilepath)
            request.AddParameter("title", postDataStr)
        End If
        ' Timeout is in milliseconds, so 60 seconds.
        client.Timeout = 60000
        Dim response As IRestResponse = client.Execute(request)
        Return response.Content
    End Function

    Public Shared Function executeCMD_getINFO(theCDPath As String, Command As String) As String
        ' Any trailing "&" is removed before "&exit" is appended, so "dir &" becomes "dir&exit".
        ' The exit lets cmd end, which is what lets ReadToEnd return.
        Command = Command.Trim().TrimEnd("&"c) & "&exit"

        Using p As New Process()
            p.StartInfo.FileName = "cmd.exe"
            ' 指定启动进程是需要的信息
            p.StartInfo.UseShellExecute = False
            '这里设置DOS的命令输入模式
            p.StartInfo.RedirectStandardInput = True
            '这里设置DOS的输出模式
            p.StartInfo.RedirectStandardOutput = True
            p.StartInfo.RedirectStandardError = True
            '设置不显示DOS命令行窗口
            p.StartInfo.CreateNoWindow = True
            '启动CMD
            p.Start()
            ' The commands are written in order: change directory, extend PATH, then the command.
            ' Each runs in the same shell session.
            p.StandardInput.WriteLine("cd " & theCDPath)
            p.StandardInput.AutoFlush = True
            p.StandardInput.WriteLine("path %path%;")
            p.StandardInput.AutoFlush = True
            '输入命令
            p.StandardInput.WriteLine(Command)
            '刷新缓冲器
            p.StandardInput.AutoFlush = True
            '将DOS的输出保存到实例化的StreamReader中
            Dim sr As StreamReader = p.StandardOutput
            Dim se As StreamReader = p.StandardError
            '捕获输出, standard error read beside standard output so neither pipe fills
            Dim theErr As Threading.Tasks.Task(Of String) = se.ReadToEndAsync()
            ' The returned text is standard output followed by standard error. ffmpeg prints its
            ' file information on standard error, so callers that parse it depend on this merge.
            Dim getmsg As String = sr.ReadToEnd() + theErr.Result
            '等待命令完成，否则下面的Close会将其强行退出
            p.WaitForExit()
            '关闭实例化的StreamReader
            p.Close()
            p.Dispose()
            '返回DOS的输出
            Return getmsg
        End Using
    End Function
    Private Function GetAudioDurationByFfmpegEXEinCMD(theFfmpegPath As String, theFileName As String) As Single
        ' Runs ffmpeg with only an input file, so it prints the stream information, including
        ' "Duration: HH:MM:SS.ss", and exits.
        Dim theStr As String = executeCMD_getINFO(Application.StartupPath, """" & theFfmpegPath & """ -i """ & theFileName & """")
        Dim thePattern0 As New System.Text.RegularExpressions.Regex("\.[mM][pP]3")
        Dim thePattern1 As New System.Text.RegularExpressions.Regex("\.[wW][aA][vV]")
        Dim thePattern2 As New System.Text.RegularExpressions.Regex("\.[fF][lL][aA][cC]")

        Dim theStrFinal As String
        ' WAV is tested first. Text up to "kb/s" is cut for WAV, and text up to "fltp" for MP3 and
        ' FLAC. Any other extension leaves an empty string, and indexing the first match below
        ' then throws.
        If thePattern1.IsMatch(theFileName) Then
            theStrFinal = Trim(fl_String.GetBetween(theStr, "Duration:", "kb/s"))
        ElseIf thePattern0.IsMatch(theFileName) Then
            theStrFinal = Trim(fl_String.GetBetween(theStr, "Duration:", "fltp"))
        ElseIf thePattern2.IsMatch(theFileName) Then
            theStrFinal = Trim(fl_String.GetBetween(theStr, "Duration:", "fltp"))
        Else
            theStrFinal = ""
        End If

        ' Each pattern's first match is used. For "00:03:25.47, start..." H comes from "00:", M
        ' from ":03:" and S from ":25.47".
        Dim pH As New System.Text.RegularExpressions.Regex("[0-9]{2}:")
        Dim pM As New System.Text.RegularExpressions.Regex(":[0-9]{2}:")
        Dim pS As New System.Text.RegularExpressions.Regex(":[0-9]{2}\.[0-9]{2}")

        Dim theMC0 As MatchCollection = pH.Matches(theStrFinal)
        Dim theMC1 As MatchCollection = pM.Matches(theStrFinal)
        Dim theMC2 As MatchCollection = pS.Matches(theStrFinal)

        Dim H As Integer = Mid(theMC0(0).ToString(), 1, 2)
        Dim M As Integer = Mid(theMC1(0).ToString(), 2, 2)
        ' Mid takes four characters from position 2, so ":25.47" gives 25.4 and only one decimal
        ' digit is kept. The example returns 0*3600 + 3*60 + 25.4 = 205.4 seconds.
        Dim S As Single = Mid(theMC2(0).ToString(), 2, 4)

        Return (H * 60 * 60 + M * 60) + S
    End Function
    Private Function secondsToHHMMSS(theSeconds As Single) As String
        ' Fields are not zero-padded: 3725.5 s gives H 1, M 2, S 5.5, so "1:2:5.5".
        Dim H As Integer = CInt(Math.Truncate(theSeconds / 3600))
        Dim M As Integer = CInt(Math.Truncate((theSeconds - H * 3600) / 60))
        Dim S As Single = theSeconds - H * 3600 - M * 60
        Dim theStr As String = H & ":" & M & ":" & S
        Return theStr
    End Function

    Private Function SplitAudioWithFfmpeg(theFfmpegPath As String, theAudioFile As String, Optional thePiceStart As Single = 0, Optional thePiceLong As Single = 60, Optional thePiceName As String = "", Optional theNextOut As Boolean = False, Optional thePCM As Boolean = False) As Boolean
        ' Both the start and the length use the H:M:S form; the length is passed to -t as a
        ' duration, not an end time.
        Dim HH1 As String = secondsToHHMMSS(thePiceStart)
        Dim HH2 As String = secondsToHHMMSS(thePiceLong)

        If thePiceName = "" Then
            ' Derives an output name next to the source. If the helper returns "song.mp3" for
            ' "C:\a\song.mp3", the name becomes "C:\a\song-mini.mp3", keeping the original
            ' four-character extension.
            thePiceName = Publics.getFileName_From_TotalPath(theAudioFile, "\")         '删除旧名称
            thePiceName = Mid(thePiceName, 1, thePiceName.Length - 4)

            thePiceName = Mid(theAudioFile, 1, theAudioFile.Length - thePiceName.Length - 4) & thePiceName & "-mini" & Mid(theAudioFile, theAudioFile.Length - 3, 4)

        End If

        Dim theStr As String = ""
        ' The extension is lower-cased first, so ".mp3" and ".wav" reach the first branch. Every
        ' other extension returns False without running ffmpeg.
        Select Case LCase(Strings.Right(theAudioFile, 4))
            Case ".mp3", ".wav"
                If thePCM Then
                    ' PCM mode converts to raw signed 16-bit little-endian audio at 8000 Hz mono.
                    ' The other branch copies the stream without re-encoding. With -ss after -i,
                    ' the seek is applied on the output side.
                    theStr = executeCMD_getINFO(Application.StartupPath, """" & theFfmpegPath & """ -i """ & theAudioFile & """ -f s16le -acodec pcm_s16le -ar 8000 -ac 1 -ss " & HH1 & " -t " & HH2 & " """ & thePiceName & """")
                Else
                    theStr = executeCMD_getINFO(Application.StartupPath, """" & theFfmpegPath & """ -i """ & theAudioFile & """ -acodec copy -ss " & HH1 & " -t " & HH2 & " """ & thePiceName & """")
                End If
                ' Returns True once ffmpeg has run; its output in theStr is not inspected.
                Return True
            Case Else
                Return False
        End Select

    End Function
    ''' <summary>
    ''' Fields are not zero-padded. The rate sets how many frames make up one second.
    ''' </summary>
    Private Function secondsToHHMMSSFF(theSeconds As Single, Optional theRate As Single = 25.0) As String
        Dim H As Integer = CInt(Math.Truncate(theSeconds / 3600))
        Dim M As Integer = CInt(Math.Truncate((theSeconds - H * 3600) / 60))
        Dim TruncS As Single = Math.Truncate(theSeconds - H * 3600 - M * 60)
        ' Frames are the rounded fraction times the rate. 65.5 s at 25 gives "0:1:5:12", because
        ' Math.Round rounds 12.5 to the even 12. A fraction that rounds up to a whole second, such
        ' as 0.99, carries into the next second: 65.99 s gives "0:1:6:0".
        Dim RoundFS As Single = Math.Round((theSeconds - H * 3600 - M * 60 - Math.Truncate(theSeconds - H * 3600 - M * 60)) * theRate)
        ' Rounding the seconds up gives a whole number with zero fraction, so the recursive call
        ' always takes the normal path.
        If RoundFS >= theRate Then Return secondsToHHMMSSFF(Math.Ceiling(theSeconds), theRate)
        Dim theStr As String = H & ":" & M & ":" & TruncS & ":" & RoundFS
        Return theStr
    End Function
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' Polls the cursor on each tick and shows only the overlay under it. Polling stops once
        ' catchFormHandle is set elsewhere, and the captured handle is then shown on the button.
        Dim thePos As Point = fl_Mouse.GetPos()
        showHoverWin(thePos)
        If catchFormHandle > 0 Then
            Timer3.Stop()
            Button12.Text = catchFormHandle
            Me.Show()
        End If
    End Sub
    Private Sub showHoverWin(thePos As Point)
        Try
            ' theRecs is the count of entries in theFS that are used. Bounds are inclusive on
            ' every edge, so overlapping forms can all show at once. Any exception is swallowed,
            ' and later forms are then left as they were.
            For i As Integer = 0 To theRecs - 1
                If thePos.X >= theFS(i).Left And thePos.X <= theFS(i).Right And thePos.Y >= theFS(i).Top And thePos.Y <= theFS(i).Bottom Then
                    theFS(i).Show()
                Else
                    theFS(i).Hide()
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
