' Mouse-down copies theHandle, set by the showing frame, into FormMain.catchFormHandle, then calls
' closeRecWin and closes this form.
Imports System.Runtime.InteropServices 'dll导入所需的命名空间

Public Class fcPickWinRecRecieve
    Public theHandle As Integer

    Private Sub fcPickWinRecRecieve_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        FormMain.catchFormHandle = theHandle

        FormMain.closeRecWin()
        Me.Close()
    End Sub
End Class
