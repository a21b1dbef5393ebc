' Finds a time at which to split a WAV file, judged from a picture of its waveform. ffmpeg draws
' the waveform into paaa.png in the image cache folder, and the upper half of that picture is
' scanned column by column for the top edge of the white trace. Local low points become valleys
' and local high points become peaks. Runs of neighbouring columns are thinned to their ends, and
' each valley is scored after GetDaleWidth is called with it and the peak list. The column of the
' best-scoring valley is turned back into seconds.
Imports System.Management
Imports RestSharp
Imports AipSdk
Imports Newtonsoft.Json
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class FormMain
    Inherits Form

    ''' <summary>
    ''' Returns the split point in seconds, or 0 when the waveform image cannot be loaded or
    ''' shows no valley.
    ''' </summary>
    Private Function getMaxSplitTime(theWavFile As String, theFfmpegFile As String, theImgCacheFolder As String) As Single
        Dim theSecondsInPicture As Double = 55
        Dim thePictureWidth As Integer = 1800
        Dim thePictureHeight As Integer = 240
        ' Worked out before thePictureWidth is rescaled, so each column stays 55/1800 ≈ 0.0306 s
        ' whatever the file length.
        Dim theSecondsPerColumn As Double = theSecondsInPicture / thePictureWidth '一个单位代表的时长
        Dim theDuration As Single = GetAudioDurationByFfmpegEXEinCMD(Application.StartupPath & ConverterFiles.ExeFileName, theWavFile)
        ' The width scales with the duration so that the length of a column stays fixed: a 110 s
        ' file gives 3600 columns, and a 100 s file gives CInt(3272.7) = 3273.
        thePictureWidth = CInt(theDuration / theSecondsInPicture * thePictureWidth)
        ' showwavespic draws the trace in white at that size, and -y overwrites any earlier
        ' paaa.png, so every call reuses the same cache file.
        Call executeCMD_getINFO(Application.StartupPath, "ffmpeg  -i " & Chr(34) & theWavFile & Chr(34) & " -filter_complex " & Chr(13) & _
                                "showwavespic=s=" & thePictureWidth & "*" & thePictureHeight & ":colors=White -draw fill " & Chr(13) &
                                " -y " & Chr(34) & theImgCacheFolder & "\paaa.png" & Chr(34))
        Call fl_Time.WaitingSeconds(1)
        Dim BigPic As Bitmap
        Try
            ' A picture that is missing or cannot be read ends the search with 0.
            BigPic = New Bitmap(theImgCacheFolder & "\paaa.png")
        Catch ex As Exception
            Return 0.0!
        End Try
        ' Only the top half is kept, from row 0 (the highest level) down to the middle of the
        ' picture; with 240 rows the clone has 120 rows, 0 to 119.
        Dim theUpperHalf = New Rectangle(0, 0, BigPic.Width, BigPic.Height / 2)
        Dim my_img = BigPic.Clone(theUpperHalf, PixelFormat.Format32bppArgb)

        ' Disposing the loaded bitmap releases its hold on paaa.png before the delete below, while
        ' the clone keeps the pixels.
        BigPic.Dispose()
        ' One structure value serves as a scratch record. Each Add stores a copy, so later
        ' assignments do not change items already in a list.
        Dim stuAudioDatArr As FormMain.struAudioDale
        Dim isFindd As Boolean = False
        Dim theTries As Integer = 0
        ' Tries the delete up to 10 times, 0.1 s apart; a picture that stays held is left behind.
        While isFindd = False And theTries < 10
            Try
                File.Delete(theImgCacheFolder & "\paaa.png")
                isFindd = True
            Catch ex As Exception
                theTries += 1
                fl_Time.Waiting(100)
            End Try
        End While

        ' Valley points and peak points, as (column, top row of the waveform).
        Dim theValleyList = New ArrayList
        Dim thePeakList = New ArrayList
        ' A pixel with R = 255 counts as trace and one with R = 0 counts as empty. Each column is
        ' scanned from the top row down.
        For wi = 0 To my_img.Width - 1
            For lj = 0 To my_img.Height - 1
                ' On the last row, an empty pixel just above means the trace in this column is at
                ' most one row tall, so the column is a valley at the deepest row.
                If lj = my_img.Height - 1 Then
                    Dim theAbovePixel = my_img.GetPixel(wi, lj - 1)
                    If theAbovePixel.R = 0 Then
                        stuAudioDatArr.theTime = wi
                        stuAudioDatArr.Height = lj
                        theValleyList.Add(stuAudioDatArr)
                    End If
                ElseIf lj = 0 And my_img.GetPixel(wi, lj).R = 255 Then
                    stuAudioDatArr.theTime = wi
                    stuAudioDatArr.Height = lj
                    thePeakList.Add(stuAudioDatArr)
                ElseIf lj > 0 Then
                    ' This is the top edge of the trace in this column: white here and empty
                    ' above.
                    If (my_img.GetPixel(wi, lj).R = 255) And (my_img.GetPixel(wi, lj - 1).R = 0) Then
                        Dim islzLeft As Boolean = False
                        Dim islzRight As Boolean = False
                        Dim hhfirstHeaer As Boolean = False
                        Dim hhEndLine As Boolean = False
                        Dim hhfirstLine As Boolean = False
                        ' Walks left until a column is higher (white at lj - 1, islzLeft) or lower
                        ' (empty at lj, hhEndLine). Reaching column 0 at the same height sets
                        ' hhfirstLine. For wi = 0 the loop does not run, so no left flag is set.
                        For zw = wi - 1 To 0 Step -1
                            Dim nowColorleft = my_img.GetPixel(zw, lj - 1)
                            If nowColorleft.R = 255 Then
                                islzLeft = True
                                Exit For
                            ElseIf my_img.GetPixel(zw, lj).R = 0 Then
                                hhEndLine = True
                                Exit For
                            End If
                            If zw = 0 Then
                                hhfirstLine = True
                            End If
                        Next
                        Dim iscurrentIsHei As Boolean = False
                        ' Same walk to the right: islzRight means higher, hhfirstHeaer means
                        ' lower, and iscurrentIsHei means the last column was reached at the same
                        ' height.
                        For Yw = wi + 1 To my_img.Width - 1
                            If my_img.GetPixel(Yw, lj - 1).R = 255 And Yw < my_img.Width And lj > 0 Then
                                islzRight = True
                                Exit For
                            ElseIf my_img.GetPixel(Yw, lj).R = 0 And Yw < my_img.Width And lj >= 0 Then
                                hhfirstHeaer = True
                                Exit For
                            End If
                            If Yw = my_img.Width - 1 Then
                                iscurrentIsHei = True
                            End If
                        Next
                        '坐左边有黑的 右边也有，或者坐左边墙壁有黑，或者左右边墙壁有黑 
                        If (islzLeft = True And islzRight = True) Or (hhfirstLine = True And islzRight = True) Or (islzLeft = True And iscurrentIsHei = True) Then
                            stuAudioDatArr.theTime = wi
                            stuAudioDatArr.Height = lj
                            theValleyList.Add(stuAudioDatArr)
                        ElseIf ((hhEndLine = True And hhfirstHeaer) = True) Or (hhfirstLine = True And hhfirstHeaer = True) Or (hhEndLine = True And iscurrentIsHei = True) Then '坐左边是空白的 右边也是空白的或者坐左边墙壁空白，或者左右边墙壁空白
                            stuAudioDatArr.theTime = wi
                            stuAudioDatArr.Height = lj
                            thePeakList.Add(stuAudioDatArr)
                        Else
                            '在中间
                        End If
                    End If
                End If
            Next
        Next
        my_img.Dispose()
        ' Points inside a run of consecutive columns are marked, and only the two ends of the run
        ' stay. Valleys at columns 10, 11, 12 and 13 keep 10 and 13. The first and last items of
        ' the list are never marked.
        For g = 1 To theValleyList.Count - 2
            Dim joinedLeft = False
            Dim joinedRight = False
            If theValleyList(g).theTime = theValleyList(g - 1).theTime + 1 Then '左边连接点
                joinedLeft = True
            End If
            If theValleyList(g).theTime = theValleyList(g + 1).theTime - 1 Then '右边连接点
                joinedRight = True
            End If
            If joinedLeft = True And joinedRight = True Then
                ' The item is read into a local, changed and stored back, since the list holds its
                ' own copy of the structure.
                Dim aa As struAudioDale = theValleyList(g)
                aa.RemoveMe = True
                theValleyList(g) = aa
            End If
        Next
        Dim theKeptList = New ArrayList
        For co = 0 To theValleyList.Count - 1
            If Not theValleyList(co).RemoveMe Then
                theKeptList.Add(theValleyList(co))
            End If
        Next
        theValleyList = theKeptList

        ' Peaks are thinned the same way. The inner For Each repeats a single comparison, so its
        ' result is the same as one check.
        For g = 1 To thePeakList.Count - 2
            Dim joinedLeft = False
            Dim joinedRight = False
            For Each sds In thePeakList
                If thePeakList(g).theTime = thePeakList(g - 1).theTime + 1 Then '左边连接点
                    joinedLeft = True
                End If
                If thePeakList(g).theTime = thePeakList(g + 1).theTime - 1 Then '右边连接点
                    joinedRight = True
                End If
            Next
            If joinedLeft = True And joinedRight = True Then
                Dim aa As struAudioDale = thePeakList(g)
                aa.RemoveMe = True
                thePeakList(g) = aa
            End If
        Next
        theKeptList = New ArrayList
        For dc = 0 To thePeakList.Count - 1
            If Not thePeakList(dc).RemoveMe Then
                theKeptList.Add(thePeakList(dc))
            End If
        Next
        thePeakList = theKeptList

        ' No valley at all gives no split point: 0, as for a picture that cannot be loaded.
        If theValleyList.Count = 0 Then Return 0.0!
        ' The lists are copied into arrays so that items can be updated in place by index.
        Dim theValleys(theValleyList.Count - 1) As struAudioDale
        Dim theIndex As Integer = 0
        For Each sds As struAudioDale In theValleyList
            theValleys(theIndex) = sds
            theIndex += 1
        Next
        Dim thePeaks(thePeakList.Count - 1) As struAudioDale
        theIndex = 0
        For Each sds As struAudioDale In thePeakList
            thePeaks(theIndex) = sds
            theIndex += 1
        Next

        ' A zero Width or Height scores 0.
        For ii = 0 To theValleys.Length - 1
            ' The score below reads Width from the array item after this call. Example: Width 40
            ' and Height 119 give a score of 159, so wider and lower valleys rank higher.
            GetDaleWidth(theValleys(ii), thePeakList)
            If theValleys(ii).Width <> 0 And theValleys(ii).Height <> 0 Then
                theValleys(ii).SplitAmount = theValleys(ii).Width + theValleys(ii).Height
            Else
                theValleys(ii).SplitAmount = 0
            End If
        Next
        ' A bubble sort puts the highest SplitAmount first and repeats until a pass makes no swap.
        ' Equal scores keep their column order, so the earliest of tied valleys wins.
        Do
            Dim isSwapped = False
            For ii = 1 To theValleys.Length - 1
                If theValleys(ii).SplitAmount > theValleys(ii - 1).SplitAmount Then
                    Dim theTemp As struAudioDale = theValleys(ii - 1)
                    theValleys(ii - 1) = theValleys(ii)
                    theValleys(ii) = theTemp
                    isSwapped = True
                End If
            Next
            If isSwapped = False Then Exit Do
        Loop
        ' The result is the column of the best valley plus half of RightTime - LeftTime, in
        ' seconds, stretched by 0.2 percent. Example: theTime 1000, LeftTime 980 and RightTime
        ' 1020 give 1020 columns × 55/1800 ≈ 31.17 s, and × 1.002 ≈ 31.23 s. The value is narrowed
        ' to Single on return.
        getMaxSplitTime = ((theValleys(0).theTime + (theValleys(0).RightTime - theValleys(0).LeftTime) / 2) * theSecondsPerColumn) * 1.002
    End Function

End Class
