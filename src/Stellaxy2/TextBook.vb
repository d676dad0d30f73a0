Namespace Stellaxy2
''' <summary>
''' Declares no members, so instances carry no state or behavior.
''' </summary>
Public Class TextBook

End Class
End Namespace
