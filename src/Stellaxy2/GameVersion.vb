Namespace Stellaxy2
Public Class GameVersion
    ''' <summary>
    ''' GameName is not part of the Vers label.
    ''' </summary>
    Public Shared ReadOnly GameName As String = "Stellaxy"
    Public Shared ReadOnly Release As Integer = 0
    Public Shared ReadOnly Update As Integer = 9
    Public Shared ReadOnly Snapshot As Integer = 6
    Public Shared ReadOnly DevStatus As Char = "O"
    Public Shared Function Vers() As String
        Return "Version: 1." & Release & "." & Update & "." & Snapshot & "_" & DevStatus
    End Function
End Class
End Namespace
