Namespace Stellaxy2
Public Class OreToOres
    ''' <summary>
    ''' gives PC ores by merging letters + numbers with place name
    ''' </summary>
    ''' <remarks>
    ''' Ores= 
    ''' 0=Ako
    ''' 1=Stel
    ''' 2=Myra
    ''' 3=Nabi
    ''' </remarks>
    Public Shared Sub Convert(ByVal num As Single, ByVal place As String, ByVal ore As Integer, Optional ByVal notrover As Boolean = False)
        Dim num2 As Single = 0
        For i = 0 To place.Length - 1 'for every letter, returns a value from a RND patern.
            ' A letter's draw depends only on its character code and on ore, so repeated letters
            ' add the same numerator. An empty place adds nothing.
            Dim rand2 As New Random(PCInfo.Seed + Asc(place.ToCharArray(i, 1)) + ore) '
            If num > 1 Then
                'for every a,b,c,d,e,f... in place +1 to num2
                num2 = num2 + (rand2.Next(1, num) / Randomz.GetRandom(7, 11))
                'returns the value of the letter divided by say 11 in 12000, itll give like 4000 ores
            End If
        Next
        If Math.Round(num2, 0) > 0 Then
            GUI.Changing(ore) += 100
        End If
        If notrover = True Then
            ' Math.Round rounds halves to even, so 2.5 adds 2; the rover keeps the fraction.
            PlayerSettings.Ores(ore) += Math.Round(num2, 0) 'makes num2 have no units part
        Else
            Rover.Ores(ore) += num2
            Rover.OresINT(ore) = Rover.Ores(ore)
        End If
    End Sub
    Public Shared Function OddsDisplay(ByVal ore As Integer)
        ' Val reads only a leading number, so a name starting with a letter seeds with just ore.
        Return RNG.Fixed(0, 30, Val(PCInfo.BodyName) + ore, True)
    End Function
End Class
End Namespace
