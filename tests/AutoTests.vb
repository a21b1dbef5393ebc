Partial Module Tests

    ''' <summary>
    ''' The tests below need at least three heard words (nine record lines) and split the heard
    ''' words into thirds, so the speech has several short sentences.
    ''' </summary>
    Const theSpeech As String = "Good morning. Today we talk about the weather. It is sunny and warm outside."

    ''' <summary>Spoken English audio made with espeak-ng, as .wav or, through ffmpeg, as .mp3.</summary>
    Function Speak(ByVal theText As String, ByVal theFile As String) As String
        ' The .wav path comes from the requested file, so "talk.mp3" makes espeak-ng write
        ' "talk.wav" beside it for ffmpeg to convert. A .wav request keeps its own path.
        Dim theWav As String = Path.ChangeExtension(theFile, ".wav")
        ' -w writes the speech to the file instead of playing it. WaitForExit makes sure the file
        ' is complete before anything reads or converts it.
        Process.Start("espeak-ng", "-s 130 -w """ & theWav & """ """ & theText & """").WaitForExit()
        ' -y lets ffmpeg overwrite an earlier output. The intermediate .wav stays beside the .mp3.
        If theFile.EndsWith(".mp3") Then Process.Start("ffmpeg", "-y -loglevel error -i """ & theWav & """ """ & theFile & """").WaitForExit()
        ' Returns the requested path, not the intermediate .wav, so the program is given the
        ' chosen format.
        Return theFile
    End Function

    ''' <summary>Drops the audio on its box, sets the options and runs btnTotalAI; gives the project folder.</summary>
    Function RunAuto(ByVal theForm As FormMain, ByVal theAudio As String, Optional ByVal theScript As String = Nothing) As String
        ' Dropping the audio creates its project folder beside it, which
        ' AudioProjectIsCreatedAndReopened checks in detail.
        Drop(theForm.tbxWav, theAudio)
        Type(theForm.tbxTitleExLong, "0.2")
        ' FileToOpen is set before each click that opens a file. The fake .psd holds only the
        ' titlebgcrop element that PsdTemplateSetsSize shows gives an 800x600 size.
        FileToOpen = Path.Combine(Path.GetDirectoryName(theAudio), "cover.psd")
        File.WriteAllText(FileToOpen, "<titlebgcrop w=""800"" h=""600""/>")
        theForm.btnTempleteTitleFile.PerformClick()
        ' Without a script the run keeps the recognized words. With one, the script is chosen
        ' after the template and before the run.
        If theScript IsNot Nothing Then
            FileToOpen = theScript
            theForm.btnText2.PerformClick()
        End If
        theForm.btnTotalAI.PerformClick()
        ' Ends in "/" so callers append "step1/0.txt_1" and the like directly. It mixes with the
        ' "\" paths the program shows, and Windows accepts both separators.
        Return theAudio & ".proj/"
    End Function

    ''' <summary>
    ''' ffmpeg given only -i prints the stream info, including a line such as "Duration:
    ''' 00:00:05.12, start...", on standard error. Between cuts out "00:00:05.12" and TimeSpan.Parse
    ''' turns it into 5.12 seconds. The invariant culture keeps the "." read as the decimal point.
    ''' </summary>
    Function AudioSeconds(ByVal theAudio As String) As Double
        ' Redirecting standard error needs UseShellExecute off.
        Dim theInfo As New ProcessStartInfo("ffmpeg", "-i """ & theAudio & """") With {.UseShellExecute = False, .RedirectStandardError = True}
        Using theFfmpeg As Process = Process.Start(theInfo)
            Dim theTime As String = Between(theFfmpeg.StandardError.ReadToEnd(), "Duration: ", ",")
            Return TimeSpan.Parse(theTime, Globalization.CultureInfo.InvariantCulture).TotalSeconds
        End Using
    End Function

    ''' <summary>
    ''' Runs once for .wav and once for .mp3, each time with a new window and folder. It checks the
    ''' cut piece, its upload, the word records, the timing files and the joined text.
    ''' </summary>
    Sub AutoAudioBecomesWordsAndTitles()
        For Each theKind As String In {".wav", ".mp3"}
            Dim theForm As FormMain = ShowMainWindow()
            Dim theAudio As String = Speak(theSpeech, Path.Combine(NewFolder(), "talk" & theKind))
            Dim theProj As String = RunAuto(theForm, theAudio)
            ' step1/0.txt is the first cut piece of the audio, and it must not be empty.
            Check(File.Exists(theProj & "step1/0.txt") AndAlso New FileInfo(theProj & "step1/0.txt").Length > 0, theKind & ": no piece")
            Check(VendorLog().Contains("POST IATRemote theUserMail=&useType=使用时间免费版&clientCode=&Request_Remark=QueryFenmeNiaWavTxt_OnLine&wav=0.wav"), theKind & ": the piece was not uploaded")
            ' The file holds three lines for each word: start, word, end. Nine lines therefore
            ' means three words.
            Dim theWords As String() = File.ReadAllLines(theProj & "step1/0.txt_1")
            ' A length that is not a multiple of three would mean a record was cut short.
            Check(theWords.Length >= 9 AndAlso theWords.Length Mod 3 = 0, theKind & ": no words: " & String.Join(" ", theWords))
            Dim theLength As Double = AudioSeconds(theAudio)
            Dim theTimings As String() = Directory.GetFiles(theProj & "titles", "*.ttime")
            Check(theTimings.Length > 0, theKind & ": no timing files")
            ' Each .ttime file is read as a start line and an end line. CDbl throws if either is
            ' missing or not a number.
            For Each theTiming As String In theTimings
                Dim theTimes As String() = File.ReadAllLines(theTiming)
                Check(CDbl(theTimes(0)) >= 0 And CDbl(theTimes(0)) < CDbl(theTimes(1)) And CDbl(theTimes(1)) <= theLength, theKind & ": times " & String.Join("-", theTimes) & " outside " & theLength)
            Next
            ' The last title ends with the last word: no word at the end of the records is lost.
            Dim theLastEnd As Double = theTimings.Max(Function(t) CDbl(File.ReadAllLines(t)(1)))
            ' theWords.Last() is the end line of the last record, because records end with their
            ' end time. The 0.01 s allowance absorbs rounding.
            Check(Math.Abs(theLastEnd - CDbl(theWords.Last())) < 0.01, theKind & ": the last title ends at " & theLastEnd & ", the last word at " & theWords.Last())
            ' The words joined with no separator are what the program must write as its joined
            ' text.
            Dim theJoined As String = String.Concat(Words(theWords))
            ' WaitFor gives the program time to write the joined file after the click. The file is
            ' named after the audio, for example "talk.mp3.txt".
            Check(WaitFor(Function() File.Exists(theProj & "step1/talk" & theKind & ".txt")), theKind & ": no joined text")
            Check(File.ReadAllText(theProj & "step1/talk" & theKind & ".txt") = theJoined, theKind & ": the joined text is not the words")
        Next
    End Sub

    Function Words(ByVal theRecords As String()) As String()
        Return theRecords.Where(Function(w, i) i Mod 3 = 1).Select(Function(w) w.Substring(1)).ToArray()
    End Function

    Sub MixAlignsWordsWithScript()
        Dim theFolder As String = NewFolder()
        Dim theAudio As String = Speak(theSpeech, Path.Combine(theFolder, "talk.wav"))
        ' A first run without a script gives the words as heard.
        Dim theHeard As String() = Words(File.ReadAllLines(RunAuto(ShowMainWindow(), theAudio) & "step1/0.txt_1"))
        ' The script is what was heard with its second word written otherwise.
        Dim theScript As String = Path.Combine(theFolder, "script.txt")
        ' The Q's have the same length as the word they replace, so the script stays as long as
        ' what was heard and counts as close to the audio.
        Dim theNew As String = StrDup(theHeard(1).Length, "Q")
        Dim theText As String = String.Concat(theHeard.Select(Function(w, i) If(i = 1, theNew, w)))
        File.WriteAllText(theScript, theText)
        Dim theForm As FormMain = ShowMainWindow()
        ' A new window runs the same audio with the script, and the records must then carry the
        ' script's text exactly.
        Dim theAligned As String() = Words(File.ReadAllLines(RunAuto(theForm, theAudio, theScript) & "step1/0.txt_1"))
        Check(String.Concat(theAligned) = theText, "the words were not aligned with the script: " & String.Join(" ", theAligned))
        Check(Not Messages.Any(Function(m) m.Contains("请检查文本")), "a close script got the length warning")
        Check(Directory.GetFiles(theAudio & ".proj/titles", "*.ttime").Length > 0, "no titles from the aligned words")

        ' A script of three lines, with CR+LF and with LF, is aligned into whole records.
        Dim theThird As Integer = theHeard.Length \ 3
        Dim theLines As String() = {String.Concat(theHeard.Take(theThird)), String.Concat(theHeard.Skip(theThird).Take(theThird)), String.Concat(theHeard.Skip(theThird * 2))}
        For Each theEnd As String In {vbCrLf, vbLf}
            ' The name takes the line-ending length, so CR+LF writes lines2.txt and LF writes
            ' lines1.txt.
            theScript = Path.Combine(theFolder, "lines" & theEnd.Length & ".txt")
            File.WriteAllText(theScript, String.Join(theEnd, theLines))
            ' Old timing files are deleted first, so the check below sees only this run's output.
            For Each theTiming As String In Directory.GetFiles(theAudio & ".proj/titles", "*.ttime")
                File.Delete(theTiming)
            Next
            RunAuto(ShowMainWindow(), theAudio, theScript)
            Dim theRecords As String() = File.ReadAllLines(theAudio & ".proj/step1/0.txt_1")
            Check(theRecords.Length Mod 3 = 0 AndAlso theRecords.Where(Function(l, i) i Mod 3 <> 1).All(Function(t) IsNumeric(t)), "the script's line breaks split a record: " & String.Join("|", theRecords))
            Check(String.Concat(Words(theRecords)) = String.Concat(theLines), "the words are not the script's")
            Dim theTimings As String() = Directory.GetFiles(theAudio & ".proj/titles", "*.ttime")
            ' Every value in every timing file, start and end, must lie between 0 and the audio's
            ' length.
            Check(theTimings.Length > 0 AndAlso theTimings.All(Function(t) File.ReadAllLines(t).All(Function(x) CDbl(x) >= 0 And CDbl(x) <= AudioSeconds(theAudio))), "no timings inside the audio from a script of three lines")
        Next

        Dim theFar As String = Path.Combine(theFolder, "far.txt")
        ' 400 x's share nothing with the speech, so the program must warn about the mismatch.
        File.WriteAllText(theFar, StrDup(400, "x"))
        RunAuto(ShowMainWindow(), theAudio, theFar)
        Check(Messages.Any(Function(m) m.Contains("请检查文本及相应的wav文件")), "a script far from the audio got no warning")
    End Sub

    ''' <summary>
    ''' A minute and more of a steady tone has no quiet valley to split at: the first piece is cut
    ''' at its base length, 36.67 s, and the rest becomes the last piece.
    ''' </summary>
    Sub MinuteOfAudioIsCutInPieces()
        Dim theForm As FormMain = ShowMainWindow()
        Dim theAudio As String = Path.Combine(NewFolder(), "tone.wav")
        ' aevalsrc makes 70 seconds of a 440 Hz sine, so the audio has no quiet part to split at.
        Process.Start("ffmpeg", "-y -loglevel error -f lavfi -i ""aevalsrc=sin(440*2*PI*t):d=70"" """ & theAudio & """").WaitForExit()
        Dim theProj As String = RunAuto(theForm, theAudio)
        ' And, not AndAlso, so both file checks are evaluated.
        Check(File.Exists(theProj & "step1/0.txt") And File.Exists(theProj & "step1/1.txt"), "the audio was not cut in two pieces")
        ' The size in bytes divided by 16000 is taken as the length in seconds. 36.67 s is then
        ' about 586,700 bytes, and ±0.1 s allows about ±1,600 bytes.
        Dim theFirst As Double = New FileInfo(theProj & "step1/0.txt").Length / 16000
        Check(Math.Abs(theFirst - 36.67) < 0.1, "the first piece lasts " & theFirst & " s")
    End Sub

    Sub LongAudioIsRefused()
        Dim theForm As FormMain = ShowMainWindow()
        Dim theAudio As String = Path.Combine(NewFolder(), "long.wav")
        ' 120 seconds must be refused, while the 70 seconds above are cut, so the limit lies
        ' between the two.
        Process.Start("ffmpeg", "-y -loglevel error -f lavfi -i sine=frequency=440:duration=120 """ & theAudio & """").WaitForExit()
        Drop(theForm.tbxWav, theAudio)
        theForm.btnTotalAI.PerformClick()
        Check(Messages.Any(Function(m) m.StartsWith("Your audio is too long")), "two minutes of audio were not refused")
        ' Directory.GetFiles throws if step1 is absent, so the drop must still have made the
        ' folder, just left empty.
        Check(Directory.GetFiles(theAudio & ".proj/step1").Length = 0, "the refused audio was cut")
        Check(theForm.Visible And theForm.btnTotalAI.Enabled, "the window is not usable after the refusal")
    End Sub

    Sub WordCheckFindsReplacesAndSaves()
        Dim theAudio As String = Speak(theSpeech, Path.Combine(NewFolder(), "talk.wav"))
        Dim theForm As FormMain = ShowMainWindow()
        Dim theProj As String = RunAuto(theForm, theAudio)
        Dim theHeard As String() = Words(File.ReadAllLines(theProj & "step1/0.txt_1"))
        theForm.btnErrWordCheck.PerformClick()
        Dim theShow As frmWordShow = Forms.frmWordShow
        ' The word check shows one control per heard word.
        Check(theShow.Visible And theShow.pnlWord.Controls.Count = theHeard.Length, "the word check does not show the words")
        Dim theWord As String = theHeard(1)
        theShow.tbxSearchStr.Text = theWord
        theShow.btnSearchNext.PerformClick()
        ' The found word is the first TextBox with a selection. First throws if find marked
        ' nothing.
        Dim theFound As TextBox = theShow.pnlWord.Controls.OfType(Of TextBox).First(Function(b) b.SelectionLength > 0)
        Check(theFound.Text.Contains(theWord), "find did not mark the word")
        theShow.btnSearchAll.PerformClick()
        ' Counts the heard words containing the search string, which the label must report.
        Dim theCount As Integer = theHeard.Count(Function(w) w.Contains(theWord))
        Check(theShow.lblCount.Text = "查找到" & theCount & "个", "find all counted " & theShow.lblCount.Text)
        theShow.tbxReplaceStr.Text = "ZQ"
        ' Search next comes first, so replace next has a current match to change.
        theShow.btnSearchNext.PerformClick()
        theShow.btnReplaceNext.PerformClick()
        Check(theForm.theWords.Count(Function(w) w.Contains("ZQ")) = 1, "replace did not change one word")
        theShow.btnReplaceAll.PerformClick()
        ' After replace all, each word that held the search string holds "ZQ", including the one
        ' replaced before.
        Check(theForm.theWords.Count(Function(w) w.Contains("ZQ")) = theCount, "replace all did not change every word")
        ' Save reruns the project: the saved words become its titles, with no new upload.
        Dim theUploads As Integer = Uploads()
        ' The first run's joined text is awaited and then deleted, so the final check can only
        ' pass on the rerun's file.
        Check(WaitFor(Function() File.Exists(theProj & "step1/talk.wav.txt")), "the first run wrote no joined text")
        File.Delete(theProj & "step1/talk.wav.txt")
        theShow.btnSaveChanged.PerformClick()
        Dim theSaved As String() = File.ReadAllLines(theProj & "step1/0.txt_1")
        ' Save must leave exactly one .txt_1 file, with three lines per word and the replaced
        ' words in it.
        Check(Directory.GetFiles(theProj & "step1", "*.txt_1").Length = 1 And theSaved.Length = theHeard.Length * 3 And Words(theSaved).Count(Function(w) w.Contains("ZQ")) = theCount, "the saved words are not the project's words")
        Check(Uploads() = theUploads, "the rerun after Save uploaded the audio again")
        Dim theStarts As Double() = theSaved.Where(Function(l, i) i Mod 3 = 0).Select(Function(t) CDbl(t)).ToArray()
        Dim theEnds As Double() = theSaved.Where(Function(l, i) i Mod 3 = 2).Select(Function(t) CDbl(t)).ToArray()
        Dim theTimings As String() = Directory.GetFiles(theProj & "titles", "*.ttime")
        ' Each title must start at some word's start and end at some word's end.
        Check(theTimings.Length > 0 AndAlso theTimings.All(Function(t) theStarts.Contains(CDbl(File.ReadAllLines(t)(0))) And theEnds.Contains(CDbl(File.ReadAllLines(t)(1)))), "the timings are not the saved words' times")
        Check(WaitFor(Function() File.Exists(theProj & "step1/talk.wav.txt")) AndAlso File.ReadAllText(theProj & "step1/talk.wav.txt") = String.Concat(theForm.theWords), "the rerun did not read the saved words")
    End Sub

    ''' <summary>
    ''' n occurrences of the marker split the log into n + 1 parts. A log with two uploads gives 2,
    ''' and one with none gives 0.
    ''' </summary>
    Function Uploads() As Integer
        Return Split(VendorLog(), "&wav=0.wav").Length - 1
    End Function

    Sub AutoRunsAgainInOneStart()
        Dim theForm As FormMain = ShowMainWindow()
        Dim theAudio As String = Speak(theSpeech, Path.Combine(NewFolder(), "talk.wav"))
        Dim theProj As String = RunAuto(theForm, theAudio)
        Dim theUploads As Integer = Uploads()
        ' Old timing files are removed, so the check below proves that the second run wrote its
        ' own.
        For Each theTiming As String In Directory.GetFiles(theProj & "titles", "*.ttime")
            File.Delete(theTiming)
        Next
        ' Clicking the box ticks re-recognition, so the second run must upload again instead of
        ' reusing the first result.
        Raise(theForm.cbxReRecognite, "OnClick")
        theForm.btnTotalAI.PerformClick()
        Check(Uploads() = theUploads + 1, "a ticked re-recognition did not upload the audio again")
        Check(Directory.GetFiles(theProj & "titles", "*.ttime").Length > 0, "the second run in one start wrote no timing files")
    End Sub

End Module
