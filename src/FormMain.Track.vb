Imports System.IO
Imports SelviRo.Publics

Partial Public Class FormMain
    Inherits Form

    ''' <summary>
    ''' Builds one track file from the caption snippets in the title folder. The checked radio
    ''' button picks the branch, and the checked mode picks which source path the output is
    ''' named after and saved beside. Any exception skips all remaining steps and is shown in the
    ''' progress text, so the state fields at the end are set only after a full run.
    ''' </summary>
    Private Sub TitleToTrack2()
        ' Each branch below builds its whole output in memory and writes it only once at the end.
        ' Any exception before that write leaves the earlier output file as it was, because every
        ' writer opens only after all of its content is ready.
        Try
            ' The same checkbox chooses the language of every status text and message box in this
            ' method. Checked gives English, and unchecked gives Chinese.
            If cbxUILanguage.Checked = True Then
                tbxProcessing.Text = StringTable.StringTable.KX0HrYNeb(9028)
            Else
                tbxProcessing.Text = StringTable.StringTable.KX0HrYNeb(9086)
            End If

            ' Progress starts at 1 so the bar shows work has begun before the first snippet.
            pgbProcessing.Value = 1
            ' Every time the bar changes, its value is copied into pgbProcessing_Value_Float
            ' straight away, so the two always hold the same number here.
            pgbProcessing_Value_Float = pgbProcessing.Value

            ' This branch runs only if three things hold: the radio button is checked, the
            ' template path exists, and its last five characters equal entry 8044. The template it
            ' then reads is a fixed file under the application's startup folder. The path in
            ' tbxTempleteTitleFile is only checked, never opened.
            If rdbPrSc.Checked = True AndAlso System.IO.File.Exists(Trim(tbxTempleteTitleFile.Text)) = True AndAlso Strings.Right(Trim(tbxTempleteTitleFile.Text), 5) = StringTable.StringTable.KX0HrYNeb(8044) Then
                '模板SRT多行字幕
                Dim sr As New StreamReader(Application.StartupPath & StringTable.StringTable.KX0HrYNeb(9114))
                ' rt holds the whole template. Every later Replace edits this string, and nothing
                ' reaches disk until the writer at the end of the branch.
                Dim rt As String = sr.ReadToEnd
                sr.Close()
                '首先写入字号
                rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(9160), StringTable.StringTable.KX0HrYNeb(9210) & Trim(tbxRate.Text) & StringTable.StringTable.KX0HrYNeb(9234))
                ' total is reused. First it holds the audio section, and after the audio edits it
                ' holds the per-snippet block. now and all are rebuilt per snippet and per run.
                Dim total As String = ""
                Dim now As String = ""
                Dim all As String = ""
                ' The section is rebuilt as start marker, the text GetBetween returns, and end
                ' marker 9312. This gives Replace the exact span to remove if there is no audio.
                total = StringTable.StringTable.KX0HrYNeb(9260) & fl_String.GetBetween(rt, StringTable.StringTable.KX0HrYNeb(9260), StringTable.StringTable.KX0HrYNeb(9312)) & StringTable.StringTable.KX0HrYNeb(9312)
                '4套换音频，避免PR中的被默认关联到AU的问题！
                If (cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True) AndAlso Trim(tbxWav.Text) <> "" Then
                    ' fnwav is the part of the wav path after the separator entry 2518. voicename
                    ' is the full trimmed path, and the template gets both forms.
                    Dim fnwav As String = fl_String.GetAfter(Trim(tbxWav.Text), StringTable.StringTable.KX0HrYNeb(2518)) '之所以用Replace逻辑设计，是因为托出出的wav音频可能会更改
                    Dim voicename As String = Trim(tbxWav.Text)
                    ' Start 1, count -1 and CompareMethod.Binary make this Replace case-sensitive
                    ' and apply it to every occurrence. The same arguments are used for the
                    ' Replace calls that follow.
                    rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(9338), StringTable.StringTable.KX0HrYNeb(9538) & voicename & StringTable.StringTable.KX0HrYNeb(9560), 1, -1, CompareMethod.Binary)
                    rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(9584), StringTable.StringTable.KX0HrYNeb(9626) & fnwav & StringTable.StringTable.KX0HrYNeb(9642), 1, -1, CompareMethod.Binary)
                    ' The duration is multiplied by the typed rate to give a frame count. A rate
                    ' that CSng cannot parse throws, and the whole method ends in the Catch.
                    Dim adl As Single = GetAudioDurationByFfmpegEXEinCMD(Application.StartupPath, voicename)
                    ' CInt rounds halves to even. For example, a 12.5 s clip at rate 25 gives
                    ' 312.5, which becomes 312.
                    Dim ir As Integer = CInt(adl * CSng(Trim(tbxRate.Text)))
                    ' One value of ir fills three template slots, so every length field in the
                    ' audio part agrees.
                    rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(9660), StringTable.StringTable.KX0HrYNeb(9714) & ir & StringTable.StringTable.KX0HrYNeb(9738), 1, -1, CompareMethod.Binary)
                    rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(9764), StringTable.StringTable.KX0HrYNeb(9798) & ir & StringTable.StringTable.KX0HrYNeb(9812), 1, -1, CompareMethod.Binary)
                    rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(9828), StringTable.StringTable.KX0HrYNeb(9862) & ir & StringTable.StringTable.KX0HrYNeb(9876), 1, -1, CompareMethod.Binary)
                Else
                    ' Without Auto or Mix mode, or with an empty wav box, the whole audio section
                    ' captured in total is removed from the template.
                    rt = Replace(rt, total, "", 1, -1, CompareMethod.Binary)
                End If
                ' total is captured again only after the audio edits. The per-snippet block is
                ' therefore taken from the edited rt, and the order of these two steps matters.
                total = StringTable.StringTable.KX0HrYNeb(9892) & fl_String.GetBetween(rt, StringTable.StringTable.KX0HrYNeb(9892), StringTable.StringTable.KX0HrYNeb(9312)) & StringTable.StringTable.KX0HrYNeb(9312) '每次循环的收容器
                now = ""
                all = "" '全部
                ' The loop count comes from GetFiles on the untrimmed folder text, while each
                ' snippet path below is built from the trimmed text.
                Dim strgs() As String = Directory.GetFiles(tbxTitleFolder.Text, StringTable.StringTable.KX0HrYNeb(8018))
                For i As Integer = 0 To strgs.Length - 1 '不保留最后空的一行
                    ' Progress runs from 0 to just under 100. For example, 4 snippets give 0,
                    ' 25, 50 and 75, and 100 is set only after the loop. An empty folder skips
                    ' the loop, so nothing is divided by zero.
                    pgbProcessing.Value = CInt((i / strgs.Length) * 100)
                    ' For snippet i, the timing file is the trimmed folder, separator 2518, the
                    ' number i and suffix 8058.
                    pgbProcessing_Value_Float = pgbProcessing.Value

                    ' Snippets are opened by index, not by the names GetFiles returned, so the
                    ' folder must hold files numbered 0 to N-1 with no gaps. N is the count of
                    ' every file matching the pattern.
                    Dim srs As New StreamReader(Trim(tbxTitleFolder.Text) & StringTable.StringTable.KX0HrYNeb(2518) & i & StringTable.StringTable.KX0HrYNeb(8058))
                    ' The first two lines of the timing file are converted implicitly to
                    ' Single as start and end seconds. A missing or non-numeric line throws
                    ' and ends the whole method.
                    Dim st As Single = srs.ReadLine
                    Dim ed As Single = srs.ReadLine
                    srs.Close()
                    ' tth is the snippet's own caption path. Its suffix is entry 8044, the same
                    ' entry the branch test compares with the template path.
                    Dim tth As String = Trim(tbxTitleFolder.Text) & StringTable.StringTable.KX0HrYNeb(2518) & i & StringTable.StringTable.KX0HrYNeb(8044)
                    ' The first id slot is found in total, the untouched block. Each snippet
                    ' starts again from that clean block rather than from the previous snippet's
                    ' text.
                    Dim mnotxt As String = StringTable.StringTable.KX0HrYNeb(9944) & fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(9944), StringTable.StringTable.KX0HrYNeb(9974)) & StringTable.StringTable.KX0HrYNeb(9974) '主要查找数字，用它连续就完成查找了
                    If i > 0 Then
                        ' Ids start at 10000 plus the index, so snippet 3 gets 10003. The
                        ' first snippet uses a different leading text from all later ones.
                        now = Replace(total, mnotxt, StringTable.StringTable.KX0HrYNeb(9980) & (10000 + i) & StringTable.StringTable.KX0HrYNeb(10046), 1, -1, CompareMethod.Binary)
                    Else
                        ' Only snippet 0 takes leading entry 10054. Both cases close with entry
                        ' 10046.
                        now = Replace(total, mnotxt, StringTable.StringTable.KX0HrYNeb(10054) & (10000 + i) & StringTable.StringTable.KX0HrYNeb(10046), 1, -1, CompareMethod.Binary)
                    End If
                    ' In this branch the lookups read from now, which already holds the
                    ' earlier replacements for this snippet.
                    mnotxt = StringTable.StringTable.KX0HrYNeb(10118) & fl_String.GetBetween(now, StringTable.StringTable.KX0HrYNeb(10118), StringTable.StringTable.KX0HrYNeb(10172)) & StringTable.StringTable.KX0HrYNeb(10172)
                    ' The second id slot keeps its markers 10118 and 10172, and only the number
                    ' between them becomes 10000 plus i.
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(10118) & (10000 + i) & StringTable.StringTable.KX0HrYNeb(10172), 1, -1, CompareMethod.Binary)
                    mnotxt = StringTable.StringTable.KX0HrYNeb(10206) & fl_String.GetBetween(now, StringTable.StringTable.KX0HrYNeb(10206), StringTable.StringTable.KX0HrYNeb(9974)) & StringTable.StringTable.KX0HrYNeb(9974)
                    ' The third slot is found with start marker 10206 but rewritten with 10228.
                    ' The leading text changes as well as the number.
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(10228) & (10000 + i) & StringTable.StringTable.KX0HrYNeb(10046), 1, -1, CompareMethod.Binary)
                    'PNG图片处理
                    Dim tthpng As String = Strings.Left(tth, tth.Length - 5)
                    ' Cutting five characters from tth removes the suffix it was built with.
                    ' GetAfter then leaves the snippet number, so snippet 7 gives the text 7.
                    tthpng = fl_String.GetAfter(tthpng, StringTable.StringTable.KX0HrYNeb(2518)) '得到是几，纯字符串
                    ' This lookup reads total, unlike the lookups just before and after it. The
                    ' span it matches must therefore still be present, unchanged, in now.
                    mnotxt = StringTable.StringTable.KX0HrYNeb(9626) & fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(9626), StringTable.StringTable.KX0HrYNeb(9642)) & StringTable.StringTable.KX0HrYNeb(9642)
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(9626) & tthpng & StringTable.StringTable.KX0HrYNeb(9642), 1, -1, CompareMethod.Binary)
                    '->写入SRT文件
                    mnotxt = StringTable.StringTable.KX0HrYNeb(10262) & fl_String.GetBetween(now, StringTable.StringTable.KX0HrYNeb(10262), StringTable.StringTable.KX0HrYNeb(10292)) & StringTable.StringTable.KX0HrYNeb(10292)
                    ' The snippet path is wrapped in entries 9538 and 9560, the same wrapping the
                    ' audio path got in rt.
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(9538) & tth & StringTable.StringTable.KX0HrYNeb(9560), 1, -1, CompareMethod.Binary)
                    '------------以上完成SRT文件更改----------
                    '开始更改轨
                    Dim xs As Single = CSng(fl_String.GetBetween(now, StringTable.StringTable.KX0HrYNeb(9210), StringTable.StringTable.KX0HrYNeb(9234)))
                    ' Start frame is start seconds times the rate read from the template. For
                    ' example, 1.2 s at 25 gives 30.
                    Dim ir As Integer = SiSheWuRu(st * xs)
                    ' The rate multiplier comes back out of now, between 9210 and 9234, where the
                    ' typed rate was inserted at the top. It therefore equals tbxRate as typed.
                    ' This start frame replaces the text between 10324 and 10342 and keeps both
                    ' markers.
                    mnotxt = StringTable.StringTable.KX0HrYNeb(10324) & fl_String.GetBetween(now, StringTable.StringTable.KX0HrYNeb(10324), StringTable.StringTable.KX0HrYNeb(10342)) & StringTable.StringTable.KX0HrYNeb(10342)
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(10324) & ir & StringTable.StringTable.KX0HrYNeb(10342), 1, -1, CompareMethod.Binary)
                    ' The end frame uses the same multiplier as the start frame. For 3.0 s at rate
                    ' 25, the value passed to SiSheWuRu is 75.
                    ir = SiSheWuRu(ed * xs) '四舍五入
                    mnotxt = StringTable.StringTable.KX0HrYNeb(9798) & fl_String.GetBetween(now, StringTable.StringTable.KX0HrYNeb(9798), StringTable.StringTable.KX0HrYNeb(9812)) & StringTable.StringTable.KX0HrYNeb(9812)
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(9798) & ir & StringTable.StringTable.KX0HrYNeb(9812), 1, -1, CompareMethod.Binary)
                    ' Blocks are joined in index order 0 to N-1, so the output follows the snippet
                    ' numbers, not the order GetFiles returned.
                    all = all & now
                Next
                ' Every copy of the template block is replaced with the joined per-snippet
                ' blocks, because the count is -1.
                rt = Replace(rt, total, all, 1, -1, CompareMethod.Binary)

                ' The mode checkboxes are tested in order: Auto or Mix first, then Hand, then Srt.
                ' If none is checked, no file is written, but the method still goes on to the
                ' state update.
                If cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True Then
                    ' False overwrites any earlier output. Encoding.UTF8 writes a byte order
                    ' mark at the start of the file.
                    Dim ws As New StreamWriter(Trim(tbxWav.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxWav.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(10388), False, System.Text.Encoding.UTF8)
                    ' The output path is the trimmed wav path, entry 10362, the name from
                    ' getFileName_From_TotalPath, and suffix 10388.
                    ws.Write(rt)
                    ws.Close()
                ElseIf cbxMode_Hand.Checked = True Then
                    ' Hand mode places the output after the hand-text path, built the same way as
                    ' the Auto path.
                    Dim ws As New StreamWriter(Trim(tbxTextHand.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxTextHand.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(10388), False, System.Text.Encoding.UTF8)
                    ws.Write(rt)
                    ws.Close()
                ElseIf cbxMode_Srt.Checked = True Then
                    '临时调试用，为输出目录
                    Dim ws As New StreamWriter(Trim(tbxSrt.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxSrt.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(10388), False, System.Text.Encoding.UTF8)
                    ' Srt mode builds the output path from tbxSrt in the same pattern.
                    ws.Write(rt)
                    ws.Close()
                End If

            ElseIf rdbEdSc.Checked = True AndAlso System.IO.File.Exists(Trim(tbxTempleteTitleFile.Text)) = True AndAlso Strings.Right(Trim(tbxTempleteTitleFile.Text), 4) = StringTable.StringTable.KX0HrYNeb(8032) Then
                '模板SRT单行字幕
                Dim sr As New StreamReader(Application.StartupPath & StringTable.StringTable.KX0HrYNeb(10400))
                ' The second template is a different fixed startup-folder file, 10400. It is
                ' chosen when the template path ends in the four characters of entry 8032.
                Dim rt As String = sr.ReadToEnd
                sr.Close()
                '首先写入字号
                rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(9160), StringTable.StringTable.KX0HrYNeb(9210) & Trim(tbxRate.Text) & StringTable.StringTable.KX0HrYNeb(9234))
                Dim total As String = ""
                Dim now As String = ""
                Dim all As String = ""
                ' The audio section here starts at marker 10444 but shares end marker 9312 with
                ' the first branch.
                total = StringTable.StringTable.KX0HrYNeb(10444) & fl_String.GetBetween(rt, StringTable.StringTable.KX0HrYNeb(10444), StringTable.StringTable.KX0HrYNeb(9312)) & StringTable.StringTable.KX0HrYNeb(9312)
                '处理音频
                If (cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True) AndAlso Trim(tbxWav.Text) <> "" Then
                    Dim fnwav As String = fl_String.GetAfter(Trim(tbxWav.Text), StringTable.StringTable.KX0HrYNeb(2518)) '之所以用Replace逻辑设计，是因为托出出的wav音频可能会更改
                    Dim voicename As String = Trim(tbxWav.Text)
                    ' The audio slot texts, 10496 and 10766, differ from the first branch, but
                    ' they are filled with the same wrapped full path and file name.
                    rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(10496), StringTable.StringTable.KX0HrYNeb(9538) & voicename & StringTable.StringTable.KX0HrYNeb(9560), 1, -1, CompareMethod.Binary)
                    rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(10766), StringTable.StringTable.KX0HrYNeb(9626) & fnwav & StringTable.StringTable.KX0HrYNeb(9642), 1, -1, CompareMethod.Binary)
                    Dim adl As Single = GetAudioDurationByFfmpegEXEinCMD(Application.StartupPath, voicename)
                    ' In this template the frame count ir fills two slots, 10876 and 10928, not
                    ' three.
                    Dim ir As Integer = CInt(adl * CSng(Trim(tbxRate.Text)))
                    rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(10876), StringTable.StringTable.KX0HrYNeb(9714) & ir & StringTable.StringTable.KX0HrYNeb(9738), 1, -1, CompareMethod.Binary)
                    rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(10928), StringTable.StringTable.KX0HrYNeb(9862) & ir & StringTable.StringTable.KX0HrYNeb(9876), 1, -1, CompareMethod.Binary)
                Else
                    'IF NOT WAV, DELETE WAV SECTION.
                    rt = Replace(rt, total, "", 1, -1, CompareMethod.Binary)
                End If
                ' The per-snippet block starts at marker 10968. As before, it is captured after
                ' the audio edits.
                total = StringTable.StringTable.KX0HrYNeb(10968) & fl_String.GetBetween(rt, StringTable.StringTable.KX0HrYNeb(10968), StringTable.StringTable.KX0HrYNeb(9312)) & StringTable.StringTable.KX0HrYNeb(9312) '每次循环的收容器
                now = ""
                all = "" '全部
                Dim strgs() As String = Directory.GetFiles(tbxTitleFolder.Text, StringTable.StringTable.KX0HrYNeb(8018))
                For i As Integer = 0 To strgs.Length - 1 '不保留最后空的一行
                    pgbProcessing.Value = CInt((i / strgs.Length) * 100)
                    pgbProcessing_Value_Float = pgbProcessing.Value

                    Dim srs As New StreamReader(Trim(tbxTitleFolder.Text) & StringTable.StringTable.KX0HrYNeb(2518) & i & StringTable.StringTable.KX0HrYNeb(8058))
                    Dim st As Single = srs.ReadLine
                    Dim ed As Single = srs.ReadLine
                    srs.Close()
                    ' tth here ends in entry 8032. This matches the four-character cut at the PNG
                    ' step below.
                    Dim tth As String = Trim(tbxTitleFolder.Text) & StringTable.StringTable.KX0HrYNeb(2518) & i & StringTable.StringTable.KX0HrYNeb(8032)
                    Dim mnotxt As String = StringTable.StringTable.KX0HrYNeb(9944) & fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(9944), StringTable.StringTable.KX0HrYNeb(9974)) & StringTable.StringTable.KX0HrYNeb(9974) '主要查找数字，用它连续就完成查找了
                    If i > 0 Then
                        now = Replace(total, mnotxt, StringTable.StringTable.KX0HrYNeb(9980) & (10000 + i) & StringTable.StringTable.KX0HrYNeb(10046), 1, -1, CompareMethod.Binary)
                    Else
                        now = Replace(total, mnotxt, StringTable.StringTable.KX0HrYNeb(10054) & (10000 + i) & StringTable.StringTable.KX0HrYNeb(10046), 1, -1, CompareMethod.Binary)
                    End If
                    ' Here every lookup reads from the untouched total, so each match is the
                    ' template's own text rather than text already edited for this snippet.
                    mnotxt = StringTable.StringTable.KX0HrYNeb(10118) & fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(10118), StringTable.StringTable.KX0HrYNeb(10172)) & StringTable.StringTable.KX0HrYNeb(10172)
                    ' Every mnotxt in this loop comes from total. If an earlier Replace in the
                    ' same snippet changed that span in now, a later Replace finds nothing and
                    ' leaves now as it is.
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(10118) & (10000 + i) & StringTable.StringTable.KX0HrYNeb(10172), 1, -1, CompareMethod.Binary)
                    mnotxt = StringTable.StringTable.KX0HrYNeb(10206) & fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(10206), StringTable.StringTable.KX0HrYNeb(9974)) & StringTable.StringTable.KX0HrYNeb(9974)
                    ' The third id slot swaps its leading text from 10206 to 10228, just as in the
                    ' first branch.
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(10228) & (10000 + i) & StringTable.StringTable.KX0HrYNeb(10046), 1, -1, CompareMethod.Binary)
                    'PNG图片处理 - 单行字幕样式
                    Dim tthpng As String = Strings.Left(tth, tth.Length - 4) '去除.srt
                    ' The four-character cut removes suffix 8032. GetAfter then leaves the snippet
                    ' number.
                    tthpng = fl_String.GetAfter(tthpng, StringTable.StringTable.KX0HrYNeb(2518)) '得到是几，纯字符串
                    mnotxt = StringTable.StringTable.KX0HrYNeb(9626) & fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(9626), StringTable.StringTable.KX0HrYNeb(9642)) & StringTable.StringTable.KX0HrYNeb(9642)
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(9626) & tthpng & StringTable.StringTable.KX0HrYNeb(9642), 1, -1, CompareMethod.Binary)
                    '->写入SRT文件 - 单行字幕样式
                    mnotxt = StringTable.StringTable.KX0HrYNeb(10262) & fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(10262), StringTable.StringTable.KX0HrYNeb(10292)) & StringTable.StringTable.KX0HrYNeb(10292)
                    ' The snippet path is wrapped in 9538 and 9560 here too. The step after the
                    ' loop rewrites that opening marker.
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(9538) & tth & StringTable.StringTable.KX0HrYNeb(9560), 1, -1, CompareMethod.Binary)
                    '------------以上完成SRT文件更改----------
                    '开始更改轨
                    Dim xs As Single = CSng(fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(9210), StringTable.StringTable.KX0HrYNeb(9234)))
                    ' xs is read from total. total was captured after the rate text was inserted
                    ' at the top, so it carries the typed rate.
                    Dim ir As Integer = SiSheWuRu(st * xs)
                    mnotxt = StringTable.StringTable.KX0HrYNeb(10324) & fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(10324), StringTable.StringTable.KX0HrYNeb(10342)) & StringTable.StringTable.KX0HrYNeb(10342)
                    ' The start frame keeps markers 10324 and 10342 around the new number.
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(10324) & ir & StringTable.StringTable.KX0HrYNeb(10342), 1, -1, CompareMethod.Binary)
                    ir = SiSheWuRu(ed * xs) '四舍五入
                    mnotxt = StringTable.StringTable.KX0HrYNeb(9798) & fl_String.GetBetween(total, StringTable.StringTable.KX0HrYNeb(9798), StringTable.StringTable.KX0HrYNeb(9812)) & StringTable.StringTable.KX0HrYNeb(9812)
                    ' The end frame keeps markers 9798 and 9812.
                    now = Replace(now, mnotxt, StringTable.StringTable.KX0HrYNeb(9798) & ir & StringTable.StringTable.KX0HrYNeb(9812), 1, -1, CompareMethod.Binary)
                    all = all & now
                Next
                ' Every 9538 in the joined blocks becomes 11020, and this happens in this branch
                ' only. The audio path wrapped with 9538 earlier lies outside total in rt, so it
                ' keeps 9538.
                all = Replace(all, StringTable.StringTable.KX0HrYNeb(9538), StringTable.StringTable.KX0HrYNeb(11020), 1, -1, CompareMethod.Binary)
                ' This Replace uses count -1, so every copy of the block in rt is swapped for the
                ' joined result.
                rt = Replace(rt, total, all, 1, -1, CompareMethod.Binary)

                If cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True Then
                    ' This branch uses the same three output locations and suffix 10388 as the
                    ' first branch.
                    Dim ws As New StreamWriter(Trim(tbxWav.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxWav.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(10388), False, System.Text.Encoding.UTF8)
                    ws.Write(rt)
                    ws.Close()
                ElseIf cbxMode_Hand.Checked = True Then
                    Dim ws As New StreamWriter(Trim(tbxTextHand.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxTextHand.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(10388), False, System.Text.Encoding.UTF8)
                    ws.Write(rt)
                    ws.Close()
                ElseIf cbxMode_Srt.Checked = True Then
                    '临时调试用，为输出目录
                    Dim ws As New StreamWriter(Trim(tbxSrt.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxSrt.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(10388), False, System.Text.Encoding.UTF8)
                    ws.Write(rt)
                    ws.Close()
                End If
            ElseIf rdbPrSp.Checked = True Then
                '模板SRT描边
                Dim sr As New StreamReader(Application.StartupPath & StringTable.StringTable.KX0HrYNeb(11098))
                ' This third template branch does not check tbxTempleteTitleFile at all. It needs
                ' only its radio button and the fixed file 11098.
                Dim rt As String = sr.ReadToEnd
                sr.Close()
                '首先写入字号
                rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(9160), StringTable.StringTable.KX0HrYNeb(9210) & Trim(tbxRate.Text) & StringTable.StringTable.KX0HrYNeb(9234))
                ' Width and height are inserted as typed, with only surrounding spaces
                ' trimmed.
                rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(11144), StringTable.StringTable.KX0HrYNeb(11186) & Trim(tbxWidth.Text) & StringTable.StringTable.KX0HrYNeb(11204)) '边框
                ' Both size texts are inserted without any check that they are numbers.
                rt = Replace(rt, StringTable.StringTable.KX0HrYNeb(11224), StringTable.StringTable.KX0HrYNeb(11270) & Trim(tbxHeight.Text) & StringTable.StringTable.KX0HrYNeb(11290)) '边框
                ' The repeating block here is delimited by 11312 and 11364. This branch has no
                ' audio section and no id slots.
                Dim total As String = StringTable.StringTable.KX0HrYNeb(11312) & fl_String.GetBetween(rt, StringTable.StringTable.KX0HrYNeb(11312), StringTable.StringTable.KX0HrYNeb(11364)) & StringTable.StringTable.KX0HrYNeb(11364)
                Dim now As String = ""
                Dim all As String = "" '全部
                Dim strgs() As String = Directory.GetFiles(tbxTitleFolder.Text, StringTable.StringTable.KX0HrYNeb(8018))
                '临时用于调整轨道
                For i As Integer = 0 To strgs.Length - 1 '不保留最后空的一行
                    pgbProcessing.Value = CInt((i / strgs.Length) * 100)
                    pgbProcessing_Value_Float = pgbProcessing.Value

                    Dim srs As New StreamReader(Trim(tbxTitleFolder.Text) & StringTable.StringTable.KX0HrYNeb(2518) & i & StringTable.StringTable.KX0HrYNeb(8058))
                    ' The start and end lines must convert to Single, or the whole method stops in
                    ' the Catch.
                    Dim st As Single = srs.ReadLine
                    Dim ed As Single = srs.ReadLine
                    srs.Close()
                    '临时用于调整字幕 - 查找字幕 for  i loop
                    srs = New StreamReader(Trim(tbxTitleFolder.Text) & StringTable.StringTable.KX0HrYNeb(2518) & i & StringTable.StringTable.KX0HrYNeb(8044))
                    ' The caption text is taken from between two markers inside each snippet
                    ' file.
                    Dim rd As String = srs.ReadToEnd
                    srs.Close()
                    ' The caption text replaces placeholder 11400, wrapped in 11502 and 11520.
                    Dim titletxt As String = fl_String.GetBetween(rd, StringTable.StringTable.KX0HrYNeb(8694), StringTable.StringTable.KX0HrYNeb(8718))
                    '替换PR译后字幕，写入SRT坐标轨道
                    '假设title文件在此夹内，正确的话，应该写绝对路径！
                    '先找图片
                    now = Replace(total, StringTable.StringTable.KX0HrYNeb(11400), StringTable.StringTable.KX0HrYNeb(11502) & titletxt & StringTable.StringTable.KX0HrYNeb(11520), 1, -1, CompareMethod.Binary)
                    '然后开始更改轨，并存入
                    now = Replace(now, StringTable.StringTable.KX0HrYNeb(11540), StringTable.StringTable.KX0HrYNeb(10324) & CInt(st * CSng(Trim(tbxRate.Text))) & StringTable.StringTable.KX0HrYNeb(10342), 1, -1, CompareMethod.Binary)
                    ' This branch computes frames with CInt on seconds times the typed rate, so
                    ' halves round to even. The start frame above does the same. The other
                    ' template branches use SiSheWuRu on a rate read back from the template
                    ' instead.
                    now = Replace(now, StringTable.StringTable.KX0HrYNeb(11580), StringTable.StringTable.KX0HrYNeb(9798) & CInt(ed * CSng(Trim(tbxRate.Text))) & StringTable.StringTable.KX0HrYNeb(9812), 1, -1, CompareMethod.Binary)
                    ' A fixed separator follows every block, including the last one.
                    all = all + now + StringTable.StringTable.KX0HrYNeb(2958)
                Next
                '这里更换避免和前面总体文本一样，否则导致全部总文本会被替换，因为是完全匹配，长度对应，以后不要这么干
                rt = Replace(rt, total, all, 1, -1, CompareMethod.Binary)

                ' The three output locations and suffix 10388 are the same as in the other
                ' template branches.
                If cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True Then
                    Dim ws As New StreamWriter(Trim(tbxWav.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxWav.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(10388), False, System.Text.Encoding.UTF8)
                    ws.Write(rt)
                    ws.Close()
                ElseIf cbxMode_Hand.Checked = True Then
                    Dim ws As New StreamWriter(Trim(tbxTextHand.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxTextHand.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(10388), False, System.Text.Encoding.UTF8)
                    ws.Write(rt)
                    ws.Close()
                ElseIf cbxMode_Srt.Checked = True Then
                    '临时调试用，为输出目录
                    Dim ws As New StreamWriter(Trim(tbxSrt.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxSrt.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(10388), False, System.Text.Encoding.UTF8)
                    ws.Write(rt)
                    ws.Close()
                End If

            ElseIf rdbPrSrt.Checked = True Then
                'SRT字幕
                Dim total As String = ""
                ' This branch needs no template. outcome collects numbered cue text directly.
                Dim outcome As String = ""
                ' Here the folder text is trimmed before GetFiles, unlike the template branches.
                Dim strgs() As String = Directory.GetFiles(Trim(tbxTitleFolder.Text), StringTable.StringTable.KX0HrYNeb(8018))
                '临时用于调整轨道
                For i As Integer = 0 To strgs.Length - 1 '不保留最后空的一行
                    pgbProcessing.Value = CInt((i / strgs.Length) * 100)
                    pgbProcessing_Value_Float = pgbProcessing.Value

                    ' As in the other branches, snippets are opened as 0 to N-1 by index.
                    Dim srs As New StreamReader(Trim(tbxTitleFolder.Text) & StringTable.StringTable.KX0HrYNeb(2518) & i & StringTable.StringTable.KX0HrYNeb(8058))
                    Dim st As Single = srs.ReadLine
                    Dim ed As Single = srs.ReadLine
                    srs.Close()
                    '临时用于调整字幕 - 查找字幕 for  i loop
                    Dim tts As String = Trim(tbxTitleFolder.Text) & StringTable.StringTable.KX0HrYNeb(2518) & i & StringTable.StringTable.KX0HrYNeb(8044)
                    ' The cue text comes from the snippet file tts, between markers 8694 and 8718.
                    srs = New StreamReader(tts)
                    Dim rd As String = srs.ReadToEnd
                    srs.Close()
                    Dim titletxt As String = fl_String.GetBetween(rd, StringTable.StringTable.KX0HrYNeb(8694), StringTable.StringTable.KX0HrYNeb(8718))
                    '替换PR译后字幕，写入SRT坐标轨道
                    Dim h As Integer = CInt(Int(st / 3600))
                    ' h is the whole hours of the start seconds. For 3725.5 s, h is 1.
                    Dim s1 As String = CStr(h)
                    If h < 10 Then s1 = StringTable.StringTable.KX0HrYNeb(3940) & s1
                    ' The minutes come from what is left after the hours. For 3725.5, Int(125.5 /
                    ' 60) gives m = 2, which leaves 5.5 s within the minute.
                    Dim m As Integer = CInt(Int((st - h * 3600) / 60))
                    Dim m1 As String = CStr(m)
                    If m < 10 Then m1 = StringTable.StringTable.KX0HrYNeb(3940) & m1
                    '毫秒的转换出错，修改
                    Dim ms As Single = st - h * 3600 - m * 60
                    ' The fraction is converted implicitly to Integer, so Single precision can
                    ' shift the millisecond field by one; a fraction that rounds to 1000 keeps 999.
                    Dim ms2 As Integer = Math.Min(CInt((ms - Int(ms)) * 1000), 999)
                    ' Format 000 always gives three digits. A fraction of 0.05 gives 050, and 0.5
                    ' gives 500.
                    Dim ms1 As String = ms2.ToString("000")
                    ' ms still holds the seconds within the minute, fraction included. Int takes
                    ' the whole part, so 5.5 gives 5.
                    Dim s As Integer = CInt(Int(ms))
                    Dim s2 As String = CStr(s)
                    If s < 10 Then s2 = StringTable.StringTable.KX0HrYNeb(3940) & s2
                    ' The hour, minute and second fields each get a prefix when below 10. The
                    ' millisecond field always has three digits.
                    Dim starttime As String = s1 & StringTable.StringTable.KX0HrYNeb(7654) & m1 & StringTable.StringTable.KX0HrYNeb(7654) & s2 & StringTable.StringTable.KX0HrYNeb(5950) & ms1 '逗号是后面固定的，长度也是，所以无所谓
                    'ESCAPE EXCEPTION FOR PAD.
                    If InStr(starttime, StringTable.StringTable.KX0HrYNeb(5950), CompareMethod.Binary) = 0 Then
                        ' The start time always gets entry 5950 before ms1, so this test appends
                        ' entry 11614 only if 5950 is not found in the built text.
                        starttime = starttime & StringTable.StringTable.KX0HrYNeb(11614)
                    End If
                    ' The end time repeats the hour and minute steps of the start time, using ed.
                    h = CInt(Int(ed / 3600))
                    Dim s3 As String = CStr(h)
                    If h < 10 Then s3 = StringTable.StringTable.KX0HrYNeb(3940) & s3
                    m = CInt(Int((ed - h * 3600) / 60))
                    Dim m3 As String = CStr(m)
                    If m < 10 Then m3 = StringTable.StringTable.KX0HrYNeb(3940) & m3
                    ' The stop time is built from CStr of the seconds, unlike the start time,
                    ' so its fraction is cut by length instead of computed.
                    ms = ed - h * 3600 - m * 60
                    ' For whole seconds such as ed = 65, the leftover is 5 and CStr gives no
                    ' decimal mark. The stop time then has no fraction part.
                    Dim s4 As String = CStr(ms)
                    ' The prefix is added before the six-character cut, so that cut counts the
                    ' prefix too.
                    If ms < 10 Then s4 = StringTable.StringTable.KX0HrYNeb(3940) & s4
                    ' Cuts rather than rounds. For example, 12.3456 keeps its first six
                    ' characters.
                    s4 = Strings.Left(s4, 6) '我去，小数点前只有二位，不像起点是四位，所以只留小数点后3位
                    ' CStr uses the current culture's decimal mark, and only the mark named
                    ' here is replaced.
                    s4 = Replace(s4, StringTable.StringTable.KX0HrYNeb(2536), StringTable.StringTable.KX0HrYNeb(5950), 1, -1, CompareMethod.Binary)
                    ' The fraction keeps as many digits as CStr produced, up to the cut. The stop
                    ' time can therefore have fewer than three millisecond digits, unlike the
                    ' start time.
                    Dim stoptime As String = s3 & StringTable.StringTable.KX0HrYNeb(7654) & m3 & StringTable.StringTable.KX0HrYNeb(7654) & s4
                    'ESCAPE EXCEPTION FOR PAD.
                    If InStr(stoptime, StringTable.StringTable.KX0HrYNeb(5950), CompareMethod.Binary) = 0 Then
                        ' When ed has no fraction, no decimal mark existed to replace, so 5950 is
                        ' missing and entry 11614 is appended.
                        stoptime = stoptime & StringTable.StringTable.KX0HrYNeb(11614)
                    End If
                    ' Cues are numbered from 1, so snippet 0 becomes cue 1. Each cue ends with
                    ' a blank line.
                    total = (i + 1) & System.Environment.NewLine & starttime & StringTable.StringTable.KX0HrYNeb(11624) & stoptime & System.Environment.NewLine & titletxt & System.Environment.NewLine & System.Environment.NewLine
                    ' The cues are appended in index order. The output is complete only after the
                    ' loop.
                    outcome = outcome & total
                Next
                ' This branch writes suffix 11638 instead of 10388, in the same three locations.
                If cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True Then
                    ' This branch writes a different extension from the template branches, to
                    ' the same folder and base name.
                    Dim ws As New StreamWriter(Trim(tbxWav.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxWav.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(11638), False, System.Text.Encoding.UTF8)
                    ws.Write(outcome)
                    ws.Close()
                ElseIf cbxMode_Hand.Checked = True Then
                    Dim ws As New StreamWriter(Trim(tbxTextHand.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxTextHand.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(11638), False, System.Text.Encoding.UTF8)
                    ws.Write(outcome)
                    ws.Close()
                ElseIf cbxMode_Srt.Checked = True Then
                    '临时调试用，为输出目录
                    Dim ws As New StreamWriter(Trim(tbxSrt.Text) & StringTable.StringTable.KX0HrYNeb(10362) & getFileName_From_TotalPath(Trim(tbxSrt.Text), StringTable.StringTable.KX0HrYNeb(2518)) & StringTable.StringTable.KX0HrYNeb(11638), False, System.Text.Encoding.UTF8)
                    ws.Write(outcome)
                    ws.Close()
                End If

            Else
                ' The branch is reached only when no output was written. It shows a message in
                ' the chosen UI language, clears goOnOff and ends the step.
                If (rdbPrSc.Checked = True Or rdbEdSc.Checked = True) And System.IO.File.Exists(Trim(tbxTempleteTitleFile.Text)) = False Then

                    ' This check catches a missing template for either template branch. The next
                    ' two catch a suffix that belongs to the other template branch. Any other
                    ' mismatch, or no radio button checked, matches none of them, and control goes
                    ' on to the open step below.
                    If cbxUILanguage.Checked = True Then
                        MsgBox(StringTable.StringTable.KX0HrYNeb(11650), MsgBoxStyle.OkOnly, StringTable.StringTable.KX0HrYNeb(4196))
                    Else
                        MsgBox(StringTable.StringTable.KX0HrYNeb(11720), MsgBoxStyle.OkOnly, StringTable.StringTable.KX0HrYNeb(4196))
                    End If

                    ' Leaving here keeps the bar at 1 and the start status text, and it leaves
                    ' theTd_TitleToTrack_State and theProcessStep unchanged.
                    goOnOff = False
                    Exit Sub
                ElseIf rdbPrSc.Checked = True AndAlso Strings.Right(Trim(tbxTempleteTitleFile.Text), 4) = StringTable.StringTable.KX0HrYNeb(8032) Then

                    ' This second check covers rdbPrSc with a four-character 8032 suffix, the
                    ' suffix the second template branch accepts.
                    If cbxUILanguage.Checked = True Then
                        MsgBox(StringTable.StringTable.KX0HrYNeb(11738), MsgBoxStyle.OkOnly, StringTable.StringTable.KX0HrYNeb(4196))
                    Else
                        MsgBox(StringTable.StringTable.KX0HrYNeb(11930), MsgBoxStyle.OkOnly, StringTable.StringTable.KX0HrYNeb(4196))
                    End If

                    goOnOff = False
                    Exit Sub
                ElseIf rdbEdSc.Checked = True AndAlso Strings.Right(Trim(tbxTempleteTitleFile.Text), 5) = StringTable.StringTable.KX0HrYNeb(8044) Then

                    ' This third check covers rdbEdSc with a five-character 8044 suffix, the
                    ' suffix the first template branch accepts.
                    If cbxUILanguage.Checked = True Then
                        MsgBox(StringTable.StringTable.KX0HrYNeb(11998), MsgBoxStyle.OkOnly, StringTable.StringTable.KX0HrYNeb(4196))
                    Else
                        MsgBox(StringTable.StringTable.KX0HrYNeb(12190), MsgBoxStyle.OkOnly, StringTable.StringTable.KX0HrYNeb(4196))
                    End If

                    goOnOff = False
                    Exit Sub
                End If
            End If

            ' Opens the output by its extension's associated program. TotalText runs only in
            ' Auto or Mix mode.
            If cbxMode_Auto.Checked = True Or cbxMode_Mix.Checked = True Then
                ' TotalText runs before the open, so an exception from it skips the open, the
                ' progress reset and the state update.
                TotalText() '调出EXCEL配置表
                ' The opened path is the trimmed source path plus suffix 12258. This is built
                ' differently from the written file's path.
                Process.Start(Trim(tbxWav.Text) & StringTable.StringTable.KX0HrYNeb(12258))
            ElseIf cbxMode_Hand.Checked = True Then
                Process.Start(Trim(tbxTextHand.Text) & StringTable.StringTable.KX0HrYNeb(12258))
            ElseIf cbxMode_Srt.Checked = True Then
                Process.Start(Trim(tbxSrt.Text) & StringTable.StringTable.KX0HrYNeb(12258))
            End If
            ' The pause comes after the open request, and the bar moves to 100 only after it.
            fl_Time.Waiting(5)

            pgbProcessing.Value = 100
            pgbProcessing_Value_Float = pgbProcessing.Value

            If cbxUILanguage.Checked = True Then
                tbxProcessing.Text = StringTable.StringTable.KX0HrYNeb(12282)
            Else
                tbxProcessing.Text = StringTable.StringTable.KX0HrYNeb(12334)
            End If
            ' The finished text stays visible through this wait before the bar is cleared.
            fl_Time.WaitingSeconds(2)

            ' Resetting to 0 leaves the bar empty for whatever step runs next.
            pgbProcessing.Value = 0
            pgbProcessing_Value_Float = pgbProcessing.Value
            ' The state is set to 2 and the project saved only after every step above finished
            ' without an exception.
            theTd_TitleToTrack_State = 2
            ' theProcessStep is set before saveProj and changed right after, so the saved
            ' project holds the first value.
            theProcessStep = StringTable.StringTable.KX0HrYNeb(8148)
            ' saveProj is called here, after state 2 and the first step value are set.
            Call saveProj() '更新保存一次
            theProcessStep = StringTable.StringTable.KX0HrYNeb(12350)

        Catch ex As Exception
            ' Unlike the validation exits above, the Catch leaves goOnOff unchanged and shows the
            ' exception message in the status text instead of a message box.
            If cbxUILanguage.Checked = True Then
                tbxProcessing.Text = "Creating the track file failed: " & ex.Message
            Else
                tbxProcessing.Text = "生成轨道文件出错：" & ex.Message
            End If
            ' A failure resets the bar at once, with no wait, and skips the state update and the
            ' save.
            pgbProcessing.Value = 0
            pgbProcessing_Value_Float = pgbProcessing.Value
        End Try
    End Sub

End Class
