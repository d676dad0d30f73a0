' Declares an empty class with only a no-argument constructor.
Namespace IxdaRio
Public Class RC_Repair

    Sub New()

    End Sub

End Class
End Namespace
