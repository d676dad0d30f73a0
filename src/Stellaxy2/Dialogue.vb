' Maps a species name and a numeric dialogue code to the line a conversation partner speaks, using
' one shared lookup function that keeps no state. The outer Select picks a species by name, the
' inner Select picks the line by code, and the first matching Return ends the call. Named species
' carry their text inline. Any other name falls to a branch that reads codes 0 to 5 from
' DataBase.Aliens at index Al and gives empty text for 6 to 15. Depending on branch and code, a
' caller can get text, an empty string, "N/a" or Nothing.
Namespace Stellaxy2
''' <summary>
''' Has no fields or instance members, so all use goes through the Shared function and no instance
''' is ever needed.
''' </summary>
Public Class Dialogue

    ''' <summary>
    ''' Alien selects the branch and Code selects the line. Al is read only in the fallback branch,
    ''' as an index into DataBase.Aliens, so GrabText("Djelv", 9, 42) returns the economy line
    ''' whatever index 42 holds. Judging by the returned text, the codes run as: 0 greeting, 1 about
    ''' the species, 2 quest offered, 3 farewell, 4 no quest, 5 urgent quest, 6 welcome aboard, 7
    ''' question prompt, 8 trade opening, 9 economy, 10 religion, 11 government, 12 trade refused
    ''' and 13 trade accepted. Where 14 and 15 are filled in, they repeat the quest-offered and
    ''' no-quest lines.
    ''' </summary>
    Public Shared Function GrabText(Alien As String, Code As Integer, Al As Integer) As String
        ' Names are compared as whole strings against each Case label, so spelling and spacing
        ' must match exactly, including the space in the two-word label. Under VB's default binary
        ' Option Compare, letter case must match too, and "human" would go to Case Else. A Nothing
        ' Alien compares like an empty string in VB, so it also lands in Case Else.
        Select Case Alien
            ' The player's own species has text only for codes 0 to 5, including the urgent-quest
            ' line at 5. Only four other named branches define code 5.
            Case "Human"
                Select Case Code
                    Case 0
                        Return "How's the mission coming along?"
                    Case 1
                        Return "I'll replay the tutorial for you."
                    Case 2
                        Return "Actually! We just got in this Quest. Check out your quest menu!"
                    Case 3
                        Return "Keep up the good work!"
                    Case 4
                        Return "We do not have any Quests for you at this time."
                    Case 5
                        Return "We have an urgent quest for you! Check your quest menu!"
                    ' From here through code 15 every Human case returns an empty string. Asking
                    ' this branch for trade or culture text therefore gives blank text, not "N/a"
                    ' and not Nothing.
                    Case 6
                        Return ""
                    Case 7
                        Return ""
                    Case 8
                        Return ""
                    Case 9
                        Return ""
                    Case 10
                        Return ""
                    Case 11
                        Return ""
                    Case 12
                        Return ""
                    Case 13
                        Return ""
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Every code from 0 to 15 has a line here, so for codes in that range this branch
            ' never reaches the Return Nothing at the end. Codes outside 0 to 15 still fall
            ' through to it.
            Case "Djelv"
                Select Case Code
                    Case 0
                        Return "Helping you with something?"
                    Case 1
                        Return "We humble species live with minimum life. Take not more than needing, give what can."
                    Case 2
                        Return "Yes! Many help needed from you! Look at quest List."
                    Case 3
                        Return "Thank you bye."
                    Case 4
                        Return "No help from you needed."
                    Case 5
                        Return "Many help needed! Fly fast!"
                    Case 6
                        Return "Visiting our station!"
                    Case 7
                        Return "What to learn about?"
                    Case 8
                        Return "Trading with us? Yes will do!"
                    Case 9
                        Return "Our economy pure communism. We all have the same, everyone equal."
                    Case 10
                        Return "We have no religion, churches caused individualism rise."
                    Case 11
                        Return "Everyone is government, no one more powerful than other."
                    Case 12
                        Return "No. Bad trade."
                    Case 13
                        Return "Look good!"
                    Case 14
                        ' Code 14 returns the same text as code 2, and code 15 the same as code 4.
                        ' Either code of each pair gives identical wording for this species.
                        Return "Yes! Many help needed from you! Look at quest List."
                    Case 15
                        Return "No help from you needed."
                End Select
            ' Covers codes 0 to 15 like the previous branch, and 14 and 15 again repeat 2 and 4
            ' word for word.
            Case "Ourti"
                Select Case Code
                    Case 0
                        Return "You NEED this new product I am selling!"
                    Case 1
                        Return "We are the most successful race due to our quality services and items sold across the galaxy!"
                    Case 2
                        Return "We do require your assistance! Not just as a customer. There is now a quest inside your quest log."
                    Case 3
                        Return "Understandable, have a nice day."
                    Case 4
                        Return "We do not require assistance beyond you being a customer of ours."
                    Case 5
                        Return "SHOCKING! FIND OUT WHO HELP IS REQUIRED FROM!"
                    Case 6
                        Return "Unbelievable prices! Unbeatable ideas!"
                    Case 7
                        Return "We can tell you anything, but it may surprise you!"
                    Case 8
                        Return "I have unbeatable products that are highly valued!"
                    Case 9
                        Return "Our answer will surprise you! Pure capitalism, free market! No regulations!"
                    Case 10
                        Return "Yes! You can join my church today for a low fee, want to get signed up?"
                    Case 11
                        Return "We have a pure Democracy, everyone votes on everything, I'll sell you my next vote."
                    Case 12
                        Return "I am shocked by this offer!"
                    Case 13
                        Return "Incredible trade!"
                    Case 14
                        Return "We do require your assistance! Not just as a customer. There is now a quest inside your quest log."
                    Case 15
                        Return "We do not require assistance beyond you being a customer of ours."
                End Select
            ' Several long lines here are joined with & and vbNewLine, so the returned string
            ' contains a carriage return and line feed at that point.
            Case "Blob"
                Select Case Code
                    Case 0
                        Return "Human! So glad to establish communications with you! We have so much to discuss with you!"
                    Case 1
                        ' The joining happens on every call. Code 1, for example, returns the
                        ' first fragment, a CR LF pair and then "everything in the image of god!"
                        ' as one String.
                        Return "Our race was created in the image of the one who created the universe! We dedicate all of our time towards making " & vbNewLine & "everything in the image of god!"
                    Case 2
                        Return "While we typically like to do everything on our own, we do require your help for this one task. We put a new quest" & vbNewLine & "into your quest keeping device!"
                    Case 3
                        Return "We look forward to speaking again with you soon! Exchange of information is one of our favourite passtimes!"
                    Case 4
                        Return "We do not need any help from you currently, however if you'd like to hear about us I'd be more than happy to speak " & vbNewLine & "with you."
                    Case 5
                        Return "Though our technology is far superior to yours, we need to request your assistance as you are going to be faster to" & vbNewLine & "this location."
                    Case 6
                        Return "So glad to speak to you, would you like to know anything about us? Perhaps a  trade is in order?"
                    Case 7
                        Return "What would you like to ask about? Economy? Religion? Government? General info about us? We will tell you anything" & vbNewLine & "you want to hear!"
                    Case 8
                        Return "We have so much to offer you! Please accept our trades as they are quite informational!"
                    Case 9
                        Return "We use a form of capitalism with regulations in place to protect buyers. We   also use a trickle down system that" & vbNewLine & "works mostly well!"
                    Case 10
                        Return "Religion? We have the one truest religion of the great Blob in the sky! All ofscience points to them, and the" & vbNewLine & "universe is in their image."
                    Case 11
                        Return "Our Oligarchy is the strongest of all governments, we have had the same familyin power for hundreds of years! The" & vbNewLine & "great Blob is said to speak to them on   new issues that we come across!"
                    Case 12
                        Return "Not really what we had in mind, but maybe offer something else?"
                    Case 13
                        Return "That sounds good, I will do this trade with you."
                    Case 14
                        ' Code 14 carries nearly the same words as code 2 but as one string with
                        ' no vbNewLine, and code 15 mirrors code 4 the same way. The codes in each
                        ' pair differ in layout and spacing, not in meaning.
                        Return "While we typically like to do everything on our own, we do require your help for this one task. We put a new quest into your quest keeping device!"
                    Case 15
                        Return "We do not need any help from you currently,however if you'd like to hear aboutus I'd be more than happy to speak with you."
                End Select
            ' Every code from 0 to 15 returns the same bracketed text except 12, the trade-refused
            ' slot, which returns a different bracketed line. A caller cannot tell the other codes
            ' apart from the text alone.
            Case "Silunyet"
                Select Case Code
                    Case 0
                        Return "<???>"
                    Case 1
                        Return "<???>"
                    Case 2
                        Return "<???>"
                    Case 3
                        Return "<???>"
                    Case 4
                        Return "<???>"
                    Case 5
                        Return "<???>"
                    Case 6
                        Return "<???>"
                    Case 7
                        Return "<???>"
                    Case 8
                        Return "<???>"
                    Case 9
                        Return "<???>"
                    Case 10
                        Return "<???>"
                    Case 11
                        Return "<???>"
                    Case 12
                        Return "<Deep Growl>"
                    Case 13
                        Return "<???>"
                    Case 14
                        Return "<???>"
                    Case 15
                        Return "<???>"
                End Select
            ' This branch has no Case 5. GrabText("Vilak", 5, 0) therefore matches nothing in the
            ' inner Select, leaves the outer Select and returns Nothing from the last line, not
            ' the empty string that unused codes give elsewhere. Codes 14 and 15 repeat 2 and 4.
            Case "Vilak"
                Select Case Code
                    Case 0
                        Return "Human! How's the journey?"
                    Case 1
                        Return "Vilak are one of the most advanced races in the universe! We are a prime example of what a perfect singularity " & vbNewLine & "looks like."
                    Case 2
                        Return "We do have a Quest for you. It has been sent to your quest logger."
                    Case 3
                        Return "Happy Travels!"
                    Case 4
                        Return "We do not have any Quests for you."
                    Case 6
                        Return "Welcome guest!" ' Board Ship
                    Case 7
                        Return "What would you like to learn?"
                    Case 8
                        Return "Initiating a trade."
                    Case 9
                        Return "Actually, we have a blockchain economy. You can earn credits from working, and spend them directly."
                    Case 10
                        Return "We dropped the whole religion thing when we converged, though some still believe there is a higher power."
                    Case 11
                        Return "We don't believe in government, all individuals should be free."
                    Case 12
                        Return "Hmm, no?"
                    Case 13
                        Return "That is acceptable."
                    Case 14
                        Return "We do have a Quest for you. It has been sent to your quest logger."
                    Case 15
                        Return "We do not have any Quests for you."
                End Select
            ' Codes 0 to 4 and 6 to 13 have text. Code 5 falls through to Nothing as in the
            ' previous branch, while 14 and 15 return empty strings instead of repeating 2 and 4.
            Case "Ryz"
                Select Case Code
                    Case 0
                        Return "Aye the homie's hittin' me up! What's goin' on man?"
                    Case 1
                        Return "We trick out spaceships and race them homie! Ain't nothin' to it."
                    Case 2
                        Return "We got some of that dawg! Check it out. Here's a quest man."
                    Case 3
                        Return "Peace out brah!"
                    Case 4
                        Return "Nah, we got this!"
                    Case 6
                        Return "What's up homeslice? Welcome to our crib!"
                    Case 7
                        Return "Yo I gotchu, what's up?"
                    Case 8
                        Return "I got loads of items man!"
                    Case 9
                        Return "I don't know what an ecominy is, but I love ship customization."
                    Case 10
                        Return "Our one true higher power, is the power of wicked mods bruh."
                    Case 11
                        Return "Ride or die is our only government, that and don't be a lame-o."
                    Case 12
                        Return "Not cool homie, that's whack."
                    Case 13
                        Return "Yo, this is a good hookup dog!"
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Only codes 0 to 4 have text, 6 to 15 return empty strings, and 5 has no case. This
            ' branch can thus give three kinds of result: text, an empty string or Nothing.
            Case "Skia"
                Select Case Code
                    Case 0
                        Return "HOW DARE YOU CONTACT US!"
                    Case 1
                        Return "SKIA ARE THE STRONGEST WARRIORS IN THE UNIVERSE! WE WILL DESTROY YOU!"
                    Case 2
                        Return "Can you help me?"
                    Case 3
                        Return "DEATH TO YOUR SPECIES!"
                    Case 4
                        Return "WHY WOULD WE SOLICIT YOUR HELP?"
                    Case 6
                        Return "" ' Board Ship
                    Case 7
                        Return ""
                    Case 8
                        Return ""
                    Case 9
                        Return ""
                    Case 10
                        Return ""
                    Case 11
                        Return ""
                    Case 12
                        Return ""
                    Case 13
                        Return ""
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Text covers codes 0 to 4 and 6 to 13. Codes 14 and 15 are empty, and 5 returns
            ' Nothing through the final line.
            Case "Ealamiun"
                Select Case Code
                    Case 0
                        Return "Ah yes, the Human pilot."
                    Case 1
                        Return "We are the watchmen of the universe ensuring that everything and everyone wollows intergalactic code!"
                    Case 2
                        Return "We could use your help for one thing... Your quest keeper has been updated."
                    Case 3
                        Return "We're always watching!"
                    Case 4
                        Return "We do not require anyting from you."
                    Case 6
                        Return "Welcome to our legally mandated space station." ' Board Ship
                    Case 7
                        Return "What is your question?"
                    Case 8
                        Return "Trade will begin now."
                    Case 9
                        Return "We are above economy. Economy is based on individual."
                    Case 10
                        Return "Religion is up to the individual, we do not have any laws regarding belief."
                    Case 11
                        Return "We are your government, we control all. Don't forget that."
                    Case 12
                        Return "This is an awful trade."
                    Case 13
                        Return "This is a fair trade."
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Coverage matches the previous branch: 0 to 4 and 6 to 13 filled, 14 and 15 empty, 5
            ' unhandled. Similar-looking labels are still distinct strings, each with its own
            ' branch. A name that matches none of them takes the fallback branch and reads
            ' DataBase.Aliens instead.
            Case "Dllv"
                Select Case Code
                    Case 0
                        Return "Hello Human species!"
                    Case 1
                        Return "We are a distant species to Djelv, we based our civilization on a more capitalist approach."
                    Case 2
                        Return "We would like to offer you a quest. It is now in your quest log"
                    Case 3
                        Return "Goodbye!"
                    Case 4
                        Return "We do not have any quests to offer you."
                    Case 6
                        Return "Welcome fellow capitalist!"
                    Case 7
                        Return "Go for it, what's your question?"
                    Case 8
                        Return "This is what free market is all about!"
                    Case 9
                        Return "Our economy is very close to your back on Earth, only we have a more charitable outlook."
                    Case 10
                        Return "We believe the Universe is it's own creator and we live inside the higher power."
                    Case 11
                        ' The government answer is built from two literals around vbNewLine, so it
                        ' carries a CR LF pair in the middle like the long lines in the Blob
                        ' branch.
                        Return "We have a community vote that goes to a regional vote that goes to a territory vote that goes to a house of prime ministers" & vbNewLine & "that goes to a final group of decision makers."
                    Case 12
                        Return "You take me for a joke? No way!"
                    Case 13
                        Return "Yeah, that's a good trade."
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Same coverage as the two branches before it: 0 to 4 and 6 to 13 filled, 14 and 15
            ' empty, 5 returning Nothing.
            Case "Daalv"
                Select Case Code
                    Case 0
                        Return "Salutations Human!"
                    Case 1
                        Return "Our laws are based on our religious texts instead of economic plans, this allows us to focus on what is important."
                    Case 2
                        Return "We have quests for you. It is in the quest log"
                    Case 3
                        Return "Good bye."
                    Case 4
                        Return "We do not have any quests for you."
                    Case 6
                        Return "Salutations! You are welcome here!" ' Board Ship
                    Case 7
                        Return "Anything you'd like to know specifically?"
                    Case 8
                        Return "May our items be of value to you!"
                    Case 9
                        Return "We have a very heavy focus on market trading and bargaining. We prefer to not use currency."
                    Case 10
                        Return "Religion is big in our lives and is the reason we are thrive as much as we do, it pushes us to work harder!"
                    Case 11
                        Return "One big senate of community leaders all vote on different issues we face, but overall our religious texts must be followed."
                    Case 12
                        Return "This is not a good trade."
                    Case 13
                        Return "This is pleasing!"
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Only codes 0 to 4 carry text, 6 to 15 are empty, and 5 falls through to Nothing, the
            ' same coverage as the Skia branch.
            Case "Time Lord"
                Select Case Code
                    Case 0
                        Return "Greetings!"
                    Case 1
                        Return "We are an advanced species, but we are passive to the rest of the space-time. Most of us anyway.."
                    Case 2
                        Return "We have a quest for you. You can find it in the quest log"
                    Case 3
                        Return "Good bye."
                    Case 4
                        Return "We do not have any quests for you."
                    Case 6
                        Return "" ' Board Ship
                    Case 7
                        Return ""
                    Case 8
                        Return ""
                    Case 9
                        Return ""
                    Case 10
                        Return ""
                    Case 11
                        Return ""
                    Case 12
                        Return ""
                    Case 13
                        Return ""
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' The alternating letter case is stored in the literals themselves, and nothing in
            ' this function changes case. Codes 0 to 4 and 6 to 13 are filled, 14 and 15 are
            ' empty, and 5 returns Nothing.
            Case "Metaxani"
                Select Case Code
                    Case 0
                        Return "WhY hAvE yOu CaLlEd Me?"
                    Case 1
                        Return "It'S a SiMpLe LiFe, We GeT iNtOxIcAtEd AlL tHe TiMe"
                    Case 2
                        Return "PlEaSe HeLp Me. YoU gOt My ReQuEsT iN tHe LoG tHiNgY"
                    Case 3
                        Return "BuH-ByE"
                    Case 4
                        Return "NaH, i'M aLl GoOd"
                    Case 6
                        Return "HoW dId I gEt HeRe?" ' Board Ship
                    Case 7
                        Return "WhAt Do YoU wAnT tO kNoW?"
                    Case 8
                        Return "I dUnNo MaN, wHeRe'S mY wAlLeT?"
                    Case 9
                        Return "PaYcHeCk CoMeS iN, pAyChEcK gEtS sPeNt."
                    Case 10
                        Return "If We HaD a ReLiGiOn, I wOuLdN't FoLlOw It AnYwAy."
                    Case 11
                        Return "ThE oNlY rUlE iS tHeRe ArE nO rUlEs!"
                    Case 12
                        Return "WoAh, I tHoUgHt We WeRe CoOl."
                    Case 13
                        Return "SoUnDs GoOd."
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Filled for codes 0 to 4 and 6 to 13, empty for 14 and 15, with no case for 5.
            Case "Alaberek"
                Select Case Code
                    Case 0
                        Return "Your asymmetry is disturbing."
                    Case 1
                        Return "We are a mathematically perfect race, a miracle in a universe based on random."
                    Case 2
                        Return "We could use your imperfect help. There is a symmetrical task in your quest list now."
                    Case 3
                        Return "Good-bye."
                    Case 4
                        Return "We do not need your impurities in current."
                    Case 6
                        Return "You are welcome to join despite your imperfection."
                    Case 7
                        Return "Your question would be?"
                    Case 8
                        ' The trade-opening slot here holds a refusal, so the text alone does not
                        ' show whether a trade goes ahead. This function only returns strings and
                        ' decides nothing about trades.
                        Return "We do not want your trash."
                    Case 9
                        Return "Our economy is based on perfection. The more perfect you are the richer you will be."
                    Case 10
                        Return "Our religion is perfection."
                    Case 11
                        Return "We take orders from the one made with the most perfect shape."
                    Case 12
                        Return "Not possible."
                    Case 13
                        Return "Done deal."
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Only codes 0 to 4 carry text, 6 to 15 return empty strings, and 5 returns Nothing.
            Case "Smokg"
                Select Case Code
                    Case 0
                        Return "You better not be an enforcer."
                    Case 1
                        Return "We don't talk about our business. We just want to sell our spare items."
                    Case 2
                        Return "If you can do something not so legal... I sideloaded it into your quest lister"
                    Case 3
                        Return "Tell your boss we won't cooperate."
                    Case 4
                        Return "I wouldn't ask you to do something THAT illegal."
                    Case 6
                        Return "" ' Board Ship
                    Case 7
                        Return ""
                    Case 8
                        Return ""
                    Case 9
                        Return ""
                    Case 10
                        Return ""
                    Case 11
                        Return ""
                    Case 12
                        Return ""
                    Case 13
                        Return ""
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Same coverage as the branch above: text for 0 to 4, empty strings for 6 to 15,
            ' Nothing for 5.
            Case "Kerbal"
                Select Case Code
                    Case 0
                        Return "Hey!"
                    Case 1
                        Return "If at first you don't succeed, add more boosters."
                    Case 2
                        Return "Could you lend us a hand? Check your quest keeper."
                    Case 3
                        Return "Goodbye!"
                    Case 4
                        Return "We got this."
                    Case 6
                        Return "" ' Board Ship
                    Case 7
                        Return ""
                    Case 8
                        Return ""
                    Case 9
                        Return ""
                    Case 10
                        Return ""
                    Case 11
                        Return ""
                    Case 12
                        Return ""
                    Case 13
                        Return ""
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                End Select
            ' Any name not listed above lands here, including an empty or Nothing name. Codes 0 to
            ' 5 come from fields D0 to D5 of the record at index Al in DataBase.Aliens, so the
            ' text is data-driven and Al must point at that species' record. A named branch above
            ' always wins, even if DataBase holds a record under the same name.
            Case Else
                Select Case Code
                    Case 0
                        ' For example, GrabText("Zorg", 3, 2) returns DataBase.Aliens(2).D3
                        ' unchanged. Whatever that field holds, including Nothing, goes straight
                        ' back to the caller.
                        Return DataBase.Aliens(Al).D0
                    Case 1
                        Return DataBase.Aliens(Al).D1
                    Case 2
                        Return DataBase.Aliens(Al).D2
                    Case 3
                        Return DataBase.Aliens(Al).D3
                    Case 4
                        Return DataBase.Aliens(Al).D4
                    Case 5
                        Return DataBase.Aliens(Al).D5
                    ' Codes 6 to 15 are not read from the record but return empty strings, so a
                    ' data-driven species has no boarding, trade or culture lines.
                    Case 6
                        Return ""
                    Case 7
                        Return ""
                    Case 8
                        Return ""
                    Case 9
                        Return ""
                    Case 10
                        Return ""
                    Case 11
                        Return ""
                    Case 12
                        Return ""
                    Case 13
                        Return ""
                    Case 14
                        Return ""
                    Case 15
                        Return ""
                    ' Only this fallback branch has an inner Case Else. A code outside 0 to 15,
                    ' such as -1 or 16, returns "N/a" here, while the same code for a named
                    ' species returns Nothing.
                    Case Else
                        Return "N/a"
                End Select
        End Select
        ' Reached only when a named branch has no case for Code, because the fallback branch
        ' returns from its own inner Case Else. Nothing differs from the empty string: calling a
        ' String member such as Length on it throws a NullReferenceException, while
        ' String.IsNullOrEmpty treats it and "" alike.
        Return Nothing
    End Function

End Class
End Namespace
