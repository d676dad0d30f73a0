Namespace Stellaxy2
''' <summary>
''' Like the other speech classes here, the class has only a Shared function and no fields, so
''' nothing carries over between calls.
''' </summary>
Public Class Human_Speech
    Public Shared Function Sellin() As String
        ' Rolls 0 to 19 each have a line, and Case Else answers any other roll, so every call
        ' returns a string. Multi-line entries are broken by hand with vbNewLine.
        Select Case Randomz.GetRandom(0, 21)
            ' If the rolls run 0 to 20, each of the 21 lines comes up about once in 21 calls. If
            ' 21 can also be rolled, the Case Else line gets two chances in 22.
            Case 0
                Return "You're an astronaut? No way!"
            Case 1
                Return "LMAO Who did this?"
            Case 2
                Return "I'm sorry, I can not talk I am very busy!"
            Case 3
                Return "Can I help you?"
            Case 4
                ' Three segments make this a three-line entry. The other multi-line entries, cases
                ' 8 and 11, have two lines.
                Return "Pfft, you want me to believe in Aliens" + vbNewLine +
                        "when the media still claims the Earth isn't" + vbNewLine +
                        "flat?"
            Case 5
                Return "#NotMyPresident #ImWithHer"
            Case 6
                Return "FAKE NEWS! Down with the lying MSM!"
            Case 7
                Return "Hey man, follow me on Insta???"
            Case 8
                Return "Have you tried Songbringer?" + vbNewLine +
                        "Such a great game!"
            Case 9
                Return "Send Bobs"
            Case 10
                Return "Howdy!"
            Case 11
                ' The first segment ends with a space and the second begins with one, so the two
                ' printed lines carry a trailing and a leading blank.
                Return "With all these MU calls I'll have " + vbNewLine +
                        " tendies To the MOOOOOOOOON!"
            Case 12
                Return "Just got my 5th Booster shot!"
            Case 13
                Return "Tata Simonyan is my hero"
            Case 14
                Return "Trust the science!"
            Case 15
                Return "Jesus Loves You <3"
            Case 16
                Return "They Don't Care About Us"
            Case 17
                Return "Baba to Ki Hasti"
            Case 18
                Return "Kalinyxta Ellada"
            Case 19
                Return "I ONLY listen to classic rock"


            Case Else
                Return "That's a cool suit, where'd you get it?"

        End Select
    End Function
End Class
End Namespace
