' Stand-in for Windows' cmd.exe, which executeCMD_getINFO runs and types into. It reads the lines
' it is sent: "cd <folder>", "path ...", then a command ending "&exit". The command runs in /bin/sh
' with every "\" read as a path separator, its output going out as cmd's own; "&exit" then ends
' it. Carriage returns inside a line are dropped, as cmd drops them. Started by stubs/bin/cmd.exe.
Imports System.IO

Module Program

    Function Main() As Integer
        Dim theInput As New StreamReader(Console.OpenStandardInput())
        Dim theFolder As String = Environment.CurrentDirectory
        Do
            Dim theLine As String = ReadLine(theInput)
            If theLine Is Nothing Then Return 0
            theLine = theLine.Trim()
            If theLine.StartsWith("cd ", StringComparison.OrdinalIgnoreCase) Then
                Dim theTo As String = theLine.Substring(3).Trim().Trim(""""c).Replace("\", "/")
                If Directory.Exists(theTo) Then theFolder = theTo
            ElseIf theLine <> "" AndAlso Not theLine.StartsWith("path ", StringComparison.OrdinalIgnoreCase) Then
                Dim theExit As Boolean = theLine.EndsWith("&exit")
                If theExit Then theLine = theLine.Substring(0, theLine.Length - 5)
                Dim theInfo As New ProcessStartInfo("/bin/sh") With {.WorkingDirectory = theFolder, .RedirectStandardInput = True}
                theInfo.ArgumentList.Add("-c")
                theInfo.ArgumentList.Add(theLine.Replace("\", "/"))
                Using theCommand As Process = Process.Start(theInfo)
                    theCommand.StandardInput.Close()
                    theCommand.WaitForExit()
                End Using
                If theExit Then Return 0
            End If
        Loop
    End Function

    Function ReadLine(ByVal theInput As StreamReader) As String
        Dim theLine As New Text.StringBuilder()
        Dim theChr As Integer = theInput.Read()
        If theChr < 0 Then Return Nothing
        Do Until theChr < 0 OrElse theChr = 10
            If theChr <> 13 Then theLine.Append(ChrW(theChr))
            theChr = theInput.Read()
        Loop
        Return theLine.ToString()
    End Function

End Module
