''' <summary>Rules of standardModule that the race view, the tally and the automatic betting rest on.</summary>
Public Class ModuleTests
    <Fact>
    Public Sub FramesFollowTheFieldSize()
        ' Maps horse numbers 1 to n to their frames through the program's own table.
        Dim frames = Function(n As Integer) Enumerable.Range(1, n).Select(Function(k) CInt(standardModule.UmabanToWakuban(n, k))).ToArray()
        Assert.Equal({1, 2, 3, 4, 5, 6, 7}, frames(7))
        ' With 12 runners, frames 1 to 4 hold one horse each and frames 5 to 8 hold two each.
        Assert.Equal({1, 2, 3, 4, 5, 5, 6, 6, 7, 7, 8, 8}, frames(12))
        ' With 18 runners, frames 7 and 8 hold three horses each.
        Assert.Equal({1, 1, 2, 2, 3, 3, 4, 4, 5, 5, 6, 6, 7, 7, 7, 8, 8, 8}, frames(18))
    End Sub

    <Fact>
    Public Sub WinSharesFallWithTheOddsAndSumToOne()
        standardModule.HorseCount = 4
        ' Index 0 of both arrays is ignored: horses are numbered from 1, so the sum skips element
        ' 0.
        Dim shares As Single() = standardModule.module_calcSijirituTan(New Single() {0, 2.0, 4.0, 8.0, 16.0}, New Single(4) {})
        Assert.InRange(shares.Skip(1).Sum(), 0.999, 1.001)
        Assert.True(shares(1) > shares(2) AndAlso shares(2) > shares(3) AndAlso shares(3) > shares(4))
    End Sub
End Class
