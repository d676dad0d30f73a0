Imports Stellaxy2
Imports Xunit

Public Class RngTests
    <Fact>
    Public Sub FixedRepeatsItsSequenceFromTheSameSeed()
        RNG.Fixed(0, 0, 1234, True)
        Dim first = Enumerable.Range(0, 20).Select(Function(i) RNG.Fixed(0, 1000)).ToArray()
        RNG.Fixed(0, 0, 1234, True)
        Dim second = Enumerable.Range(0, 20).Select(Function(i) RNG.Fixed(0, 1000)).ToArray()
        Assert.Equal(first, second)
    End Sub

    <Fact>
    Public Sub FreeIncludesBothBounds()
        Dim seen As New HashSet(Of Integer)
        For i = 1 To 2000
            seen.Add(RNG.Free(0, 1))
        Next
        Assert.Equal(New HashSet(Of Integer)({0, 1}), seen)
    End Sub
End Class
