Namespace Stellaxy2
''' <summary>
''' The class holds one Shared function and no fields, so nothing is kept between calls and no
''' instance is needed.
''' </summary>
Public Class Ryz_Speech
    Public Shared Function Sellin() As String
        ' Rolls 0 to 5 are explicit and Case Else covers anything else, so a string always comes
        ' back.
        Select Case Randomz.GetRandom(0, 6)
            Case 0
                Return "You got a skin on your ship, Bro?"
            Case 1
                Return "I put an underglow on my rover, so sick!"
            Case 2
                ' This segment ends with a space before vbNewLine, and the last segment of case 5
                ' starts with one, so those printed lines carry an extra blank at the edge.
                Return "Lowered probes are the new thing man, " + vbNewLine +
                        "I keep mine at a one inch clearance."
            Case 3
                Return "You wanna race? I'll beat you hands down"

            Case 4
                Return "Not many people lift their rovers anymore."
            Case 5
                Return "We reduced our planet's gravitational" + vbNewLine +
                        "pull so that we can improve performance" + vbNewLine +
                        " on the streets."
            Case Else
                Return "Everyone knows skins add performance."
        End Select
    End Function
End Class
End Namespace
