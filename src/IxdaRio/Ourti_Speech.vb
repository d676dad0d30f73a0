' Returns one of six fixed sales lines at random for this speaker.
Namespace IxdaRio
Public Class Ourti_Speech
    Public Shared Function Sellin() As String
        ' Cases 0 to 4 each map to one line and Case Else takes any other draw, so some line is
        ' always returned.
        Select Case GetRandom(0, 6)
            Case 0
                ' Each line here is two parts joined by vbNewLine, so it shows on two rows.
                Return "Top ten uses for Ouranosium, you will" & vbNewLine & _
                "not believe what I can tell you!"
            Case 1
                Return "Did you hear about the upcoming" & vbNewLine & _
                "devaluation of Uranium?"
            Case 2
                Return "You NEED to get yourself a new battery," & vbNewLine & _
                "they don't last long!"
            Case 3
                Return "The economy is getting ready for a new" & vbNewLine & _
                "depression! Sell Sell Sell!"
            Case 4
                Return "Refueling stations hate me, I found one" & vbNewLine & _
                "weird way to save on fuel."
            Case Else
                Return "Did you see the new Octophone? It's so" & vbNewLine & _
                "much better that last month's!"
        End Select
    End Function
End Class
End Namespace
