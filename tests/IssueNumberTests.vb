''' <summary>
''' Covers issue-number arithmetic. Fetcher sets stopxc before 彩票名称, so the update loop stays
''' stopped. 期号转标准 pads the sequence part to the width of its template, so "140401-1" becomes
''' "140401-01", and an unknown template gives "". Stepping by zero returns the issue unchanged. For
''' 重庆时时彩, issue 84 rolls to the next day's 01 and back again, and a plain integer keeps its
''' zero-padded width. With an empty name, year-plus-sequence issues roll from 358 to the next
''' year's 001.
''' </summary>
Public Class IssueNumberTests
    Private Shared Function Fetcher(ByVal 名称 As String) As LotteryPageFetcher
        Dim f As New LotteryPageFetcher With {.stopxc = True}
        f.彩票名称 = 名称
        Return f
    End Function

    <Fact>
    Public Sub StandardisesIssueOrGivesEmptyForUnknownTemplate()
        Dim f As New LotteryPageFetcher
        Assert.Equal("140401-01", f.期号转标准("140401-1", "140401-1"))
        Assert.Equal("", f.期号转标准("no such template", "140401-1"))
    End Sub

    <Fact>
    Public Sub NextIssue()
        Dim f = Fetcher("重庆时时彩")
        Assert.Equal("20141215-06", f.求下期期号("20141215-05"))
        Assert.Equal("20141215-08", f.求下N期号("20141215-05", 3))
        Assert.Equal("20141215-05", f.求下N期号("20141215-05", 0))
    End Sub

    <Fact>
    Public Sub PreviousIssue()
        Dim f = Fetcher("重庆时时彩")
        Assert.Equal("20141215-04", f.求上期期号("20141215-05"))
        Assert.Equal("20141215-02", f.求上N期号("20141215-05", 3))
        Assert.Equal("20141215-05", f.求上N期号("20141215-05", 0))
    End Sub

    <Fact>
    Public Sub DayRollsOverBothWays()
        Dim f = Fetcher("重庆时时彩")
        Assert.Equal("20141216-01", f.求下期期号("20141215-84"))
        Assert.Equal("20141215-84", f.求上期期号("20141216-01"))
    End Sub

    <Fact>
    Public Sub DatedIssuesKeepTheirDate()
        Dim f = Fetcher("重庆幸运农场")
        Assert.Equal("2014-12-15-06", f.求下期期号("2014-12-15-05"))
        Assert.Equal("2014-12-16-01", f.求下期期号("2014-12-15-84"))
        Assert.Equal("2014-12-15-84", f.求上期期号("2014-12-16-01"))
    End Sub

    <Fact>
    Public Sub PlainIntegerKeepsItsWidth()
        Assert.Equal("0100", Fetcher("重庆时时彩").求下期期号("0099"))
        Assert.Equal("0099", Fetcher("重庆时时彩").求上期期号("0100"))
    End Sub

    <Fact>
    Public Sub LowFrequencyYearRollsOverBothWays()
        Dim f = Fetcher("")
        Assert.Equal("2015001", f.求下期期号("2014358"))
        Assert.Equal("2014358", f.求上期期号("2015001"))
    End Sub
End Class
