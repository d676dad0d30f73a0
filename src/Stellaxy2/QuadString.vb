' Four public string fields, each starting as an empty string rather than Nothing.
Namespace Stellaxy2
Public Class QuadString
    Public X As String = ""
    Public Y As String = ""
    Public Z As String = ""
    Public W As String = ""
End Class
End Namespace
