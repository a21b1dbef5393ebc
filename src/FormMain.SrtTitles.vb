' Turns an SRT subtitle file into one title file and one timing file per caption block, shown with
' progress in the form. TextToTitle3 reads the subtitle file twice: once to count blocks for the
' progress bar, then again to parse each block's timestamps and text and hand them to
' createTitleFile and createTitleTimeFile. Every progress update is copied into
' pgbProcessing_Value_Float. When all blocks succeed, the step is marked done, theProcessStep
' moves to "td_textToTitle4" and saveProj stores the project.
Imports System.Management
Imports System.IO
Imports System
Imports System.Text


Imports VB = Microsoft.VisualBasic
Imports System.ServiceProcess
Imports Microsoft.Win32


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private Sub TextToTitle3()
        ' Declared outside the Try so the Catch block can close a reader left open by a failure
        ' partway through.
        Dim sr As StreamReader = Nothing
        Try

            If cbxUILanguage.Checked Then
                tbxProcessing.Text = "Writing Texts to .TITLE Files..."
            Else
                tbxProcessing.Text = "正在建立 .TITLE 播放文件以及播放时间纪录文件..."
            End If
            pgbProcessing.Value = 1
            pgbProcessing_Value_Float = pgbProcessing.Value

            If Not File.Exists(Trim(tbxSrt.Text)) Then
                If cbxUILanguage.Checked Then
                    MsgBox("Subtitle File Not Exist !", MsgBoxStyle.OkOnly, "Warning !")
                Else
                    MsgBox("SRT 文件不存在  !", MsgBoxStyle.OkOnly, "Warning !")
                End If

                Exit Sub
            End If

            Dim i As Integer = 0
            Dim filePaths As String() = Directory.GetFiles(tbxTitleFolder.Text)
            ' If the chosen output folder already holds files, output goes to a new sibling
            ' folder, so earlier title files are not overwritten.
            If filePaths.Length > 0 Then
                Dim tbxTitleFolder_NoAutoV3_Title As String
                ' Takes the trimmed folder path, drops as many trailing characters as the name
                ' returned by getFileName_From_TotalPath, and appends "_AutoV3_TITLE" to what is
                ' left.
                tbxTitleFolder_NoAutoV3_Title = Strings.Left(tbxTitleFolder.Text.TrimEnd("\"c, "/"c), tbxTitleFolder.Text.TrimEnd("\"c, "/"c).Length - getFileName_From_TotalPath(tbxTitleFolder.Text, "\").Length) + "_AutoV3_TITLE"
                Dim j As Integer = 1
                Dim tbxTitleFolderBackup As String = ""

                ' Tries suffixes 1, 2, 3 and so on until the folder name is free, so the first run
                ' yields "..._AutoV3_TITLE1".
                Do While ((1 > 0))
                    tbxTitleFolderBackup = tbxTitleFolder_NoAutoV3_Title & j
                    If Directory.Exists(tbxTitleFolderBackup) Then
                        j = j + 1
                    Else
                        Exit Do
                    End If
                Loop
                My.Computer.FileSystem.CreateDirectory(tbxTitleFolderBackup)
                ' Every later write in this method reads the output folder from this textbox, so
                ' it now points at the new folder.
                tbxTitleFolder.Text = tbxTitleFolderBackup
            End If


            Dim sCharSet As String
            sCharSet = RunRecognizer(Trim(tbxSrt.Text))


            ' An empty result from RunRecognizer falls back to big5; an unknown charset name makes
            ' GetEncoding throw, which the Catch block reports.
            If sCharSet = "" Then
                sCharSet = "big5"
            End If



            Dim encBig5 As System.Text.Encoding = System.Text.Encoding.GetEncoding(sCharSet)

            sr = New StreamReader(Trim(tbxSrt.Text), encBig5)
            i = 0

            ' This pass assumes each block is exactly four lines (index, time, one text line,
            ' blank), so iTotal only roughly sizes the progress bar.
            While Not sr.EndOfStream

                sr.ReadLine()
                sr.ReadLine()
                sr.ReadLine()
                sr.ReadLine()
                i = i + 1

            End While
            Dim iTotal As Integer = i
            sr.Close()

            sr = New StreamReader(Trim(tbxSrt.Text), encBig5)
            i = 0
            While Not sr.EndOfStream

                sr.ReadLine()
                Dim sTimeRaw As String = sr.ReadLine()
                ' Element 0 of the split is scaled by 3600 and element 1 by 60. For "01:02:03,450"
                ' the value is 3600 + 120 + 3 + 0.45 = 3723.45 seconds.
                Dim sTimeBegin_Raw As String = Trim(GetBefore(sTimeRaw, " --> "))
                Dim sTimeBegin_Raw_S_MS = GetBefore(sTimeBegin_Raw, ",")
                Dim sTimeBegin_Raw_S_MS_SArray() As String
                sTimeBegin_Raw_S_MS_SArray = sTimeBegin_Raw_S_MS.Split(":"c)
                Dim sTimeBegin_Raw_S_MS_S As Integer = sTimeBegin_Raw_S_MS_SArray(0)
                Dim sTimeBegin_Raw_S_MS_M As Integer = sTimeBegin_Raw_S_MS_SArray(1)
                Dim sTimeBegin_Raw_S_MS_MS As Integer = sTimeBegin_Raw_S_MS_SArray(2)


                Dim sTimeBegin_Raw_MS As Single = GetAfter(sTimeBegin_Raw, ",")
                Dim sTimeBegin As Single
                sTimeBegin = (sTimeBegin_Raw_S_MS_S * 60 * 60 + sTimeBegin_Raw_S_MS_M * 60 + sTimeBegin_Raw_S_MS_MS) + (sTimeBegin_Raw_MS / 1000)
                ' The string variable now holds the seconds value, and that is what
                ' createTitleTimeFile receives.
                sTimeBegin_Raw = sTimeBegin



                ' The end time is taken from the text after the arrow and converted the same way.
                Dim sTimeEnd_Raw As String = Trim(GetAfter(sTimeRaw, " --> "))
                Dim sTimeEnd_Raw_S_MS = GetBefore(sTimeEnd_Raw, ",")
                Dim sTimeEnd_Raw_S_MS_SArray() As String
                sTimeEnd_Raw_S_MS_SArray = sTimeEnd_Raw_S_MS.Split(":"c)
                Dim sTimeEnd_Raw_S_MS_S As Integer = sTimeEnd_Raw_S_MS_SArray(0)
                Dim sTimeEnd_Raw_S_MS_M As Integer = sTimeEnd_Raw_S_MS_SArray(1)
                Dim sTimeEnd_Raw_S_MS_MS As Integer = sTimeEnd_Raw_S_MS_SArray(2)


                Dim sTimeEnd_Raw_MS As Single = GetAfter(sTimeEnd_Raw, ",")
                Dim sTimeEnd As Single

                sTimeEnd = (sTimeEnd_Raw_S_MS_S * 60 * 60 + sTimeEnd_Raw_S_MS_M * 60 + sTimeEnd_Raw_S_MS_MS) + (sTimeEnd_Raw_MS / 1000)
                sTimeEnd_Raw = sTimeEnd

                Dim sTitle As String = Trim(sr.ReadLine())
                ' A caption of more lines runs on to the blank line that ends its block.
                Dim sLine As String = sr.ReadLine()
                ' At end of file ReadLine returns Nothing, which VB compares as equal to "", so
                ' the loop also stops on a final block with no trailing blank line.
                While sLine <> ""
                    sTitle = sTitle & vbLf & Trim(sLine)
                    sLine = sr.ReadLine()
                End While

                ' With rdbEdSc checked the file is "{i}-512-288.TITLE". Otherwise it is
                ' "{i}-EdSc", built from the user template if its name ends in "-EdSc", or else
                ' from the template shipped under the startup folder.
                If rdbEdSc.Checked = True Then
                    createTitleFile(Trim(tbxTempleteTitleFile.Text), sTitle, Trim(tbxTitleFolder.Text) + "\" & i & "-512-288.TITLE")
                Else
                    If Strings.Right(tbxTempleteTitleFile.Text, 5) = "-EdSc" Then
                        createTitleFile(Trim(tbxTempleteTitleFile.Text), sTitle, Trim(tbxTitleFolder.Text) + "\" & i & "-EdSc")
                    Else
                        createTitleFile(Trim(System.Windows.Forms.Application.StartupPath + "\Sources\CamTasiaAutoV3_TemplateFile\2-TextToTitle.TemplateFile"), sTitle, Trim(tbxTitleFolder.Text) + "\" & i & "-EdSc")
                    End If
                End If

                ' The index i starts at 0, so the first caption's timing goes to
                ' "0-EdSc.TITLE.Time".
                createTitleTimeFile(sTimeBegin_Raw, sTimeEnd_Raw, Trim(tbxTitleFolder.Text) + "\" & i & "-EdSc.TITLE.Time")
                If cbxUILanguage.Checked Then
                    tbxProcessing.Text = "Creating .TITLE Files..."
                Else
                    tbxProcessing.Text = "正在建立 .TITLE 播放文件..."
                End If
                If iTotal > 0 Then
                    ' For example, block 5 of 20 shows 25 percent.
                    pgbProcessing.Value = i / iTotal * 100
                    pgbProcessing_Value_Float = pgbProcessing.Value
                Else
                    pgbProcessing.Value = 100
                    pgbProcessing_Value_Float = pgbProcessing.Value
                End If
                i = i + 1
            End While


            sr.Close()

            Waiting(5)

            pgbProcessing.Value = 100
            pgbProcessing_Value_Float = pgbProcessing.Value

            If cbxUILanguage.Checked Then
                tbxProcessing.Text = "Processed !"
            Else
                tbxProcessing.Text = "处理完成 !"
            End If


            WaitingSeconds(2)

            pgbProcessing.Value = 0
            pgbProcessing_Value_Float = pgbProcessing.Value

            ' Marks this step finished and names the next step, and saveProj persists both.
            theTd_TextToTitle0_State = 2
            theProcessStep = "td_textToTitle4"

            saveProj()
        Catch ex As Exception
            ' On failure the state and step are left unchanged, so the step can be run again.
            If sr IsNot Nothing Then sr.Close()
            If cbxUILanguage.Checked Then
                MsgBox("Subtitle File Error: " & ex.Message, MsgBoxStyle.OkOnly, "Warning !")
            Else
                MsgBox("SRT 文件处理出错: " & ex.Message, MsgBoxStyle.OkOnly, "Warning !")
            End If
        End Try
    End Sub

End Class
