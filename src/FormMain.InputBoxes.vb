' Connects the main form's file input boxes to project loading. Files dropped on a box or picked
' through a dialog are checked by extension and passed to Open_CreateWavProj, Open_CreateTextProj
' or Open_CreateSrtProj. Open_CreateWavProj works out the project folder from the audio path, then
' reopens, resets or creates the project and saves it. While audio loads, theRefChangWatching is
' cleared and the four stage states are zeroed first. Leaving or clicking the other inputs clears
' tbxProcessing, resets theProcessStep and calls saveProj, so processing restarts whenever those
' inputs change.
Imports System.IO

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    '**********公共变量********************************************

    Private Sub LB_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs)
        Try
            ' If the drop carries no file list, the loop throws, and the Catch below ends the
            ' whole drop with a message.
            For Each file As String In e.Data.GetData(DataFormats.FileDrop) '这里是取得拖入的文件名
                If sender.Name = "tbxWav" Then
                    ' The extension is the last four characters, lowercased, so "C:\a\Song.MP3"
                    ' gives ".mp3" and passes.
                    If LCase(Strings.Right(file, 4)) = ".wav" Or LCase(Strings.Right(file, 4)) = ".mp3" Then
                        sender.text = ""
                        sender.text = file
                        ' Watching stays off while the audio project loads, and the stage states
                        ' are zeroed so the new audio starts from the first stage; watching comes
                        ' back on after the save.
                        theRefChangWatching = False
                        theTd_SplitAudioToPice_State = 0
                        theTd_PiceToText_State = 0
                        theTd_TextToTitle_State = 0
                        theTd_TitleToTrack_State = 0
                        Open_CreateWavProj(file)
                        ' Open_CreateWavProj already ends with saveProj, so this path saves a
                        ' second time after it returns.
                        saveProj()
                        theRefChangWatching = True
                    Else
                        If cbxUILanguage.Checked = True Then
                            MsgBox("此盘符不是wav格式音频！", vbOKOnly, "设置信息")
                        Else
                            MsgBox("This Disk Symbol isn't wav Audio Format File!", vbOKOnly, "设置信息")
                        End If

                    End If
                ElseIf sender.Name = "tbxTextHand" Then
                    If LCase(Strings.Right(file, 4)) = ".txt" Then
                        sender.text = ""
                        sender.text = file
                        ' Unlike the audio branch, this one leaves the stage states and change
                        ' watching alone; only tbxProcessing and theProcessStep are reset, after
                        ' saving.
                        Open_CreateTextProj(file)
                        saveProj()
                        tbxProcessing.text = ""
                        theProcessStep = "Round1"
                    Else
                        If cbxUILanguage.Checked = True Then
                            MsgBox("此盘符不是text文本文件！", vbOKOnly, "设置信息")
                        Else
                            MsgBox("This Disk not is text ducument!", vbOKOnly, "设置信息")
                        End If

                    End If

                ElseIf sender.Name = "tbxTempleteTitleFile" Then
                    ' A .soc dropped on the template box resets the project, switches to Srt mode,
                    ' copies the path into tbxSrt and loads the same file as an Srt project.
                    If LCase(Strings.Right(file, 4)) = ".soc" Then
                        sender.text = ""
                        sender.text = file
                        resetProj()
                        cbxMode_Srt.Checked = True
                        tbxSrt.text = file
                        Open_CreateSrtProj(file)
                        saveProj()
                        tbxProcessing.text = ""
                        theProcessStep = "Round1"
                    Else
                        If cbxUILanguage.Checked = True Then
                            MsgBox("此盘符不是模板标题！", vbOKOnly, "设置信息")
                        Else
                            MsgBox("This Disk not is Working Templete Title!", vbOKOnly, "设置信息")
                        End If
                    End If
                ElseIf sender.Name = "tbxSrt" Then
                    ' ".soct" has five characters, so it is tested with Right(file, 5); ".srt" and
                    ' ".soc" use four.
                    If LCase(Strings.Right(file, 4)) = ".srt" Or LCase(Strings.Right(file, 4)) = ".soc" Or LCase(Strings.Right(file, 5)) = ".soct" Then
                        sender.text = ""
                        sender.text = file
                        Open_CreateSrtProj(file)
                        '-----重置标题集 UI
                        If LCase(Strings.Right(file, 5)) = ".soct" Then
                            ' For .soct, rdbPrSc is selected, the template box points at the file,
                            ' and width and height come from the text between the Width and Height
                            ' tags, as fl_String.GetBetween returns it.
                            rdbPrSc.Checked = True
                            tbxTempleteTitleFile.Text = file
                            Dim theTempTextSWR As New StreamReader(tbxTempleteTitleFile.Text)
                            Dim theTempTextSTR As String = theTempTextSWR.ReadToEnd()
                            theTempTextSWR.Close()
                            theTempTextSWR.Dispose()
                            tbxWidth.Text = fl_String.GetBetween(theTempTextSTR, "<Width>", "</Width>")
                            tbxHeight.Text = fl_String.GetBetween(theTempTextSTR, "<Height>", "</Height>")
                        ElseIf LCase(Strings.Right(file, 4)) = ".srt" Then
                            ' For .srt, rdbEdSc is selected and the bg_width and bg_height tags
                            ' are read instead; a .soc file matches neither branch and leaves
                            ' these boxes unchanged.
                            rdbEdSc.Checked = True
                            tbxTempleteTitleFile.Text = file
                            Dim theTempTextSWR As New StreamReader(tbxTempleteTitleFile.Text)
                            Dim theTempTextSTR As String = theTempTextSWR.ReadToEnd()
                            theTempTextSWR.Close()
                            theTempTextSWR.Dispose()
                            tbxWidth.Text = fl_String.GetBetween(theTempTextSTR, "<bg_width>", "</bg_width>")
                            tbxHeight.Text = fl_String.GetBetween(theTempTextSTR, "<bg_height>", "</bg_height>")
                        End If

                    Else
                        If cbxUILanguage.Checked = True Then
                            MsgBox("此盘符不是工程文件(soct、soc、srt)！", vbOKOnly, "设置信息")
                        Else
                            MsgBox("This Disk not is Project File!", vbOKOnly, "设置信息")
                        End If

                    End If
                End If

            Next
        Catch ex As Exception
            ' An exception in the tbxWav branch skips the line that restores watching, so it is
            ' set back here; any files after the failing one in the same drop are not processed.
            theRefChangWatching = True
            If cbxUILanguage.Checked = True Then
                MsgBox("Dropped file could not be opened: " & ex.Message, vbOKOnly, "设置信息")
            Else
                MsgBox("拖入的文件无法打开：" & ex.Message, vbOKOnly, "设置信息")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the title folder box restarts processing at Round1 and saves.
    ''' </summary>
    Private Sub tbxTitleFolder_LostFocus(sender As Object, e As EventArgs) Handles tbxTitleFolder.LostFocus
        tbxProcessing.Text = ""
        theProcessStep = "Round1"
        saveProj()
    End Sub
    ''' <summary>
    ''' Left empty; the reset and save for this box happen on LostFocus instead.
    ''' </summary>
    Private Sub tbxTitleFolder_TextChanged(sender As Object, e As EventArgs) Handles tbxTitleFolder.TextChanged

    End Sub


    Private Sub btnTut_Click(sender As Object, e As EventArgs)
        frmTutorial.Show()
    End Sub
    Private Sub cbxProjList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxProjList.SelectedIndexChanged

    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnNewProj_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub cbxPrVersion_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub


    Private Sub rdbLangu_Pu_CheckedChanged(sender As Object, e As EventArgs) Handles rdbLangu_Pu.CheckedChanged

    End Sub

    ''' <summary>
    ''' Choosing the speech language clears progress and saves the project, as the other options do.
    ''' </summary>
    Private Sub rdbLangu_Click(sender As Object, e As EventArgs) Handles rdbLangu_Pu.Click, rdbLangu_En.Click
        tbxProcessing.Text = ""
        ' Progress is set to "0" here, not the "Round1" used by the text-box handlers.
        theProcessStep = "0"
        saveProj()
    End Sub

    Private Sub rdbLangu_Do_CheckedChanged(sender As Object, e As EventArgs) Handles rdbLangu_Do.CheckedChanged

    End Sub

    Private Sub rdbLangu_He_CheckedChanged(sender As Object, e As EventArgs) Handles rdbLangu_He.CheckedChanged

    End Sub

    Private Sub rdbLangu_Ch_CheckedChanged(sender As Object, e As EventArgs) Handles rdbLangu_Ch.CheckedChanged

    End Sub

    Private Sub rdbLangu_Ta_CheckedChanged(sender As Object, e As EventArgs) Handles rdbLangu_Ta.CheckedChanged

    End Sub

    Private Sub rdbLangu_Ao_CheckedChanged(sender As Object, e As EventArgs) Handles rdbLangu_Ao.CheckedChanged

    End Sub

    ''' <summary>
    ''' Leaving the template box likewise restarts at Round1 and saves.
    ''' </summary>
    Private Sub tbxTempleteTitleFile_LostFocus(sender As Object, e As EventArgs) Handles tbxTempleteTitleFile.LostFocus

        tbxProcessing.Text = ""
        theProcessStep = "Round1"
        saveProj()
    End Sub

    Private Sub tbxTempleteTitleFile_TextChanged(sender As Object, e As EventArgs) Handles tbxTempleteTitleFile.TextChanged

    End Sub
    ''' <summary>
    ''' Enabling or disabling the hand-text box also restarts processing, not only leaving it.
    ''' </summary>
    Private Sub tbxTextHand_EnabledChanged(sender As Object, e As EventArgs) Handles tbxTextHand.EnabledChanged

        tbxProcessing.Text = ""
        theProcessStep = "Round1"
        saveProj()
    End Sub
    Private Sub tbxTextHand_LostFocus(sender As Object, e As EventArgs) Handles tbxTextHand.LostFocus
        tbxProcessing.Text = ""
        theProcessStep = "Round1"
        saveProj()
    End Sub
    ''' <summary>
    ''' Any change to the hand text ticks cbxMode_Hand; the drop handler's clear-then-set of this
    ''' box raises this event too.
    ''' </summary>
    Private Sub tbxTextHand_TextChanged(sender As Object, e As EventArgs) Handles tbxTextHand.TextChanged
        cbxMode_Hand.Checked = True
    End Sub

    Private Sub btnSelectTempleteTitleFile_Click(sender As Object, e As EventArgs)
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Filter = "Srt Creator Writing Prject files (*.soct)|*.soct|Srt Editor Writing Prject files (*.srt)|*.srt"
        openFileDialog1.ShowDialog()
        If openFileDialog1.FileName <> "" Then
            tbxTempleteTitleFile.Text = openFileDialog1.FileName '关键在这句
        End If
        ' Runs only when a file was chosen; a cancelled dialog leaves the box as it was.
        If openFileDialog1.FileName <> "" Then

            ' The chosen file name is cut out of the path and "Subtitles" is appended, so
            ' "D:\w\a.soct" gives "D:\w\Subtitles".
            Dim theTitleFilePath As String = Replace(tbxTempleteTitleFile.Text, Publics.getFileName_From_TotalPath(tbxTempleteTitleFile.Text, "\"), "") & "Subtitles"
            Dim theTitleFolderIndex As Integer = 0
            Dim theTitleFolder As String = ""
            ' Indexes are tried from 0 upward until one is free: if Subtitles0 and Subtitles1
            ' exist, Subtitles2 is used.
            Do
                theTitleFolder = theTitleFilePath & theTitleFolderIndex
                If Directory.Exists(theTitleFolder) Then
                    theTitleFolderIndex += 1
                Else
                    Exit Do
                End If
            Loop
            ' The new folder is created, and the box then holds its path with a trailing
            ' backslash, replacing the file path set above.
            My.Computer.FileSystem.CreateDirectory(theTitleFolder)
            tbxTempleteTitleFile.Text = theTitleFolder & "\"
        End If
    End Sub
    Private Sub btnSelectTitleTXTFile_Click(sender As Object, e As EventArgs)
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Filter = "Translate text docment (*.txt)|*.txt"
        openFileDialog1.ShowDialog()
        If openFileDialog1.FileName <> "" Then
            tbxTextTras.Text = openFileDialog1.FileName
        End If
    End Sub
    Private Sub btnSelectTitleCreateFolder_Click(sender As Object, e As EventArgs)
        Dim MyFD = New FolderBrowserDialog
        MyFD.ShowDialog()
        ' A cancelled folder dialog returns an empty path, so the box keeps its old value.
        If MyFD.SelectedPath <> "" Then
            tbxTempleteTitleFile.Text = MyFD.SelectedPath & "\"
        End If
    End Sub
    Private Sub btnWav_Click(sender As Object, e As EventArgs) Handles btnWav.Click
        Try
            ' Cleared even when the dialog is cancelled. It is restored below, also when
            ' something throws.
            theRefChangWatching = False
            Dim openFileDialog1 As New OpenFileDialog()
            openFileDialog1.Filter = "Audio files (*.wav , *.mp3)|*.wav;*.mp3"
            openFileDialog1.ShowDialog()
            ' A cancelled dialog leaves FileName empty, so nothing is zeroed or opened.
            If openFileDialog1.FileName <> "" Then
                theTd_SplitAudioToPice_State = 0
                theTd_PiceToText_State = 0
                theTd_TextToTitle_State = 0
                theTd_TitleToTrack_State = 0
                Open_CreateWavProj(openFileDialog1.FileName)
            End If
            theRefChangWatching = True
        Catch ex As Exception
            theRefChangWatching = True
            If cbxUILanguage.Checked = True Then
                MsgBox("The audio project could not be opened: " & ex.Message, vbOKOnly, "设置信息")
            Else
                MsgBox("音频项目无法打开：" & ex.Message, vbOKOnly, "设置信息")
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Loads or creates the project for an audio file. The path is split into name, extension-less
    ''' name and folder, the project folder "&lt;audio file&gt;.proj\" is checked, and openProj,
    ''' resetUI or createProj is chosen by what exists on disk; saveProj runs at the end in every
    ''' case.
    ''' </summary>
    Private Sub Open_CreateWavProj(fileName As String)
        ' Non-blank hand text selects Mix mode; otherwise Auto mode is selected.
        If Trim(tbxTextHand.Text) <> "" Then
            cbxMode_Mix.Checked = True
        Else
            cbxMode_Auto.Checked = True
        End If

        ' If the helper returns the last path segment, "D:\m\song.wav" gives theFileName
        ' "song.wav". Dropping the last four characters gives theFileNameNoEx "song", and
        ' theFilePath is "D:\m\".
        theFileName = Publics.getFileName_From_TotalPath(fileName, "\")
        ' Only a dot plus a three-letter extension is removed; a name shorter than four characters
        ' makes Mid throw.
        theFileNameNoEx = Mid(theFileName, 1, theFileName.Length - 4)
        theFilePath = Mid(fileName, 1, fileName.Length - theFileName.Length)

        ' For the example above, this is "D:\m\song.wav.proj\", and the marker file checked below
        ' is "D:\m\song.wav.proj\song.wav.popproj".
        Dim theTitleProjPath As String = theFilePath & theFileName & ".proj\"
        Dim theTempFileNameNoEx As String = theFileNameNoEx
        tbxWav.Text = fileName


        tbxProj.Text = theTitleProjPath
        '------检查文件-------

        If IO.Directory.Exists(theTitleProjPath) = True Then  '判断是否已创建工程目录
            ' Each flag records one required item. Face01Face02 is true only when all five are
            ' present.
            Dim proj01, TitleTxt01, Subtitles01, Face01, Face02, Face01Face02 As Boolean
            proj01 = False
            TitleTxt01 = False
            Subtitles01 = False
            Face01 = False
            Face02 = False
            Face01Face02 = False

            If IO.File.Exists(theTitleProjPath & theFileName & ".popproj") = True Then
                proj01 = True
            End If

            If IO.Directory.Exists(theTitleProjPath & "paras") = True Then
                TitleTxt01 = True
            End If
            If IO.Directory.Exists(theTitleProjPath & "hands") = True Then
                Subtitles01 = True
            End If
            If IO.Directory.Exists(theTitleProjPath & "titles") = True Then
                Face01 = True
            End If
            If IO.Directory.Exists(theTitleProjPath & "srtFiles") = True Then
                Face02 = True
            End If
            ' An existing folder is reopened only when the .popproj file and all four subfolders are
            ' present; if any one is missing, the UI is reset instead.
            If proj01 = True And TitleTxt01 = True And Subtitles01 = True And Face01 = True And Face02 = True Then
                Face01Face02 = True
            End If

            ' If openProj throws on a complete folder, the damage message is shown and the UI is
            ' reset rather than left half-loaded.
            If Face01Face02 = True Then
                Try
                    '------载入工程并显示-------
                    openProj()
                Catch ex As Exception
                    If cbxUILanguage.Checked = True Then
                        MsgBox("工程信息损坏，建议删除工程文件夹之后，重新载入！", vbOKOnly, "设置信息")
                    Else
                        MsgBox("Project file is damage, suggestion do New proj,and Delete this old project file wobble!", vbOKOnly, "设置信息")
                    End If
                    resetUI()
                End Try
            Else
                ' With an incomplete folder, progress is reset before the same damage message and
                ' resetUI.
                tbxProcessing.Text = ""
                theProcessStep = "Round1"

                If cbxUILanguage.Checked = True Then
                    MsgBox("工程信息损坏，建议删除工程文件夹之后，重新载入！", vbOKOnly, "设置信息")
                Else
                    MsgBox("Project file is damage, suggestion do New proj,and Delete this old project file wobble!", vbOKOnly, "设置信息")
                End If
                resetUI()

            End If
        Else
            ' There is no project folder yet, so a new project is created. After that, any trimmed
            ' hand text is written back and Mix mode is selected again.
            createProj()
            Dim theTempText As String = ""
            theTempText = Trim(tbxTextHand.Text)
            If theTempText <> "" Then
                tbxTextHand.Text = theTempText
                cbxMode_Mix.Checked = True
            End If

            If theTempText <> "" Then
                tbxTextHand.Text = theTempText
            End If

        End If

        ' Runs on every branch, including after resetUI.
        saveProj()


    End Sub

    Private Sub btnText_Click(sender As Object, e As EventArgs)
        ' The trimmed path is opened with the shell's default handler only when it names an
        ' existing file; otherwise the click does nothing.
        Dim theTextFile As String = Trim(tbxTextTras.Text)
        If theTextFile <> "" AndAlso IO.File.Exists(theTextFile) Then
            Process.Start(theTextFile)
        End If

    End Sub

    Private Sub btnOpenProjFolder_Click(sender As Object, e As EventArgs) Handles btnOpenProjFolder.Click
        Try
            ' The audio branch opens "<audio path>.proj", the folder Open_CreateWavProj builds,
            ' without its trailing backslash. The hand-text branch appends "(pt)" to that box's
            ' text.
            If Trim(tbxWav.Text) <> "" Then
                Process.Start(tbxWav.Text & ".proj")
            ElseIf Trim(tbxTextHand.Text) <> "" Then
                Process.Start(tbxTextHand.Text & "(pt)")
            Else
                If cbxUILanguage.Checked = True Then
                    MsgBox("需要载入一个音频文件或者标题文本文件，才能说得上打开项目文件夹！", vbOKOnly, "设置信息")
                Else
                    MsgBox("Need Open a RawWav or TitleText before open project directory!", vbOKOnly, "设置信息")
                End If


            End If
        Catch ex As Exception
            ' Any exception from Process.Start, such as a missing folder, shows the same "load a
            ' file first" message as the empty case.
            If cbxUILanguage.Checked = True Then
                MsgBox("需要载入一个音频文件或者标题文本文件，才能说得上打开项目文件夹！", vbOKOnly, "设置信息")
            Else
                MsgBox("Need Open a RawWav or TitleText before open project directory!", vbOKOnly, "设置信息")
            End If

        End Try


    End Sub
End Class
