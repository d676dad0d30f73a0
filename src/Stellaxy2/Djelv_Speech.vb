' Picks one broken-English Djelv line at random, rolling once per call and keeping no state
' between calls.
Namespace Stellaxy2
Public Class Djelv_Speech
    Public Shared Function Sellin() As String
        ' Rolls 0 to 9 map to fixed lines. Any other value the roll returns, such as 10, falls to
        ' Case Else, so the function always returns a string.
        Select Case Randomz.GetRandom(0, 11)
            Case 0
                Return "You know Shiny Stone? It have many" + vbNewLine +
                        "use!"
            Case 1
                Return "We all same here, no rich allow!"
            Case 2
                Return "Enjoy town? Not same as your home."
            Case 3
                Return "Dllv and Daalv not superior to us Djelv."
            Case 4
                Return "Ship work just fine, why throw out" + vbNewLine +
                        "because of dent?"
            Case 5
                Return "Been to Haenko? Nice Town."
            Case 6
                Return "I want Escape."
            Case 7
                Return "We are serf. No freedom."
            Case 8
                Return "I want make statue. No afford."
            Case 9
                Return "Rock only go up."


            Case Else
                Return "No tell others, I have more Shiny Stone."

        End Select
    End Function
End Class
End Namespace
