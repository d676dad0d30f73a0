Namespace Stellaxy2
''' <summary>
''' Empty in the first commit, where it stood beside the copies of Shop and Taking_Off now in
''' Taking_Off.vb; it has its own file so it builds without them.
''' </summary>
Public Class Docked

End Class
End Namespace
