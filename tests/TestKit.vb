Imports System.Reflection

''' <summary>
''' Runs the tests one by one on this thread and prints "N passed, N failed". Message boxes the
''' program opens, on any thread, are answered OK by a watcher and their texts kept in Messages.
''' </summary>
Module TestKit

    Public Messages As New List(Of String)
    Private theTests As New List(Of KeyValuePair(Of String, Action))

    Public Sub Test(ByVal theName As String, ByVal theTest As Action)
        theTests.Add(New KeyValuePair(Of String, Action)(theName, theTest))
    End Sub

    Public Sub Check(ByVal theCondition As Boolean, ByVal theWhat As String)
        If Not theCondition Then Throw New Exception(theWhat)
    End Sub

    ''' <summary>Calls a member of the program that the tests cannot see, as its own code does.</summary>
    Public Function CallPrivate(ByVal theObject As Object, ByVal theName As String, ParamArray theArgs As Object()) As Object
        Dim theMethod As MethodInfo = theObject.GetType().GetMethod(theName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return theMethod.Invoke(theObject, theArgs)
    End Function

    ''' <summary>Waits, keeping this thread's windows alive, until theCondition holds or the time is up.</summary>
    Public Function WaitFor(ByVal theCondition As Func(Of Boolean), Optional ByVal theSeconds As Integer = 20) As Boolean
        Dim theEnd As Date = Now.AddSeconds(theSeconds)
        Do Until theCondition() OrElse Now > theEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return theCondition()
    End Function

    ''' <summary>The file the next file dialog the program opens is answered with.</summary>
    Public FileToOpen As String = ""

    Private Sub AnswerFileDialog(ByVal theForm As Control, ByVal theFile As String)
        For Each theBox As ComboBox In AllControls(theForm).OfType(Of ComboBox)()
            If theBox.DropDownStyle = ComboBoxStyle.DropDown AndAlso theBox.GetType() Is GetType(ComboBox) Then theBox.Text = theFile
        Next
        CType(theForm, Form).AcceptButton.PerformClick()
    End Sub

    Public Function AllControls(ByVal theParent As Control) As List(Of Control)
        Dim theList As New List(Of Control)
        For Each theChild As Control In theParent.Controls
            theList.Add(theChild)
            theList.AddRange(AllControls(theChild))
        Next
        Return theList
    End Function

    ''' <summary>Raises a protected event method of a control, as the user's mouse or keys would.</summary>
    Public Sub Raise(ByVal theControl As Control, ByVal theMethod As String, Optional ByVal theArgs As EventArgs = Nothing)
        CallPrivate(theControl, theMethod, If(theArgs, EventArgs.Empty))
    End Sub

    Private Sub AnswerMessageBoxes()
        Do
            Threading.Thread.Sleep(100)
            Try
                For Each theForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If theForm.GetType().Name = "DialogForm" AndAlso theForm.Visible AndAlso FileToOpen <> "" Then
                        Dim theFile As String = FileToOpen
                        FileToOpen = ""
                        theForm.BeginInvoke(New Action(Sub() AnswerFileDialog(theForm, theFile)))
                        Threading.Thread.Sleep(300)
                    End If
                    If theForm.GetType().Name = "MessageBoxForm" AndAlso theForm.Visible Then
                        Dim theText As FieldInfo = theForm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                        SyncLock Messages
                            Messages.Add(CStr(theText.GetValue(theForm)))
                        End SyncLock
                        theForm.BeginInvoke(New Action(Sub() theForm.DialogResult = DialogResult.OK))
                        Threading.Thread.Sleep(300)
                    End If
                Next
            Catch ex As Exception
            End Try
        Loop
    End Sub

    <STAThread>
    Public Function Main(ByVal theArgs As String()) As Integer
        Dim theWatcher As New Threading.Thread(AddressOf AnswerMessageBoxes)
        theWatcher.IsBackground = True
        theWatcher.Start()
        AddTests()
        Dim thePassed As Integer = 0, theFailed As Integer = 0
        For Each theTest In theTests
            If theArgs.Length > 0 AndAlso Not theTest.Key.Contains(theArgs(0)) Then Continue For
            SyncLock Messages
                Messages.Clear()
            End SyncLock
            Try
                theTest.Value.Invoke()
                thePassed += 1
                Console.WriteLine("PASS " & theTest.Key)
            Catch ex As Exception
                theFailed += 1
                Console.WriteLine("FAIL " & theTest.Key & ": " & If(ex.InnerException, ex).ToString())
            End Try
        Next
        Console.WriteLine(thePassed & " passed, " & theFailed & " failed")
        Return If(theFailed = 0, 0, 1)
    End Function

End Module
