' A find-and-replace window over a panel of text boxes, one per word, whose changes are written
' back into the project folder named after FormMain's tbxWav path. Forward and backward search and
' the single replaces share the SearchStartIndex cursor, so a replace acts on the box that the
' last search in the same direction selected; the all-box variants ignore the cursor. Every
' replace sets theWordChanged, and saving, whether from the button or on closing, acts only while
' that flag is set. A successful save rewrites the step1 word record, prunes the mp3 folder,
' closes the form and then runs FormMain's btnTotalAI_Click.
Imports System.IO

Public Class frmWordShow
    ''' <summary>
    ''' Set by each replace handler, cleared before a save attempt and set again if the save fails.
    ''' Because it is already False after a successful save, the Closing handler's call to save,
    ''' raised by Me.Close inside the save, returns without writing twice.
    ''' </summary>
    Public theWordChanged As Boolean = False
    ''' <summary>
    ''' Cursor into pnlWord.Controls. After a forward hit at index i it holds i + 1, and after a
    ''' backward hit it holds i - 1, so the replace buttons look one step back (Next) or one step
    ''' forward (Last) to find the box just selected. It wraps to 0 going forward and to Count - 1
    ''' going backward.
    ''' </summary>
    Public SearchStartIndex As Integer = 0

    ''' <summary>
    ''' Does nothing when no replace has happened. Otherwise it writes the record, and only if that
    ''' succeeds does it close this form and hand over to FormMain; any exception ends in a message
    ''' box with the form left open.
    ''' </summary>
    Private Sub btnSaveChanged_Click(sender As Object, e As EventArgs) Handles btnSaveChanged.Click
        If theWordChanged = True Then
            theWordChanged = False

            Try
                If FormMain.cbxUILanguage.Checked Then
                    lblCount.Text = "查询到0个"
                Else
                    lblCount.Text = "查找到0个"
                End If

                Dim IsPageOK As Boolean = False
                ' The whole file is rewritten until one pass finishes without an exception, with a
                ' wait between tries; the tenth failure ends the save with a message.
                Dim theTries As Integer = 0
                Do While IsPageOK = False
                    Dim ObjWriter As StreamWriter = Nothing
                    Try
                        ' Each entry is written as three lines: theTimes1, the word with the "w"
                        ' prefix, then theTimes2. Both time arrays must be at least as long as
                        ' theWords. The words replace the pieces' records, which the next run reads.
                        For Each theFile As String In Directory.GetFiles(Trim(FormMain.tbxWav.Text) & ".proj\step1", "*.txt_1")
                            File.Delete(theFile)
                        Next
                        ObjWriter = New StreamWriter(Trim(FormMain.tbxWav.Text) & ".proj\step1\0.txt_1")
                        For A = 0 To FormMain.theWords.Length - 1
                            ObjWriter.WriteLine(FormMain.theTimes1(A))
                            ObjWriter.WriteLine("w" + FormMain.theWords(A))
                            ObjWriter.WriteLine(FormMain.theTimes2(A))
                        Next
                        ObjWriter.Close()

                        fl_Time.Waiting(1)

                        ObjWriter.Dispose()
                        fl_Time.Waiting(1)
                        IsPageOK = True
                    Catch ex As Exception
                        ' The writer is closed before retrying so the file is not still held open
                        ' when the next pass deletes and recreates it.
                        If ObjWriter IsNot Nothing Then ObjWriter.Close()
                        theTries += 1
                        If theTries = 10 Then Throw
                        fl_Time.Waiting(1)
                    End Try
                Loop

                ' The loop starts at 1, so of the mp3 files only the first path GetFiles returns
                ' is kept; with zero or one file nothing is deleted.
                Dim allFiles As String() = Directory.GetFiles(Trim(FormMain.tbxWav.Text) & ".proj\mp3", "*.mp3")
                For i As Integer = 1 To allFiles.Length - 1
                    File.Delete(allFiles(i))
                Next

                ' Me.Close raises Closing, which calls this handler again, but theWordChanged is
                ' already False so that nested call does nothing. Errors from closing are
                ' swallowed so the FormMain call still runs.
                Try
                    Me.Close()
                    Me.Dispose()
                Catch ex As Exception
                End Try
                FormMain.btnTotalAI_Click(sender, e)

            Catch ex As Exception
                ' The edits are kept, so a later Save tries again.
                theWordChanged = True
                If FormMain.cbxUILanguage.Checked Then
                    MsgBox("The words could not be saved: " & ex.Message)
                Else
                    MsgBox("保存失败：" & ex.Message)
                End If
            End Try

        End If
    End Sub

    Private Sub frmWordShow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
    End Sub

    ''' <summary>
    ''' Forward search: clears every selection, then selects the first occurrence in the first box
    ''' at or after SearchStartIndex that contains the search text. With five boxes and a hit at
    ''' index 4 the cursor becomes 5; the next click finds no index &gt;= 5, reaches i = 4, resets
    ''' to 0 and shows the wrap message.
    ''' </summary>
    Private Sub btnSearchNext_Click(sender As Object, e As EventArgs) Handles btnSearchNext.Click
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到0个"
        Else
            lblCount.Text = "查找到0个"
        End If


        ' Clear all previous selections. 
        Dim theTextBox As TextBox
        ' Each control in pnlWord is converted to TextBox, so the panel must hold only text boxes
        ' or this throws.
        For i = 0 To pnlWord.Controls.Count - 1
            theTextBox = pnlWord.Controls(i)
            theTextBox.SelectionLength = 0
        Next

        For i = 0 To pnlWord.Controls.Count - 1
            If i >= SearchStartIndex Then
                theTextBox = pnlWord.Controls(i)
                theTextBox.SelectionLength = 0
                If InStr(theTextBox.Text, tbxSearchStr.Text) > 0 Then
                    theTextBox.HideSelection = False
                    ' InStr is 1-based and returns 0 when the text is absent, hence the > 0 test
                    ' and the - 1 for the 0-based SelectionStart; only the first occurrence in a
                    ' box is selected.
                    theTextBox.SelectionStart = InStr(theTextBox.Text, tbxSearchStr.Text) - 1
                    theTextBox.SelectionLength = tbxSearchStr.Text.Length
                    SearchStartIndex = i + 1
                    Exit For
                End If
            End If
            ' Reached only when no match ended the loop earlier, because a hit exits before this
            ' check, even a hit on the last box.
            If i = pnlWord.Controls.Count - 1 Then
                SearchStartIndex = 0
                If FormMain.cbxUILanguage.Checked Then
                    MsgBox("已经查找到底部，接下来从头开始搜索，请勿重复查看！", , "Search")
                Else
                    MsgBox("Searched the end, next starts from the beginning, please do not repeat check!", , "Search")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces in the box the previous forward search selected, then moves on to the next match
    ''' exactly as Search Next does.
    ''' </summary>
    Private Sub btnReplaceNext_Click(sender As Object, e As EventArgs) Handles btnReplaceNext.Click
        theWordChanged = True
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到0个"
        Else
            lblCount.Text = "查找到0个"
        End If

        ' Clear all previous selections. 
        Dim theTextBox As TextBox
        Try
            ' SearchStartIndex - 1 is the box the last forward hit selected. When the cursor is 0
            ' the index is -1, the lookup throws and the empty Catch skips the replace, so the
            ' click only searches.
            theTextBox = pnlWord.Controls(SearchStartIndex - 1)
            If theTextBox.SelectionLength > 0 Then
                ' Replace changes every occurrence in this box, not only the selected one; the
                ' length check skips a box whose selection has been cleared.
                theTextBox.Text = Replace(theTextBox.Text, tbxSearchStr.Text, tbxReplaceStr.Text)
            End If
        Catch ex As Exception

        End Try
        For i = 0 To pnlWord.Controls.Count - 1
            theTextBox = pnlWord.Controls(i)
            theTextBox.SelectionLength = 0
        Next

        For i = 0 To pnlWord.Controls.Count - 1
            If i >= SearchStartIndex Then
                theTextBox = pnlWord.Controls(i)
                theTextBox.SelectionLength = 0
                If InStr(theTextBox.Text, tbxSearchStr.Text) > 0 Then
                    theTextBox.HideSelection = False
                    theTextBox.SelectionStart = InStr(theTextBox.Text, tbxSearchStr.Text) - 1
                    theTextBox.SelectionLength = tbxSearchStr.Text.Length
                    SearchStartIndex = i + 1
                    Exit For
                End If
            End If
            If i = pnlWord.Controls.Count - 1 Then
                SearchStartIndex = 0
                If FormMain.cbxUILanguage.Checked Then
                    MsgBox("已经查找到底部，接下来从头开始搜索，请勿重复查看！", , "Search")
                Else
                    MsgBox("Searched the end, next starts from the beginning, please do not repeat check!", , "Search")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects the first occurrence in each box and counts boxes that contain the text, not
    ''' occurrences: a box holding the text twice adds 1.
    ''' </summary>
    Private Sub btnSearchAll_Click(sender As Object, e As EventArgs) Handles btnSearchAll.Click
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到0个"
        Else
            lblCount.Text = "查找到0个"
        End If

        Dim i As Integer = 0
        For Each theTextBox As TextBox In pnlWord.Controls
            theTextBox.SelectionLength = 0
            If InStr(theTextBox.Text, tbxSearchStr.Text) > 0 Then
                theTextBox.HideSelection = False
                theTextBox.SelectionStart = InStr(theTextBox.Text, tbxSearchStr.Text) - 1
                theTextBox.SelectionLength = tbxSearchStr.Text.Length
                i += 1
            End If
        Next
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到" & i
        Else
            lblCount.Text = "查找到" & i & "个"

        End If
    End Sub

    ''' <summary>
    ''' Counts changed boxes the same way; every occurrence inside each box is replaced, and the
    ''' flag is set even when nothing matched.
    ''' </summary>
    Private Sub btnReplaceAll_Click(sender As Object, e As EventArgs) Handles btnReplaceAll.Click
        theWordChanged = True
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到0个"
        Else
            lblCount.Text = "查找到0个"
        End If
        Dim i As Integer = 0
        For Each theTextBox As TextBox In pnlWord.Controls
            If InStr(theTextBox.Text, tbxSearchStr.Text) > 0 Then
                theTextBox.Text = Replace(theTextBox.Text, tbxSearchStr.Text, tbxReplaceStr.Text)
                i += 1
            End If
        Next
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到" & i
        Else
            lblCount.Text = "查找到" & i & "个"

        End If
    End Sub

    ''' <summary>
    ''' Mirrors Search Next in reverse: it tests boxes from the end down to SearchStartIndex and
    ''' leaves the cursor one below the hit, wrapping to Count - 1 after a pass with no hit. With
    ''' the cursor at its initial 0, only box 0 is tested.
    ''' </summary>
    Private Sub btnSearchLast_Click(sender As Object, e As EventArgs) Handles btnSearchLast.Click
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到0个"
        Else
            lblCount.Text = "查找到0个"
        End If

        ' Clear all previous selections. 
        Dim theTextBox As TextBox
        For i = 0 To pnlWord.Controls.Count - 1
            theTextBox = pnlWord.Controls(i)
            theTextBox.SelectionLength = 0
        Next

        For i = pnlWord.Controls.Count - 1 To 0 Step -1
            If i <= SearchStartIndex Then
                theTextBox = pnlWord.Controls(i)
                theTextBox.SelectionLength = 0
                If InStr(theTextBox.Text, tbxSearchStr.Text) > 0 Then
                    theTextBox.HideSelection = False
                    theTextBox.SelectionStart = InStr(theTextBox.Text, tbxSearchStr.Text) - 1
                    theTextBox.SelectionLength = tbxSearchStr.Text.Length
                    SearchStartIndex = i - 1
                    Exit For
                End If
            End If
            If i = 0 Then
                SearchStartIndex = pnlWord.Controls.Count - 1
                If FormMain.cbxUILanguage.Checked Then
                    MsgBox("已经查找到底部，接下来从头开始搜索，请勿重复查看！", , "Search")
                Else
                    MsgBox("Searched the end, next starts from the beginning, please do not repeat check!", , "Search")
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Any change to the search text resets the count, so the label never shows a count taken with
    ''' other strings.
    ''' </summary>
    Private Sub tbxSearchStr_TextChanged(sender As Object, e As EventArgs) Handles tbxSearchStr.TextChanged
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到0个"
        Else
            lblCount.Text = "查找到0个"
        End If
    End Sub

    Private Sub tbxSearchStr_GotFocus(sender As Object, e As EventArgs) Handles tbxSearchStr.GotFocus
    End Sub


    ''' <summary>
    ''' Replaces in the box the last backward hit selected, then searches backward again as Search
    ''' Last does.
    ''' </summary>
    Private Sub btnReplaceLast_Click(sender As Object, e As EventArgs) Handles btnReplaceLast.Click
        theWordChanged = True
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到0个"
        Else
            lblCount.Text = "查找到0个"
        End If

        ' Clear all previous selections. 
        Dim theTextBox As TextBox
        Try
            ' SearchStartIndex + 1 undoes the - 1 set by the backward hit; an index past the end
            ' throws and the empty Catch skips the replace.
            theTextBox = pnlWord.Controls(SearchStartIndex + 1)
            If theTextBox.SelectionLength > 0 Then
                theTextBox.Text = Replace(theTextBox.Text, tbxSearchStr.Text, tbxReplaceStr.Text)
            End If
        Catch ex As Exception

        End Try

        For i = 0 To pnlWord.Controls.Count - 1
            theTextBox = pnlWord.Controls(i)
            theTextBox.SelectionLength = 0
        Next

        For i = pnlWord.Controls.Count - 1 To 0 Step -1
            If i <= SearchStartIndex Then
                theTextBox = pnlWord.Controls(i)
                theTextBox.SelectionLength = 0
                If InStr(theTextBox.Text, tbxSearchStr.Text) > 0 Then
                    theTextBox.HideSelection = False
                    theTextBox.SelectionStart = InStr(theTextBox.Text, tbxSearchStr.Text) - 1
                    theTextBox.SelectionLength = tbxSearchStr.Text.Length
                    SearchStartIndex = i - 1
                    Exit For
                End If
            End If
            If i = 0 Then
                SearchStartIndex = pnlWord.Controls.Count - 1
                If FormMain.cbxUILanguage.Checked Then
                    MsgBox("已经查找到底部，接下来从头开始搜索，请勿重复查看！", , "Search")
                Else
                    MsgBox("Searched the end, next starts from the beginning, please do not repeat check!", , "Search")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets the count for the same reason as a change to the search text.
    ''' </summary>
    Private Sub tbxReplaceStr_TextChanged(sender As Object, e As EventArgs) Handles tbxReplaceStr.TextChanged
        If FormMain.cbxUILanguage.Checked Then
            lblCount.Text = "查询到0个"
        Else
            lblCount.Text = "查找到0个"
        End If
    End Sub

    Private Sub frmWordShow_Load(sender As Object, e As EventArgs) Handles Me.Load


    End Sub

    ''' <summary>
    ''' Closing the window saves first, so pending replacements are written even without pressing
    ''' Save; a failed save shows its message but does not cancel the close.
    ''' </summary>
    Private Sub frmWordShow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        btnSaveChanged_Click(sender, e)
    End Sub
End Class
