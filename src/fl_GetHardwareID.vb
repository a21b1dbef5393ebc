Imports System.Management

Module fl_GetHardwareID

    ''' <summary>
    ''' The processor ID from WMI, or "" when the machine gives none (Mono has no WMI).
    ''' </summary>
    Public Function GetCPUID() As String
        Return GetWmiValue("SELECT ProcessorId FROM Win32_Processor", "ProcessorId")
    End Function

    ''' <summary>
    ''' The mainboard serial number from WMI, or "" when the machine gives none.
    ''' </summary>
    Public Function GetMainBoardID() As String
        Return GetWmiValue("SELECT SerialNumber FROM Win32_BaseBoard", "SerialNumber")
    End Function

    Private Function GetWmiValue(ByVal theQuery As String, ByVal theProperty As String) As String
        Try
            Using theSearcher As New ManagementObjectSearcher(theQuery)
                For Each theObject As ManagementObject In theSearcher.Get()
                    If theObject(theProperty) IsNot Nothing Then Return Trim(theObject(theProperty).ToString())
                Next
            End Using
        Catch ex As Exception
        End Try
        Return ""
    End Function

End Module
