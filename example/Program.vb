' Prints the next and the previous issue: Example.exe <lottery> <issue>
Module Program
    Sub Main(ByVal args As String())
        Dim fetcher As New LotteryPageFetcher
        fetcher.彩票名称 = args(0)
        Console.WriteLine(fetcher.求下期期号(args(1)))
        Console.WriteLine(fetcher.求上期期号(args(1)))
    End Sub
End Module
