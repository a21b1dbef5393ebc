' Turns split audio into text through the Baidu speech recognition client and mirrors the progress
' on the form. PiceToText sends each .wav in the "_Pice" folder and each .pcm in the
' "_SelectSubFile" folder beside the path in tbxWav, writes each reply to a .txt beside its
' source, and gathers the .pcm results into one file. showText polls P3.txt in "_SelectSubFile",
' showing the text between "result" lines and nudging the bar, until theTd_PiceToText_State is 2,
' which PiceToText sets through Invoke at its end or after a recognition error. Both keep
' pgbProcessing_Value_Float in step with the bar.
Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Management
Imports System.ServiceProcess
Imports RestSharp

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns no value and exits only once theTd_PiceToText_State is 2, so it never ends unless
    ''' something else sets that state.
    ''' </summary>
    Public Function showText()

        While theTd_PiceToText_State <> 2
            ' The folder is listed again on every outer pass, so a P3.txt that appears later is
            ' still found, and an empty list just goes round again.
            Dim theFileName As String() = Directory.GetFiles(Trim(Me.tbxWav.Text) & "_SelectSubFile", "P3.txt")
            Dim theCountOfFIles As Integer = theFileName.Length - 1
            For i As Integer = 0 To theCountOfFIles
                ' A file is retried here until it is read without an exception, and then the Exit
                ' While below moves on to the next file.
                While theTd_PiceToText_State <> 2

                    Try

                        Dim sr As StreamReader = New StreamReader(theFileName(i))
                        Dim s As String = ""
                        While theTd_PiceToText_State <> 2
                            Dim theLine As String = sr.ReadLine()

                            Dim 临时A1 As Integer = 0
                            Dim 临时A2 As Integer = 0
                            Dim 临时A3 As Integer = 0
                            Dim 临时B1 As Integer = 0
                            Dim 临时B2 As Integer = 0
                            Dim 临时B3 As Integer = 0

                            ' The six positions are filled only when the line holds "result", so
                            ' any other line leaves all of them at zero.
                            If InStr(theLine, "result") > 0 Then
                                临时A1 = InStr(theLine, "corpus_no")
                                临时A2 = InStr(theLine, "err_msg")
                                临时A3 = InStr(theLine, "sn")
                                临时B1 = InStr(theLine, "result")
                                临时B2 = InStr(theLine, "err_no")
                                临时B3 = InStr(theLine, "result_type")
                            End If

                            ' Since the positions stay zero without "result", this takes every
                            ' nonempty line without "result". A Nothing line fails the <> "" test,
                            ' because VB treats Nothing as equal to "".
                            If theLine <> "" AndAlso InStr(theLine, "result") = 0 AndAlso 临时A1 = 0 AndAlso 临时A2 = 0 AndAlso 临时A3 = 0 AndAlso 临时B1 = 0 AndAlso 临时B2 = 0 AndAlso 临时B3 = 0 Then

                                ' Drops the first character of the line, so "xabc" adds "abc" to
                                ' s.
                                s = s & Strings.Right(theLine, theLine.Length - 1)

                            ElseIf InStr(theLine, "result") > 0 AndAlso (临时A1 > 0 Or 临时A2 > 0 Or 临时A3 > 0 Or 临时B1 > 0 Or 临时B2 > 0 Or 临时B3 > 0) Then

                                ' A "result" line closes the text collected so far, which is shown
                                ' and cleared. The float gains 0.1, so the bar moves one step
                                ' after about ten such lines.
                                Me.tbxProcessing.Text = s
                                s = ""
                                If Me.pgbProcessing.Value < 100 Then
                                    pgbProcessing_Value_Float = pgbProcessing_Value_Float + 0.1
                                    If pgbProcessing_Value_Float - Me.pgbProcessing.Value >= 1 Then
                                        Me.pgbProcessing.Value = Me.pgbProcessing.Value + 1
                                    End If
                                End If
                                fl_Time.Waiting(5)
                            ElseIf theLine Is Nothing Then
                                ' Nothing marks the end of the file, and empty lines match no
                                ' branch, so they are skipped.
                                Exit While

                            End If

                        End While
                        sr.Close()

                    Catch ex As Exception
                        ' A failed open or read waits one second and re-enters the loop above,
                        ' which reads the same file again from its first line.
                        fl_Time.WaitingSeconds(1)
                        Continue While
                    End Try
                    Exit While
                End While
                ' Leaves the file list once the state is 2; otherwise the outer While lists the
                ' folder again.
                If theTd_PiceToText_State = 2 Then
                    Exit For
                End If

            Next
        End While
    End Function

    ''' <summary>
    ''' Returns True when any character's code lies from 19968 to 40869, the CJK Unified Ideographs
    ''' block. For example, "a中" gives True because 中 is 20013.
    ''' </summary>
    Public Function IncludeChinese(theStr As String) As Boolean
        Dim x As Long = 0
        For i As Integer = 1 To Len(theStr)
            Dim char1 As Char = Mid(theStr, i, 1)
            If (AscW(char1) > -40870 And AscW(char1) < -19967) Or (AscW(char1) < 40870 And AscW(char1) > 19967) Then
                x += 1
            Else
                Continue For
            End If
        Next
        If x <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True if the string holds any ASCII letter, so "123abc" gives True and "你好" gives False. For
    ''' Nothing, IsMatch throws and the Catch returns False.
    ''' </summary>
    Public Function IncludeEnglish(theStr As String) As Boolean
        Try
            Dim r As Regex = New Regex("[a-zA-Z]")
            If (r.IsMatch(theStr)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function NotAllNumMarks(theStr As String) As Boolean
        Try
            ' A ] right after ^ is a literal. The class holds digits, whitespace and the listed
            ' marks, and the function is True if any character falls outside it: "12，3" gives
            ' False, "12a" gives True and "" gives False.
            Dim r As Regex = New Regex("[^])。，，！？“”:：；（）、,%1234567890\t\n\r\f ]")
            If (r.IsMatch(theStr)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function PiceToText()
        Dim APP_ID As String = "YOUR_APP_ID"
        Dim API_KEY As String = "YOUR_API_KEY"
        Dim SECRET_KEY As String = "YOUR_SECRET_KEY"
        Dim client As New Baidu.Aip.Speech.Asr(APP_ID, API_KEY, SECRET_KEY)
        ' This is replaced by 120000 before every request, so only the larger value applies to
        ' recognition.
        client.Timeout = 6000
        Dim theFiles As String() = Directory.GetFiles(Trim(Me.tbxWav.Text) & "_Pice")
        For Each sfile In theFiles
            ' The match is case sensitive, so ".WAV" files are skipped.
            If Strings.Right(sfile, 4) = ".wav" Then
                Dim content As Byte() = File.ReadAllBytes(sfile)
                Dim options As Dictionary(Of String, Object) = New Dictionary(Of String, Object) From {{"lan", 1536}}
                client.Timeout = 120000
                Dim result As Newtonsoft.Json.Linq.JObject
                Try
                    result = client.Recognize(content, "wav", 16000, options)
                Catch ex As Exception
                    If Me.cbxUILanguage.Checked = True Then
                        MsgBox("百度语音出错了，可能是网络问题。请检查网络。", vbOKOnly, "软件提示")
                    Else
                        MsgBox("ERROR！Please Check If There's No Internet，Then Reopen The Software！", vbOKOnly, "软件提示")
                    End If
                    ' Jumps past the combined file to the state change, so the pieces that remain
                    ' are not sent.
                    GoTo Flag0
                End Try
                Dim theStr As String
                Try
                    ' When the reply has no "result" key, GetValue returns Nothing and ToString
                    ' throws into the Catch.
                    theStr = result.GetValue("result").ToString()
                Catch ex As Exception
                    If Me.cbxUILanguage.Checked = True Then
                        MsgBox("百度语音出错了，也许你的网速太快。请检测你的网速，最好调到100Mbps以下。或者重新打开软件。", vbOKOnly, "软件提示")
                    Else
                        MsgBox("ERROR！Please Try To Del Some Internet Speed，Or Reopen The Software！", vbOKOnly, "软件提示")
                    End If
                    GoTo Flag0
                End Try
                ' Strips the first and last character, the array brackets. For ["hi"] this leaves
                ' "hi" with its quotes, and this phase keeps them.
                theStr = Mid(theStr, 2, theStr.Length - 2)
                ' Cuts the four-character extension, so a.wav gets its text in a.txt.
                sfile = Mid(sfile, 1, sfile.Length - 4)
                File.WriteAllText(sfile & ".txt", theStr)
            End If
        Next

        Dim theFiles2 As String() = Directory.GetFiles(Trim(Me.tbxWav.Text) & "_SelectSubFile")
        ' The "_Pice_Text" folder must already exist, or the StreamWriter throws before any .pcm
        ' is sent.
        Dim sw As New StreamWriter(Trim(Me.tbxWav.Text) & "_Pice_Text" & "\" & getFileName_From_TotalPath(Trim(Me.tbxWav.Text), "") & ".txt")
        _currentIndex = 1
        For Each sfile In theFiles2
            If Strings.Right(sfile, 4) = ".pcm" Then
                Dim content As Byte() = File.ReadAllBytes(sfile)
                Dim options As Dictionary(Of String, Object) = New Dictionary(Of String, Object) From {{"lan", 1536}}
                client.Timeout = 120000
                Dim result As Newtonsoft.Json.Linq.JObject
                Try
                    result = client.Recognize(content, "pcm", 16000, options)
                Catch ex As Exception
                    If Me.cbxUILanguage.Checked = True Then
                        MsgBox("百度语音出错了，可能是网络问题。请检查网络。", vbOKOnly, "软件提示")
                    Else
                        MsgBox("ERROR！Please Check If There's No Internet，Then Reopen The Software！", vbOKOnly, "软件提示")
                    End If
                    sw.Close()
                    GoTo Flag0
                End Try
                Dim theStr As String
                Try
                    theStr = result.GetValue("result").ToString()
                Catch ex As Exception

                    If Me.cbxUILanguage.Checked = True Then
                        MsgBox("百度语音出错了，也许你的网速太快。请检测你的网速，最好调到100Mbps以下。或者重新打开软件。", vbOKOnly, "软件提示")
                    Else
                        MsgBox("ERROR！Please Try To Del Some Internet Speed，Or Reopen The Software！", vbOKOnly, "软件提示")
                    End If
                    sw.Close()
                    GoTo Flag0
                End Try
                theStr = Mid(theStr, 2, theStr.Length - 2)
                ' Unlike the .wav phase, the quotes are removed here by GetBetween with a quote
                ' mark as both bounds.
                theStr = fl_String.GetBetween(theStr, """", """")
                sfile = Mid(sfile, 1, sfile.Length - 4)
                File.WriteAllText(sfile & ".txt", theStr)
                sw.WriteLine(theStr)
                ' This phase fills the second half of the bar, using a third of all files in the
                ' folder as the divisor. With 9 files, piece 1 gives 50 + (1/3)*50 = 66.67, which
                ' is stored as 67.
                Dim percent As Integer = 50 + ((_currentIndex / (theFiles2.Length / 3)) * 50)
                ' The divisor counts every file, not only .pcm ones, so the ratio can pass 1 and
                ' the cap keeps the value at 100.
                If percent > 100 Then
                    percent = 100
                End If

                Me.pgbProcessing.Value = percent
                ' Keeps the float in step, so showText's 0.1 steps continue from the new value.
                pgbProcessing_Value_Float = Me.pgbProcessing.Value
                Me.tbxProcessing.Text = theStr
                _currentIndex = _currentIndex + 1


            End If
        Next
        sw.Close()
        ' Reached only when every piece succeeded, because the GoTo paths skip it.
        Me.tbxProcessing.Text = "生成成功！"
Flag0:
        Dim P As DelegatePiceToTextState = AddressOf setPtTState
        ' Invoke runs setPtTState on the UI thread. State 2 ends the loops in showText, also
        ' after a failed piece.
        Me.Invoke(P, 2)
    End Function

End Class
