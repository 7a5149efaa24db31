Imports System.Net
Imports System.Text

' Each fetcher's update loop sets tssl.Text from its own thread, and Mono's text measuring does
' not bear two threads at once; the tests that start the loop run one at a time, and the others
' keep it stopped with stopxc.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FetcherTests
    <Fact>
    Public Sub EncryptedTextComesBackOnlyWithItsKey()
        ' Decrypting with the same key must give the text back. A wrong key may throw, which
        ' leaves 错 as Nothing, or it may give other text; the final assertion holds either way.
        Dim f As New LotteryPageFetcher
        Dim 密文 As String = f.Encrypt("重庆时时彩 20141215-05", "k3y!")
        Assert.Equal("重庆时时彩 20141215-05", f.Decrypt(密文, "k3y!"))
        Dim 错 As String = Nothing
        Try
            错 = f.Decrypt(密文, "nope")
        Catch ex As Exception
        End Try
        Assert.NotEqual("重庆时时彩 20141215-05", 错)
    End Sub

    <Fact>
    Public Sub CookieJarComesBackFromDisk()
        Dim jar As New CookieContainer
        jar.Add(New Cookie("a", "1", "/", "example.com"))
        jar.Add(New Cookie("b", "2", "/", "example.com"))
        ' GetTempFileName creates an empty file. WriteCookiesToDisk fills it, and
        ' ReadCookiesFromDisk must rebuild both cookies for the host in the order they were added.
        Dim 文件 As String = IO.Path.GetTempFileName()
        LotteryPageFetcher.WriteCookiesToDisk(文件, jar)
        Assert.Equal("a=1; b=2", LotteryPageFetcher.ReadCookiesFromDisk(文件).GetCookieHeader(New Uri("http://example.com/")))
        IO.File.Delete(文件)
        ' Once the file is gone, reading gives an empty container instead of throwing.
        Assert.Equal(0, LotteryPageFetcher.ReadCookiesFromDisk(文件).Count)
    End Sub

    ' Serves body at /page on 127.0.0.1 and 404 elsewhere until the listener stops.
    Private Shared Function Serve(ByVal body As Byte(), ByVal contentType As String, ByRef address As String) As HttpListener
        ' Binding port 0 lets the system choose a free port. The probe is stopped at once so
        ' HttpListener can take that port, and the prefix needs its trailing slash.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        address = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim listener As New HttpListener
        listener.Prefixes.Add(address)
        listener.Start()
        Dim t As New Threading.Thread(
            Sub()
                Try
                    ' GetContext blocks until a request arrives. When listener.Stop is called, it
                    ' throws, the Catch takes the exception, and the thread ends.
                    Do
                        Dim c As HttpListenerContext = listener.GetContext()
                        If c.Request.Url.AbsolutePath = "/page" Then
                            c.Response.ContentType = contentType
                            c.Response.OutputStream.Write(body, 0, body.Length)
                        Else
                            c.Response.StatusCode = 404
                        End If
                        ' Closing the response sends it. A 404 goes out with an empty body.
                        c.Response.Close()
                    Loop
                Catch ex As Exception
                End Try
            End Sub)
        ' The thread is a background thread so that, while still blocked in GetContext, it cannot
        ' keep the test process alive.
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    <Fact>
    Public Sub DownloadsAPage()
        Dim address As String = Nothing
        ' The content type carries charset UTF-8, and 返回网页源码1 must return the body unchanged.
        Dim listener = Serve(Encoding.UTF8.GetBytes("<p>重庆时时彩</p>"), "text/html; charset=utf-8", address)
        Try
            Assert.Equal("<p>重庆时时彩</p>", New LotteryPageFetcher().返回网页源码1(address & "page"))
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub PageSourceDecodesWithTheGivenEncodingOrGivesEmpty()
        Dim gb2312 As Encoding = Encoding.GetEncoding("GB2312")
        Dim address As String = Nothing
        ' The content type has no charset, so the text only comes back right if j decodes with the
        ' Encoding it is given. A request that gets a 404 must give an empty string.
        Dim listener = Serve(gb2312.GetBytes("<p>福彩3D</p>"), "text/html", address)
        Try
            Assert.Equal("<p>福彩3D</p>", New LotteryPageFetcher.返回网页源码().j(address & "page", gb2312))
            Assert.Equal("", New LotteryPageFetcher.返回网页源码().j(address & "missing", gb2312))
        Finally
            listener.Stop()
        End Try
    End Sub

    ' Waits up to 10 seconds for the update loop to move 更新时间点 past Now.
    Private Shared Sub WaitForNextUpdateTime(ByVal f As LotteryPageFetcher)
        Dim sw = Stopwatch.StartNew()
        ' The loop ends once the update loop has set a later update time, or after 10 seconds. The
        ' caller's assertions then show which one happened.
        Do While f.更新时间点 <= Now AndAlso sw.ElapsedMilliseconds < 10000
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    <Fact>
    Public Sub UpdateLoopStartsTheRouteAndTriesAgainLater()
        Dim f As New LotteryPageFetcher
        ' With stopxc left False, the test expects the update loop to show the start message with
        ' the current year in tssl.Text and to schedule its next try after Now.
        f.线路 = 0
        f.彩票名称 = "重庆时时彩"
        WaitForNextUpdateTime(f)
        Assert.Equal("开始下载" & Now.Year & "年重庆时时彩", f.tssl.Text)
        Assert.True(f.更新时间点 > Now)
    End Sub

    <Fact>
    Public Sub Route3GivesUpOnAPageThatKeepsFailing()
        Dim address As String = Nothing
        Dim listener = Serve(New Byte() {}, "text/html", address)
        Dim f As New LotteryPageFetcher
        Try
            ' The single name pairs with the single code. The code points at a path that gets a
            ' 404, so every page request here fails.
            f.Route3Names = {"重庆时时彩"}
            f.Route3Codes = {address & "missing?day="}
            f.线路 = 3
            f.彩票名称 = "重庆时时彩"
            WaitForNextUpdateTime(f)
            Assert.Equal("重庆时时彩31", f.tssl.Text)
            Assert.True(f.失败次数 > 2)
        Finally
            ' stopxc is set before the listener stops, so the loop is told to stop while the
            ' server is still there.
            f.stopxc = True
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub RouteWithoutBranchGivesNothing()
        Dim f As New LotteryPageFetcher
        f.彩票名称 = "重庆时时彩"
        ' Route 13 has no branch in 获取某页数据, so page 1 gives Nothing.
        f.线路 = 13
        Assert.Null(f.获取某页数据(1))
    End Sub
End Class
