Imports Stellaxy2
Imports Xunit

''' <summary>
''' With reseed True, Fixed restarts its generator from the given seed; without it, draws continue
''' the running sequence, and both bounds are inclusive.
''' </summary>
Public Class RngTests
    <Fact>
    Public Sub FixedRepeatsItsSequenceFromTheSameSeed()
        ' The return value is discarded; this call only reseeds.
        RNG.Fixed(0, 0, 1234, True)
        Dim first = Enumerable.Range(0, 20).Select(Function(i) RNG.Fixed(0, 1000)).ToArray()
        RNG.Fixed(0, 0, 1234, True)
        Dim second = Enumerable.Range(0, 20).Select(Function(i) RNG.Fixed(0, 1000)).ToArray()
        Assert.Equal(first, second)
    End Sub

    <Fact>
    Public Sub FixedIgnoresTheSeedUnlessToldToReseed()
        RNG.Fixed(0, 0, 99, True)
        ' Reseeding on every call restarts at the same point each time, so all 20 values are
        ' equal.
        Dim reseeded = Enumerable.Range(0, 20).Select(Function(i) RNG.Fixed(0, 1000, 99, True)).ToArray()
        Assert.Single(reseeded.Distinct())
        RNG.Fixed(0, 0, 99, True)
        Dim running = Enumerable.Range(0, 20).Select(Function(i) RNG.Fixed(0, 1000, 99)).ToArray()
        Assert.True(running.Distinct().Count() > 1)
        ' All 200 draws in 3 to 5 fall inside the range, and 5 appears among them, so the upper
        ' bound can be drawn.
        Assert.All(Enumerable.Range(0, 200).Select(Function(i) RNG.Fixed(3, 5)), Sub(v) Assert.InRange(v, 3, 5))
        Assert.Contains(5, Enumerable.Range(0, 200).Select(Function(i) RNG.Fixed(3, 5)))
    End Sub

    <Fact>
    Public Sub FreeIncludesBothBounds()
        ' Across 2000 draws, Free(0, 1) must give exactly 0 and 1.
        Dim seen As New HashSet(Of Integer)
        For i = 1 To 2000
            seen.Add(RNG.Free(0, 1))
        Next
        Assert.Equal(New HashSet(Of Integer)({0, 1}), seen)
    End Sub
End Class
