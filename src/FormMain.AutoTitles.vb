' Turns per-word recognition output into title files when automatic or mixed mode is on, and
' otherwise hands off to TextToTitle or TextToTitle3. Each numbered .txt_1 file is read as records
' of three lines: start time, prefixed word and end time. Words are joined into lines no longer
' than the maximum title length, breaking at punctuation, and each line keeps its first word's
' start and its last word's end. Old title, .ttime and .teps files in the title folder are then
' deleted, each line's end time is shifted by the extra-length setting, and a title file and a
' time file are written per line under a running number. The project is saved at the end.
Imports System.IO

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private Sub TextToTitle2()
        ' Auto and Mix share this path; Hand and Srt are sent to other methods in the Else branch
        ' at the end.
        If cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True Then
            If cbxUILanguage.Checked = True Then
                tbxProcessing.Text = "正在生成标题文件..."
            Else
                tbxProcessing.Text = "Creating title file..."
            End If
            ' Every progress update sets the bar and then copies its value into
            ' pgbProcessing_Value_Float, so the two stay equal.
            pgbProcessing.Value = 1
            pgbProcessing_Value_Float = pgbProcessing.Value

            Dim filesArr() As String = Directory.GetFiles(Trim(tbxWav.Text) & theWavDir, "*.txt_1")
            Dim FilesNumber1 As Integer = filesArr.Length '文件个数

            ' With no input files, the temporary text file in the wav folder is removed, goOnOff
            ' is cleared, and the method returns before any old title file is deleted or new one
            ' written.
            If FilesNumber1 = 0 Then
                If cbxUILanguage.Checked = True Then
                    MsgBox("没有找到识别完成的字幕文件。", , "提示")
                Else
                    MsgBox("Didn't find the video text files.", , "提示")
                End If
                If IO.File.Exists(Trim(tbxWav.Text) & "\theText.tmp") Then IO.File.Delete(Trim(tbxWav.Text) & "\theText.tmp")
                goOnOff = False
                Exit Sub
            End If

            Dim struArr() As struWord
            ' The array starts with one default slot, and the first finished line is written into
            ' it (see the growth rule below).
            ReDim struArr(0)
            For n = 0 To filesArr.Length - 1

                If filesArr.Length = 1 Then
                    pgbProcessing.Value = 1
                    pgbProcessing_Value_Float = pgbProcessing.Value
                Else
                    ' Example: with 4 files, n = 2 gives 50; a single file keeps the bar at 1
                    ' throughout.
                    pgbProcessing.Value = n / filesArr.Length * 100
                    pgbProcessing_Value_Float = pgbProcessing.Value
                End If

                ' Files are opened by number, so the .txt_1 files must be named 0.txt_1 up to one
                ' less than their count; the count from GetFiles only sets how many are read.
                Dim everyCcTextFileStreamReader As New StreamReader(Trim(tbxWav.Text) & theWavDir & n & ".txt_1")
                Dim longArrayTextList As New ArrayList
                Dim longArrayTextLong As Integer = 0
                While everyCcTextFileStreamReader.EndOfStream = False
                    Dim atfLineProgress As Single
                    If filesArr.Length = 1 Then
                        atfLineProgress = 2
                    Else
                        ' Example: n = 2 of 4 files gives 50.1, which is rounded to 50 when put
                        ' into the integer bar value; the cap keeps it within the bar's range.
                        atfLineProgress = n / filesArr.Length * 100 + 0.1
                    End If
                    If atfLineProgress > 100 Then
                        atfLineProgress = 100
                    End If
                    pgbProcessing.Value = atfLineProgress
                    pgbProcessing_Value_Float = pgbProcessing.Value

                    Dim lineTextString As String = everyCcTextFileStreamReader.ReadLine
                    Dim structLineText As struWord
                    structLineText.startTime = lineTextString
                    Dim structText As String = everyCcTextFileStreamReader.ReadLine
                    ' An empty word line would give Right a length of -1, which throws, so it is
                    ' taken as the prefix alone, an empty word, which is dropped as blank.
                    If structText.Length = 0 Then
                        structText = "w"
                    End If
                    ' Drops the first character of the word line, so "wabc" becomes "abc".
                    structLineText.word = Microsoft.VisualBasic.Right(structText, structText.Length - 1)
                    structLineText.endTime = everyCcTextFileStreamReader.ReadLine

                    ' The running length is compared with the max-length text as a number. Example
                    ' with a maximum of 10 and words of 4, 4 and 4 characters: the first two are
                    ' added (4, then 8); the third would make 12, so it goes to the Else branch.
                    ' The listed punctuation marks and blank words always go to the Else branch as
                    ' well.
                    If (longArrayTextLong + structLineText.word.Length) <= Trim(tbxMaxTitleLeng.text) And Trim(structLineText.word) <> "," And Trim(structLineText.word) <> "，" And Trim(structLineText.word) <> "。" And Trim(structLineText.word) <> "," And Trim(structLineText.word) <> "，" And Trim(structLineText.word) <> "。" And Trim(structLineText.word) <> "," And Trim(structLineText.word) <> "，" And Trim(structLineText.word) <> "。" And Trim(structLineText.word) <> "、" And Trim(structLineText.word) <> "、" And Trim(structLineText.word) <> "；" And Trim(structLineText.word) <> "；" And Trim(structLineText.word) <> vbNullString Then
                        longArrayTextList.Add(structLineText)
                        longArrayTextLong += structLineText.word.Length
                    Else
                        ' With nothing pending, nothing is written. A leading punctuation mark is
                        ' dropped, and so is a word longer than the maximum that arrives when
                        ' nothing is pending.
                        If longArrayTextLong > 0 Then
                            Dim longArrayTextAll As String = ""
                            Dim theStruWord As struWord
                            ' Joins the pending words with no separator and takes the first word's
                            ' start and the last word's end. Example: "ab" from 1.0 to 1.2 and
                            ' "cde" from 1.2 to 1.6 give "abcde" from 1.0 to 1.6.
                            For li = 0 To longArrayTextList.Count - 1
                                Dim lineStruWord As struWord = longArrayTextList(li)

                                If li = 0 Then
                                    theStruWord.startTime = lineStruWord.startTime
                                End If
                                longArrayTextAll = longArrayTextAll & lineStruWord.word
                                If li = longArrayTextList.Count - 1 Then
                                    theStruWord.endTime = lineStruWord.endTime
                                    theStruWord.word = longArrayTextAll
                                End If
                            Next
                            ' Growth rule: a single slot whose word is empty is reused, so the
                            ' first line lands at index 0; otherwise the array grows by one and
                            ' the new last slot is filled.
                            If struArr.Length = 1 Then
                                If struArr(0).word = vbNullString Then
                                    ReDim Preserve struArr(0)
                                Else
                                    ReDim Preserve struArr(struArr.Length)
                                End If
                            Else
                                ReDim Preserve struArr(struArr.Length)
                            End If
                            struArr(struArr.Length - 1) = theStruWord
                            longArrayTextList.Clear()
                            longArrayTextLong = 0

                            ' The word that forced the break starts the new pending line, unless
                            ' it is punctuation or blank. A word longer than the maximum that
                            ' arrives after other words therefore stands alone, and the next word
                            ' breaks again.
                            If Trim(structLineText.word) <> "," And Trim(structLineText.word) <> "，" And Trim(structLineText.word) <> "。" And Trim(structLineText.word) <> "," And Trim(structLineText.word) <> "，" And Trim(structLineText.word) <> "。" And Trim(structLineText.word) <> "," And Trim(structLineText.word) <> "，" And Trim(structLineText.word) <> "。" And Trim(structLineText.word) <> "、" And Trim(structLineText.word) <> "、" And Trim(structLineText.word) <> "；" And Trim(structLineText.word) <> "；" And Trim(structLineText.word) <> vbNullString Then
                                longArrayTextList.Add(structLineText)
                                longArrayTextLong = structLineText.word.Length
                            End If
                        End If
                    End If
                    ' At the end of a file, any pending words, the one just read included, are
                    ' written as that file's last line. The list is new for each file, so lines
                    ' never run across files.
                    If everyCcTextFileStreamReader.EndOfStream = True And longArrayTextLong > 0 Then
                        Dim longArrayTextAll As String = ""
                        Dim theStruWord As struWord
                        For li = 0 To longArrayTextList.Count - 1
                            Dim lineStruWord As struWord = longArrayTextList(li)
                            If li = 0 Then
                                theStruWord.startTime = lineStruWord.startTime
                            End If
                            longArrayTextAll = longArrayTextAll & lineStruWord.word
                            If li = longArrayTextList.Count - 1 Then
                                theStruWord.endTime = lineStruWord.endTime
                                theStruWord.word = longArrayTextAll
                            End If
                        Next
                        If struArr.Length = 1 Then
                            If struArr(0).word = vbNullString Then
                                ReDim Preserve struArr(0)
                            Else
                                ReDim Preserve struArr(struArr.Length)
                            End If
                        Else
                            ReDim Preserve struArr(struArr.Length)
                        End If
                        struArr(struArr.Length - 1) = theStruWord
                    End If
                End While
            Next

            ' Old title files of the chosen format, timing and .teps files are removed before
            ' writing. Each delete is tried up to 10 times, 0.1 s apart; a file held open
            ' elsewhere is left.
            Dim failesArr() As String = Directory.GetFiles(Trim(tbxTitleFolder.Text), If(rdbEdSc.Checked, "*.Sc", "*.TT"))
            For _currentIndex = 0 To failesArr.Length - 1
                If IO.File.Exists(failesArr(_currentIndex)) = True Then
                    Dim delNumber As Boolean = False
                    Dim theTries As Integer = 0
                    While delNumber = False And theTries < 10
                        Try
                            IO.File.Delete(failesArr(_currentIndex))
                            delNumber = True
                        Catch ex As Exception
                            theTries += 1
                            fl_Time.Waiting(100)
                        End Try
                    End While
                End If
            Next
            failesArr = Directory.GetFiles(Trim(tbxTitleFolder.Text), "*.ttime")
            For _currentIndex = 0 To failesArr.Length - 1
                If IO.File.Exists(failesArr(_currentIndex)) = True Then
                    Dim delNumber As Boolean = False
                    Dim theTries As Integer = 0
                    While delNumber = False And theTries < 10
                        Try
                            IO.File.Delete(failesArr(_currentIndex))
                            delNumber = True
                        Catch ex As Exception
                            theTries += 1
                            fl_Time.Waiting(100)
                        End Try
                    End While
                End If
            Next
            failesArr = Directory.GetFiles(Trim(tbxTitleFolder.Text), "*.teps")
            For _currentIndex = 0 To failesArr.Length - 1
                If IO.File.Exists(failesArr(_currentIndex)) = True Then
                    Dim delNumber As Boolean = False
                    Dim theTries As Integer = 0
                    While delNumber = False And theTries < 10
                        Try
                            IO.File.Delete(failesArr(_currentIndex))
                            delNumber = True
                        Catch ex As Exception
                            theTries += 1
                            fl_Time.Waiting(100)
                        End Try
                    End While

                End If
            Next

            ' extSte starts at 0 and rises by one per line, so the output names run 0, 1, 2 and so
            ' on in struArr order.
            Dim extSte As Integer
            ' If no line was built, the single empty starting slot is still written as title 0
            ' with default times.
            For np = 0 To struArr.Length - 1
                Dim npstru As struWord = struArr(np)
                Dim npstru1 As struWord
                If np < struArr.Length - 1 Then
                    npstru1 = struArr(np + 1)
                End If
                ' A setting of 0.2 leaves end times as they are. Above 0.2, the end is extended by
                ' the excess. Example with 0.5: an end of 2.0 becomes 2.3 if the next line starts
                ' at 2.5, and is capped at 2.2 if the next line starts at 2.2.
                If CSng(tbxTitleExLong.Text) > 0.2 Then
                    If np < struArr.Length - 1 Then
                        If npstru1.startTime > npstru.endTime + (CSng(tbxTitleExLong.Text) - 0.2) Then
                            npstru.endTime = npstru.endTime + (CSng(tbxTitleExLong.Text) - 0.2)
                        Else
                            npstru.endTime = npstru1.startTime
                        End If
                    Else
                        ' The last line has no following start to cap it, so it always gets the
                        ' full extension.
                        npstru.endTime = npstru.endTime + (CSng(tbxTitleExLong.Text) - 0.2)
                    End If
                ElseIf CSng(tbxTitleExLong.Text) < 0.2 Then
                    If CSng(tbxTitleExLong.Text) < 0 Then
                        ' A negative value is rewritten as "0" in the text box itself, so the
                        ' setting stays at 0 and the shortening is 0.2.
                        tbxTitleExLong.Text = "0"
                    End If
                    ' Example with 0: a line from 1.0 to 1.5 ends at 1.3. A line from 1.0 to 1.1
                    ' fails the test (1.0 < 0.9 is false) and gets 1.0 + 0.1 = 1.1, so the end
                    ' never falls to or before the start.
                    If npstru.startTime < npstru.endTime - (0.2 - CSng(tbxTitleExLong.Text)) Then
                        npstru.endTime = npstru.endTime - (0.2 - CSng(tbxTitleExLong.Text))
                    Else
                        npstru.endTime = npstru.startTime + 0.1
                    End If
                End If

                If rdbEdSc.Checked = True Then
                    ' Arguments are the template path, the line's text and the output path. The
                    ' .ttime file written next uses the same number, which pairs each text with
                    ' its times.
                    createTitleFile(Trim(tbxTempleteTitleFile.Text), npstru.word, Trim(tbxTitleFolder.Text) & "\" & extSte & ".Sc")
                Else
                    createTitleFile(Trim(tbxTempleteTitleFile.Text), npstru.word, Trim(tbxTitleFolder.Text) & "\" & extSte & ".TT")
                End If
                createTitleTimeFile(npstru.startTime, npstru.endTime, Trim(tbxTitleFolder.Text) & "\" & extSte & ".ttime")
                extSte += 1
            Next

            fl_Time.Waiting(5)

            ' The state and the process step are set before saveProj, so the saved project records
            ' that title files were made.
            theTd_TextToTitle_State = 2
            If cbxUILanguage.Checked = True Then
                tbxProcessing.Text = "生成标题文件结束。"
            Else
                tbxProcessing.Text = "End of creating title file."
            End If
            pgbProcessing.Value = 100
            pgbProcessing_Value_Float = pgbProcessing.Value
            ' The bar is held at 100 for about a second and then reset to 0.
            fl_Time.WaitingSeconds(1)
            pgbProcessing.Value = 0
            pgbProcessing_Value_Float = pgbProcessing.Value
            theProcessStep = "3"
            saveProj()
        Else
            ' If neither Hand nor Srt is checked either, the method does nothing.
            If cbxMode_Hand.Checked = True Then
                TextToTitle()
            ElseIf cbxMode_Srt.Checked = True Then
                TextToTitle3()
            End If
        End If
    End Sub
End Class
