Namespace Stellaxy2
''' <summary>
''' Supplies random headlines through one shared function that holds no state, so callers need no
''' instance and each call is independent of the last. Each call draws one number from RNG.Free and
''' returns the literal headline matched to that number.
''' </summary>
Public Class News_Generic
    ''' <summary>
    ''' Every path returns a non-empty string literal, so callers never get Nothing and need no null
    ''' check. The text comes back unchanged, with no formatting or trimming.
    ''' </summary>
    Public Shared Function TradeCentre() As String
        ' Each value from RNG.Free maps to one fixed headline. Any value without a case, including
        ' anything outside 0 to 17, returns the last headline. Adding a headline means adding a
        ' case and widening the range passed to RNG.Free so the new value can occur.
        Select Case RNG.Free(0, 18)
            ' Case numbers run consecutively from 0, so the number of explicit headlines is the
            ' highest case plus one: 18 for cases 0 through 17.
            Case 0
                Return "Top Scientists are questioning how we should handle our relationships with these new Extra Terrestrial Species."
            Case 1
                Return "New Galactic Trade Centre allows us to trade with aliens, but should we?"
            Case 2
                Return "A new virus outbreak is causing fear across the world as the World Health Organization struggles to quarantine it."
            Case 3
                Return "Global Warming concerns drive desire for space exploration to find Earth-like planets."
            Case 4
                Return "New Theoretical Power source could lead to 'Sci-fi' like warp drives for faster interstellar travel and possibly intergalactic travel."
            Case 5
                Return "First Intercontinental Hyperloop system has been completed. Elon Musk announces plans for 'A HyperloopThat goes from LA to the Moon lol'."
            Case 6
                Return "@realdonaldtrump: 'we have the best space program no one can compete we are winning so much all our allies are winning too we made NASA great again! #MAGA'"
            Case 7
                Return "PETA: 'Eating Alien species is worse than eating people.'"
            Case 8
                Return "Faction lines are being drawn, as disagreements escalate."
            Case 9
                Return "Mysterious alien species have been spotted going in and out of black holes."
            Case 10
                Return "Blobs make claim 'We have literally seen God, it exists and we can prove it.'"
            Case 11
                ' The trailing spaces are part of the returned headline text.
                Return "Silunyet launch news network, first story:                             "
            Case 12
                ' Headlines 12 and 16 promise later coverage, but this function only returns the
                ' string and triggers nothing else.
                Return "Is our News secure? Can we trust our stations to provide accurate data? More at 5."
            Case 13
                Return "Earth sees economic growth this year beyond anything in previous years, stunning experts."
            Case 14
                Return "Scientist claims to have found a way to travel to alternate dimensions 'I couldn't believe how easy it was'"
            Case 15
                Return "A new era of peace declared as the Skia hold off their attacks at the sight of 'The Human Spirit'"
            Case 16
                Return "There's what in the water? What is Fluoride and why are we drinking it? More tonight."
            Case 17
                Return "C'mon man! Why can't I add in a news story about Ice Cream? Malarkey."
            ' This branch has no number of its own, so how often its headline appears depends on
            ' which values RNG.Free(0, 18) can produce beyond 17, not on a dedicated case.
            Case Else
                Return "Eurovision has decided to include India in this year's competition."
        End Select
    End Function
End Class
End Namespace
