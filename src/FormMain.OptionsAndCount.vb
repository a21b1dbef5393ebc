' Holds the main form's option handlers, the account and usage store, and some window-layout
' helpers. Option checkboxes and the translation box clear tbxProcessing, set theProcessStep to
' "0" and save the project through saveProj. saveCount and openCount write and read count.pop next
' to the executable, one value per line in a fixed order. Password lines go through
' ProtectPassword and UnprotectPassword, and the other values through EncodeBase64 and
' DecodeBase64. FormMain_Shown must run openCount before it checks the language, auto-login and
' credential fields, because those fields come from the file.
Imports RestSharp
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closes the first theRecs entries of theFS in index order; with theRecs at 0 the loop body
    ''' never runs.
    ''' </summary>
    Sub closeRecWin()
        Dim i As Integer = 0
        For i = 0 To theRecs - 1
            theFS(i).Close()
        Next
    End Sub
    ''' <summary>
    ''' Takes the first top-level window of the standard Windows dialog class "#32770", so at least
    ''' one must exist or Item(0) throws. It moves that window to the right four fifths of the
    ''' primary screen and sizes it to the working-area height. On a 1920-pixel-wide screen it lands
    ''' at x = 384 with width 1536.
    ''' </summary>
    Private Sub normalPrFrmShow()
        Dim handList As New ArrayList
        handList = getTophandles_by_ClassName("#32770")
        Dim hRect As Rectangle = GetWinRec(handList.Item(0))
        SetWinPos(handList.Item(0), Screen.PrimaryScreen.Bounds.Width / 5, 0, 1)
        SetWinSize(handList.Item(0), Screen.PrimaryScreen.Bounds.Width / 5 * 4, Screen.PrimaryScreen.WorkingArea.Height, 1)
    End Sub
    ''' <summary>
    ''' Enlarges the rectangle found for normalItem.bmp to at least 400 wide and 500 high by
    ''' dragging its edges with the left button. It returns True if either drag ran.
    ''' </summary>
    Private Function normalItemFrmShow() As Boolean
        normalItemFrmShow = False
        Dim pos1 As New System.Drawing.Point
        Dim pos2 As New System.Drawing.Point
        Dim hRect As Rectangle = GetWinRec(Application.StartupPath & "\AutoW\normalItem.bmp")
        ' Drags from the middle of the right edge to left + 400. For Left = 100 and Width = 300
        ' the drag goes from x = 400 to x = 500.
        If hRect.Width < 400 Then
            normalItemFrmShow = True
            pos1.X = hRect.Left + hRect.Width
            pos1.Y = hRect.Top + hRect.Height / 2

            pos2.X = hRect.Left + 400
            pos2.Y = hRect.Top + hRect.Height / 2
            SetPos(pos1.X, pos1.Y, True, 1)
            DownL()
            MoveTo(pos2.X, pos2.Y, True, 1)
            UpL()
        End If
        ' Drags from the middle of the bottom edge to top + 500. This is checked after the width
        ' drag, so both can run in one call.
        If hRect.Height < 500 Then
            normalItemFrmShow = True
            pos1.X = hRect.Left + hRect.Width / 2
            pos1.Y = hRect.Top + hRect.Height

            pos2.X = hRect.Left + hRect.Width / 2
            pos2.Y = hRect.Top + 500
            SetPos(pos1.X, pos1.Y, True, 1)
            DownL()
            MoveTo(pos2.X, pos2.Y, True, 1)
            UpL()
        End If
    End Function

    Private Sub btnCorrect_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs)
        ' Keeps pgbProcessing_Value_Float in step with the bar's integer value.
        pgbProcessing.Value = 26
        pgbProcessing_Value_Float = pgbProcessing.Value
    End Sub

    ''' <summary>
    ''' Sends a multipart POST with form fields and one image file to the user/upgrageBBS endpoint
    ''' under theRootURL. It shows the raw response body.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim client = New RestClient()
        Dim request = New RestRequest(theRootURL & "user/upgrageBBS", Method.POST)
        request.AddHeader("Authorization", "Bearer abc")
        request.AddParameter("email", "owner@mail.example")
        request.AddParameter("score", "222")
        request.AddFile("images", "D:/恢复/360安全中心/下载/3入库/D商品主图/IMG_2908.jpg")
        ' Timeout is 150000 ms, that is 150 seconds, and applies to the whole Execute call.
        client.Timeout = 150000
        Dim response = client.Execute(request)
        MsgBox(response.Content)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
        Dim client = New RestClient()
        ' The GET request carries email as a query parameter and shows the server's reply text as
        ' is.
        Dim request = New RestRequest(theRootURL & "user/getuserpoint", Method.GET)

        request.AddParameter("email", "owner@mail.example")
        client.Timeout = 150000
        Dim response = client.Execute(request)
        MsgBox(response.Content, vbOKOnly, "消息")
    End Sub

    Private Sub Button5_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs)
        Process.Start("https://docs.example/manual.pdf")
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs)
        Process.Start("https://docs.example/manual.pdf")
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
        frmTutorial.Show()
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click

    End Sub

    ''' <summary>
    ''' Each split-option click saves the project only when a wav path is filled in. It then forces
    ''' manual mode on and marks processing as back at step "0".
    ''' </summary>
    Private Sub cbxSplit_NewLine_Click(sender As Object, e As EventArgs) Handles cbxSplit_newLine.Click
        If Trim(tbxWav.Text) <> "" Then saveProj()
        If cbxMode_Hand.Checked = False Then cbxMode_Hand.Checked = True
        tbxProcessing.Text = ""
        theProcessStep = "0"

    End Sub

    Private Sub cbxSplit_Space_Click(sender As Object, e As EventArgs) Handles cbxSplit_Space.Click
        If Trim(tbxWav.Text) <> "" Then saveProj()
        If cbxMode_Hand.Checked = False Then cbxMode_Hand.Checked = True
        tbxProcessing.Text = ""
        theProcessStep = "0"
    End Sub

    Private Sub cbxSplit_Dot_Click(sender As Object, e As EventArgs) Handles cbxSplit_Dot.Click
        If Trim(tbxWav.Text) <> "" Then saveProj()
        If cbxMode_Hand.Checked = False Then cbxMode_Hand.Checked = True
        tbxProcessing.Text = ""
        theProcessStep = "0"
    End Sub

    ''' <summary>
    ''' One handler serves the Auto, Mix and Srt mode boxes. It re-enables manual text entry, saves
    ''' if a wav path is set, and resets processing to step "0".
    ''' </summary>
    Private Sub cbxMode_Auto_Click(sender As Object, e As EventArgs) Handles cbxMode_Auto.Click, cbxMode_Mix.Click, cbxMode_Srt.Click
        btnText2.Enabled = True
        tbxTextHand.Enabled = True
        If Trim(tbxWav.Text) <> "" Then saveProj()
        tbxProcessing.Text = ""
        theProcessStep = "0"
    End Sub

    Private Sub cbxMode_Hand_Click(sender As Object, e As EventArgs) Handles cbxMode_Hand.Click
        btnText2.Enabled = True
        tbxTextHand.Enabled = True
        If Trim(tbxWav.Text) <> "" Then saveProj()
        tbxProcessing.Text = ""
        theProcessStep = "0"
    End Sub

    ''' <summary>
    ''' Unlike the split handlers, the instruction-option handlers call saveProj whether or not
    ''' tbxWav is filled.
    ''' </summary>
    Private Sub cbxInst_Half_Click(sender As Object, e As EventArgs) Handles cbxInst_Half.Click
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()

    End Sub

    Private Sub cbxInst_Total_Click(sender As Object, e As EventArgs) Handles cbxInst_Total.Click
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()


    End Sub

    Private Sub cbxInst_No_Click(sender As Object, e As EventArgs) Handles cbxInst_No.Click
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()

    End Sub

    Private Sub cbxReRecognite_Click(sender As Object, e As EventArgs) Handles cbxReRecognite.Click
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        resetUI()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnTut.Click
        ' Runs the language click handler first so the tutorial opens with the current language
        ' applied.
        cbxUILanguage_Click(sender, e)
        frmTutorial.Show()
    End Sub

    ''' <summary>
    ''' Copies the logged-in state into frmAcount and shows it. Any exception is swallowed, so a
    ''' failure leaves the form partly filled.
    ''' </summary>
    Private Sub btnAccount_Click(sender As Object, e As EventArgs) Handles btnAccount.Click
        Try
            cbxUILanguage_Click(sender, e)

            frmAcount.lblHi.Text = lblHi.Text
            ' Both balances are rounded to two decimals; only the currency suffix depends on
            ' cbxUILanguage.
            If cbxUILanguage.Checked = True Then
                frmAcount.lblManeyRefer.Text = Math.Round(theManeyRefer, 2) & "刀"
                frmAcount.lblManey.Text = Math.Round(theManey, 2) & "刀"
            Else
                frmAcount.lblManeyRefer.Text = Math.Round(theManeyRefer, 2) & "USD"
                frmAcount.lblManey.Text = Math.Round(theManey, 2) & "USD"
            End If


            frmAcount.tbxUserMail.Text = theUserMail
            frmAcount.tbxPassWord.Text = thePassWord
            frmAcount.Show()
            ' The checkboxes are set after Show, from the "0"/non-"0" flags that openCount loaded.
            If theRemAcc = "0" Then
                frmAcount.cbxRemAcc.Checked = False
            Else
                frmAcount.cbxRemAcc.Checked = True
                frmAcount.tbxUserMail.Text = theUserMail
                frmAcount.tbxPassWord.Text = thePassWord
            End If
            If theAutoLogin = "0" Then
                frmAcount.cbxAutoLogin.Checked = False
            Else
                frmAcount.cbxAutoLogin.Checked = True
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub cbxMode_Auto_CheckedChanged_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub cbxMode_Hand_CheckedChanged_1(sender As Object, e As EventArgs) Handles cbxMode_Hand.CheckedChanged

    End Sub

    ''' <summary>
    ''' Leaving the translation box counts as an option change: processing goes back to step "0" and
    ''' the project is saved.
    ''' </summary>
    Private Sub tbxTextTras_LostFocus(sender As Object, e As EventArgs) Handles tbxTextTras.LostFocus
        tbxProcessing.Text = ""
        theProcessStep = "0"
        saveProj()
    End Sub

    Private Sub tbxTextTras_TextChanged(sender As Object, e As EventArgs) Handles tbxTextTras.TextChanged

    End Sub

    ''' <summary>
    ''' Overwrites count.pop. Line order: header, nickname, blank, mail, remember flag, password or
    ''' blank, auto-login, free-use date, free-use amount, referrer mail, language flag, license
    ''' flag. openCount reads the lines back by position, so adding or reordering a line here must
    ''' be matched there.
    ''' </summary>
    Sub saveCount()
        Dim fileC As String = Application.StartupPath & "\count.pop"
        Dim swC As StreamWriter
        swC = New StreamWriter(fileC)
        swC.WriteLine(EncodeBase64("Nickname"))
        swC.WriteLine(EncodeBase64(theUserNickName))
        swC.WriteLine()

        swC.WriteLine(EncodeBase64(theUserMail))
        swC.WriteLine(EncodeBase64(theRemAcc))
        ' The password line is always written, even when empty, so that every later line stays in
        ' the place openCount expects.
        If theRemAcc = True Then
            swC.WriteLine(ProtectPassword(thePassWord))
        Else
            swC.WriteLine()
        End If
        swC.WriteLine(EncodeBase64(theAutoLogin))
        swC.WriteLine(EncodeBase64(freeUsetimeTodayDate))
        swC.WriteLine(EncodeBase64(freeUsetimeToday))
        swC.WriteLine(EncodeBase64(theReferMail))
        ' The Boolean is turned into its text form ("True"/"False") before encoding, and openCount
        ' turns that text back into Checked.
        swC.WriteLine(EncodeBase64(cbxUILanguage.Checked))
        swC.WriteLine(EncodeBase64(LicenseOut))
        swC.Close()
        swC.Dispose()
    End Sub
    ''' <summary>
    ''' Reads count.pop in the order saveCount writes it, skipping the header and the blank third
    ''' line. If the file is missing, it sets the default referrer and creates the file.
    ''' </summary>
    Sub openCount()
        Dim fileC As String = Application.StartupPath & "\count.pop"
        Dim sr As StreamReader
        Try
            If (File.Exists(fileC)) Then
                sr = New StreamReader(fileC)
                sr.ReadLine()
                theUserNickName = DecodeBase64(Trim(sr.ReadLine))
                sr.ReadLine()
                theUserMail = DecodeBase64(Trim(sr.ReadLine))
                theRemAcc = DecodeBase64(Trim(sr.ReadLine))
                ' A blank password line comes back as an empty string because UnprotectPassword
                ' returns "" for empty input.
                thePassWord = UnprotectPassword(Trim(sr.ReadLine))
                theAutoLogin = DecodeBase64(Trim(sr.ReadLine))
                freeUsetimeTodayDate = DecodeBase64(Trim(sr.ReadLine))
                freeUsetimeToday = DecodeBase64(Trim(sr.ReadLine))
                theReferMail = DecodeBase64(Trim(sr.ReadLine))
                cbxUILanguage.Checked = DecodeBase64(Trim(sr.ReadLine))
                LicenseOut = DecodeBase64(Trim(sr.ReadLine))
                sr.Close()
                sr.Dispose()
                ' A true license flag disables btnTotalAI as soon as the settings load.
                If LicenseOut = True Then btnTotalAI.Enabled = False
            Else
                theReferMail = "owner@mail.example"
                saveCount()
            End If
        Catch ex As Exception
            ' Any read or decode failure, such as a value that is not valid Base64, closes the
            ' reader and then deletes count.pop. The next start then takes the missing-file path
            ' and writes fresh defaults.
            If sr IsNot Nothing Then
                sr.Close()
                sr.Dispose()
            End If
            Dim FileDeleted As Boolean = False
            ' Deletion is retried in a loop until the file is gone; the loop only ends once
            ' File.Exists is false or Delete succeeds.
            Do While (FileDeleted = False)
                If (File.Exists(fileC)) Then
                    Try
                        File.Delete(fileC)
                        FileDeleted = True
                    Catch ex11 As Exception
                    End Try
                Else
                    FileDeleted = True
                End If
            Loop
        End Try

    End Sub
    ''' <summary>
    ''' Encodes with the system default code page, so text round-trips only through DecodeBase64,
    ''' which uses the same encoding.
    ''' </summary>
    Function EncodeBase64(ByVal code As String) As String
        Dim encode As String = ""
        Dim bytes As Byte() = System.Text.Encoding.Default.GetBytes(code)
        Try
            encode = Convert.ToBase64String(bytes)
        Catch
            encode = code
        End Try
        Return encode
    End Function
    ''' <summary>
    ''' Encrypts with Windows DPAPI bound to the current user account. The file can only be
    ''' decrypted by the same user on the same machine.
    ''' </summary>
    Private Function ProtectPassword(ByVal plain As String) As String
        Dim data As Byte() = Encoding.UTF8.GetBytes(plain)
        Dim prot As Byte() = ProtectedData.Protect(data, Nothing, DataProtectionScope.CurrentUser)
        Return Convert.ToBase64String(prot)
    End Function
    ''' <summary>
    ''' If DPAPI rejects the bytes, such as a value not made by ProtectPassword, the decoded Base64
    ''' bytes are read as default-code-page text instead.
    ''' </summary>
    Private Function UnprotectPassword(ByVal stored As String) As String
        If stored Is Nothing OrElse stored = "" Then Return ""
        Dim data As Byte() = Convert.FromBase64String(stored)
        Try
            Return Encoding.UTF8.GetString(ProtectedData.Unprotect(data, Nothing, DataProtectionScope.CurrentUser))
        Catch ex As CryptographicException
            Return System.Text.Encoding.Default.GetString(data)
        End Try
    End Function
    Function DecodeBase64(ByVal code As String) As String
        Dim decode As String = ""
        ' FromBase64String sits outside the Try, so malformed input throws to the caller; only the
        ' byte-to-text step falls back to returning the input.
        Dim bytes As Byte() = Convert.FromBase64String(code)
        Try
            decode = System.Text.Encoding.Default.GetString(bytes)
        Catch
            decode = code
        End Try
        Return decode
    End Function

    Private Sub FormMain_Resize(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Order matters: the project is reset, then count.pop is loaded, and only then are the
    ''' language, auto-login and credential fields tested.
    ''' </summary>
    Private Sub FormMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        wbsBBS.Refresh()

        resetProj()
        openCount()
        If cbxUILanguage.Checked = True Then cbxUILanguage_Click(sender, e)
        ' The login timer starts only when auto-login is on and both mail and password are
        ' non-empty.
        If theAutoLogin = True And theUserMail <> "" And thePassWord <> "" Then tmrLogin.Start()
        tmrUpdate.Start()


    End Sub

    Private Sub rdbLangu_En_CheckedChanged(sender As Object, e As EventArgs) Handles rdbLangu_En.CheckedChanged


    End Sub

    Private Sub cbxMode_Auto_CheckedChanged_2(sender As Object, e As EventArgs)
        If cbxMode_Auto.Checked = True Then
            tbxTextHand.Text = ""
        Else
            tbxTextHand.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Empties the AutoWin folder under the wav path, then reruns title creation. A missing folder
    ''' throws into the empty Catch, so nothing is recreated.
    ''' </summary>
    Private Sub btnCreateAgin_Click(sender As Object, e As EventArgs)
        Try
            Dim theFiles() As String
            theFiles = System.IO.Directory.GetFiles(Trim(tbxWav.Text) & "\AutoWin\")
            Dim i As Integer = 0
            For i = 0 To theFiles.Length - 1
                System.IO.File.Delete(theFiles(i))
            Next
            btnCreateTitles_Click(sender, e)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties PutW under the wav path and reruns the put-titles step; errors are swallowed the
    ''' same way.
    ''' </summary>
    Private Sub btnPutAgin_Click(sender As Object, e As EventArgs)
        Try
            Dim theFiles() As String
            theFiles = System.IO.Directory.GetFiles(Trim(tbxWav.Text) & "\PutW\")
            Dim i As Integer = 0
            For i = 0 To theFiles.Length - 1
                System.IO.File.Delete(theFiles(i))
            Next
            btnPutTitiles_Click(sender, e)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each tick passes the mouse position to showHoverWin. Once catchFormHandle becomes positive,
    ''' the timer stops, a placeholder label is put in the template field and the form reappears.
    ''' </summary>
    Private Sub tmrPickWin_Tick(sender As Object, e As EventArgs) Handles tmrPickWin.Tick
        Dim mousePos As Point
        mousePos = GetPos()
        showHoverWin(mousePos)
        If catchFormHandle > 0 Then
            tmrPickWin.Stop()
            tbxTempleteTitleFile.Text = "模板标题窗口"
            Me.Show()
        End If
    End Sub

    ''' <summary>
    ''' Accepts .pop, .power or .bmp names. A cancelled dialog leaves FileName empty and the field
    ''' unchanged, but processing is still reset to step "0".
    ''' </summary>
    Private Sub btnPickTitleWin_Click(sender As Object, e As EventArgs)
        Dim OFD1 As New OpenFileDialog
        OFD1.Filter = "*.bmp,*.pop|*.bmp;*.pop|All Files|*.*"
        OFD1.ShowDialog()
        If Strings.Right(OFD1.FileName, 6) = ".power" Or Strings.Right(OFD1.FileName, 4) = ".pop" Then
            tbxTempleteTitleFile.Text = OFD1.FileName
        Else
            If Strings.Right(OFD1.FileName, 4) = ".bmp" Then tbxTempleteTitleFile.Text = OFD1.FileName
        End If
        tbxProcessing.Text = ""
        theProcessStep = "0"

    End Sub

    ''' <summary>
    ''' With empty manual text, a prompt is shown in the chosen UI language. Otherwise JtextWriter
    ''' is started with the text appended after *t and an opening quote. A launch failure shows the
    ''' same prompt.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        Try

            If Trim(tbxTextHand.Text) = "" Then
                If cbxUILanguage.Checked = True Then
                    MsgBox("图片放不下时，需要把文字降低字号在次处输入", , "消息")
                Else
                    MsgBox("写真時、フォントサイズを減らす在次处输入", , "消息")
                End If

            Else
                Shell("JtextWriter *t""" & tbxTextHand.Text, AppWinStyle.NormalFocus)
            End If

        Catch ex As Exception
            If cbxUILanguage.Checked = True Then
                MsgBox("图片放不下时，需要把文字降低字号在次处输入", , "消息")
            Else
                MsgBox("写真時、フォントサイズを減らす在次处输入", , "消息")
            End If
        End Try
    End Sub

End Class
