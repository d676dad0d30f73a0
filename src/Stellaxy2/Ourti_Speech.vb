Namespace Stellaxy2
''' <summary>
''' Sellin is Shared and the class keeps no fields, so each call draws a fresh roll and returns a
''' new String with nothing remembered from earlier calls.
''' </summary>
Public Class Ourti_Speech
    Public Shared Function Sellin() As String
        ' Rolls 0 to 9 each have a line and Case Else answers the rest. Each entry is at most two
        ' lines of about 40 characters, joined by vbNewLine.
        Select Case Randomz.GetRandom(0, 11)
            ' Each case returns at once, so no later case is tested after a match. If the rolls
            ' run 0 to 10, Case Else takes only 10, and every line has the same chance of one in
            ' eleven.
            Case 0
                Return "Top ten uses for Ouranosium, you will" + vbNewLine +
                        "not believe what I can tell you!"

            Case 1
                Return "Did you hear about the upcoming" + vbNewLine +
                        "devaluation of Uranium?"
            Case 2
                Return "You NEED to get yourself a new battery," + vbNewLine +
                        "they don't last long!"
            Case 3
                Return "The economy is getting ready for a new" + vbNewLine +
                        "depression! Sell Sell Sell!"
            Case 4
                Return "Refueling stations hate me, I found one" + vbNewLine +
                        "weird way to save on fuel."
            Case 5
                Return "Asteroids are coming to your planet" + vbNewLine +
                        "what you can do to survive."
            Case 6
                Return "Shortages everywhere! When you'll be" + vbNewLine +
                        "able to buy next."
            Case 7
                Return "Ourti Scientist speaks out against" + vbNewLine +
                        "Galactic Health Passports."
            Case 8
                Return "You could invest in Earth Stocks" + vbNewLine +
                        "but I know the next big Ourti Stock."
            Case 9
                Return "They've officially run out of ideas.." + vbNewLine +
                        "UNTIL MY INVENTION!"

            ' This entry answers roll 10, and roll 11 too if GetRandom can return its upper bound.
            ' In that case it comes up twice as often as any single numbered line.
            Case Else
                Return "Did you see the new Octophone? It's so" + vbNewLine +
                        "much better that last month's!"
        End Select
    End Function
End Class
End Namespace
