' Turns a race name and a numeric dialogue code into one line of alien speech. GrabText is the
' only member and keeps no state, so callers can ask for any line in any order. Fifteen races have
' their lines written out here. Any other name falls through to per-alien text read from
' DataBase.Aliens, selected by the Al index. The code chooses the kind of line: in the texts
' below, 0 is a greeting, 1 is about the race, 2 offers a quest, 3 is a farewell, 4 declines help
' and 5 asks for urgent help.
Namespace IxdaRio
Public Class Dialogue

    ''' <summary>
    ''' Works in two levels: the outer Select picks the race by name and the inner Select picks the
    ''' line by Code. Al is read only in the Case Else branch, so for a named race any Al value
    ''' gives the same result.
    ''' </summary>
    Shared Function GrabText(Alien As String, Code As Integer, Al As Integer) As String
        ' This is never given a default. For a named race whose inner Select has no case for Code,
        ' it stays Nothing, and Nothing is what the function returns.
        Dim returnTxt As String

        ' A string Select Case uses the project's Option Compare setting, which is Binary unless
        ' changed. Under Binary, "human" or "ryz" do not match these cases and go to Case Else
        ' instead.
        Select Case Alien

            Case "Human"

                ' The five races up to Silunyet cover codes 0 to 5. Any other code gives Nothing.
                Select Case Code
                    Case 0
                        returnTxt = "How's the mission coming along?"
                    Case 1
                        returnTxt = "I'll replay the tutorial for you."
                    Case 2
                        returnTxt = "Actually! We just got in this Quest. Check out your quest menu!"
                    Case 3
                        returnTxt = "Keep up the good work!"
                    Case 4
                        returnTxt = "We do not have any Quests for you at this time."
                    Case 5
                        returnTxt = "We have an urgent quest for you! Check your quest menu!"
                End Select

            Case "Djelv"

                Select Case Code
                    Case 0
                        returnTxt = "Helping you with something?"
                    Case 1
                        returnTxt = "We humble species live with minimum life. Take not more than needing, give what can."
                    Case 2
                        returnTxt = "Yes! Many help needed from you! Look at quest List."
                    Case 3
                        returnTxt = "Thank you bye."
                    Case 4
                        returnTxt = "No help from you needed."
                    Case 5
                        returnTxt = "Many help needed! Fly fast!"
                End Select

            Case "Ourti"

                Select Case Code
                    Case 0
                        returnTxt = "You NEED this new product I am selling!"
                    Case 1
                        returnTxt = "We are the most successful race due to our quality services and items sold across the galaxy!"
                    Case 2
                        returnTxt = "We do require your assistance! Not just as a customer. There is now a quest inside your quest log."
                    Case 3
                        returnTxt = "Understandable, have a nice day."
                    Case 4
                        returnTxt = "We do not require assistance beyond you being a customer of ours."
                    Case 5
                        returnTxt = "SHOCKING! FIND OUT WHO HELP IS REQUIRED FROM!"
                End Select

            Case "Blob"

                Select Case Code
                    Case 0
                        returnTxt = "Human! So glad to establish communications with you! We have so much to discuss with you!"
                    Case 1
                        ' The vbCrLf splits this line in two, so the caller receives a carriage
                        ' return and line feed in the middle of the string. The same holds for the
                        ' other Blob lines and for Vilak code 1.
                        returnTxt = "Our race was created in the image of the one who created the universe! We dedicate all of our time towards making " & vbCrLf & "everything in the image of god!"
                    Case 2
                        returnTxt = "While we typically like to do everything on our own, we do require your help for this one task. We put a new quest" & vbCrLf & "into your quest keeping device!"
                    Case 3
                        returnTxt = "We look forward to speaking again with you soon! Exchange of information is one of our favourite passtimes!"
                    Case 4
                        returnTxt = "We do not need any help from you currently, however if you'd like to hear about us I'd be more than happy to speak " & vbCrLf & "with you."
                    Case 5
                        returnTxt = "Though our technology is far superior to yours, we need to request your assistance as you are going to be faster to" & vbCrLf & "this location."
                End Select

            ' Every code from 0 to 5 returns the same text here, so for this race Code only
            ' decides between that text and Nothing.
            Case "Silunyet"

                Select Case Code
                    Case 0
                        returnTxt = "<???>"
                    Case 1
                        returnTxt = "<???>"
                    Case 2
                        returnTxt = "<???>"
                    Case 3
                        returnTxt = "<???>"
                    Case 4
                        returnTxt = "<???>"
                    Case 5
                        returnTxt = "<???>"
                End Select

            ' From this race on, the named races stop at code 4. A Code of 5 falls through the
            ' inner Select and returns Nothing, where the five races above return a line.
            Case "Vilak"

                Select Case Code
                    Case 0
                        returnTxt = "Human! How's the journey?"
                    Case 1
                        returnTxt = "Vilak are one of the most advanced races in the universe! We are a prime example of what a perfect singularity " & vbCrLf & "looks like."
                    Case 2
                        returnTxt = "We do have a Quest for you. It has been sent to your quest logger."
                    Case 3
                        returnTxt = "Happy Travels!"
                    Case 4
                        returnTxt = "We do not have any Quests for you."
                End Select

            Case "Ryz"

                Select Case Code
                    Case 0
                        returnTxt = "Aye the homie's hittin' me up! What's goin' on man?"
                    Case 1
                        returnTxt = "We trick out spaceships and race them homie! Ain't nothin' to it."
                    Case 2
                        returnTxt = "We got some of that dawg! Check it out. Here's a quest man."
                    Case 3
                        returnTxt = "Peace out brah!"
                    Case 4
                        returnTxt = "Nah, we got this!"
                End Select

            Case "Skia"

                Select Case Code
                    Case 0
                        returnTxt = "HOW DARE YOU CONTACT US!"
                    Case 1
                        returnTxt = "SKIA ARE THE STRONGEST WARRIORS IN THE UNIVERSE! WE WILL DESTROY YOU!"
                    Case 2
                        returnTxt = "Can you help me?"
                    Case 3
                        returnTxt = "DEATH TO YOUR SPECIES!"
                    Case 4
                        returnTxt = "WHY WOULD WE SOLICIT YOUR HELP?"
                End Select

            Case "Ealamiun"

                Select Case Code
                    Case 0
                        returnTxt = "Ah yes, the Human pilot."
                    Case 1
                        returnTxt = "We are the watchmen of the universe ensuring that everything and everyone wollows intergalactic code!"
                    Case 2
                        returnTxt = "We could use your help for one thing... Your quest keeper has been updated."
                    Case 3
                        returnTxt = "We're always watching!"
                    Case 4
                        returnTxt = "We do not require anyting from you."
                End Select

            ' Dllv, Djelv and Daalv are separate cases. Matching is on the whole string, so these
            ' similar names never take each other's lines.
            Case "Dllv"

                Select Case Code
                    Case 0
                        returnTxt = "Hello Human species!"
                    Case 1
                        returnTxt = "We are a distant species to Djelv, we based our civilization on a more capitalist approach."
                    Case 2
                        returnTxt = "We would like to offer you a quest. It is now in your quest log"
                    Case 3
                        returnTxt = "Goodbye!"
                    Case 4
                        returnTxt = "We do not have any quests to offer you."
                End Select

            Case "Daalv"

                Select Case Code
                    Case 0
                        returnTxt = "Salutations Human!"
                    Case 1
                        returnTxt = "Our laws are based on our religious texts instead of economic plans, this allows us to focus on what is important."
                    Case 2
                        returnTxt = "We have quests for you. It is in the quest log"
                    Case 3
                        returnTxt = "Good bye."
                    Case 4
                        returnTxt = "We do not have any quests for you."
                End Select

            ' The space is part of the name. A caller must pass "Time Lord" exactly to reach this
            ' case.
            Case "Time Lord"

                Select Case Code
                    Case 0
                        returnTxt = "Greetings!"
                    Case 1
                        returnTxt = "We are an advanced species, but we are passive to the rest of the space-time. Most of us anyway.."
                    Case 2
                        returnTxt = "We have a quest for you. You can find it in the quest log"
                    Case 3
                        returnTxt = "Good bye."
                    Case 4
                        returnTxt = "We do not have any quests for you."
                End Select

            Case "Metaxani"

                Select Case Code
                    Case 0
                        returnTxt = "WhY hAvE yOu CaLlEd Me?"
                    Case 1
                        returnTxt = "It'S a SiMpLe LiFe, We GeT iNtOxIcAtEd AlL tHe TiMe"
                    Case 2
                        returnTxt = "PlEaSe HeLp Me. YoU gOt My ReQuEsT iN tHe LoG tHiNgY"
                    Case 3
                        returnTxt = "BuH-ByE"
                    Case 4
                        returnTxt = "NaH, i'M aLl GoOd"
                End Select

            Case "Alaberek"

                Select Case Code
                    Case 0
                        returnTxt = "Your asymmetry is disturbing."
                    Case 1
                        returnTxt = "We are a mathematically perfect race, a miracle in a universe based on random."
                    Case 2
                        returnTxt = "We could use your imperfect help. There is a symmetrical task in your quest list now."
                    Case 3
                        returnTxt = "Good-bye."
                    Case 4
                        returnTxt = "We do not need your impurities in current."
                End Select

            Case "Smokg"

                Select Case Code
                    Case 0
                        returnTxt = "You better not be an enforcer."
                    Case 1
                        returnTxt = "We don't talk about our business. We just want to sell our spare items."
                    Case 2
                        returnTxt = "If you can do something not so legal... I sideloaded it into your quest lister"
                    Case 3
                        returnTxt = "Tell your boss we won't cooperate."
                    Case 4
                        returnTxt = "I wouldn't ask you to do something THAT illegal."
                End Select
            Case "Kerbal"

                Select Case Code
                    Case 0
                        returnTxt = "Hey!"
                    Case 1
                        returnTxt = "If at first you don't succeed, add more boosters."
                    Case 2
                        returnTxt = "Could you lend us a hand? Check your quest keeper."
                    Case 3
                        returnTxt = "Goodbye!"
                    Case 4
                        returnTxt = "We got this."
                End Select

            ' Any name not listed above, including names that differ only in case, is served from
            ' DataBase.Aliens(Al). Each entry holds its six lines in the fields D0 to D5, so Al
            ' must point at the entry for that alien.
            Case Else

                Select Case Code
                    Case 0
                        returnTxt = DataBase.Aliens(Al).D0
                    Case 1
                        returnTxt = DataBase.Aliens(Al).D1
                    Case 2
                        returnTxt = DataBase.Aliens(Al).D2
                    Case 3
                        returnTxt = DataBase.Aliens(Al).D3
                    Case 4
                        returnTxt = DataBase.Aliens(Al).D4
                    Case 5
                        returnTxt = DataBase.Aliens(Al).D5
                    ' Only this fallback branch turns an unknown code into "N/a". The named races
                    ' return Nothing for an unknown code.
                    Case Else
                        returnTxt = "N/a"
                End Select

        End Select

        ' For example, GrabText("Ryz", 3, 99) returns "Peace out brah!" and ignores Al.
        ' GrabText("Vilak", 5, 0) returns Nothing, and GrabText("Zorp", 9, 2) returns "N/a".
        Return returnTxt
    End Function

End Class
End Namespace
