Module Publics

    ''' <summary>
    ''' The name at the end of a full path: the text after its last "\" or "/", a separator at the
    ''' very end left aside ("C:\a\TitleFolder\" gives "TitleFolder"). Callers pass the separator
    ''' or the extension they expect; under Mono a path may hold either separator, so both are
    ''' always taken and the second argument changes nothing.
    ''' </summary>
    Public Function getFileName_From_TotalPath(ByVal theTotalPath As String, Optional ByVal theSeparator As String = "\") As String
        Dim thePath As String = theTotalPath.TrimEnd("\"c, "/"c)
        Return Mid(thePath, InStrRev(Replace(thePath, "/", "\"), "\") + 1)
    End Function

    ''' <summary>
    ''' Splits the text at any character of theChrs1 or theChrs2 (either may be Nothing):
    ''' (text, vbCrLf, Nothing) cuts at every CR and LF, (text, vbLf, " ") at every LF and space.
    ''' </summary>
    Public Function SplitChineseAndEnglishWithAnyChr(ByVal theStr As String, ByVal theChrs1 As String, ByVal theChrs2 As String) As ArrayList
        Dim theChrArr As New ArrayList
        For Each theChr As Char In theChrs1 & theChrs2
            theChrArr.Add(theChr)
        Next
        Return fl_String.SplitChineseAndEnglishWithChrArr(theStr, theChrArr)
    End Function

End Module
