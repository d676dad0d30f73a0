Namespace IxdaRio
''' <summary>
''' Turns a number, spaceis, into a line of alien speech for display. Sellin matches the number
''' against a fixed set of cases: some pick one of several stock lines through GetRandom, some
''' return a single fixed line, and any number not matched falls through to the shared Aliens
''' collection, whose Dc value is returned instead. The class has no fields of its own, so the only
''' outside state it reads is Aliens, and calls can be made in any order.
''' </summary>
Public Class Speech_Module
    ''' <summary>
    ''' Every listed case returns in all of its branches, so the last line runs only for numbers
    ''' with no case here, such as 13.
    ''' </summary>
    Public Shared Function Sellin(ByVal spaceis As Integer) As String
        ' Numbers 4, 6 to 9, 12, 14 and 15 draw a line at random, numbers 5, 10 and 11 get a fixed
        ' line, and anything else, including 13 and every value below 4, leaves this Select
        ' without returning.
        Select Case spaceis
            Case 4
                ' Case Else takes 3 and any other value GetRandom returns.
                Select Case GetRandom(0, 3)
                    Case 0
                        Return "You will die where you stand."
                    Case 1
                        Return "Death to the Universe!"
                    Case 2
                        Return "Your species is weak."
                    Case Else
                        Return "This is here by mistake."
                End Select
            ' Numbers 5, 10 and 11 always get the same fixed line.
            Case 5
                Return "..."
            Case 6
                ' Only 0 and 1 are listed before Case Else here, so the third line, How did you
                ' find us?, comes up only when GetRandom returns something other than 0 or 1.
                Select Case GetRandom(0, 2)
                    Case 0
                        ' Longer lines are broken with vbNewLine so they show on two rows.
                        Return "We are one of themost advanced" & vbNewLine & _
                        "species in the Universe!"
                    Case 1
                        Return "Earth is such a lovely planet."
                    Case Else
                        Return "How did you find us?"
                End Select
            ' Cases 7, 8, 9, 12, 14 and 15 each hold five numbered lines plus Case Else under
            ' GetRandom(0, 6), so adding or removing a line means changing both the call's
            ' arguments and the case labels together.
            Case 7
                ' GetRandom(0, 6) picks among six lines, and Case Else takes 5 and any higher
                ' value.
                Select Case GetRandom(0, 6)
                    Case 0
                        Return "You became worthy of our FTL drive!"
                    Case 1
                        Return "Don't panic! This is our normal life."
                    Case 2
                        Return "We use the displays to travel safely!"
                    Case 3
                        Return "There are darker forces at play than" & vbNewLine & _
                        "you know of.."
                    Case 4
                        Return "Your journey has only begun Human Traveller."
                    Case Else
                        Return "The Skia are a very large threat to" & vbNewLine & _
                        "in the Universe."
                End Select
            Case 8
                ' GetRandom is called afresh on every call, so two calls with 8 can give different
                ' lines; for example a draw of 2 returns the brand new ship line, while a draw of
                ' 5 or above lands on the Silver line.
                Select Case GetRandom(0, 6)
                    Case 0
                        Return "You've met our genetic cousins Djelv?" & vbNewLine & _
                        "Sorry."
                    Case 1
                        Return "Blob focuses too much on religion." & vbNewLine & _
                        "We prefer a blance."
                    Case 2
                        Return "I like to keep my ship looking brand new!"
                    Case 3
                        Return "Dllv are not superior to us."
                    Case 4
                        Return "We give the Djelv our ships that" & vbNewLine & _
                        "are no good anymore."
                    Case Else
                        Return "Silver is such a useless ore."
                End Select
            Case 9
                Select Case GetRandom(0, 6)
                    Case 0
                        Return "Yes, my ship is made of real gold."
                    Case 1
                        Return "Ever tried golfing?"
                    Case 2
                        Return "Our genetic cousins wil never know" & vbNewLine & _
                        "true success."
                    Case 3
                        Return "Are you comfortable in such a cheap ship?"
                    Case 4
                        Return "Being wealthy can be lonely sometimes."
                    Case Else
                        Return "My pants are worth more than your Planet."
                End Select
            Case 10
                Return "Obey the Order of the Ealamiun."
            Case 11
                Return ":)"
            Case 12
                ' These six lines repeat Djelv_Speech.Sellin word for word, so an edit to one does
                ' not reach the other.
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
                    Case Else
                        Return "No tell others, I have more Shiny Stone."
                End Select
            ' There is no Case 13, so a call with 13 passes over this block and the next one and
            ' ends at the Aliens lookup after the Select.
            Case 14
                Select Case GetRandom(0, 6)
                    Case 0
                        Return "Greeting you."
                    Case 1
                        Return "Symmetrical shapes."
                    Case 2
                        Return "Do you love shapes?"
                    Case 3
                        Return "Every thing of ours is perfect in  shape."
                    Case 4
                        Return "We can only speak in pairs of words" & vbNewLine & _
                        "to keep our perfection."
                    Case Else
                        Return "Imperfections disgust our kind."
                End Select
            Case 15
                ' Each listed GetRandom result maps to exactly one return and Case Else catches
                ' the rest, so no draw can leave this inner Select without returning a line.
                Select Case GetRandom(0, 6)
                    Case 0
                        Return "*Intoxicated gargling*"
                    Case 1
                        Return "NeEd A lItTlE pIcKmEuP fRiEnD?"
                    Case 2
                        Return "YoU'rE mY bEsT fRiEnD"
                    Case 3
                        Return "I'm NoT cRyInG!"
                    Case 4
                        Return "I cOuLd TaKe DoWn SkIaSiLlIs ThAt CoWaRd."
                    Case Else
                        Return "*Blank Stare*"
                End Select


        End Select
        ' Unlisted numbers take their line from Aliens(spaceis).Dc, so spaceis must be a valid
        ' index into Aliens.
        Return Aliens(spaceis).Dc
    End Function
End Class
End Namespace
