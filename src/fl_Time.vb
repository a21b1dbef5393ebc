Module fl_Time

    ''' <summary>
    ''' Waits theMilliseconds. On a thread with a message loop the window keeps painting and
    ''' answering meanwhile; worker threads simply sleep.
    ''' </summary>
    Public Sub Waiting(ByVal theMilliseconds As Single)
        Dim theEnd As Date = Now.AddMilliseconds(theMilliseconds)
        Do While Now < theEnd
            If Application.MessageLoop Then Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop
    End Sub

    Public Sub WaitingSeconds(ByVal theSeconds As Single)
        Waiting(theSeconds * 1000)
    End Sub

End Module
