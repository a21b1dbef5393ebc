' Splits the audio file named in tbxWav into numbered pieces with an external ffmpeg executable,
' and decides whether a split may run at all through a test mode, a length limit and a daily count
' of free runs. It also resets the form's account and project controls. SplitAudioToPice2 is the
' entry point: it measures the audio, applies the limits and calls SplitAudioToPice, clearing
' goOnOff when the split is refused or fails. SplitAudioToPice writes each piece's .wav, .txt and
' .theUsedTime files into the step1 folder and uses the step2 folder for short probe clips and a
' final pice.over marker. It shares theTd_SplitAudioToPice_State and pgbProcessing_Value_Float
' with ShowSplit, which makes the bar creep forward until that state reaches 2.
Imports System.ServiceProcess
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.TextBox
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.IO
Imports System.Security.Cryptography

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Public theRootURL As String = My.Settings.theRootURL
    ' Routes under theRootURL that PiceToText2 uploads a piece to, asks for its words and has it
    ' deleted by.
    Public theIATRemoteURL As String = "IATRemote"
    Public theReceiveCompleteRemoteURL As String = "ReceiveComplete"
    Public theDel_RemoteFileURL As String = "Del_RemoteFile"
    ' The project folder's piece folder, where the split writes the pieces and PiceToText2 their
    ' words.
    Dim theWavDir As String = ".proj\step1\"
    ' Hidden strings of the message boxes; their text cannot be had, so they are declared empty.
    Dim faneal, ia, ja, l As String

    ''' <summary>
    ''' Project stage marker: resetProj returns it to "0" and a successful split sets it to "2".
    ''' </summary>
    Public theProcessStep As String = "0"

    Public baiduMinLong As Integer = 25

    Public Delay As Integer = 100

    Public theManey As Single = 0
    Public theUserNickName As String = ""
    Public theUserMail As String = ""
    Public thePassWord As String = ""
    Public theRemAcc As Boolean = False
    Public theAutoLogin As Boolean = False

    Public theReferMail As String = ""
    Public theHardwareID As String = ""
    Public theManeyRefer As Single = 0


    Public ImgFindingPercent As Single = 0
    Public ImgFindingDone As Boolean = False

    Public LicenseOut As Boolean = False


    ''' <summary>
    ''' Shared with the progress thread: SplitAudioToPice sets it to 2 when it finishes or fails,
    ''' and ShowSplit loops until it reads 2. It is declared as a String, so the comparison with the
    ''' number 2 goes through VB's implicit conversion.
    ''' </summary>
    Dim theTd_SplitAudioToPice_State As String = 0
    Dim theTd_PiceToText_State As String = 0
    Dim theTd_TextToTitle_State As String = 0
    Dim theTd_TextToTitle0_State As String = 0
    Dim theTd_TitleToTrack_State As String = 0

    Dim theEnoughManey As Boolean = True

    ''' <summary>
    ''' Daily free-run counter: SplitAudioToPice2 resets the count to 0 when today differs from this
    ''' date, and refuses a split once the count is above 7.
    ''' </summary>
    Dim freeUsetimeTodayDate As Date = Now.Date
    Dim freeUsetimeToday As Integer = 0

    ''' <summary>
    ''' Replaced by a different type string each time a non-final piece has been written.
    ''' </summary>
    Dim useType As String = "使用时间免费版"

    Public catchFormHandle As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Blanks the greeting and the account form's fields and check boxes, then calls saveCount, so
    ''' whatever saveCount stores is read after the clearing.
    ''' </summary>
    Private Sub resetCount()
        lblHi.Text = ""
        frmAcount.lblManey.Text = "???"
        frmAcount.lblManeyRefer.Text = "???"
        frmAcount.tbxUserMail.Text = ""
        frmAcount.tbxPassWord.Text = ""
        frmAcount.cbxRemAcc.Checked = False
        frmAcount.cbxAutoLogin.Checked = False
        saveCount()
    End Sub

    ''' <summary>
    ''' Restores the project inputs to defaults with manual mode selected, and returns
    ''' theProcessStep to "0". Unlike resetUI, it leaves tbxSrt, the language, size, placement and
    ''' mix or subtitle mode options as they are.
    ''' </summary>
    Private Sub resetProj()
        tbxWav.Text = ""
        tbxTextTras.Text = ""
        tbxTextHand.Text = ""
        tbxTempleteTitleFile.Text = ""
        tbxTitleFolder.Text = ""
        cbxMode_Auto.Checked = False
        cbxMode_Hand.Checked = True
        tbxMaxTitleLeng.Text = "40"
        tbxTitleExLong.Text = "5"
        cbxSplit_newLine.Checked = True
        cbxSplit_Space.Checked = False
        cbxInst_Half.Checked = True
        cbxInst_Total.Checked = False
        cbxInst_No.Checked = False
        cbxReRecognite.Checked = False
        tbxRate.Text = "1.5"
        theProcessStep = "0"
        tbxTxtLen.Text = "750"

    End Sub

    ''' <summary>
    ''' Full reset of the form with automatic mode selected. The float shadow is set from the bar,
    ''' so any later creep by ShowSplit starts from 0. theProcessStep is not touched here.
    ''' </summary>
    Private Sub resetUI()
        tbxWav.Text = ""
        tbxTextHand.Text = ""
        tbxSrt.Text = ""

        cbxMode_Auto.Checked = True
        cbxMode_Hand.Checked = False
        cbxMode_Mix.Checked = False
        cbxMode_Srt.Checked = False

        tbxTempleteTitleFile.Text = ""
        tbxTextTras.Text = ""
        tbxTitleFolder.Text = ""
        tbxMaxTitleLeng.Text = "40"
        tbxTitleExLong.Text = "5"

        rdbLangu_Pu.Checked = True
        rdbLangu_En.Checked = False


        cbxReRecognite.Checked = False
        cbxSplit_newLine.Checked = True
        cbxSplit_Space.Checked = False
        cbxSplit_Dot.Checked = False

        cbxInst_Half.Checked = True
        cbxInst_Total.Checked = False
        cbxInst_No.Checked = False
        tbxTxtLen.Text = "750"

        tbxRate.Text = "1.5"
        tbxWidth.Text = "480"
        tbxHeight.Text = "360"
        rdbPrSp.Checked = True
        rdbPrSc.Checked = False
        rdbEdSc.Checked = False

        rbtLeft.Checked = False
        rbtCenter.Checked = True

        rdbPrSrt.Checked = False


        tbxProcessing.Text = ""
        pgbProcessing.Value = 0
        pgbProcessing_Value_Float = pgbProcessing.Value

    End Sub

    Private Function setPtTState(a As Integer) As Integer
        theTd_PiceToText_State = a
    End Function

    Private Function getPtTState(a As Integer) As Integer

    End Function

    Dim theThresholdWidth As Integer = 1
    Dim theRefChangWatching As Boolean = False
    ''' <summary>
    ''' Cleared by SplitAudioToPice2 when a split is refused or SplitAudioToPice returns False.
    ''' </summary>
    Dim goOnOff As Boolean = True
    Dim goOnOff_Num As Integer = 0
    ''' <summary>
    ''' Fractional shadow of pgbProcessing.Value. ShowSplit adds 0.1 to it on each tick, and the bar
    ''' only steps once the shadow leads by a whole unit.
    ''' </summary>
    Dim pgbProcessing_Value_Float As Single = 0
    Dim thePiceNum As Integer = 0
    Dim thePrFrmHandle As Integer = 0
    Dim theItemFrmHandle As Integer = 0
    Dim theTimelineFrmHandle As Integer = 0
    Dim thePrFrmWidth As Integer = 1600
    Dim thePrFrmHeight As Integer = 80
    Dim theTitleFrmWidth As Integer = 370
    Dim theTitleFrmHeight As Integer = 400
    Dim theTimeLFrmWidth As Integer = 1600
    Dim theTimeLFrmHeight As Integer = 340
    Public theFocusIndex As Integer = 0

    ''' <summary>
    ''' Outside test mode, a split is refused when the audio is too long or today's free runs are
    ''' used up. A refusal shows a message in the language chosen by cbxUILanguage, clears goOnOff
    ''' and opens the purchase page. Example: a count of 7 on the same day passes the test and
    ''' becomes 8, and the next call is refused.
    ''' </summary>
    Private Sub SplitAudioToPice2()
        Dim theAudioDruation As Single = GetAudioDurationByFfmpegEXEinCMD(Application.StartupPath & ConverterFiles.ExeFileName, tbxWav.Text)
        If lblVIP.Text <> "PtTestMode" Then
            ' This length check comes before the daily count, so long audio is refused even when
            ' free runs remain.
            If theAudioDruation > 105 Then
                If cbxUILanguage.Checked = True Then
                    MsgBox("音频时间太长，切分易中断。点击确定，跳转该页面，你需要购买「已用时间无限版（仅377元）」。Click【OK】and go to the upgrade page.", vbOKOnly, "Alert")
                    goOnOff = False
                    Process.Start("http://www.vendor-site.example/shopxx.aspx")

                Else
                    MsgBox("Your audio is too long, splitting is easy to break. Click [OK], jump to the page, you need to purchase a version of the unlimited time usage version (only 14 U.S. dollars).", vbOKOnly, "Alert")
                    goOnOff = False
                    Process.Start("http://www.vendor-site.example/shopxx.aspx")
                End If
            Else
                If Now.Date = freeUsetimeTodayDate Then
                    If freeUsetimeToday > 7 Then


                        If cbxUILanguage.Checked = True Then
                            MsgBox("今日免费时间已使用完毕。点击""确定"",跳转该页面，你需要购买「已用时间包 7元 32小时」Click【OK】and go to the upgrade page.", vbOKOnly, "Alert")
                            goOnOff = False
                            Process.Start("http://www.vendor-site.example/shopxx.aspx")
                        Else
                            MsgBox("Today's free time has been used up, click [OK],jump to the page, you need to buy 'Getting More Free Time Pack US $1.35/24h'", vbOKOnly, "Alert")
                            goOnOff = False
                            Process.Start("http://www.vendor-site.example/shopxx.aspx")
                        End If

                    Else
                        ' The run is counted even when the split fails. saveCount is called only
                        ' after the counter and date are updated.
                        If SplitAudioToPice() = False Then goOnOff = False
                        freeUsetimeToday += 1
                        freeUsetimeTodayDate = Now.Date
                        saveCount()
                    End If
                Else
                    ' On a new day the counter restarts at 0, so this run leaves it at 1.
                    freeUsetimeToday = 0
                    If SplitAudioToPice() = False Then goOnOff = False
                    freeUsetimeToday += 1
                    freeUsetimeTodayDate = Now.Date
                    saveCount()
                End If
            End If
        Else
            ' Test mode skips both limits and leaves the counter unchanged.
            If SplitAudioToPice() = False Then goOnOff = False
        End If


    End Sub

    ''' <summary>
    ''' Walks through the audio from offset 0. Each piece is 2 × theAdj (about 36.67 s) plus
    ''' theBreak, and the next piece starts where the last one ended. Pieces are numbered 0, 1, 2
    ''' and so on. Returns True after the end marker is written; on any exception it returns False.
    ''' </summary>
    Private Function SplitAudioToPice() As Boolean

        Try
            Dim theStr As String = ""
            Dim thePiceNum As Integer = 0

            ' thePiceTimeLong stays 55 for every non-final piece and then only feeds the progress
            ' figure. On the last piece it becomes the remaining length.
            Dim thePiceTimeLong As Double = 55.0
            Dim theAdj As Single = 18.333333
            Dim splitMaxPiceLongInSec As Integer = 1800
            Dim splitMinLongInSec As Integer = 240
            Dim currPiceTimeLong As Double = thePiceTimeLong / splitMaxPiceLongInSec
            Dim theStartDot As Double = 0
            Dim goOnActionTrack As Boolean = False

            '音频分切中。。。
            If cbxUILanguage.Checked = True Then
                tbxProcessing.Text = "Audio splitting. The program is processing, please wait..."

            Else
                tbxProcessing.Text = "音频分切写入硬盘中,时长约10分钟"

            End If


            ' Started before the loop, so the bar keeps moving during the long ffmpeg calls.
            Dim Split_To_Pice As New System.Threading.Thread(AddressOf RunShowSplit)
            Split_To_Pice.Start()


            Dim theAudioDuration As Single = GetAudioDurationByFfmpegEXEinCMD(Application.StartupPath & ConverterFiles.ExeFileName, tbxWav.Text)
            While goOnActionTrack = False
                'How about Theere is still remant is less than 1 minute
                If theAudioDuration - theStartDot < 60 Then
                    thePiceTimeLong = theAudioDuration - theStartDot
                    goOnActionTrack = True
                End If

                If goOnActionTrack = False Then

                    ' Probe clip: theAdj seconds taken from just after the piece's base length
                    ' (start + 2 × theAdj). It is written to step2 only so that getMaxSplitTime
                    ' can measure it.
                    SplitAudioWithFfmpeg(Application.StartupPath & ConverterFiles.ExeFileName, Trim(tbxWav.Text), theStartDot + theAdj * 2, theAdj, tbxWav.Text & ".proj\step2\" & CStr(thePiceNum) & ".wav", goOnActionTrack, False)
                    splitMaxPiceLongInSec *= 0.3333333333333333
                    ' The value returned for the probe is added to the piece length, so each
                    ' piece's end depends on the audio there.
                    Dim theBreak As Single = getMaxSplitTime(tbxWav.Text & ".proj\step2\" & CStr(thePiceNum) & ".wav", Application.StartupPath & ConverterFiles.ExeFileName, tbxWav.Text & ".proj\step2\")
                    Dim resulte As Boolean = False
                    ' Retries until the probe clip is deleted or is already gone. Exceptions from
                    ' a locked file are swallowed and the delete is tried again, up to 10 times
                    ' 0.1 s apart.
                    Dim theTries As Integer = 0
                    While resulte = False And theTries < 10
                        If IO.File.Exists(tbxWav.Text & ".proj\step2\" & CStr(thePiceNum) & ".wav") Then

                            Try
                                IO.File.Delete(tbxWav.Text & ".proj\step2\" & CStr(thePiceNum) & ".wav")
                                resulte = True

                            Catch ex As Exception
                                theTries += 1
                                Waiting(100)
                            End Try
                        Else
                            resulte = True
                        End If
                    End While

                    ' The .txt and .wav files of a piece cover the same start and length; only the
                    ' file name and last flag differ.
                    SplitAudioWithFfmpeg(Application.StartupPath & ConverterFiles.ExeFileName, Trim(tbxWav.Text), theStartDot, theAdj * 2 + theBreak, Trim(tbxWav.Text) & theWavDir & CStr(thePiceNum) & ".txt", goOnActionTrack, True)
                    SplitAudioWithFfmpeg(Application.StartupPath & ConverterFiles.ExeFileName, Trim(tbxWav.Text), theStartDot, theAdj * 2 + theBreak, Trim(tbxWav.Text) & theWavDir & CStr(thePiceNum) & ".wav", goOnActionTrack, False)
                    ' The .theUsedTime file holds only the piece's start offset, written as text.
                    Dim writerR As New StreamWriter(tbxWav.Text & theWavDir & CStr(thePiceNum) & ".theUsedTime")
                    writerR.Write(theStartDot)
                    writerR.Close()


                    ' Advancing by exactly the piece's length makes consecutive pieces meet with
                    ' no gap or overlap.
                    theStartDot = theStartDot + theAdj * 2 + theBreak

                    thePiceNum += 1

                    useType = "使用时间无限版"
                Else
                    'There are two case. first is process half of the PICE, Secord one, it is the last pice.
                    ' An error on the final piece fails the whole split, through the outer Catch,
                    ' before the end marker is written.
                    SplitAudioWithFfmpeg(Application.StartupPath & ConverterFiles.ExeFileName, Trim(tbxWav.Text), theStartDot, thePiceTimeLong, tbxWav.Text & theWavDir & CStr(thePiceNum) & ".txt", goOnActionTrack, True)
                    SplitAudioWithFfmpeg(Application.StartupPath & ConverterFiles.ExeFileName, Trim(tbxWav.Text), theStartDot, thePiceTimeLong, tbxWav.Text & theWavDir & CStr(thePiceNum) & ".wav", goOnActionTrack, False)
                    Dim writerR As New StreamWriter(tbxWav.Text & theWavDir & CStr(thePiceNum) & ".theUsedTime")
                    writerR.Write(theStartDot)
                    writerR.Close()
                End If

                ' Example: with a duration of 300, theStartDot at 40 and thePiceTimeLong at 55,
                ' (40 + 55) / 300 × 100 = 31.67, so the bar shows 31. On the final piece the sum
                ' equals the duration, giving 100. Writing the float here also resets ShowSplit's
                ' creep to the real value.
                Dim curr As Integer = Int((theStartDot + thePiceTimeLong) / theAudioDuration * 100)
                If curr > 100 Then
                    curr = 100
                End If
                pgbProcessing.Value = curr
                pgbProcessing_Value_Float = pgbProcessing.Value
                If goOnActionTrack = True Then
                    Exit While
                End If
            End While
            ' The marker is created only after the loop ends normally. Dispose releases the empty
            ' file's handle at once.
            IO.File.Create(tbxWav.Text & ".proj\step2\" & "pice.over").Dispose()
            theTd_SplitAudioToPice_State = 2
            Waiting(5)
            pgbProcessing.Value = 100
            pgbProcessing_Value_Float = pgbProcessing.Value

            If cbxUILanguage.Checked = True Then
                tbxProcessing.Text = "Success. Now,turn to the next step."
            Else
                tbxProcessing.Text = "音频分切已完成。"
            End If

            WaitingSeconds(1)
            pgbProcessing.Value = 0
            pgbProcessing_Value_Float = pgbProcessing.Value

            ' Marks that the split stage is done, for later steps that check theProcessStep.
            theProcessStep = "2"

            Return True

        Catch ex As Exception
            ' State 2 also ends ShowSplit's loop after a failed split.
            theTd_SplitAudioToPice_State = 2
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Runs until the split state is 2, adding 0.1 to the float every Waiting(5) tick. That is
    ''' roughly ten ticks per one-percent step, and the bar is never pushed above 100. At the end it
    ''' sets the bar and its shadow to 100.
    ''' </summary>
    Private Function ShowSplit()
        While theTd_SplitAudioToPice_State <> 2
            If pgbProcessing.Value < 100 Then
                pgbProcessing_Value_Float += 0.1
                If pgbProcessing_Value_Float - pgbProcessing.Value >= 1.0 Then
                    pgbProcessing.Value += 1
                End If
            End If
            Waiting(5)
        End While
        pgbProcessing.Value = 100
        pgbProcessing_Value_Float = pgbProcessing.Value

    End Function

End Class
