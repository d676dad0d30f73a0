Namespace Stellaxy2
''' <summary>
''' Empty in the first commit, where it stood in Ship.2.vb beside that file's copies of Shop and
''' Taking_Off; it has its own file so it builds without them.
''' </summary>
Public Class Docked

End Class
End Namespace
