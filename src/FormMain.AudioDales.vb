Imports System.IO

Partial Public Class FormMain
    Inherits Form

    ''' <summary>
    ''' Draws the waveform of the audio file with the converter and finds peaks and quiet valleys
    ''' along its upper edge. Saves two marked copies of the picture next to the audio file and
    ''' writes the valleys, with their times and split amounts, to a CSV file of the same name.
    ''' </summary>
    Private Function GetAudioDales(ByVal theAudioFileName As String) As struAudioDale()
        Dim theMinValue As Double = 55
        Dim theStepValue As Double = 0.01
        Dim theHeight As Integer = 900
        Dim theWidth As Integer = 120
        Dim i As Integer

        Dim theDuration As Long = GetAudioDurationByFfmpegEXEinCMD(Application.StartupPath + LRS.Main_Form_FF_EXEFileName, Trim(theAudioFileName))
        ' The first number in s= is the picture width, so this gives one column per 0.01 of the
        ' duration: a duration of 60 makes 6000 columns. theWidth, 120, is the picture height.
        theHeight = theDuration / theStepValue
        Dim ffrunstring As String = """" + Application.StartupPath + LRS.Main_Form_FF_EXEFileName + """" + " -i " + """" + theAudioFileName + """" + " -filter_complex showwavespic=split_channels=0:s=" + CStr(theHeight) + "x" + CStr(theWidth) + ":colors=red -frames:v 1 " + """" + Trim(theAudioFileName) + LRS.FormMain_splitPic3SavedFileNameTKT + """"
        executeCMD_getINFO("", ffrunstring)
        ' The picture is opened right after this pause, so the converter must have written it by
        ' then.
        fl_Time.WaitingSeconds(2)
        Dim B As New Bitmap(Trim(theAudioFileName) + LRS.FormMain_splitPic4SavedFileNameTKT)
        ' Keeps the upper half only: rows 0 to 59 of a 120-row picture.
        Dim R As New Rectangle(0, 0, B.Width, B.Height / 2)
        Dim B2 As Bitmap
        B2 = B.Clone(R, Imaging.PixelFormat.Format32bppArgb)
        ' GDI+ keeps the source file locked while the Bitmap lives, so it is disposed before the
        ' delete.
        B.Dispose()
        File.Delete(Trim(theAudioFileName) + LRS.FormMain_splitPic4SavedFileNameTKT)
        Dim theRiseList As New ArrayList
        Dim theDownList As New ArrayList


        Dim aDales As struAudioDale
        Dim LeftSuccessBool As Boolean = False
        Dim rightSuccessBool As Boolean = False
        Dim leftDaleBool As Boolean = False
        Dim rightDaleBool As Boolean = False
        Dim aLeftDaleBool As Boolean = False
        Dim arightDaleBool As Boolean = False

        For j = 0 To B2.Width - 1
            For i = 0 To B2.Height - 1
                ' A pixel counts as waveform when its red channel is above zero. Red on the top
                ' row marks a full-height column as a peak, and a column with nothing on its
                ' bottom row is taken as a valley.
                If i = 0 AndAlso B2.GetPixel(j, i).R > 0 Then
                    aDales.theTime = j
                    aDales.Height = i
                    theDownList.Add(aDales)
                ElseIf i = B2.Height - 1 AndAlso B2.GetPixel(j, i).R = 0 Then
                    aDales.theTime = j
                    aDales.Height = i
                    theRiseList.Add(aDales)
                ElseIf i > 0 AndAlso B2.GetPixel(j, i).R > 0 AndAlso B2.GetPixel(j, i - 1).R = 0 Then
                    LeftSuccessBool = False
                    rightSuccessBool = False
                    leftDaleBool = False
                    rightDaleBool = False
                    aLeftDaleBool = False
                    arightDaleBool = False
                    '现在才是算法

                    For k = j - 1 To 0 Step -1
                        ' Walk left past columns whose edge sits on the same row. Red on the row
                        ' above means that neighbour is taller; blank on this row means it is
                        ' shorter.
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
                    ' edge on the other, makes this edge a quiet valley, kept in theRiseList.
                    ' Shorter on both sides makes it a peak, kept in theDownList. A slope, taller
                    ' on one side and shorter on the other, goes in neither.
                    If (LeftSuccessBool AndAlso rightSuccessBool) Or (arightDaleBool AndAlso LeftSuccessBool) Or (aLeftDaleBool AndAlso rightSuccessBool) Then
                        aDales.theTime = j
                        aDales.Height = i
                        theRiseList.Add(aDales)
                    ElseIf (leftDaleBool AndAlso rightDaleBool) Or (aLeftDaleBool AndAlso rightDaleBool) Or (arightDaleBool AndAlso leftDaleBool) Then
                        aDales.theTime = j
                        aDales.Height = i
                        theDownList.Add(aDales)
                    End If
                End If
            Next
        Next
        LeftSuccessBool = False : rightSuccessBool = False

        '测量0时刻的
        For i = 0 To B2.Height - 1
            ' Column 0 and the last column need their own pass, because the main scan has no
            ' neighbour on one side there and records nothing for their edges.
            If i = 0 AndAlso B2.GetPixel(0, i).R > 0 Then
                aDales.theTime = 0
                aDales.Height = i
                theDownList.Add(aDales)
            ElseIf i = B2.Height - 1 AndAlso B2.GetPixel(0, i).R = 0 Then
                aDales.theTime = 0
                aDales.Height = i
                theRiseList.Add(aDales)
            ElseIf i > 0 AndAlso (B2.GetPixel(0, i).R > 0 And B2.GetPixel(0, i - 1).R = 0) Then
                ' At column 0, a taller first differing neighbour makes a valley, and so does a
                ' plateau running across the whole width. A shorter neighbour makes a peak.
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
                    theRiseList.Add(aDales)
                Else
                    aDales.theTime = 0
                    aDales.Height = i
                    theDownList.Add(aDales)
                End If
            End If
            ' The flags are only ever set inside the scans, so they are cleared before the next
            ' row.
            LeftSuccessBool = False
            rightSuccessBool = False
            '开始最后一帧
            If i = 0 AndAlso B2.GetPixel(B2.Width - 1, i).R > 0 Then
                aDales.theTime = B2.Width - 1
                aDales.Height = i
                theDownList.Add(aDales)
            ElseIf i = B2.Height - 1 AndAlso B2.GetPixel(B2.Width - 1, i).R = 0 Then
                aDales.theTime = B2.Width - 1
                aDales.Height = i
                theRiseList.Add(aDales)
            ElseIf i > 0 AndAlso (B2.GetPixel(B2.Width - 1, i).R > 0 And B2.GetPixel(B2.Width - 1, i - 1).R = 0) Then
                ' Same rule as for column 0, scanning leftwards from the last column.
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
                    theRiseList.Add(aDales)
                Else
                    aDales.theTime = B2.Width - 1
                    aDales.Height = i
                    theDownList.Add(aDales)
                End If
            End If
            LeftSuccessBool = False
            rightSuccessBool = False
        Next

        '合并相邻点
        Dim aNewThepPiexLists As New ArrayList
        aNewThepPiexLists.Add(theRiseList(0))
        For i = 1 To theRiseList.Count - 2
            Dim n1 As Boolean = False
            Dim n2 As Boolean = False
            ' Drops the inner members of a run of consecutive columns and keeps the run's two
            ' ends: times 5, 6, 7, 8 leave 5 and 8. The first and last entries are always kept,
            ' and an empty list throws on the index.
            If theRiseList(i).theTime = theRiseList(i - 1).theTime + 1 Then
                n1 = True
            End If
            If theRiseList(i).theTime = theRiseList(i + 1).theTime - 1 Then
                n2 = True
            End If
            If Not (n1 AndAlso n2) Then
                aNewThepPiexLists.Add(theRiseList(i))
            End If
        Next
        aNewThepPiexLists.Add(theRiseList(theRiseList.Count - 1))
        theRiseList = aNewThepPiexLists

        aNewThepPiexLists = New ArrayList
        aNewThepPiexLists.Add(theDownList(0))
        For i = 1 To theDownList.Count - 2
            Dim n1 As Boolean = False
            Dim n2 As Boolean = False
            If theDownList(i).theTime = theDownList(i - 1).theTime + 1 Then
                n1 = True
            End If
            If theDownList(i).theTime = theDownList(i + 1).theTime - 1 Then
                n2 = True
            End If
            If Not (n1 AndAlso n2) Then
                aNewThepPiexLists.Add(theDownList(i))
            End If
        Next
        aNewThepPiexLists.Add(theDownList(theDownList.Count - 1))
        theDownList = aNewThepPiexLists
        For Each aRisetheDale As struAudioDale In theRiseList
            B2.SetPixel(aRisetheDale.theTime, aRisetheDale.Height, Color.Blue)
        Next
        For Each aDowntheDale As struAudioDale In theDownList
            B2.SetPixel(aDowntheDale.theTime, aDowntheDale.Height, Color.Black)
        Next
        '这才是目前想要的
        B2.Save(Trim(theAudioFileName) + LRS.FormMain_splitPic5SavedFileNameTKT)

        ' Gives each valley its distance to the peaks on either side. Peaks at 100 and 180 around
        ' a valley at 130 give LeftTime 30 and RightTime 50.
        Dim thetheNewRiseList As New ArrayList
        For i = 0 To theRiseList.Count - 1
            Dim foundDaleBool As Boolean = False
            Dim theHighPoint As struAudioDale = theRiseList(i)
            For ii = 0 To theDownList.Count - 2
                Dim theLowPoint As struAudioDale = theDownList(ii)
                Dim theLowPoint2 As struAudioDale = theDownList(ii + 1)
                If theLowPoint.theTime < theHighPoint.theTime And theLowPoint2.theTime > theHighPoint.theTime Then
                    theHighPoint.LeftTime = theHighPoint.theTime - theLowPoint.theTime
                    theHighPoint.RightTime = theLowPoint2.theTime - theHighPoint.theTime
                    thetheNewRiseList.Add(theHighPoint)
                    foundDaleBool = True
                    Exit For
                End If
            Next
            ' A valley before the first peak gets LeftTime 0; one after the last peak gets
            ' RightTime 0.
            If Not foundDaleBool Then
                Dim theLowPointL As struAudioDale = theDownList(0)
                Dim theLowPointR As struAudioDale
                Dim theHighPoint2 As struAudioDale = theRiseList(i)
                If theHighPoint2.theTime < theLowPointL.theTime Then
                    theHighPoint2.LeftTime = 0
                    theHighPoint2.RightTime = theLowPointL.theTime - theHighPoint2.theTime
                End If
                theLowPointR = theDownList(theDownList.Count - 1)
                If theHighPoint2.theTime > theLowPointR.theTime Then
                    theHighPoint2.LeftTime = theHighPoint2.theTime - theLowPointR.theTime
                    theHighPoint2.RightTime = 0
                End If
                thetheNewRiseList.Add(theHighPoint2)
            End If
        Next
        theRiseList = thetheNewRiseList

        Dim aNewthePeakVallave As New ArrayList
        For i = 0 To theRiseList.Count - 1
            Dim aPeakVallave As struAudioDale = theRiseList(i)
            ' Valleys narrower than theThresholdWidth, measured peak to peak in columns, are
            ' dropped, except those with a zero side.
            If aPeakVallave.LeftTime + aPeakVallave.RightTime >= theThresholdWidth Or aPeakVallave.LeftTime = 0 Or aPeakVallave.RightTime = 0 Then
                aNewthePeakVallave.Add(aPeakVallave)
            End If
        Next
        theRiseList.Clear()
        theRiseList = aNewthePeakVallave
        '现在还需要将波峰碎段落变为波谷
        Dim aDale_Join2_List As New ArrayList
        ' Two valleys with no peak strictly between them become one at their midpoint, so 100 and
        ' 140 give 120, and the later one is flagged and skipped. Fewer than two valleys yield an
        ' empty list.
        For i = 0 To theRiseList.Count - 2
            Dim aDowntheDale As struAudioDale = theRiseList(i)
            If aDowntheDale.RemoveMe = False Then
                Dim aRisetheDale As struAudioDale = theRiseList(i + 1)
                Dim DowntheDaleBool As Boolean = False
                For ii = 0 To theDownList.Count - 1
                    Dim aThiestruAudioDale As struAudioDale = theDownList(ii)
                    If aDowntheDale.theTime < aThiestruAudioDale.theTime And aThiestruAudioDale.theTime < aRisetheDale.theTime Then
                        DowntheDaleBool = True
                        Exit For
                    End If
                Next
                If DowntheDaleBool Then
                    aDale_Join2_List.Add(aDowntheDale)
                    ' The last valley is added, after the one before it, only when it stays separate.
                    If i = (theRiseList.Count - 2) Then
                        aDale_Join2_List.Add(aRisetheDale)
                    End If
                Else
                    aDowntheDale.theTime = (aDowntheDale.theTime + aRisetheDale.theTime) / 2
                    aRisetheDale.RemoveMe = True
                    ' The list holds copies of the structure, so the flag only takes effect once
                    ' the changed copy is stored back.
                    theRiseList(i + 1) = aRisetheDale
                    aDale_Join2_List.Add(aDowntheDale)
                End If
            End If
        Next
        theRiseList.Clear()
        theRiseList = aDale_Join2_List
        '下面合并靠近的波峰于波谷---
        Dim aDale_Join_List As New ArrayList
        ' Valleys closer than theThresholdWidth columns are merged at their midpoint, and the
        ' peaks between them are removed from theDownList.
        For i = 0 To theRiseList.Count - 2
            Dim aDowntheDale As struAudioDale = theRiseList(i)
            If aDowntheDale.RemoveMe = False Then
                Dim aRisetheDale As struAudioDale = theRiseList(i + 1)
                Dim aNewList As New ArrayList
                If (aRisetheDale.theTime - aDowntheDale.theTime) < theThresholdWidth Then
                    '则会需要合并波峰
                    For iii = 0 To theDownList.Count - 1
                        Dim aNewLowDale As struAudioDale = theDownList(iii)
                        If aDowntheDale.theTime < aNewLowDale.theTime And aNewLowDale.theTime < aRisetheDale.theTime Then
                        Else
                            aNewList.Add(aNewLowDale)
                        End If
                    Next
                    theDownList.Clear()
                    theDownList = aNewList
                    aDowntheDale.theTime = (aDowntheDale.theTime + aRisetheDale.theTime) / 2
                    aRisetheDale.RemoveMe = True
                    theRiseList(i + 1) = aRisetheDale
                    aDale_Join_List.Add(aDowntheDale)
                Else
                    aDale_Join_List.Add(aDowntheDale)
                    If i = (theRiseList.Count - 2) Then
                        aDale_Join_List.Add(aRisetheDale)
                    End If
                End If
            End If
        Next
        theRiseList.Clear()
        theRiseList = aDale_Join_List
        '现在还有个问题，波峰是小于2个波谷之间的----
        Dim BoliBool As Boolean = False
        Dim newri As ArrayList
        ' An entry flagged in a pass is only skipped when its own index comes up, so the peaks on
        ' either side of it are not compared until the next pass. Passes repeat until one meets no
        ' flag.
        Do
            newri = New ArrayList
            BoliBool = False
            For i = 0 To theDownList.Count - 2
                Dim aRisetheDale As struAudioDale = theDownList(i)
                Dim aNextRisetheDale As struAudioDale = theDownList(i + 1)
                If aRisetheDale.RemoveMe = False Then
                    Dim aFullBool As Boolean = False
                    For ii = 0 To theRiseList.Count - 1
                        Dim aThiestruAudioDale As struAudioDale = theRiseList(ii)
                        If aThiestruAudioDale.theTime > aRisetheDale.theTime And aThiestruAudioDale.theTime < aNextRisetheDale.theTime Then
                            aFullBool = True
                            Exit For
                        End If
                    Next
                    If Not aFullBool Then
                        ' Of two peaks with no valley between them, the one with the smaller
                        ' Height stays, since its edge is nearer the top row.
                        If aRisetheDale.Height < aNextRisetheDale.Height Then
                            newri.Add(aRisetheDale)
                            aNextRisetheDale.RemoveMe = True
                            theDownList(i + 1) = aNextRisetheDale
                        ElseIf (i = (theDownList.Count - 2)) Then
                            newri.Add(aNextRisetheDale)
                        End If
                    Else
                        newri.Add(aRisetheDale)
                        If i = (theDownList.Count - 2) Then newri.Add(aNextRisetheDale)
                    End If
                Else
                    BoliBool = True
                End If
            Next
            theDownList.Clear()
            theDownList = newri
        Loop While BoliBool
        For Each aRisetheDale As struAudioDale In theRiseList
            B2.SetPixel(aRisetheDale.theTime, aRisetheDale.Height, Color.Green)
            ' SetPixel throws for coordinates outside the bitmap, so marks at the edges just lose
            ' their outside neighbours.
            Try
                B2.SetPixel(aRisetheDale.theTime - 1, aRisetheDale.Height, Color.Green)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aRisetheDale.theTime + 1, aRisetheDale.Height, Color.Green)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aRisetheDale.theTime, aRisetheDale.Height - 1, Color.Green)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aRisetheDale.theTime, aRisetheDale.Height + 1, Color.Green)
            Catch ex As Exception
            End Try
        Next
        For Each aDowntheDale As struAudioDale In theDownList
            B2.SetPixel(aDowntheDale.theTime, aDowntheDale.Height, Color.Red)
            Try
                B2.SetPixel(aDowntheDale.theTime - 1, aDowntheDale.Height, Color.Red)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aDowntheDale.theTime + 1, aDowntheDale.Height, Color.Red)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aDowntheDale.theTime, aDowntheDale.Height - 1, Color.Red)
            Catch ex As Exception
            End Try
            Try
                B2.SetPixel(aDowntheDale.theTime, aDowntheDale.Height + 1, Color.Red)
            Catch ex As Exception
            End Try
        Next
        B2.Save(Trim(theAudioFileName) + LRS.FormMain_splitPic6SavedFileNameTKT)


        Dim aAudioDales(theRiseList.Count - 1) As struAudioDale
        '现在要输出结果了-----------
        i = 0
        For Each theaudioDale As struAudioDale In theRiseList
            aAudioDales(i) = theaudioDale
            i = i + 1
        Next
        Dim bAudioDales(theDownList.Count - 1) As struAudioDale
        i = 0
        For Each theaudioDale As struAudioDale In theDownList
            bAudioDales(i) = theaudioDale
            i = i + 1
        Next
        For i = 0 To aAudioDales.Length - 1
            ' Runs while theTime is still a pixel column; the conversion to time comes after.
            CalDaleSplitAmount(aAudioDales(i), theDownList, B2)
            ' Converts a column back to duration units: column 1500 gives 15.
            aAudioDales(i).theTime = aAudioDales(i).theTime * theStepValue
        Next
        B2.Dispose()
        ' Removes the last three characters, so a name with a three-letter extension keeps its dot
        ' before the CSV extension.
        Dim aCSVFileName As String = Strings.Left(theAudioFileName, theAudioFileName.Length - 3) + LRS.FormMain_csvExtFileNameTKT
        ' Creates or overwrites the file. Each entry takes four lines: index, time, SplitAmount,
        ' then a blank line.
        Dim aStreamWriter As New StreamWriter(aCSVFileName)
        For i = 0 To aAudioDales.Length - 1
            aStreamWriter.WriteLine(i)
            aStreamWriter.WriteLine(aAudioDales(i).theTime)
            aStreamWriter.WriteLine(aAudioDales(i).SplitAmount)
            aStreamWriter.WriteLine()
        Next
        aStreamWriter.Close()
        Return aAudioDales
    End Function

End Class
