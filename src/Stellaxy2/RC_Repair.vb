' Declares RC_Repair as a class with no members and no base type.
Namespace Stellaxy2
Public Class RC_Repair

End Class
End Namespace
