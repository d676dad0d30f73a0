' Supplies random one-line replies for four groups of speakers. Each class has one shared Sellin
' function that draws a number from Randomz.GetRandom and returns the matching fixed string, with
' vbCrLf splitting longer replies into lines. The classes hold no state and share nothing, so they
' can be called in any order.
Namespace IxdaRio
Public Class Smokg_Speech
    Public Shared Function Sellin() As String
        ' Case Else catches every value not listed, so a result outside 0 to 2 still returns a
        ' line and never Nothing.
        Select Case Randomz.GetRandom(0, 3)
            Case 0
                Return "You better not be sent be officials."
            Case 1
                Return "I got some good stuff man."
            Case 2
                Return "Never heard of a Black Market?"
            Case Else
                Return "Clearly I'm just exchanging currencies. Nothing illegal here."
        End Select
    End Function
End Class

Public Class Ryz_Speech
    Public Shared Function Sellin() As String
        ' Six numbered cases, 0 to 5; any other result takes the Case Else line.
        Select Case Randomz.GetRandom(0, 6)
            Case 0
                Return "You got a skin on your ship, Bro?"
            Case 1
                Return "I put an underglow on my rover, so sick!"
            Case 2
                ' vbCrLf inserts a carriage return and line feed, splitting the reply into two
                ' lines.
                Return "Lowered probes are the new thing man, " & vbCrLf & "I keep mine at a one inch clearance."
            Case 3
                Return "You wanna race? I'll beat you hands down"
            Case 4
                Return "Not many people lift their rovers anymore."
            Case 5
                Return "We reduced our planet's gravitational" & vbCrLf & "pull so that we can improve performance" & vbCrLf & " on the streets."
            Case Else
                Return "Everyone knows skins add performance."
        End Select
    End Function
End Class
Public Class Human_Speech
    Public Shared Function Sellin() As String
        ' Cases run from 0 to 11 to match the bounds passed; the Case Else line is reached only
        ' for a result outside that range.
        Select Case Randomz.GetRandom(0, 11)
            Case 0
                Return "You're an astronaut? No way!"

            Case 1
                Return "LMAO Who did this?"

            Case 2
                Return "I'm sorry, I can not talk I am very busy!"

            Case 3
                Return "Can I help you?"

            Case 4
                Return "Pfft, you want me to believe in Aliens" & vbCrLf & "when the media still claims the Earth isn't" & vbCrLf & "flat?"

            Case 5
                Return "#NotMyPresident #ImWithHer"

            Case 6
                Return "FAKE NEWS! Down with the lying MSM!"

            Case 7
                Return "Hey man, follow me on Insta???"

            Case 8
                Return "Have you tried Songbringer?" & vbCrLf & "Such a great game!"

            Case 9
                Return "Send Bobs"

            Case 10
                Return "Howdy!"

            Case 11
                Return "With all these MU calls I'll have " & vbCrLf & " tendies To the MOOOOOOOOON!"

            Case Else
                Return "That's a cool suit, where'd you get it?"
        End Select
    End Function
End Class
Public Class Blob_Speech
    Public Shared Function Sellin() As String
        ' Long replies are pre-wrapped with vbCrLf at roughly 35 to 45 characters per line rather
        ' than being wrapped when drawn.
        Select Case Randomz.GetRandom(0, 6)
            Case 0
                Return "Your species will someday learn how to" & vbCrLf & "move beyond your primitive language" & vbCrLf & "and use a form of communication that is" & vbCrLf & "much more efficient. Our predators here" & vbCrLf & "on Blob used to have many varieties of" & vbCrLf & "speech, that was their downfall when" & vbCrLf & "we wiped them out."
            Case 1
                Return "We actually have six eyes normally," & vbCrLf & "however we do not think Humans will" & vbCrLf & "react well to that, so we try to be more" & vbCrLf & "appealing to your visual receptors. How" & vbCrLf & "do you humans survive with only two" & vbCrLf & "eyes? I can barely see!."
            Case 2
                Return "Purple stars are my favorite type of star!" & vbCrLf & "What is yours? You probably like the" & vbCrLf & "Yellow ones, huh? Or perhaps you much" & vbCrLf & "prefer stars of the Red or Orange variety" & vbCrLf & "considering your dedication to your home" & vbCrLf & "planet."
            Case 3
                Return "Human! So good to see one of your kind." & vbCrLf & "There aren't many of you out here, you" & vbCrLf & "need to colonize more planets. I hear" & vbCrLf & "Green stars are some of the most often" & vbCrLf & "stars that are available for colonization." & vbCrLf & "No one likes Green stars, did you even" & vbCrLf & "know they existed?"
            Case 4
                Return "We believe in the great Blob in the sky" & vbCrLf & "that will one day let the Blobs have the" & vbCrLf & "whole Universe to themselves. All praise" & vbCrLf & "The Great Blob and their superior DNA" & vbCrLf & "that was given to the mighty Blob race!" & vbCrLf & "The silly Ourti don't believe in anything, or" & vbCrLf & "so they say."
            Case Else
                Return "It's awfully lonely in the universe, when" & vbCrLf & "do you think more aliens will join us all in" & vbCrLf & "this quiet Galaxy? Djelv predict we have" & vbCrLf & "to wait 800 years more. Or was it 100" & vbCrLf & "years? Either way, who knows how odd" & vbCrLf & "these 'Other Aliens' will be."
        End Select
    End Function
End Class
End Namespace
