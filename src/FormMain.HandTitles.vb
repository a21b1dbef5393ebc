' Turns a chosen text file into one title file per text piece, built from a JSON template, then
' writes a .stimeconfig timing file for each title. The text is read with its detected encoding
' and split by spaces, by lines or by punctuation. The pieces are trimmed, emptied pieces are
' dropped, and key characters are optionally replaced. Each piece is placed into the template's
' Column and tit_start entries. A second pass reads the title files back in index order and chains
' their time spans. The progress bar and pgbProcessing_Value_Float are kept equal after every
' update.
Imports System.Security
Imports System.IO

Partial Public Class FormMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Converts the chosen text file into numbered title files plus .stimeconfig timing files. Any
	''' exception ends the run with a message, the progress bar left where it was.
	''' </summary>
	Private Sub TextToTitle()
		Try
			If cbxUILanguage.Checked = True Then
				tbxProcessing.Text = "正在转换文字到标题..."
			Else
				tbxProcessing.Text = "Converting text to title..."
			End If
			' Progress starts at 1 rather than 0, and the float copy is updated with it so both
			' always read the same.
			pgbProcessing.Value = 1
			pgbProcessing_Value_Float = pgbProcessing.Value

			If System.IO.File.Exists(Trim(tbxTextHand.Text)) = False Then
				If cbxUILanguage.Checked = True Then
					MsgBox("请在[第一步]选择文本文件！", , "Abort")
				Else
					MsgBox("Please select a text file on [Step 1]! ", , "Abort")

				End If
				Exit Sub
			End If


			' keyStr and keyStr2 list the characters replaced in the two replacement modes; aryChr
			' holds the same characters and is passed as the split separators in the default split
			' mode.
			Dim keyStr() As String = {"《", "》", "【", "】", "(", ")", "'", """"}
			Dim keyStr2() As String = {"（", "）", "、", "，", "‘", "’", "，", "", "", ChrW(&H201C), ChrW(&H201D)}
			Dim aryChr As New ArrayList
			aryChr.Add("《")
			aryChr.Add("》")
			aryChr.Add("【")
			aryChr.Add("】")
			aryChr.Add("(")
			aryChr.Add(")")
			aryChr.Add("'"c)
			aryChr.Add(""""c)
			aryChr.Add("（")
			aryChr.Add("）")
			aryChr.Add("、")
			aryChr.Add("，")
			aryChr.Add("‘")
			aryChr.Add("’")
			aryChr.Add("，")
			aryChr.Add("")
			aryChr.Add("")
			aryChr.Add(ChrW(&H201C))
			aryChr.Add(ChrW(&H201D))


			'拆分保存标题
			'========================================================================
			Dim intI As Integer = 0
			' If the output folder already holds files, suffix numbers 1, 2, 3… are tried until a
			' directory name is free, and output moves there. The new folder then holds only this
			' run's numbered files, which the timing pass relies on.
			Dim aryFileList() As String = System.IO.Directory.GetFiles(tbxTitleFolder.Text)
			If aryFileList.Length > 0 Then
				'copy
				Dim str As String = Replace(tbxTitleFolder.Text, Publics.getFileName_From_TotalPath(tbxTitleFolder.Text, "\"), "", 1, -1, CompareMethod.Binary) & " - 拷贝 "
				Dim x As Integer = 1
				Dim str2 As String = ""
				Do While True
					str2 = str & x
					If System.IO.Directory.Exists(str2) = True Then
						x = x + 1
					Else
						Exit Do
					End If
				Loop
				My.Computer.FileSystem.CreateDirectory(str2)
				tbxTitleFolder.Text = str2
			End If

			'获取编码格式
			Dim strDetect As String
			' GetEncoding does not accept the recognizer's "UTF-8-with-BOM" name, so it is mapped
			' to UTF-8; StreamReader still skips the byte order mark.
			strDetect = RunRecognizer(Trim(tbxTextHand.Text))
			If strDetect = "UTF-8-with-BOM" Then
				strDetect = "UTF-8"
			End If

			Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(strDetect)
			'获取字符串
			Dim sr2 As New System.IO.StreamReader(Trim(tbxTextHand.Text), enc)
			Dim theTextString As String
			theTextString = sr2.ReadToEnd()
			sr2.Close()


			' CRLF is folded to LF, so splitting on vbLf in the space mode sees every line break
			' once.
			theTextString = Replace(theTextString, vbCrLf, vbLf)

			'先把文字分离到一个数组
			'========================================================================
			Dim strTextAry As New ArrayList
			If cbxSplit_Space.Checked = True Then
				strTextAry = Publics.SplitChineseAndEnglishWithAnyChr(theTextString, vbLf, " ")

				For intI = 0 To strTextAry.Count - 1
					strTextAry(intI) = Replace(strTextAry(intI), vbCrLf, "《")
					strTextAry(intI) = Replace(strTextAry(intI), vbCr, "")
				Next
			ElseIf cbxSplit_newLine.Checked = True Then
				strTextAry = Publics.SplitChineseAndEnglishWithAnyChr(theTextString, vbCrLf, Nothing)

				For intI = 0 To strTextAry.Count - 1
					strTextAry(intI) = Replace(strTextAry(intI), vbCr, "")
				Next
			Else
				strTextAry = fl_String.SplitChineseAndEnglishWithChrArr(theTextString, aryChr)
			End If


			'替换掉关键词字符
			'========================================================================
			Dim arySt0 As New ArrayList
			' Pieces are trimmed and blank ones dropped, so empty lines never produce a title.
			For Each strItem As String In strTextAry
				If Trim(strItem) <> "" Then
					arySt0.Add(Trim(strItem))
				End If
			Next

			' There are three modes: leave the text as is; replace quotes and brackets with tabs
			' and merge tab runs; otherwise replace them with line feeds.
			If cbxInst_No.Checked = True Then
			ElseIf cbxInst_Total.Checked = True Then
				For intI = 0 To arySt0.Count - 1
					arySt0(intI) = Replace(arySt0(intI), """", Chr(9))
					arySt0(intI) = Replace(arySt0(intI), "'", Chr(9))

					For x As Integer = 0 To keyStr.Length - 1
						arySt0(intI) = Trim(Replace(arySt0(intI), keyStr(x), Chr(9)))
					Next
					arySt0(intI) = Replace(arySt0(intI), ChrW(&H201C), Chr(9))
					arySt0(intI) = Replace(arySt0(intI), ChrW(&H201D), Chr(9))

					For x As Integer = 0 To keyStr2.Length - 1
						arySt0(intI) = Trim(Replace(arySt0(intI), keyStr2(x), Chr(9)))
					Next
					' A single Replace pass only halves a run of tabs, so it repeats until the
					' length stops changing. For example, three tabs become two on the first pass
					' and one on the second, and then the loop exits.
					Do While True
						Dim intLen0 As Integer = arySt0(intI).ToString.Length
						arySt0(intI) = Replace(arySt0(intI), Chr(9) & Chr(9), Chr(9))
						Dim intLen1 As Integer = arySt0(intI).ToString.Length
						If intLen0 = intLen1 Then Exit Do
					Loop
					arySt0(intI) = Trim(arySt0(intI))
				Next
			Else
				For intI = 0 To arySt0.Count - 1
					For x As Integer = 0 To keyStr.Length - 1
						arySt0(intI) = Trim(Replace(arySt0(intI), keyStr(x), vbLf))
					Next
					For x As Integer = 0 To keyStr2.Length - 1
						arySt0(intI) = Trim(Replace(arySt0(intI), keyStr2(x), vbLf))
					Next
					Do While True
						Dim intLen0 As Integer = arySt0(intI).ToString.Length
						arySt0(intI) = Replace(arySt0(intI), Chr(9), vbLf)
						Dim intLen1 As Integer = arySt0(intI).ToString.Length
						Try
							If intLen0 = intLen1 Then Exit Do
						Catch ex As Exception
							Exit Do
						End Try
					Loop
					arySt0(intI) = Trim(arySt0(intI))
				Next
			End If


			Dim theTemplete As String
			Dim theTemp_Column As String
			Dim sr As StreamReader
			' A template is used only when the chosen path ends in ".json"; otherwise the bundled
			' JSON\Title_Template.json under the startup folder is read.
			If Microsoft.VisualBasic.Right(tbxTempleteTitleFile.Text, 5) = ".json" Then
				sr = New System.IO.StreamReader(tbxTempleteTitleFile.Text, fl_GetFileEncoding.GetFileEncoding(tbxTempleteTitleFile.Text))
			Else
				sr = New System.IO.StreamReader(Application.StartupPath & "\JSON\Title_Template.json", fl_GetFileEncoding.GetFileEncoding(Application.StartupPath & "\JSON\Title_Template.json"))
			End If
			theTemplete = sr.ReadToEnd()
			sr.Close()
			' The template's current Column and tit_start values are captured so the exact
			' key-value text can be found and replaced for every title.
			theTemp_Column = fl_String.GetBetween(theTemplete, """Column"": """, """")
			Dim theTemp_tit As String = fl_String.GetBetween(theTemplete, """tit_start"": """, """,")
			Dim intTotalCount As Integer = 0

			For intI = 0 To arySt0.Count - 1
				If Trim(arySt0(intI)) <> "" Then
					' Binary, global replace: every copy of the template's Column entry receives
					' this title's text, escaped as a JSON string.
					Dim theTempletex As String = Replace(theTemplete, """Column"": """ & theTemp_Column & """", """Column"": " & Newtonsoft.Json.JsonConvert.ToString(arySt0(intI).ToString), 1, -1, CompareMethod.Binary)
					' The tit_start entry is rewritten as Tit_start with an unquoted number equal
					' to the title length plus one, so "Hello" gives "Tit_start": 6.
					theTempletex = Replace(theTempletex, """tit_start"": """ & theTemp_tit & """,", """" & "Tit_start" & Chr(34) & ": " & (Len(arySt0(intI)) + 1).ToString & ",", 1, -1, CompareMethod.Binary)

					' Files are named by intTotalCount, not intI, so skipped blank pieces leave no
					' gaps and the names run 0…n-1.
					Dim theTitleJson As String = tbxTitleFolder.Text & "\" & intTotalCount & ".json"
					Dim sw As StreamWriter = New StreamWriter(theTitleJson, False, System.Text.Encoding.Unicode)
					sw.Write(theTempletex)
					sw.Close()

					If rdbEdSc.Checked = True Then
						'创建估算配置文件
						createTitleFile(
							Trim(tbxTempleteTitleFile.Text),
							Trim(arySt0(intI)),
							Trim(tbxTitleFolder.Text) & "\" & intTotalCount & ".estamateconfig"
						)
					Else
						'创建标题配置文件
						createTitleFile(
							Trim(tbxTempleteTitleFile.Text),
							Trim(arySt0(intI)),
							Trim(tbxTitleFolder.Text) & "\" & intTotalCount & ".json"
						)
					End If


					intTotalCount = intTotalCount + 1
				End If

				If cbxUILanguage.Checked = True Then
					tbxProcessing.Text = "已经制作标题..."
				Else
					tbxProcessing.Text = "Made titles ... "
				End If

				' Progress is the share of pieces handled, rounded to an integer. With 5 pieces,
				' intI = 2 gives 2/4*100 = 50. A single piece jumps straight to 100.
				If arySt0.Count > 1 Then
					pgbProcessing.Value = intI / (arySt0.Count - 1) * 100
					pgbProcessing_Value_Float = pgbProcessing.Value
				Else
					pgbProcessing.Value = 100
					pgbProcessing_Value_Float = pgbProcessing.Value
				End If
			Next

			' This is the time per character: the tbxTxtLen total divided by the full text length.
			' With 120 and 600 characters, each character gets 0.2. Non-numeric input throws, and
			' the outer Catch reports it.
			Dim strTxtLen As Single = CSng(Trim(tbxTxtLen.Text)) / theTextString.Length

			Dim strTitFiles() As String
			If rdbEdSc.Checked = True Then
				strTitFiles = System.IO.Directory.GetFiles(Trim(tbxTitleFolder.Text), "*.estamateconfig")
			Else
				strTitFiles = System.IO.Directory.GetFiles(Trim(tbxTitleFolder.Text), "*.json")
			End If
			Dim floatTime As Single = 0
			' Files are opened as i.json or i.estamateconfig, which matches the 0…n-1 names
			' written above.
			For i As Integer = 0 To strTitFiles.Length - 1
				Dim theBody As String
				If rdbEdSc.Checked = True Then
					sr = New System.IO.StreamReader(Trim(tbxTitleFolder.Text) & "\" & i & ".estamateconfig")
					theTemplete = sr.ReadToEnd()
					' The regex captures the JSON-escaped string after "Column": and
					' DeserializeObject(Of String) unescapes it, so the length counts real
					' characters, not escape sequences.
					theBody = Newtonsoft.Json.JsonConvert.DeserializeObject(Of String)(System.Text.RegularExpressions.Regex.Match(theTemplete, """Column"": (""(\\.|[^""\\])*"")").Groups(1).Value)
					sr.Close()
				Else
					sr = New System.IO.StreamReader(Trim(tbxTitleFolder.Text) & "\" & i & ".json")
					theTemplete = sr.ReadToEnd()
					theBody = Newtonsoft.Json.JsonConvert.DeserializeObject(Of String)(System.Text.RegularExpressions.Regex.Match(theTemplete, """Column"": (""(\\.|[^""\\])*"")").Groups(1).Value)
					sr.Close()
				End If


				' Each title starts 0.1 after the previous end. With 0.2 per character, a
				' 10-character first title runs 0.1 to 2.1, and the next starts at 2.2. The String
				' values are converted back to numbers by the + operator.
				Dim floatSt As String = floatTime + 0.1
				Dim floatEnd As String = floatSt + (theBody.Length * strTxtLen)
				floatTime = floatEnd

				createTitleTimeFile(
					floatSt, floatEnd,
					Trim(tbxTitleFolder.Text) & "\" & i & ".stimeconfig"
				)
			Next


			' After a pause the bar shows 100 and a success message, then resets to 0 two seconds
			' later.
			Call fl_Time.Waiting(5)
			pgbProcessing.Value = 100
			pgbProcessing_Value_Float = pgbProcessing.Value
			If cbxUILanguage.Checked = True Then
				tbxProcessing.Text = "已成功转换文字到标题。"
			Else
				tbxProcessing.Text = "Success converting text to title."
			End If
			Call fl_Time.WaitingSeconds(2)
			pgbProcessing.Value = 0
			pgbProcessing_Value_Float = pgbProcessing.Value
			' The step state and the step name are set before saveProj is called, so the saved
			' project records this step.
			theTd_TextToTitle0_State = 2
			theProcessStep = ("Text To Title")
			saveProj()
		Catch ex As Exception
			If cbxUILanguage.Checked = True Then
				MsgBox("Converting text to title failed: " & ex.Message, , "Abort")
			Else
				MsgBox("转换文字到标题出错：" & ex.Message, , "Abort")
			End If
		End Try
	End Sub

End Class
