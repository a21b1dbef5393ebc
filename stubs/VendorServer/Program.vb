' Stand-in for the vendor's web server at theRootURL (sign-in, update check, reports, feedback
' (register.asmx/FeedBack) and speech recognition), which cannot be had. A plain HttpListener on 127.0.0.1 with only the routes the
' program calls; it answers from what it is sent and appends every request it receives to the
' log file, where tests read it. Accounts come from a file ("mail|password|nickname" a line) and
' are always unpaid: money 0 and no VIP plan. Speech is recognised from the uploaded audio by
' Debian's pocketsphinx with its English model.
'
' dotnet VendorServer.dll --port 18642 --accounts accounts.txt --log requests.log [--newest newest.txt]
' newest.txt, read at each update check, holds "version#headline#download url#content".
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web

Module Program

    Private theAccounts As String
    Private theLog As String
    Private theNewest As String
    ' The words of each user's last uploaded piece: Nothing while pocketsphinx still runs.
    Private theWords As New Dictionary(Of String, String)

    Sub Main(ByVal args As String())
        Dim thePort As String = Arg(args, "--port", "18642")
        theAccounts = Arg(args, "--accounts", Path.Combine(AppContext.BaseDirectory, "accounts.txt"))
        theLog = Arg(args, "--log", "requests.log")
        theNewest = Arg(args, "--newest", "")
        Dim theListener As New HttpListener()
        theListener.Prefixes.Add("http://127.0.0.1:" & thePort & "/")
        theListener.Start()
        Console.WriteLine("vendor stand-in on http://127.0.0.1:" & thePort & "/")
        Do
            Dim theContext As HttpListenerContext = theListener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(theContext))
        Loop
    End Sub

    Function Arg(ByVal args As String(), ByVal theName As String, ByVal theDefault As String) As String
        Dim i As Integer = Array.IndexOf(args, theName)
        Return If(i >= 0 AndAlso i + 1 < args.Length, args(i + 1), theDefault)
    End Function

    Sub Answer(ByVal theContext As HttpListenerContext)
        Dim theRequest As HttpListenerRequest = theContext.Request
        Dim theRoute As String = theRequest.Url.AbsolutePath.Trim("/"c)
        Dim theFields As New Dictionary(Of String, String)
        For Each theKey As String In theRequest.QueryString.AllKeys
            If theKey IsNot Nothing Then theFields(theKey) = theRequest.QueryString(theKey)
        Next
        Dim theFile As Byte() = ReadBody(theRequest, theFields)
        SyncLock theWords
            File.AppendAllText(theLog, theRequest.HttpMethod & " " & theRoute & " " &
                String.Join("&", theFields.Select(Function(f) f.Key & "=" & f.Value)) & Environment.NewLine)
        End SyncLock
        Dim theAnswer As String
        Try
            theAnswer = Route(theRoute, theFields, theFile)
        Catch ex As Exception
            theAnswer = ""
        End Try
        Dim theBytes As Byte() = Encoding.UTF8.GetBytes(theAnswer)
        theContext.Response.ContentType = "text/plain; charset=utf-8"
        theContext.Response.OutputStream.Write(theBytes, 0, theBytes.Length)
        theContext.Response.Close()
    End Sub

    Function Route(ByVal theRoute As String, ByVal theFields As Dictionary(Of String, String), ByVal theFile As Byte()) As String
        Dim theUser As String = Field(theFields, "theUserMail") & "|" & Field(theFields, "clientCode")
        Select Case theRoute
            Case "login"
                For Each theLine As String In File.ReadAllLines(theAccounts)
                    Dim theAccount As String() = theLine.Split("|"c)
                    If theAccount.Length = 3 AndAlso theAccount(0) = Field(theFields, "theUserMail") Then
                        If theAccount(1) <> Field(theFields, "thePassWeb") Then Return "FENMENIAFLASE|Wrong password."
                        Return "FENMENIATRUE|" & theAccount(2) & "|0|0|FREE"
                    End If
                Next
                Return "FENMENIAFLASE|No such account."
            Case "register.asmx/UpdateFromVer"
                If theNewest = "" OrElse Not File.Exists(theNewest) Then Return "NO"
                Dim theUpdate As String() = File.ReadAllText(theNewest).Trim().Split("#"c)
                If ToVersion(theUpdate(0)) > ToVersion(Field(theFields, "strAppVer")) Then
                    Return "OK#" & String.Join("#", theUpdate.Skip(1))
                End If
                Return "NO"
            Case "IATRemote"
                Dim thePiece As String = Path.Combine(Path.GetTempPath(), "vendor-" & Guid.NewGuid().ToString("N") & ".wav")
                File.WriteAllBytes(thePiece, theFile)
                SyncLock theWords
                    theWords(theUser) = Nothing
                End SyncLock
                Threading.ThreadPool.QueueUserWorkItem(Sub() Recognise(theUser, thePiece))
                Return "Received"
            Case "ReceiveComplete"
                SyncLock theWords
                    If Not theWords.ContainsKey(theUser) OrElse theWords(theUser) Is Nothing Then Return "1"
                    Return theWords(theUser)
                End SyncLock
            Case Else
                ' logout/<mail>/<password>, logOut, register.asmx/fl_import_code, the run report,
                ' user/upgrageBBS, Del_RemoteFile and register.asmx/FeedBack are only recorded.
                Return "OK"
        End Select
    End Function

    Function Field(ByVal theFields As Dictionary(Of String, String), ByVal theName As String) As String
        Return If(theFields.ContainsKey(theName), theFields(theName), "")
    End Function

    Function ToVersion(ByVal theText As String) As Version
        Dim theVersion As Version = Nothing
        Version.TryParse(theText.Split("+"c)(0), theVersion)
        Return If(theVersion, New Version(0, 0))
    End Function

    ''' <summary>
    ''' Reads a form or multipart body into theFields and returns the bytes of its file part, if
    ''' any.
    ''' </summary>
    Function ReadBody(ByVal theRequest As HttpListenerRequest, ByVal theFields As Dictionary(Of String, String)) As Byte()
        Dim theBody As New MemoryStream()
        theRequest.InputStream.CopyTo(theBody)
        ' Latin-1 keeps one character a byte, so the file part can be cut out and turned back.
        Dim theText As String = Encoding.Latin1.GetString(theBody.ToArray())
        Dim theType As String = If(theRequest.ContentType, "")
        If theType.StartsWith("multipart/form-data") Then
            Dim theBoundary As String = "--" & theType.Substring(theType.IndexOf("boundary=") + 9).Trim(""""c)
            Dim theFile As Byte() = Nothing
            For Each thePart As String In theText.Split(New String() {theBoundary}, StringSplitOptions.None)
                Dim theEnd As Integer = thePart.IndexOf(vbCrLf & vbCrLf)
                If theEnd < 0 Then Continue For
                Dim theHeaders As String = thePart.Substring(0, theEnd)
                Dim theValue As String = thePart.Substring(theEnd + 4)
                If theValue.EndsWith(vbCrLf) Then theValue = theValue.Substring(0, theValue.Length - 2)
                Dim theName As String = Between(theHeaders, "name=""", """")
                If theHeaders.Contains("filename=") Then
                    theFields(theName) = Between(theHeaders, "filename=""", """")
                    theFile = Encoding.Latin1.GetBytes(theValue)
                Else
                    theFields(theName) = Encoding.UTF8.GetString(Encoding.Latin1.GetBytes(theValue))
                End If
            Next
            Return theFile
        End If
        Dim theForm = HttpUtility.ParseQueryString(Encoding.UTF8.GetString(theBody.ToArray()))
        For Each theKey As String In theForm.AllKeys
            If theKey IsNot Nothing Then theFields(theKey) = theForm(theKey)
        Next
        Return Nothing
    End Function

    Function Between(ByVal theText As String, ByVal theStart As String, ByVal theEnd As String) As String
        Dim i As Integer = theText.IndexOf(theStart)
        If i < 0 Then Return ""
        i += theStart.Length
        Return theText.Substring(i, theText.IndexOf(theEnd, i) - i)
    End Function

    ''' <summary>
    ''' Recognises a piece with pocketsphinx (16 kHz mono) and keeps its words two a record, as
    ''' {w:[{"w":"word"},{"w":"word"}],bg:start,end}, times in hundredths of a second from the
    ''' piece's start: the program reads a record's words and its end time, which must follow
    ''' within 50 characters.
    ''' </summary>
    Sub Recognise(ByVal theUser As String, ByVal thePiece As String)
        Dim theResult As New StringBuilder()
        Dim theRecord As New List(Of String)
        Dim theRecordStart, theRecordEnd As Double
        Try
            Dim the16k As String = thePiece & ".16k.wav"
            Run("ffmpeg", "-y -loglevel error -i """ & thePiece & """ -ar 16000 -ac 1 """ & the16k & """")
            For Each theLine As String In Run("pocketsphinx_continuous", "-infile """ & the16k & """ -time yes").Split(ChrW(10))
                Dim theParts As String() = theLine.Trim().Split(" "c)
                If theParts.Length <> 4 OrElse theParts(0).StartsWith("<") OrElse theParts(0).StartsWith("[") Then Continue For
                Dim theWord As String = theParts(0).Split("("c)(0)
                Dim theStart As Double, theEnd As Double
                If Not Double.TryParse(theParts(1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, theStart) OrElse
                    Not Double.TryParse(theParts(2), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, theEnd) Then Continue For
                If theRecord.Count = 0 Then theRecordStart = theStart
                theRecord.Add("{""w"":""" & theWord & """}")
                If theRecord.Count = 2 Then
                    theResult.Append("{w:[" & String.Join(",", theRecord) & "],bg:" & Hundredths(theRecordStart) & "," & Hundredths(theEnd) & "}")
                    theRecord.Clear()
                End If
                theRecordEnd = theEnd
            Next
            If theRecord.Count > 0 Then theResult.Append("{w:[" & theRecord(0) & "],bg:" & Hundredths(theRecordStart) & "," & Hundredths(theRecordEnd) & "}")
            File.Delete(the16k)
        Catch ex As Exception
        End Try
        File.Delete(thePiece)
        SyncLock theWords
            theWords(theUser) = theResult.ToString()
        End SyncLock
    End Sub

    Function Hundredths(ByVal theSeconds As Double) As Integer
        Return CInt(Math.Round(theSeconds * 100))
    End Function

    Function Run(ByVal theProgram As String, ByVal theArguments As String) As String
        Dim theInfo As New ProcessStartInfo(theProgram, theArguments) With {.RedirectStandardOutput = True, .RedirectStandardError = True}
        Using theProcess As Process = Process.Start(theInfo)
            theProcess.StandardError.ReadToEndAsync()
            Dim theOutput As String = theProcess.StandardOutput.ReadToEnd()
            theProcess.WaitForExit()
            Return theOutput
        End Using
    End Function

End Module
