''' <summary>
''' Checks the schedule that 彩票名称 selects. For 重庆时时彩, issue 005 draws at 00:50 and sales close one
''' minute earlier. 江苏快三 issue 001 draws at 09:00. 福彩3D issue 097 draws at 11:00, but issue 120
''' falls on the next day at 12:55. Given 60 seconds, the overloads give today's current issue,
''' numbered 1 to 84, with a deadline 60 seconds before its draw time.
''' </summary>
Public Class ScheduleTests
    <Fact>
    Public Sub DrawTimeAndDeadlineOfAStandardIssue()
        Dim f As New LotteryPageFetcher With {.stopxc = True}
        f.彩票名称 = "重庆时时彩"
        Assert.Equal(New Date(2014, 12, 15, 0, 50, 0), f.返回理论开奖时间("20141215-005"))
        Assert.Equal(New Date(2014, 12, 15, 0, 49, 0), f.返回理论销售截止时间("20141215-005"))
        f.彩票名称 = "江苏快三"
        Assert.Equal(New Date(2014, 12, 15, 9, 0, 0), f.返回理论开奖时间("20141215-001"))
    End Sub

    <Fact>
    Public Sub Fc3dLastDrawFallsOnTheNextDay()
        Dim f As New LotteryPageFetcher With {.stopxc = True}
        f.彩票名称 = "福彩3D"
        Assert.Equal(New Date(2014, 12, 15, 11, 0, 0), f.返回理论开奖时间("20141215-097"))
        Assert.Equal(New Date(2014, 12, 16, 12, 55, 0), f.返回理论开奖时间("20141215-120"))
    End Sub

    <Fact>
    Public Sub CurrentDrawAndItsDeadlineToday()
        Dim f As New LotteryPageFetcher With {.stopxc = True}
        f.彩票名称 = "重庆时时彩"
        Dim 截止 As Date = f.返回理论销售截止时间(60)
        Dim 当前期 As String = f.返回理论当前销售期(60)
        Assert.StartsWith(Format(Now, "yyyyMMdd-"), 当前期)
        Assert.InRange(CInt(当前期.Split("-")(1)), 1, 84)
        Assert.Equal(f.返回理论开奖时间(当前期).AddSeconds(-60), 截止)
    End Sub
End Class
