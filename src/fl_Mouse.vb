''' <summary>
''' Moves and clicks the mouse through user32. theSpeed is the seconds to wait after a move, for
''' the window under the cursor to react.
''' </summary>
Module fl_Mouse

    Private Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As Integer)
    Private Const MOUSEEVENTF_LEFTDOWN As Integer = &H2
    Private Const MOUSEEVENTF_LEFTUP As Integer = &H4
    Private Const MOUSEEVENTF_RIGHTDOWN As Integer = &H8
    Private Const MOUSEEVENTF_RIGHTUP As Integer = &H10

    Public Function GetPos() As Point
        Return Cursor.Position
    End Function

    ''' <summary>
    ''' Puts the cursor at (x, y) on the screen when theAbsolute, else moves it by (x, y).
    ''' </summary>
    Public Sub MoveTo(ByVal x As Integer, ByVal y As Integer, Optional ByVal theAbsolute As Boolean = True, Optional ByVal theSpeed As Single = 1)
        If theAbsolute Then
            Cursor.Position = New Point(x, y)
        Else
            Cursor.Position = New Point(Cursor.Position.X + x, Cursor.Position.Y + y)
        End If
        fl_Time.WaitingSeconds(theSpeed)
    End Sub

    Public Sub SetPos(ByVal x As Integer, ByVal y As Integer, Optional ByVal theAbsolute As Boolean = True, Optional ByVal theSpeed As Single = 1)
        MoveTo(x, y, theAbsolute, theSpeed)
    End Sub

    Public Sub DownL()
        mouse_event(MOUSEEVENTF_LEFTDOWN, 0, 0, 0, 0)
    End Sub

    Public Sub UpL()
        mouse_event(MOUSEEVENTF_LEFTUP, 0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Clicks the left button theTimes times where the cursor stands.
    ''' </summary>
    Public Sub ClickL(Optional ByVal theTimes As Integer = 1)
        For i As Integer = 1 To theTimes
            DownL()
            UpL()
        Next
    End Sub

    Public Sub ClickR(Optional ByVal theTimes As Integer = 1)
        For i As Integer = 1 To theTimes
            mouse_event(MOUSEEVENTF_RIGHTDOWN, 0, 0, 0, 0)
            mouse_event(MOUSEEVENTF_RIGHTUP, 0, 0, 0, 0)
        Next
    End Sub

End Module
