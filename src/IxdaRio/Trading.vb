Namespace IxdaRio
''' <summary>
''' Declares no members, so only the implicit parameterless constructor exists.
''' </summary>
Public Class Trading
End Class
End Namespace
