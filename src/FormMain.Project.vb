Imports System.IO
Imports System.Object
Imports System.Threading
Imports System.Management
Imports System.Convert
Imports RestSharp

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rounds to the nearest whole number with halves going up: Int takes the floor, and a
    ''' remainder of 0.5 or more adds 1. For example, 2.5 gives 2 + 1 = 3 and 2.4 gives 2. For -2.5,
    ''' Int gives -3 and the remainder is 0.5, so the result is -2.
    ''' </summary>
    Private Function SiSheWuRu(theVal As Double) As Integer
        Dim yushu As Integer = 0
        If theVal - Int(theVal) >= 0.5 Then
            yushu = 1
        End If
        Return CInt(Int(theVal) + yushu)
    End Function

    ''' <summary>
    ''' Writes the form's settings to the project's .popproj file as one Base64 line per value.
    ''' openProj reads the lines back in the same order, so any line added, removed or moved here
    ''' must change there in the same position.
    ''' </summary>
    Public Sub saveProj()
        Dim theProjName As String

        ' The project file's path depends on the selected mode. Auto and Mix use the audio path's
        ' ".proj" folder, while Hand and Srt use a "(pt)" folder next to their own input file.
        If cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True Then
            theProjName = tbxWav.Text + ".proj\" + Publics.getFileName_From_TotalPath(tbxWav.Text, ".wav") + ".popproj"
        Else
            If cbxMode_Hand.Checked = True Then
                theProjName = tbxTextHand.Text + "(pt)\" + Publics.getFileName_From_TotalPath(tbxTextHand.Text, ".wav") + ".popproj"
            Else
                If cbxMode_Srt.Checked = True Then
                    theProjName = tbxSrt.Text + "(pt)\" + Publics.getFileName_From_TotalPath(tbxSrt.Text, ".wav") + ".popproj"
                End If
            End If
        End If
        ' Nothing is written unless the file already exists, which is why createProj creates an
        ' empty .popproj before it calls this.
        If File.Exists(theProjName) = True Then
            Dim wrText As StreamWriter = New StreamWriter(theProjName)
            ' These two lines are placeholders that openProj reads and discards without using
            ' them.
            wrText.WriteLine(EncodeBase64(""))
            wrText.WriteLine(EncodeBase64(""))
            ' UILanguage
            wrText.WriteLine(EncodeBase64(cbxUILanguage.Checked))
            wrText.WriteLine(EncodeBase64(tbxWav.Text))
            wrText.WriteLine(EncodeBase64(tbxTextHand.Text))
            wrText.WriteLine(EncodeBase64(tbxSrt.Text))
            wrText.WriteLine(EncodeBase64(tbxTempleteTitleFile.Text))
            wrText.WriteLine(EncodeBase64(tbxTitleFolder.Text))
            wrText.WriteLine(EncodeBase64(cbxMode_Auto.Checked))
            wrText.WriteLine(EncodeBase64(cbxMode_Hand.Checked))
            wrText.WriteLine(EncodeBase64(cbxMode_Mix.Checked))
            wrText.WriteLine(EncodeBase64(cbxMode_Srt.Checked))
            wrText.WriteLine(EncodeBase64(tbxMaxTitleLeng.Text))
            wrText.WriteLine(EncodeBase64(tbxTitleExLong.Text))
            wrText.WriteLine(EncodeBase64(rdbLangu_Pu.Checked))
            wrText.WriteLine(EncodeBase64(rdbLangu_En.Checked))
            wrText.WriteLine(EncodeBase64(cbxReRecognite.Checked))
            wrText.WriteLine(EncodeBase64(cbxSplit_newLine.Checked))
            wrText.WriteLine(EncodeBase64(cbxSplit_Space.Checked))
            wrText.WriteLine(EncodeBase64(cbxSplit_Dot.Checked))
            wrText.WriteLine(EncodeBase64(cbxInst_Half.Checked))
            wrText.WriteLine(EncodeBase64(cbxInst_Total.Checked))
            wrText.WriteLine(EncodeBase64(cbxInst_No.Checked))
            wrText.WriteLine(EncodeBase64(tbxTxtLen.Text))
            wrText.WriteLine(EncodeBase64(tbxRate.Text))
            wrText.WriteLine(EncodeBase64(tbxWidth.Text))
            wrText.WriteLine(EncodeBase64(tbxHeight.Text))
            wrText.WriteLine(EncodeBase64(rdbPrSp.Checked))
            wrText.WriteLine(EncodeBase64(rdbPrSc.Checked))
            wrText.WriteLine(EncodeBase64(rdbEdSc.Checked))
            wrText.WriteLine(EncodeBase64(rbtLeft.Checked))
            wrText.WriteLine(EncodeBase64(rbtCenter.Checked))
            wrText.WriteLine(EncodeBase64(rdbPrSrt.Checked))
            ' The processing step is the last line, so openProj restores it only after every other
            ' field.
            wrText.WriteLine(EncodeBase64(theProcessStep))
            wrText.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads the settings saved by saveProj back into the form. Unlike saveProj, it checks Srt
    ''' before Hand and falls back to the Hand path when neither Auto, Mix nor Srt is ticked.
    ''' </summary>
    Private Sub openProj()
        Dim theProjName As String

        If cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True Then
            theProjName = tbxWav.Text + ".proj\" + Publics.getFileName_From_TotalPath(tbxWav.Text, ".wav") + ".popproj"
        ElseIf cbxMode_Srt.Checked = True Then
            theProjName = tbxSrt.Text + "(pt)\" + Publics.getFileName_From_TotalPath(tbxSrt.Text, ".wav") + ".popproj"
        Else
            theProjName = tbxTextHand.Text + "(pt)\" + Publics.getFileName_From_TotalPath(tbxTextHand.Text, ".wav") + ".popproj"
        End If
        If File.Exists(theProjName) = True Then
            Using trText As StreamReader = New StreamReader(theProjName)
                ' Skips the two placeholder lines that saveProj writes first.
                trText.ReadLine()
                trText.ReadLine()
                ' Each line is trimmed, decoded and assigned in saveProj's order. The Checked
                ' properties take the decoded text through Visual Basic's implicit
                ' String-to-Boolean conversion.
                cbxUILanguage.Checked = DecodeBase64(Trim(trText.ReadLine))
                tbxWav.Text = DecodeBase64(Trim(trText.ReadLine))
                tbxTextHand.Text = DecodeBase64(Trim(trText.ReadLine))
                tbxSrt.Text = DecodeBase64(Trim(trText.ReadLine))
                tbxTempleteTitleFile.Text = DecodeBase64(Trim(trText.ReadLine))
                tbxTitleFolder.Text = DecodeBase64(Trim(trText.ReadLine))
                cbxMode_Auto.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxMode_Hand.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxMode_Mix.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxMode_Srt.Checked = DecodeBase64(Trim(trText.ReadLine))
                tbxMaxTitleLeng.Text = DecodeBase64(Trim(trText.ReadLine))
                tbxTitleExLong.Text = DecodeBase64(Trim(trText.ReadLine))
                rdbLangu_Pu.Checked = DecodeBase64(Trim(trText.ReadLine))
                rdbLangu_En.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxReRecognite.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxSplit_newLine.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxSplit_Space.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxSplit_Dot.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxInst_Half.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxInst_Total.Checked = DecodeBase64(Trim(trText.ReadLine))
                cbxInst_No.Checked = DecodeBase64(Trim(trText.ReadLine))
                tbxTxtLen.Text = DecodeBase64(Trim(trText.ReadLine))
                tbxRate.Text = DecodeBase64(Trim(trText.ReadLine))
                tbxWidth.Text = DecodeBase64(Trim(trText.ReadLine))
                tbxHeight.Text = DecodeBase64(Trim(trText.ReadLine))
                rdbPrSp.Checked = DecodeBase64(Trim(trText.ReadLine))
                rdbPrSc.Checked = DecodeBase64(Trim(trText.ReadLine))
                rdbEdSc.Checked = DecodeBase64(Trim(trText.ReadLine))
                rbtLeft.Checked = DecodeBase64(Trim(trText.ReadLine))
                rbtCenter.Checked = DecodeBase64(Trim(trText.ReadLine))
                rdbPrSrt.Checked = DecodeBase64(Trim(trText.ReadLine))
                theProcessStep = DecodeBase64(Trim(trText.ReadLine))
                trText.Close()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Builds the project folder tree next to the audio file, creates empty paras and project
    ''' files, points the form's text boxes at them and saves step "0".
    ''' </summary>
    Private Sub createProj()
        Dim theThePath As String

        theThePath = Trim(tbxWav.Text)
        theFileName = Publics.getFileName_From_TotalPath(theThePath, ".wav")
        ' Drops the last four characters of the file name.
        theFileNameNoEx = Mid(theFileName, 1, theFileName.Length - 4)
        ' Keeps everything before the last theFileName.Length characters, so theFilePath &
        ' theFileName rebuilds the trimmed path. For example, "C:\a\talk.wav" with the name
        ' "talk.wav" gives "C:\a\".
        theFilePath = Mid(theThePath, 1, theThePath.Length - theFileName.Length)

        Dim theProjFolder As String
        Dim theProjFileNameWithOutExName As String
        theProjFolder = theFilePath + theFileName + ".proj\"
        theProjFileNameWithOutExName = theFileNameNoEx

        ' Directory.CreateDirectory does nothing for a folder that already exists, so running this
        ' again on an existing project keeps the subfolders.
        Directory.CreateDirectory(theProjFolder)
        Directory.CreateDirectory(theProjFolder + "hands")
        Directory.CreateDirectory(theProjFolder + "paras")
        Directory.CreateDirectory(theProjFolder + "titles")
        Directory.CreateDirectory(theProjFolder + "srtFiles")
        Directory.CreateDirectory(theProjFolder + "picts")
        Directory.CreateDirectory(theProjFolder + "step1")
        Directory.CreateDirectory(theProjFolder + "step2")
        Directory.CreateDirectory(theProjFolder + "mp3")
        ' CreateText truncates an existing file to empty. Dispose releases the handle at once, so
        ' later writers can open the file.
        File.CreateText(theProjFolder + "paras\" + theFileName + ".paras.txt").Dispose()
        ' The empty .popproj must exist before saveProj runs, because saveProj writes only to an
        ' existing file.
        File.CreateText(theProjFolder + theFileName + ".popproj").Dispose()
        tbxTextTras.Text = theProjFolder + "paras\" + theFileName + ".paras.txt"
        tbxTitleFolder.Text = theProjFolder + "titles"
        tbxProcessing.Text = ""
        ' The step is reset before saving, so the new project file records step "0".
        theProcessStep = "0"
        saveProj()
    End Sub

    ''' <summary>
    ''' When the form is disposed, it posts a logOut request with the stored mail and password.
    ''' Execute runs synchronously and can block for up to the 150000 ms (150 s) timeout. The
    ''' response is not inspected.
    ''' </summary>
    Private Sub FormMain_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Dim theRestClient As RestClient
        theRestClient = New RestClient
        Dim theRestReuest As RestRequest
        theRestReuest = New RestRequest(theRootURL + "/logOut", Method.POST)
        theRestReuest.AddParameter("email", theUserMail)
        theRestReuest.AddParameter("pwd", thePassWord)
        theRestClient.Timeout = 150000
        Dim theResponse As RestResponse
        theResponse = theRestClient.Execute(theRestReuest)
    End Sub

    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs)
    End Sub

    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Lets paths be dropped onto the four input boxes. They share one enter handler and one
        ' drop handler.
        tbxWav.AllowDrop = True
        tbxTextHand.AllowDrop = True
        tbxSrt.AllowDrop = True
        tbxTempleteTitleFile.AllowDrop = True
        AddHandler tbxWav.DragEnter, AddressOf LB_DragEnter
        AddHandler tbxWav.DragDrop, AddressOf LB_DragDrop
        AddHandler tbxTextHand.DragEnter, AddressOf LB_DragEnter
        AddHandler tbxTextHand.DragDrop, AddressOf LB_DragDrop
        AddHandler tbxSrt.DragEnter, AddressOf LB_DragEnter
        AddHandler tbxSrt.DragDrop, AddressOf LB_DragDrop
        AddHandler tbxTempleteTitleFile.DragEnter, AddressOf LB_DragEnter
        AddHandler tbxTempleteTitleFile.DragDrop, AddressOf LB_DragDrop

        Dim theUrl As System.Uri
        ' Loads a local HTML page from the images folder under the startup path into the browser
        ' control.
        theUrl = New Uri(Application.StartupPath + "/images/bbsiskdfrg00wcbvn.html")
        wbsBBS.Navigate(theUrl)

        ' GetProcessesByName includes this process, so an upper bound above 0 means two or more
        ' processes share its name. The message language follows cbxUILanguage as it stands at
        ' load, and End then stops the application at once.
        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
            If cbxUILanguage.Checked = True Then
                MsgBox("任务已经启动，请不要重复多次启动", MsgBoxStyle.OkOnly, "")
            Else
                MsgBox("Task is running. Don't repeat.", MsgBoxStyle.OkOnly, "")
            End If
            End
        End If
    End Sub

    Private Sub LB_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Link is accepted for any dragged data, so the drop handler receives whatever is dropped.
        e.Effect = DragDropEffects.Link
    End Sub
End Class
