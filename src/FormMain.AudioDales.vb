' Finds quiet valleys and loud peaks in an audio file's waveform and returns the valleys with
' their times. ffmpeg draws a waveform picture with one column per 0.01 of the duration, and only
' its top half is kept. Each column's red bar is compared with its neighbours to sort points into
' a peak list and a valley list. Those lists are then thinned in a fixed order: runs are trimmed,
' valleys are measured against the peaks around them, narrow valleys are dropped, close valleys
' are merged, and neighbouring peaks are reduced to one. Marked pictures and a CSV of the final
' valleys are saved beside the audio file.
Imports System.IO

Partial Public Class FormMain
    Inherits Form

    Private Function GetAudioDales(ByVal theAudioFileName As String) As struAudioDale()
        Dim theMinValue As Double = 55
        Dim theStepValue As Double = 0.01
        Dim theWidth As Integer = 900
        Dim theHeight As Integer = 120
        Dim i As Integer

        ' The duration comes from the same ffmpeg executable used below, and the file name is
        ' trimmed before it is passed.
        Dim theDuration As Long = GetAudioDurationByFfmpegEXEinCMD(Application.StartupPath + ConverterFiles.ExeFileName, Trim(theAudioFileName))
        ' The first number in s= is the picture width, so this gives one column per 0.01 of the
        ' duration: a duration of 60 makes 6000 columns.
        theWidth = theDuration / theStepValue
        ' The image height is 120, so the cropped top half below is 60 rows high. The output
        ' picture is written next to the trimmed audio file name with WavePictureExtension
        ' appended.
        Dim ffrunstring As String = """" + Application.StartupPath + ConverterFiles.ExeFileName + """" + " -i " + """" + theAudioFileName + """" + " -filter_complex showwavespic=split_channels=0:s=" + CStr(theWidth) + "x" + CStr(theHeight) + ":colors=red -frames:v 1 " + """" + Trim(theAudioFileName) + ConverterFiles.WavePictureExtension + """"
        executeCMD_getINFO("", ffrunstring)
        ' A fixed two-second pause comes between running the command and opening the picture it
        ' writes.
        fl_Time.WaitingSeconds(2)
        Dim B As New Bitmap(Trim(theAudioFileName) + ConverterFiles.WavePictureExtension)
        ' B.Height / 2 keeps the upper half, 60 of 120 rows, where the red bar grows up from the
        ' bottom row toward row 0. A smaller row index therefore means a louder column.
        Dim R As New Rectangle(0, 0, B.Width, B.Height / 2)
        Dim B2 As Bitmap
        B2 = B.Clone(R, Imaging.PixelFormat.Format32bppArgb)
        ' The source bitmap is disposed before File.Delete because a Bitmap loaded from a file
        ' keeps that file locked. B2 is an independent clone.
        B.Dispose()
        File.Delete(Trim(theAudioFileName) + ConverterFiles.WavePictureExtension)
        Dim theValleyList As New ArrayList
        Dim thePeakList As New ArrayList


        ' One struct is reused for every point. Only theTime and Height are set here, so the other
        ' fields stay at their defaults until later steps fill them.
        Dim aDales As struAudioDale
        Dim LeftSuccessBool As Boolean = False
        Dim rightSuccessBool As Boolean = False
        Dim leftDaleBool As Boolean = False
        Dim rightDaleBool As Boolean = False
        Dim aLeftDaleBool As Boolean = False
        Dim arightDaleBool As Boolean = False

        For j = 0 To B2.Width - 1
            For i = 0 To B2.Height - 1
                ' A red pixel in row 0 means the column reaches full height, so it is taken as a
                ' peak at Height 0.
                If i = 0 AndAlso B2.GetPixel(j, i).R > 0 Then
                    aDales.theTime = j
                    aDales.Height = i
                    thePeakList.Add(aDales)
                ElseIf i = B2.Height - 1 AndAlso B2.GetPixel(j, i).R = 0 Then
                    aDales.theTime = j
                    aDales.Height = i
                    theValleyList.Add(aDales)
                ElseIf i > 0 AndAlso B2.GetPixel(j, i).R > 0 AndAlso B2.GetPixel(j, i - 1).R = 0 Then
                    ' The flags are cleared for each edge. The two scans below look for the first
                    ' neighbour column of a different height, or for the image edge if the height
                    ' never changes.
                    LeftSuccessBool = False
                    rightSuccessBool = False
                    leftDaleBool = False
                    rightDaleBool = False
                    aLeftDaleBool = False
                    arightDaleBool = False
                    '现在才是算法

                    For k = j - 1 To 0 Step -1
                        ' Walking left, a red pixel at row i - 1 means that column is taller, and
                        ' a non-red pixel at row i means it is shorter. An equal height keeps
                        ' walking, and reaching column 0 still level sets aLeftDaleBool.
                        If B2.GetPixel(k, i - 1).R > 0 Then
                            LeftSuccessBool = True
                            Exit For
                        ElseIf B2.GetPixel(k, i).R = 0 Then
                            leftDaleBool = True
                            Exit For
                        ElseIf k = 0 Then
                            aLeftDaleBool = True
                        End If
                    Next
                    ' This mirrors the left scan toward the last column. Reaching the last column
                    ' still level sets arightDaleBool.
                    For k = j + 1 To B2.Width - 1
                        If B2.GetPixel(k, i - 1).R > 0 Then
                            rightSuccessBool = True
                            Exit For
                        ElseIf B2.GetPixel(k, i).R = 0 Then
                            rightDaleBool = True
                            Exit For
                        ElseIf k = B2.Width - 1 Then
                            arightDaleBool = True
                        End If
                    Next
                    ' Taller on both sides, or taller on one side with a flat run to the image
                    ' edge on the other, makes this edge a quiet valley, kept in theValleyList.
                    ' Shorter on both sides makes it a peak, kept in thePeakList. A slope, taller
                    ' on one side and shorter on the other, goes in neither.
                    If (LeftSuccessBool AndAlso rightSuccessBool) Or (arightDaleBool AndAlso LeftSuccessBool) Or (aLeftDaleBool AndAlso rightSuccessBool) Then
                        aDales.theTime = j
                        aDales.Height = i
                        theValleyList.Add(aDales)
                    ElseIf (leftDaleBool AndAlso rightDaleBool) Or (aLeftDaleBool AndAlso rightDaleBool) Or (arightDaleBool AndAlso leftDaleBool) Then
                        aDales.theTime = j
                        aDales.Height = i
                        thePeakList.Add(aDales)
                    End If
                End If
            Next
        Next
        ' In the main loop, an edge in column 0 or in the last column gets no flags, because one
        ' of its scans is empty. The pass below classifies those two columns from their single
        ' side.
        LeftSuccessBool = False : rightSuccessBool = False

        '测量0时刻的
        For i = 0 To B2.Height - 1
            If i = 0 AndAlso B2.GetPixel(0, i).R > 0 Then
                aDales.theTime = 0
                aDales.Height = i
                thePeakList.Add(aDales)
            ElseIf i = B2.Height - 1 AndAlso B2.GetPixel(0, i).R = 0 Then
                aDales.theTime = 0
                aDales.Height = i
                theValleyList.Add(aDales)
            ElseIf i > 0 AndAlso (B2.GetPixel(0, i).R > 0 And B2.GetPixel(0, i - 1).R = 0) Then
                ' For column 0 only the right side exists. A taller neighbour, or a flat run to
                ' the far edge, makes a valley. A shorter neighbour makes a peak.
                For k = 1 To B2.Width - 1
                    If B2.GetPixel(k, i - 1).R > 0 Then
                        LeftSuccessBool = True
                        Exit For
                    ElseIf B2.GetPixel(k, i).R = 0 Then
                        rightSuccessBool = True
                        Exit For
                    ElseIf k = B2.Width - 1 Then
                        LeftSuccessBool = True
                        Exit For
                    End If
                Next
                If LeftSuccessBool Then
                    aDales.theTime = 0
                    aDales.Height = i
                    theValleyList.Add(aDales)
                Else
                    aDales.theTime = 0
                    aDales.Height = i
                    thePeakList.Add(aDales)
                End If
            End If
            ' The flags are cleared between the first-column and last-column checks so one does
            ' not leak into the other.
            LeftSuccessBool = False
            rightSuccessBool = False
            '开始最后一帧
            If i = 0 AndAlso B2.GetPixel(B2.Width - 1, i).R > 0 Then
                aDales.theTime = B2.Width - 1
                aDales.Height = i
                thePeakList.Add(aDales)
            ElseIf i = B2.Height - 1 AndAlso B2.GetPixel(B2.Width - 1, i).R = 0 Then
                aDales.theTime = B2.Width - 1
                aDales.Height = i
                theValleyList.Add(aDales)
            ElseIf i > 0 AndAlso (B2.GetPixel(B2.Width - 1, i).R > 0 And B2.GetPixel(B2.Width - 1, i - 1).R = 0) Then
                ' The last column gets the same one-sided test, scanning leftward.
                For k = B2.Width - 2 To 0 Step -1
                    If B2.GetPixel(k, i - 1).R > 0 Then
                        LeftSuccessBool = True
                        Exit For
                    ElseIf B2.GetPixel(k, i).R = 0 Then
                        rightSuccessBool = True
                        Exit For
                    ElseIf k = 0 Then
                        LeftSuccessBool = True
                        Exit For
                    End If
                Next
                If LeftSuccessBool Then
                    aDales.theTime = B2.Width - 1
                    aDales.Height = i
                    theValleyList.Add(aDales)
                Else
                    aDales.theTime = B2.Width - 1
                    aDales.Height = i
                    thePeakList.Add(aDales)
                End If
            End If
            LeftSuccessBool = False
            rightSuccessBool = False
        Next

        '合并相邻点
        Dim theMergedList As New ArrayList
        ' Runs of consecutive columns shrink to their ends. A point is dropped only when the
        ' entries before and after it sit exactly one column away. Valleys at 10, 11, 12, 13 keep
        ' only 10 and 13. Index 0 needs at least one valley in the list.
        theMergedList.Add(theValleyList(0))
        For i = 1 To theValleyList.Count - 2
            Dim n1 As Boolean = False
            Dim n2 As Boolean = False
            If theValleyList(i).theTime = theValleyList(i - 1).theTime + 1 Then
                n1 = True
            End If
            If theValleyList(i).theTime = theValleyList(i + 1).theTime - 1 Then
                n2 = True
            End If
            If Not (n1 AndAlso n2) Then
                theMergedList.Add(theValleyList(i))
            End If
        Next
        ' The last entry is always kept, because the loop stops before it.
        theMergedList.Add(theValleyList(theValleyList.Count - 1))
        theValleyList = theMergedList

        theMergedList = New ArrayList
        ' Peaks are trimmed the same way and also need at least one entry.
        theMergedList.Add(thePeakList(0))
        For i = 1 To thePeakList.Count - 2
            Dim n1 As Boolean = False
            Dim n2 As Boolean = False
            If thePeakList(i).theTime = thePeakList(i - 1).theTime + 1 Then
                n1 = True
            End If
            If thePeakList(i).theTime = thePeakList(i + 1).theTime - 1 Then
                n2 = True
            End If
            If Not (n1 AndAlso n2) Then
                theMergedList.Add(thePeakList(i))
            End If
        Next
        theMergedList.Add(thePeakList(thePeakList.Count - 1))
        thePeakList = theMergedList
        ' The trimmed points are drawn in blue and black and saved as the dales picture, before
        ' any further filtering.
        For Each aValley As struAudioDale In theValleyList
            B2.SetPixel(aValley.theTime, aValley.Height, Color.Blue)
        Next
        For Each aPeak As struAudioDale In thePeakList
            B2.SetPixel(aPeak.theTime, aPeak.Height, Color.Black)
        Next
        '这才是目前想要的
        B2.Save(Trim(theAudioFileName) + ConverterFiles.DalesPictureExtension)

        ' Each valley is measured to the first consecutive pair of peaks that strictly encloses
        ' it. With peaks at 100 and 250, a valley at 180 gets LeftTime 80 and RightTime 70.
        Dim theNewValleyList As New ArrayList
        For i = 0 To theValleyList.Count - 1
            Dim foundDaleBool As Boolean = False
            Dim theValley As struAudioDale = theValleyList(i)
            For ii = 0 To thePeakList.Count - 2
                Dim thePeak As struAudioDale = thePeakList(ii)
                Dim theNextPeak As struAudioDale = thePeakList(ii + 1)
                If thePeak.theTime < theValley.theTime And theNextPeak.theTime > theValley.theTime Then
                    theValley.LeftTime = theValley.theTime - thePeak.theTime
                    theValley.RightTime = theNextPeak.theTime - theValley.theTime
                    theNewValleyList.Add(theValley)
                    foundDaleBool = True
                    Exit For
                End If
            Next
            ' A valley before the first peak gets LeftTime 0, and one after the last peak gets
            ' RightTime 0. If neither applies, its LeftTime and RightTime are kept as they are.
            If Not foundDaleBool Then
                Dim theFirstPeak As struAudioDale = thePeakList(0)
                Dim theLastPeak As struAudioDale
                Dim theValley2 As struAudioDale = theValleyList(i)
                If theValley2.theTime < theFirstPeak.theTime Then
                    theValley2.LeftTime = 0
                    theValley2.RightTime = theFirstPeak.theTime - theValley2.theTime
                End If
                theLastPeak = thePeakList(thePeakList.Count - 1)
                If theValley2.theTime > theLastPeak.theTime Then
                    theValley2.LeftTime = theValley2.theTime - theLastPeak.theTime
                    theValley2.RightTime = 0
                End If
                theNewValleyList.Add(theValley2)
            End If
        Next
        theValleyList = theNewValleyList

        Dim theKeptList As New ArrayList
        For i = 0 To theValleyList.Count - 1
            Dim aValley As struAudioDale = theValleyList(i)
            ' A valley is kept when the span between its peaks reaches theThresholdWidth, or when
            ' it lies outside the peaks on either side. A span of 80 + 70 = 150 passes whenever
            ' theThresholdWidth is at most 150.
            If aValley.LeftTime + aValley.RightTime >= theThresholdWidth Or aValley.LeftTime = 0 Or aValley.RightTime = 0 Then
                theKeptList.Add(aValley)
            End If
        Next
        theValleyList.Clear()
        theValleyList = theKeptList
        '现在还需要将波峰碎段落变为波谷
        Dim aDale_Join2_List As New ArrayList
        ' Two consecutive valleys with no peak strictly between them become one valley at their
        ' midpoint. Valleys at 300 and 340 become one at 320.
        For i = 0 To theValleyList.Count - 2
            Dim aValley As struAudioDale = theValleyList(i)
            If aValley.RemoveMe = False Then
                Dim aNextValley As struAudioDale = theValleyList(i + 1)
                Dim isPeakBetween As Boolean = False
                For ii = 0 To thePeakList.Count - 1
                    Dim aThisDale As struAudioDale = thePeakList(ii)
                    If aValley.theTime < aThisDale.theTime And aThisDale.theTime < aNextValley.theTime Then
                        isPeakBetween = True
                        Exit For
                    End If
                Next
                If isPeakBetween Then
                    aDale_Join2_List.Add(aValley)
                    ' The last valley is added, after the one before it, only when it stays separate.
                    If i = (theValleyList.Count - 2) Then
                        aDale_Join2_List.Add(aNextValley)
                    End If
                Else
                    aValley.theTime = (aValley.theTime + aNextValley.theTime) / 2
                    ' aNextValley is a copy of a structure. Writing it back into the list is what
                    ' makes the next iteration see RemoveMe and skip it.
                    aNextValley.RemoveMe = True
                    theValleyList(i + 1) = aNextValley
                    aDale_Join2_List.Add(aValley)
                End If
            End If
        Next
        theValleyList.Clear()
        theValleyList = aDale_Join2_List
        '下面合并靠近的波峰于波谷---
        Dim aDale_Join_List As New ArrayList
        ' Valleys closer than theThresholdWidth columns are merged at their midpoint, and the
        ' peaks between them are removed from thePeakList.
        For i = 0 To theValleyList.Count - 2
            Dim aValley As struAudioDale = theValleyList(i)
            If aValley.RemoveMe = False Then
                Dim aNextValley As struAudioDale = theValleyList(i + 1)
                Dim aNewList As New ArrayList
                ' The gap is measured in picture columns, so it compares directly with
                ' theThresholdWidth.
                If (aNextValley.theTime - aValley.theTime) < theThresholdWidth Then
                    '则会需要合并波峰
                    For iii = 0 To thePeakList.Count - 1
                        Dim aPeak As struAudioDale = thePeakList(iii)
                        If aValley.theTime < aPeak.theTime And aPeak.theTime < aNextValley.theTime Then
                        Else
                            aNewList.Add(aPeak)
                        End If
                    Next
                    ' thePeakList is replaced by the rebuilt list without the in-between peaks.
                    ' Later steps therefore see only the remaining peaks.
                    thePeakList.Clear()
                    thePeakList = aNewList
                    aValley.theTime = (aValley.theTime + aNextValley.theTime) / 2
                    aNextValley.RemoveMe = True
                    theValleyList(i + 1) = aNextValley
                    aDale_Join_List.Add(aValley)
                Else
                    aDale_Join_List.Add(aValley)
                    If i = (theValleyList.Count - 2) Then
                        aDale_Join_List.Add(aNextValley)
                    End If
                End If
            End If
        Next
        theValleyList.Clear()
        theValleyList = aDale_Join_List
        '现在还有个问题，波峰是小于2个波谷之间的----
        Dim hadRemoved As Boolean = False
        Dim theNewPeakList As ArrayList
        ' The loop repeats until a pass meets no peak marked for removal, so chains of
        ' neighbouring peaks collapse step by step.
        Do
            theNewPeakList = New ArrayList
            hadRemoved = False
            For i = 0 To thePeakList.Count - 2
                Dim aPeak As struAudioDale = thePeakList(i)
                Dim aNextPeak As struAudioDale = thePeakList(i + 1)
                If aPeak.RemoveMe = False Then
                    Dim isValleyBetween As Boolean = False
                    For ii = 0 To theValleyList.Count - 1
                        Dim aThisDale As struAudioDale = theValleyList(ii)
                        If aThisDale.theTime > aPeak.theTime And aThisDale.theTime < aNextPeak.theTime Then
                            isValleyBetween = True
                            Exit For
                        End If
                    Next
                    If Not isValleyBetween Then
                        ' Two neighbouring peaks with no valley between them are reduced to one.
                        ' The one with the smaller row index, the taller bar, is kept. On a tie
                        ' the earlier peak is dropped and the later one is carried to the next
                        ' comparison.
                        If aPeak.Height < aNextPeak.Height Then
                            theNewPeakList.Add(aPeak)
                            aNextPeak.RemoveMe = True
                            thePeakList(i + 1) = aNextPeak
                        ElseIf (i = (thePeakList.Count - 2)) Then
                            theNewPeakList.Add(aNextPeak)
                        End If
                    Else
                        theNewPeakList.Add(aPeak)
                        If i = (thePeakList.Count - 2) Then theNewPeakList.Add(aNextPeak)
                    End If
                Else
                    ' Meeting a peak that was marked on the previous comparison means this pass
                    ' removed something, so one more pass is run.
                    hadRemoved = True
                End If
            Next
            thePeakList.Clear()
            thePeakList = theNewPeakList
        Loop While hadRemoved
        ' Each final valley is drawn as a green plus of five pixels, and each peak below as a red
        ' plus.
        For Each aValley As struAudioDale In theValleyList
            B2.SetPixel(aValley.theTime, aValley.Height, Color.Green)
            ' Points on the image border have neighbours outside the bitmap. SetPixel throws for
            ' those, and the exception is ignored so the rest of the mark is still drawn.
            Try
                B2.SetPixel(aValley.theTime - 1, aValley.Height, Color.Green)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aValley.theTime + 1, aValley.Height, Color.Green)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aValley.theTime, aValley.Height - 1, Color.Green)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aValley.theTime, aValley.Height + 1, Color.Green)
            Catch ex As Exception
            End Try
        Next
        For Each aPeak As struAudioDale In thePeakList
            B2.SetPixel(aPeak.theTime, aPeak.Height, Color.Red)
            Try
                B2.SetPixel(aPeak.theTime - 1, aPeak.Height, Color.Red)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aPeak.theTime + 1, aPeak.Height, Color.Red)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aPeak.theTime, aPeak.Height - 1, Color.Red)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aPeak.theTime, aPeak.Height + 1, Color.Red)
            Catch ex As Exception
            End Try
        Next
        ' The final valleys and peaks are saved as a separate picture.
        B2.Save(Trim(theAudioFileName) + ConverterFiles.PeaksPictureExtension)


        Dim aAudioDales(theValleyList.Count - 1) As struAudioDale
        '现在要输出结果了-----------
        i = 0
        For Each theaudioDale As struAudioDale In theValleyList
            aAudioDales(i) = theaudioDale
            i = i + 1
        Next
        Dim bAudioDales(thePeakList.Count - 1) As struAudioDale
        i = 0
        For Each theaudioDale As struAudioDale In thePeakList
            bAudioDales(i) = theaudioDale
            i = i + 1
        Next
        ' CalDaleSplitAmount receives each valley while theTime is still a column index, together
        ' with the final peaks and the bitmap.
        For i = 0 To aAudioDales.Length - 1
            CalDaleSplitAmount(aAudioDales(i), thePeakList, B2)
            ' Multiplying by theStepValue turns the column back into duration units, the reverse
            ' of the width calculation above. Column 6000 becomes 60.
            aAudioDales(i).theTime = aAudioDales(i).theTime * theStepValue
        Next
        ' B2 is disposed only after the loop above, because every CalDaleSplitAmount call receives
        ' it.
        B2.Dispose()
        ' Strings.Left drops the last three characters, so "song.mp3" becomes "song." before
        ' CsvExtension is added.
        Dim aCSVFileName As String = Strings.Left(theAudioFileName, theAudioFileName.Length - 3) + ConverterFiles.CsvExtension
        Dim aStreamWriter As New StreamWriter(aCSVFileName)
        For i = 0 To aAudioDales.Length - 1
            ' Each valley takes four lines in the CSV: its index, its time, its SplitAmount, and a
            ' blank separator line.
            aStreamWriter.WriteLine(i)
            aStreamWriter.WriteLine(aAudioDales(i).theTime)
            aStreamWriter.WriteLine(aAudioDales(i).SplitAmount)
            aStreamWriter.WriteLine()
        Next
        aStreamWriter.Close()
        Return aAudioDales
    End Function

End Class
