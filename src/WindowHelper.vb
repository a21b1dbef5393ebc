''' <summary>
''' Finds, measures, places and raises other programs' top-level windows through user32. Window
''' handles travel as Integers, as the callers keep them in ArrayLists.
''' </summary>
Module WindowHelper

    ''' <summary>
    ''' Field order follows the Win32 RECT that GetWindowRect fills: Right and Bottom are edge
    ''' coordinates, not width and height, which is why GetWinRec converts with FromLTRB.
    ''' </summary>
    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    ''' <summary>
    ''' EnumWindows calls this once per top-level window; returning True asks for the next one, and
    ''' False would end the enumeration early.
    ''' </summary>
    Private Delegate Function EnumWindowsProc(ByVal hWnd As IntPtr, ByVal lParam As IntPtr) As Boolean
    Private Declare Function EnumWindows Lib "user32" (ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As IntPtr) As Boolean
    Private Declare Auto Function GetClassName Lib "user32" (ByVal hWnd As IntPtr, ByVal lpClassName As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    Private Declare Function IsWindowVisible Lib "user32" (ByVal hWnd As IntPtr) As Boolean
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean
    Private Declare Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    Private Declare Function MoveWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Boolean) As Boolean

    ''' <summary>
    ''' Handles of the top-level windows whose class name is theClassName.
    ''' </summary>
    Public Function getTophandles_by_ClassName(ByVal theClassName As String) As ArrayList
        Dim theHandles As New ArrayList
        ' EnumWindows runs the lambda for every window before it returns, so theHandles is
        ' complete when it is returned.
        EnumWindows(Function(hWnd As IntPtr, lParam As IntPtr) As Boolean
                        ' GetClassName writes at most 256 characters including the terminator, so
                        ' a longer class name arrives cut short and cannot equal theClassName.
                        Dim theName As New System.Text.StringBuilder(256)
                        GetClassName(hWnd, theName, theName.Capacity)
                        ' ToInt32 throws OverflowException for a handle value beyond the Integer
                        ' range.
                        If theName.ToString() = theClassName Then theHandles.Add(hWnd.ToInt32())
                        Return True
                    End Function, IntPtr.Zero)
        Return theHandles
    End Function

    ''' <summary>
    ''' Handles of the top-level windows that belong to a process named theProcessName.
    ''' </summary>
    Public Function getTophandles_by_ProcessName(ByVal theProcessName As String) As ArrayList
        Dim theIds As New ArrayList
        ' Several processes may share the name, and any window of any of them counts; if none run,
        ' theIds stays empty and the result is empty.
        For Each theProcess As Process In Process.GetProcessesByName(theProcessName)
            theIds.Add(theProcess.Id)
        Next
        Dim theHandles As New ArrayList
        EnumWindows(Function(hWnd As IntPtr, lParam As IntPtr) As Boolean
                        Dim theId As Integer
                        ' The returned thread id is ignored; only the owning process id written
                        ' into theId is used.
                        GetWindowThreadProcessId(hWnd, theId)
                        ' Contains compares the boxed Integers with Equals, so ids match by value.
                        If theIds.Contains(theId) Then theHandles.Add(hWnd.ToInt32())
                        Return True
                    End Function, IntPtr.Zero)
        Return theHandles
    End Function

    Public Function GetWinRec(ByVal theHandle As Integer) As Rectangle
        Dim theRect As RECT
        ' The result of GetWindowRect is not checked; for a handle it cannot read, theRect keeps
        ' its zero fields and an empty rectangle at the origin comes back.
        GetWindowRect(New IntPtr(theHandle), theRect)
        ' Left 100, Top 50, Right 900, Bottom 650 gives X 100, Y 50, Width 800, Height 600.
        Return Rectangle.FromLTRB(theRect.Left, theRect.Top, theRect.Right, theRect.Bottom)
    End Function

    Public Function GetWinPos(ByVal theHandle As Integer) As Point
        Return GetWinRec(theHandle).Location
    End Function

    Public Function GetWinVisibility(ByVal theHandle As Integer) As Boolean
        Return IsWindowVisible(New IntPtr(theHandle))
    End Function

    ''' <summary>
    ''' Restores the window and brings it to the front, then waits theSpeed seconds for it to
    ''' draw.
    ''' </summary>
    Public Sub SetWindowForeground(ByVal theHandle As Integer, Optional ByVal theSpeed As Single = 1)
        ShowWindow(New IntPtr(theHandle), 9)
        ' The window is restored first, so a minimized window is back on screen before it is
        ' raised.
        SetForegroundWindow(New IntPtr(theHandle))
        fl_Time.WaitingSeconds(theSpeed)
    End Sub

    Public Sub SetWinPos(ByVal theHandle As Integer, ByVal x As Integer, ByVal y As Integer, Optional ByVal theSpeed As Single = 1)
        ' The current size is read so that MoveWindow changes only the position.
        Dim theRec As Rectangle = GetWinRec(theHandle)
        MoveWindow(New IntPtr(theHandle), x, y, theRec.Width, theRec.Height, True)
        fl_Time.WaitingSeconds(theSpeed)
    End Sub

    Public Sub SetWinSize(ByVal theHandle As Integer, ByVal theWidth As Integer, ByVal theHeight As Integer, Optional ByVal theSpeed As Single = 1)
        Dim theRec As Rectangle = GetWinRec(theHandle)
        ' The top-left corner stays where it is; only the width and height change.
        MoveWindow(New IntPtr(theHandle), theRec.X, theRec.Y, theWidth, theHeight, True)
        fl_Time.WaitingSeconds(theSpeed)
    End Sub

End Module
