' The characters of the random strings come from hidden texts; their lengths do not.
Public Class MiscellaneousTests

    <Fact>
    Public Sub RandomStringsHaveTheAskedLength()
        Assert.Equal(12, RandomStringGenerator.GenerateRandomStringOfLength(12).Length)
        For i As Integer = 1 To 20
            Assert.InRange(RandomStringGenerator.GenerateRandomString().Length, 8, 10)
        Next
    End Sub

    <Fact>
    Public Sub LongRandomStringsDoNotRepeat()
        ' Strings drawn from a 31-bit seed repeat within a few ten thousands.
        Dim seen As New HashSet(Of String)
        For i As Integer = 1 To 180000
            seen.Add(RandomStringGenerator.GenerateRandomStringOfLength(20))
        Next
        Assert.Equal(180000, seen.Count)
    End Sub

    <Fact>
    Public Sub AnEmptyOrInvertedLengthRangeGivesNothing()
        Assert.Null(RandomStringGenerator.GenerateRandomStringInRange(0, 5))
        Assert.Null(RandomStringGenerator.GenerateRandomStringInRange(6, 5))
    End Sub

End Class
