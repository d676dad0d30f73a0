Namespace IxdaRio
''' <summary>
''' Supplies one news headline per call by matching a single random draw from RNG.Free against nine
''' fixed strings in TradeCentre; the class has no fields, so calls share nothing and may be made in
''' any order or repeated freely.
''' </summary>
Public Class News_Generic
    ''' <summary>
    ''' Picks one headline at random using RNG.Free, not GetRandom as the speech classes do.
    ''' </summary>
    Public Shared Function TradeCentre() As String
        ' The number is drawn once and matched once, so each call yields exactly one headline;
        ' which of cases 0 to 7 can actually appear depends on the range RNG.Free gives back for
        ' the arguments 0 and 8.
        Select Case RNG.Free(0, 8)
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
            ' Case Else takes 8 and any value outside 0 to 7, so a headline is always returned.
            Case Else
                Return "Eurovision has decided to include India in this year's competition."
        End Select
    End Function
End Class
End Namespace
