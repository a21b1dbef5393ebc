Partial Module Tests

    ''' <summary>
    ''' The program's own start: SelviRo.exe, run as the README runs it, is still alive after some
    ''' seconds with its main window mapped on the display.
    ''' </summary>
    Sub StartOpensMainWindow()
        Dim theExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SelviRo.exe")
        Using theApp As Process = Process.Start(New ProcessStartInfo("mono", """" & theExe & """") With {.UseShellExecute = False})
            Try
                Check(WaitFor(Function() XWindows().Contains("Pop标题口播系统V3"), 30), "the main window is not mapped")
                Check(Not theApp.HasExited, "the program ended")
            Finally
                If Not theApp.HasExited Then theApp.Kill()
            End Try
        End Using
    End Sub

    Function XWindows() As String
        Dim theInfo As New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using theXwininfo As Process = Process.Start(theInfo)
            Return theXwininfo.StandardOutput.ReadToEnd()
        End Using
    End Function

End Module
