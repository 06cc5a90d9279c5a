''' <summary>
''' Checks on fresh temp files that rewriting a key replaces only that section's value, and that
''' reading a missing key or section returns the supplied default.
''' </summary>
Public Class modINITests
    <Fact>
    Sub writeIniKeepsLatestValueInEachSection()
        Dim f = IO.Path.GetTempFileName()
        writeIni(f, "A", "K", "1")
        writeIni(f, "B", "K", "2")
        writeIni(f, "A", "K", "3")
        Assert.Equal("3", ReadIni(f, "A", "K", ""))
        Assert.Equal("2", ReadIni(f, "B", "K", ""))
    End Sub

    <Fact>
    Sub ReadIniGivesDefaultForMissingKeyOrSection()
        Dim f = IO.Path.GetTempFileName()
        writeIni(f, "A", "K", "1")
        Assert.Equal("d", ReadIni(f, "A", "X", "d"))
        Assert.Equal("d", ReadIni(f, "B", "K", "d"))
    End Sub
End Class
