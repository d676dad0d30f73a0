Namespace Stellaxy2
Public Class Smokg_Speech
    Public Shared Function Sellin() As String
        ' Case Else answers any roll above 2.
        Select Case Randomz.GetRandom(0, 3)
            Case 0
                Return "You better not be sent be officials."
            Case 1
                Return "I got some good stuff man."
            Case 2
                Return "Never heard of a Black Market?"

            Case Else
                ' Unlike the two-line entries elsewhere, this line of about 60 characters has no
                ' vbNewLine, so it comes back as one long line.
                Return "Clearly I'm just exchanging currencies. Nothing illegal here."
        End Select
    End Function
End Class
End Namespace
