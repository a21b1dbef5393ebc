Partial Module Tests

    ''' <summary>The program's own default instances of its windows.</summary>
    ReadOnly Property Forms As Global.SelviRo.My.MyProject.MyForms
        Get
            Return Global.SelviRo.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>A new main window through My.Forms, shown as the program shows it, with Load and Shown run.</summary>
    Function ShowMainWindow() As FormMain
        ' Assigning Nothing to a My.Forms entry disposes the old default instance, so the next
        ' read creates a new window.
        Forms.FormMain = Nothing
        Dim theForm As FormMain = Forms.FormMain
        theForm.Show()
        ' The condition never holds, so WaitFor runs to its limit of 2 and lets Load and Shown
        ' finish.
        WaitFor(Function() False, 2)
        Return theForm
    End Function

    Function NewFolder() As String
        ' The "N" format gives 32 hex digits without hyphens, so each call gets its own folder
        ' under the temp path.
        Dim theFolder As String = Path.Combine(Path.GetTempPath(), "selviro-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(theFolder)
        Return theFolder
    End Function

    Sub Drop(ByVal theBox As Control, ByVal theFile As String)
        ' The DataObject carries a one-path FileDrop list, and OnDragDrop is raised with Link
        ' allowed and chosen.
        Dim theData As New DataObject(DataFormats.FileDrop, New String() {theFile})
        Raise(theBox, "OnDragDrop", New DragEventArgs(theData, 0, 0, 0, DragDropEffects.Link, DragDropEffects.Link))
    End Sub

    Sub Type(ByVal theBox As TextBox, ByVal theText As String)
        theBox.Text = theText
        ' LostFocus is raised so code run on leaving the box sees the new text.
        Raise(theBox, "OnLostFocus")
    End Sub

    Sub StartUpJoinsHandlers()
        Dim theForm As FormMain = ShowMainWindow()
        Check(theForm.tbxWav.AllowDrop And theForm.tbxSrt.AllowDrop, "Load did not make the path boxes take drops")
        Check(theForm.tbxMaxTitleLeng.Text = "40" And theForm.cbxMode_Hand.Checked, "Shown did not reset the project")
        ' The file is looked for in the program's start-up folder.
        Check(File.Exists(Path.Combine(Application.StartupPath, "count.pop")), "Shown did not read or write count.pop")
    End Sub

    Sub AudioProjectIsCreatedAndReopened()
        Dim theForm As FormMain = ShowMainWindow()
        Dim theFolder As String = NewFolder()
        File.WriteAllText(Path.Combine(theFolder, "talk.doc"), "")
        Drop(theForm.tbxWav, Path.Combine(theFolder, "talk.doc"))
        Check(Messages.Any(Function(m) m.Contains("wav")), "a .doc on the audio box got no message")
        Check(theForm.tbxWav.Text = "", "a .doc was taken as audio")
        Dim theHeld As String = Path.Combine(theFolder, "held.wav")
        ' New Byte(99) makes 100 zero bytes, which is enough for a file with the .wav extension.
        File.WriteAllBytes(theHeld, New Byte(99) {})
        ' A file already named held.wav.proj takes the project folder's name, so the project
        ' cannot be made.
        File.WriteAllText(theHeld & ".proj", "")
        Drop(theForm.tbxWav, theHeld)
        Check(Messages.Any(Function(m) m.Contains("拖入的文件无法打开")), "a drop whose project cannot be made got no message")

        Dim theWav As String = Path.Combine(theFolder, "talk.wav")
        File.WriteAllBytes(theWav, New Byte(99) {})
        Drop(theForm.tbxWav, theWav)
        Dim theProj As String = theWav & ".proj\"
        Check(theForm.tbxProj.Text = theProj, "tbxProj shows " & theForm.tbxProj.Text)
        Check(File.Exists(theProj & "talk.wav.popproj") And Directory.Exists(theProj & "titles"), "no project beside the audio")
        Check(theForm.tbxTitleFolder.Text = theProj & "titles", "title folder " & theForm.tbxTitleFolder.Text)

        ' These settings are changed, reset, and must come back when the same audio is dropped
        ' again.
        Type(theForm.tbxMaxTitleLeng, "25")
        theForm.cbxInst_No.PerformClick()
        Type(theForm.tbxRate, "2.5")
        Type(theForm.tbxWidth, "640")
        theForm.rbtLeft.PerformClick()
        theForm.rdbLangu_En.PerformClick()

        theForm.btnReset.PerformClick()
        ' The defaults are a maximum length of 40, a width of 480 and centre alignment.
        Check(theForm.tbxWav.Text = "" And theForm.tbxMaxTitleLeng.Text = "40" And theForm.tbxWidth.Text = "480" And theForm.rbtCenter.Checked, "btnReset did not bring back the defaults")

        Drop(theForm.tbxWav, theWav)
        Check(theForm.tbxMaxTitleLeng.Text = "25" And theForm.cbxInst_No.Checked And theForm.tbxRate.Text = "2.5", "max length, insert or rate did not come back")
        Check(theForm.tbxWidth.Text = "640" And theForm.rbtLeft.Checked And theForm.rdbLangu_En.Checked, "size, alignment or language did not come back")
        Check(theForm.cbxMode_Auto.Checked, "the audio project is not in Auto mode")
        Check(Not Messages.Any(Function(m) m.Contains("damage")), "the project was called damaged")
    End Sub

    Sub ScriptProjectIsCreatedAndReopened()
        Dim theForm As FormMain = ShowMainWindow()
        Dim theText As String = Path.Combine(NewFolder(), "story.txt")
        File.WriteAllText(theText, "第一行" & vbCrLf & "second line")
        FileToOpen = theText
        theForm.btnText2.PerformClick()
        ' Script and subtitle projects go to a "(pt)" folder beside the file, not to ".proj".
        Dim theProj As String = theText & "(pt)\"
        Check(theForm.tbxProj.Text = theProj And theForm.tbxTitleFolder.Text = theProj & "TitleFolder\", "no script project: " & theForm.tbxProj.Text)
        Check(File.Exists(theProj & "story.txt.popproj") And theForm.cbxMode_Hand.Checked, "no project file or not Hand mode")
        theForm.cbxSplit_Space.PerformClick()
        Type(theForm.tbxRate, "3")

        theForm.btnReset.PerformClick()
        FileToOpen = theText
        theForm.btnText2.PerformClick()
        Check(theForm.cbxSplit_Space.Checked And theForm.tbxRate.Text = "3", "the split or rate did not come back")
    End Sub

    Sub SubtitleProjectIsCreatedAndReopened()
        Dim theForm As FormMain = ShowMainWindow()
        Dim theSrt As String = Path.Combine(NewFolder(), "talk.srt")
        File.WriteAllText(theSrt, "1" & vbCrLf & "00:00:01,000 --> 00:00:02,000" & vbCrLf & "Hi" & vbCrLf & vbCrLf)
        FileToOpen = theSrt
        theForm.btnSrt.PerformClick()
        Dim theProj As String = theSrt & "(pt)\"
        Check(theForm.tbxSrt.Text = theSrt And theForm.cbxMode_Srt.Checked, "btnSrt did not take the subtitle file")
        Check(theForm.tbxProj.Text = theProj And Directory.Exists(theProj & "TitleFolder\") And File.Exists(theProj & "talk.srt.popproj"), "no subtitle project")
        theForm.rdbPrSp.PerformClick()
        Type(theForm.tbxHeight, "300")

        theForm.btnReset.PerformClick()
        FileToOpen = theSrt
        theForm.btnSrt.PerformClick()
        Check(theForm.tbxHeight.Text = "300" And theForm.tbxTitleFolder.Text = theProj & "TitleFolder\", "the subtitle project did not come back")
    End Sub

    Sub PsdTemplateSetsSize()
        Dim theForm As FormMain = ShowMainWindow()
        Dim thePsd As String = Path.Combine(NewFolder(), "cover.psd")
        File.WriteAllText(thePsd, "<titlebgcrop w=""800"" h=""600""/>")
        FileToOpen = thePsd
        theForm.btnTempleteTitleFile.PerformClick()
        Check(theForm.tbxTempleteTitleFile.Text = thePsd And theForm.rdbPrSc.Checked, "the .psd template was not taken")
        Check(theForm.tbxWidth.Text = "800" And theForm.tbxHeight.Text = "600", "size " & theForm.tbxWidth.Text & "x" & theForm.tbxHeight.Text)
    End Sub

    Sub LanguageSwitchesEveryWindowAndIsKept()
        Dim theForm As FormMain = ShowMainWindow()
        ' OnClick is raised so the box's own click handling switches the language.
        Raise(theForm.cbxUILanguage, "OnClick")
        Try
            Check(theForm.cbxUILanguage.Checked And theForm.btnReset.Text = "Reset", "the main window is not in English")
            Check(Forms.frmAcount.btnLogin.Text = " Login " And Forms.frmTutorial.Text = "Tutorials" And Forms.frmUpdate.Text = "Check for updates", "account, tutorial or update window not in English")
            Check(Forms.frmWordShow.Text = "Word Replace" And Forms.frmFeedBack.btnSubmit.Text = "Submit", "word or feedback window not in English")
            ' A new main window must read the saved language choice.
            theForm = ShowMainWindow()
            Check(theForm.cbxUILanguage.Checked And theForm.btnReset.Text = "Reset", "English did not come back at the next start")
        Finally
            ' Finally switches back even if a check throws, so later tests see the first language.
            Raise(theForm.cbxUILanguage, "OnClick")
        End Try
        Check(theForm.btnReset.Text = "复位" And Forms.frmFeedBack.btnSubmit.Text = "提交", "Chinese did not come back")
    End Sub

    Sub TutorialAndFeedbackOpen()
        Dim theForm As FormMain = ShowMainWindow()
        theForm.btnTut.PerformClick()
        Check(Forms.frmTutorial.Visible, "the tutorial did not open")
        ' The tutorial's button hides its window.
        Forms.frmTutorial.Button1.PerformClick()
        Check(Not Forms.frmTutorial.Visible, "the tutorial's button did not hide it")
        theForm.btnFeedback.PerformClick()
        Check(Forms.frmFeedBack.Visible, "the feedback window did not open")
        Forms.frmFeedBack.tbxMail.Text = "demo@selviro.test"
        Forms.frmFeedBack.tbxSuggestion.Text = "Bigger captions, please"
        Forms.frmFeedBack.btnSubmit.PerformClick()
        ' The mail and suggestion must reach the server as one FeedBack POST.
        Check(VendorLog().Contains("POST register.asmx/FeedBack email=demo@selviro.test&suggestion=Bigger captions, please"), "the feedback did not reach the server")
        Check(Not Forms.frmFeedBack.Visible, "Submit did not close the feedback window")
    End Sub

End Module
