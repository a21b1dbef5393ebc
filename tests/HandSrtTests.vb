Partial Module Tests

    ''' <summary>
    ''' Writes a script, chooses it with btnText2 as the user does, sets the options and one second
    ''' a character, runs btnTotalAI in Hand mode and gives back "text|start|end" a title.
    ''' </summary>
    Function RunHand(ByVal theText As String, ByVal theEncoding As Text.Encoding, Optional ByVal theOptions As Action(Of FormMain) = Nothing, Optional ByVal theForm As FormMain = Nothing) As List(Of String)
        ' With no form given, a new window chooses a new script file. With a form given, its
        ' earlier script stays, and theText only sets tbxTxtLen.
        If theForm Is Nothing Then
            theForm = ShowMainWindow()
            Dim theFile As String = Path.Combine(NewFolder(), "script.txt")
            File.WriteAllText(theFile, theText, theEncoding)
            FileToOpen = theFile
            theForm.btnText2.PerformClick()
        End If
        ' Options come after the script is chosen, since choosing it loads the project's settings,
        ' as ScriptProjectIsCreatedAndReopened shows.
        If theOptions IsNot Nothing Then theOptions(theForm)
        ' CR+LF counts as one character: "你好" CR+LF "世界和平" CR+LF is 10 characters, or 8 with LF,
        ' so the box gets "8".
        theForm.tbxTxtLen.Text = CStr(Replace(theText, vbCrLf, vbLf).Length)
        theForm.btnTotalAI.PerformClick()
        Dim theTitles As New List(Of String)
        Dim theFolder As String = theForm.tbxTitleFolder.Text
        ' Expects the titles numbered 0 to n-1, each as an i.json and an i.stimeconfig file.
        For i As Integer = 0 To Directory.GetFiles(theFolder, "*.json").Length - 1
            Dim theJson As String = File.ReadAllText(Path.Combine(theFolder, i & ".json"))
            Dim theTimes As String() = File.ReadAllLines(Path.Combine(theFolder, i & ".stimeconfig"))
            ' Times are rounded to two places, giving for example "你好|0.1|2.1".
            theTitles.Add(Newtonsoft.Json.Linq.JObject.Parse(theJson)("Column").ToString() & "|" & Math.Round(CDbl(theTimes(0)), 2) & "|" & Math.Round(CDbl(theTimes(1)), 2))
        Next
        Return theTitles
    End Function

    ''' <summary>
    ''' Between("Duration: 00:00:05.12, start", "Duration: ", ",") gives "00:00:05.12". Substring
    ''' throws if theEnd is absent after the start.
    ''' </summary>
    Function Between(ByVal theText As String, ByVal theStart As String, ByVal theEnd As String) As String
        Dim i As Integer = theText.IndexOf(theStart) + theStart.Length
        Return theText.Substring(i, theText.IndexOf(theEnd, i) - i)
    End Function

    Sub HandScriptBecomesTitles()
        Dim theForm As FormMain = Nothing
        ' The options lambda captures the window RunHand creates, for the second run.
        Dim theTitles As List(Of String) = RunHand("你好" & vbCrLf & "世界和平" & vbCrLf, New Text.UTF8Encoding(False), Sub(f) theForm = f)
        ' At one second a character with 0.1 s gaps, two characters run 0.1 to 2.1 and four run
        ' 2.2 to 6.2.
        Check(String.Join(";", theTitles) = "你好|0.1|2.1;世界和平|2.2|6.2", String.Join(";", theTitles))
        Dim theFolder As String = theForm.tbxTitleFolder.Text
        ' Two characters plus one gives 3.
        Check(File.ReadAllText(Path.Combine(theFolder, "0.json")).Contains("""Tit_start"": 3,"), "tit_start is not the title length plus one")
        ' The encoding is unused, because no new file is written when a form is passed.
        theTitles = RunHand("你好" & vbCrLf & "世界和平" & vbCrLf, Nothing, Nothing, theForm)
        Check(theForm.tbxTitleFolder.Text <> theFolder And theForm.tbxTitleFolder.Text.EndsWith(" - 拷贝 1"), "a full title folder was written again: " & theForm.tbxTitleFolder.Text)
        ' The first folder keeps its four files, 0.json, 1.json and their two .stimeconfig files,
        ' untouched.
        Check(Directory.GetFiles(theFolder).Length = 4 And theTitles.Count = 2, "the second run did not go to the new folder")
        Check(theForm.btnTotalAI.Enabled And theForm.Visible, "the window is not usable after the run")
    End Sub

    Sub HandSplitOptions()
        Dim theTitles As List(Of String) = RunHand("Hello big world", New Text.UTF8Encoding(False), Sub(f) f.cbxSplit_Space.PerformClick())
        ' Five, three and five seconds with 0.1 s gaps: 0.1–5.1, 5.2–8.2, 8.3–13.3.
        Check(String.Join(";", theTitles) = "Hello|0.1|5.1;big|5.2|8.2;world|8.3|13.3", "space: " & String.Join(";", theTitles))
        theTitles = RunHand("你好，世界（和平）", New Text.UTF8Encoding(False), Sub(f) f.cbxSplit_Dot.PerformClick())
        ' The full-width comma and brackets split the line, and only the titles' text is compared.
        Check(theTitles.Select(Function(t) t.Split("|"c)(0)).SequenceEqual({"你好", "世界", "和平"}), "punctuation: " & String.Join(";", theTitles))
    End Sub

    Sub HandInsertOptions()
        ' &H201C and &H201D are the curly opening and closing double quotes around the middle
        ' word.
        Dim theLine As String = "他说" & ChrW(&H201C) & "你好" & ChrW(&H201D) & "世界"
        Dim theHalf As List(Of String) = RunHand(theLine, New Text.UTF8Encoding(False), Sub(f) f.cbxInst_Half.PerformClick())
        Check(theHalf(0).StartsWith("他说" & vbLf & "你好" & vbLf & "世界|"), "half: " & theHalf(0))
        Dim theTotal As List(Of String) = RunHand(theLine, New Text.UTF8Encoding(False), Sub(f) f.cbxInst_Total.PerformClick())
        Check(theTotal(0).StartsWith("他说" & vbTab & "你好" & vbTab & "世界|"), "total: " & theTotal(0))
        Dim theNo As List(Of String) = RunHand(theLine, New Text.UTF8Encoding(False), Sub(f) f.cbxInst_No.PerformClick())
        Check(theNo(0).StartsWith(theLine & "|"), "no: " & theNo(0))
        ' Straight quotes stay in the title, escaped in its JSON, and count in its time.
        theNo = RunHand("他说""你好""世界", New Text.UTF8Encoding(False), Sub(f) f.cbxInst_No.PerformClick())
        ' Eight characters, the two straight quotes included, give 0.1 to 8.1.
        Check(theNo(0) = "他说""你好""世界|0.1|8.1", "quotes: " & theNo(0))
    End Sub

    Sub HandScriptCharsets()
        Dim theText As String = "你好" & vbCrLf & "世界和平"
        Dim theExpected As String = "你好|0.1|2.1;世界和平|2.2|6.2"
        ' Encoding.UTF8 and Encoding.Unicode write a byte order mark and GB2312 writes none. Each
        ' must read back as the same titles.
        For Each theEncoding As Text.Encoding In {Text.Encoding.UTF8, Text.Encoding.Unicode, Text.Encoding.GetEncoding("GB2312")}
            Dim theTitles As String = String.Join(";", RunHand(theText, theEncoding))
            Check(theTitles = theExpected, theEncoding.WebName & " read as " & theTitles)
        Next
    End Sub

    Sub MissingScriptOrSubtitleGetsMessage()
        Dim theForm As FormMain = ShowMainWindow()
        ' The folder is new and empty, so the script path never exists.
        theForm.tbxTextHand.Text = Path.Combine(NewFolder(), "gone.txt")
        theForm.btnTotalAI.PerformClick()
        Check(Messages.Any(Function(m) m.Contains("请输入有效的字幕（文本）文件")), "a missing script got no message")
        theForm.tbxSrt.Text = Path.Combine(NewFolder(), "gone.srt")
        theForm.btnTotalAI.PerformClick()
        Check(Messages.Any(Function(m) m.Contains("请输入有效的字幕文件")), "a missing subtitle file got no message")
        theForm.tbxSrt.Text = Path.Combine(NewFolder(), "bad.srt")
        File.WriteAllText(theForm.tbxSrt.Text, "1" & vbCrLf & "no time here" & vbCrLf & "Hi" & vbCrLf & vbCrLf)
        ' A real title folder and rdbPrSp are set, so the run reaches the subtitle's contents and
        ' fails on the missing times.
        theForm.tbxTitleFolder.Text = NewFolder()
        theForm.rdbPrSp.PerformClick()
        theForm.btnTotalAI.PerformClick()
        Check(Messages.Any(Function(m) m.Contains("SRT 文件处理出错")), "a subtitle file without times got no message")
    End Sub

    Sub SrtCaptionsBecomeTimingFiles()
        Dim theForm As FormMain = ShowMainWindow()
        Dim theSrt As String = Path.Combine(NewFolder(), "talk.SRT")
        ' The first caption has two text lines, and the second has an hour part to test the time
        ' parsing.
        File.WriteAllText(theSrt, "1" & vbCrLf & "00:00:01,000 --> 00:00:02,500" & vbCrLf & "Hello" & vbCrLf & "there" & vbCrLf & vbCrLf &
                                  "2" & vbCrLf & "01:02:03,450 --> 01:02:05,000" & vbCrLf & "World" & vbCrLf & vbCrLf)
        Drop(theForm.tbxSrt, theSrt)
        Check(theForm.cbxMode_Srt.Checked And theForm.tbxTitleFolder.Text = theSrt & "(pt)\TitleFolder\", "the dropped subtitle file has no project")
        Check(theForm.rdbEdSc.Checked And theForm.tbxTempleteTitleFile.Text = theSrt, "the upper-case .SRT was not taken as the template")
        theForm.btnTotalAI.PerformClick()
        Dim theFolder As String = theForm.tbxTitleFolder.Text
        Check(File.ReadAllLines(Path.Combine(theFolder, "0-EdSc.TITLE.Time")).SequenceEqual({"1", "2.5"}), "caption 0 times")
        ' 1 h 2 min 3.450 s is 3600 + 120 + 3.45 = 3723.45 seconds.
        Check(File.ReadAllLines(Path.Combine(theFolder, "1-EdSc.TITLE.Time")).SequenceEqual({"3723.45", "3725"}), "01:02:03,450 is not 3723.45")
        theForm.btnTotalAI.PerformClick()
        ' The second run must go to a new folder ending in "_AutoV3_TITLE1" instead of the full
        ' one.
        Check(theForm.tbxTitleFolder.Text.EndsWith("_AutoV3_TITLE1") And File.Exists(Path.Combine(theForm.tbxTitleFolder.Text, "1-EdSc.TITLE.Time")), "a full title folder was written again")
        Dim theSoct As String = Path.Combine(NewFolder(), "talk.soct")
        ' The .soct file's Width and Height elements must set the size boxes.
        File.WriteAllText(theSoct, "<Width>720</Width><Height>400</Height>")
        Drop(theForm.tbxSrt, theSoct)
        Check(theForm.rdbPrSc.Checked And theForm.tbxWidth.Text = "720" And theForm.tbxHeight.Text = "400", "the dropped .soct did not set its size")
    End Sub

End Module
