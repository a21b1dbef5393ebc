' Stand-in for the obfuscator's hidden string table StringTable.StringTable, which TitleToTrack2
' reads by number. The real table cannot be had: this one holds no text and gives "" for every
' number, so TitleToTrack2 runs but cannot make a track here.
Namespace Global.StringTable
    Public Class StringTable
        Public Shared Function KX0HrYNeb(ByVal theIndex As Integer) As String
            Return ""
        End Function
    End Class
End Namespace
