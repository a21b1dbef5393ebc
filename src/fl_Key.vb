''' <summary>
''' Types into the window that has the focus.
''' </summary>
Module fl_Key

    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    Private Const KEYEVENTF_KEYUP As Integer = &H2

    ''' <summary>
    ''' Presses theHotKey ("CTRL+A": modifiers joined by "+"), types theText (a leading "®" marks
    ''' typed text and is dropped), then the keys theEnd asks for: "y" and two digits, the first
    ''' for Enter and the second for Tab ("y10" presses Enter). theWait waits theSpeed seconds
    ''' after.
    ''' </summary>
    Public Sub SendKey(ByVal theHotKey As String, ByVal theText As String, ByVal theEnd As String, Optional ByVal theWait As Boolean = True, Optional ByVal theSpeed As Single = 1)
        If theHotKey <> "" Then
            Dim theKeys As New ArrayList
            For Each theName As String In Split(UCase(theHotKey), "+")
                Select Case theName
                    Case "CTRL" : theKeys.Add(CByte(Keys.ControlKey))
                    Case "ALT" : theKeys.Add(CByte(Keys.Menu))
                    Case "SHIFT" : theKeys.Add(CByte(Keys.ShiftKey))
                    Case Else : theKeys.Add(CByte(AscW(theName)))
                End Select
            Next
            For Each theKey As Byte In theKeys
                keybd_event(theKey, 0, 0, 0)
            Next
            For i As Integer = theKeys.Count - 1 To 0 Step -1
                keybd_event(theKeys(i), 0, KEYEVENTF_KEYUP, 0)
            Next
        End If
        If theText.StartsWith("®") Then theText = theText.Substring(1)
        For Each theChr As Char In theText
            SendKeys.SendWait(If("+^%~(){}[]".Contains(theChr), "{" & theChr & "}", CStr(theChr)))
        Next
        If Mid(theEnd, 2, 1) = "1" Then SendKeys.SendWait("{ENTER}")
        If Mid(theEnd, 3, 1) = "1" Then SendKeys.SendWait("{TAB}")
        If theWait Then fl_Time.WaitingSeconds(theSpeed)
    End Sub

End Module
