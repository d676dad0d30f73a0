' Returns one dialogue line for the alien species whose number is passed. Most species pick at
' random from a small fixed set, and two always say the same line. Any other number falls back to
' that species' Dc text from DataBase.Aliens. Each call rolls at most once and keeps no state.
Namespace Stellaxy2
Public Class Speech_Module

    ''' <summary>
    ''' spaceis selects the species and also indexes DataBase.Aliens in the fallback, so it must be
    ''' a valid index there whenever it matches no case below.
    ''' </summary>
    Public Shared Function Sellin(ByVal spaceis As Integer) As String
        Select Case spaceis

            Case 4
                ' Rolls 0 to 2 pick the first three lines, and any other value the roll gives
                ' lands on Case Else.
                Select Case Randomz.GetRandom(0, 3)
                    Case 0
                        Return "You will die where you stand."
                    Case 1
                        Return "Death to the Universe!"
                    Case 2
                        Return "Your species is weak."
                    Case Else
                        Return "This is here by mistake."
                End Select
            Case 5
                ' Only 0, 1, 2, 3 and 5 have their own lines. A roll of 4, or anything from 6 up,
                ' returns "...", making the ellipsis the most likely reply whether or not 10
                ' itself can be rolled.
                Select Case Randomz.GetRandom(0, 10)
                    Case 0
                        Return "*Growling Noise*"
                    Case 1
                        Return "*Grunting Noise*"
                    Case 2
                        Return "*Wet Noodle Noise???*"
                    Case 3
                        Return "*Inaudible*"
                    Case 5
                        Return "*Stares in Silunyetian*"
                    Case Else
                        Return "..."
                End Select
            Case 6
                ' Only 0 and 1 have their own lines, so a roll of 2 or above asks how the player
                ' found them.
                Select Case Randomz.GetRandom(0, 2)
                    Case 0
                        Return "We are one of themost advanced" + vbNewLine +
                                "species in the Universe!"
                    Case 1
                        Return "Earth is such a lovely planet."
                    Case Else
                        Return "How did you find us?"
                End Select
            Case 7
                ' Cases 0 to 4 are single lines, and a roll of 5 or any higher value gives the
                ' Skia warning.
                Select Case Randomz.GetRandom(0, 6)
                    Case 0
                        Return "You became worthy of our FTL drive!"
                    Case 1
                        Return "Don't panic! This is our normal life."
                    Case 2
                        Return "We use the displays to travel safely!"
                    Case 3
                        Return "There are darker forces at play than" + vbNewLine +
                                "you know of.."
                    Case 4
                        Return "Your journey has only begun Human Traveller."
                    Case Else
                        Return "The Skia are a very large threat to" + vbNewLine +
                                "in the Universe."
                End Select
            Case 8
                ' Follows the same pattern: 0 to 4 each name a line, and Case Else takes 5 and any
                ' higher roll, leaving the silver line as the catch-all.
                Select Case Randomz.GetRandom(0, 6)
                    Case 0
                        Return "You've met our genetic cousins Djelv?" + vbNewLine +
                                "Sorry."
                    Case 1
                        Return "Blob focuses too much on religion." + vbNewLine +
                                "We prefer a blance."
                    Case 2
                        Return "I like to keep my ship looking brand new!"
                    Case 3
                        Return "Dllv are not superior to us."
                    Case 4
                        Return "We give the Djelv our ships that" + vbNewLine +
                                "are no good anymore."
                    Case Else
                        Return "Silver is such a useless ore."
                End Select
            Case 9
                Select Case Randomz.GetRandom(0, 6)
                    Case 0
                        Return "Yes, my ship is made of real gold."
                    Case 1
                        Return "Ever tried golfing?"
                    Case 2
                        Return "Our genetic cousins wil never know" + vbNewLine +
                                "true success."
                    Case 3
                        Return "Are you comfortable in such a cheap ship?"
                    Case 4
                        Return "Being wealthy can be lonely sometimes."
                    Case Else
                        Return "My pants are worth more than your Planet."
                End Select
            ' Species 10 and 11 skip the roll and always return the same line.
            Case 10
                Return "Obey the Order of the Ealamiun."
            Case 11
                Return ":)"

            Case 12
                ' Species 12 uses the first five lines of Djelv_Speech.Sellin plus its final one,
                ' without the Djelv-only extras.
                Select Case Randomz.GetRandom(0, 6)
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
                    Case Else
                        Return "No tell others, I have more Shiny Stone."
                End Select

            Case 14
                ' Species 14 and 15 follow the six-way pattern: five numbered lines, with the last
                ' reply taking roll 5 and anything beyond it.
                Select Case Randomz.GetRandom(0, 6)
                    Case 0
                        Return "Greeting you."
                    Case 1
                        Return "Symmetrical shapes."
                    Case 2
                        Return "Do you love shapes?"
                    Case 3
                        Return "Every thing of ours is perfect in  shape."
                    Case 4
                        Return "We can only speak in pairs of words" + vbNewLine +
                                "to keep our perfection."
                    Case Else
                        Return "Imperfections disgust our kind."
                End Select
            Case 15
                Select Case Randomz.GetRandom(0, 6)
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
        ' Reached only when spaceis matches none of the cases above, for example 13 or 0 to 3,
        ' since every branch inside a matched case returns. The species' Dc text is then used as
        ' its line.
        Return DataBase.Aliens(spaceis).Dc

    End Function
End Class
End Namespace
