' Returns one of six fixed lines of speech at random; long lines are split over two rows with
' vbNewLine.
Namespace IxdaRio
Public Class Djelv_Speech
    Public Shared Function Sellin() As String
        Select Case GetRandom(0, 6)
            Case 0
                Return "You know Shiny Stone? It have many" & vbNewLine & _
                "use!"
            Case 1
                Return "We all same here, no rich allow!"
            Case 2
                Return "Enjoy town? Not same as your home."
            Case 3
                Return "Dllv and Daalv not superior to us Djelv."
            Case 4
                Return "Ship work just fine, why throw out" & vbNewLine & _
                "because of dent?"
            ' Case Else catches every draw not matched above, so some line is always returned.
            Case Else
                Return "No tell others, I have more Shiny Stone."
        End Select
    End Function
End Class
End Namespace
