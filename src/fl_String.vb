Module fl_String

    ''' <summary>
    ''' The text between the first theStart and the first theEnd after it, or "" when either is
    ''' missing. For example, GetBetween("<Width>480</Width>", "<Width>", "</Width>") gives "480".
    ''' </summary>
    Public Function GetBetween(ByVal theStr As String, ByVal theStart As String, ByVal theEnd As String) As String
        If theStr Is Nothing Then Return ""
        Dim iStart As Integer = theStr.IndexOf(theStart, StringComparison.Ordinal)
        If iStart < 0 Then Return ""
        iStart += theStart.Length
        Dim iEnd As Integer = theStr.IndexOf(theEnd, iStart, StringComparison.Ordinal)
        If iEnd < 0 Then Return ""
        Return theStr.Substring(iStart, iEnd - iStart)
    End Function

    ''' <summary>
    ''' The text after the LAST theSeparator, or "" when it is missing: "w:你好,bg:12,34" with ","
    ''' gives "34", and a path with "\" gives the file name.
    ''' </summary>
    Public Function GetAfter(ByVal theStr As String, ByVal theSeparator As String) As String
        If theStr Is Nothing Then Return ""
        Dim i As Integer = theStr.LastIndexOf(theSeparator, StringComparison.Ordinal)
        If i < 0 Then Return ""
        Return theStr.Substring(i + theSeparator.Length)
    End Function

    ''' <summary>
    ''' The text before the first theSeparator, or "" when it is missing: "00:00:01,500" with ","
    ''' gives "00:00:01".
    ''' </summary>
    Public Function GetBefore(ByVal theStr As String, ByVal theSeparator As String) As String
        If theStr Is Nothing Then Return ""
        Dim i As Integer = theStr.IndexOf(theSeparator, StringComparison.Ordinal)
        If i < 0 Then Return ""
        Return theStr.Substring(0, i)
    End Function

    ''' <summary>
    ''' Every text between a theStart and the next theEnd, in order: "[a][b]" with "[" and "]"
    ''' gives {"a", "b"}.
    ''' </summary>
    Public Function getBetweens(ByVal theStr As String, ByVal theStart As String, ByVal theEnd As String) As ArrayList
        Dim theList As New ArrayList
        If theStr Is Nothing Then Return theList
        Dim iStart As Integer = theStr.IndexOf(theStart, StringComparison.Ordinal)
        Do While iStart >= 0
            iStart += theStart.Length
            Dim iEnd As Integer = theStr.IndexOf(theEnd, iStart, StringComparison.Ordinal)
            If iEnd < 0 Then Exit Do
            theList.Add(theStr.Substring(iStart, iEnd - iStart))
            iStart = theStr.IndexOf(theStart, iEnd + theEnd.Length, StringComparison.Ordinal)
        Loop
        Return theList
    End Function

    ''' <summary>
    ''' Cuts theStr before each theSeparator, which stays at the head of the piece it starts, so
    ''' PiceToText2 can read each "{w:...,bg:12,34}" record whole. The text before the first
    ''' separator is the first piece, even when it is empty.
    ''' </summary>
    Public Function Split_With_Str(ByVal theStr As String, ByVal theSeparator As String) As ArrayList
        Dim theList As New ArrayList
        Dim iLast As Integer = 0
        Dim i As Integer = theStr.IndexOf(theSeparator, StringComparison.Ordinal)
        Do While i >= 0
            theList.Add(theStr.Substring(iLast, i - iLast))
            iLast = i
            i = theStr.IndexOf(theSeparator, i + theSeparator.Length, StringComparison.Ordinal)
        Loop
        theList.Add(theStr.Substring(iLast))
        Return theList
    End Function

    ''' <summary>
    ''' Splits Chinese or English text at every character in theChrArr (Strings or Chars; empty
    ''' ones are skipped). The separators are dropped and empty pieces are kept, so the caller
    ''' trims and drops blanks.
    ''' </summary>
    Public Function SplitChineseAndEnglishWithChrArr(ByVal theStr As String, ByVal theChrArr As ArrayList) As ArrayList
        Dim theList As New ArrayList
        Dim thePiece As New System.Text.StringBuilder
        For Each theChr As Char In theStr
            If theChrArr.Contains(CStr(theChr)) Or theChrArr.Contains(theChr) Then
                theList.Add(thePiece.ToString())
                thePiece.Clear()
            Else
                thePiece.Append(theChr)
            End If
        Next
        theList.Add(thePiece.ToString())
        Return theList
    End Function

End Module
