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
        Dim yyyySecondsInClient As Double = 55
        Dim yyy44100WidthInClient As Integer = 1800
        Dim yyyAudioHeightInClient As Integer = 240
        ' Seconds per pixel column: 55 / 1800 ≈ 0.0306 s.
        Dim yyySCSSSBili As Double = yyyySecondsInClient / yyy44100WidthInClient '一个单位代表的时长
        Dim Time1 As Single = GetAudioDurationByFfmpegEXEinCMD(Application.StartupPath & yyyyUCompoentPath, theWavFile)
        ' Scales the image width with the duration so each column stays 55/1800 s; a 110 s file
        ' gives 3600 columns.
        yyy44100WidthInClient = CInt(Time1 / 55 * 1800)
        Call executeCMD_getINFO(Application.StartupPath, "ffmpeg  -i " & Chr(34) & theWavFile & Chr(34) & " -filter_complex " & Chr(13) & _
                                "showwavespic=s=" & yyy44100WidthInClient & "*" & yyyAudioHeightInClient & ":colors=White -draw fill " & Chr(13) &
                                " -y " & Chr(34) & theImgCacheFolder & "\paaa.png" & Chr(34))
        Call fl_Time.WaitingSeconds(1)
        Dim BigPic As Bitmap
        Try
            BigPic = New Bitmap(theImgCacheFolder & "\paaa.png")
        Catch ex As Exception
            Return 0.0!
        End Try
        ' Only the upper half is scanned; a height of 240 keeps rows 0 to 119.
        Dim abcd = New Rectangle(0, 0, BigPic.Width, BigPic.Height / 2)
        Dim my_img = BigPic.Clone(abcd, PixelFormat.Format32bppArgb)

        ' The Bitmap holds the PNG file open until it is disposed, so this must come before the
        ' delete.
        BigPic.Dispose()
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

        ' arrAA collects valley points and arrww collects peak points, as (column, top row of the
        ' waveform).
        Dim arrAA = New ArrayList
        Dim arrww = New ArrayList
        For wi = 0 To my_img.Width - 1
            For lj = 0 To my_img.Height - 1
                ' On the last row, a background pixel just above means the column has almost no
                ' signal, so it counts as a valley.
                If lj = my_img.Height - 1 Then
                    Dim tmmm = my_img.GetPixel(wi, lj - 1)
                    If tmmm.R = 0 Then
                        stuAudioDatArr.theTime = wi
                        stuAudioDatArr.Height = lj
                        arrAA.Add(stuAudioDatArr)
                    End If
                ElseIf lj = 0 And my_img.GetPixel(wi, lj).R = 255 Then
                    stuAudioDatArr.theTime = wi
                    stuAudioDatArr.Height = lj
                    arrww.Add(stuAudioDatArr)
                ElseIf lj > 0 Then
                    ' A waveform pixel (R=255) under a background pixel (R=0) is the top edge of
                    ' the waveform in this column.
                    If (my_img.GetPixel(wi, lj).R = 255) And (my_img.GetPixel(wi, lj - 1).R = 0) Then
                        Dim islzLeft As Boolean = False
                        Dim islzRight As Boolean = False
                        Dim hhfirstHeaer As Boolean = False
                        Dim hhEndLine As Boolean = False
                        Dim hhfirstLine As Boolean = False
                        ' Walks left along the row above: waveform found first means the left side
                        ' is higher, background found first on this row means it is lower.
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
                            arrAA.Add(stuAudioDatArr)
                        ElseIf ((hhEndLine = True And hhfirstHeaer) = True) Or (hhfirstLine = True And hhfirstHeaer = True) Or (hhEndLine = True And iscurrentIsHei = True) Then '坐左边是空白的 右边也是空白的或者坐左边墙壁空白，或者左右边墙壁空白
                            stuAudioDatArr.theTime = wi
                            stuAudioDatArr.Height = lj
                            arrww.Add(stuAudioDatArr)
                        Else
                            '在中间
                        End If
                    End If
                End If
            Next
        Next
        my_img.Dispose()
        ' Drops interior points of runs of consecutive columns, keeping the run ends: columns
        ' 5,6,7,8 become 5,8. The first and last entries are always kept.
        For g = 1 To arrAA.Count - 2
            Dim fff = False
            Dim ggg = False
            If arrAA(g).theTime = arrAA(g - 1).theTime + 1 Then '左边连接点
                fff = True
            End If
            If arrAA(g).theTime = arrAA(g + 1).theTime - 1 Then '右边连接点
                ggg = True
            End If
            If fff = True And ggg = True Then
                Dim aa As struAudioDale = arrAA(g)
                aa.RemoveMe = True
                arrAA(g) = aa
            End If
        Next
        Dim qihou = New ArrayList
        For co = 0 To arrAA.Count - 1
            If Not arrAA(co).RemoveMe Then
                qihou.Add(arrAA(co))
            End If
        Next
        arrAA = qihou

        For g = 1 To arrww.Count - 2
            Dim fff = False
            Dim ggg = False
            For Each sds In arrww
                If arrww(g).theTime = arrww(g - 1).theTime + 1 Then '左边连接点
                    fff = True
                End If
                If arrww(g).theTime = arrww(g + 1).theTime - 1 Then '右边连接点
                    ggg = True
                End If
            Next
            If fff = True And ggg = True Then
                Dim aa As struAudioDale = arrww(g)
                aa.RemoveMe = True
                arrww(g) = aa
            End If
        Next
        qihou = New ArrayList
        For dc = 0 To arrww.Count - 1
            If Not arrww(dc).RemoveMe Then
                qihou.Add(arrww(dc))
            End If
        Next
        arrww = qihou

        ' No valley at all gives no split point: 0, as for a picture that cannot be loaded.
        If arrAA.Count = 0 Then Return 0.0!
        Dim arraryACu(arrAA.Count - 1) As struAudioDale
        Dim intGui As Integer = 0
        For Each sds As struAudioDale In arrAA
            arraryACu(intGui) = sds
            intGui += 1
        Next
        Dim arrarykongBai(arrww.Count - 1) As struAudioDale
        intGui = 0
        For Each sds As struAudioDale In arrww
            arrarykongBai(intGui) = sds
            intGui += 1
        Next

        ' A zero Width or Height scores 0.
        For ii = 0 To arraryACu.Length - 1
            GetDaleWidth(arraryACu(ii), arrww)
            If arraryACu(ii).Width <> 0 And arraryACu(ii).Height <> 0 Then
                arraryACu(ii).SplitAmount = arraryACu(ii).Width + arraryACu(ii).Height
            Else
                arraryACu(ii).SplitAmount = 0
            End If
        Next
        ' Bubble sort by score, highest first, ending after a pass with no swaps. Equal scores
        ' keep their order.
        Do
            Dim jijie = False
            For ii = 1 To arraryACu.Length - 1
                If arraryACu(ii).SplitAmount > arraryACu(ii - 1).SplitAmount Then
                    Dim str As struAudioDale = arraryACu(ii - 1)
                    arraryACu(ii - 1) = arraryACu(ii)
                    arraryACu(ii) = str
                    jijie = True
                End If
            Next
            If jijie = False Then Exit Do
        Loop
        ' Example: theTime 900, LeftTime 880, RightTime 920 gives (900 + 20) × 55/1800 × 1.002 ≈
        ' 28.17 s.
        getMaxSplitTime = ((arraryACu(0).theTime + (arraryACu(0).RightTime - arraryACu(0).LeftTime) / 2) * yyySCSSSBili) * 1.002
    End Function

End Class
