Namespace Stellaxy2
''' <summary>
''' The class has no fields and Sellin is Shared, so it is called on the type, no instance is needed
''' and each call is independent of the one before.
''' </summary>
Public Class Blob_Speech
    ''' <summary>
    ''' Returns one of six lines at random. Lines are broken by hand with vbNewLine at about 40
    ''' characters, so new text needs its own breaks to match that width.
    ''' </summary>
    Public Shared Function Sellin() As String
        ' The roll picks the line directly: 0 to 4 go to the cases below and any other roll goes
        ' to Case Else. If the rolls run 0 to 5, each of the six lines has one chance in six. If 6
        ' can also come up, the last line gets two chances in seven.
        Select Case Randomz.GetRandom(0, 6)
            Case 0
                ' The last segment has no vbNewLine after it, so the returned text ends without an
                ' empty line. The same holds for every entry below.
                Return "Your species will someday learn how to" + vbNewLine +
                        "move beyond your primitive language" + vbNewLine +
                        "and use a form of communication that is" + vbNewLine +
                        "much more efficient. Our predators here" + vbNewLine +
                        "on Blob used to have many varieties of" + vbNewLine +
                        "speech, that was their downfall when" + vbNewLine +
                        "we wiped them out."
            Case 1
                ' Six segments make this a six-line entry. Cases 0, 3 and 4 join seven segments,
                ' so they run one line longer.
                Return "We actually have six eyes normally," + vbNewLine +
                        "however we do not think Humans will" + vbNewLine +
                        "react well to that, so we try to be more" + vbNewLine +
                        "appealing to your visual receptors. How" + vbNewLine +
                        "do you humans survive with only two" + vbNewLine +
                        "eyes? I can barely see!."
            Case 2
                Return "Purple stars are my favorite type of star!" + vbNewLine +
                        "What is yours? You probably like the" + vbNewLine +
                        "Yellow ones, huh? Or perhaps you much" + vbNewLine +
                        "prefer stars of the Red or Orange variety" + vbNewLine +
                        "considering your dedication to your home" + vbNewLine +
                        "planet."
            Case 3
                Return "Human! So good to see one of your kind." + vbNewLine +
                        "There aren't many of you out here, you" + vbNewLine +
                        "need to colonize more planets. I hear" + vbNewLine +
                        "Green stars are some of the most often" + vbNewLine +
                        "stars that are available for colonization." + vbNewLine +
                        "No one likes Green stars, did you even" + vbNewLine +
                        "know they existed?"
            Case 4
                ' Each segment here is a literal String, so + joins them as plain concatenation
                ' with nothing converted.
                Return "We believe in the great Blob in the sky" + vbNewLine +
                        "that will one day let the Blobs have the" + vbNewLine +
                        "whole Universe to themselves. All praise" + vbNewLine +
                        "The Great Blob and their superior DNA" + vbNewLine +
                        "that was given to the mighty Blob race!" + vbNewLine +
                        "The silly Ourti don't believe in anything, or" + vbNewLine +
                        "so they say."


            ' This catches every roll not matched above. Whether GetRandom can return its upper
            ' bound only changes how often this line appears, and every call still returns a
            ' string.
            Case Else
                Return "It's awfully lonely in the universe, when" + vbNewLine +
                        "do you think more aliens will join us all in" + vbNewLine +
                        "this quiet Galaxy? Djelv predict we have" + vbNewLine +
                        "to wait 800 years more. Or was it 100" + vbNewLine +
                        "years? Either way, who knows how odd" + vbNewLine +
                        "these 'Other Aliens' will be."

        End Select
    End Function
End Class
End Namespace
